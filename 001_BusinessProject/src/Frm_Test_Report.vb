' A dialog that lets the user review configuration and technical-data datasets and then send them
' to an ERP. The constructor stores the datasets, FormLoad binds them to the form's binding
' sources, and BtnOkClick copies the bound datasets, including the pieces dataset, back into the
' public properties. The export functions and Button1Click work from those properties, so they
' only see data after it has been copied back. On first activation, the dialog can validate itself
' automatically when ParamsStartUp.AutoValidation is set.
Imports Minetec.Components
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Injection
Imports Minetec.Common
Imports Minetec.Services
Imports Minetec.SmartDataset.Xml
Imports Minetec.TechnicalData
Imports Minetec.Common.Properties

''' <summary>
''' Description de Frm_Test_Report.
''' </summary>
Public Partial Class Frm_Test_Report
    Inherits Form
    Implements IFormBusiness

    Private _IsNew As Boolean = False
    ''' <summary>
    ''' Becomes True only in BtnOkClick, so a cancelled or unvalidated dialog reports False.
    ''' </summary>
    Private _ValidationOk As Boolean = False

    Public ReadOnly Property ValidationOk() As Boolean Implements IFormBusiness.ValidationOk
        Get
            Return _ValidationOk
        End Get
    End Property

    Private _SmartDatasetConfiguration As ISmartDataset = Nothing
    ''' <summary>
    ''' Holds the configuration dataset. BtnOkClick and Button1Click overwrite it with the binding
    ''' source's dataset.
    ''' </summary>
    Public Property SmartDatasetConfiguration() As ISmartDataset Implements IFormBusiness.SmartDatasetConfiguration
        Get
            Return _SmartDatasetConfiguration
        End Get
        Set(ByVal value As ISmartDataset)
            _SmartDatasetConfiguration = value
        End Set
    End Property

Private _SmartDatasetTechnicalData As ISmartDataset = Nothing
Public Property SmartDatasetTechnicalData() As ISmartDataset Implements IFormBusiness.SmartDatasetTechnicalData
    Get
        Return _SmartDatasetTechnicalData
    End Get
    Set(ByVal value As ISmartDataset)
        _SmartDatasetTechnicalData = value
    End Set
End Property

Private _SmartDatasetPieces As ISmartDataset = Nothing
''' <summary>
''' The constructors never set this property. It stays Nothing until BtnOkClick or Button1Click
''' reads it from the pieces binding source, and both export functions skip it while it is Nothing.
''' </summary>
Public Property SmartDatasetPieces() As ISmartDataset
    Get
        Return _SmartDatasetPieces
    End Get
    Set(ByVal value As ISmartDataset)
        _SmartDatasetPieces = value
    End Set
End Property

''' <summary>
''' With this constructor both dataset fields stay Nothing, so FormLoad leaves the binding sources
''' as they are.
''' </summary>
Public Sub New()
        '
        ' Requis pour la prise en charge du Concepteur Windows Forms
        '
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Constructeur pour la saisie de données.
    ''' </summary>
    ''' <param name="smartDatasetConfiguration">Dataset de configuration.</param>
    ''' <param name="smartDatasetTechnicalData">Dataset de données techniques</param>
    ''' <param name="IsNew">Flag de création.</param>
Public Sub New(ByVal smartDatasetConfiguration As ISmartDataset, ByVal smartDatasetTechnicalData As ISmartDataset, ByVal IsNew As Boolean)
        '
        ' Requis pour la prise en charge du Concepteur Windows Forms
        '
        InitializeComponent()

    Me._IsNew = IsNew

        ' The datasets are only kept here. They are not bound until FormLoad runs.
        Me._SmartDatasetConfiguration = smartDatasetConfiguration
        Me._SmartDatasetTechnicalData = smartDatasetTechnicalData

    End Sub
''' <summary>
''' Chargement de la forme.
''' </summary>
''' <param name="sender">Utilisé pour indiquer la source de l'événement.</param>
''' <param name="e">Paramètre de l'événement.</param>
Private Sub FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ' The Nothing checks keep whatever dataset the binding source already holds when no dataset
    ' was passed in.
    If Me._SmartDatasetConfiguration IsNot Nothing Then
        Me.smartDataSetBindingSourceConfiguration.SmartDataset = Me._SmartDatasetConfiguration
    End If

    If Me._SmartDatasetTechnicalData IsNot Nothing Then
        Me.smartDataSetBindingSourceTechnicalData.SmartDataset = Me._SmartDatasetTechnicalData
    End If

End Sub

''' <summary>
''' Counts activations so the auto-validation check below runs on the first Activated event only,
''' not each time the form regains focus.
''' </summary>
Private Pass As Integer = 0
Public Sub FormActivated(ByVal sender As System.Object, ByVal e As System.EventArgs)
    If Pass = 0 Then
        Pass = Pass + 1

        ' Calls BtnOkClick directly, which closes the dialog with OK without user input.
        If ParamsStartUp.AutoValidation Then
            Me.BtnOkClick(sender, Nothing)
        End If
    End If


End Sub
''' <summary>
''' Validation de la saisie.
''' </summary>
''' <param name="sender">Utilisé pour indiquer la source de l'événement.</param>
''' <param name="e">Paramètre de l'événement.</param>
Private Sub BtnOkClick(ByVal sender As Object, ByVal e As EventArgs)
    ' Reads from the binding sources rather than the fields, so the properties pick up what is
    ' currently bound. This is also the only point where SmartDatasetPieces gets filled before an
    ' export.
    Me.SmartDatasetConfiguration = Me.smartDataSetBindingSourceConfiguration.SmartDataset
    Me.SmartDatasetTechnicalData = Me.smartDataSetBindingSourceTechnicalData.SmartDataset
    Me.SmartDatasetPieces = Me.smartDataSetBindingSourcePieces.SmartDataset

    ' DialogResult is set before Close so a caller using ShowDialog receives OK.
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me._ValidationOk = True

    Me.Close()

End Sub

''' <summary>
''' Calcul des données technique.
''' </summary>
''' <param name="sd_Config">Dataet des données de configuration.</param>
''' <param name="Sd_DT">Dataset des données technique.</param>
Public Sub CalculDonneesTechnique(ByVal sd_Config As ISmartDataset, ByVal Sd_DT As ISmartDataset)

    ' Returns when either dataset is Nothing. The Or operator evaluates both checks.
    If Sd_DT Is Nothing Or sd_Config Is Nothing Then
        Return
    End If

    Dim node As String = Sd_DT.Name
    Select Case node
        Case ""
        Case Else
            Exit Select
    End Select

    ' Recurses depth-first through every child, passing the same configuration dataset down. The
    ' recursion stops at nodes with no children.
    For Each element As ISmartDataset In Sd_DT.Childs
        CalculDonneesTechnique(sd_Config, element)
    Next
End Sub


''' <summary>
''' Calcul des informations sur les pièces à décomposer.
''' </summary>
''' <param name="sd_Pieces">Dataset des datas de la pièces à décomposer</param>
Public Sub CalculPieces(ByVal sd_Pieces As ISmartDataset)

    If sd_Pieces Is Nothing Then
        Return
    End If

    Dim node As String = sd_Pieces.Name
    Select Case node
        Case ""


        Case Else
            Exit Select
    End Select

    ' Visits every child dataset depth-first and stops at leaves.
    For Each element As ISmartDataset In sd_Pieces.Childs
        CalculPieces(element)
    Next
End Sub

    ''' <summary>
''' Création des données techniques.
''' </summary>
Public Function ExportToDIVALTO() As Boolean
    ' Obtains the technical-data manager from the service registry, then the Divalto accessor
    ' keyed by "DA_DIVALTO".
    Dim service_D As ITechnicalDataManager = Minetec.Common.Services.ServicesManager.Services.GetService(Of ITechnicalDataManager)()
    Dim technicaldata_D As ITechnicalDataDivalto = Nothing
    technicaldata_D = service_D.DivaltoErp("DA_DIVALTO")
    If technicaldata_D Is Nothing Then
        MessageBox.Show("Service de données technique non disponible")
        Return False
    End If
    ' The Then branch is empty, so execution continues only when ErpExist is True. Otherwise the
    ' user sees a message and the function returns False.
    If technicaldata_D.ErpExist Then

    Else
        MessageBox.Show("ERP non disponnible !")
        Return False
    End If
    ' The XML path comes from the "Path_DT" configuration value and the file number from the
    ' startup parameters. Both are assigned before Init is called.
    technicaldata_D.PathXML = BusinessHelper.GetValueConfig("Path_DT")
    technicaldata_D.FileNumber = Minetec.Common.ParamsStartUp.FileNumber

    technicaldata_D.Init()

         ' The pieces assembly is created before the technical-data assembly. A
         ' TechnicalDataManagerException shows its Cause with FailedAction as the caption and
         ' returns False, so no later step runs. Other exception types are not caught here.
         Try
             If Not Me.SmartDatasetPieces Is Nothing Then
                 technicaldata_D.AssemblyCreate(SmartDatasetPieces)
            End If

        Catch te As Minetec.TechnicalData.TechnicalDataManagerException
            MessageBox.Show(te.Cause, te.FailedAction)
            Return False
        End Try


         Try
        If Not Me.SmartDatasetTechnicalData Is Nothing Then
            technicaldata_D.AssemblyCreate(SmartDatasetTechnicalData)
        End If

        Catch te As Minetec.TechnicalData.TechnicalDataManagerException
            MessageBox.Show(te.Cause, te.FailedAction)
            Return False
        End Try
    Try
        ' The estimate id is preferred. For example, an empty EstimateId makes the order id be
        ' used instead. IIf evaluates both arguments and returns an Object.
        technicaldata_D.OrderId = IIf(Not String.IsNullOrEmpty(Minetec.Common.ParamsStartUp.EstimateId), Minetec.Common.ParamsStartUp.EstimateId, Minetec.Common.ParamsStartUp.OrderId)
        ' Writes the P file and then the N file. Any exception in these steps is shown together
        ' with its message and makes the function return False.
        technicaldata_D.WriteXML_P()
        ' Ecriture du fichier de données techniques
        technicaldata_D.WriteXML_N()
        ' Ecriture du fichier de données techniques

    Catch ex As Exception
        MessageBox.Show("Service de données technique non disponible" & vbLf & ex.Message)
        Return False
    End Try
    ' Returning True here means no step above reported a failure.
    Return True
End Function


''' <summary>
''' Création des données techniques.
''' </summary>
Public Function ExportToCEGID() As Boolean
    ' Same sequence as ExportToDIVALTO but through the "DA_CEGID" accessor. It sets no path, file
    ' number or order id and writes no XML files.
    Dim service_D As ITechnicalDataManager = Minetec.Common.Services.ServicesManager.Services.GetService(Of ITechnicalDataManager)()
    Dim technicaldata_D As ITechnicalData = Nothing
    technicaldata_D = service_D.CegidErp("DA_CEGID")
    If technicaldata_D Is Nothing Then
        MessageBox.Show("Service de données technique non disponible")
        Return False
    End If
    If technicaldata_D.ErpExist Then

    Else
        MessageBox.Show("ERP non disponnible !")
        Return False
    End If

    technicaldata_D.Init()

    Try
        If Not Me.SmartDatasetPieces Is Nothing Then
            technicaldata_D.AssemblyCreate(SmartDatasetPieces)

        End If
    Catch te As Minetec.TechnicalData.TechnicalDataManagerException
        MessageBox.Show(te.Cause, te.FailedAction)
        Return False
    End Try


    Try
        If Not Me.SmartDatasetTechnicalData Is Nothing Then
            technicaldata_D.AssemblyCreate(SmartDatasetTechnicalData)

        End If
    Catch te As Minetec.TechnicalData.TechnicalDataManagerException
        MessageBox.Show(te.Cause, te.FailedAction)
        Return False
    End Try

    Return True
End Function


''' <summary>
''' Action du bouton ABANDON.
''' </summary>
''' <param name="sender">Utilisé pour indiquer la source de l'événement.</param>
''' <param name="e">Paramètre de l'événement.</param>
Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        ' _ValidationOk is left False, so the caller sees both Cancel and a failed validation.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

''' <summary>
''' First refreshes the three properties from the binding sources. It then injects the current
''' estimate's root under //Infos_Devis/Estimates in the pieces dataset.
''' </summary>
Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
    Try
        Me.SmartDatasetConfiguration = Me.smartDataSetBindingSourceConfiguration.SmartDataset
        Me.SmartDatasetTechnicalData = Me.smartDataSetBindingSourceTechnicalData.SmartDataset
        Me.SmartDatasetPieces = Me.smartDataSetBindingSourcePieces.SmartDataset


        Dim smartDatasetEstimate As ISmartDataset = CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrent()
        SmartDatasetPieces.Root.Find("//Infos_Devis/Estimates").Inject(smartDatasetEstimate.Root)


        Dim smartDatasetEstimateLines As ISmartDataset = CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent()
        ' The current estimate line's "TechnicalData" value is text that is parsed into a new
        ' dataset. Its //LIGNES node is then injected under //Infos_Devis/LIGNES.
        Dim sd As ISmartDataset = BusinessHelper.CreateSmartDataSetFromText(smartDatasetEstimateLines("TechnicalData").ToString)

        SmartDatasetPieces.Root.Find("//Infos_Devis/LIGNES").Inject(sd.Root.Find("//LIGNES"))
    Catch ex As System.Exception
        MessageBox.Show(ex.Message)
    End Try

End Sub
End Class
