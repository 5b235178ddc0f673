' Wraps one smart dataset node as a typed record of eight X/Y points, eight TX/TY points, two Z
' values, three text fields and a combined Chaine string. Each DefinedRule function computes one
' field. X1, X2, Y1, Y3 and Z2 come from values read through GP, Z1, R, G and B are constants, and
' the other coordinates copy fields that are already stored. The copy rules read stored properties
' rather than calling other rules, so consistent results need this order: X1, X2, Y1 and Y3 first,
' then the copies (TY1 before TY2, TX1 before TX3, TX2 before TX4, TY3 before TY4), and Chaine
' last.
Namespace SCH_Definition

  Public NotInheritable Class SHP1TP
    Inherits Minetec.SmartDataset.WrapSmartDataset
    ''' <summary>
    ''' The LINQ query is deferred, so wrappers are created only when the result is enumerated, and
    ''' enumerating it again creates new wrappers over the same datasets.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of SHP1TP)
      Return From smartDataset In smartDatasets Select SHP1TP.CreateInstance(smartDataset)
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
      MyBase.New(smartDataset)
    End Sub

    Public Overloads Property Chaine() As String
      Get
        Return CType(Me.Fields.Item("Chaine").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("Chaine").Value = Value
      End Set
    End Property

    ''' <summary>
    ''' Like the other Double properties, the getter converts with CType, so a field holding Nothing
    ''' reads as 0, and the setter stores the value without rounding.
    ''' </summary>
    Public Overloads Property X1() As Double
      Get
        Return CType(Me.Fields.Item("X1").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("X1").Value = Value
      End Set
    End Property

    Public Overloads Property Y1() As Double
      Get
        Return CType(Me.Fields.Item("Y1").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("Y1").Value = Value
      End Set
    End Property

    Public Overloads Property X2() As Double
      Get
        Return CType(Me.Fields.Item("X2").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("X2").Value = Value
      End Set
    End Property

    Public Overloads Property Y2() As Double
      Get
        Return CType(Me.Fields.Item("Y2").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("Y2").Value = Value
      End Set
    End Property

    Public Overloads Property X3() As Double
      Get
        Return CType(Me.Fields.Item("X3").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("X3").Value = Value
      End Set
    End Property

    Public Overloads Property Y3() As Double
      Get
        Return CType(Me.Fields.Item("Y3").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("Y3").Value = Value
      End Set
    End Property

    Public Overloads Property X4() As Double
      Get
        Return CType(Me.Fields.Item("X4").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("X4").Value = Value
      End Set
    End Property

    Public Overloads Property Y4() As Double
      Get
        Return CType(Me.Fields.Item("Y4").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("Y4").Value = Value
      End Set
    End Property

    Public Overloads Property TX1() As Double
      Get
        Return CType(Me.Fields.Item("TX1").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("TX1").Value = Value
      End Set
    End Property

    Public Overloads Property TY1() As Double
      Get
        Return CType(Me.Fields.Item("TY1").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("TY1").Value = Value
      End Set
    End Property

    Public Overloads Property TX2() As Double
      Get
        Return CType(Me.Fields.Item("TX2").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("TX2").Value = Value
      End Set
    End Property

    Public Overloads Property TY2() As Double
      Get
        Return CType(Me.Fields.Item("TY2").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("TY2").Value = Value
      End Set
    End Property

    Public Overloads Property TX3() As Double
      Get
        Return CType(Me.Fields.Item("TX3").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("TX3").Value = Value
      End Set
    End Property

    Public Overloads Property TY3() As Double
      Get
        Return CType(Me.Fields.Item("TY3").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("TY3").Value = Value
      End Set
    End Property

    Public Overloads Property TX4() As Double
      Get
        Return CType(Me.Fields.Item("TX4").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("TX4").Value = Value
      End Set
    End Property

    Public Overloads Property TY4() As Double
      Get
        Return CType(Me.Fields.Item("TY4").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("TY4").Value = Value
      End Set
    End Property

    Public Overloads Property Z1() As Double
      Get
        Return CType(Me.Fields.Item("Z1").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("Z1").Value = Value
      End Set
    End Property

    Public Overloads Property Z2() As Double
      Get
        Return CType(Me.Fields.Item("Z2").Value, Double)
      End Get
      Set(ByVal Value As Double)
        Me.Fields.Item("Z2").Value = Value
      End Set
    End Property

    ''' <summary>
    ''' A field holding Nothing reads back as Nothing, and Chaine then concatenates it as an empty
    ''' string.
    ''' </summary>
    Public Overloads Property R() As String
      Get
        Return CType(Me.Fields.Item("R").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("R").Value = Value
      End Set
    End Property

    Public Overloads Property G() As String
      Get
        Return CType(Me.Fields.Item("G").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("G").Value = Value
      End Set
    End Property

    Public Overloads Property B() As String
      Get
        Return CType(Me.Fields.Item("B").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("B").Value = Value
      End Set
    End Property

    ''' <summary>
    ''' CreateCollection uses this factory to wrap each dataset.
    ''' </summary>
    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As SHP1TP
      Dim instance As New SHP1TP(smartDataset)

      Return instance
    End Function

    ''' <summary>
    ''' Index 0 returns this same wrapper. Any other index looks up a sibling in the parent's Childs
    ''' under a key built from the runtime type name, for example "SHP1TP[2]", and wraps that
    ''' sibling in a new instance on every call.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As SHP1TP
      Get
        If index = 0 Then
          Return Me
        End If

        Return New SHP1TP(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
      End Get
    End Property

    ''' <summary>
    ''' Same lookup as the default indexer, for callers that prefer a method.
    ''' </summary>
    Public Shadows Function At(ByVal index As Integer) As SHP1TP
      If index = 0 Then
        Return Me
      End If

      Return New SHP1TP(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
    End Function

    ''' <summary>
    ''' Joins "shp", the eighteen numeric fields and R, G, B with "$" into 22 tokens. For example,
    ''' X1=900, Y1=7750, X2=1100, Y3=8000, Z2=10000 and the copy rules produce
    ''' "shp$900$7750$1100$7750$900$8000$1100$8000$900$7750$1100$7750$900$8000$1100$8000$0$10000$250$231$0".
    ''' </summary>
    Public Function ChaineDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
      Dim separator As String = "$"

      ' CType from Double to String formats with the current culture, so any non-whole value
      ' stored by a caller could bring a culture-specific decimal separator into the string; the
      ' rule-computed values are all whole numbers.
      Dim result As String = "shp" & separator & _
                             CType(X1, String) & separator & _
                             CType(Y1, String) & separator & _
                             CType(X2, String) & separator & _
                             CType(Y2, String) & separator & _
                             CType(X3, String) & separator & _
                             CType(Y3, String) & separator & _
                             CType(X4, String) & separator & _
                             CType(Y4, String) & separator & _
                             CType(TX1, String) & separator & _
                             CType(TY1, String) & separator & _
                             CType(TX2, String) & separator & _
                             CType(TY2, String) & separator & _
                             CType(TX3, String) & separator & _
                             CType(TY3, String) & separator & _
                             CType(TX4, String) & separator & _
                             CType(TY4, String) & separator & _
                             CType(Z1, String) & separator & _
                             CType(Z2, String) & separator & _
                             R & separator & _
                             G & separator & _
                             B

      Return result
    End Function

    ''' <summary>
    ''' LTS/2 is multiplied by Echelle before the subtraction, XMD itself is not scaled, and the
    ''' rounding happens before the multiplication by 10. With XMD=100, LTS=40 and Echelle=0.5:
    ''' 40/2*0.5=10, 100-10=90, then 90*10=900. Math.Round rounds midpoints to even, so 2.5 becomes
    ''' 2.
    ''' </summary>
    Public Function X1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return Math.Round(GP(Of BandeauTravee).XMD - GP(Of BandeauTravee).LTS / 2 * GP(Of Echafaudage).Echelle) * 10
    End Function

    Public Function Y1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      ' With Echelle=0.5 this gives 7750. Y2 and TY1 copy this value through the stored Y1 field.
      Return Math.Round(15500 * GP(Of Echafaudage).Echelle)
    End Function

    ''' <summary>
    ''' Mirror of X1 with the half-width added: the same inputs give 100+10=110, then 1100.
    ''' </summary>
    Public Function X2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return Math.Round(GP(Of BandeauTravee).XMD + GP(Of BandeauTravee).LTS / 2 * GP(Of Echafaudage).Echelle) * 10
    End Function

    ''' <summary>
    ''' Returns the stored Y1 field rather than calling Y1DefinedRule, so it yields 0 or a stale
    ''' value if Y1 has not been computed yet.
    ''' </summary>
    Public Function Y2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return Y1
    End Function

    ''' <summary>
    ''' X3 takes the left edge X1 and pairs it with Y3, so points 1 and 3 share an X.
    ''' </summary>
    Public Function X3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return X1
    End Function

    Public Function Y3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      ' With Echelle=0.5 this gives 8000, which Y4, TY3 and, through TY3, TY4 all copy.
      Return Math.Round(16000 * GP(Of Echafaudage).Echelle)
    End Function

    Public Function X4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return X2
    End Function

    Public Function Y4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return Y3
    End Function

    ''' <summary>
    ''' The T points start from the stored X/Y points; TX1 and TX2 feed TX3 and TX4 in turn.
    ''' </summary>
    Public Function TX1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return X1
    End Function

    Public Function TY1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return Y1
    End Function

    Public Function TX2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return X2
    End Function

    Public Function TY2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      ' Depends on TY1 already being stored, which in turn depends on Y1, giving a two-step chain.
      Return TY1
    End Function

    Public Function TX3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      ' Depends on TX1, so TX1 must be computed first.
      Return TX1
    End Function

    Public Function TY3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      ' Copies Y3 directly rather than going through another T field.
      Return Y3
    End Function

    Public Function TX4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return TX2
    End Function

    Public Function TY4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      Return TY3
    End Function

    Public Function Z1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      ' Always 0, so Chaine always carries "0" in the seventeenth numeric slot.
      Return 0
    End Function

    Public Function Z2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
      ' Hauteur2 is scaled by 10000 and Echelle before rounding. For example, Hauteur2=2 and
      ' Echelle=0.5 give 2*10000*0.5=10000.
      Return Math.Round(GP(Of Echafaudage).Structure_Echafaudage.HAUT2.Hauteur2 * 10000 * GP(Of Echafaudage).Echelle)
    End Function

    Public Function RDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
      ' R, G and B are fixed strings and are written into Chaine exactly as text.
      Return "250"
    End Function

    Public Function GDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
      Return "231"
    End Function

    Public Function BDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
      Return "0"
    End Function

  End Class

End Namespace
