/*
 * Defines menu entries that each turn themselves into ToolStrip items, and a context menu that
 * rebuilds its strip from those entries every time Show runs. Fill clears the target item list,
 * then asks each entry in order to add itself. A run of entries recurses into its own list, and a
 * hidden entry adds nothing. Opening handlers run before the strip is filled and can cancel the
 * showing.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using WF = System.Windows.Forms;

namespace Minetec.Components.Toolkit
{
    /// <summary>An entry of a MinetecContextMenu (or of the ribbon's application menu).</summary>
    public abstract class MinetecContextMenuItemBase : Component
    {
        public bool Visible { get; set; } = true;

        /// <summary>Adds the menu items that show this entry.</summary>
        internal abstract void AddTo(ToolStripItemCollection items);
    }

    public class MinetecContextMenuItem : MinetecContextMenuItemBase
    {
        public string Text { get; set; }
        public string ExtraText { get; set; }
        public Image Image { get; set; }
        public bool Enabled { get; set; } = true;

        public event EventHandler Click;

        internal override void AddTo(ToolStripItemCollection items)
        {
            // A hidden entry adds nothing, so its Click cannot be raised from the menu.
            if (!Visible) return;
            var item = new ToolStripMenuItem(Text, Image) { Enabled = Enabled, ToolTipText = ExtraText };
            // Re-raises the click with the entry as sender, passing on the menu item's EventArgs.
            item.Click += (s, e) => Click?.Invoke(this, e);
            items.Add(item);
        }
    }

    /// <summary>A run of entries shown one after another.</summary>
    public class MinetecContextMenuItems : MinetecContextMenuItemBase
    {
        public List<MinetecContextMenuItemBase> Items { get; } = new List<MinetecContextMenuItemBase>();
        public bool StandardStyle { get; set; } = true;

        internal override void AddTo(ToolStripItemCollection items)
        {
            if (!Visible) return;
            // Children are added in list order into the same flat collection, with no submenu.
            // When this run is hidden, none of its children appear, whatever their own Visible.
            foreach (MinetecContextMenuItemBase item in Items) item.AddTo(items);
        }
    }

    public class MinetecContextMenuHeading : MinetecContextMenuItemBase
    {
        public string Text { get; set; }
        public string ExtraText { get; set; }

        internal override void AddTo(ToolStripItemCollection items)
        {
            if (!Visible) return;
            var label = new ToolStripLabel(Text) { ToolTipText = ExtraText };
            // Replaces the label's font with a bold copy of its current font.
            label.Font = new Font(label.Font, FontStyle.Bold);
            items.Add(label);
        }
    }

    public class MinetecContextMenuSeparator : MinetecContextMenuItemBase
    {
        internal override void AddTo(ToolStripItemCollection items)
        {
            if (Visible) items.Add(new ToolStripSeparator());
        }
    }

    /// <summary>A context menu built from its entries each time it is shown.</summary>
    public class MinetecContextMenu : Component
    {
        private readonly WF.ContextMenuStrip _strip = new WF.ContextMenuStrip();

        public List<MinetecContextMenuItemBase> Items { get; } = new List<MinetecContextMenuItemBase>();

        public event CancelEventHandler Opening;

        /// <summary>Shows the menu at the mouse position, unless an Opening handler cancels it.</summary>
        public bool Show(object caller)
        {
            var e = new CancelEventArgs();
            // All handlers share one CancelEventArgs. If Cancel is true after they run, the strip
            // is left untouched and Show returns false.
            Opening?.Invoke(this, e);
            if (e.Cancel) return false;
            Fill(_strip, Items);
            _strip.Show(Cursor.Position);
            return true;
        }

        internal static void Fill(ToolStripDropDown strip, IEnumerable<MinetecContextMenuItemBase> items)
        {
            // Clearing first drops the items built for the previous showing. New ToolStrip items
            // are created each time, so edits to Items appear on the next Show.
            strip.Items.Clear();
            foreach (MinetecContextMenuItemBase item in items) item.AddTo(strip.Items);
        }

        protected override void Dispose(bool disposing)
        {
            // The strip belongs to this menu and is disposed with it, but only on an explicit
            // Dispose.
            if (disposing) _strip.Dispose();
            base.Dispose(disposing);
        }
    }
}
