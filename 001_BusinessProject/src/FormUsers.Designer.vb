Partial Class FormUsers
	Inherits Minetec.Components.Toolkit.MinetecForm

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
			If (Not Me.components Is Nothing) Then
				Me.components.Dispose()
			End If

		End If
		MyBase.Dispose(disposing)
	End Sub

	#Region "Component Designer generated code"

	''' <summary>
	''' Required method for Designer support - do not modify
	''' the contents of this method with the code editor.
	''' </summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FormUsers))
		Me.datagridView1 = New Minetec.Components.DataGridView()
		Me.userIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.titleDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.passwordDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.userTypeIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.levelIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.firstNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.lastNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.address1DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.address2DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.cityDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.postalCodeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.regionDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.countryDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.phoneDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.faxDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.mobileDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.emailDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.notesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.createdDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.modifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.smartBindingSourceSmartDataCollection = New Minetec.Components.SmartBindingSource(Me.components)
		Me.smartDataSetBindingSourceFiltre = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'datagridView1
		'
		Me.datagridView1.AllowUserToAddRows = false
		Me.datagridView1.AllowUserToDeleteRows = false
		Me.datagridView1.AllowUserToOrderColumns = true
		Me.datagridView1.AllowUserToResizeRows = false
		Me.datagridView1.AutoGenerateColumns = false
		Me.datagridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.userIdDataGridViewTextBoxColumn, Me.titleDataGridViewTextBoxColumn, Me.passwordDataGridViewTextBoxColumn, Me.userTypeIdDataGridViewTextBoxColumn, Me.levelIdDataGridViewTextBoxColumn, Me.firstNameDataGridViewTextBoxColumn, Me.lastNameDataGridViewTextBoxColumn, Me.address1DataGridViewTextBoxColumn, Me.address2DataGridViewTextBoxColumn, Me.cityDataGridViewTextBoxColumn, Me.postalCodeDataGridViewTextBoxColumn, Me.regionDataGridViewTextBoxColumn, Me.countryDataGridViewTextBoxColumn, Me.phoneDataGridViewTextBoxColumn, Me.faxDataGridViewTextBoxColumn, Me.mobileDataGridViewTextBoxColumn, _
            Me.emailDataGridViewTextBoxColumn, Me.notesDataGridViewTextBoxColumn, Me.createdDateDataGridViewTextBoxColumn, Me.modifiedDateDataGridViewTextBoxColumn})
		Me.datagridView1.DataSource = Me.smartBindingSourceSmartDataCollection
		Me.datagridView1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.datagridView1.GridStyles.Style = Minetec.Components.Toolkit.DataGridViewStyle.Mixed
		Me.datagridView1.GridStyles.StyleBackground = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
		Me.datagridView1.GridStyles.StyleColumn = Minetec.Components.Toolkit.GridStyle.Sheet
		Me.datagridView1.GridStyles.StyleDataCells = Minetec.Components.Toolkit.GridStyle.Sheet
		Me.datagridView1.GridStyles.StyleRow = Minetec.Components.Toolkit.GridStyle.Sheet
		Me.datagridView1.Location = New System.Drawing.Point(0, 0)
		Me.datagridView1.Name = "datagridView1"
		Me.datagridView1.ReadOnly = true
		Me.datagridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.datagridView1.Size = New System.Drawing.Size(953, 625)
		Me.datagridView1.StateCommon.Background.Color1 = System.Drawing.Color.White
		Me.datagridView1.StateCommon.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
		Me.datagridView1.StateCommon.DataCell.Back.Color1 = System.Drawing.Color.White
		Me.datagridView1.StateCommon.DataCell.Border.Color1 = System.Drawing.Color.DimGray
		Me.datagridView1.StateCommon.DataCell.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.datagridView1.StateCommon.DataCell.Content.Color1 = System.Drawing.Color.Black
		Me.datagridView1.StateCommon.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
		Me.datagridView1.StateCommon.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
		Me.datagridView1.StateCommon.HeaderColumn.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.QuarterPhase
		Me.datagridView1.StateCommon.HeaderColumn.Border.Color1 = System.Drawing.Color.DimGray
		Me.datagridView1.StateCommon.HeaderColumn.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.datagridView1.StateCommon.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
		Me.datagridView1.StateCommon.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
		Me.datagridView1.StateCommon.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
		Me.datagridView1.StateCommon.HeaderRow.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.QuarterPhase
		Me.datagridView1.StateCommon.HeaderRow.Border.Color1 = System.Drawing.Color.DimGray
		Me.datagridView1.StateCommon.HeaderRow.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.datagridView1.StateSelected.DataCell.Back.Color1 = System.Drawing.Color.LightSteelBlue
		Me.datagridView1.StateSelected.DataCell.Back.Color2 = System.Drawing.Color.LightSteelBlue
		Me.datagridView1.TabIndex = 0
		'
		'userIdDataGridViewTextBoxColumn
		'
		Me.userIdDataGridViewTextBoxColumn.DataPropertyName = "UserId"
		Me.userIdDataGridViewTextBoxColumn.HeaderText = "Id Utilisateur"
		Me.userIdDataGridViewTextBoxColumn.Name = "userIdDataGridViewTextBoxColumn"
		Me.userIdDataGridViewTextBoxColumn.ReadOnly = true
		'
		'titleDataGridViewTextBoxColumn
		'
		Me.titleDataGridViewTextBoxColumn.DataPropertyName = "Title"
		Me.titleDataGridViewTextBoxColumn.HeaderText = "Titre"
		Me.titleDataGridViewTextBoxColumn.Name = "titleDataGridViewTextBoxColumn"
		Me.titleDataGridViewTextBoxColumn.ReadOnly = true
		'
		'passwordDataGridViewTextBoxColumn
		'
		Me.passwordDataGridViewTextBoxColumn.DataPropertyName = "Password"
		Me.passwordDataGridViewTextBoxColumn.HeaderText = "Mot de passe"
		Me.passwordDataGridViewTextBoxColumn.Name = "passwordDataGridViewTextBoxColumn"
		Me.passwordDataGridViewTextBoxColumn.ReadOnly = true
		'
		'userTypeIdDataGridViewTextBoxColumn
		'
		Me.userTypeIdDataGridViewTextBoxColumn.DataPropertyName = "UserTypeId"
		Me.userTypeIdDataGridViewTextBoxColumn.HeaderText = "Id Type utilisateur"
		Me.userTypeIdDataGridViewTextBoxColumn.Name = "userTypeIdDataGridViewTextBoxColumn"
		Me.userTypeIdDataGridViewTextBoxColumn.ReadOnly = true
		'
		'levelIdDataGridViewTextBoxColumn
		'
		Me.levelIdDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
		Me.levelIdDataGridViewTextBoxColumn.DataPropertyName = "LevelId"
		Me.levelIdDataGridViewTextBoxColumn.HeaderText = "Id Niveau utilisateur"
		Me.levelIdDataGridViewTextBoxColumn.Name = "levelIdDataGridViewTextBoxColumn"
		Me.levelIdDataGridViewTextBoxColumn.ReadOnly = true
		Me.levelIdDataGridViewTextBoxColumn.Width = 141
		'
		'firstNameDataGridViewTextBoxColumn
		'
		Me.firstNameDataGridViewTextBoxColumn.DataPropertyName = "FirstName"
		Me.firstNameDataGridViewTextBoxColumn.HeaderText = "Prénom"
		Me.firstNameDataGridViewTextBoxColumn.Name = "firstNameDataGridViewTextBoxColumn"
		Me.firstNameDataGridViewTextBoxColumn.ReadOnly = true
		'
		'lastNameDataGridViewTextBoxColumn
		'
		Me.lastNameDataGridViewTextBoxColumn.DataPropertyName = "LastName"
		Me.lastNameDataGridViewTextBoxColumn.HeaderText = "Nom"
		Me.lastNameDataGridViewTextBoxColumn.Name = "lastNameDataGridViewTextBoxColumn"
		Me.lastNameDataGridViewTextBoxColumn.ReadOnly = true
		'
		'address1DataGridViewTextBoxColumn
		'
		Me.address1DataGridViewTextBoxColumn.DataPropertyName = "Address1"
		Me.address1DataGridViewTextBoxColumn.HeaderText = "Adresse 1"
		Me.address1DataGridViewTextBoxColumn.Name = "address1DataGridViewTextBoxColumn"
		Me.address1DataGridViewTextBoxColumn.ReadOnly = true
		'
		'address2DataGridViewTextBoxColumn
		'
		Me.address2DataGridViewTextBoxColumn.DataPropertyName = "Address2"
		Me.address2DataGridViewTextBoxColumn.HeaderText = "Adresse 2"
		Me.address2DataGridViewTextBoxColumn.Name = "address2DataGridViewTextBoxColumn"
		Me.address2DataGridViewTextBoxColumn.ReadOnly = true
		'
		'cityDataGridViewTextBoxColumn
		'
		Me.cityDataGridViewTextBoxColumn.DataPropertyName = "City"
		Me.cityDataGridViewTextBoxColumn.HeaderText = "Ville"
		Me.cityDataGridViewTextBoxColumn.Name = "cityDataGridViewTextBoxColumn"
		Me.cityDataGridViewTextBoxColumn.ReadOnly = true
		'
		'postalCodeDataGridViewTextBoxColumn
		'
		Me.postalCodeDataGridViewTextBoxColumn.DataPropertyName = "PostalCode"
		Me.postalCodeDataGridViewTextBoxColumn.HeaderText = "Code Postal"
		Me.postalCodeDataGridViewTextBoxColumn.Name = "postalCodeDataGridViewTextBoxColumn"
		Me.postalCodeDataGridViewTextBoxColumn.ReadOnly = true
		'
		'regionDataGridViewTextBoxColumn
		'
		Me.regionDataGridViewTextBoxColumn.DataPropertyName = "Region"
		Me.regionDataGridViewTextBoxColumn.HeaderText = "Region"
		Me.regionDataGridViewTextBoxColumn.Name = "regionDataGridViewTextBoxColumn"
		Me.regionDataGridViewTextBoxColumn.ReadOnly = true
		'
		'countryDataGridViewTextBoxColumn
		'
		Me.countryDataGridViewTextBoxColumn.DataPropertyName = "Country"
		Me.countryDataGridViewTextBoxColumn.HeaderText = "Secteur"
		Me.countryDataGridViewTextBoxColumn.Name = "countryDataGridViewTextBoxColumn"
		Me.countryDataGridViewTextBoxColumn.ReadOnly = true
		'
		'phoneDataGridViewTextBoxColumn
		'
		Me.phoneDataGridViewTextBoxColumn.DataPropertyName = "Phone"
		Me.phoneDataGridViewTextBoxColumn.HeaderText = "Téléphone"
		Me.phoneDataGridViewTextBoxColumn.Name = "phoneDataGridViewTextBoxColumn"
		Me.phoneDataGridViewTextBoxColumn.ReadOnly = true
		'
		'faxDataGridViewTextBoxColumn
		'
		Me.faxDataGridViewTextBoxColumn.DataPropertyName = "Fax"
		Me.faxDataGridViewTextBoxColumn.HeaderText = "Fax"
		Me.faxDataGridViewTextBoxColumn.Name = "faxDataGridViewTextBoxColumn"
		Me.faxDataGridViewTextBoxColumn.ReadOnly = true
		'
		'mobileDataGridViewTextBoxColumn
		'
		Me.mobileDataGridViewTextBoxColumn.DataPropertyName = "Mobile"
		Me.mobileDataGridViewTextBoxColumn.HeaderText = "Mobile"
		Me.mobileDataGridViewTextBoxColumn.Name = "mobileDataGridViewTextBoxColumn"
		Me.mobileDataGridViewTextBoxColumn.ReadOnly = true
		'
		'emailDataGridViewTextBoxColumn
		'
		Me.emailDataGridViewTextBoxColumn.DataPropertyName = "Email"
		Me.emailDataGridViewTextBoxColumn.HeaderText = "Email"
		Me.emailDataGridViewTextBoxColumn.Name = "emailDataGridViewTextBoxColumn"
		Me.emailDataGridViewTextBoxColumn.ReadOnly = true
		'
		'notesDataGridViewTextBoxColumn
		'
		Me.notesDataGridViewTextBoxColumn.DataPropertyName = "Notes"
		Me.notesDataGridViewTextBoxColumn.HeaderText = "Notes"
		Me.notesDataGridViewTextBoxColumn.Name = "notesDataGridViewTextBoxColumn"
		Me.notesDataGridViewTextBoxColumn.ReadOnly = true
		'
		'createdDateDataGridViewTextBoxColumn
		'
		Me.createdDateDataGridViewTextBoxColumn.DataPropertyName = "CreatedDate"
		Me.createdDateDataGridViewTextBoxColumn.HeaderText = "Date de création"
		Me.createdDateDataGridViewTextBoxColumn.Name = "createdDateDataGridViewTextBoxColumn"
		Me.createdDateDataGridViewTextBoxColumn.ReadOnly = true
		'
		'modifiedDateDataGridViewTextBoxColumn
		'
		Me.modifiedDateDataGridViewTextBoxColumn.DataPropertyName = "ModifiedDate"
		Me.modifiedDateDataGridViewTextBoxColumn.HeaderText = "Date de modification"
		Me.modifiedDateDataGridViewTextBoxColumn.Name = "modifiedDateDataGridViewTextBoxColumn"
		Me.modifiedDateDataGridViewTextBoxColumn.ReadOnly = true
		'
		'smartBindingSourceSmartDataCollection
		'
		Me.smartBindingSourceSmartDataCollection.ApplyBindingWaitTime = 0
		Me.smartBindingSourceSmartDataCollection.Position = 0
		Me.smartBindingSourceSmartDataCollection.SmartBindings = CType(resources.GetObject("smartBindingSourceSmartDataCollection.SmartBindings"),Minetec.Components.SmartBindings)
		Me.smartBindingSourceSmartDataCollection.SmartDataSetBinding = Me.smartDataSetBindingSourceFiltre
		Me.smartBindingSourceSmartDataCollection.SmartDatasetCollection = "Users"
		'
		'smartDataSetBindingSourceFiltre
		'
		Me.smartDataSetBindingSourceFiltre.SmartDatasetFileLoad = true
		Me.smartDataSetBindingSourceFiltre.SmartDataSetSource = "Sds_Filtre_Utilisateur.xsds"
		'
		'FormUsers
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.ClientSize = New System.Drawing.Size(953, 625)
		Me.ControlBox = false
		Me.Controls.Add(Me.datagridView1)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.Name = "FormUsers"
		Me.ShowInTaskbar = false
		Me.StateActive.Back.Color1 = System.Drawing.Color.Silver
		Me.StateActive.Back.Color2 = System.Drawing.Color.Silver
		Me.StateActive.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateActive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateActive.Header.Back.Color1 = System.Drawing.Color.Silver
		Me.StateActive.Header.Back.Color2 = System.Drawing.Color.Silver
		Me.StateActive.Header.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateActive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
		Me.StateCommon.Back.Color2 = System.Drawing.Color.Silver
		Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Gainsboro
		Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.LightGray
		Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.HalfCut
		Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.Text = "Gestion des utilisateurs"
		AddHandler Me.Load, New System.EventHandler(AddressOf Me.FormUsersLoad)
		CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(false)

	End Sub

	#End Region

	Private datagridView1 As Minetec.Components.DataGridView
	Private userIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private titleDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private passwordDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private userTypeIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private levelIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private firstNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private lastNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private address1DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private address2DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private cityDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private postalCodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private regionDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private countryDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private phoneDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private faxDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private mobileDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private emailDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private notesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private createdDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private modifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Private smartBindingSourceSmartDataCollection As Minetec.Components.SmartBindingSource
	Private smartDataSetBindingSourceFiltre As Minetec.Components.SmartDataSetBindingSource
End Class
