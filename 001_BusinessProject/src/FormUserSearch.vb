Imports Minetec.Common.Services
Imports Minetec.Services.DB.Abs
Imports Minetec.SmartDataset
Imports Minetec.SmartDatasetCollection

Partial Public Class FormUserSearch


  ''' <summary>
  ''' Stays Nothing until the Load event runs GetServices.
  ''' </summary>
  Private SmartDatasetCollectionUsers As ISmartDatasetCollection = Nothing
  Private _SmartDataset As ISmartDataset

  Public Sub New(SmartDataset As ISmartDataset)
    InitializeComponent()
    _SmartDataset = SmartDataset

  End Sub

  ''' <summary>
  ''' Leaves _SmartDataset as Nothing; only the other constructor sets it.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

  Private Sub FormUserSearchLoad(sender As Object, e As System.EventArgs)
    ' Get the services needed from the services manager
    GetServices()

    ' Must follow GetServices, which fills SmartDatasetCollectionUsers; before that the field is
    ' Nothing and the loop in DisplayData would fail.
    DisplayData()
  End Sub

  ''' <summary>
  ''' Get services from the Services Manager
  ''' </summary>
  Private Sub GetServices()
    ' Get the smartDatasetCollection needed for this form from the services manager
    Dim smartDatasetsCollectionManager As ISmartDatasetCollectionManager = Minetec.Common.Services.ServicesManager.Services.GetService(Of ISmartDatasetCollectionManager)()

    SmartDatasetCollectionUsers = smartDatasetsCollectionManager.[Get]("Users")
  End Sub

  Private Sub DisplayData()
    Dim results As New List(Of ISmartDataset)()

    For Each smartDatasetUsers As ISmartDataset In SmartDatasetCollectionUsers
      results.Add(smartDatasetUsers)
    Next
  End Sub
End Class
