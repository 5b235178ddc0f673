Partial Class FormEditSmartDataset
	Inherits Minetec.Components.Toolkit.MinetecForm
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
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

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.smartDataSetBindingSourceConfiguration = New Minetec.Components.SmartDataSetBindingSource(Me.components)
        Me.panel2 = New Minetec.Components.Panel()
        Me.textBox1 = New Minetec.Components.TextBox()
        Me.btnDisplayParent = New Minetec.Components.Button()
        Me.btnActual = New Minetec.Components.Button()
        Me.BtnOk = New Minetec.Components.Button()
        Me.BtnCancel = New Minetec.Components.Button()
        Me.treeDatagridView1 = New Minetec.Components.TreeDatagridView()
        Me.Column1 = New Minetec.Components.TreeDatagridColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.contextMenuStrip1 = New Minetec.Components.ContextMenuStrip()
        Me.copierRootToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.copierSmartDatsetSélectionnéToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.injecterSurRootToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.injecterSurSmartdatasetCourantToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.timer1 = New Minetec.Components.Timer()
        Me.textSearch = New Minetec.Components.TextBox()
        Me.afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel2.SuspendLayout()
        CType(Me.treeDatagridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'smartDataSetBindingSourceConfiguration
        '
        Me.smartDataSetBindingSourceConfiguration.SmartDataSetSource = "(aucun)"
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.textBox1)
        Me.panel2.Controls.Add(Me.btnDisplayParent)
        Me.panel2.Controls.Add(Me.btnActual)
        Me.panel2.Controls.Add(Me.BtnOk)
        Me.panel2.Controls.Add(Me.BtnCancel)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel2.Location = New System.Drawing.Point(0, 622)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(658, 44)
        Me.panel2.TabIndex = 2
        '
        'textBox1
        '
        Me.textBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBox1.Location = New System.Drawing.Point(3, 3)
        Me.textBox1.Multiline = True
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(343, 38)
        Me.textBox1.StateCommon.Content.Color1 = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.textBox1.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBox1.TabIndex = 2
        Me.textBox1.Visible = False
        '
        'btnDisplayParent
        '
        Me.btnDisplayParent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDisplayParent.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.Custom2
        Me.btnDisplayParent.Location = New System.Drawing.Point(367, 7)
        Me.btnDisplayParent.Name = "btnDisplayParent"
        Me.btnDisplayParent.Size = New System.Drawing.Size(117, 32)
        Me.btnDisplayParent.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.ExpertSquareHighlight2
        Me.btnDisplayParent.StateCommon.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
        Me.btnDisplayParent.StateCommon.Border.Rounding = 6
        Me.btnDisplayParent.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Near
        Me.btnDisplayParent.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TileFlipXY
        Me.btnDisplayParent.StateNormal.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.btnDisplayParent.TabIndex = 0
        Me.btnDisplayParent.Values.Text = "Afficher parent"
        AddHandler Me.btnDisplayParent.Click, AddressOf Me.BtnDisplayParentClick
        '
        'btnActual
        '
        Me.btnActual.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnActual.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.Custom2
        Me.btnActual.Location = New System.Drawing.Point(490, 7)
        Me.btnActual.Name = "btnActual"
        Me.btnActual.Size = New System.Drawing.Size(75, 32)
        Me.btnActual.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.ExpertSquareHighlight2
        Me.btnActual.StateCommon.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
        Me.btnActual.StateCommon.Border.Rounding = 6
        Me.btnActual.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Near
        Me.btnActual.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TileFlipXY
        Me.btnActual.StateNormal.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.btnActual.TabIndex = 0
        Me.btnActual.Values.Text = "Actualiser"
        AddHandler Me.btnActual.Click, AddressOf Me.BtnActualClick
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.Custom2
        Me.BtnOk.Location = New System.Drawing.Point(571, 7)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 32)
        Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.ExpertSquareHighlight2
        Me.BtnOk.StateCommon.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
        Me.BtnOk.StateCommon.Border.Rounding = 6
        Me.BtnOk.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Near
        Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TileFlipXY
        Me.BtnOk.StateNormal.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
        Me.BtnOk.TabIndex = 0
        Me.BtnOk.Values.Text = "Fermer"
        AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.Custom2
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(169, 7)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
        Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.ExpertSquareHighlight2
        Me.BtnCancel.StateCommon.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
        Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.TileFlipXY
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Values.Text = "Annuler"
        Me.BtnCancel.Visible = False
        AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
        '
        'treeDatagridView1
        '
        Me.treeDatagridView1.AllowUserToAddRows = False
        Me.treeDatagridView1.AllowUserToDeleteRows = False
        Me.treeDatagridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeDatagridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.treeDatagridView1.ContextMenuStrip = Me.contextMenuStrip1
        Me.treeDatagridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.treeDatagridView1.ImageList = Nothing
        Me.treeDatagridView1.Location = New System.Drawing.Point(0, 3)
        Me.treeDatagridView1.Name = "treeDatagridView1"
        Me.treeDatagridView1.RowHeadersWidth = 20
        Me.treeDatagridView1.Size = New System.Drawing.Size(654, 613)
        Me.treeDatagridView1.TabIndex = 3
        AddHandler Me.treeDatagridView1.CellValueChanged, AddressOf Me.TreeDatagridView1CellValueChanged
        AddHandler Me.treeDatagridView1.ColumnHeaderMouseClick, AddressOf Me.TreeDatagridView1ColumnHeaderMouseClick
        AddHandler Me.treeDatagridView1.DataError, AddressOf Me.TreeDatagridView1DataError
        AddHandler Me.treeDatagridView1.CellContentClick, AddressOf Me.TreeDatagridView1CellContentClick
        '
        'Column1
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column1.DefaultNodeImage = Nothing
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "Nom"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 300
        '
        'Column2
        '
        Me.Column2.HeaderText = "Valeur"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 300
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.copierRootToolStripMenuItem, Me.copierSmartDatsetSélectionnéToolStripMenuItem, Me.injecterSurRootToolStripMenuItem, Me.injecterSurSmartdatasetCourantToolStripMenuItem, Me.afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.Size = New System.Drawing.Size(306, 136)
        '
        'copierRootToolStripMenuItem
        '
        Me.copierRootToolStripMenuItem.Name = "copierRootToolStripMenuItem"
        Me.copierRootToolStripMenuItem.Size = New System.Drawing.Size(305, 22)
        Me.copierRootToolStripMenuItem.Text = "Copier Root"
        AddHandler Me.copierRootToolStripMenuItem.Click, AddressOf Me.CopierRootToolStripMenuItemClick
        '
        'copierSmartDatsetSélectionnéToolStripMenuItem
        '
        Me.copierSmartDatsetSélectionnéToolStripMenuItem.Name = "copierSmartDatsetSélectionnéToolStripMenuItem"
        Me.copierSmartDatsetSélectionnéToolStripMenuItem.Size = New System.Drawing.Size(305, 22)
        Me.copierSmartDatsetSélectionnéToolStripMenuItem.Text = "Copier SmartDatset sélectionné"
        AddHandler Me.copierSmartDatsetSélectionnéToolStripMenuItem.Click, AddressOf Me.CopierSmartDatsetSélectionnéToolStripMenuItemClick
        '
        'injecterSurRootToolStripMenuItem
        '
        Me.injecterSurRootToolStripMenuItem.Name = "injecterSurRootToolStripMenuItem"
        Me.injecterSurRootToolStripMenuItem.Size = New System.Drawing.Size(305, 22)
        Me.injecterSurRootToolStripMenuItem.Text = "Injecter sur root"
        AddHandler Me.injecterSurRootToolStripMenuItem.Click, AddressOf Me.InjecterSurRootToolStripMenuItemClick
        '
        'injecterSurSmartdatasetCourantToolStripMenuItem
        '
        Me.injecterSurSmartdatasetCourantToolStripMenuItem.Name = "injecterSurSmartdatasetCourantToolStripMenuItem"
        Me.injecterSurSmartdatasetCourantToolStripMenuItem.Size = New System.Drawing.Size(305, 22)
        Me.injecterSurSmartdatasetCourantToolStripMenuItem.Text = "Injecter sur smartdataset courant"
        AddHandler Me.injecterSurSmartdatasetCourantToolStripMenuItem.Click, AddressOf Me.InjecterSurSmartdatasetCourantToolStripMenuItemClick
        '
        'timer1
        '
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'textSearch
        '
        Me.textSearch.Location = New System.Drawing.Point(12, 40)
        Me.textSearch.Name = "textSearch"
        Me.textSearch.Size = New System.Drawing.Size(300, 24)
        Me.textSearch.StateCommon.Border.DrawBorders = Minetec.Components.Toolkit.PaletteDrawBorders.All
        Me.textSearch.StateCommon.Border.Rounding = 5
        Me.textSearch.TabIndex = 4
        Me.textSearch.Visible = False
        AddHandler Me.textSearch.Leave, AddressOf Me.TextSearchLeave
        AddHandler Me.textSearch.KeyPress, AddressOf Me.textSearchKeyPress
        AddHandler Me.textSearch.TextChanged, AddressOf Me.TextSearchTextChanged
        '
        'afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem
        '
        Me.afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem.Name = "afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem"
        Me.afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem.Size = New System.Drawing.Size(305, 22)
        Me.afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem.Text = "Afficher SmartDatset courant dans une  grille"
        AddHandler Me.afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem.Click, AddressOf Me.AfficherSmartDatsetCourantDansUneGrilleToolStripMenuItemClick
        '
        'FormEditSmartDataset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 666)
        Me.Controls.Add(Me.textSearch)
        Me.Controls.Add(Me.treeDatagridView1)
        Me.Controls.Add(Me.panel2)
        Me.Name = "FormEditSmartDataset"
        Me.Text = "Edition d'une configuration"
        AddHandler Me.Load, AddressOf Me.FormLoad
        AddHandler Me.FormClosing, AddressOf Me.FormEditSmartDatasetFormClosing
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel2.ResumeLayout(False)
        Me.panel2.PerformLayout()
        CType(Me.treeDatagridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private afficherSmartDatsetCourantDansUneGrilleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private injecterSurSmartdatasetCourantToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private injecterSurRootToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private copierSmartDatsetSélectionnéToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private copierRootToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As Minetec.Components.ContextMenuStrip
    Private btnDisplayParent As Minetec.Components.Button
    Private btnActual As Minetec.Components.Button
    Private textSearch As Minetec.Components.TextBox
    Private textBox1 As Minetec.Components.TextBox
    Private timer1 As Minetec.Components.Timer
    Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column1 As Minetec.Components.TreeDatagridColumn
    Private treeDatagridView1 As Minetec.Components.TreeDatagridView
    Private smartDataSetBindingSourceConfiguration As Minetec.Components.SmartDataSetBindingSource
    Private BtnOk As Minetec.Components.Button
    Private BtnCancel As Minetec.Components.Button
    Private panel2 As Minetec.Components.Panel
End Class
