Imports BusinessProject.SCH_Definition
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Root
Imports BusinessProject.Tables
Imports BusinessProject.Lists
Imports Minetec.Common

Namespace SCH_Definition

Partial Public NotInheritable Class SHP2PN
    Inherits WrapSmartDataset

    ''' <summary>
    ''' Lazy projection: each enumeration wraps every dataset again, so enumerating twice yields
    ''' different SHP2PN instances over the same data.
    ''' </summary>
    Public Shared Function CreateCollection(smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of SHP2PN)
        Return smartDatasets.Select(Of SHP2PN)(Function(smartDataset) SHP2PN.CreateInstance(smartDataset))
    End Function
    ''' <summary>
    ''' Index 0 is this instance. Any other index looks up the parent's child by name, for example 2
    ''' gives "SHP2PN[2]". That child is wrapped in a new SHP2PN.
    ''' </summary>
    Default Public Shadows ReadOnly Property this(index As Integer) As SHP2PN
        Get
            If index = 0 Then
                Return Me
            Else
                Return New SHP2PN(Parent.Childs(String.Format("SHP2PN[{0}]", index)))
            End If
        End Get
    End Property

    #Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Wraps an existing dataset, so reads and writes go through its fields.
    ''' </summary>
    Public Sub New(smartDataset As ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    #End Region

    #Region "Wrapped Property"
'''<summary>
'''Gets the field Chaine.
'''</summary>                
    Public Property Chaine() As [String]
        Get
            ' Holds the "$"-joined shape string built by ChaineDefinedRule.
            Return Fields("Chaine").Value
        End Get
        Set
            Fields("Chaine").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the fields X1.
    ''' </summary>
    Public Property X1() As [Double]
        Get
            ' X1..Y4 are the four corner points of the shape, and TX1..TY4 are its four text
            ' points.
            Return Fields("X1").Value
        End Get
        Set
            Fields("X1").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields Y1.
    ''' </summary>
    Public Property Y1() As [Double]
        Get
            Return Fields("Y1").Value
        End Get
        Set
            Fields("Y1").Value = value
        End Set
    End Property
    
   ''' <summary>
    ''' Gets the fields X2.
    ''' </summary>
    Public Property X2() As [Double]
        Get
            Return Fields("X2").Value
        End Get
        Set
            Fields("X2").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields Y2.
    ''' </summary>
    Public Property Y2() As [Double]
        Get
            Return Fields("Y2").Value
        End Get
        Set
            Fields("Y2").Value = value
        End Set
    End Property

     ''' <summary>
    ''' Gets the fields X3.
    ''' </summary>
    Public Property X3() As [Double]
        Get
            Return Fields("X3").Value
        End Get
        Set
            Fields("X3").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields Y3.
    ''' </summary>
    Public Property Y3() As [Double]
        Get
            Return Fields("Y3").Value
        End Get
        Set
            Fields("Y3").Value = value
        End Set
    End Property

     ''' <summary>
    ''' Gets the fields X4.
    ''' </summary>
    Public Property X4() As [Double]
        Get
            Return Fields("X4").Value
        End Get
        Set
            Fields("X4").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields Y4.
    ''' </summary>
    Public Property Y4() As [Double]
        Get
            Return Fields("Y4").Value
        End Get
        Set
            Fields("Y4").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields TX1.
    ''' </summary>
    Public Property TX1() As [Double]
        Get
            Return Fields("TX1").Value
        End Get
        Set
            Fields("TX1").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields TY1.
    ''' </summary>
    Public Property TY1() As [Double]
        Get
            Return Fields("TY1").Value
        End Get
        Set
            Fields("TY1").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields TX2.
    ''' </summary>
    Public Property TX2() As [Double]
        Get
            Return Fields("TX2").Value
        End Get
        Set
            Fields("TX2").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields TY2.
    ''' </summary>
    Public Property TY2() As [Double]
        Get
            Return Fields("TY2").Value
        End Get
        Set
            Fields("TY2").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields TX3.
    ''' </summary>
    Public Property TX3() As [Double]
        Get
            Return Fields("TX3").Value
        End Get
        Set
            Fields("TX3").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields TY3.
    ''' </summary>
    Public Property TY3() As [Double]
        Get
            Return Fields("TY3").Value
        End Get
        Set
            Fields("TY3").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields TX4.
    ''' </summary>
    Public Property TX4() As [Double]
        Get
            Return Fields("TX4").Value
        End Get
        Set
            Fields("TX4").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the fields TY4.
    ''' </summary>
    Public Property TY4() As [Double]
        Get
            Return Fields("TY4").Value
        End Get
        Set
            Fields("TY4").Value = value
        End Set
    End Property


    ''' <summary>
    ''' Gets the fields Z1.
    ''' </summary>
        Public Property Z1() As [Double]
        Get
            ' Z1 and Z2 are the two heights, each scaled by Echelle.
            Return Fields("Z1").Value
        End Get
        Set
            Fields("Z1").Value = value
        End Set
    End Property
     ''' <summary>
    ''' Gets the fields Z2.
    ''' </summary>
        Public Property Z2() As [Double]
        Get
            Return Fields("Z2").Value
        End Get
        Set
            Fields("Z2").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the fields R.
    ''' </summary>
        Public Property R() As [String]
        Get
            ' R, G and B are stored as strings, not numbers, and go into the shape string as they
            ' are.
            Return Fields("R").Value
        End Get
        Set
            Fields("R").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the fields G.
    ''' </summary>
        Public Property G() As [String]
        Get
            Return Fields("G").Value
        End Get
        Set
            Fields("G").Value = value
        End Set
    End Property
     ''' <summary>
    ''' Gets the fields B.
    ''' </summary>
        Public Property B() As [String]
        Get
            Return Fields("B").Value
        End Get
        Set
            Fields("B").Value = value
        End Set
    End Property
    #End Region

    #Region "Shared Factories"

    Public Shared Function CreateInstance(smartDataset As ISmartDataset) As SHP2PN
        Return New SHP2PN(smartDataset)
    End Function

    ''' <summary>
    ''' Unlike the indexer, this wraps the named child in a new SHP2PN rather than casting it, so
    ''' any ISmartDataset child works. The result is a fresh wrapper on each call.
    ''' </summary>
    Public Function At(index As Integer) As SHP2PN
        If index = 0 Then
            Return Me
        Else
            Return New SHP2PN(Parent.Childs(String.Format("SHP2PN[{0}]", index)))
        End If
    End Function

    #End Region

End Class

End Namespace
