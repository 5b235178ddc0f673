/*
 * Defines the state style data: plain property bags whose nested parts are created on first read
 * through ??=, so reading a chain such as StateNormal.HeaderColumn.Back.Color1 never meets null.
 * ContentValues and HeaderValues pass text and images into live controls. PaletteApply merges
 * several states by taking the first non-empty colour and, separately, the first non-null font or
 * image. In that merge an empty Color means unset, so a state can override only the values it
 * actually sets.
 */
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Minetec.Components.Toolkit
{
    /// <summary>Background of an element: colours, colour style and image.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class PaletteBack
    {
        /// <summary>
        /// Color1 is the only colour PaletteApply and the grid read; Color.Empty, the default,
        /// means unset.
        /// </summary>
        public Color Color1 { get; set; }
        public Color Color2 { get; set; }
        public PaletteColorStyle ColorStyle { get; set; }
        public PaletteRectangleAlign ColorAlign { get; set; }
        public float ColorAngle { get; set; }
        public Image Image { get; set; }
        public PaletteImageStyle ImageStyle { get; set; }
        public InheritBool Draw { get; set; }
    }

    /// <summary>Border of an element: a background plus the drawn edges, rounding and width.</summary>
    public class PaletteBorder : PaletteBack
    {
        public PaletteDrawBorders DrawBorders { get; set; }
        public int Rounding { get; set; }
        public int Width { get; set; }
    }

    /// <summary>One text of an element.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class PaletteText
    {
        public Color Color1 { get; set; }
        public Color Color2 { get; set; }
        public Font Font { get; set; }
        public PaletteRelativeAlign TextH { get; set; }
        public PaletteRelativeAlign TextV { get; set; }
    }

    /// <summary>Image colouring of a content.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class PaletteContentImage
    {
        public Color ImageColorMap { get; set; }
    }

    /// <summary>Content of an element: its own colour and font, its short and long texts and its image.</summary>
    public class PaletteContent : PaletteText
    {
        private PaletteText _shortText, _longText;
        private PaletteContentImage _image;
        /// <summary>
        /// Lazy creation means each text part exists only once it has been read, and every later
        /// read returns the same instance.
        /// </summary>
        public PaletteText ShortText => _shortText ??= new PaletteText();
        public PaletteText LongText => _longText ??= new PaletteText();
        public PaletteContentImage Image => _image ??= new PaletteContentImage();
    }

    /// <summary>Back, border and content of an element.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class PaletteTriple
    {
        private PaletteBack _back;
        private PaletteBorder _border;
        private PaletteContent _content;
        public PaletteBack Back => _back ??= new PaletteBack();
        public PaletteBorder Border => _border ??= new PaletteBorder();
        public PaletteContent Content => _content ??= new PaletteContent();
    }

    /// <summary>
    /// The state styles of the composite controls (grids, combo boxes, navigators, header groups,
    /// forms): each part they draw is here, created when first used.
    /// </summary>
    public class PaletteStyles : PaletteTriple
    {
        private PaletteBack _background, _borderEdge, _page, _panel;
        private PaletteTriple _dataCell, _headerColumn, _headerRow, _comboBox, _item, _tab, _header, _headerBar, _separator;
        private PaletteStyles _headerGroup;
        public PaletteBackStyle BackStyle { get; set; }
        public PaletteBack Background => _background ??= new PaletteBack();
        public PaletteBack BorderEdge => _borderEdge ??= new PaletteBack();
        public PaletteBack Page => _page ??= new PaletteBack();
        public PaletteBack Panel => _panel ??= new PaletteBack();
        public PaletteTriple DataCell => _dataCell ??= new PaletteTriple();
        public PaletteTriple HeaderColumn => _headerColumn ??= new PaletteTriple();
        public PaletteTriple HeaderRow => _headerRow ??= new PaletteTriple();
        public PaletteTriple ComboBox => _comboBox ??= new PaletteTriple();
        public PaletteTriple Item => _item ??= new PaletteTriple();
        public PaletteTriple Tab => _tab ??= new PaletteTriple();
        public PaletteTriple Header => _header ??= new PaletteTriple();
        public PaletteTriple HeaderBar => _headerBar ??= new PaletteTriple();
        public PaletteTriple Separator => _separator ??= new PaletteTriple();
        public PaletteStyles HeaderGroup => _headerGroup ??= new PaletteStyles();
    }

    /// <summary>Text and image shown by a control: its own Text and Image.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ContentValues
    {
        /// <summary>
        /// The owner is required, because Text goes straight through to the owner's Text.
        /// </summary>
        private readonly Control _owner;
        private Image _image;
        public ContentValues(Control owner) { _owner = owner; }
        public string Text { get => _owner.Text; set => _owner.Text = value; }
        public Image Image
        {
            get => _image;
            set
            {
                // The image is always stored and returned by the getter, but only buttons and
                // labels display it.
                _image = value;
                if (_owner is ButtonBase b) b.Image = value;
                else if (_owner is System.Windows.Forms.Label l) l.Image = value;
            }
        }
    }

    /// <summary>Heading and image of a header.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class HeaderValues
    {
        /// <summary>
        /// Set by the header group to refresh its labels. When it is null, the setters only store
        /// the value.
        /// </summary>
        internal System.Action Changed;
        private string _heading;
        private Image _image;
        /// <summary>
        /// Changed runs on every assignment, even when the value is the same.
        /// </summary>
        public string Heading { get => _heading; set { _heading = value; Changed?.Invoke(); } }
        public Image Image { get => _image; set { _image = value; Changed?.Invoke(); } }
    }

    /// <summary>Maps the state styles onto the WinForms colours, font and background image.</summary>
    internal static class PaletteApply
    {
        /// <summary>
        /// FirstOrDefault yields default(Color), which is Color.Empty, when every colour is empty
        /// or none is given.
        /// </summary>
        private static Color First(params Color[] colors) => colors.FirstOrDefault(c => !c.IsEmpty);

        public static void Back(Control c, params PaletteBack[] backs)
        {
            // Null states are skipped. For example, with StateNormal unset and StateCommon Blue,
            // the colour chosen is Blue.
            Color color = First(backs.Where(b => b != null).Select(b => b.Color1).ToArray());
            if (!color.IsEmpty) c.BackColor = color;
            // The image is chosen on its own, so the colour may come from one state and the image
            // from another.
            PaletteBack withImage = backs.FirstOrDefault(b => b?.Image != null);
            if (withImage != null)
            {
                c.BackgroundImage = withImage.Image;
                // Tile styles map to Tile and centred styles to Center; every other image style
                // stretches the image.
                switch (withImage.ImageStyle)
                {
                    case PaletteImageStyle.Tile: case PaletteImageStyle.TileFlipXY: c.BackgroundImageLayout = ImageLayout.Tile; break;
                    case PaletteImageStyle.CenterMiddle: case PaletteImageStyle.Centered: c.BackgroundImageLayout = ImageLayout.Center; break;
                    default: c.BackgroundImageLayout = ImageLayout.Stretch; break;
                }
            }
        }

        public static void Text(Control c, params PaletteText[] texts)
        {
            Color color = First(texts.Where(t => t != null).Select(t => t.Color1).ToArray());
            if (!color.IsEmpty) c.ForeColor = color;
            // The font is chosen apart from the colour: the first state that has a font wins, even
            // if a later state supplied the colour.
            Font font = texts.FirstOrDefault(t => t?.Font != null)?.Font;
            if (font != null) c.Font = font;
        }

        /// <summary>The state given first wins over the ones after it (e.g. StateNormal over StateCommon).</summary>
        public static void Triple(Control c, params PaletteTriple[] states)
        {
            // Each state must be non-null, because s.Back is read on every entry.
            Back(c, states.Select(s => s.Back).ToArray());
            // Within each state the ShortText colour beats the content's own colour, and the whole
            // of an earlier state beats any later one.
            Text(c, states.SelectMany(s => new PaletteText[] { s.Content.ShortText, s.Content }).ToArray());
        }

        public static void Content(Control c, params PaletteContent[] states)
        {
            // Uses the same ShortText-then-own order as Triple, but without applying any
            // background.
            Text(c, states.SelectMany(s => new PaletteText[] { s.ShortText, s }).ToArray());
        }
    }
}
