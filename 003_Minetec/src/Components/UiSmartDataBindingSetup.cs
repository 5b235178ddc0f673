using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;

namespace Minetec.Components
{
    /// <summary>
    /// Design-time editor of a component's SmartBindings: the binding setup form over the dataset
    /// of its SmartDataSetBinding (or over the file that source names).
    /// </summary>
    internal class UiSmartDataBindingSetup : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, System.IServiceProvider provider, object value)
        {
            SmartDataSetBindingSource source = (context?.Instance as IComponentBindable)?.SmartDataSetBinding;
            if (source == null) return value;
            using (UiSmartDataSetBindingSetupForm form = source.SmartDataset != null
                ? new UiSmartDataSetBindingSetupForm(context.Instance, source.SmartDataset)
                : new UiSmartDataSetBindingSetupForm(context.Instance, source.SmartDataSetSource))
            {
                form.SmartBindings = (value as SmartBindings)?.Clone() ?? new SmartBindings();
                return form.ShowDialog() == DialogResult.OK ? form.SmartBindings : value;
            }
        }
    }
}
