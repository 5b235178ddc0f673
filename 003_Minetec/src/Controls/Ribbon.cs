/*
 * The ribbon is built from plain WinForms controls. Changes to the tab and QAT collections, to
 * QATLocation or to the global palette call Rebuild, which posts a single DoRebuild. DoRebuild
 * clears the strip and every cached tab view, links every element back to this ribbon, and refills
 * the strip. ShowSelectedTab then builds the view of the selected tab only when it is first shown
 * and keeps it in _views. Groups, containers and items are placed by hand at fixed heights. Combo
 * boxes belong to their items, so they are taken out of a view before it is disposed and are
 * reused on the next build.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Minetec.Components.RibbonBar;
using Minetec.Components.Toolkit;
using WF = System.Windows.Forms;

namespace Minetec.Components
{
    /// <summary>
    /// Ribbon docked at the top of a form. A strip holds the application button, the quick access
    /// buttons and one button per visible tab; below it the selected tab shows its groups, each
    /// a row of containers (triples, lines, separators) of real buttons, labels and combo boxes
    /// with the group's title underneath. Clicking a tab selects it (SelectedTabChanged); clicking
    /// a button raises the Click of its MinetecRibbonGroupButton.
    /// </summary>
    public class Ribbon : Control, ISupportInitialize
    {
        /// <summary>
        /// Three small lines fill one area exactly: 3 × 22 = 66. The group title lies below the
        /// area.
        /// </summary>
        private const int AreaHeight = 66, LineHeight = 22, TitleHeight = 15;

        private readonly ToolStrip _strip = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden };
        private readonly WF.Panel _body = new WF.Panel { Dock = DockStyle.Fill, AutoScroll = true };
        private readonly WF.ToolTip _toolTip = new WF.ToolTip();
        /// <summary>
        /// Holds one built view per tab that has been shown; every rebuild empties it.
        /// </summary>
        private readonly Dictionary<MinetecRibbonTab, Control> _views = new Dictionary<MinetecRibbonTab, Control>();
        private MinetecRibbonTab _selectedTab;
        /// <summary>
        /// True from the moment a DoRebuild is posted until it runs.
        /// </summary>
        private bool _rebuildPending;
        private QATLocation _qatLocation;

        public Ribbon()
        {
            Dock = DockStyle.Top;
            Height = 115;
            Controls.Add(_body);
            // The strip is added last, so it is docked first and takes the top edge; the body then
            // fills the space left.
            Controls.Add(_strip);
            RibbonTabs = new RibbonCollection<MinetecRibbonTab>(Rebuild);
            QATButtons = new RibbonCollection<Component>(Rebuild);
            // Context changes are given a callback that does nothing, so they cause no rebuild.
            RibbonContexts = new RibbonCollection<MinetecRibbonContext>(() => { });
            // This is a static event, so Dispose unsubscribes from it; otherwise the manager would
            // keep the ribbon alive.
            MinetecManager.GlobalPaletteChanged += GlobalPaletteChanged;
        }

        public RibbonCollection<MinetecRibbonTab> RibbonTabs { get; }
        public RibbonCollection<Component> QATButtons { get; }
        public RibbonCollection<MinetecRibbonContext> RibbonContexts { get; }
        public RibbonAppButton RibbonAppButton { get; } = new RibbonAppButton();
        public RibbonStyles RibbonStyles { get; } = new RibbonStyles();
        public MinetecRibbonContext SelectedContext { get; set; }
        public QATLocation QATLocation { get => _qatLocation; set { _qatLocation = value; Rebuild(); } }
        public bool QATUserChange { get; set; }
        public bool InDesignHelperMode { get; set; }
        public bool ShowMinimizeButton { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteRibbonStates StateCommon { get; } = new PaletteRibbonStates();
        public PaletteRibbonStates StateCheckedNormal { get; } = new PaletteRibbonStates();
        public PaletteRibbonStates StateCheckedTracking { get; } = new PaletteRibbonStates();
        public PaletteRibbonStates StateContextCheckedNormal { get; } = new PaletteRibbonStates();
        public PaletteRibbonStates StateContextCheckedTracking { get; } = new PaletteRibbonStates();
        public PaletteRibbonStates StateContextNormal { get; } = new PaletteRibbonStates();
        public PaletteRibbonStates StateContextTracking { get; } = new PaletteRibbonStates();

        public event EventHandler SelectedTabChanged;

        public MinetecRibbonTab SelectedTab
        {
            get => _selectedTab;
            set
            {
                if (_selectedTab == value) return;
                _selectedTab = value;
                // The new tab's view is shown before SelectedTabChanged is raised.
                ShowSelectedTab();
                SelectedTabChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            // This is the first build. Rebuild calls made before the handle exists do nothing,
            // since BeginInvoke needs a handle.
            DoRebuild();
        }

        private void GlobalPaletteChanged(object sender, EventArgs e) => Rebuild();

        /// <summary>Builds the views again once the current event is handled; changes in a row make one rebuild.</summary>
        internal void Rebuild()
        {
            // For example, adding three tabs in one handler posts only one DoRebuild.
            if (!IsHandleCreated || _rebuildPending) return;
            _rebuildPending = true;
            BeginInvoke(new Action(DoRebuild));
        }

        private void DoRebuild()
        {
            // The flag is cleared first, so a change made during this build posts another rebuild.
            _rebuildPending = false;
            // A posted call can run after the control has been disposed or has lost its handle.
            if (IsDisposed || Disposing || !IsHandleCreated) return;
            foreach (Control view in _views.Values) DisposeView(view);
            _views.Clear();
            // The loop walks a copy of the items, and Clear then empties the strip.
            foreach (ToolStripItem item in _strip.Items.Cast<ToolStripItem>().ToList()) item.Dispose();
            _strip.Items.Clear();
            // Both element trees are linked to this ribbon again and their old views are dropped
            // before anything is built.
            foreach (RibbonElement element in RibbonTabs.Concat<RibbonElement>(QATButtons.OfType<MinetecRibbonQATButton>())) SetOwner(element);

            Set(StateCommon.RibbonTab.BackColor1, c => _strip.BackColor = c);
            // The first non-empty color is used. For example, if StateCheckedNormal has no color
            // and StateCommon has red, the body is red.
            _body.BackColor = Pick(StateCheckedNormal.RibbonGroupArea.BackColor1, StateCommon.RibbonGroupArea.BackColor1,
                PaletteMode == PaletteMode.Global ? MinetecManager.GlobalBackColor : SystemColors.Control);

            // The application button appears only when it has an image or menu items.
            if (RibbonAppButton.AppButtonImage != null || RibbonAppButton.AppButtonMenuItems.Count > 0)
            {
                Image image = RibbonAppButton.AppButtonImage;
                // Without an image, the button shows the text "Menu".
                var app = new ToolStripDropDownButton(image == null ? "Menu" : "", image) { ShowDropDownArrow = false };
                if (image != null) FixSize(app, image);
                MinetecContextMenu.Fill(app.DropDown, RibbonAppButton.AppButtonMenuItems);
                // The menu is filled again on each opening, so changes made to AppButtonMenuItems
                // after the build still show.
                app.DropDownOpening += (s, e) => MinetecContextMenu.Fill(app.DropDown, RibbonAppButton.AppButtonMenuItems);
                _strip.Items.Add(app);
            }
            if (QATLocation != QATLocation.Hidden)
            {
                foreach (MinetecRibbonQATButton qat in QATButtons.OfType<MinetecRibbonQATButton>().Where(q => q.Visible))
                {
                    // Each rebuild makes a new strip button and stores it on its QAT item.
                    qat.Button = new ToolStripButton(null, qat.Image, (s, e) => qat.PerformClick()) { ToolTipText = qat.ToolTipText };
                    if (qat.Image != null) FixSize(qat.Button, qat.Image);
                    _strip.Items.Add(qat.Button);
                }
            }
            // The separator appears only when an application or QAT button comes before the tab
            // headers.
            if (_strip.Items.Count > 0) _strip.Items.Add(new ToolStripSeparator());
            foreach (MinetecRibbonTab tab in RibbonTabs.Where(t => t.Visible))
            {
                var header = new ToolStripButton(tab.Text) { Tag = tab };
                Set(StateCommon.RibbonTab.TextColor, c => header.ForeColor = c);
                header.Click += (s, e) => SelectedTab = tab;
                _strip.Items.Add(header);
            }
            // When no tab is selected, the first visible tab is chosen without raising
            // SelectedTabChanged.
            if (_selectedTab == null) _selectedTab = RibbonTabs.FirstOrDefault(t => t.Visible);
            ShowSelectedTab();
        }

        /// <summary>Makes every part report its changes to this ribbon; views are made again when shown.</summary>
        private void SetOwner(RibbonElement element)
        {
            element.Owner = this;
            // The View is cleared so that no element keeps a view that DisposeView has already
            // disposed.
            element.View = null;
            foreach (RibbonElement child in element.Children) SetOwner(child);
        }

        private void ShowSelectedTab()
        {
            if (!IsHandleCreated) return;
            foreach (ToolStripButton header in _strip.Items.OfType<ToolStripButton>().Where(b => b.Tag is MinetecRibbonTab))
                header.Checked = (MinetecRibbonTab)header.Tag == _selectedTab;
            foreach (Control view in _views.Values) view.Visible = false;
            if (_selectedTab == null) return;
            // A tab's view is built the first time it is shown after each rebuild.
            if (!_views.TryGetValue(_selectedTab, out Control tabView))
            {
                tabView = BuildTab(_selectedTab);
                _views[_selectedTab] = tabView;
                _body.Controls.Add(tabView);
            }
            tabView.Visible = true;
        }

        /// <summary>Disposes a tab view but keeps the combo boxes, which belong to their items.</summary>
        private static void DisposeView(Control view)
        {
            // The levels are tab view, group, container and combo box. Each combo box is removed
            // so that view.Dispose leaves it alive for its item.
            foreach (Control group in view.Controls.Cast<Control>().ToList())
                foreach (Control container in group.Controls.Cast<Control>().ToList())
                    foreach (WF.ComboBox combo in container.Controls.OfType<WF.ComboBox>().ToList())
                        container.Controls.Remove(combo);
            view.Dispose();
        }

        private Control BuildTab(MinetecRibbonTab tab)
        {
            var view = new WF.Panel { Dock = DockStyle.Fill };
            // Groups are placed from x = 2, with 3 pixels between them.
            int x = 2;
            foreach (MinetecRibbonGroup group in tab.Groups.Where(g => g.Visible))
            {
                Control groupView = BuildGroup(group);
                groupView.Location = new Point(x, 1);
                view.Controls.Add(groupView);
                x += groupView.Width + 3;
            }
            return view;
        }

        private Control BuildGroup(MinetecRibbonGroup group)
        {
            var view = new WF.Panel { BorderStyle = BorderStyle.FixedSingle };
            int x = 2;
            foreach (MinetecRibbonGroupContainer container in group.Items.Where(c => c.Visible))
            {
                Control containerView = BuildContainer(container);
                containerView.Location = new Point(x, 1);
                view.Controls.Add(containerView);
                x += containerView.Width + 2;
            }
            var title = new WF.Label
            {
                Text = group.TextLine1, TextAlign = ContentAlignment.MiddleCenter,
                AutoSize = false, Height = TitleHeight
            };
            Set(StateCommon.RibbonGroupNormalTitle.BackColor1, c => title.BackColor = c);
            Set(StateCommon.RibbonGroupNormalTitle.TextColor, c => title.ForeColor = c);
            // For example, if the containers end at x = 50 (52 with the margin) and the title
            // measures 80 + 8 = 88, the title is 88 wide and the group is 90.
            int width = Math.Max(x + 2, TextRenderer.MeasureText(title.Text, title.Font).Width + 8);
            title.SetBounds(0, AreaHeight + 1, width, TitleHeight);
            view.Controls.Add(title);
            // The group is 66 + 15 + 3 = 84 pixels high.
            view.Size = new Size(width + 2, AreaHeight + TitleHeight + 3);
            return view;
        }

        private Control BuildContainer(MinetecRibbonGroupContainer container)
        {
            var view = new WF.Panel();
            if (container is MinetecRibbonGroupSeparator)
            {
                view.Size = new Size(6, AreaHeight);
                // The 2-pixel sunken line at x = 2 runs from y = 4 to 8 pixels short of the
                // bottom.
                view.Controls.Add(new WF.Label { BorderStyle = BorderStyle.Fixed3D, Bounds = new Rectangle(2, 4, 2, AreaHeight - 8) });
                return view;
            }
            // Any container that is not a separator must be a triple or a lines container; other
            // types throw at the cast.
            IEnumerable<MinetecRibbonGroupItem> items = container is MinetecRibbonGroupTriple triple ? triple.Items
                : ((MinetecRibbonGroupLines)container).Items;
            // Only a triple whose MaximumSize is Large lays its items side by side at full height.
            bool large = (container as MinetecRibbonGroupTriple)?.MaximumSize == GroupItemSize.Large;
            int x = 0, y = 0, width = 0;
            foreach (MinetecRibbonGroupItem item in items.Where(i => i.Visible))
            {
                Control itemView = BuildItem(item, large);
                if (large)
                {
                    itemView.Location = new Point(x, 0);
                    x += itemView.Width + 1;
                    width = x;
                }
                else
                {
                    // Small items stack in columns. Lines start at y = 0, 22 and 44; at y = 66, 66
                    // + 22 is more than 66, so a new column starts at the widest x + 2.
                    if (y + LineHeight > AreaHeight) { x = width + 2; y = 0; }
                    itemView.Location = new Point(x, y + 1);
                    y += LineHeight;
                    width = Math.Max(width, x + itemView.Width);
                }
                view.Controls.Add(itemView);
            }
            // A container with no visible items is still given a width of 1.
            view.Size = new Size(Math.Max(width, 1), AreaHeight);
            return view;
        }

        private Control BuildItem(MinetecRibbonGroupItem item, bool large)
        {
            Control view;
            switch (item)
            {
                case MinetecRibbonGroupButton button:
                    // A large button puts its two text lines on separate lines and a small one
                    // joins them with a space. Trim drops the separator when a line is empty.
                    string text = large ? (button.TextLine1 + "\n" + button.TextLine2).Trim() : (button.TextLine1 + " " + button.TextLine2).Trim();
                    Image image = large ? button.ImageLarge ?? button.ImageSmall : button.ImageSmall ?? button.ImageLarge;
                    // A small button scales an image taller than 16 pixels to a new 16 × 16
                    // bitmap.
                    if (!large && image != null && image.Height > 16) image = new Bitmap(image, 16, 16);
                    var b = new WF.Button
                    {
                        FlatStyle = FlatStyle.Flat, TabStop = false, Text = text, Image = image, Enabled = button.Enabled,
                        TextImageRelation = large ? TextImageRelation.ImageAboveText : TextImageRelation.ImageBeforeText,
                        TextAlign = large ? ContentAlignment.BottomCenter : ContentAlignment.MiddleLeft,
                        ImageAlign = large ? ContentAlignment.TopCenter : ContentAlignment.MiddleLeft, BackColor = Color.Transparent
                    };
                    b.FlatAppearance.BorderSize = 0;
                    Set(StateCommon.RibbonGroupButtonText.TextColor, c => b.ForeColor = c);
                    // Empty text is measured as a space, so the button is not sized to zero.
                    Size textSize = TextRenderer.MeasureText(text.Length == 0 ? " " : text, b.Font);
                    // For example, a large button with text 30 wide and an image 32 wide gets
                    // max(32 + 12, 44) = 44 pixels. A small button is its text width plus 12, or
                    // plus the image width and 16.
                    b.Size = large ? new Size(Math.Max(Math.Max(textSize.Width, image?.Width ?? 0) + 12, 44), AreaHeight)
                        : new Size(textSize.Width + (image == null ? 12 : image.Width + 16), LineHeight);
                    b.Click += (s, e) => button.PerformClick();
                    string tip = (button.ToolTipTitle + "\n" + button.ToolTipBody).Trim();
                    if (tip.Length > 0) _toolTip.SetToolTip(b, tip);
                    view = b;
                    break;
                case MinetecRibbonGroupComboBox combo:
                    // The item's own combo box is placed in the view, which is why DisposeView
                    // detaches it.
                    view = combo.ComboBox;
                    if (combo.MinimumSize.Width > 0) view.Width = combo.MinimumSize.Width;
                    break;
                default:
                    // Any item that is neither a button nor a combo box must be a label; other
                    // types throw here.
                    var label = (MinetecRibbonGroupLabel)item;
                    view = new WF.Label { Text = label.TextLine1, AutoSize = false, TextAlign = ContentAlignment.MiddleLeft };
                    Set(StateCommon.RibbonGroupLabelText.TextColor, c => view.ForeColor = c);
                    view.Size = new Size(TextRenderer.MeasureText(view.Text, view.Font).Width + 6, LineHeight - 2);
                    break;
            }
            // Recording the view lets the item reach the control built for it.
            item.View = view;
            return view;
        }

        /// <summary>Sizes an image-only strip button to its image (Mono measures such buttons by their text).</summary>
        private static void FixSize(ToolStripItem item, Image image)
        {
            item.DisplayStyle = ToolStripItemDisplayStyle.Image;
            item.ImageScaling = ToolStripItemImageScaling.None;
            item.AutoSize = false;
            // For example, a 16 × 16 image gives 24 × 22 and a 32 × 32 image gives 40 × 36.
            item.Size = new Size(image.Width + 8, Math.Max(image.Height + 4, 22));
        }

        /// <summary>
        /// If every color is empty, the result is Color.Empty.
        /// </summary>
        private static Color Pick(params Color[] colors) => colors.FirstOrDefault(c => !c.IsEmpty);

        private static void Set(Color color, Action<Color> set) { if (!color.IsEmpty) set(color); }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                MinetecManager.GlobalPaletteChanged -= GlobalPaletteChanged;
                // Cached views are disposed through DisposeView, so the item combo boxes are not
                // disposed with them.
                foreach (Control view in _views.Values) DisposeView(view);
                _views.Clear();
                _toolTip.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
