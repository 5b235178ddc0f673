Partial Class FormConfigurationData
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
        Me.richTextBox1 = New Minetec.Components.RichTextBox()
		Me.treeDatagridView1 = New Minetec.Components.TreeDatagridView()
		Me.ColumnTreeview = New Minetec.Components.TreeDatagridColumn()
		Me.navigator1 = New Minetec.Components.Navigator()
		Me.minetecPage1 = New Minetec.Components.NavigatorControl.MinetecPage()
		Me.minetecPage2 = New Minetec.Components.NavigatorControl.MinetecPage()
        DirectCast(Me.treeDatagridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		DirectCast(Me.navigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navigator1.SuspendLayout()
        DirectCast(Me.minetecPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.minetecPage1.SuspendLayout()
        DirectCast(Me.minetecPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.minetecPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'richTextBox1
        '
        Me.richTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.richTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.richTextBox1.Name = "richTextBox1"
        Me.richTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Both
        Me.richTextBox1.Size = New System.Drawing.Size(699, 436)
        Me.richTextBox1.TabIndex = 0
        Me.richTextBox1.Text = "richTextBox1"
        Me.richTextBox1.WordWrap = False
        '
        'treeDatagridView1
        '
        Me.treeDatagridView1.AllowUserToAddRows = False
        Me.treeDatagridView1.AllowUserToDeleteRows = False
        Me.treeDatagridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.treeDatagridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnTreeview})
        Me.treeDatagridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeDatagridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.treeDatagridView1.ImageList = Nothing
        Me.treeDatagridView1.Location = New System.Drawing.Point(0, 0)
        Me.treeDatagridView1.Name = "treeDatagridView1"
        Me.treeDatagridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.treeDatagridView1.Size = New System.Drawing.Size(695, 436)
        Me.treeDatagridView1.TabIndex = 1
        '
        'ColumnTreeview
        '
        Me.ColumnTreeview.DefaultNodeImage = Nothing
        Me.ColumnTreeview.Frozen = True
        Me.ColumnTreeview.HeaderText = "Elément"
        Me.ColumnTreeview.Name = "ColumnTreeview"
        Me.ColumnTreeview.ReadOnly = True
        Me.ColumnTreeview.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnTreeview.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'navigator1
        '
        Me.navigator1.Bar.BarOrientation = Minetec.Components.Toolkit.VisualOrientation.Bottom
        Me.navigator1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navigator1.Location = New System.Drawing.Point(0, 0)
        Me.navigator1.Name = "navigator1"
        Me.navigator1.Pages.AddRange(New Minetec.Components.NavigatorControl.MinetecPage() {Me.minetecPage1, Me.minetecPage2})
        Me.navigator1.SelectedIndex = 0
        Me.navigator1.Size = New System.Drawing.Size(697, 463)
        Me.navigator1.TabIndex = 2
        Me.navigator1.Text = "navigator1"
        '
        'minetecPage1
        '
        Me.minetecPage1.Controls.Add(Me.treeDatagridView1)
        Me.minetecPage1.MinimumSize = New System.Drawing.Size(50, 50)
        Me.minetecPage1.Name = "minetecPage1"
        Me.minetecPage1.Size = New System.Drawing.Size(695, 436)
        Me.minetecPage1.Text = "Données"
        Me.minetecPage1.ToolTipTitle = "Page ToolTip"
        Me.minetecPage1.UniqueName = "3894124C9E3C4A563894124C9E3C4A56"
        '
        'minetecPage2
        '
        Me.minetecPage2.Controls.Add(Me.richTextBox1)
        Me.minetecPage2.MinimumSize = New System.Drawing.Size(50, 50)
        Me.minetecPage2.Name = "minetecPage2"
        Me.minetecPage2.Size = New System.Drawing.Size(699, 436)
        Me.minetecPage2.Text = "Xml"
        Me.minetecPage2.ToolTipTitle = "Page ToolTip"
        Me.minetecPage2.UniqueName = "3EBBEB00E43F47353EBBEB00E43F4735"
        '
        'FormConfigurationData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(697, 463)
        Me.Controls.Add(Me.navigator1)
        Me.Name = "FormConfigurationData"
        Me.Text = "FormConfigurationData"
        AddHandler Me.Load, New System.EventHandler(AddressOf Me.FormConfigurationDataLoad)
        DirectCast(Me.treeDatagridView1, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.navigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navigator1.ResumeLayout(False)
        DirectCast(Me.minetecPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.minetecPage1.ResumeLayout(False)
        DirectCast(Me.minetecPage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.minetecPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private ColumnTreeview As Minetec.Components.TreeDatagridColumn
    Private minetecPage2 As Minetec.Components.NavigatorControl.MinetecPage
    Private minetecPage1 As Minetec.Components.NavigatorControl.MinetecPage
    Private navigator1 As Minetec.Components.Navigator
    Private treeDatagridView1 As Minetec.Components.TreeDatagridView
    Private richTextBox1 As Minetec.Components.RichTextBox
End Class
