' Typed navigation over a nomenclature smart dataset. Document carries the SchemaPathName field
' and a Data child, Data carries Liste_Nomenclature, and Liste_Nomenclature carries LIGNES, so
' callers walk document.Data.Liste_Nomenclature.LIGNES. Each child property wraps the child it
' finds by name on every access, so the wrappers keep no state of their own and all reads and
' writes go to the underlying dataset. Repeated siblings are reached by index: index 0 means the
' current node, and other indexes resolve names like "Data[1]" among the parent's children.
Imports Minetec.ComponentModel.Adapter
Imports Minetec.ComponentModel
Imports System.ComponentModel
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace SCH_Nomenclature
    Public NotInheritable Class Helper
    End Class

End Namespace

Namespace SCH_Nomenclature
    Public NotInheritable Class Document
        Inherits WrapSmartDataset

        ''' <summary>
        ''' Lazy mapping: wrappers are created only when the returned sequence is enumerated.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Document)
            Return smartDatasets.Select(AddressOf CreateInstance)
        End Function
        Default Public ReadOnly Property this(ByVal index As Integer) As Document
            Get
                ' Index 0 returns this wrapper. Index 2 looks up "Document[2]" among the parent's
                ' children, so any non-zero index requires Parent.
                Return If(index = 0, Me, New Document(Parent.Childs.[Get](String.Format("Document[{0}]", index))))
            End Get
        End Property

        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' SchemaPathName is a string field, read and written by name on each call.
        ''' </summary>
        Public Property SchemaPathName() As String
            Get
                Return CType(Fields.[Get]("SchemaPathName").Value, String)
            End Get
            Set(ByVal value As String)
                Fields.[Get]("SchemaPathName").Value = value
            End Set
        End Property
        Public ReadOnly Property Data() As Data
            Get
                ' Every access creates a new Data wrapper around the child named "Data". Two reads
                ' give distinct objects over the same lookup, so compare their contents rather
                ' than their references.
                Return New Data(Childs.[Get]("Data"))
            End Get
        End Property

#Region "Factory Methods"

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Document
            Return New Document(smartDataset)
        End Function
        Public Function At(ByVal index As Integer) As Document
            Return If(index = 0 _
             , Me _
             , New Document(Parent.Childs.[Get](String.Format("Document[{0}]", index))))
        End Function

#End Region

    End Class

End Namespace

Namespace SCH_Nomenclature
    Public NotInheritable Class Data
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Data)
            Return smartDatasets.Select(AddressOf CreateInstance)
        End Function
        Default Public ReadOnly Property this(ByVal index As Integer) As Data
            Get
                ' Index 0 is this node. Index n wraps "Data[n]" from the parent's children.
                Return If(index = 0, Me, New Data(Parent.Childs.[Get](String.Format("Data[{0}]", index))))
            End Get
        End Property

        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public ReadOnly Property Liste_Nomenclature() As Liste_Nomenclature
            Get
                ' Builds a new wrapper on each access, resolving the child "Liste_Nomenclature" by
                ' name each time.
                Return New Liste_Nomenclature(Childs.[Get]("Liste_Nomenclature"))
            End Get
        End Property

#Region "Factory Methods"

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Data
            Return New Data(smartDataset)
        End Function
        ''' <summary>
        ''' Same lookup as the indexer, with names built as "Data[n]".
        ''' </summary>
        Public Function At(ByVal index As Integer) As Data
            Return If(index = 0 _
             , Me _
             , New Data(Parent.Childs.[Get](String.Format("Data[{0}]", index))))
        End Function

#End Region

    End Class

End Namespace

Namespace SCH_Nomenclature
    Public NotInheritable Class Liste_Nomenclature
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Liste_Nomenclature)
            Return smartDatasets.Select(AddressOf CreateInstance)
        End Function
        Default Public ReadOnly Property this(ByVal index As Integer) As Liste_Nomenclature
            Get
                ' Index 0 is this node. Index n resolves "Liste_Nomenclature[n]" among the
                ' parent's children.
                Return If(index = 0, Me, New Liste_Nomenclature(Parent.Childs.[Get](String.Format("Liste_Nomenclature[{0}]", index))))
            End Get
        End Property

        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public ReadOnly Property LIGNES() As LIGNES
            Get
                ' Last step of the chain from Document, wrapping the child named "LIGNES" afresh
                ' on every read.
                Return New LIGNES(Childs.[Get]("LIGNES"))
            End Get
        End Property

#Region "Factory Methods"

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Liste_Nomenclature
            Return New Liste_Nomenclature(smartDataset)
        End Function
        Public Function At(ByVal index As Integer) As Liste_Nomenclature
            ' Same lookup as the indexer. At(1), for example, wraps the child named
            ' "Liste_Nomenclature[1]".
            Return If(index = 0 _
             , Me _
             , New Liste_Nomenclature(Parent.Childs.[Get](String.Format("Liste_Nomenclature[{0}]", index))))
        End Function

#End Region

    End Class

End Namespace
