Partial Class FormWorkSpace
	Inherits Minetec.Components.Toolkit.MinetecForm
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWorkSpace))
        Dim ViewLayoutDocker1 As Minetec.Components.Toolkit.ViewLayoutDocker = New Minetec.Components.Toolkit.ViewLayoutDocker
        Dim ViewLayoutDocker2 As Minetec.Components.Toolkit.ViewLayoutDocker = New Minetec.Components.Toolkit.ViewLayoutDocker
        Me.ribbonMain = New Minetec.Components.Ribbon
        Me.RibbonQATButtonStyle = New Minetec.Components.RibbonBar.MinetecRibbonQATButton
        Me.minetecContextMenuItemEstimates = New Minetec.Components.Toolkit.MinetecContextMenuItem
        Me.minetecContextMenuItemOrders = New Minetec.Components.Toolkit.MinetecContextMenuItem
        Me.minetecContextMenuItemCustomers = New Minetec.Components.Toolkit.MinetecContextMenuItem
        Me.minetecContextMenuItemUsers = New Minetec.Components.Toolkit.MinetecContextMenuItem
        Me.minetecContextMenuItemClose = New Minetec.Components.Toolkit.MinetecContextMenuItem
        Me.minetecRibbonContext1 = New Minetec.Components.RibbonBar.MinetecRibbonContext
        Me.minetecRibbonContext2 = New Minetec.Components.RibbonBar.MinetecRibbonContext
        Me.minetecRibbonContext3 = New Minetec.Components.RibbonBar.MinetecRibbonContext
        Me.RibbonTabEstimates = New Minetec.Components.RibbonBar.MinetecRibbonTab
        Me.RibbonGroupEstimatesHeaders = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.RibbonGroupTripleEstimates = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnEstimatesDisplay = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupSeparator2 = New Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
        Me.RibbonGroupTripleEstimateEdit = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnEstimateNew = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnEstimateEdit = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnEstimateDelete = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupTriple24 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnEstimateSup = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroup3 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple15 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnEstimateLinesDisplay = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroup9 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple21 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.minetecRibbonGroupButton6 = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupButton5 = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupButton7 = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.RibbonTabEstimatesLines = New Minetec.Components.RibbonBar.MinetecRibbonTab
        Me.minetecRibbonGroup6 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple10 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnEstimatesLinesDisplay = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupSeparator8 = New Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
        Me.minetecRibbonGroupTriple17 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.minetecRibbonGroupLabel2 = New Minetec.Components.RibbonBar.MinetecRibbonGroupLabel
        Me.cboConfigurationEstimate = New Minetec.Components.RibbonBar.MinetecRibbonGroupComboBox
        Me.minetecRibbonGroupTriple11 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnEstimateLinesNew = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnEstimateLinesEdit = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnEstimateLinesDupplicate = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupTriple25 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.deletedevis = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupSeparator3 = New Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
        Me.minetecRibbonGroupTriple18 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnEstimateLinesConfiguration = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnEstimateLinesTechnicalData = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupTriple22 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BoutonEditionDevisRemise = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.editionpoids = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.Editionmarge = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroup8 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple20 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.minetecRibbonGroupButton4 = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.RibbonTabOrders = New Minetec.Components.RibbonBar.MinetecRibbonTab
        Me.RibbonGroupOrders = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple2 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnOrdersDisplay = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupSeparator4 = New Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
        Me.minetecRibbonGroupTriple3 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnOrderNew = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnOrderEdit = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnOrderDelete = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroup5 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple16 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnOrderLinesDisplay = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.RibbonTabOrdersLines = New Minetec.Components.RibbonBar.MinetecRibbonTab
        Me.minetecRibbonGroup7 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple12 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnOrdersLinesDisplay = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupSeparator5 = New Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
        Me.minetecRibbonGroupTriple14 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.minetecRibbonGroupLabel1 = New Minetec.Components.RibbonBar.MinetecRibbonGroupLabel
        Me.cboConfigurationOrder = New Minetec.Components.RibbonBar.MinetecRibbonGroupComboBox
        Me.minetecRibbonGroupTriple13 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnOrderLinesNew = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnOrderLinesEdit = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnOrderLinesDelete = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupSeparator9 = New Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
        Me.minetecRibbonGroupTriple19 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnOrderLinesConfiguration = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnOrderLinesTechnicalData = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.RibbonTabCustomers = New Minetec.Components.RibbonBar.MinetecRibbonTab
        Me.minetecRibbonGroup4 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple9 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnCustomersDisplay = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupSeparator6 = New Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
        Me.minetecRibbonGroupTriple4 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnCustomerNew = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnCustomerEdit = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnCustomerDelete = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupTriple23 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.ImportClient = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.ImportClient2 = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.RibbonTabUsers = New Minetec.Components.RibbonBar.MinetecRibbonTab
        Me.RibbonGroupUsers = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple7 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnUsersDisplay = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupSeparator7 = New Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
        Me.minetecRibbonGroupTriple5 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnUserNew = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnUserEdit = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnUserDelete = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecManager1 = New Minetec.Components.Toolkit.MinetecManager(Me.components)
        Me.minetecRibbonGroup2 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple6 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.minetecRibbonGroupTriple8 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.BtnOrderLineNew = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnOrderLineEdit = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.BtnOrderLineDelete = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroup1 = New Minetec.Components.RibbonBar.MinetecRibbonGroup
        Me.minetecRibbonGroupTriple1 = New Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
        Me.minetecRibbonGroupButton1 = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupButton2 = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.minetecRibbonGroupButton3 = New Minetec.Components.RibbonBar.MinetecRibbonGroupButton
        Me.buttonSpecAny1 = New Minetec.Components.Toolkit.ButtonSpecAny
        Me.buttonSpecAny2 = New Minetec.Components.Toolkit.ButtonSpecAny
        Me.buttonSpecAny3 = New Minetec.Components.Toolkit.ButtonSpecAny
        Me.timer1 = New Minetec.Components.Timer
        Me.statusStrip1 = New Minetec.Components.StatusStrip
        Me.toolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.toolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.smartDataSetBindingSource1 = New Minetec.Components.SmartDataSetBindingSource(Me.components)
        Me.SDBS_Report = New Minetec.Components.SmartDataSetBindingSource(Me.components)
        Me.reportBuilder1 = New Minetec.SmartBuilder.UI.ReportBuilder(Me.components)
        Me.reportBuilder2 = New Minetec.SmartBuilder.UI.ReportBuilder(Me.components)
        Me.reportBuilder3 = New Minetec.SmartBuilder.UI.ReportBuilder(Me.components)
        Me.reportBuilder4 = New Minetec.SmartBuilder.UI.ReportBuilder(Me.components)
        Me.checkSet1 = New Minetec.Components.CheckSet
        CType(Me.ribbonMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.statusStrip1.SuspendLayout()
        CType(Me.checkSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ribbonMain
        '
        Me.ribbonMain.InDesignHelperMode = True
        Me.ribbonMain.Name = "ribbonMain"
        Me.ribbonMain.QATButtons.AddRange(New System.ComponentModel.Component() {Me.RibbonQATButtonStyle})
        Me.ribbonMain.QATLocation = Minetec.Components.RibbonBar.QATLocation.Hidden
        Me.ribbonMain.QATUserChange = False
        Me.ribbonMain.RibbonAppButton.AppButtonImage = CType(resources.GetObject("ribbonMain.RibbonAppButton.AppButtonImage"), System.Drawing.Image)
        Me.ribbonMain.RibbonAppButton.AppButtonMenuItems.AddRange(New Minetec.Components.Toolkit.MinetecContextMenuItemBase() {Me.minetecContextMenuItemEstimates, Me.minetecContextMenuItemOrders, Me.minetecContextMenuItemCustomers, Me.minetecContextMenuItemUsers, Me.minetecContextMenuItemClose})
        Me.ribbonMain.RibbonAppButton.AppButtonShowRecentDocs = False
        Me.ribbonMain.RibbonContexts.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonContext() {Me.minetecRibbonContext1, Me.minetecRibbonContext2, Me.minetecRibbonContext3})
        Me.ribbonMain.RibbonStyles.BackStyle = Minetec.Components.Toolkit.PaletteBackStyle.RibbonBackSheet
        Me.ribbonMain.RibbonStyles.GroupButtonStyle = Minetec.Components.Toolkit.ButtonStyle.RibbonGroupItem
        Me.ribbonMain.RibbonStyles.GroupClusterButtonStyle = Minetec.Components.Toolkit.ButtonStyle.ButtonSpecNoDecorations
        Me.ribbonMain.RibbonStyles.GroupCollapsedButtonStyle = Minetec.Components.Toolkit.ButtonStyle.RibbonCollapsedItem
        Me.ribbonMain.RibbonStyles.GroupDialogButtonStyle = Minetec.Components.Toolkit.ButtonStyle.RibbonButtonSpec
        Me.ribbonMain.RibbonStyles.QATButtonStyle = Minetec.Components.Toolkit.ButtonStyle.RibbonButtonSpec
        Me.ribbonMain.RibbonTabs.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonTab() {Me.RibbonTabEstimates, Me.RibbonTabEstimatesLines, Me.RibbonTabOrders, Me.RibbonTabOrdersLines, Me.RibbonTabCustomers, Me.RibbonTabUsers})
        Me.ribbonMain.SelectedTab = Me.RibbonTabEstimates
        Me.ribbonMain.ShowMinimizeButton = False
        Me.ribbonMain.Size = New System.Drawing.Size(1030, 113)
        Me.ribbonMain.StateCheckedNormal.RibbonGroupArea.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCheckedNormal.RibbonGroupArea.BackColor2 = System.Drawing.Color.LightGray
        CType(Me.ribbonMain.StateCheckedNormal, Minetec.Components.RibbonBar.PaletteRibbonJustTab).RibbonTab.BackColor1 = System.Drawing.Color.Gainsboro
        CType(Me.ribbonMain.StateCheckedNormal, Minetec.Components.RibbonBar.PaletteRibbonJustTab).RibbonTab.BackColor2 = System.Drawing.Color.LightGray
        CType(Me.ribbonMain.StateCheckedNormal, Minetec.Components.RibbonBar.PaletteRibbonJustTab).RibbonTab.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCheckedTracking.RibbonTab.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCheckedTracking.RibbonTab.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCheckedTracking.RibbonTab.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCommon.RibbonAppButton.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonAppButton.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonAppMenuDocs.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonAppMenuDocs.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonAppMenuDocsEntry.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCommon.RibbonAppMenuDocsTitle.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCommon.RibbonAppMenuInner.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonAppMenuInner.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonAppMenuOuter.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonAppMenuOuter.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonGroupArea.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonGroupArea.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonGroupButtonText.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCommon.RibbonGroupCheckBoxText.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedBack.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedBack.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedBorder.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedBorder.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedFrameBack.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedFrameBack.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedFrameBorder.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedFrameBorder.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonGroupCollapsedText.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCommon.RibbonGroupLabelText.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCommon.RibbonGroupNormalBorder.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonGroupNormalBorder.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonGroupNormalTitle.BackColor1 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonGroupRadioButtonText.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateCommon.RibbonQATFullbar.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonQATFullbar.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonQATMinibarActive.BackColor1 = System.Drawing.Color.Silver
        Me.ribbonMain.StateCommon.RibbonQATMinibarInactive.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonQATMinibarInactive.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonQATOverflow.BackColor1 = System.Drawing.Color.Yellow
        Me.ribbonMain.StateCommon.RibbonTab.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateCommon.RibbonTab.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateCommon.RibbonTab.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateContextCheckedNormal.RibbonGroupArea.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextCheckedNormal.RibbonGroupArea.BackColor2 = System.Drawing.Color.LightGray
        CType(Me.ribbonMain.StateContextCheckedNormal, Minetec.Components.RibbonBar.PaletteRibbonJustTab).RibbonTab.BackColor1 = System.Drawing.Color.Gainsboro
        CType(Me.ribbonMain.StateContextCheckedNormal, Minetec.Components.RibbonBar.PaletteRibbonJustTab).RibbonTab.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextCheckedTracking.RibbonTab.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextCheckedTracking.RibbonTab.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedBack.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedBack.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedBorder.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedBorder.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedFrameBack.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedFrameBack.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedFrameBorder.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedFrameBorder.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextNormal.RibbonGroupCollapsedText.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateContextNormal.RibbonGroupNormalBorder.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextNormal.RibbonGroupNormalBorder.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextNormal.RibbonGroupNormalTitle.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextNormal.RibbonGroupNormalTitle.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextNormal.RibbonGroupNormalTitle.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateContextTracking.RibbonGroupCollapsedBack.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextTracking.RibbonGroupCollapsedBack.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextTracking.RibbonGroupCollapsedBorder.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextTracking.RibbonGroupCollapsedBorder.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextTracking.RibbonGroupCollapsedFrameBack.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextTracking.RibbonGroupCollapsedFrameBack.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextTracking.RibbonGroupCollapsedText.TextColor = System.Drawing.Color.Black
        Me.ribbonMain.StateContextTracking.RibbonGroupNormalBorder.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextTracking.RibbonGroupNormalBorder.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.StateContextTracking.RibbonGroupNormalTitle.BackColor1 = System.Drawing.Color.Gainsboro
        Me.ribbonMain.StateContextTracking.RibbonGroupNormalTitle.BackColor2 = System.Drawing.Color.LightGray
        CType(Me.ribbonMain.StateContextTracking, Minetec.Components.RibbonBar.PaletteRibbonJustTab).RibbonTab.BackColor1 = System.Drawing.Color.Gainsboro
        CType(Me.ribbonMain.StateContextTracking, Minetec.Components.RibbonBar.PaletteRibbonJustTab).RibbonTab.BackColor2 = System.Drawing.Color.LightGray
        Me.ribbonMain.TabIndex = 3
        AddHandler Me.ribbonMain.SelectedTabChanged, AddressOf Me.RibbonMainSelectedTabChanged
        '
        'RibbonQATButtonStyle
        '
        Me.RibbonQATButtonStyle.Image = CType(resources.GetObject("RibbonQATButtonStyle.Image"), System.Drawing.Image)
        Me.RibbonQATButtonStyle.ToolTipTitle = "Changer style"
        Me.RibbonQATButtonStyle.Visible = False
        '
        'minetecContextMenuItemEstimates
        '
        Me.minetecContextMenuItemEstimates.Image = CType(resources.GetObject("minetecContextMenuItemEstimates.Image"), System.Drawing.Image)
        Me.minetecContextMenuItemEstimates.Text = "Gestion Affaires"
        '
        'minetecContextMenuItemOrders
        '
        Me.minetecContextMenuItemOrders.Image = CType(resources.GetObject("minetecContextMenuItemOrders.Image"), System.Drawing.Image)
        Me.minetecContextMenuItemOrders.Text = "Commandes"
        Me.minetecContextMenuItemOrders.Visible = False
        '
        'minetecContextMenuItemCustomers
        '
        Me.minetecContextMenuItemCustomers.Image = CType(resources.GetObject("minetecContextMenuItemCustomers.Image"), System.Drawing.Image)
        Me.minetecContextMenuItemCustomers.Text = "Gestion des Clients"
        '
        'minetecContextMenuItemUsers
        '
        Me.minetecContextMenuItemUsers.Image = CType(resources.GetObject("minetecContextMenuItemUsers.Image"), System.Drawing.Image)
        Me.minetecContextMenuItemUsers.Text = "Gestion des utilisateurs"
        '
        'minetecContextMenuItemClose
        '
        Me.minetecContextMenuItemClose.Image = CType(resources.GetObject("minetecContextMenuItemClose.Image"), System.Drawing.Image)
        Me.minetecContextMenuItemClose.Text = "Fermer"
        '
        'minetecRibbonContext1
        '
        Me.minetecRibbonContext1.ContextTitle = "Context Tools"
        '
        'minetecRibbonContext2
        '
        Me.minetecRibbonContext2.ContextTitle = "Context Tools"
        '
        'minetecRibbonContext3
        '
        Me.minetecRibbonContext3.ContextTitle = "Context Tools"
        '
        'RibbonTabEstimates
        '
        Me.RibbonTabEstimates.Groups.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroup() {Me.RibbonGroupEstimatesHeaders, Me.minetecRibbonGroup3, Me.minetecRibbonGroup9})
        Me.RibbonTabEstimates.Text = "Gestion affaires"
        '
        'RibbonGroupEstimatesHeaders
        '
        Me.RibbonGroupEstimatesHeaders.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.RibbonGroupTripleEstimates, Me.minetecRibbonGroupSeparator2, Me.RibbonGroupTripleEstimateEdit, Me.minetecRibbonGroupTriple24})
        Me.RibbonGroupEstimatesHeaders.TextLine1 = "Affaires"
        '
        'RibbonGroupTripleEstimates
        '
        Me.RibbonGroupTripleEstimates.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnEstimatesDisplay})
        '
        'BtnEstimatesDisplay
        '
        Me.BtnEstimatesDisplay.ImageLarge = CType(resources.GetObject("BtnEstimatesDisplay.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimatesDisplay.Tag = "FrmEstimates"
        Me.BtnEstimatesDisplay.TextLine1 = "Afficher les Devis"
        Me.BtnEstimatesDisplay.Visible = False
        AddHandler Me.BtnEstimatesDisplay.Click, AddressOf Me.RibbonGroupBtnEstimatesDisplayClick
        '
        'minetecRibbonGroupSeparator2
        '
        '
        'RibbonGroupTripleEstimateEdit
        '
        Me.RibbonGroupTripleEstimateEdit.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnEstimateNew, Me.BtnEstimateEdit, Me.BtnEstimateDelete})
        '
        'BtnEstimateNew
        '
        Me.BtnEstimateNew.ImageLarge = CType(resources.GetObject("BtnEstimateNew.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateNew.TextLine1 = "Ajouter une affaire"
        AddHandler Me.BtnEstimateNew.Click, AddressOf Me.RibbonGroupBtnEstimateNewClick
        '
        'BtnEstimateEdit
        '
        Me.BtnEstimateEdit.Enabled = False
        Me.BtnEstimateEdit.ImageLarge = CType(resources.GetObject("BtnEstimateEdit.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateEdit.TextLine1 = "Modifier les propriétés"
        Me.BtnEstimateEdit.TextLine2 = "de l'affaire sélectionnée"
        AddHandler Me.BtnEstimateEdit.Click, AddressOf Me.RibbonGroupBtnEstimateEditClick
        '
        'BtnEstimateDelete
        '
        Me.BtnEstimateDelete.Enabled = False
        Me.BtnEstimateDelete.ImageLarge = CType(resources.GetObject("BtnEstimateDelete.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateDelete.TextLine1 = "Dupliquer l'affaire"
        Me.BtnEstimateDelete.TextLine2 = "sélectionnée"
        AddHandler Me.BtnEstimateDelete.Click, AddressOf Me.RibbonGroupBtnEstimateDuplicClick
        '
        'minetecRibbonGroupTriple24
        '
        Me.minetecRibbonGroupTriple24.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnEstimateSup})
        '
        'BtnEstimateSup
        '
        Me.BtnEstimateSup.ImageLarge = CType(resources.GetObject("BtnEstimateSup.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateSup.TextLine1 = "Suppression de "
        Me.BtnEstimateSup.TextLine2 = "l'affaire sélectionnée"
        AddHandler Me.BtnEstimateSup.Click, AddressOf Me.RibbonGroupBtnEstimateSupClick
        '
        'minetecRibbonGroup3
        '
        Me.minetecRibbonGroup3.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple15})
        Me.minetecRibbonGroup3.TextLine1 = "Détail affaire"
        '
        'minetecRibbonGroupTriple15
        '
        Me.minetecRibbonGroupTriple15.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnEstimateLinesDisplay})
        '
        'BtnEstimateLinesDisplay
        '
        Me.BtnEstimateLinesDisplay.ImageLarge = CType(resources.GetObject("BtnEstimateLinesDisplay.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateLinesDisplay.TextLine1 = "Détail de l'affaire"
        Me.BtnEstimateLinesDisplay.TextLine2 = "sélectionnée"
        AddHandler Me.BtnEstimateLinesDisplay.Click, AddressOf Me.RibbonGroupEstimateLinesDisplayClick
        '
        'minetecRibbonGroup9
        '
        Me.minetecRibbonGroup9.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple21})
        Me.minetecRibbonGroup9.TextLine1 = "Mises à jour et Sauvegarde des devis"
        '
        'minetecRibbonGroupTriple21
        '
        Me.minetecRibbonGroupTriple21.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.minetecRibbonGroupButton6, Me.minetecRibbonGroupButton5, Me.minetecRibbonGroupButton7})
        '
        'minetecRibbonGroupButton6
        '
        Me.minetecRibbonGroupButton6.ImageLarge = CType(resources.GetObject("minetecRibbonGroupButton6.ImageLarge"), System.Drawing.Image)
        Me.minetecRibbonGroupButton6.TextLine1 = "Mettre à jour les tarifs"
        AddHandler Me.minetecRibbonGroupButton6.Click, AddressOf Me.MinetecRibbonGroupButton6Click
        '
        'minetecRibbonGroupButton5
        '
        Me.minetecRibbonGroupButton5.ImageLarge = CType(resources.GetObject("minetecRibbonGroupButton5.ImageLarge"), System.Drawing.Image)
        Me.minetecRibbonGroupButton5.TextLine1 = "Sauvegarder les affaires"
        Me.minetecRibbonGroupButton5.TextLine2 = "sur serveur belvoza"
        AddHandler Me.minetecRibbonGroupButton5.Click, AddressOf Me.MinetecRibbonGroupButton5Click
        '
        'minetecRibbonGroupButton7
        '
        Me.minetecRibbonGroupButton7.ImageLarge = CType(resources.GetObject("minetecRibbonGroupButton7.ImageLarge"), System.Drawing.Image)
        Me.minetecRibbonGroupButton7.TextLine1 = "Options"
        Me.minetecRibbonGroupButton7.Visible = False
        AddHandler Me.minetecRibbonGroupButton7.Click, AddressOf Me.ImportClientClick
        '
        'RibbonTabEstimatesLines
        '
        Me.RibbonTabEstimatesLines.Groups.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroup() {Me.minetecRibbonGroup6, Me.minetecRibbonGroup8})
        Me.RibbonTabEstimatesLines.Text = "Détail de l'affaire sélectionnée"
        '
        'minetecRibbonGroup6
        '
        Me.minetecRibbonGroup6.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple10, Me.minetecRibbonGroupSeparator8, Me.minetecRibbonGroupTriple17, Me.minetecRibbonGroupTriple11, Me.minetecRibbonGroupTriple25, Me.minetecRibbonGroupSeparator3, Me.minetecRibbonGroupTriple18, Me.minetecRibbonGroupTriple22})
        Me.minetecRibbonGroup6.TextLine1 = "Travail sur devis"
        '
        'minetecRibbonGroupTriple10
        '
        Me.minetecRibbonGroupTriple10.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnEstimatesLinesDisplay})
        '
        'BtnEstimatesLinesDisplay
        '
        Me.BtnEstimatesLinesDisplay.ImageLarge = CType(resources.GetObject("BtnEstimatesLinesDisplay.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimatesLinesDisplay.TextLine1 = "Afficher les pages de devis"
        Me.BtnEstimatesLinesDisplay.Visible = False
        AddHandler Me.BtnEstimatesLinesDisplay.Click, AddressOf Me.BtnEstimatesLinesDisplayClick
        '
        'minetecRibbonGroupTriple17
        '
        Me.minetecRibbonGroupTriple17.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.minetecRibbonGroupLabel2, Me.cboConfigurationEstimate})
        Me.minetecRibbonGroupTriple17.MaximumSize = Minetec.Components.RibbonBar.GroupItemSize.Medium
        ViewLayoutDocker1.ClientHeight = 22
        ViewLayoutDocker1.ClientLocation = New System.Drawing.Point(205, 2)
        ViewLayoutDocker1.ClientRectangle = New System.Drawing.Rectangle(205, 2, 82, 22)
        ViewLayoutDocker1.ClientSize = New System.Drawing.Size(82, 22)
        ViewLayoutDocker1.ClientWidth = 82
        ViewLayoutDocker1.Component = Nothing
        ViewLayoutDocker1.DependantEnabledState = Nothing
        ViewLayoutDocker1.ElementState = Minetec.Components.Toolkit.PaletteState.FocusOver
        ViewLayoutDocker1.Enabled = True
        ViewLayoutDocker1.KeyController = Nothing
        ViewLayoutDocker1.MaxBorderEdges = Minetec.Components.Toolkit.PaletteDrawBorders.All
        ViewLayoutDocker1.MouseController = Nothing
        ViewLayoutDocker1.Orientation = Minetec.Components.Toolkit.VisualOrientation.Top
        ViewLayoutDocker1.OwningControl = Nothing
        ViewLayoutDocker1.Parent = Nothing
        ViewLayoutDocker1.PreferredSizeAll = False
        ViewLayoutDocker1.RemoveChildBorders = False
        ViewLayoutDocker1.ReverseRenderOrder = False
        ViewLayoutDocker1.SourceController = Nothing
        ViewLayoutDocker1.Tag = Nothing
        ViewLayoutDocker1.Visible = True
        Me.minetecRibbonGroupLabel2.LabelView = ViewLayoutDocker1
        Me.minetecRibbonGroupLabel2.TextLine1 = "Type de devis :"
        '
        'cboConfigurationEstimate
        '
        Me.cboConfigurationEstimate.DropDownWidth = 200
        Me.cboConfigurationEstimate.FormattingEnabled = False
        Me.cboConfigurationEstimate.ItemHeight = 16
        Me.cboConfigurationEstimate.MaximumSize = New System.Drawing.Size(200, 0)
        Me.cboConfigurationEstimate.MinimumSize = New System.Drawing.Size(200, 0)
        Me.cboConfigurationEstimate.Text = ""
        '
        'minetecRibbonGroupTriple11
        '
        Me.minetecRibbonGroupTriple11.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnEstimateLinesNew, Me.BtnEstimateLinesEdit, Me.BtnEstimateLinesDupplicate})
        '
        'BtnEstimateLinesNew
        '
        Me.BtnEstimateLinesNew.ImageLarge = CType(resources.GetObject("BtnEstimateLinesNew.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateLinesNew.TextLine1 = "Ajouter un"
        Me.BtnEstimateLinesNew.TextLine2 = "devis"
        AddHandler Me.BtnEstimateLinesNew.Click, AddressOf Me.BtnEstimateLinesNewClick
        '
        'BtnEstimateLinesEdit
        '
        Me.BtnEstimateLinesEdit.ImageLarge = CType(resources.GetObject("BtnEstimateLinesEdit.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateLinesEdit.TextLine1 = " Consulter le"
        Me.BtnEstimateLinesEdit.TextLine2 = " devis sélectionné "
        AddHandler Me.BtnEstimateLinesEdit.Click, AddressOf Me.BtnEstimateLinesEditClick
        '
        'BtnEstimateLinesDupplicate
        '
        Me.BtnEstimateLinesDupplicate.ImageLarge = CType(resources.GetObject("BtnEstimateLinesDupplicate.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateLinesDupplicate.TextLine1 = "Dupliquer le"
        Me.BtnEstimateLinesDupplicate.TextLine2 = "devis sélectionné  "
        AddHandler Me.BtnEstimateLinesDupplicate.Click, AddressOf Me.BtnEstimateLinesDupplicateClick
        '
        'minetecRibbonGroupTriple25
        '
        Me.minetecRibbonGroupTriple25.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.deletedevis})
        '
        'deletedevis
        '
        Me.deletedevis.ImageLarge = CType(resources.GetObject("deletedevis.ImageLarge"), System.Drawing.Image)
        Me.deletedevis.TextLine1 = "Suppression du"
        Me.deletedevis.TextLine2 = "devis sélectionné"
        AddHandler Me.deletedevis.Click, AddressOf Me.deletedevisclick
        '
        'minetecRibbonGroupSeparator3
        '
        '
        'minetecRibbonGroupTriple18
        '
        Me.minetecRibbonGroupTriple18.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnEstimateLinesConfiguration, Me.BtnEstimateLinesTechnicalData})
        '
        'BtnEstimateLinesConfiguration
        '
        Me.BtnEstimateLinesConfiguration.ImageLarge = CType(resources.GetObject("BtnEstimateLinesConfiguration.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateLinesConfiguration.ImageSmall = CType(resources.GetObject("BtnEstimateLinesConfiguration.ImageSmall"), System.Drawing.Image)
        Me.BtnEstimateLinesConfiguration.TextLine1 = "Edition du devis"
        Me.BtnEstimateLinesConfiguration.TextLine2 = "sélectionné prix nets"
        AddHandler Me.BtnEstimateLinesConfiguration.Click, AddressOf Me.BtnEstimateLinesConfigurationClick
        '
        'BtnEstimateLinesTechnicalData
        '
        Me.BtnEstimateLinesTechnicalData.ImageLarge = CType(resources.GetObject("BtnEstimateLinesTechnicalData.ImageLarge"), System.Drawing.Image)
        Me.BtnEstimateLinesTechnicalData.TextLine1 = "Nomenclatures"
        Me.BtnEstimateLinesTechnicalData.Visible = False
        AddHandler Me.BtnEstimateLinesTechnicalData.Click, AddressOf Me.BtnEstimateLinesTechnicalDataClick
        '
        'minetecRibbonGroupTriple22
        '
        Me.minetecRibbonGroupTriple22.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BoutonEditionDevisRemise, Me.editionpoids, Me.Editionmarge})
        '
        'BoutonEditionDevisRemise
        '
        Me.BoutonEditionDevisRemise.ImageLarge = CType(resources.GetObject("BoutonEditionDevisRemise.ImageLarge"), System.Drawing.Image)
        Me.BoutonEditionDevisRemise.TextLine1 = "Edition du devis "
        Me.BoutonEditionDevisRemise.TextLine2 = "sélectionné avec remise"
        Me.BoutonEditionDevisRemise.ToolTipBody = "Réalise la création du devis avec la remise" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dans le traitement de t" & _
            "exte par défaut installé" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "sur votre ordinateur. "
        Me.BoutonEditionDevisRemise.ToolTipTitle = "Edition du devis avec remise"
        AddHandler Me.BoutonEditionDevisRemise.Click, AddressOf Me.MinetecRibbonGroupButton8Click
        '
        'editionpoids
        '
        Me.editionpoids.ImageLarge = CType(resources.GetObject("editionpoids.ImageLarge"), System.Drawing.Image)
        Me.editionpoids.ImageSmall = CType(resources.GetObject("editionpoids.ImageSmall"), System.Drawing.Image)
        Me.editionpoids.TextLine1 = "Edition du poids de"
        Me.editionpoids.TextLine2 = "la liste sélectionnée"
        AddHandler Me.editionpoids.Click, AddressOf Me.EditionpoidsClick
        '
        'Editionmarge
        '
        Me.Editionmarge.ImageLarge = CType(resources.GetObject("Editionmarge.ImageLarge"), System.Drawing.Image)
        Me.Editionmarge.ImageSmall = CType(resources.GetObject("Editionmarge.ImageSmall"), System.Drawing.Image)
        Me.Editionmarge.TextLine1 = "Edition du controle"
        Me.Editionmarge.TextLine2 = "des prix sur affaire"
        AddHandler Me.Editionmarge.Click, AddressOf Me.EditionmargeClick
        '
        'minetecRibbonGroup8
        '
        Me.minetecRibbonGroup8.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple20})
        Me.minetecRibbonGroup8.TextLine1 = "Options et paramétrages"
        Me.minetecRibbonGroup8.Visible = False
        '
        'minetecRibbonGroupTriple20
        '
        Me.minetecRibbonGroupTriple20.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.minetecRibbonGroupButton4})
        '
        'minetecRibbonGroupButton4
        '
        Me.minetecRibbonGroupButton4.ImageLarge = CType(resources.GetObject("minetecRibbonGroupButton4.ImageLarge"), System.Drawing.Image)
        Me.minetecRibbonGroupButton4.ImageSmall = CType(resources.GetObject("minetecRibbonGroupButton4.ImageSmall"), System.Drawing.Image)
        Me.minetecRibbonGroupButton4.TextLine1 = "Modifier le dossier d'enregistrement"
        Me.minetecRibbonGroupButton4.TextLine2 = "des éditions et proposition de prix"
        AddHandler Me.minetecRibbonGroupButton4.Click, AddressOf Me.MinetecRibbonGroupButton4Click
        '
        'RibbonTabOrders
        '
        Me.RibbonTabOrders.Groups.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroup() {Me.RibbonGroupOrders, Me.minetecRibbonGroup5})
        Me.RibbonTabOrders.Text = "Gestion des commandes"
        Me.RibbonTabOrders.Visible = False
        '
        'RibbonGroupOrders
        '
        Me.RibbonGroupOrders.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple2, Me.minetecRibbonGroupSeparator4, Me.minetecRibbonGroupTriple3})
        Me.RibbonGroupOrders.TextLine1 = "Entêtes"
        '
        'minetecRibbonGroupTriple2
        '
        Me.minetecRibbonGroupTriple2.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnOrdersDisplay})
        '
        'BtnOrdersDisplay
        '
        Me.BtnOrdersDisplay.ImageLarge = CType(resources.GetObject("BtnOrdersDisplay.ImageLarge"), System.Drawing.Image)
        Me.BtnOrdersDisplay.TextLine1 = "Consulter"
        AddHandler Me.BtnOrdersDisplay.Click, AddressOf Me.RibbonGroupBtnOrdersDisplayClick
        '
        'minetecRibbonGroupSeparator4
        '
        '
        'minetecRibbonGroupTriple3
        '
        Me.minetecRibbonGroupTriple3.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnOrderNew, Me.BtnOrderEdit, Me.BtnOrderDelete})
        '
        'BtnOrderNew
        '
        Me.BtnOrderNew.ImageLarge = CType(resources.GetObject("BtnOrderNew.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderNew.TextLine1 = "Ajouter"
        AddHandler Me.BtnOrderNew.Click, AddressOf Me.RibbonGroupBtnOrderNewClick
        '
        'BtnOrderEdit
        '
        Me.BtnOrderEdit.Enabled = False
        Me.BtnOrderEdit.ImageLarge = CType(resources.GetObject("BtnOrderEdit.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderEdit.TextLine1 = "Modifier"
        AddHandler Me.BtnOrderEdit.Click, AddressOf Me.RibbonGroupBtnOrderEditClick
        '
        'BtnOrderDelete
        '
        Me.BtnOrderDelete.Enabled = False
        Me.BtnOrderDelete.ImageLarge = CType(resources.GetObject("BtnOrderDelete.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderDelete.TextLine1 = "Supprimer"
        AddHandler Me.BtnOrderDelete.Click, AddressOf Me.RibbonGroupBtnOrderDeleteClick
        '
        'minetecRibbonGroup5
        '
        Me.minetecRibbonGroup5.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple16})
        Me.minetecRibbonGroup5.TextLine1 = "Détails"
        '
        'minetecRibbonGroupTriple16
        '
        Me.minetecRibbonGroupTriple16.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnOrderLinesDisplay})
        '
        'BtnOrderLinesDisplay
        '
        Me.BtnOrderLinesDisplay.ImageLarge = CType(resources.GetObject("BtnOrderLinesDisplay.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderLinesDisplay.TextLine1 = "Lignes de commande"
        AddHandler Me.BtnOrderLinesDisplay.Click, AddressOf Me.BtnOrderLinesDisplayClick
        '
        'RibbonTabOrdersLines
        '
        Me.RibbonTabOrdersLines.Groups.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroup() {Me.minetecRibbonGroup7})
        Me.RibbonTabOrdersLines.Text = "Ligne(s) de commande"
        Me.RibbonTabOrdersLines.Visible = False
        '
        'minetecRibbonGroup7
        '
        Me.minetecRibbonGroup7.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple12, Me.minetecRibbonGroupSeparator5, Me.minetecRibbonGroupTriple14, Me.minetecRibbonGroupTriple13, Me.minetecRibbonGroupSeparator9, Me.minetecRibbonGroupTriple19})
        Me.minetecRibbonGroup7.TextLine1 = "Ligne(s) de commande"
        '
        'minetecRibbonGroupTriple12
        '
        Me.minetecRibbonGroupTriple12.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnOrdersLinesDisplay})
        '
        'BtnOrdersLinesDisplay
        '
        Me.BtnOrdersLinesDisplay.ImageLarge = CType(resources.GetObject("BtnOrdersLinesDisplay.ImageLarge"), System.Drawing.Image)
        Me.BtnOrdersLinesDisplay.TextLine1 = "Consulter"
        AddHandler Me.BtnOrdersLinesDisplay.Click, AddressOf Me.BtnOrdersLinesDisplayClick
        '
        'minetecRibbonGroupSeparator5
        '
        '
        'minetecRibbonGroupTriple14
        '
        Me.minetecRibbonGroupTriple14.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.minetecRibbonGroupLabel1, Me.cboConfigurationOrder})
        Me.minetecRibbonGroupTriple14.MaximumSize = Minetec.Components.RibbonBar.GroupItemSize.Medium
        Me.minetecRibbonGroupTriple14.MinimumSize = Minetec.Components.RibbonBar.GroupItemSize.Medium
        ViewLayoutDocker2.ClientHeight = 22
        ViewLayoutDocker2.ClientLocation = New System.Drawing.Point(120, 2)
        ViewLayoutDocker2.ClientRectangle = New System.Drawing.Rectangle(120, 2, 77, 22)
        ViewLayoutDocker2.ClientSize = New System.Drawing.Size(77, 22)
        ViewLayoutDocker2.ClientWidth = 77
        ViewLayoutDocker2.Component = Nothing
        ViewLayoutDocker2.DependantEnabledState = Nothing
        ViewLayoutDocker2.ElementState = Minetec.Components.Toolkit.PaletteState.FocusOver
        ViewLayoutDocker2.Enabled = True
        ViewLayoutDocker2.KeyController = Nothing
        ViewLayoutDocker2.MaxBorderEdges = Minetec.Components.Toolkit.PaletteDrawBorders.All
        ViewLayoutDocker2.MouseController = Nothing
        ViewLayoutDocker2.Orientation = Minetec.Components.Toolkit.VisualOrientation.Top
        ViewLayoutDocker2.OwningControl = Nothing
        ViewLayoutDocker2.Parent = Nothing
        ViewLayoutDocker2.PreferredSizeAll = False
        ViewLayoutDocker2.RemoveChildBorders = False
        ViewLayoutDocker2.ReverseRenderOrder = False
        ViewLayoutDocker2.SourceController = Nothing
        ViewLayoutDocker2.Tag = Nothing
        ViewLayoutDocker2.Visible = True
        Me.minetecRibbonGroupLabel1.LabelView = ViewLayoutDocker2
        Me.minetecRibbonGroupLabel1.TextLine1 = "Configuration"
        '
        'cboConfigurationOrder
        '
        Me.cboConfigurationOrder.DropDownWidth = 200
        Me.cboConfigurationOrder.FormattingEnabled = False
        Me.cboConfigurationOrder.ItemHeight = 16
        Me.cboConfigurationOrder.MaximumSize = New System.Drawing.Size(200, 0)
        Me.cboConfigurationOrder.MinimumSize = New System.Drawing.Size(200, 0)
        Me.cboConfigurationOrder.Text = ""
        '
        'minetecRibbonGroupTriple13
        '
        Me.minetecRibbonGroupTriple13.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnOrderLinesNew, Me.BtnOrderLinesEdit, Me.BtnOrderLinesDelete})
        '
        'BtnOrderLinesNew
        '
        Me.BtnOrderLinesNew.ImageLarge = CType(resources.GetObject("BtnOrderLinesNew.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderLinesNew.TextLine1 = "Ajouter"
        AddHandler Me.BtnOrderLinesNew.Click, AddressOf Me.BtnOrderLinesNewClick
        '
        'BtnOrderLinesEdit
        '
        Me.BtnOrderLinesEdit.ImageLarge = CType(resources.GetObject("BtnOrderLinesEdit.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderLinesEdit.TextLine1 = "Modifier"
        AddHandler Me.BtnOrderLinesEdit.Click, AddressOf Me.BtnOrderLinesEditClick
        '
        'BtnOrderLinesDelete
        '
        Me.BtnOrderLinesDelete.ImageLarge = CType(resources.GetObject("BtnOrderLinesDelete.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderLinesDelete.TextLine1 = "Supprimer"
        AddHandler Me.BtnOrderLinesDelete.Click, AddressOf Me.BtnOrderLinesDeleteClick
        '
        'minetecRibbonGroupSeparator9
        '
        '
        'minetecRibbonGroupTriple19
        '
        Me.minetecRibbonGroupTriple19.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnOrderLinesConfiguration, Me.BtnOrderLinesTechnicalData})
        '
        'BtnOrderLinesConfiguration
        '
        Me.BtnOrderLinesConfiguration.ImageLarge = CType(resources.GetObject("BtnOrderLinesConfiguration.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderLinesConfiguration.TextLine1 = "Données"
        AddHandler Me.BtnOrderLinesConfiguration.Click, AddressOf Me.BtnOrderLinesConfigurationClick
        '
        'BtnOrderLinesTechnicalData
        '
        Me.BtnOrderLinesTechnicalData.ImageLarge = CType(resources.GetObject("BtnOrderLinesTechnicalData.ImageLarge"), System.Drawing.Image)
        Me.BtnOrderLinesTechnicalData.TextLine1 = "Nomenclatures"
        AddHandler Me.BtnOrderLinesTechnicalData.Click, AddressOf Me.BtnOrderLinesTechnicalDataClick
        '
        'RibbonTabCustomers
        '
        Me.RibbonTabCustomers.Groups.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroup() {Me.minetecRibbonGroup4})
        Me.RibbonTabCustomers.Text = "Gestion des clients"
        '
        'minetecRibbonGroup4
        '
        Me.minetecRibbonGroup4.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple9, Me.minetecRibbonGroupSeparator6, Me.minetecRibbonGroupTriple4, Me.minetecRibbonGroupTriple23})
        Me.minetecRibbonGroup4.TextLine1 = "Clients"
        '
        'minetecRibbonGroupTriple9
        '
        Me.minetecRibbonGroupTriple9.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnCustomersDisplay})
        '
        'BtnCustomersDisplay
        '
        Me.BtnCustomersDisplay.ImageLarge = CType(resources.GetObject("BtnCustomersDisplay.ImageLarge"), System.Drawing.Image)
        Me.BtnCustomersDisplay.TextLine1 = "Consulter"
        AddHandler Me.BtnCustomersDisplay.Click, AddressOf Me.BtnCustomerDisplayClick
        '
        'minetecRibbonGroupSeparator6
        '
        '
        'minetecRibbonGroupTriple4
        '
        Me.minetecRibbonGroupTriple4.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnCustomerNew, Me.BtnCustomerEdit, Me.BtnCustomerDelete})
        '
        'BtnCustomerNew
        '
        Me.BtnCustomerNew.ImageLarge = CType(resources.GetObject("BtnCustomerNew.ImageLarge"), System.Drawing.Image)
        Me.BtnCustomerNew.TextLine1 = "Ajouter"
        AddHandler Me.BtnCustomerNew.Click, AddressOf Me.BtnCustomerNewClick
        '
        'BtnCustomerEdit
        '
        Me.BtnCustomerEdit.Enabled = False
        Me.BtnCustomerEdit.ImageLarge = CType(resources.GetObject("BtnCustomerEdit.ImageLarge"), System.Drawing.Image)
        Me.BtnCustomerEdit.TextLine1 = "Modifier"
        AddHandler Me.BtnCustomerEdit.Click, AddressOf Me.BtnCustomerEditClick
        '
        'BtnCustomerDelete
        '
        Me.BtnCustomerDelete.Enabled = False
        Me.BtnCustomerDelete.ImageLarge = CType(resources.GetObject("BtnCustomerDelete.ImageLarge"), System.Drawing.Image)
        Me.BtnCustomerDelete.TextLine1 = "Supprimer le"
        Me.BtnCustomerDelete.TextLine2 = "client sélectionné"
        AddHandler Me.BtnCustomerDelete.Click, AddressOf Me.BtnCustomerDeleteClick
        '
        'minetecRibbonGroupTriple23
        '
        Me.minetecRibbonGroupTriple23.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.ImportClient, Me.ImportClient2})
        '
        'ImportClient
        '
        Me.ImportClient.ImageLarge = CType(resources.GetObject("ImportClient.ImageLarge"), System.Drawing.Image)
        Me.ImportClient.TextLine1 = "Importer les clients "
        Me.ImportClient.TextLine2 = "de votre secteur"
        Me.ImportClient.ToolTipBody = "Importe automatiquement les clients de votre secteur"
        Me.ImportClient.ToolTipImage = CType(resources.GetObject("ImportClient.ToolTipImage"), System.Drawing.Image)
        AddHandler Me.ImportClient.Click, AddressOf Me.ImportClientClick
        '
        'ImportClient2
        '
        Me.ImportClient2.ImageLarge = CType(resources.GetObject("ImportClient2.ImageLarge"), System.Drawing.Image)
        Me.ImportClient2.Tag = "ImportClient2"
        Me.ImportClient2.TextLine1 = " Importer les clients"
        Me.ImportClient2.TextLine2 = "d'un autre secteur"
        Me.ImportClient2.ToolTipBody = "Importe les clients d'un secteur spécifique"
        Me.ImportClient2.ToolTipImage = CType(resources.GetObject("ImportClient2.ToolTipImage"), System.Drawing.Image)
        AddHandler Me.ImportClient2.Click, AddressOf Me.ImportClientClick
        '
        'RibbonTabUsers
        '
        Me.RibbonTabUsers.Groups.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroup() {Me.RibbonGroupUsers})
        Me.RibbonTabUsers.Text = "Gestion des utilisateurs"
        '
        'RibbonGroupUsers
        '
        Me.RibbonGroupUsers.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple7, Me.minetecRibbonGroupSeparator7, Me.minetecRibbonGroupTriple5})
        Me.RibbonGroupUsers.TextLine1 = "Utilisateurs"
        '
        'minetecRibbonGroupTriple7
        '
        Me.minetecRibbonGroupTriple7.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnUsersDisplay})
        '
        'BtnUsersDisplay
        '
        Me.BtnUsersDisplay.ImageLarge = CType(resources.GetObject("BtnUsersDisplay.ImageLarge"), System.Drawing.Image)
        Me.BtnUsersDisplay.TextLine1 = "Consulter"
        AddHandler Me.BtnUsersDisplay.Click, AddressOf Me.BtnUsersDisplayClick
        '
        'minetecRibbonGroupSeparator7
        '
        '
        'minetecRibbonGroupTriple5
        '
        Me.minetecRibbonGroupTriple5.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnUserNew, Me.BtnUserEdit, Me.BtnUserDelete})
        Me.minetecRibbonGroupTriple5.MinimumSize = Minetec.Components.RibbonBar.GroupItemSize.Large
        '
        'BtnUserNew
        '
        Me.BtnUserNew.ImageLarge = CType(resources.GetObject("BtnUserNew.ImageLarge"), System.Drawing.Image)
        Me.BtnUserNew.TextLine1 = "Ajouter"
        AddHandler Me.BtnUserNew.Click, AddressOf Me.BtnUserNewClick
        '
        'BtnUserEdit
        '
        Me.BtnUserEdit.Enabled = False
        Me.BtnUserEdit.ImageLarge = CType(resources.GetObject("BtnUserEdit.ImageLarge"), System.Drawing.Image)
        Me.BtnUserEdit.TextLine1 = "Modifier"
        AddHandler Me.BtnUserEdit.Click, AddressOf Me.BtnUserEditClick
        '
        'BtnUserDelete
        '
        Me.BtnUserDelete.Enabled = False
        Me.BtnUserDelete.ImageLarge = CType(resources.GetObject("BtnUserDelete.ImageLarge"), System.Drawing.Image)
        Me.BtnUserDelete.TextLine1 = "Supprimer"
        AddHandler Me.BtnUserDelete.Click, AddressOf Me.BtnUserDeleteClick
        '
        'minetecManager1
        '
        Me.minetecManager1.GlobalPaletteMode = Minetec.Components.Toolkit.PaletteModeManager.Office2010Blue
        '
        'minetecRibbonGroup2
        '
        Me.minetecRibbonGroup2.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupContainer() {Me.minetecRibbonGroupTriple6, Me.minetecRibbonGroupTriple8})
        Me.minetecRibbonGroup2.TextLine1 = "Détails"
        '
        'minetecRibbonGroupTriple8
        '
        Me.minetecRibbonGroupTriple8.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.BtnOrderLineNew, Me.BtnOrderLineEdit, Me.BtnOrderLineDelete})
        Me.minetecRibbonGroupTriple8.MaximumSize = Minetec.Components.RibbonBar.GroupItemSize.Medium
        Me.BtnOrderLineNew.TextLine1 = "Ajouter"
        Me.BtnOrderLineEdit.Enabled = False
        Me.BtnOrderLineEdit.TextLine1 = "Modifier"
        Me.BtnOrderLineDelete.Enabled = False
        Me.BtnOrderLineDelete.TextLine1 = "Supprimer"
        '
        'minetecRibbonGroup1
        '
        '
        'minetecRibbonGroupTriple1
        '
        Me.minetecRibbonGroupTriple1.Items.AddRange(New Minetec.Components.RibbonBar.MinetecRibbonGroupItem() {Me.minetecRibbonGroupButton1, Me.minetecRibbonGroupButton2, Me.minetecRibbonGroupButton3})
        '
        'minetecRibbonGroupButton1
        '
        Me.minetecRibbonGroupButton1.TextLine1 = "Ajouter"
        '
        'minetecRibbonGroupButton2
        '
        Me.minetecRibbonGroupButton2.TextLine1 = "Modifier"
        '
        'minetecRibbonGroupButton3
        '
        Me.minetecRibbonGroupButton3.TextLine1 = "Supprimer"
        '
        'buttonSpecAny1
        '
        Me.buttonSpecAny1.UniqueName = "FC962425906843FCFC962425906843FC"
        '
        'buttonSpecAny2
        '
        Me.buttonSpecAny2.UniqueName = "33D9576F00DD40AB33D9576F00DD40AB"
        '
        'buttonSpecAny3
        '
        Me.buttonSpecAny3.UniqueName = "EC8AEC0C5E6B45F4EC8AEC0C5E6B45F4"
        '
        'timer1
        '
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'statusStrip1
        '
        Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripStatusLabel1, Me.toolStripStatusLabel2})
        Me.statusStrip1.Location = New System.Drawing.Point(0, 549)
        Me.statusStrip1.Name = "statusStrip1"
        Me.statusStrip1.Size = New System.Drawing.Size(1030, 22)
        Me.statusStrip1.TabIndex = 5
        Me.statusStrip1.Text = "statusStrip1"
        '
        'toolStripStatusLabel1
        '
        Me.toolStripStatusLabel1.Name = "toolStripStatusLabel1"
        Me.toolStripStatusLabel1.Size = New System.Drawing.Size(1015, 17)
        Me.toolStripStatusLabel1.Spring = True
        '
        'toolStripStatusLabel2
        '
        Me.toolStripStatusLabel2.Name = "toolStripStatusLabel2"
        Me.toolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'smartDataSetBindingSource1
        '
        Me.smartDataSetBindingSource1.SmartDatasetFileLoad = True
        Me.smartDataSetBindingSource1.SmartDataSetSource = "NOMENCLATURE.xsds"
        '
        'SDBS_Report
        '
        Me.SDBS_Report.SmartDatasetFileLoad = True
        Me.SDBS_Report.SmartDataSetSource = "SmartDataSets\Sds_Report.xsds"
        '
        'reportBuilder1
        '
        Me.reportBuilder1.OpenReportAfterGenerate = True
        Me.reportBuilder1.OutputFileFOP = ""
        Me.reportBuilder1.OutputFolderReports = ""
        Me.reportBuilder1.SmartDataSetBindingSource = Me.SDBS_Report
        Me.reportBuilder1.TemplateReport = "SmartReports\Proposition.xslt"
        '
        'reportBuilder2
        '
        Me.reportBuilder2.OpenReportAfterGenerate = True
        Me.reportBuilder2.OutputFileFOP = "(aucun)"
        Me.reportBuilder2.OutputFolderReports = ""
        Me.reportBuilder2.SmartDataSetBindingSource = Me.SDBS_Report
        Me.reportBuilder2.TemplateReport = "SmartReports\Proposition_remise.xslt"
        '
        'reportBuilder3
        '
        Me.reportBuilder3.OpenReportAfterGenerate = True
        Me.reportBuilder3.OutputFileFOP = "(aucun)"
        Me.reportBuilder3.OutputFolderReports = ""
        Me.reportBuilder3.SmartDataSetBindingSource = Me.SDBS_Report
        Me.reportBuilder3.TemplateReport = "SmartReports\liste_poids.xslt"
        '
        'reportBuilder4
        '
        Me.reportBuilder4.OpenReportAfterGenerate = True
        Me.reportBuilder4.OutputFileFOP = "(aucun)"
        Me.reportBuilder4.OutputFolderReports = ""
        Me.reportBuilder4.SmartDataSetBindingSource = Me.SDBS_Report
        Me.reportBuilder4.TemplateReport = "SmartReports\Controle_Marge.xslt"
        '
        'checkSet1
        '
        '
        'FormWorkSpace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1030, 571)
        Me.Controls.Add(Me.statusStrip1)
        Me.Controls.Add(Me.ribbonMain)
        Me.ForeColor = System.Drawing.Color.DarkRed
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FormWorkSpace"
        Me.PaletteMode = Minetec.Components.Toolkit.PaletteMode.Custom
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StateActive.Back.Color1 = System.Drawing.Color.Silver
        Me.StateActive.Back.Color2 = System.Drawing.Color.Silver
        Me.StateActive.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateActive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateActive.Header.Back.Color1 = System.Drawing.Color.Silver
        Me.StateActive.Header.Back.Color2 = System.Drawing.Color.Silver
        Me.StateActive.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateActive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Back.Color2 = System.Drawing.Color.Silver
        Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.LightGray
        Me.StateCommon.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.SolidVertical
        Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateInactive.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.StateInactive.Back.Color2 = System.Drawing.Color.LightGray
        Me.StateInactive.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.SolidVertical
        Me.StateInactive.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateInactive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateInactive.Header.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.StateInactive.Header.Back.Color2 = System.Drawing.Color.LightGray
        Me.StateInactive.Header.Back.ColorStyle = Minetec.Components.Toolkit.PaletteColorStyle.SolidVertical
        Me.StateInactive.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateInactive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
                    Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateInactive.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "EasyDevis 3"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        AddHandler Me.Load, AddressOf Me.FormWorkSpaceLoad
        AddHandler Me.FormClosing, AddressOf Me.FormWorkSpaceFormClosing
        CType(Me.ribbonMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.statusStrip1.ResumeLayout(False)
        Me.statusStrip1.PerformLayout()
        CType(Me.checkSet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private deletedevis As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private checkSet1 As Minetec.Components.CheckSet
    Private minetecRibbonGroupTriple25 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private BtnEstimateSup As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple24 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private reportBuilder4 As Minetec.SmartBuilder.UI.ReportBuilder
    Private Editionmarge As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private editionpoids As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private reportBuilder3 As Minetec.SmartBuilder.UI.ReportBuilder
    Private ImportClient2 As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private ImportClient As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple23 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private BoutonEditionDevisRemise As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private reportBuilder2 As Minetec.SmartBuilder.UI.ReportBuilder
    Private minetecRibbonGroupTriple22 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private reportBuilder1 As Minetec.SmartBuilder.UI.ReportBuilder
    Private SDBS_Report As Minetec.Components.SmartDataSetBindingSource
    Private BtnEstimateDelete As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupButton7 As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupButton6 As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple21 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup9 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private minetecRibbonGroupButton5 As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupButton4 As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple20 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup8 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private smartDataSetBindingSource1 As Minetec.Components.SmartDataSetBindingSource
    Private toolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Private toolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Private statusStrip1 As Minetec.Components.StatusStrip
    Private BtnOrderLinesTechnicalData As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupSeparator9 As Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
    Private minetecRibbonGroupSeparator8 As Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
    Private BtnOrderLinesConfiguration As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple19 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroupSeparator5 As Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
    Private BtnEstimateLinesTechnicalData As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnEstimateLinesConfiguration As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple18 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroupSeparator3 As Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
    Private cboConfigurationEstimate As Minetec.Components.RibbonBar.MinetecRibbonGroupComboBox
    Private minetecRibbonGroupLabel2 As Minetec.Components.RibbonBar.MinetecRibbonGroupLabel
    Private minetecRibbonGroupTriple17 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private cboConfigurationOrder As Minetec.Components.RibbonBar.MinetecRibbonGroupComboBox
    Private minetecRibbonGroupLabel1 As Minetec.Components.RibbonBar.MinetecRibbonGroupLabel
    Private minetecRibbonGroupTriple14 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private BtnOrderLinesDelete As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnOrderLinesEdit As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnOrderLinesNew As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple13 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private BtnOrdersLinesDisplay As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple12 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup7 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private RibbonTabOrdersLines As Minetec.Components.RibbonBar.MinetecRibbonTab
    Private BtnEstimateLinesDupplicate As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnEstimateLinesEdit As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnEstimateLinesNew As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple11 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private BtnEstimatesLinesDisplay As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple10 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup6 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private RibbonTabEstimatesLines As Minetec.Components.RibbonBar.MinetecRibbonTab
    Private minetecRibbonGroupTriple16 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup5 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private minetecRibbonGroupTriple15 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup3 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private RibbonQATButtonStyle As Minetec.Components.RibbonBar.MinetecRibbonQATButton
    Private minetecRibbonGroupSeparator7 As Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
    Private minetecRibbonGroupSeparator6 As Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
    Private minetecRibbonGroupSeparator4 As Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
    Private BtnOrderLinesDisplay As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private RibbonGroupOrders As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private RibbonTabUsers As Minetec.Components.RibbonBar.MinetecRibbonTab
    Private RibbonTabCustomers As Minetec.Components.RibbonBar.MinetecRibbonTab
    Private RibbonTabOrders As Minetec.Components.RibbonBar.MinetecRibbonTab
    Private minetecRibbonContext3 As Minetec.Components.RibbonBar.MinetecRibbonContext
    Private minetecRibbonContext2 As Minetec.Components.RibbonBar.MinetecRibbonContext
    Private minetecRibbonContext1 As Minetec.Components.RibbonBar.MinetecRibbonContext
    Private minetecContextMenuItemClose As Minetec.Components.Toolkit.MinetecContextMenuItem
    Private minetecContextMenuItemEstimates As Minetec.Components.Toolkit.MinetecContextMenuItem
    Private minetecContextMenuItemUsers As Minetec.Components.Toolkit.MinetecContextMenuItem
    Private minetecContextMenuItemCustomers As Minetec.Components.Toolkit.MinetecContextMenuItem
    Private minetecContextMenuItemOrders As Minetec.Components.Toolkit.MinetecContextMenuItem
    Private ribbonMain As Minetec.Components.Ribbon
    Private timer1 As Minetec.Components.Timer
    Private minetecRibbonGroupSeparator2 As Minetec.Components.RibbonBar.MinetecRibbonGroupSeparator
    Private buttonSpecAny3 As Minetec.Components.Toolkit.ButtonSpecAny
    Private buttonSpecAny2 As Minetec.Components.Toolkit.ButtonSpecAny
    Private buttonSpecAny1 As Minetec.Components.Toolkit.ButtonSpecAny
    Private RibbonGroupUsers As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private BtnOrderDelete As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnOrderEdit As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnOrderNew As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnOrderLineNew As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnOrderLineEdit As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnOrderLineDelete As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnCustomerNew As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnCustomerEdit As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnCustomerDelete As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnUserNew As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnUserEdit As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnUserDelete As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnUsersDisplay As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnCustomersDisplay As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple9 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroupTriple8 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroupTriple6 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup2 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private BtnOrdersDisplay As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple2 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private BtnEstimateLinesDisplay As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private RibbonGroupTripleEstimateEdit As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private RibbonGroupTripleEstimates As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroupTriple7 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private RibbonGroupEstimatesHeaders As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private RibbonTabEstimates As Minetec.Components.RibbonBar.MinetecRibbonTab
    Private BtnEstimatesDisplay As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnEstimateNew As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private BtnEstimateEdit As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple5 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroupTriple4 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup4 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private minetecRibbonGroupTriple3 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroupButton3 As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupButton2 As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupButton1 As Minetec.Components.RibbonBar.MinetecRibbonGroupButton
    Private minetecRibbonGroupTriple1 As Minetec.Components.RibbonBar.MinetecRibbonGroupTriple
    Private minetecRibbonGroup1 As Minetec.Components.RibbonBar.MinetecRibbonGroup
    Private minetecManager1 As Minetec.Components.Toolkit.MinetecManager
End Class
