using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Minetec.Components.Toolkit;

namespace Minetec.Components
{
    /// <summary>
    /// Grid whose rows form a tree: Nodes holds the root rows, each node holds its children. A
    /// node's children are rows of the grid only while the node is expanded and shown. The
    /// TreeDatagridColumn draws the indentation and the +/- box that expands or collapses a node.
    /// </summary>
    public class TreeDatagridView : MinetecDataGridView
    {
        internal const int Indent = 16;

        public TreeDatagridView()
        {
            Nodes = new TreeDatagridNodeCollection(null, this);
        }

        public TreeDatagridNodeCollection Nodes { get; }
        public ImageList ImageList { get; set; }
        public TreeDatagridNode CurrentNode => base.CurrentRow as TreeDatagridNode;
        public new TreeDatagridNode CurrentRow => base.CurrentRow as TreeDatagridNode;

        public event ExpandingEventHandler NodeExpanding;
        public event ExpandedEventHandler NodeExpanded;
        public event CollapsingEventHandler NodeCollapsing;
        public event CollapsedEventHandler NodeCollapsed;

        public TreeDatagridNode GetNodeForRow(DataGridViewRow row) => row as TreeDatagridNode;

        internal void OnNodeExpanding(ExpandingEventArgs e) => NodeExpanding?.Invoke(this, e);
        internal void OnNodeExpanded(ExpandedEventArgs e) => NodeExpanded?.Invoke(this, e);
        internal void OnNodeCollapsing(CollapsingEventArgs e) => NodeCollapsing?.Invoke(this, e);
        internal void OnNodeCollapsed(CollapsedEventArgs e) => NodeCollapsed?.Invoke(this, e);

        /// <summary>Sorting would break the tree order, so no column sorts.</summary>
        protected override void OnColumnAdded(DataGridViewColumnEventArgs e)
        {
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
            base.OnColumnAdded(e);
        }

        /// <summary>A click on the +/- box of a tree cell expands or collapses its node.</summary>
        protected override void OnCellMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnCellMouseClick(e);
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || !(Columns[e.ColumnIndex] is TreeDatagridColumn)) return;
            if (!(Rows[e.RowIndex] is TreeDatagridNode node) || !node.HasChildren) return;
            int x = PointToClient(Cursor.Position).X - GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false).X;
            int box = node.Level * Indent;
            if (x >= box && x < box + Indent)
            {
                if (node.IsExpanded) node.Collapse();
                else node.Expand();
            }
        }
    }

    /// <summary>A row of a TreeDatagridView with its child rows.</summary>
    public class TreeDatagridNode : DataGridViewRow
    {
        internal TreeDatagridView _grid;
        internal TreeDatagridNode _parent;
        internal object[] _values;
        private bool _expanded;

        public TreeDatagridNode()
        {
            Nodes = new TreeDatagridNodeCollection(this, null);
        }

        public TreeDatagridNodeCollection Nodes { get; }
        public int Level => _parent == null ? 0 : _parent.Level + 1;
        public bool HasChildren => Nodes.Count > 0;
        public bool IsExpanded => _expanded;
        public int RowIndex => Index;

        /// <summary>Shows the children under this node; a NodeExpanding handler may cancel it.</summary>
        public bool Expand()
        {
            if (_expanded) return true;
            if (_grid != null)
            {
                var e = new ExpandingEventArgs(this);
                _grid.OnNodeExpanding(e);
                if (e.Cancel) return false;
            }
            _expanded = true;
            if (_grid != null && Index >= 0)
            {
                int row = Index + 1;
                foreach (TreeDatagridNode child in Nodes) child.Show(ref row);
                _grid.InvalidateRow(Index);
            }
            _grid?.OnNodeExpanded(new ExpandedEventArgs(this));
            return true;
        }

        /// <summary>Hides the children of this node; a NodeCollapsing handler may cancel it.</summary>
        public bool Collapse()
        {
            if (!_expanded) return true;
            if (_grid != null)
            {
                var e = new CollapsingEventArgs(this);
                _grid.OnNodeCollapsing(e);
                if (e.Cancel) return false;
            }
            foreach (TreeDatagridNode child in Nodes) child.Hide();
            _expanded = false;
            if (_grid != null && Index >= 0) _grid.InvalidateRow(Index);
            _grid?.OnNodeCollapsed(new CollapsedEventArgs(this));
            return true;
        }

        /// <summary>Joins this node and its children to the grid, giving them their cells.</summary>
        internal void Attach(TreeDatagridView grid)
        {
            _grid = grid;
            if (grid == null) return;
            EnsureCells();
            foreach (TreeDatagridNode child in Nodes) child.Attach(grid);
        }

        /// <summary>Inserts this node, and its shown descendants, as rows from the given index.</summary>
        internal void Show(ref int row)
        {
            EnsureCells();
            _grid.Rows.Insert(row++, this);
            if (_expanded)
                foreach (TreeDatagridNode child in Nodes) child.Show(ref row);
        }

        /// <summary>Creates the cells (holding the values given at Add) once the grid has columns, then one per new column.</summary>
        private void EnsureCells()
        {
            if (Cells.Count == 0 && _grid.Columns.Count > 0)
            {
                CreateCells(_grid);
                if (_values != null) SetValues(_values);
                _values = null;
            }
            while (Cells.Count < _grid.Columns.Count)
                Cells.Add((DataGridViewCell)(_grid.Columns[Cells.Count].CellTemplate ?? new DataGridViewTextBoxCell()).Clone());
        }

        internal void Hide()
        {
            if (_expanded)
                foreach (TreeDatagridNode child in Nodes) child.Hide();
            if (Index >= 0) _grid.Rows.Remove(this);
        }

        /// <summary>Grid row index of the last row shown for this node and its descendants.</summary>
        internal int LastShownIndex()
        {
            if (_expanded && Nodes.Count > 0) return Nodes[Nodes.Count - 1].LastShownIndex();
            return Index;
        }
    }

    /// <summary>Children of a node, or the roots of a grid; adding or removing updates the grid rows.</summary>
    public class TreeDatagridNodeCollection : Collection<TreeDatagridNode>
    {
        private readonly TreeDatagridNode _owner;
        private readonly TreeDatagridView _rootGrid;

        internal TreeDatagridNodeCollection(TreeDatagridNode owner, TreeDatagridView rootGrid)
        {
            _owner = owner;
            _rootGrid = rootGrid;
        }

        private TreeDatagridView Grid => _rootGrid ?? _owner?._grid;

        /// <summary>Children are rows of the grid when they are roots or their parent is expanded and shown.</summary>
        private bool Shown => Grid != null && (_owner == null || (_owner.IsExpanded && _owner.Index >= 0));

        /// <summary>Adds a node holding the given cell values.</summary>
        public TreeDatagridNode Add(params object[] values)
        {
            return Add(new TreeDatagridNode { _values = values });
        }

        public new TreeDatagridNode Add(TreeDatagridNode node)
        {
            base.Add(node);
            return node;
        }

        protected override void InsertItem(int index, TreeDatagridNode node)
        {
            node._parent = _owner;
            node.Attach(Grid);
            base.InsertItem(index, node);
            if (!Shown) return;
            int row = index == 0 ? (_owner == null ? 0 : _owner.Index + 1) : this[index - 1].LastShownIndex() + 1;
            node.Show(ref row);
            if (_owner != null && Count == 1) Grid.InvalidateRow(_owner.Index);
        }

        protected override void RemoveItem(int index)
        {
            TreeDatagridNode node = this[index];
            if (Grid != null) node.Hide();
            base.RemoveItem(index);
            node._parent = null;
        }

        protected override void ClearItems()
        {
            while (Count > 0) RemoveItem(Count - 1);
        }

        protected override void SetItem(int index, TreeDatagridNode node)
        {
            RemoveItem(index);
            InsertItem(index, node);
        }
    }

    /// <summary>The column of a TreeDatagridView that shows the tree.</summary>
    public class TreeDatagridColumn : DataGridViewTextBoxColumn
    {
        public TreeDatagridColumn()
        {
            CellTemplate = new TreeDatagridCell();
        }

        /// <summary>Image drawn before the text of every node.</summary>
        public Image DefaultNodeImage { get; set; }

        public override object Clone()
        {
            var column = (TreeDatagridColumn)base.Clone();
            column.DefaultNodeImage = DefaultNodeImage;
            return column;
        }
    }

    /// <summary>Tree cell: its text is indented by the node's level after a +/- box and the node image.</summary>
    public class TreeDatagridCell : DataGridViewTextBoxCell
    {
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex,
            DataGridViewElementStates cellState, object value, object formattedValue, string errorText,
            DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            if (!(OwningRow is TreeDatagridNode node))
            {
                base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
                return;
            }
            base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle,
                paintParts & ~DataGridViewPaintParts.ContentForeground);
            if ((paintParts & DataGridViewPaintParts.ContentForeground) == 0) return;

            int x = cellBounds.X + node.Level * TreeDatagridView.Indent;
            int middle = cellBounds.Y + cellBounds.Height / 2;
            if (node.HasChildren)
            {
                var box = new Rectangle(x + 3, middle - 4, 8, 8);
                graphics.FillRectangle(Brushes.White, box);
                graphics.DrawRectangle(Pens.Gray, box);
                graphics.DrawLine(Pens.Black, box.X + 2, middle, box.Right - 2, middle);
                if (!node.IsExpanded) graphics.DrawLine(Pens.Black, box.X + 4, box.Y + 2, box.X + 4, box.Bottom - 2);
            }
            x += TreeDatagridView.Indent;
            Image image = (OwningColumn as TreeDatagridColumn)?.DefaultNodeImage;
            if (image != null)
            {
                graphics.DrawImage(image, x, middle - image.Height / 2, image.Width, image.Height);
                x += image.Width + 2;
            }
            bool selected = (cellState & DataGridViewElementStates.Selected) != 0;
            TextRenderer.DrawText(graphics, formattedValue?.ToString(), cellStyle.Font,
                new Rectangle(x, cellBounds.Y, cellBounds.Right - x - 2, cellBounds.Height),
                selected ? cellStyle.SelectionForeColor : cellStyle.ForeColor,
                TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }
    }

    public class ExpandingEventArgs : CancelEventArgs
    {
        public ExpandingEventArgs(TreeDatagridNode node) { Node = node; }
        public TreeDatagridNode Node { get; }
    }

    public class ExpandedEventArgs : System.EventArgs
    {
        public ExpandedEventArgs(TreeDatagridNode node) { Node = node; }
        public TreeDatagridNode Node { get; }
    }

    public class CollapsingEventArgs : CancelEventArgs
    {
        public CollapsingEventArgs(TreeDatagridNode node) { Node = node; }
        public TreeDatagridNode Node { get; }
    }

    public class CollapsedEventArgs : System.EventArgs
    {
        public CollapsedEventArgs(TreeDatagridNode node) { Node = node; }
        public TreeDatagridNode Node { get; }
    }
}
