' Wraps one smart-dataset node as a typed record of twenty-one stored values plus a summary
' string, and supplies rules that derive each value from the Echafaudage returned by GP(Of
' Echafaudage)(). Every property getter and setter goes straight to the named entry of Fields, so
' the wrapper itself caches nothing. The X/Y rules lay out four corners of an axis-aligned
' rectangle centred on X = 0, the TX/TY rules repeat those corners, and Z1/Z2 give a vertical span
' starting at zero. Several rules copy another property's stored field rather than calling its
' rule, so the referenced field must already hold its derived value. ChaineDefinedRule then turns
' all twenty-one stored values into one "$"-separated string.
Imports Minetec.SmartDataset.Linq
Imports BusinessProject.SCH_Definition
Imports Minetec.SmartDataset
Imports Minetec.Common
Namespace SCH_Definition
Partial Public NotInheritable Class SHP1PN
    Inherits Minetec.SmartDataset.WrapSmartDataset


    ''' <summary>
    ''' Index 0 is this node itself. Any other index builds a fresh wrapper over the parent's child
    ''' named "SHP1PN[n]", so index 2 looks up "SHP1PN[2]". Each call creates a new wrapper, so two
    ''' calls with the same index give distinct objects over the same child.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As SHP1PN
        Get
            If index = 0 Then Return Me

            Return New SHP1PN(Parent.Childs(String.Format("SHP1PN[{0}]", index)))
        End Get
    End Property

    ''' <summary>
    ''' Select is lazy, so wrappers are only created when the result is enumerated, and enumerating
    ''' it twice creates a second set of wrappers.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of SHP1PN)
        Return smartDatasets.[Select](Function(smartDataset) SHP1PN.CreateInstance(smartDataset))
    End Function


    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property Chaine() As String
        Get
            Return Fields("Chaine").Value

        End Get
        Set(ByVal value As String)
            Fields("Chaine").Value = Value

        End Set
    End Property

    ''' <summary>
    ''' Like every property here, the value lives only in Fields("X1"). The getter relies on the
    ''' runtime converting the stored value to Double.
    ''' </summary>
    Public Property X1() As Double
        Get
            Return Fields("X1").Value

        End Get
        Set(ByVal value As Double)
            Fields("X1").Value = Value

        End Set
    End Property

    Public Property Y1() As Double
        Get
            Return Fields("Y1").Value

        End Get
        Set(ByVal value As Double)
            Fields("Y1").Value = Value

        End Set
    End Property

    Public Property X2() As Double
        Get
            Return Fields("X2").Value

        End Get
        Set(ByVal value As Double)
            Fields("X2").Value = Value

        End Set
    End Property

    Public Property Y2() As Double
        Get
            Return Fields("Y2").Value

        End Get
        Set(ByVal value As Double)
            Fields("Y2").Value = Value

        End Set
    End Property

    Public Property X3() As Double
        Get
            Return Fields("X3").Value

        End Get
        Set(ByVal value As Double)
            Fields("X3").Value = Value

        End Set
    End Property

    Public Property Y3() As Double
        Get
            Return Fields("Y3").Value

        End Get
        Set(ByVal value As Double)
            Fields("Y3").Value = Value

        End Set
    End Property

    Public Property X4() As Double
        Get
            Return Fields("X4").Value

        End Get
        Set(ByVal value As Double)
            Fields("X4").Value = Value

        End Set
    End Property

    Public Property Y4() As Double
        Get
            Return Fields("Y4").Value

        End Get
        Set(ByVal value As Double)
            Fields("Y4").Value = Value

        End Set
    End Property

    Public Property TX1() As Double
        Get
            Return Fields("TX1").Value

        End Get
        Set(ByVal value As Double)
            Fields("TX1").Value = Value

        End Set
    End Property

    Public Property TY1() As Double
        Get
            Return Fields("TY1").Value

        End Get
        Set(ByVal value As Double)
            Fields("TY1").Value = Value

        End Set
    End Property

    Public Property TX2() As Double
        Get
            Return Fields("TX2").Value

        End Get
        Set(ByVal value As Double)
            Fields("TX2").Value = Value

        End Set
    End Property

    Public Property TY2() As Double
        Get
            Return Fields("TY2").Value

        End Get
        Set(ByVal value As Double)
            Fields("TY2").Value = Value

        End Set
    End Property

    Public Property TX3() As Double
        Get
            Return Fields("TX3").Value

        End Get
        Set(ByVal value As Double)
            Fields("TX3").Value = Value

        End Set
    End Property

    Public Property TY3() As Double
        Get
            Return Fields("TY3").Value

        End Get
        Set(ByVal value As Double)
            Fields("TY3").Value = Value

        End Set
    End Property

    Public Property TX4() As Double
        Get
            Return Fields("TX4").Value

        End Get
        Set(ByVal value As Double)
            Fields("TX4").Value = Value

        End Set
    End Property

    Public Property TY4() As Double
        Get
            Return Fields("TY4").Value

        End Get
        Set(ByVal value As Double)
            Fields("TY4").Value = Value

        End Set
    End Property

    Public Property Z1() As Double
        Get
            Return Fields("Z1").Value

        End Get
        Set(ByVal value As Double)
            Fields("Z1").Value = Value

        End Set
    End Property

    Public Property Z2() As Double
        Get
            Return Fields("Z2").Value

        End Get
        Set(ByVal value As Double)
            Fields("Z2").Value = Value

        End Set
    End Property

    Public Property R() As String
        Get
            Return Fields("R").Value

        End Get
        Set(ByVal value As String)
            Fields("R").Value = Value

        End Set
    End Property

    Public Property G() As String
        Get
            Return Fields("G").Value

        End Get
        Set(ByVal value As String)
            Fields("G").Value = Value

        End Set
    End Property

    Public Property B() As String
        Get
            Return Fields("B").Value

        End Get
        Set(ByVal value As String)
            Fields("B").Value = Value

        End Set
    End Property
    ''' <summary>
    ''' Shadows hides the base class's CreateInstance, so callers going through SHP1PN get the typed
    ''' wrapper. CreateCollection uses it for each dataset.
    ''' </summary>
    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As SHP1PN
        Return New SHP1PN(smartDataset)
    End Function

    ''' <summary>
    ''' Same lookup as the default indexer, for callers that prefer a method call.
    ''' </summary>
    Public Function At(ByVal index As Integer) As SHP1PN
        If index = 0 Then Return Me
        Return New SHP1PN(Parent.Childs(String.Format("SHP1PN[{0}]", index)))
    End Function

    ''' <summary>
    ''' Both parameters are ignored. The result is built from the stored fields rather than by
    ''' calling the other rules, so it reflects whatever those fields hold at the time. Order is
    ''' X1..Y4, TX1..TY4, Z1, Z2, then R, G, B, giving "shp" followed by 21 values, each preceded by
    ''' a "$".
    ''' </summary>
    Public Function ChaineDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String

        Dim s As String = "$"
        ' The & operator converts each Double to text using the current culture. Because the rules
        ' round, values normally print as whole numbers, such as "shp$-1000$1600$...".
        Return "shp" & s & Me.X1 & s & Me.Y1 & s & Me.X2 & s & Me.Y2 & s & Me.X3 & s & Me.Y3 & s & Me.X4 & s & Me.Y4 & s & Me.TX1 & s & Me.TY1 & s & Me.TX2 & s & Me.TY2 & s & Me.TX3 & s & Me.TY3 & s & Me.TX4 & s & Me.TY4 & s & Me.Z1 & s & Me.Z2 & s & Me.R & s & Me.G & s & Me.B
    End Function

    ''' <summary>
    ''' Left edge: with Longueur1 = 2 and Echelle = 0.1, -(2 * 5000) * 0.1 = -1000. Math.Round
    ''' defaults to rounding halves to even, so -2.5 becomes -2.
    ''' </summary>
    Public Function X1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Math.Round(-(Me.GP(Of Echafaudage)().Structure_Echafaudage.LONG1.Longueur1 * 5000) * Me.GP(Of Echafaudage)().Echelle)

    End Function

    ''' <summary>
    ''' The bottom edge depends only on the scale: 160000 * 0.1 = 16000, so Echelle = 0.1 gives
    ''' 1600.
    ''' </summary>
    Public Function Y1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Math.Round(((160000 * 0.1) * Me.GP(Of Echafaudage)().Echelle))

    End Function

    ''' <summary>
    ''' Mirror of X1DefinedRule, so X1 and X2 sit symmetrically about zero. The example values give
    ''' 1000 and a width of 2000.
    ''' </summary>
    Public Function X2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Math.Round(((Me.GP(Of Echafaudage)().Structure_Echafaudage.LONG1.Longueur1 * 5000) * Me.GP(Of Echafaudage)().Echelle))
    End Function

    ''' <summary>
    ''' Reads the stored Y1 field, not Y1DefinedRule. Corner 2 therefore shares corner 1's height
    ''' only once Y1 has been set; before that it copies whatever Y1 currently holds.
    ''' </summary>
    Public Function Y2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Y1
    End Function

    ''' <summary>
    ''' Corners 1 and 3 share the left edge and corners 2 and 4 the right edge, so the points form
    ''' (X1,Y1), (X2,Y1), (X1,Y3), (X2,Y3).
    ''' </summary>
    Public Function X3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return X1
    End Function

    ''' <summary>
    ''' Top edge: 190000 * 0.1 = 19000, so Echelle = 0.1 gives 1900. Before rounding it lies 3000 *
    ''' Echelle above Y1.
    ''' </summary>
    Public Function Y3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Math.Round(((190000 * 0.1) * Me.GP(Of Echafaudage)().Echelle))
    End Function

    Public Function X4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return X2
    End Function

    Public Function Y4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Y3
    End Function

    ''' <summary>
    ''' The T coordinates repeat the X/Y corners, some directly and some through other T fields.
    ''' </summary>
    Public Function TX1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return X1
    End Function

    Public Function TY1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Y1
    End Function

    Public Function TX2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return X2
    End Function

    ''' <summary>
    ''' Chains through the stored TY1 field, which itself copies Y1. TY2 therefore matches Y1 only
    ''' after both TY1 and Y1 hold their derived values.
    ''' </summary>
    Public Function TY2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return TY1
    End Function

    Public Function TX3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return TX1
    End Function

    Public Function TY3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Y3
    End Function

    Public Function TX4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return TX2
    End Function

    Public Function TY4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return TY3
    End Function

    ''' <summary>
    ''' Z1 is fixed at zero, so the vertical span runs from zero up to Z2.
    ''' </summary>
    Public Function Z1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return 0
    End Function

    ''' <summary>
    ''' Height uses a factor of 10000 rather than 5000: Hauteur1 = 3 with Echelle = 0.1 gives 3 *
    ''' 10000 * 0.1 = 3000.
    ''' </summary>
    Public Function Z2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
        Return Math.Round(((Me.GP(Of Echafaudage)().Structure_Echafaudage.HAUT1.Hauteur1 * 10000) * Me.GP(Of Echafaudage)().Echelle))
    End Function

    ''' <summary>
    ''' R, G and B are fixed texts that do not depend on the dataset. They appear last in the Chaine
    ''' string.
    ''' </summary>
    Public Function RDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
        Return "100"
    End Function

    Public Function GDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
        Return "233"
    End Function

    Public Function BDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
        Return "200"
    End Function

End Class
End Namespace
