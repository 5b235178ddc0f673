/*
 * Models a ribbon as a tree of parts: tabs hold groups, groups hold columns (triples, lines,
 * separators), and columns hold buttons, labels and combo boxes. Quick access buttons, the
 * application button and palette colour holders sit beside the tree. Each part's child lists are
 * RibbonCollections wired to that part's Changed. Adding, removing or replacing a child therefore
 * calls Rebuild on the owning Ribbon, as most setters do, and does nothing while no ribbon owns
 * the part. A few properties skip the rebuild and write straight into the shown control instead.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using Minetec.Components.Toolkit;
using WF = System.Windows.Forms;

namespace Minetec.Components.RibbonBar
{
    /// <summary>
    /// Size of an item in a triple; a triple's MaximumSize and MinimumSize each pick one of these
    /// two values.
    /// </summary>
    public enum GroupItemSize { Medium, Large }

    /// <summary>Where the quick access buttons are shown: above the tabs (the default) or not at all.</summary>
    public enum QATLocation { Above, Hidden }

    /// <summary>Collection of ribbon parts that tells its owner when it changes.</summary>
    public class RibbonCollection<T> : Collection<T>
    {
        /// <summary>
        /// Callback that runs after each change of the list. Each part passes its own Changed, so
        /// an edit of a child list reaches Ribbon.Rebuild the same way a property change does.
        /// </summary>
        private readonly Action _changed;

        /// <summary>
        /// Internal, so only this assembly can create a collection, and every collection is tied to
        /// a part's callback.
        /// </summary>
        internal RibbonCollection(Action changed) { _changed = changed; }

        /// <summary>
        /// Adds through the inner Items list, which bypasses InsertItem, so the callback fires once
        /// for the whole batch. Adding three groups causes one rebuild, not three. An empty
        /// sequence still calls the callback once, and a null sequence throws before anything is
        /// added.
        /// </summary>
        public void AddRange(IEnumerable<T> items)
        {
            foreach (T item in items) Items.Add(item);
            _changed();
        }

        /// <summary>
        /// Each single-item edit runs the base change first and then the callback, so the owner
        /// already sees the updated list when it rebuilds.
        /// </summary>
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); _changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); _changed(); }
        protected override void SetItem(int index, T item) { base.SetItem(index, item); _changed(); }
        /// <summary>
        /// Clearing calls the callback once, even when the list was already empty.
        /// </summary>
        protected override void ClearItems() { base.ClearItems(); _changed(); }
    }

    /// <summary>
    /// Part of a ribbon. Once the ribbon shows it, a change of the part makes the ribbon build its
    /// view again (Enabled only updates the shown control).
    /// </summary>
    public abstract class RibbonElement : Component
    {
        private bool _visible = true;

        /// <summary>The ribbon that shows this part, set when the ribbon builds its views.</summary>
        internal Ribbon Owner;

        /// <summary>The control that shows this part, while it is shown.</summary>
        internal WF.Control View;

        public object Tag { get; set; }
        /// <summary>
        /// Only a real change of value calls Changed; setting the current value again does nothing.
        /// </summary>
        public bool Visible { get => _visible; set { if (_visible == value) return; _visible = value; Changed(); } }

        /// <summary>
        /// Does nothing while Owner is null, so parts can be built and filled before a ribbon takes
        /// them.
        /// </summary>
        internal void Changed() => Owner?.Rebuild();

        /// <summary>
        /// Nested parts of this one. A leaf returns a new empty array each time, and container
        /// parts override this to return their live child collection.
        /// </summary>
        internal virtual IEnumerable<RibbonElement> Children => new RibbonElement[0];
    }

    public class MinetecRibbonTab : RibbonElement
    {
        private string _text;

        /// <summary>
        /// Passing Changed means any edit of Groups is reported just like a property change of this
        /// tab.
        /// </summary>
        public MinetecRibbonTab() { Groups = new RibbonCollection<MinetecRibbonGroup>(Changed); }

        public RibbonCollection<MinetecRibbonGroup> Groups { get; }
        /// <summary>
        /// Unlike Visible, this setter calls Changed even when the text stays the same.
        /// </summary>
        public string Text { get => _text; set { _text = value; Changed(); } }

        internal override IEnumerable<RibbonElement> Children => Groups;
    }

    public class MinetecRibbonGroup : RibbonElement
    {
        private string _textLine1;

        public MinetecRibbonGroup() { Items = new RibbonCollection<MinetecRibbonGroupContainer>(Changed); }

        public RibbonCollection<MinetecRibbonGroupContainer> Items { get; }
        public string TextLine1 { get => _textLine1; set { _textLine1 = value; Changed(); } }

        internal override IEnumerable<RibbonElement> Children => Items;
    }

    /// <summary>A column of a group: a triple, lines or a separator.</summary>
    public abstract class MinetecRibbonGroupContainer : RibbonElement
    {
    }

    /// <summary>Up to three items: side by side in large size, one under the other in medium size.</summary>
    public class MinetecRibbonGroupTriple : MinetecRibbonGroupContainer
    {
        /// <summary>
        /// A new triple may grow to Large and shrink to Medium until these are set.
        /// </summary>
        private GroupItemSize _maximumSize = GroupItemSize.Large, _minimumSize = GroupItemSize.Medium;

        public MinetecRibbonGroupTriple() { Items = new RibbonCollection<MinetecRibbonGroupItem>(Changed); }

        public RibbonCollection<MinetecRibbonGroupItem> Items { get; }
        public GroupItemSize MaximumSize { get => _maximumSize; set { _maximumSize = value; Changed(); } }
        public GroupItemSize MinimumSize { get => _minimumSize; set { _minimumSize = value; Changed(); } }

        internal override IEnumerable<RibbonElement> Children => Items;
    }

    /// <summary>Items shown one under the other in medium size.</summary>
    public class MinetecRibbonGroupLines : MinetecRibbonGroupContainer
    {
        public MinetecRibbonGroupLines() { Items = new RibbonCollection<MinetecRibbonGroupItem>(Changed); }

        public RibbonCollection<MinetecRibbonGroupItem> Items { get; }

        internal override IEnumerable<RibbonElement> Children => Items;
    }

    public class MinetecRibbonGroupSeparator : MinetecRibbonGroupContainer
    {
    }

    /// <summary>A button, label or combo box of a group.</summary>
    public abstract class MinetecRibbonGroupItem : RibbonElement
    {
    }

    public class MinetecRibbonGroupButton : MinetecRibbonGroupItem
    {
        private bool _enabled = true;
        private string _textLine1, _textLine2;
        private Image _imageLarge, _imageSmall;

        /// <summary>
        /// Calls no Changed. It sets Enabled on the shown control, if there is one, without a
        /// rebuild; with no view the value is only stored.
        /// </summary>
        public bool Enabled { get => _enabled; set { _enabled = value; if (View != null) View.Enabled = value; } }
        public string TextLine1 { get => _textLine1; set { _textLine1 = value; Changed(); } }
        public string TextLine2 { get => _textLine2; set { _textLine2 = value; Changed(); } }
        public Image ImageLarge { get => _imageLarge; set { _imageLarge = value; Changed(); } }
        public Image ImageSmall { get => _imageSmall; set { _imageSmall = value; Changed(); } }
        /// <summary>
        /// The tool tip properties call no Changed, so changing them on a shown button does not
        /// rebuild the ribbon.
        /// </summary>
        public string ToolTipTitle { get; set; }
        public string ToolTipBody { get; set; }
        public Image ToolTipImage { get; set; }

        public event EventHandler Click;

        /// <summary>
        /// Raises Click with this item as sender; with no handlers attached nothing happens.
        /// </summary>
        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);
    }

    public class MinetecRibbonGroupLabel : MinetecRibbonGroupItem
    {
        private string _textLine1;

        public string TextLine1 { get => _textLine1; set { _textLine1 = value; Changed(); } }
        /// <summary>
        /// A plain property: setting LabelView calls no Changed.
        /// </summary>
        public ViewLayoutDocker LabelView { get; set; }
    }

    /// <summary>A combo box of a group; its members are those of the combo box it shows.</summary>
    public class MinetecRibbonGroupComboBox : MinetecRibbonGroupItem
    {
        /// <summary>The combo box shown by the ribbon; it lives as long as this item.</summary>
        internal readonly WF.ComboBox ComboBox = new WF.ComboBox { Width = 120 };

        /// <summary>
        /// These members forward straight to ComboBox, so they act on the shown combo box at once
        /// and never call Changed. Adding entries to Items does not rebuild the ribbon either.
        /// </summary>
        public WF.ComboBox.ObjectCollection Items => ComboBox.Items;
        public object SelectedItem { get => ComboBox.SelectedItem; set => ComboBox.SelectedItem = value; }
        public string Text { get => ComboBox.Text; set => ComboBox.Text = value; }
        public string DisplayMember { get => ComboBox.DisplayMember; set => ComboBox.DisplayMember = value; }
        public string ValueMember { get => ComboBox.ValueMember; set => ComboBox.ValueMember = value; }
        public int DropDownWidth { get => ComboBox.DropDownWidth; set => ComboBox.DropDownWidth = value; }
        public bool FormattingEnabled { get => ComboBox.FormattingEnabled; set => ComboBox.FormattingEnabled = value; }
        public int ItemHeight { get => ComboBox.ItemHeight; set => ComboBox.ItemHeight = value; }
        public Size MaximumSize { get => ComboBox.MaximumSize; set => ComboBox.MaximumSize = value; }
        public Size MinimumSize { get => ComboBox.MinimumSize; set => ComboBox.MinimumSize = value; }

        /// <summary>
        /// Disposes the combo box only when disposing is true, that is, through Dispose rather than
        /// from a finalizer.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing) ComboBox.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>A small button of the quick access bar above the tabs.</summary>
    public class MinetecRibbonQATButton : RibbonElement
    {
        private Image _image;
        private string _toolTipTitle, _toolTipBody;

        /// <summary>
        /// Tool strip button that shows this part. While it is null, tool tip changes are only
        /// stored.
        /// </summary>
        internal WF.ToolStripButton Button;

        public Image Image { get => _image; set { _image = value; Changed(); } }
        /// <summary>
        /// Tool tip setters refresh the shown button's text directly instead of calling Changed,
        /// while Image still triggers a rebuild.
        /// </summary>
        public string ToolTipTitle { get => _toolTipTitle; set { _toolTipTitle = value; UpdateToolTip(); } }
        public string ToolTipBody { get => _toolTipBody; set { _toolTipBody = value; UpdateToolTip(); } }

        public event EventHandler Click;

        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);

        /// <summary>
        /// Joins title and body with a newline, then trims. Title "Save" with no body gives
        /// "Save\n", which trims to "Save". A null title gives just the body, because concatenating
        /// null adds nothing.
        /// </summary>
        internal string ToolTipText => (ToolTipTitle + "\n" + ToolTipBody).Trim();

        private void UpdateToolTip() { if (Button != null) Button.ToolTipText = ToolTipText; }
    }

    /// <summary>A context of the ribbon (a set of tabs shown together).</summary>
    public class MinetecRibbonContext : Component
    {
        /// <summary>
        /// A plain Component, not a RibbonElement, so changing ContextTitle triggers no rebuild.
        /// </summary>
        public string ContextTitle { get; set; }
    }

    /// <summary>The application button at the left of the tabs and its menu.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class RibbonAppButton
    {
        public Image AppButtonImage { get; set; }
        public Image AppButtonToolTipImage { get; set; }
        /// <summary>
        /// The list is created with the object and cannot be replaced, only filled. Recent
        /// documents are shown unless AppButtonShowRecentDocs is set to false.
        /// </summary>
        public List<MinetecContextMenuItemBase> AppButtonMenuItems { get; } = new List<MinetecContextMenuItemBase>();
        public bool AppButtonShowRecentDocs { get; set; } = true;
        public Size AppButtonMaxRecentSize { get; set; }
    }

    /// <summary>Styles of the ribbon's parts chosen at design time.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class RibbonStyles
    {
        public PaletteBackStyle BackStyle { get; set; }
        public ButtonStyle GroupButtonStyle { get; set; }
        public ButtonStyle GroupClusterButtonStyle { get; set; }
        public ButtonStyle GroupCollapsedButtonStyle { get; set; }
        public ButtonStyle GroupDialogButtonStyle { get; set; }
        public ButtonStyle QATButtonStyle { get; set; }
    }

    /// <summary>Colours of one part of the ribbon.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class PaletteRibbonColors
    {
        public Color BackColor1 { get; set; }
        public Color BackColor2 { get; set; }
        public Color BackColor3 { get; set; }
        public Color TextColor { get; set; }
    }

    /// <summary>Ribbon state style holding the tab colours only.</summary>
    public class PaletteRibbonJustTab
    {
        private readonly Dictionary<string, PaletteRibbonColors> _parts = new Dictionary<string, PaletteRibbonColors>();

        /// <summary>
        /// Returns the colour holder stored under name, creating and storing an empty one on the
        /// first request. Every read of a property therefore returns the same instance, and colours
        /// set through it are kept. The first read of RibbonTab creates its holder, and later reads
        /// return that same holder.
        /// </summary>
        protected PaletteRibbonColors Part(string name)
        {
            if (!_parts.TryGetValue(name, out PaletteRibbonColors part)) _parts[name] = part = new PaletteRibbonColors();
            return part;
        }

        /// <summary>
        /// The key is the property's own name via nameof, so each property has its own entry in the
        /// dictionary.
        /// </summary>
        public PaletteRibbonColors RibbonTab => Part(nameof(RibbonTab));
    }

    /// <summary>Ribbon state style: the colours of each part of the ribbon.</summary>
    public class PaletteRibbonStates : PaletteRibbonJustTab
    {
        /// <summary>
        /// Each property below keys its holder by its own name, so these 22 parts and the inherited
        /// RibbonTab never share a PaletteRibbonColors.
        /// </summary>
        public PaletteRibbonColors RibbonAppButton => Part(nameof(RibbonAppButton));
        public PaletteRibbonColors RibbonAppMenuDocs => Part(nameof(RibbonAppMenuDocs));
        public PaletteRibbonColors RibbonAppMenuDocsEntry => Part(nameof(RibbonAppMenuDocsEntry));
        public PaletteRibbonColors RibbonAppMenuDocsTitle => Part(nameof(RibbonAppMenuDocsTitle));
        public PaletteRibbonColors RibbonAppMenuInner => Part(nameof(RibbonAppMenuInner));
        public PaletteRibbonColors RibbonAppMenuOuter => Part(nameof(RibbonAppMenuOuter));
        public PaletteRibbonColors RibbonGroupArea => Part(nameof(RibbonGroupArea));
        public PaletteRibbonColors RibbonGroupButtonText => Part(nameof(RibbonGroupButtonText));
        public PaletteRibbonColors RibbonGroupCheckBoxText => Part(nameof(RibbonGroupCheckBoxText));
        public PaletteRibbonColors RibbonGroupCollapsedBack => Part(nameof(RibbonGroupCollapsedBack));
        public PaletteRibbonColors RibbonGroupCollapsedBorder => Part(nameof(RibbonGroupCollapsedBorder));
        public PaletteRibbonColors RibbonGroupCollapsedFrameBack => Part(nameof(RibbonGroupCollapsedFrameBack));
        public PaletteRibbonColors RibbonGroupCollapsedFrameBorder => Part(nameof(RibbonGroupCollapsedFrameBorder));
        public PaletteRibbonColors RibbonGroupCollapsedText => Part(nameof(RibbonGroupCollapsedText));
        public PaletteRibbonColors RibbonGroupLabelText => Part(nameof(RibbonGroupLabelText));
        public PaletteRibbonColors RibbonGroupNormalBorder => Part(nameof(RibbonGroupNormalBorder));
        public PaletteRibbonColors RibbonGroupNormalTitle => Part(nameof(RibbonGroupNormalTitle));
        public PaletteRibbonColors RibbonGroupRadioButtonText => Part(nameof(RibbonGroupRadioButtonText));
        public PaletteRibbonColors RibbonQATFullbar => Part(nameof(RibbonQATFullbar));
        public PaletteRibbonColors RibbonQATMinibarActive => Part(nameof(RibbonQATMinibarActive));
        public PaletteRibbonColors RibbonQATMinibarInactive => Part(nameof(RibbonQATMinibarInactive));
        public PaletteRibbonColors RibbonQATOverflow => Part(nameof(RibbonQATOverflow));
    }
}
