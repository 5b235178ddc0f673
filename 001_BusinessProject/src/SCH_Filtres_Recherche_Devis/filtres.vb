' Typed wrappers over smart-dataset nodes for the quote search filters. PostalCode, Inactif and
' User each expose fields of the wrapped dataset as properties. The properties look the field up
' by name through Fields.Get on every read and write, so the wrapper itself holds no field values.
' Wrappers come from CreateInstance or CreateCollection. Repeated siblings are reached through the
' indexer or At, which look up entries named like "PostalCode[2]" among the parent's children.
Imports Minetec.ComponentModel.Adapter
Imports Minetec.ComponentModel
Imports System.ComponentModel
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace SCH_Filtres_Recherche_Devis
    Public NotInheritable Class PostalCode
        Inherits WrapSmartDataset

        ''' <summary>
        ''' Select is deferred, so no wrapper is built until the result is enumerated, and
        ''' enumerating it twice builds a fresh set of wrappers each time. Each element is handed to
        ''' CreateInstance.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of PostalCode)
            Return smartDatasets.Select(AddressOf CreateInstance)
        End Function
        Default Public ReadOnly Property this(ByVal index As Integer) As PostalCode
            Get
                ' Index 0 returns this wrapper itself. Any other index wraps the parent's child
                ' whose name carries that index, so index 3 looks up "PostalCode[3]". A non-zero
                ' index therefore depends on Parent being available.
                Return If(index = 0, Me, New PostalCode(Parent.Childs.[Get](String.Format("PostalCode[{0}]", index))))
            End Get
        End Property

        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Key() As String
            Get
                ' Each property reads the field with the same name through Fields.Get on every
                ' call. A name that doesn't match the dataset only shows up at run time, when
                ' Fields.Get is reached.
                Return CType(Fields.[Get]("Key").Value, String)
            End Get
            Set(ByVal value As String)
                ' The setter writes directly into the dataset field, so the change is seen by
                ' every wrapper over the same node.
                Fields.[Get]("Key").Value = value
            End Set
        End Property
        Public Property Text() As String
            Get
                Return CType(Fields.[Get]("Text").Value, String)
            End Get
            Set(ByVal value As String)
                Fields.[Get]("Text").Value = value
            End Set
        End Property
        Public Property ShortText() As String
            Get
                Return CType(Fields.[Get]("ShortText").Value, String)
            End Get
            Set(ByVal value As String)
                Fields.[Get]("ShortText").Value = value
            End Set
        End Property
        Public Property Value() As String
            Get
                Return CType(Fields.[Get]("Value").Value, String)
            End Get
            Set(ByVal value As String)
                Fields.[Get]("Value").Value = value
            End Set
        End Property

#Region "Factory Methods"

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As PostalCode
            Return New PostalCode(smartDataset)
        End Function
        ''' <summary>
        ''' Applies the same rule as the indexer under a method name: At(0) is Me, and At(1) wraps
        ''' the child named "PostalCode[1]".
        ''' </summary>
        Public Function At(ByVal index As Integer) As PostalCode
            Return If(index = 0 _
             , Me _
             , New PostalCode(Parent.Childs.[Get](String.Format("PostalCode[{0}]", index))))
        End Function

#End Region

    End Class

End Namespace

Namespace SCH_Filtres_Recherche_Devis
    Public NotInheritable Class Inactif
        Inherits WrapSmartDataset

        ''' <summary>
        ''' Deferred mapping, as in the other wrappers: every element becomes an Inactif when the
        ''' sequence is enumerated.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Inactif)
            Return smartDatasets.Select(AddressOf CreateInstance)
        End Function
        Default Public ReadOnly Property this(ByVal index As Integer) As Inactif
            Get
                ' Index 0 is this node. Index n resolves "Inactif[n]" among the parent's children.
                Return If(index = 0, Me, New Inactif(Parent.Childs.[Get](String.Format("Inactif[{0}]", index))))
            End Get
        End Property

        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property [Key]() As Boolean
            Get
                ' CType on an Object that holds Nothing yields False, so an unset Key reads as
                ' False.
                Return CType(Fields.[Get]("Key").Value, Boolean)
            End Get
            Set(ByVal value As Boolean)
                Fields.[Get]("Key").Value = value
            End Set
        End Property

#Region "Factory Methods"

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Inactif
            Return New Inactif(smartDataset)
        End Function
        ''' <summary>
        ''' Same lookup as the indexer. At(2), for example, wraps the child named "Inactif[2]".
        ''' </summary>
        Public Function At(ByVal index As Integer) As Inactif
            Return If(index = 0 _
             , Me _
             , New Inactif(Parent.Childs.[Get](String.Format("Inactif[{0}]", index))))
        End Function

#End Region

    End Class

End Namespace

Namespace SCH_Filtres_Recherche_Devis
    Public NotInheritable Class User
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of User)
            Return smartDatasets.Select(AddressOf CreateInstance)
        End Function
        Default Public ReadOnly Property this(ByVal index As Integer) As User
            Get
                ' Index 0 is this node. Index n wraps the parent's child named "User[n]".
                Return If(index = 0, Me, New User(Parent.Childs.[Get](String.Format("User[{0}]", index))))
            End Get
        End Property

        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Region and Secteur are plain string fields, each read and written by name on every
        ''' access.
        ''' </summary>
        Public Property Region() As String
            Get
                Return CType(Fields.[Get]("Region").Value, String)
            End Get
            Set(ByVal value As String)
                Fields.[Get]("Region").Value = value
            End Set
        End Property
        Public Property Secteur() As String
            Get
                Return CType(Fields.[Get]("Secteur").Value, String)
            End Get
            Set(ByVal value As String)
                Fields.[Get]("Secteur").Value = value
            End Set
        End Property

#Region "Factory Methods"

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As User
            Return New User(smartDataset)
        End Function
        ''' <summary>
        ''' Same lookup as the indexer, with names built as "User[n]".
        ''' </summary>
        Public Function At(ByVal index As Integer) As User
            Return If(index = 0 _
             , Me _
             , New User(Parent.Childs.[Get](String.Format("User[{0}]", index))))
        End Function

#End Region

    End Class

End Namespace
