Partial Class FormEstimates
	Inherits Minetec.Components.Toolkit.MinetecForm
	
	''' <summary>
	''' Libération des ressources utilisées.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
        	If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Private components As System.ComponentModel.IContainer = Nothing
		
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEstimates))
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.smartBindingSourceSmartDataCollection = New Minetec.Components.SmartBindingSource(Me.components)
        Me.smartDataSetBindingSourceFiltre = New Minetec.Components.SmartDataSetBindingSource(Me.components)
        Me.comboBox1 = New Minetec.Components.ComboBox
        Me.label1 = New Minetec.Components.Label
        Me.label2 = New Minetec.Components.Label
        Me.comboBox2 = New Minetec.Components.ComboBox
        Me.checkBox1 = New Minetec.Components.CheckBox
        Me.group1 = New Minetec.Components.Group
        Me.datagridView1 = New Minetec.Components.DataGridView
        Me.Inactif = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.CompanyName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColTelephone = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.designationDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PostalCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.subTotalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.createdDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.modifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.estimateIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.customerIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Secteur = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.taxeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.totalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.createdByDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.modifiedByDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.group1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.group1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.group1.Panel.SuspendLayout()
        Me.group1.SuspendLayout()
        CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'smartBindingSourceSmartDataCollection
        '
        Me.smartBindingSourceSmartDataCollection.ApplyBindingWaitTime = 0
        Me.smartBindingSourceSmartDataCollection.Filter = "(Estimates.Inactif = False)"
        Me.smartBindingSourceSmartDataCollection.Position = 0
        Me.smartBindingSourceSmartDataCollection.SmartBindings = CType(resources.GetObject("smartBindingSourceSmartDataCollection.SmartBindings"), Minetec.Components.SmartBindings)
        Me.smartBindingSourceSmartDataCollection.SmartDataSetBinding = Me.smartDataSetBindingSourceFiltre
        Me.smartBindingSourceSmartDataCollection.SmartDatasetCollection = "Estimates"
        Me.smartBindingSourceSmartDataCollection.Sort = "ModifiedDate desc"
        '
        'smartDataSetBindingSourceFiltre
        '
        Me.smartDataSetBindingSourceFiltre.SmartDatasetFileLoad = True
        Me.smartDataSetBindingSourceFiltre.SmartDataSetSource = "Sds_Filtres_Recherche.xsds"
        '
        'comboBox1
        '
        Me.comboBox1.DropDownWidth = 121
        Me.comboBox1.Location = New System.Drawing.Point(219, 26)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2010Black
        Me.comboBox1.Size = New System.Drawing.Size(180, 22)
        Me.comboBox1.SmartBindings = CType(resources.GetObject("comboBox1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox1.SmartDataSetBinding = Me.smartDataSetBindingSourceFiltre
        Me.comboBox1.TabIndex = 1
        AddHandler Me.comboBox1.SelectedIndexChanged, AddressOf Me.ComboBox1SelectedIndexChanged
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(24, 27)
        Me.label1.Name = "label1"
        Me.label1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2010Black
        Me.label1.Size = New System.Drawing.Size(157, 19)
        Me.label1.TabIndex = 2
        Me.label1.Values.Text = "Recherche par raison sociale :"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(421, 27)
        Me.label2.Name = "label2"
        Me.label2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2010Black
        Me.label2.Size = New System.Drawing.Size(150, 19)
        Me.label2.TabIndex = 2
        Me.label2.Values.Text = "Recherche par Code Postal :"
        '
        'comboBox2
        '
        Me.comboBox2.DropDownWidth = 121
        Me.comboBox2.Location = New System.Drawing.Point(600, 26)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2010Black
        Me.comboBox2.Size = New System.Drawing.Size(112, 22)
        Me.comboBox2.SmartBindings = CType(resources.GetObject("comboBox2.SmartBindings"), Minetec.Components.SmartBindings)
        Me.comboBox2.SmartDataSetBinding = Me.smartDataSetBindingSourceFiltre
        Me.comboBox2.TabIndex = 1
        '
        'checkBox1
        '
        Me.checkBox1.Location = New System.Drawing.Point(793, 27)
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2010Black
        Me.checkBox1.Size = New System.Drawing.Size(164, 19)
        Me.checkBox1.SmartBindings = CType(resources.GetObject("checkBox1.SmartBindings"), Minetec.Components.SmartBindings)
        Me.checkBox1.SmartDataSetBinding = Me.smartDataSetBindingSourceFiltre
        Me.checkBox1.TabIndex = 3
        Me.checkBox1.Values.Text = "Afficher les affaires inactives"
        '
        'group1
        '
        Me.group1.Dock = System.Windows.Forms.DockStyle.Top
        Me.group1.GroupBackStyle = Minetec.Components.Toolkit.PaletteBackStyle.PanelClient
        Me.group1.Location = New System.Drawing.Point(0, 0)
        Me.group1.Name = "group1"
        '
        'group1.Panel
        '
        Me.group1.Panel.Controls.Add(Me.label1)
        Me.group1.Panel.Controls.Add(Me.checkBox1)
        Me.group1.Panel.Controls.Add(Me.comboBox1)
        Me.group1.Panel.Controls.Add(Me.label2)
        Me.group1.Panel.Controls.Add(Me.comboBox2)
        Me.group1.Size = New System.Drawing.Size(1007, 74)
        Me.group1.TabIndex = 4
        '
        'datagridView1
        '
        Me.datagridView1.AllowUserToAddRows = False
        Me.datagridView1.AllowUserToDeleteRows = False
        Me.datagridView1.AllowUserToOrderColumns = True
        Me.datagridView1.AllowUserToResizeRows = False
        Me.datagridView1.AutoGenerateColumns = False
        Me.datagridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Inactif, Me.CompanyName, Me.ColTelephone, Me.designationDataGridViewTextBoxColumn, Me.PostalCode, Me.subTotalDataGridViewTextBoxColumn, Me.createdDateDataGridViewTextBoxColumn, Me.modifiedDateDataGridViewTextBoxColumn, Me.estimateIdDataGridViewTextBoxColumn, Me.customerIdDataGridViewTextBoxColumn, Me.Secteur, Me.taxeDataGridViewTextBoxColumn, Me.totalDataGridViewTextBoxColumn, Me.createdByDataGridViewTextBoxColumn, Me.modifiedByDataGridViewTextBoxColumn})
        Me.datagridView1.DataSource = Me.smartBindingSourceSmartDataCollection
        Me.datagridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.datagridView1.GridStyles.Style = Minetec.Components.Toolkit.DataGridViewStyle.Sheet
        Me.datagridView1.GridStyles.StyleBackground = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.datagridView1.GridStyles.StyleColumn = Minetec.Components.Toolkit.GridStyle.Sheet
        Me.datagridView1.GridStyles.StyleDataCells = Minetec.Components.Toolkit.GridStyle.Sheet
        Me.datagridView1.GridStyles.StyleRow = Minetec.Components.Toolkit.GridStyle.Sheet
        Me.datagridView1.Location = New System.Drawing.Point(0, 74)
        Me.datagridView1.Name = "datagridView1"
        Me.datagridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.datagridView1.Size = New System.Drawing.Size(1007, 599)
        Me.datagridView1.StateCommon.Background.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.datagridView1.StateCommon.Background.Color2 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.datagridView1.StateCommon.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.datagridView1.StateCommon.DataCell.Border.Color1 = System.Drawing.Color.DimGray
        Me.datagridView1.StateCommon.DataCell.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.datagridView1.StateCommon.DataCell.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateCommon.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateCommon.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateCommon.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateCommon.HeaderRow.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateCommon.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateDisabled.Background.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateDisabled.DataCell.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateDisabled.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateDisabled.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateDisabled.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateDisabled.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateDisabled.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateDisabled.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateNormal.DataCell.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateNormal.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateNormal.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateNormal.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateNormal.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateNormal.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateNormal.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StatePressed.HeaderColumn.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StatePressed.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StatePressed.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StatePressed.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StatePressed.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateSelected.DataCell.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateSelected.DataCell.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateSelected.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateSelected.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateSelected.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateSelected.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateSelected.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateTracking.HeaderColumn.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateTracking.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateTracking.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateTracking.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateTracking.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.TabIndex = 5
        '
        'Inactif
        '
        Me.Inactif.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Inactif.DataPropertyName = "Inactif"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Format = "C2"
        DataGridViewCellStyle8.NullValue = "False"
        Me.Inactif.DefaultCellStyle = DataGridViewCellStyle8
        Me.Inactif.HeaderText = "Affaire inactive"
        Me.Inactif.Name = "Inactif"
        Me.Inactif.Width = 93
        '
        'CompanyName
        '
        Me.CompanyName.DataPropertyName = "CompanyName"
        Me.CompanyName.HeaderText = "Client"
        Me.CompanyName.Name = "CompanyName"
        '
        'ColTelephone
        '
        Me.ColTelephone.HeaderText = "Téléphone"
        Me.ColTelephone.Name = "ColTelephone"
        Me.ColTelephone.ReadOnly = True
        '
        'designationDataGridViewTextBoxColumn
        '
        Me.designationDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.designationDataGridViewTextBoxColumn.DataPropertyName = "Designation"
        Me.designationDataGridViewTextBoxColumn.HeaderText = "Désignation"
        Me.designationDataGridViewTextBoxColumn.Name = "designationDataGridViewTextBoxColumn"
        Me.designationDataGridViewTextBoxColumn.Width = 393
        '
        'PostalCode
        '
        Me.PostalCode.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.PostalCode.DataPropertyName = "PostalCode"
        Me.PostalCode.HeaderText = "Code Postal"
        Me.PostalCode.Name = "PostalCode"
        Me.PostalCode.Width = 97
        '
        'subTotalDataGridViewTextBoxColumn
        '
        Me.subTotalDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.subTotalDataGridViewTextBoxColumn.DataPropertyName = "SubTotal"
        DataGridViewCellStyle9.Format = "C2"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.subTotalDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle9
        Me.subTotalDataGridViewTextBoxColumn.HeaderText = "Total Net"
        Me.subTotalDataGridViewTextBoxColumn.Name = "subTotalDataGridViewTextBoxColumn"
        Me.subTotalDataGridViewTextBoxColumn.Width = 84
        '
        'createdDateDataGridViewTextBoxColumn
        '
        Me.createdDateDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.createdDateDataGridViewTextBoxColumn.DataPropertyName = "CreatedDate"
        Me.createdDateDataGridViewTextBoxColumn.HeaderText = "Date de Création"
        Me.createdDateDataGridViewTextBoxColumn.Name = "createdDateDataGridViewTextBoxColumn"
        Me.createdDateDataGridViewTextBoxColumn.Visible = False
        '
        'modifiedDateDataGridViewTextBoxColumn
        '
        Me.modifiedDateDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.modifiedDateDataGridViewTextBoxColumn.DataPropertyName = "ModifiedDate"
        Me.modifiedDateDataGridViewTextBoxColumn.HeaderText = "Date de Modification"
        Me.modifiedDateDataGridViewTextBoxColumn.Name = "modifiedDateDataGridViewTextBoxColumn"
        Me.modifiedDateDataGridViewTextBoxColumn.Width = 145
        '
        'estimateIdDataGridViewTextBoxColumn
        '
        Me.estimateIdDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.estimateIdDataGridViewTextBoxColumn.DataPropertyName = "EstimateId"
        Me.estimateIdDataGridViewTextBoxColumn.HeaderText = "Numéro Devis"
        Me.estimateIdDataGridViewTextBoxColumn.Name = "estimateIdDataGridViewTextBoxColumn"
        Me.estimateIdDataGridViewTextBoxColumn.Width = 126
        '
        'customerIdDataGridViewTextBoxColumn
        '
        Me.customerIdDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.customerIdDataGridViewTextBoxColumn.DataPropertyName = "CustomerId"
        Me.customerIdDataGridViewTextBoxColumn.HeaderText = "Id Client"
        Me.customerIdDataGridViewTextBoxColumn.Name = "customerIdDataGridViewTextBoxColumn"
        Me.customerIdDataGridViewTextBoxColumn.Visible = False
        '
        'Secteur
        '
        Me.Secteur.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Secteur.DataPropertyName = "Region"
        Me.Secteur.HeaderText = "Région"
        Me.Secteur.Name = "Secteur"
        Me.Secteur.ReadOnly = True
        Me.Secteur.Visible = False
        '
        'taxeDataGridViewTextBoxColumn
        '
        Me.taxeDataGridViewTextBoxColumn.DataPropertyName = "Taxe"
        Me.taxeDataGridViewTextBoxColumn.HeaderText = "Taxe"
        Me.taxeDataGridViewTextBoxColumn.Name = "taxeDataGridViewTextBoxColumn"
        Me.taxeDataGridViewTextBoxColumn.Visible = False
        '
        'totalDataGridViewTextBoxColumn
        '
        Me.totalDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.totalDataGridViewTextBoxColumn.DataPropertyName = "Total"
        Me.totalDataGridViewTextBoxColumn.HeaderText = "Total"
        Me.totalDataGridViewTextBoxColumn.Name = "totalDataGridViewTextBoxColumn"
        Me.totalDataGridViewTextBoxColumn.Visible = False
        '
        'createdByDataGridViewTextBoxColumn
        '
        Me.createdByDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.createdByDataGridViewTextBoxColumn.DataPropertyName = "CreatedBy"
        Me.createdByDataGridViewTextBoxColumn.HeaderText = "Crée Par"
        Me.createdByDataGridViewTextBoxColumn.Name = "createdByDataGridViewTextBoxColumn"
        Me.createdByDataGridViewTextBoxColumn.Visible = False
        '
        'modifiedByDataGridViewTextBoxColumn
        '
        Me.modifiedByDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.modifiedByDataGridViewTextBoxColumn.DataPropertyName = "ModifiedBy"
        Me.modifiedByDataGridViewTextBoxColumn.HeaderText = "Modifié Par"
        Me.modifiedByDataGridViewTextBoxColumn.Name = "modifiedByDataGridViewTextBoxColumn"
        Me.modifiedByDataGridViewTextBoxColumn.Visible = False
        '
        'FormEstimates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1007, 673)
        Me.ControlBox = False
        Me.Controls.Add(Me.datagridView1)
        Me.Controls.Add(Me.group1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.DarkRed
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormEstimates"
        Me.ShowInTaskbar = False
        Me.StateActive.Back.Color1 = System.Drawing.Color.Silver
        Me.StateActive.Back.Color2 = System.Drawing.Color.DarkGray
        Me.StateActive.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateActive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateActive.Header.Back.Color1 = System.Drawing.Color.Silver
        Me.StateActive.Header.Back.Color2 = System.Drawing.Color.DarkGray
        Me.StateActive.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid
        Me.StateActive.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateActive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Back.Color2 = System.Drawing.Color.DarkGray
        Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.Silver
        Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid
        Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.Text = "Gestion des affaires"
        AddHandler Load, AddressOf Me.FormEstimatesLoad
        AddHandler Activated, AddressOf Me.FormEstimatesActivated
        CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.group1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.group1.Panel.ResumeLayout(False)
        Me.group1.Panel.PerformLayout()
        CType(Me.group1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.group1.ResumeLayout(False)
        CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private ColTelephone As System.Windows.Forms.DataGridViewTextBoxColumn
    Private CompanyName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private modifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private createdDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private modifiedByDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private createdByDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private totalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private taxeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private subTotalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private customerIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private designationDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private estimateIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private group1 As Minetec.Components.Group
    Private PostalCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Private checkBox1 As Minetec.Components.CheckBox
    Private comboBox2 As Minetec.Components.ComboBox
    Private label2 As Minetec.Components.Label
    Private label1 As Minetec.Components.Label
    Private smartDataSetBindingSourceFiltre As Minetec.Components.SmartDataSetBindingSource
    Private comboBox1 As Minetec.Components.ComboBox
    Private Secteur As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Inactif As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private smartBindingSourceSmartDataCollection As Minetec.Components.SmartBindingSource
    Private datagridView1 As Minetec.Components.DataGridView
End Class
