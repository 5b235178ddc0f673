' Wraps a dataset node for a customer contact row and decides whether that row is shown in a list.
' Fields are read and written by name on the wrapped node. Each property read goes straight to the
' node, so the wrapper holds no state of its own. AfficheListe is computed by
' AfficheListeDefinedRule from a key on a Filtres node rather than from this row's own fields.
Namespace Sch_Filtre_Recherche_Client
    
    Public NotInheritable Class ContactClientSansFiltre
		Inherits Minetec.SmartDataset.WrapSmartDataset
		
		''' <summary>
		''' Builds the wrappers lazily through CreateInstance. Each enumeration of the result yields
		''' new wrapper objects.
		''' </summary>
		Public Shared Function CreateCollection(smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of ContactClientSansFiltre)
			Return System.Linq.Enumerable.Select(Of Minetec.SmartDataset.ISmartDataset, ContactClientSansFiltre)(smartDatasets, AddressOf CreateInstance)
		End Function
		
		''' <summary>
		''' Index 0 is this row itself. Any other index is looked up among the parent's children as
		''' "ContactClientSansFiltre[n]" and wrapped in a new instance, as At
		''' does.
		''' </summary>
		Default Public ReadOnly Property [this](index As Integer) As ContactClientSansFiltre
			Get
				If index = 0 Then
					Return Me
				End If
				Return New ContactClientSansFiltre(Me.Parent.Childs((String.Format("ContactClientSansFiltre[{0}]", index))))
			End Get
		End Property
		
		Public Sub New()
			
		End Sub
		
		Public Sub New(smartDataset As Minetec.SmartDataset.ISmartDataset)
			MyBase.New(smartDataset)
			
		End Sub
		
		Public Property Key As String
			Get
				Return CType(Me.Fields("Key").Value,String)
			End Get
			Set
				Me.Fields("Key").Value = value
			End Set
		End Property
		
		Public Property Text As String
			Get
				Return CType(Me.Fields("Text").Value,String)
			End Get
			Set
				Me.Fields("Text").Value = value
			End Set
		End Property
		
		Public Property ShortText As String
			Get
				Return CType(Me.Fields("ShortText").Value,String)
			End Get
			Set
				Me.Fields("ShortText").Value = value
			End Set
		End Property
		
		Public Property Value As String
			Get
				Return CType(Me.Fields("Value").Value,String)
			End Get
			Set
				Me.Fields("Value").Value = value
			End Set
		End Property
		
		Public Property Region As String
			Get
				Return CType(Me.Fields("Region").Value,String)
			End Get
			Set
				Me.Fields("Region").Value = value
			End Set
		End Property
		
		Public Property Country As String
			Get
				Return CType(Me.Fields("Country").Value,String)
			End Get
			Set
				Me.Fields("Country").Value = value
			End Set
		End Property
		
		Public Property AfficheListe As Boolean
			Get
				' CType converts the stored value to Boolean, so a field holding Nothing reads as
				' False.
				Return CType(Me.Fields("AfficheListe").Value,Boolean)
			End Get
			Set
				Me.Fields("AfficheListe").Value = value
			End Set
		End Property
		
		Public Shared Function CreateInstance(smartDataset As Minetec.SmartDataset.ISmartDataset) As ContactClientSansFiltre
			Return New ContactClientSansFiltre(smartDataset)
		End Function
		
		Public Function At(index As Integer) As ContactClientSansFiltre
			If index = 0 Then
				Return Me
			End If
			Return New ContactClientSansFiltre(Me.Parent.Childs((String.Format("ContactClientSansFiltre[{0}]", index))))
		End Function
		
		''' <summary>
		''' Returns True only when the CustomerSansFiltre key of the Filtres node reached through
		''' GP(Of Filtres) is empty; root, value and this row's own fields are not read. VB string
		''' equality treats Nothing as "", so a Nothing key also gives True, while any other key,
		''' such as "C1", gives False.
		''' </summary>
		Public Function AfficheListeDefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As Boolean) As Boolean
			Return (Me.GP(Of Filtres).CustomerSansFiltre.Key = "")
		End Function
		
	End Class
End Namespace
