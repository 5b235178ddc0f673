' Wraps one smart dataset record holding four points, four matching T points, two Z values,
' strings R, G and B, and a composed Chaine string, with each field exposed as a typed property
' that reads and writes Fields by name. The DefinedRule functions derive these values: Y1, Y3, X2
' and Z2 scale numbers read from GP(Of Echafaudage)() by Echelle, and the other coordinates copy
' X1, X2, Y1 or Y3 to form corners of an axis-aligned rectangle. The copying rules read stored
' values, so those four fields must be computed first, and Chaine, which joins every field, should
' be evaluated last.
Imports Minetec.SmartDataset

Namespace SCH_Definition
    ''' <summary>
    ''' Smart Class for SmartComponent SHP3P
    ''' </summary>
    Public NotInheritable Class SHP3P
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of SHP3P)
            ' The query is deferred: wrappers are created only when the result is enumerated, and
            ' each new enumeration creates fresh SHP3P objects over the same datasets.
            Return From smartDataset In smartDatasets Select SHP3P.CreateInstance(smartDataset)
        End Function

        ''' <summary>
        ''' Each non-zero call constructs a new wrapper, so reading the same index twice gives two
        ''' distinct SHP3P objects.
        ''' </summary>
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As SHP3P
            Get
                If index = 0 Then
                    Return Me
                Else
                    ' Index 0 means this record itself. Other indexes wrap the child stored under
                    ' "SHP3P[index]", as At does.
                    Return New SHP3P(Parent.Childs("SHP3P[" & index & "]"))
                End If
            End Get
        End Property

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Passes the dataset to the base wrapper; every property getter and setter below goes
        ''' through its Fields collection.
        ''' </summary>
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Chaine() As String
            Get
                ' For this String property a stored Nothing comes back as Nothing, while the
                ' Double properties below turn Nothing into 0; a stored value that cannot be
                ' converted throws InvalidCastException.
                Return CType(Fields("Chaine").Value, String)
            End Get
            Set(ByVal value As String)
                Fields("Chaine").Value = value
            End Set
        End Property

        Public Property X1() As Double
            Get
                ' Every coordinate getter converts the stored object to Double, so an empty field
                ' reads as 0 rather than failing.
                Return CType(Fields("X1").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("X1").Value = value
            End Set
        End Property

        Public Property Y1() As Double
            Get
                Return CType(Fields("Y1").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("Y1").Value = value
            End Set
        End Property

        Public Property X2() As Double
            Get
                Return CType(Fields("X2").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("X2").Value = value
            End Set
        End Property

        Public Property Y2() As Double
            Get
                Return CType(Fields("Y2").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("Y2").Value = value
            End Set
        End Property

        Public Property X3() As Double
            Get
                Return CType(Fields("X3").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("X3").Value = value
            End Set
        End Property

        Public Property Y3() As Double
            Get
                Return CType(Fields("Y3").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("Y3").Value = value
            End Set
        End Property

        Public Property X4() As Double
            Get
                Return CType(Fields("X4").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("X4").Value = value
            End Set
        End Property

        Public Property Y4() As Double
            Get
                Return CType(Fields("Y4").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("Y4").Value = value
            End Set
        End Property

        Public Property TX1() As Double
            Get
                Return CType(Fields("TX1").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("TX1").Value = value
            End Set
        End Property

        Public Property TY1() As Double
            Get
                Return CType(Fields("TY1").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("TY1").Value = value
            End Set
        End Property

        Public Property TX2() As Double
            Get
                Return CType(Fields("TX2").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("TX2").Value = value
            End Set
        End Property

        Public Property TY2() As Double
            Get
                Return CType(Fields("TY2").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("TY2").Value = value
            End Set
        End Property

        Public Property TX3() As Double
            Get
                Return CType(Fields("TX3").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("TX3").Value = value
            End Set
        End Property

        Public Property TY3() As Double
            Get
                Return CType(Fields("TY3").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("TY3").Value = value
            End Set
        End Property

        Public Property TX4() As Double
            Get
                Return CType(Fields("TX4").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("TX4").Value = value
            End Set
        End Property

        Public Property TY4() As Double
            Get
                Return CType(Fields("TY4").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("TY4").Value = value
            End Set
        End Property

        Public Property Z1() As Double
            Get
                Return CType(Fields("Z1").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("Z1").Value = value
            End Set
        End Property

        Public Property Z2() As Double
            Get
                Return CType(Fields("Z2").Value, Double)
            End Get
            Set(ByVal value As Double)
                Fields("Z2").Value = value
            End Set
        End Property

        ''' <summary>
        ''' R, G and B are held as strings, not numbers, so Chaine appends whatever text they
        ''' contain unchanged.
        ''' </summary>
        Public Property R() As String
            Get
                Return CType(Fields("R").Value, String)
            End Get
            Set(ByVal value As String)
                Fields("R").Value = value
            End Set
        End Property

        Public Property G() As String
            Get
                Return CType(Fields("G").Value, String)
            End Get
            Set(ByVal value As String)
                Fields("G").Value = value
            End Set
        End Property

        Public Property B() As String
            Get
                Return CType(Fields("B").Value, String)
            End Get
            Set(ByVal value As String)
                Fields("B").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base factory so callers get an SHP3P rather than the base type;
        ''' CreateCollection calls it once per dataset.
        ''' </summary>
        Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As SHP3P
            Return New SHP3P(smartDataset)
        End Function

        Public Function At(ByVal index As Integer) As SHP3P
            If index = 0 Then
                Return Me
            Else
                ' No range check is made before the lookup; index -1 simply produces the key
                ' "SHP3P[-1]".
                Return New SHP3P(Parent.Childs("SHP3P[" & index & "]"))
            End If
        End Function


        Public Function ChaineDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            ' The result is "shp" followed by 21 values, each preceded by "$": X1 to Y4, TX1 to
            ' TY4, Z1, Z2, R, G, B. With X1 = 0 and Y1 = 8000 the text starts "shp$0$8000$".
            Dim sep As String = "$"
            ' The & operator turns each Double into text using the current culture, so a
            ' fractional value could show a comma as decimal separator; the rounding in the rules
            ' keeps computed coordinates integral.
            Return "shp" & sep & X1 & sep & Y1 & sep & X2 & sep & Y2 & sep & X3 & sep & Y3 & sep & X4 & sep & Y4 & sep & TX1 & sep & TY1 & sep & TX2 & sep & TY2 & sep & TX3 & sep & TY3 & sep & TX4 & sep & TY4 & sep & Z1 & sep & Z2 & sep & R & sep & G & sep & B
        End Function

        Public Function X1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' The left edge is fixed at 0; X3, TX1 and TX3 copy it.
            Return 0
        End Function

        Public Function Y1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Scales a fixed 16000 by Echelle: Echelle 0.5 gives 8000. Math.Round defaults to
            ' round-half-to-even, so a product of 2.5 becomes 2 and 3.5 becomes 4.
            Return Math.Round(16000 * GP(Of Echafaudage)().Echelle)
        End Function

        Public Function X2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Longueur2 is multiplied by 10000 and then by Echelle: Longueur2 3 with Echelle 0.01
            ' gives 300. GP(Of Echafaudage)() is evaluated twice in this expression.
            Return Math.Round(GP(Of Echafaudage)().Structure_Echafaudage.LONG2.Longueur2 * 10000 * GP(Of Echafaudage)().Echelle)
        End Function

        Public Function Y2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Copies the stored Y1 rather than calling Y1DefinedRule, so a stale Y1 carries into
            ' Y2 until Y1 is recomputed.
            Return Y1
        End Function

        Public Function X3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Sharing the left edge puts point 3 directly above or below point 1.
            Return X1
        End Function

        Public Function Y3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Same scaling as Y1 with 19000: Echelle 0.5 gives 9500, so the rectangle is 1500 tall
            ' in that case, which is 3000 times Echelle before rounding.
            Return Math.Round(19000 * GP(Of Echafaudage)().Echelle)
        End Function

        Public Function X4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Point 4 takes X2 and, through Y4, Y3, making it the corner opposite point 1.
            Return X2
        End Function

        Public Function Y4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y3
        End Function

        Public Function TX1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Each T point repeats the matching corner: T1 = (X1, Y1), T2 = (X2, Y1), T3 = (X1,
            ' Y3), T4 = (X2, Y3), so the T rules depend on the same computed fields as the points.
            Return X1
        End Function

        Public Function TY1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y1
        End Function

        Public Function TX2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return X2
        End Function

        Public Function TY2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y1
        End Function

        Public Function TX3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return X1
        End Function

        Public Function TY3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y3
        End Function

        Public Function TX4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return X2
        End Function

        Public Function TY4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y3
        End Function

        Public Function Z1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' With Z1 fixed at 0, Z2 alone sets the extent along Z.
            Return 0
        End Function

        Public Function Z2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Follows the X2 pattern using Hauteur2: Hauteur2 2 with Echelle 0.01 gives 200.
            Return Math.Round(GP(Of Echafaudage)().Structure_Echafaudage.HAUT2.Hauteur2 * 10000 * GP(Of Echafaudage)().Echelle)
        End Function

        Public Function RDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            ' R, G and B are fixed strings "100", "160" and "200"; being text, they go into Chaine
            ' exactly as written.
            Return "100"
        End Function

        Public Function GDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            Return "160"
        End Function

        Public Function BDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            Return "200"
        End Function


    End Class
End Namespace
