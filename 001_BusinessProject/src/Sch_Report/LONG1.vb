' Wraps a dataset node named "LONG1" that holds a Longueur1 measurement and a Visible flag.
' Structure_Echafaudage returns one of these as its LONG1 child. The indexer and At address
' siblings under the parent with keys such as "LONG1[1]", and both treat index zero as this
' instance.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class LONG1
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of LONG1)
            ' Conversion is deferred, so enumerating the result twice creates two separate sets of
            ' wrappers.
            Return smartDatasets.Select(Function(smartDataset) LONG1.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As LONG1
            Get
                Dim item As LONG1
                If index = 0 Then
                    item = Me
                Else
                    ' Index 2 becomes the key "LONG1[2]"; only index 0 skips the parent.
                    item = Parent.Childs.Item(String.Format("LONG1[{0}]", index))
                End If
                Return item
            End Get
        End Property

#Region " Constructors "

        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

#End Region

#Region " Fields "

        Public Property Longueur1() As Double
            Get
                ' If the field holds Nothing, CDbl returns 0.
                Return CDbl(Fields("Longueur1").Value)
            End Get
            Set(ByVal value As Double)
                Fields("Longueur1").Value = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                ' CBool maps a Nothing or zero value to False.
                Return CBool(Fields("Visible").Value)
            End Get
            Set(ByVal value As Boolean)
                Fields("Visible").Value = value
            End Set
        End Property


#End Region

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As LONG1
            Return New LONG1(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As LONG1
            If index = 0 Then
                Return Me
            Else
                ' Returns a new LONG1 around the sibling found for the key, while index 0 returns
                ' this instance itself.
                Return New LONG1(Parent.Childs.Item(String.Format("LONG1[{0}]", index)))
            End If
        End Function

    End Class
End Namespace
