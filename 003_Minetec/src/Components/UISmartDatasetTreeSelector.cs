/*
 * Design-time drop-down editor for a DataMemberUri: it shows the tree of the dataset behind the
 * edited component's SmartDataSetBinding and returns the name of the dataset node that was picked.
 */
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms.Design;

namespace Minetec.Components
{
    /// <summary>
    /// Design-time drop-down choosing a DataMemberUri: the name of a node of the component's
    /// SmartDataSetBinding dataset, picked in its tree.
    /// </summary>
    internal class UISmartDatasetTreeSelector : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        public override object EditValue(ITypeDescriptorContext context, System.IServiceProvider provider, object value)
        {
            SmartDataSetBindingSource source = (context?.Instance as IComponentBindable)?.SmartDataSetBinding;
            var service = (IWindowsFormsEditorService)provider?.GetService(typeof(IWindowsFormsEditorService));
            if (source == null || service == null) return value;
            // The SmartDataset getter loads nothing in design mode, so unless a dataset was given
            // the tree reads the file that SmartDataSetSource names, starting from DataMemberUri.
            var tree = source.SmartDataset != null ? new UiTreeViewSmartDataSet(source.SmartDataset) : new UiTreeViewSmartDataSet(source.SmartDataSetSource, source.DataMemberUri);
            // Only picking a dataset node closes the drop-down; picking a field node leaves it
            // open.
            tree.AfterSelect += (sender, e) => { if (tree.SmartDataSetSelected != null) service.CloseDropDown(); };
            service.DropDownControl(tree);
            // A field node, or closing with nothing picked, keeps the old value.
            return tree.SmartDataSetSelected?.Name ?? value;
        }
    }
}
