Partial Class FormCustomerEdit
	''' <summary>
	''' Nettoyage des ressources utilisées.
	''' </summary>
	''' <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If (Not (components) Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	#Region "Code généré par le Concepteur Windows Form"
	
	''' <summary>
	''' Méthode requise pour la prise en charge du concepteur - ne modifiez pas
	''' le contenu de cette méthode avec l'éditeur de code.
	''' </summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCustomerEdit))
		Me.panel1 = New Minetec.Components.Panel
		Me.panel2 = New Minetec.Components.Panel
		Me.BtnCancel = New Minetec.Components.Button
		Me.BtnOk = New Minetec.Components.Button
		Me.lbCustomerId = New Minetec.Components.Label
		Me.cboTitle = New Minetec.Components.ComboBox
		Me.smartDataSetBindingSource1 = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		Me.lblDescription = New Minetec.Components.Label
		Me.txtCompanyName = New Minetec.Components.TextBox
		Me.txtFirstName = New Minetec.Components.TextBox
		Me.textBox2 = New Minetec.Components.TextBox
		Me.textBox1 = New Minetec.Components.TextBox
		Me.textBox6 = New Minetec.Components.TextBox
		Me.label2 = New Minetec.Components.Label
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
		Me.lblCompanyName = New Minetec.Components.Label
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
		Me.txtNotes = New Minetec.Components.TextBox
		Me.lblTitle = New Minetec.Components.Label
		Me.txtCustomerId = New Minetec.Components.TextBox
		CType(Me.panel1, System.ComponentModel.ISupportInitialize).BeginInit
		Me.panel1.SuspendLayout
		CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit
		Me.panel2.SuspendLayout
		CType(Me.cboTitle, System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'panel1
		'
		Me.panel1.Controls.Add(Me.panel2)
		Me.panel1.Controls.Add(Me.lbCustomerId)
		Me.panel1.Controls.Add(Me.cboTitle)
		Me.panel1.Controls.Add(Me.lblDescription)
		Me.panel1.Controls.Add(Me.txtCompanyName)
		Me.panel1.Controls.Add(Me.txtFirstName)
		Me.panel1.Controls.Add(Me.textBox2)
		Me.panel1.Controls.Add(Me.textBox1)
		Me.panel1.Controls.Add(Me.textBox6)
		Me.panel1.Controls.Add(Me.label2)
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
		Me.panel1.Controls.Add(Me.lblCompanyName)
		Me.panel1.Controls.Add(Me.lblCity)
		Me.panel1.Controls.Add(Me.lblFirstName)
		Me.panel1.Controls.Add(Me.lblAdress2)
		Me.panel1.Controls.Add(Me.txtLastName)
		Me.panel1.Controls.Add(Me.lblAddress1)
		Me.panel1.Controls.Add(Me.txtModifiedDate)
		Me.panel1.Controls.Add(Me.txtCreatedDate)
		Me.panel1.Controls.Add(Me.lblModifiedDate)
		Me.panel1.Controls.Add(Me.lblCreatedDate)
		Me.panel1.Controls.Add(Me.lblLastName)
		Me.panel1.Controls.Add(Me.txtNotes)
		Me.panel1.Controls.Add(Me.lblTitle)
		Me.panel1.Controls.Add(Me.txtCustomerId)
		Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panel1.Location = New System.Drawing.Point(0, 0)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(464, 549)
		Me.panel1.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
		Me.panel1.TabIndex = 0
		'
		'panel2
		'
		Me.panel2.Controls.Add(Me.BtnCancel)
		Me.panel2.Controls.Add(Me.BtnOk)
		Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel2.Location = New System.Drawing.Point(0, 512)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(464, 37)
		Me.panel2.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
		Me.panel2.TabIndex = 2
		'
		'BtnCancel
		'
		Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.Standalone
		Me.BtnCancel.Location = New System.Drawing.Point(390, 3)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
		Me.BtnCancel.StateCommon.Back.Image = CType(resources.GetObject("BtnCancel.StateCommon.Back.Image"),System.Drawing.Image)
		Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid
		Me.BtnCancel.StateCommon.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
		Me.BtnCancel.StateCommon.Border.Rounding = 5
		Me.BtnCancel.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
		Me.BtnCancel.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BtnCancel.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
		Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Centered
		Me.BtnCancel.TabIndex = 0
		Me.BtnCancel.Values.Text = "Annuler"
		AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
		'
		'BtnOk
		'
		Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.Standalone
		Me.BtnOk.Location = New System.Drawing.Point(314, 3)
		Me.BtnOk.Name = "BtnOk"
		Me.BtnOk.Size = New System.Drawing.Size(64, 32)
		Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"),System.Drawing.Image)
		Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid
		Me.BtnOk.StateCommon.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
		Me.BtnOk.StateCommon.Border.Rounding = 5
		Me.BtnOk.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
		Me.BtnOk.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BtnOk.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
		Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Centered
		Me.BtnOk.TabIndex = 1
		Me.BtnOk.Values.Text = "Valider"
		AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
		'
		'lbCustomerId
		'
		Me.lbCustomerId.Location = New System.Drawing.Point(10, 15)
		Me.lbCustomerId.Name = "lbCustomerId"
		Me.lbCustomerId.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lbCustomerId.Size = New System.Drawing.Size(68, 19)
		Me.lbCustomerId.TabIndex = 1
		Me.lbCustomerId.Values.Text = "Code Client"
		'
		'cboTitle
		'
		Me.cboTitle.DropDownWidth = 49
		Me.cboTitle.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
		Me.cboTitle.Location = New System.Drawing.Point(115, 63)
		Me.cboTitle.Name = "cboTitle"
		Me.cboTitle.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.cboTitle.Size = New System.Drawing.Size(124, 22)
		Me.cboTitle.SmartBindings = CType(resources.GetObject("cboTitle.SmartBindings"),Minetec.Components.SmartBindings)
		Me.cboTitle.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.cboTitle.TabIndex = 1
		'
		'smartDataSetBindingSource1
		'
		Me.smartDataSetBindingSource1.SmartDataSetSource = "Business\SmartDatasets\Customers.xsds"
		'
		'lblDescription
		'
		Me.lblDescription.Location = New System.Drawing.Point(10, 415)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblDescription.Size = New System.Drawing.Size(32, 19)
		Me.lblDescription.TabIndex = 1
		Me.lblDescription.Values.Text = "RIB :"
		'
		'txtCompanyName
		'
		Me.txtCompanyName.Location = New System.Drawing.Point(115, 39)
		Me.txtCompanyName.Name = "txtCompanyName"
		Me.txtCompanyName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtCompanyName.Size = New System.Drawing.Size(341, 22)
		Me.txtCompanyName.SmartBindings = CType(resources.GetObject("txtCompanyName.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtCompanyName.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtCompanyName.TabIndex = 4
		'
		'txtFirstName
		'
		Me.txtFirstName.Location = New System.Drawing.Point(115, 87)
		Me.txtFirstName.Name = "txtFirstName"
		Me.txtFirstName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtFirstName.Size = New System.Drawing.Size(341, 22)
		Me.txtFirstName.SmartBindings = CType(resources.GetObject("txtFirstName.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtFirstName.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtFirstName.TabIndex = 3
		'
		'textBox2
		'
		Me.textBox2.Location = New System.Drawing.Point(115, 391)
		Me.textBox2.Name = "textBox2"
		Me.textBox2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.textBox2.Size = New System.Drawing.Size(341, 22)
		Me.textBox2.SmartBindings = CType(resources.GetObject("textBox2.SmartBindings"),Minetec.Components.SmartBindings)
		Me.textBox2.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.textBox2.TabIndex = 15
		'
		'textBox1
		'
		Me.textBox1.Location = New System.Drawing.Point(115, 366)
		Me.textBox1.Name = "textBox1"
		Me.textBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.textBox1.Size = New System.Drawing.Size(341, 22)
		Me.textBox1.SmartBindings = CType(resources.GetObject("textBox1.SmartBindings"),Minetec.Components.SmartBindings)
		Me.textBox1.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.textBox1.TabIndex = 14
		'
		'textBox6
		'
		Me.textBox6.Location = New System.Drawing.Point(115, 341)
		Me.textBox6.Name = "textBox6"
		Me.textBox6.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.textBox6.Size = New System.Drawing.Size(341, 22)
		Me.textBox6.SmartBindings = CType(resources.GetObject("textBox6.SmartBindings"),Minetec.Components.SmartBindings)
		Me.textBox6.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.textBox6.TabIndex = 13
		'
		'label2
		'
		Me.label2.Location = New System.Drawing.Point(10, 390)
		Me.label2.Name = "label2"
		Me.label2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.label2.Size = New System.Drawing.Size(56, 19)
		Me.label2.TabIndex = 1
		Me.label2.Values.Text = "N°SIRET :"
		'
		'textBox5
		'
		Me.textBox5.Location = New System.Drawing.Point(115, 316)
		Me.textBox5.Name = "textBox5"
		Me.textBox5.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.textBox5.Size = New System.Drawing.Size(341, 22)
		Me.textBox5.SmartBindings = CType(resources.GetObject("textBox5.SmartBindings"),Minetec.Components.SmartBindings)
		Me.textBox5.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.textBox5.TabIndex = 12
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(10, 365)
		Me.label1.Name = "label1"
		Me.label1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.label1.Size = New System.Drawing.Size(37, 19)
		Me.label1.TabIndex = 1
		Me.label1.Values.Text = "Email"
		'
		'textBox4
		'
		Me.textBox4.Location = New System.Drawing.Point(115, 291)
		Me.textBox4.Name = "textBox4"
		Me.textBox4.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.textBox4.Size = New System.Drawing.Size(341, 22)
		Me.textBox4.SmartBindings = CType(resources.GetObject("textBox4.SmartBindings"),Minetec.Components.SmartBindings)
		Me.textBox4.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.textBox4.TabIndex = 11
		'
		'label6
		'
		Me.label6.Location = New System.Drawing.Point(10, 340)
		Me.label6.Name = "label6"
		Me.label6.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.label6.Size = New System.Drawing.Size(45, 19)
		Me.label6.TabIndex = 1
		Me.label6.Values.Text = "Mobile"
		'
		'txtCountry
		'
		Me.txtCountry.Location = New System.Drawing.Point(115, 266)
		Me.txtCountry.Name = "txtCountry"
		Me.txtCountry.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtCountry.Size = New System.Drawing.Size(341, 22)
		Me.txtCountry.SmartBindings = CType(resources.GetObject("txtCountry.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtCountry.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtCountry.TabIndex = 10
		'
		'label5
		'
		Me.label5.Location = New System.Drawing.Point(10, 315)
		Me.label5.Name = "label5"
		Me.label5.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.label5.Size = New System.Drawing.Size(27, 19)
		Me.label5.TabIndex = 1
		Me.label5.Values.Text = "Fax"
		'
		'label4
		'
		Me.label4.Location = New System.Drawing.Point(10, 290)
		Me.label4.Name = "label4"
		Me.label4.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.label4.Size = New System.Drawing.Size(27, 19)
		Me.label4.TabIndex = 1
		Me.label4.Values.Text = "Tél."
		'
		'txtRegion
		'
		Me.txtRegion.Location = New System.Drawing.Point(115, 241)
		Me.txtRegion.Name = "txtRegion"
		Me.txtRegion.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtRegion.Size = New System.Drawing.Size(341, 22)
		Me.txtRegion.SmartBindings = CType(resources.GetObject("txtRegion.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtRegion.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtRegion.TabIndex = 9
		'
		'lblCountry
		'
		Me.lblCountry.Location = New System.Drawing.Point(10, 265)
		Me.lblCountry.Name = "lblCountry"
		Me.lblCountry.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblCountry.Size = New System.Drawing.Size(47, 19)
		Me.lblCountry.TabIndex = 1
		Me.lblCountry.Values.Text = "Secteur"
		'
		'txtPostalCode
		'
		Me.txtPostalCode.Location = New System.Drawing.Point(115, 216)
		Me.txtPostalCode.Name = "txtPostalCode"
		Me.txtPostalCode.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtPostalCode.Size = New System.Drawing.Size(341, 22)
		Me.txtPostalCode.SmartBindings = CType(resources.GetObject("txtPostalCode.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtPostalCode.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtPostalCode.TabIndex = 8
		'
		'txtCity
		'
		Me.txtCity.Location = New System.Drawing.Point(115, 191)
		Me.txtCity.Name = "txtCity"
		Me.txtCity.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtCity.Size = New System.Drawing.Size(341, 22)
		Me.txtCity.SmartBindings = CType(resources.GetObject("txtCity.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtCity.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtCity.TabIndex = 7
		'
		'lblRegion
		'
		Me.lblRegion.Location = New System.Drawing.Point(10, 240)
		Me.lblRegion.Name = "lblRegion"
		Me.lblRegion.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblRegion.Size = New System.Drawing.Size(45, 19)
		Me.lblRegion.TabIndex = 1
		Me.lblRegion.Values.Text = "Région"
		'
		'txtAddress2
		'
		Me.txtAddress2.Location = New System.Drawing.Point(115, 166)
		Me.txtAddress2.Name = "txtAddress2"
		Me.txtAddress2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtAddress2.Size = New System.Drawing.Size(341, 22)
		Me.txtAddress2.SmartBindings = CType(resources.GetObject("txtAddress2.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtAddress2.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtAddress2.TabIndex = 6
		'
		'lblPostalCode
		'
		Me.lblPostalCode.Location = New System.Drawing.Point(10, 215)
		Me.lblPostalCode.Name = "lblPostalCode"
		Me.lblPostalCode.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblPostalCode.Size = New System.Drawing.Size(70, 19)
		Me.lblPostalCode.TabIndex = 1
		Me.lblPostalCode.Values.Text = "Code postal"
		'
		'txtAddress1
		'
		Me.txtAddress1.Location = New System.Drawing.Point(115, 140)
		Me.txtAddress1.Name = "txtAddress1"
		Me.txtAddress1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtAddress1.Size = New System.Drawing.Size(341, 22)
		Me.txtAddress1.SmartBindings = CType(resources.GetObject("txtAddress1.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtAddress1.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtAddress1.TabIndex = 5
		'
		'lblCompanyName
		'
		Me.lblCompanyName.Location = New System.Drawing.Point(10, 38)
		Me.lblCompanyName.Name = "lblCompanyName"
		Me.lblCompanyName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblCompanyName.Size = New System.Drawing.Size(80, 19)
		Me.lblCompanyName.TabIndex = 1
		Me.lblCompanyName.Values.Text = "Raison sociale"
		'
		'lblCity
		'
		Me.lblCity.Location = New System.Drawing.Point(10, 190)
		Me.lblCity.Name = "lblCity"
		Me.lblCity.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblCity.Size = New System.Drawing.Size(31, 19)
		Me.lblCity.TabIndex = 1
		Me.lblCity.Values.Text = "Ville"
		'
		'lblFirstName
		'
		Me.lblFirstName.Location = New System.Drawing.Point(4, 87)
		Me.lblFirstName.Name = "lblFirstName"
		Me.lblFirstName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblFirstName.Size = New System.Drawing.Size(105, 19)
		Me.lblFirstName.TabIndex = 1
		Me.lblFirstName.Values.Text = "Prénom du contact"
		'
		'lblAdress2
		'
		Me.lblAdress2.Location = New System.Drawing.Point(10, 165)
		Me.lblAdress2.Name = "lblAdress2"
		Me.lblAdress2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblAdress2.Size = New System.Drawing.Size(59, 19)
		Me.lblAdress2.TabIndex = 1
		Me.lblAdress2.Values.Text = "Adresse 2"
		Me.lblAdress2.Visible = false
		'
		'txtLastName
		'
		Me.txtLastName.Location = New System.Drawing.Point(115, 112)
		Me.txtLastName.Name = "txtLastName"
		Me.txtLastName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtLastName.Size = New System.Drawing.Size(341, 22)
		Me.txtLastName.SmartBindings = CType(resources.GetObject("txtLastName.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtLastName.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtLastName.TabIndex = 2
		'
		'lblAddress1
		'
		Me.lblAddress1.Location = New System.Drawing.Point(10, 140)
		Me.lblAddress1.Name = "lblAddress1"
		Me.lblAddress1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblAddress1.Size = New System.Drawing.Size(50, 19)
		Me.lblAddress1.TabIndex = 1
		Me.lblAddress1.Values.Text = "Adresse"
		'
		'txtModifiedDate
		'
		Me.txtModifiedDate.Enabled = false
		Me.txtModifiedDate.Location = New System.Drawing.Point(330, 485)
		Me.txtModifiedDate.Name = "txtModifiedDate"
		Me.txtModifiedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtModifiedDate.Size = New System.Drawing.Size(124, 20)
		Me.txtModifiedDate.SmartBindings = CType(resources.GetObject("txtModifiedDate.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtModifiedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtModifiedDate.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtModifiedDate.TabIndex = 18
		Me.txtModifiedDate.TabStop = false
		'
		'txtCreatedDate
		'
		Me.txtCreatedDate.Enabled = false
		Me.txtCreatedDate.Location = New System.Drawing.Point(115, 485)
		Me.txtCreatedDate.Name = "txtCreatedDate"
		Me.txtCreatedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtCreatedDate.Size = New System.Drawing.Size(124, 20)
		Me.txtCreatedDate.SmartBindings = CType(resources.GetObject("txtCreatedDate.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtCreatedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtCreatedDate.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCreatedDate.TabIndex = 17
		Me.txtCreatedDate.TabStop = false
		'
		'lblModifiedDate
		'
		Me.lblModifiedDate.Enabled = false
		Me.lblModifiedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblModifiedDate.Location = New System.Drawing.Point(252, 485)
		Me.lblModifiedDate.Name = "lblModifiedDate"
		Me.lblModifiedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblModifiedDate.Size = New System.Drawing.Size(60, 19)
		Me.lblModifiedDate.TabIndex = 1
		Me.lblModifiedDate.Values.Text = "Modifié le"
		'
		'lblCreatedDate
		'
		Me.lblCreatedDate.Enabled = false
		Me.lblCreatedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCreatedDate.Location = New System.Drawing.Point(10, 485)
		Me.lblCreatedDate.Name = "lblCreatedDate"
		Me.lblCreatedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblCreatedDate.Size = New System.Drawing.Size(45, 19)
		Me.lblCreatedDate.TabIndex = 1
		Me.lblCreatedDate.Values.Text = "Créé le"
		'
		'lblLastName
		'
		Me.lblLastName.Location = New System.Drawing.Point(10, 112)
		Me.lblLastName.Name = "lblLastName"
		Me.lblLastName.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblLastName.Size = New System.Drawing.Size(91, 19)
		Me.lblLastName.TabIndex = 1
		Me.lblLastName.Values.Text = "Nom du contact"
		'
		'txtNotes
		'
		Me.txtNotes.Location = New System.Drawing.Point(115, 416)
		Me.txtNotes.Multiline = true
		Me.txtNotes.Name = "txtNotes"
		Me.txtNotes.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtNotes.Size = New System.Drawing.Size(341, 64)
		Me.txtNotes.SmartBindings = CType(resources.GetObject("txtNotes.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtNotes.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtNotes.TabIndex = 16
		'
		'lblTitle
		'
		Me.lblTitle.Location = New System.Drawing.Point(10, 63)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.lblTitle.Size = New System.Drawing.Size(89, 19)
		Me.lblTitle.TabIndex = 1
		Me.lblTitle.Values.Text = "Titre du contact"
		'
		'txtCustomerId
		'
		Me.txtCustomerId.Location = New System.Drawing.Point(115, 15)
		Me.txtCustomerId.Name = "txtCustomerId"
		Me.txtCustomerId.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.txtCustomerId.Size = New System.Drawing.Size(124, 22)
		Me.txtCustomerId.SmartBindings = CType(resources.GetObject("txtCustomerId.SmartBindings"),Minetec.Components.SmartBindings)
		Me.txtCustomerId.SmartDataSetBinding = Me.smartDataSetBindingSource1
		Me.txtCustomerId.TabIndex = 0
		'
		'FormCustomerEdit
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(464, 549)
		Me.Controls.Add(Me.panel1)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "FormCustomerEdit"
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.StateCommon.Back.Color1 = System.Drawing.Color.Gray
		Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateCommon.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
		Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Gray
		Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateCommon.Header.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
		Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.Text = "Fiche client"
		AddHandler Load, AddressOf Me.FormCustomerEditLoad
		CType(Me.panel1, System.ComponentModel.ISupportInitialize).EndInit
		Me.panel1.ResumeLayout(false)
		Me.panel1.PerformLayout
		CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit
		Me.panel2.ResumeLayout(false)
		CType(Me.cboTitle, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
	End Sub
	
	#End Region
	
	Private lblCompanyName As Minetec.Components.Label
	Private label2 As Minetec.Components.Label
	Private textBox2 As Minetec.Components.TextBox
	Private txtCompanyName As Minetec.Components.TextBox
	Private smartDataSetBindingSource1 As Minetec.Components.SmartDataSetBindingSource
	Private txtCustomerId As Minetec.Components.TextBox
	Private lblTitle As Minetec.Components.Label
	Private txtNotes As Minetec.Components.TextBox
	Private lblLastName As Minetec.Components.Label
	Private lblCreatedDate As Minetec.Components.Label
	Private lblModifiedDate As Minetec.Components.Label
	Private txtCreatedDate As Minetec.Components.TextBox
	Private txtModifiedDate As Minetec.Components.TextBox
	Private lblAddress1 As Minetec.Components.Label
	Private txtLastName As Minetec.Components.TextBox
	Private lblAdress2 As Minetec.Components.Label
	Private lblFirstName As Minetec.Components.Label
	Private lblCity As Minetec.Components.Label
	Private txtAddress1 As Minetec.Components.TextBox
	Private lblPostalCode As Minetec.Components.Label
	Private txtAddress2 As Minetec.Components.TextBox
	Private lblRegion As Minetec.Components.Label
	Private txtCity As Minetec.Components.TextBox
	Private txtPostalCode As Minetec.Components.TextBox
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
	Private txtFirstName As Minetec.Components.TextBox
	Private lblDescription As Minetec.Components.Label
	Private cboTitle As Minetec.Components.ComboBox
	Private lbCustomerId As Minetec.Components.Label
	Private panel1 As Minetec.Components.Panel
	Private panel2 As Minetec.Components.Panel
	Private BtnCancel As Minetec.Components.Button
	Private BtnOk As Minetec.Components.Button
	Private components As System.ComponentModel.IContainer = Nothing
End Class
