' Wraps the Structure_Echafaudage node of a smart dataset, which has no fields of its own. It only
' hands out wrappers for its LONG1, LONG2, HAUT1, HAUT2, HAUT3, SURFACE and TRAVEES children, each
' built anew from Childs under that name on every read. Sibling nodes are reached through the
' indexer or At as "Structure_Echafaudage[n]".
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Data
Imports System.Collections.Generic
Imports Minetec.Common

Namespace SCH_Definition
		
	Public NotInheritable Class Structure_Echafaudage
		Inherits WrapSmartDataset
		
		#Region "Collection factory"
		Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Structure_Echafaudage)
			Return smartDatasets.Select(Function(massd) Structure_Echafaudage.CreateInstance(massd))
		End Function
		
		<System.Runtime.CompilerServices.IndexerName("this")> _
		Default Public ReadOnly Property this(ByVal index as Integer) As Structure_Echafaudage
		Get
			' Index 0 means this instance. Index 1 resolves
			' Parent.Childs("Structure_Echafaudage[1]") and wraps it.
			If index = 0 Then Return Me
			Return New Structure_Echafaudage(Parent.Childs("Structure_Echafaudage[" & index & "]"))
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
		
		
		#Region "Child object construction (Create and Add methods)"
		Public ReadOnly Property LONG1 As LONG1
		Get
			Return New LONG1(Childs("LONG1"))
		End Get
		End Property
		
		Public ReadOnly Property LONG2 As LONG2
		Get
			Return New LONG2(Childs("LONG2"))
		End Get
		End Property
		
		Public ReadOnly Property HAUT1 As HAUT1
		Get
			Return New HAUT1(Childs("HAUT1"))
		End Get
		End Property
		
		Public ReadOnly Property HAUT2 As HAUT2
		Get
			Return New HAUT2(Childs("HAUT2"))
		End Get
		End Property
		
		Public ReadOnly Property HAUT3 As HAUT3
		Get
			Return New HAUT3(Childs("HAUT3"))
		End Get
		End Property
		
		Public ReadOnly Property SURFACE As SURFACE
		Get
			Return New SURFACE(Childs("SURFACE"))
		End Get
		End Property
		
		''' <summary>
		''' The ChangedRule subs in Options reach the bays through this accessor and get a new
		''' TRAVEES wrapper on each loop pass.
		''' </summary>
		Public ReadOnly Property TRAVEES As TRAVEES
		Get
			Return New TRAVEES(Childs("TRAVEES"))
		End Get
		End Property
		#End Region
		
		#Region "Factory methods"
		Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Structure_Echafaudage
			Return New Structure_Echafaudage(smartDataset)
		End Function
		
		Public Function At(ByVal index as Integer) As Structure_Echafaudage
			' Behaves the same as the default indexer.
			If index = 0 Then Return Me
			Return New Structure_Echafaudage(Parent.Childs("Structure_Echafaudage[" & index & "]"))	
		End Function
		#End Region
		
		
	End Class
End Namespace
