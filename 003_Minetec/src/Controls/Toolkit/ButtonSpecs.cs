/*
 * Describes small buttons that raise Click with the spec as sender, and builds, through
 * CreateView, a flat Windows Forms button that shows one. Image, Enabled and Visible are stored
 * and also pushed to the last created button, so they can be set before or after the view exists.
 * The tool tip text is read only when the view is created, so later changes to it don't reach a
 * shown button.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using WF = System.Windows.Forms;

namespace Minetec.Components.Toolkit
{
    /// <summary>
    /// A small button shown in a header or inside a text box. Its Click event has the
    /// ButtonSpec itself as sender.
    /// </summary>
    public class ButtonSpec : Component
    {
        private ButtonEnabled _enabled = ButtonEnabled.True;
        private bool _visible = true;
        private Image _image;
        private WF.Button _view;

        public string UniqueName { get; set; }
        public object Tag { get; set; }
        public Color ColorMap { get; set; }
        public string ToolTipTitle { get; set; }
        public string ToolTipBody { get; set; }
        public Image ToolTipImage { get; set; }
        public LabelStyle ToolTipStyle { get; set; }
        public Image Image { get => _image; set { _image = value; if (_view != null) _view.Image = value; } }
        /// <summary>
        /// Any value other than False, Container included, enables the shown button.
        /// </summary>
        public ButtonEnabled Enabled { get => _enabled; set { _enabled = value; if (_view != null) _view.Enabled = value != ButtonEnabled.False; } }
        public bool Visible { get => _visible; set { _visible = value; if (_view != null) _view.Visible = value; } }

        public event EventHandler Click;

        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);

        /// <summary>Creates the button that shows this spec, docked to the right of its host.</summary>
        internal WF.Button CreateView(WF.ToolTip toolTip)
        {
            // Each call makes a new button and replaces _view, so later setter calls reach only
            // the newest one.
            _view = new WF.Button
            {
                FlatStyle = WF.FlatStyle.Flat, Size = new Size(20, 18), Dock = WF.DockStyle.Right, TabStop = false,
                Image = _image, Enabled = _enabled != ButtonEnabled.False, Visible = _visible
            };
            _view.FlatAppearance.BorderSize = 0;
            // Routed through PerformClick, so handlers get the spec as sender, not the button.
            _view.Click += (s, e) => PerformClick();
            // Joins title and body with a space and trims. With no ToolTip passed, the button gets
            // no tool tip.
            if (toolTip != null) toolTip.SetToolTip(_view, (ToolTipTitle + " " + ToolTipBody).Trim());
            return _view;
        }
    }

    public class ButtonSpecAny : ButtonSpec
    {
    }

    public class ButtonSpecHeaderGroup : ButtonSpec
    {
        public HeaderLocation HeaderLocation { get; set; }
    }
}
