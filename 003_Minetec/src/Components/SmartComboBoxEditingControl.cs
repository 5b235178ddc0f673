/*
 * A DropDownList ComboBox that a DataGridView hosts to edit a cell holding a key. It offers
 * KeyText items and stores the chosen item's Key in Value. Setting ColumnIndex fills the item list
 * from the current row of the grid's SmartBindingSource. EditingControlDataGridView and
 * DisplayDataLinkMode must therefore be set first, and Value afterwards, for a key to find its
 * item. Each selection change copies the key into Value, raises the changed flag and marks the
 * grid's current cell dirty; the grid then reads the key back through
 * GetEditingControlFormattedValue.
 */
using System;
using Minetec.Common;
using System.Windows.Forms;
using System.ComponentModel;

namespace Minetec.Components
{
    /// <summary>
    /// ComboBox pour DataGridView lié à un SmartKey.
    /// </summary>
    internal class SmartComboBoxEditingControl: ComboBox, IDataGridViewEditingControl
    {
        /// <summary>
        /// Constructeur par défaut d'un ControlEditeur lié à un SmartKey.
        /// </summary>
        public SmartComboBoxEditingControl()
        {
            this.editingControlValueChanged = false;
            // DropDownList allows only listed items, so no free text can become the value.
            this.DropDownStyle = ComboBoxStyle.DropDownList;
        }

        /// <summary>
        /// Holds the key, not the displayed text; starts empty.
        /// </summary>
        private string _Value = "";
        /// <summary>
        /// Valeur comportée par le ComboBox.
        /// </summary>
        public string Value
        {
            get
            {
                return this._Value;
            }
            set
            {
                // Stored even when no item matches; in that case the selection stays as it was.
                this._Value = value;
                foreach (object item in this.Items)
                {
                    if (item is KeyText && ((KeyText)item).Key == value)
                    {
                        // Selecting an item raises OnSelectedIndexChanged when the index changes.
                        // That handler rewrites _Value with the same key and marks the cell dirty,
                        // so the grid must already be attached.
                        this.SelectedItem = item;
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Only read by ColumnIndex when it fills the items, so changing it later does not affect
        /// items already loaded.
        /// </summary>
        private ViewKeyText _DisplayDataLinkMode = ViewKeyText.Text;
        /// <summary>
        /// Permet de changer le mode d'affichage d'un SmartKey.
        /// </summary>
        [Description("Mode d'affichage des SmartKeys.")]
        [DefaultValue(ViewKeyText.Text)]
        [DisplayName("DisplayDataLinkMode"), Bindable(BindableSupport.Yes), Browsable(true)]
        public ViewKeyText DisplayDataLinkMode
        {
            get { return this._DisplayDataLinkMode; }
            set { this._DisplayDataLinkMode = value;}
        }



        private int _ColumnIndex = -1;
        /// <summary>
        /// Index de la colonne qui contient le SmartKey.
        /// </summary>
        public int ColumnIndex
        {
            get { return this._ColumnIndex; }
            set 
            { 
                this._ColumnIndex = value;
                // Items are filled only when the grid's DataSource is a SmartBindingSource whose
                // Current is an ISmartDataset; otherwise the list is left as it is.
                if (this.editingControlDataGridView != null && this.editingControlDataGridView.DataSource is SmartBindingSource)
                {
                    if (((SmartBindingSource)this.editingControlDataGridView.DataSource).Current is Minetec.SmartDataset.ISmartDataset)
                    {
                        Minetec.SmartDataset.ISmartDataset ds = (Minetec.SmartDataset.ISmartDataset)((SmartBindingSource)this.editingControlDataGridView.DataSource).Current;
                        // The column's DataPropertyName names the field to look up in the current
                        // row.
                        Minetec.SmartDataset.ISmartData sd = SmartBindingHelper.GetSmartData(ds, this.editingControlDataGridView.Columns[this._ColumnIndex].DataPropertyName);
                        if (sd != null)
                        {
                            SmartBindingHelper.PopulateItems(sd, this.Items, this._DisplayDataLinkMode);
                        }
                    }
                }
            }
        }


        #region IDataGridViewEditingControl Members

        private System.Windows.Forms.DataGridView editingControlDataGridView;
        public virtual System.Windows.Forms.DataGridView EditingControlDataGridView
        {
            get
            {
                return this.editingControlDataGridView;
            }
            set
            {
                this.editingControlDataGridView = value;
            }
        }

        private object editingControlFormattedValue;
        public virtual object EditingControlFormattedValue
        {
            get
            {
                return this.editingControlFormattedValue;
            }
            set
            {
                this.editingControlFormattedValue = value;
            }
        }

        private int editingControlRowIndex;
        public virtual int EditingControlRowIndex
        {
            get
            {
                return this.editingControlRowIndex;
            }
            set
            {
                this.editingControlRowIndex = value;
            }
        }

        private bool editingControlValueChanged;
        public virtual bool EditingControlValueChanged
        {
            get
            {
                return this.editingControlValueChanged;
            }
            set
            {
                this.editingControlValueChanged = value;
            }
        }

        private Cursor editingPanelCursor;
        public virtual Cursor EditingPanelCursor
        {
            get { return this.editingPanelCursor; }
        }

        public virtual bool RepositionEditingControlOnValueChange
        {
            // A value change never asks the grid to move or resize this control.
            get { return false; }
        }

        public virtual void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle)
        {
            this.Font = dataGridViewCellStyle.Font;
            this.ForeColor = dataGridViewCellStyle.ForeColor;
            this.BackColor = dataGridViewCellStyle.BackColor;
        }

        public virtual bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey)
        {
            // Modifier bits are masked off, so Shift+Down is kept too. These navigation keys move
            // through the list, and every other key goes to the grid regardless of
            // dataGridViewWantsInputKey.
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Prior:
                case Keys.Next:
                case Keys.End:
                case Keys.Home:
                case Keys.Up:
                case Keys.Down:
                    return true;
            }
            return false;
        }

        public virtual object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
        {
            // Returns the key rather than the displayed text, so the cell receives the key.
            return this._Value;
        }

        public virtual void PrepareEditingControlForEdit(bool selectAll)
        {
        }

        #endregion

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            KeyText selected = this.SelectedItem as KeyText;
            // A selection that is not a KeyText keeps the previous key but is still flagged as a
            // change.
            if (selected != null)
                this._Value = selected.Key;
            this.editingControlValueChanged = true;
            // Tells the grid that the cell has an uncommitted edit, so it will pull the new value.
            EditingControlDataGridView.NotifyCurrentCellDirty(true);
            // Base is called last, so SelectedIndexChanged handlers already see the updated Value.
            base.OnSelectedIndexChanged(e);
        }
    }
}
