using System;
using System.Linq;
using System.Windows.Forms;
using Minetec.SmartDataset;

namespace Minetec.Components
{
    /// <summary>
    /// Tree of a dataset's nodes and fields, from its DataMemberUri node, for choosing what a
    /// binding points to. Nodes are keyed by their uri, less the uri of the shown root
    /// (RootTreeViewSmartDataset), which is how the bindings name them.
    /// </summary>
    internal class UiTreeViewSmartDataSet : UserControl
    {
        public delegate void AfterSelectHandler(object sender, EventArgs e);

        private readonly TreeView _TreeView = new TreeView { Dock = DockStyle.Fill, HideSelection = false };

        /// <summary>The dataset of a .xsds file (named as SmartDataSetSource names it).</summary>
        public UiTreeViewSmartDataSet(string dataSourceName, string dataMemberUri)
            : this(SmartDataSetBindingSource.Load(dataSourceName), dataMemberUri)
        {
        }

        public UiTreeViewSmartDataSet(ISmartDataset smartDataset)
            : this(smartDataset, "")
        {
        }

        private UiTreeViewSmartDataSet(ISmartDataset smartDataset, string dataMemberUri)
        {
            dataMemberUri = (dataMemberUri ?? "").Trim('/');
            ISmartDataset root = smartDataset == null || dataMemberUri == "" ? smartDataset : smartDataset.Find(dataMemberUri);
            RootTreeViewSmartDataset = root == null || root == smartDataset ? "" : root.Uri;
            if (root != null) _TreeView.Nodes.Add(CreateNode(root));
            _TreeView.AfterSelect += (sender, e) => AfterSelect?.Invoke(this, EventArgs.Empty);
            Controls.Add(_TreeView);
        }

        public event AfterSelectHandler AfterSelect;

        public string RootTreeViewSmartDataset { get; private set; }

        public ISmartData SmartDataSelected => _TreeView.SelectedNode?.Tag as ISmartData;

        public ISmartDataset SmartDataSetSelected => _TreeView.SelectedNode?.Tag as ISmartDataset;

        /// <summary>Selects the node of that uri; an empty or unknown uri selects nothing.</summary>
        public void SelectedNode(string uri)
        {
            _TreeView.SelectedNode = string.IsNullOrEmpty(uri) ? null : _TreeView.Nodes.Find(uri, true).FirstOrDefault();
        }

        private TreeNode CreateNode(ISmartDataset smartDataset)
        {
            var node = new TreeNode(smartDataset.Name) { Name = KeyOf(smartDataset.Uri), Tag = smartDataset };
            foreach (ISmartData smartData in smartDataset)
                node.Nodes.Add(new TreeNode(smartData.Name) { Name = KeyOf(smartData.Uri), Tag = smartData });
            foreach (ISmartDataset child in smartDataset.Childs)
                node.Nodes.Add(CreateNode(child));
            return node;
        }

        private string KeyOf(string uri)
        {
            return RootTreeViewSmartDataset == "" ? uri : uri.Replace(RootTreeViewSmartDataset, string.Empty);
        }
    }
}
