using System.Drawing;
using Minetec.Components.Toolkit;
using System.ComponentModel;

namespace Minetec.Components 
{
    /// <summary>
    /// Shown in the designer toolbox; all behaviour comes from MinetecPalette.
    /// </summary>
    [ToolboxItem(true), ToolboxBitmap(typeof(Palette), "Ressources.Controls.Control_Palette.bmp")]
    public class Palette : MinetecPalette 
    {
        public Palette()
        {
         }
    }
}
