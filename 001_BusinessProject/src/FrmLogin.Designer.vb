Partial Class FrmLogin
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
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FrmLogin))
        Me.panel2 = New Minetec.Components.Panel()
        Me.BtnCancel = New Minetec.Components.Button()
        Me.BtnOk = New Minetec.Components.Button()
        Me.cboUser = New Minetec.Components.ComboBox()
        Me.txtPassword = New Minetec.Components.TextBox()
        Me.lblUser = New Minetec.Components.Label()
        Me.lblPawword = New Minetec.Components.Label()
        Me.panel1 = New Minetec.Components.Panel()
        Me.label1 = New Minetec.Components.Label()
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panel2
        '
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel2.Location = New System.Drawing.Point(0, 200)
        Me.panel2.Name = "panel2"
        Me.panel2.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.panel2.Size = New System.Drawing.Size(427, 10)
        Me.panel2.StateCommon.Color1 = System.Drawing.Color.DarkRed
        Me.panel2.TabIndex = 2
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(342, 118)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalOffice2003
        Me.BtnCancel.Size = New System.Drawing.Size(76, 33)
        Me.BtnCancel.StateCommon.Back.Image = CType(resources.GetObject("BtnCancel.StateCommon.Back.Image"), System.Drawing.Image)
        Me.BtnCancel.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OneColor
        Me.BtnCancel.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnCancel.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.BtnCancel.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Tile
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Values.Text = "Annuler"
        AddHandler Me.BtnCancel.Click, New System.EventHandler(AddressOf Me.BtnCancelClick)
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Location = New System.Drawing.Point(246, 118)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalOffice2003
        Me.BtnOk.Size = New System.Drawing.Size(75, 33)
        Me.BtnOk.StateCommon.Back.Color1 = System.Drawing.Color.Transparent
        Me.BtnOk.StateCommon.Back.Color2 = System.Drawing.Color.Transparent
        Me.BtnOk.StateCommon.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Linear
        Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"), System.Drawing.Image)
        Me.BtnOk.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.OneColor
        Me.BtnOk.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnOk.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.BtnOk.StateCommon.Content.ShortText.Color2 = System.Drawing.Color.DarkRed
        Me.BtnOk.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Tile
        Me.BtnOk.StateNormal.Border.Color1 = System.Drawing.Color.Black
        Me.BtnOk.StateNormal.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnOk.TabIndex = 2
        Me.BtnOk.Values.Image = CType(resources.GetObject("BtnOk.Values.Image"), System.Drawing.Image)
        Me.BtnOk.Values.Text = "Valider"
        AddHandler Me.BtnOk.Click, New System.EventHandler(AddressOf Me.BtnOkClick)
        '
        'cboUser
        '
        Me.cboUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUser.DropDownWidth = 171
        Me.cboUser.Location = New System.Drawing.Point(246, 40)
        Me.cboUser.Name = "cboUser"
        Me.cboUser.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalOffice2003
        Me.cboUser.Size = New System.Drawing.Size(171, 21)
        Me.cboUser.SmartBindings = CType(resources.GetObject("cboUser.SmartBindings"), Minetec.Components.SmartBindings)
        Me.cboUser.Sorted = True
        Me.cboUser.StateCommon.ComboBox.Border.Color1 = System.Drawing.Color.Black
        Me.cboUser.StateCommon.ComboBox.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.cboUser.StateCommon.Item.Back.Color1 = System.Drawing.Color.DimGray
        Me.cboUser.StateCommon.Item.Back.Color2 = System.Drawing.Color.Silver
        Me.cboUser.StateCommon.Item.Border.Color1 = System.Drawing.Color.Black
        Me.cboUser.StateCommon.Item.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.cboUser.StateCommon.Item.Content.LongText.Color1 = System.Drawing.Color.Black
        Me.cboUser.StateCommon.Item.Content.ShortText.Color1 = System.Drawing.Color.Black
        Me.cboUser.StateDisabled.ComboBox.Border.Color1 = System.Drawing.Color.Black
        Me.cboUser.StateDisabled.ComboBox.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.cboUser.StateDisabled.Item.Back.Color1 = System.Drawing.Color.Transparent
        Me.cboUser.StateDisabled.Item.Border.Color1 = System.Drawing.Color.Black
        Me.cboUser.StateDisabled.Item.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.cboUser.StateDisabled.Item.Content.LongText.Color1 = System.Drawing.Color.Black
        Me.cboUser.StateDisabled.Item.Content.ShortText.Color1 = System.Drawing.Color.Black
        Me.cboUser.StateTracking.Item.Back.Color1 = System.Drawing.Color.LightGray
        Me.cboUser.TabIndex = 0
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(246, 83)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(171, 20)
        Me.txtPassword.StateCommon.Border.Color1 = System.Drawing.Color.Black
        Me.txtPassword.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.txtPassword.StateDisabled.Border.Color1 = System.Drawing.Color.Black
        Me.txtPassword.StateDisabled.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.txtPassword.StateNormal.Border.Color1 = System.Drawing.Color.Black
        Me.txtPassword.StateNormal.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.txtPassword.TabIndex = 1
        '
        'lblUser
        '
        Me.lblUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUser.Location = New System.Drawing.Point(153, 41)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2007Blue
        Me.lblUser.Size = New System.Drawing.Size(87, 21)
        Me.lblUser.StateCommon.ShortText.Color1 = System.Drawing.Color.Black
        Me.lblUser.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.TabIndex = 5
        Me.lblUser.Values.Text = "Utilisateur"
        '
        'lblPawword
        '
        Me.lblPawword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPawword.Location = New System.Drawing.Point(131, 83)
        Me.lblPawword.Name = "lblPawword"
        Me.lblPawword.Size = New System.Drawing.Size(109, 21)
        Me.lblPawword.StateCommon.ShortText.Color1 = System.Drawing.Color.Black
        Me.lblPawword.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPawword.TabIndex = 5
        Me.lblPawword.Values.Text = "Mot de passe"
        '
        'panel1
        '
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.panel1.Size = New System.Drawing.Size(427, 10)
        Me.panel1.StateCommon.Color1 = System.Drawing.Color.DarkRed
        Me.panel1.TabIndex = 6
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(294, 177)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(133, 21)
        Me.label1.StateNormal.ShortText.Color1 = System.Drawing.Color.Black
        Me.label1.StateNormal.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.TabIndex = 7
        Me.label1.Values.Text = "Version 3.4.1351"
        '
        'FrmLogin
        '
        Me.AcceptButton = Me.BtnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(427, 210)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.lblPawword)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.cboUser)
        Me.Controls.Add(Me.panel2)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmLogin"
        Me.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Identification"
        AddHandler Me.Load, New System.EventHandler(AddressOf Me.FormLoad)
        AddHandler Me.Activated, New System.EventHandler(AddressOf Me.FormActivated)
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Private label1 As Minetec.Components.Label
    Private panel1 As Minetec.Components.Panel
    Private panel2 As Minetec.Components.Panel
    Private lblPawword As Minetec.Components.Label
    Private lblUser As Minetec.Components.Label
    Private txtPassword As Minetec.Components.TextBox
	Private cboUser As Minetec.Components.ComboBox
	Private BtnOk As Minetec.Components.Button
	Private BtnCancel As Minetec.Components.Button
End Class
