' Wraps a dataset node named "Largeur_Travees" with Key and Text fields, both typed as Long. It
' has no child nodes. Siblings under the same parent are addressed as "Largeur_Travees[n]", and
' index zero is the instance itself.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class Largeur_Travees
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Largeur_Travees)
            ' Builds the wrappers lazily, one per dataset, keeping input order.
            Return smartDatasets.Select(Function(smartDataset) Largeur_Travees.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Largeur_Travees
            Get
                Dim item As Largeur_Travees
                If index = 0 Then
                    item = Me
                Else
                    ' Index 1 reads "Largeur_Travees[1]" from the parent's children.
                    item = Parent.Childs.Item(String.Format("Largeur_Travees[{0}]", index))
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

        Public Property Key() As Long
            Get
                ' CLng rounds a fractional stored value to the nearest whole number, and ties go
                ' to the even one: 2.5 becomes 2 and 3.5 becomes 4.
                Return CLng(Fields("Key").Value)
            End Get
            Set(ByVal value As Long)
                Fields("Key").Value = value
            End Set
        End Property

        Public Property Text() As Long
            Get
                ' Text is read as a number, so a stored string that is not numeric makes CLng
                ' throw InvalidCastException.
                Return CLng(Fields("Text").Value)
            End Get
            Set(ByVal value As Long)
                Fields("Text").Value = value
            End Set
        End Property

#End Region

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Largeur_Travees
            Return New Largeur_Travees(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As Largeur_Travees
            If index = 0 Then
                Return Me
            Else
                ' At wraps the found sibling in a new instance on every call, while index 0
                ' returns this instance.
                Return New Largeur_Travees(Parent.Childs.Item(String.Format("Largeur_Travees[{0}]", index)))
            End If
        End Function

    End Class
End Namespace
