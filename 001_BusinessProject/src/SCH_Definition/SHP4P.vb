Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Collections.Generic
Imports Minetec
Imports Minetec.SmartDataset

Namespace SCH_Definition
	''' <summary>
	''' Lien symbol SHP4P
	''' </summary>
	Public NotInheritable Class SHP4P
		Inherits WrapSmartDataset
		''' <summary>
		''' Converter smartdatasets (IEnumerable) en SHP4P
		''' </summary>
		''' <param name="smartDatasets">Les smartdatasets</param>
		''' <returns>Une instance de SHP4P</returns>
		Public Shared Function CreateCollection(smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of SHP4P)
			' Select is deferred: wrappers are built only during enumeration, and enumerating
			' twice gives two sets of distinct SHP4P objects over the same datasets.
			Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
		End Function

		''' <summary>
		''' Accès aux fils portant le même nom
		''' </summary>
		''' <param name="index">L'index du fils recherché</param>
		''' <returns>Une instance de SHP4P</returns>
		Default Public ReadOnly Property this(index As Integer) As SHP4P
			Get
				If (index = 0) Then
					Return Me
				End If

				' Index 0 is this element itself and never touches Parent. Other indexes look up
				' the sibling "SHP4P[n]", e.g. "SHP4P[2]". That child is wrapped
				' in a new SHP4P.
				Return New SHP4P(Me.Parent.Childs(String.Format("SHP4P[{0}]", index)))
			End Get
		End Property

		''' <summary>
		''' SHP4P
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub

		''' <summary>
		''' SHP4P
		''' </summary>
		''' <param name="smartDataset">Le smartDataset</param>
		Public Sub New(smartDataset As ISmartDataset)
			MyBase.New(smartDataset)
		End Sub

		''' <summary>
		''' Accès au champ Chaine
		''' </summary>
		Public Property Chaine() As String
			Get
				Return CType(Fields("Chaine").Value,  String)
			End Get
			Set (value As String)
				Fields("Chaine").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ X1
		''' </summary>
		Public Property X1() As Double
			Get
				' CType turns a Nothing field value into 0. A value that cannot convert to Double
				' throws InvalidCastException.
				Return CType(Fields("X1").Value,  Double)
			End Get
			Set (value As Double)
				Fields("X1").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ Y1
		''' </summary>
		Public Property Y1() As Double
			Get
				Return CType(Fields("Y1").Value,  Double)
			End Get
			Set (value As Double)
				Fields("Y1").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ X2
		''' </summary>
		Public Property X2() As Double
			Get
				Return CType(Fields("X2").Value,  Double)
			End Get
			Set (value As Double)
				Fields("X2").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ Y2
		''' </summary>
		Public Property Y2() As Double
			Get
				Return CType(Fields("Y2").Value,  Double)
			End Get
			Set (value As Double)
				Fields("Y2").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ X3
		''' </summary>
		Public Property X3() As Double
			Get
				Return CType(Fields("X3").Value,  Double)
			End Get
			Set (value As Double)
				Fields("X3").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ Y3
		''' </summary>
		Public Property Y3() As Double
			Get
				Return CType(Fields("Y3").Value,  Double)
			End Get
			Set (value As Double)
				Fields("Y3").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ X4
		''' </summary>
		Public Property X4() As Double
			Get
				Return CType(Fields("X4").Value,  Double)
			End Get
			Set (value As Double)
				Fields("X4").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ Y4
		''' </summary>
		Public Property Y4() As Double
			Get
				Return CType(Fields("Y4").Value,  Double)
			End Get
			Set (value As Double)
				Fields("Y4").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ TX1
		''' </summary>
		Public Property TX1() As Double
			Get
				Return CType(Fields("TX1").Value,  Double)
			End Get
			Set (value As Double)
				Fields("TX1").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ TY1
		''' </summary>
		Public Property TY1() As Double
			Get
				Return CType(Fields("TY1").Value,  Double)
			End Get
			Set (value As Double)
				Fields("TY1").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ TX2
		''' </summary>
		Public Property TX2() As Double
			Get
				Return CType(Fields("TX2").Value,  Double)
			End Get
			Set (value As Double)
				Fields("TX2").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ TY2
		''' </summary>
		Public Property TY2() As Double
			Get
				Return CType(Fields("TY2").Value,  Double)
			End Get
			Set (value As Double)
				Fields("TY2").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ TX3
		''' </summary>
		Public Property TX3() As Double
			Get
				Return CType(Fields("TX3").Value,  Double)
			End Get
			Set (value As Double)
				Fields("TX3").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ TY3
		''' </summary>
		Public Property TY3() As Double
			Get
				Return CType(Fields("TY3").Value,  Double)
			End Get
			Set (value As Double)
				Fields("TY3").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ TX4
		''' </summary>
		Public Property TX4() As Double
			Get
				Return CType(Fields("TX4").Value,  Double)
			End Get
			Set (value As Double)
				Fields("TX4").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ TY4
		''' </summary>
		Public Property TY4() As Double
			Get
				Return CType(Fields("TY4").Value,  Double)
			End Get
			Set (value As Double)
				Fields("TY4").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ Z1
		''' </summary>
		Public Property Z1() As Double
			Get
				Return CType(Fields("Z1").Value,  Double)
			End Get
			Set (value As Double)
				Fields("Z1").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ Z2
		''' </summary>
		Public Property Z2() As Double
			Get
				Return CType(Fields("Z2").Value,  Double)
			End Get
			Set (value As Double)
				Fields("Z2").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ R
		''' </summary>
		Public Property R() As String
			Get
				Return CType(Fields("R").Value,  String)
			End Get
			Set (value As String)
				Fields("R").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ G
		''' </summary>
		Public Property G() As String
			Get
				Return CType(Fields("G").Value,  String)
			End Get
			Set (value As String)
				Fields("G").Value = value
			End Set
		End Property

		''' <summary>
		''' Accès au champ B
		''' </summary>
		Public Property B() As String
			Get
				Return CType(Fields("B").Value,  String)
			End Get
			Set (value As String)
				Fields("B").Value = value
			End Set
		End Property


		''' <summary>
		''' SHP4P
		''' </summary>
		''' <returns>Une instance de SHP4P</returns>
		Public Shared Shadows Function CreateInstance(smartDataset As ISmartDataset) As SHP4P
			Return New SHP4P(smartDataset)
		End Function

		''' <summary>
		''' Accès aux fils portant le même nom
		''' </summary>
		''' <returns>Une instance de SHP4P</returns>
		Public Shadows Function At(index As Integer) As SHP4P
			If (index = 0) Then
				Return Me
			End If

			' Unlike the indexer, this wraps whatever child is found in a new SHP4P, so any
			' ISmartDataset is accepted and each call returns a new wrapper.
			Return New SHP4P(Me.Parent.Childs(String.Format("SHP4P[{0}]", index)))
		End Function

		''' <summary>
		''' Calcul du champ Chaine
		''' </summary>
		Public Function ChaineDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
			Dim separateur As String = "$"
			' Values follow "shp" in a fixed order, each preceded by "$": X1 to Y4, TX1 to TY4,
			' Z1, Z2, R, G, B, 22 values in all. They are read from the stored fields, so this
			' rule must run after the others. With Echelle 0.1 and Longueur2 2.5 the line starts
			' "shp$0$1600$2500$1600$0$1900$2500$1900$0$1600$0$1600$0$1900$0$1900$", then Z1, Z2
			' and "100$160$200". Doubles become text through the current culture, but the rules
			' here give whole numbers, so no decimal separator appears.
			Return "shp" & separateur & X1 & separateur & Y1 & separateur & X2 & separateur & Y2 & separateur & X3 & separateur & Y3 & separateur & X4 & separateur & Y4 & separateur & TX1 & separateur & TY1 & separateur & TX2 & separateur & TY2 & separateur & TX3 & separateur & TY3 & separateur & TX4 & separateur & TY4 & separateur & Z1 & separateur & Z2 & separateur & R & separateur & G & separateur & B
		End Function

		''' <summary>
		''' Calcul du champ X1
		''' </summary>
		Public Function X1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return 0
		End Function

		''' <summary>
		''' Calcul du champ Y1
		''' </summary>
		Public Function Y1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			' Math.Round sends halves to the even neighbour. With Echelle 0.1 this gives 1600, but
			' a product of 2.5 would give 2, not 3.
			Return Math.Round(16000*GP(Of Echafaudage).Echelle)
		End Function

		''' <summary>
		''' Calcul du champ X2
		''' </summary>
		Public Function X2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			' Longueur2 is scaled by 10000 and then by Echelle. Longueur2 2.5 with Echelle 0.1
			' gives 2500.
			Return Math.Round(GP(Of Echafaudage).Structure_Echafaudage.LONG2.Longueur2*10000*GP(Of Echafaudage).Echelle)
		End Function

		''' <summary>
		''' Calcul du champ Y2
		''' </summary>
		Public Function Y2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			' This reads the stored Y1, not Y1DefinedRule, so Y1 must be computed first or Y2
			' keeps a stale value. Corners go row by row: 1 and 2 share Y1, 3 and 4 share Y3, 1
			' and 3 share X1, 2 and 4 share X2. Together they give a rectangle from (X1, Y1) to
			' (X2, Y3).
			Return Y1
		End Function

		''' <summary>
		''' Calcul du champ X3
		''' </summary>
		Public Function X3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return X1
		End Function

		''' <summary>
		''' Calcul du champ Y3
		''' </summary>
		Public Function Y3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return Math.Round(19000*GP(Of Echafaudage).Echelle)
		End Function

		''' <summary>
		''' Calcul du champ X4
		''' </summary>
		Public Function X4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return X2
		End Function

		''' <summary>
		''' Calcul du champ Y4
		''' </summary>
		Public Function Y4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return Y3
		End Function

		''' <summary>
		''' Calcul du champ TX1
		''' </summary>
		Public Function TX1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			' Texture corners reuse the shape's rows: TY follows Y1 for corners 1 and 2 and Y3 for
			' corners 3 and 4. TX takes either X1 or 0.
			Return X1
		End Function

		''' <summary>
		''' Calcul du champ TY1
		''' </summary>
		Public Function TY1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return Y1
		End Function

		''' <summary>
		''' Calcul du champ TX2
		''' </summary>
		Public Function TX2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return 0
		End Function

		''' <summary>
		''' Calcul du champ TY2
		''' </summary>
		Public Function TY2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return Y1
		End Function

		''' <summary>
		''' Calcul du champ TX3
		''' </summary>
		Public Function TX3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return X1
		End Function

		''' <summary>
		''' Calcul du champ TY3
		''' </summary>
		Public Function TY3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return Y3
		End Function

		''' <summary>
		''' Calcul du champ TX4
		''' </summary>
		Public Function TX4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return 0
		End Function

		''' <summary>
		''' Calcul du champ TY4
		''' </summary>
		Public Function TY4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return Y3
		End Function

		''' <summary>
		''' Calcul du champ Z1
		''' </summary>
		Public Function Z1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			' This uses the same scaling as X2, applied to Hauteur2. Hauteur2 3 with Echelle 0.1
			' gives 3000.
			Return Math.Round(GP(Of Echafaudage).Structure_Echafaudage.HAUT2.Hauteur2*10000*GP(Of Echafaudage).Echelle)
		End Function

		''' <summary>
		''' Calcul du champ Z2
		''' </summary>
		Public Function Z2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
			Return Math.Round(GP(Of Echafaudage).Structure_Echafaudage.HAUT3.Hauteur3*10000*GP(Of Echafaudage).Echelle)
		End Function

		''' <summary>
		''' Calcul du champ R
		''' </summary>
		Public Function RDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
			' R, G and B are kept as text and written verbatim as the last three values of Chaine.
			' None may contain "$", or the line gains extra values.
			Return "100"
		End Function

		''' <summary>
		''' Calcul du champ G
		''' </summary>
		Public Function GDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
			Return "160"
		End Function

		''' <summary>
		''' Calcul du champ B
		''' </summary>
		Public Function BDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
			Return "200"
		End Function

	End Class
End Namespace
