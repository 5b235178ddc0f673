' Shows a dialog that receives configuration and technical-data datasets from its caller and binds
' them to binding sources when it loads. On OK, it copies the binding sources' datasets, including
' the pieces dataset, into the public properties, sets ValidationOk and closes with
' DialogResult.OK. If ParamsStartUp.AutoValidation is set, the first activation triggers OK
' automatically. The export functions read those properties, so they only see data after OK has
' run. Each export obtains a technical data manager from ServicesManager, creates the pieces
' assembly and then the technical-data assembly, and returns False with a message box at the first
' step that fails.
Imports System.Windows.Forms
Imports System

Imports Minetec.TechnicalData
Imports Minetec.Common
Imports Minetec.Common.Services
Imports Minetec.SmartDataset

Partial Public Class Frm_Config
    Inherits Minetec.Components.Toolkit.MinetecForm
    Implements IFormBusiness
    #Region "variables"
	
    Private _IsNew As Boolean = False

    ''' <summary>
    ''' Set only in BtnOkClick, so it stays False when the form is cancelled or closed any other
    ''' way, letting the caller tell a confirmed dialog from an abandoned one.
    ''' </summary>
    Private _ValidationOk As Boolean = False
    Private _SmartDatasetConfiguration As ISmartDataset = Nothing
    Private _SmartDatasetTechnicalData As ISmartDataset = Nothing
    ''' <summary>
    ''' The constructor does not fill this; BtnOkClick copies it from the pieces binding source.
    ''' </summary>
    Private _SmartDatasetPieces As ISmartDataset = Nothing
    ''' <summary>
    ''' Counts activations so the auto-validation in FormActivated runs on the first activation
    ''' only.
    ''' </summary>
    Private Pass As Integer = 0
    #End Region

    #Region "constructeurs"
	
    Public Sub New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The datasets are only stored here; FormLoad attaches them to the binding sources.
    ''' </summary>
    Public Sub New(smartDatasetConfiguration As ISmartDataset, smartDatasetTechnicalData As ISmartDataset, IsNew As Boolean)
        InitializeComponent()
        _IsNew = IsNew
        _SmartDatasetConfiguration = smartDatasetConfiguration
        _SmartDatasetTechnicalData = smartDatasetTechnicalData
    End Sub
    #End Region

    #Region "propriétés"
    Public ReadOnly Property ValidationOk As Boolean Implements IFormBusiness.ValidationOk
        Get
            Return _ValidationOk
        End Get
    End Property
    Public Property SmartDatasetConfiguration As ISmartDataset Implements IFormBusiness.SmartDatasetConfiguration
        Get
            Return _SmartDatasetConfiguration
        End Get
        Set
            _SmartDatasetConfiguration = value
        End Set
    End Property

    Public Property SmartDatasetTechnicalData As ISmartDataset Implements IFormBusiness.SmartDatasetTechnicalData
        Get
            Return _SmartDatasetTechnicalData
        End Get
        Set
            _SmartDatasetTechnicalData = value
        End Set
    End Property

    Public Property SmartDatasetPieces As ISmartDataset
        Get
            Return _SmartDatasetPieces
        End Get
        Set
            _SmartDatasetPieces = value
        End Set
    End Property


    #End Region

    #Region "evenements"
    Private Sub FormLoad(sender As Object, e As EventArgs)


        ' When the caller passed Nothing, as with the parameterless constructor, the binding
        ' source's existing dataset is left in place.
        If _SmartDatasetConfiguration IsNot Nothing Then
            smartDataSetBindingSourceConfiguration.SmartDataset = _SmartDatasetConfiguration
        End If
        If _SmartDatasetTechnicalData IsNot Nothing Then
            smartDataSetBindingSourceTechnicalData.SmartDataset = _SmartDatasetTechnicalData
        End If




    End Sub

    Public Sub FormActivated(sender As Object, e As EventArgs)

        ' Activated fires whenever the form regains focus, so without this guard auto-validation
        ' would retry on every activation; Pass becomes 1 after the first one.
        If Pass = 0 Then

            Pass = Pass + 1
            If ParamsStartUp.AutoValidation Then
                ' Passes Nothing as the EventArgs, which BtnOkClick does not read.
                BtnOkClick(sender, Nothing)

            End If
        End If

    End Sub

    ''' <summary>
    ''' The output properties are read from the binding sources, which hold the datasets given to
    ''' the constructor.
    ''' </summary>
    Private Sub BtnOkClick(sender As Object, e As EventArgs)
        ' on set les variables de sortie
        SmartDatasetConfiguration = smartDataSetBindingSourceConfiguration.SmartDataset
        SmartDatasetTechnicalData = smartDataSetBindingSourceTechnicalData.SmartDataset
        SmartDatasetPieces = smartDataSetBindingSourcePieces.SmartDataset
        If SmartDatasetConfiguration IsNot Nothing AndAlso SmartDatasetTechnicalData IsNot Nothing Then

        End If

        ' Setting DialogResult before Close makes ShowDialog return OK to the caller.
        Me.DialogResult = DialogResult.OK
        _ValidationOk = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Walks the technical-data tree depth-first through Childs, passing sd_Config unchanged to
    ''' every level; recursion stops on a Nothing node or configuration.
    ''' </summary>
    Sub CalculDonneesTechnique(sd_Config As ISmartDataset, Sd_DT As ISmartDataset)

        If (Sd_DT Is Nothing Or sd_Config Is Nothing) Then
            Exit Sub
        End If

        Select Case Sd_DT.Name
            Case ""

        End Select


        For Each sd As ISmartDataset In Sd_DT.Childs
            CalculDonneesTechnique(sd_Config, sd)
        Next

    End Sub
    ''' <summary>
    ''' Walks the pieces tree depth-first through Childs, stopping at a Nothing node.
    ''' </summary>
    Sub CalculPieces(sd_Pieces As ISmartDataset)

        If (sd_Pieces Is Nothing) Then
            Exit Sub
        End If

        Select Case sd_Pieces.Name
            Case ""

        End Select


        For Each sd As ISmartDataset In sd_Pieces.Childs
            CalculPieces(sd)
        Next

    End Sub


#End Region

#Region "méthodes"

    ''' <summary>
    ''' Steps run in order: service lookup, null check, ErpExist check, PathXML and FileNumber set
    ''' before Init, pieces assembly, technical-data assembly, then OrderId and the two writes. Each
    ''' failing step shows a message and returns False, so later steps are skipped.
    ''' </summary>
    Public Function ExportToDIVALTO() As Boolean
        Dim _Services As ITechnicalDataManager = ServicesManager.Services.GetService(Of ITechnicalDataManager)()
        Dim _designManagerDivalto As ITechnicalDataDivalto = Nothing

        _designManagerDivalto = _Services.DivaltoErp("DA_DIVALTO")

        If (_designManagerDivalto Is Nothing) Then
            MessageBox.Show("Service de données technique non disponible")
            Return False
        End If

        If _designManagerDivalto.ErpExist <> True Then
            MessageBox.Show("ERP non disponnible !")
            Return False
        End If

        _designManagerDivalto.PathXML = BusinessHelper.GetValueConfig("Path_DT")
        _designManagerDivalto.FileNumber = ParamsStartUp.FileNumber
        _designManagerDivalto.Init()

        Try
            If (SmartDatasetPieces IsNot Nothing) Then
                ' Only TechnicalDataManagerException is caught here; any other exception from
                ' AssemblyCreate reaches the caller.
                _designManagerDivalto.AssemblyCreate(SmartDatasetPieces)
            End If

        Catch tdex As TechnicalDataManagerException
            MessageBox.Show(tdex.Cause, tdex.FailedAction)
            Return False
        End Try

        Try
            If (SmartDatasetTechnicalData IsNot Nothing) Then
                _designManagerDivalto.AssemblyCreate(SmartDatasetTechnicalData)
            End If
        Catch tdex As TechnicalDataManagerException
            MessageBox.Show(tdex.Cause, tdex.FailedAction)
            Return False
        End Try


        Try
            ' The estimate id wins when present: EstimateId "E1" gives OrderId "E1", and an empty
            ' EstimateId falls back to ParamsStartUp.OrderId.
            _designManagerDivalto.OrderId = IIf(Not String.IsNullOrEmpty(ParamsStartUp.EstimateId), ParamsStartUp.EstimateId, ParamsStartUp.OrderId)
            ' enregistrement
            _designManagerDivalto.WriteXML_P()
            ' WriteXML_P runs before WriteXML_N; an exception from either, or from the OrderId
            ' assignment, is caught by the general handler below and returns False.
            _designManagerDivalto.WriteXML_N()
        Catch ex As Exception
            MessageBox.Show("Service de données technique non disponible" + vbLf + ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Same checks and assembly order as ExportToDIVALTO, but there is no XML path, file number,
    ''' order id or write step; the function returns True once both AssemblyCreate calls succeed.
    ''' </summary>
    Public Function ExportToCEGID() As Boolean

        Dim _Services As ITechnicalDataManager = ServicesManager.Services.GetService(Of ITechnicalDataManager)()
        Dim _dataBases As ITechnicalData = Nothing

        _dataBases = _Services.CegidErp("DA_CEGID")

        If (_dataBases Is Nothing) Then
            MessageBox.Show("Service de données technique non disponible")
            Return False
        End If

        If (_dataBases.ErpExist <> True) Then
            MessageBox.Show("ERP non disponnible !")
            Return False
        End If

        _dataBases.Init()
        Try
            If (SmartDatasetPieces IsNot Nothing) Then
                _dataBases.AssemblyCreate(SmartDatasetPieces)
            End If
        Catch tdex As TechnicalDataManagerException
            MessageBox.Show(tdex.Cause, tdex.FailedAction)
            Return False
        End Try

        Try
            If (SmartDatasetTechnicalData IsNot Nothing) Then
                _dataBases.AssemblyCreate(SmartDatasetTechnicalData)
            End If
        Catch tdex As TechnicalDataManagerException
            MessageBox.Show(tdex.Cause, tdex.FailedAction)
            Return False
        End Try


        Return True
    End Function

    Private Sub BtnCancelClick(sender As Object, e As EventArgs)
        ' Cancel leaves _ValidationOk False and does not touch the output properties.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the folder browser at the path already in textBox1. The box is cleared after the
    ''' dialog closes and then refilled with SelectedPath, so it ends up empty only when
    ''' SelectedPath is empty.
    ''' </summary>
    Sub Button1Click(sender As Object, e As EventArgs)

        Dim choice As New FolderBrowserDialog

        If textBox1.Text <> "" Then
            choice.SelectedPath = textBox1.Text
        End If

        ' The dialog result is ignored. On cancel, SelectedPath keeps the seeded value, so
        ' textBox1 gets its previous text back.
        choice.ShowDialog()

        textBox1.Text = ""

        If choice.SelectedPath <> "" Then
            textBox1.Text = choice.SelectedPath
        End If
        choice.Dispose()
    End Sub

#End Region

End Class
