using System;
using System.Windows.Forms;

namespace Minetec.Components
{
    /// <summary>
    /// Applies a control's SmartBindings once it has both them and its SmartDataSetBindingSource,
    /// and again on each Changed of that source (the rule ComboBoxLookUp follows). Nothing is
    /// applied at design time.
    /// </summary>
    internal sealed class SmartBindingHook<T> where T : Control, IComponentBindable
    {
        private readonly T _owner;
        private SmartDataSetBindingSource _source;
        private SmartBindings _bindings;

        public SmartBindingHook(T owner) { _owner = owner; }

        public SmartDataSetBindingSource Source
        {
            get => _source;
            set
            {
                if (_source != null) _source.Changed -= SourceChanged;
                _source = value;
                TryApply();
            }
        }

        public SmartBindings Bindings
        {
            get => _bindings;
            set { _bindings = value; TryApply(); }
        }

        private void TryApply()
        {
            if (_source == null || _bindings == null || _owner.Site?.DesignMode == true) return;
            _source.Changed -= SourceChanged;
            _source.Changed += SourceChanged;
            ComponentSmartBindingExtension.ApplyBinding(_owner);
        }

        private void SourceChanged(object sender, EventArgs e) => ComponentSmartBindingExtension.ApplyBinding(_owner);
    }
}
