/*
 * Declares the enums that the toolkit's controls, forms and ribbon use for palettes, styles,
 * alignment, borders, button state and labels. Only PaletteDrawBorders is a bit-flag set; the
 * others are single choices, where the first member is the default value of a field of that type.
 */
using System;

namespace Minetec.Components.Toolkit
{
    // Style enums of the toolkit: only the member names the forms use. Global (the default of
    // PaletteMode) means "follow MinetecManager.GlobalPaletteMode".
    public enum PaletteMode { Global, ProfessionalSystem, ProfessionalOffice2003, Office2007Blue, Office2007Black, Office2010Black, Custom }
    /// <summary>
    /// Unlike PaletteMode, it has no Global or Custom member, and it has Office2010Blue, which
    /// PaletteMode lacks.
    /// </summary>
    public enum PaletteModeManager { ProfessionalSystem, ProfessionalOffice2003, Office2007Blue, Office2007Black, Office2010Blue, Office2010Black }
    /// <summary>
    /// Bits combine: Top | Left is 5, and All is 15, all four sides together.
    /// </summary>
    [Flags] public enum PaletteDrawBorders { None = 0, Top = 1, Bottom = 2, Left = 4, Right = 8, All = 15 }
    public enum ButtonStyle { Standalone, ButtonSpec, ButtonSpecNoDecorations, Custom2, Gallery, LowProfile, RibbonButtonSpec, RibbonCollapsedItem, RibbonGroupItem, SoftGray }
    public enum GridStyle { Sheet }
    public enum DataGridViewStyle { Mixed, Sheet }
    public enum PaletteRelativeAlign { Near, Center, Far }
    public enum PaletteRectangleAlign { Local, Control, Form, Far }
    public enum PaletteBackStyle { ControlClient, Form, GridBackgroundList, GridBackgroundPlain, GridBackgroundSheet, PanelClient, PanelCustom1, RibbonBackSheet, RibbonContextualMinimized }
    public enum PaletteBorderStyle { GroupBoxClient }
    public enum PaletteColorStyle
    {
        Solid, ButtonLowProfile, ExpertSquareHighlight2, GlassFull, GlassVertical, GradientGlass5, HalfCut, Linear, LinearVertical, Manual,
        OalDesignerOutline, OneColor, OneNote, QuarterPhase, RoundedALowProfile, RoundedFixedVertical, RoundedGroup80, RoundedShadow,
        RoundedVerticalStandard, Rounding3, Sigma, SolidBackground, SolidVertical, Switch50, VerticalSolid
    }
    public enum PaletteImageStyle { Stretch, ArchOutsideTopMiddle, CenterMiddle, Centered, Portrait, Stretched, Tile, TileFlipXY, TopToBottom025Or13 }
    public enum VisualOrientation { Top, Bottom }
    public enum PaletteState { FocusOver }
    public enum InheritBool { True }
    /// <summary>Container: enabled as its container is.</summary>
    public enum ButtonEnabled { True, False, Container }
    /// <summary>
    /// A LabelStyle field defaults to NormalContol, its first member.
    /// </summary>
    public enum LabelStyle { NormalContol, BoldPanel, TitleSecondary, ToolTip }
    public enum HeaderStyle { Primary }
    public enum HeaderLocation { Primary, Secondary }
    public enum TabBorderStyle { RoundedSmall }
}
