' Wraps one Type_Facade_Support node of a smart dataset tree and exposes its Designation field.
' The default indexer and At return this node for 0. For any other index they wrap the parent's
' indexed sibling. CreateCollection lazily maps raw datasets to wrappers.
Namespace Sch_Report
Public NotInheritable Class Type_Facade_Support
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Type_Facade_Support)
        Return smartDatasets.Select(AddressOf CreateInstance)
    End Function

    ''' <summary>
    ''' Index 0 returns this node. Other indexes wrap the parent's "Type_Facade_Support[n]"
    ''' child.
    ''' </summary>
    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Type_Facade_Support
        Get
            If index <> 0 Then
                ' Each call builds a new wrapper, so 2 wraps the parent's "Type_Facade_Support[2]"
                ' afresh every time.
                Return New Type_Facade_Support(MyBase.Parent.Childs(String.Format("Type_Facade_Support[{0}]", index)))
            Else
                Return Me
            End If
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)

    End Sub

    Public Property Designation As System.String
        Get
            ' Reads and writes go straight to the "Designation" field of the wrapped dataset, with
            ' no local copy kept.
            Return MyBase.Fields("Designation").Value
        End Get
        Set(value As String)
            MyBase.Fields("Designation").Value = value
        End Set
    End Property

    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Type_Facade_Support
        Return New Type_Facade_Support(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As Type_Facade_Support
        If index <> 0 Then
            Return New Type_Facade_Support(MyBase.Parent.Childs(String.Format("Type_Facade_Support[{0}]", index)))
        Else
            Return Me
        End If
    End Function


End Class
End Namespace
