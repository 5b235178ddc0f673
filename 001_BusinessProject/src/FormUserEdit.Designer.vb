Imports Minetec.Components.Toolkit

Partial Class FormUserEdit
    Inherits MinetecForm

    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer = Nothing

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (components IsNot Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUserEdit))
        Me.txtUserId = New Minetec.Components.TextBox
        Me.smartDataSetBindingSource1 = New Minetec.Components.SmartDataSetBindingSource(Me.components)
        Me.lblUserId = New Minetec.Components.Label
        Me.txtNotes = New Minetec.Components.TextBox
        Me.lblDescription = New Minetec.Components.Label
        Me.txtPassword = New Minetec.Components.TextBox
        Me.lblPassword = New Minetec.Components.Label
        Me.lblLevel = New Minetec.Components.Label
        Me.cboUserType = New Minetec.Components.ComboBox
        Me.panel1 = New Minetec.Components.Panel
        Me.panel2 = New Minetec.Components.Panel
        Me.BtnCancel = New Minetec.Components.Button
        Me.BtnOk = New Minetec.Components.Button
        Me.cboTitle = New Minetec.Components.ComboBox
        Me.comboBox1 = New Minetec.Components.ComboBox
        Me.txtFirstName = New Minetec.Components.TextBox
        Me.textBox1 = New Minetec.Components.TextBox
        Me.textBox6 = New Minetec.Components.TextBox
        Me.textBox5 = New Minetec.Components.TextBox
        Me.label1 = New Minetec.Components.Label
        Me.textBox4 = New Minetec.Components.TextBox
        Me.label6 = New Minetec.Components.Label
        Me.txtCountry = New Minetec.Components.TextBox
        Me.label5 = New Minetec.Components.Label
        Me.label4 = New Minetec.Components.Label
        Me.txtRegion = New Minetec.Components.TextBox
        Me.lblCountry = New Minetec.Components.Label
        Me.txtPostalCode = New Minetec.Components.TextBox
        Me.txtCity = New Minetec.Components.TextBox
        Me.lblRegion = New Minetec.Components.Label
        Me.txtAddress2 = New Minetec.Components.TextBox
        Me.lblPostalCode = New Minetec.Components.Label
        Me.txtAddress1 = New Minetec.Components.TextBox
        Me.lblCity = New Minetec.Components.Label
        Me.lblFirstName = New Minetec.Components.Label
        Me.lblAdress2 = New Minetec.Components.Label
        Me.txtLastName = New Minetec.Components.TextBox
        Me.lblAddress1 = New Minetec.Components.Label
        Me.txtModifiedDate = New Minetec.Components.TextBox
        Me.txtCreatedDate = New Minetec.Components.TextBox
        Me.lblModifiedDate = New Minetec.Components.Label
        Me.lblCreatedDate = New Minetec.Components.Label
        Me.lblLastName = New Minetec.Components.Label
        Me.lblUserType = New Minetec.Components.Label
        Me.lblTitle = New Minetec.Components.Label
        CType(Me.panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel1.SuspendLayout()
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtUserId
        '
        Me.txtUserId.Location = New System.Drawing.Point(115, 15)
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtUserId.Size = New System.Drawing.Size(124, 22)
        Me.txtUserId.SmartBindings = CType(resources.GetObject("txtUserId.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtUserId.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtUserId.TabIndex = 0
        '
        'smartDataSetBindingSource1
        '
        Me.smartDataSetBindingSource1.SmartDataSetSource = "Business\SmartDatasets\Users.xsds"
        '
        'lblUserId
        '
        Me.lblUserId.Location = New System.Drawing.Point(14, 15)
        Me.lblUserId.Name = "lblUserId"
        Me.lblUserId.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblUserId.Size = New System.Drawing.Size(89, 19)
        Me.lblUserId.TabIndex = 1
        Me.lblUserId.Values.Text = "Code utilisateur"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(115, 408)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtNotes.Size = New System.Drawing.Size(341, 64)
        Me.txtNotes.SmartBindings = CType(resources.GetObject("txtNotes.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtNotes.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtNotes.TabIndex = 17
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(14, 409)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblDescription.Size = New System.Drawing.Size(40, 19)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Values.Text = "Notes"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(344, 15)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtPassword.Size = New System.Drawing.Size(112, 22)
        Me.txtPassword.SmartBindings = CType(resources.GetObject("txtPassword.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtPassword.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtPassword.TabIndex = 1
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(254, 15)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblPassword.Size = New System.Drawing.Size(78, 19)
        Me.lblPassword.TabIndex = 1
        Me.lblPassword.Values.Text = "Mot de passe"
        '
        'lblLevel
        '
        Me.lblLevel.Location = New System.Drawing.Point(252, 41)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblLevel.Size = New System.Drawing.Size(75, 19)
        Me.lblLevel.TabIndex = 1
        Me.lblLevel.Values.Text = "Droit d'accès"
        '
        'cboUserType
        '
        Me.cboUserType.DropDownWidth = 200
        Me.cboUserType.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        Me.cboUserType.Location = New System.Drawing.Point(344, 41)
        Me.cboUserType.Name = "cboUserType"
        Me.cboUserType.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.cboUserType.Size = New System.Drawing.Size(112, 22)
        Me.cboUserType.SmartBindings = CType(resources.GetObject("cboUserType.SmartBindings"), Minetec.Components.SmartBindings)
        Me.cboUserType.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.cboUserType.TabIndex = 3
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.panel2)
        Me.panel1.Controls.Add(Me.lblUserId)
        Me.panel1.Controls.Add(Me.cboTitle)
        Me.panel1.Controls.Add(Me.comboBox1)
        Me.panel1.Controls.Add(Me.cboUserType)
        Me.panel1.Controls.Add(Me.lblDescription)
        Me.panel1.Controls.Add(Me.txtFirstName)
        Me.panel1.Controls.Add(Me.textBox1)
        Me.panel1.Controls.Add(Me.textBox6)
        Me.panel1.Controls.Add(Me.textBox5)
        Me.panel1.Controls.Add(Me.label1)
        Me.panel1.Controls.Add(Me.textBox4)
        Me.panel1.Controls.Add(Me.label6)
        Me.panel1.Controls.Add(Me.txtCountry)
        Me.panel1.Controls.Add(Me.label5)
        Me.panel1.Controls.Add(Me.label4)
        Me.panel1.Controls.Add(Me.txtRegion)
        Me.panel1.Controls.Add(Me.lblCountry)
        Me.panel1.Controls.Add(Me.txtPostalCode)
        Me.panel1.Controls.Add(Me.txtCity)
        Me.panel1.Controls.Add(Me.lblRegion)
        Me.panel1.Controls.Add(Me.txtAddress2)
        Me.panel1.Controls.Add(Me.lblPostalCode)
        Me.panel1.Controls.Add(Me.txtAddress1)
        Me.panel1.Controls.Add(Me.lblCity)
        Me.panel1.Controls.Add(Me.lblFirstName)
        Me.panel1.Controls.Add(Me.lblAdress2)
        Me.panel1.Controls.Add(Me.txtLastName)
        Me.panel1.Controls.Add(Me.lblAddress1)
        Me.panel1.Controls.Add(Me.txtModifiedDate)
        Me.panel1.Controls.Add(Me.txtCreatedDate)
        Me.panel1.Controls.Add(Me.lblModifiedDate)
        Me.panel1.Controls.Add(Me.txtPassword)
        Me.panel1.Controls.Add(Me.lblCreatedDate)
        Me.panel1.Controls.Add(Me.lblLastName)
        Me.panel1.Controls.Add(Me.lblPassword)
        Me.panel1.Controls.Add(Me.txtNotes)
        Me.panel1.Controls.Add(Me.lblUserType)
        Me.panel1.Controls.Add(Me.lblTitle)
        Me.panel1.Controls.Add(Me.lblLevel)
        Me.panel1.Controls.Add(Me.txtUserId)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(472, 561)
        Me.panel1.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.panel1.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.panel1.TabIndex = 0
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.BtnCancel)
        Me.panel2.Controls.Add(Me.BtnOk)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel2.Location = New System.Drawing.Point(0, 524)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(472, 37)
        Me.panel2.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.panel2.StateCommon.Color2 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.panel2.StateCommon.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Manual
        Me.panel2.TabIndex = 1
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
        Me.BtnCancel.Location = New System.Drawing.Point(401, 3)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
        Me.BtnCancel.StateCommon.Back.Image = CType(resources.GetObject("BtnCancel.StateCommon.Back.Image"), System.Drawing.Image)
        Me.BtnCancel.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.SolidBackground
        Me.BtnCancel.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnCancel.StateCommon.Border.Rounding = 5
        Me.BtnCancel.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.BtnCancel.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Portrait
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Values.Text = "Annuler"
        AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
        Me.BtnOk.Location = New System.Drawing.Point(323, 3)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 32)
        Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"), System.Drawing.Image)
        Me.BtnOk.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.SolidBackground
        Me.BtnOk.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnOk.StateCommon.Border.Rounding = 5
        Me.BtnOk.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.BtnOk.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Portrait
        Me.BtnOk.TabIndex = 0
        Me.BtnOk.Values.Text = "Valider"
        AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
        '
        'cboTitle
        '
        Me.cboTitle.DropDownWidth = 49
        Me.cboTitle.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        Me.cboTitle.Location = New System.Drawing.Point(115, 68)
        Me.cboTitle.Name = "cboTitle"
        Me.cboTitle.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.cboTitle.Size = New System.Drawing.Size(124, 22)
        Me.cboTitle.SmartBindings = CType(resources.GetObject("cboTitle.SmartBindings"), Minetec.Components.SmartBindings)
        Me.cboTitle.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.cboTitle.TabIndex = 4
        '
        'comboBox1
        '
        Me.comboBox1.DropDownWidth = 49
        Me.comboBox1.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        Me.comboBox1.Location = New System.Drawing.Point(115, 41)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.comboBox1.Size = New System.Drawing.Size(124, 22)
        Me.comboBox1.SmartBindings = CType(resources.GetObject("comboBox1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.comboBox1.TabIndex = 2
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(115, 122)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtFirstName.Size = New System.Drawing.Size(341, 22)
        Me.txtFirstName.SmartBindings = CType(resources.GetObject("txtFirstName.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtFirstName.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtFirstName.TabIndex = 6
        '
        'textBox1
        '
        Me.textBox1.Location = New System.Drawing.Point(115, 382)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.textBox1.Size = New System.Drawing.Size(341, 22)
        Me.textBox1.SmartBindings = CType(resources.GetObject("textBox1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox1.TabIndex = 16
        '
        'textBox6
        '
        Me.textBox6.Location = New System.Drawing.Point(115, 356)
        Me.textBox6.Name = "textBox6"
        Me.textBox6.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.textBox6.Size = New System.Drawing.Size(341, 22)
        Me.textBox6.SmartBindings = CType(resources.GetObject("textBox6.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox6.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox6.TabIndex = 15
        '
        'textBox5
        '
        Me.textBox5.Location = New System.Drawing.Point(115, 330)
        Me.textBox5.Name = "textBox5"
        Me.textBox5.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.textBox5.Size = New System.Drawing.Size(341, 22)
        Me.textBox5.SmartBindings = CType(resources.GetObject("textBox5.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox5.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox5.TabIndex = 14
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(14, 383)
        Me.label1.Name = "label1"
        Me.label1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label1.Size = New System.Drawing.Size(37, 19)
        Me.label1.StateCommon.ShortText.Color1 = System.Drawing.Color.Black
        Me.label1.TabIndex = 1
        Me.label1.Values.Text = "Email"
        '
        'textBox4
        '
        Me.textBox4.Location = New System.Drawing.Point(115, 304)
        Me.textBox4.Name = "textBox4"
        Me.textBox4.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.textBox4.Size = New System.Drawing.Size(341, 22)
        Me.textBox4.SmartBindings = CType(resources.GetObject("textBox4.SmartBindings"), Minetec.Components.SmartBindings)
        Me.textBox4.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.textBox4.TabIndex = 13
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(14, 357)
        Me.label6.Name = "label6"
        Me.label6.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label6.Size = New System.Drawing.Size(45, 19)
        Me.label6.TabIndex = 1
        Me.label6.Values.Text = "Mobile"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(115, 278)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtCountry.Size = New System.Drawing.Size(341, 22)
        Me.txtCountry.SmartBindings = CType(resources.GetObject("txtCountry.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtCountry.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtCountry.TabIndex = 12
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(14, 331)
        Me.label5.Name = "label5"
        Me.label5.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label5.Size = New System.Drawing.Size(27, 19)
        Me.label5.TabIndex = 1
        Me.label5.Values.Text = "Fax"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(14, 305)
        Me.label4.Name = "label4"
        Me.label4.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.label4.Size = New System.Drawing.Size(27, 19)
        Me.label4.TabIndex = 1
        Me.label4.Values.Text = "Tél."
        '
        'txtRegion
        '
        Me.txtRegion.Location = New System.Drawing.Point(115, 252)
        Me.txtRegion.Name = "txtRegion"
        Me.txtRegion.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtRegion.Size = New System.Drawing.Size(341, 22)
        Me.txtRegion.SmartBindings = CType(resources.GetObject("txtRegion.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtRegion.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtRegion.TabIndex = 11
        '
        'lblCountry
        '
        Me.lblCountry.Location = New System.Drawing.Point(14, 279)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblCountry.Size = New System.Drawing.Size(47, 19)
        Me.lblCountry.TabIndex = 1
        Me.lblCountry.Values.Text = "Secteur"
        '
        'txtPostalCode
        '
        Me.txtPostalCode.Location = New System.Drawing.Point(115, 226)
        Me.txtPostalCode.Name = "txtPostalCode"
        Me.txtPostalCode.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtPostalCode.Size = New System.Drawing.Size(341, 22)
        Me.txtPostalCode.SmartBindings = CType(resources.GetObject("txtPostalCode.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtPostalCode.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtPostalCode.TabIndex = 10
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(115, 200)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtCity.Size = New System.Drawing.Size(341, 22)
        Me.txtCity.SmartBindings = CType(resources.GetObject("txtCity.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtCity.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtCity.TabIndex = 9
        '
        'lblRegion
        '
        Me.lblRegion.Location = New System.Drawing.Point(14, 253)
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblRegion.Size = New System.Drawing.Size(45, 19)
        Me.lblRegion.TabIndex = 1
        Me.lblRegion.Values.Text = "Région"
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(115, 174)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtAddress2.Size = New System.Drawing.Size(341, 22)
        Me.txtAddress2.SmartBindings = CType(resources.GetObject("txtAddress2.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtAddress2.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtAddress2.TabIndex = 8
        '
        'lblPostalCode
        '
        Me.lblPostalCode.Location = New System.Drawing.Point(14, 227)
        Me.lblPostalCode.Name = "lblPostalCode"
        Me.lblPostalCode.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblPostalCode.Size = New System.Drawing.Size(70, 19)
        Me.lblPostalCode.TabIndex = 1
        Me.lblPostalCode.Values.Text = "Code postal"
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(115, 148)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtAddress1.Size = New System.Drawing.Size(341, 22)
        Me.txtAddress1.SmartBindings = CType(resources.GetObject("txtAddress1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtAddress1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtAddress1.TabIndex = 7
        '
        'lblCity
        '
        Me.lblCity.Location = New System.Drawing.Point(14, 201)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblCity.Size = New System.Drawing.Size(31, 19)
        Me.lblCity.TabIndex = 1
        Me.lblCity.Values.Text = "Ville"
        '
        'lblFirstName
        '
        Me.lblFirstName.Location = New System.Drawing.Point(14, 123)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblFirstName.Size = New System.Drawing.Size(49, 19)
        Me.lblFirstName.TabIndex = 1
        Me.lblFirstName.Values.Text = "Prénom"
        '
        'lblAdress2
        '
        Me.lblAdress2.Location = New System.Drawing.Point(14, 175)
        Me.lblAdress2.Name = "lblAdress2"
        Me.lblAdress2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblAdress2.Size = New System.Drawing.Size(50, 19)
        Me.lblAdress2.TabIndex = 1
        Me.lblAdress2.Values.Text = "Adresse"
        Me.lblAdress2.Visible = False
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(115, 96)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtLastName.Size = New System.Drawing.Size(341, 22)
        Me.txtLastName.SmartBindings = CType(resources.GetObject("txtLastName.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtLastName.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtLastName.TabIndex = 5
        '
        'lblAddress1
        '
        Me.lblAddress1.Location = New System.Drawing.Point(14, 149)
        Me.lblAddress1.Name = "lblAddress1"
        Me.lblAddress1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblAddress1.Size = New System.Drawing.Size(50, 19)
        Me.lblAddress1.TabIndex = 1
        Me.lblAddress1.Values.Text = "Adresse"
        '
        'txtModifiedDate
        '
        Me.txtModifiedDate.Enabled = False
        Me.txtModifiedDate.Location = New System.Drawing.Point(330, 486)
        Me.txtModifiedDate.Name = "txtModifiedDate"
        Me.txtModifiedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtModifiedDate.Size = New System.Drawing.Size(124, 20)
        Me.txtModifiedDate.SmartBindings = CType(resources.GetObject("txtModifiedDate.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtModifiedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtModifiedDate.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModifiedDate.TabIndex = 18
        Me.txtModifiedDate.TabStop = False
        '
        'txtCreatedDate
        '
        Me.txtCreatedDate.Enabled = False
        Me.txtCreatedDate.Location = New System.Drawing.Point(115, 486)
        Me.txtCreatedDate.Name = "txtCreatedDate"
        Me.txtCreatedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.txtCreatedDate.Size = New System.Drawing.Size(124, 20)
        Me.txtCreatedDate.SmartBindings = CType(resources.GetObject("txtCreatedDate.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtCreatedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtCreatedDate.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCreatedDate.TabIndex = 17
        Me.txtCreatedDate.TabStop = False
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Enabled = False
        Me.lblModifiedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifiedDate.Location = New System.Drawing.Point(259, 486)
        Me.lblModifiedDate.Name = "lblModifiedDate"
        Me.lblModifiedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblModifiedDate.Size = New System.Drawing.Size(60, 19)
        Me.lblModifiedDate.TabIndex = 1
        Me.lblModifiedDate.Values.Text = "Modifié le"
        '
        'lblCreatedDate
        '
        Me.lblCreatedDate.Enabled = False
        Me.lblCreatedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreatedDate.Location = New System.Drawing.Point(12, 486)
        Me.lblCreatedDate.Name = "lblCreatedDate"
        Me.lblCreatedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblCreatedDate.Size = New System.Drawing.Size(45, 19)
        Me.lblCreatedDate.TabIndex = 1
        Me.lblCreatedDate.Values.Text = "Créé le"
        '
        'lblLastName
        '
        Me.lblLastName.Location = New System.Drawing.Point(14, 97)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblLastName.Size = New System.Drawing.Size(35, 19)
        Me.lblLastName.TabIndex = 1
        Me.lblLastName.Values.Text = "Nom"
        '
        'lblUserType
        '
        Me.lblUserType.Location = New System.Drawing.Point(12, 41)
        Me.lblUserType.Name = "lblUserType"
        Me.lblUserType.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblUserType.Size = New System.Drawing.Size(100, 19)
        Me.lblUserType.TabIndex = 1
        Me.lblUserType.Values.Text = "Groupe utilisateur"
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(14, 70)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.lblTitle.Size = New System.Drawing.Size(33, 19)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Values.Text = "Titre"
        '
        'FormUserEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(472, 561)
        Me.Controls.Add(Me.panel1)
        Me.ForeColor = System.Drawing.Color.DarkRed
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormUserEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Back.Color2 = System.Drawing.Color.Silver
        Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.LightGray
        Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.LinearVertical
        Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.Text = "Utilisateur"
        AddHandler Me.Load, AddressOf Me.FormUserEditLoad
        CType(Me.panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private cboUserType As Minetec.Components.ComboBox
    Private lblUserType As Minetec.Components.Label
    Private comboBox1 As Minetec.Components.ComboBox
    Private lblCreatedDate As Minetec.Components.Label
    Private lblModifiedDate As Minetec.Components.Label
    Private txtCreatedDate As Minetec.Components.TextBox
    Private txtModifiedDate As Minetec.Components.TextBox
    Private lblRegion As Minetec.Components.Label
    Private lblCountry As Minetec.Components.Label
    Private txtRegion As Minetec.Components.TextBox
    Private label4 As Minetec.Components.Label
    Private label5 As Minetec.Components.Label
    Private txtCountry As Minetec.Components.TextBox
    Private label6 As Minetec.Components.Label
    Private textBox4 As Minetec.Components.TextBox
    Private label1 As Minetec.Components.Label
    Private textBox5 As Minetec.Components.TextBox
    Private textBox6 As Minetec.Components.TextBox
    Private textBox1 As Minetec.Components.TextBox
    Private txtPostalCode As Minetec.Components.TextBox
    Private txtCity As Minetec.Components.TextBox
    Private lblPostalCode As Minetec.Components.Label
    Private lblCity As Minetec.Components.Label
    Private lblLastName As Minetec.Components.Label
    Private lblAddress1 As Minetec.Components.Label
    Private txtLastName As Minetec.Components.TextBox
    Private lblAdress2 As Minetec.Components.Label
    Private lblFirstName As Minetec.Components.Label
    Private txtAddress1 As Minetec.Components.TextBox
    Private txtAddress2 As Minetec.Components.TextBox
    Private txtFirstName As Minetec.Components.TextBox
    Private txtNotes As Minetec.Components.TextBox
    Private lblUserId As Minetec.Components.Label
    Private lblDescription As Minetec.Components.Label
    Private lblPassword As Minetec.Components.Label
    Private lblLevel As Minetec.Components.Label
    Private txtPassword As Minetec.Components.TextBox
    Private txtUserId As Minetec.Components.TextBox
    Private lblTitle As Minetec.Components.Label
    Private cboTitle As Minetec.Components.ComboBox
    Private BtnOk As Minetec.Components.Button
    Private BtnCancel As Minetec.Components.Button
    Private panel2 As Minetec.Components.Panel
    Private panel1 As Minetec.Components.Panel
    Private smartDataSetBindingSource1 As Minetec.Components.SmartDataSetBindingSource

End Class
