/*
 * Navigator is a TabControl whose pages are MinetecPage tab pages. Pages and Bar hold the
 * navigator itself and act on it directly: the page collection reads and changes its TabPages, and
 * the bar turns BarOrientation and ItemSizing into the tab control's Alignment and SizeMode.
 * MinetecPage and Navigator paint from their StateCommon palettes, and their BeginInit and EndInit
 * do nothing.
 */
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Minetec.Components.NavigatorControl;
using Minetec.Components.Toolkit;

namespace Minetec.Components.NavigatorControl
{
    /// <summary>
    /// Each of these enums has a single member.
    /// </summary>
    public enum BarItemSizing { Fill }
    public enum ButtonDisplay { Hide }
    public enum ButtonDisplayLogic { None }

    /// <summary>A page of a Navigator.</summary>
    public class MinetecPage : TabPage, ISupportInitialize
    {
        public string UniqueName { get; set; }
        public int Flags { get; set; }
        public bool LastVisibleSet { get; set; }
        public Size AutoHiddenSlideSize { get; set; }
        /// <summary>
        /// Shares its value with ToolTipText, so setting either one sets both.
        /// </summary>
        public string ToolTipTitle { get => ToolTipText; set => ToolTipText = value; }
        public PaletteStyles StateCommon { get; } = new PaletteStyles();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // The page background is taken from the Page part of StateCommon.
            PaletteApply.Back(this, StateCommon.Page);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>The pages of a Navigator (its tab pages).</summary>
    public class MinetecPageCollection : IEnumerable<MinetecPage>
    {
        private readonly TabControl _owner;

        internal MinetecPageCollection(TabControl owner) { _owner = owner; }

        public int Count => _owner.TabPages.Count;
        /// <summary>
        /// The cast throws InvalidCastException if a tab page that is not a MinetecPage was added
        /// to TabPages some other way.
        /// </summary>
        public MinetecPage this[int index] => (MinetecPage)_owner.TabPages[index];
        public void Add(MinetecPage page) => _owner.TabPages.Add(page);
        public void AddRange(MinetecPage[] pages) => _owner.TabPages.AddRange(pages);
        public void Remove(MinetecPage page) => _owner.TabPages.Remove(page);
        public void Clear() => _owner.TabPages.Clear();
        /// <summary>
        /// Cast checks each page only as enumeration reaches it, so a page of another type throws
        /// partway through a loop.
        /// </summary>
        public IEnumerator<MinetecPage> GetEnumerator() => _owner.TabPages.Cast<MinetecPage>().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Tab bar settings: BarOrientation places the tabs, ItemSizing Fill stretches them.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class NavigatorBar
    {
        private readonly TabControl _owner;
        private VisualOrientation _orientation;
        private BarItemSizing _itemSizing;

        internal NavigatorBar(TabControl owner) { _owner = owner; }

        public TabBorderStyle TabBorderStyle { get; set; }

        public VisualOrientation BarOrientation
        {
            get => _orientation;
            // Every orientation other than Bottom places the tabs at the top.
            set { _orientation = value; _owner.Alignment = value == VisualOrientation.Bottom ? TabAlignment.Bottom : TabAlignment.Top; }
        }

        public BarItemSizing ItemSizing
        {
            get => _itemSizing;
            // Fill, the only member, gives FillToRight. The field defaults to Fill, but the tab
            // control's SizeMode stays unchanged until this setter runs.
            set { _itemSizing = value; _owner.SizeMode = value == BarItemSizing.Fill ? TabSizeMode.FillToRight : TabSizeMode.Normal; }
        }
    }

    /// <summary>Settings of the navigator's buttons (a plain tab control shows none).</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class NavigatorButtons
    {
        public ButtonDisplayLogic ButtonDisplayLogic { get; set; }
        public ButtonDisplay CloseButtonDisplay { get; set; }
    }
}

namespace Minetec.Components
{
    /// <summary>Tab control holding MinetecPage pages.</summary>
    public class Navigator : TabControl, ISupportInitialize
    {
        public Navigator()
        {
            // Pages and Bar act on this tab control, so they are made here with it as their owner.
            Pages = new MinetecPageCollection(this);
            Bar = new NavigatorBar(this);
        }

        public MinetecPageCollection Pages { get; }
        public NavigatorBar Bar { get; }
        public NavigatorButtons Button { get; } = new NavigatorButtons();
        public PaletteBackStyle PageBackStyle { get; set; }
        public PaletteStyles StateCommon { get; } = new PaletteStyles();
        public PaletteStyles StateNormal { get; } = new PaletteStyles();

        public void BeginInit() { }
        public void EndInit() { }
    }
}
