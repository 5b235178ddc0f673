/*
 * Provides toolkit controls built on the standard WinForms controls, each carrying state style
 * objects that are turned into real colours, fonts and background images only when the control is
 * first created. OnCreateControl hands the states to PaletteApply, with the more specific state
 * first, so a value that is set there overrides the one in StateCommon. ContentValues and
 * HeaderValues pass text and images through to the underlying controls. Button specs become child
 * views at creation, all sharing one ToolTip when tool tips are allowed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using WF = System.Windows.Forms;

namespace Minetec.Components.Toolkit
{
    /// <summary>Label sized to its text; Values.Text is its Text.</summary>
    public class MinetecLabel : WF.Label
    {
        /// <summary>
        /// Values is built here because it needs this control as its owner, so Values.Text reads
        /// and writes Text directly.
        /// </summary>
        public MinetecLabel() { AutoSize = true; Values = new ContentValues(this); }

        public ContentValues Values { get; }
        public LabelStyle LabelStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        /// <summary>
        /// Only OnCreateControl reads these states, so changes made after the control is created
        /// are not applied by this code.
        /// </summary>
        public PaletteContent StateCommon { get; } = new PaletteContent();
        public PaletteContent StateNormal { get; } = new PaletteContent();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // The colour is the first non-empty one in this order: StateNormal.ShortText,
            // StateNormal, StateCommon.ShortText, StateCommon. For example, if only
            // StateCommon.Color1 is Red, ForeColor becomes Red. Only the foreground colour and
            // font are set; no background is applied to the label.
            PaletteApply.Content(this, StateNormal, StateCommon);
        }
    }

    /// <summary>Text box with optional buttons (ButtonSpecs) docked at its right.</summary>
    public class MinetecTextBox : WF.TextBox
    {
        public PaletteMode PaletteMode { get; set; }
        public bool AllowButtonSpecToolTips { get; set; }
        public List<ButtonSpecAny> ButtonSpecs { get; } = new List<ButtonSpecAny>();
        public PaletteTriple StateCommon { get; } = new PaletteTriple();
        public PaletteTriple StateNormal { get; } = new PaletteTriple();
        public PaletteTriple StateActive { get; } = new PaletteTriple();
        public PaletteTriple StateDisabled { get; } = new PaletteTriple();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // StateActive and StateDisabled are not passed here, so only the normal and common
            // looks are applied.
            PaletteApply.Triple(this, StateNormal, StateCommon);
            // One ToolTip is shared by every spec view, or null when tool tips are off; CreateView
            // receives it either way.
            var toolTip = AllowButtonSpecToolTips ? new ToolTip() : null;
            // Specs are added only at creation, so a spec added to ButtonSpecs afterwards gets no
            // view from this code.
            foreach (ButtonSpecAny spec in ButtonSpecs) Controls.Add(spec.CreateView(toolTip));
        }
    }

    /// <summary>Button; Values.Text and Values.Image are its Text and Image, StateCommon.Back.Image its background.</summary>
    public class MinetecButton : WF.Button
    {
        /// <summary>
        /// ImageBeforeText places an image set through Values.Image to the left of the text instead
        /// of over it.
        /// </summary>
        public MinetecButton() { Values = new ContentValues(this); TextImageRelation = TextImageRelation.ImageBeforeText; }

        public ContentValues Values { get; }
        public ButtonStyle ButtonStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteTriple StateCommon { get; } = new PaletteTriple();
        public PaletteTriple StateNormal { get; } = new PaletteTriple();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // StateCommon.Back.Image becomes the background only when StateNormal.Back has no
            // image of its own.
            PaletteApply.Triple(this, StateNormal, StateCommon);
        }
    }

    /// <summary>
    /// Combo box whose look comes only from StateCommon.ComboBox. Its ISupportInitialize members
    /// are empty, so designer BeginInit and EndInit calls do nothing.
    /// </summary>
    public class MinetecComboBox : WF.ComboBox, ISupportInitialize
    {
        public PaletteMode PaletteMode { get; set; }
        public PaletteStyles StateCommon { get; } = new PaletteStyles();
        public PaletteStyles StateDisabled { get; } = new PaletteStyles();
        public PaletteStyles StateTracking { get; } = new PaletteStyles();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // A single state is passed, so there is no fallback; StateDisabled and StateTracking
            // are not read here.
            PaletteApply.Triple(this, StateCommon.ComboBox);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>
    /// Plain ListBox that adds no members of its own.
    /// </summary>
    public class MinetecListBox : WF.ListBox
    {
    }

    /// <summary>Bordered container; its children go into Panel.</summary>
    public class MinetecGroup : Control, ISupportInitialize
    {
        /// <summary>
        /// Padding of one pixel keeps the docked Panel off the outer ring, leaving room for the
        /// border drawn in OnPaint.
        /// </summary>
        public MinetecGroup()
        {
            Panel = new Panel { Dock = DockStyle.Fill };
            Padding = new Padding(1);
            Controls.Add(Panel);
            // Without ResizeRedraw, growing the control would leave the old border edge inside and
            // the new edge undrawn.
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        public Panel Panel { get; }
        public PaletteBackStyle GroupBackStyle { get; set; }
        public PaletteBorderStyle GroupBorderStyle { get; set; }
        public PaletteTriple StateCommon { get; } = new PaletteTriple();
        public PaletteTriple StateNormal { get; } = new PaletteTriple();
        public PaletteTriple StateDisabled { get; } = new PaletteTriple();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // Only the inner Panel gets the back style, so the one-pixel ring under the border
            // keeps the group's own BackColor.
            PaletteApply.Back(Panel, StateNormal.Back, StateCommon.Back);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // The border colour falls back in order: StateNormal, then StateCommon, then
            // ControlDark. For example, if only StateCommon.Border.Color1 is Gray, the border is
            // Gray.
            Color color = !StateNormal.Border.Color1.IsEmpty ? StateNormal.Border.Color1
                : !StateCommon.Border.Color1.IsEmpty ? StateCommon.Border.Color1 : SystemColors.ControlDark;
            // Width - 1 and Height - 1 are used because a one-pixel pen covers the end pixels, so
            // full sizes would draw the right and bottom edges outside the control.
            using (var pen = new Pen(color)) e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Container with a primary header on top, a secondary one at the bottom and Panel between.</summary>
    public class MinetecHeaderGroup : Control, ISupportInitialize
    {
        /// <summary>
        /// ImageAlign MiddleLeft keeps a heading image at the left edge, next to the left-aligned
        /// text.
        /// </summary>
        private readonly WF.Label _primary = new WF.Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft, ImageAlign = ContentAlignment.MiddleLeft };
        private readonly WF.Label _secondary = new WF.Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft };
        /// <summary>
        /// The header strips have fixed heights of 24 and 20 pixels and do not follow the font.
        /// </summary>
        private readonly WF.Panel _top = new WF.Panel { Dock = DockStyle.Top, Height = 24 };
        private readonly WF.Panel _bottom = new WF.Panel { Dock = DockStyle.Bottom, Height = 20 };

        public MinetecHeaderGroup()
        {
            // The bold font is derived from the label's current default font.
            Panel = new Panel { Dock = DockStyle.Fill };
            _primary.Font = new Font(_primary.Font, FontStyle.Bold);
            _top.Controls.Add(_primary);
            _bottom.Controls.Add(_secondary);
            // Docking lays out the last-added control first, so Panel is added before the strips;
            // this way Fill takes only the space left between them.
            Controls.Add(Panel);
            Controls.Add(_top);
            Controls.Add(_bottom);
            // These callbacks push each Heading or Image assignment into the labels at once; the
            // secondary label shows text only.
            ValuesPrimary.Changed = () => { _primary.Text = ValuesPrimary.Heading; _primary.Image = ValuesPrimary.Image; };
            ValuesSecondary.Changed = () => _secondary.Text = ValuesSecondary.Heading;
        }

        public Panel Panel { get; }
        public HeaderValues ValuesPrimary { get; } = new HeaderValues();
        public HeaderValues ValuesSecondary { get; } = new HeaderValues();
        public HeaderStyle HeaderStylePrimary { get; set; }
        public bool AllowButtonSpecToolTips { get; set; }
        public List<ButtonSpecHeaderGroup> ButtonSpecs { get; } = new List<ButtonSpecHeaderGroup>();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            var toolTip = AllowButtonSpecToolTips ? new ToolTip() : null;
            // Only Secondary specs go to the bottom strip; any other location puts the view in the
            // top strip.
            foreach (ButtonSpecHeaderGroup spec in ButtonSpecs)
                (spec.HeaderLocation == HeaderLocation.Secondary ? _bottom : _top).Controls.Add(spec.CreateView(toolTip));
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Grid styles chosen at design time.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class DataGridViewStyles
    {
        public DataGridViewStyle Style { get; set; }
        public PaletteBackStyle StyleBackground { get; set; }
        public GridStyle StyleColumn { get; set; }
        public GridStyle StyleDataCells { get; set; }
        public GridStyle StyleRow { get; set; }
    }

    /// <summary>
    /// Grid whose state styles set its background, cell, selection and header colours when it is
    /// created (StateNormal over StateCommon).
    /// </summary>
    public class MinetecDataGridView : WF.DataGridView
    {
        public PaletteMode PaletteMode { get; set; }
        public DataGridViewStyles GridStyles { get; } = new DataGridViewStyles();
        public PaletteStyles StateCommon { get; } = new PaletteStyles();
        public PaletteStyles StateNormal { get; } = new PaletteStyles();
        public PaletteStyles StateDisabled { get; } = new PaletteStyles();
        public PaletteStyles StatePressed { get; } = new PaletteStyles();
        public PaletteStyles StateSelected { get; } = new PaletteStyles();
        public PaletteStyles StateTracking { get; } = new PaletteStyles();

        /// <summary>
        /// Empty colours are skipped, so the grid keeps its own defaults for anything no state
        /// sets.
        /// </summary>
        private static void Set(Color color, Action<Color> set) { if (!color.IsEmpty) set(color); }

        /// <summary>
        /// Returns second whenever first is empty, even if second is empty too; Set then ignores
        /// the result.
        /// </summary>
        private static Color Pick(Color first, Color second) => first.IsEmpty ? second : first;

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // The background comes from StateCommon alone, with no StateNormal override.
            Set(StateCommon.Background.Color1, c => BackgroundColor = c);
            Set(Pick(StateNormal.DataCell.Back.Color1, StateCommon.DataCell.Back.Color1), c => DefaultCellStyle.BackColor = c);
            Set(Pick(StateNormal.DataCell.Content.Color1, StateCommon.DataCell.Content.Color1), c => DefaultCellStyle.ForeColor = c);
            // Selection colours come only from StateSelected and have no common fallback.
            Set(StateSelected.DataCell.Back.Color1, c => DefaultCellStyle.SelectionBackColor = c);
            Set(StateSelected.DataCell.Content.Color1, c => DefaultCellStyle.SelectionForeColor = c);
            Color column = Pick(StateNormal.HeaderColumn.Back.Color1, StateCommon.HeaderColumn.Back.Color1);
            Color row = Pick(StateNormal.HeaderRow.Back.Color1, StateCommon.HeaderRow.Back.Color1);
            // Visual styles are turned off only when a header back colour is set, because with
            // them on the grid draws its themed headers and ignores these back colours. For
            // example, a header text colour alone leaves the themed headers in place.
            if (!column.IsEmpty || !row.IsEmpty) EnableHeadersVisualStyles = false;
            Set(column, c => ColumnHeadersDefaultCellStyle.BackColor = c);
            Set(Pick(StateNormal.HeaderColumn.Content.Color1, StateCommon.HeaderColumn.Content.Color1), c => ColumnHeadersDefaultCellStyle.ForeColor = c);
            Set(row, c => RowHeadersDefaultCellStyle.BackColor = c);
            Set(Pick(StateNormal.HeaderRow.Content.Color1, StateCommon.HeaderRow.Content.Color1), c => RowHeadersDefaultCellStyle.ForeColor = c);
        }
    }
}
