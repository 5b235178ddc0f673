' Wraps one smart dataset record as a typed object whose properties read and write named entries
' of the base Fields dictionary, converting each stored value with CType. The indexer and At reach
' sibling records stored under "SHP1P[n]" keys in the parent's children, while index 0 stands for
' the record itself. The DefinedRule functions compute each field from a GP(Of Echafaudage)
' context, from constants or from other stored properties, and ChaineDefinedRule joins all the
' stored values into one "$"-separated string. The rules read stored properties, not each other's
' results, so a field derived from another field only matches once that other field has been
' stored.
Namespace SCH_Definition
Public NotInheritable Class SHP1P
    Inherits Minetec.SmartDataset.WrapSmartDataset


#Region " Autogenerate for tag SHP1P "

	''' <summary>
	''' The LINQ query is deferred: no wrapper is built until the result is enumerated. Each
	''' enumeration creates new SHP1P objects over the same datasets, so wrappers from two passes
	''' are never reference-equal.
	''' </summary>
	Public Shared Function CreateCollection( smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of SHP1P)
		Return From smartDataset As Minetec.SmartDataset.ISmartDataset In smartDatasets Select SHP1P.CreateInstance(smartDataset)
	End Function

	Default Public ReadOnly Property this(index As Integer) As SHP1P
		Get
			' Index 0 returns this instance without touching Parent, so it still works when there
			' is no parent and never looks up a "SHP1P[0]" key.
			If index = 0 Then
				Return Me
			Else
				' This looks up a sibling under the key "SHP1P[n]" in the parent's children. It
				' needs a non-null Parent, and wraps that child in a new SHP1P.
				Return New SHP1P(DirectCast(Parent.Childs, Minetec.Common.ISmartKeyListUse(Of Minetec.SmartDataset.ISmartDataset))(String.Format("SHP1P[{0}]", index)))
			End If
		End Get
	End Property

	Public Sub New()
	End Sub

	''' <summary>
	''' Every typed property below goes through the base Fields of the dataset passed here, so a
	''' wrapper holds no field values of its own.
	''' </summary>
	Public Sub New(smartDataset As Minetec.SmartDataset.ISmartDataset)
		MyBase.New(smartDataset)
	End Sub

    ''' <summary>
    ''' Each property casts Fields to the dictionary interface and indexes it by the property's own
    ''' name as a literal string. Renaming a stored field therefore means editing both string keys,
    ''' in the getter and in the setter.
    ''' </summary>
    Public Property Chaine() As [String]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Chaine").Value, [String])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Chaine").Value = Value
        End Set
    End Property
    ''' <summary>
    ''' The numeric fields convert the stored object with CType to Double on read, and the setter
    ''' stores the Double as it is, so any rounding comes only from the rules below.
    ''' </summary>
    Public Property X1() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("X1").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("X1").Value = Value
        End Set
    End Property
    Public Property Y1() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Y1").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Y1").Value = Value
        End Set
    End Property
    Public Property X2() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("X2").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("X2").Value = Value
        End Set
    End Property
    Public Property Y2() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Y2").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Y2").Value = Value
        End Set
    End Property
    Public Property X3() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("X3").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("X3").Value = Value
        End Set
    End Property
    Public Property Y3() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Y3").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Y3").Value = Value
        End Set
    End Property
    Public Property X4() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("X4").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("X4").Value = Value
        End Set
    End Property
    Public Property Y4() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Y4").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Y4").Value = Value
        End Set
    End Property
    Public Property TX1() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TX1").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TX1").Value = Value
        End Set
    End Property
    Public Property TY1() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TY1").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TY1").Value = Value
        End Set
    End Property
    Public Property TX2() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TX2").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TX2").Value = Value
        End Set
    End Property
    Public Property TY2() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TY2").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TY2").Value = Value
        End Set
    End Property
    Public Property TX3() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TX3").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TX3").Value = Value
        End Set
    End Property
    Public Property TY3() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TY3").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TY3").Value = Value
        End Set
    End Property
    Public Property TX4() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TX4").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TX4").Value = Value
        End Set
    End Property
    Public Property TY4() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TY4").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("TY4").Value = Value
        End Set
    End Property
    Public Property Z1() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Z1").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Z1").Value = Value
        End Set
    End Property
    Public Property Z2() As [Double]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Z2").Value, [Double])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("Z2").Value = Value
        End Set
    End Property
    ''' <summary>
    ''' R, G and B are kept as strings, not numbers, so their rules return text such as "100", and
    ''' ChaineDefinedRule concatenates that text unchanged.
    ''' </summary>
    Public Property R() As [String]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("R").Value, [String])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("R").Value = Value
        End Set
    End Property
    Public Property G() As [String]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("G").Value, [String])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("G").Value = Value
        End Set
    End Property
    Public Property B() As [String]
        Get
            Return CType(DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("B").Value, [String])
        End Get
        Set
            DirectCast(Fields, Minetec.Common.ISmartDictionaryUse(Of Minetec.SmartDataset.ISmartData))("B").Value = Value
        End Set
    End Property


	''' <summary>
	''' Shadows hides any inherited CreateInstance, so a call made through a base-type reference
	''' reaches the base version and does not build an SHP1P.
	''' </summary>
	Public Shared Shadows Function CreateInstance(smartDataset As Minetec.SmartDataset.ISmartDataset) As SHP1P
		Return New SHP1P(smartDataset)
	End Function


#End Region



#Region "Regles de calculs externes (dans Helpers)"

	''' <summary>
	''' Behaves exactly like the default indexer, returning itself for 0 and otherwise a new wrapper
	''' around the parent's "SHP1P[n]" child; Overloads hides any base At with the same signature.
	''' </summary>
	Public Overloads Function At(index As Integer) As SHP1P
		If index = 0 Then
			Return Me
		Else
			Return New SHP1P(DirectCast(Parent.Childs, Minetec.Common.ISmartKeyListUse(Of Minetec.SmartDataset.ISmartDataset))(String.Format("SHP1P[{0}]", index)))
		End If
	End Function

	''' <summary>
	''' Builds "shp" followed by the twenty-one stored fields in fixed order, each preceded by "$",
	''' ignoring root and value. Doubles go through the current culture's string conversion, so a
	''' fractional value may print with a comma. Example: with X1 -2500, Y1 8000 and the zero rules
	''' applied, the result starts "shp$-2500$8000$0$8000$...".
	''' </summary>
	Public Overloads Function ChaineDefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As String) As String
	    Return "shp" & "$" & X1 & "$" & Y1 & "$" & X2 & "$" & Y2 & "$" & X3 & "$" & Y3 & "$" & X4 & "$" & Y4 & "$" & TX1 & "$" & TY1 & "$" & TX2 & "$" & TY2 & "$" & TX3 & "$" & TY3 & "$" & TX4 & "$" & TY4 & "$" & Z1 & "$" & Z2 & "$" & R & "$" & G & "$" & B
	End Function

	''' <summary>
	''' Length times 10000, negated, then scaled and rounded to a whole number. Example: Longueur1
	''' 2.5 and Echelle 0.1 give -(25000) × 0.1 = -2500. Math.Round uses banker's rounding, so -2.5
	''' rounds to -2.
	''' </summary>
	Public Overloads Function X1DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Math.Round(-(Me.GP(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 * 10000) * Me.GP(Of Echafaudage).Echelle)
	End Function

	''' <summary>
	''' A fixed 16000 scaled by Echelle. Example: Echelle 0.5 gives 8000.
	''' </summary>
	Public Overloads Function Y1DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Math.Round(16000 * Me.GP(Of Echafaudage).Echelle)
	End Function

	''' <summary>
	''' Fixed at zero, like X4, TX2, TX4 and Z1.
	''' </summary>
	Public Overloads Function X2DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return 0
	End Function

	''' <summary>
	''' Copies the stored Y1, not the result of Y1DefinedRule, so it lags behind until Y1 has been
	''' written.
	''' </summary>
	Public Overloads Function Y2DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Y1
	End Function

	''' <summary>
	''' Copies the stored X1, so points 1 and 3 share one X value.
	''' </summary>
	Public Overloads Function X3DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return X1
	End Function

	''' <summary>
	''' A fixed 19000 scaled like Y1. Example: Echelle 0.5 gives 9500, which is 1500 above Y1 at the
	''' same scale.
	''' </summary>
	Public Overloads Function Y3DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Math.Round(19000 * Me.GP(Of Echafaudage).Echelle)
	End Function

	Public Overloads Function X4DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return 0
	End Function

	''' <summary>
	''' Reads the stored Y3, so Y4 depends on Y3 being stored first.
	''' </summary>
	Public Overloads Function Y4DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Y3
	End Function

	''' <summary>
	''' TX1 and TX3 copy the stored X1, and TX2 and TX4 are zero, so the T points use the same X
	''' values as points 1 to 4.
	''' </summary>
	Public Overloads Function TX1DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return X1
	End Function

	''' <summary>
	''' TY1 and TY2 both copy the stored Y1.
	''' </summary>
	Public Overloads Function TY1DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Y1
	End Function

	Public Overloads Function TX2DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return 0
	End Function

	Public Overloads Function TY2DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Y1
	End Function

	Public Overloads Function TX3DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return X1
	End Function

	''' <summary>
	''' Reads the stored Y3, giving the same value as Y4 once both are stored.
	''' </summary>
	Public Overloads Function TY3DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Y3
	End Function

	Public Overloads Function TX4DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return 0
	End Function

	''' <summary>
	''' Reads the stored Y4, which itself comes from Y3, so TY4 is correct only after Y3 and then Y4
	''' have been stored, two steps down the chain.
	''' </summary>
	Public Overloads Function TY4DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Y4
	End Function

	Public Overloads Function Z1DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return 0
	End Function

	''' <summary>
	''' Height times 10000, scaled and rounded. Example: Hauteur1 2 and Echelle 0.5 give 2 × 10000 ×
	''' 0.5 = 10000. Unlike X1, the value is not negated.
	''' </summary>
	Public Overloads Function Z2DefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [Double]) As [Double]
	    Return Math.Round(Me.GP(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1 * 10000 * Me.GP(Of Echafaudage).Echelle)
	End Function

	''' <summary>
	''' R, G and B return the constant strings "100", "160" and "200" and ignore both arguments.
	''' </summary>
	Public Overloads Function RDefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [String]) As [String]
	    Return "100"
	End Function

	Public Overloads Function GDefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [String]) As [String]
	    Return "160"
	End Function

	Public Overloads Function BDefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As [String]) As [String]
	    Return "200"
	End Function


#End Region

End Class
End Namespace
