Imports Minetec.SmartDataset

''' <summary>
''' Formulaire de configuration d'un échafaudage (schémas Echafaudage et NOMENCLATURE).
''' The configuration lives in smartDataSetBindingSource1, the technical data beside it.
''' </summary>
Partial Public Class Echafaudage2

#Region "Constructeurs"
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Constructeur pour la saisie d'une ligne (BusinessHelper.OpenFormConfiguration).
    ''' </summary>
    Public Sub New(ByVal smartDatasetConfiguration As ISmartDataset, ByVal smartDatasetTechnicalData As ISmartDataset, ByVal IsNew As Boolean)
        InitializeComponent()
        _IsNew = IsNew
        If smartDatasetConfiguration IsNot Nothing Then Me.SmartDatasetConfiguration = smartDatasetConfiguration
        _SmartDatasetTechnicalData = smartDatasetTechnicalData
    End Sub
#End Region

#Region "IFormBusiness"
    Public ReadOnly Property ValidationOk() As Boolean Implements IFormBusiness.ValidationOk
        Get
            Return _ValidationOk
        End Get
    End Property

    Public Property SmartDatasetConfiguration() As ISmartDataset Implements IFormBusiness.SmartDatasetConfiguration
        Get
            Return smartDataSetBindingSource1.SmartDataset
        End Get
        Set(ByVal value As ISmartDataset)
            smartDataSetBindingSource1.SmartDataset = value
        End Set
    End Property

    Public Property SmartDatasetTechnicalData() As ISmartDataset Implements IFormBusiness.SmartDatasetTechnicalData
        Get
            Return _SmartDatasetTechnicalData
        End Get
        Set(ByVal value As ISmartDataset)
            _SmartDatasetTechnicalData = value
        End Set
    End Property
#End Region

#Region "Evénements du concepteur"
    ' handled in the estimate-lines work
    Private Sub Echafaudage2Load(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub BtnOkClick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub Button4Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub Controle_Hauteur(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub Controle_Largeur(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub BindingNavigatorMoveNextItemClick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub BindingNavigatorAddNewItemClick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ' handled in the estimate-lines work
    Private Sub BindingNavigatorDeleteItemClick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
#End Region

End Class
