/*
 * Bindable controls each create a SmartBindingHook the first time its SmartDataSetBinding or
 * SmartBindings is read or set, and both properties go through that one hook. ComboBox keeps Key
 * in step with its list both ways: a new Key from the data refills the list and selects the
 * matching item, and an item the user chooses is written back through the "Key" data binding.
 * _settingKey stops the selection that ShowKey makes from being written back. Controls with a
 * palette apply StateCommon when the control is created.
 */
using System.ComponentModel;
using System.Linq;
using Minetec.Common;
using Minetec.Components.Toolkit;
using Minetec.SmartDataset;
using WF = System.Windows.Forms;

namespace Minetec.Components
{
    // The controls the forms place: each is its WinForms (or toolkit) control plus the SmartDataset
    // bindings (SmartBindings applied through SmartDataSetBinding) and the design values it is given.

    public class Label : MinetecLabel, IComponentBindable
    {
        private SmartBindingHook<Label> _hook;
        /// <summary>
        /// Made on first use, so a control whose bindings are never touched has no hook.
        /// </summary>
        private SmartBindingHook<Label> Hook => _hook ??= new SmartBindingHook<Label>(this);
        public SmartDataSetBindingSource SmartDataSetBinding { get => Hook.Source; set => Hook.Source = value; }
        public SmartBindings SmartBindings { get => Hook.Bindings; set => Hook.Bindings = value; }
    }

    public class TextBox : MinetecTextBox, IComponentBindable
    {
        private SmartBindingHook<TextBox> _hook;
        private SmartBindingHook<TextBox> Hook => _hook ??= new SmartBindingHook<TextBox>(this);
        public SmartDataSetBindingSource SmartDataSetBinding { get => Hook.Source; set => Hook.Source = value; }
        public SmartBindings SmartBindings { get => Hook.Bindings; set => Hook.Bindings = value; }
    }

    public class Button : MinetecButton, IComponentBindable
    {
        private SmartBindingHook<Button> _hook;
        private SmartBindingHook<Button> Hook => _hook ??= new SmartBindingHook<Button>(this);
        public SmartDataSetBindingSource SmartDataSetBinding { get => Hook.Source; set => Hook.Source = value; }
        public SmartBindings SmartBindings { get => Hook.Bindings; set => Hook.Bindings = value; }
    }

    /// <summary>
    /// Combo box of KeyText items. Key is the key of the chosen item: setting it to a new value
    /// fills the list from the SmartData behind the "Key" data binding (as ComboBoxLookUp does:
    /// the current row of a SmartBindingSource, or the field a SmartBindings binding applied)
    /// and selects the item; choosing an item, or emptying the box, writes its key back through that binding.
    /// </summary>
    public class ComboBox : MinetecComboBox, IComponentBindable
    {
        private SmartBindingHook<ComboBox> _hook;
        private SmartBindingHook<ComboBox> Hook => _hook ??= new SmartBindingHook<ComboBox>(this);
        public SmartDataSetBindingSource SmartDataSetBinding { get => Hook.Source; set => Hook.Source = value; }
        public SmartBindings SmartBindings { get => Hook.Bindings; set => Hook.Bindings = value; }

        /// <summary>
        /// Never null: the setter maps null to "".
        /// </summary>
        private string _key = "";
        /// <summary>
        /// True while ShowKey fills and selects, so the SelectedIndexChanged and TextChanged events
        /// it causes do not write back.
        /// </summary>
        private bool _settingKey;

        [Bindable(true)]
        public string Key
        {
            get => _key;
            set
            {
                _key = value ?? "";
                // When the selected item already has this key, nothing is refilled. For example,
                // after WriteKey("7") the binding can push "7" back, and the list is left as it
                // is.
                if (Site?.DesignMode == true || (SelectedItem as KeyText)?.Key == _key) return;
                ShowKey();
            }
        }

        private void ShowKey()
        {
            _settingKey = true;
            try
            {
                FillItems();
                // A key with no matching item selects nothing, because FirstOrDefault gives null.
                SelectedItem = Items.OfType<KeyText>().FirstOrDefault(kt => kt.Key == _key);
            }
            finally { _settingKey = false; }
        }

        // The list is read again when it drops down: it offers the rows there are now.
        protected override void OnDropDown(System.EventArgs e)
        {
            // Runs before base, so the list is filled before it opens.
            ShowKey();
            base.OnDropDown(e);
        }

        private void FillItems()
        {
            // Without a "Key" binding, or with a data source of another kind, the list is left as
            // it is.
            WF.Binding binding = DataBindings["Key"];
            if (binding?.DataSource is SmartBindingSource source && source.Current is ISmartDataset smartDataset)
            {
                // The binding's field names the SmartData of the current row that holds the lookup
                // values.
                ISmartData smartData = SmartBindingHelper.GetSmartData(smartDataset, binding.BindingMemberInfo.BindingField);
                if (smartData != null) SmartBindingHelper.PopulateDataSource(smartData, this, ViewKeyText.Text);
            }
            else if (binding?.DataSource is ISmartData keyData)
                SmartBindingHelper.PopulateDataSource(keyData, this, ViewKeyText.Text);
        }

        protected override void OnSelectedIndexChanged(System.EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            // Only KeyText items carry a key, so any other selection writes nothing.
            if (SelectedItem is KeyText kt) WriteKey(kt.Key);
        }

        // Emptying the box chooses no item: its key is empty.
        protected override void OnTextChanged(System.EventArgs e)
        {
            base.OnTextChanged(e);
            // Writes only when the key was not already empty, because WriteKey skips a key that
            // has not changed.
            if (Text.Length == 0) WriteKey("");
        }

        private void WriteKey(string key)
        {
            // _key is set before WriteValue, so the binding reads the new key through the Key
            // getter.
            if (_settingKey || key == _key) return;
            _key = key;
            // With no "Key" binding, nothing is written.
            DataBindings["Key"]?.WriteValue();
        }
    }

    public class CheckBox : WF.CheckBox, IComponentBindable
    {
        /// <summary>
        /// AutoSize is on unless the designer sets it otherwise.
        /// </summary>
        public CheckBox() { Values = new ContentValues(this); AutoSize = true; }
        public ContentValues Values { get; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteContent StateCommon { get; } = new PaletteContent();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // Applied after the base has created the control, so the palette's values override the
            // defaults.
            PaletteApply.Content(this, StateCommon);
        }

        private SmartBindingHook<CheckBox> _hook;
        private SmartBindingHook<CheckBox> Hook => _hook ??= new SmartBindingHook<CheckBox>(this);
        public SmartDataSetBindingSource SmartDataSetBinding { get => Hook.Source; set => Hook.Source = value; }
        public SmartBindings SmartBindings { get => Hook.Bindings; set => Hook.Bindings = value; }
    }

    public class RadioButton : WF.RadioButton, IComponentBindable
    {
        public RadioButton() { Values = new ContentValues(this); AutoSize = true; }
        public ContentValues Values { get; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteContent StateCommon { get; } = new PaletteContent();
        public PaletteContent OverrideFocus { get; } = new PaletteContent();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            PaletteApply.Content(this, StateCommon);
        }

        private SmartBindingHook<RadioButton> _hook;
        private SmartBindingHook<RadioButton> Hook => _hook ??= new SmartBindingHook<RadioButton>(this);
        public SmartDataSetBindingSource SmartDataSetBinding { get => Hook.Source; set => Hook.Source = value; }
        public SmartBindings SmartBindings { get => Hook.Bindings; set => Hook.Bindings = value; }
    }

    public class Panel : WF.Panel, IComponentBindable, ISupportInitialize
    {
        public PaletteMode PaletteMode { get; set; }
        public PaletteBack StateCommon { get; } = new PaletteBack();
        public PaletteBack StateNormal { get; } = new PaletteBack();
        public PaletteBack StateDisabled { get; } = new PaletteBack();

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            // The panel's background comes from StateNormal and StateCommon.
            PaletteApply.Back(this, StateNormal, StateCommon);
        }

        private SmartBindingHook<Panel> _hook;
        private SmartBindingHook<Panel> Hook => _hook ??= new SmartBindingHook<Panel>(this);
        public SmartDataSetBindingSource SmartDataSetBinding { get => Hook.Source; set => Hook.Source = value; }
        public SmartBindings SmartBindings { get => Hook.Bindings; set => Hook.Bindings = value; }

        /// <summary>
        /// These do nothing, so property sets made between them take effect at once.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class LinkLabel : WF.LinkLabel
    {
        public LinkLabel() { Values = new ContentValues(this); AutoSize = true; }
        public ContentValues Values { get; }
    }

    public class Group : MinetecGroup { }

    public class GroupBox : WF.GroupBox { }

    public class PictureBox : WF.PictureBox { }

    public class RichTextBox : WF.RichTextBox { }

    public class StatusStrip : WF.StatusStrip { }

    public class WebBrowser : WF.WebBrowser { }

    public class Timer : WF.Timer { }

    public class ContextMenuStrip : WF.ContextMenuStrip { }

    /// <summary>Navigator whose items are all given by the designer (no standard items added).</summary>
    public class BindingNavigator : WF.BindingNavigator
    {
        /// <summary>
        /// Passing false adds no standard buttons, so the navigator shows only the items the
        /// designer gives it.
        /// </summary>
        public BindingNavigator() : base(false) { }
    }

    /// <summary>Groups check buttons at design time; it holds no state at run time.</summary>
    public class CheckSet : Component, ISupportInitialize
    {
        /// <summary>
        /// Empty, so the designer's init calls have no effect.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }
}
