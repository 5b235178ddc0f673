' Shows the order lines of the currently selected order. The constructor runs Initialize once,
' then subscribes to the orders collection's current-changed event, whose handler reruns
' Initialize so that the filter follows each new selection.
Partial Public Class FormOrderLines

    Private OrderId As String = ""

    Private _SmartBindingSourceWithSmartDataCollection as SmartBindingSourceWithSmartDataCollection

    Public Sub New()
        Me.InitializeComponent()        
        Me.Initialize
        _SmartBindingSourceWithSmartDataCollection = new SmartBindingSourceWithSmartDataCollection(Me.smartBindingSourceSmartDataCollection)                    
        ' Subscribed after the first Initialize, so later selection changes re-filter the lines.
        AddHandler Commandshelper.SmartDatasetCollectionOrders.SmartDatasetCurrentChanged, AddressOf Me.SmartDatasetCollectionOrdersSmartDatasetCurrentChanged
    End Sub


    Public Sub Initialize
        Dim SmartDatasetCurrent As Minetec.SmartDataset.ISmartDataset= CommandsHelper.SmartDatasetCollectionOrders.SmartDatasetCurrent
        ' The key comes from the orders collection's current dataset.
        OrderId = BusinessHelper.GetDataKeyValueOfSmartDatasetCurrent(Commandshelper.SmartDatasetCollectionOrders)
        ' The key is quoted by the helper before being joined into the filter text, so only lines
        ' with that order key match.
        Me.smartBindingSourceSmartDataCollection.Filter =  "OrdersLines.OrderId = " + Minetec.Common.SqlStringHelper.DoubleQuotes(OrderId)
        Me.smartBindingSourceSmartDataCollection.SmartDatasetCollection = "OrdersLines"
    End Sub

    Sub SmartDatasetCollectionOrdersSmartDatasetCurrentChanged(ByVal sender as Object, ByVal e as System.EventArgs)                   
        Me.Initialize
    End Sub

    Sub DatagridView1CellContentClick ( sender as Object,  e as System.Windows.Forms.DataGridViewCellEventArgs)
    End Sub


End Class
