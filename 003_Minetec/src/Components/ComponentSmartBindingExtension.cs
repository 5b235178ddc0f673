using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Minetec.SmartDataset;

namespace Minetec.Components
{
    /// <summary>
    /// Turns the SmartBindings of a component into live bindings to the fields of its
    /// SmartDataSetBinding's dataset (from the source's DataMemberUri node when it has one): each
    /// binding's property follows the Value of the field at its DataSourceUri. A control also
    /// writes back, as a value of the field's type, at the binding's update mode, with its format
    /// and null value. A "DataSource" binding names a node, which its component binds itself.
    /// Applying again replaces the bindings made before.
    /// </summary>
    internal static class ComponentSmartBindingExtension
    {
        private static readonly ConditionalWeakTable<IComponentBindable, List<Action>> _Applied = new ConditionalWeakTable<IComponentBindable, List<Action>>();

        public static void ApplyBinding(this IComponentBindable component)
        {
            List<Action> undo = _Applied.GetOrCreateValue(component);
            undo.ForEach(action => action());
            undo.Clear();

            ISmartDataset smartDataset = component.SmartDataSetBinding?.SmartDataset;
            if (smartDataset == null || component.SmartBindings == null) return;
            if (!string.IsNullOrEmpty(component.SmartDataSetBinding.DataMemberUri))
                smartDataset = smartDataset.Find(component.SmartDataSetBinding.DataMemberUri);

            foreach (ISmartBinding smartBinding in component.SmartBindings)
            {
                if (smartBinding.PropertyName == "DataSource" || smartDataset == null
                    || !smartDataset.TryFindData(smartBinding.DataSourceUri, out ISmartData smartData)) continue;
                undo.Add(component is IBindableComponent control ? Bind(control, smartBinding, smartData) : Follow(component, smartBinding.PropertyName, smartData));
            }
        }

        /// <summary>A WinForms binding of the control's property to the field's Value.</summary>
        private static Action Bind(IBindableComponent control, ISmartBinding smartBinding, ISmartData smartData)
        {
            Binding old = control.DataBindings[smartBinding.PropertyName];
            if (old != null) control.DataBindings.Remove(old);
            var binding = new Binding(smartBinding.PropertyName, smartData, string.IsNullOrEmpty(smartBinding.DataMember) ? "Value" : smartBinding.DataMember,
                smartBinding.FormattingEnabled, (DataSourceUpdateMode)smartBinding.DataSourceUpdateMode, smartBinding.NullValue, smartBinding.FormatString ?? "", smartBinding.FormatInfo);
            // A date reads back from the text it is shown as (ConvertTosdTypeValue reads XML dates only).
            binding.Parse += (sender, e) => e.Value = smartData.DataType.sdType == SDType.sdDateTime && e.Value is string text
                && DateTime.TryParse(text, binding.FormatInfo ?? CultureInfo.CurrentCulture, DateTimeStyles.None, out DateTime date)
                ? date : SmartDataHelper.ConvertTosdTypeValue(smartData.DataType.sdType, e.Value);
            control.DataBindings.Add(binding);
            return () => control.DataBindings.Remove(binding);
        }

        /// <summary>A component that is no control (a SmartBindingSource's Filter) only takes the field's value.</summary>
        private static Action Follow(object component, string propertyName, ISmartData smartData)
        {
            PropertyDescriptor property = TypeDescriptor.GetProperties(component)[propertyName];
            EventHandler push = (sender, e) =>
            {
                object value = property.PropertyType == typeof(object) ? smartData.Value : Convert.ChangeType(smartData.Value, property.PropertyType);
                if (!Equals(property.GetValue(component), value)) property.SetValue(component, value);
            };
            push(smartData, EventArgs.Empty);
            smartData.ValueChanged += push;
            return () => smartData.ValueChanged -= push;
        }
    }
}
