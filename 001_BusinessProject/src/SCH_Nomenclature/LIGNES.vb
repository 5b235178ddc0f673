' Wraps a smart dataset node that totals a set of LIGNE child rows, with typed accessors and the
' rule methods that compute those totals. Each property reads or writes the Fields entry with its
' exact name and converts it with CType, and child and sibling wrappers are built fresh on each
' access, so the only state is the underlying dataset. DefinedRule functions return a field's
' computed value from sums over LIGNE children and from other fields of this node. ChangedRule
' subs react to a new value by writing other fields. Total_Prix_Net feeds the margin, discount,
' tax and gross-total rules, so those results are only consistent once the net total and the sums
' it reads are current.
Imports System.ComponentModel

Imports Minetec.Common
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Argument

Imports Minetec.Services.DB.Abs
Imports Minetec.Services.DB
Imports Minetec.Services.Abs
Imports Minetec.Services



Namespace SCH_Nomenclature
Public NotInheritable Class LIGNES
	Inherits WrapSmartDataset


#Region "Class Factory"

	''' <summary>
	''' The query is lazy: each enumeration calls CreateInstance again and yields new wrappers over
	''' the same datasets.
	''' </summary>
	Public Shared Function CreateCollection( _
			smartDatasets As IEnumerable(Of ISmartDataset) _
			) As System.Collections.Generic.IEnumerable(Of LIGNES)

		Return From smartDataset In smartDatasets Select CreateInstance(smartDataset)
	End Function

#End Region


	''' <summary>
	''' Index 0 is this node itself, and any other index is a sibling found in Parent.Childs by key;
	''' index 2 looks up "LIGNES[2]". Each call builds a new wrapper.
	''' </summary>
	Default Public ReadOnly Property this(index As Integer) As LIGNES
		Get
			If index = 0 Then
				Return Me
			End If
			Return New LIGNES(Parent.Childs(String.Format("LIGNES[{0}]", index)))
		End Get
	End Property


#Region "Constructors"
	Sub New()
		MyBase.New()
	End Sub
	Public Sub New(smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub
#End Region

#Region "ROOT FIELDS"
	''' <summary>
	''' Like every root field below, the Fields key must match the dataset field name exactly, and
	''' the getter's CType conversion fails if the stored value cannot convert to the property type.
	''' </summary>
	Public Property SommeQte As Long
		Get
			Return CType(Fields("SommeQte").Value, Long)
		End Get
		Set(value As Long)
			Fields("SommeQte").Value = value
		End Set
	End Property

	Public Property Nombre_Composants As Long
		Get
			Return CType(Fields("Nombre_Composants").Value, Long)
		End Get
		Set(value As Long)
			Fields("Nombre_Composants").Value = value
		End Set
	End Property

	Public Property Nombre_Lignes_Ajoutees As Long
		Get
			Return CType(Fields("Nombre_Lignes_Ajoutees").Value, Long)
		End Get
		Set(value As Long)
			Fields("Nombre_Lignes_Ajoutees").Value = value
		End Set
	End Property

	Public Property Chaine1 As String
		Get
			Return CType(Fields("Chaine1").Value, String)
		End Get
		Set(value As String)
			Fields("Chaine1").Value = value
		End Set
	End Property

	''' <summary>
	''' The net total is read by the margin, discount, tax and gross-total rules, so changing how it
	''' is computed changes all of them.
	''' </summary>
	Public Property Total_Prix_Net As Double
		Get
			Return CType(Fields("Total_Prix_Net").Value, Double)
		End Get
		Set(value As Double)
			Fields("Total_Prix_Net").Value = value
		End Set
	End Property

	Public Property Total_Prix_Tarif As Double
		Get
			Return CType(Fields("Total_Prix_Tarif").Value, Double)
		End Get
		Set(value As Double)
			Fields("Total_Prix_Tarif").Value = value
		End Set
	End Property

	Public Property Total_PC_Com As Double
		Get
			Return CType(Fields("Total_PC_Com").Value, Double)
		End Get
		Set(value As Double)
			Fields("Total_PC_Com").Value = value
		End Set
	End Property

	Public Property Total_Prod As Double
		Get
			Return CType(Fields("Total_Prod").Value, Double)
		End Get
		Set(value As Double)
			Fields("Total_Prod").Value = value
		End Set
	End Property

	Public Property Marge_PC_Com_Valeur As Double
		Get
			Return CType(Fields("Marge_PC_Com_Valeur").Value, Double)
		End Get
		Set(value As Double)
			Fields("Marge_PC_Com_Valeur").Value = value
		End Set
	End Property

	Public Property Marge_PC_Com_Pourcentage As Double
		Get
			Return CType(Fields("Marge_PC_Com_Pourcentage").Value, Double)
		End Get
		Set(value As Double)
			Fields("Marge_PC_Com_Pourcentage").Value = value
		End Set
	End Property

	''' <summary>
	''' A nonzero value here makes Marge_PC_Com_SaisieDefinedRule return True, and a positive one
	''' makes its ChangedRule clear the production imposed percentage.
	''' </summary>
	Public Property Marge_PC_Com_Pourcentage_Imposee As Double
		Get
			Return CType(Fields("Marge_PC_Com_Pourcentage_Imposee").Value, Double)
		End Get
		Set(value As Double)
			Fields("Marge_PC_Com_Pourcentage_Imposee").Value = value
		End Set
	End Property

	Public Property Marge_PC_Com As Boolean
		Get
			Return CType(Fields("Marge_PC_Com").Value, Boolean)
		End Get
		Set(value As Boolean)
			Fields("Marge_PC_Com").Value = value
		End Set
	End Property

	Public Property Marge_PC_Com_Saisie As Boolean
		Get
			Return CType(Fields("Marge_PC_Com_Saisie").Value, Boolean)
		End Get
		Set(value As Boolean)
			Fields("Marge_PC_Com_Saisie").Value = value
		End Set
	End Property

	Public Property Marge_PC_Prod_Valeur As Double
		Get
			Return CType(Fields("Marge_PC_Prod_Valeur").Value, Double)
		End Get
		Set(value As Double)
			Fields("Marge_PC_Prod_Valeur").Value = value
		End Set
	End Property

	Public Property Marge_PC_Prod_Pourcentage As Double
		Get
			Return CType(Fields("Marge_PC_Prod_Pourcentage").Value, Double)
		End Get
		Set(value As Double)
			Fields("Marge_PC_Prod_Pourcentage").Value = value
		End Set
	End Property

	Public Property Marge_PC_Prod_Pourcentage_Imposee As Double
		Get
			Return CType(Fields("Marge_PC_Prod_Pourcentage_Imposee").Value, Double)
		End Get
		Set(value As Double)
			Fields("Marge_PC_Prod_Pourcentage_Imposee").Value = value
		End Set
	End Property

	Public Property Marge_PC_Prod As Boolean
		Get
			Return CType(Fields("Marge_PC_Prod").Value, Boolean)
		End Get
		Set(value As Boolean)
			Fields("Marge_PC_Prod").Value = value
		End Set
	End Property

	Public Property Marge_PC_Prod_Saisie As Boolean
		Get
			Return CType(Fields("Marge_PC_Prod_Saisie").Value, Boolean)
		End Get
		Set(value As Boolean)
			Fields("Marge_PC_Prod_Saisie").Value = value
		End Set
	End Property

	Public Property Remise_Totale_Imposee As Double
		Get
			Return CType(Fields("Remise_Totale_Imposee").Value, Double)
		End Get
		Set(value As Double)
			Fields("Remise_Totale_Imposee").Value = value
		End Set
	End Property

	Public Property Remise_Totale As Double
		Get
			Return CType(Fields("Remise_Totale").Value, Double)
		End Get
		Set(value As Double)
			Fields("Remise_Totale").Value = value
		End Set
	End Property

	Public Property RemiseEnEuro As Double
		Get
			Return CType(Fields("RemiseEnEuro").Value, Double)
		End Get
		Set(value As Double)
			Fields("RemiseEnEuro").Value = value
		End Set
	End Property

	Public Property TotalTTC As Double
		Get
			Return CType(Fields("TotalTTC").Value, Double)
		End Get
		Set(value As Double)
			Fields("TotalTTC").Value = value
		End Set
	End Property

	Public Property MontantTVA As Double
		Get
			Return CType(Fields("MontantTVA").Value, Double)
		End Get
		Set(value As Double)
			Fields("MontantTVA").Value = value
		End Set
	End Property

	Public Property Remise_Imposee As Boolean
		Get
			Return CType(Fields("Remise_Imposee").Value, Boolean)
		End Get
		Set(value As Boolean)
			Fields("Remise_Imposee").Value = value
		End Set
	End Property

	Public Property Poids_Total As Double
		Get
			Return CType(Fields("Poids_Total").Value, Double)
		End Get
		Set(value As Double)
			Fields("Poids_Total").Value = value
		End Set
	End Property

	Public Property Inference As Long
		Get
			Return CType(Fields("Inference").Value, Long)
		End Get
		Set(value As Long)
			Fields("Inference").Value = value
		End Set
	End Property

#End Region

#Region "ROOT CHILDS"
	''' <summary>
	''' Each read wraps Childs("LIGNE") anew, and the Sum and SetChildCount rules work over these
	''' LIGNE children.
	''' </summary>
	Public ReadOnly Property LIGNE As LIGNE
		Get
			Return New LIGNE(Childs("LIGNE"))
		End Get
	End Property

#End Region

#Region "Class Factory"

	''' <summary>
	''' Shadows the base factory so that calls made through LIGNES return the typed wrapper.
	''' </summary>
	Public Shared Shadows Function CreateInstance ( _
		smartDataset As ISmartDataset _
		) As LIGNES

		Return New LIGNES (smartDataset)
	End Function


    ''' <summary>
    ''' Behaves the same as the default indexer, for callers that prefer a method.
    ''' </summary>
    Public Function At(index As Integer) As LIGNES
        If index = 0 Then
            Return Me
        End If
        Return New LIGNES(Parent.Childs(String.Format("LIGNES[{0}]", index)))
    End Function

#End Region

#Region "Partial Method.Root.DefinedRule.CalculatedField"

	''' <summary>
	''' The incoming value is ignored, and the result is the sum of Quantite over all LIGNE
	''' children.
	''' </summary>
	Public Function SommeQteDefinedRule(root As ISmartDataset, value As Long) As Long
		value = Sum(Of LIGNE)(Function(l) l.Quantite)
        Return value
    End Function

	''' <summary>
	''' Resizes the LIGNE child collection to the new component count.
	''' </summary>
	Public Sub Nombre_ComposantsChangedRule(root As ISmartDataset, value As Long)
		SetChildCount(Of LIGNE)(value)
    End Sub

	Public Function Nombre_Lignes_AjouteesDefinedRule(root As ISmartDataset, value As Long) As Long
		value = Sum(Of LIGNE)(Function(l) l.Variable_Calcul)
		Return value
	End Function

	''' <summary>
	''' Copying the sum here keeps the component count, and so the number of LIGNE children, in step
	''' with the total of Variable_Calcul.
	''' </summary>
	Public Sub Nombre_Lignes_AjouteesChangedRule(root As ISmartDataset, value As Long)
		Nombre_Composants = value
	End Sub

	''' <summary>
	''' Three cases. With no imposed margin, the net total is the sum of line net prices. With a
	''' commercial margin of 25 and Total_PC_Com 750, the result is -(750 / (0.25 - 1)) = 1000. With
	''' a production margin of 20 and Total_Prod 800, the result is 800 / 0.8 = 1000. Both imposed
	''' results are rounded to a whole number. If both flags are set, the incoming value is returned
	''' unchanged.
	''' </summary>
	Public Function Total_Prix_NetDefinedRule(root As ISmartDataset, value As Double) As Double
		If Not Marge_PC_Com_Saisie And Not Marge_PC_Prod_Saisie Then
			value = Sum(Of LIGNE)(Function(l) l.Total_Prix_Vente_Net)
		ElseIf Marge_PC_Com_Saisie And Not Marge_PC_Prod_Saisie And Not (Marge_PC_Com_Pourcentage_Imposee / 100 - 1 = 0) Then
			value = Math.Round(-(Total_PC_Com / (Marge_PC_Com_Pourcentage_Imposee / 100 - 1)))
		ElseIf Not Marge_PC_Com_Saisie And Marge_PC_Prod_Saisie And Not (1 - Marge_PC_Prod_Pourcentage_Imposee / 100 = 0) Then
			value = Math.Round(Total_Prod / (1 - Marge_PC_Prod_Pourcentage_Imposee / 100))
		End If
		Return value
	End Function

	Public Function Total_Prix_TarifDefinedRule(root As ISmartDataset, value As Double) As Double
		value = Sum(Of LIGNE)(Function(l) l.Total_Prix_Tarif_Ligne)
		Return value
	End Function

	Public Function Total_PC_ComDefinedRule(root As ISmartDataset, value As Double) As Double
		value = Sum(Of LIGNE)(Function(l) l.Total_Prix_Com_Ligne)
		Return value
	End Function

	Public Function Total_ProdDefinedRule(root As ISmartDataset, value As Double) As Double
		value = Sum(Of LIGNE)(Function(l) l.Total_PC_Prod)
		Return value
	End Function

	''' <summary>
	''' Rounded to 2 decimals; with a net of 1000 and a commercial cost of 750, this gives 250.
	''' </summary>
	Public Function Marge_PC_Com_ValeurDefinedRule(root As ISmartDataset, value As Double) As Double
		value = Math.Round((Total_Prix_Net - Total_PC_Com), 2)
		Return value
	End Function

	''' <summary>
	''' With the same figures, 250 / 1000 * 100 = 25. A zero net keeps the incoming value instead of
	''' dividing by zero.
	''' </summary>
	Public Function Marge_PC_Com_PourcentageDefinedRule(root As ISmartDataset, value As Double) As Double
		If (Total_Prix_Net <> 0) Then
			value = Math.Round(((Marge_PC_Com_Valeur / Total_Prix_Net) * 100), 2)
		End If
		Return value
	End Function

	''' <summary>
	''' Only a positive value clears the other imposed margin, so that at most one imposed
	''' percentage stays positive. Zero or negative values leave it alone.
	''' </summary>
	Public Sub Marge_PC_Com_Pourcentage_ImposeeChangedRule(root As ISmartDataset, value As Double)
		If value > 0 Then
			Marge_PC_Prod_Pourcentage_Imposee = 0
		End If
	End Sub

	''' <summary>
	''' The result is True exactly when the imposed percentage is nonzero, negative included. Both
	''' other branches return False, so Marge_PC_Prod_Saisie has no effect on the outcome.
	''' </summary>
	Public Function Marge_PC_Com_SaisieDefinedRule(root As ISmartDataset, value As Boolean) As Boolean
		If Not (Marge_PC_Com_Pourcentage_Imposee = 0) Then
			Return True
		ElseIf (Marge_PC_Prod_Saisie) Then
			Return False
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' With a net of 1000 and a production total of 800, this gives 200, and the percentage rule
	''' below gives 20.
	''' </summary>
	Public Function Marge_PC_Prod_ValeurDefinedRule(root As ISmartDataset, value As Double) As Double
		value = Math.Round((Total_Prix_Net - Total_Prod), 2)
		Return value
	End Function

	Public Function Marge_PC_Prod_PourcentageDefinedRule(root As ISmartDataset, value As Double) As Double
		If (Total_Prix_Net <> 0) Then
			value = Math.Round(((Marge_PC_Prod_Valeur / Total_Prix_Net) * 100), 2)
		End If
		Return value
	End Function

	Public Sub Marge_PC_Prod_PourcentageChangedRule(root As ISmartDataset, value As Double)
		If Not (Marge_PC_Com_Saisie) Then

		End If
	End Sub

	''' <summary>
	''' Mirrors the commercial rule: a positive production percentage clears the imposed commercial
	''' one.
	''' </summary>
	Public Sub Marge_PC_Prod_Pourcentage_ImposeeChangedRule(root As ISmartDataset, value As Double)
		If value > 0 Then
			Marge_PC_Com_Pourcentage_Imposee = 0
		End If
	End Sub

	''' <summary>
	''' Passes the incoming value through unchanged.
	''' </summary>
	Public Function Marge_PC_ProdDefinedRule(root As ISmartDataset, value As Boolean) As Boolean
		Return value
	End Function

	''' <summary>
	''' Mirrors Marge_PC_Com_SaisieDefinedRule for the production imposed percentage.
	''' </summary>
	Public Function Marge_PC_Prod_SaisieDefinedRule(root As ISmartDataset, value As Boolean) As Boolean
		If Not (Marge_PC_Prod_Pourcentage_Imposee = 0) Then
			Return True
		ElseIf (Marge_PC_Com_Saisie) Then
			Return False
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' The discount is the percentage of the list total not charged. A list total of 1250 and a net
	''' of 1000 give 100 - 80 = 20. A zero list total keeps the incoming value.
	''' </summary>
	Public Function Remise_TotaleDefinedRule(root As ISmartDataset, value As Double) As Double
		If (Total_Prix_Tarif <> 0) Then
			value = Math.Round((100 - Total_Prix_Net / Total_Prix_Tarif * 100), 2)
		End If
		Return value
	End Function

	''' <summary>
	''' Not rounded; with the figures above, the result is 250.
	''' </summary>
	Public Function RemiseEnEuroDefinedRule(root As ISmartDataset, value As Double) As Double
		value = Total_Prix_Tarif - Total_Prix_Net
		Return value
	End Function

	''' <summary>
	''' Uses the stored MontantTVA, so the tax must already reflect the current net; 1000 + 200 =
	''' 1200. The sum itself is not rounded.
	''' </summary>
	Public Function TotalTTCDefinedRule(root As ISmartDataset, value As Double) As Double
		value = Total_Prix_Net + MontantTVA
		Return value
	End Function

	''' <summary>
	''' Computed as 20 percent of the net, rounded to 2 decimals; a net of 1000 gives 200.
	''' </summary>
	Public Function MontantTVADefinedRule(root As ISmartDataset, value As Double) As Double
		value = Math.Round(Total_Prix_Net * 0.20, 2)
		Return value
	End Function

	''' <summary>
	''' True only when an imposed total discount is nonzero.
	''' </summary>
	Public Function Remise_ImposeeDefinedRule(root As ISmartDataset, value As Boolean) As Boolean
		If Not (Remise_Totale_Imposee = 0) Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Sums Poids_Qte over the LIGNE children, ignoring the incoming value.
	''' </summary>
	Public Function Poids_TotalDefinedRule(root As ISmartDataset, value As Double) As Double
		value = Sum(Of LIGNE)(Function(l) l.Poids_Qte)
		Return value
	End Function

#End Region

End Class


End Namespace
