' Wraps one Options node of a smart dataset. Its four Boolean flags map by name to Fields, and it
' exposes Protections_Interieures as a child wrapper. Sibling nodes are reached by the name
' "Options[n]" under Parent. Two ChangedRule subs clear Diagonale_Contreventement on each bay
' under GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Data
Imports System.Collections.Generic
Imports Minetec.Common

Namespace SCH_Definition
		
	Public NotInheritable Class Options
		Inherits WrapSmartDataset
		
		#Region "Collection factory"
		Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Options)
			Return smartDatasets.Select(Function(massd) Options.CreateInstance(massd))
		End Function
		
		<System.Runtime.CompilerServices.IndexerName("this")> _
		Default Public ReadOnly Property this(ByVal index as Integer) As Options
		Get
			' Index 0 returns this instance. Any other index n wraps Parent.Childs("Options[n]"),
			' so 2 resolves "Options[2]" into a new wrapper.
			If index = 0 Then Return Me
			Return New Options(Parent.Childs("Options[" & index & "]"))
		End Get
		End Property
		#End Region
		
		#Region "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(ByVal smartDataset As ISmartDataset)
			MyBase.New(smartDataset)
		End Sub
		#End Region
		
		#Region "Property definitions"
		''' <summary>
		''' Only Protection_bas_versant and Auvent_protection have a ChangedRule in this class.
		''' Lisse_acces and Aucune_Specif_Exterieure are plain reads and writes of Fields.
		''' </summary>
		Public Property Protection_bas_versant As Boolean
		Get
			Return Fields("Protection_bas_versant").Value
		End Get
		Set
			Fields("Protection_bas_versant").Value = value
		End Set
		End Property
				
		Public Property Auvent_protection As Boolean
		Get
			Return Fields("Auvent_protection").Value
		End Get
		Set
			Fields("Auvent_protection").Value = value
		End Set
		End Property
				
		Public Property Lisse_acces As Boolean
		Get
			Return Fields("Lisse_acces").Value
		End Get
		Set
			Fields("Lisse_acces").Value = value
		End Set
		End Property
				
		Public Property Aucune_Specif_Exterieure As Boolean
		Get
			Return Fields("Aucune_Specif_Exterieure").Value
		End Get
		Set
			Fields("Aucune_Specif_Exterieure").Value = value
		End Set
		End Property
				
		#End Region
		
		#Region "Child object construction (Create and Add methods)"
		Public ReadOnly Property Protections_Interieures As Protections_Interieures
		Get
			' A new wrapper is built on every read, with no caching.
			Return New Protections_Interieures(Childs("Protections_Interieures"))
		End Get
		End Property
		
		#End Region
		
		#Region "Factory methods"
		Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Options
			Return New Options(smartDataset)
		End Function
		
		Public Function At(ByVal index as Integer) As Options
			If index = 0 Then Return Me
			Return New Options(Parent.Childs("Options[" & index & "]"))	
		End Function
		#End Region
		
		#Region "Rules property"		
		Public Sub Protection_bas_versantChangedRule(ByVal root As ISmartDataset, value As Boolean)
			' The value is ignored, so setting the flag on or off both clear
			' Diagonale_Contreventement on bays 0 through Nb_Travees - 1. The bound is read once
			' when the loop starts. With Nb_Travees at 0, the range 0 To -1 is empty and nothing
			' changes.
			For i As Integer = 0 To GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.Nb_Travees - 1
				GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.TRAVEE.At(i).Diagonale_Contreventement = False
			Next
		End Sub
		#End Region
		
		#Region "Rules property"		
		Public Sub Auvent_protectionChangedRule(ByVal root As ISmartDataset, value As Boolean)
			' Clears each bay exactly as for Protection_bas_versant, again whatever value is
			' passed.
			For i As Integer = 0 To GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.Nb_Travees - 1
				GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.TRAVEE.At(i).Diagonale_Contreventement = False
			Next
		End Sub
		#End Region
		
	End Class
End Namespace
