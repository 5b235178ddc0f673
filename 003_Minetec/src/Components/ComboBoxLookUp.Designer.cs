namespace Minetec.Components
{
    partial class ComboBoxLookUp
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ComboBoxLookUp));
            this.DataGridView = new DataGridView();
            this.bindingSource1 = new System.Windows.Forms.BindingSource(this.components);
            this.TextBox = new TextBox();
            this.btnDropDown = new Button();
            ((System.ComponentModel.ISupportInitialize)(this.DataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource1)).BeginInit();
            this.SuspendLayout();
            // 
            // DataGridView
            // 
            this.DataGridView.AllowUserToAddRows = false;
            this.DataGridView.AllowUserToDeleteRows = false;
            this.DataGridView.AllowUserToResizeColumns = false;
            this.DataGridView.AllowUserToResizeRows = false;
            this.DataGridView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.DataGridView.AutoGenerateColumns = false;
            this.DataGridView.ColumnHeadersVisible = false;
            this.DataGridView.DataSource = this.bindingSource1;
            this.DataGridView.GridStyles.Style = Minetec.Components.Toolkit.DataGridViewStyle.Mixed;
            this.DataGridView.GridStyles.StyleBackground = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundList;
            this.DataGridView.Location = new System.Drawing.Point(0, 20);
            this.DataGridView.MultiSelect = false;
            this.DataGridView.Name = "DataGridView";
            this.DataGridView.ReadOnly = true;
            this.DataGridView.RowHeadersWidth = 4;
            this.DataGridView.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.DataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.DataGridView.ShowCellErrors = false;
            this.DataGridView.Size = new System.Drawing.Size(327, 231);
            this.DataGridView.StateCommon.Background.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid;
            this.DataGridView.StateCommon.Background.Draw = Minetec.Components.Toolkit.InheritBool.True;
            this.DataGridView.StateCommon.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundList;
            this.DataGridView.TabIndex = 1;
            this.DataGridView.TabStop = false;
            this.DataGridView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.DataGridView_MouseUp);
            this.DataGridView.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.DataGridView_CellClick);
            // 
            // bindingSource1
            // 
            this.bindingSource1.PositionChanged += new System.EventHandler(this.bindingSource1_PositionChanged);
            // 
            // TextBox
            // 
            this.TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TextBox.Location = new System.Drawing.Point(0, 0);
            this.TextBox.Name = "TextBox";
            this.TextBox.Size = new System.Drawing.Size(309, 20);
            this.TextBox.TabIndex = 0;
            this.TextBox.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
            this.TextBox.Enter += new System.EventHandler(this.TextBox_Enter);
            // 
            // btnDropDown
            // 
            this.btnDropDown.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDropDown.Location = new System.Drawing.Point(309, 0);
            this.btnDropDown.Name = "btnDropDown";
            this.btnDropDown.Size = new System.Drawing.Size(18, 20);
            this.btnDropDown.StateCommon.Back.Image = ((System.Drawing.Image)(resources.GetObject("btnDropDown.StateCommon.Back.Image")));
            this.btnDropDown.StateCommon.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.CenterMiddle;
            this.btnDropDown.TabIndex = 3;
            this.btnDropDown.TabStop = false;
            this.btnDropDown.Values.Text = "button1";
            this.btnDropDown.Click += new System.EventHandler(this.btnDropDown_Click);
            // 
            // ComboBoxLookUp
            // 
            this.BackColor = System.Drawing.SystemColors.InactiveCaption;
            this.Controls.Add(this.btnDropDown);
            this.Controls.Add(this.DataGridView);
            this.Controls.Add(this.TextBox);
            this.Name = "ComboBoxLookUp";
            this.Size = new System.Drawing.Size(328, 254);
            this.Leave += new System.EventHandler(this.ComboBoxLookUp_Leave);
            this.Resize += new System.EventHandler(this.ComboBoxLookUp_Resize);
            ((System.ComponentModel.ISupportInitialize)(this.DataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private TextBox TextBox;
        private DataGridView DataGridView;
        private System.Windows.Forms.BindingSource bindingSource1;
        private Button btnDropDown;
    }
}
