namespace Minetec.Components
{
    partial class UiSmartDataSetBindingSetupForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.TreeNode treeNode1 = new System.Windows.Forms.TreeNode("Propriétés avec Binding");
            System.Windows.Forms.TreeNode treeNode2 = new System.Windows.Forms.TreeNode("Propriétés communes");
            System.Windows.Forms.TreeNode treeNode3 = new System.Windows.Forms.TreeNode("Toutes les propriétés");
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UiSmartDataSetBindingSetupForm));
            this.myTreeViewProperty = new System.Windows.Forms.TreeView();
            this.lstImages = new System.Windows.Forms.ImageList(this.components);
            this.lstUpdateBindingSource = new Minetec.Components.Toolkit.MinetecComboBox();
            this.lstFormatBindingSource = new Minetec.Components.Toolkit.MinetecListBox();
            this.myHeaderGroup = new Minetec.Components.Toolkit.MinetecHeaderGroup();
            this.myHeaderGroupButtonExpand = new Minetec.Components.Toolkit.ButtonSpecHeaderGroup();
            this.myHeaderGroupButtonCollapse = new Minetec.Components.Toolkit.ButtonSpecHeaderGroup();
            this.myHeaderGroupButtonDelete = new Minetec.Components.Toolkit.ButtonSpecHeaderGroup();
            this.myHeaderGroupButtonDeleteAll = new Minetec.Components.Toolkit.ButtonSpecHeaderGroup();
            this.FrmGoup = new Minetec.Components.Toolkit.MinetecGroup();
            this.txt_ValueSmartDataSet = new Minetec.Components.Toolkit.MinetecTextBox();
            this.lbl_ValueSmartDataSet = new Minetec.Components.Toolkit.MinetecLabel();
            this.myHeaderSmartData = new Minetec.Components.Toolkit.MinetecHeaderGroup();
            this.myGroupBoxUpdateMode = new Minetec.Components.Toolkit.MinetecGroup();
            this.Lbl_ModeMiseAJour = new Minetec.Components.Toolkit.MinetecLabel();
            this.Btn_Cancel = new Minetec.Components.Toolkit.MinetecButton();
            this.Btn_Ok = new Minetec.Components.Toolkit.MinetecButton();
            this.myGroupBoxFormat = new Minetec.Components.Toolkit.MinetecGroup();
            this.Lbl_TitleFormatDH = new Minetec.Components.Toolkit.MinetecLabel();
            this.Lbl_TitleFormatExemple = new Minetec.Components.Toolkit.MinetecLabel();
            this.Lbl_Formattitle = new Minetec.Components.Toolkit.MinetecLabel();
            this.Txt_NullValue = new Minetec.Components.Toolkit.MinetecTextBox();
            this.btn_DeleteNullValue = new Minetec.Components.Toolkit.ButtonSpecAny();
            this.Lbl_ValeurNulle = new Minetec.Components.Toolkit.MinetecLabel();
            this.lstFormatDateBindingSource = new Minetec.Components.Toolkit.MinetecListBox();
            this.Txt_NbDecimales = new Minetec.Components.Toolkit.MinetecTextBox();
            this.Btn_NbDecimalsDown = new Minetec.Components.Toolkit.ButtonSpecAny();
            this.Btn_NbDecimalsUp = new Minetec.Components.Toolkit.ButtonSpecAny();
            this.Lbl_TitleNbDecimal = new Minetec.Components.Toolkit.MinetecLabel();
            this.minetecGroup2 = new Minetec.Components.Toolkit.MinetecGroup();
            this.Txt_FormatExemple = new Minetec.Components.Toolkit.MinetecTextBox();
            this.Lbl_title = new Minetec.Components.Toolkit.MinetecLabel();
            this.PropertyContextMenu = new Minetec.Components.Toolkit.MinetecContextMenu();
            this.minetecContextMenuHeading1 = new Minetec.Components.Toolkit.MinetecContextMenuHeading();
            this.minetecContextMenuItems1 = new Minetec.Components.Toolkit.MinetecContextMenuItems();
            this.minetecContextMenuItem2 = new Minetec.Components.Toolkit.MinetecContextMenuItem();
            this.minetecContextMenuSeparator1 = new Minetec.Components.Toolkit.MinetecContextMenuSeparator();
            this.minetecContextMenuItem3 = new Minetec.Components.Toolkit.MinetecContextMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.myHeaderGroup)).BeginInit();
            this.myHeaderGroup.Panel.SuspendLayout();
            this.myHeaderGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.FrmGoup)).BeginInit();
            this.FrmGoup.Panel.SuspendLayout();
            this.FrmGoup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.myHeaderSmartData)).BeginInit();
            this.myHeaderSmartData.Panel.SuspendLayout();
            this.myHeaderSmartData.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.myGroupBoxUpdateMode)).BeginInit();
            this.myGroupBoxUpdateMode.Panel.SuspendLayout();
            this.myGroupBoxUpdateMode.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.myGroupBoxFormat)).BeginInit();
            this.myGroupBoxFormat.Panel.SuspendLayout();
            this.myGroupBoxFormat.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.minetecGroup2)).BeginInit();
            this.minetecGroup2.Panel.SuspendLayout();
            this.minetecGroup2.SuspendLayout();
            this.SuspendLayout();
            // 
            // myTreeViewProperty
            // 
            this.myTreeViewProperty.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.myTreeViewProperty.Dock = System.Windows.Forms.DockStyle.Fill;
            this.myTreeViewProperty.HideSelection = false;
            this.myTreeViewProperty.ImageIndex = 2;
            this.myTreeViewProperty.ImageList = this.lstImages;
            this.myTreeViewProperty.LineColor = System.Drawing.Color.RoyalBlue;
            this.myTreeViewProperty.Location = new System.Drawing.Point(0, 0);
            this.myTreeViewProperty.Name = "myTreeViewProperty";
            treeNode1.Name = "NdPropertyBindings";
            treeNode1.Tag = "0";
            treeNode1.Text = "Propriétés avec Binding";
            treeNode2.Name = "NdProperty";
            treeNode2.Tag = "0";
            treeNode2.Text = "Propriétés communes";
            treeNode3.Name = "NdAllProperty";
            treeNode3.Tag = "0";
            treeNode3.Text = "Toutes les propriétés";
            this.myTreeViewProperty.Nodes.AddRange(new System.Windows.Forms.TreeNode[] {
            treeNode1,
            treeNode2,
            treeNode3});
            this.myTreeViewProperty.SelectedImageIndex = 2;
            this.myTreeViewProperty.Size = new System.Drawing.Size(251, 459);
            this.myTreeViewProperty.TabIndex = 0;
            this.myTreeViewProperty.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.myTreeViewProperty_AfterSelect);
            this.myTreeViewProperty.NodeMouseClick += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.myTreeViewProperty_NodeMouseClick);
            // 
            // lstImages
            // 
            this.lstImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("lstImages.ImageStream")));
            this.lstImages.TransparentColor = System.Drawing.Color.Transparent;
            this.lstImages.Images.SetKeyName(0, "Component_BindingSetup.png");
            this.lstImages.Images.SetKeyName(1, "Component_BindingSetup2.png");
            this.lstImages.Images.SetKeyName(2, "Control_Property.png");
            // 
            // lstUpdateBindingSource
            // 
            this.lstUpdateBindingSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.lstUpdateBindingSource.DropDownWidth = 209;
            this.lstUpdateBindingSource.Location = new System.Drawing.Point(7, 33);
            this.lstUpdateBindingSource.Name = "lstUpdateBindingSource";
            this.lstUpdateBindingSource.Size = new System.Drawing.Size(220, 22);
            this.lstUpdateBindingSource.TabIndex = 1;
            this.lstUpdateBindingSource.Validating += new System.ComponentModel.CancelEventHandler(this.Validating_BindingManager);
            // 
            // lstFormatBindingSource
            // 
            this.lstFormatBindingSource.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lstFormatBindingSource.Location = new System.Drawing.Point(16, 34);
            this.lstFormatBindingSource.Name = "lstFormatBindingSource";
            this.lstFormatBindingSource.Size = new System.Drawing.Size(155, 184);
            this.lstFormatBindingSource.TabIndex = 1;
            this.lstFormatBindingSource.Validating += new System.ComponentModel.CancelEventHandler(this.Validating_BindingManager);
            this.lstFormatBindingSource.SelectedIndexChanged += new System.EventHandler(this.lstFormatBindingSource_SelectedIndexChanged);
            // 
            // myHeaderGroup
            // 
            this.myHeaderGroup.AllowButtonSpecToolTips = true;
            this.myHeaderGroup.ButtonSpecs.AddRange(new Minetec.Components.Toolkit.ButtonSpecHeaderGroup[] {
            this.myHeaderGroupButtonExpand,
            this.myHeaderGroupButtonCollapse,
            this.myHeaderGroupButtonDelete,
            this.myHeaderGroupButtonDeleteAll});
            this.myHeaderGroup.HeaderStylePrimary = Minetec.Components.Toolkit.HeaderStyle.Primary;
            this.myHeaderGroup.Location = new System.Drawing.Point(12, 36);
            this.myHeaderGroup.Name = "myHeaderGroup";
            // 
            // myHeaderGroup.Panel
            // 
            this.myHeaderGroup.Panel.Controls.Add(this.myTreeViewProperty);
            this.myHeaderGroup.Size = new System.Drawing.Size(253, 501);
            this.myHeaderGroup.TabIndex = 0;
            this.myHeaderGroup.ValuesPrimary.Heading = "Propriétés :";
            // 
            // myHeaderGroupButtonExpand
            // 
            this.myHeaderGroupButtonExpand.ColorMap = System.Drawing.Color.Transparent;
            this.myHeaderGroupButtonExpand.Tag = "Expand";
            this.myHeaderGroupButtonExpand.ToolTipBody = "Développe tous les nœuds d\'arbre.";
            this.myHeaderGroupButtonExpand.ToolTipStyle = Minetec.Components.Toolkit.LabelStyle.ToolTip;
            this.myHeaderGroupButtonExpand.ToolTipTitle = "Expand :";
            this.myHeaderGroupButtonExpand.UniqueName = "1EE5D23A19304E031EE5D23A19304E03";
            this.myHeaderGroupButtonExpand.Click += new System.EventHandler(this.myHeaderGroupButton_Click);
            // 
            // myHeaderGroupButtonCollapse
            // 
            this.myHeaderGroupButtonCollapse.ColorMap = System.Drawing.Color.Transparent;
            this.myHeaderGroupButtonCollapse.Tag = "Collapse";
            this.myHeaderGroupButtonCollapse.ToolTipBody = "Réduit tous les nœuds d\'arbre.";
            this.myHeaderGroupButtonCollapse.ToolTipStyle = Minetec.Components.Toolkit.LabelStyle.ToolTip;
            this.myHeaderGroupButtonCollapse.ToolTipTitle = "Collapse :";
            this.myHeaderGroupButtonCollapse.UniqueName = "B7197ED4F326413AB7197ED4F326413A";
            this.myHeaderGroupButtonCollapse.Click += new System.EventHandler(this.myHeaderGroupButton_Click);
            // 
            // myHeaderGroupButtonDelete
            // 
            this.myHeaderGroupButtonDelete.HeaderLocation = Minetec.Components.Toolkit.HeaderLocation.Secondary;
            this.myHeaderGroupButtonDelete.Tag = "Delete";
            this.myHeaderGroupButtonDelete.ToolTipBody = "Supprime une liaison sur la propriété sélectionnée.";
            this.myHeaderGroupButtonDelete.ToolTipStyle = Minetec.Components.Toolkit.LabelStyle.ToolTip;
            this.myHeaderGroupButtonDelete.ToolTipTitle = "Supprimer :";
            this.myHeaderGroupButtonDelete.UniqueName = "832901FCF5F64410832901FCF5F64410";
            this.myHeaderGroupButtonDelete.Click += new System.EventHandler(this.myHeaderGroupButton_Click);
            // 
            // myHeaderGroupButtonDeleteAll
            // 
            this.myHeaderGroupButtonDeleteAll.HeaderLocation = Minetec.Components.Toolkit.HeaderLocation.Secondary;
            this.myHeaderGroupButtonDeleteAll.Tag = "DeleteAll";
            this.myHeaderGroupButtonDeleteAll.ToolTipBody = "Supprime toutes les liaisons sur le contrôle sélectionné.";
            this.myHeaderGroupButtonDeleteAll.ToolTipStyle = Minetec.Components.Toolkit.LabelStyle.ToolTip;
            this.myHeaderGroupButtonDeleteAll.ToolTipTitle = "Supprimer tout :";
            this.myHeaderGroupButtonDeleteAll.UniqueName = "21AF15837FA4420421AF15837FA44204";
            this.myHeaderGroupButtonDeleteAll.Click += new System.EventHandler(this.myHeaderGroupButton_Click);
            // 
            // FrmGoup
            // 
            this.FrmGoup.Dock = System.Windows.Forms.DockStyle.None;
            this.FrmGoup.GroupBackStyle = Minetec.Components.Toolkit.PaletteBackStyle.ControlClient;
            this.FrmGoup.Location = new System.Drawing.Point(0, 0);
            this.FrmGoup.Name = "FrmGoup";
            // 
            // FrmGoup.Panel
            // 
            this.FrmGoup.Panel.Controls.Add(this.txt_ValueSmartDataSet);
            this.FrmGoup.Panel.Controls.Add(this.lbl_ValueSmartDataSet);
            this.FrmGoup.Panel.Controls.Add(this.myHeaderSmartData);
            this.FrmGoup.Panel.Controls.Add(this.myGroupBoxUpdateMode);
            this.FrmGoup.Panel.Controls.Add(this.Btn_Cancel);
            this.FrmGoup.Panel.Controls.Add(this.Btn_Ok);
            this.FrmGoup.Panel.Controls.Add(this.myGroupBoxFormat);
            this.FrmGoup.Panel.Controls.Add(this.Lbl_title);
            this.FrmGoup.Panel.Controls.Add(this.myHeaderGroup);
            this.FrmGoup.Size = new System.Drawing.Size(770, 550);
            this.FrmGoup.StateNormal.Border.Draw = Minetec.Components.Toolkit.InheritBool.True;
            this.FrmGoup.StateNormal.Border.DrawBorders = ((Minetec.Components.Toolkit.PaletteDrawBorders)((((Minetec.Components.Toolkit.PaletteDrawBorders.Top | Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)
                        | Minetec.Components.Toolkit.PaletteDrawBorders.Left)
                        | Minetec.Components.Toolkit.PaletteDrawBorders.Right)));
            this.FrmGoup.TabIndex = 0;
            // 
            // txt_ValueSmartDataSet
            // 
            this.txt_ValueSmartDataSet.Location = new System.Drawing.Point(537, 133);
            this.txt_ValueSmartDataSet.Multiline = true;
            this.txt_ValueSmartDataSet.Name = "txt_ValueSmartDataSet";
            this.txt_ValueSmartDataSet.ReadOnly = true;
            this.txt_ValueSmartDataSet.Size = new System.Drawing.Size(220, 121);
            this.txt_ValueSmartDataSet.TabIndex = 13;
            // 
            // lbl_ValueSmartDataSet
            // 
            // 
            // lbl_ValueSmartDataSet.Panel
            // 
            this.lbl_ValueSmartDataSet.LabelStyle = Minetec.Components.Toolkit.LabelStyle.TitleSecondary;
            this.lbl_ValueSmartDataSet.Location = new System.Drawing.Point(537, 108);
            this.lbl_ValueSmartDataSet.Name = "lbl_ValueSmartDataSet";
            this.lbl_ValueSmartDataSet.Size = new System.Drawing.Size(165, 19);
            this.lbl_ValueSmartDataSet.TabIndex = 12;
            this.lbl_ValueSmartDataSet.TabStop = false;
            this.lbl_ValueSmartDataSet.Values.Text = "Informations sur le SmartData :";
            // 
            // myHeaderSmartData
            // 
            this.myHeaderSmartData.AllowButtonSpecToolTips = true;
            this.myHeaderSmartData.HeaderStylePrimary = Minetec.Components.Toolkit.HeaderStyle.Primary;
            this.myHeaderSmartData.Location = new System.Drawing.Point(271, 36);
            this.myHeaderSmartData.Name = "myHeaderSmartData";
            this.myHeaderSmartData.Size = new System.Drawing.Size(253, 218);
            this.myHeaderSmartData.TabIndex = 11;
            this.myHeaderSmartData.ValuesPrimary.Heading = "Liaison avec SmartData :";
            this.myHeaderSmartData.ValuesSecondary.Heading = "URI : ";
            // 
            // myGroupBoxUpdateMode
            // 
            this.myGroupBoxUpdateMode.Enabled = false;
            this.myGroupBoxUpdateMode.Location = new System.Drawing.Point(529, 27);
            this.myGroupBoxUpdateMode.Name = "myGroupBoxUpdateMode";
            // 
            // myGroupBoxUpdateMode.Panel
            // 
            this.myGroupBoxUpdateMode.Panel.Controls.Add(this.Lbl_ModeMiseAJour);
            this.myGroupBoxUpdateMode.Panel.Controls.Add(this.lstUpdateBindingSource);
            this.myGroupBoxUpdateMode.Size = new System.Drawing.Size(240, 75);
            this.myGroupBoxUpdateMode.StateCommon.Back.Draw = Minetec.Components.Toolkit.InheritBool.True;
            this.myGroupBoxUpdateMode.StateCommon.Border.Draw = Minetec.Components.Toolkit.InheritBool.True;
            this.myGroupBoxUpdateMode.StateCommon.Border.DrawBorders = ((Minetec.Components.Toolkit.PaletteDrawBorders)((((Minetec.Components.Toolkit.PaletteDrawBorders.Top | Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)
                        | Minetec.Components.Toolkit.PaletteDrawBorders.Left)
                        | Minetec.Components.Toolkit.PaletteDrawBorders.Right)));
            this.myGroupBoxUpdateMode.TabIndex = 10;
            // 
            // Lbl_ModeMiseAJour
            // 
            // 
            // Lbl_ModeMiseAJour.Panel
            // 
            this.Lbl_ModeMiseAJour.LabelStyle = Minetec.Components.Toolkit.LabelStyle.TitleSecondary;
            this.Lbl_ModeMiseAJour.Location = new System.Drawing.Point(7, 8);
            this.Lbl_ModeMiseAJour.Name = "Lbl_ModeMiseAJour";
            this.Lbl_ModeMiseAJour.Size = new System.Drawing.Size(207, 19);
            this.Lbl_ModeMiseAJour.TabIndex = 8;
            this.Lbl_ModeMiseAJour.TabStop = false;
            this.Lbl_ModeMiseAJour.Values.Text = "Mode de mise à jour du SmartDataSet :";
            // 
            // Btn_Cancel
            // 
            this.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Btn_Cancel.Location = new System.Drawing.Point(670, 508);
            this.Btn_Cancel.Name = "Btn_Cancel";
            this.Btn_Cancel.Size = new System.Drawing.Size(87, 29);
            this.Btn_Cancel.TabIndex = 5;
            this.Btn_Cancel.Values.Text = "Annuler";
            // 
            // Btn_Ok
            // 
            this.Btn_Ok.Location = new System.Drawing.Point(562, 508);
            this.Btn_Ok.Name = "Btn_Ok";
            this.Btn_Ok.Size = new System.Drawing.Size(87, 29);
            this.Btn_Ok.TabIndex = 4;
            this.Btn_Ok.Values.Text = "OK";
            this.Btn_Ok.Click += new System.EventHandler(this.Btn_Ok_Click);
            // 
            // myGroupBoxFormat
            // 
            this.myGroupBoxFormat.Enabled = false;
            this.myGroupBoxFormat.GroupBackStyle = Minetec.Components.Toolkit.PaletteBackStyle.Form;
            this.myGroupBoxFormat.GroupBorderStyle = Minetec.Components.Toolkit.PaletteBorderStyle.GroupBoxClient;
            this.myGroupBoxFormat.Location = new System.Drawing.Point(271, 264);
            this.myGroupBoxFormat.Name = "myGroupBoxFormat";
            // 
            // myGroupBoxFormat.Panel
            // 
            this.myGroupBoxFormat.Panel.Controls.Add(this.Lbl_TitleFormatDH);
            this.myGroupBoxFormat.Panel.Controls.Add(this.Lbl_TitleFormatExemple);
            this.myGroupBoxFormat.Panel.Controls.Add(this.Lbl_Formattitle);
            this.myGroupBoxFormat.Panel.Controls.Add(this.Txt_NullValue);
            this.myGroupBoxFormat.Panel.Controls.Add(this.Lbl_ValeurNulle);
            this.myGroupBoxFormat.Panel.Controls.Add(this.lstFormatDateBindingSource);
            this.myGroupBoxFormat.Panel.Controls.Add(this.Txt_NbDecimales);
            this.myGroupBoxFormat.Panel.Controls.Add(this.Lbl_TitleNbDecimal);
            this.myGroupBoxFormat.Panel.Controls.Add(this.lstFormatBindingSource);
            this.myGroupBoxFormat.Panel.Controls.Add(this.minetecGroup2);
            this.myGroupBoxFormat.Size = new System.Drawing.Size(486, 238);
            this.myGroupBoxFormat.StateCommon.Border.DrawBorders = ((Minetec.Components.Toolkit.PaletteDrawBorders)((((Minetec.Components.Toolkit.PaletteDrawBorders.Top | Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)
                        | Minetec.Components.Toolkit.PaletteDrawBorders.Left)
                        | Minetec.Components.Toolkit.PaletteDrawBorders.Right)));
            this.myGroupBoxFormat.StateCommon.Border.Rounding = 4;
            this.myGroupBoxFormat.TabIndex = 3;
            // 
            // Lbl_TitleFormatDH
            // 
            // 
            // Lbl_TitleFormatDH.Panel
            // 
            this.Lbl_TitleFormatDH.LabelStyle = Minetec.Components.Toolkit.LabelStyle.NormalContol;
            this.Lbl_TitleFormatDH.Location = new System.Drawing.Point(191, 108);
            this.Lbl_TitleFormatDH.Name = "Lbl_TitleFormatDH";
            this.Lbl_TitleFormatDH.Size = new System.Drawing.Size(40, 19);
            this.Lbl_TitleFormatDH.TabIndex = 0;
            this.Lbl_TitleFormatDH.TabStop = false;
            this.Lbl_TitleFormatDH.Values.Text = "Type :";
            // 
            // Lbl_TitleFormatExemple
            // 
            // 
            // Lbl_TitleFormatExemple.Panel
            // 
            this.Lbl_TitleFormatExemple.LabelStyle = Minetec.Components.Toolkit.LabelStyle.NormalContol;
            this.Lbl_TitleFormatExemple.Location = new System.Drawing.Point(205, 9);
            this.Lbl_TitleFormatExemple.Name = "Lbl_TitleFormatExemple";
            this.Lbl_TitleFormatExemple.Size = new System.Drawing.Size(58, 19);
            this.Lbl_TitleFormatExemple.TabIndex = 5;
            this.Lbl_TitleFormatExemple.TabStop = false;
            this.Lbl_TitleFormatExemple.Values.Text = "Exemple :";
            // 
            // Lbl_Formattitle
            // 
            this.Lbl_Formattitle.Enabled = false;
            // 
            // Lbl_Formattitle.Panel
            // 
            this.Lbl_Formattitle.LabelStyle = Minetec.Components.Toolkit.LabelStyle.NormalContol;
            this.Lbl_Formattitle.Location = new System.Drawing.Point(16, 11);
            this.Lbl_Formattitle.Name = "Lbl_Formattitle";
            this.Lbl_Formattitle.Size = new System.Drawing.Size(92, 16);
            // 
            // 
            // 
            this.Lbl_Formattitle.StateNormal.ShortText.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.Lbl_Formattitle.TabIndex = 9;
            this.Lbl_Formattitle.TabStop = false;
            this.Lbl_Formattitle.Values.Text = "Type de format :";
            // 
            // Txt_NullValue
            // 
            this.Txt_NullValue.AllowButtonSpecToolTips = true;
            this.Txt_NullValue.ButtonSpecs.AddRange(new Minetec.Components.Toolkit.ButtonSpecAny[] {
            this.btn_DeleteNullValue});
            this.Txt_NullValue.Location = new System.Drawing.Point(322, 80);
            this.Txt_NullValue.Name = "Txt_NullValue";
            this.Txt_NullValue.Size = new System.Drawing.Size(135, 22);
            this.Txt_NullValue.TabIndex = 2;
            this.Txt_NullValue.Validating += new System.ComponentModel.CancelEventHandler(this.Validating_BindingManager);
            // 
            // btn_DeleteNullValue
            // 
            this.btn_DeleteNullValue.Tag = "DELETENV";
            this.btn_DeleteNullValue.ToolTipBody = "Efface la valeur actuelle.";
            this.btn_DeleteNullValue.ToolTipStyle = Minetec.Components.Toolkit.LabelStyle.ToolTip;
            this.btn_DeleteNullValue.ToolTipTitle = "Delete :";
            this.btn_DeleteNullValue.UniqueName = "0ECEB46990A648EE0ECEB46990A648EE";
            this.btn_DeleteNullValue.Click += new System.EventHandler(this.myTextBoxNullValueButtonClick);
            // 
            // Lbl_ValeurNulle
            // 
            // 
            // Lbl_ValeurNulle.Panel
            // 
            this.Lbl_ValeurNulle.LabelStyle = Minetec.Components.Toolkit.LabelStyle.NormalContol;
            this.Lbl_ValeurNulle.Location = new System.Drawing.Point(191, 83);
            this.Lbl_ValeurNulle.Name = "Lbl_ValeurNulle";
            this.Lbl_ValeurNulle.Size = new System.Drawing.Size(69, 19);
            this.Lbl_ValeurNulle.TabIndex = 2;
            this.Lbl_ValeurNulle.TabStop = false;
            this.Lbl_ValeurNulle.Values.Text = "Valeur null :";
            // 
            // lstFormatDateBindingSource
            // 
            this.lstFormatDateBindingSource.Location = new System.Drawing.Point(192, 133);
            this.lstFormatDateBindingSource.Name = "lstFormatDateBindingSource";
            this.lstFormatDateBindingSource.Size = new System.Drawing.Size(265, 85);
            this.lstFormatDateBindingSource.TabIndex = 3;
            this.lstFormatDateBindingSource.Validating += new System.ComponentModel.CancelEventHandler(this.Validating_BindingManager);
            // 
            // Txt_NbDecimales
            // 
            this.Txt_NbDecimales.AllowButtonSpecToolTips = true;
            this.Txt_NbDecimales.ButtonSpecs.AddRange(new Minetec.Components.Toolkit.ButtonSpecAny[] {
            this.Btn_NbDecimalsDown,
            this.Btn_NbDecimalsUp});
            this.Txt_NbDecimales.Location = new System.Drawing.Point(322, 105);
            this.Txt_NbDecimales.Name = "Txt_NbDecimales";
            this.Txt_NbDecimales.ReadOnly = true;
            this.Txt_NbDecimales.Size = new System.Drawing.Size(135, 22);
            this.Txt_NbDecimales.TabIndex = 2;
            this.Txt_NbDecimales.Text = "2";
            this.Txt_NbDecimales.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.Txt_NbDecimales.Validating += new System.ComponentModel.CancelEventHandler(this.Validating_BindingManager);
            // 
            // Btn_NbDecimalsDown
            // 
            this.Btn_NbDecimalsDown.Tag = "DOWN";
            this.Btn_NbDecimalsDown.ToolTipBody = "Décrémente la valeur de 1.";
            this.Btn_NbDecimalsDown.ToolTipStyle = Minetec.Components.Toolkit.LabelStyle.ToolTip;
            this.Btn_NbDecimalsDown.ToolTipTitle = "Down :";
            this.Btn_NbDecimalsDown.UniqueName = "AEBE5DB22C88489FAEBE5DB22C88489F";
            this.Btn_NbDecimalsDown.Click += new System.EventHandler(this.myTextBoxButtonClick);
            // 
            // Btn_NbDecimalsUp
            // 
            this.Btn_NbDecimalsUp.Tag = "UP";
            this.Btn_NbDecimalsUp.ToolTipBody = "Incrémente la valeur de 1.";
            this.Btn_NbDecimalsUp.ToolTipStyle = Minetec.Components.Toolkit.LabelStyle.ToolTip;
            this.Btn_NbDecimalsUp.ToolTipTitle = "Up :";
            this.Btn_NbDecimalsUp.UniqueName = "03AFFF78B56049D903AFFF78B56049D9";
            this.Btn_NbDecimalsUp.Click += new System.EventHandler(this.myTextBoxButtonClick);
            // 
            // Lbl_TitleNbDecimal
            // 
            // 
            // Lbl_TitleNbDecimal.Panel
            // 
            this.Lbl_TitleNbDecimal.LabelStyle = Minetec.Components.Toolkit.LabelStyle.NormalContol;
            this.Lbl_TitleNbDecimal.Location = new System.Drawing.Point(192, 108);
            this.Lbl_TitleNbDecimal.Name = "Lbl_TitleNbDecimal";
            this.Lbl_TitleNbDecimal.Size = new System.Drawing.Size(125, 19);
            this.Lbl_TitleNbDecimal.TabIndex = 6;
            this.Lbl_TitleNbDecimal.TabStop = false;
            this.Lbl_TitleNbDecimal.Values.Text = "Nombre de décimales :";
            // 
            // minetecGroup2
            // 
            this.minetecGroup2.GroupBackStyle = Minetec.Components.Toolkit.PaletteBackStyle.Form;
            this.minetecGroup2.GroupBorderStyle = Minetec.Components.Toolkit.PaletteBorderStyle.GroupBoxClient;
            this.minetecGroup2.Location = new System.Drawing.Point(191, 17);
            this.minetecGroup2.Name = "minetecGroup2";
            // 
            // minetecGroup2.Panel
            // 
            this.minetecGroup2.Panel.Controls.Add(this.Txt_FormatExemple);
            this.minetecGroup2.Size = new System.Drawing.Size(280, 57);
            this.minetecGroup2.StateCommon.Border.DrawBorders = ((Minetec.Components.Toolkit.PaletteDrawBorders)((((Minetec.Components.Toolkit.PaletteDrawBorders.Top | Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)
                        | Minetec.Components.Toolkit.PaletteDrawBorders.Left)
                        | Minetec.Components.Toolkit.PaletteDrawBorders.Right)));
            this.minetecGroup2.StateCommon.Border.Rounding = 4;
            this.minetecGroup2.TabIndex = 7;
            // 
            // Txt_FormatExemple
            // 
            this.Txt_FormatExemple.Enabled = false;
            this.Txt_FormatExemple.Location = new System.Drawing.Point(12, 15);
            this.Txt_FormatExemple.Name = "Txt_FormatExemple";
            this.Txt_FormatExemple.ReadOnly = true;
            this.Txt_FormatExemple.Size = new System.Drawing.Size(251, 22);
            this.Txt_FormatExemple.TabIndex = 0;
            this.Txt_FormatExemple.Text = "-1234.5";
            this.Txt_FormatExemple.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Lbl_title
            // 
            // 
            // Lbl_title.Panel
            // 
            this.Lbl_title.LabelStyle = Minetec.Components.Toolkit.LabelStyle.TitleSecondary;
            this.Lbl_title.Location = new System.Drawing.Point(12, 11);
            this.Lbl_title.Name = "Lbl_title";
            this.Lbl_title.Size = new System.Drawing.Size(404, 19);
            this.Lbl_title.TabIndex = 0;
            this.Lbl_title.TabStop = false;
            this.Lbl_title.Values.Text = "Liez les propriétés d\'un contrôle à un SmartData et mettez en forme le résultat.";
            // 
            // PropertyContextMenu
            // 
            this.PropertyContextMenu.Items.AddRange(new Minetec.Components.Toolkit.MinetecContextMenuItemBase[] {
            this.minetecContextMenuHeading1,
            this.minetecContextMenuItems1});
            this.PropertyContextMenu.Opening += new System.ComponentModel.CancelEventHandler(this.PropertyContextMenu_Opening);
            // 
            // PropertyContextMenu.Tracking
            // 
            // 
            // minetecContextMenuHeading1
            // 
            this.minetecContextMenuHeading1.ExtraText = "";
            this.minetecContextMenuHeading1.Text = "Propriété :";
            // 
            // minetecContextMenuItems1
            // 
            this.minetecContextMenuItems1.Items.AddRange(new Minetec.Components.Toolkit.MinetecContextMenuItemBase[] {
            this.minetecContextMenuItem2,
            this.minetecContextMenuSeparator1,
            this.minetecContextMenuItem3});
            this.minetecContextMenuItems1.StandardStyle = false;
            // 
            // minetecContextMenuItem2
            // 
            this.minetecContextMenuItem2.ExtraText = "Supprime la liaison sur la propriété sélectionnée.";
            this.minetecContextMenuItem2.Text = "Supprimer";
            this.minetecContextMenuItem2.Click += new System.EventHandler(this.minetecContextMenuItem2_Click);
            // 
            // minetecContextMenuItem3
            // 
            this.minetecContextMenuItem3.ExtraText = "Supprime toutes les liaisons sur le contrôle sélectionné.";
            this.minetecContextMenuItem3.Text = "Supprimer tout";
            this.minetecContextMenuItem3.Click += new System.EventHandler(this.minetecContextMenuItem3_Click);
            // 
            // UiSmartDataSetBindingSetupForm
            // 
            this.AcceptButton = this.Btn_Ok;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.Btn_Cancel;
            this.ClientSize = new System.Drawing.Size(770, 550);
            this.Controls.Add(this.FrmGoup);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UiSmartDataSetBindingSetupForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Mise en forme et liaison avancée";
            this.Load += new System.EventHandler(this.UiSmartDataSetBindingSetupForm_Load);
            this.myHeaderGroup.Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.myHeaderGroup)).EndInit();
            this.myHeaderGroup.ResumeLayout(false);
            this.FrmGoup.Panel.ResumeLayout(false);
            this.FrmGoup.Panel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.FrmGoup)).EndInit();
            this.FrmGoup.ResumeLayout(false);
            this.myHeaderSmartData.Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.myHeaderSmartData)).EndInit();
            this.myHeaderSmartData.ResumeLayout(false);
            this.myGroupBoxUpdateMode.Panel.ResumeLayout(false);
            this.myGroupBoxUpdateMode.Panel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.myGroupBoxUpdateMode)).EndInit();
            this.myGroupBoxUpdateMode.ResumeLayout(false);
            this.myGroupBoxFormat.Panel.ResumeLayout(false);
            this.myGroupBoxFormat.Panel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.myGroupBoxFormat)).EndInit();
            this.myGroupBoxFormat.ResumeLayout(false);
            this.minetecGroup2.Panel.ResumeLayout(false);
            this.minetecGroup2.Panel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.minetecGroup2)).EndInit();
            this.minetecGroup2.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private Minetec.Components.Toolkit.MinetecTextBox Txt_NbDecimales;
        private Minetec.Components.Toolkit.MinetecButton Btn_Cancel;
        private Minetec.Components.Toolkit.MinetecButton Btn_Ok;
        private Minetec.Components.Toolkit.MinetecListBox lstFormatDateBindingSource;
        private Minetec.Components.Toolkit.MinetecTextBox Txt_NullValue;
        private Minetec.Components.Toolkit.MinetecGroup myGroupBoxUpdateMode;
        private Minetec.Components.Toolkit.MinetecGroup myGroupBoxFormat;
        private Minetec.Components.Toolkit.MinetecComboBox lstUpdateBindingSource;
        private Minetec.Components.Toolkit.MinetecListBox lstFormatBindingSource;
        private System.Windows.Forms.TreeView myTreeViewProperty;
        private Minetec.Components.Toolkit.MinetecHeaderGroup myHeaderGroup;
        private Minetec.Components.Toolkit.MinetecHeaderGroup myHeaderSmartData;
        private Minetec.Components.Toolkit.MinetecTextBox txt_ValueSmartDataSet;
        private Minetec.Components.Toolkit.MinetecLabel lbl_ValueSmartDataSet;
        private System.Windows.Forms.ImageList lstImages;
        private Minetec.Components.Toolkit.ButtonSpecHeaderGroup myHeaderGroupButtonExpand;
        private Minetec.Components.Toolkit.ButtonSpecHeaderGroup myHeaderGroupButtonCollapse;
        private Minetec.Components.Toolkit.ButtonSpecHeaderGroup myHeaderGroupButtonDelete;
        private Minetec.Components.Toolkit.ButtonSpecHeaderGroup myHeaderGroupButtonDeleteAll;
        private Minetec.Components.Toolkit.ButtonSpecAny Btn_NbDecimalsUp;
        private Minetec.Components.Toolkit.ButtonSpecAny Btn_NbDecimalsDown;
        private Minetec.Components.Toolkit.ButtonSpecAny btn_DeleteNullValue;
        private Minetec.Components.Toolkit.MinetecGroup FrmGoup;
        private Minetec.Components.Toolkit.MinetecLabel Lbl_title;
        private Minetec.Components.Toolkit.MinetecLabel Lbl_TitleNbDecimal;
        private Minetec.Components.Toolkit.MinetecLabel Lbl_Formattitle;
        private Minetec.Components.Toolkit.MinetecLabel Lbl_TitleFormatExemple;
        private Minetec.Components.Toolkit.MinetecLabel Lbl_ModeMiseAJour;
        private Minetec.Components.Toolkit.MinetecTextBox Txt_FormatExemple;
        private Minetec.Components.Toolkit.MinetecLabel Lbl_ValeurNulle;
        private Minetec.Components.Toolkit.MinetecGroup minetecGroup2;
        private Minetec.Components.Toolkit.MinetecLabel Lbl_TitleFormatDH;

        private Minetec.Components.Toolkit.MinetecContextMenu PropertyContextMenu;
        private Minetec.Components.Toolkit.MinetecContextMenuHeading minetecContextMenuHeading1;
        private Minetec.Components.Toolkit.MinetecContextMenuItems minetecContextMenuItems1;
        private Minetec.Components.Toolkit.MinetecContextMenuItem minetecContextMenuItem2;
        private Minetec.Components.Toolkit.MinetecContextMenuSeparator minetecContextMenuSeparator1;
        private Minetec.Components.Toolkit.MinetecContextMenuItem minetecContextMenuItem3;
    }
}
