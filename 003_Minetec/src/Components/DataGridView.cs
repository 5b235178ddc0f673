/*
 * A data grid that adds three features to its base grid: a search box over a clicked column
 * header, a right-click menu for image cells, and SmartDataset binding. The search box is a child
 * TextBox. Each text change or Enter scans the chosen column from the current row, wraps once to
 * the top, and moves the current cell to the first match. Image cells hold encoded image bytes,
 * which the menu copies, pastes, saves to or loads from disk. Binding and menu creation both wait
 * for OnHandleCreated, and binding runs only outside design mode once SmartDataSetBinding and
 * SmartBindings are both set.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.IO;
using Minetec.Components.Toolkit;
using Minetec.Components.Properties;
using Minetec.SmartDataset;
using Minetec.SmartDataset.UI;
using System.Linq;

namespace Minetec.Components
{
    /// <summary>
    /// Tableau représentant sous forme de lignes/colonnes les valeurs d’une collection.
    /// </summary>
    [ToolboxBitmap(typeof(DataGridView), "Ressources.Controls.Control_DataGridView.bmp")]
    [ToolboxItem(true)]
    public class DataGridView :
        MinetecDataGridView,
        IComponentBindable
    {
        /// <summary>
        /// Source of the SmartDataset whose Changed event rebuilds DataSource; assigning it goes
        /// through TryApplyBinding.
        /// </summary>
        private SmartDataSetBindingSource _SmartDatasetBinding;
        /// <summary>
        /// The menu and its dialogs stay null until InitializecontextMenuStrip runs from
        /// OnHandleCreated.
        /// </summary>
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private ToolStripMenuItem copierImageToolStripMenuItem;
        private ToolStripMenuItem collerImageToolStripMenuItem;
        private ToolStripMenuItem enregistrerImageToolStripMenuItem;
        private ToolStripMenuItem lireImageToolStripMenuItem;
        private OpenFileDialog openFileDialog1;
        private SaveFileDialog saveFileDialog1;
        /// <summary>
        /// Arguments of the last right-click on an image cell; the four menu handlers use its
        /// RowIndex and ColumnIndex, so they act on the cell that opened the menu, not on
        /// CurrentCell.
        /// </summary>
        private DataGridViewCellMouseEventArgs MenuEventArgs;

        /// <summary>
        /// Added to Controls in the constructor and kept hidden until a column header click shows
        /// it.
        /// </summary>
        public TextBox TextSearch { get { return _TextSearch; } }
        private TextBox _TextSearch = new TextBox();

        /// <summary>
        /// When false, header clicks are ignored and the search box never appears.
        /// </summary>
        [Category("Apparence")]
        [DisplayName("ColumnHeaderSearchEnabled")]
        [Description("Afficher la zone de recherche dans on clique sur l'entête de colonne")]
        [DefaultValue(false)]
        public bool ColumnHeaderSearchEnabled
        {
            get { return _ColumnHeaderSearchEnabled; }
            set { _ColumnHeaderSearchEnabled = value; }
        }
        private bool _ColumnHeaderSearchEnabled = false;

        /// <summary>
        /// Column being searched, -1 until the first header click; while it is -1 a search does
        /// nothing. _indexSeek holds the row of the last match so the next search can step past it.
        /// </summary>
        int _ColumnIndexCurent = -1;
        int _indexSeek = -1;

        /// <summary>
        /// Constructeur par défaut du controle DataGridView
        /// </summary>
        public DataGridView()
        {
            TextSearch.Visible = false;
            TextSearch.StateCommon.Border.Rounding = 5;
            Controls.Add(TextSearch);
            ColumnHeaderMouseClick += DataGridView_ColumnHeaderMouseClick;
            TextSearch.TextChanged += _TextSearch_TextChanged;
            TextSearch.KeyPress += _TextSearch_KeyPress;
            // Leaving the box hides it, and a hidden box also stops searches, since the text
            // handler returns early.
            TextSearch.Leave +=_TextSearch_Leave;
       }

        private void _TextSearch_Leave(object sender, EventArgs e)
        {
            TextSearch.Visible = false;
        }

        /// <summary>
        /// Enter re-runs the search without changing the text, which moves to the next match;
        /// marking it handled keeps the text box from processing the key further.
        /// </summary>
        private void _TextSearch_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                _TextSearch_TextChanged(sender, EventArgs.Empty);
                e.Handled = true;
            }
        }

        /// <summary>
        /// Searches only while the box is visible and a current row exists. The first pass runs
        /// from the current row to the last row, the second from row 0, and the first cell
        /// containing the text wins. Example: 10 rows, current row 3 is the last match; the scan
        /// covers 4..9, then 0..9, so row 3 is found again only after wrapping.
        /// </summary>
        private void _TextSearch_TextChanged(object sender, EventArgs e)
        {
            if (!TextSearch.Visible)
                return;
            int index = 0;
            if (CurrentRow != null)
            {
                index = CurrentRow.Index;
                // After a match CurrentCell sits on the matched row, so this skips it; even a
                // refined text therefore starts below the current match and reaches it only on the
                // wrap.
                if (_indexSeek == index)
                    index++;
                if (_ColumnIndexCurent >= 0)
                {
                    // Runs at most twice: once from the start index, then from 0.
                    while (index >= 0)
                    {
                        for (int i = index; i <= Rows.Count - 1; i++)
                        {
                            // A failure reading one row is swallowed and the scan goes on with the
                            // next row.
                            try
                            {
                                DataGridViewCell c = Rows[i].Cells[_ColumnIndexCurent];
                                // Empty text never matches and null values are skipped; the test
                                // is a case-insensitive substring search in the current culture.
                                if (TextSearch.Text != "" && c.Value != null && c.Value.ToString().IndexOf(TextSearch.Text, StringComparison.CurrentCultureIgnoreCase) >= 0)
                                {
                                    CurrentCell = Rows[i].Cells[_ColumnIndexCurent];
                                    // Keeps the box shown and focused after the selection moves,
                                    // so typing continues in it.
                                    TextSearch.Visible = true;
                                    TextSearch.Focus();
                                    _indexSeek = i;
                                    return;
                                }
                            }
                            catch { }
                        }
                        // A pass that already began at row 0 covered every row, so there is
                        // nothing left to wrap to.
                        if (index == 0)
                            return;
                        index = 0;
                    }
                }
            }
        }

        /// <summary>
        /// Places the box over the clicked column using its display rectangle (not cut to the
        /// visible area) and records that column for searching.
        /// </summary>
        private void DataGridView_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (ColumnHeaderSearchEnabled)
            {
                Rectangle rect = GetColumnDisplayRectangle(e.ColumnIndex, false);
                TextSearch.SetBounds(rect.X, rect.Y, rect.Width, rect.Height);
                // Text is cleared only when the column changes; reopening the same column keeps
                // the earlier text.
                if (_ColumnIndexCurent != e.ColumnIndex)
                    TextSearch.Text = "";
                _ColumnIndexCurent = e.ColumnIndex;
                TextSearch.Visible = true;
                TextSearch.Focus();
            }
        }
        
        /// <summary>
        /// Builds the image menu and its file dialogs; OnHandleCreated calls it, and the menu is
        /// shown manually from the right-click handler.
        /// </summary>
        private void InitializecontextMenuStrip()
        {
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip();
            this.copierImageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.collerImageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.enregistrerImageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.lireImageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();

            this.contextMenuStrip1.SuspendLayout();
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.copierImageToolStripMenuItem,
            this.collerImageToolStripMenuItem,
            this.enregistrerImageToolStripMenuItem,
            this.lireImageToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(167, 92);
            // 
            // copierImageToolStripMenuItem
            // 
            this.copierImageToolStripMenuItem.Name = "copierImageToolStripMenuItem";
            this.copierImageToolStripMenuItem.Size = new System.Drawing.Size(166, 22);
            this.copierImageToolStripMenuItem.Text = "Copier Image";
            this.copierImageToolStripMenuItem.Click += new System.EventHandler(this.copierImageToolStripMenuItem_Click);
            // 
            // collerImageToolStripMenuItem
            // 
            this.collerImageToolStripMenuItem.Name = "collerImageToolStripMenuItem";
            this.collerImageToolStripMenuItem.Size = new System.Drawing.Size(166, 22);
            this.collerImageToolStripMenuItem.Text = "Coller Image";
            this.collerImageToolStripMenuItem.Click += new System.EventHandler(this.collerImageToolStripMenuItem_Click);
            // 
            // enregistrerImageToolStripMenuItem
            // 
            this.enregistrerImageToolStripMenuItem.Name = "enregistrerImageToolStripMenuItem";
            this.enregistrerImageToolStripMenuItem.Size = new System.Drawing.Size(166, 22);
            this.enregistrerImageToolStripMenuItem.Text = "Enregistrer Image";
            this.enregistrerImageToolStripMenuItem.Click += new System.EventHandler(this.enregistrerImageToolStripMenuItem_Click);
            // 
            // lireImageToolStripMenuItem
            // 
            this.lireImageToolStripMenuItem.Name = "lireImageToolStripMenuItem";
            this.lireImageToolStripMenuItem.Size = new System.Drawing.Size(166, 22);
            this.lireImageToolStripMenuItem.Text = "Lire Image";
            this.lireImageToolStripMenuItem.Click += new System.EventHandler(this.lireImageToolStripMenuItem_Click);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.DefaultExt = "jpg";
            // Loading accepts JPEG or PNG files, whose bytes go into the cell unchanged.
            this.openFileDialog1.Filter = "fichier image jpeg|*.jpg|fichier image png|*.png";
            this.openFileDialog1.Title = "Ouvrir un fichier image";
            // 
            // saveFileDialog1
            // 
            this.saveFileDialog1.DefaultExt = "jpg";
            // Saving offers only a JPEG filter, but the handler writes the cell bytes as they are,
            // whatever format they hold.
            this.saveFileDialog1.Filter = "fichier image jpeg|*.jpg";
            this.saveFileDialog1.Title = "Sauvegarder une image";
       
            this.contextMenuStrip1.ResumeLayout(false);

        }

        #region Désérialisation
        /// <summary>
        /// SmartDataSetBindingSource fournissant les données
        /// </summary>
        [Bindable(BindableSupport.No)]
        [Browsable(true)]
        [Category("Liaison SmartDataset")]
        [Description("Nom du SmartDataSetBindingSource associé à ce control.")]
        [DefaultValue(null)]
        [DisplayName("SmartDataSetBinding")]
        [RefreshProperties(RefreshProperties.All)]
        public SmartDataSetBindingSource SmartDataSetBinding
        {
            // Setting the source retries the binding, which succeeds only if SmartBindings is also
            // set and the handle exists.
            get { return _SmartDatasetBinding; }
            set
            {
                _SmartDatasetBinding = value;
                TryApplyBinding();
            }
        }

        /// <summary>
        /// Liaisons SmartDataset du controle.
        /// </summary>
        [Obsolete()]
        [Browsable(false)]
        [Bindable(BindableSupport.No)]
        [Category("Liaison SmartDataset")]
        [DefaultValue(null)]
        [DisplayName("SmartDataBinding")]
        [Description("Définition des liaisons entre les propriétés du contrôle et le SmartDataset")]
        [Editor(typeof(UiSmartDataBindingSetup), typeof(UITypeEditor))]
        [MergableProperty(false)]
        public Dictionary<string, Dictionary<string, object>> SmartDataBinding
        {
            // The getter always returns null, which matches DefaultValue, so the designer writes
            // nothing for it. The setter turns a non-empty dictionary into SmartBindings through
            // SetAlien, creating the object if needed. It does not apply the binding itself.
            get { return null; }
            set 
            {
                if (value != null && value.Count > 0)
                {
                    if (_SmartBindings == null)
                        _SmartBindings = new SmartBindings();
                    _SmartBindings.SetAlien(value);
                }
            }
        }

        /// <summary>
        /// Liaisons SmartDataset du controle.
        /// </summary>
        [Bindable(BindableSupport.No)]
        [Category("Liaison SmartDataset")]
        [DefaultValue(null)]
        [DisplayName("SmartBindings")]
        [ParenthesizePropertyName(true)]
        [Description("Définition des liaisons entre les propriétés du contrôle et le SmartDataset")]
        [Editor(typeof(UiSmartDataBindingSetup), typeof(UITypeEditor))]
        [MergableProperty(false)]
        public SmartBindings SmartBindings
        {
            get { return _SmartBindings; }
            set 
            {
                // Replacing the bindings retries the binding under the same conditions as
                // SmartDataSetBinding.
                _SmartBindings = value;
                TryApplyBinding();
            }
        }

        SmartBindings _SmartBindings = null;


        [Category("Liaison SmartDataset")]
        [Browsable(true)]
        [DefaultValue("")]
        [Description("Uri de la collection.")]
        [DisplayName("DataMemberUri")]
        [RefreshProperties(RefreshProperties.All)]
        [Editor(typeof(UISmartDatasetTreeSelector), typeof(UITypeEditor))]
        public string DataMemberUri
        {
            // Empty means the whole dataset is bound; otherwise this member uri is passed to the
            // new SmartDatasetBinding.
            get { return _DatamemberUri; }
            set
            {
                // At run time, with the handle and both binding objects present, a change rebuilds
                // DataSource at once; otherwise it takes effect the next time the binding is
                // applied.
                _DatamemberUri = value;
                if (!DesignMode)
                {
                    if (IsHandleCreated && _SmartDatasetBinding != null && _SmartBindings != null)
                        SmartDatasetBinding_Changed(this, EventArgs.Empty);
                }
            }
        }

        string _DatamemberUri = "";

        /// <summary>
        /// Binding waits until here because TryApplyBinding requires IsHandleCreated; the menu and
        /// the DataError handler are set up at the same time.
        /// </summary>
        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            TryApplyBinding();
            InitializecontextMenuStrip();
            this.DataError += new DataGridViewDataErrorEventHandler(this.DataGridView_DataError);
        }

        /// <summary>
        /// Every data error is cancelled whatever its context; the Commit test has an empty body
        /// and changes nothing.
        /// </summary>
        private void DataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            if ((e.Context & DataGridViewDataErrorContexts.Commit) == DataGridViewDataErrorContexts.Commit)
            {
            }


            e.Cancel = true;
        }

        /// <summary>
        /// Does nothing in design mode or until the handle, SmartDataSetBinding and SmartBindings
        /// all exist. Then it subscribes to Changed and rebuilds DataSource immediately rather than
        /// waiting for the first change.
        /// </summary>
        private void TryApplyBinding()
        {
            if (!DesignMode)
            {
                if (IsHandleCreated && _SmartDatasetBinding != null && _SmartBindings != null)
                {
                    _SmartDatasetBinding.Changed += new EventHandler(SmartDatasetBinding_Changed);
                    SmartDatasetBinding_Changed(this, EventArgs.Empty);
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            // A SmartDatasetBinding built by SmartDatasetBinding_Changed is stopped before the
            // grid is disposed.
            if (disposing && DataSource is SmartDatasetBinding)
                ((SmartDatasetBinding)DataSource).Stop();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Looks up the "DataSource" binding, finds its dataset by DataSourceUri inside the bound
        /// SmartDataset, and wraps it in a started SmartDatasetBinding, using DataMemberUri when it
        /// is not empty. If no such binding or dataset exists, DataSource is left as it was.
        /// </summary>
        void SmartDatasetBinding_Changed(object sender, EventArgs e)
        {
            if (this.SmartBindings.Contains("DataSource"))
            {
                ISmartBinding db = this.SmartBindings["DataSource"];
                ISmartDataset sd = SmartDataSetBinding.SmartDataset.Find(db.DataSourceUri);
                if (sd != null)
                {
                    if(DataMemberUri!="")
                        DataSource = new SmartDatasetBinding(sd,DataMemberUri, SmartDatasetBinding.BindingMode.NoStepperChildBinding);
                    else
                        DataSource = new SmartDatasetBinding(sd, SmartDatasetBinding.BindingMode.NoStepperChildBinding);
                    ((SmartDatasetBinding)DataSource).Start();
                }
            }

            // Runs whether or not DataSource was rebuilt, so the control's other bindings are
            // applied on every change.
            ComponentSmartBindingExtension.ApplyBinding(this);

        }

        private static string _Nothing = Resources.Nothing;
        #endregion


        /// <summary>
        /// Every cell click is routed to the menu logic, which acts only on right-clicks of image
        /// cells.
        /// </summary>
        protected override void OnCellMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnCellMouseClick(e);
            dataGridView1_CellMouseUp(this, e);
        }


        /// <summary>
        /// Delete clears the current cell only when its column's cell type is
        /// DataGridViewImageCell; the base grid still handles the key afterwards.
        /// </summary>
        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                if (CurrentCell != null)
                {
                    if (Columns[CurrentCell.ColumnIndex].CellType.Name == "DataGridViewImageCell")
                    {
                        CurrentCell.Value = null;
                    }
                }
            }

            base.OnKeyUp(e);
        }

        /// <summary>
        /// Everything is wrapped in try. A header click has RowIndex -1, so the Rows lookup throws
        /// and no menu appears. The cell's runtime type name decides whether the menu is shown.
        /// </summary>
        private void dataGridView1_CellMouseUp(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                if (e.Button == MouseButtons.Right)
                {
                    if (Rows[e.RowIndex].Cells[e.ColumnIndex].GetType().Name == "DataGridViewImageCell")
                    {
                        MenuEventArgs = e;

                        // All items start disabled and each check re-enables its own items, so a
                        // failing check leaves them off.
                        collerImageToolStripMenuItem.Enabled = false;
                        copierImageToolStripMenuItem.Enabled = false;
                        enregistrerImageToolStripMenuItem.Enabled = false;
                        lireImageToolStripMenuItem.Enabled = false;

                        try
                        {
                            // Paste is enabled only when the clipboard holds an image.
                            Image memory = Clipboard.GetImage();
                            collerImageToolStripMenuItem.Enabled = memory != null;
                        }
                        catch
                        { }

                        try
                        {
                            // Copy, save and load need a non-null cell value, so on an empty cell
                            // only paste can be enabled.
                            object lastPictureItemValue = Rows[MenuEventArgs.RowIndex].Cells[MenuEventArgs.ColumnIndex].Value;
                            copierImageToolStripMenuItem.Enabled = lastPictureItemValue != null;
                            enregistrerImageToolStripMenuItem.Enabled = lastPictureItemValue != null;
                            lireImageToolStripMenuItem.Enabled = lastPictureItemValue != null;
                        }
                        catch
                        { }

                        // Shown at the screen cursor position, not relative to the cell.
                        this.contextMenuStrip1.Show(Cursor.Position);
                    }
                }
            }
            catch
            { }
        }

        /// <summary>
        /// The cell value must be a byte array holding an encoded image; a failed cast or decode is
        /// reported in a message box.
        /// </summary>
        private void copierImageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            object cellvalue = Rows[MenuEventArgs.RowIndex].Cells[MenuEventArgs.ColumnIndex].Value;
            try
            {
                System.IO.MemoryStream tempMemorystream = new System.IO.MemoryStream((byte[])(cellvalue));
                Image img = new Bitmap(tempMemorystream);
                Clipboard.SetImage(img);

            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        /// <summary>
        /// The clipboard image is re-encoded as JPEG before being stored, so a pasted image always
        /// becomes JPEG bytes. An empty clipboard fails on Save and is reported in a message box.
        /// </summary>
        private void collerImageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                Image img = Clipboard.GetImage();
                MemoryStream tempMemorystream = new MemoryStream();
                img.Save(tempMemorystream, System.Drawing.Imaging.ImageFormat.Jpeg);
                Rows[MenuEventArgs.RowIndex].Cells[MenuEventArgs.ColumnIndex].Value = tempMemorystream.ToArray();
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }

        }

        /// <summary>
        /// Writes the raw cell bytes, overwriting any existing file because of FileMode.Create.
        /// Cancelling does nothing, and write errors are silently ignored.
        /// </summary>
        private void enregistrerImageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (saveFileDialog1.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    byte[] lastImg = (byte[])Rows[MenuEventArgs.RowIndex].Cells[MenuEventArgs.ColumnIndex].Value;

                    using (FileStream stream = new FileStream(saveFileDialog1.FileName, FileMode.Create))
                    {
                        stream.Write(lastImg, 0, lastImg.Count());
                    }
                }

            }
            catch { }
        }

        /// <summary>
        /// Reads the file into a buffer sized to the stream length with a single Read call and
        /// stores the bytes unchanged in the cell. Errors are silently ignored.
        /// </summary>
        private void lireImageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (openFileDialog1.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    byte[] buffer;
                    using (FileStream stream = new FileStream(openFileDialog1.FileName, FileMode.Open))
                    {
                        buffer = new byte[stream.Length];
                        stream.Read(buffer, 0, (int)stream.Length);
                    }
                    Rows[MenuEventArgs.RowIndex].Cells[MenuEventArgs.ColumnIndex].Value = buffer;
                }
            }
            catch { }
        }

        protected override void OnCellValidating(DataGridViewCellValidatingEventArgs e)
        {
            if (IsCurrentCellInEditMode)
            {
            }

            base.OnCellValidating(e);
        }

        /// <summary>
        /// Modifiers are masked off, so Enter with or without Shift is treated the same. While the
        /// search box is visible, returning false leaves the key to the box, whose KeyPress handler
        /// finds the next match. Otherwise Enter moves right like the Right arrow instead of moving
        /// down.
        /// </summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            Keys key = (keyData & Keys.KeyCode);

            if (key == Keys.Enter)
            {
                if (TextSearch.Visible)
                    return false;
                else
                    return base.ProcessRightKey(keyData);
            }
            else
            {
                return base.ProcessDialogKey(keyData);
            }
        }

        /// <summary>
        /// Applies the same Enter rule on the grid's own key path, so Enter behaves the same
        /// whichever path handles it.
        /// </summary>
        protected override bool ProcessDataGridViewKey(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                if (TextSearch.Visible)
                    return false;
                else
                    return base.ProcessRightKey(e.KeyData);
            }
            else
            {
                return base.ProcessDataGridViewKey(e);
            }
        }


    }
}
