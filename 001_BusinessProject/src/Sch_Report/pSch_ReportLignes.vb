' Typed views over SmartDataset records for report lines, customers and users. Each class wraps an
' ISmartDataset and exposes its named fields as properties. Getters convert the stored value with
' CStr, CLng, CDbl, CBool or CDate, and setters write the value back into the same field.
' CreateCollection maps a sequence of datasets to wrappers through CreateInstance. The default
' indexer and At reach sibling rows: index 0 is the instance itself, and any other index asks
' Parent.Childs for the child keyed by the class name and the index in brackets, such as
' "Users[2]", then wraps it in a new object. Field keys are plain string literals, so a property
' and its key must be kept in step by hand.
Option Strict On
Option Explicit On

Imports System

Imports Minetec
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports Minetec.Services.DB.Abs

Namespace Sch_Report


	''' <summary>
	''' Wrapper for one line record. It declares no fields of its own; every property reads or
	''' writes through the Fields collection of the wrapped dataset.
	''' </summary>
	Public NotInheritable Class LIGNE
        Inherits Minetec.SmartDataset.WrapSmartDataset

#Region "Collection"
        ''' <summary>
        ''' Enumerable.Select runs lazily: no LIGNE is built until the result is enumerated. Each
        ''' new enumeration builds fresh wrappers, so call ToList if the same objects are needed
        ''' twice. An empty input gives an empty sequence.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of LIGNE)
            Return smartDatasets.Select(Function(smartDataset As ISmartDataset) LIGNE.CreateInstance(smartDataset))
        End Function

        ''' <summary>
        ''' Shadows hides the base class default property by name, so code that holds the object
        ''' typed as WrapSmartDataset reaches the base indexer, not this one.
        ''' </summary>
        Default Public Shadows ReadOnly Property This(ByVal index As Int32) As LIGNE
            Get
                ' Index 0 never reads Parent, so it still works on a row whose Parent has not been
                ' set.
                If index = 0 Then
                    Return Me
                Else
                    ' The stored child is wrapped in a new LIGNE, as At does.
                    Return New LIGNE(Me.Parent.Childs(String.Format("LIGNE[{0}]", index)))
                End If
            End Get
        End Property

#End Region

		#Region "Constructors"


		''' <summary>
		''' Passes no dataset to the base, so the field properties depend on whatever the base
		''' parameterless constructor sets up.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' CreateInstance, At and the indexer all construct through this overload, so any
		''' per-wrapper setup added here reaches every path.
		''' </summary>
		Public Sub New(ByVal smartDataset As ISmartDataset)
			MyBase.New(smartDataset)
		End Sub

#End Region

        ''' <summary>
        ''' CLng accepts a numeric or numeric-string value and rounds fractions half to even, so a
        ''' stored 2.5 reads as 2 and 3.5 reads as 4. A DBNull value makes the conversion throw
        ''' InvalidCastException.
        ''' </summary>
        Public Property Num_Ligne() As Int64
            Get
                Return CLng(Me.Fields("Num_Ligne").Value)
            End Get
            Set(ByVal value As Int64)
                Me.Fields("Num_Ligne").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Key is bracketed because it is a VB keyword; the field key is the plain string "Key".
        ''' </summary>
        Public Property [Key]() As String
            Get
                ' CStr of Nothing gives Nothing, while a DBNull value throws, so callers reading
                ' an unset field may need a guard.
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

        ''' <summary>
        ''' Read with the same CLng conversion as Num_Ligne, so a fractional stored quantity is
        ''' rounded on read, while the setter only accepts whole values.
        ''' </summary>
        Public Property Quantite() As Int64
            Get
                Return CLng(Me.Fields("Quantite").Value)
            End Get
            Set(ByVal value As Int64)
                Me.Fields("Quantite").Value = value
            End Set
        End Property

        Public Property Designation() As String
            Get
                Return CStr(Me.Fields("Designation").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Designation").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Typed as Double: CDbl parses a string field value using the current culture's number
        ''' format, and a non-numeric string throws.
        ''' </summary>
        Public Property ShortText() As Double
            Get
                Return CDbl(Me.Fields("ShortText").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("ShortText").Value = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the stored number unchanged apart from the CDbl conversion; nothing
        ''' here relates it to Poids_Qte or Quantite.
        ''' </summary>
        Public Property Poids() As Double
            Get
                Return CDbl(Me.Fields("Poids").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Poids").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Not derived from Poids or Quantite in this class; the setter stores whatever the caller
        ''' computed.
        ''' </summary>
        Public Property Poids_Qte() As Double
            Get
                Return CDbl(Me.Fields("Poids_Qte").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Poids_Qte").Value = value
            End Set
        End Property

        ''' <summary>
        ''' No total is computed in this class. This and the other Total_ properties are plain
        ''' stored fields, so a caller that changes Quantite or a unit price must update them
        ''' itself.
        ''' </summary>
        Public Property Total_Prix_Tarif_Ligne() As Double
            Get
                Return CDbl(Me.Fields("Total_Prix_Tarif_Ligne").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Total_Prix_Tarif_Ligne").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as Double with no range check, so negative or very large values pass through as
        ''' given.
        ''' </summary>
        Public Property PC_Prod() As Double
            Get
                Return CDbl(Me.Fields("PC_Prod").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("PC_Prod").Value = value
            End Set
        End Property


        Public Property Total_PC_Prod() As Double
            Get
                Return CDbl(Me.Fields("Total_PC_Prod").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Total_PC_Prod").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Independent of Prix_Vente_Net and the tariff fields here; each price is read and written
        ''' on its own.
        ''' </summary>
        Public Property Prix_Commercial() As Double
            Get
                Return CDbl(Me.Fields("Prix_Commercial").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Prix_Commercial").Value = value
            End Set
        End Property

        Public Property Total_Prix_Com_Ligne() As Double
            Get
                Return CDbl(Me.Fields("Total_Prix_Com_Ligne").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Total_Prix_Com_Ligne").Value = value
            End Set
        End Property

        Public Property Prix_Vente_Net() As Double
            Get
                Return CDbl(Me.Fields("Prix_Vente_Net").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Prix_Vente_Net").Value = value
            End Set
        End Property

        ''' <summary>
        ''' A separate field from Prix_Vente_Net; writing one does not update the other.
        ''' </summary>
        Public Property Prix_Vente_Net_Calcule() As Double
            Get
                Return CDbl(Me.Fields("Prix_Vente_Net_Calcule").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Prix_Vente_Net_Calcule").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Read and written as a plain Double; no rule applies the value to any price field in this
        ''' class.
        ''' </summary>
        Public Property Remise_Composant() As Double
            Get
                Return CDbl(Me.Fields("Remise_Composant").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Remise_Composant").Value = value
            End Set
        End Property


        Public Property Total_Prix_Vente_Net() As Double
            Get
                Return CDbl(Me.Fields("Total_Prix_Vente_Net").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("Total_Prix_Vente_Net").Value = value
            End Set
        End Property

        ''' <summary>
        ''' CBool maps any nonzero number to True and zero to False, and parses "True" or "False"
        ''' strings; other non-numeric strings throw.
        ''' </summary>
        Public Property Prix_Vente_Net_Saisi() As Boolean
            Get
                Return CBool(Me.Fields("Prix_Vente_Net_Saisi").Value)
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("Prix_Vente_Net_Saisi").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same CLng conversion as Num_Ligne, so a fractional stored value is rounded half
        ''' to even on read.
        ''' </summary>
        Public Property Variable_Calcul() As Int64
            Get
                Return CLng(Me.Fields("Variable_Calcul").Value)
            End Get
            Set(ByVal value As Int64)
                Me.Fields("Variable_Calcul").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Plain stored Double; no margin is computed from the price fields here.
        ''' </summary>
        Public Property TauxDeMarge() As Double
            Get
                Return CDbl(Me.Fields("TauxDeMarge").Value)
            End Get
            Set(ByVal value As Double)
                Me.Fields("TauxDeMarge").Value = value
            End Set
        End Property

#Region "Functions"


#Region "Collection"
        ''' <summary>
        ''' Shared factory used as the selector in CreateCollection; it calls the one-argument
        ''' constructor and adds nothing else.
        ''' </summary>
        Public Overloads Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As LIGNE
            Return New LIGNE(smartDataset)
        End Function

        ''' <summary>
        ''' Same lookup as the default indexer, as a named method. Each call with a nonzero index
        ''' returns a new wrapper, so two calls with the same index give different objects and
        ''' comparing them with Is yields False.
        ''' </summary>
        Public Overloads Function At(ByVal index As Int32) As LIGNE
            If index = 0 Then
                Return Me
            Else
                ' The key depends only on the index. For example, At(2) on any line asks that
                ' line's Parent for "LIGNE[2]", whichever line At is called on.
                Return New LIGNE(Me.Parent.Childs(String.Format("LIGNE[{0}]", index)))
            End If
        End Function


#End Region

#End Region

	End Class


	''' <summary>
	''' Wrapper for one customer record, built the same way as LIGNE, with string fields plus two
	''' date fields.
	''' </summary>
	Public NotInheritable Class Customers
        Inherits Minetec.SmartDataset.WrapSmartDataset

#Region "Collection"
        ''' <summary>
        ''' Same lazy mapping as LIGNE.CreateCollection, producing Customers wrappers. A Nothing
        ''' input makes Select throw ArgumentNullException.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Customers)
            Return smartDatasets.Select(Function(smartDataset As ISmartDataset) Customers.CreateInstance(smartDataset))
        End Function

        ''' <summary>
        ''' Index 0 returns this instance without touching Parent. Other indexes wrap the stored
        ''' child in a new Customers.
        ''' </summary>
        Default Public Shadows ReadOnly Property This(ByVal index As Int32) As Customers
            Get
                If index = 0 Then
                    Return Me
                Else
                    ' For example, index 5 reads Parent.Childs("Customers[5]"). A negative index
                    ' is formatted as "Customers[-1]" and passed on as is.
                    Return New Customers(Me.Parent.Childs(String.Format("Customers[{0}]", index)))
                End If
            End Get
        End Property

#End Region

		#Region "Constructors"


		''' <summary>
		''' Passes no dataset to the base; the properties then depend on whatever the base
		''' parameterless constructor provides.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' All wrappers made by CreateInstance, At and the indexer pass through this overload.
		''' </summary>
		Public Sub New(ByVal smartDataset As ISmartDataset)
			MyBase.New(smartDataset)
		End Sub

#End Region

        ''' <summary>
        ''' Kept as a string, so identifiers are stored and compared as text; CStr of a numeric
        ''' field value yields its text form.
        ''' </summary>
        Public Property CustomerId() As String
            Get
                Return CStr(Me.Fields("CustomerId").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("CustomerId").Value = value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return CStr(Me.Fields("Title").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Title").Value = value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return CStr(Me.Fields("FirstName").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("FirstName").Value = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return CStr(Me.Fields("LastName").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("LastName").Value = value
            End Set
        End Property

        Public Property CompanyName() As String
            Get
                Return CStr(Me.Fields("CompanyName").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("CompanyName").Value = value
            End Set
        End Property

        Public Property Address1() As String
            Get
                Return CStr(Me.Fields("Address1").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Address1").Value = value
            End Set
        End Property

        Public Property Address2() As String
            Get
                Return CStr(Me.Fields("Address2").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Address2").Value = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return CStr(Me.Fields("City").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("City").Value = value
            End Set
        End Property

        Public Property PostalCode() As String
            Get
                Return CStr(Me.Fields("PostalCode").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("PostalCode").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Region is an ordinary identifier here, distinct from the #Region directive, so it needs
        ''' no brackets.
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

        Public Property Phone() As String
            Get
                Return CStr(Me.Fields("Phone").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Phone").Value = value
            End Set
        End Property

        Public Property Fax() As String
            Get
                Return CStr(Me.Fields("Fax").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Fax").Value = value
            End Set
        End Property

        Public Property Mobile() As String
            Get
                Return CStr(Me.Fields("Mobile").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Mobile").Value = value
            End Set
        End Property

        Public Property Email() As String
            Get
                Return CStr(Me.Fields("Email").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Email").Value = value
            End Set
        End Property

        Public Property WebSite() As String
            Get
                Return CStr(Me.Fields("WebSite").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("WebSite").Value = value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return CStr(Me.Fields("Notes").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Notes").Value = value
            End Set
        End Property

        ''' <summary>
        ''' CDate parses a string field value with the current culture's date format. A Nothing
        ''' value reads as DateTime.MinValue, and DBNull throws.
        ''' </summary>
        Public Property CreatedDate() As DateTime
            Get
                Return CDate(Me.Fields("CreatedDate").Value)
            End Get
            Set(ByVal value As DateTime)
                Me.Fields("CreatedDate").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Not updated automatically when other setters run; callers must set it themselves.
        ''' </summary>
        Public Property ModifiedDate() As DateTime
            Get
                Return CDate(Me.Fields("ModifiedDate").Value)
            End Get
            Set(ByVal value As DateTime)
                Me.Fields("ModifiedDate").Value = value
            End Set
        End Property

#Region "Functions"


#Region "Collection"
        ''' <summary>
        ''' Factory used as the Select selector in CreateCollection; equivalent to calling the
        ''' constructor directly.
        ''' </summary>
        Public Overloads Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Customers
            Return New Customers(smartDataset)
        End Function

        ''' <summary>
        ''' Index 0 returns this instance itself; any other index builds a new wrapper on each call,
        ''' so results are never reference-equal across calls.
        ''' </summary>
        Public Overloads Function At(ByVal index As Int32) As Customers
            If index = 0 Then
                Return Me
            Else
                ' The key uses the class name "Customers", so renaming the class without changing
                ' this literal would break the lookup.
                Return New Customers(Me.Parent.Childs(String.Format("Customers[{0}]", index)))
            End If
        End Function


#End Region

#End Region

	End Class


	''' <summary>
	''' Wrapper for one user record, following the same pattern as Customers, with its own UserId,
	''' Password, UserTypeId and LevelId fields.
	''' </summary>
	Public NotInheritable Class Users
        Inherits Minetec.SmartDataset.WrapSmartDataset

#Region "Collection"
        ''' <summary>
        ''' Lazy mapping like the other CreateCollection methods. Enumerating the result twice
        ''' creates two separate sets of Users objects.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Users)
            Return smartDatasets.Select(Function(smartDataset As ISmartDataset) Users.CreateInstance(smartDataset))
        End Function

        ''' <summary>
        ''' Index 0 returns this instance without touching Parent. Other indexes wrap the stored
        ''' child in a new Users.
        ''' </summary>
        Default Public Shadows ReadOnly Property This(ByVal index As Int32) As Users
            Get
                If index = 0 Then
                    Return Me
                Else
                    ' For example, index 3 reads Parent.Childs("Users[3]") and wraps whatever that
                    ' returns.
                    Return New Users(Me.Parent.Childs(String.Format("Users[{0}]", index)))
                End If
            End Get
        End Property

#End Region

		#Region "Constructors"


		''' <summary>
		''' Builds a wrapper without a dataset; any Fields access then relies on the base
		''' parameterless constructor.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Every wrapper from CreateInstance, At and the indexer is built here.
		''' </summary>
		Public Sub New(ByVal smartDataset As ISmartDataset)
			MyBase.New(smartDataset)
		End Sub

#End Region

        ''' <summary>
        ''' Text identifier read with CStr, so a numeric field value comes back in its string form.
        ''' </summary>
        Public Property UserId() As String
            Get
                Return CStr(Me.Fields("UserId").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("UserId").Value = value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return CStr(Me.Fields("Title").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Title").Value = value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return CStr(Me.Fields("Password").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Password").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Held as a string, so comparisons are text comparisons: "2" and "02" differ.
        ''' </summary>
        Public Property UserTypeId() As String
            Get
                Return CStr(Me.Fields("UserTypeId").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("UserTypeId").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Same string handling as UserTypeId; no check ties the value to any list of levels here.
        ''' </summary>
        Public Property LevelId() As String
            Get
                Return CStr(Me.Fields("LevelId").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("LevelId").Value = value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return CStr(Me.Fields("FirstName").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("FirstName").Value = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return CStr(Me.Fields("LastName").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("LastName").Value = value
            End Set
        End Property

        Public Property Address1() As String
            Get
                Return CStr(Me.Fields("Address1").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Address1").Value = value
            End Set
        End Property

        Public Property Address2() As String
            Get
                Return CStr(Me.Fields("Address2").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Address2").Value = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return CStr(Me.Fields("City").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("City").Value = value
            End Set
        End Property

        Public Property PostalCode() As String
            Get
                Return CStr(Me.Fields("PostalCode").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("PostalCode").Value = value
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

        Public Property Phone() As String
            Get
                Return CStr(Me.Fields("Phone").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Phone").Value = value
            End Set
        End Property

        Public Property Fax() As String
            Get
                Return CStr(Me.Fields("Fax").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Fax").Value = value
            End Set
        End Property

        Public Property Mobile() As String
            Get
                Return CStr(Me.Fields("Mobile").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Mobile").Value = value
            End Set
        End Property

        Public Property Email() As String
            Get
                Return CStr(Me.Fields("Email").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Email").Value = value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return CStr(Me.Fields("Notes").Value)
            End Get
            Set(ByVal value As String)
                Me.Fields("Notes").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Same CDate conversion as Customers.CreatedDate: culture-based string parsing, and
        ''' DateTime.MinValue for Nothing.
        ''' </summary>
        Public Property CreatedDate() As DateTime
            Get
                Return CDate(Me.Fields("CreatedDate").Value)
            End Get
            Set(ByVal value As DateTime)
                Me.Fields("CreatedDate").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Not set by any other setter in this class; a caller that edits a user must update it
        ''' itself.
        ''' </summary>
        Public Property ModifiedDate() As DateTime
            Get
                Return CDate(Me.Fields("ModifiedDate").Value)
            End Get
            Set(ByVal value As DateTime)
                Me.Fields("ModifiedDate").Value = value
            End Set
        End Property

#Region "Functions"


#Region "Collection"
        ''' <summary>
        ''' Shared factory passed to Select in CreateCollection; it only calls the one-argument
        ''' constructor.
        ''' </summary>
        Public Overloads Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Users
            Return New Users(smartDataset)
        End Function

        ''' <summary>
        ''' Named form of the default indexer, with the same rule: 0 returns Me, and any other index
        ''' looks up a sibling through Parent.
        ''' </summary>
        Public Overloads Function At(ByVal index As Int32) As Users
            If index = 0 Then
                Return Me
            Else
                ' The literal "Users" must match the key format under which the parent stores its
                ' children, such as "Users[1]".
                Return New Users(Me.Parent.Childs(String.Format("Users[{0}]", index)))
            End If
        End Function


#End Region

#End Region

	End Class


End Namespace
