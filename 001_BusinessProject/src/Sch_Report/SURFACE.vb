' Wraps a dataset node named "SURFACE" that holds one Surface value and one ANCRAGES child, which
' in turn leads to AMARRAGE. Siblings under the parent use keys "SURFACE[n]", and index zero means
' this instance. Structure_Echafaudage exposes one SURFACE as its child.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class SURFACE
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of SURFACE)
            ' The Sch_Report prefix names the type explicitly, because VB names are
            ' case-insensitive and inside this class the identifier also matches the Surface
            ' property.
            Return smartDatasets.Select(Function(smartDataset) Sch_Report.SURFACE.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As SURFACE
            Get
                Dim item As SURFACE
                If index = 0 Then
                    item = Me
                Else
                    ' Index 2 looks up "SURFACE[2]" under the parent.
                    item = Parent.Childs.Item(String.Format("SURFACE[{0}]", index))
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

        Public Property Surface() As Double
            Get
                ' CDbl turns a Nothing value into 0.
                Return CDbl(Fields("Surface").Value)
            End Get
            Set(ByVal value As Double)
                Fields("Surface").Value = value
            End Set
        End Property
#End Region

#Region " Childs "

        Public ReadOnly Property ANCRAGES() As ANCRAGES
            Get
                ' Each read builds a new ANCRAGES wrapper around the child that Childs returns for
                ' "ANCRAGES".
                Return New ANCRAGES(Childs("ANCRAGES"))
            End Get
        End Property
#End Region

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As SURFACE
            Return New SURFACE(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As SURFACE
            If index = 0 Then
                Return Me
            Else
                ' Index 0 returns this instance; any other index gets a new SURFACE around the
                ' found sibling.
                Return New SURFACE(Parent.Childs.Item(String.Format("SURFACE[{0}]", index)))
            End If
        End Function

    End Class
End Namespace
