' Typed wrappers over a user-filter dataset, in which Document holds Data, Data holds Filtres, and
' Filtres holds a User node carrying a UserId field. Every wrapper reads and writes named fields
' on the node it wraps. Each child property read creates a new wrapper, so no state lives in the
' wrappers. Sibling nodes are found by index among the parent's children named "Type[n]", with
' index 0 being the wrapper itself. Filtres turns the UserId into a filter expression over
' Users.UserId and widens it for the ADMIN account.
Namespace Sch_Filtre_Utilisateur
	Public NotInheritable Class Helper
	End Class
	
	Public NotInheritable Class Document
		Inherits Minetec.SmartDataset.WrapSmartDataset
		
		''' <summary>
		''' Maps each node to a Document through CreateInstance. Select is deferred, so nothing is
		''' wrapped until the result is enumerated.
		''' </summary>
		Public Shared Function CreateCollection(smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of Document)
			Return System.Linq.Enumerable.Select(Of Minetec.SmartDataset.ISmartDataset, Document)(smartDatasets, AddressOf CreateInstance)
		End Function
		
		''' <summary>
		''' Index 0 is this wrapper. Index 3 looks up the parent's child "Document[3]" and wraps it,
		''' the same lookup At performs.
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
		
		Public ReadOnly Property Data() As Global.BusinessProject.Sch_Filtre_Utilisateur.Data
			Get
				' Returns a new wrapper over the child named Data on every read.
				Return New Global.BusinessProject.Sch_Filtre_Utilisateur.Data(Me.Childs("Data"))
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
		
		Public ReadOnly Property Filtres() As Global.BusinessProject.Sch_Filtre_Utilisateur.Filtres
			Get
				Return New Global.BusinessProject.Sch_Filtre_Utilisateur.Filtres(Me.Childs("Filtres"))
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
		
		Public ReadOnly Property User() As Global.BusinessProject.Sch_Filtre_Utilisateur.User
			Get
				Return New Global.BusinessProject.Sch_Filtre_Utilisateur.User(Me.Childs("User"))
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
		''' Builds a condition on Users.UserId from the User child; root and value are not read. A
		''' UserId that is empty or Nothing yields no equality part, because VB compares Nothing as
		''' equal to "". For a user other than ADMIN, that gives the empty string.
		''' </summary>
		Public Function FiltreDefinedRule(root As Minetec.SmartDataset.ISmartDataset, value As String) As String
			' Only the UserId "ADMIN" adds the OR part, which matches any non-empty user id.
			' Example: "ADMIN" gives "(Users.UserId = "ADMIN") or (Users.UserId <> "")", while
			' "U42" gives "(Users.UserId = "U42")".
			Dim AdminSerrure As String = IIf(Me.User.UserId = "ADMIN", " or (Users.UserId <> """")", "")
			' IIf evaluates both branches, so QuoteLiteral is called even for an empty id. Its
			' If(text, "") keeps Replace from running on Nothing.
			Dim userconnected As String = IIf((Me.User.UserId <> "") = True, "(Users.UserId = " & QuoteLiteral(Me.User.UserId) & ")", "")
			Return (userconnected & AdminSerrure)
		End Function
		
		''' <summary>
		''' Surrounds text with double quotes and doubles any quote inside it, so a"b becomes
		''' "a""b".
		''' </summary>
		Private Shared Function QuoteLiteral(text As String) As String
			Return """" & If(text, "").Replace("""", """""") & """"
		End Function
		
	End Class
	
	''' <summary>
	''' Wraps the node holding UserId, which is the only field FiltreDefinedRule reads from it.
	''' </summary>
	Public NotInheritable Class User
		Inherits Minetec.SmartDataset.WrapSmartDataset
		
		Public Shared Function CreateCollection(smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of User)
			Return System.Linq.Enumerable.Select(Of Minetec.SmartDataset.ISmartDataset, User)(smartDatasets, AddressOf CreateInstance)
		End Function
		
		Default Public ReadOnly Property [this](index As Integer) As User
			Get
				If index = 0 Then
					Return Me
				End If
				Return New User(Me.Parent.Childs((String.Format("User[{0}]", index))))
			End Get
		End Property
		
		Public Sub New()
			
		End Sub
		
		Public Sub New(smartDataset As Minetec.SmartDataset.ISmartDataset)
			MyBase.New(smartDataset)
			
		End Sub
		
		Public Property UserId As String
			Get
				Return CType(Me.Fields("UserId").Value,String)
			End Get
			Set
				Me.Fields("UserId").Value = value
			End Set
		End Property
		
		Public Shared Function CreateInstance(smartDataset As Minetec.SmartDataset.ISmartDataset) As User
			Return New User(smartDataset)
		End Function
		
		''' <summary>
		''' Index 0 returns this User. Other indexes read the parent's child "User[n]".
		''' </summary>
		Public Function At(index As Integer) As User
			If index = 0 Then
				Return Me
			End If
			Return New User(Me.Parent.Childs((String.Format("User[{0}]", index))))
		End Function
		
	End Class
End Namespace
