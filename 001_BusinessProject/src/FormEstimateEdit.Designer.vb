Partial Class FormEstimateEdit
	Inherits Minetec.Components.Toolkit.MinetecForm

	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer = Nothing

	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
	Me.components = New System.ComponentModel.Container()
	Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEstimateEdit))
	Me.panel1 = New Minetec.Components.Panel()
	Me.linkLabel1 = New Minetec.Components.LinkLabel()
	Me.pictureBox1 = New Minetec.Components.PictureBox()
	Me.checkBox1 = New Minetec.Components.CheckBox()
	Me.smartDataSetBindingSource1 = New Minetec.Components.SmartDataSetBindingSource(Me.components)
	Me.btnSearchCustomer = New Minetec.Components.Button()
	Me.panel3 = New Minetec.Components.Panel()
	Me.txtCreatedBy = New Minetec.Components.TextBox()
	Me.txtModifiedDate = New Minetec.Components.TextBox()
	Me.txtModifiedBy = New Minetec.Components.TextBox()
	Me.txtCreatedDate = New Minetec.Components.TextBox()
	Me.lblModifiedDate = New Minetec.Components.Label()
	Me.lblCreatedBy = New Minetec.Components.Label()
	Me.lblCreatedDate = New Minetec.Components.Label()
	Me.lblModifiedBy = New Minetec.Components.Label()
	Me.lblTotal = New Minetec.Components.Label()
	Me.lblFreight = New Minetec.Components.Label()
	Me.lblTaxe = New Minetec.Components.Label()
	Me.lblSubTotal = New Minetec.Components.Label()
	Me.lblCustomerId = New Minetec.Components.Label()
	Me.lblDesignation = New Minetec.Components.Label()
	Me.lblEstimateId = New Minetec.Components.Label()
	Me.txtTotal = New Minetec.Components.TextBox()
	Me.txtFreight = New Minetec.Components.TextBox()
	Me.txtTaxe = New Minetec.Components.TextBox()
	Me.textBox1 = New Minetec.Components.TextBox()
	Me.SourceChoixClient = New Minetec.Components.SmartDataSetBindingSource(Me.components)
	Me.textBox2 = New Minetec.Components.TextBox()
	Me.txtSubTotal = New Minetec.Components.TextBox()
	Me.txtCustomerId = New Minetec.Components.TextBox()
	Me.txtDesignation = New Minetec.Components.TextBox()
	Me.txtEstimateId = New Minetec.Components.TextBox()
	Me.panel2 = New Minetec.Components.Panel()
	Me.BtnCancel = New Minetec.Components.Button()
	Me.BtnOk = New Minetec.Components.Button()
	Me.label1 = New Minetec.Components.Label()
	CType(Me.panel1, System.ComponentModel.ISupportInitialize).BeginInit()
	Me.panel1.SuspendLayout()
	CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
	CType(Me.panel3, System.ComponentModel.ISupportInitialize).BeginInit()
	Me.panel3.SuspendLayout()
	CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
	Me.panel2.SuspendLayout()
	Me.SuspendLayout()
	' 
	' panel1
	' 
	Me.panel1.Controls.Add(Me.linkLabel1)
	Me.panel1.Controls.Add(Me.pictureBox1)
	Me.panel1.Controls.Add(Me.checkBox1)
	Me.panel1.Controls.Add(Me.btnSearchCustomer)
	Me.panel1.Controls.Add(Me.panel3)
	Me.panel1.Controls.Add(Me.lblTotal)
	Me.panel1.Controls.Add(Me.lblFreight)
	Me.panel1.Controls.Add(Me.lblTaxe)
	Me.panel1.Controls.Add(Me.lblSubTotal)
	Me.panel1.Controls.Add(Me.lblCustomerId)
	Me.panel1.Controls.Add(Me.label1)
	Me.panel1.Controls.Add(Me.lblDesignation)
	Me.panel1.Controls.Add(Me.lblEstimateId)
	Me.panel1.Controls.Add(Me.txtTotal)
	Me.panel1.Controls.Add(Me.txtFreight)
	Me.panel1.Controls.Add(Me.txtTaxe)
	Me.panel1.Controls.Add(Me.textBox1)
	Me.panel1.Controls.Add(Me.textBox2)
	Me.panel1.Controls.Add(Me.txtSubTotal)
	Me.panel1.Controls.Add(Me.txtCustomerId)
	Me.panel1.Controls.Add(Me.txtDesignation)
	Me.panel1.Controls.Add(Me.txtEstimateId)
	Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
	Me.panel1.Location = New System.Drawing.Point(0, 0)
	Me.panel1.Name = "panel1"
	Me.panel1.Size = New System.Drawing.Size(657, 327)
	Me.panel1.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.panel1.StateCommon.Color1 = Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
	Me.panel1.TabIndex = 0
	' 
	' linkLabel1
	' 
	Me.linkLabel1.Location = New System.Drawing.Point(3, 72)
	Me.linkLabel1.Name = "linkLabel1"
	Me.linkLabel1.Size = New System.Drawing.Size(109, 19)
	Me.linkLabel1.TabIndex = 27
	Me.linkLabel1.Values.Text = "Sélection du Client :"
	AddHandler Me.linkLabel1.Click, AddressOf Me.BtnSearchCustomerClick
	' 
	' pictureBox1
	' 
	Me.pictureBox1.BackColor = Color.Transparent
	Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
	Me.pictureBox1.Location = New System.Drawing.Point(528, 102)
	Me.pictureBox1.Name = "pictureBox1"
	Me.pictureBox1.Size = New System.Drawing.Size(108, 105)
	Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
	Me.pictureBox1.TabIndex = 26
	Me.pictureBox1.TabStop = False
	Me.pictureBox1.Visible = False
	' 
	' checkBox1
	' 
	Me.checkBox1.Location = New System.Drawing.Point(12, 162)
	Me.checkBox1.Name = "checkBox1"
	Me.checkBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.checkBox1.Size = New System.Drawing.Size(140, 19)
	Me.checkBox1.SmartBindings = CType(resources.GetObject("checkBox1.SmartBindings"), Minetec.Components.SmartBindings)
	Me.checkBox1.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.checkBox1.TabIndex = 25
	Me.checkBox1.Values.Text = "Rendre l'affaire inactive"
	' 
	' smartDataSetBindingSource1
	' 
	Me.smartDataSetBindingSource1.SmartDatasetFileLoad = True
	Me.smartDataSetBindingSource1.SmartDataSetSource = "Business\SmartDatasets\Estimates.xsds"
	' 
	' btnSearchCustomer
	' 
	Me.btnSearchCustomer.Location = New System.Drawing.Point(373, 98)
	Me.btnSearchCustomer.Name = "btnSearchCustomer"
	Me.btnSearchCustomer.Size = New System.Drawing.Size(126, 24)
	Me.btnSearchCustomer.StateCommon.Back.Image = CType(resources.GetObject("btnSearchCustomer.StateCommon.Back.Image"), System.Drawing.Image)
	Me.btnSearchCustomer.StateCommon.Border.Color1 = Color.DimGray
	Me.btnSearchCustomer.StateCommon.Border.DrawBorders = (CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders))
	Me.btnSearchCustomer.StateCommon.Border.Rounding = 5
	Me.btnSearchCustomer.StateCommon.Content.ShortText.Color1 = Color.White
	Me.btnSearchCustomer.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25F, FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.btnSearchCustomer.TabIndex = 24
	Me.btnSearchCustomer.Values.Text = "Sélection du client"
	Me.btnSearchCustomer.Visible = False
	AddHandler Me.btnSearchCustomer.Click, AddressOf Me.BtnSearchCustomerClick
	' 
	' panel3
	' 
	Me.panel3.Anchor = (CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
	Me.panel3.Controls.Add(Me.txtCreatedBy)
	Me.panel3.Controls.Add(Me.txtModifiedDate)
	Me.panel3.Controls.Add(Me.txtModifiedBy)
	Me.panel3.Controls.Add(Me.txtCreatedDate)
	Me.panel3.Controls.Add(Me.lblModifiedDate)
	Me.panel3.Controls.Add(Me.lblCreatedBy)
	Me.panel3.Controls.Add(Me.lblCreatedDate)
	Me.panel3.Controls.Add(Me.lblModifiedBy)
	Me.panel3.Location = New System.Drawing.Point(0, 220)
	Me.panel3.Name = "panel3"
	Me.panel3.Size = New System.Drawing.Size(654, 67)
	Me.panel3.StateCommon.Color1 = Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
	Me.panel3.TabIndex = 23
	' 
	' txtCreatedBy
	' 
	Me.txtCreatedBy.Enabled = False
	Me.txtCreatedBy.Location = New System.Drawing.Point(124, 35)
	Me.txtCreatedBy.Name = "txtCreatedBy"
	Me.txtCreatedBy.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtCreatedBy.Size = New System.Drawing.Size(186, 20)
	Me.txtCreatedBy.SmartBindings = CType(resources.GetObject("txtCreatedBy.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtCreatedBy.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtCreatedBy.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.txtCreatedBy.TabIndex = 4
	' 
	' txtModifiedDate
	' 
	Me.txtModifiedDate.Enabled = False
	Me.txtModifiedDate.Location = New System.Drawing.Point(423, 12)
	Me.txtModifiedDate.Name = "txtModifiedDate"
	Me.txtModifiedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtModifiedDate.Size = New System.Drawing.Size(186, 20)
	Me.txtModifiedDate.SmartBindings = CType(resources.GetObject("txtModifiedDate.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtModifiedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtModifiedDate.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.txtModifiedDate.TabIndex = 5
	Me.txtModifiedDate.TabStop = False
	' 
	' txtModifiedBy
	' 
	Me.txtModifiedBy.Enabled = False
	Me.txtModifiedBy.Location = New System.Drawing.Point(423, 35)
	Me.txtModifiedBy.Name = "txtModifiedBy"
	Me.txtModifiedBy.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtModifiedBy.Size = New System.Drawing.Size(186, 20)
	Me.txtModifiedBy.SmartBindings = CType(resources.GetObject("txtModifiedBy.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtModifiedBy.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtModifiedBy.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.txtModifiedBy.TabIndex = 6
	' 
	' txtCreatedDate
	' 
	Me.txtCreatedDate.Enabled = False
	Me.txtCreatedDate.Location = New System.Drawing.Point(124, 12)
	Me.txtCreatedDate.Name = "txtCreatedDate"
	Me.txtCreatedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtCreatedDate.Size = New System.Drawing.Size(186, 20)
	Me.txtCreatedDate.SmartBindings = CType(resources.GetObject("txtCreatedDate.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtCreatedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtCreatedDate.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.txtCreatedDate.TabIndex = 3
	Me.txtCreatedDate.TabStop = False
	' 
	' lblModifiedDate
	' 
	Me.lblModifiedDate.Enabled = False
	Me.lblModifiedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.lblModifiedDate.Location = New System.Drawing.Point(338, 9)
	Me.lblModifiedDate.Name = "lblModifiedDate"
	Me.lblModifiedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblModifiedDate.Size = New System.Drawing.Size(60, 19)
	Me.lblModifiedDate.StateCommon.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.lblModifiedDate.TabIndex = 19
	Me.lblModifiedDate.Values.Text = "Modifié le"
	' 
	' lblCreatedBy
	' 
	Me.lblCreatedBy.Enabled = False
	Me.lblCreatedBy.Location = New System.Drawing.Point(71, 35)
	Me.lblCreatedBy.Name = "lblCreatedBy"
	Me.lblCreatedBy.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblCreatedBy.Size = New System.Drawing.Size(27, 19)
	Me.lblCreatedBy.StateCommon.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.lblCreatedBy.TabIndex = 3
	Me.lblCreatedBy.Values.Text = "par"
	' 
	' lblCreatedDate
	' 
	Me.lblCreatedDate.Enabled = False
	Me.lblCreatedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.lblCreatedDate.Location = New System.Drawing.Point(51, 12)
	Me.lblCreatedDate.Name = "lblCreatedDate"
	Me.lblCreatedDate.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblCreatedDate.Size = New System.Drawing.Size(45, 19)
	Me.lblCreatedDate.StateCommon.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.lblCreatedDate.TabIndex = 20
	Me.lblCreatedDate.Values.Text = "Créé le"
	' 
	' lblModifiedBy
	' 
	Me.lblModifiedBy.Enabled = False
	Me.lblModifiedBy.Location = New System.Drawing.Point(375, 32)
	Me.lblModifiedBy.Name = "lblModifiedBy"
	Me.lblModifiedBy.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblModifiedBy.Size = New System.Drawing.Size(27, 19)
	Me.lblModifiedBy.StateCommon.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.lblModifiedBy.TabIndex = 3
	Me.lblModifiedBy.Values.Text = "par"
	' 
	' lblTotal
	' 
	Me.lblTotal.Location = New System.Drawing.Point(338, 191)
	Me.lblTotal.Name = "lblTotal"
	Me.lblTotal.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblTotal.Size = New System.Drawing.Size(75, 19)
	Me.lblTotal.TabIndex = 3
	Me.lblTotal.Values.Text = "Montant TTC"
	' 
	' lblFreight
	' 
	Me.lblFreight.Location = New System.Drawing.Point(201, 188)
	Me.lblFreight.Name = "lblFreight"
	Me.lblFreight.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblFreight.Size = New System.Drawing.Size(31, 19)
	Me.lblFreight.TabIndex = 3
	Me.lblFreight.Values.Text = "Port"
	Me.lblFreight.Visible = False
	' 
	' lblTaxe
	' 
	Me.lblTaxe.Location = New System.Drawing.Point(201, 162)
	Me.lblTaxe.Name = "lblTaxe"
	Me.lblTaxe.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblTaxe.Size = New System.Drawing.Size(33, 19)
	Me.lblTaxe.TabIndex = 3
	Me.lblTaxe.Values.Text = "Taxe"
	Me.lblTaxe.Visible = False
	' 
	' lblSubTotal
	' 
	Me.lblSubTotal.Location = New System.Drawing.Point(9, 188)
	Me.lblSubTotal.Name = "lblSubTotal"
	Me.lblSubTotal.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblSubTotal.Size = New System.Drawing.Size(70, 19)
	Me.lblSubTotal.TabIndex = 3
	Me.lblSubTotal.Values.Text = "Montant HT"
	' 
	' lblCustomerId
	' 
	Me.lblCustomerId.Location = New System.Drawing.Point(454, 72)
	Me.lblCustomerId.Name = "lblCustomerId"
	Me.lblCustomerId.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblCustomerId.Size = New System.Drawing.Size(66, 19)
	Me.lblCustomerId.TabIndex = 3
	Me.lblCustomerId.Values.Text = "Code client"
	' 
	' lblDesignation
	' 
	Me.lblDesignation.Location = New System.Drawing.Point(12, 42)
	Me.lblDesignation.Name = "lblDesignation"
	Me.lblDesignation.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblDesignation.Size = New System.Drawing.Size(70, 19)
	Me.lblDesignation.TabIndex = 3
	Me.lblDesignation.Values.Text = "Désignation"
	' 
	' lblEstimateId
	' 
	Me.lblEstimateId.Location = New System.Drawing.Point(12, 12)
	Me.lblEstimateId.Name = "lblEstimateId"
	Me.lblEstimateId.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.lblEstimateId.Size = New System.Drawing.Size(72, 19)
	Me.lblEstimateId.TabIndex = 3
	Me.lblEstimateId.Values.Text = "Code Affaire"
	' 
	' txtTotal
	' 
	Me.txtTotal.Enabled = False
	Me.txtTotal.Location = New System.Drawing.Point(450, 188)
	Me.txtTotal.Name = "txtTotal"
	Me.txtTotal.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtTotal.Size = New System.Drawing.Size(186, 22)
	Me.txtTotal.SmartBindings = CType(resources.GetObject("txtTotal.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtTotal.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtTotal.TabIndex = 6
	' 
	' txtFreight
	' 
	Me.txtFreight.Location = New System.Drawing.Point(313, 188)
	Me.txtFreight.Name = "txtFreight"
	Me.txtFreight.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtFreight.Size = New System.Drawing.Size(186, 22)
	Me.txtFreight.SmartBindings = CType(resources.GetObject("txtFreight.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtFreight.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtFreight.TabIndex = 5
	Me.txtFreight.Visible = False
	' 
	' txtTaxe
	' 
	Me.txtTaxe.Location = New System.Drawing.Point(313, 162)
	Me.txtTaxe.Name = "txtTaxe"
	Me.txtTaxe.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtTaxe.Size = New System.Drawing.Size(186, 22)
	Me.txtTaxe.SmartBindings = CType(resources.GetObject("txtTaxe.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtTaxe.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtTaxe.TabIndex = 4
	Me.txtTaxe.Visible = False
	' 
	' textBox1
	' 
	Me.textBox1.Location = New System.Drawing.Point(124, 69)
	Me.textBox1.Name = "textBox1"
	Me.textBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.textBox1.Size = New System.Drawing.Size(305, 22)
	Me.textBox1.SmartBindings = CType(resources.GetObject("textBox1.SmartBindings"), Minetec.Components.SmartBindings)
	Me.textBox1.SmartDataSetBinding = Me.SourceChoixClient
	Me.textBox1.TabIndex = 3
	AddHandler Me.textBox1.Validating, AddressOf Me.TextBox1Validating
	' 
	' SourceChoixClient
	' 
	Me.SourceChoixClient.SmartDatasetFileLoad = True
	Me.SourceChoixClient.SmartDataSetSource = "SmartDataSets\Sds_Choix_Client_Pour_Devis.xsds"
	' 
	' textBox2
	' 
	Me.textBox2.Location = New System.Drawing.Point(124, 123)
	Me.textBox2.Name = "textBox2"
	Me.textBox2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.textBox2.ReadOnly = True
	Me.textBox2.Size = New System.Drawing.Size(305, 22)
	Me.textBox2.SmartBindings = CType(resources.GetObject("textBox2.SmartBindings"), Minetec.Components.SmartBindings)
	Me.textBox2.TabIndex = 3
	' 
	' txtSubTotal
	' 
	Me.txtSubTotal.Enabled = False
	Me.txtSubTotal.Location = New System.Drawing.Point(121, 188)
	Me.txtSubTotal.Name = "txtSubTotal"
	Me.txtSubTotal.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtSubTotal.Size = New System.Drawing.Size(186, 22)
	Me.txtSubTotal.SmartBindings = CType(resources.GetObject("txtSubTotal.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtSubTotal.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtSubTotal.TabIndex = 3
	' 
	' txtCustomerId
	' 
	Me.txtCustomerId.Location = New System.Drawing.Point(526, 69)
	Me.txtCustomerId.Name = "txtCustomerId"
	Me.txtCustomerId.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtCustomerId.Size = New System.Drawing.Size(107, 22)
	Me.txtCustomerId.SmartBindings = CType(resources.GetObject("txtCustomerId.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtCustomerId.SmartDataSetBinding = Me.SourceChoixClient
	Me.txtCustomerId.TabIndex = 2
	' 
	' txtDesignation
	' 
	Me.txtDesignation.Location = New System.Drawing.Point(124, 42)
	Me.txtDesignation.Name = "txtDesignation"
	Me.txtDesignation.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtDesignation.Size = New System.Drawing.Size(512, 22)
	Me.txtDesignation.SmartBindings = CType(resources.GetObject("txtDesignation.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtDesignation.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtDesignation.TabIndex = 1
	' 
	' txtEstimateId
	' 
	Me.txtEstimateId.Location = New System.Drawing.Point(124, 12)
	Me.txtEstimateId.Name = "txtEstimateId"
	Me.txtEstimateId.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.txtEstimateId.Size = New System.Drawing.Size(186, 22)
	Me.txtEstimateId.SmartBindings = CType(resources.GetObject("txtEstimateId.SmartBindings"), Minetec.Components.SmartBindings)
	Me.txtEstimateId.SmartDataSetBinding = Me.smartDataSetBindingSource1
	Me.txtEstimateId.TabIndex = 0
	' 
	' panel2
	' 
	Me.panel2.Controls.Add(Me.BtnCancel)
	Me.panel2.Controls.Add(Me.BtnOk)
	Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
	Me.panel2.Location = New System.Drawing.Point(0, 290)
	Me.panel2.Name = "panel2"
	Me.panel2.Size = New System.Drawing.Size(657, 37)
	Me.panel2.StateCommon.Color1 = Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
	Me.panel2.StateCommon.Color2 = Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
	Me.panel2.StateCommon.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.RoundedGroup80
	Me.panel2.TabIndex = 1
	' 
	' BtnCancel
	' 
	Me.BtnCancel.Anchor = (CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
	Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.Gallery
	Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
	Me.BtnCancel.Location = New System.Drawing.Point(585, 3)
	Me.BtnCancel.Name = "BtnCancel"
	Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
	Me.BtnCancel.StateCommon.Back.Image = CType(resources.GetObject("BtnCancel.StateCommon.Back.Image"), System.Drawing.Image)
	Me.BtnCancel.StateCommon.Border.Color1 = Color.DimGray
	Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OneNote
	Me.BtnCancel.StateCommon.Border.DrawBorders = (CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders))
	Me.BtnCancel.StateCommon.Border.Rounding = 5
	Me.BtnCancel.StateCommon.Content.ShortText.Color1 = Color.White
	Me.BtnCancel.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25F, FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.BtnCancel.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Far
	Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Centered
	Me.BtnCancel.TabIndex = 1
	Me.BtnCancel.Values.Text = "Annuler"
	AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
	' 
	' BtnOk
	' 
	Me.BtnOk.Anchor = (CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
	Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.Gallery
	Me.BtnOk.Location = New System.Drawing.Point(505, 3)
	Me.BtnOk.Name = "BtnOk"
	Me.BtnOk.Size = New System.Drawing.Size(75, 32)
	Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"), System.Drawing.Image)
	Me.BtnOk.StateCommon.Border.Color1 = Color.DimGray
	Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OneNote
	Me.BtnOk.StateCommon.Border.DrawBorders = (CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders))
	Me.BtnOk.StateCommon.Border.Rounding = 5
	Me.BtnOk.StateCommon.Content.ShortText.Color1 = Color.White
	Me.BtnOk.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25F, FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.BtnOk.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Far
	Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Centered
	Me.BtnOk.TabIndex = 0
	Me.BtnOk.Values.Image = CType(resources.GetObject("BtnOk.Values.Image"), System.Drawing.Image)
	Me.BtnOk.Values.Text = "Valider"
	AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
	' 
	' label1
	' 
	Me.label1.Location = New System.Drawing.Point(13, 123)
	Me.label1.Name = "label1"
	Me.label1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Black
	Me.label1.Size = New System.Drawing.Size(74, 19)
	Me.label1.TabIndex = 3
	Me.label1.Values.Text = "Client retenu"
	' 
	' FormEstimateEdit
	' 
	Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	Me.ClientSize = New System.Drawing.Size(657, 327)
	Me.Controls.Add(Me.panel2)
	Me.Controls.Add(Me.panel1)
	Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
	Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
	Me.MaximizeBox = False
	Me.MinimizeBox = False
	Me.Name = "FormEstimateEdit"
	Me.ShowInTaskbar = False
	Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
	Me.StateActive.Header.Content.ShortText.Color1 = Color.DarkRed
	Me.StateCommon.Back.Color1 = Color.Silver
	Me.StateCommon.Back.Color2 = Color.Silver
	Me.StateCommon.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.GradientGlass5
	Me.StateCommon.Border.Color1 = Color.DimGray
	Me.StateCommon.Border.DrawBorders = (CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders))
	Me.StateCommon.Header.Back.Color1 = Color.LightGray
	Me.StateCommon.Header.Back.Color2 = Color.Silver
	Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.GradientGlass5
	Me.StateCommon.Header.Border.Color1 = Color.DimGray
	Me.StateCommon.Header.Border.DrawBorders = (CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders))
	Me.StateCommon.Header.Content.ShortText.Color1 = Color.DarkRed
	Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25F, FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (CByte(0)))
	Me.StateInactive.Header.Content.ShortText.Color1 = Color.DarkRed
	Me.Text = "Entête de l'affaire"
	AddHandler Me.Load, AddressOf Me.FormEstimateEditLoad
	CType(Me.panel1, System.ComponentModel.ISupportInitialize).EndInit()
	Me.panel1.ResumeLayout(False)
	Me.panel1.PerformLayout()
	CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
	CType(Me.panel3, System.ComponentModel.ISupportInitialize).EndInit()
	Me.panel3.ResumeLayout(False)
	Me.panel3.PerformLayout()
	CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
	Me.panel2.ResumeLayout(False)
	Me.ResumeLayout(False)
	End Sub
	Private label1 As Minetec.Components.Label
	Private textBox2 As Minetec.Components.TextBox
	Private SourceChoixClient As Minetec.Components.SmartDataSetBindingSource
	Private textBox1 As Minetec.Components.TextBox
	Private linkLabel1 As Minetec.Components.LinkLabel
	Private pictureBox1 As Minetec.Components.PictureBox
	Private checkBox1 As Minetec.Components.CheckBox
	Private btnSearchCustomer As Minetec.Components.Button
	Private smartDataSetBindingSource1 As Minetec.Components.SmartDataSetBindingSource
	Private txtEstimateId As Minetec.Components.TextBox
	Private txtDesignation As Minetec.Components.TextBox
	Private txtCustomerId As Minetec.Components.TextBox
	Private txtSubTotal As Minetec.Components.TextBox
	Private txtTaxe As Minetec.Components.TextBox
	Private txtFreight As Minetec.Components.TextBox
	Private txtTotal As Minetec.Components.TextBox
	Private lblEstimateId As Minetec.Components.Label
	Private lblDesignation As Minetec.Components.Label
	Private lblCustomerId As Minetec.Components.Label
	Private lblSubTotal As Minetec.Components.Label
	Private lblTaxe As Minetec.Components.Label
	Private lblFreight As Minetec.Components.Label
	Private lblTotal As Minetec.Components.Label
	Private lblModifiedBy As Minetec.Components.Label
	Private lblCreatedDate As Minetec.Components.Label
	Private lblCreatedBy As Minetec.Components.Label
	Private lblModifiedDate As Minetec.Components.Label
	Private txtCreatedDate As Minetec.Components.TextBox
	Private txtModifiedBy As Minetec.Components.TextBox
	Private txtModifiedDate As Minetec.Components.TextBox
	Private txtCreatedBy As Minetec.Components.TextBox
	Private panel3 As Minetec.Components.Panel
	Private BtnOk As Minetec.Components.Button
	Private BtnCancel As Minetec.Components.Button
	Private panel2 As Minetec.Components.Panel
	Private panel1 As Minetec.Components.Panel
End Class
