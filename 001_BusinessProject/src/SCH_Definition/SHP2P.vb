' Wraps one smart-dataset node as a typed record whose string and Double properties read and write
' the node's named fields, and supplies rules that derive each field's value. Instances are built
' over an ISmartDataset, one at a time through CreateInstance or lazily over a sequence through
' CreateCollection. Sibling records are reached by index through the parent's children named
' SHP2P[n]. The X1, Y1, Y3, Z1 and Z2 rules compute rounded values from GP(Of Echafaudage)(), the
' other numeric rules return zero or copy a stored field, and ChaineDefinedRule joins every field
' into one $-separated string that starts with shp. The copying rules and ChaineDefinedRule read
' stored fields rather than recomputing them, so their results are current only when the fields
' they read were stored first.
Imports Minetec.SmartDataset

Namespace SCH_Definition

    Public NotInheritable Class SHP2P
        Inherits WrapSmartDataset

        ''' <summary>
        ''' The query uses deferred execution, so no wrapper is created until the result is
        ''' enumerated. Each enumeration wraps every dataset again, so two passes give distinct
        ''' objects over the same datasets.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of SHP2P)
            Return From smartDataset In smartDatasets Select SHP2P.CreateInstance(smartDataset)
        End Function
        ''' <summary>
        ''' Index 0 returns this same instance. Any other index builds a fresh wrapper around the
        ''' parent's child named SHP2P[index]; for example, index 3 looks up SHP2P[3]. A new object
        ''' comes back on every call, so comparing results by reference does not tell whether they
        ''' wrap the same node.
        ''' </summary>
        Default Public Overloads ReadOnly Property This(ByVal index As Integer) As SHP2P
            Get
                If index = 0 Then Return Me
                Return New SHP2P(Parent.Childs(String.Format("SHP2P[{0}]", index)))
            End Get
        End Property
        Public Sub New()
        End Sub
        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Each property reads and writes the field whose name is given as its string key, so that
        ''' key, not the property name, decides which field is touched. Chaine is the field that
        ''' ChaineDefinedRule's string is meant for.
        ''' </summary>
        Public Property Chaine() As System.String
            Get
                Return Fields("Chaine").Value
            End Get
            Set(value As System.String)
                Fields("Chaine").Value = value
            End Set
        End Property
        ''' <summary>
        ''' X1 through Y4, TX1 through TY4, Z1 and Z2 each have a DefinedRule method of matching
        ''' name below, which gives the value for that field.
        ''' </summary>
        Public Property X1() As System.Double
            Get
                Return Fields("X1").Value
            End Get
            Set(value As System.Double)
                Fields("X1").Value = value
            End Set
        End Property
        Public Property Y1() As System.Double
            Get
                Return Fields("Y1").Value
            End Get
            Set(value As System.Double)
                Fields("Y1").Value = value
            End Set
        End Property
        Public Property X2() As System.Double
            Get
                Return Fields("X2").Value
            End Get
            Set(value As System.Double)
                Fields("X2").Value = value
            End Set
        End Property
        Public Property Y2() As System.Double
            Get
                Return Fields("Y2").Value
            End Get
            Set(value As System.Double)
                Fields("Y2").Value = value
            End Set
        End Property
        Public Property X3() As System.Double
            Get
                Return Fields("X3").Value
            End Get
            Set(value As System.Double)
                Fields("X3").Value = value
            End Set
        End Property
        Public Property Y3() As System.Double
            Get
                Return Fields("Y3").Value
            End Get
            Set(value As System.Double)
                Fields("Y3").Value = value
            End Set
        End Property
        Public Property X4() As System.Double
            Get
                Return Fields("X4").Value
            End Get
            Set(value As System.Double)
                Fields("X4").Value = value
            End Set
        End Property
        Public Property Y4() As System.Double
            Get
                Return Fields("Y4").Value
            End Get
            Set(value As System.Double)
                Fields("Y4").Value = value
            End Set
        End Property
        Public Property TX1() As System.Double
            Get
                Return Fields("TX1").Value
            End Get
            Set(value As System.Double)
                Fields("TX1").Value = value
            End Set
        End Property
        Public Property TY1() As System.Double
            Get
                Return Fields("TY1").Value
            End Get
            Set(value As System.Double)
                Fields("TY1").Value = value
            End Set
        End Property
        Public Property TX2() As System.Double
            Get
                Return Fields("TX2").Value
            End Get
            Set(value As System.Double)
                Fields("TX2").Value = value
            End Set
        End Property
        Public Property TY2() As System.Double
            Get
                Return Fields("TY2").Value
            End Get
            Set(value As System.Double)
                Fields("TY2").Value = value
            End Set
        End Property
        Public Property TX3() As System.Double
            Get
                Return Fields("TX3").Value
            End Get
            Set(value As System.Double)
                Fields("TX3").Value = value
            End Set
        End Property
        Public Property TY3() As System.Double
            Get
                Return Fields("TY3").Value
            End Get
            Set(value As System.Double)
                Fields("TY3").Value = value
            End Set
        End Property
        Public Property TX4() As System.Double
            Get
                Return Fields("TX4").Value
            End Get
            Set(value As System.Double)
                Fields("TX4").Value = value
            End Set
        End Property
        Public Property TY4() As System.Double
            Get
                Return Fields("TY4").Value
            End Get
            Set(value As System.Double)
                Fields("TY4").Value = value
            End Set
        End Property
        Public Property Z1() As System.Double
            Get
                Return Fields("Z1").Value
            End Get
            Set(value As System.Double)
                Fields("Z1").Value = value
            End Set
        End Property
        Public Property Z2() As System.Double
            Get
                Return Fields("Z2").Value
            End Get
            Set(value As System.Double)
                Fields("Z2").Value = value
            End Set
        End Property
        Public Property R() As System.String
            Get
                Return Fields("R").Value
            End Get
            Set(value As System.String)
                Fields("R").Value = value
            End Set
        End Property
        Public Property G() As System.String
            Get
                Return Fields("G").Value
            End Get
            Set(value As System.String)
                Fields("G").Value = value
            End Set
        End Property
        Public Property B() As System.String
            Get
                Return Fields("B").Value
            End Get
            Set(value As System.String)
                Fields("B").Value = value
            End Set
        End Property
        Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As SHP2P
            Return New SHP2P(smartDataset)
        End Function
        ''' <summary>
        ''' Does the same lookup as the default indexer, as a method. Shadows hides any base At, so
        ''' a call made through a base-typed reference does not reach this one.
        ''' </summary>
        Public Shadows Function At(ByVal index As Integer) As SHP2P
            If index = 0 Then Return Me
            Return New SHP2P(Parent.Childs(String.Format("SHP2P[{0}]", index)))
        End Function
        ''' <summary>
        ''' Builds the string from the values currently stored in the fields, in a fixed order: shp,
        ''' then X1 to Y4, TX1 to TY4, Z1, Z2, R, G and B, each preceded by $, for 21 separators.
        ''' For example, with X1 at -250, every other number at 0 and R, G, B at 100, 160, 200, it
        ''' starts shp$-250$0 and ends $100$160$200. Reordering the concatenation moves fields to
        ''' other positions in the string.
        ''' </summary>
        Public Function ChaineDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
            Dim separator As String = "$"
            Return "shp" _
                & separator & X1 _
                & separator & Y1 _
                & separator & X2 _
                & separator & Y2 _
                & separator & X3 _
                & separator & Y3 _
                & separator & X4 _
                & separator & Y4 _
                & separator & TX1 _
                & separator & TY1 _
                & separator & TX2 _
                & separator & TY2 _
                & separator & TX3 _
                & separator & TY3 _
                & separator & TX4 _
                & separator & TY4 _
                & separator & Z1 _
                & separator & Z2 _
                & separator & R _
                & separator & G _
                & separator & B
        End Function
        ''' <summary>
        ''' Multiplies Longueur1 by 10000 and by Echelle, negates the product and rounds it. For
        ''' example, Longueur1 2.5 and Echelle 0.01 give -(25000)*0.01 = -250. Math.Round with no
        ''' mode rounds a midpoint to the even neighbour, so -250.5 becomes -250.
        ''' </summary>
        Public Function X1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Math.Round(-(GP(Of Echafaudage)().Structure_Echafaudage.LONG1.Longueur1 * 10000) * GP(Of Echafaudage)().Echelle)
        End Function
        Public Function Y1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Scales the constant 16000 by Echelle and rounds, so Echelle 0.01 gives 160. Y2, TY1
            ' and TY2 copy this value once it is stored in Y1.
            Return Math.Round(16000 * GP(Of Echafaudage)().Echelle)
        End Function
        Public Function X2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return 0
        End Function
        ''' <summary>
        ''' Returns the stored Y1 field rather than recomputing it, so if Y1's result has not yet
        ''' been stored, this copies the earlier value.
        ''' </summary>
        Public Function Y2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y1
        End Function
        ''' <summary>
        ''' Copies the stored X1, so X3 shares X1's value while X2 and X4 stay at 0.
        ''' </summary>
        Public Function X3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return X1
        End Function
        Public Function Y3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Scales 19000 by Echelle and rounds; with Echelle 0.01 this gives 190, which is 30
            ' above Y1's 160.
            Return Math.Round(19000 * GP(Of Echafaudage)().Echelle)
        End Function
        Public Function X4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return 0
        End Function
        Public Function Y4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Copies the stored Y3, so it depends on Y3 being stored first, just as Y2 depends on
            ' Y1.
            Return Y3
        End Function
        ''' <summary>
        ''' Every TX rule returns 0. TY1 and TY2 copy Y1, and TY3 and TY4 copy Y3.
        ''' </summary>
        Public Function TX1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return 0
        End Function
        Public Function TY1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y1
        End Function
        Public Function TX2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return 0
        End Function
        Public Function TY2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y1
        End Function
        Public Function TX3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return 0
        End Function
        Public Function TY3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y3
        End Function
        Public Function TX4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return 0
        End Function
        Public Function TY4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            Return Y3
        End Function
        Public Function Z1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Multiplies Hauteur1 by 10000 and by Echelle, then rounds to even at midpoints. For
            ' example, Hauteur1 3 with Echelle 0.01 gives 300.
            Return Math.Round(GP(Of Echafaudage)().Structure_Echafaudage.HAUT1.Hauteur1 * 10000 * GP(Of Echafaudage)().Echelle)
        End Function
        Public Function Z2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
            ' Does the same calculation as Z1 but from HAUT3.Hauteur3, so Hauteur3 4.2 with
            ' Echelle 0.01 gives 420.
            Return Math.Round(GP(Of Echafaudage)().Structure_Echafaudage.HAUT3.Hauteur3 * 10000 * GP(Of Echafaudage)().Echelle)
        End Function
        ''' <summary>
        ''' The three string rules return fixed values, which ChaineDefinedRule appends last as
        ''' $100$160$200.
        ''' </summary>
        Public Function RDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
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
