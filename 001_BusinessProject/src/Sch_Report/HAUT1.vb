' Wraps a dataset node named "HAUT1" that holds a Hauteur1 measurement and a Visible flag. Sibling
' nodes are reached through the parent as "HAUT1[n]", and index zero means the current instance.
' Structure_Echafaudage exposes one of these as its HAUT1 child.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class HAUT1
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of HAUT1)
            ' This is a lazy projection: one wrapper per dataset, built again on each enumeration.
            Return smartDatasets.Select(Function(smartDataset) HAUT1.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As HAUT1
            Get
                Dim item As HAUT1
                If index = 0 Then
                    item = Me
                Else
                    ' Index 4 builds the key "HAUT1[4]" and looks it up in the parent's children.
                    item = Parent.Childs.Item(String.Format("HAUT1[{0}]", index))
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

        Public Property Hauteur1() As Double
            Get
                ' A Nothing value converts to 0 through CDbl.
                Return CDbl(Fields("Hauteur1").Value)
            End Get
            Set(ByVal value As Double)
                Fields("Hauteur1").Value = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                ' CBool gives False for a Nothing value or for numeric 0, and True for any other
                ' number.
                Return CBool(Fields("Visible").Value)
            End Get
            Set(ByVal value As Boolean)
                Fields("Visible").Value = value
            End Set
        End Property


#End Region

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As HAUT1
            Return New HAUT1(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As HAUT1
            If index = 0 Then
                Return Me
            Else
                ' At wraps the sibling in a fresh HAUT1 on each call, so repeated calls give
                ' distinct instances.
                Return New HAUT1(Parent.Childs.Item(String.Format("HAUT1[{0}]", index)))
            End If
        End Function

    End Class
End Namespace
