Partial Class Echafaudage2
   Inherits Minetec.Components.Toolkit.MinetecForm
   Implements IFormBusiness
   
   '''<summary>
   ''' Method to initialize the designer components.
   '''</summary>
   '''<remarks>Do not edit this method in any way shape or form.</remarks>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Echafaudage2))
        Me.smartDataSetBindingSource1 = New Minetec.Components.SmartDataSetBindingSource(Me.components)
        Me.panel2 = New Minetec.Components.Panel
        Me.button3 = New Minetec.Components.Button
        Me.BtnCancel = New Minetec.Components.Button
        Me.button1 = New Minetec.Components.Button
        Me.BtnOk = New Minetec.Components.Button
        Me.button2 = New Minetec.Components.Button
        Me.navigator1 = New Minetec.Components.Navigator
        Me.minetecPage1 = New Minetec.Components.NavigatorControl.MinetecPage
        Me.checkBox6 = New Minetec.Components.CheckBox
        Me.label67 = New Minetec.Components.Label
        Me.button4 = New Minetec.Components.Button
        Me.groupBox10 = New Minetec.Components.GroupBox
        Me.label69 = New Minetec.Components.Label
        Me.label68 = New Minetec.Components.Label
        Me.textBox3 = New Minetec.Components.TextBox
        Me.label63 = New Minetec.Components.Label
        Me.label13 = New Minetec.Components.Label
        Me.label22 = New Minetec.Components.Label
        Me.label15 = New Minetec.Components.Label
        Me.textBox4 = New Minetec.Components.TextBox
        Me.label21 = New Minetec.Components.Label
        Me.label25 = New Minetec.Components.Label
        Me.label14 = New Minetec.Components.Label
        Me.label16 = New Minetec.Components.Label
        Me.textBox6 = New Minetec.Components.TextBox
        Me.textBox5 = New Minetec.Components.TextBox
        Me.label20 = New Minetec.Components.Label
        Me.textBox8 = New Minetec.Components.TextBox
        Me.textBox7 = New Minetec.Components.TextBox
        Me.label19 = New Minetec.Components.Label
        Me.label26 = New Minetec.Components.Label
        Me.label58 = New Minetec.Components.Label
        Me.groupBox3 = New Minetec.Components.GroupBox
        Me.pictureBox4 = New Minetec.Components.PictureBox
        Me.pictureBox6 = New Minetec.Components.PictureBox
        Me.radioButton4 = New Minetec.Components.RadioButton
        Me.pictureBox7 = New Minetec.Components.PictureBox
        Me.radioButton5 = New Minetec.Components.RadioButton
        Me.radioButton6 = New Minetec.Components.RadioButton
        Me.label57 = New Minetec.Components.Label
        Me.minetecPage2 = New Minetec.Components.NavigatorControl.MinetecPage
        Me.label60 = New Minetec.Components.Label
        Me.label65 = New Minetec.Components.Label
        Me.comboBox10 = New Minetec.Components.ComboBox
        Me.groupBox9 = New Minetec.Components.GroupBox
        Me.radioButton14 = New Minetec.Components.RadioButton
        Me.radioButton15 = New Minetec.Components.RadioButton
        Me.radioButton16 = New Minetec.Components.RadioButton
        Me.checkBox3 = New Minetec.Components.CheckBox
        Me.label52 = New Minetec.Components.Label
        Me.label54 = New Minetec.Components.Label
        Me.label53 = New Minetec.Components.Label
        Me.comboBox8 = New Minetec.Components.ComboBox
        Me.comboBox9 = New Minetec.Components.ComboBox
        Me.groupBox8 = New Minetec.Components.GroupBox
        Me.comboBox11 = New Minetec.Components.ComboBox
        Me.label55 = New Minetec.Components.Label
        Me.label64 = New Minetec.Components.Label
        Me.label11 = New Minetec.Components.Label
        Me.label59 = New Minetec.Components.Label
        Me.label56 = New Minetec.Components.Label
        Me.label44 = New Minetec.Components.Label
        Me.label12 = New Minetec.Components.Label
        Me.label66 = New Minetec.Components.Label
        Me.label62 = New Minetec.Components.Label
        Me.label61 = New Minetec.Components.Label
        Me.label45 = New Minetec.Components.Label
        Me.label46 = New Minetec.Components.Label
        Me.comboBox2 = New Minetec.Components.ComboBox
        Me.comboBox3 = New Minetec.Components.ComboBox
        Me.comboBox4 = New Minetec.Components.ComboBox
        Me.label47 = New Minetec.Components.Label
        Me.comboBox5 = New Minetec.Components.ComboBox
        Me.comboBox6 = New Minetec.Components.ComboBox
        Me.label48 = New Minetec.Components.Label
        Me.label49 = New Minetec.Components.Label
        Me.label50 = New Minetec.Components.Label
        Me.comboBox7 = New Minetec.Components.ComboBox
        Me.label51 = New Minetec.Components.Label
        Me.minetecPage3 = New Minetec.Components.NavigatorControl.MinetecPage
        Me.groupBox11 = New Minetec.Components.GroupBox
        Me.label30 = New Minetec.Components.Label
        Me.label29 = New Minetec.Components.Label
        Me.groupBox5 = New Minetec.Components.GroupBox
        Me.label32 = New Minetec.Components.Label
        Me.SourceMailles = New Minetec.Components.SmartBindingSource
        Me.SourceNiveaux = New Minetec.Components.SmartBindingSource
        Me.SourceTravees = New Minetec.Components.SmartBindingSource
        Me.label33 = New Minetec.Components.Label
        Me.checkBox4 = New Minetec.Components.CheckBox
        Me.groupBox4 = New Minetec.Components.GroupBox
        Me.NavigateurNiveaux = New Minetec.Components.BindingNavigator
        Me.bindingNavigatorAddNewItem1 = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorCountItem1 = New System.Windows.Forms.ToolStripLabel
        Me.bindingNavigatorDeleteItem1 = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorMoveFirstItem1 = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorMovePreviousItem1 = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.bindingNavigatorPositionItem1 = New System.Windows.Forms.ToolStripTextBox
        Me.bindingNavigatorSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.bindingNavigatorMoveNextItem1 = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorMoveLastItem1 = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.toolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.check_Dernier_Niveau = New Minetec.Components.CheckBox
        Me.combo_Console = New Minetec.Components.ComboBox
        Me.label27 = New Minetec.Components.Label
        Me.textBox_Niveau = New Minetec.Components.TextBox
        Me.label28 = New Minetec.Components.Label
        Me.groupBox1 = New Minetec.Components.GroupBox
        Me.NavigateurTravee = New Minetec.Components.BindingNavigator
        Me.bindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.bindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.bindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.bindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.bindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.bindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorDuplicateItem = New System.Windows.Forms.ToolStripButton
        Me.toolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.checkBox5 = New Minetec.Components.CheckBox
        Me.checkBox1 = New Minetec.Components.CheckBox
        Me.textBox1 = New Minetec.Components.TextBox
        Me.combo_Long_travee = New Minetec.Components.ComboBox
        Me.label18 = New Minetec.Components.Label
        Me.label17 = New Minetec.Components.Label
        Me.pictureBox5 = New Minetec.Components.PictureBox
        Me.label24 = New Minetec.Components.Label
        Me.groupBox2 = New Minetec.Components.GroupBox
        Me.pictureBox3 = New Minetec.Components.PictureBox
        Me.pictureBox1 = New Minetec.Components.PictureBox
        Me.radioButton3 = New Minetec.Components.RadioButton
        Me.pictureBox2 = New Minetec.Components.PictureBox
        Me.radioButton2 = New Minetec.Components.RadioButton
        Me.radioButton1 = New Minetec.Components.RadioButton
        Me.label23 = New Minetec.Components.Label
        Me.label1 = New Minetec.Components.Label
        Me.label7 = New Minetec.Components.Label
        Me.textBox_NB_NIVEAUX = New Minetec.Components.TextBox
        Me.label8 = New Minetec.Components.Label
        Me.label5 = New Minetec.Components.Label
        Me.label2 = New Minetec.Components.Label
        Me.H1 = New Minetec.Components.TextBox
        Me.label9 = New Minetec.Components.Label
        Me.label4 = New Minetec.Components.Label
        Me.label3 = New Minetec.Components.Label
        Me.label10 = New Minetec.Components.Label
        Me.textBox_NB_TRAVEES = New Minetec.Components.TextBox
        Me.H3 = New Minetec.Components.TextBox
        Me.L1 = New Minetec.Components.TextBox
        Me.label6 = New Minetec.Components.Label
        Me.H2 = New Minetec.Components.TextBox
        Me.L2 = New Minetec.Components.TextBox
        Me.label34 = New Minetec.Components.Label
        Me.label35 = New Minetec.Components.Label
        Me.label36 = New Minetec.Components.Label
        Me.pictureBox11 = New Minetec.Components.PictureBox
        Me.groupBox6 = New Minetec.Components.GroupBox
        Me.radioButton7 = New Minetec.Components.RadioButton
        Me.radioButton8 = New Minetec.Components.RadioButton
        Me.radioButton9 = New Minetec.Components.RadioButton
        Me.combo_Garde_Corps = New Minetec.Components.ComboBox
        Me.combo_Plinthe = New Minetec.Components.ComboBox
        Me.checkBox2 = New Minetec.Components.CheckBox
        Me.combo_Modele = New Minetec.Components.ComboBox
        Me.label37 = New Minetec.Components.Label
        Me.label38 = New Minetec.Components.Label
        Me.label39 = New Minetec.Components.Label
        Me.comboBox1 = New Minetec.Components.ComboBox
        Me.combo_acces = New Minetec.Components.ComboBox
        Me.combo_Plancher = New Minetec.Components.ComboBox
        Me.combo_ancrage = New Minetec.Components.ComboBox
        Me.combo_Largeur = New Minetec.Components.ComboBox
        Me.label40 = New Minetec.Components.Label
        Me.label41 = New Minetec.Components.Label
        Me.label42 = New Minetec.Components.Label
        Me.groupBox7 = New Minetec.Components.GroupBox
        Me.radioButton10 = New Minetec.Components.RadioButton
        Me.Opt_GC = New Minetec.Components.RadioButton
        Me.Opt_Lisse = New Minetec.Components.RadioButton
        Me.combo_Depart = New Minetec.Components.ComboBox
        Me.label43 = New Minetec.Components.Label
        Me.webBrowser1 = New Minetec.Components.WebBrowser
        Me.smartDataSetBindingSource2 = New Minetec.Components.SmartDataSetBindingSource(Me.components)
        Me.toolTipConfig = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel2.SuspendLayout()
        CType(Me.navigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navigator1.SuspendLayout()
        CType(Me.minetecPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.minetecPage1.SuspendLayout()
        Me.groupBox10.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        CType(Me.pictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.minetecPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.minetecPage2.SuspendLayout()
        CType(Me.comboBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox9.SuspendLayout()
        CType(Me.comboBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox8.SuspendLayout()
        CType(Me.comboBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.minetecPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.minetecPage3.SuspendLayout()
        Me.groupBox11.SuspendLayout()
        Me.groupBox5.SuspendLayout()
        CType(Me.SourceMailles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SourceNiveaux, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SourceTravees, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox4.SuspendLayout()
        CType(Me.NavigateurNiveaux, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NavigateurNiveaux.SuspendLayout()
        CType(Me.combo_Console, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        CType(Me.NavigateurTravee, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NavigateurTravee.SuspendLayout()
        CType(Me.combo_Long_travee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox2.SuspendLayout()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox6.SuspendLayout()
        CType(Me.combo_Garde_Corps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.combo_Plinthe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.combo_Modele, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.combo_acces, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.combo_Plancher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.combo_ancrage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.combo_Largeur, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox7.SuspendLayout()
        CType(Me.combo_Depart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'smartDataSetBindingSource1
        '
        Me.smartDataSetBindingSource1.SmartDatasetFileLoad = True
        Me.smartDataSetBindingSource1.SmartDataSetSource = "Echafaudage.xsds"
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.button3)
        Me.panel2.Controls.Add(Me.BtnCancel)
        Me.panel2.Controls.Add(Me.button1)
        Me.panel2.Controls.Add(Me.BtnOk)
        Me.panel2.Controls.Add(Me.button2)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel2.Location = New System.Drawing.Point(0, 664)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(1264, 35)
        Me.panel2.StateCommon.Color1 = System.Drawing.Color.Silver
        Me.panel2.StateCommon.Color2 = System.Drawing.Color.LightGray
        Me.panel2.StateCommon.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.RoundedFixedVertical
        Me.panel2.TabIndex = 2
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button3.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
        Me.button3.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.button3.Enabled = False
        Me.button3.Location = New System.Drawing.Point(1074, 3)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(108, 32)
        Me.button3.StateCommon.Back.Image = CType(resources.GetObject("button3.StateCommon.Back.Image"), System.Drawing.Image)
        Me.button3.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.button3.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OalDesignerOutline
        Me.button3.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.button3.StateCommon.Border.Rounding = 5
        Me.button3.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.button3.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button3.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.button3.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TopToBottom025Or13
        Me.button3.TabIndex = 1
        Me.toolTipConfig.SetToolTip(Me.button3, "création du plan de l'échafaudage ainsi que le devis de la configuration de l'écha" & _
                "faudage ")
        Me.button3.Values.Text = "Liste du matériel"
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(1189, 3)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(71, 32)
        Me.BtnCancel.StateCommon.Back.Image = CType(resources.GetObject("BtnCancel.StateCommon.Back.Image"), System.Drawing.Image)
        Me.BtnCancel.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OalDesignerOutline
        Me.BtnCancel.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnCancel.StateCommon.Border.Rounding = 5
        Me.BtnCancel.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.BtnCancel.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TopToBottom025Or13
        Me.BtnCancel.TabIndex = 2
        Me.BtnCancel.Values.Text = "Annuler"
        AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
        Me.button1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.button1.Enabled = False
        Me.button1.Location = New System.Drawing.Point(736, 3)
        Me.button1.Name = "button1"
        Me.button1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.button1.Size = New System.Drawing.Size(55, 32)
        Me.button1.StateCommon.Back.Image = CType(resources.GetObject("button1.StateCommon.Back.Image"), System.Drawing.Image)
        Me.button1.StateCommon.Border.Color1 = System.Drawing.Color.Gray
        Me.button1.StateCommon.Border.Color2 = System.Drawing.Color.Gray
        Me.button1.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OalDesignerOutline
        Me.button1.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.button1.StateCommon.Border.Rounding = 5
        Me.button1.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.button1.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button1.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.button1.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TopToBottom025Or13
        Me.button1.TabIndex = 71
        Me.button1.Values.Text = "Plan"
        Me.button1.Visible = False
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
        Me.BtnOk.Location = New System.Drawing.Point(607, 3)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(71, 32)
        Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"), System.Drawing.Image)
        Me.BtnOk.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OalDesignerOutline
        Me.BtnOk.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnOk.StateCommon.Border.Rounding = 5
        Me.BtnOk.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.BtnOk.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TopToBottom025Or13
        Me.BtnOk.TabIndex = 2
        Me.BtnOk.Values.Text = "Valider"
        Me.BtnOk.Visible = False
        AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
        Me.button2.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.button2.Location = New System.Drawing.Point(890, 3)
        Me.button2.Name = "button2"
        Me.button2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.button2.Size = New System.Drawing.Size(178, 32)
        Me.button2.StateCommon.Back.Image = CType(resources.GetObject("button2.StateCommon.Back.Image"), System.Drawing.Image)
        Me.button2.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.button2.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OalDesignerOutline
        Me.button2.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.button2.StateCommon.Border.Rounding = 5
        Me.button2.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.button2.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button2.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.button2.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TopToBottom025Or13
        Me.button2.TabIndex = 0
        Me.toolTipConfig.SetToolTip(Me.button2, "Intégration des modifications apportées à la structure dans la fenêtre 3D ")
        Me.button2.Values.Image = CType(resources.GetObject("button2.Values.Image"), System.Drawing.Image)
        Me.button2.Values.Text = "Lancer la construction 3D"
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'navigator1
        '
        Me.navigator1.Bar.ItemSizing = Minetec.Components.NavigatorControl.BarItemSizing.Fill
        Me.navigator1.Bar.TabBorderStyle = Minetec.Components.Toolkit.TabBorderStyle.RoundedSmall
        Me.navigator1.Button.ButtonDisplayLogic = Minetec.Components.NavigatorControl.ButtonDisplayLogic.None
        Me.navigator1.Button.CloseButtonDisplay = Minetec.Components.NavigatorControl.ButtonDisplay.Hide
        Me.navigator1.Location = New System.Drawing.Point(0, 0)
        Me.navigator1.Name = "navigator1"
        Me.navigator1.PageBackStyle = Minetec.Components.Toolkit.PaletteBackStyle.PanelCustom1
        Me.navigator1.Pages.AddRange(New Minetec.Components.NavigatorControl.MinetecPage() {Me.minetecPage1, Me.minetecPage2, Me.minetecPage3})
        Me.navigator1.SelectedIndex = 2
        Me.navigator1.Size = New System.Drawing.Size(431, 665)
        Me.navigator1.StateCommon.BorderEdge.Color1 = System.Drawing.Color.Gray
        Me.navigator1.StateCommon.Page.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.navigator1.StateCommon.Page.Color2 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.navigator1.StateCommon.Panel.Color1 = System.Drawing.Color.Silver
        Me.navigator1.StateCommon.Tab.Back.Color1 = System.Drawing.Color.Silver
        Me.navigator1.StateCommon.Tab.Border.Color1 = System.Drawing.Color.DimGray
        Me.navigator1.StateCommon.Tab.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.navigator1.StateNormal.BorderEdge.Color1 = System.Drawing.Color.DarkGray
        Me.navigator1.StateNormal.HeaderGroup.Back.Color1 = System.Drawing.Color.DarkGray
        Me.navigator1.StateNormal.HeaderGroup.Border.Color1 = System.Drawing.Color.DimGray
        Me.navigator1.StateNormal.HeaderGroup.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.navigator1.StateNormal.HeaderGroup.HeaderBar.Back.Color1 = System.Drawing.Color.Silver
        Me.navigator1.StateNormal.HeaderGroup.HeaderBar.Border.Color1 = System.Drawing.Color.DimGray
        Me.navigator1.StateNormal.HeaderGroup.HeaderBar.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.navigator1.StateNormal.Tab.Back.Color1 = System.Drawing.Color.Silver
        Me.navigator1.StateNormal.Tab.Border.Color1 = System.Drawing.Color.DimGray
        Me.navigator1.StateNormal.Tab.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.navigator1.TabIndex = 2
        Me.navigator1.Text = "navigator1"
        '
        'minetecPage1
        '
        Me.minetecPage1.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.minetecPage1.Controls.Add(Me.checkBox6)
        Me.minetecPage1.Controls.Add(Me.label67)
        Me.minetecPage1.Controls.Add(Me.button4)
        Me.minetecPage1.Controls.Add(Me.groupBox10)
        Me.minetecPage1.Controls.Add(Me.label58)
        Me.minetecPage1.Controls.Add(Me.groupBox3)
        Me.minetecPage1.Controls.Add(Me.label57)
        Me.minetecPage1.Cursor = System.Windows.Forms.Cursors.Default
        Me.minetecPage1.Flags = 65534
        Me.minetecPage1.LastVisibleSet = True
        Me.minetecPage1.MinimumSize = New System.Drawing.Size(50, 50)
        Me.minetecPage1.Name = "minetecPage1"
        Me.minetecPage1.Size = New System.Drawing.Size(429, 636)
        Me.minetecPage1.StateCommon.BorderEdge.Color1 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.minetecPage1.StateCommon.Page.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.minetecPage1.StateCommon.Page.Color2 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.minetecPage1.StateCommon.Page.ColorAlign = Minetec.Components.Toolkit.PaletteRectangleAlign.Far
        Me.minetecPage1.StateCommon.Panel.Color1 = System.Drawing.Color.Transparent
        Me.minetecPage1.StateCommon.Separator.Border.Color1 = System.Drawing.Color.DarkRed
        Me.minetecPage1.StateCommon.Separator.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.minetecPage1.StateCommon.Tab.Back.Color1 = System.Drawing.Color.Silver
        Me.minetecPage1.StateCommon.Tab.Back.Color2 = System.Drawing.Color.LightGray
        Me.minetecPage1.StateCommon.Tab.Border.Color1 = System.Drawing.Color.Gray
        Me.minetecPage1.StateCommon.Tab.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.minetecPage1.StateCommon.Tab.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minetecPage1.StateCommon.Tab.Content.ShortText.Color1 = System.Drawing.Color.Black
        Me.minetecPage1.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font("Tw Cen MT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minetecPage1.Text = "Dimension façade"
        Me.minetecPage1.ToolTipTitle = "Page ToolTip"
        Me.minetecPage1.UniqueName = "336BE639468040E8336BE639468040E8"
        '
        'checkBox6
        '
        Me.checkBox6.Location = New System.Drawing.Point(16, 615)
        Me.checkBox6.Name = "checkBox6"
        Me.checkBox6.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.checkBox6.Size = New System.Drawing.Size(175, 20)
        Me.checkBox6.SmartBindings = CType(resources.GetObject("checkBox6.SmartBindings"), Minetec.Components.SmartBindings)
        Me.checkBox6.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.checkBox6.TabIndex = 60
        Me.toolTipConfig.SetToolTip(Me.checkBox6, "bouton d'activation de l'affichage de la façade dans la fenêtre 3D")
        Me.checkBox6.Values.Text = "Afficher les murs dans la 3D"
        '
        'label67
        '
        Me.label67.Location = New System.Drawing.Point(135, 594)
        Me.label67.Name = "label67"
        Me.label67.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label67.Size = New System.Drawing.Size(33, 20)
        Me.label67.SmartBindings = CType(resources.GetObject("label67.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label67.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label67.TabIndex = 59
        Me.label67.Values.Text = "0.00"
        '
        'button4
        '
        Me.button4.Location = New System.Drawing.Point(234, 590)
        Me.button4.Name = "button4"
        Me.button4.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.button4.Size = New System.Drawing.Size(170, 25)
        Me.button4.StateCommon.Back.Image = CType(resources.GetObject("button4.StateCommon.Back.Image"), System.Drawing.Image)
        Me.button4.StateCommon.Border.Color1 = System.Drawing.Color.Gray
        Me.button4.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.button4.StateCommon.Border.Rounding = 10
        Me.button4.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.button4.StateCommon.Content.ShortText.Color2 = System.Drawing.Color.Transparent
        Me.button4.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button4.TabIndex = 1
        Me.toolTipConfig.SetToolTip(Me.button4, "Confirmer les informations concernant le chantier")
        Me.button4.Values.Image = CType(resources.GetObject("button4.Values.Image"), System.Drawing.Image)
        Me.button4.Values.Text = "Valider dimensions façade"
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'groupBox10
        '
        Me.groupBox10.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.groupBox10.Controls.Add(Me.label69)
        Me.groupBox10.Controls.Add(Me.label68)
        Me.groupBox10.Controls.Add(Me.textBox3)
        Me.groupBox10.Controls.Add(Me.label63)
        Me.groupBox10.Controls.Add(Me.label13)
        Me.groupBox10.Controls.Add(Me.label22)
        Me.groupBox10.Controls.Add(Me.label15)
        Me.groupBox10.Controls.Add(Me.textBox4)
        Me.groupBox10.Controls.Add(Me.label21)
        Me.groupBox10.Controls.Add(Me.label25)
        Me.groupBox10.Controls.Add(Me.label14)
        Me.groupBox10.Controls.Add(Me.label16)
        Me.groupBox10.Controls.Add(Me.textBox6)
        Me.groupBox10.Controls.Add(Me.textBox5)
        Me.groupBox10.Controls.Add(Me.label20)
        Me.groupBox10.Controls.Add(Me.textBox8)
        Me.groupBox10.Controls.Add(Me.textBox7)
        Me.groupBox10.Controls.Add(Me.label19)
        Me.groupBox10.Controls.Add(Me.label26)
        Me.groupBox10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox10.ForeColor = System.Drawing.Color.DarkRed
        Me.groupBox10.Location = New System.Drawing.Point(3, 472)
        Me.groupBox10.Name = "groupBox10"
        Me.groupBox10.Size = New System.Drawing.Size(423, 109)
        Me.groupBox10.TabIndex = 2
        Me.groupBox10.TabStop = False
        Me.groupBox10.Text = "Saisie des informations de la façade"
        '
        'label69
        '
        Me.label69.Location = New System.Drawing.Point(297, 51)
        Me.label69.Name = "label69"
        Me.label69.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label69.Size = New System.Drawing.Size(111, 20)
        Me.label69.SmartBindings = CType(resources.GetObject("label69.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label69.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label69.TabIndex = 63
        Me.label69.Values.Text = "Haut. Maxi. < 24m"
        '
        'label68
        '
        Me.label68.Location = New System.Drawing.Point(297, 23)
        Me.label68.Name = "label68"
        Me.label68.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label68.Size = New System.Drawing.Size(112, 20)
        Me.label68.SmartBindings = CType(resources.GetObject("label68.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label68.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label68.TabIndex = 62
        Me.label68.Values.Text = "Long. Maxi. < 30m"
        '
        'textBox3
        '
        Me.textBox3.Location = New System.Drawing.Point(231, 77)
        Me.textBox3.Name = "textBox3"
        Me.textBox3.Size = New System.Drawing.Size(186, 20)
        Me.textBox3.SmartBindings = CType(resources.GetObject("textBox3.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox3.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox3.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.textBox3.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.textBox3.TabIndex = 5
        '
        'label63
        '
        Me.label63.Location = New System.Drawing.Point(124, 80)
        Me.label63.Name = "label63"
        Me.label63.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label63.Size = New System.Drawing.Size(109, 20)
        Me.label63.TabIndex = 61
        Me.label63.Values.Text = "Désignation libre :"
        '
        'label13
        '
        Me.label13.Location = New System.Drawing.Point(6, 51)
        Me.label13.Name = "label13"
        Me.label13.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label13.Size = New System.Drawing.Size(26, 20)
        Me.label13.SmartBindings = CType(resources.GetObject("label13.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label13.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label13.TabIndex = 49
        Me.label13.Values.Text = "H1"
        '
        'label22
        '
        Me.label22.Location = New System.Drawing.Point(6, 19)
        Me.label22.Name = "label22"
        Me.label22.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label22.Size = New System.Drawing.Size(23, 20)
        Me.label22.SmartBindings = CType(resources.GetObject("label22.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label22.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label22.TabIndex = 52
        Me.label22.Values.Text = "L1"
        '
        'label15
        '
        Me.label15.Location = New System.Drawing.Point(99, 80)
        Me.label15.Name = "label15"
        Me.label15.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label15.Size = New System.Drawing.Size(21, 20)
        Me.label15.SmartBindings = CType(resources.GetObject("label15.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label15.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label15.TabIndex = 58
        Me.label15.Values.Text = "m"
        '
        'textBox4
        '
        Me.textBox4.Location = New System.Drawing.Point(37, 78)
        Me.textBox4.Name = "textBox4"
        Me.textBox4.Size = New System.Drawing.Size(57, 20)
        Me.textBox4.SmartBindings = CType(resources.GetObject("textBox4.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox4.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox4.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.textBox4.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.textBox4.TabIndex = 4
        Me.textBox4.Text = "0"
        Me.textBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.toolTipConfig.SetToolTip(Me.textBox4, "Effectuer un double clic avant de renseigner la hauteur à saisir")
        AddHandler Me.textBox4.TextChanged, AddressOf Me.Controle_Hauteur
        '
        'label21
        '
        Me.label21.Location = New System.Drawing.Point(99, 21)
        Me.label21.Name = "label21"
        Me.label21.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label21.Size = New System.Drawing.Size(21, 20)
        Me.label21.SmartBindings = CType(resources.GetObject("label21.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label21.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label21.TabIndex = 59
        Me.label21.Values.Text = "m"
        '
        'label25
        '
        Me.label25.Location = New System.Drawing.Point(6, 80)
        Me.label25.Name = "label25"
        Me.label25.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label25.Size = New System.Drawing.Size(26, 20)
        Me.label25.SmartBindings = CType(resources.GetObject("label25.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label25.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label25.TabIndex = 51
        Me.label25.Values.Text = "H3"
        '
        'label14
        '
        Me.label14.Location = New System.Drawing.Point(236, 51)
        Me.label14.Name = "label14"
        Me.label14.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label14.Size = New System.Drawing.Size(21, 20)
        Me.label14.SmartBindings = CType(resources.GetObject("label14.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label14.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label14.TabIndex = 57
        Me.label14.Values.Text = "m"
        '
        'label16
        '
        Me.label16.Location = New System.Drawing.Point(133, 22)
        Me.label16.Name = "label16"
        Me.label16.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label16.Size = New System.Drawing.Size(23, 20)
        Me.label16.SmartBindings = CType(resources.GetObject("label16.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label16.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label16.TabIndex = 53
        Me.label16.Values.Text = "L2"
        '
        'textBox6
        '
        Me.textBox6.Location = New System.Drawing.Point(37, 49)
        Me.textBox6.Name = "textBox6"
        Me.textBox6.Size = New System.Drawing.Size(57, 20)
        Me.textBox6.SmartBindings = CType(resources.GetObject("textBox6.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox6.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox6.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.textBox6.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.textBox6.TabIndex = 2
        Me.textBox6.Text = "0"
        Me.textBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.toolTipConfig.SetToolTip(Me.textBox6, "Effectuer un double clic avant de renseigner la hauteur à saisir")
        AddHandler Me.textBox6.TextChanged, AddressOf Me.Controle_Hauteur
        '
        'textBox5
        '
        Me.textBox5.Location = New System.Drawing.Point(37, 19)
        Me.textBox5.Name = "textBox5"
        Me.textBox5.Size = New System.Drawing.Size(57, 20)
        Me.textBox5.SmartBindings = CType(resources.GetObject("textBox5.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox5.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox5.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.textBox5.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.textBox5.TabIndex = 0
        Me.textBox5.Text = "0"
        Me.textBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.toolTipConfig.SetToolTip(Me.textBox5, "Effectuer un double clic avant de renseigner la longueur à saisir")
        AddHandler Me.textBox5.TextChanged, AddressOf Me.Controle_Largeur
        '
        'label20
        '
        Me.label20.Location = New System.Drawing.Point(99, 53)
        Me.label20.Name = "label20"
        Me.label20.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label20.Size = New System.Drawing.Size(21, 20)
        Me.label20.SmartBindings = CType(resources.GetObject("label20.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label20.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label20.TabIndex = 56
        Me.label20.Values.Text = "m"
        '
        'textBox8
        '
        Me.textBox8.Location = New System.Drawing.Point(173, 20)
        Me.textBox8.Name = "textBox8"
        Me.textBox8.Size = New System.Drawing.Size(57, 20)
        Me.textBox8.SmartBindings = CType(resources.GetObject("textBox8.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox8.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox8.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.textBox8.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.textBox8.TabIndex = 1
        Me.textBox8.Text = "0"
        Me.textBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.toolTipConfig.SetToolTip(Me.textBox8, "Effectuer un double clic avant de renseigner la longueur à saisir")
        AddHandler Me.textBox8.TextChanged, AddressOf Me.Controle_Largeur
        '
        'textBox7
        '
        Me.textBox7.Location = New System.Drawing.Point(173, 49)
        Me.textBox7.Name = "textBox7"
        Me.textBox7.Size = New System.Drawing.Size(57, 20)
        Me.textBox7.SmartBindings = CType(resources.GetObject("textBox7.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox7.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox7.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.textBox7.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.textBox7.TabIndex = 3
        Me.textBox7.Text = "0"
        Me.textBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.toolTipConfig.SetToolTip(Me.textBox7, "Effectuer un double clic avant de renseigner la hauteur à saisir")
        AddHandler Me.textBox7.TextChanged, AddressOf Me.Controle_Hauteur
        '
        'label19
        '
        Me.label19.Location = New System.Drawing.Point(133, 50)
        Me.label19.Name = "label19"
        Me.label19.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label19.Size = New System.Drawing.Size(26, 20)
        Me.label19.SmartBindings = CType(resources.GetObject("label19.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label19.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label19.TabIndex = 50
        Me.label19.Values.Text = "H2"
        '
        'label26
        '
        Me.label26.Location = New System.Drawing.Point(236, 23)
        Me.label26.Name = "label26"
        Me.label26.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label26.Size = New System.Drawing.Size(21, 20)
        Me.label26.SmartBindings = CType(resources.GetObject("label26.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label26.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label26.TabIndex = 60
        Me.label26.Values.Text = "m"
        '
        'label58
        '
        Me.label58.Location = New System.Drawing.Point(176, 594)
        Me.label58.Name = "label58"
        Me.label58.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label58.Size = New System.Drawing.Size(26, 20)
        Me.label58.SmartBindings = CType(resources.GetObject("label58.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label58.TabIndex = 58
        Me.label58.Values.Text = "m²"
        '
        'groupBox3
        '
        Me.groupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.groupBox3.Controls.Add(Me.pictureBox4)
        Me.groupBox3.Controls.Add(Me.pictureBox6)
        Me.groupBox3.Controls.Add(Me.radioButton4)
        Me.groupBox3.Controls.Add(Me.pictureBox7)
        Me.groupBox3.Controls.Add(Me.radioButton5)
        Me.groupBox3.Controls.Add(Me.radioButton6)
        Me.groupBox3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox3.ForeColor = System.Drawing.Color.DarkRed
        Me.groupBox3.Location = New System.Drawing.Point(3, 3)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(423, 468)
        Me.groupBox3.TabIndex = 0
        Me.groupBox3.TabStop = False
        Me.groupBox3.Text = "Choix de la forme de la façade"
        '
        'pictureBox4
        '
        Me.pictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox4.Image = CType(resources.GetObject("pictureBox4.Image"), System.Drawing.Image)
        Me.pictureBox4.Location = New System.Drawing.Point(113, 318)
        Me.pictureBox4.Name = "pictureBox4"
        Me.pictureBox4.Size = New System.Drawing.Size(235, 145)
        Me.pictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBox4.TabIndex = 8
        Me.pictureBox4.TabStop = False
        '
        'pictureBox6
        '
        Me.pictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox6.Image = CType(resources.GetObject("pictureBox6.Image"), System.Drawing.Image)
        Me.pictureBox6.Location = New System.Drawing.Point(113, 21)
        Me.pictureBox6.Name = "pictureBox6"
        Me.pictureBox6.Size = New System.Drawing.Size(235, 140)
        Me.pictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBox6.TabIndex = 6
        Me.pictureBox6.TabStop = False
        '
        'radioButton4
        '
        Me.radioButton4.Location = New System.Drawing.Point(20, 318)
        Me.radioButton4.Name = "radioButton4"
        Me.radioButton4.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.radioButton4.Size = New System.Drawing.Size(91, 20)
        Me.radioButton4.SmartBindings = CType(resources.GetObject("radioButton4.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton4.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton4.StateCommon.ShortText.Color1 = System.Drawing.Color.Black
        Me.radioButton4.TabIndex = 2
        Me.radioButton4.Values.Text = "Avec pignon"
        '
        'pictureBox7
        '
        Me.pictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox7.Image = CType(resources.GetObject("pictureBox7.Image"), System.Drawing.Image)
        Me.pictureBox7.Location = New System.Drawing.Point(113, 167)
        Me.pictureBox7.Name = "pictureBox7"
        Me.pictureBox7.Size = New System.Drawing.Size(235, 145)
        Me.pictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBox7.TabIndex = 7
        Me.pictureBox7.TabStop = False
        '
        'radioButton5
        '
        Me.radioButton5.Location = New System.Drawing.Point(15, 167)
        Me.radioButton5.Name = "radioButton5"
        Me.radioButton5.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.radioButton5.Size = New System.Drawing.Size(83, 20)
        Me.radioButton5.SmartBindings = CType(resources.GetObject("radioButton5.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton5.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton5.StateCommon.ShortText.Color1 = System.Drawing.Color.Black
        Me.radioButton5.TabIndex = 1
        Me.radioButton5.Values.Text = "Avec pente"
        '
        'radioButton6
        '
        Me.radioButton6.Checked = True
        Me.radioButton6.Location = New System.Drawing.Point(15, 21)
        Me.radioButton6.Name = "radioButton6"
        Me.radioButton6.OverrideFocus.Image.ImageColorMap = System.Drawing.Color.Transparent
        Me.radioButton6.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.radioButton6.Size = New System.Drawing.Size(97, 20)
        Me.radioButton6.SmartBindings = CType(resources.GetObject("radioButton6.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton6.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton6.StateCommon.ShortText.Color1 = System.Drawing.Color.Black
        Me.radioButton6.TabIndex = 0
        Me.radioButton6.Values.Text = "Rectangulaire"
        '
        'label57
        '
        Me.label57.Location = New System.Drawing.Point(11, 594)
        Me.label57.Name = "label57"
        Me.label57.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label57.Size = New System.Drawing.Size(126, 20)
        Me.label57.SmartBindings = CType(resources.GetObject("label57.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label57.TabIndex = 51
        Me.label57.Values.Text = "Surface de la façade :"
        '
        'minetecPage2
        '
        Me.minetecPage2.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.minetecPage2.Controls.Add(Me.label60)
        Me.minetecPage2.Controls.Add(Me.label65)
        Me.minetecPage2.Controls.Add(Me.comboBox10)
        Me.minetecPage2.Controls.Add(Me.groupBox9)
        Me.minetecPage2.Controls.Add(Me.checkBox3)
        Me.minetecPage2.Controls.Add(Me.label52)
        Me.minetecPage2.Controls.Add(Me.label54)
        Me.minetecPage2.Controls.Add(Me.label53)
        Me.minetecPage2.Controls.Add(Me.comboBox8)
        Me.minetecPage2.Controls.Add(Me.comboBox9)
        Me.minetecPage2.Controls.Add(Me.groupBox8)
        Me.minetecPage2.Controls.Add(Me.label11)
        Me.minetecPage2.Controls.Add(Me.label59)
        Me.minetecPage2.Controls.Add(Me.label56)
        Me.minetecPage2.Controls.Add(Me.label44)
        Me.minetecPage2.Controls.Add(Me.label12)
        Me.minetecPage2.Controls.Add(Me.label66)
        Me.minetecPage2.Controls.Add(Me.label62)
        Me.minetecPage2.Controls.Add(Me.label61)
        Me.minetecPage2.Controls.Add(Me.label45)
        Me.minetecPage2.Controls.Add(Me.label46)
        Me.minetecPage2.Controls.Add(Me.comboBox2)
        Me.minetecPage2.Controls.Add(Me.comboBox3)
        Me.minetecPage2.Controls.Add(Me.comboBox4)
        Me.minetecPage2.Controls.Add(Me.label47)
        Me.minetecPage2.Controls.Add(Me.comboBox5)
        Me.minetecPage2.Controls.Add(Me.comboBox6)
        Me.minetecPage2.Controls.Add(Me.label48)
        Me.minetecPage2.Controls.Add(Me.label49)
        Me.minetecPage2.Controls.Add(Me.label50)
        Me.minetecPage2.Controls.Add(Me.comboBox7)
        Me.minetecPage2.Controls.Add(Me.label51)
        Me.minetecPage2.Flags = 65534
        Me.minetecPage2.LastVisibleSet = True
        Me.minetecPage2.MinimumSize = New System.Drawing.Size(50, 50)
        Me.minetecPage2.Name = "minetecPage2"
        Me.minetecPage2.Size = New System.Drawing.Size(429, 636)
        Me.minetecPage2.StateCommon.Tab.Back.Color1 = System.Drawing.Color.Silver
        Me.minetecPage2.StateCommon.Tab.Back.Color2 = System.Drawing.Color.LightGray
        Me.minetecPage2.StateCommon.Tab.Border.Color1 = System.Drawing.Color.DimGray
        Me.minetecPage2.StateCommon.Tab.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.minetecPage2.StateCommon.Tab.Content.ShortText.Color1 = System.Drawing.Color.Black
        Me.minetecPage2.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font("Tw Cen MT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minetecPage2.Text = "Choix échafaudage"
        Me.minetecPage2.ToolTipTitle = "Page ToolTip"
        Me.minetecPage2.UniqueName = "E9229828E42643B2E9229828E42643B2"
        '
        'label60
        '
        Me.label60.Location = New System.Drawing.Point(142, 397)
        Me.label60.Name = "label60"
        Me.label60.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label60.Size = New System.Drawing.Size(17, 20)
        Me.label60.SmartBindings = CType(resources.GetObject("label60.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label60.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label60.TabIndex = 70
        Me.label60.Values.Text = "0"
        '
        'label65
        '
        Me.label65.Location = New System.Drawing.Point(294, 135)
        Me.label65.Name = "label65"
        Me.label65.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label65.Size = New System.Drawing.Size(32, 20)
        Me.label65.TabIndex = 67
        Me.label65.Values.Text = "mm"
        '
        'comboBox10
        '
        Me.comboBox10.DropDownWidth = 106
        Me.comboBox10.Location = New System.Drawing.Point(143, 420)
        Me.comboBox10.Name = "comboBox10"
        Me.comboBox10.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox10.Size = New System.Drawing.Size(247, 21)
        Me.comboBox10.SmartBindings = CType(resources.GetObject("comboBox10.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox10.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox10.Sorted = True
        Me.comboBox10.TabIndex = 7
        Me.comboBox10.Tag = "ACCES"
        '
        'groupBox9
        '
        Me.groupBox9.BackColor = System.Drawing.Color.Transparent
        Me.groupBox9.Controls.Add(Me.radioButton14)
        Me.groupBox9.Controls.Add(Me.radioButton15)
        Me.groupBox9.Controls.Add(Me.radioButton16)
        Me.groupBox9.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox9.ForeColor = System.Drawing.Color.DarkRed
        Me.groupBox9.Location = New System.Drawing.Point(11, 493)
        Me.groupBox9.Name = "groupBox9"
        Me.groupBox9.Size = New System.Drawing.Size(401, 62)
        Me.groupBox9.TabIndex = 10
        Me.groupBox9.TabStop = False
        Me.groupBox9.Text = "Spécificités extérieures de l'échafaudage"
        Me.toolTipConfig.SetToolTip(Me.groupBox9, "choix des options extérieures disponibles")
        '
        'radioButton14
        '
        Me.radioButton14.Location = New System.Drawing.Point(6, 29)
        Me.radioButton14.Name = "radioButton14"
        Me.radioButton14.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.radioButton14.Size = New System.Drawing.Size(161, 20)
        Me.radioButton14.SmartBindings = CType(resources.GetObject("radioButton14.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton14.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton14.TabIndex = 2
        Me.toolTipConfig.SetToolTip(Me.radioButton14, "active l'option protection ")
        Me.radioButton14.Values.Text = "Protection de bas versant"
        '
        'radioButton15
        '
        Me.radioButton15.Location = New System.Drawing.Point(319, 29)
        Me.radioButton15.Name = "radioButton15"
        Me.radioButton15.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.radioButton15.Size = New System.Drawing.Size(64, 20)
        Me.radioButton15.SmartBindings = CType(resources.GetObject("radioButton15.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton15.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton15.TabIndex = 0
        Me.toolTipConfig.SetToolTip(Me.radioButton15, "Désactive l'option de protection extérieure")
        Me.radioButton15.Values.Text = "Aucune"
        '
        'radioButton16
        '
        Me.radioButton16.Location = New System.Drawing.Point(174, 29)
        Me.radioButton16.Name = "radioButton16"
        Me.radioButton16.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.radioButton16.Size = New System.Drawing.Size(138, 20)
        Me.radioButton16.SmartBindings = CType(resources.GetObject("radioButton16.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton16.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton16.TabIndex = 1
        Me.toolTipConfig.SetToolTip(Me.radioButton16, "Active l'option auvent de protection")
        Me.radioButton16.Values.Text = "Auvent de protection"
        '
        'checkBox3
        '
        Me.checkBox3.Location = New System.Drawing.Point(15, 462)
        Me.checkBox3.Name = "checkBox3"
        Me.checkBox3.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.checkBox3.Size = New System.Drawing.Size(207, 20)
        Me.checkBox3.SmartBindings = CType(resources.GetObject("checkBox3.SmartBindings"), Minetec.Components.SmartBindings)
        Me.checkBox3.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.checkBox3.TabIndex = 9
        Me.toolTipConfig.SetToolTip(Me.checkBox3, "activation de l'option de protection suplémentaire dans l'accés")
        Me.checkBox3.Values.Text = "Lisse d'accés à 1,50m du plancher"
        '
        'label52
        '
        Me.label52.Location = New System.Drawing.Point(15, 423)
        Me.label52.Name = "label52"
        Me.label52.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label52.Size = New System.Drawing.Size(48, 20)
        Me.label52.TabIndex = 66
        Me.toolTipConfig.SetToolTip(Me.label52, "choix du type d'accés")
        Me.label52.Values.Text = "Accés :"
        '
        'label54
        '
        Me.label54.Location = New System.Drawing.Point(15, 397)
        Me.label54.Name = "label54"
        Me.label54.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label54.Size = New System.Drawing.Size(124, 20)
        Me.label54.TabIndex = 65
        Me.label54.Values.Text = "Nombre d'ancrages :"
        '
        'label53
        '
        Me.label53.Location = New System.Drawing.Point(15, 372)
        Me.label53.Name = "label53"
        Me.label53.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label53.Size = New System.Drawing.Size(62, 20)
        Me.label53.TabIndex = 65
        Me.toolTipConfig.SetToolTip(Me.label53, "Choix du mombre d'ancrage")
        Me.label53.Values.Text = "Ancrage :"
        '
        'comboBox8
        '
        Me.comboBox8.DropDownWidth = 106
        Me.comboBox8.Location = New System.Drawing.Point(143, 420)
        Me.comboBox8.Name = "comboBox8"
        Me.comboBox8.Size = New System.Drawing.Size(247, 21)
        Me.comboBox8.SmartBindings = CType(resources.GetObject("comboBox8.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox8.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox8.Sorted = True
        Me.comboBox8.TabIndex = 8
        Me.comboBox8.Tag = "ACCES"
        '
        'comboBox9
        '
        Me.comboBox9.DropDownWidth = 106
        Me.comboBox9.Location = New System.Drawing.Point(142, 369)
        Me.comboBox9.Name = "comboBox9"
        Me.comboBox9.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox9.Size = New System.Drawing.Size(247, 21)
        Me.comboBox9.SmartBindings = CType(resources.GetObject("comboBox9.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox9.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox9.Sorted = True
        Me.comboBox9.TabIndex = 6
        Me.comboBox9.Tag = "ANCRAGE"
        '
        'groupBox8
        '
        Me.groupBox8.BackColor = System.Drawing.Color.Transparent
        Me.groupBox8.Controls.Add(Me.comboBox11)
        Me.groupBox8.Controls.Add(Me.label55)
        Me.groupBox8.Controls.Add(Me.label64)
        Me.groupBox8.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox8.ForeColor = System.Drawing.Color.DarkRed
        Me.groupBox8.Location = New System.Drawing.Point(11, 268)
        Me.groupBox8.Name = "groupBox8"
        Me.groupBox8.Size = New System.Drawing.Size(408, 91)
        Me.groupBox8.TabIndex = 6
        Me.groupBox8.TabStop = False
        Me.groupBox8.Text = "Protections intérieures"
        '
        'comboBox11
        '
        Me.comboBox11.DropDownWidth = 196
        Me.comboBox11.Location = New System.Drawing.Point(183, 32)
        Me.comboBox11.Name = "comboBox11"
        Me.comboBox11.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox11.Size = New System.Drawing.Size(196, 21)
        Me.comboBox11.SmartBindings = CType(resources.GetObject("comboBox11.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox11.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox11.TabIndex = 0
        '
        'label55
        '
        Me.label55.LabelStyle = Minetec.Components.Toolkit.LabelStyle.BoldPanel
        Me.label55.Location = New System.Drawing.Point(15, 60)
        Me.label55.Name = "label55"
        Me.label55.Size = New System.Drawing.Size(399, 26)
        Me.label55.TabIndex = 65
        Me.label55.Values.Text = "(Obligatoire si l'échafaudage est situé à plus de 20cm de la façade)"
        '
        'label64
        '
        Me.label64.Location = New System.Drawing.Point(0, 35)
        Me.label64.Name = "label64"
        Me.label64.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label64.Size = New System.Drawing.Size(192, 20)
        Me.label64.TabIndex = 59
        Me.toolTipConfig.SetToolTip(Me.label64, "Choix du type de protection côté mur")
        Me.label64.Values.Text = "Choix de la protection intérieure :"
        '
        'label11
        '
        Me.label11.Location = New System.Drawing.Point(254, 110)
        Me.label11.Name = "label11"
        Me.label11.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label11.Size = New System.Drawing.Size(48, 20)
        Me.label11.SmartBindings = CType(resources.GetObject("label11.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label11.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label11.TabIndex = 60
        Me.label11.Values.Text = "Val ma"
        '
        'label59
        '
        Me.label59.Location = New System.Drawing.Point(254, 135)
        Me.label59.Name = "label59"
        Me.label59.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label59.Size = New System.Drawing.Size(48, 20)
        Me.label59.SmartBindings = CType(resources.GetObject("label59.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label59.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label59.TabIndex = 60
        Me.label59.Values.Text = "Val ma"
        '
        'label56
        '
        Me.label56.Location = New System.Drawing.Point(182, 135)
        Me.label56.Name = "label56"
        Me.label56.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label56.Size = New System.Drawing.Size(45, 20)
        Me.label56.SmartBindings = CType(resources.GetObject("label56.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label56.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label56.TabIndex = 60
        Me.label56.Values.Text = "Valeur"
        '
        'label44
        '
        Me.label44.Location = New System.Drawing.Point(182, 110)
        Me.label44.Name = "label44"
        Me.label44.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label44.Size = New System.Drawing.Size(45, 20)
        Me.label44.SmartBindings = CType(resources.GetObject("label44.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label44.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label44.TabIndex = 60
        Me.label44.Values.Text = "Valeur"
        '
        'label12
        '
        Me.label12.Location = New System.Drawing.Point(11, 135)
        Me.label12.Name = "label12"
        Me.label12.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label12.Size = New System.Drawing.Size(188, 20)
        Me.label12.TabIndex = 61
        Me.label12.Values.Text = "Hauteur du dernier plancher : de"
        '
        'label66
        '
        Me.label66.Location = New System.Drawing.Point(219, 135)
        Me.label66.Name = "label66"
        Me.label66.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label66.Size = New System.Drawing.Size(41, 20)
        Me.label66.TabIndex = 61
        Me.label66.Values.Text = "mm à "
        '
        'label62
        '
        Me.label62.Location = New System.Drawing.Point(219, 110)
        Me.label62.Name = "label62"
        Me.label62.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label62.Size = New System.Drawing.Size(41, 20)
        Me.label62.TabIndex = 61
        Me.label62.Values.Text = "mm à "
        '
        'label61
        '
        Me.label61.Location = New System.Drawing.Point(294, 110)
        Me.label61.Name = "label61"
        Me.label61.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label61.Size = New System.Drawing.Size(32, 20)
        Me.label61.TabIndex = 61
        Me.label61.Values.Text = "mm"
        '
        'label45
        '
        Me.label45.Location = New System.Drawing.Point(11, 110)
        Me.label45.Name = "label45"
        Me.label45.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label45.Size = New System.Drawing.Size(192, 20)
        Me.label45.TabIndex = 61
        Me.label45.Values.Text = "Hauteur du premier plancher : de"
        '
        'label46
        '
        Me.label46.Location = New System.Drawing.Point(11, 12)
        Me.label46.Name = "label46"
        Me.label46.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label46.Size = New System.Drawing.Size(58, 20)
        Me.label46.TabIndex = 48
        Me.toolTipConfig.SetToolTip(Me.label46, "Choix du modèle d'échafaudage")
        Me.label46.Values.Text = "Modèle :"
        '
        'comboBox2
        '
        Me.comboBox2.DropDownWidth = 106
        Me.comboBox2.Location = New System.Drawing.Point(143, 229)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox2.Size = New System.Drawing.Size(247, 21)
        Me.comboBox2.SmartBindings = CType(resources.GetObject("comboBox2.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox2.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox2.Sorted = True
        Me.comboBox2.TabIndex = 5
        Me.comboBox2.Tag = "GARDE-CORPS FACADE"
        '
        'comboBox3
        '
        Me.comboBox3.DropDownWidth = 106
        Me.comboBox3.Location = New System.Drawing.Point(142, 196)
        Me.comboBox3.Name = "comboBox3"
        Me.comboBox3.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox3.Size = New System.Drawing.Size(248, 21)
        Me.comboBox3.SmartBindings = CType(resources.GetObject("comboBox3.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox3.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox3.Sorted = True
        Me.comboBox3.TabIndex = 4
        Me.comboBox3.Tag = "PLINTHE"
        '
        'comboBox4
        '
        Me.comboBox4.DropDownWidth = 114
        Me.comboBox4.Location = New System.Drawing.Point(142, 9)
        Me.comboBox4.Name = "comboBox4"
        Me.comboBox4.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox4.Size = New System.Drawing.Size(247, 21)
        Me.comboBox4.SmartBindings = CType(resources.GetObject("comboBox4.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox4.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox4.Sorted = True
        Me.comboBox4.StateCommon.ComboBox.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.comboBox4.StateCommon.Item.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.comboBox4.TabIndex = 0
        Me.comboBox4.Tag = "MODELE"
        '
        'label47
        '
        Me.label47.Location = New System.Drawing.Point(11, 199)
        Me.label47.Name = "label47"
        Me.label47.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label47.Size = New System.Drawing.Size(59, 20)
        Me.label47.TabIndex = 56
        Me.toolTipConfig.SetToolTip(Me.label47, "Choix du modèle de plinthe")
        Me.label47.Values.Text = "Plinthes :"
        '
        'comboBox5
        '
        Me.comboBox5.DropDownWidth = 106
        Me.comboBox5.Location = New System.Drawing.Point(142, 163)
        Me.comboBox5.Name = "comboBox5"
        Me.comboBox5.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox5.Size = New System.Drawing.Size(248, 21)
        Me.comboBox5.SmartBindings = CType(resources.GetObject("comboBox5.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox5.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox5.Sorted = True
        Me.comboBox5.TabIndex = 3
        Me.comboBox5.Tag = "PLANCHER"
        '
        'comboBox6
        '
        Me.comboBox6.DropDownWidth = 107
        Me.comboBox6.Location = New System.Drawing.Point(142, 44)
        Me.comboBox6.Name = "comboBox6"
        Me.comboBox6.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox6.Size = New System.Drawing.Size(248, 21)
        Me.comboBox6.SmartBindings = CType(resources.GetObject("comboBox6.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox6.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox6.Sorted = True
        Me.comboBox6.TabIndex = 1
        Me.comboBox6.Tag = "LARGEUR"
        '
        'label48
        '
        Me.label48.Location = New System.Drawing.Point(11, 232)
        Me.label48.Name = "label48"
        Me.label48.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label48.Size = New System.Drawing.Size(123, 20)
        Me.label48.TabIndex = 59
        Me.toolTipConfig.SetToolTip(Me.label48, "Choix du type de garde-corps")
        Me.label48.Values.Text = "Garde-corps façade :"
        '
        'label49
        '
        Me.label49.Location = New System.Drawing.Point(11, 166)
        Me.label49.Name = "label49"
        Me.label49.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label49.Size = New System.Drawing.Size(126, 20)
        Me.label49.TabIndex = 54
        Me.toolTipConfig.SetToolTip(Me.label49, "Choix du modèle de plancher")
        Me.label49.Values.Text = "Modèle de plancher :"
        '
        'label50
        '
        Me.label50.Location = New System.Drawing.Point(11, 44)
        Me.label50.Name = "label50"
        Me.label50.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label50.Size = New System.Drawing.Size(123, 20)
        Me.label50.TabIndex = 51
        Me.toolTipConfig.SetToolTip(Me.label50, "Chois de largeur disponible suivant la gamme choisie")
        Me.label50.Values.Text = "Largeur des travées :"
        '
        'comboBox7
        '
        Me.comboBox7.DropDownWidth = 106
        Me.comboBox7.Location = New System.Drawing.Point(142, 78)
        Me.comboBox7.Name = "comboBox7"
        Me.comboBox7.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox7.Size = New System.Drawing.Size(248, 21)
        Me.comboBox7.SmartBindings = CType(resources.GetObject("comboBox7.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox7.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox7.Sorted = True
        Me.comboBox7.TabIndex = 2
        Me.comboBox7.Tag = "DEPART"
        '
        'label51
        '
        Me.label51.Location = New System.Drawing.Point(11, 81)
        Me.label51.Name = "label51"
        Me.label51.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label51.Size = New System.Drawing.Size(54, 20)
        Me.label51.TabIndex = 52
        Me.toolTipConfig.SetToolTip(Me.label51, "Choix du départ d'échafaudage")
        Me.label51.Values.Text = "Départ :"
        '
        'minetecPage3
        '
        Me.minetecPage3.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.minetecPage3.Controls.Add(Me.groupBox11)
        Me.minetecPage3.Controls.Add(Me.groupBox5)
        Me.minetecPage3.Controls.Add(Me.groupBox4)
        Me.minetecPage3.Controls.Add(Me.groupBox1)
        Me.minetecPage3.Flags = 65534
        Me.minetecPage3.LastVisibleSet = True
        Me.minetecPage3.MinimumSize = New System.Drawing.Size(50, 50)
        Me.minetecPage3.Name = "minetecPage3"
        Me.minetecPage3.Size = New System.Drawing.Size(429, 636)
        Me.minetecPage3.StateCommon.Panel.Color1 = System.Drawing.Color.Silver
        Me.minetecPage3.StateCommon.Tab.Back.Color1 = System.Drawing.Color.Silver
        Me.minetecPage3.StateCommon.Tab.Back.Color2 = System.Drawing.Color.Gainsboro
        Me.minetecPage3.StateCommon.Tab.Border.Color1 = System.Drawing.Color.Black
        Me.minetecPage3.StateCommon.Tab.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.minetecPage3.StateCommon.Tab.Content.ShortText.Color1 = System.Drawing.Color.Black
        Me.minetecPage3.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font("Tw Cen MT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minetecPage3.Text = "Retouches"
        Me.minetecPage3.ToolTipTitle = "Page ToolTip"
        Me.minetecPage3.UniqueName = "B8299EE6804C4E2DB8299EE6804C4E2D"
        '
        'groupBox11
        '
        Me.groupBox11.BackColor = System.Drawing.Color.Transparent
        Me.groupBox11.Controls.Add(Me.label30)
        Me.groupBox11.Controls.Add(Me.label29)
        Me.groupBox11.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox11.ForeColor = System.Drawing.Color.DarkRed
        Me.groupBox11.Location = New System.Drawing.Point(6, 463)
        Me.groupBox11.Name = "groupBox11"
        Me.groupBox11.Size = New System.Drawing.Size(418, 109)
        Me.groupBox11.TabIndex = 3
        Me.groupBox11.TabStop = False
        Me.groupBox11.Text = "Paramètres d'affichage du dessin"
        '
        'label30
        '
        Me.label30.Location = New System.Drawing.Point(12, 29)
        Me.label30.Name = "label30"
        Me.label30.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label30.Size = New System.Drawing.Size(118, 20)
        Me.label30.TabIndex = 5
        Me.label30.Values.Text = "Echelle d'affichage :"
        '
        'label29
        '
        Me.label29.Location = New System.Drawing.Point(130, 29)
        Me.label29.Name = "label29"
        Me.label29.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label29.Size = New System.Drawing.Size(50, 20)
        Me.label29.SmartBindings = CType(resources.GetObject("label29.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label29.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label29.TabIndex = 4
        Me.label29.Values.Text = "label29"
        '
        'groupBox5
        '
        Me.groupBox5.BackColor = System.Drawing.Color.Transparent
        Me.groupBox5.Controls.Add(Me.label32)
        Me.groupBox5.Controls.Add(Me.label33)
        Me.groupBox5.Controls.Add(Me.checkBox4)
        Me.groupBox5.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox5.ForeColor = System.Drawing.Color.DarkRed
        Me.groupBox5.Location = New System.Drawing.Point(9, 347)
        Me.groupBox5.Name = "groupBox5"
        Me.groupBox5.Size = New System.Drawing.Size(418, 109)
        Me.groupBox5.TabIndex = 0
        Me.groupBox5.TabStop = False
        Me.groupBox5.Text = "Spécificités d'une maille d'échafaudage"
        '
        'label32
        '
        Me.label32.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.SourceMailles, "Code_Maille", True))
        Me.label32.Location = New System.Drawing.Point(289, 29)
        Me.label32.Name = "label32"
        Me.label32.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label32.Size = New System.Drawing.Size(50, 20)
        Me.label32.TabIndex = 3
        Me.label32.Values.Text = "label32"
        '
        'SourceMailles
        '
        Me.SourceMailles.ApplyBindingWaitTime = 0
        Me.SourceMailles.DataMemberCollectionUri = "MAILLES"
        Me.SourceMailles.DataMemberUri = "MAILLES/MAILLE"
        Me.SourceMailles.Position = 0
        Me.SourceMailles.SmartBindingSourceParent = Me.SourceNiveaux
        '
        'SourceNiveaux
        '
        Me.SourceNiveaux.ApplyBindingWaitTime = 0
        Me.SourceNiveaux.DataMemberCollectionUri = "NIVEAUX"
        Me.SourceNiveaux.DataMemberUri = "NIVEAUX/NIVEAU"
        Me.SourceNiveaux.Position = 0
        Me.SourceNiveaux.RecursiveBinding = True
        Me.SourceNiveaux.SmartBindingSourceParent = Me.SourceTravees
        '
        'SourceTravees
        '
        Me.SourceTravees.ApplyBindingWaitTime = 0
        Me.SourceTravees.Position = 0
        Me.SourceTravees.SmartBindings = CType(resources.GetObject("SourceTravees.SmartBindings"), Minetec.Components.SmartBindings)
        Me.SourceTravees.SmartDataSetBinding = Me.smartDataSetBindingSource1
        '
        'label33
        '
        Me.label33.Location = New System.Drawing.Point(6, 29)
        Me.label33.Name = "label33"
        Me.label33.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label33.Size = New System.Drawing.Size(301, 20)
        Me.label33.TabIndex = 2
        Me.label33.Values.Text = "Numero de la maille (Code Travee : Numero Niveau) :"
        '
        'checkBox4
        '
        Me.checkBox4.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.SourceMailles, "MailleSuppr", True))
        Me.checkBox4.DataBindings.Add(New System.Windows.Forms.Binding("Enabled", Me.SourceMailles, "Maille_Suppressible", True))
        Me.checkBox4.Location = New System.Drawing.Point(14, 56)
        Me.checkBox4.Name = "checkBox4"
        Me.checkBox4.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.checkBox4.Size = New System.Drawing.Size(225, 20)
        Me.checkBox4.TabIndex = 1
        Me.checkBox4.Values.Text = "Supprimer la maille de l'échafaudage"
        '
        'groupBox4
        '
        Me.groupBox4.BackColor = System.Drawing.Color.Transparent
        Me.groupBox4.Controls.Add(Me.NavigateurNiveaux)
        Me.groupBox4.Controls.Add(Me.check_Dernier_Niveau)
        Me.groupBox4.Controls.Add(Me.combo_Console)
        Me.groupBox4.Controls.Add(Me.label27)
        Me.groupBox4.Controls.Add(Me.textBox_Niveau)
        Me.groupBox4.Controls.Add(Me.label28)
        Me.groupBox4.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox4.ForeColor = System.Drawing.Color.DarkRed
        Me.groupBox4.Location = New System.Drawing.Point(9, 188)
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.Size = New System.Drawing.Size(418, 153)
        Me.groupBox4.TabIndex = 2
        Me.groupBox4.TabStop = False
        Me.groupBox4.Text = "Particularités des niveaux"
        '
        'NavigateurNiveaux
        '
        Me.NavigateurNiveaux.AddNewItem = Me.bindingNavigatorAddNewItem1
        Me.NavigateurNiveaux.BindingSource = Me.SourceNiveaux
        Me.NavigateurNiveaux.CountItem = Me.bindingNavigatorCountItem1
        Me.NavigateurNiveaux.CountItemFormat = "sur {0}"
        Me.NavigateurNiveaux.DeleteItem = Me.bindingNavigatorDeleteItem1
        Me.NavigateurNiveaux.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.NavigateurNiveaux.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bindingNavigatorMoveFirstItem1, Me.bindingNavigatorMovePreviousItem1, Me.bindingNavigatorSeparator3, Me.bindingNavigatorPositionItem1, Me.bindingNavigatorCountItem1, Me.bindingNavigatorSeparator4, Me.bindingNavigatorMoveNextItem1, Me.bindingNavigatorMoveLastItem1, Me.bindingNavigatorSeparator5, Me.bindingNavigatorAddNewItem1, Me.bindingNavigatorDeleteItem1, Me.toolStripLabel2})
        Me.NavigateurNiveaux.Location = New System.Drawing.Point(3, 21)
        Me.NavigateurNiveaux.MoveFirstItem = Me.bindingNavigatorMoveFirstItem1
        Me.NavigateurNiveaux.MoveLastItem = Me.bindingNavigatorMoveLastItem1
        Me.NavigateurNiveaux.MoveNextItem = Me.bindingNavigatorMoveNextItem1
        Me.NavigateurNiveaux.MovePreviousItem = Me.bindingNavigatorMovePreviousItem1
        Me.NavigateurNiveaux.Name = "NavigateurNiveaux"
        Me.NavigateurNiveaux.PositionItem = Me.bindingNavigatorPositionItem1
        Me.NavigateurNiveaux.Size = New System.Drawing.Size(412, 25)
        Me.NavigateurNiveaux.TabIndex = 0
        Me.NavigateurNiveaux.Text = "bindingNavigator1"
        '
        'bindingNavigatorAddNewItem1
        '
        Me.bindingNavigatorAddNewItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorAddNewItem1.Image = CType(resources.GetObject("bindingNavigatorAddNewItem1.Image"), System.Drawing.Image)
        Me.bindingNavigatorAddNewItem1.Name = "bindingNavigatorAddNewItem1"
        Me.bindingNavigatorAddNewItem1.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorAddNewItem1.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorAddNewItem1.Text = "Ajouter nouveau"
        Me.bindingNavigatorAddNewItem1.Visible = False
        '
        'bindingNavigatorCountItem1
        '
        Me.bindingNavigatorCountItem1.Name = "bindingNavigatorCountItem1"
        Me.bindingNavigatorCountItem1.Size = New System.Drawing.Size(40, 22)
        Me.bindingNavigatorCountItem1.Text = "sur {0}"
        Me.bindingNavigatorCountItem1.ToolTipText = "Nombre total d'éléments"
        '
        'bindingNavigatorDeleteItem1
        '
        Me.bindingNavigatorDeleteItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorDeleteItem1.Image = CType(resources.GetObject("bindingNavigatorDeleteItem1.Image"), System.Drawing.Image)
        Me.bindingNavigatorDeleteItem1.Name = "bindingNavigatorDeleteItem1"
        Me.bindingNavigatorDeleteItem1.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorDeleteItem1.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorDeleteItem1.Text = "Supprimer"
        Me.bindingNavigatorDeleteItem1.Visible = False
        '
        'bindingNavigatorMoveFirstItem1
        '
        Me.bindingNavigatorMoveFirstItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorMoveFirstItem1.Image = CType(resources.GetObject("bindingNavigatorMoveFirstItem1.Image"), System.Drawing.Image)
        Me.bindingNavigatorMoveFirstItem1.Name = "bindingNavigatorMoveFirstItem1"
        Me.bindingNavigatorMoveFirstItem1.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorMoveFirstItem1.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorMoveFirstItem1.Text = "Placer en premier"
        AddHandler Me.bindingNavigatorMoveFirstItem1.Click, AddressOf Me.BindingNavigatorMoveNextItemClick
        '
        'bindingNavigatorMovePreviousItem1
        '
        Me.bindingNavigatorMovePreviousItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorMovePreviousItem1.Image = CType(resources.GetObject("bindingNavigatorMovePreviousItem1.Image"), System.Drawing.Image)
        Me.bindingNavigatorMovePreviousItem1.Name = "bindingNavigatorMovePreviousItem1"
        Me.bindingNavigatorMovePreviousItem1.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorMovePreviousItem1.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorMovePreviousItem1.Text = "Déplacer vers le haut"
        AddHandler Me.bindingNavigatorMovePreviousItem1.Click, AddressOf Me.BindingNavigatorMoveNextItemClick
        '
        'bindingNavigatorSeparator3
        '
        Me.bindingNavigatorSeparator3.Name = "bindingNavigatorSeparator3"
        Me.bindingNavigatorSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'bindingNavigatorPositionItem1
        '
        Me.bindingNavigatorPositionItem1.AccessibleName = "Position"
        Me.bindingNavigatorPositionItem1.AutoSize = False
        Me.bindingNavigatorPositionItem1.Name = "bindingNavigatorPositionItem1"
        Me.bindingNavigatorPositionItem1.Size = New System.Drawing.Size(50, 21)
        Me.bindingNavigatorPositionItem1.Text = "1"
        Me.bindingNavigatorPositionItem1.ToolTipText = "Position actuelle"
        '
        'bindingNavigatorSeparator4
        '
        Me.bindingNavigatorSeparator4.Name = "bindingNavigatorSeparator4"
        Me.bindingNavigatorSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'bindingNavigatorMoveNextItem1
        '
        Me.bindingNavigatorMoveNextItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorMoveNextItem1.Image = CType(resources.GetObject("bindingNavigatorMoveNextItem1.Image"), System.Drawing.Image)
        Me.bindingNavigatorMoveNextItem1.Name = "bindingNavigatorMoveNextItem1"
        Me.bindingNavigatorMoveNextItem1.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorMoveNextItem1.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorMoveNextItem1.Text = "Déplacer vers le bas"
        AddHandler Me.bindingNavigatorMoveNextItem1.Click, AddressOf Me.BindingNavigatorMoveNextItemClick
        '
        'bindingNavigatorMoveLastItem1
        '
        Me.bindingNavigatorMoveLastItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorMoveLastItem1.Image = CType(resources.GetObject("bindingNavigatorMoveLastItem1.Image"), System.Drawing.Image)
        Me.bindingNavigatorMoveLastItem1.Name = "bindingNavigatorMoveLastItem1"
        Me.bindingNavigatorMoveLastItem1.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorMoveLastItem1.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorMoveLastItem1.Text = "Placer en dernier"
        AddHandler Me.bindingNavigatorMoveLastItem1.Click, AddressOf Me.BindingNavigatorMoveNextItemClick
        '
        'bindingNavigatorSeparator5
        '
        Me.bindingNavigatorSeparator5.Name = "bindingNavigatorSeparator5"
        Me.bindingNavigatorSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'toolStripLabel2
        '
        Me.toolStripLabel2.Name = "toolStripLabel2"
        Me.toolStripLabel2.Size = New System.Drawing.Size(49, 22)
        Me.toolStripLabel2.Text = "Niveaux"
        '
        'check_Dernier_Niveau
        '
        Me.check_Dernier_Niveau.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.SourceNiveaux, "Plancher_Dernier_Niveau", True))
        Me.check_Dernier_Niveau.Location = New System.Drawing.Point(18, 121)
        Me.check_Dernier_Niveau.Name = "check_Dernier_Niveau"
        Me.check_Dernier_Niveau.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.check_Dernier_Niveau.Size = New System.Drawing.Size(237, 20)
        Me.check_Dernier_Niveau.TabIndex = 3
        Me.check_Dernier_Niveau.Values.Text = "Plancher au dernier niveau uniquement"
        Me.check_Dernier_Niveau.Visible = False
        '
        'combo_Console
        '
        Me.combo_Console.DataBindings.Add(New System.Windows.Forms.Binding("Key", Me.SourceNiveaux, "CONSOLES_Key", True))
        Me.combo_Console.DataBindings.Add(New System.Windows.Forms.Binding("Enabled", Me.SourceNiveaux, "CONSOLES_AfficheConsole", True))
        Me.combo_Console.DropDownWidth = 141
        Me.combo_Console.Location = New System.Drawing.Point(148, 91)
        Me.combo_Console.Name = "combo_Console"
        Me.combo_Console.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.combo_Console.Size = New System.Drawing.Size(141, 21)
        Me.combo_Console.TabIndex = 1
        '
        'label27
        '
        Me.label27.Location = New System.Drawing.Point(43, 90)
        Me.label27.Name = "label27"
        Me.label27.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label27.Size = New System.Drawing.Size(105, 20)
        Me.label27.TabIndex = 7
        Me.label27.Values.Text = "Type de console :"
        '
        'textBox_Niveau
        '
        Me.textBox_Niveau.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.SourceNiveaux, "Numero_Niveau", True))
        Me.textBox_Niveau.Location = New System.Drawing.Point(148, 63)
        Me.textBox_Niveau.Name = "textBox_Niveau"
        Me.textBox_Niveau.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.textBox_Niveau.Size = New System.Drawing.Size(79, 20)
        Me.textBox_Niveau.TabIndex = 0
        '
        'label28
        '
        Me.label28.Location = New System.Drawing.Point(14, 65)
        Me.label28.Name = "label28"
        Me.label28.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label28.Size = New System.Drawing.Size(137, 20)
        Me.label28.TabIndex = 5
        Me.label28.Values.Text = "N° Niveau sélectionné :"
        '
        'groupBox1
        '
        Me.groupBox1.BackColor = System.Drawing.Color.Transparent
        Me.groupBox1.Controls.Add(Me.NavigateurTravee)
        Me.groupBox1.Controls.Add(Me.checkBox5)
        Me.groupBox1.Controls.Add(Me.checkBox1)
        Me.groupBox1.Controls.Add(Me.textBox1)
        Me.groupBox1.Controls.Add(Me.combo_Long_travee)
        Me.groupBox1.Controls.Add(Me.label18)
        Me.groupBox1.Controls.Add(Me.label17)
        Me.groupBox1.Font = New System.Drawing.Font("Arial", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox1.ForeColor = System.Drawing.Color.DarkRed
        Me.groupBox1.Location = New System.Drawing.Point(11, 3)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(416, 179)
        Me.groupBox1.TabIndex = 1
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Particularités des travées"
        '
        'NavigateurTravee
        '
        Me.NavigateurTravee.AddNewItem = Me.bindingNavigatorAddNewItem
        Me.NavigateurTravee.BindingSource = Me.SourceTravees
        Me.NavigateurTravee.CountItem = Me.bindingNavigatorCountItem
        Me.NavigateurTravee.DeleteItem = Me.bindingNavigatorDeleteItem
        Me.NavigateurTravee.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.NavigateurTravee.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bindingNavigatorMoveFirstItem, Me.bindingNavigatorMovePreviousItem, Me.bindingNavigatorSeparator, Me.bindingNavigatorPositionItem, Me.bindingNavigatorCountItem, Me.bindingNavigatorSeparator1, Me.bindingNavigatorMoveNextItem, Me.bindingNavigatorMoveLastItem, Me.bindingNavigatorSeparator2, Me.bindingNavigatorAddNewItem, Me.bindingNavigatorDeleteItem, Me.BindingNavigatorDuplicateItem, Me.toolStripLabel1})
        Me.NavigateurTravee.Location = New System.Drawing.Point(3, 21)
        Me.NavigateurTravee.MoveFirstItem = Me.bindingNavigatorMoveFirstItem
        Me.NavigateurTravee.MoveLastItem = Me.bindingNavigatorMoveLastItem
        Me.NavigateurTravee.MoveNextItem = Me.bindingNavigatorMoveNextItem
        Me.NavigateurTravee.MovePreviousItem = Me.bindingNavigatorMovePreviousItem
        Me.NavigateurTravee.Name = "NavigateurTravee"
        Me.NavigateurTravee.PositionItem = Me.bindingNavigatorPositionItem
        Me.NavigateurTravee.Size = New System.Drawing.Size(410, 25)
        Me.NavigateurTravee.TabIndex = 11
        Me.NavigateurTravee.Text = "bindingNavigator1"
        '
        'bindingNavigatorAddNewItem
        '
        Me.bindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorAddNewItem.Image = CType(resources.GetObject("bindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.bindingNavigatorAddNewItem.Name = "bindingNavigatorAddNewItem"
        Me.bindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorAddNewItem.Text = "Ajouter nouveau"
        AddHandler Me.bindingNavigatorAddNewItem.Click, AddressOf Me.BindingNavigatorAddNewItemClick
        '
        'bindingNavigatorCountItem
        '
        Me.bindingNavigatorCountItem.Name = "bindingNavigatorCountItem"
        Me.bindingNavigatorCountItem.Size = New System.Drawing.Size(37, 22)
        Me.bindingNavigatorCountItem.Text = "de {0}"
        Me.bindingNavigatorCountItem.ToolTipText = "Nombre total d'éléments"
        '
        'bindingNavigatorDeleteItem
        '
        Me.bindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorDeleteItem.Image = CType(resources.GetObject("bindingNavigatorDeleteItem.Image"), System.Drawing.Image)
        Me.bindingNavigatorDeleteItem.Name = "bindingNavigatorDeleteItem"
        Me.bindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorDeleteItem.Text = "Supprimer"
        AddHandler Me.bindingNavigatorDeleteItem.Click, AddressOf Me.BindingNavigatorDeleteItemClick
        '
        'bindingNavigatorMoveFirstItem
        '
        Me.bindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("bindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.bindingNavigatorMoveFirstItem.Name = "bindingNavigatorMoveFirstItem"
        Me.bindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorMoveFirstItem.Text = "Placer en premier"
        AddHandler Me.bindingNavigatorMoveFirstItem.Click, AddressOf Me.BindingNavigatorMoveNextItemClick
        '
        'bindingNavigatorMovePreviousItem
        '
        Me.bindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("bindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.bindingNavigatorMovePreviousItem.Name = "bindingNavigatorMovePreviousItem"
        Me.bindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorMovePreviousItem.Text = "Déplacer vers le haut"
        Me.bindingNavigatorMovePreviousItem.ToolTipText = "Déplace vers la gauche la travée sélectionnée"
        AddHandler Me.bindingNavigatorMovePreviousItem.Click, AddressOf Me.BindingNavigatorMoveNextItemClick
        '
        'bindingNavigatorSeparator
        '
        Me.bindingNavigatorSeparator.Name = "bindingNavigatorSeparator"
        Me.bindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'bindingNavigatorPositionItem
        '
        Me.bindingNavigatorPositionItem.AccessibleName = "Position"
        Me.bindingNavigatorPositionItem.AutoSize = False
        Me.bindingNavigatorPositionItem.Name = "bindingNavigatorPositionItem"
        Me.bindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 21)
        Me.bindingNavigatorPositionItem.Text = "1"
        Me.bindingNavigatorPositionItem.ToolTipText = "Position actuelle"
        '
        'bindingNavigatorSeparator1
        '
        Me.bindingNavigatorSeparator1.Name = "bindingNavigatorSeparator1"
        Me.bindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'bindingNavigatorMoveNextItem
        '
        Me.bindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorMoveNextItem.Image = CType(resources.GetObject("bindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.bindingNavigatorMoveNextItem.Name = "bindingNavigatorMoveNextItem"
        Me.bindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorMoveNextItem.Text = "Déplacer vers le bas"
        AddHandler Me.bindingNavigatorMoveNextItem.Click, AddressOf Me.BindingNavigatorMoveNextItemClick
        '
        'bindingNavigatorMoveLastItem
        '
        Me.bindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bindingNavigatorMoveLastItem.Image = CType(resources.GetObject("bindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.bindingNavigatorMoveLastItem.Name = "bindingNavigatorMoveLastItem"
        Me.bindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.bindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.bindingNavigatorMoveLastItem.Text = "Placer en dernier"
        AddHandler Me.bindingNavigatorMoveLastItem.Click, AddressOf Me.BindingNavigatorMoveNextItemClick
        '
        'bindingNavigatorSeparator2
        '
        Me.bindingNavigatorSeparator2.Name = "bindingNavigatorSeparator2"
        Me.bindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorDuplicateItem
        '
        Me.BindingNavigatorDuplicateItem.Image = CType(resources.GetObject("BindingNavigatorDuplicateItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorDuplicateItem.Name = "BindingNavigatorDuplicateItem"
        Me.BindingNavigatorDuplicateItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDuplicateItem.ToolTipText = "Dupliquer"
        Me.BindingNavigatorDuplicateItem.Visible = False
        '
        'toolStripLabel1
        '
        Me.toolStripLabel1.Name = "toolStripLabel1"
        Me.toolStripLabel1.Size = New System.Drawing.Size(47, 22)
        Me.toolStripLabel1.Text = "Travées"
        '
        'checkBox5
        '
        Me.checkBox5.Location = New System.Drawing.Point(16, 149)
        Me.checkBox5.Name = "checkBox5"
        Me.checkBox5.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.checkBox5.Size = New System.Drawing.Size(163, 20)
        Me.checkBox5.TabIndex = 4
        Me.checkBox5.Values.Text = "Poutre de franchissement"
        Me.checkBox5.Visible = False
        '
        'checkBox1
        '
        Me.checkBox1.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.SourceTravees, "Diagonale_Contreventement", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.checkBox1.DataBindings.Add(New System.Windows.Forms.Binding("Enabled", Me.SourceTravees, "Diagonale_Contreventement_Affiche", True))
        Me.checkBox1.Enabled = False
        Me.checkBox1.Location = New System.Drawing.Point(16, 132)
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.checkBox1.Size = New System.Drawing.Size(192, 20)
        Me.checkBox1.TabIndex = 1
        Me.checkBox1.Values.Text = "Diagonale de contreventement"
        '
        'textBox1
        '
        Me.textBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.SourceTravees, "Numero_Travee", True))
        Me.textBox1.Location = New System.Drawing.Point(147, 68)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.textBox1.Size = New System.Drawing.Size(79, 20)
        Me.textBox1.TabIndex = 1
        '
        'combo_Long_travee
        '
        Me.combo_Long_travee.DataBindings.Add(New System.Windows.Forms.Binding("Key", Me.SourceTravees, "Longueur", True))
        Me.combo_Long_travee.DataBindings.Add(New System.Windows.Forms.Binding("Enabled", Me.SourceTravees, "LongueurModifiable", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.combo_Long_travee.DropDownWidth = 141
        Me.combo_Long_travee.Location = New System.Drawing.Point(147, 96)
        Me.combo_Long_travee.Name = "combo_Long_travee"
        Me.combo_Long_travee.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.combo_Long_travee.Size = New System.Drawing.Size(141, 21)
        Me.combo_Long_travee.TabIndex = 0
        '
        'label18
        '
        Me.label18.Location = New System.Drawing.Point(47, 97)
        Me.label18.Name = "label18"
        Me.label18.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label18.Size = New System.Drawing.Size(106, 20)
        Me.label18.TabIndex = 10
        Me.label18.Values.Text = "Longueur travée :"
        '
        'label17
        '
        Me.label17.Location = New System.Drawing.Point(16, 71)
        Me.label17.Name = "label17"
        Me.label17.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label17.Size = New System.Drawing.Size(139, 20)
        Me.label17.TabIndex = 9
        Me.label17.Values.Text = "N° travée sélectionnée :"
        '
        'pictureBox5
        '
        Me.pictureBox5.Image = CType(resources.GetObject("pictureBox5.Image"), System.Drawing.Image)
        Me.pictureBox5.Location = New System.Drawing.Point(302, 573)
        Me.pictureBox5.Name = "pictureBox5"
        Me.pictureBox5.Size = New System.Drawing.Size(125, 58)
        Me.pictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox5.TabIndex = 45
        Me.pictureBox5.TabStop = False
        '
        'label24
        '
        Me.label24.Location = New System.Drawing.Point(226, 529)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(108, 19)
        Me.label24.TabIndex = 43
        Me.label24.Values.Text = "Nombre de niveaux"
        '
        'groupBox2
        '
        Me.groupBox2.BackColor = System.Drawing.Color.Transparent
        Me.groupBox2.Controls.Add(Me.pictureBox3)
        Me.groupBox2.Controls.Add(Me.pictureBox1)
        Me.groupBox2.Controls.Add(Me.radioButton3)
        Me.groupBox2.Controls.Add(Me.pictureBox2)
        Me.groupBox2.Controls.Add(Me.radioButton2)
        Me.groupBox2.Controls.Add(Me.radioButton1)
        Me.groupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox2.Location = New System.Drawing.Point(6, 3)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(423, 481)
        Me.groupBox2.TabIndex = 44
        Me.groupBox2.TabStop = False
        '
        'pictureBox3
        '
        Me.pictureBox3.Image = CType(resources.GetObject("pictureBox3.Image"), System.Drawing.Image)
        Me.pictureBox3.Location = New System.Drawing.Point(113, 316)
        Me.pictureBox3.Name = "pictureBox3"
        Me.pictureBox3.Size = New System.Drawing.Size(232, 148)
        Me.pictureBox3.TabIndex = 8
        Me.pictureBox3.TabStop = False
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(112, 22)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(233, 118)
        Me.pictureBox1.TabIndex = 6
        Me.pictureBox1.TabStop = False
        '
        'radioButton3
        '
        Me.radioButton3.Location = New System.Drawing.Point(15, 316)
        Me.radioButton3.Name = "radioButton3"
        Me.radioButton3.Size = New System.Drawing.Size(91, 20)
        Me.radioButton3.SmartBindings = CType(resources.GetObject("radioButton3.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton3.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton3.TabIndex = 5
        Me.radioButton3.Values.Text = "Avec pignon"
        '
        'pictureBox2
        '
        Me.pictureBox2.Image = CType(resources.GetObject("pictureBox2.Image"), System.Drawing.Image)
        Me.pictureBox2.Location = New System.Drawing.Point(112, 154)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(233, 148)
        Me.pictureBox2.TabIndex = 7
        Me.pictureBox2.TabStop = False
        '
        'radioButton2
        '
        Me.radioButton2.Location = New System.Drawing.Point(15, 154)
        Me.radioButton2.Name = "radioButton2"
        Me.radioButton2.Size = New System.Drawing.Size(83, 20)
        Me.radioButton2.SmartBindings = CType(resources.GetObject("radioButton2.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton2.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton2.TabIndex = 4
        Me.radioButton2.Values.Text = "Avec pente"
        '
        'radioButton1
        '
        Me.radioButton1.Checked = True
        Me.radioButton1.Location = New System.Drawing.Point(15, 22)
        Me.radioButton1.Name = "radioButton1"
        Me.radioButton1.Size = New System.Drawing.Size(97, 20)
        Me.radioButton1.SmartBindings = CType(resources.GetObject("radioButton1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton1.TabIndex = 3
        Me.radioButton1.Values.Text = "Rectangulaire"
        '
        'label23
        '
        Me.label23.Location = New System.Drawing.Point(226, 501)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(106, 19)
        Me.label23.TabIndex = 42
        Me.label23.Values.Text = "Nombre de travées"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(21, 499)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(24, 19)
        Me.label1.SmartBindings = CType(resources.GetObject("label1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label1.TabIndex = 26
        Me.label1.Values.Text = "H1"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(144, 553)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(20, 19)
        Me.label7.SmartBindings = CType(resources.GetObject("label7.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label7.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label7.TabIndex = 34
        Me.label7.Values.Text = "m"
        '
        'textBox_NB_NIVEAUX
        '
        Me.textBox_NB_NIVEAUX.Location = New System.Drawing.Point(346, 526)
        Me.textBox_NB_NIVEAUX.Name = "textBox_NB_NIVEAUX"
        Me.textBox_NB_NIVEAUX.Size = New System.Drawing.Size(59, 17)
        Me.textBox_NB_NIVEAUX.SmartBindings = CType(resources.GetObject("textBox_NB_NIVEAUX.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox_NB_NIVEAUX.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox_NB_NIVEAUX.TabIndex = 41
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(144, 609)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(20, 19)
        Me.label8.SmartBindings = CType(resources.GetObject("label8.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label8.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label8.TabIndex = 35
        Me.label8.Values.Text = "m"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(21, 582)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(22, 19)
        Me.label5.SmartBindings = CType(resources.GetObject("label5.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label5.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label5.TabIndex = 30
        Me.label5.Values.Text = "L2"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(21, 553)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(24, 19)
        Me.label2.SmartBindings = CType(resources.GetObject("label2.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label2.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label2.TabIndex = 27
        Me.label2.Values.Text = "H2"
        '
        'H1
        '
        Me.H1.Location = New System.Drawing.Point(61, 497)
        Me.H1.Name = "H1"
        Me.H1.Size = New System.Drawing.Size(77, 17)
        Me.H1.SmartBindings = CType(resources.GetObject("H1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.H1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.H1.TabIndex = 23
        Me.H1.Text = "0"
        Me.H1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(144, 526)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(20, 19)
        Me.label9.SmartBindings = CType(resources.GetObject("label9.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label9.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label9.TabIndex = 36
        Me.label9.Values.Text = "m"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(21, 524)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(22, 19)
        Me.label4.SmartBindings = CType(resources.GetObject("label4.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label4.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label4.TabIndex = 29
        Me.label4.Values.Text = "L1"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(21, 609)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(24, 19)
        Me.label3.SmartBindings = CType(resources.GetObject("label3.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label3.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label3.TabIndex = 28
        Me.label3.Values.Text = "H3"
        '
        'label10
        '
        Me.label10.Location = New System.Drawing.Point(144, 582)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(20, 19)
        Me.label10.SmartBindings = CType(resources.GetObject("label10.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label10.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label10.TabIndex = 37
        Me.label10.Values.Text = "m"
        '
        'textBox_NB_TRAVEES
        '
        Me.textBox_NB_TRAVEES.Location = New System.Drawing.Point(346, 498)
        Me.textBox_NB_TRAVEES.Name = "textBox_NB_TRAVEES"
        Me.textBox_NB_TRAVEES.Size = New System.Drawing.Size(59, 17)
        Me.textBox_NB_TRAVEES.SmartBindings = CType(resources.GetObject("textBox_NB_TRAVEES.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox_NB_TRAVEES.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox_NB_TRAVEES.TabIndex = 39
        '
        'H3
        '
        Me.H3.Location = New System.Drawing.Point(61, 607)
        Me.H3.Name = "H3"
        Me.H3.Size = New System.Drawing.Size(77, 17)
        Me.H3.SmartBindings = CType(resources.GetObject("H3.SmartBindings"), Minetec.Components.SmartBindings)
        Me.H3.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.H3.TabIndex = 25
        Me.H3.Text = "0"
        Me.H3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L1
        '
        Me.L1.Location = New System.Drawing.Point(61, 524)
        Me.L1.Name = "L1"
        Me.L1.Size = New System.Drawing.Size(77, 17)
        Me.L1.SmartBindings = CType(resources.GetObject("L1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.L1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.L1.TabIndex = 31
        Me.L1.Text = "0"
        Me.L1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(144, 501)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(20, 19)
        Me.label6.SmartBindings = CType(resources.GetObject("label6.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label6.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label6.TabIndex = 33
        Me.label6.Values.Text = "m"
        '
        'H2
        '
        Me.H2.Location = New System.Drawing.Point(61, 551)
        Me.H2.Name = "H2"
        Me.H2.Size = New System.Drawing.Size(77, 17)
        Me.H2.SmartBindings = CType(resources.GetObject("H2.SmartBindings"), Minetec.Components.SmartBindings)
        Me.H2.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.H2.TabIndex = 24
        Me.H2.Text = "0"
        Me.H2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L2
        '
        Me.L2.Location = New System.Drawing.Point(61, 580)
        Me.L2.Name = "L2"
        Me.L2.Size = New System.Drawing.Size(77, 17)
        Me.L2.SmartBindings = CType(resources.GetObject("L2.SmartBindings"), Minetec.Components.SmartBindings)
        Me.L2.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.L2.TabIndex = 32
        Me.L2.Text = "0"
        Me.L2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label34
        '
        Me.label34.Location = New System.Drawing.Point(165, 114)
        Me.label34.Name = "label34"
        Me.label34.Size = New System.Drawing.Size(42, 19)
        Me.label34.SmartBindings = CType(resources.GetObject("label34.SmartBindings"), Minetec.Components.SmartBindings)
        Me.label34.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.label34.TabIndex = 47
        Me.label34.Values.Text = "Valeur"
        '
        'label35
        '
        Me.label35.Location = New System.Drawing.Point(15, 16)
        Me.label35.Name = "label35"
        Me.label35.Size = New System.Drawing.Size(54, 19)
        Me.label35.TabIndex = 0
        Me.label35.Values.Text = "Modèle :"
        '
        'label36
        '
        Me.label36.Location = New System.Drawing.Point(15, 114)
        Me.label36.Name = "label36"
        Me.label36.Size = New System.Drawing.Size(144, 19)
        Me.label36.TabIndex = 47
        Me.label36.Values.Text = "Hauteur premier plancher : "
        '
        'pictureBox11
        '
        Me.pictureBox11.Image = CType(resources.GetObject("pictureBox11.Image"), System.Drawing.Image)
        Me.pictureBox11.Location = New System.Drawing.Point(302, 573)
        Me.pictureBox11.Name = "pictureBox11"
        Me.pictureBox11.Size = New System.Drawing.Size(125, 58)
        Me.pictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox11.TabIndex = 46
        Me.pictureBox11.TabStop = False
        '
        'groupBox6
        '
        Me.groupBox6.BackColor = System.Drawing.Color.Transparent
        Me.groupBox6.Controls.Add(Me.radioButton7)
        Me.groupBox6.Controls.Add(Me.radioButton8)
        Me.groupBox6.Controls.Add(Me.radioButton9)
        Me.groupBox6.Location = New System.Drawing.Point(15, 468)
        Me.groupBox6.Name = "groupBox6"
        Me.groupBox6.Size = New System.Drawing.Size(401, 62)
        Me.groupBox6.TabIndex = 15
        Me.groupBox6.TabStop = False
        Me.groupBox6.Text = "Spécificités extérieures de l'échafaudage"
        '
        'radioButton7
        '
        Me.radioButton7.Location = New System.Drawing.Point(6, 29)
        Me.radioButton7.Name = "radioButton7"
        Me.radioButton7.Size = New System.Drawing.Size(161, 20)
        Me.radioButton7.TabIndex = 16
        Me.radioButton7.Values.Text = "Protection de bas versant"
        '
        'radioButton8
        '
        Me.radioButton8.Location = New System.Drawing.Point(319, 29)
        Me.radioButton8.Name = "radioButton8"
        Me.radioButton8.Size = New System.Drawing.Size(64, 20)
        Me.radioButton8.SmartBindings = CType(resources.GetObject("radioButton8.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton8.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton8.TabIndex = 16
        Me.radioButton8.Values.Text = "Aucune"
        '
        'radioButton9
        '
        Me.radioButton9.Location = New System.Drawing.Point(174, 29)
        Me.radioButton9.Name = "radioButton9"
        Me.radioButton9.Size = New System.Drawing.Size(138, 20)
        Me.radioButton9.TabIndex = 16
        Me.radioButton9.Values.Text = "Auvent de protection"
        '
        'combo_Garde_Corps
        '
        Me.combo_Garde_Corps.DropDownWidth = 106
        Me.combo_Garde_Corps.Location = New System.Drawing.Point(147, 233)
        Me.combo_Garde_Corps.Name = "combo_Garde_Corps"
        Me.combo_Garde_Corps.Size = New System.Drawing.Size(247, 21)
        Me.combo_Garde_Corps.SmartBindings = CType(resources.GetObject("combo_Garde_Corps.SmartBindings"), Minetec.Components.SmartBindings)
        Me.combo_Garde_Corps.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.combo_Garde_Corps.Sorted = True
        Me.combo_Garde_Corps.TabIndex = 10
        '
        'combo_Plinthe
        '
        Me.combo_Plinthe.DropDownWidth = 106
        Me.combo_Plinthe.Location = New System.Drawing.Point(146, 189)
        Me.combo_Plinthe.Name = "combo_Plinthe"
        Me.combo_Plinthe.Size = New System.Drawing.Size(248, 21)
        Me.combo_Plinthe.SmartBindings = CType(resources.GetObject("combo_Plinthe.SmartBindings"), Minetec.Components.SmartBindings)
        Me.combo_Plinthe.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.combo_Plinthe.Sorted = True
        Me.combo_Plinthe.TabIndex = 9
        '
        'checkBox2
        '
        Me.checkBox2.Location = New System.Drawing.Point(19, 434)
        Me.checkBox2.Name = "checkBox2"
        Me.checkBox2.Size = New System.Drawing.Size(191, 19)
        Me.checkBox2.SmartBindings = CType(resources.GetObject("checkBox2.SmartBindings"), Minetec.Components.SmartBindings)
        Me.checkBox2.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.checkBox2.TabIndex = 14
        Me.checkBox2.Values.Text = "Lisse d'accés à 1,50m du plancher"
        '
        'combo_Modele
        '
        Me.combo_Modele.DropDownWidth = 114
        Me.combo_Modele.Location = New System.Drawing.Point(146, 16)
        Me.combo_Modele.Name = "combo_Modele"
        Me.combo_Modele.Size = New System.Drawing.Size(247, 21)
        Me.combo_Modele.SmartBindings = CType(resources.GetObject("combo_Modele.SmartBindings"), Minetec.Components.SmartBindings)
        Me.combo_Modele.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.combo_Modele.Sorted = True
        Me.combo_Modele.TabIndex = 1
        '
        'label37
        '
        Me.label37.Location = New System.Drawing.Point(19, 395)
        Me.label37.Name = "label37"
        Me.label37.Size = New System.Drawing.Size(44, 19)
        Me.label37.TabIndex = 13
        Me.label37.Values.Text = "Accés :"
        '
        'label38
        '
        Me.label38.Location = New System.Drawing.Point(19, 192)
        Me.label38.Name = "label38"
        Me.label38.Size = New System.Drawing.Size(55, 19)
        Me.label38.TabIndex = 8
        Me.label38.Values.Text = "Plinthes :"
        '
        'label39
        '
        Me.label39.Location = New System.Drawing.Point(19, 365)
        Me.label39.Name = "label39"
        Me.label39.Size = New System.Drawing.Size(57, 19)
        Me.label39.TabIndex = 13
        Me.label39.Values.Text = "Ancrage :"
        '
        'comboBox1
        '
        Me.comboBox1.DropDownWidth = 106
        Me.comboBox1.Location = New System.Drawing.Point(146, 392)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(247, 21)
        Me.comboBox1.SmartBindings = CType(resources.GetObject("comboBox1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox1.Sorted = True
        Me.comboBox1.TabIndex = 10
        '
        'combo_acces
        '
        Me.combo_acces.DropDownWidth = 106
        Me.combo_acces.Location = New System.Drawing.Point(146, 392)
        Me.combo_acces.Name = "combo_acces"
        Me.combo_acces.Size = New System.Drawing.Size(247, 21)
        Me.combo_acces.SmartBindings = CType(resources.GetObject("combo_acces.SmartBindings"), Minetec.Components.SmartBindings)
        Me.combo_acces.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.combo_acces.Sorted = True
        Me.combo_acces.TabIndex = 10
        '
        'combo_Plancher
        '
        Me.combo_Plancher.DropDownWidth = 106
        Me.combo_Plancher.Location = New System.Drawing.Point(146, 147)
        Me.combo_Plancher.Name = "combo_Plancher"
        Me.combo_Plancher.Size = New System.Drawing.Size(248, 21)
        Me.combo_Plancher.SmartBindings = CType(resources.GetObject("combo_Plancher.SmartBindings"), Minetec.Components.SmartBindings)
        Me.combo_Plancher.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.combo_Plancher.Sorted = True
        Me.combo_Plancher.TabIndex = 7
        '
        'combo_ancrage
        '
        Me.combo_ancrage.DropDownWidth = 106
        Me.combo_ancrage.Location = New System.Drawing.Point(147, 362)
        Me.combo_ancrage.Name = "combo_ancrage"
        Me.combo_ancrage.Size = New System.Drawing.Size(247, 21)
        Me.combo_ancrage.SmartBindings = CType(resources.GetObject("combo_ancrage.SmartBindings"), Minetec.Components.SmartBindings)
        Me.combo_ancrage.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.combo_ancrage.Sorted = True
        Me.combo_ancrage.TabIndex = 10
        '
        'combo_Largeur
        '
        Me.combo_Largeur.DropDownWidth = 107
        Me.combo_Largeur.Location = New System.Drawing.Point(146, 48)
        Me.combo_Largeur.Name = "combo_Largeur"
        Me.combo_Largeur.Size = New System.Drawing.Size(248, 21)
        Me.combo_Largeur.SmartBindings = CType(resources.GetObject("combo_Largeur.SmartBindings"), Minetec.Components.SmartBindings)
        Me.combo_Largeur.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.combo_Largeur.Sorted = True
        Me.combo_Largeur.TabIndex = 2
        '
        'label40
        '
        Me.label40.Location = New System.Drawing.Point(19, 236)
        Me.label40.Name = "label40"
        Me.label40.Size = New System.Drawing.Size(114, 19)
        Me.label40.TabIndex = 11
        Me.label40.Values.Text = "Garde-corps façade :"
        '
        'label41
        '
        Me.label41.Location = New System.Drawing.Point(15, 150)
        Me.label41.Name = "label41"
        Me.label41.Size = New System.Drawing.Size(116, 19)
        Me.label41.TabIndex = 6
        Me.label41.Values.Text = "Modèle de plancher :"
        '
        'label42
        '
        Me.label42.Location = New System.Drawing.Point(15, 48)
        Me.label42.Name = "label42"
        Me.label42.Size = New System.Drawing.Size(113, 19)
        Me.label42.TabIndex = 3
        Me.label42.Values.Text = "Largeur des travées :"
        '
        'groupBox7
        '
        Me.groupBox7.BackColor = System.Drawing.Color.Transparent
        Me.groupBox7.Controls.Add(Me.radioButton10)
        Me.groupBox7.Controls.Add(Me.Opt_GC)
        Me.groupBox7.Controls.Add(Me.Opt_Lisse)
        Me.groupBox7.Location = New System.Drawing.Point(15, 271)
        Me.groupBox7.Name = "groupBox7"
        Me.groupBox7.Size = New System.Drawing.Size(401, 70)
        Me.groupBox7.TabIndex = 12
        Me.groupBox7.TabStop = False
        Me.groupBox7.Text = "Protections intérieures"
        '
        'radioButton10
        '
        Me.radioButton10.Location = New System.Drawing.Point(295, 30)
        Me.radioButton10.Name = "radioButton10"
        Me.radioButton10.Size = New System.Drawing.Size(64, 20)
        Me.radioButton10.SmartBindings = CType(resources.GetObject("radioButton10.SmartBindings"), Minetec.Components.SmartBindings)
        Me.radioButton10.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.radioButton10.TabIndex = 1
        Me.radioButton10.Values.Text = "Aucune"
        '
        'Opt_GC
        '
        Me.Opt_GC.Location = New System.Drawing.Point(162, 30)
        Me.Opt_GC.Name = "Opt_GC"
        Me.Opt_GC.Size = New System.Drawing.Size(90, 20)
        Me.Opt_GC.TabIndex = 1
        Me.Opt_GC.Values.Text = "Garde-corps"
        '
        'Opt_Lisse
        '
        Me.Opt_Lisse.Location = New System.Drawing.Point(26, 30)
        Me.Opt_Lisse.Name = "Opt_Lisse"
        Me.Opt_Lisse.Size = New System.Drawing.Size(87, 20)
        Me.Opt_Lisse.TabIndex = 1
        Me.Opt_Lisse.Values.Text = "Lisse arrière"
        '
        'combo_Depart
        '
        Me.combo_Depart.DropDownWidth = 106
        Me.combo_Depart.Location = New System.Drawing.Point(146, 82)
        Me.combo_Depart.Name = "combo_Depart"
        Me.combo_Depart.Size = New System.Drawing.Size(248, 21)
        Me.combo_Depart.SmartBindings = CType(resources.GetObject("combo_Depart.SmartBindings"), Minetec.Components.SmartBindings)
        Me.combo_Depart.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.combo_Depart.Sorted = True
        Me.combo_Depart.TabIndex = 5
        '
        'label43
        '
        Me.label43.Location = New System.Drawing.Point(15, 85)
        Me.label43.Name = "label43"
        Me.label43.Size = New System.Drawing.Size(50, 19)
        Me.label43.TabIndex = 4
        Me.label43.Values.Text = "Départ :"
        '
        'webBrowser1
        '
        Me.webBrowser1.AllowWebBrowserDrop = False
        Me.webBrowser1.Location = New System.Drawing.Point(433, 0)
        Me.webBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webBrowser1.Name = "webBrowser1"
        Me.webBrowser1.ScrollBarsEnabled = False
        Me.webBrowser1.Size = New System.Drawing.Size(831, 664)
        Me.webBrowser1.TabIndex = 0
        Me.webBrowser1.Url = New System.Uri("", System.UriKind.Relative)
        '
        'smartDataSetBindingSource2
        '
        Me.smartDataSetBindingSource2.SmartDatasetFileLoad = True
        Me.smartDataSetBindingSource2.SmartDataSetSource = "SmartDataSets\Sds_Report.xsds"
        '
        'toolTipConfig
        '
        Me.toolTipConfig.AutomaticDelay = 100
        Me.toolTipConfig.AutoPopDelay = 50000
        Me.toolTipConfig.InitialDelay = 100
        Me.toolTipConfig.IsBalloon = True
        Me.toolTipConfig.ReshowDelay = 20
        Me.toolTipConfig.ShowAlways = True
        Me.toolTipConfig.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.toolTipConfig.ToolTipTitle = "Aide à la saisie"
        '
        'Echafaudage2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 699)
        Me.Controls.Add(Me.webBrowser1)
        Me.Controls.Add(Me.navigator1)
        Me.Controls.Add(Me.panel2)
        Me.ForeColor = System.Drawing.Color.Maroon
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Echafaudage2"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Back.Color2 = System.Drawing.Color.Gray
        Me.StateCommon.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.RoundedFixedVertical
        Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.LightGray
        Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Content.LongText.Color1 = System.Drawing.Color.Transparent
        Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.Text = "Configuration Echafaudage"
        AddHandler Me.Load, AddressOf Me.Echafaudage2Load
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel2.ResumeLayout(False)
        CType(Me.navigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navigator1.ResumeLayout(False)
        CType(Me.minetecPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.minetecPage1.ResumeLayout(False)
        Me.minetecPage1.PerformLayout()
        Me.groupBox10.ResumeLayout(False)
        Me.groupBox10.PerformLayout()
        Me.groupBox3.ResumeLayout(False)
        Me.groupBox3.PerformLayout()
        CType(Me.pictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.minetecPage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.minetecPage2.ResumeLayout(False)
        Me.minetecPage2.PerformLayout()
        CType(Me.comboBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox9.ResumeLayout(False)
        Me.groupBox9.PerformLayout()
        CType(Me.comboBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox8.ResumeLayout(False)
        Me.groupBox8.PerformLayout()
        CType(Me.comboBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.minetecPage3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.minetecPage3.ResumeLayout(False)
        Me.groupBox11.ResumeLayout(False)
        Me.groupBox11.PerformLayout()
        Me.groupBox5.ResumeLayout(False)
        Me.groupBox5.PerformLayout()
        CType(Me.SourceMailles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SourceNiveaux, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SourceTravees, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        CType(Me.NavigateurNiveaux, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NavigateurNiveaux.ResumeLayout(False)
        Me.NavigateurNiveaux.PerformLayout()
        CType(Me.combo_Console, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        CType(Me.NavigateurTravee, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NavigateurTravee.ResumeLayout(False)
        Me.NavigateurTravee.PerformLayout()
        CType(Me.combo_Long_travee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox6.ResumeLayout(False)
        Me.groupBox6.PerformLayout()
        CType(Me.combo_Garde_Corps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.combo_Plinthe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.combo_Modele, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.combo_acces, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.combo_Plancher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.combo_ancrage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.combo_Largeur, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox7.ResumeLayout(False)
        Me.groupBox7.PerformLayout()
        CType(Me.combo_Depart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    End Class
