''' <summary>
''' Contract for form logic exposing two settable smart datasets and a read-only validation flag.
''' </summary>
Public Interface IFormBusiness
    Property SmartDatasetConfiguration() As Minetec.SmartDataset.ISmartDataset
    Property SmartDatasetTechnicalData() As Minetec.SmartDataset.ISmartDataset
    ReadOnly Property ValidationOk() As Boolean
End Interface
