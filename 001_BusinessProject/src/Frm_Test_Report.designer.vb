Partial Class Frm_Test_Report
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Variable nécessaire au concepteur.
    ''' </summary>
	Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Nettoyage des ressources utilisées.
    ''' </summary>
    ''' <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Méthode requise pour la prise en charge du concepteur - ne modifiez pas
    ''' le contenu de cette méthode avec l'éditeur de code.
    ''' </summary>
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Test_Report))
		Me.smartDataSetBindingSourceConfiguration = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		Me.panel2 = New Minetec.Components.Panel()
		Me.BtnCancel = New Minetec.Components.Button()
		Me.BtnOk = New Minetec.Components.Button()
		Me.smartDataSetBindingSourceTechnicalData = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		Me.smartDataSetBindingSourcePieces = New Minetec.Components.SmartDataSetBindingSource(Me.components)
		Me.button1 = New Minetec.Components.Button()
		Me.label1 = New Minetec.Components.Label()
		Me.label2 = New Minetec.Components.Label()
		Me.label3 = New Minetec.Components.Label()
		Me.ribbon1 = New Minetec.Components.Ribbon()
		Me.minetecRibbonTab1 = New Minetec.Components.RibbonBar.MinetecRibbonTab()
		Me.minetecRibbonTab2 = New Minetec.Components.RibbonBar.MinetecRibbonTab()
		Me.minetecRibbonTab3 = New Minetec.Components.RibbonBar.MinetecRibbonTab()
		Me.minetecRibbonTab4 = New Minetec.Components.RibbonBar.MinetecRibbonTab()
		Me.minetecRibbonGroup1 = New Minetec.Components.RibbonBar.MinetecRibbonGroup()
		Me.minetecRibbonGroup2 = New Minetec.Components.RibbonBar.MinetecRibbonGroup()
		Me.minetecRibbonGroupLines1 = New Minetec.Components.RibbonBar.MinetecRibbonGroupLines()
		Me.minetecRibbonGroupLines2 = New Minetec.Components.RibbonBar.MinetecRibbonGroupLines()
		Me.minetecRibbonGroupTriple1 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple()
		CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panel2.SuspendLayout()
		CType(Me.ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'smartDataSetBindingSourceConfiguration
		'
		Me.smartDataSetBindingSourceConfiguration.SmartDatasetFileLoad = True
		Me.smartDataSetBindingSourceConfiguration.SmartDataSetSource = "Echafaudage.xsds"
		'
		'panel2
		'
		Me.panel2.Controls.Add(Me.BtnCancel)
		Me.panel2.Controls.Add(Me.BtnOk)
		Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel2.Location = New System.Drawing.Point(0, 311)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(976, 44)
		Me.panel2.TabIndex = 2
		'
		'BtnCancel
		'
		Me.BtnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
		Me.BtnCancel.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
		Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnCancel.Location = New System.Drawing.Point(904, 7)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
		Me.BtnCancel.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.RoundedALowProfile
		Me.BtnCancel.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
					Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
					Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.BtnCancel.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.ArchOutsideTopMiddle
		Me.BtnCancel.TabIndex = 1
		Me.BtnCancel.Values.Text = "Annuler"
AddHandler Me.BtnCancel.Click, AddressOf BtnCancelClick
		'
		'BtnOk
		'
		Me.BtnOk.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
		Me.BtnOk.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.LowProfile
		Me.BtnOk.Location = New System.Drawing.Point(829, 7)
		Me.BtnOk.Name = "BtnOk"
		Me.BtnOk.Size = New System.Drawing.Size(75, 32)
		Me.BtnOk.StateCommon.Border.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.RoundedALowProfile
		Me.BtnOk.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
					Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
					Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
		Me.BtnOk.StateNormal.Back.ImageStyle = Minetec.Components.Toolkit.PaletteImageStyle.ArchOutsideTopMiddle
		Me.BtnOk.TabIndex = 0
		Me.BtnOk.Values.Text = "Valider"
AddHandler Me.BtnOk.Click, AddressOf BtnOkClick
		'
		'smartDataSetBindingSourceTechnicalData
		'
		Me.smartDataSetBindingSourceTechnicalData.SmartDatasetFileLoad = True
		Me.smartDataSetBindingSourceTechnicalData.SmartDataSetSource = "NOMENCLATURE.xsds"
		'
		'smartDataSetBindingSourcePieces
		'
		Me.smartDataSetBindingSourcePieces.SmartDatasetFileLoad = True
		Me.smartDataSetBindingSourcePieces.SmartDataSetSource = "Sds_Report.xsds"
		'
		'button1
		'
		Me.button1.Location = New System.Drawing.Point(33, 12)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(187, 54)
		Me.button1.TabIndex = 3
		Me.button1.Values.Text = "Plan"
		Me.button1.Visible = False
AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(379, 21)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(40, 19)
		Me.label1.SmartBindings = CType(resources.GetObject("label1.SmartBindings"), Minetec.Components.SmartBindings)
		Me.label1.SmartDataSetBinding = Me.smartDataSetBindingSourcePieces
		Me.label1.TabIndex = 4
		Me.label1.Values.Text = "label1"
		Me.label1.Visible = False
		'
		'label2
		'
		Me.label2.Location = New System.Drawing.Point(416, 70)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(40, 19)
		Me.label2.SmartBindings = CType(resources.GetObject("label2.SmartBindings"), Minetec.Components.SmartBindings)
		Me.label2.SmartDataSetBinding = Me.smartDataSetBindingSourcePieces
		Me.label2.TabIndex = 5
		Me.label2.Values.Text = "label2"
		Me.label2.Visible = False
		'
		'label3
		'
		Me.label3.Location = New System.Drawing.Point(567, 70)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(40, 19)
		Me.label3.SmartBindings = CType(resources.GetObject("label3.SmartBindings"), Minetec.Components.SmartBindings)
		Me.label3.SmartDataSetBinding = Me.smartDataSetBindingSourcePieces
		Me.label3.TabIndex = 5
		Me.label3.Values.Text = "label2"
		Me.label3.Visible = False
		'
		'ribbon1
		'
		Me.ribbon1.Name = "ribbon1"
		Me.ribbon1.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Office2010Black
		Me.ribbon1.RibbonAppButton.AppButtonMaxRecentSize = New System.Drawing.Size(250, 250)
		Me.ribbon1.RibbonAppButton.AppButtonToolTipImage = CType(resources.GetObject("ribbon1.RibbonAppButton.AppButtonToolTipImage"), System.Drawing.Image)
		Me.ribbon1.RibbonStyles.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.RibbonContextualMinimized
		Me.ribbon1.RibbonStyles.GroupButtonStyle = Minetec.Components.Toolkit.ButtonStyle.ButtonSpec
		Me.ribbon1.RibbonTabs.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonTab() {Me.minetecRibbonTab1, Me.minetecRibbonTab2, Me.minetecRibbonTab3, Me.minetecRibbonTab4})
		Me.ribbon1.SelectedContext = Nothing
		Me.ribbon1.SelectedTab = Me.minetecRibbonTab1
		'
		'ribbon1.StateCommon
		'
		Me.ribbon1.StateCommon.RibbonAppMenuDocs.BackColor1 = System.Drawing.Color.Red
		Me.ribbon1.StateCommon.RibbonAppMenuDocs.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.ribbon1.StateCommon.RibbonAppMenuDocs.BackColor3 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ribbon1.Size = New System.Drawing.Size(976, 141)
		Me.ribbon1.TabIndex = 6
		'
		'minetecRibbonTab1.Groups
		'
		Me.minetecRibbonTab1.Groups.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroup() {Me.minetecRibbonGroup1, Me.minetecRibbonGroup2})
		'
		'minetecRibbonGroup1.Items
		'
		Me.minetecRibbonGroup1.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupLines1, Me.minetecRibbonGroupLines2, Me.minetecRibbonGroupTriple1})
		'
		'Frm_Test_Report
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(976, 355)
		Me.Controls.Add(Me.ribbon1)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.panel2)
		Me.Name = "Frm_Test_Report"
		Me.Text = "Frm_Test_Report"
AddHandler Load, AddressOf Me.FormLoad
AddHandler Activated, AddressOf Me.FormActivated
		CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.panel2.ResumeLayout(False)
		CType(Me.ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private minetecRibbonTab4 As Minetec.Components.RibbonBar.MinetecRibbonTab
	Private minetecRibbonTab3 As Minetec.Components.RibbonBar.MinetecRibbonTab
	Private minetecRibbonTab2 As Minetec.Components.RibbonBar.MinetecRibbonTab
	Private minetecRibbonGroup2 As Minetec.Components.RibbonBar.MinetecRibbonGroup
	Private minetecRibbonGroupTriple1 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
	Private minetecRibbonGroupLines2 As Minetec.Components.RibbonBar.MinetecRibbonGroupLines
	Private minetecRibbonGroupLines1 As Minetec.Components.RibbonBar.MinetecRibbonGroupLines
	Private minetecRibbonGroup1 As Minetec.Components.RibbonBar.MinetecRibbonGroup
	Private minetecRibbonTab1 As Minetec.Components.RibbonBar.MinetecRibbonTab
	Private ribbon1 As Minetec.Components.Ribbon
	Private label3 As Minetec.Components.Label
	Private label2 As Minetec.Components.Label
	Private label1 As Minetec.Components.Label
	Private button1 As Minetec.Components.Button
    Private smartDataSetBindingSourcePieces As Minetec.Components.SmartDataSetBindingSource
    Private smartDataSetBindingSourceConfiguration As Minetec.Components.SmartDataSetBindingSource
    Private smartDataSetBindingSourceTechnicalData As Minetec.Components.SmartDataSetBindingSource
    Private BtnOk As Minetec.Components.Button
    Private BtnCancel As Minetec.Components.Button
    Private panel2 As Minetec.Components.Panel
End Class
