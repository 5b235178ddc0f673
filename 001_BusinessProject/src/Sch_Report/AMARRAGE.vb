' Wraps a dataset node named "AMARRAGE" and exposes its one field as a typed string. Instances
' come from CreateInstance or CreateCollection. The default indexer and At both reach numbered
' siblings through the parent's Childs collection, and both treat the current instance as element
' zero.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class AMARRAGE
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of AMARRAGE)
            ' Select is deferred, so each wrapper is built only when the result is enumerated, and
            ' enumerating twice builds a fresh set.
            Return smartDatasets.Select(Function(smartDataset) AMARRAGE.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As AMARRAGE
            Get
                Dim item As AMARRAGE
                If index = 0 Then
                    item = Me
                Else
                    ' For index 3 the lookup key is "AMARRAGE[3]"; index 0 never touches the
                    ' parent.
                    item = Parent.Childs.Item(String.Format("AMARRAGE[{0}]", index))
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

        Public Property Nom_Fichier_Image() As String
            Get
                ' If the field holds Nothing, CStr returns Nothing rather than throwing.
                Return CStr(Fields("Nom_Fichier_Image").Value)
            End Get
            Set(ByVal value As String)
                Fields("Nom_Fichier_Image").Value = value
            End Set
        End Property
#End Region


        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As AMARRAGE
            Return New AMARRAGE(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As AMARRAGE
            If index = 0 Then
                Return Me
            Else
                ' At wraps the found sibling in a new AMARRAGE on every call.
                Return New AMARRAGE(Parent.Childs.Item(String.Format("AMARRAGE[{0}]", index)))
            End If
        End Function

    End Class
End Namespace
