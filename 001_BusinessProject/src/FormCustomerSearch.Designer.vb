Partial Class FormCustomerSearch
	Inherits Minetec.Components.Toolkit.MinetecForm
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer = Nothing
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(disposing As Boolean)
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCustomerSearch))
		Me.datagridView1 = New Minetec.Components.DataGridView()
		Me.customerIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.companyNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.postalCodeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.cityDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.titleDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.firstNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.lastNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.address1DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.address2DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.regionDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.countryDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.phoneDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.faxDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.mobileDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.emailDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.webSiteDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.notesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.createdDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.modifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.smartBindingSourceSmartDataCollection = New Minetec.Components.SmartBindingSource(Me.components)
		Me.smartDataSetBindingSourceFiltre = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		Me.panel2 = New Minetec.Components.Panel()
		Me.BtnCancel = New Minetec.Components.Button()
		Me.BtnAdd = New Minetec.Components.Button()
		Me.BtnOk = New Minetec.Components.Button()
		CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panel2.SuspendLayout()
		Me.SuspendLayout()
		'
		'datagridView1
		'
		Me.datagridView1.AllowUserToAddRows = false
		Me.datagridView1.AllowUserToDeleteRows = false
		Me.datagridView1.AutoGenerateColumns = false
		Me.datagridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.customerIdDataGridViewTextBoxColumn, Me.companyNameDataGridViewTextBoxColumn, Me.postalCodeDataGridViewTextBoxColumn, Me.cityDataGridViewTextBoxColumn, Me.titleDataGridViewTextBoxColumn, Me.firstNameDataGridViewTextBoxColumn, Me.lastNameDataGridViewTextBoxColumn, Me.address1DataGridViewTextBoxColumn, Me.address2DataGridViewTextBoxColumn, Me.regionDataGridViewTextBoxColumn, Me.countryDataGridViewTextBoxColumn, Me.phoneDataGridViewTextBoxColumn, Me.faxDataGridViewTextBoxColumn, Me.mobileDataGridViewTextBoxColumn, Me.emailDataGridViewTextBoxColumn, Me.webSiteDataGridViewTextBoxColumn, Me.notesDataGridViewTextBoxColumn, Me.createdDateDataGridViewTextBoxColumn, Me.modifiedDateDataGridViewTextBoxColumn})
		Me.datagridView1.DataSource = Me.smartBindingSourceSmartDataCollection
		Me.datagridView1.Dock = System.Windows.Forms.DockStyle.Top
		Me.datagridView1.Location = New System.Drawing.Point(0, 0)
		Me.datagridView1.Name = "datagridView1"
		Me.datagridView1.ReadOnly = true
		Me.datagridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.datagridView1.Size = New System.Drawing.Size(952, 425)
		Me.datagridView1.StateCommon.Background.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
		Me.datagridView1.StateCommon.Background.Color2 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
		Me.datagridView1.StateCommon.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
		Me.datagridView1.StateCommon.DataCell.Back.Color1 = System.Drawing.Color.White
		Me.datagridView1.StateCommon.DataCell.Border.Color1 = System.Drawing.Color.Black
		Me.datagridView1.StateCommon.DataCell.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.datagridView1.StateCommon.DataCell.Content.Color1 = System.Drawing.Color.Black
		Me.datagridView1.StateCommon.HeaderColumn.Back.Color1 = System.Drawing.Color.LightGray
		Me.datagridView1.StateCommon.HeaderColumn.Back.Color2 = System.Drawing.Color.DarkGray
		Me.datagridView1.StateCommon.HeaderColumn.Border.Color1 = System.Drawing.Color.Black
		Me.datagridView1.StateCommon.HeaderColumn.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.datagridView1.StateCommon.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
		Me.datagridView1.StateCommon.HeaderRow.Back.Color1 = System.Drawing.Color.LightGray
		Me.datagridView1.StateCommon.HeaderRow.Back.Color2 = System.Drawing.Color.DarkGray
		Me.datagridView1.StateCommon.HeaderRow.Border.Color1 = System.Drawing.Color.Black
		Me.datagridView1.StateCommon.HeaderRow.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.datagridView1.StateCommon.HeaderRow.Content.Color1 = System.Drawing.Color.Black
		Me.datagridView1.StateSelected.DataCell.Back.Color1 = System.Drawing.Color.LightSteelBlue
		Me.datagridView1.StateTracking.HeaderColumn.Back.Color1 = System.Drawing.Color.LightSteelBlue
		Me.datagridView1.TabIndex = 0
		'
		'customerIdDataGridViewTextBoxColumn
		'
		Me.customerIdDataGridViewTextBoxColumn.DataPropertyName = "CustomerId"
		Me.customerIdDataGridViewTextBoxColumn.HeaderText = "Code client"
		Me.customerIdDataGridViewTextBoxColumn.Name = "customerIdDataGridViewTextBoxColumn"
		Me.customerIdDataGridViewTextBoxColumn.ReadOnly = true
		'
		'companyNameDataGridViewTextBoxColumn
		'
		Me.companyNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.companyNameDataGridViewTextBoxColumn.DataPropertyName = "CompanyName"
		Me.companyNameDataGridViewTextBoxColumn.HeaderText = "Raison sociale"
		Me.companyNameDataGridViewTextBoxColumn.Name = "companyNameDataGridViewTextBoxColumn"
		Me.companyNameDataGridViewTextBoxColumn.ReadOnly = true
		Me.companyNameDataGridViewTextBoxColumn.Width = 155
		'
		'postalCodeDataGridViewTextBoxColumn
		'
		Me.postalCodeDataGridViewTextBoxColumn.DataPropertyName = "PostalCode"
		Me.postalCodeDataGridViewTextBoxColumn.HeaderText = "Code Postal"
		Me.postalCodeDataGridViewTextBoxColumn.Name = "postalCodeDataGridViewTextBoxColumn"
		Me.postalCodeDataGridViewTextBoxColumn.ReadOnly = true
		'
		'cityDataGridViewTextBoxColumn
		'
		Me.cityDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.cityDataGridViewTextBoxColumn.DataPropertyName = "City"
		Me.cityDataGridViewTextBoxColumn.HeaderText = "Ville"
		Me.cityDataGridViewTextBoxColumn.Name = "cityDataGridViewTextBoxColumn"
		Me.cityDataGridViewTextBoxColumn.ReadOnly = true
		Me.cityDataGridViewTextBoxColumn.Width = 154
		'
		'titleDataGridViewTextBoxColumn
		'
		Me.titleDataGridViewTextBoxColumn.DataPropertyName = "Title"
		Me.titleDataGridViewTextBoxColumn.HeaderText = "Titre du contact"
		Me.titleDataGridViewTextBoxColumn.Name = "titleDataGridViewTextBoxColumn"
		Me.titleDataGridViewTextBoxColumn.ReadOnly = true
		Me.titleDataGridViewTextBoxColumn.Visible = false
		'
		'firstNameDataGridViewTextBoxColumn
		'
		Me.firstNameDataGridViewTextBoxColumn.DataPropertyName = "FirstName"
		Me.firstNameDataGridViewTextBoxColumn.HeaderText = "Prénom du contact"
		Me.firstNameDataGridViewTextBoxColumn.Name = "firstNameDataGridViewTextBoxColumn"
		Me.firstNameDataGridViewTextBoxColumn.ReadOnly = true
		Me.firstNameDataGridViewTextBoxColumn.Visible = false
		'
		'lastNameDataGridViewTextBoxColumn
		'
		Me.lastNameDataGridViewTextBoxColumn.DataPropertyName = "LastName"
		Me.lastNameDataGridViewTextBoxColumn.HeaderText = "Nom du contact"
		Me.lastNameDataGridViewTextBoxColumn.Name = "lastNameDataGridViewTextBoxColumn"
		Me.lastNameDataGridViewTextBoxColumn.ReadOnly = true
		Me.lastNameDataGridViewTextBoxColumn.Visible = false
		'
		'address1DataGridViewTextBoxColumn
		'
		Me.address1DataGridViewTextBoxColumn.DataPropertyName = "Address1"
		Me.address1DataGridViewTextBoxColumn.HeaderText = "Adresse1"
		Me.address1DataGridViewTextBoxColumn.Name = "address1DataGridViewTextBoxColumn"
		Me.address1DataGridViewTextBoxColumn.ReadOnly = true
		Me.address1DataGridViewTextBoxColumn.Visible = false
		'
		'address2DataGridViewTextBoxColumn
		'
		Me.address2DataGridViewTextBoxColumn.DataPropertyName = "Address2"
		Me.address2DataGridViewTextBoxColumn.HeaderText = "Adresse 2"
		Me.address2DataGridViewTextBoxColumn.Name = "address2DataGridViewTextBoxColumn"
		Me.address2DataGridViewTextBoxColumn.ReadOnly = true
		Me.address2DataGridViewTextBoxColumn.Visible = false
		'
		'regionDataGridViewTextBoxColumn
		'
		Me.regionDataGridViewTextBoxColumn.DataPropertyName = "Region"
		Me.regionDataGridViewTextBoxColumn.HeaderText = "Région"
		Me.regionDataGridViewTextBoxColumn.Name = "regionDataGridViewTextBoxColumn"
		Me.regionDataGridViewTextBoxColumn.ReadOnly = true
		Me.regionDataGridViewTextBoxColumn.Visible = false
		'
		'countryDataGridViewTextBoxColumn
		'
		Me.countryDataGridViewTextBoxColumn.DataPropertyName = "Country"
		Me.countryDataGridViewTextBoxColumn.HeaderText = "Pays"
		Me.countryDataGridViewTextBoxColumn.Name = "countryDataGridViewTextBoxColumn"
		Me.countryDataGridViewTextBoxColumn.ReadOnly = true
		Me.countryDataGridViewTextBoxColumn.Visible = false
		'
		'phoneDataGridViewTextBoxColumn
		'
		Me.phoneDataGridViewTextBoxColumn.DataPropertyName = "Phone"
		Me.phoneDataGridViewTextBoxColumn.HeaderText = "Téléphone"
		Me.phoneDataGridViewTextBoxColumn.Name = "phoneDataGridViewTextBoxColumn"
		Me.phoneDataGridViewTextBoxColumn.ReadOnly = true
		Me.phoneDataGridViewTextBoxColumn.Visible = false
		'
		'faxDataGridViewTextBoxColumn
		'
		Me.faxDataGridViewTextBoxColumn.DataPropertyName = "Fax"
		Me.faxDataGridViewTextBoxColumn.HeaderText = "Fax"
		Me.faxDataGridViewTextBoxColumn.Name = "faxDataGridViewTextBoxColumn"
		Me.faxDataGridViewTextBoxColumn.ReadOnly = true
		Me.faxDataGridViewTextBoxColumn.Visible = false
		'
		'mobileDataGridViewTextBoxColumn
		'
		Me.mobileDataGridViewTextBoxColumn.DataPropertyName = "Mobile"
		Me.mobileDataGridViewTextBoxColumn.HeaderText = "Mobile"
		Me.mobileDataGridViewTextBoxColumn.Name = "mobileDataGridViewTextBoxColumn"
		Me.mobileDataGridViewTextBoxColumn.ReadOnly = true
		Me.mobileDataGridViewTextBoxColumn.Visible = false
		'
		'emailDataGridViewTextBoxColumn
		'
		Me.emailDataGridViewTextBoxColumn.DataPropertyName = "Email"
		Me.emailDataGridViewTextBoxColumn.HeaderText = "Email"
		Me.emailDataGridViewTextBoxColumn.Name = "emailDataGridViewTextBoxColumn"
		Me.emailDataGridViewTextBoxColumn.ReadOnly = true
		Me.emailDataGridViewTextBoxColumn.Visible = false
		'
		'webSiteDataGridViewTextBoxColumn
		'
		Me.webSiteDataGridViewTextBoxColumn.DataPropertyName = "WebSite"
		Me.webSiteDataGridViewTextBoxColumn.HeaderText = "N° SIRET"
		Me.webSiteDataGridViewTextBoxColumn.Name = "webSiteDataGridViewTextBoxColumn"
		Me.webSiteDataGridViewTextBoxColumn.ReadOnly = true
		Me.webSiteDataGridViewTextBoxColumn.Visible = false
		'
		'notesDataGridViewTextBoxColumn
		'
		Me.notesDataGridViewTextBoxColumn.DataPropertyName = "Notes"
		Me.notesDataGridViewTextBoxColumn.HeaderText = "R.I.B."
		Me.notesDataGridViewTextBoxColumn.Name = "notesDataGridViewTextBoxColumn"
		Me.notesDataGridViewTextBoxColumn.ReadOnly = true
		Me.notesDataGridViewTextBoxColumn.Visible = false
		'
		'createdDateDataGridViewTextBoxColumn
		'
		Me.createdDateDataGridViewTextBoxColumn.DataPropertyName = "CreatedDate"
		Me.createdDateDataGridViewTextBoxColumn.HeaderText = "CreatedDate"
		Me.createdDateDataGridViewTextBoxColumn.Name = "createdDateDataGridViewTextBoxColumn"
		Me.createdDateDataGridViewTextBoxColumn.ReadOnly = true
		Me.createdDateDataGridViewTextBoxColumn.Visible = false
		'
		'modifiedDateDataGridViewTextBoxColumn
		'
		Me.modifiedDateDataGridViewTextBoxColumn.DataPropertyName = "ModifiedDate"
		Me.modifiedDateDataGridViewTextBoxColumn.HeaderText = "ModifiedDate"
		Me.modifiedDateDataGridViewTextBoxColumn.Name = "modifiedDateDataGridViewTextBoxColumn"
		Me.modifiedDateDataGridViewTextBoxColumn.ReadOnly = true
		Me.modifiedDateDataGridViewTextBoxColumn.Visible = false
		'
		'smartBindingSourceSmartDataCollection
		'
		Me.smartBindingSourceSmartDataCollection.ApplyBindingWaitTime = 0
		Me.smartBindingSourceSmartDataCollection.Position = 0
		Me.smartBindingSourceSmartDataCollection.SmartBindings = CType(resources.GetObject("smartBindingSourceSmartDataCollection.SmartBindings"),Minetec.Components.SmartBindings)
		Me.smartBindingSourceSmartDataCollection.SmartDataSetBinding = Me.smartDataSetBindingSourceFiltre
		Me.smartBindingSourceSmartDataCollection.SmartDatasetCollection = "Customers"
		Me.smartBindingSourceSmartDataCollection.Sort = "CompanyName asc"
		'
		'smartDataSetBindingSourceFiltre
		'
		Me.smartDataSetBindingSourceFiltre.SmartDatasetFileLoad = true
		Me.smartDataSetBindingSourceFiltre.SmartDataSetSource = "SmartDataSets\Sds_Filtre_Client.xsds"
		'
		'panel2
		'
		Me.panel2.Controls.Add(Me.BtnCancel)
		Me.panel2.Controls.Add(Me.BtnAdd)
		Me.panel2.Controls.Add(Me.BtnOk)
		Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel2.Location = New System.Drawing.Point(0, 428)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(952, 37)
		Me.panel2.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
		Me.panel2.TabIndex = 2
		'
		'BtnCancel
		'
		Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
		Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnCancel.Location = New System.Drawing.Point(878, 3)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
		Me.BtnCancel.StateCommon.Back.Image = CType(resources.GetObject("BtnCancel.StateCommon.Back.Image"),System.Drawing.Image)
		Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.ButtonLowProfile
		Me.BtnCancel.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.BtnCancel.StateCommon.Border.Rounding = 5
		Me.BtnCancel.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
		Me.BtnCancel.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Far
		Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.CenterMiddle
		Me.BtnCancel.TabIndex = 1
		Me.BtnCancel.Values.Text = "Annuler"
		AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
		'
		'BtnAdd
		'
		Me.BtnAdd.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
		Me.BtnAdd.Location = New System.Drawing.Point(3, 2)
		Me.BtnAdd.Name = "BtnAdd"
		Me.BtnAdd.Size = New System.Drawing.Size(116, 32)
		Me.BtnAdd.StateCommon.Back.Image = CType(resources.GetObject("BtnAdd.StateCommon.Back.Image"),System.Drawing.Image)
		Me.BtnAdd.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.ButtonLowProfile
		Me.BtnAdd.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.BtnAdd.StateCommon.Border.Image = CType(resources.GetObject("BtnAdd.StateCommon.Border.Image"),System.Drawing.Image)
		Me.BtnAdd.StateCommon.Border.Rounding = 5
		Me.BtnAdd.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
		Me.BtnAdd.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Far
		Me.BtnAdd.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.CenterMiddle
		Me.BtnAdd.TabIndex = 0
		Me.BtnAdd.Values.Text = "Ajouter un client"
		AddHandler Me.BtnAdd.Click, AddressOf Me.BtnAddClick
		'
		'BtnOk
		'
		Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
		Me.BtnOk.Location = New System.Drawing.Point(797, 3)
		Me.BtnOk.Name = "BtnOk"
		Me.BtnOk.Size = New System.Drawing.Size(75, 32)
		Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"),System.Drawing.Image)
		Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.ButtonLowProfile
		Me.BtnOk.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.BtnOk.StateCommon.Border.Rounding = 5
		Me.BtnOk.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
		Me.BtnOk.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Far
		Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.CenterMiddle
		Me.BtnOk.TabIndex = 0
		Me.BtnOk.Values.Text = "Valider"
		AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
		'
		'FormCustomerSearch
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(952, 465)
		Me.Controls.Add(Me.panel2)
		Me.Controls.Add(Me.datagridView1)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "FormCustomerSearch"
		Me.ShowInTaskbar = false
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.StateCommon.Back.Color1 = System.Drawing.Color.LightGray
		Me.StateCommon.Back.Color2 = System.Drawing.Color.Silver
		Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.LightGray
		Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.Silver
		Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.Text = "Sélection du client"
		AddHandler Load, AddressOf Me.FormCustomerSearchLoad
		CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit
		Me.panel2.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private phoneDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private faxDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private mobileDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private emailDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private webSiteDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private notesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private createdDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private modifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private smartDataSetBindingSourceFiltre As Minetec.Components.SmartDataSetBindingSource
	Private smartBindingSourceSmartDataCollection As Minetec.Components.SmartBindingSource
	
	Private address1DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private address2DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private regionDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private countryDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private cityDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private postalCodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private companyNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private lastNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private firstNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private titleDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private customerIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private BtnAdd As Minetec.Components.Button
	Private BtnOk As Minetec.Components.Button
	Private BtnCancel As Minetec.Components.Button
	Private panel2 As Minetec.Components.Panel
	Private datagridView1 As Minetec.Components.DataGridView
End Class
