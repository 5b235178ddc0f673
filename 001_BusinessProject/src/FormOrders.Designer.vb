Imports Minetec.SmartDataset
Imports Minetec.Components
Imports Minetec.Common


Partial Class FormOrders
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
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    #Region "Windows Form Designer generated code"
    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    Private Sub InitializeComponent()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FormOrders))
        Me.datagridView1 = New Minetec.Components.DataGridView()
        Me.orderIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.designationDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.customerIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.subTotalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.taxeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.freightDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.totalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.createdByDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.modifiedByDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.createdDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.modifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.datagridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.orderIdDataGridViewTextBoxColumn, Me.designationDataGridViewTextBoxColumn, Me.customerIdDataGridViewTextBoxColumn, Me.subTotalDataGridViewTextBoxColumn, Me.taxeDataGridViewTextBoxColumn, Me.freightDataGridViewTextBoxColumn, Me.totalDataGridViewTextBoxColumn, Me.createdByDataGridViewTextBoxColumn, Me.modifiedByDataGridViewTextBoxColumn, Me.createdDateDataGridViewTextBoxColumn, Me.modifiedDateDataGridViewTextBoxColumn})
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
        Me.datagridView1.StateCommon.Background.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.datagridView1.StateCommon.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.datagridView1.StateCommon.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateCommon.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateCommon.HeaderColumn.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.RoundedVerticalStandard
        Me.datagridView1.StateCommon.HeaderColumn.Border.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateCommon.HeaderColumn.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.datagridView1.StateCommon.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateCommon.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateCommon.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateDisabled.Background.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateDisabled.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateDisabled.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateDisabled.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateDisabled.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateNormal.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateNormal.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateNormal.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateNormal.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateNormal.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StatePressed.HeaderColumn.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StatePressed.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StatePressed.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StatePressed.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateSelected.DataCell.Back.Color1 = System.Drawing.Color.LightSteelBlue
        Me.datagridView1.StateSelected.DataCell.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateSelected.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateSelected.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateSelected.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateSelected.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateTracking.HeaderColumn.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateTracking.HeaderColumn.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateTracking.HeaderColumn.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.StateTracking.HeaderRow.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.datagridView1.StateTracking.HeaderRow.Back.Color2 = System.Drawing.Color.LightGray
        Me.datagridView1.StateTracking.HeaderRow.Content.Color1 = System.Drawing.Color.Black
        Me.datagridView1.TabIndex = 0
        '
        'orderIdDataGridViewTextBoxColumn
        '
        Me.orderIdDataGridViewTextBoxColumn.DataPropertyName = "OrderId"
        Me.orderIdDataGridViewTextBoxColumn.HeaderText = "OrderId"
        Me.orderIdDataGridViewTextBoxColumn.Name = "orderIdDataGridViewTextBoxColumn"
        Me.orderIdDataGridViewTextBoxColumn.ReadOnly = True
        '
        'designationDataGridViewTextBoxColumn
        '
        Me.designationDataGridViewTextBoxColumn.DataPropertyName = "Designation"
        Me.designationDataGridViewTextBoxColumn.HeaderText = "Designation"
        Me.designationDataGridViewTextBoxColumn.Name = "designationDataGridViewTextBoxColumn"
        Me.designationDataGridViewTextBoxColumn.ReadOnly = True
        '
        'customerIdDataGridViewTextBoxColumn
        '
        Me.customerIdDataGridViewTextBoxColumn.DataPropertyName = "CustomerId"
        Me.customerIdDataGridViewTextBoxColumn.HeaderText = "CustomerId"
        Me.customerIdDataGridViewTextBoxColumn.Name = "customerIdDataGridViewTextBoxColumn"
        Me.customerIdDataGridViewTextBoxColumn.ReadOnly = True
        '
        'subTotalDataGridViewTextBoxColumn
        '
        Me.subTotalDataGridViewTextBoxColumn.DataPropertyName = "SubTotal"
        Me.subTotalDataGridViewTextBoxColumn.HeaderText = "SubTotal"
        Me.subTotalDataGridViewTextBoxColumn.Name = "subTotalDataGridViewTextBoxColumn"
        Me.subTotalDataGridViewTextBoxColumn.ReadOnly = True
        '
        'taxeDataGridViewTextBoxColumn
        '
        Me.taxeDataGridViewTextBoxColumn.DataPropertyName = "Taxe"
        Me.taxeDataGridViewTextBoxColumn.HeaderText = "Taxe"
        Me.taxeDataGridViewTextBoxColumn.Name = "taxeDataGridViewTextBoxColumn"
        Me.taxeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'freightDataGridViewTextBoxColumn
        '
        Me.freightDataGridViewTextBoxColumn.DataPropertyName = "Freight"
        Me.freightDataGridViewTextBoxColumn.HeaderText = "Freight"
        Me.freightDataGridViewTextBoxColumn.Name = "freightDataGridViewTextBoxColumn"
        Me.freightDataGridViewTextBoxColumn.ReadOnly = True
        '
        'totalDataGridViewTextBoxColumn
        '
        Me.totalDataGridViewTextBoxColumn.DataPropertyName = "Total"
        Me.totalDataGridViewTextBoxColumn.HeaderText = "Total"
        Me.totalDataGridViewTextBoxColumn.Name = "totalDataGridViewTextBoxColumn"
        Me.totalDataGridViewTextBoxColumn.ReadOnly = True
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
        'smartBindingSourceSmartDataCollection
        '
        Me.smartBindingSourceSmartDataCollection.SmartDatasetCollection = "Orders"
        '
        'FormOrders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(963, 625)
        Me.Controls.Add(Me.datagridView1)
        Me.ForeColor = System.Drawing.Color.DarkRed
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormOrders"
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
        Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.RoundedVerticalStandard
        Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.Text = "Gestion des commandes"
        CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.smartBindingSourceSmartDataCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    #End Region

    Private smartBindingSourceSmartDataCollection As Minetec.Components.SmartBindingSource
    Private modifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private createdDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private modifiedByDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private createdByDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private totalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private freightDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private taxeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private subTotalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private customerIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private designationDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private orderIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private datagridView1 As Minetec.Components.DataGridView

End Class
