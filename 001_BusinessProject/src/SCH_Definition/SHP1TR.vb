' Wraps one smart dataset record as a shape: a "$"-joined text field, four X/Y corner points, four
' TX/TY points, two Z values and R, G, B strings. Each property reads or writes the field of the
' same name, converting with CStr or CDbl. The DefinedRule methods are named after the field they
' produce. They derive X1/X2 from the parent BandeauTravee and Echafaudage through GP, and scale Y
' and Z by Echelle. Many rules return another property's stored value rather than recomputing it,
' so their source fields must already hold current values. ChaineDefinedRule then serializes every
' field into one string.
Imports Minetec.SmartDataset
Imports Minetec.Common
Imports BusinessProject.SCH_Definition

Namespace SCH_Definition
    ''' <summary>
    ''' Sealed wrapper with no storage of its own; every value lives in the wrapped dataset's
    ''' Fields, looked up by string key, so keys here must match the dataset's field names exactly.
    ''' </summary>
    Public NotInheritable Class SHP1TR
        Inherits WrapSmartDataset
        
        ''' <summary>
        ''' The LINQ query is deferred, so each enumeration of the result builds fresh SHP1TR
        ''' wrappers through CreateInstance.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of SHP1TR)
            Return From smartDataset As ISmartDataset In smartDatasets Select CreateInstance(smartDataset)
        End Function
        
        ''' <summary>
        ''' Index 0 yields this instance; any other index wraps the parent's child keyed
        ''' "SHP1TR[n]", e.g. index 2 looks up "SHP1TR[2]". A new wrapper is built on each call.
        ''' </summary>
        Public Default ReadOnly Property This(ByVal index As Integer) As SHP1TR
            Get
                If index = 0 Then Return Me
                Return New SHP1TR(Parent.Childs(String.Format("SHP1TR[{0}]", index)))
            End Get
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub
        
        ''' <summary>
        ''' Holds the serialized form produced by ChaineDefinedRule.
        ''' </summary>
        Public Property Chaine() As String
            Get
                Return CStr(Me.Fields("Chaine").Value)
            End Get
            Set
                Me.Fields("Chaine").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' The X/Y pairs are four corners: 1 and 2 share the lower Y, 3 and 4 the upper Y, 1 and 3
        ''' the left X, 2 and 4 the right X.
        ''' </summary>
        Public Property X1() As Double
            Get
                Return CDbl(Me.Fields("X1").Value)
            End Get
            Set
                Me.Fields("X1").Value = value
            End Set
        End Property
        
        Public Property Y1() As Double
            Get
                Return CDbl(Me.Fields("Y1").Value)
            End Get
            Set
                Me.Fields("Y1").Value = value
            End Set
        End Property
        
        Public Property X2() As Double
            Get
                Return CDbl(Me.Fields("X2").Value)
            End Get
            Set
                Me.Fields("X2").Value = value
            End Set
        End Property
        
        Public Property Y2() As Double
            Get
                Return CDbl(Me.Fields("Y2").Value)
            End Get
            Set
                Me.Fields("Y2").Value = value
            End Set
        End Property
        
        Public Property X3() As Double
            Get
                Return CDbl(Me.Fields("X3").Value)
            End Get
            Set
                Me.Fields("X3").Value = value
            End Set
        End Property
        
        Public Property Y3() As Double
            Get
                Return CDbl(Me.Fields("Y3").Value)
            End Get
            Set
                Me.Fields("Y3").Value = value
            End Set
        End Property
        
        Public Property X4() As Double
            Get
                Return CDbl(Me.Fields("X4").Value)
            End Get
            Set
                Me.Fields("X4").Value = value
            End Set
        End Property
        
        Public Property Y4() As Double
            Get
                Return CDbl(Me.Fields("Y4").Value)
            End Get
            Set
                Me.Fields("Y4").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' The TX/TY points repeat the corner coordinates through their rules.
        ''' </summary>
        Public Property TX1() As Double
            Get
                Return CDbl(Me.Fields("TX1").Value)
            End Get
            Set
                Me.Fields("TX1").Value = value
            End Set
        End Property
        
        Public Property TY1() As Double
            Get
                Return CDbl(Me.Fields("TY1").Value)
            End Get
            Set
                Me.Fields("TY1").Value = value
            End Set
        End Property
        
        Public Property TX2() As Double
            Get
                Return CDbl(Me.Fields("TX2").Value)
            End Get
            Set
                Me.Fields("TX2").Value = value
            End Set
        End Property
        
        Public Property TY2() As Double
            Get
                Return CDbl(Me.Fields("TY2").Value)
            End Get
            Set
                Me.Fields("TY2").Value = value
            End Set
        End Property
        
        Public Property TX3() As Double
            Get
                Return CDbl(Me.Fields("TX3").Value)
            End Get
            Set
                Me.Fields("TX3").Value = value
            End Set
        End Property
        
        Public Property TY3() As Double
            Get
                Return CDbl(Me.Fields("TY3").Value)
            End Get
            Set
                Me.Fields("TY3").Value = value
            End Set
        End Property
        
        Public Property TX4() As Double
            Get
                Return CDbl(Me.Fields("TX4").Value)
            End Get
            Set
                Me.Fields("TX4").Value = value
            End Set
        End Property
        
        Public Property TY4() As Double
            Get
                Return CDbl(Me.Fields("TY4").Value)
            End Get
            Set
                Me.Fields("TY4").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' Z1 is fixed at 0 and Z2 is a scaled height.
        ''' </summary>
        Public Property Z1() As Double
            Get
                Return CDbl(Me.Fields("Z1").Value)
            End Get
            Set
                Me.Fields("Z1").Value = value
            End Set
        End Property
        
        Public Property Z2() As Double
            Get
                Return CDbl(Me.Fields("Z2").Value)
            End Get
            Set
                Me.Fields("Z2").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' Colour components are stored as strings, not numbers.
        ''' </summary>
        Public Property R() As String
            Get
                Return CStr(Me.Fields("R").Value)
            End Get
            Set
                Me.Fields("R").Value = value
            End Set
        End Property
        
        Public Property G() As String
            Get
                Return CStr(Me.Fields("G").Value)
            End Get
            Set
                Me.Fields("G").Value = value
            End Set
        End Property
        
        Public Property B() As String
            Get
                Return CStr(Me.Fields("B").Value)
            End Get
            Set
                Me.Fields("B").Value = value
            End Set
        End Property
        
        ''' <summary>
        ''' Factory used by CreateCollection.
        ''' </summary>
        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As SHP1TR
            Return New SHP1TR(smartDataset)
        End Function
        
        ''' <summary>
        ''' Same lookup as the default property, for callers that prefer a method call.
        ''' </summary>
        Public Function At(ByVal index As Integer) As SHP1TR
            If index = 0 Then Return Me
            Return New SHP1TR(Parent.Childs(String.Format("SHP1TR[{0}]", index)))
        End Function
        
        ''' <summary>
        ''' Joins "shp" and all twenty-one field values in a fixed order with "$". Doubles are
        ''' converted by the &amp; operator, which follows the current culture, so decimal
        ''' separators can vary. For example, X1=900 and Y1=7750 give "shp$900$7750$...". Both
        ''' parameters are ignored.
        ''' </summary>
        Public Function ChaineDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            Dim chsep As String = "$"
            Return "shp" &  chsep & X1 &  chsep & Y1 &  chsep & X2 &  chsep & Y2 &  chsep & X3 &  chsep & Y3 &  chsep & X4 &  chsep & Y4 &  chsep & TX1 &  chsep & TY1 &  chsep & TX2 &  chsep & TY2 &  chsep & TX3 &  chsep & TY3 &  chsep & TX4 &  chsep & TY4 &  chsep & Z1 &  chsep & Z2 &  chsep & R &  chsep & G &  chsep & B
        End Function
        
        ''' <summary>
        ''' Precedence computes LTS/2*Echelle first, subtracts it from XMD, rounds, and only then
        ''' multiplies by 10. For example, XMD=100, LTS=40 and Echelle=0.5 give 40/2*0.5=10, then
        ''' 100-10=90, rounded 90, then 900.
        ''' </summary>
        Public Function X1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Math.Round(Me.GP(Of BandeauTravee)().XMD - Me.GP(Of BandeauTravee)().LTS / 2 * Me.GP(Of Echafaudage).Echelle) * 10
        End Function
        
        ''' <summary>
        ''' Scales a fixed 15500 by Echelle and rounds. Echelle 0.5 gives 7750. Math.Round defaults
        ''' to rounding midpoints to even.
        ''' </summary>
        Public Function Y1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Math.Round(15500 *Me.GP(Of Echafaudage).Echelle)
        End Function
        
        ''' <summary>
        ''' Mirror of X1 about XMD. With the same inputs, 100+10=110 gives 1100, so X1 and X2 lie
        ''' LTS*Echelle*10 apart.
        ''' </summary>
        Public Function X2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Math.Round(Me.GP(Of BandeauTravee)().XMD + Me.GP(Of BandeauTravee)().LTS / 2 * Me.GP(Of Echafaudage).Echelle) *10
        End Function
        
        ''' <summary>
        ''' Returns the stored Y1 field, not the Y1 rule, so Y1 must be refreshed first or Y2 keeps
        ''' a stale value.
        ''' </summary>
        Public Function Y2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y1
        End Function
        
        ''' <summary>
        ''' The left edge is shared by corners 1 and 3.
        ''' </summary>
        Public Function X3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return X1
        End Function
        
        ''' <summary>
        ''' 16000*Echelle rounded. Echelle 0.5 gives 8000, putting the upper edge 500*Echelle above
        ''' Y1.
        ''' </summary>
        Public Function Y3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Math.Round(16000 *Me.GP(Of Echafaudage).Echelle)
        End Function
        
        ''' <summary>
        ''' The right edge is shared by corners 2 and 4.
        ''' </summary>
        Public Function X4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return X2
        End Function
        
        ''' <summary>
        ''' The upper edge is shared by corners 3 and 4.
        ''' </summary>
        Public Function Y4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y3
        End Function
        
        ''' <summary>
        ''' The T points copy the corners, read from stored fields.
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
        ''' Chained through TY1, which itself copies Y1, so correct order is Y1, then TY1, then TY2.
        ''' </summary>
        Public Function TY2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return TY1
        End Function
        
        ''' <summary>
        ''' Chained through TX1 rather than X1 directly.
        ''' </summary>
        Public Function TX3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return TX1
        End Function
        
        ''' <summary>
        ''' Copies Y3 directly, unlike TY2, which goes through TY1.
        ''' </summary>
        Public Function TY3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y3
        End Function
        
        ''' <summary>
        ''' Chained through TX2.
        ''' </summary>
        Public Function TX4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return TX2
        End Function
        
        ''' <summary>
        ''' Chained through TY3, so TY3 must be current first.
        ''' </summary>
        Public Function TY4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return TY3
        End Function
        
        ''' <summary>
        ''' Constant; both parameters are ignored.
        ''' </summary>
        Public Function Z1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return 0
        End Function
        
        ''' <summary>
        ''' Reads Hauteur1 through Structure_Echafaudage.HAUT1 and multiplies by 10000 and Echelle
        ''' before rounding. For example, 2.5*10000*0.5 gives 12500.
        ''' </summary>
        Public Function Z2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Math.Round(Me.GP(Of Echafaudage)().Structure_Echafaudage.HAUT1.Hauteur1 *10000*Me.GP(Of Echafaudage).Echelle)
        End Function
        
        ''' <summary>
        ''' R, G and B return fixed text components, so the colour never depends on the dataset.
        ''' </summary>
        Public Function RDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            Return "250"
        End Function
        
        Public Function GDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            Return "231"
        End Function
        
        Public Function BDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            Return "0"
        End Function
    End Class
End Namespace
