' Typed wrappers over a SmartDataset tree, nested as Document, Data and then Filtres, which holds
' filter flags and the User, Customer, ContactClient, CustomerSansFiltre and
' ContactClientSansFiltre child nodes. None of these classes declares a field; each property reads
' or writes a named field of the wrapped node, and each child property wraps a named child node
' anew on every access. The DefinedRule functions derive values from other nodes.
' FiltreDefinedRule turns the user's Region and the customer keys into a CustomerId condition. The
' AfficheListe rules show the customer list only while no contact key is entered, and the contact
' list only while no customer key is entered.
Imports Minetec.SmartDataset

Namespace Sch_Filtre_Recherche_Client

    ''' <summary>
    ''' Root wrapper, whose only payload is SchemaPathName plus the Data child, the entry point for
    ''' walking down to Filtres.
    ''' </summary>
    Public NotInheritable Class Document
        Inherits WrapSmartDataset
        ''' <summary>
        ''' The LINQ query is deferred, so wrappers are built only when the result is enumerated,
        ''' and each new enumeration builds fresh Document instances.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Document)
            Return From smartDataset In smartDatasets Select Document.CreateInstance(smartDataset)
        End Function
        ''' <summary>
        ''' Index 0 is this node itself. Any other index looks up the sibling named "Document[n]"
        ''' under the parent and wraps it in a new instance, as At does.
        ''' </summary>
        Default Overloads ReadOnly Property this(ByVal index As Integer) As Document
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New Document(Me.Parent.Childs(String.Format("Document[{0}]", index)))
                End If
            End Get
        End Property

        ''' <summary>
        ''' Runs the base parameterless constructor without a dataset; the field and child accessors
        ''' below need a wrapped node to read from.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Reads go through CStr, so a field whose Value is Nothing comes back as Nothing rather
        ''' than an empty string.
        ''' </summary>
        Public Property SchemaPathName() As String
            Get
                Return CStr(Me.Fields("SchemaPathName").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("SchemaPathName").Value = value
            End Set
        End Property

        ''' <summary>
        ''' A new Data wrapper is built on every access, so reference comparisons between two reads
        ''' are false even though both wrap the same child node.
        ''' </summary>
        Public ReadOnly Property Data() As Data
            Get
                Return New Data(Me.Childs("Data"))
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base CreateInstance, so only a call made through Document returns the
        ''' typed wrapper; CreateCollection relies on this.
        ''' </summary>
        Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Document
            Return New Document(smartDataset)
        End Function
        ''' <summary>
        ''' Same lookup as the default indexer: At(0) is Me, At(3) wraps
        ''' Parent.Childs("Document[3]"). Any other value, negative included, is formatted straight
        ''' into the name without a range check.
        ''' </summary>
        Function At(ByVal index As Integer) As Document
            If index = 0 Then
                Return Me
            Else
                Return New Document(Me.Parent.Childs(String.Format("Document[{0}]", index)))
            End If
        End Function
    End Class

    ''' <summary>
    ''' Intermediate level whose only content is the Filtres child.
    ''' </summary>
    Public NotInheritable Class Data
        Inherits WrapSmartDataset
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Data)
            Return From smartDataset In smartDatasets Select Data.CreateInstance(smartDataset)
        End Function
        ''' <summary>
        ''' Index 0 returns this node; index 2, for example, wraps the sibling
        ''' Parent.Childs("Data[2]") in a new Data.
        ''' </summary>
        Default Overloads ReadOnly Property this(ByVal index As Integer) As Data
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New Data(Me.Parent.Childs(String.Format("Data[{0}]", index)))
                End If
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Filtres carries all the filter values and rules, so code usually reaches it as
        ''' Document.Data.Filtres, creating a new wrapper at each step.
        ''' </summary>
        Public ReadOnly Property Filtres() As Filtres
            Get
                Return New Filtres(Me.Childs("Filtres"))
            End Get
        End Property

        Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Data
            Return New Data(smartDataset)
        End Function
        Function At(ByVal index As Integer) As Data
            If index = 0 Then
                Return Me
            Else
                Return New Data(Me.Parent.Childs(String.Format("Data[{0}]", index)))
            End If
        End Function
    End Class

    ''' <summary>
    ''' Holds the filter flags, the rule functions and every child that the rules read, so the rules
    ''' of child classes come back to this node to read their sibling's key.
    ''' </summary>
    Public NotInheritable Class Filtres
        Inherits WrapSmartDataset
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Filtres)
            Return From smartDataset In smartDatasets Select Filtres.CreateInstance(smartDataset)
        End Function
        Default Overloads ReadOnly Property this(ByVal index As Integer) As Filtres
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New Filtres(Me.Parent.Childs(String.Format("Filtres[{0}]", index)))
                End If
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Plain stored string. FiltreDefinedRule below builds its clause from the child nodes and
        ''' does not read this field.
        ''' </summary>
        Public Property Filtre() As String
            Get
                Return CStr(Me.Fields("Filtre").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Filtre").Value = value
            End Set
        End Property

        ''' <summary>
        ''' CBool turns a Value of Nothing into False; AfficheListesDefinedRule reads this stored
        ''' value.
        ''' </summary>
        Public Property AfficheListesSupp() As Boolean
            Get
                Return CBool(Me.Fields("AfficheListesSupp").Value)
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("AfficheListesSupp").Value = value
            End Set
        End Property

        Public Property AfficheListes() As Boolean
            Get
                Return CBool(Me.Fields("AfficheListes").Value)
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("AfficheListes").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Stored flag only; no rule shown in this class reads or sets it.
        ''' </summary>
        Public Property FiltreSecteur() As Boolean
            Get
                Return CBool(Me.Fields("FiltreSecteur").Value)
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("FiltreSecteur").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Its Region, and Country in AfficheListesSuppDefinedRule, decide whether the "00" bypass
        ''' applies.
        ''' </summary>
        Public ReadOnly Property User() As User
            Get
                Return New User(Me.Childs("User"))
            End Get
        End Property

        Public ReadOnly Property Customer() As Customer
            Get
                Return New Customer(Me.Childs("Customer"))
            End Get
        End Property

        Public ReadOnly Property ContactClient() As ContactClient
            Get
                Return New ContactClient(Me.Childs("ContactClient"))
            End Get
        End Property

        Public ReadOnly Property CustomerSansFiltre() As CustomerSansFiltre
            Get
                Return New CustomerSansFiltre(Me.Childs("CustomerSansFiltre"))
            End Get
        End Property

        Public ReadOnly Property ContactClientSansFiltre() As ContactClientSansFiltre
            Get
                Return New ContactClientSansFiltre(Me.Childs("ContactClientSansFiltre"))
            End Get
        End Property

        ''' <summary>
        ''' Builds one CustomerId condition. If Region is not "00" and Customer.Key is filled, it
        ''' uses Customer.Key. Otherwise it uses CustomerSansFiltre.Key, or a not-empty test when
        ''' that key is empty too. IIf evaluates all its arguments, so both keys are read and
        ''' EscapeLiteral runs on each branch before one result is chosen.
        ''' </summary>
        Public Function FiltreDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
            ' An unassigned String is Nothing; &= treats Nothing as empty, so the first append
            ' yields just the built clause.
            Dim result As String

            ' Worked example: Region "12" with Customer.Key "C01" gives " AND
            ' (Customers.CustomerId=""C01"")". Region "00" with CustomerSansFiltre.Key empty gives
            ' " AND (Customers.CustomerId <> """")". The And is not short-circuited, so
            ' Customer.Key is read even when Region is "00".
            result &= IIf(Me.User.Region <> "00" And Me.Customer.Key <> "", String.Format(" AND (Customers.CustomerId=""{0}"")", EscapeLiteral(Me.Customer.Key)), IIf(Me.CustomerSansFiltre.Key = "", String.Format(" AND (Customers.CustomerId <> """")"), String.Format(" AND (Customers.CustomerId=""{0}"")", EscapeLiteral(Me.CustomerSansFiltre.Key))))


            ' The clause is built with a leading " AND " so that further conditions could be
            ' appended in the same form. The 5-character prefix is stripped here so the result
            ' stands alone, e.g. (Customers.CustomerId="C01").
            If result <> "" Then
                Return IIf(result.StartsWith(" AND "), result.Remove(0, 5), result)
            Else
                Return result
            End If
        End Function

        ''' <summary>
        ''' Doubles each double quote so a key cannot close the quoted literal early: A"B becomes
        ''' A""B. Nothing passes through unchanged, and String.Format then renders it as an empty
        ''' literal.
        ''' </summary>
        Private Shared Function EscapeLiteral(ByVal text As String) As String
            If text Is Nothing Then Return text
            Return text.Replace("""", """""")
        End Function

        ''' <summary>
        ''' True when either Region or Country of the user is "00". Or is not short-circuited, so
        ''' both fields are always read.
        ''' </summary>
        Public Function AfficheListesSuppDefinedRule(ByVal root As ISmartDataset, ByVal value As Boolean) As Boolean
            'R8 : On doit afficher les Listes supplémentaires
            Return (Me.User.Region = "00" Or Me.User.Country = "00")


        End Function

        ''' <summary>
        ''' Negates the stored AfficheListesSupp field rather than calling its rule. The result
        ''' therefore follows whatever value is in the dataset when this runs, so AfficheListesSupp
        ''' has to be current first.
        ''' </summary>
        Public Function AfficheListesDefinedRule(ByVal root As ISmartDataset, ByVal value As Boolean) As Boolean
            Return Not Me.AfficheListesSupp

        End Function

        Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Filtres
            Return New Filtres(smartDataset)
        End Function
        ''' <summary>
        ''' At(0) returns Me; At(1) wraps Parent.Childs("Filtres[1]").
        ''' </summary>
        Function At(ByVal index As Integer) As Filtres
            If index = 0 Then
                Return Me
            Else
                Return New Filtres(Me.Parent.Childs(String.Format("Filtres[{0}]", index)))
            End If
        End Function
    End Class

    ''' <summary>
    ''' Exposes only Region and Country, both compared as strings against "00" in the Filtres rules.
    ''' </summary>
    Public NotInheritable Class User
        Inherits WrapSmartDataset
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of User)
            Return From smartDataset In smartDatasets Select User.CreateInstance(smartDataset)
        End Function
        Default Overloads ReadOnly Property this(ByVal index As Integer) As User
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New User(Me.Parent.Childs(String.Format("User[{0}]", index)))
                End If
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Compared with the literal "00", so a differently padded value such as "0" does not
        ''' trigger the bypass in FiltreDefinedRule.
        ''' </summary>
        Public Property Region() As String
            Get
                Return CStr(Me.Fields("Region").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Region").Value = value
            End Set
        End Property

        Public Property Country() As String
            Get
                Return CStr(Me.Fields("Country").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Country").Value = value
            End Set
        End Property

        Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As User
            Return New User(smartDataset)
        End Function
        Function At(ByVal index As Integer) As User
            If index = 0 Then
                Return Me
            Else
                Return New User(Me.Parent.Childs(String.Format("User[{0}]", index)))
            End If
        End Function
    End Class

    ''' <summary>
    ''' List-selection node: Key is what FiltreDefinedRule puts into the CustomerId condition, and
    ''' its Key emptiness also drives ContactClient.AfficheListeDefinedRule.
    ''' </summary>
    Public NotInheritable Class Customer
        Inherits WrapSmartDataset
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Customer)
            Return From smartDataset In smartDatasets Select Customer.CreateInstance(smartDataset)
        End Function
        Default Overloads ReadOnly Property this(ByVal index As Integer) As Customer
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New Customer(Me.Parent.Childs(String.Format("Customer[{0}]", index)))
                End If
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Compared with "" in the rules; a Key of Nothing also equals "" under VB string
        ''' comparison, so it counts as not entered.
        ''' </summary>
        Public Property Key() As String
            Get
                Return CStr(Me.Fields("Key").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Key").Value = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return CStr(Me.Fields("Text").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Text").Value = value
            End Set
        End Property

        Public Property ShortText() As String
            Get
                Return CStr(Me.Fields("ShortText").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("ShortText").Value = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return CStr(Me.Fields("Value").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Value").Value = value
            End Set
        End Property

        Public Property Country() As String
            Get
                Return CStr(Me.Fields("Country").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Country").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Stored flag that AfficheListeDefinedRule below computes from the contact key.
        ''' </summary>
        Public Property AfficheListe() As Boolean
            Get
                Return CBool(Me.Fields("AfficheListe").Value)
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("AfficheListe").Value = value
            End Set
        End Property

        'R9 : L'affichage de la liste des clients est interdit dès que l'utilisateur a rentré un nom de contact client
        Function AfficheListeDefinedRule(ByVal root As ISmartDataset, ByVal value As Boolean) As Boolean
            ' Reaches the Filtres node through GP and tests the sibling ContactClient.Key.
            ' Entering any contact key, e.g. "X", makes this False and hides the customer list.
            Return (Me.GP(Of Filtres).ContactClient.Key = "")

        End Function

        Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Customer
            Return New Customer(smartDataset)
        End Function
        ''' <summary>
        ''' Index 0 is Me; index 4 wraps Parent.Childs("Customer[4]").
        ''' </summary>
        Function At(ByVal index As Integer) As Customer
            If index = 0 Then
                Return Me
            Else
                Return New Customer(Me.Parent.Childs(String.Format("Customer[{0}]", index)))
            End If
        End Function
    End Class

    ''' <summary>
    ''' Mirror of Customer for contacts, with Region added; its Key gates the customer list through
    ''' Customer.AfficheListeDefinedRule.
    ''' </summary>
    Public NotInheritable Class ContactClient
        Inherits WrapSmartDataset
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of ContactClient)
            Return From smartDataset In smartDatasets Select ContactClient.CreateInstance(smartDataset)
        End Function
        Default Overloads ReadOnly Property this(ByVal index As Integer) As ContactClient
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New ContactClient(Me.Parent.Childs(String.Format("ContactClient[{0}]", index)))
                End If
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Key() As String
            Get
                Return CStr(Me.Fields("Key").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Key").Value = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return CStr(Me.Fields("Text").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Text").Value = value
            End Set
        End Property

        Public Property ShortText() As String
            Get
                Return CStr(Me.Fields("ShortText").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("ShortText").Value = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return CStr(Me.Fields("Value").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Value").Value = value
            End Set
        End Property

        Public Property Region() As String
            Get
                Return CStr(Me.Fields("Region").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Region").Value = value
            End Set
        End Property

        Public Property Country() As String
            Get
                Return CStr(Me.Fields("Country").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Country").Value = value
            End Set
        End Property

        Public Property AfficheListe() As Boolean
            Get
                Return CBool(Me.Fields("AfficheListe").Value)
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("AfficheListe").Value = value
            End Set
        End Property

        'R191 : L'affichage de la liste des nom des contacts client est interdit dès que l'utilisateur a rentré un  code client
        Function AfficheListeDefinedRule(ByVal root As ISmartDataset, ByVal value As Boolean) As Boolean
            ' Mirror of the customer rule: as soon as Customer.Key is not empty this returns
            ' False. With both keys empty, both lists are shown; with both filled, both are
            ' hidden.
            Return (Me.GP(Of Filtres).Customer.Key = "")

        End Function

        Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As ContactClient
            Return New ContactClient(smartDataset)
        End Function
        Function At(ByVal index As Integer) As ContactClient
            If index = 0 Then
                Return Me
            Else
                Return New ContactClient(Me.Parent.Childs(String.Format("ContactClient[{0}]", index)))
            End If
        End Function
    End Class

    ''' <summary>
    ''' Same shape as Customer, but its Key feeds FiltreDefinedRule when Region is "00" or
    ''' Customer.Key is empty.
    ''' </summary>
    Public NotInheritable Class CustomerSansFiltre
        Inherits WrapSmartDataset
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of CustomerSansFiltre)
            Return From smartDataset In smartDatasets Select CustomerSansFiltre.CreateInstance(smartDataset)
        End Function
        Default Overloads ReadOnly Property this(ByVal index As Integer) As CustomerSansFiltre
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New CustomerSansFiltre(Me.Parent.Childs(String.Format("CustomerSansFiltre[{0}]", index)))
                End If
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Empty means FiltreDefinedRule falls back to the CustomerId &lt;&gt; "" condition, so no
        ''' single customer is selected.
        ''' </summary>
        Public Property Key() As String
            Get
                Return CStr(Me.Fields("Key").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Key").Value = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return CStr(Me.Fields("Text").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Text").Value = value
            End Set
        End Property

        Public Property ShortText() As String
            Get
                Return CStr(Me.Fields("ShortText").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("ShortText").Value = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return CStr(Me.Fields("Value").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Value").Value = value
            End Set
        End Property

        Public Property Country() As String
            Get
                Return CStr(Me.Fields("Country").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Country").Value = value
            End Set
        End Property

        Public Property AfficheListe() As Boolean
            Get
                Return CBool(Me.Fields("AfficheListe").Value)
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("AfficheListe").Value = value
            End Set
        End Property

        'R9 : L'affichage de la liste des clients est interdit dès que l'utilisateur a rentré un nom de contact client
        Function AfficheListeDefinedRule(ByVal root As ISmartDataset, ByVal value As Boolean) As Boolean
            ' Same exclusion as Customer, but paired with ContactClientSansFiltre.Key instead of
            ' ContactClient.Key.
            Return (Me.GP(Of Filtres).ContactClientSansFiltre.Key = "")

        End Function

        Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As CustomerSansFiltre
            Return New CustomerSansFiltre(smartDataset)
        End Function
        ''' <summary>
        ''' At(0) is Me; At(2) wraps Parent.Childs("CustomerSansFiltre[2]") in a new instance on
        ''' each call.
        ''' </summary>
        Function At(ByVal index As Integer) As CustomerSansFiltre
            If index = 0 Then
                Return Me
            Else
                Return New CustomerSansFiltre(Me.Parent.Childs(String.Format("CustomerSansFiltre[{0}]", index)))
            End If
        End Function
    End Class

End Namespace
