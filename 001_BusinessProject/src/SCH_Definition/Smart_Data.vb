' Typed wrappers over smart dataset nodes, one class per node kind, each exposing named fields as
' properties that read and write Fields(name).Value. Every class repeats one pattern:
' CreateCollection and CreateInstance wrap raw ISmartDataset nodes, and the default indexer and At
' reach sibling entries that the parent stores under keys of the form Name[n]. The DefinedRule
' functions compute values from other datasets. Sizes and surface come from the parent
' Echafaudage's support type flags and Structure_Echafaudage dimensions, offset keys come from
' GetSmartKeys, and one flag comes from the Options dataset. The classes declare no fields of
' their own, so two wrappers over the same node see the same values.
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace SCH_Definition

''' <summary>
''' Wrapper for an Acces_Lisse node with Key, Text and AfficheListe fields, plus a rule that takes
''' AfficheListe from the Options dataset.
''' </summary>
Public NotInheritable Class Acces_Lisse
	Inherits Minetec.SmartDataset.WrapSmartDataset
		
	''' <summary>
	''' Select is deferred, so no wrapper exists until the result is enumerated. Each new
	''' enumeration builds fresh wrappers, one per input node, in input order.
	''' </summary>
	Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Acces_Lisse)
		Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
	End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Acces_Lisse
        Get
            ' For any other index n, the sibling key is built by concatenation, so index 3 looks
            ' up "Acces_Lisse[3]" in the parent's Childs. Index 0 never touches Parent, which
            ' means this node stands for the first entry.
            If index = 0 Then
                Return Me
            End If
            ' Like At, this wraps the stored child in a new Acces_Lisse.
            Return New Acces_Lisse(Parent.Childs.Item("Acces_Lisse["+index.ToString()+"]"))
        End Get
    End Property

	''' <summary>
	''' No dataset is passed on here, so field access depends on whatever the base parameterless
	''' constructor sets up.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub

				
	'''<summary>
	'''Key du choix (valeur des cl4s de l'Enum_Acces_Lisse)
	'''</summary>
	Public Property Key() As String
		Get
			' Fields are addressed by string name, so "Key" must match the stored field name
			' exactly. The getter returns Value as a String through implicit conversion.
			Return Fields("Key").Value
		End Get
		Set
			Fields("Key").Value = value
		End Set
	End Property
	'''<summary>
	'''Texte du choix
	'''</summary>
	Public Property Text() As String
		Get
			Return Fields("Text").Value
		End Get
		Set
			Fields("Text").Value = value
		End Set
	End Property
	'''<summary>
	'''Afficher dans la liste
	'''</summary>
	Public Property AfficheListe() As Boolean
		Get
			' The stored value is converted to Boolean on return. A value that cannot convert
			' throws at read time, not when it is written.
			Return Fields("AfficheListe").Value
		End Get
		Set
			Fields("AfficheListe").Value = value
		End Set
	End Property

	''' <summary>
	''' Shadows hides any base member of this name. A call made through a reference typed as the
	''' base class does not reach this version and does not yield an Acces_Lisse.
	''' </summary>
	Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Acces_Lisse
		Return New Acces_Lisse(smartDataset)
	End Function

	''' <summary>
	''' Same lookup as the default indexer. Both exist, so callers can use either obj(n) or
	''' obj.At(n) and get identical results.
	''' </summary>
	Public Shadows Function At(ByVal index As Integer) As Acces_Lisse
		If index = 0 Then
			Return Me
		End If
		Return New Acces_Lisse(Parent.Childs.Item("Acces_Lisse["+index.ToString()+"]"))
	End Function

	''' <summary>
	''' Both root and value are ignored. The result is read from the Options dataset through
	''' GetDataset, not from a parent, so it does not depend on where this node sits in the tree.
	''' </summary>
	Public Function AfficheListeDefinedRule(ByVal root As ISmartDataset, ByVal value As Boolean) As Boolean
    	Return GetDataset(Of Options).Lisse_acces
    End Function

    
End Class

''' <summary>
''' Wrapper for a SURFACE node holding an estimated Surface value. It also gives access to its
''' ANCRAGES child and computes Surface from the parent Echafaudage's dimensions.
''' </summary>
Public NotInheritable Class SURFACE
	Inherits Minetec.SmartDataset.WrapSmartDataset
		
	Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of SURFACE)
		Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
	End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As SURFACE
        Get
            If index = 0 Then
                Return Me
            End If
            ' Same rule as the Acces_Lisse indexer: the child is wrapped in a new SURFACE.
            Return New SURFACE(Parent.Childs.Item("SURFACE["+index.ToString()+"]"))
        End Get
    End Property

	Public Sub New()
	End Sub

	Public Sub New(ByVal smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub

				
	'''<summary>
	'''Surface estimée
	'''</summary>
	Public Property Surface() As Double
		Get
			' The stored value is converted to Double on return, so the field must hold something
			' numeric.
			Return Fields("Surface").Value
		End Get
		Set
			Fields("Surface").Value = value
		End Set
	End Property


    Public ReadOnly Property [ANCRAGES]() As [ANCRAGES]
        Get
	        ' Unlike At, which looks among the parent's children, this looks in this node's own
	        ' Childs under the fixed key "ANCRAGES". A new wrapper is built on every access.
	        Return New [ANCRAGES](Me.Childs.Item("ANCRAGES"))
        End Get
    End Property


	Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As SURFACE
		Return New SURFACE(smartDataset)
	End Function

	Public Shadows Function At(ByVal index As Integer) As SURFACE
		If index = 0 Then
			Return Me
		End If
		Return New SURFACE(Parent.Childs.Item("SURFACE["+index.ToString()+"]"))
	End Function

	Public Function SurfaceDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
		' Select Case True runs the first Case whose flag is True, so if more than one support
		' type flag is set, the earlier one (Rectangle, then Pente, then Pignon) decides the
		' formula.
		Select Case True
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Rectangle
				' Rectangle case: plain height times length, for example HAUT1.Hauteur1 = 2 and
				' LONG1.Longueur1 = 10 give 20.
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1 * GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Pente
				' Pente case: the rectangle plus a triangle over LONG1 whose height is the
				' difference between Hauteur2 and Hauteur1. With Hauteur1 = 2, Hauteur2 = 4 and
				' Longueur1 = 10, this gives 2*10 + (4-2)*(10/2) = 30.
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1 * GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 + (GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT2.Hauteur2 - GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1) * (GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 / 2)
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Pignon
				' Pignon case: two rectangles of height Hauteur1 over Longueur1 and Longueur2,
				' each topped by a triangle rising to Hauteur3. With Hauteur1 = 2, Hauteur3 = 5,
				' Longueur1 = 10 and Longueur2 = 6, this gives 20 + 15 + 12 + 9 = 56.
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1 * GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 + (GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT3.Hauteur3 - GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1) * (GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 / 2) +  GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1 * GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG2.Longueur2 + (GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT3.Hauteur3 - GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1) * (GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG2.Longueur2 / 2)
			' When no flag is True, nothing is returned explicitly and the function yields 0, the
			' default for Double. The incoming value is not used as a fallback.
			Case Else
		End Select
		        
    End Function

    
End Class

''' <summary>
''' Wrapper for a Donnees_Document node holding Hauteur, Longueur, Largeur and Gamme. It has rules
''' that copy or combine these from the parent Echafaudage.
''' </summary>
Public NotInheritable Class Donnees_Document
	Inherits Minetec.SmartDataset.WrapSmartDataset
		
	Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Donnees_Document)
		Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
	End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Donnees_Document
        Get
            If index = 0 Then
                Return Me
            End If
            ' Index 0 returns this node. Other indexes wrap the sibling "Donnees_Document[n]".
            Return New Donnees_Document(Parent.Childs.Item("Donnees_Document["+index.ToString()+"]"))
        End Get
    End Property

	Public Sub New()
	End Sub

	Public Sub New(ByVal smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub

				
	'''<summary>
	'''Hauteur dans l'encombrement du produit
	'''</summary>
	Public Property Hauteur() As Double
		Get
			Return Fields("Hauteur").Value
		End Get
		Set
			Fields("Hauteur").Value = value
		End Set
	End Property
	'''<summary>
	'''Longueur dans l'encombrement du produit
	'''</summary>
	Public Property Longueur() As Double
		Get
			Return Fields("Longueur").Value
		End Get
		Set
			Fields("Longueur").Value = value
		End Set
	End Property
	'''<summary>
	'''Largeur dans l'encombrement du produit
	'''</summary>
	Public Property Largeur() As Double
		Get
			Return Fields("Largeur").Value
		End Get
		Set
			Fields("Largeur").Value = value
		End Set
	End Property
	'''<summary>
	'''Gamme du produit
	'''</summary>
	Public Property Gamme() As String
		Get
			Return Fields("Gamme").Value
		End Get
		Set
			Fields("Gamme").Value = value
		End Set
	End Property


	Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Donnees_Document
		Return New Donnees_Document(smartDataset)
	End Function

	Public Shadows Function At(ByVal index As Integer) As Donnees_Document
		If index = 0 Then
			Return Me
		End If
		Return New Donnees_Document(Parent.Childs.Item("Donnees_Document["+index.ToString()+"]"))
	End Function

	''' <summary>
	''' Picks which height field to report from the support type flags, using the same
	''' first-True-wins order as the surface rule. If no flag is set, it returns 0.
	''' </summary>
	Public Function HauteurDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
		Select Case True
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Rectangle
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Pente
				' Pente reports Hauteur2 rather than Hauteur1, matching the higher side used in
				' the Pente surface formula.
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT2.Hauteur2
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Pignon
				' Pignon reports Hauteur3, the peak height used in the Pignon surface formula.
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.HAUT3.Hauteur3
			Case Else
		End Select
    End Function

	''' <summary>
	''' Length follows the same flag order. When no flag matches, the function again falls through
	''' and returns 0.
	''' </summary>
	Public Function LongueurDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
		Select Case True
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Rectangle
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Pente
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG2.Longueur2
			Case GetParentDataset(Of Echafaudage).Type_Facade_Support.Pignon
				' Pignon spans both lengths, so Longueur1 = 10 and Longueur2 = 6 give 16.
				Return GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 + GetParentDataset(Of Echafaudage).Structure_Echafaudage.LONG2.Longueur2
			Case Else
		End Select
    End Function

	Public Function LargeurDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    	' Largeur is taken from the Text of the parent's Largeur_Travees and returned as a Double,
    	' so that text must convert to a number.
    	Return GetParentDataset(Of Echafaudage).Largeur_Travees.Text
    End Function

	Public Function GammeDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
    	' Gamme is copied from the Text of the parent's Modele. The incoming value is ignored.
    	Return GetParentDataset(Of Echafaudage).Modele.Text
    End Function

    
End Class

''' <summary>
''' Wrapper for a Gestion_Decalage node that stores one offset: a Key plus integer X, Y and Z
''' components. Its Key comes from the node's smart keys.
''' </summary>
Public NotInheritable Class Gestion_Decalage
	Inherits Minetec.SmartDataset.WrapSmartDataset
		
	Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Gestion_Decalage)
		Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
	End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Gestion_Decalage
        Get
            If index = 0 Then
                Return Me
            End If
            ' Index 0 returns this node. Other indexes wrap the sibling "Gestion_Decalage[n]".
            Return New Gestion_Decalage(Parent.Childs.Item("Gestion_Decalage["+index.ToString()+"]"))
        End Get
    End Property

	Public Sub New()
	End Sub

	Public Sub New(ByVal smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub

				
	'''<summary>
	'''Clé de stockage du décalage
	'''</summary>
	Public Property Key() As String
		Get
			Return Fields("Key").Value
		End Get
		Set
			Fields("Key").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon X
	'''</summary>
	Public Property DecalageX() As Integer
		Get
			' The stored value is converted to Integer on return. A fractional value is rounded by
			' the conversion rather than rejected.
			Return Fields("DecalageX").Value
		End Get
		Set
			Fields("DecalageX").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon Y
	'''</summary>
	Public Property DecalageY() As Integer
		Get
			Return Fields("DecalageY").Value
		End Get
		Set
			Fields("DecalageY").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon Z
	'''</summary>
	Public Property DecalageZ() As Integer
		Get
			Return Fields("DecalageZ").Value
		End Get
		Set
			Fields("DecalageZ").Value = value
		End Set
	End Property


	Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Gestion_Decalage
		Return New Gestion_Decalage(smartDataset)
	End Function

	Public Shadows Function At(ByVal index As Integer) As Gestion_Decalage
		If index = 0 Then
			Return Me
		End If
		Return New Gestion_Decalage(Parent.Childs.Item("Gestion_Decalage["+index.ToString()+"]"))
	End Function

	Public Function KeyDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
    	' ElementAt(1) is zero-based, so this returns the second smart key. For keys a, b and c it
    	' returns b. With zero or one key there is no second element, so the empty string is
    	' returned instead of throwing.
    	If GetSmartKeys().Count > 1 Then
    		Return GetSmartKeys().ElementAt(1).Key
    	Else
    		Return ""
    	End If
    End Function

    
End Class

''' <summary>
''' Same fields and Key rule as Gestion_Decalage, but its siblings are looked up under the
''' "Gestion_Decalages_GCG[n]" prefix, so entries of the two kinds never mix.
''' </summary>
Public NotInheritable Class Gestion_Decalages_GCG
	Inherits Minetec.SmartDataset.WrapSmartDataset
		
	Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Gestion_Decalages_GCG)
		Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
	End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Gestion_Decalages_GCG
        Get
            If index = 0 Then
                Return Me
            End If
            ' Index 0 returns this node. Index n wraps the parent's child
            ' "Gestion_Decalages_GCG[n]".
            Return New Gestion_Decalages_GCG(Parent.Childs.Item("Gestion_Decalages_GCG["+index.ToString()+"]"))
        End Get
    End Property

	Public Sub New()
	End Sub

	Public Sub New(ByVal smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub

				
	'''<summary>
	'''Clé de stockage du décalage
	'''</summary>
	Public Property Key() As String
		Get
			Return Fields("Key").Value
		End Get
		Set
			Fields("Key").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon X
	'''</summary>
	Public Property DecalageX() As Integer
		Get
			Return Fields("DecalageX").Value
		End Get
		Set
			Fields("DecalageX").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon Y
	'''</summary>
	Public Property DecalageY() As Integer
		Get
			Return Fields("DecalageY").Value
		End Get
		Set
			Fields("DecalageY").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon Z
	'''</summary>
	Public Property DecalageZ() As Integer
		Get
			Return Fields("DecalageZ").Value
		End Get
		Set
			Fields("DecalageZ").Value = value
		End Set
	End Property


	Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Gestion_Decalages_GCG
		Return New Gestion_Decalages_GCG(smartDataset)
	End Function

	Public Shadows Function At(ByVal index As Integer) As Gestion_Decalages_GCG
		If index = 0 Then
			Return Me
		End If
		Return New Gestion_Decalages_GCG(Parent.Childs.Item("Gestion_Decalages_GCG["+index.ToString()+"]"))
	End Function

	Public Function KeyDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
    	' Returns the second smart key when there are at least two, and the empty string
    	' otherwise, as in Gestion_Decalage.
    	If GetSmartKeys().Count > 1 Then
    		Return GetSmartKeys().ElementAt(1).Key
    	Else
    		Return ""
    	End If
    End Function

    
End Class

''' <summary>
''' Same shape as Gestion_Decalages_GCG, with siblings under the "Gestion_Decalages_GCD[n]" prefix.
''' </summary>
Public NotInheritable Class Gestion_Decalages_GCD
	Inherits Minetec.SmartDataset.WrapSmartDataset
		
	Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Gestion_Decalages_GCD)
		Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
	End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Gestion_Decalages_GCD
        Get
            If index = 0 Then
                Return Me
            End If
            ' Index 0 returns this node. Index n wraps the parent's child
            ' "Gestion_Decalages_GCD[n]".
            Return New Gestion_Decalages_GCD(Parent.Childs.Item("Gestion_Decalages_GCD["+index.ToString()+"]"))
        End Get
    End Property

	Public Sub New()
	End Sub

	Public Sub New(ByVal smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub

				
	'''<summary>
	'''Clé de stockage du décalage
	'''</summary>
	Public Property Key() As String
		Get
			Return Fields("Key").Value
		End Get
		Set
			Fields("Key").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon X
	'''</summary>
	Public Property DecalageX() As Integer
		Get
			Return Fields("DecalageX").Value
		End Get
		Set
			Fields("DecalageX").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon Y
	'''</summary>
	Public Property DecalageY() As Integer
		Get
			Return Fields("DecalageY").Value
		End Get
		Set
			Fields("DecalageY").Value = value
		End Set
	End Property
	'''<summary>
	'''Valeur du décalage selon Z
	'''</summary>
	Public Property DecalageZ() As Integer
		Get
			Return Fields("DecalageZ").Value
		End Get
		Set
			Fields("DecalageZ").Value = value
		End Set
	End Property


	Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Gestion_Decalages_GCD
		Return New Gestion_Decalages_GCD(smartDataset)
	End Function

	Public Shadows Function At(ByVal index As Integer) As Gestion_Decalages_GCD
		If index = 0 Then
			Return Me
		End If
		Return New Gestion_Decalages_GCD(Parent.Childs.Item("Gestion_Decalages_GCD["+index.ToString()+"]"))
	End Function

	Public Function KeyDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
    	' Returns the second smart key when there are at least two, and the empty string
    	' otherwise.
    	If GetSmartKeys().Count > 1 Then
    		Return GetSmartKeys().ElementAt(1).Key
    	Else
    		Return ""
    	End If
    End Function

    
End Class

''' <summary>
''' Wrapper for a Protections_Interieures node with Key, Text, ShortText and Value fields. It has no
''' rule functions, so every field is read and written directly.
''' </summary>
Public NotInheritable Class Protections_Interieures
	Inherits Minetec.SmartDataset.WrapSmartDataset
		
	Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Protections_Interieures)
		Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
	End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Protections_Interieures
        Get
            If index = 0 Then
                Return Me
            End If
            ' Index 0 returns this node. Other indexes wrap the sibling
            ' "Protections_Interieures[n]".
            Return New Protections_Interieures(Parent.Childs.Item("Protections_Interieures["+index.ToString()+"]"))
        End Get
    End Property

	Public Sub New()
	End Sub

	Public Sub New(ByVal smartDataset As ISmartDataset)
		MyBase.New(smartDataset)
	End Sub

				
	'''<summary>
	'''Key du choix (valeur)
	'''</summary>
	Public Property Key() As String
		Get
			Return Fields("Key").Value
		End Get
		Set
			Fields("Key").Value = value
		End Set
	End Property
	'''<summary>
	'''Texte du choix
	'''</summary>
	Public Property Text() As String
		Get
			Return Fields("Text").Value
		End Get
		Set
			Fields("Text").Value = value
		End Set
	End Property
	'''<summary>
	'''Texte court du choix
	'''</summary>
	Public Property ShortText() As String
		Get
			Return Fields("ShortText").Value
		End Get
		Set
			Fields("ShortText").Value = value
		End Set
	End Property
	'''<summary>
	'''Affectation du choix ou valeur pour DD
	'''</summary>
	Public Property Value() As String
		Get
			Return Fields("Value").Value
		End Get
		Set
			' Here, value is the setter's implicit parameter, not the Value property, because the
			' parameter shadows the property name inside the setter. The write therefore stores
			' the assigned string.
			Fields("Value").Value = value
		End Set
	End Property


	Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Protections_Interieures
		Return New Protections_Interieures(smartDataset)
	End Function

	Public Shadows Function At(ByVal index As Integer) As Protections_Interieures
		If index = 0 Then
			Return Me
		End If
		' Same sibling lookup as the indexer, using the "Protections_Interieures[n]" key in the
		' parent's Childs.
		Return New Protections_Interieures(Parent.Childs.Item("Protections_Interieures["+index.ToString()+"]"))
	End Function

    
End Class

End Namespace
