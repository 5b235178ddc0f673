' Typed wrappers over a smart dataset tree, in which Document holds Data, Data holds Filtres, and
' Filtres holds the child nodes whose keys drive the estimate filter. Each wrapper reads and
' writes named fields on the node it wraps. Each child property read builds a new wrapper, so no
' state lives in the wrappers themselves. Sibling nodes are reached by index among the parent's
' children named "Type[n]", with index 0 meaning the wrapper itself. Filtres combines the customer
' key, the postal code key and the Inactif key into one filter expression over Estimates fields.
Namespace SCH_Filtres_Recherche_Devis
	Public NotInheritable Class Helper
	End Class
	
	Public NotInheritable Class Document
		Inherits Minetec.SmartDataset.WrapSmartDataset
		
		''' <summary>
		''' Projects each dataset node to a Document through CreateInstance. LINQ Select is
		''' deferred, so wrappers are built only when the result is enumerated, and new ones are
		''' built on each enumeration.
		''' </summary>
		Public Shared Function CreateCollection(smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of Document)
			Return System.Linq.Enumerable.Select(Of Minetec.SmartDataset.ISmartDataset, Document)(smartDatasets, AddressOf CreateInstance)
		End Function
		
		''' <summary>
		''' Index 0 returns this wrapper. Any other n looks up the parent's child named
		''' "Document[n]", so 2 reads "Document[2]". At performs the same lookup.
		''' </summary>
		Default Public ReadOnly Property [this](index As Integer) As Document
			Get
				If index = 0 Then
					Return Me
				End If
				Return New Document(Me.Parent.Childs((String.Format("Document[{0}]", index))))
			End Get
		End Property
		
		Public Sub New()
			
		End Sub
		
		Public Sub New(smartDataset As Minetec.SmartDataset.ISmartDataset)
			MyBase.New(smartDataset)
			
		End Sub
		
		Public Property SchemaPathName As String
			Get
				Return CType(Me.Fields("SchemaPathName").Value,String)
			End Get
			Set
				Me.Fields("SchemaPathName").Value = value
			End Set
		End Property
		
		Public ReadOnly Property Data() As Global.BusinessProject.SCH_Filtres_Recherche_Devis.Data
			Get
				' Wraps the child node named Data. A new wrapper is created on every read, so two
				' reads give distinct objects over the same node.
				Return New Global.BusinessProject.SCH_Filtres_Recherche_Devis.Data(Me.Childs("Data"))
			End Get
		End Property
		
		Public Shared Function CreateInstance(smartDataset As Minetec.SmartDataset.ISmartDataset) As Document
			Return New Document(smartDataset)
		End Function
		
		Public Function At(index As Integer) As Document
			If index = 0 Then
				Return Me
			End If
			Return New Document(Me.Parent.Childs((String.Format("Document[{0}]", index))))
		End Function
		
	End Class
	
	Public NotInheritable Class Data
		Inherits Minetec.SmartDataset.WrapSmartDataset
		
		Public Shared Function CreateCollection(smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of Data)
			Return System.Linq.Enumerable.Select(Of Minetec.SmartDataset.ISmartDataset, Data)(smartDatasets, AddressOf CreateInstance)
		End Function
		
		Default Public ReadOnly Property [this](index As Integer) As Data
			Get
				If index = 0 Then
					Return Me
				End If
				Return New Data(Me.Parent.Childs((String.Format("Data[{0}]", index))))
			End Get
		End Property
		
		Public Sub New()
			
		End Sub
		
		Public Sub New(smartDataset As Minetec.SmartDataset.ISmartDataset)
			MyBase.New(smartDataset)
			
		End Sub
		
		Public ReadOnly Property Filtres() As Global.BusinessProject.SCH_Filtres_Recherche_Devis.Filtres
			Get
				Return New Global.BusinessProject.SCH_Filtres_Recherche_Devis.Filtres(Me.Childs("Filtres"))
			End Get
		End Property
		
		Public Shared Function CreateInstance(smartDataset As Minetec.SmartDataset.ISmartDataset) As Data
			Return New Data(smartDataset)
		End Function
		
		Public Function At(index As Integer) As Data
			If index = 0 Then
				Return Me
			End If
			Return New Data(Me.Parent.Childs((String.Format("Data[{0}]", index))))
		End Function
		
	End Class
	
	''' <summary>
	''' Holds the filter text, an inference flag and the child nodes whose Key values feed
	''' FiltreDefinedRule.
	''' </summary>
	Public NotInheritable Class Filtres
		Inherits Minetec.SmartDataset.WrapSmartDataset
		
		Public Shared Function CreateCollection(smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of Filtres)
			Return System.Linq.Enumerable.Select(Of Minetec.SmartDataset.ISmartDataset, Filtres)(smartDatasets, AddressOf CreateInstance)
		End Function
		
		Default Public ReadOnly Property [this](index As Integer) As Filtres
			Get
				If index = 0 Then
					Return Me
				End If
				Return New Filtres(Me.Parent.Childs((String.Format("Filtres[{0}]", index))))
			End Get
		End Property
		
		Public Sub New()
			
		End Sub
		
		Public Sub New(smartDataset As Minetec.SmartDataset.ISmartDataset)
			MyBase.New(smartDataset)
			
		End Sub
		
		Public Property Filtre As String
			Get
				Return CType(Me.Fields("Filtre").Value,String)
			End Get
			Set
				Me.Fields("Filtre").Value = value
			End Set
		End Property
		
		Public Property Inference As Boolean
			Get
				' CType converts the stored field value to Boolean. A value that cannot be
				' converted raises an exception at this point.
				Return CType(Me.Fields("Inference").Value,Boolean)
			End Get
			Set
				Me.Fields("Inference").Value = value
			End Set
		End Property
		
		Public ReadOnly Property User() As Global.BusinessProject.SCH_Filtres_Recherche_Devis.User
			Get
				Return New Global.BusinessProject.SCH_Filtres_Recherche_Devis.User(Me.Childs("User"))
			End Get
		End Property
		
		Public ReadOnly Property CustomerId() As Global.BusinessProject.SCH_Filtres_Recherche_Devis.CustomerId
			Get
				Return New Global.BusinessProject.SCH_Filtres_Recherche_Devis.CustomerId(Me.Childs("CustomerId"))
			End Get
		End Property
		
		Public ReadOnly Property PostalCode() As Global.BusinessProject.SCH_Filtres_Recherche_Devis.PostalCode
			Get
				Return New Global.BusinessProject.SCH_Filtres_Recherche_Devis.PostalCode(Me.Childs("PostalCode"))
			End Get
		End Property
		
		Public ReadOnly Property Inactif() As Global.BusinessProject.SCH_Filtres_Recherche_Devis.Inactif
			Get
				Return New Global.BusinessProject.SCH_Filtres_Recherche_Devis.Inactif(Me.Childs("Inactif"))
			End Get
		End Property
		
		Public Shared Function CreateInstance(smartDataset As Minetec.SmartDataset.ISmartDataset) As Filtres
			Return New Filtres(smartDataset)
		End Function
		
		Public Function At(index As Integer) As Filtres
			If index = 0 Then
				Return Me
			End If
			Return New Filtres(Me.Parent.Childs((String.Format("Filtres[{0}]", index))))
		End Function
		
		''' <summary>
		''' Builds the condition from up to three parts joined by AND; root and value are not read.
		''' A key that is empty or Nothing adds no part, because VB string comparison treats Nothing
		''' as equal to "".
		''' </summary>
		Public Function FiltreDefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As String) As String
			Dim strFiltre As String = ""
			' IIf evaluates both branches, so QuoteLiteral is called even when the key is empty.
			' Its If(text, "") keeps Replace from being called on Nothing.
			strFiltre = IIf((Me.CustomerId.Key <> "") = True, "(Estimates.CustomerId=" & QuoteLiteral(Me.CustomerId.Key) & ")", "")
			strFiltre = strFiltre & IIf((Me.PostalCode.Key <> "") = True, " AND (Estimates.PostalCode = " & QuoteLiteral(Me.PostalCode.Key) & ")", "")
			' When the Inactif key is True, no Inactif condition is added. Otherwise the
			' expression requires Estimates.Inactif to be False.
			strFiltre = strFiltre & IIf(Me.Inactif.Key = True, "", " AND (Estimates.Inactif = False)")
			' Every later part starts with " AND ", so when the customer part is absent the first
			' five characters are removed. Example: no customer, postal code 75001 and Inactif not
			' True give " AND (Estimates.PostalCode = "75001") AND (Estimates.Inactif = False)",
			' which is returned as "(Estimates.PostalCode = "75001") AND (Estimates.Inactif =
			' False)". No customer, no postal code and Inactif True give the empty string.
			If (strFiltre <> "") Then
				Return IIf(strFiltre.StartsWith(" AND "), strFiltre.Remove(0, 5), strFiltre)
			Else
				Return strFiltre
			End If
		End Function
		
		''' <summary>
		''' Wraps text in double quotes and doubles any quote inside it, so ab"c becomes "ab""c".
		''' Nothing becomes just the two surrounding quotes.
		''' </summary>
		Private Shared Function QuoteLiteral(text As String) As String
			Return """" & If(text, "").Replace("""", """""") & """"
		End Function
		
	End Class
	
	''' <summary>
	''' Wraps a node with Key, Text, ShortText and Value fields. FiltreDefinedRule reads only Key.
	''' </summary>
	Public NotInheritable Class CustomerId
		Inherits Minetec.SmartDataset.WrapSmartDataset
		
		Public Shared Function CreateCollection(smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of CustomerId)
			Return System.Linq.Enumerable.Select(Of Minetec.SmartDataset.ISmartDataset, CustomerId)(smartDatasets, AddressOf CreateInstance)
		End Function
		
		''' <summary>
		''' Index 0 is this object itself. Other indexes are looked up as "CustomerId[n]" among the
		''' parent's children and wrapped in this type.
		''' </summary>
		Default Public ReadOnly Property [this](index As Integer) As CustomerId
			Get
				If index = 0 Then
					Return Me
				End If
				Return New CustomerId(Me.Parent.Childs((String.Format("CustomerId[{0}]", index))))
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
		
		Public Shared Function CreateInstance(smartDataset As Minetec.SmartDataset.ISmartDataset) As CustomerId
			Return New CustomerId(smartDataset)
		End Function
		
		Public Function At(index As Integer) As CustomerId
			If index = 0 Then
				Return Me
			End If
			Return New CustomerId(Me.Parent.Childs((String.Format("CustomerId[{0}]", index))))
		End Function
		
	End Class
	
End Namespace
