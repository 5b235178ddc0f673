Partial Class Frm_Config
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Config))
		Me.smartDataSetBindingSourceConfiguration = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		Me.panel2 = New Minetec.Components.Panel()
		Me.BtnCancel = New Minetec.Components.Button()
		Me.BtnOk = New Minetec.Components.Button()
		Me.smartDataSetBindingSourceTechnicalData = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		Me.smartDataSetBindingSourcePieces = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		Me.label1 = New Minetec.Components.Label()
		Me.textBox1 = New Minetec.Components.TextBox()
		Me.button1 = New Minetec.Components.Button()
		CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panel2.SuspendLayout
		Me.SuspendLayout
		'
		'smartDataSetBindingSourceConfiguration
		'
		Me.smartDataSetBindingSourceConfiguration.SmartDatasetFileLoad = true
		Me.smartDataSetBindingSourceConfiguration.SmartDataSetSource = "Sds_Config.xsds"
		'
		'panel2
		'
		Me.panel2.Controls.Add(Me.BtnCancel)
		Me.panel2.Controls.Add(Me.BtnOk)
		Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel2.Location = New System.Drawing.Point(0, 48)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(472, 37)
		Me.panel2.StateCommon.Color1 = System.Drawing.Color.FromArgb(CType(CType(206,Byte),Integer), CType(CType(204,Byte),Integer), CType(CType(171,Byte),Integer))
		Me.panel2.TabIndex = 2
		'
		'BtnCancel
		'
		Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
		Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnCancel.Location = New System.Drawing.Point(400, 3)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(68, 31)
		Me.BtnCancel.StateCommon.Back.Image = CType(resources.GetObject("BtnCancel.StateCommon.Back.Image"),System.Drawing.Image)
		Me.BtnCancel.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
		Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid
		Me.BtnCancel.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)  _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left)  _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.BtnCancel.StateCommon.Border.Rounding = 5
		Me.BtnCancel.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
		Me.BtnCancel.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Far
		Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Stretch
		Me.BtnCancel.TabIndex = 1
		Me.BtnCancel.Values.Text = "Annuler"
		AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
		'
		'BtnOk
		'
		Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
		Me.BtnOk.Location = New System.Drawing.Point(325, 3)
		Me.BtnOk.Name = "BtnOk"
		Me.BtnOk.Size = New System.Drawing.Size(75, 31)
		Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"),System.Drawing.Image)
		Me.BtnOk.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
		Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.Solid
		Me.BtnOk.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)  _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left)  _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.BtnOk.StateCommon.Border.Rounding = 5
		Me.BtnOk.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
		Me.BtnOk.StateCommon.Content.ShortText.TextH = Minetec.Components.Toolkit.PaletteRelativeAlign.Far
		Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.Stretch
		Me.BtnOk.TabIndex = 0
		Me.BtnOk.Values.Text = "Valider"
		AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
		'
		'smartDataSetBindingSourceTechnicalData
		'
		Me.smartDataSetBindingSourceTechnicalData.SmartDatasetFileLoad = true
		Me.smartDataSetBindingSourceTechnicalData.SmartDataSetSource = "(aucun)"
		'
		'smartDataSetBindingSourcePieces
		'
		Me.smartDataSetBindingSourcePieces.SmartDatasetFileLoad = true
		Me.smartDataSetBindingSourcePieces.SmartDataSetSource = "(aucun)"
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(12, 12)
		Me.label1.Name = "label1"
		Me.label1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.label1.Size = New System.Drawing.Size(87, 19)
		Me.label1.TabIndex = 3
		Me.label1.Values.Text = "Chemin actuel :"
		'
		'textBox1
		'
		Me.textBox1.Location = New System.Drawing.Point(105, 9)
		Me.textBox1.Name = "textBox1"
		Me.textBox1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.textBox1.Size = New System.Drawing.Size(310, 22)
		Me.textBox1.SmartBindings = CType(resources.GetObject("textBox1.SmartBindings"),Minetec.Components.SmartBindings)
		Me.textBox1.TabIndex = 4
		'
		'button1
		'
		Me.button1.Location = New System.Drawing.Point(421, 9)
		Me.button1.Name = "button1"
		Me.button1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.ProfessionalSystem
		Me.button1.Size = New System.Drawing.Size(36, 22)
		Me.button1.TabIndex = 5
		Me.button1.Values.Text = "button1"
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'Frm_Config
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(472, 85)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.textBox1)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.panel2)
		Me.ForeColor = System.Drawing.Color.DarkRed
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.Name = "Frm_Config"
		Me.StateActive.Back.Color1 = System.Drawing.Color.Silver
		Me.StateActive.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateActive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Left)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateActive.Header.Back.Color1 = System.Drawing.Color.Silver
		Me.StateActive.Header.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateActive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Left)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.Black
		Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
		Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Left)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Gainsboro
		Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.LightGray
		Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.VerticalSolid
		Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Left)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.StateInactive.Back.Color1 = System.Drawing.Color.Silver
		Me.StateInactive.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateInactive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Left)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateInactive.Header.Back.Color1 = System.Drawing.Color.Gainsboro
		Me.StateInactive.Header.Back.Color2 = System.Drawing.Color.LightGray
		Me.StateInactive.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.VerticalSolid
		Me.StateInactive.Header.Border.Color1 = System.Drawing.Color.DimGray
		Me.StateInactive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Left)  _
                Or Minetec.Components.Toolkit.PaletteDrawBorders.Right),Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
		Me.Text = "Modifier le dossier d'enregistrement des éditions"
		AddHandler Load, AddressOf Me.FormLoad
		AddHandler Activated, AddressOf Me.FormActivated
		CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit
		Me.panel2.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private components As System.ComponentModel.IContainer
	Private button1 As Minetec.Components.Button
	Private textBox1 As Minetec.Components.TextBox
	Private label1 As Minetec.Components.Label
	Private smartDataSetBindingSourcePieces As Minetec.Components.SmartDataSetBindingSource
	Private smartDataSetBindingSourceConfiguration As Minetec.Components.SmartDataSetBindingSource
	Private smartDataSetBindingSourceTechnicalData As Minetec.Components.SmartDataSetBindingSource
	Private BtnOk As Minetec.Components.Button
	Private BtnCancel As Minetec.Components.Button
	Private panel2 As Minetec.Components.Panel
End Class
