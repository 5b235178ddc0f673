Partial Class FormEstimateLines
    Inherits Minetec.Components.Toolkit.MinetecForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer = Nothing

    Private smartBindingSourceSmartDataCollection As Minetec.Components.SmartBindingSource
    Private guidDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private modifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private createdDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private modifiedByDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private createdByDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private technicalDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private technicalDataNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private configurationDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private configurationNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private formNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private priceDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private discountDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private unitPriceDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private quantityDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private productIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private designationDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private lineDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private estimateIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private datagridView1 As Minetec.Components.DataGridView

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private Sub InitializeComponent()
        Me.datagridView1 = New Minetec.Components.DataGridView
        Me.estimateIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lineDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.designationDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.productIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.quantityDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.unitPriceDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.discountDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.priceDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.formNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.configurationNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.configurationDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.technicalDataNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.technicalDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.createdByDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.modifiedByDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.createdDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.modifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.guidDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.components = New System.ComponentModel.Container()
        Me.smartBindingSourceSmartDataCollection = New Minetec.Components.SmartBindingSource(Me.components)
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
        Me.datagridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.estimateIdDataGridViewTextBoxColumn, Me.lineDataGridViewTextBoxColumn, Me.designationDataGridViewTextBoxColumn, Me.productIdDataGridViewTextBoxColumn, Me.quantityDataGridViewTextBoxColumn, Me.unitPriceDataGridViewTextBoxColumn, Me.discountDataGridViewTextBoxColumn, Me.priceDataGridViewTextBoxColumn, Me.formNameDataGridViewTextBoxColumn, Me.configurationNameDataGridViewTextBoxColumn, Me.configurationDataDataGridViewTextBoxColumn, Me.technicalDataNameDataGridViewTextBoxColumn, Me.technicalDataDataGridViewTextBoxColumn, Me.createdByDataGridViewTextBoxColumn, Me.modifiedByDataGridViewTextBoxColumn, Me.createdDateDataGridViewTextBoxColumn, Me.modifiedDateDataGridViewTextBoxColumn, Me.guidDataGridViewTextBoxColumn})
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
        Me.datagridView1.Size = New System.Drawing.Size(971, 625)
        Me.datagridView1.StateCommon.Background.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.datagridView1.StateCommon.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.datagridView1.StateCommon.DataCell.Back.Color1 = System.Drawing.Color.LightGray
        Me.datagridView1.StateCommon.DataCell.Back.Color2 = System.Drawing.Color.Silver
        Me.datagridView1.StateCommon.DataCell.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.HalfCut
        Me.datagridView1.StateCommon.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateCommon.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateCommon.HeaderColumn.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.HalfCut
        Me.datagridView1.StateCommon.HeaderColumn.Border.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateCommon.HeaderColumn.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.datagridView1.StateCommon.HeaderRow.Border.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateCommon.HeaderRow.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.datagridView1.StateCommon.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateDisabled.Background.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateDisabled.HeaderColumn.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateDisabled.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StatePressed.HeaderColumn.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StatePressed.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateSelected.DataCell.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateSelected.DataCell.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateSelected.HeaderColumn.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateSelected.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateTracking.HeaderColumn.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateTracking.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateTracking.HeaderRow.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateTracking.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.TabIndex = 0
        AddHandler Me.datagridView1.CellContentClick, AddressOf Me.DatagridView1CellContentClick
        '
        'estimateIdDataGridViewTextBoxColumn
        '
        Me.estimateIdDataGridViewTextBoxColumn.DataPropertyName = "EstimateId"
        Me.estimateIdDataGridViewTextBoxColumn.HeaderText = "EstimateId"
        Me.estimateIdDataGridViewTextBoxColumn.Name = "estimateIdDataGridViewTextBoxColumn"
        Me.estimateIdDataGridViewTextBoxColumn.ReadOnly = True
        '
        'lineDataGridViewTextBoxColumn
        '
        Me.lineDataGridViewTextBoxColumn.DataPropertyName = "Line"
        Me.lineDataGridViewTextBoxColumn.HeaderText = "Line"
        Me.lineDataGridViewTextBoxColumn.Name = "lineDataGridViewTextBoxColumn"
        Me.lineDataGridViewTextBoxColumn.ReadOnly = True
        '
        'designationDataGridViewTextBoxColumn
        '
        Me.designationDataGridViewTextBoxColumn.DataPropertyName = "Designation"
        Me.designationDataGridViewTextBoxColumn.HeaderText = "Designation"
        Me.designationDataGridViewTextBoxColumn.Name = "designationDataGridViewTextBoxColumn"
        Me.designationDataGridViewTextBoxColumn.ReadOnly = True
        '
        'productIdDataGridViewTextBoxColumn
        '
        Me.productIdDataGridViewTextBoxColumn.DataPropertyName = "ProductId"
        Me.productIdDataGridViewTextBoxColumn.HeaderText = "ProductId"
        Me.productIdDataGridViewTextBoxColumn.Name = "productIdDataGridViewTextBoxColumn"
        Me.productIdDataGridViewTextBoxColumn.ReadOnly = True
        '
        'quantityDataGridViewTextBoxColumn
        '
        Me.quantityDataGridViewTextBoxColumn.DataPropertyName = "Quantity"
        Me.quantityDataGridViewTextBoxColumn.HeaderText = "Quantity"
        Me.quantityDataGridViewTextBoxColumn.Name = "quantityDataGridViewTextBoxColumn"
        Me.quantityDataGridViewTextBoxColumn.ReadOnly = True
        '
        'unitPriceDataGridViewTextBoxColumn
        '
        Me.unitPriceDataGridViewTextBoxColumn.DataPropertyName = "UnitPrice"
        Me.unitPriceDataGridViewTextBoxColumn.HeaderText = "UnitPrice"
        Me.unitPriceDataGridViewTextBoxColumn.Name = "unitPriceDataGridViewTextBoxColumn"
        Me.unitPriceDataGridViewTextBoxColumn.ReadOnly = True
        '
        'discountDataGridViewTextBoxColumn
        '
        Me.discountDataGridViewTextBoxColumn.DataPropertyName = "Discount"
        Me.discountDataGridViewTextBoxColumn.HeaderText = "Discount"
        Me.discountDataGridViewTextBoxColumn.Name = "discountDataGridViewTextBoxColumn"
        Me.discountDataGridViewTextBoxColumn.ReadOnly = True
        '
        'priceDataGridViewTextBoxColumn
        '
        Me.priceDataGridViewTextBoxColumn.DataPropertyName = "Price"
        Me.priceDataGridViewTextBoxColumn.HeaderText = "Price"
        Me.priceDataGridViewTextBoxColumn.Name = "priceDataGridViewTextBoxColumn"
        Me.priceDataGridViewTextBoxColumn.ReadOnly = True
        '
        'formNameDataGridViewTextBoxColumn
        '
        Me.formNameDataGridViewTextBoxColumn.DataPropertyName = "FormName"
        Me.formNameDataGridViewTextBoxColumn.HeaderText = "FormName"
        Me.formNameDataGridViewTextBoxColumn.Name = "formNameDataGridViewTextBoxColumn"
        Me.formNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'configurationNameDataGridViewTextBoxColumn
        '
        Me.configurationNameDataGridViewTextBoxColumn.DataPropertyName = "ConfigurationName"
        Me.configurationNameDataGridViewTextBoxColumn.HeaderText = "ConfigurationName"
        Me.configurationNameDataGridViewTextBoxColumn.Name = "configurationNameDataGridViewTextBoxColumn"
        Me.configurationNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'configurationDataDataGridViewTextBoxColumn
        '
        Me.configurationDataDataGridViewTextBoxColumn.DataPropertyName = "ConfigurationData"
        Me.configurationDataDataGridViewTextBoxColumn.HeaderText = "ConfigurationData"
        Me.configurationDataDataGridViewTextBoxColumn.Name = "configurationDataDataGridViewTextBoxColumn"
        Me.configurationDataDataGridViewTextBoxColumn.ReadOnly = True
        '
        'technicalDataNameDataGridViewTextBoxColumn
        '
        Me.technicalDataNameDataGridViewTextBoxColumn.DataPropertyName = "TechnicalDataName"
        Me.technicalDataNameDataGridViewTextBoxColumn.HeaderText = "TechnicalDataName"
        Me.technicalDataNameDataGridViewTextBoxColumn.Name = "technicalDataNameDataGridViewTextBoxColumn"
        Me.technicalDataNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'technicalDataDataGridViewTextBoxColumn
        '
        Me.technicalDataDataGridViewTextBoxColumn.DataPropertyName = "TechnicalData"
        Me.technicalDataDataGridViewTextBoxColumn.HeaderText = "TechnicalData"
        Me.technicalDataDataGridViewTextBoxColumn.Name = "technicalDataDataGridViewTextBoxColumn"
        Me.technicalDataDataGridViewTextBoxColumn.ReadOnly = True
        '
        'createdByDataGridViewTextBoxColumn
        '
        Me.createdByDataGridViewTextBoxColumn.DataPropertyName = "CreatedBy"
        Me.createdByDataGridViewTextBoxColumn.HeaderText = "CreatedBy"
        Me.createdByDataGridViewTextBoxColumn.Name = "createdByDataGridViewTextBoxColumn"
        Me.createdByDataGridViewTextBoxColumn.ReadOnly = True
        '
        'modifiedByDataGridViewTextBoxColumn
        '
        Me.modifiedByDataGridViewTextBoxColumn.DataPropertyName = "ModifiedBy"
        Me.modifiedByDataGridViewTextBoxColumn.HeaderText = "ModifiedBy"
        Me.modifiedByDataGridViewTextBoxColumn.Name = "modifiedByDataGridViewTextBoxColumn"
        Me.modifiedByDataGridViewTextBoxColumn.ReadOnly = True
        '
        'createdDateDataGridViewTextBoxColumn
        '
        Me.createdDateDataGridViewTextBoxColumn.DataPropertyName = "CreatedDate"
        Me.createdDateDataGridViewTextBoxColumn.HeaderText = "CreatedDate"
        Me.createdDateDataGridViewTextBoxColumn.Name = "createdDateDataGridViewTextBoxColumn"
        Me.createdDateDataGridViewTextBoxColumn.ReadOnly = True
        '
        'modifiedDateDataGridViewTextBoxColumn
        '
        Me.modifiedDateDataGridViewTextBoxColumn.DataPropertyName = "ModifiedDate"
        Me.modifiedDateDataGridViewTextBoxColumn.HeaderText = "ModifiedDate"
        Me.modifiedDateDataGridViewTextBoxColumn.Name = "modifiedDateDataGridViewTextBoxColumn"
        Me.modifiedDateDataGridViewTextBoxColumn.ReadOnly = True
        '
        'guidDataGridViewTextBoxColumn
        '
        Me.guidDataGridViewTextBoxColumn.DataPropertyName = "Guid"
        Me.guidDataGridViewTextBoxColumn.HeaderText = "Guid"
        Me.guidDataGridViewTextBoxColumn.Name = "guidDataGridViewTextBoxColumn"
        Me.guidDataGridViewTextBoxColumn.ReadOnly = True
        '
        'smartBindingSourceSmartDataCollection
        '
        Me.smartBindingSourceSmartDataCollection.SmartDatasetCollection = "EstimatesLines"
        '
        'FormEstimateLines
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(971, 625)
        Me.Controls.Add(Me.datagridView1)
        Me.ForeColor = System.Drawing.Color.DarkRed
        Me.Name = "FormEstimateLines"
        Me.StateActive.Back.Color1 = System.Drawing.Color.Silver
        Me.StateActive.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateActive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateActive.Header.Back.Color1 = System.Drawing.Color.Silver
        Me.StateActive.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateActive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.LightGray
        Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Sigma
        Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.Text = "Gestion des lignes de devis"
        CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
