using System;
using System.ComponentModel;
using System.Drawing;

namespace Minetec.Components.Toolkit
{
    /// <summary>
    /// Holds the palette that every control left in PaletteMode.Global follows. The value is
    /// shared by all managers of the application.
    /// </summary>
    public class MinetecManager : Component
    {
        private static PaletteModeManager _globalPaletteMode = PaletteModeManager.Office2007Blue;

        /// <summary>Raised when the global palette changes, so open forms recolour themselves.</summary>
        public static event EventHandler GlobalPaletteChanged;

        public MinetecManager() { }

        public MinetecManager(IContainer container) : this() { container?.Add(this); }

        /// <summary>
        /// A value outside the enumeration is ignored, so a caller that steps the mode with += 1
        /// sees it unchanged at the end of the list and starts again at 0.
        /// </summary>
        public PaletteModeManager GlobalPaletteMode
        {
            get => _globalPaletteMode;
            set
            {
                if (!Enum.IsDefined(typeof(PaletteModeManager), value) || value == _globalPaletteMode) return;
                _globalPaletteMode = value;
                GlobalPaletteChanged?.Invoke(null, EventArgs.Empty);
            }
        }

        /// <summary>Background colour of forms and ribbons under the global palette.</summary>
        internal static Color GlobalBackColor
        {
            get
            {
                switch (_globalPaletteMode)
                {
                    case PaletteModeManager.ProfessionalOffice2003: return Color.FromArgb(196, 218, 250);
                    case PaletteModeManager.Office2007Blue: return Color.FromArgb(191, 219, 255);
                    case PaletteModeManager.Office2007Black: return Color.FromArgb(216, 216, 216);
                    case PaletteModeManager.Office2010Blue: return Color.FromArgb(207, 221, 238);
                    case PaletteModeManager.Office2010Black: return Color.FromArgb(200, 200, 200);
                    default: return SystemColors.Control;
                }
            }
        }
    }

    /// <summary>A palette placed on a form at design time; it carries no settings of its own.</summary>
    public class MinetecPalette : Component
    {
    }

    /// <summary>Layout element of a ribbon label; kept for the values the designer writes.</summary>
    public class ViewLayoutDocker
    {
        public int ClientHeight { get; set; }
        public int ClientWidth { get; set; }
        public Point ClientLocation { get; set; }
        public Size ClientSize { get; set; }
        public Rectangle ClientRectangle { get; set; }
        public object Component { get; set; }
        public object DependantEnabledState { get; set; }
        public PaletteState ElementState { get; set; }
        public bool Enabled { get; set; }
        public bool Visible { get; set; }
        public object KeyController { get; set; }
        public object MouseController { get; set; }
        public object SourceController { get; set; }
        public object OwningControl { get; set; }
        public object Parent { get; set; }
        public object Tag { get; set; }
        public PaletteDrawBorders MaxBorderEdges { get; set; }
        public VisualOrientation Orientation { get; set; }
        public bool PreferredSizeAll { get; set; }
        public bool RemoveChildBorders { get; set; }
        public bool ReverseRenderOrder { get; set; }
    }
}
