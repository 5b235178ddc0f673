' Wraps a dataset node named "ANCRAGES" that holds a Quantite count and one AMARRAGE child.
' Sibling entries are found under the parent as "ANCRAGES[n]", and the current instance serves as
' entry zero. The AMARRAGE property opens the next level down.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class ANCRAGES
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of ANCRAGES)
            ' Wrappers are created during enumeration, one per input dataset, in input order.
            Return smartDatasets.Select(Function(smartDataset) ANCRAGES.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As ANCRAGES
            Get
                Dim item As ANCRAGES
                If index = 0 Then
                    item = Me
                Else
                    item = Parent.Childs.Item(String.Format("ANCRAGES[{0}]", index))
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

        Public Property Quantite() As Long
            Get
                ' If the stored value is Nothing, CLng yields 0.
                Return CLng(Fields("Quantite").Value)
            End Get
            Set(ByVal value As Long)
                Fields("Quantite").Value = value
            End Set
        End Property
#End Region

#Region " Childs "

        Public ReadOnly Property AMARRAGE() As AMARRAGE
            Get
                ' Every read builds a new AMARRAGE wrapper around what Childs returns for the key
                ' "AMARRAGE", so two reads give two distinct instances.
                Return New AMARRAGE(Childs("AMARRAGE"))
            End Get
        End Property
#End Region

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As ANCRAGES
            Return New ANCRAGES(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As ANCRAGES
            If index = 0 Then
                Return Me
            Else
                ' Index 2 looks up "ANCRAGES[2]" in the parent's children, while index 0 returns
                ' this instance itself.
                Return New ANCRAGES(Parent.Childs.Item(String.Format("ANCRAGES[{0}]", index)))
            End If
        End Function

    End Class
End Namespace
