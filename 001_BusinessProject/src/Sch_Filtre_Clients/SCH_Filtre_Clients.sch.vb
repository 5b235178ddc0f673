' Typed wrappers over a smart dataset tree for client filtering. Navigation runs Document to Data
' to Filtres to User, and each navigation property wraps the named child node in a new instance on
' every access. Filtres builds its Filtre expression from the User node's Region and Country, and
' its FiltreRaisonSociale expression from its own Recherche field. Both expressions double any
' embedded double quote so each value stays one quoted literal.
Namespace Sch_Filtre_Clients

  Public NotInheritable Class Helper

  End Class

  Public NotInheritable Class Document
    Inherits Minetec.SmartDataset.WrapSmartDataset
    ''' <summary>
    ''' Deferred LINQ: each enumeration builds new Document wrappers.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of Document)
      Return From smartDataset In smartDatasets Select Document.CreateInstance(smartDataset)
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
      MyBase.New(smartDataset)
    End Sub

    Public Overloads Property SchemaPathName() As String
      Get
        Return CType(Me.Fields.Item("SchemaPathName").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("SchemaPathName").Value = Value
      End Set
    End Property

    ''' <summary>
    ''' A new Data wrapper is built over Childs("Data") on each read, so repeated reads return
    ''' different objects for the same node.
    ''' </summary>
    Public Overloads ReadOnly Property Data() As Data
      Get
        Return New Data(Me.Childs("Data"))
      End Get
    End Property

    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Document
      Dim instance As New Document(smartDataset)

      Return instance
    End Function

    ''' <summary>
    ''' Index 0 returns this wrapper. Other indexes fetch the sibling keyed "Document[n]" from the
    ''' parent and wrap it in a new instance.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As Document
      Get
        If index = 0 Then
          Return Me
        End If

        Return New Document(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
      End Get
    End Property

    Public Shadows Function At(ByVal index As Integer) As Document
      If index = 0 Then
        Return Me
      End If

      Return New Document(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
    End Function

  End Class

  Public NotInheritable Class Data
    Inherits Minetec.SmartDataset.WrapSmartDataset
    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of Data)
      Return From smartDataset In smartDatasets Select Data.CreateInstance(smartDataset)
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
      MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' Builds a new Filtres wrapper over Childs("Filtres") on each read.
    ''' </summary>
    Public Overloads ReadOnly Property Filtres() As Filtres
      Get
        Return New Filtres(Me.Childs("Filtres"))
      End Get
    End Property

    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Data
      Dim instance As New Data(smartDataset)

      Return instance
    End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Data
      Get
        If index = 0 Then
          Return Me
        End If

        Return New Data(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
      End Get
    End Property

    Public Shadows Function At(ByVal index As Integer) As Data
      If index = 0 Then
        Return Me
      End If

      Return New Data(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
    End Function

  End Class

  Public NotInheritable Class Filtres
    Inherits Minetec.SmartDataset.WrapSmartDataset
    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of Filtres)
      Return From smartDataset In smartDatasets Select Filtres.CreateInstance(smartDataset)
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
      MyBase.New(smartDataset)
    End Sub

    Public Overloads Property Filtre() As String
      Get
        Return CType(Me.Fields.Item("Filtre").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("Filtre").Value = Value
      End Set
    End Property

    ''' <summary>
    ''' CType turns a Nothing field into False.
    ''' </summary>
    Public Overloads Property FiltreSecteur() As Boolean
      Get
        Return CType(Me.Fields.Item("FiltreSecteur").Value, Boolean)
      End Get
      Set(ByVal Value As Boolean)
        Me.Fields.Item("FiltreSecteur").Value = Value
      End Set
    End Property

    Public Overloads Property Recherche() As String
      Get
        Return CType(Me.Fields.Item("Recherche").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("Recherche").Value = Value
      End Set
    End Property

    Public Overloads Property FiltreRaisonSociale() As String
      Get
        Return CType(Me.Fields.Item("FiltreRaisonSociale").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("FiltreRaisonSociale").Value = Value
      End Set
    End Property

    ''' <summary>
    ''' Each access builds a new wrapper over Childs("User"), and FiltreDefinedRule reads it four
    ''' times.
    ''' </summary>
    Public Overloads ReadOnly Property User() As User
      Get
        Return New User(Me.Childs("User"))
      End Get
    End Property

    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Filtres
      Dim instance As New Filtres(smartDataset)

      Return instance
    End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Filtres
      Get
        If index = 0 Then
          Return Me
        End If

        Return New Filtres(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
      End Get
    End Property

    Public Shadows Function At(ByVal index As Integer) As Filtres
      If index = 0 Then
        Return Me
      End If

      Return New Filtres(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
    End Function

    ''' <summary>
    ''' Always produces two conditions joined by " AND ". For example, Region "Nord" with Country
    ''' "00" gives (Customers.Region = "Nord") AND (Customers.Country &lt;&gt; "").
    ''' </summary>
    Public Function FiltreDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
      Dim result As String

      ' "00" selects the broad test that the column is non-empty. IIf evaluates both branches, so
      ' Replace runs even when it is not used. A Nothing region compares as "" and so yields
      ' (Customers.Region = "").
      result = IIf(User.Region <> "00", "(Customers.Region = """ & Replace(User.Region, """", """""") & """)", "(Customers.Region <> """")")
      ' Appended with a leading " AND ", because the region condition always comes before it.
      result &= IIf(User.Country <> "00", " AND (Customers.Country = """ & Replace(User.Country, """", """""") & """)", " AND (Customers.Country <> """")")

      ' Remove(0, 5) drops exactly the five characters of a leading " AND ".
      If result <> "" Then
        Return IIf(result.StartsWith(" AND "), result.Remove(0, 5), result)
      End If

      Return result
    End Function

    ''' <summary>
    ''' Builds an exact-match test on company name from Recherche. For example, Le "Sud" becomes
    ''' (Customers.CompanyName = "Le ""Sud""").
    ''' </summary>
    Public Function FiltreRaisonSocialeDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
      Return "(Customers.CompanyName = """ & Replace(Me.Recherche, """", """""") & """)"
    End Function

  End Class

  Public NotInheritable Class User
    Inherits Minetec.SmartDataset.WrapSmartDataset
    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of User)
      Return From smartDataset In smartDatasets Select User.CreateInstance(smartDataset)
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
      MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' The value "00" is special to FiltreDefinedRule, which then only requires the column to be
    ''' non-empty.
    ''' </summary>
    Public Overloads Property Region() As String
      Get
        Return CType(Me.Fields.Item("Region").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("Region").Value = Value
      End Set
    End Property

    Public Overloads Property Country() As String
      Get
        Return CType(Me.Fields.Item("Country").Value, String)
      End Get
      Set(ByVal Value As String)
        Me.Fields.Item("Country").Value = Value
      End Set
    End Property

    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As User
      Dim instance As New User(smartDataset)

      Return instance
    End Function

    ''' <summary>
    ''' Same index rule as the other wrappers, using the key "User[n]" under the parent.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As User
      Get
        If index = 0 Then
          Return Me
        End If

        Return New User(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
      End Get
    End Property

    Public Shadows Function At(ByVal index As Integer) As User
      If index = 0 Then
        Return Me
      End If

      Return New User(Me.Parent.Childs(Me.GetType.Name & "[" & index & "]"))
    End Function

  End Class

End Namespace
