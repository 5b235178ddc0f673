' Wraps a dataset node that has no fields of its own and whose children are LONG1, HAUT1 and
' SURFACE; SURFACE leads on to ANCRAGES and then AMARRAGE. Callers reach measurements by walking
' the child properties, each of which wraps the named child. Siblings under the parent use keys
' "Structure_Echafaudage[n]", and index zero means this instance.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class Structure_Echafaudage
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Structure_Echafaudage)
            ' Each input dataset is wrapped lazily during enumeration.
            Return smartDatasets.Select(Function(smartDataset) Structure_Echafaudage.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Structure_Echafaudage
            Get
                Dim item As Structure_Echafaudage
                If index = 0 Then
                    item = Me
                Else
                    ' Index 1 becomes "Structure_Echafaudage[1]".
                    item = Parent.Childs.Item(String.Format("Structure_Echafaudage[{0}]", index))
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

#Region " Childs "

        Public ReadOnly Property LONG1() As LONG1
            Get
                ' Every read builds a new LONG1 wrapper, so holding the returned object avoids
                ' repeated allocation when many of its fields are read.
                Return New LONG1(Childs("LONG1"))
            End Get
        End Property

        Public ReadOnly Property HAUT1() As HAUT1
            Get
                ' Same pattern for HAUT1: the key passed to Childs matches the type name.
                Return New HAUT1(Childs("HAUT1"))
            End Get
        End Property

        Public ReadOnly Property SURFACE() As SURFACE
            Get
                ' Reaching an AMARRAGE field goes through SURFACE, then ANCRAGES, then AMARRAGE,
                ' with one new wrapper per step.
                Return New SURFACE(Childs("SURFACE"))
            End Get
        End Property
#End Region


        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Structure_Echafaudage
            Return New Structure_Echafaudage(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As Structure_Echafaudage
            If index = 0 Then
                Return Me
            Else
                Return New Structure_Echafaudage(Parent.Childs.Item(String.Format("Structure_Echafaudage[{0}]", index)))
            End If
        End Function

    End Class
End Namespace
