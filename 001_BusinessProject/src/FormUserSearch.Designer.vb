Imports Minetec.Components.Toolkit

Partial Class FormUserSearch
  Inherits MinetecForm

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
  Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUserSearch))
    Me.dataGridView1 = New Minetec.Components.DataGridView
    Me.panel2 = New Minetec.Components.Panel
    Me.BtnCancel = New Minetec.Components.Button
    Me.BtnOk = New Minetec.Components.Button
    CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.panel2.SuspendLayout()
    Me.SuspendLayout()
    '
    'dataGridView1
    '
    Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
          Or System.Windows.Forms.AnchorStyles.Left) _
          Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.dataGridView1.Location = New System.Drawing.Point(0, 1)
    Me.dataGridView1.Name = "dataGridView1"
    Me.dataGridView1.ReadOnly = True
    Me.dataGridView1.Size = New System.Drawing.Size(682, 328)
    Me.dataGridView1.StateCommon.Background.Color1 = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer))
    Me.dataGridView1.StateCommon.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.GridBackgroundPlain
    Me.dataGridView1.StateCommon.DataCell.Border.Color1 = System.Drawing.Color.DimGray
    Me.dataGridView1.StateCommon.DataCell.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
    Me.dataGridView1.TabIndex = 0
    '
    'panel2
    '
    Me.panel2.Controls.Add(Me.BtnCancel)
    Me.panel2.Controls.Add(Me.BtnOk)
    Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.panel2.Location = New System.Drawing.Point(0, 332)
    Me.panel2.Name = "panel2"
    Me.panel2.Size = New System.Drawing.Size(682, 37)
    Me.panel2.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(171, Byte), Integer))
    Me.panel2.TabIndex = 2
    '
    'BtnCancel
    '
    Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
    Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtnCancel.Location = New System.Drawing.Point(610, 3)
    Me.BtnCancel.Name = "BtnCancel"
    Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
    Me.BtnCancel.StateCommon.Back.Image = CType(resources.GetObject("BtnCancel.StateCommon.Back.Image"), System.Drawing.Image)
    Me.BtnCancel.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
    Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid
    Me.BtnCancel.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
    Me.BtnCancel.StateCommon.Border.Rounding = 5
    Me.BtnCancel.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
    Me.BtnCancel.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
    Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Stretched
    Me.BtnCancel.TabIndex = 1
    Me.BtnCancel.Values.Text = "Annuler"
    '
    'BtnOk
    '
    Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
    Me.BtnOk.Location = New System.Drawing.Point(535, 3)
    Me.BtnOk.Name = "BtnOk"
    Me.BtnOk.Size = New System.Drawing.Size(75, 32)
    Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"), System.Drawing.Image)
    Me.BtnOk.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
    Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid
    Me.BtnOk.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
    Me.BtnOk.StateCommon.Border.Rounding = 5
    Me.BtnOk.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
    Me.BtnOk.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Center
    Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Stretched
    Me.BtnOk.TabIndex = 0
    Me.BtnOk.Values.Text = "Valider"
    '
    'FormUserSearch
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Silver
    Me.ClientSize = New System.Drawing.Size(682, 369)
    Me.Controls.Add(Me.panel2)
    Me.Controls.Add(Me.dataGridView1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormUserSearch"
    Me.ShowInTaskbar = False
    Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
    Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
    Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
    Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Silver
    Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
    Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
    Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
    Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.StateInactive.Back.Color1 = System.Drawing.Color.Silver
    Me.StateInactive.Back.Color2 = System.Drawing.Color.Silver
    Me.StateInactive.Border.Color1 = System.Drawing.Color.DimGray
    Me.StateInactive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
    Me.StateInactive.Header.Back.Color1 = System.Drawing.Color.Gainsboro
    Me.StateInactive.Header.Back.Color2 = System.Drawing.Color.LightGray
    Me.StateInactive.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.GlassFull
    Me.StateInactive.Header.Border.Color1 = System.Drawing.Color.DimGray
    Me.StateInactive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
          Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
    Me.Text = "FormUserSearch"
    '
    'FormUserSearch
    '
    AddHandler Me.Load, AddressOf Me.FormUserSearchLoad
    CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.panel2.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

#End Region

  Private BtnCancel As Minetec.Components.Button
  Private BtnOk As Minetec.Components.Button
  Private panel2 As Minetec.Components.Panel
  Private dataGridView1 As Minetec.Components.DataGridView
End Class
