' Starts the Windows Forms application by parsing the command line and then choosing which form to
' open. When the ERP id is "PGI", it first runs either a validation ("R") or a line duplication
' ("D") driven by the command line. The duplication rewrites shared ParamsStartUp state, so it
' must finish before the form choice reads EstimateId, OrderId and OperationMode. InfoUtilisateur
' reads user fields from one shared dataset and falls back to empty values while none is set. The
' namespaces hold typed wrappers over smart datasets, plus a helper that resets a dataset to
' defaults or refills it from its data-link parent row.
Imports Minetec.Common
Imports Minetec.Windows
Imports Minetec.ObjectModel
Imports Minetec.Data
Imports Minetec.Business
Imports Minetec.Common.Services
Imports System.IO
Friend NotInheritable Class Program

    ''' <summary>
    ''' Private, so the class only serves its shared Main and is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Point d'entrée principal de l'application.
    ''' </summary>
    <STAThread()> _
    Friend Shared Sub Main(ByVal args() As String)
        ' Both calls must run before any window is created, because
        ' SetCompatibleTextRenderingDefault throws once one exists; nothing that may create a form
        ' can move above them.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' Constantes
#Region "Paramétrage commun"
        ' Set before the command line is parsed or any service is fetched, so every later call
        ' reads the folder of the running executable.
        ApplicationPathHelper.Assemblies = System.IO.Path.GetDirectoryName(Application.ExecutablePath)

#End Region

        'Analyse de la ligne de commande
        ParamsStartUp.ParseCommandLine()
        ' Traces the short date, the short time, " : " and the raw command line as one line.
        BusinessHelper.TraceMessage(DateTime.Now.ToShortDateString + " " + DateTime.Now.ToShortTimeString + " : " + ParamsStartUp.CommandLine)

        ' Default form, opened at the end unless a FormName argument or a configured main
        ' presenter replaces it.
        Dim FormName As String = "FormWorkSpace"
        'Lancement du formulaire principal
        Dim ssp As ISmartBusinessService
        ' Fetched outside the ERP branch because its MainPresenter decides later whether a login
        ' form comes first.
        ssp = ServicesManager.Services.GetService(Of ISmartBusinessService)()
        ' Only this ERP id runs validation or duplication; any other id goes straight to the form
        ' choice. Any exception inside is shown with its stack trace and ends Main.
        If ParamsStartUp.ErpId = "PGI" Then
            Try
                ' Modes other than "R" and "D" do nothing here and fall through to the form
                ' choice.
                Select Case ParamsStartUp.OperationMode
                    Case "R"
                        Try
                            ' The estimate id wins: when both ids are set, only the estimate is
                            ' validated.
                            If Not String.IsNullOrEmpty(ParamsStartUp.EstimateId) Then
                                CommandsHelper.UpdateValidationEstimatePGIByCommandsLine()
                            Else
                                CommandsHelper.UpdateValidationOrderPGIByCommandsLine()
                            End If


                        Catch ex As Exception
                            ' A failed validation is shown as a plain message and, like a success,
                            ' ends Main below without opening any form.
                            MessageBox.Show(ex.Message)
                        End Try
                        Exit Sub
                    Case "D"
                        ' Different source and target ERP lines copy into another document. Equal
                        ' lines let the single NaturePiece choose between estimate lines and order
                        ' lines.
                        If ParamsStartUp.LineErpC <> ParamsStartUp.LineErpCC Then
                            'Si les souches sont égales et que les natures de pièces sont différentes
                            Dim natureCibleHorsSouche As Boolean = False
                            ' The flag is True only when both the souche and the nature differ.
                            ' Same souche with natures DE and CC gives False, different souches
                            ' with DE and CC give True, and equal natures keep False whatever the
                            ' souches.
                            If (ParamsStartUp.SoucheC = ParamsStartUp.SoucheCC) AndAlso (ParamsStartUp.NaturePieceC <> ParamsStartUp.NaturePieceCC) Then
                                natureCibleHorsSouche = False
                            ElseIf (ParamsStartUp.SoucheC <> ParamsStartUp.SoucheCC) AndAlso (ParamsStartUp.NaturePieceC <> ParamsStartUp.NaturePieceCC) Then
                                natureCibleHorsSouche = True
                            End If
                            CommandsHelper.DuplicateEstimateLines(ParamsStartUp.NumberBPP, ParamsStartUp.LineNumber, ParamsStartUp.NumberBPPTarget, ParamsStartUp.LineTargetNumber, natureCibleHorsSouche)

                        Else


                            ' Natures other than "DE" and "CC" duplicate nothing here and are
                            ' rejected by the Select below.
                            If ParamsStartUp.NaturePiece = "DE" Then
                                CommandsHelper.DuplicateEstimateLines(ParamsStartUp.NumberBPP, ParamsStartUp.LineNumber, ParamsStartUp.NumberBPPTarget, ParamsStartUp.LineTargetNumber, False)
                            ElseIf ParamsStartUp.NaturePiece = "CC" Then
                                CommandsHelper.DuplicateOrderLines(ParamsStartUp.NumberBPP, ParamsStartUp.LineNumber, ParamsStartUp.NumberBPPTarget, ParamsStartUp.LineTargetNumber, False)
                            End If


                        End If
                        ' Clears both ids and switches to mode "M". When a FormName argument is
                        ' present, the form choice then opens the duplication target for editing
                        ' instead of the source.
                        ParamsStartUp.EstimateId = ""
                        ParamsStartUp.OrderId = ""
                        ParamsStartUp.OperationMode = "M"
                        Select Case ParamsStartUp.NaturePiece
                            Case "DE"
                                ParamsStartUp.IsEstimateEdit = True
                                ' With NumberBPPTarget 1250 and LineTargetNumber 3, EstimateId
                                ' becomes "1250" and LineNumber becomes 3.
                                ParamsStartUp.EstimateId = ParamsStartUp.NumberBPPTarget.ToString
                                ParamsStartUp.LineNumber = ParamsStartUp.LineTargetNumber
                            Case "CC"
                                ParamsStartUp.IsOrderEdit = True
                                ParamsStartUp.OrderId = ParamsStartUp.NumberBPPTarget.ToString
                                ParamsStartUp.LineNumber = ParamsStartUp.LineTargetNumber
                            Case Else
                                ' Without a "DE" or "CC" nature the target cannot be opened, so
                                ' the user is told the field is required and Main ends; any
                                ' duplication already run above is not undone.
                                BusinessHelper.Error("Attention, l'appel du configurateur par " + ParamsStartUp.ErpId + " doit se faire impérativement avec le champs GL_NATUREPIECEG !", "Erreur")
                                Exit Sub
                        End Select


                End Select
            Catch ex As Exception
                BusinessHelper.Error(ex.Message + vbLf + ex.StackTrace, "Erreur")
                Exit Sub
            End Try
        End If

        ' With a FormName argument, an estimate or order id opens that document through an edit
        ' command, checked in that order. FormName is blanked so the final OpenForm call is
        ' skipped; only without either id is the named form opened.
        If Not String.IsNullOrEmpty(ParamsStartUp.FormName) Then
            FormName = ""
            If Not String.IsNullOrEmpty(ParamsStartUp.EstimateId) Then
                CommandsHelper.EditEstimateByCommandLine()
            ElseIf Not String.IsNullOrEmpty(ParamsStartUp.OrderId) Then
                CommandsHelper.EditOrderByCommandLine()
            Else
                FormName = ParamsStartUp.FormName
            End If
        Else
            'Si formulaire principal n'est pas vide
            If Not String.IsNullOrEmpty(ssp.MainPresenter) Then
                FormName = ""
                If BusinessHelper.OpenForm("FrmLogin") = DialogResult.OK Then FormName = ssp.MainPresenter
            End If
        End If

        ' Empty only after an edit command ran or a login was not confirmed.
        If Not String.IsNullOrEmpty(FormName) Then BusinessHelper.OpenForm(FormName)

    End Sub
End Class
''' <summary>
''' Module members need no qualification, so InfoUtilisateur and ENiveau_Utilisateur are usable
''' throughout the project as globals.
''' </summary>
Public Module Variables_Globales
    ''' <summary>
    ''' Variables globales si les variables fonctionnel et les labels ne sont spécifique au client
    ''' </summary>
    ''' <remarks></remarks>
    Public Class InfoUtilisateur
        ''' <summary>
        ''' Read on demand by every property below, so replacing it changes all of them at once.
        ''' While it is Nothing, they return empty strings or Utilisateur.
        ''' </summary>
        Public Shared SdUser As Minetec.SmartDataset.ISmartDataset = Nothing
        Public Shared ReadOnly Property Nom_Utilisateur() As String
            Get
                If Not SdUser Is Nothing Then
                    Return SdUser("LastName").Value
                End If
                Return ""
            End Get
        End Property

        Public Shared ReadOnly Property Niveau_Utilisateur() As ENiveau_Utilisateur
            Get
                If Not SdUser Is Nothing Then
                    ' The stored type id is converted to the enum, so 2 reads as Commercial; only
                    ' 0 to 3 have names.
                    Return SdUser("UserTypeId").Value
                End If
                Return ENiveau_Utilisateur.Utilisateur
            End Get
        End Property

        Public Shared ReadOnly Property Prenom_Utilisateur() As String
            Get
                If Not SdUser Is Nothing Then
                    Return SdUser("FirstName").Value
                End If
                Return ""
            End Get
        End Property
        Public Shared ReadOnly Property Matricule() As String
            Get
                If Not SdUser Is Nothing Then
                    Return SdUser("Password").Value
                End If
                Return ""
            End Get
        End Property
        Public Shared ReadOnly Property Genre_Utilisateur() As String
            Get
                If Not SdUser Is Nothing Then
                    Return SdUser("Title").Value
                End If
                Return ""
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Niveaux utilisateurs disponibles
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ENiveau_Utilisateur
        ''' <summary>
        ''' These numbers must match the UserTypeId values read by Niveau_Utilisateur; renumbering
        ''' would change how stored users are classified.
        ''' </summary>
        Utilisateur = 0
        Administrateur = 1
        Commercial = 2
        Direction = 3
    End Enum


End Module

#Region "Selection Client pour Devis"
Namespace Sch_Choix_Client_Pour_Devis
    Public NotInheritable Class Helper
    End Class
    ''' <summary>
    ''' Typed view over a smart dataset, reading its "SchemaPathName" field and its "Data" child.
    ''' The empty constructor lets CreateWrapSmartDataset build it and attach the dataset later
    ''' through Instance.
    ''' </summary>
    Public NotInheritable Class Document
        Inherits Minetec.SmartDataset.WrapSmartDataset
        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub
        ''' <summary>
        ''' The query is deferred, so wrappers are built as the result is enumerated, and each new
        ''' enumeration builds fresh ones over the same datasets.
        ''' </summary>
        Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Document)
            Return From smartDataset In smartDatasets Select CreateInstance(smartDataset)
        End Function
        Public Property SchemaPathName() As String
            Get
                ' A field holding Nothing converts to Nothing, not to an empty string.
                Return CType(Me.Fields("SchemaPathName").Value, String)
            End Get
            Set(ByVal value As String)
                Me.Fields("SchemaPathName").Value = value
            End Set
        End Property
        ''' <summary>
        ''' Index 0 is this instance. Any other index reads the sibling named by position under the
        ''' parent, e.g. 2 reads "Document[2]", wrapped in a new Document as At does.
        ''' </summary>
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Document
            Get
                If index = 0 Then Return Me
                Return New Document(Me.Parent.Childs(String.Format("Document[{0}]", index)))
            End Get
        End Property
        ''' <summary>
        ''' Propriété retournant le un smart dataset titre
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Data() As Data
            Get
                ' Builds a new wrapper on each read, so two reads return distinct objects over the
                ' same child.
                Return New Data(Me.Childs("Data"))
            End Get
        End Property
        Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Document
            Return New Document(smartDataset)
        End Function
        ''' <summary>
        ''' Same lookup as the default indexer, for callers that prefer a named method.
        ''' </summary>
        Public Overloads Function At(ByVal index As Integer) As Document
            If index = 0 Then Return Me
            Return New Document(Me.Parent.Childs(String.Format("Document[{0}]", index)))
        End Function
    End Class
    Public NotInheritable Class Data
        Inherits Minetec.SmartDataset.WrapSmartDataset
        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub
        Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Data)
            Return From smartDataset In smartDatasets Select CreateInstance(smartDataset)
        End Function
        ''' <summary>
        ''' Index 0 returns this wrapper without touching Parent; index 1 reads the sibling
        ''' "Data[1]" under the parent.
        ''' </summary>
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Data
            Get
                If index = 0 Then Return Me
                Return New Data(Me.Parent.Childs(String.Format("Data[{0}]", index)))
            End Get
        End Property
        ''' <summary>
        ''' Propriété retournant le un smart dataset client
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Client() As Client
            Get
                ' Wraps the "Client" child anew on each read.
                Return New Client(Me.Childs("Client"))
            End Get
        End Property
        Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Data
            Return New Data(smartDataset)
        End Function
        Public Overloads Function At(ByVal index As Integer) As Data
            If index = 0 Then Return Me
            Return New Data(Me.Parent.Childs(String.Format("Data[{0}]", index)))
        End Function
    End Class
    ''' <summary>
    ''' Leaf wrapper whose string properties read and write fields of the same names on the wrapped
    ''' dataset.
    ''' </summary>
    Public NotInheritable Class Client
        Inherits Minetec.SmartDataset.WrapSmartDataset
        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub
        Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Client)
            Return From smartDataset In smartDatasets Select CreateInstance(smartDataset)
        End Function
        Public Property Key() As String
            Get
                Return CType(Me.Fields("Key").Value, String)
            End Get
            Set(ByVal value As String)
                Me.Fields("Key").Value = value
            End Set
        End Property
        Public Property Text() As String
            Get
                Return CType(Me.Fields("Text").Value, String)
            End Get
            Set(ByVal value As String)
                Me.Fields("Text").Value = value
            End Set
        End Property
        Public Property Country() As String
            Get
                Return CType(Me.Fields("Country").Value, String)
            End Get
            Set(ByVal value As String)
                Me.Fields("Country").Value = value
            End Set
        End Property
        Public Property ShortText() As String
            Get
                Return CType(Me.Fields("ShortText").Value, String)
            End Get
            Set(ByVal value As String)
                Me.Fields("ShortText").Value = value
            End Set
        End Property
        Public Property Value() As String
            Get
                Return CType(Me.Fields("Value").Value, String)
            End Get
            Set(ByVal value As String)
                Me.Fields("Value").Value = value
            End Set
        End Property
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Client
            Get
                If index = 0 Then Return Me
                ' Index 2 reads the sibling "Client[2]" under the parent, wrapped in a new Client.
                Return New Client(Me.Parent.Childs(String.Format("Client[{0}]", index)))
            End Get
        End Property
        Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Client
            Return New Client(smartDataset)
        End Function
        Public Overloads Function At(ByVal index As Integer) As Client
            If index = 0 Then Return Me
            Return New Client(Me.Parent.Childs(String.Format("Client[{0}]", index)))
        End Function
    End Class
End Namespace
#End Region
#Region "Services communs"
Namespace SCH_Definition
    Public NotInheritable Class Helper
        ''' <summary>
        ''' With ChampDataLinkSeulement True (the default) and at least one smart key, the "Key"
        ''' field's data-link parent row refills sd. Otherwise every field takes its type's default.
        ''' Any exception ends the method without reaching the caller.
        ''' </summary>
        Public Shared Sub RAZ_SmartDataset(ByVal sd As Minetec.SmartDataset.ISmartDataset, Optional ByVal ChampDataLinkSeulement As Boolean = True, Optional ByVal KeyValue As Object = Nothing)
            Try
                If ChampDataLinkSeulement AndAlso sd.ComplexType.SmartKeys.Count <> 0 Then
                    Try
                        Dim FromSd As Minetec.SmartDataset.ISmartData = sd("Key")
                        Dim FromSDs As Minetec.SmartDataset.ISmartDataset = Nothing
                        ' A supplied KeyValue is tried first; if it finds no row, or is Nothing,
                        ' the row for the key type's default is used instead.
                        If KeyValue IsNot Nothing Then
                            FromSDs = FromSd.DataType.GetDataLinkParentRow(FromSd, KeyValue)
                        End If
                        If FromSDs Is Nothing Then FromSDs = FromSd.DataType.GetDataLinkParentRow(FromSd, FromSd.DataType.Default)
                        If FromSDs IsNot Nothing Then
                            Dim ToSds As Minetec.SmartDataset.ISmartData
                            Dim FromSdv As Minetec.SmartDataset.ISmartData
                            For Each FromSdv In FromSDs
                                ' Only names present in both rows are copied; parent fields
                                ' missing from sd are skipped, and sd fields missing from the
                                ' parent keep their values.
                                If sd.Contains(FromSdv.Name) Then
                                    ToSds = sd(FromSdv.Name)
                                    ' The key goes through the public Value setter, while every
                                    ' other field is written with InternalSetValue and True.
                                    If ToSds.Name = "Key" Then
                                        ToSds.Value = FromSdv.Value
                                    Else
                                        CType(ToSds, Minetec.SmartDataset.ISmartDataAdmin).InternalSetValue(FromSdv.Value, True)
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    ' Full reset: every field, the key included, gets its type's default through
                    ' InternalSetValue; the key is also set through Value first.
                    Dim Sdv As Minetec.SmartDataset.ISmartData
                    For Each Sdv In sd
                        If Sdv.Name = "Key" Then
                            Sdv.Value = Sdv.DataType.Default
                            CType(Sdv, Minetec.SmartDataset.ISmartDataAdmin).InternalSetValue(Sdv.DataType.Default, True)
                        End If
                        CType(Sdv, Minetec.SmartDataset.ISmartDataAdmin).InternalSetValue(Sdv.DataType.Default, True)
                    Next
                End If
            Catch ex As Exception
            End Try
        End Sub


        ''' <summary>
        ''' Creates the wrapper with its parameterless constructor, then attaches sd through
        ''' Instance; each wrapper class keeps an empty Public Sub New so it meets the New
        ''' constraint.
        ''' </summary>
        Public Shared Function CreateWrapSmartDataset(Of T As {Class, Minetec.SmartDataset.IWrapSmartDataset, New})(ByVal sd As Minetec.SmartDataset.ISmartDataset) As T
            Dim wsd As T = New T
            wsd.Instance = sd
            Return wsd
        End Function

    End Class
End Namespace
Namespace SCH_Definition
    ''' <summary>
    ''' Same shape as the client-selection Document in another namespace, so its Data child leads to
    ''' an "Echafaudage" child instead of a Client.
    ''' </summary>
    Public NotInheritable Class Document
        Inherits Minetec.SmartDataset.WrapSmartDataset
        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub
        Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Document)
            Return From smartDataset In smartDatasets Select CreateInstance(smartDataset)
        End Function
        Public Property SchemaPathName() As String
            Get
                Return CType(Me.Fields("SchemaPathName").Value, String)
            End Get
            Set(ByVal value As String)
                Me.Fields("SchemaPathName").Value = value
            End Set
        End Property
        ''' <summary>
        ''' Index 0 is this wrapper; any other index n wraps the sibling "Document[n]" under the
        ''' parent.
        ''' </summary>
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Document
            Get
                If index = 0 Then Return Me
                Return New Document(Me.Parent.Childs(String.Format("Document[{0}]", index)))
            End Get
        End Property
        ''' <summary>
        ''' Propriété retournant le un smart dataset titre
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Data() As Data
            Get
                Return New Data(Me.Childs("Data"))
            End Get
        End Property
        Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Document
            Return New Document(smartDataset)
        End Function
        Public Overloads Function At(ByVal index As Integer) As Document
            If index = 0 Then Return Me
            Return New Document(Me.Parent.Childs(String.Format("Document[{0}]", index)))
        End Function
    End Class
    Public NotInheritable Class Data
        Inherits Minetec.SmartDataset.WrapSmartDataset
        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub
        Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Data)
            Return From smartDataset In smartDatasets Select CreateInstance(smartDataset)
        End Function
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Data
            Get
                If index = 0 Then Return Me
                Return New Data(Me.Parent.Childs(String.Format("Data[{0}]", index)))
            End Get
        End Property
        ''' <summary>
        ''' Propriété retournant le un smart dataset Echafaudage
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Echafaudage() As Echafaudage
            Get
                ' Wraps the "Echafaudage" child anew on each read, like Data.Client in the other
                ' namespace.
                Return New Echafaudage(Me.Childs("Echafaudage"))
            End Get
        End Property
        Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Data
            Return New Data(smartDataset)
        End Function
        Public Overloads Function At(ByVal index As Integer) As Data
            If index = 0 Then Return Me
            Return New Data(Me.Parent.Childs(String.Format("Data[{0}]", index)))
        End Function
    End Class
End Namespace
#End Region
