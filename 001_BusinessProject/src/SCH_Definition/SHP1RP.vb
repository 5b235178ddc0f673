' Wraps one smart dataset record and exposes its named fields as typed properties, with rule
' functions that compute each field from other data. The rules build a rectangle from the length
' and scale of an Echafaudage ancestor. They give its four corners (X1–Y4), a matching set of T
' coordinates, two heights Z1 and Z2 from the level selected in a BandeauNiveau ancestor, and a
' fixed colour. ChaineDefinedRule then joins all of these into one "$"-separated string. Many
' rules read the stored value of another field rather than calling its rule, so a field must
' already hold its computed value before rules that copy it are evaluated.
Imports Minetec.Common
Imports Minetec.SmartDataset
Namespace SCH_Definition
Public NotInheritable Class SHP1RP
	Inherits WrapSmartDataset

	''' <summary>
	''' The LINQ query is deferred, so wrappers are created only during enumeration, and each new
	''' enumeration creates fresh wrapper objects over the same datasets.
	''' </summary>
	Public Shared Function CreateCollection(smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of SHP1RP)
		Return From smartDataset In smartDatasets
					Select New SHP1RP(smartDataset)
	End Function
#Region "Section with subsections"
#End Region

#Region "Array access"
	''' <summary>
	''' Index 0 is this record itself; any other index is looked up among the parent's children by
	''' the name "SHP1RP[n]". For example, index 2 gives "SHP1RP[2]".
	''' </summary>
	Default Public ReadOnly Property this(index As Integer) As SHP1RP
		Get
			If index = 0 Then
				Return Me
			End If
			Return New SHP1RP(Parent.Childs(String.Format("SHP1RP[{0}]", index)))
		End Get
	End Property
#End Region


#Region "Constructors"
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub
#End Region

#Region "Smart Fields"

	Public Property Chaine() As String
		Set(ByVal value As String)
			Fields("Chaine").Value = value
		End Set
		Get
			Return CStr(Fields("Chaine").Value)
		End Get
	End Property

	''' <summary>
	''' Each Double getter converts the stored value with CDbl, so a non-numeric string in the field
	''' throws InvalidCastException.
	''' </summary>
	Public Property X1() As Double
		Set(ByVal value As Double)
			Fields("X1").Value = value
		End Set
		Get
			Return CDbl(Fields("X1").Value)
		End Get
	End Property

	Public Property Y1() As Double
		Set(ByVal value As Double)
			Fields("Y1").Value = value
		End Set
		Get
			Return CDbl(Fields("Y1").Value)
		End Get
	End Property

	Public Property X2() As Double
		Set(ByVal value As Double)
			Fields("X2").Value = value
		End Set
		Get
			Return CDbl(Fields("X2").Value)
		End Get
	End Property

	Public Property Y2() As Double
		Set(ByVal value As Double)
			Fields("Y2").Value = value
		End Set
		Get
			Return CDbl(Fields("Y2").Value)
		End Get
	End Property

	Public Property X3() As Double
		Set(ByVal value As Double)
			Fields("X3").Value = value
		End Set
		Get
			Return CDbl(Fields("X3").Value)
		End Get
	End Property

	Public Property Y3() As Double
		Set(ByVal value As Double)
			Fields("Y3").Value = value
		End Set
		Get
			Return CDbl(Fields("Y3").Value)
		End Get
	End Property

	Public Property X4() As Double
		Set(ByVal value As Double)
			Fields("X4").Value = value
		End Set
		Get
			Return CDbl(Fields("X4").Value)
		End Get
	End Property

	Public Property Y4() As Double
		Set(ByVal value As Double)
			Fields("Y4").Value = value
		End Set
		Get
			Return CDbl(Fields("Y4").Value)
		End Get
	End Property

	Public Property TX1() As Double
		Set(ByVal value As Double)
			Fields("TX1").Value = value
		End Set
		Get
			Return CDbl(Fields("TX1").Value)
		End Get
	End Property

	Public Property TY1() As Double
		Set(ByVal value As Double)
			Fields("TY1").Value = value
		End Set
		Get
			Return CDbl(Fields("TY1").Value)
		End Get
	End Property

	Public Property TX2() As Double
		Set(ByVal value As Double)
			Fields("TX2").Value = value
		End Set
		Get
			Return CDbl(Fields("TX2").Value)
		End Get
	End Property

	Public Property TY2() As Double
		Set(ByVal value As Double)
			Fields("TY2").Value = value
		End Set
		Get
			Return CDbl(Fields("TY2").Value)
		End Get
	End Property

	Public Property TX3() As Double
		Set(ByVal value As Double)
			Fields("TX3").Value = value
		End Set
		Get
			Return CDbl(Fields("TX3").Value)
		End Get
	End Property

	Public Property TY3() As Double
		Set(ByVal value As Double)
			Fields("TY3").Value = value
		End Set
		Get
			Return CDbl(Fields("TY3").Value)
		End Get
	End Property

	Public Property TX4() As Double
		Set(ByVal value As Double)
			Fields("TX4").Value = value
		End Set
		Get
			Return CDbl(Fields("TX4").Value)
		End Get
	End Property

	Public Property TY4() As Double
		Set(ByVal value As Double)
			Fields("TY4").Value = value
		End Set
		Get
			Return CDbl(Fields("TY4").Value)
		End Get
	End Property

	Public Property Z1() As Double
		Set(ByVal value As Double)
			Fields("Z1").Value = value
		End Set
		Get
			Return CDbl(Fields("Z1").Value)
		End Get
	End Property

	Public Property Z2() As Double
		Set(ByVal value As Double)
			Fields("Z2").Value = value
		End Set
		Get
			Return CDbl(Fields("Z2").Value)
		End Get
	End Property

	''' <summary>
	''' R, G and B are stored as strings, not numbers, and are placed into Chaine as they are.
	''' </summary>
	Public Property R() As String
		Set(ByVal value As String)
			Fields("R").Value = value
		End Set
		Get
			Return CStr(Fields("R").Value)
		End Get
	End Property

	Public Property G() As String
		Set(ByVal value As String)
			Fields("G").Value = value
		End Set
		Get
			Return CStr(Fields("G").Value)
		End Get
	End Property

	Public Property B() As String
		Set(ByVal value As String)
			Fields("B").Value = value
		End Set
		Get
			Return CStr(Fields("B").Value)
		End Get
	End Property

#End Region

#Region "SmartDataset infrastructure"


	Public Shared Function CreateInstance(smartDataset As ISmartDataset) As SHP1RP
		Return New SHP1RP(smartDataset)
	End Function

	''' <summary>
	''' Uses the same lookup as the default indexer, for callers that cannot use indexer syntax.
	''' </summary>
	Public Function At(index As Integer) As SHP1RP
		If index = 0 Then
			Return Me
		End If
		Return New SHP1RP(Parent.Childs(String.Format("SHP1RP[{0}]", index)))
	End Function


#End Region

#Region "SmartRules"
	Public Function ChaineDefinedRule(root As ISmartDataset, value As String) As String


		' The fields are concatenated in a fixed order after the "shp" prefix. The Doubles are
		' formatted with the current culture, so any fractional value would use that culture's
		' decimal separator.
		Return ("shp" & "$" & X1 & "$" & Y1 & "$" & X2 & "$" & Y2 & "$" & X3 & "$" & Y3 & "$" & X4 & "$" & Y4 & "$" & TX1 & "$" & TY1 & "$" & TX2 & "$" & TY2 & "$" & TX3 & "$" & TY3 & "$" & TX4 & "$" & TY4 & "$" & Z1 & "$" & Z2 & "$" & R & "$" & G & "$" & B)

	End Function

	Public Function X1DefinedRule(root As ISmartDataset, value As Double) As Double


		' The left edge, for example Longueur1 = 2 and Echelle = 0.5: -(2 × 5000) × 0.5 = -5000.
		' Math.Round rounds halves to even by default, so 2.5 becomes 2.
		Return Math.Round(-(Me.GP(Of Echafaudage)().Structure_Echafaudage.LONG1.Longueur1 * 5000) * Me.GP(Of Echafaudage)().Echelle)


	End Function

	Public Function Y1DefinedRule(root As ISmartDataset, value As Double) As Double


		' With Echelle = 0.5 this gives 7750; Y3 gives 8000, so the rectangle is 500 × Echelle
		' tall.
		Return Math.Round(15500 * Me.GP(Of Echafaudage)().Echelle)


	End Function

	Public Function X2DefinedRule(root As ISmartDataset, value As Double) As Double


		' Mirrors X1 about zero, so the width is 10000 × Longueur1 × Echelle; in the example above
		' that is 5000.
		Return Math.Round(Me.GP(Of Echafaudage)().Structure_Echafaudage.LONG1.Longueur1 * 5000 * Me.GP(Of Echafaudage)().Echelle)


	End Function

	Public Function Y2DefinedRule(root As ISmartDataset, value As Double) As Double


		' Reads the stored Y1 field, not Y1DefinedRule, so it is stale until Y1 has been
		' recomputed.
		Return Y1


	End Function

	Public Function X3DefinedRule(root As ISmartDataset, value As Double) As Double


		Return X1


	End Function

	Public Function Y3DefinedRule(root As ISmartDataset, value As Double) As Double


		Return Math.Round(16000 * Me.GP(Of Echafaudage)().Echelle)


	End Function

	Public Function X4DefinedRule(root As ISmartDataset, value As Double) As Double


		Return X2


	End Function

	Public Function Y4DefinedRule(root As ISmartDataset, value As Double) As Double


		Return Y3


	End Function

	Public Function TX1DefinedRule(root As ISmartDataset, value As Double) As Double


		' The T coordinates repeat the same corners: TX3 and TY2 copy other T fields, which
		' themselves copy X1 and Y1, so those fields must be filled first.
		Return X1


	End Function

	Public Function TY1DefinedRule(root As ISmartDataset, value As Double) As Double


		Return Y1


	End Function

	Public Function TX2DefinedRule(root As ISmartDataset, value As Double) As Double


		Return X2


	End Function

	Public Function TY2DefinedRule(root As ISmartDataset, value As Double) As Double


		Return TY1


	End Function

	Public Function TX3DefinedRule(root As ISmartDataset, value As Double) As Double


		Return TX1


	End Function

	Public Function TY3DefinedRule(root As ISmartDataset, value As Double) As Double


		Return Y3


	End Function

	Public Function TX4DefinedRule(root As ISmartDataset, value As Double) As Double


		Return TX2


	End Function

	Public Function TY4DefinedRule(root As ISmartDataset, value As Double) As Double


		Return TY3


	End Function

	Public Function Z1DefinedRule(root As ISmartDataset, value As Double) As Double


		' Z1 is the height one level below the selected one. For example, Mini = 300, Hauteur =
		' 1000, level 3 and Echelle = 0.5 give (300 + 1000 + 2000) × 10 × 0.5 = 16500. Level 1
		' makes the level term -2000.
		Return Math.Round(((Me.GP(Of Echafaudage)().Verin_Depart.Hauteur_Premier_Plancher.Mini + Me.GP(Of Echafaudage)().Modele.Hauteur + (2000 * (Me.GP(Of BandeauNiveau)().NiveauSelectionne - 2)))) * 10 * Me.GP(Of Echafaudage)().Echelle)


	End Function

	Public Function Z2DefinedRule(root As ISmartDataset, value As Double) As Double


		' Uses the selected level minus 1, so before rounding Z2 is always 20000 × Echelle above
		' Z1. With the same example values this gives 26500.
		Return Math.Round(((Me.GP(Of Echafaudage)().Verin_Depart.Hauteur_Premier_Plancher.Mini + Me.GP(Of Echafaudage)().Modele.Hauteur + (2000 * (Me.GP(Of BandeauNiveau)().NiveauSelectionne - 1)))) * 10 * Me.GP(Of Echafaudage)().Echelle)


	End Function

	Public Function RDefinedRule(root As ISmartDataset, value As String) As String


		' The colour components are returned as fixed decimal strings: 250, 231 and 0.
		Return "250"


	End Function

	Public Function GDefinedRule(root As ISmartDataset, value As String) As String


		Return "231"


	End Function

	Public Function BDefinedRule(root As ISmartDataset, value As String) As String


		Return "0"


	End Function
#End Region


End Class
End Namespace
