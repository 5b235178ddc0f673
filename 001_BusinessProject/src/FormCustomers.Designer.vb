Partial Class FormCustomers
    Inherits Minetec.Components.Toolkit.MinetecForm
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private components As System.ComponentModel.IContainer = Nothing


    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private smartDataSetBindingSourceFiltre As Minetec.Components.SmartDataSetBindingSource
    Private smartBindingSourceSmartDataCollection As Minetec.Components.SmartBindingSource
    Private modifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private createdDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private notesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private webSiteDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private emailDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private mobileDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private faxDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private phoneDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private countryDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private regionDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private postalCodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private cityDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private address2DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private address1DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private companyNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private lastNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private firstNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private titleDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private customerIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private datagridView1 As Minetec.Components.DataGridView

#Region "Windows Form Designer generated code"

    ''' <summary>
    ''' Méthode requise pour la prise en charge du concepteur - ne modifiez pas
    ''' le contenu de cette méthode à l'aide de l'éditeur de code.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim dataGridViewCellStyle19 As New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FormCustomers))
        Me.datagridView1 = New Minetec.Components.DataGridView()
        Me.customerIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.companyNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.titleDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.webSiteDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.datagridView1.AllowUserToAddRows = False
        Me.datagridView1.AllowUserToDeleteRows = False
        Me.datagridView1.AllowUserToOrderColumns = True
        Me.datagridView1.AllowUserToResizeRows = False
        Me.datagridView1.AutoGenerateColumns = False
        Me.datagridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.customerIdDataGridViewTextBoxColumn, Me.companyNameDataGridViewTextBoxColumn, Me.titleDataGridViewTextBoxColumn, Me.firstNameDataGridViewTextBoxColumn, Me.lastNameDataGridViewTextBoxColumn, Me.address1DataGridViewTextBoxColumn, Me.address2DataGridViewTextBoxColumn, Me.cityDataGridViewTextBoxColumn, Me.postalCodeDataGridViewTextBoxColumn, Me.regionDataGridViewTextBoxColumn, Me.countryDataGridViewTextBoxColumn, Me.phoneDataGridViewTextBoxColumn, Me.faxDataGridViewTextBoxColumn, Me.mobileDataGridViewTextBoxColumn, Me.emailDataGridViewTextBoxColumn, Me.webSiteDataGridViewTextBoxColumn, Me.notesDataGridViewTextBoxColumn, Me.createdDateDataGridViewTextBoxColumn, Me.modifiedDateDataGridViewTextBoxColumn})
        Me.datagridView1.DataSource = Me.smartBindingSourceSmartDataCollection
        Me.datagridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.datagridView1.GridStyles.Style = Minetec.Components.Toolkit.DataGridViewStyle.Mixed
        Me.datagridView1.GridStyles.StyleBackground = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.datagridView1.GridStyles.StyleColumn = Minetec.Components.Toolkit.GridStyle.Sheet
        Me.datagridView1.GridStyles.StyleDataCells = Minetec.Components.Toolkit.GridStyle.Sheet
        Me.datagridView1.GridStyles.StyleRow = Minetec.Components.Toolkit.GridStyle.Sheet
        Me.datagridView1.Location = New System.Drawing.Point(0, 0)
        Me.datagridView1.Name = "datagridView1"
        Me.datagridView1.ReadOnly = True
        Me.datagridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.datagridView1.Size = New System.Drawing.Size(963, 625)
        Me.datagridView1.StateCommon.Background.Color1 = System.Drawing.Color.Silver
        Me.datagridView1.StateCommon.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.datagridView1.StateCommon.DataCell.Back.Color1 = System.Drawing.Color.White
        Me.datagridView1.StateCommon.DataCell.Border.Color1 = System.Drawing.Color.DimGray
        Me.datagridView1.StateCommon.DataCell.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.datagridView1.StateCommon.DataCell.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateCommon.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateCommon.HeaderColumn.Border.Color1 = System.Drawing.Color.DimGray
        Me.datagridView1.StateCommon.HeaderColumn.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.datagridView1.StateCommon.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateCommon.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateCommon.HeaderRow.Border.Color1 = System.Drawing.Color.DimGray
        Me.datagridView1.StateCommon.HeaderRow.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.datagridView1.StateCommon.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateDisabled.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateDisabled.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateNormal.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateNormal.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateNormal.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StatePressed.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StatePressed.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateSelected.DataCell.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateSelected.DataCell.Back.Color2 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateSelected.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateSelected.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateSelected.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateSelected.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateTracking.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateTracking.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateTracking.HeaderColumn.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Rounding3
        Me.datagridView1.StateTracking.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateTracking.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateTracking.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.TabIndex = 0
        '
        'customerIdDataGridViewTextBoxColumn
        '
        Me.customerIdDataGridViewTextBoxColumn.DataPropertyName = "CustomerId"
        Me.customerIdDataGridViewTextBoxColumn.HeaderText = "Code Client"
        Me.customerIdDataGridViewTextBoxColumn.Name = "customerIdDataGridViewTextBoxColumn"
        Me.customerIdDataGridViewTextBoxColumn.ReadOnly = True
        Me.customerIdDataGridViewTextBoxColumn.Width = 80
        '
        'companyNameDataGridViewTextBoxColumn
        '
        Me.companyNameDataGridViewTextBoxColumn.DataPropertyName = "CompanyName"
        Me.companyNameDataGridViewTextBoxColumn.HeaderText = "Raison sociale"
        Me.companyNameDataGridViewTextBoxColumn.Name = "companyNameDataGridViewTextBoxColumn"
        Me.companyNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'titleDataGridViewTextBoxColumn
        '
        Me.titleDataGridViewTextBoxColumn.DataPropertyName = "Title"
        Me.titleDataGridViewTextBoxColumn.HeaderText = "Titre du contact"
        Me.titleDataGridViewTextBoxColumn.Name = "titleDataGridViewTextBoxColumn"
        Me.titleDataGridViewTextBoxColumn.ReadOnly = True
        '
        'firstNameDataGridViewTextBoxColumn
        '
        Me.firstNameDataGridViewTextBoxColumn.DataPropertyName = "FirstName"
        Me.firstNameDataGridViewTextBoxColumn.HeaderText = "Prénom du contact"
        Me.firstNameDataGridViewTextBoxColumn.Name = "firstNameDataGridViewTextBoxColumn"
        Me.firstNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'lastNameDataGridViewTextBoxColumn
        '
        Me.lastNameDataGridViewTextBoxColumn.DataPropertyName = "LastName"
        Me.lastNameDataGridViewTextBoxColumn.HeaderText = "Nom du contact"
        Me.lastNameDataGridViewTextBoxColumn.Name = "lastNameDataGridViewTextBoxColumn"
        Me.lastNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.lastNameDataGridViewTextBoxColumn.Width = 110
        '
        'address1DataGridViewTextBoxColumn
        '
        Me.address1DataGridViewTextBoxColumn.DataPropertyName = "Address1"
        Me.address1DataGridViewTextBoxColumn.HeaderText = "Adresse1"
        Me.address1DataGridViewTextBoxColumn.Name = "address1DataGridViewTextBoxColumn"
        Me.address1DataGridViewTextBoxColumn.ReadOnly = True
        '
        'address2DataGridViewTextBoxColumn
        '
        Me.address2DataGridViewTextBoxColumn.DataPropertyName = "Address2"
        Me.address2DataGridViewTextBoxColumn.HeaderText = "Adresse2"
        Me.address2DataGridViewTextBoxColumn.Name = "address2DataGridViewTextBoxColumn"
        Me.address2DataGridViewTextBoxColumn.ReadOnly = True
        '
        'cityDataGridViewTextBoxColumn
        '
        Me.cityDataGridViewTextBoxColumn.DataPropertyName = "City"
        Me.cityDataGridViewTextBoxColumn.HeaderText = "Ville"
        Me.cityDataGridViewTextBoxColumn.Name = "cityDataGridViewTextBoxColumn"
        Me.cityDataGridViewTextBoxColumn.ReadOnly = True
        '
        'postalCodeDataGridViewTextBoxColumn
        '
        Me.postalCodeDataGridViewTextBoxColumn.DataPropertyName = "PostalCode"
        Me.postalCodeDataGridViewTextBoxColumn.HeaderText = "Code Postal"
        Me.postalCodeDataGridViewTextBoxColumn.Name = "postalCodeDataGridViewTextBoxColumn"
        Me.postalCodeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'regionDataGridViewTextBoxColumn
        '
        Me.regionDataGridViewTextBoxColumn.DataPropertyName = "Region"
        Me.regionDataGridViewTextBoxColumn.HeaderText = "Region"
        Me.regionDataGridViewTextBoxColumn.Name = "regionDataGridViewTextBoxColumn"
        Me.regionDataGridViewTextBoxColumn.ReadOnly = True
        '
        'countryDataGridViewTextBoxColumn
        '
        Me.countryDataGridViewTextBoxColumn.DataPropertyName = "Country"
        Me.countryDataGridViewTextBoxColumn.HeaderText = "Secteur"
        Me.countryDataGridViewTextBoxColumn.Name = "countryDataGridViewTextBoxColumn"
        Me.countryDataGridViewTextBoxColumn.ReadOnly = True
        '
        'phoneDataGridViewTextBoxColumn
        '
        Me.phoneDataGridViewTextBoxColumn.DataPropertyName = "Phone"
        dataGridViewCellStyle19.NullValue = Nothing
        Me.phoneDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle19
        Me.phoneDataGridViewTextBoxColumn.HeaderText = "Téléphone"
        Me.phoneDataGridViewTextBoxColumn.Name = "phoneDataGridViewTextBoxColumn"
        Me.phoneDataGridViewTextBoxColumn.ReadOnly = True
        '
        'faxDataGridViewTextBoxColumn
        '
        Me.faxDataGridViewTextBoxColumn.DataPropertyName = "Fax"
        Me.faxDataGridViewTextBoxColumn.HeaderText = "Fax"
        Me.faxDataGridViewTextBoxColumn.Name = "faxDataGridViewTextBoxColumn"
        Me.faxDataGridViewTextBoxColumn.ReadOnly = True
        '
        'mobileDataGridViewTextBoxColumn
        '
        Me.mobileDataGridViewTextBoxColumn.DataPropertyName = "Mobile"
        Me.mobileDataGridViewTextBoxColumn.HeaderText = "Mobile"
        Me.mobileDataGridViewTextBoxColumn.Name = "mobileDataGridViewTextBoxColumn"
        Me.mobileDataGridViewTextBoxColumn.ReadOnly = True
        '
        'emailDataGridViewTextBoxColumn
        '
        Me.emailDataGridViewTextBoxColumn.DataPropertyName = "Email"
        Me.emailDataGridViewTextBoxColumn.HeaderText = "Email"
        Me.emailDataGridViewTextBoxColumn.Name = "emailDataGridViewTextBoxColumn"
        Me.emailDataGridViewTextBoxColumn.ReadOnly = True
        '
        'webSiteDataGridViewTextBoxColumn
        '
        Me.webSiteDataGridViewTextBoxColumn.DataPropertyName = "WebSite"
        Me.webSiteDataGridViewTextBoxColumn.HeaderText = "N°SIRET"
        Me.webSiteDataGridViewTextBoxColumn.Name = "webSiteDataGridViewTextBoxColumn"
        Me.webSiteDataGridViewTextBoxColumn.ReadOnly = True
        '
        'notesDataGridViewTextBoxColumn
        '
        Me.notesDataGridViewTextBoxColumn.DataPropertyName = "Notes"
        Me.notesDataGridViewTextBoxColumn.HeaderText = "RIB"
        Me.notesDataGridViewTextBoxColumn.Name = "notesDataGridViewTextBoxColumn"
        Me.notesDataGridViewTextBoxColumn.ReadOnly = True
        '
        'createdDateDataGridViewTextBoxColumn
        '
        Me.createdDateDataGridViewTextBoxColumn.DataPropertyName = "CreatedDate"
        Me.createdDateDataGridViewTextBoxColumn.HeaderText = "Date de création"
        Me.createdDateDataGridViewTextBoxColumn.Name = "createdDateDataGridViewTextBoxColumn"
        Me.createdDateDataGridViewTextBoxColumn.ReadOnly = True
        '
        'modifiedDateDataGridViewTextBoxColumn
        '
        Me.modifiedDateDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.modifiedDateDataGridViewTextBoxColumn.DataPropertyName = "ModifiedDate"
        Me.modifiedDateDataGridViewTextBoxColumn.HeaderText = "Date de modification"
        Me.modifiedDateDataGridViewTextBoxColumn.Name = "modifiedDateDataGridViewTextBoxColumn"
        Me.modifiedDateDataGridViewTextBoxColumn.ReadOnly = True
        Me.modifiedDateDataGridViewTextBoxColumn.Width = 147
        '
        'smartBindingSourceSmartDataCollection
        '
        Me.smartBindingSourceSmartDataCollection.ApplyBindingWaitTime = 0
        Me.smartBindingSourceSmartDataCollection.Position = 0
        Me.smartBindingSourceSmartDataCollection.SmartBindings = CType(resources.GetObject("smartBindingSourceSmartDataCollection.SmartBindings"), Minetec.Components.SmartBindings)
        Me.smartBindingSourceSmartDataCollection.SmartDataSetBinding = Me.smartDataSetBindingSourceFiltre
        Me.smartBindingSourceSmartDataCollection.SmartDatasetCollection = "Customers"
        Me.smartBindingSourceSmartDataCollection.Sort = "CompanyName asc"
        '
        'smartDataSetBindingSourceFiltre
        '
        Me.smartDataSetBindingSourceFiltre.SmartDatasetFileLoad = True
        Me.smartDataSetBindingSourceFiltre.SmartDataSetSource = "SmartDataSets\Sds_Filtre_Client.xsds"
        '
        'FormCustomers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(963, 625)
        Me.ControlBox = False
        Me.Controls.Add(Me.datagridView1)
        Me.Icon = DirectCast(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormCustomers"
        Me.ShowInTaskbar = False
        Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Back.Color2 = System.Drawing.Color.DarkGray
        Me.StateCommon.Back.ColorAngle = -15.0!
        Me.StateCommon.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Sigma
        Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.DarkGray
        Me.StateCommon.Header.Back.ColorAlign = Minetec.Components.Toolkit.PaletteRectangleAlign.Form
        Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Switch50
        Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                        Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.Text = "Gestion des clients"
        AddHandler Me.Load, AddressOf Me.FormCustomersLoad
        CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
