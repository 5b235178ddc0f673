Partial Public Class FormEstimateLines

    Private EstimateId As String = ""

    Private _SmartBindingSourceWithSmartDataCollection As SmartBindingSourceWithSmartDataCollection

    Public Sub New()
        Me.InitializeComponent()
        ' Must follow InitializeComponent, which creates the binding source this filters.
        Me.Initialize()
        _SmartBindingSourceWithSmartDataCollection = New SmartBindingSourceWithSmartDataCollection(Me.smartBindingSourceSmartDataCollection)
        ' Every change of the current estimate reruns Initialize, so the grid follows the selection.
        AddHandler CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrentChanged, AddressOf Me.SmartDatasetCollectionEstimatesSmartDatasetCurrentChanged
    End Sub

    Public Sub Initialize()
        EstimateId = BusinessHelper.GetDataKeyValueOfSmartDatasetCurrent(CommandsHelper.SmartDatasetCollectionEstimates)
        ' The estimate key is quoted so the filter compares it as a string.
        Me.smartBindingSourceSmartDataCollection.Filter = "EstimatesLines.EstimateId = " + Minetec.Common.SqlStringHelper.DoubleQuotes(EstimateId)
        Me.smartBindingSourceSmartDataCollection.SmartDatasetCollection = "EstimatesLines"
    End Sub

    Sub SmartDatasetCollectionEstimatesSmartDatasetCurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Initialize()
    End Sub

    Sub DatagridView1CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    End Sub

End Class
