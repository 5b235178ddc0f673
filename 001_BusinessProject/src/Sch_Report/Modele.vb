' Wraps a dataset node named "Modele" that carries a Key and a Text, both as strings. It defines
' no child nodes. Siblings under the parent are reached as "Modele[n]", and index zero stands for
' this instance.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class Modele
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Modele)
            ' The projection is deferred, so wrappers appear only during enumeration.
            Return smartDatasets.Select(Function(smartDataset) Modele.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Modele
            Get
                Dim item As Modele
                If index = 0 Then
                    item = Me
                Else
                    ' Index 3 reads "Modele[3]" from the parent's children.
                    item = Parent.Childs.Item(String.Format("Modele[{0}]", index))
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

        Public Property Key() As String
            Get
                ' CStr turns a numeric stored value into its text form and returns Nothing for a
                ' Nothing value.
                Return CStr(Fields("Key").Value)
            End Get
            Set(ByVal value As String)
                ' Assigning Nothing stores Nothing in the field.
                Fields("Key").Value = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return CStr(Fields("Text").Value)
            End Get
            Set(ByVal value As String)
                Fields("Text").Value = value
            End Set
        End Property

#End Region

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Modele
            Return New Modele(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As Modele
            If index = 0 Then
                Return Me
            Else
                ' Unlike the indexer, At wraps the sibling in a new Modele; for index 0 it returns
                ' this same instance.
                Return New Modele(Parent.Childs.Item(String.Format("Modele[{0}]", index)))
            End If
        End Function

    End Class
End Namespace
