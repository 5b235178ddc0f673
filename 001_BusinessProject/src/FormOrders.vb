' Builds the orders form: the constructor runs InitializeComponent, then wraps
' smartBindingSourceSmartDataCollection in a new SmartBindingSourceWithSmartDataCollection.
Imports Minetec.SmartDataset
Imports Minetec.Components

Partial Public Class FormOrders
    Inherits Minetec.Components.Toolkit.MinetecForm

    Public Sub New()
        InitializeComponent()

        Dim mainBindingSource As New SmartBindingSourceWithSmartDataCollection(smartBindingSourceSmartDataCollection)


    End Sub



End Class
