Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports Minetec.Business
Imports Minetec.Common
Imports Minetec.Components
Imports Minetec.Components.Toolkit
Imports Minetec.Components.Navigator
Imports Minetec.Components.RibbonBar
Imports Minetec.SmartDatasetCollection
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Injection
Imports System.Threading
Imports System.Text
Imports Minetec.SmartBuilder.UI
Imports System.Xml
Imports Minetec.Common.Services
Imports Minetec.DataAccess
Imports Minetec.DataLinks
Imports BusinessProject.Variables_Globales
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Partial Public Class FormWorkSpace
    Inherits MinetecForm
#Region "Private classes"

    ''' <summary>
    ''' Pairs one ribbon tab with the child form type it opens, the dataset collection behind that
    ''' form and the tab's command buttons. ListTabAndForm holds one instance per tab. The
    ''' tab-change handler and the timer both scan that list, in both directions: from selected tab
    ''' to form, and from active form to tab.
    ''' </summary>
    Private Class RibonTabAndTFormType
        Public FormType As Type
        Public Tab As MinetecRibbonTab
        Public SmartDatasetCollection As ISmartDatasetCollection
        Public CommandButtons As RibbonGroupButtons
        ''' <summary>
        ''' Starts False, and ActiveDesactiveButtons runs the setter only when this flag differs
        ''' from the wanted state, so the first active child always triggers a button refresh.
        ''' </summary>
        Private _EditMode As Boolean = False
        Public Sub New(ByVal tab__1 As MinetecRibbonTab, ByVal formType__2 As Type, ByVal smartDatasetCollection__3 As ISmartDatasetCollection, ByVal commandButtons__4 As RibbonGroupButtons)
            FormType = formType__2
            Tab = tab__1
            SmartDatasetCollection = smartDatasetCollection__3
            CommandButtons = commandButtons__4
        End Sub

        ''' <summary>
        ''' Drives the enabled state of the tab's buttons. Display is always enabled and New follows
        ''' the requested value. Every other button is enabled only if the collection also has a
        ''' current row.
        ''' </summary>
        Public Property EditMode() As Boolean
            Get
                Return _EditMode
            End Get
            Set(ByVal value As Boolean)
                _EditMode = value
                CommandButtons.BtnDisplay.Enabled = True
                CommandButtons.BtnNew.Enabled = _EditMode
                ' If the request is True but there is no current row, the flag falls back to
                ' False. The getter then disagrees with the active-child state, so each timer tick
                ' calls the setter again until a row becomes current. Example: setting True with
                ' no row enables New, disables Edit and Delete, and leaves EditMode False.
                If _EditMode Then
                    If SmartDatasetCollection.SmartDatasetCurrent Is Nothing Then
                        _EditMode = False

                    End If
                End If
                ' Display and New are matched by Equals and skipped, so the loop only touches the
                ' row-dependent buttons.
                For Each btn As MinetecRibbonGroupButton In CommandButtons.Buttons
                    If Not btn.Equals(CommandButtons.BtnDisplay) AndAlso Not btn.Equals(CommandButtons.BtnNew) Then
                        btn.Enabled = _EditMode
                    End If
                Next

            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds a tab's command buttons in the order given. By convention the first is Display and the
    ''' second is New; ElementAt throws if fewer than two are passed.
    ''' </summary>
    Private Class RibbonGroupButtons
        Public Buttons As New List(Of MinetecRibbonGroupButton)()
        Public BtnDisplay As MinetecRibbonGroupButton
        Public BtnNew As MinetecRibbonGroupButton
        Public Sub New(ByVal ParamArray buttons__1 As MinetecRibbonGroupButton())
            For Each btn As MinetecRibbonGroupButton In buttons__1
                ' Every button starts disabled; only Display is turned back on below, until the
                ' first EditMode assignment refreshes the rest.
                btn.Enabled = False
                Buttons.Add(btn)
            Next

            BtnDisplay = Buttons.ElementAt(0)
            BtnNew = Buttons.ElementAt(1)
            BtnDisplay.Enabled = True

        End Sub
    End Class

#End Region

    ''' <summary>
    ''' InitializeComponent must run first because the combo setup and the AddHandler calls below
    ''' use the designer-created controls.
    ''' </summary>
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()

        ' Prepare the combobox with user defined configurations
        InitCboConfigurationEstimate()

        ' Fills the order-line configuration combo the same way as the estimate one.
        InitCboConfigurationOrder()

        ' Repond aux clics dans le context menu
        AddHandler Me.minetecContextMenuItemClose.Click, AddressOf Me.minetecContextMenuItemClose_Click
        ' Each of these context menu items only selects a ribbon tab; the SelectedTabChanged
        ' handler then opens the matching child form.
        AddHandler Me.minetecContextMenuItemEstimates.Click, AddressOf Me.minetecContextMenuItemEstimates_Click
        AddHandler Me.minetecContextMenuItemOrders.Click, AddressOf Me.minetecContextMenuItemOrders_Click
        AddHandler Me.minetecContextMenuItemCustomers.Click, AddressOf Me.minetecContextMenuItemCustomers_Click
        AddHandler Me.minetecContextMenuItemUsers.Click, AddressOf Me.minetecContextMenuItemUsers_Click

        ' Cycles the colour palette on each click of the quick access button.
        AddHandler Me.RibbonQATButtonStyle.Click, AddressOf Me.RibbonQATButtonStyleClick

    End Sub

#Region " Init Combo Configuration "

    ''' <summary>
    ''' Fills the estimate-line configuration combo with the detail objects of the "EstimatesLines"
    ''' configuration, shown and keyed by their Name property. If that configuration is absent, the
    ''' combo stays empty and BtnEstimateLinesNewClick does nothing.
    ''' </summary>
    Private Sub InitCboConfigurationEstimate()
        If CommandsHelper.SmartBusinessService.SmartConfigurations.ContainsKey("EstimatesLines") Then
            Me.cboConfigurationEstimate.DisplayMember = "Name"
            Me.cboConfigurationEstimate.ValueMember = "Name"
            Dim confTmp As ISmartConfiguration = CommandsHelper.SmartBusinessService.SmartConfigurations("EstimatesLines")
            Dim smartConfDetail As ISmartConfigurationDetail
            For Each smartConfDetail In confTmp.SmartConfigurationDetails.Values
                Me.cboConfigurationEstimate.Items.Add(smartConfDetail)
                ' SelectedItem is reassigned on every pass, so the last detail enumerated ends up
                ' selected.
                Me.cboConfigurationEstimate.SelectedItem = smartConfDetail
            Next
        End If

    End Sub

    ''' <summary>
    ''' Same as InitCboConfigurationEstimate, for the "OrdersLines" configuration and the order
    ''' combo.
    ''' </summary>
    Private Sub InitCboConfigurationOrder()
        If CommandsHelper.SmartBusinessService.SmartConfigurations.ContainsKey("OrdersLines") Then
            Me.cboConfigurationOrder.DisplayMember = "Name"
            Me.cboConfigurationOrder.ValueMember = "Name"
            Dim confTmp As ISmartConfiguration = CommandsHelper.SmartBusinessService.SmartConfigurations("OrdersLines")
            Dim smartConfDetail As ISmartConfigurationDetail
            For Each smartConfDetail In confTmp.SmartConfigurationDetails.Values
                Me.cboConfigurationOrder.Items.Add(smartConfDetail)
                Me.cboConfigurationOrder.SelectedItem = smartConfDetail
            Next
        End If

    End Sub
 
#End Region

    ''' <summary>
    ''' Wait dialog shown during long operations. VB names are case-insensitive, so frmWait and
    ''' FrmWait below are this same field. The worker threads leave it to MiseAJourUi to close.
    ''' </summary>
    Private frmWait As Frm_Wait
    ' Ajoute les boutons du grap et le type de form associés avec.

    Private ListTabAndForm As New List(Of RibonTabAndTFormType)()
    ''' <summary>
    ''' Backing field for DossierReport. The getter overwrites it on every read.
    ''' </summary>
    Private _DossierReport As String
    ''' <summary>
    ''' Sector code used as the Country filter by ImportExportClient. It is set in
    ''' ImportClientClick, either from user input or from the current user's Country.
    ''' </summary>
    Public UserSecteur As String
    
    ''' <summary>
    ''' Restores the saved palette from the registry under ClassesRoot, creating the key if needed,
    ''' and sets the window title. It then registers the six tab/form pairs, opens the estimates
    ''' form and starts the polling timer. Any exception in the registry part or in
    ''' Controle_Utilisateur is swallowed, so a registry failure also skips the welcome title.
    ''' </summary>
    Private Sub FormWorkSpaceLoad(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim RegistryKey As RegistryKey
            RegistryKey = Registry.ClassesRoot.CreateSubKey("MinetecBusiness")
            ' GetValue returns the PaletteModeManager default when the value has never been saved.
            Me.minetecManager1.GlobalPaletteMode = RegistryKey.GetValue("GlobalPaletteMode", PaletteModeManager.Office2007Blue)
            RegistryKey.Close()
            Me.Controle_Utilisateur()
        Catch ex As Exception

        End Try
        ' Button order matters: Display must come first and New second, as RibbonGroupButtons
        ' assumes. The remaining buttons are treated as needing a current row.
        ListTabAndForm.Add(New RibonTabAndTFormType(RibbonTabEstimates, GetType(FormEstimates), CommandsHelper.SmartDatasetCollectionEstimates, New RibbonGroupButtons(BtnEstimatesDisplay, BtnEstimateNew, BtnEstimateEdit, BtnEstimateDelete, BtnEstimateLinesDisplay)))
        ListTabAndForm.Add(New RibonTabAndTFormType(RibbonTabOrders, GetType(FormOrders), CommandsHelper.SmartDatasetCollectionOrders, New RibbonGroupButtons(BtnOrdersDisplay, BtnOrderNew, BtnOrderEdit, BtnOrderDelete, BtnOrderLinesDisplay)))
        ListTabAndForm.Add(New RibonTabAndTFormType(RibbonTabUsers, GetType(FormUsers), CommandsHelper.SmartDatasetCollectionUsers, New RibbonGroupButtons(BtnUsersDisplay, BtnUserNew, BtnUserEdit, BtnUserDelete)))
        ListTabAndForm.Add(New RibonTabAndTFormType(RibbonTabCustomers, GetType(FormCustomers), CommandsHelper.SmartDatasetCollectionCustomers, New RibbonGroupButtons(BtnCustomersDisplay, BtnCustomerNew, BtnCustomerEdit, BtnCustomerDelete)))
        ListTabAndForm.Add(New RibonTabAndTFormType(RibbonTabEstimatesLines, GetType(FormEstimateLines), CommandsHelper.SmartDatasetCollectionEstimatesLines, New RibbonGroupButtons(BtnEstimatesLinesDisplay, BtnEstimateLinesNew, BtnEstimateLinesEdit, BtnEstimateLinesDupplicate)))
        ListTabAndForm.Add(New RibonTabAndTFormType(RibbonTabOrdersLines, GetType(FormOrderLines), CommandsHelper.SmartDatasetCollectionOrdersLines, New RibbonGroupButtons(BtnOrdersLinesDisplay, BtnOrderLinesNew, BtnOrderLinesEdit, BtnOrderLinesDelete)))


        ' Opens the estimates form before the timer starts, so the first tick syncs the ribbon tab
        ' to it.
        DisplayEstimates()
        ' Démarrage du Timer 
        timer1.Start()

    End Sub

    ''' <summary>
    ''' Stops the timer before disposing the ribbon so no tick runs against a disposed control.
    ''' Errors during shutdown are ignored.
    ''' </summary>
    Private Sub FormWorkSpaceFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            timer1.[Stop]()
            ' S'assure que la timer est vraiment arrêté...
            RibbonMain.Dispose()
        Catch
        End Try
    End Sub

#Region " Clic menu context "

    ''' <summary>
    ''' Closes the workspace, which raises FormClosing and stops the timer.
    ''' </summary>
    Private Sub minetecContextMenuItemClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.Close()
    End Sub

    Private Sub minetecContextMenuItemEstimates_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.RibbonMain.SelectedTab = Me.RibbonTabEstimates
    End Sub

    Private Sub minetecContextMenuItemOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.RibbonMain.SelectedTab = Me.RibbonTabOrders
    End Sub

    Private Sub minetecContextMenuItemCustomers_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.RibbonMain.SelectedTab = Me.RibbonTabCustomers
    End Sub

    Private Sub minetecContextMenuItemUsers_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.RibbonMain.SelectedTab = Me.RibbonTabUsers
    End Sub
#End Region

#Region " Gestion des TabSelectedChanged "

    ''' <summary>
    ''' Opens or focuses the child form registered for the newly selected tab; tabs with no pair do
    ''' nothing. The timer is paused so its tab/child sync cannot run while the form is being
    ''' created.
    ''' </summary>
    Private Sub RibbonMainSelectedTabChanged(ByVal sender As Object, ByVal e As EventArgs)
        timer1.[Stop]()
        For Each tabAndForm As RibonTabAndTFormType In Me.ListTabAndForm
            If Me.RibbonMain.SelectedTab Is tabAndForm.Tab Then
                OpenChildForm(tabAndForm.FormType)
                Exit For
            End If
        Next

        ' Démarrage du Timer 
        timer1.Start()
    End Sub

    ''' <summary>
    ''' Makes the ribbon follow the active MDI child: when a registered form type is active but its
    ''' tab is not selected, that tab is selected. The handler is detached around the assignment so
    ''' selecting the tab does not call OpenChildForm back. Only the first matching pair is handled.
    ''' </summary>
    Private Sub RibbonMainSelectedTabByActiveMdiChild()
        If Me.ActiveMdiChild Is Nothing Then
            Return
        End If
        For Each tabAndForm As RibonTabAndTFormType In Me.ListTabAndForm
            ' Vérifie s'il est différent du actuel...
            If Me.ActiveMdiChild.[GetType]() Is tabAndForm.FormType AndAlso Me.RibbonMain.SelectedTab IsNot tabAndForm.Tab Then
                RemoveHandler Me.RibbonMain.SelectedTabChanged, AddressOf Me.RibbonMainSelectedTabChanged
                Me.RibbonMain.SelectedTab = tabAndForm.Tab
                AddHandler Me.RibbonMain.SelectedTabChanged, AddressOf Me.RibbonMainSelectedTabChanged
                Return
            End If
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Moves to the next palette mode. The wrap to 0 happens only when the increment leaves the
    ''' value unchanged, that is, when the manager does not take the next number. The result is
    ''' saved as a DWORD under the same registry key read at load, and shown as a number in the
    ''' tooltip.
    ''' </summary>
    Private Sub RibbonQATButtonStyleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim value As Integer = MinetecManager1.GlobalPaletteMode
        MinetecManager1.GlobalPaletteMode += 1
        If value = MinetecManager1.GlobalPaletteMode Then
            MinetecManager1.GlobalPaletteMode = 0
        End If
        Try
            Dim RegistryKey As RegistryKey
            RegistryKey = Registry.ClassesRoot.CreateSubKey("MinetecBusiness")
            RegistryKey.SetValue("GlobalPaletteMode", MinetecManager1.GlobalPaletteMode, RegistryValueKind.DWord)

            RegistryKey.Close()
        Catch ex As Exception

        End Try
        Me.RibbonQATButtonStyle.ToolTipTitle = "Style"
        Me.RibbonQATButtonStyle.ToolTipBody = MinetecManager1.GlobalPaletteMode.ToString()

    End Sub

#Region " OnGroup RibbonTabEstimateues Clicked "

    ''' <summary>
    ''' Estimates tab handlers. Most delegate straight to CommandsHelper, which works on the current
    ''' row of the estimates collection.
    ''' </summary>
    Private Sub RibbonGroupBtnEstimatesDisplayClick(ByVal sender As Object, ByVal e As EventArgs)
        DisplayEstimates()
    End Sub

    Private Sub RibbonGroupBtnEstimateNewClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.NewEstimate()
    End Sub

    Private Sub RibbonGroupBtnEstimateEditClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.EditEstimate()
    End Sub

    ''' <summary>
    ''' Creates a revision copy of the current estimate and all of its lines. The new id is the old
    ''' id's base (the text before the last underscore) plus "_" plus a revision counter read from
    ''' and advanced in the System database. The wait form and timer are restored at the end on
    ''' every path, since no branch exits early.
    ''' </summary>
    Private Sub RibbonGroupBtnEstimateDuplicClick(ByVal sender As Object, ByVal e As EventArgs)
        Timer1.Stop()
        ' The wait form is given this form as owner; DoEvents lets it paint before the blocking
        ' work starts.
        frmWait = New Frm_Wait(Me)
        Application.DoEvents()
        Dim Sdc_Estimats As ISmartDatasetCollection
        Sdc_Estimats = CommandsHelper.SmartDatasetCollectionEstimates
        If Sdc_Estimats IsNot Nothing AndAlso Sdc_Estimats.SmartDatasetCurrent IsNot Nothing Then
            ' Original id as text, read through the collection's primary key name. It is used both
            ' to derive the base id and to find the lines to copy.
            Dim EstimateId As String = Sdc_Estimats.SmartDatasetCurrent(Sdc_Estimats.PrimaryKeyName).ToString
            Dim EstimateIdNext As String = ""

            Dim Sdt_Estimate As ISmartDataset = Sdc_Estimats.CreateNormalized
            If Sdt_Estimate IsNot Nothing Then
                Sdt_Estimate.Inject(Sdc_Estimats.SmartDatasetCurrent)
                Try
                    Dim Dba_Manager As IDataAccessManager
                    Dim Request As String

                    Dim NewCpt As Integer
                    Dim Dbq_Manager As IDbQueryManager = ServicesManager.Services.GetService(Of IDbQueryManager)()
                    Dba_Manager = ServicesManager.Services.GetService(Of IDataAccessManager)()

                    Dim result As Object

                    NewCpt = 0

                    Dim EstimateIdLink As String = EstimateId

                    ' Only a trailing revision is stripped: "DV10_2" gives base "DV10". An id with
                    ' no underscore, or one only at position 0, is used whole because point must
                    ' be above 0.
                    Dim point As Integer = EstimateId.LastIndexOf("_")
                    If point > 0 Then
                        EstimateIdLink = EstimateId.Substring(0, point)
                    End If
                    ' The counter is looked up by base id. When the query returns Nothing, NewCpt
                    ' stays 0 and no update is sent, so the new id is base + "_0".
                    Request = Dbq_Manager.GetQuery("Verifier_Presence_Compteur", EstimateIdLink)
                    result = Dba_Manager.GetDataAccess("System").ExecuteScalar(Request)


                    If Not result Is Nothing Then
                        ' Example: a stored counter of 2 gives NewCpt 3 and id "DV10_3"; the
                        ' update query is run to advance the stored counter.
                        NewCpt = Integer.Parse(result.ToString)

                        NewCpt = NewCpt + 1

                        Request = Dbq_Manager.GetQuery("Update_Compteur_Revision", EstimateIdLink)
                        result = Dba_Manager.GetDataAccess("System").ExecuteScalar(Request)

                    End If

                    EstimateIdNext = EstimateIdLink & "_" & NewCpt

                    ' Applies the new key and resets the audit columns to now and the current
                    ' user, so the copy does not keep the original's creation data.
                    Sdt_Estimate(Sdc_Estimats.PrimaryKeyName).Value = EstimateIdNext
                    Sdt_Estimate("CreatedDate").Value = Date.Now
                    Sdt_Estimate("ModifiedDate").Value = Date.Now
                    Sdt_Estimate("CreatedBy").Value = ParamsStartUp.UserName
                    Sdt_Estimate("ModifiedBy").Value = ParamsStartUp.UserName

                    ' The header is added before its lines. If copying the lines fails, the new
                    ' estimate remains with only the lines added so far.
                    Sdc_Estimats.Add(Sdt_Estimate)

                    Try


                        Dim Sdc_EstimatesLines As ISmartDatasetCollection = CommandsHelper.SmartDatasetCollectionEstimatesLines
                        ' Selects lines by the original EstimateId, quoted through
                        ' SqlStringHelper.DoubleQuotes, so lines of other revisions of the same
                        ' base are not copied.
                        Dim SecottTmp As IEnumerable(Of ISmartDataset) = Sdc_EstimatesLines.[Select]("EstimatesLines.EstimateId = " + SqlStringHelper.DoubleQuotes(EstimateId))

                        For Each row As ISmartDataset In SecottTmp
                            Dim Sdt_Estimates_Lines_Add As ISmartDataset = SmartDatasetFactory.CreateInstance(Sdc_EstimatesLines.Schema)

                            Sdt_Estimates_Lines_Add.Inject(row)
                            ' The line's link column is written through the estimates collection's
                            ' PrimaryKeyName. This relies on the lines schema using the same
                            ' column name.
                            Sdt_Estimates_Lines_Add(Sdc_Estimats.PrimaryKeyName).Value = EstimateIdNext
                            Sdt_Estimates_Lines_Add("CreatedDate").Value = Date.Now
                            Sdt_Estimates_Lines_Add("ModifiedDate").Value = Date.Now
                            Sdt_Estimates_Lines_Add("CreatedBy").Value = ParamsStartUp.UserName
                            Sdt_Estimates_Lines_Add("ModifiedBy").Value = ParamsStartUp.UserName
                            ' Each copied line gets a fresh Guid so it does not share its identity
                            ' with the source line.
                            Sdt_Estimates_Lines_Add("Guid").Value = Guid.NewGuid.ToString

                            Sdc_EstimatesLines.Add(Sdt_Estimates_Lines_Add)

                        Next row
                        ' Makes the new revision current so the estimates view moves to it.
                        Sdc_Estimats.SmartDatasetCurrent = Sdc_Estimats.[Get](EstimateIdNext)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End If
        frmWait.Close()
        Timer1.Start()
    End Sub

    Private Sub RibbonGroupBtnEstimateSupClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.DeleteEstimate()
    End Sub
    ''' <summary>
    ''' Checks that a current estimate line and a current estimate exist and share the same
    ''' EstimateId, then delegates the deletion. Despite the names, Sdt_Estimate holds the current
    ''' line and Sdt_EstimateLine holds the current estimate.
    ''' </summary>
    Private Sub deletedevisclick(ByVal sender As Object, ByVal e As EventArgs)

        Dim Sdt_Estimate As ISmartDataset = Nothing
        Sdt_Estimate = CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent
        If Sdt_Estimate Is Nothing Then
            MessageBox.Show("Aucune ligne de devis à modifier !")
            Exit Sub
        End If
        Dim Sdt_EstimateLine As ISmartDataset = CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrent
        If Sdt_EstimateLine Is Nothing Then
            MessageBox.Show("Aucun devis sélectionné !")
            Exit Sub
        End If
        ' The two values are compared as Objects with late binding, so both must hold comparable
        ' values for the check to pass.
        If Sdt_Estimate("EstimateId").Value <> Sdt_EstimateLine("EstimateId").Value Then
            MessageBox.Show("Le devis sélectionné ne correspond pas au affaire courant !")
            Exit Sub
        End If
        CommandsHelper.DeleteEstimateLine()
    End Sub

    Private Sub RibbonGroupEstimateLinesDisplayClick(ByVal sender As Object, ByVal e As EventArgs)
        DisplayEstimateLines()
    End Sub

    Public Sub BtnEstimatesLinesDisplayClick(ByVal sender As Object, ByVal e As EventArgs)
        DisplayEstimateLines()
    End Sub

    ''' <summary>
    ''' Does nothing unless a configuration is chosen in the combo. It wraps the current estimate
    ''' and hands the chosen detail's dataset names and form name to CommandsHelper to create the
    ''' line. The timer is paused around the call so its button refresh does not run while the
    ''' configuration form is open.
    ''' </summary>
    Public Sub BtnEstimateLinesNewClick(ByVal sender As Object, ByVal e As EventArgs)
        If Not cboConfigurationEstimate.SelectedItem Is Nothing Then
            Dim smartConfigurationDetail As ISmartConfigurationDetail = TryCast(cboConfigurationEstimate.SelectedItem, ISmartConfigurationDetail)
            Dim smartDatasetEstimate As ISmartDataset = CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrent
            If smartDatasetEstimate Is Nothing Then
                MessageBox.Show("Aucun devis sélectionné !")
                Exit Sub
            End If
            Timer1.Stop()
            Dim smartEstimate As ISmartEstimate = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartEstimate(smartDatasetEstimate, False)
            CommandsHelper.NewEstimateLine(smartEstimate, smartConfigurationDetail.SmartDatasetConfigurationName, smartConfigurationDetail.SmartDatasetTechnicalDataName, smartConfigurationDetail.FormName)
            Timer1.Start()
        End If
    End Sub

    ''' <summary>
    ''' After the same line/estimate consistency checks as deletedevisclick, rebuilds the
    ''' configuration and technical datasets from the line's text columns. It then opens them in the
    ''' "Frm_Nomenclature" configuration form with the timer paused.
    ''' </summary>
    Public Sub BtnEstimateLinesEditClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim Sdt_Estimate As ISmartDataset = Nothing
        Sdt_Estimate = CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent
        If Sdt_Estimate Is Nothing Then
            MessageBox.Show("Aucune ligne de devis à modifier !")
            Exit Sub
        End If
        Dim Sdt_EstimateLine As ISmartDataset = CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrent
        If Sdt_EstimateLine Is Nothing Then
            MessageBox.Show("Aucun devis sélectionné !")
            Exit Sub
        End If
        If Sdt_Estimate("EstimateId").Value <> Sdt_EstimateLine("EstimateId").Value Then
            MessageBox.Show("Le devis sélectionné ne correspond pas au affaire courant !")
            Exit Sub
        End If
        Dim sds_Configuration As ISmartDataset = BusinessHelper.CreateSmartDataSetFromText(Sdt_Estimate("ConfigurationData").ToString)
        Dim sds_TechnicalData As ISmartDataset = BusinessHelper.CreateSmartDataSetFromText(Sdt_Estimate("TechnicalData").ToString)
        Timer1.Stop()
        Dim frm As IFormBusiness = BusinessHelper.OpenFormConfiguration("Frm_Nomenclature", sds_Configuration, sds_TechnicalData, False)
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Copies the current estimate line as a new line of the same estimate and opens it for
    ''' editing. The line/estimate consistency checks run first. Errors while building the copy are
    ''' shown in a message box; any other error is reported under "Suppression".
    ''' </summary>
    Public Sub BtnEstimateLinesDupplicateClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Timer1.Stop()
            Dim Sdt_Estimate As ISmartDataset = Nothing
            Sdt_Estimate = CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent
            If Sdt_Estimate Is Nothing Then
                MessageBox.Show("Aucune ligne de devis à modifier !")
                Exit Sub
            End If
            Dim Sdt_EstimateLine As ISmartDataset = CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrent
            If Sdt_EstimateLine Is Nothing Then
                MessageBox.Show("Aucun devis sélectionné !")
                Exit Sub
            End If
            If Sdt_Estimate("EstimateId").Value <> Sdt_EstimateLine("EstimateId").Value Then
                MessageBox.Show("Le devis sélectionné ne correspond pas au affaire courant !")
                Exit Sub
            End If

            Dim Sdc_EstimateLine As ISmartDatasetCollection = CommandsHelper.SmartDatasetCollectionEstimatesLines
            Dim Sdt_EstimateLineNew As ISmartDataset = Sdc_EstimateLine.CreateNormalized
            ' The copy keeps the source line's EstimateId, which is also used to scope the line
            ' numbering below.
            Dim EstimateIdNext As String = Sdc_EstimateLine.SmartDatasetCurrent("EstimateId").ToString
            If Sdt_EstimateLineNew IsNot Nothing Then
                Sdt_EstimateLineNew.Inject(Sdt_Estimate)
                Try
                    Sdt_EstimateLineNew("Line").Value = FunctionHelper.ValInteger(Sdc_EstimateLine.GetMaxValue("Line", "EstimatesLines.EstimateId = " + SqlStringHelper.DoubleQuotes(EstimateIdNext))) + 1
                    Sdt_EstimateLineNew("CreatedDate").Value = Date.Now
                    Sdt_EstimateLineNew("ModifiedDate").Value = Date.Now
                    Sdt_EstimateLineNew("CreatedBy").Value = ParamsStartUp.UserName
                    Sdt_EstimateLineNew("ModifiedBy").Value = ParamsStartUp.UserName
                    Sdt_EstimateLineNew("Guid").Value = Guid.NewGuid.ToString
                    ' The copy is inserted through the business wrapper, then read back by its
                    ' primary key and made current before editing.
                    CommandsHelper.SmartBusinessService.CreateInstanceOfSmartEstimateLine(Sdt_EstimateLineNew, True).Add()

                    Sdc_EstimateLine.SmartDatasetCurrent = Sdc_EstimateLine.[Get](Sdt_EstimateLineNew.PrimaryKey.Value)

                    ' The edit call needs the parent estimate wrapper as well as the new line
                    ' wrapper.
                    Dim smartEstimate As ISmartEstimate = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartEstimate(Sdt_EstimateLine, False)

                    Dim smartEstimateLine As ISmartEstimateLine = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartEstimateLine(Sdt_EstimateLineNew, False)
                    CommandsHelper.EditEstimateLine(smartEstimate, smartEstimateLine)


                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        Catch ex As Exception
            BusinessHelper.Error(ex.Message, "Suppression")
        End Try
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Fills the report dataset for the current line and estimate, then generates the document into
    ''' the "Devis" folder with reportBuilder1. The Finally block restarts the timer even on the
    ''' early Return.
    ''' </summary>
    Public Sub BtnEstimateLinesConfigurationClick(ByVal sender As Object, ByVal e As EventArgs)
        Timer1.Stop()
        Try
            If Alimentation_SmartDataSet_Report() = False Then

                Return
            End If
            reportBuilder1.OutputFolderReports = DossierReport
            reportBuilder1.GenerateTemplateToOpenXml()

        Catch ex As Exception
            BusinessHelper.Error(ex.Message, "Edition")
        Finally
            Timer1.Start()
        End Try
    End Sub

    ''' <summary>
    ''' The getter always rebuilds the path as the "Devis" folder under the assemblies folder,
    ''' creating it if missing. A value given to the setter is therefore replaced on the next read.
    ''' </summary>
    Public Property DossierReport() As String
        Get
            _DossierReport = Path.Combine(ApplicationPathHelper.Assemblies, "Devis")

            If Not Directory.Exists(_DossierReport) Then
                Directory.CreateDirectory(_DossierReport)
            End If

            Return _DossierReport
        End Get

        Set(ByVal value As String)
            _DossierReport = value
        End Set

    End Property

    ''' <summary>
    ''' Same flow as BtnEstimateLinesConfigurationClick, using reportBuilder2's template.
    ''' </summary>
    Public Sub MinetecRibbonGroupButton8Click(ByVal sender As Object, ByVal e As EventArgs)
        Timer1.Stop()
        Try
            If Alimentation_SmartDataSet_Report() = False Then

                Return
            End If
            reportBuilder2.OutputFolderReports = DossierReport
            reportBuilder2.GenerateTemplateToOpenXml()

        Catch ex As Exception
            BusinessHelper.Error(ex.Message, "Edition")
        Finally
            Timer1.Start()
        End Try


    End Sub

    ''' <summary>
    ''' Loads the report dataset shared by the report buttons: nomenclature lines parsed from the
    ''' line's TechnicalData, the estimate header, the line number, the customer and the current
    ''' user. It returns False when no line or estimate is current, when they belong to different
    ''' estimates, or on any exception.
    ''' </summary>
    Public Function Alimentation_SmartDataSet_Report() As Boolean
        Dim CustomerId As String
        Try

            Dim Sdt_Estimate As ISmartDataset = Nothing
            Sdt_Estimate = CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent
            If Sdt_Estimate Is Nothing Then

                BusinessHelper.Info("Aucun devis sélectionné ...", "Recherche devis")
                Return False
            End If
            Dim Sdt_EstimateLine As ISmartDataset = CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrent
            If Sdt_EstimateLine Is Nothing Then

                BusinessHelper.Info("Aucun devis sélectionné ...", "Recherche devis")
                Return False
            End If
            If Sdt_Estimate("EstimateId").Value <> Sdt_EstimateLine("EstimateId").Value Then
                MessageBox.Show("Le devis sélectionné ne correspond pas au affaire courant !")
                Return False
            End If
            Dim Donnees_Reporting As New Sch_Report.Donnees_Reporting(SDBS_Report.SmartDataset)

            ' Clears the previous report's lines first so they do not pile up across runs.
            Donnees_Reporting.Infos_Devis.LIGNES.Childs.Clear()

            Dim TechnicalData As String
            TechnicalData = Sdt_Estimate("TechnicalData").ToString()

            Dim Sdt_TechnicalData As ISmartDataset
            Sdt_TechnicalData = BusinessHelper.CreateSmartDataSetFromText(TechnicalData)
            Dim vSch_Nomenclature As SCH_Nomenclature.Liste_Nomenclature
            vSch_Nomenclature = New SCH_Nomenclature.Liste_Nomenclature(Sdt_TechnicalData)

            Donnees_Reporting.Infos_Devis.LIGNES.Inject(vSch_Nomenclature.LIGNES)
            Donnees_Reporting.Infos_Devis.Estimates.Inject(Sdt_EstimateLine)
            ' As in the other handlers, Sdt_Estimate is the current line, so Line is the line
            ' number and Sdt_EstimateLine is the estimate header.
            Donnees_Reporting.Infos_Devis.Line = Sdt_Estimate("Line").Value

            CustomerId = Sdt_EstimateLine("CustomerId").Value
            Dim Sdt_Customer As ISmartDataset = CommandsHelper.SmartDatasetCollectionCustomers.[Get](CustomerId)

            ' A missing customer only shows a warning. The customer part is left unfilled and the
            ' function still returns True, so the report is generated.
            If Sdt_Customer Is Nothing Then

                MessageBox.Show("Le client du devis n'existe pas !Veuillez sélectionner un autre client.")
            Else
                Donnees_Reporting.Infos_Devis.Customers.Inject(Sdt_Customer.Root)
            End If
            ' The user section takes the current row of the users collection, not necessarily the
            ' logged-in user.
            Donnees_Reporting.Infos_Devis.Users.Inject(CommandsHelper.SmartDatasetCollectionUsers.SmartDatasetCurrent)

            Return True
        Catch ex As Exception
            BusinessHelper.Error(ex.Message, "Recheche des infos du devis")
        End Try
        Return False
    End Function


    Public Sub BtnEstimateLinesTechnicalDataClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.DisplayEstimateTechnicalData()

    End Sub

#End Region

#Region " OnGroup RibbonTabOrders Clicked "

    ''' <summary>
    ''' Orders tab handlers, delegating to CommandsHelper or the Display methods.
    ''' </summary>
    Private Sub RibbonGroupBtnOrdersDisplayClick(ByVal sender As Object, ByVal e As EventArgs)
        DisplayOrders()
    End Sub

    ''' <summary>
    ''' The New button on the orders tab runs the download-and-import of Import_Devis rather than
    ''' creating a single order.
    ''' </summary>
    Private Sub RibbonGroupBtnOrderNewClick(ByVal sender As Object, ByVal e As EventArgs)
        Import_Devis()
    End Sub

    Private Sub RibbonGroupBtnOrderEditClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.EditOrder()

    End Sub

    Private Sub RibbonGroupBtnOrderDeleteClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.DeleteOrder()


    End Sub

    Private Sub BtnOrderLinesDisplayClick(ByVal sender As Object, ByVal e As EventArgs)
        DisplayOrderLines()
    End Sub

#End Region

#Region " OnGroup RibbonTabOrdersLines Clicked "

    Public Sub BtnOrdersLinesDisplayClick(ByVal sender As Object, ByVal e As EventArgs)
        DisplayOrderLines()

    End Sub

    ''' <summary>
    ''' Same as BtnEstimateLinesNewClick for orders, except the timer is not paused around the call.
    ''' </summary>
    Public Sub BtnOrderLinesNewClick(ByVal sender As Object, ByVal e As EventArgs)
        If Not cboConfigurationOrder.SelectedItem Is Nothing Then
            Dim smartConfigurationDetail As ISmartConfigurationDetail = TryCast(cboConfigurationOrder.SelectedItem, ISmartConfigurationDetail)
            Dim smartDatasetOrder As ISmartDataset = CommandsHelper.SmartDatasetCollectionOrders.SmartDatasetCurrent
            If smartDatasetOrder Is Nothing Then
                MessageBox.Show("Aucune commande sélectionnée !")
                Exit Sub
            End If
            Dim smartOrder As ISmartOrder = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartOrder(smartDatasetOrder, False)
            CommandsHelper.NewOrderLine(smartOrder, smartConfigurationDetail.SmartDatasetConfigurationName, smartConfigurationDetail.SmartDatasetTechnicalDataName, smartConfigurationDetail.FormName)
        End If
    End Sub

    ''' <summary>
    ''' Requires both a current order and a current order line, then wraps each and opens the line
    ''' for editing.
    ''' </summary>
    Public Sub BtnOrderLinesEditClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim Sdt_Order As ISmartDataset = CommandsHelper.SmartDatasetCollectionOrders.SmartDatasetCurrent
        If Sdt_Order Is Nothing Then
            MessageBox.Show("Aucune commande sélectionnée !")
            Exit Sub
        End If
        Dim smartOrder As ISmartOrder = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartOrder(Sdt_Order, False)
        Dim Sdt_OrderLine As ISmartDataset = Nothing
        Sdt_OrderLine = CommandsHelper.SmartDatasetCollectionOrdersLines.SmartDatasetCurrent
        If Sdt_OrderLine Is Nothing Then
            MessageBox.Show("Aucune ligne de commande à modifier !")
            Exit Sub
        End If
        Dim smartOrderLine As ISmartOrderLine = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartOrderLine(Sdt_OrderLine, False)
        CommandsHelper.EditOrderLine(smartOrder, smartOrderLine)
    End Sub

    Public Sub BtnOrderLinesDeleteClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.DeleteOrderLine()
    End Sub

    Public Sub BtnOrderLinesConfigurationClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.DisplayOrderConfiguration()

    End Sub

    Public Sub BtnOrderLinesTechnicalDataClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.DisplayOrderTechnicalData()

    End Sub
#End Region

#Region " OnGroup RibbonTabCustomers Clicked "

    ''' <summary>
    ''' Customers tab handlers, all delegating to CommandsHelper or DisplayCustomers.
    ''' </summary>
    Private Sub BtnCustomerDisplayClick(ByVal sender As Object, ByVal e As EventArgs)
        DisplayCustomers()
    End Sub


    Private Sub BtnCustomerNewClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.NewCustomer()
    End Sub

    Private Sub BtnCustomerEditClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.EditCustomer()

    End Sub

    Private Sub BtnCustomerDeleteClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.DeleteCustomer()

    End Sub
    'MENU IMPORT

    Public BoutonImport As String
    ''' <summary>
    ''' Chooses a sector and rebuilds the customer base from the "CustomersB" rows of that sector.
    ''' The tag "ImportClient2" always asks for a sector. Otherwise the user's Country is used, and
    ''' only "00" (a whole region) prompts. An empty answer, which is also what InputBox returns on
    ''' Cancel, aborts. The import runs on the UI thread.
    ''' </summary>
    Public Sub ImportClientClick(ByVal sender As Object, ByVal e As EventArgs)

        ' The tag is read through late binding, so the sender must expose a Tag property.
        BoutonImport = sender.tag


        If BoutonImport = "ImportClient2" Then
            UserSecteur = InputBox("Choisissez le numéro du secteur dont vous désirez importer les clients.", "Saisissez un Secteur (2 chiffres)")
            If UserSecteur = "" Then
                Exit Sub
            End If
        Else

            'Récupération du secteur de l'utilisateur
            UserSecteur = CommandsHelper.SmartUser.Country
            If UserSecteur = "00" Then
                UserSecteur = InputBox("Votre secteur correspond à l'intégralité d'une région. Veuillez préciser un numéro de secteur afin de ne pas surcharger votre base clients.", "Saisissez un Secteur (2 chiffres)")
                If UserSecteur = "" Then
                    Exit Sub
                End If
            End If

        End If
        ' MiseAJourUi acts only when passed True, so this call leaves the UI unchanged.
        Me.MiseAJourUi(False)
        FrmWait = New Frm_Wait(Me)
        ' Closes the first MDI child whose Name equals FormCustomers.Name, so that screen is
        ' reopened with fresh data when MiseAJourUi(True) runs.
        Dim node As System.Collections.IEnumerator = Me.MdiChildren.GetEnumerator

        While node.MoveNext

            If CType(node.Current, Form).Name = FormCustomers.Name Then
                CType(node.Current, Form).Close()
                Exit While
            End If
        End While

        ImportExportClient()

        FrmWait.Close()
    End Sub

    ''' <summary>
    ''' Exports the chosen sector's "CustomersB" rows to XML files in the Data folder, renaming the
    ''' table to "Customers" in the text, and zips them. It then calls ImportClientVersBase to load
    ''' that zip back, so the rows land in the Customers collection. It returns Object because no
    ''' type is declared, and the value is always True.
    ''' </summary>
    Private Function ImportExportClient()

        Dim MyPath As String
        MyPath = Path.Combine(Environment.CurrentDirectory, "Data")

        If Not Directory.Exists(MyPath) Then
            Directory.CreateDirectory(MyPath)
        End If


        Dim myCollections() As ISmartDatasetCollection
        ' A one-element array lets the loop below mirror ManagerExportXmlFile.
        ReDim myCollections(0)
        myCollections(0) = CommandsHelper.SmartDatasetCollectionManager.Get("CustomersB")

        Dim myCollection As ISmartDatasetCollection
        Dim cpt As Integer
        Dim mysmartDatasetEnumerable As IEnumerable(Of ISmartDataset)
        For Each myCollection In myCollections
            If BoutonImport = "ImportClient2" Then
                mysmartDatasetEnumerable = myCollection.Select("CustomersB.Country= " + SqlStringHelper.DoubleQuotes(UserSecteur))
            Else
                mysmartDatasetEnumerable = myCollection.Select("CustomersB.Country= " + SqlStringHelper.DoubleQuotes(UserSecteur))
            End If

            ' Empty selections are skipped. cpt restarts per collection, so file numbering starts
            ' at 1.
            If Enumerable.Any(mysmartDatasetEnumerable) Then
                cpt = 0
                Dim mysmartDataset As ISmartDataset
                For Each mysmartDataset In mysmartDatasetEnumerable
                    Try
                        Dim document As New XmlDocument()

                        document.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?><Document></Document>")

                        SmartDatasetXmlDocumentSerializer.Serialize(document, Nothing, mysmartDataset, "", False)
                        cpt = cpt + 1
                        ' Example: the third row becomes "Customers_3_" plus the CreateFileName
                        ' suffix plus ".xml". The "Customers" prefix is what
                        ' myParserFileToCollection later maps to the Customers collection.
                        Dim FileName As String = CreateFileName("Customers_" + cpt.ToString) & ".xml"
                        document.Save(Path.Combine(MyPath, FileName))

                      
                        Dim contenu As String = System.IO.File.ReadAllText(Path.Combine(MyPath, FileName))

                        Dim outputSync As String = contenu

                        If Not String.IsNullOrEmpty(contenu) Then

                            ' A plain, case-sensitive replace of every occurrence in the XML text,
                            ' data values included, so the file fits the Customers schema on
                            ' reload.
                            outputSync = outputSync.Replace("CustomersB", "Customers")


                        End If
                        ' Rewritten as UTF-8 to match the declaration written by LoadXml.
                        System.IO.File.WriteAllText(Path.Combine(MyPath, FileName), outputSync, System.Text.Encoding.UTF8)

                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                Next

            End If
        Next
        ' Zipping deletes the XML files, so the Data folder keeps only the package for
        ' ImportClientVersBase.
        CompressionZip(MyPath)

        ImportClientVersBase()
        Return True

    End Function

    ''' <summary>
    ''' Case-insensitive regex replace that returns the input untouched when it is null, empty or
    ''' has no match. With the default empty pattern every position matches: "ab" with "-" gives
    ''' "-a-b-".
    ''' </summary>
    Public Function ReplaceText(ByVal input As String, ByVal Replacement As String, Optional ByVal pattern As String = "") As String
        Dim str As String
        str = input
        If Not String.IsNullOrEmpty(input) Then
            Dim rgx As New Regex(pattern, RegexOptions.IgnoreCase)
            If rgx.Match(input).Success Then

                str = rgx.Replace(input, Replacement)
            End If
        End If
        Return str
    End Function

    'Importe les clients d'un secteur spécifique ou le secteur de l'utilisateur

    Private Sub ImportClientVersBase()
        ' The package name matches what CompressionZip builds with CreateFileName("PackageZip").
        ' If it is missing, the user is told and the UI is restored through Invoke.
        Dim myFileZip As String
        myFileZip = Environment.CurrentDirectory + "\Data\PackageZip_" + CommandsHelper.SmartUser.Password + ".zip"

        If IO.File.Exists(myFileZip) = False Then
            MessageBox.Show("Le fichier " + myFileZip + " n'existe pas !")
            Me.Invoke(New MiseAJourUiDelegate(AddressOf Me.MiseAJourUi), True)
            Exit Sub

        End If
        Dim myFolder As String
        myFolder = System.IO.Path.GetDirectoryName(myFileZip)
        ' Extraction goes into the Data folder itself, so every *.xml there is processed, not only
        ' those from this package.
        Me.DeCompressionZip(myFileZip)
        Dim mySchemaType As String
        Dim ListeFile As String()
        Dim mysmartDataset As ISmartDataset
        Dim myCollection As ISmartDatasetCollection
        ListeFile = System.IO.Directory.GetFiles(myFolder, "*.xml")
        For Each mySchemaType In ListeFile

            ' The file name prefix picks the target collection. Files with an unknown prefix are
            ' neither loaded nor deleted.
            myCollection = myParserFileToCollection(mySchemaType)
            If Not myCollection Is Nothing Then
                mysmartDataset = SmartDatasetXmlSerializer.Load(mySchemaType, myCollection.Schema)
                Try
                    ' Each row is first updated; on any exception from Update it is added instead,
                    ' so both new and existing rows are written.
                    myCollection.Update(mysmartDataset)
                Catch ex As Exception
                    myCollection.Add(mysmartDataset)
                End Try

                ' GetFiles returns full paths, and Path.Combine returns a rooted second argument
                ' unchanged, so this deletes the processed file itself.
                System.IO.File.Delete(Path.Combine(myFolder, mySchemaType))
            End If
        Next
        ' Removes the package once all files are handled; DeCompressionZip keeps it for this step.
        System.IO.File.Delete(Environment.CurrentDirectory + "\Data\PackageZip_" + CommandsHelper.SmartUser.Password + ".zip")

    End Sub

#End Region

#Region " OnGroup RibbonTabUsers Clicked "

    ''' <summary>
    ''' Users tab handlers, delegating to DisplayUsers or CommandsHelper.
    ''' </summary>
    Private Sub BtnUsersDisplayClick(ByVal sender As Object, ByVal e As EventArgs)
        DisplayUsers()

    End Sub

    Private Sub BtnUserNewClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.NewUser()


    End Sub

    Private Sub BtnUserEditClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.EditUser()


    End Sub

    Private Sub BtnUserDeleteClick(ByVal sender As Object, ByVal e As EventArgs)
        CommandsHelper.DeleteUser()

    End Sub

#End Region

#Region " Creation des forms "

    ''' <summary>
    ''' Each Display method opens or focuses a child form by type name, resolved through
    ''' BusinessHelper.GetTypeForm.
    ''' </summary>
    Public Sub DisplayEstimates()
        Me.OpenChildForm("FormEstimates")

    End Sub

    Public Sub DisplayEstimateLines()
        Me.OpenChildForm("FormEstimateLines")

    End Sub

    Public Sub DisplayOrders()
        Me.OpenChildForm("FormOrders")

    End Sub

    Public Sub DisplayOrderLines()
        Me.OpenChildForm("FormOrderLines")
    End Sub

    Public Sub DisplayCustomers()
        Me.OpenChildForm("FormCustomers")

    End Sub

    Public Sub DisplayUsers()
        Me.OpenChildForm("FormUsers")

    End Sub

    ' Recherche le form de grille type
    Private Function ChildFormExist(ByVal formName As String) As Form
        ' Resolves the name to a type, then searches the open children by that type.
        Dim formType As Type = BusinessHelper.GetTypeForm(formName)

        Return ChildFormExist(formType)

    End Function
    ''' <summary>
    ''' Returns the first MDI child whose runtime type is exactly formType, or Nothing. Derived
    ''' types do not match, because the types are compared with Is.
    ''' </summary>
    Private Function ChildFormExist(ByVal formType As Type) As Form
        For Each fm As Form In Me.MdiChildren
            If fm.[GetType]() Is formType Then
                Return fm

            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs on every tick. For the selected tab's pair it sets edit mode to whether any MDI child
    ''' is active, but only when that differs from the stored flag. After an update it copies the
    ''' Edit button's state to extra buttons outside the group, and on the users tab it enables New
    ''' and Delete only for the administrator level, overriding the setter.
    ''' </summary>
    Private Sub ActiveDesactiveButtons()
        For Each tabAndForm As RibonTabAndTFormType In Me.ListTabAndForm
            If Me.RibbonMain.SelectedTab Is tabAndForm.Tab Then
                Dim isEditMode As Boolean = Not (Me.ActiveMdiChild Is Nothing)
                If tabAndForm.EditMode <> isEditMode Then
                    tabAndForm.EditMode = isEditMode
                    If tabAndForm.Tab Is Me.RibbonTabEstimatesLines Then
                        Me.BtnEstimateLinesConfiguration.Enabled = Me.BtnEstimateLinesEdit.Enabled
                        Me.BtnEstimateLinesTechnicalData.Enabled = Me.BtnEstimateLinesEdit.Enabled
                        Me.BoutonEditionDevisRemise.Enabled = Me.BtnEstimateLinesEdit.Enabled


                    ElseIf tabAndForm.Tab Is Me.RibbonTabOrdersLines Then
                        Me.BtnOrderLinesConfiguration.Enabled = Me.BtnOrderLinesEdit.Enabled
                        Me.BtnOrderLinesTechnicalData.Enabled = Me.BtnOrderLinesEdit.Enabled

                    ElseIf tabAndForm.Tab Is Me.RibbonTabUsers Then
                        If Variables_Globales.InfoUtilisateur.Niveau_Utilisateur <> Variables_Globales.ENiveau_Utilisateur.Administrateur Then
                            Me.BtnUserNew.Enabled = False
                            Me.BtnUserDelete.Enabled = False
                        Else
                            Me.BtnUserNew.Enabled = True
                            Me.BtnUserDelete.Enabled = True
                        End If
                    End If
                End If
                Exit For
            End If
        Next
    End Sub
    ' Recherche et ouverture des children form
    Private Sub OpenChildForm(ByVal formName As String)
        ' Resolves the type from its name and delegates to the Type overload.
        Dim formType As Type = BusinessHelper.GetTypeForm(formName)

        Me.OpenChildForm(formType)
    End Sub
    ''' <summary>
    ''' Reuses an open child of the given type, bringing it forward only if it is not already
    ''' active. Otherwise it creates one through its parameterless constructor, attaches it to this
    ''' MDI parent, shows it and maximizes it. A creation failure is shown to the user and leaves no
    ''' child open.
    ''' </summary>
    Private Sub OpenChildForm(ByVal formType As Type)
        Dim fm As Form = Nothing
        fm = Me.ChildFormExist(formType)

        If fm Is Nothing Then
            Try
                fm = DirectCast(Activator.CreateInstance(formType), Form)
                fm.MdiParent = Me
                fm.Show()
                fm.WindowState = FormWindowState.Maximized
            Catch exception As Exception
                MessageBox.Show("Imposible d'ouvrir le formulaire " + formType.Name + " !" + vbLf + exception.Message)

            End Try
            Return
        End If
        If Me.ActiveMdiChild IsNot fm Then
            fm.BringToFront()

        End If

    End Sub
#End Region

#Region " Timer "

    ''' <summary>
    ''' Polling loop linking ribbon and MDI children: syncs the tab to the active child, then
    ''' refreshes button states. The timer is stopped during the work so a slow pass cannot overlap
    ''' the next tick. The status bar then shows the current date and time.
    ''' </summary>
    Private Sub Timer1Tick(ByVal sender As Object, ByVal e As EventArgs)
        timer1.[Stop]()
        ' S'assure que la timer est vraiment arrêté...
        Me.RibbonMainSelectedTabByActiveMdiChild()
        Me.ActiveDesactiveButtons()
        ' Démarrage du Timer 
        timer1.Start()
        Me.toolStripStatusLabel2.Text = Date.Now.ToShortDateString + " " + Date.Now.ToShortTimeString

    End Sub

#End Region

#Region "Securité"
    ''' <summary>
    ''' Appends a welcome text with the first and last names from InfoUtilisateur to the window
    ''' title. It runs once, from the Load handler.
    ''' </summary>
    Public Sub Controle_Utilisateur()




        Dim SmartUser As ISmartDataset = CommandsHelper.SmartDatasetCollectionUsers.[Get](BusinessHelper.IdLogin)
        If Variables_Globales.InfoUtilisateur.Genre_Utilisateur = "001" Then

            Me.Text = Me.Text + " / Bienvenue " + Variables_Globales.InfoUtilisateur.Prenom_Utilisateur + " " + Variables_Globales.InfoUtilisateur.Nom_Utilisateur
        Else
            Me.Text = Me.Text + " / Bienvenue " + Variables_Globales.InfoUtilisateur.Prenom_Utilisateur + " " + Variables_Globales.InfoUtilisateur.Nom_Utilisateur

        End If


    End Sub

#End Region


#Region "FTP"


#Region "GetRequest"
    ''' <summary>
    ''' Downloads the fixed package "/RESEAU/PackageZip_PRIXTF.zip" over FTP in binary mode, with
    ''' the server and credentials from settings, into Data\PackageZip_PRIXTF.zip. Exceptions
    ''' propagate to ManagerImportXmlFile, which reports them. FileMode.Create overwrites an older
    ''' copy but needs the Data folder to exist.
    ''' </summary>
    Sub Telecharger_via_FTP()

        Dim FtpWebRequest As System.Net.FtpWebRequest
        Dim lien As String

        Dim myFolder As String = Environment.CurrentDirectory + "\Data\PackageZip_PRIXTF.zip"

        Dim path As String = "/RESEAU/PackageZip_PRIXTF.zip"
        Dim url As String = "ftp://" + My.Settings.FtpServer
        Dim user As String = My.Settings.FtpUser
        Dim pass As String = My.Settings.FtpPassword

        lien = CStr(url) + CStr(path)
        FtpWebRequest = DirectCast(WebRequest.Create(lien), FtpWebRequest)
        FtpWebRequest.Credentials = New NetworkCredential(user, pass)
        FtpWebRequest.KeepAlive = False
        FtpWebRequest.UseBinary = True
        FtpWebRequest.Method = "RETR"

        Using response As FtpWebResponse = DirectCast(FtpWebRequest.GetResponse(), FtpWebResponse)
            Using Stream As System.IO.Stream = response.GetResponseStream()
                Using fs As New FileStream(myFolder, FileMode.Create)
                    Dim buff As Byte() = New Byte(2047) {}
                    Dim s As Integer = 0
                    ' Copies in 2048-byte chunks until Read returns 0. The last pass writes zero
                    ' bytes, which changes nothing.
                    Do
                        s = Stream.Read(buff, 0, buff.Length)
                        fs.Write(buff, 0, s)
                    Loop While s <> 0
                    Stream.Close()
                    fs.Flush()
                    fs.Close()
                End Using
                Stream.Close()
            End Using
            response.Close()
        End Using

    End Sub
#End Region

#Region "PutRequest"
    ''' <summary>
    ''' Uploads this user's package from the Data folder to "/RESEAU/". An existing remote copy is
    ''' first renamed with a timestamp, for example "PackageZip_" plus the suffix plus "20240101
    ''' 0930.old" at the root. Any error in that step aborts and keeps the local zip. After an
    ''' upload attempt the local zip is deleted whether the upload succeeded or not.
    ''' </summary>
    Sub Upload_via_FTP()

        Dim myFileZip As String = CreateFileName("PackageZip") & ".zip"
        Dim url As String = "/RESEAU/" + myFileZip
        Dim ftpserver As String = My.Settings.FtpServer
        Dim user As String = My.Settings.FtpUser
        Dim pass As String = My.Settings.FtpPassword

        Dim ftp As New FTPclient(ftpserver, user, pass)
        Dim localFile As String = Path.Combine(Environment.CurrentDirectory + "\Data", myFileZip)

        Try
            If ftp.FtpFileExists(url) Then
                Dim newNameFTP As String = "/" + Path.GetFileNameWithoutExtension(myFileZip) + Now.ToString("yyyyMMdd HHmm") + ".old"
                ftp.FtpRename(url, newNameFTP)
                ftp.FtpDelete(url)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        Try
            ftp.Upload(localFile, url)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        System.IO.File.Delete(localFile)
    End Sub
#End Region

    ''' <summary>
    ''' Starts the export on a background thread so the wait form stays responsive. IsBackground
    ''' keeps the thread from holding the process open on exit.
    ''' </summary>
    Sub Rapatrier_Devis()

        MiseAJourUi(False)
        FrmWait = New Frm_Wait(Me)

        Dim th As New Threading.Thread(AddressOf ManagerExportXmlFile)
        th.IsBackground = True
        th.Start()

    End Sub

    ''' <summary>
    ''' Same pattern as Rapatrier_Devis, running the FTP download and import on a background thread.
    ''' </summary>
    Sub Import_Devis()
        MiseAJourUi(False)
        FrmWait = New Frm_Wait(Me)

        Dim th As New Threading.Thread(AddressOf ManagerImportXmlFile)
        th.IsBackground = True
        th.Start()


    End Sub

    ''' <summary>
    ''' Closes the wait form and opens the customers form when Finish is True. Worker threads reach
    ''' it through Invoke, because controls must be touched on the UI thread.
    ''' </summary>
    Private Sub MiseAJourUi(ByVal Finish As Boolean)
        If Finish = True Then
            If Not FrmWait Is Nothing Then
                FrmWait.Close()
                OpenChildForm(FormCustomers.Name)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It writes every row of the five business collections to its own
    ''' XML file, zips the Data folder and uploads the package. It then asks the UI thread to close
    ''' the wait form.
    ''' </summary>
    Private Function ManagerExportXmlFile() As Boolean

        Dim MyPath As String
        MyPath = Path.Combine(Environment.CurrentDirectory, "Data")

        If Not Directory.Exists(MyPath) Then
            Directory.CreateDirectory(MyPath)
        End If

        Dim myCollections(4) As ISmartDatasetCollection

        myCollections(0) = CommandsHelper.SmartDatasetCollectionEstimates
        myCollections(1) = CommandsHelper.SmartDatasetCollectionEstimatesLines
        myCollections(2) = CommandsHelper.SmartDatasetCollectionOrders
        myCollections(3) = CommandsHelper.SmartDatasetCollectionOrdersLines
        myCollections(4) = CommandsHelper.SmartDatasetCollectionCustomers
        Dim myCollection As ISmartDatasetCollection
        Dim cpt As Integer
        Dim mysmartDatasetEnumerable As IEnumerable(Of ISmartDataset)

        For Each myCollection In myCollections

            ' An empty filter is passed so that the whole collection is selected.
            mysmartDatasetEnumerable = myCollection.[Select]("")

            If Enumerable.Any(mysmartDatasetEnumerable) Then
                cpt = 0
                Dim mysmartDataset As ISmartDataset
                For Each mysmartDataset In mysmartDatasetEnumerable
                    Dim document As New XmlDocument()

                    document.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?><Document></Document>")

                    SmartDatasetXmlDocumentSerializer.Serialize(document, Nothing, mysmartDataset, "", False)
                    cpt = cpt + 1
                    ' The collection's Name becomes the file prefix, for example "Estimates_12_"
                    ' plus the suffix plus ".xml". The import maps files back by this prefix, so
                    ' these names must match the strings in myParserFileToCollection.
                    Dim FileName As String = CreateFileName(myCollection.Name + "_" + cpt.ToString) & ".xml"
                    document.Save(Path.Combine(MyPath, FileName))


                Next

            End If
        Next
        CompressionZip(MyPath)
        Upload_via_FTP()

        Me.Invoke(New MiseAJourUiDelegate(AddressOf Me.MiseAJourUi), True)

        Return True

    End Function
    ''' <summary>
    ''' Zips every file in the folder into "PackageZip_" plus the per-user suffix plus ".zip",
    ''' deleting the sources once they are zipped.
    ''' </summary>
    Private Sub CompressionZip(ByVal _myPath As String)


        Dim myMinetecZip As New MinetecZip(_myPath)

        myMinetecZip.ZipName = CreateFileName("PackageZip") & ".zip"

        myMinetecZip.DeleteFileAfterZip = True

        myMinetecZip.CompressFiles()

    End Sub
    
    ''' <summary>
    ''' Extracts the archive beside itself. The zip is kept because the callers delete it themselves
    ''' after processing.
    ''' </summary>
    Private Sub DeCompressionZip(ByVal _myFileZip As String)

        Dim myMinetecZip As New MinetecZip()
        myMinetecZip.ZipName = Path.GetFileName(_myFileZip)
        myMinetecZip.ZipPath = Path.GetDirectoryName(_myFileZip)
        myMinetecZip.DeleteFileAfterZip = False

        myMinetecZip.DeCompressFiles()
    End Sub
   
    ''' <summary>
    ''' Maps an XML file to its target collection by the text before the first underscore of the
    ''' file name, compared upper-cased. Example: "EstimatesLines_3_x.xml" gives "ESTIMATESLINES",
    ''' not "ESTIMATES", because the whole prefix is compared. A name with no underscore makes
    ''' IndexOf return -1 and Substring throw; unknown prefixes return Nothing.
    ''' </summary>
    Function myParserFileToCollection(ByVal myFile As String) As ISmartDatasetCollection
        Dim myNameSchema As String
        myNameSchema = Path.GetFileName(myFile)
        Dim myColectionName As String
        myColectionName = myNameSchema.Substring(0, myNameSchema.IndexOf("_")).ToUpper

        If myColectionName = "Customers".ToUpper Then
            Return CommandsHelper.SmartDatasetCollectionCustomers
        End If

        If myColectionName = "Estimates".ToUpper Then
            Return CommandsHelper.SmartDatasetCollectionEstimates
        End If
        If myColectionName = "EstimatesLines".ToUpper Then
            Return CommandsHelper.SmartDatasetCollectionEstimatesLines
        End If
        If myColectionName = "Orders".ToUpper Then
            Return CommandsHelper.SmartDatasetCollectionOrders
        End If
        If myColectionName = "OrdersLines".ToUpper Then
            Return CommandsHelper.SmartDatasetCollectionOrdersLines
        End If

        If myColectionName = "PRIX".ToUpper Then
            Return CommandsHelper.SmartDatasetCollectionManager.Get("PRIX")
        End If

        If myColectionName = "CustomersB".ToUpper Then
            Return CommandsHelper.SmartDatasetCollectionManager.Get("CustomersB")
        End If


        Return Nothing

    End Function

    ''' <summary>
    ''' Appends "_" and the current user's Password value to the base name, for example "PackageZip"
    ''' becomes "PackageZip_" plus that value. It returns Object, since no type is declared.
    ''' </summary>
    Private Function CreateFileName(ByVal myBaseFile As String)

        Return (myBaseFile + "_") + CommandsHelper.SmartUser.Password

    End Function

    ''' <summary>
    ''' Runs on the worker thread. It downloads the shared package, extracts it into Data and loads
    ''' each recognised XML file into its collection, adding a row when Update fails. It then
    ''' deletes the files and the zip. Every exit path restores the UI through Invoke.
    ''' </summary>
    Private Function ManagerImportXmlFile() As Boolean

        Try
            Telecharger_via_FTP()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Me.Invoke(New MiseAJourUiDelegate(AddressOf Me.MiseAJourUi), True)
            Return False
        End Try
        Dim myFileZip As String
        myFileZip = Environment.CurrentDirectory + "\Data\PackageZip_PRIXTF.zip"

        If File.Exists(myFileZip) = False Then
            MessageBox.Show("Le fichier " + myFileZip + " n'existe pas !")
            Me.Invoke(New MiseAJourUiDelegate(AddressOf Me.MiseAJourUi), True)
            Return False
        End If
        Dim myFolder As String
        myFolder = System.IO.Path.GetDirectoryName(myFileZip)
        Me.DeCompressionZip(myFileZip)
        Dim mySchemaType As String
        Dim ListeFile As String()
        Dim mySmartDatasetCollection As ISmartDatasetCollection
        Dim mysmartDataset As ISmartDataset
        ' Every *.xml in the Data folder is picked up, including files left by earlier runs.
        ListeFile = System.IO.Directory.GetFiles(myFolder, "*.xml")
        For Each mySchemaType In ListeFile

            mySmartDatasetCollection = Me.myParserFileToCollection(mySchemaType)
            If Not mySmartDatasetCollection Is Nothing Then
                mysmartDataset = SmartDatasetXmlSerializer.Load(mySchemaType, mySmartDatasetCollection.Schema)
                Try
                    mySmartDatasetCollection.Update(mysmartDataset)
                Catch ex As Exception
                    mySmartDatasetCollection.Add(mysmartDataset)
                End Try

                System.IO.File.Delete(Path.Combine(myFolder, mySchemaType))
            End If
        Next
        System.IO.File.Delete(Environment.CurrentDirectory + "\Data\PackageZip_PRIXTF.zip")
        Me.Invoke(New MiseAJourUiDelegate(AddressOf Me.MiseAJourUi), True)
        Return True

    End Function

    ''' <summary>
    ''' Opens the configuration dialog modally; the Using block disposes it on close.
    ''' </summary>
    Public Sub MinetecRibbonGroupButton4Click(ByVal sender As Object, ByVal e As EventArgs)
        Using ChargeConf As New Frm_Config()


            ChargeConf.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Ribbon shortcut to the FTP download-and-import.
    ''' </summary>
    Public Sub MinetecRibbonGroupButton6Click(ByVal sender As Object, ByVal e As EventArgs)

        Import_Devis()

    End Sub

    ''' <summary>
    ''' Ribbon shortcut to the export-and-upload.
    ''' </summary>
    Public Sub MinetecRibbonGroupButton5Click(ByVal sender As Object, ByVal e As EventArgs)

        Rapatrier_Devis()
    End Sub
 
#End Region

    ''' <summary>
    ''' Same report flow as BtnEstimateLinesConfigurationClick, using reportBuilder3's template.
    ''' </summary>
    Public Sub EditionpoidsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Timer1.Stop()
        Try
            If Alimentation_SmartDataSet_Report() = False Then

                Return
            End If
            reportBuilder3.OutputFolderReports = DossierReport
            reportBuilder3.GenerateTemplateToOpenXml()

        Catch ex As Exception
            BusinessHelper.Error(ex.Message, "Edition")
        Finally
            Timer1.Start()
        End Try


    End Sub

    ''' <summary>
    ''' Same report flow, using reportBuilder4's template.
    ''' </summary>
    Public Sub EditionmargeClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Timer1.Stop()
        Try
            If Alimentation_SmartDataSet_Report() = False Then

                Return
            End If
            reportBuilder4.OutputFolderReports = DossierReport
            reportBuilder4.GenerateTemplateToOpenXml()

        Catch ex As Exception
            BusinessHelper.Error(ex.Message, "Edition")
        Finally
            Timer1.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Matches MiseAJourUi so that worker threads can marshal the call to the UI thread with
    ''' Invoke.
    ''' </summary>
    Public Delegate Sub MiseAJourUiDelegate(ByVal Finish As Boolean)

End Class
