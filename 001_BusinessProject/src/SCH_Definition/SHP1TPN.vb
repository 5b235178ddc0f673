' Wraps one smart dataset node as an SHP1TPN record, with typed properties that read and write the
' node's named fields. The DefinedRule methods compute these fields: the X and Y corners come from
' the nearest BandeauTravee and Echafaudage reached through GP, Z2 comes from the scaffold
' structure, and most remaining values copy other properties. Chaine then joins every stored value
' into one "$"-separated string. Several rules read sibling properties instead of recomputing
' them, so a source field such as X1 must already hold its value before a rule that copies it
' runs.
Namespace SCH_Definition
Public NotInheritable Class SHP1TPN
    Inherits Minetec.SmartDataset.WrapSmartDataset

#Region "Shared Methods"
    ''' <summary>
    ''' The LINQ query is deferred, so each enumeration of the result builds new wrappers through
    ''' CreateInstance; an empty input yields an empty sequence.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of SHP1TPN)
        Return From smartDataset In smartDatasets Select SHP1TPN.CreateInstance(smartDataset)
    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

#End Region

#Region "SmartData Properties"

    ''' <summary>
    ''' Each property reads or writes Fields under its own name as a string key, so renaming a
    ''' property without renaming its key breaks the link to the stored field.
    ''' </summary>
    Public Property Chaine As String
        Get
            Return Fields("Chaine").Value
        End Get
        Set(ByVal value As String)
            Fields("Chaine").Value = value
        End Set
    End Property

    Public Property X1 As Double
        Get
            Return Fields("X1").Value
        End Get
        Set(ByVal value As Double)
            Fields("X1").Value = value
        End Set
    End Property

    Public Property Y1 As Double
        Get
            Return Fields("Y1").Value
        End Get
        Set(ByVal value As Double)
            Fields("Y1").Value = value
        End Set
    End Property

    Public Property X2 As Double
        Get
            Return Fields("X2").Value
        End Get
        Set(ByVal value As Double)
            Fields("X2").Value = value
        End Set
    End Property

    Public Property Y2 As Double
        Get
            Return Fields("Y2").Value
        End Get
        Set(ByVal value As Double)
            Fields("Y2").Value = value
        End Set
    End Property

    Public Property X3 As Double
        Get
            Return Fields("X3").Value
        End Get
        Set(ByVal value As Double)
            Fields("X3").Value = value
        End Set
    End Property

    Public Property Y3 As Double
        Get
            Return Fields("Y3").Value
        End Get
        Set(ByVal value As Double)
            Fields("Y3").Value = value
        End Set
    End Property

    Public Property X4 As Double
        Get
            Return Fields("X4").Value
        End Get
        Set(ByVal value As Double)
            Fields("X4").Value = value
        End Set
    End Property

    Public Property Y4 As Double
        Get
            Return Fields("Y4").Value
        End Get
        Set(ByVal value As Double)
            Fields("Y4").Value = value
        End Set
    End Property

    Public Property TX1 As Double
        Get
            Return Fields("TX1").Value
        End Get
        Set(ByVal value As Double)
            Fields("TX1").Value = value
        End Set
    End Property

    Public Property TY1 As Double
        Get
            Return Fields("TY1").Value
        End Get
        Set(ByVal value As Double)
            Fields("TY1").Value = value
        End Set
    End Property

    Public Property TX2 As Double
        Get
            Return Fields("TX2").Value
        End Get
        Set(ByVal value As Double)
            Fields("TX2").Value = value
        End Set
    End Property

    Public Property TY2 As Double
        Get
            Return Fields("TY2").Value
        End Get
        Set(ByVal value As Double)
            Fields("TY2").Value = value
        End Set
    End Property

    Public Property TX3 As Double
        Get
            Return Fields("TX3").Value
        End Get
        Set(ByVal value As Double)
            Fields("TX3").Value = value
        End Set
    End Property

    Public Property TY3 As Double
        Get
            Return Fields("TY3").Value
        End Get
        Set(ByVal value As Double)
            Fields("TY3").Value = value
        End Set
    End Property

    Public Property TX4 As Double
        Get
            Return Fields("TX4").Value
        End Get
        Set(ByVal value As Double)
            Fields("TX4").Value = value
        End Set
    End Property

    Public Property TY4 As Double
        Get
            Return Fields("TY4").Value
        End Get
        Set(ByVal value As Double)
            Fields("TY4").Value = value
        End Set
    End Property

    Public Property Z1 As Double
        Get
            Return Fields("Z1").Value
        End Get
        Set(ByVal value As Double)
            Fields("Z1").Value = value
        End Set
    End Property

    Public Property Z2 As Double
        Get
            Return Fields("Z2").Value
        End Get
        Set(ByVal value As Double)
            Fields("Z2").Value = value
        End Set
    End Property

    Public Property R As String
        Get
            Return Fields("R").Value
        End Get
        Set(ByVal value As String)
            Fields("R").Value = value
        End Set
    End Property

    Public Property G As String
        Get
            Return Fields("G").Value
        End Get
        Set(ByVal value As String)
            Fields("G").Value = value
        End Set
    End Property

    Public Property B As String
        Get
            Return Fields("B").Value
        End Get
        Set(ByVal value As String)
            Fields("B").Value = value
        End Set
    End Property

#End Region

#Region "Access Methods"

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As SHP1TPN
        Return New SHP1TPN(smartDataset)
    End Function

    ''' <summary>
    ''' Index 0 returns this wrapper; any other index wraps the parent's child with key
    ''' "SHP1TPN[n]", so index 2 looks up "SHP1TPN[2]" and returns a new wrapper on each call.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As SHP1TPN
        Get
            If (index = 0) Then Return Me
            Return New SHP1TPN(Parent.Childs("SHP1TPN[" + index.ToString + "]"))
        End Get
    End Property

    ''' <summary>
    ''' Same lookup as the default property, for callers that cannot use indexer syntax.
    ''' </summary>
    Public Function At(ByVal index As Integer) As SHP1TPN
        If (index = 0) Then Return Me
        Return New SHP1TPN(Parent.Childs("SHP1TPN[" + index.ToString + "]"))
    End Function

#End Region

#Region "Defined Rules"

    Public Function ChaineDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        ' The separator goes after the "shp" prefix and between the values, with none at the end;
        ' a value that itself contains "$" would shift the positions of the parts that follow it.
        Dim Separator As String = "$"
        ' Reads the stored fields, not the rules, in the order X1..Y4, TX1..TY4, Z1, Z2, R, G, B.
        ' Doubles are formatted as text using the current culture, so a result might begin
        ' "shp$900$7750$1100$7750$...".
        Dim ShpXData As String = "shp" & Separator & X1 & Separator & Y1 & Separator & X2 & Separator & Y2 & Separator &
        X3 & Separator & Y3 & Separator & X4 & Separator & Y4 & Separator & TX1 & Separator & TY1 & Separator & TX2 & Separator &
        TY2 & Separator & TX3 & Separator & TY3 & Separator & TX4 & Separator & TY4 & Separator & Z1 & Separator & Z2 & Separator &
        R & Separator & G & Separator & B
        Return ShpXData
    End Function


    Public Function X1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Echelle scales only the half-width LTS / 2, not XMD, and the sum is rounded before the
        ' multiplication by 10. With XMD=100, LTS=40 and Echelle=0.5: 100 - 20*0.5 = 90, which
        ' rounds to 90 and gives 900.
        Return Math.Round(GP(Of BandeauTravee)().XMD - (GP(Of BandeauTravee)().LTS / 2) * GP(Of Echafaudage)().Echelle) * 10
    End Function

    Public Function Y1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Math.Round uses banker's rounding by default, so a value of exactly .5 goes to the even
        ' neighbour. With Echelle=0.5 the result is 7750.
        Return Math.Round(15500 * GP(Of Echafaudage)().Echelle)
    End Function

    Public Function X2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Mirrors X1 on the other side of XMD. With the same inputs, 100 + 10 = 110 gives 1100.
        Return Math.Round(GP(Of BandeauTravee)().XMD + (GP(Of BandeauTravee)().LTS / 2) * GP(Of Echafaudage)().Echelle) * 10
    End Function

    Public Function Y2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Copies the stored Y1 field, so Y1 must be computed first or Y2 picks up a stale value.
        Return Y1
    End Function

    Public Function X3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Shares the stored X1 field, so the point at X3 sits directly above the point at X1.
        Return X1
    End Function

    Public Function Y3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Uses the same scaling as Y1 but with 16000. With Echelle=0.5 the result is 8000, which
        ' is 250 above Y1.
        Return Math.Round(16000 * GP(Of Echafaudage)().Echelle)
    End Function

    Public Function X4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Copies the stored X2 field.
        Return X2
    End Function

    Public Function Y4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Copies the stored Y3 field.
        Return Y3
    End Function

    Public Function TX1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' TX1 copies the stored X1 field.
        Return X1
    End Function

    Public Function TY1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' TY1 copies the stored Y1 field.
        Return Y1
    End Function

    Public Function TX2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' TX2 copies the stored X2 field.
        Return X2
    End Function

    Public Function TY2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Chains through TY1, which holds Y1, so the correct value depends on TY1 having been set
        ' first.
        Return TY1
    End Function

    Public Function TX3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Copies TX1, which itself holds X1.
        Return TX1
    End Function

    Public Function TY3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Reads Y3 directly rather than chaining through another T field.
        Return Y3
    End Function

    Public Function TX4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Copies TX2, which itself holds X2.
        Return TX2
    End Function

    Public Function TY4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Copies TY3, so TY3 must be computed before this rule runs.
        Return TY3
    End Function

    Public Function Z1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Z1 is fixed at zero whatever the inputs.
        Return 0
    End Function

    Public Function Z2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Hauteur3 is multiplied by 10000 and then by Echelle before rounding. With Hauteur3=2.5
        ' and Echelle=0.5: 2.5*10000*0.5 = 12500.
        Return Math.Round(GP(Of Echafaudage)().Structure_Echafaudage.HAUT3.Hauteur3 * 10000 * GP(Of Echafaudage)().Echelle)
    End Function

    Public Function RDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        ' R, G and B are constant strings rather than numbers, so they are placed into Chaine
        ' exactly as written.
        Return "250"
    End Function

    Public Function GDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        ' Constant string, handled the same way as R.
        Return "231"
    End Function

    Public Function BDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        ' Constant string, handled the same way as R.
        Return "0"
    End Function

#End Region

End Class

End Namespace
