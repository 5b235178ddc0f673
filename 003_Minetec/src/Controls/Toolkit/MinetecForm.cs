/*
 * Gives a form its back colour when it loads and again each time the global palette changes, by
 * subscribing to the manager's static event in the constructor and unsubscribing in Dispose.
 */
using System;
using System.Windows.Forms;

namespace Minetec.Components.Toolkit
{
    /// <summary>
    /// Form of the toolkit. Its back colour comes from StateActive/StateCommon when set, otherwise
    /// from the global palette while PaletteMode is Global.
    /// </summary>
    public class MinetecForm : Form
    {
        public MinetecForm()
        {
            // The static event keeps a reference to this form until Dispose removes the handler.
            MinetecManager.GlobalPaletteChanged += GlobalPaletteChanged;
        }

        public PaletteMode PaletteMode { get; set; }
        public PaletteStyles StateCommon { get; } = new PaletteStyles();
        public PaletteStyles StateActive { get; } = new PaletteStyles();
        public PaletteStyles StateInactive { get; } = new PaletteStyles();

        protected override void OnLoad(EventArgs e)
        {
            // Applying the palette before base.OnLoad means Load handlers already see the final
            // BackColor.
            ApplyPalette();
            base.OnLoad(e);
        }

        private void GlobalPaletteChanged(object sender, EventArgs e) => ApplyPalette();

        private void ApplyPalette()
        {
            // When neither state has a colour and PaletteMode is not Global, BackColor is left as
            // it is.
            if (!StateActive.Back.Color1.IsEmpty || !StateCommon.Back.Color1.IsEmpty)
                PaletteApply.Back(this, StateActive.Back, StateCommon.Back);
            else if (PaletteMode == PaletteMode.Global)
                BackColor = MinetecManager.GlobalBackColor;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) MinetecManager.GlobalPaletteChanged -= GlobalPaletteChanged;
            base.Dispose(disposing);
        }
    }
}
