/*
 * Pairs a text box with a drop-down grid that lists the possible keys of a SmartDataset link, and
 * keeps a Key/Text pair in step with the chosen grid row. Setting Key, directly or through data
 * binding, calls FillComboBox, which builds a DataTable from the linked rows via
 * PopulateItems1/PopulateItems2 and CreateDataSource, binds it to bindingSource1, and selects the
 * matching row with PositionItem. Any later move of the binding position, by mouse or by code,
 * goes through bindingSource1_PositionChanged to OnSelectedIndexChanged, which copies the row's
 * key and text back and raises SelectedIndexChanged. The drop-down is opened and closed by
 * resizing the whole control through GridVisible, not by a separate popup window. TryApplyBinding
 * runs whenever the SmartDataSetBindingSource or SmartBindings are assigned, and acts only outside
 * design mode with both set.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using Minetec.Common;
using Minetec.Components.Properties;
using Minetec.Components.Toolkit;
using Minetec.SmartDataset;
using System.Collections.Generic;
using System.Windows.Markup;

namespace Minetec.Components
{
    [ToolboxBitmap(typeof(ComboBox), "Ressources.Controls.Control_ComboBox.bmp")]
    [ToolboxItem(true)]
    public partial class ComboBoxLookUp : UserControl , IComponentBindable
    {
        /// <summary>
        /// Static, so it is read from the resources once for the type and shared by all instances.
        /// </summary>
        private static string _Nothing = Properties.Resources.Nothing;

        private SmartDataSetBindingSource _SmartDataSetBinding;
        private string _SmartDataUri = _Nothing;
        private SmartBindings _SmartBindings = null;
        private ViewKeyText _DisplayDataLinkMode = ViewKeyText.Text;
        private bool _DisplayAllSmartLinkMembers = false;
        private ScrollBars _ScrollBars = ScrollBars.Vertical;
        /// <summary>
        /// Holds the rows of the last DataTable built by CreateDataSource, the leading empty row
        /// included; cleared and refilled on each rebuild.
        /// </summary>
        private ArrayList _Items = new ArrayList();
        /// <summary>
        /// Last key set through Key or copied from the selected row; compared with SelectedItemKey
        /// to decide whether a refill and reselection is needed.
        /// </summary>
        private string _Key = "";
        /// <summary>
        /// Only returned by SelectedItem while bindingSource1 has no DataSource; once a table is
        /// bound, the current row takes over.
        /// </summary>
        private object _SelectedItem = null;
        private int _DropDownHeight = 240;
        private bool _GridVisible;
        private object _DataSource = null;
        private string _Text = "";

        public ComboBoxLookUp() : base()
        {
            InitializeComponent();

            // Turned back on after InitializeComponent, so the grid columns are generated from
            // whatever DataTable CreateDataSource binds; the column width loop there relies on
            // these columns following the table's column order.
            this.DataGridView.AutoGenerateColumns = true;                

            /* liaison du textbox */
            this.GridVisible = false;
            // Setting Height raises Resize, whose handler sees the grid hidden and resets the
            // height to the text box bottom plus one pixel.
            this.Height = TextBox.Height;

            // Ties the inner text box's Text to this control's Text through a standard Windows
            // Forms binding; the Text setter also writes the box directly.
            this.TextBox.DataBindings.Add(new Binding("Text", this, "Text"));
            // On a new control both the source and SmartBindings are still null, so this only
            // takes effect when those properties are assigned later.
            TryApplyBinding();
        }

       

        #region Proprietes

        [Category("Liaison SmartDataset")]
        [DisplayName("SmartDataSetBinding")]
        [Description("Nom du SmartDataSetBindingSource associé à ce control.")]
        [DefaultValue(null)]
        [RefreshProperties(RefreshProperties.All)]
        [Bindable(BindableSupport.No)]
        [Browsable(true)]
        public SmartDataSetBindingSource SmartDataSetBinding
        {
            get
            {
                return _SmartDataSetBinding;
            }
            set
            {
                _SmartDataSetBinding = value;
                // Re-applies bindings so the new source's Changed event is hooked; nothing happens
                // until SmartBindings is also set.
                TryApplyBinding();
            }
        }

        [Category("Liaison SmartDataset")]
        [DisplayName("SmartDataBinding")]
        [Description("Définition des liaisons entre les propriétés du contrôle et le SmartDataset")]
        [DefaultValue(null)]
        [Browsable(false)]
        [Bindable(BindableSupport.No)]
        [Editor(typeof(UiSmartDataBindingSetup), typeof(System.Drawing.Design.UITypeEditor))]
        [MergableProperty(false)]
        [Obsolete]
        public Dictionary<string, Dictionary<string, object>> SmartDataBinding
        {
            // Always null, so the designer has nothing to write back for this property.
            get { return null; }
            set
            {
                // Only a non-empty dictionary is taken; SmartBindings is created on demand and
                // loaded with SetAlien, and unlike the SmartBindings setter, TryApplyBinding is
                // not called here.
                if (value != null
                    && value.Count > 0)
                {
                    if (_SmartBindings == null)
                        _SmartBindings = new SmartBindings();
                    _SmartBindings.SetAlien(value);
                }
            }
        }

        [Category("Liaison SmartDataset")]
        [DisplayName("SmartBindings")]
        [Description("Définition des liaisons entre les propriétés du contrôle et le SmartDataset")]
        [DefaultValue(null)]
        [Bindable(BindableSupport.No)]
        [Editor(typeof(UiSmartDataBindingSetup), typeof(System.Drawing.Design.UITypeEditor))]
        [MergableProperty(false)]
        [ParenthesizePropertyName(true)]
        public SmartBindings SmartBindings
        {
            get { return _SmartBindings; }
            set
            {
                _SmartBindings = value;
                TryApplyBinding();
            }
        }

        [Bindable(true)]
        [Browsable(true)]
        [Category("Liaison SmartDataset")]
        [DisplayName("DisplayDataLinkMode")]
        [Description("Mode d'affichage des SmartKeys.")]
        [DefaultValue(ViewKeyText.Text)]
        public ViewKeyText DisplayDataLinkMode
        {
            get { return _DisplayDataLinkMode; }
            // Read only when FillComboBox passes it to the populate methods, so a change shows on
            // the next fill, not on the grid already built.
            set { _DisplayDataLinkMode = value; }
        }

        [Category("Liaison SmartDataset")]
        [DisplayName("DisplayAllDataLinkMembers")]
        [Description("Mode d'affichage des SmartLinks")]
        [DefaultValue(false)]
        [Browsable(true)]
        public bool DisplayAllSmartLinkMembers
        {
            get { return _DisplayAllSmartLinkMembers; }
            // Read by CreateDataSource: when true, columns other than Key/Text are shown too.
            set { _DisplayAllSmartLinkMembers = value; }
        }


        [Browsable(true)]
        [DisplayName("ScrollBars")]
        [Description("Afficher ScrollBar Vertical et Horizontal automatique")]
        [Category("Disposition")]
        [DefaultValue(ScrollBars.Vertical)]
        public ScrollBars ScrollBars
        {
            get { return _ScrollBars; }
            set
            {
                _ScrollBars = value;
                // Applied straight to the inner grid as well as stored.
                DataGridView.ScrollBars = value;

            }
        }

        public ArrayList Items
        {
            get { return _Items; }            
        }

        /// <summary>
        /// Positionement sur la bonne ligne du grid en fonction de la clef associée
        /// </summary>
        /// <param name="value"></param>
        private void PositionItem(string value)
        {
            // Starts at -1 and is incremented before the comparison, so it equals the zero-based
            // row index. Example: rows with keys "", "A", "B" and value "B" give index 2, and
            // Position becomes 2. With no match the position is left unchanged; the comparison is
            // an exact string match on the Key column.
            int rowsIndex = -1;
            // With no table bound yet, nothing is selected.
            if (bindingSource1.DataSource != null)
            {
                /* le DataSource a déjà été calculé, soit on reselectionne sans recharger les données */
                foreach (DataRowView drw in bindingSource1.OfType<DataRowView>())
                {
                    rowsIndex++;
                    if (drw.Row["Key"].ToString() == value)
                    {
                        bindingSource1.Position = rowsIndex;
                        break;
                    }
                }
            }
        }

        [Category("Liaison SmartDataset")]
        [DisplayName("Key")]
        [Description("Liaisons avec la clef du DataLink.")]
        [DefaultValue("")]
        [Bindable(BindableSupport.Yes)]
        [Browsable(true)]
        public string Key
        {
            get { return _Key; }
            set
            {
                // Ignored in design mode so designer-assigned values never trigger a fill.
                if (!this.DesignMode)
                {
                    // Assigning the same key again while a row is selected does nothing.
                    if (value != _Key || SelectedItem == null)
                    {
                        // Stored before FillComboBox, because CreateDataSource positions the
                        // rebuilt table on _Key.
                        _Key = value;

                        // nouvelle valeur détectée => sélection du nouvel item
                        if (SelectedItem == null || SelectedItemKey != value)
                        {
                            // Order matters: the table is rebuilt, the matching row selected, and
                            // only then is its text read into Text.
                            FillComboBox();
                            PositionItem(value);
                            Text = SelectedItemText;
                        }
                        if (DataBindings != null && DataBindings["Key"] != null)
                        {
                            // Pushes the new key to the bound data source at once instead of
                            // waiting for validation.
                            DataBindings["Key"].WriteValue();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Once a table is bound this is the DataRow under bindingSource1.Current; before that it
        /// is whatever the setter stored.
        /// </summary>
        public object SelectedItem
        {
            get
            {
                if (bindingSource1.DataSource != null)
                    return (bindingSource1.Current as DataRowView).Row;
                else
                    return _SelectedItem;
            }
            set
            {
                _SelectedItem = value;
            }
        }

        private string SelectedItemKey
        {
            get
            {
                if (SelectedItem != null)
                {
                    // Rows come from CreateDataSource tables and need a Key column; KeyText covers
                    // items assigned through the setter. Anything else yields "".
                    if (SelectedItem is DataRow && (SelectedItem as DataRow).Table.Columns.Contains("Key"))
                    {
                        return (SelectedItem as DataRow)["Key"].ToString();
                    }
                    if (SelectedItem is KeyText)
                    {
                        return ((KeyText)SelectedItem).Key;
                    }
                }
                return "";
            }
        }

        private string SelectedItemText
        {
            get
            {
                if (SelectedItem != null)
                {
                    // Same type tests as SelectedItemKey, returning the row's Text column; the
                    // leading empty row gives the Nothing resource text.
                    if (SelectedItem is DataRow && (SelectedItem as DataRow).Table.Columns.Contains("Key"))
                    {
                        return (SelectedItem as DataRow)["Text"].ToString();
                    }
                    if (SelectedItem is KeyText)
                    {
                        return ((KeyText)SelectedItem).Text;
                    }
                }
                return "";
            }
        }

        /// <summary>
        /// Added below the text box when the grid opens: with the box at top 0 and 20 high, the
        /// default 240 gives a 260-pixel control.
        /// </summary>
        public int DropDownHeight
        {
            get { return _DropDownHeight; }
            set { _DropDownHeight = value; }
        }

        private bool GridVisible
        {
            get { return _GridVisible; }
            set
            {
                _GridVisible = value;

                if (!_GridVisible)
                {
                    // Collapsed height is the text box bottom plus one pixel, so the grid is
                    // clipped out of view.
                    this.Height = TextBox.Top + TextBox.Height + 1;
                }
                else
                {
                    this.Height = TextBox.Top + TextBox.Height + DropDownHeight;
                }
            }
        }
        #endregion

        /// <summary>
        /// Application automatique des liaisons Smartdataset sur les propriétés cible 
        /// Ceci doit permettre la rafraichissement du Grid des SmartKeys 
        /// </summary>
        private void TryApplyBinding()
        {            
            if (!this.DesignMode)
            {
                if (_SmartDataSetBinding != null && _SmartBindings != null)
                {
                    // Each change of the source re-applies the bindings through
                    // SmartDatasetBinding_Changed.
                    _SmartDataSetBinding.Changed += new EventHandler(SmartDatasetBinding_Changed);
                    ComponentSmartBindingExtension.ApplyBinding(this);
                }
            }
        }

        [AttributeProvider(typeof(IListSource))]
        [RefreshProperties(RefreshProperties.Repaint)]
        [DefaultValue("")]
        public object DataSource
        {
            get
            {
                return _DataSource;
            }
            set
            {
                _DataSource = value;
            }
        }

        private void SmartDatasetBinding_Changed(object sender, System.EventArgs e)
        {
            ComponentSmartBindingExtension.ApplyBinding(this);
        }


        /// <summary>
        /// Raised after every position change of the bound table, once Key and Text have been
        /// updated.
        /// </summary>
        public event EventHandler SelectedIndexChanged;


        private void OnSelectedIndexChanged(EventArgs e)
        {
            if (SelectedItem != null)
            {
                // Assigning Key here enters the Key setter because the value differs from _Key,
                // but SelectedItemKey already matches, so no refill happens; only the bound Key
                // field is written back.
                if (_Key != SelectedItemKey)
                {
                    Key = SelectedItemKey;
                    Text = SelectedItemText;
                }
            }

            // Raised even when no row is selected.
            if (SelectedIndexChanged != null) SelectedIndexChanged(this, EventArgs.Empty);
        }

        #region remplissage de la grille de clef SmartDataset en fonction des Bindings choisis

        /// <summary>
        /// Remplissage des elements de la liste déroulante des clefs du SmartDataset 
        /// </summary>
        private void FillComboBox()
        {
            // Two ways to find the key list: through the SmartDataSetBinding and its "Key"
            // SmartBinding's DataSourceUri, or else through a Windows Forms binding on Key whose
            // source is a SmartBindingSource currently holding an ISmartDataset. If neither yields
            // data, the grid keeps its previous table.
            if (_SmartDataSetBinding != null && _SmartDataSetBinding.SmartDataset != null && _SmartBindings != null)
            {
                if (_SmartBindings.Contains("Key"))
                {
                    ISmartBinding KeyBinding = _SmartBindings["Key"];
                    // An empty DataSourceUri leaves the grid as it is.
                    if (KeyBinding.DataSourceUri != "")
                        PopulateItems1(_SmartDataSetBinding.SmartDataset.FindData(KeyBinding.DataSourceUri), _DisplayDataLinkMode);
                }
            }
            else
            {
                if (DataBindings != null && DataBindings["Key"] != null)
                {
                    if (DataBindings["Key"].DataSource is SmartBindingSource)
                    {
                        if (((SmartBindingSource)DataBindings["Key"].DataSource).Current is ISmartDataset)
                        {
                            ISmartDataset smartDataset = 
                                (ISmartDataset)(((SmartBindingSource)DataBindings["Key"].DataSource).Current);
                            // The field is located by the binding's BindingField name within the
                            // current dataset.
                            ISmartData smartData = 
                                SmartBindingHelper.GetSmartData(
                                smartDataset, DataBindings["Key"].BindingMemberInfo.BindingField);

                            if (smartData != null)
                                PopulateItems2(smartData, _DisplayDataLinkMode);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Populatage des donnés du grid de la liste des possibilités des clefs du smartdataset que l'on fait pointer
        /// </summary>
        /// <param name="smartData"></param>
        /// <param name="viewKeyText"></param>
        private void PopulateItems1(ISmartData smartData, ViewKeyText viewKeyText)
        {
            IEnumerable<ISmartDataset> rows = null;

            // Rows come from the parent type's SmartKeys when it has any, else from the type's
            // own; with neither, rows stays null and CreateDataSource does nothing.
            if (smartData.DataType.Parent.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkParentRows(smartData);
            else if (smartData.DataType.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkRows(smartData);

            CreateDataSource(rows, viewKeyText);
        }


        private void PopulateItems2(ISmartData smartData, ViewKeyText viewKeyText)
        {
            IEnumerable<ISmartDataset> rows = null;

            // Same selection of rows as PopulateItems1, used by the fallback path through
            // DataBindings.
            if (smartData.DataType.Parent.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkParentRows(smartData);
            else if (smartData.DataType.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkRows(smartData);

            CreateDataSource(rows, viewKeyText);
        }

        /// <summary>
        /// Creation de la structure du datagrid resultant de PopulateItems
        /// </summary>
        /// <param name="rows"></param>
        /// <param name="viewKeyText"></param>
        private void CreateDataSource(IEnumerable<ISmartDataset> rows, ViewKeyText viewKeyText)
        {
            // A null or empty row set keeps the previous table, Items and selection.
            if (rows != null && rows.Any())
            {
                // Column names and types come from the first row only; every later row is added by
                // position into this layout.
                DataTable dataTable = CreateDataTable(rows.First());
                /* Ajout d'une ligne au debut pour permettre la mise à null*/
                DataRow row1 = dataTable.NewRow();
                // This row is added first, so it is always index 0 and setting Key to "" selects
                // it. The first dataset must therefore supply Key and Text columns.
                row1["Key"] = "";
                row1["Text"] = Properties.Resources.Nothing;
                dataTable.Rows.Add(row1);

                int i = 0;
                // Longest value length in characters per column, later converted to pixels.
                int[] widthCols = new int[dataTable.Columns.Count];
                IEnumerable<object> values;
                object[] array;

                foreach (ISmartDataset row in rows)
                {
                    // Values follow the dataset's enumeration order, the same order
                    // CreateDataTable used for the columns.
                    values = row.Select(sd => sd.Value);
                    array = values.ToArray();
                    i = 0;
                    while (i <= dataTable.Columns.Count - 1)
                    {
                        try
                        {
                            // A null value also throws here and is caught, leaving that column's
                            // width as it was.
                            if (widthCols[i] < array[i].ToString().Length) widthCols[i] = array[i].ToString().Length;
                        }
                        catch
                        {
                            //parait-t-il qu'il peut y avoir des différences de longueurs de widths entre datatables et dataviews 
                            //si c'est le cas, on n'update pas les colonnes du grid
                        }
                        i++;
                    }

                    dataTable.Rows.Add(array);
                }

                // Items gets every table row, the empty leading row included.
                _Items.Clear();
                _Items.AddRange(dataTable.Rows);

                // The handler is detached while the new table is bound: binding moves to row 0,
                // the empty row, and without this OnSelectedIndexChanged would set Key to "" and
                // lose the current key before PositionItem restores it.
                bindingSource1.PositionChanged -= bindingSource1_PositionChanged;
                bindingSource1.DataSource = dataTable;
                PositionItem(_Key);
                bindingSource1.PositionChanged += bindingSource1_PositionChanged;

                // Grid columns are matched to widthCols by index. Example: a longest value of 6
                // characters measures "XXXXXX" in the grid font and uses that width; columns left
                // at 0 keep their default width.
                i = -1;
                foreach (DataGridViewColumn dataGridViewColumn in DataGridView.Columns)
                {
                    i++;
                    if (widthCols[i] > 0)
                    {
                        SizeF size =
                            this.DataGridView.CreateGraphics().MeasureString(
                            "X".PadRight(widthCols[i], 'X'),
                            this.DataGridView.Font);

                        dataGridViewColumn.Width = (int)size.Width;
                    }
                }

                /* Visibilité des colonnes selon le mode d'affichage */
                switch (viewKeyText)
                {
                    // Text mode shows only the Text column unless all members are requested; the
                    // Key and KeyText cases follow the same rule for their columns.
                    case ViewKeyText.Text:
                        foreach (DataGridViewColumn dataGridViewColumn in DataGridView.Columns)
                            if (dataGridViewColumn.Name.Equals("Text", StringComparison.CurrentCultureIgnoreCase)) dataGridViewColumn.Visible = true;
                            else dataGridViewColumn.Visible = _DisplayAllSmartLinkMembers;
                        break;
                    case ViewKeyText.Key:
                        foreach (DataGridViewColumn dataGridViewColumn in DataGridView.Columns)
                            if (dataGridViewColumn.Name.Equals("Key", StringComparison.CurrentCultureIgnoreCase)) dataGridViewColumn.Visible = true;
                            else dataGridViewColumn.Visible = _DisplayAllSmartLinkMembers;
                        break;
                    case ViewKeyText.KeyText:
                        foreach (DataGridViewColumn dataGridViewColumn in DataGridView.Columns)
                            if (dataGridViewColumn.Name.Equals("Key", StringComparison.CurrentCultureIgnoreCase) ||
                                dataGridViewColumn.Name.Equals("Text", StringComparison.CurrentCultureIgnoreCase)) dataGridViewColumn.Visible = true;
                            else dataGridViewColumn.Visible = _DisplayAllSmartLinkMembers;
                        break;
                }
            }
        }


        /// <summary>
        /// Creation de la structure du datatable en fonction d'un SmartDataset que l'on veut mettre dans la grille
        /// </summary>
        /// <param name="smartDataset"></param>
        /// <returns></returns>
        private DataTable CreateDataTable(ISmartDataset smartDataset)
        {
            DataTable dataTable = new DataTable();
            DataColumn dataColumn;

            foreach (ISmartData smartData in smartDataset)
            {
                // Each column is named after the SmartData and typed by the runtime type of the
                // first row's value.
                dataColumn = new DataColumn(smartData.Name, smartData.Value.GetType());
                dataTable.Columns.Add(dataColumn);
            }
            return dataTable;
        }
        #endregion
        #region gestion événement

        public event EventHandler DropDown;


        /// <summary>
        /// Toggles the list: when hidden, brings the control to front so the grid can overlap
        /// neighbours, expands, refills and focuses the grid; when shown, collapses it. DropDown is
        /// raised in both cases, also in design mode.
        /// </summary>
        private void OnDropDown(EventArgs e)
        {
            if (!this.DesignMode)
            {
                if (!GridVisible)
                {
                    this.BringToFront();
                    GridVisible = true;
                    FillComboBox();
                    DataGridView.Focus();
                }
                else
                    GridVisible = false;
            }
            if (DropDown != null) DropDown(this, EventArgs.Empty);
        }
        #endregion



        /// <summary>
        /// Hides Control.Text; the getter returns _Text, not the box's current contents.
        /// </summary>
        public new string Text
        {
            get
            {
                return _Text;
            }
            set
            {
                _Text = value;
                // Writing the box raises TextBox_TextChanged and so this control's TextChanged.
                TextBox.Text = value;                
            }
        }

        #region gestion des événements d'ui

        private void TextBox_TextChanged(object sender, EventArgs e)
        {
            // Forwards text box edits as TextChanged of the control itself.
            base.OnTextChanged(e);           
        }

        private void TextBox_Enter(object sender, EventArgs e)
        {
            GridVisible = false;
        }

        private void btnDropDown_Click(object sender, EventArgs e)
        {
            OnDropDown(e);
        }

        private void DataGridView_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            GridVisible = false;
        }

        private void DataGridView_MouseUp(object sender, MouseEventArgs e)
        {
            // A click on a row moves the binding position, which raises PositionChanged and
            // updates Key and Text; a click outside any row (RowIndex -1) just closes the list.
            // Focus then returns to the text box.
            DataGridView.HitTestInfo info = DataGridView.HitTest(e.X, e.Y);
            if (info != null)
                if (info.RowIndex >= 0)
                    bindingSource1.Position = info.RowIndex;
            
            GridVisible = false;
            this.TextBox.Focus();
        }

        private void bindingSource1_PositionChanged(object sender, EventArgs e)
        {
            OnSelectedIndexChanged(e);
        }

        private void ComboBoxLookUp_Resize(object sender, EventArgs e)
        {
            // While collapsed, the height stays fixed at the text box bottom plus one pixel
            // whatever size layout or the designer asks for; while open, the height is left alone.
            if (!_GridVisible)
                this.Height = TextBox.Top + TextBox.Height + 1;
        }

        private void ComboBoxLookUp_Leave(object sender, EventArgs e)
        {
            // Leaving the control closes the list.
            GridVisible = false;
        }

        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {

        }

        #endregion
    }
}
