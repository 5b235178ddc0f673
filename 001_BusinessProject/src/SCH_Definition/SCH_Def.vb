' Typed wrappers over a tree of smart datasets that describes a scaffold definition. Each class
' inherits WrapSmartDataset, turns named fields into typed read/write properties and turns named
' children into new wrapper objects. Callers move down the tree through child accessors such as
' Modele or Verin_Depart, and sideways through the default property or At, which look up an
' indexed sibling key such as "Modele[2]" among the parent's children. The rule methods do two
' jobs: EchelleDefinedRule and Echelle_afficheeDefinedRule derive scale values, and KeyChangedRule
' brings dependent choice lists back in line after a model key changes. None of the classes
' declares fields of its own, so every value is read from and written to the underlying dataset.
Option Strict Off
Option Explicit On
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports Minetec.Components
Imports Minetec.Components.Toolkit
Imports Minetec.Components.Ribbon
Imports BusinessProject.SCH_Definition.Helper
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Namespace SCH_Definition
#Region " Fab_def "
#Region " OMI_ECH_"
	''' <summary>
	''' Root wrapper of the definition. It holds the three scale fields, the inference flag and one
	''' accessor for each child section, and its two rule methods derive the scale values through
	''' GC(Of ...).
	''' </summary>
	Public NotInheritable Class Echafaudage
        Inherits WrapSmartDataset

        ''' <summary>
        ''' Select is deferred, so the wrappers are built only when the result is enumerated, and
        ''' each new enumeration builds fresh ones. An empty input gives an empty sequence.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Echafaudage)
            Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
        End Function

        ''' <summary>
        ''' Index 0 returns this wrapper unchanged. Any other index n is turned into the key
        ''' "Echafaudage[n]" and looked up among the parent's children, so 3 finds "Echafaudage[3]".
        ''' A negative n is formatted the same way, for example "Echafaudage[-1]". DirectCast throws
        ''' InvalidCastException if Parent.Childs does not implement ISmartKeyListUse(Of
        ''' ISmartDataset).
        ''' </summary>
        Default Public ReadOnly Property this(ByVal index As Integer) As Echafaudage
            Get
                If index = 0 Then Return Me
                Return New Echafaudage(DirectCast(Parent.Childs, ISmartKeyListUse(Of ISmartDataset)).Item(String.Format("Echafaudage[{0}]", index)))
            End Get
        End Property

		''' <summary>
		''' CreateInstance and every accessor in this file use the dataset constructor, never this
		''' parameterless one.
		''' </summary>
		Public Sub New()
		End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        ''' <summary>
        ''' Each property reads and writes the field whose name is given as a string. That string
        ''' must match the dataset's field name exactly, because renaming the property does not
        ''' rename the field. Option Strict Off lets the stored value be returned as the declared
        ''' type without an explicit conversion.
        ''' </summary>
        Public Property inference As Boolean
            Get
                Return Fields.Item("inference").Value
            End Get
            Set(ByVal value As Boolean)
                Fields.Item("inference").Value = value
            End Set
        End Property
        ''' <summary>
        ''' Echelle_afficheeDefinedRule reads this value and multiplies it by 1000 for display.
        ''' </summary>
        Public Property Echelle As Double
            Get
                Return Fields.Item("Echelle").Value
            End Get
            Set(ByVal value As Double)
                Fields.Item("Echelle").Value = value
            End Set
        End Property
        Public Property Echelle_saisie As Double
            Get
                Return Fields.Item("Echelle_saisie").Value
            End Get
            Set(ByVal value As Double)
                Fields.Item("Echelle_saisie").Value = value
            End Set
        End Property
        Public Property Echelle_affichee As Double
            Get
                Return Fields.Item("Echelle_affichee").Value
            End Get
            Set(ByVal value As Double)
                Fields.Item("Echelle_affichee").Value = value
            End Set
        End Property
        ''' <summary>
        ''' Each child accessor builds a new wrapper around the child found under that name on every
        ''' read. Two reads therefore give two wrapper objects over the same child dataset.
        ''' </summary>
        Public ReadOnly Property Type_Facade_Support As Type_Facade_Support
            Get
                Return New Type_Facade_Support(Childs.Item("Type_Facade_Support"))
            End Get
        End Property
        Public ReadOnly Property Modele As Modele
            Get
                Return New Modele(Childs.Item("Modele"))
            End Get
        End Property
        Public ReadOnly Property Verin_Depart As Verin_Depart
            Get
                Return New Verin_Depart(Childs.Item("Verin_Depart"))
            End Get
        End Property
        Public ReadOnly Property Largeur_Travees As Largeur_Travees
            Get
                Return New Largeur_Travees(Childs.Item("Largeur_Travees"))
            End Get
        End Property
        Public ReadOnly Property Plancher As Plancher
            Get
                Return New Plancher(Childs.Item("Plancher"))
            End Get
        End Property
        Public ReadOnly Property Plinthes As Plinthes
            Get
                Return New Plinthes(Childs.Item("Plinthes"))
            End Get
        End Property
        Public ReadOnly Property Garde_Corps As Garde_Corps
            Get
                Return New Garde_Corps(Childs.Item("Garde_Corps"))
            End Get
        End Property
        Public ReadOnly Property Ancrage As Ancrage
            Get
                Return New Ancrage(Childs.Item("Ancrage"))
            End Get
        End Property
        Public ReadOnly Property Acces_Lisse As Acces_Lisse
            Get
                Return New Acces_Lisse(Childs.Item("Acces_Lisse"))
            End Get
        End Property
        Public ReadOnly Property Acces_Simple As Acces_Simple
            Get
                Return New Acces_Simple(Childs.Item("Acces_Simple"))
            End Get
        End Property
        Public ReadOnly Property Options As Options
            Get
                Return New Options(Childs.Item("Options"))
            End Get
        End Property
        Public ReadOnly Property Donnees_Construction_3D As Donnees_Construction_3D
            Get
                Return New Donnees_Construction_3D(Childs.Item("Donnees_Construction_3D"))
            End Get
        End Property
        Public ReadOnly Property Donnees_Document As Donnees_Document
            Get
                Return New Donnees_Document(Childs.Item("Donnees_Document"))
            End Get
        End Property
        Public ReadOnly Property Structure_Echafaudage As Structure_Echafaudage
            Get
                Return New Structure_Echafaudage(Childs.Item("Structure_Echafaudage"))
            End Get
        End Property

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Echafaudage
            Return New Echafaudage(smartDataset)
        End Function

        ''' <summary>
        ''' Does the same lookup as the default property: 0 returns Me, and any other n finds the
        ''' sibling "Echafaudage[n]".
        ''' </summary>
        Public Function At(index As Integer) As Echafaudage
            If index = 0 Then Return Me
            Return New Echafaudage(DirectCast(Parent.Childs, ISmartKeyListUse(Of ISmartDataset)).Item(String.Format("Echafaudage[{0}]", index)))
        End Function

		''' <summary>
		''' Derives the scale as 100 / (300 × height), rounded to 3 decimals. The height comes from
		''' the first of the three facade flags that is set. Neither argument is used in the
		''' calculation.
		''' </summary>
		Public Function EchelleDefinedRule(root As ISmartDataset, value As Double) As Double
			' The flags are tested in the order Rectangle, Pente, Pignon. If more than one is set,
			' the earliest one decides which height is used.
			If (GC(Of Type_Facade_Support).Rectangle) = True Then
                ' Worked example: Hauteur1 = 10 gives 100 / 3000 = 0.03333…, which rounds to
                ' 0.033. A height of 0 divides a Double by zero, which yields Infinity rather than
                ' an exception.
                Return System.Math.Round(CDbl((100 / (300 * GC(Of Structure_Echafaudage).HAUT1.Hauteur1))), 3)
            Else
                If (GC(Of Type_Facade_Support).Pente) = True Then
                    Return System.Math.Round(CDbl((100 / (300 * GC(Of Structure_Echafaudage).HAUT2.Hauteur2))), 3)
                Else
                    ' If none of the three flags is set, the function ends without a Return and
                    ' yields 0, the default value of Double.
                    If (GC(Of Type_Facade_Support).Pignon) = True Then
                        Return System.Math.Round(CDbl((100 / (300 * GC(Of Structure_Echafaudage).HAUT3.Hauteur3))), 3)
                    Else

                    End If
                End If
            End If
		End Function

		''' <summary>
		''' Worked example: Echelle = 0.033 gives 33, and Echelle = 0.0125 gives 12.5, both rounded
		''' to 2 decimals.
		''' </summary>
		Public Function Echelle_afficheeDefinedRule(root As ISmartDataset, value As Double) As Double
            Return System.Math.Round(CDbl(Echelle * 1000), 2)
		End Function


    End Class
#End Region

#Region " OMI_MODELE_"
	''' <summary>
	''' Wrapper for the chosen model. Its Key is the value whose change triggers KeyChangedRule,
	''' which then checks the dependent lists.
	''' </summary>
	Public NotInheritable Class Modele
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Modele)
            Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
        End Function

        ''' <summary>
        ''' Index 0 is this wrapper. Any other n looks up the sibling "Modele[n]" in the parent's
        ''' children, which must implement ISmartKeyListUse(Of ISmartDataset) or DirectCast throws.
        ''' </summary>
        Default Public ReadOnly Property this(ByVal index As Integer) As Modele
            Get
                If index = 0 Then Return Me
                Return New Modele(DirectCast(Parent.Childs, ISmartKeyListUse(Of ISmartDataset)).Item(String.Format("Modele[{0}]", index)))
            End Get
        End Property

		Public Sub New()
		End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Key As String
            Get
                Return Fields.Item("Key").Value
            End Get
            Set(ByVal value As String)
                Fields.Item("Key").Value = value
            End Set
        End Property
        Public Property Text As String
            Get
                Return Fields.Item("Text").Value
            End Get
            Set(ByVal value As String)
                Fields.Item("Text").Value = value
            End Set
        End Property
        ''' <summary>
        ''' Numeric field of the model. Like the other fields, it is converted implicitly from the
        ''' dataset's stored value.
        ''' </summary>
        Public Property Hauteur As Double
            Get
                Return Fields.Item("Hauteur").Value
            End Get
            Set(ByVal value As Double)
                Fields.Item("Hauteur").Value = value
            End Set
        End Property

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Modele
            Return New Modele(smartDataset)
        End Function

        Public Function At(index As Integer) As Modele
            If index = 0 Then Return Me
            Return New Modele(DirectCast(Parent.Childs, ISmartKeyListUse(Of ISmartDataset)).Item(String.Format("Modele[{0}]", index)))
        End Function

		''' <summary>
		''' A change of model key checks every dependent choice list: bay widths, decks, base jacks,
		''' guardrails, both access types and the consoles of each level. Each block follows the
		''' same rule and must keep it if a list is added.
		''' </summary>
		Public Sub KeyChangedRule(root As ISmartDataset, value As String)
            ' The key is captured before the check. A selection found among the listed keys is
            ' kept, and any other selection is reset to the second listed key.
            Dim strkeyLargeurTravee As String = GP(Of Echafaudage).Largeur_Travees.Key
            ' A list with more than one entry is a real choice, so the current key is only checked
            ' against it. Example: with keys A, B, C, a current key of C is kept, while a current
            ' key of D is replaced.
            If GP(Of Echafaudage).Largeur_Travees.GetSmartKeys.Count > 1 Then
                If Not GP(Of Echafaudage).Largeur_Travees.GetSmartKeys.Any(Function(keytext) strkeyLargeurTravee = keytext.Key) Then
                    ' ElementAt(1) is the second listed key, so with keys A, B, C the replacement
                    ' is B. The first entry is never used as the replacement in this branch.
                    RAZ_SmartDataset(GP(Of Echafaudage).Largeur_Travees, True, GP(Of Echafaudage).Largeur_Travees.GetSmartKeys.ElementAt(1).Key)
                End If
            Else
                ' A list with zero or one entry is always reset and given Nothing as the key, even
                ' when its single entry matches the current key.
                RAZ_SmartDataset(GP(Of Echafaudage).Largeur_Travees, True, Nothing)
            End If

            ' Deck list, handled by the same rule: keep a key that is listed, otherwise reset to
            ' the second key, or reset with Nothing if the list has one entry or none.
            Dim strKeyPlancher As String = GP(Of Echafaudage).Plancher.Key
            If GP(Of Echafaudage).Plancher.GetSmartKeys.Count > 1 Then
                If Not GP(Of Echafaudage).Plancher.GetSmartKeys.Any(Function(keytext) strKeyPlancher = keytext.Key) Then
                    RAZ_SmartDataset(GP(Of Echafaudage).Plancher, True, GP(Of Echafaudage).Plancher.GetSmartKeys.ElementAt(1).Key)
                End If
            Else
                RAZ_SmartDataset(GP(Of Echafaudage).Plancher, True, Nothing)
            End If

            Dim strKeyVerinDepart As String = GP(Of Echafaudage).Verin_Depart.Key
            If GP(Of Echafaudage).Verin_Depart.GetSmartKeys.Count > 1 Then
                If Not GP(Of Echafaudage).Verin_Depart.GetSmartKeys.Any(Function(keytext) strKeyVerinDepart = keytext.Key) Then
                    RAZ_SmartDataset(GP(Of Echafaudage).Verin_Depart, True, GP(Of Echafaudage).Verin_Depart.GetSmartKeys.ElementAt(1).Key)
                End If
            Else
                RAZ_SmartDataset(GP(Of Echafaudage).Verin_Depart, True, Nothing)
            End If

            Dim strKeyVerinDepart2 As String = GP(Of Echafaudage).Verin_Depart.Key
            If GP(Of Echafaudage).Verin_Depart.GetSmartKeys.Count > 1 Then
                If Not GP(Of Echafaudage).Verin_Depart.GetSmartKeys.Any(Function(keytext) strKeyVerinDepart2 = keytext.Key) Then
                    RAZ_SmartDataset(GP(Of Echafaudage).Verin_Depart, True, GP(Of Echafaudage).Verin_Depart.GetSmartKeys.ElementAt(1).Key)
                End If
            Else
                RAZ_SmartDataset(GP(Of Echafaudage).Verin_Depart, True, Nothing)
            End If

            ' Guardrail list, handled by the same keep-or-reset rule as the lists above.
            Dim strKeyGardeCorps As String = GP(Of Echafaudage).Garde_Corps.Key
            If GP(Of Echafaudage).Garde_Corps.GetSmartKeys.Count > 1 Then
                If Not GP(Of Echafaudage).Garde_Corps.GetSmartKeys.Any(Function(keytext) strKeyGardeCorps = keytext.Key) Then
                    RAZ_SmartDataset(GP(Of Echafaudage).Garde_Corps, True, GP(Of Echafaudage).Garde_Corps.GetSmartKeys.ElementAt(1).Key)
                End If
            Else
                RAZ_SmartDataset(GP(Of Echafaudage).Garde_Corps, True, Nothing)
            End If

            ' Both access lists follow the same rule. Each keeps its own captured key, so
            ' resetting one list does not change what the other is compared against.
            Dim strKeyAccesLisse As String = GP(Of Echafaudage).Acces_Lisse.Key
            If GP(Of Echafaudage).Acces_Lisse.GetSmartKeys.Count > 1 Then
                If Not GP(Of Echafaudage).Acces_Lisse.GetSmartKeys.Any(Function(keytext) strKeyAccesLisse = keytext.Key) Then
                    RAZ_SmartDataset(GP(Of Echafaudage).Acces_Lisse, True, GP(Of Echafaudage).Acces_Lisse.GetSmartKeys.ElementAt(1).Key)
                End If
            Else
                RAZ_SmartDataset(GP(Of Echafaudage).Acces_Lisse, True, Nothing)
            End If

            Dim strKeyAccesSimple As String = GP(Of Echafaudage).Acces_Simple.Key
            If GP(Of Echafaudage).Acces_Simple.GetSmartKeys.Count > 1 Then
                If Not GP(Of Echafaudage).Acces_Simple.GetSmartKeys.Any(Function(keytext) strKeyAccesSimple = keytext.Key) Then
                    RAZ_SmartDataset(GP(Of Echafaudage).Acces_Simple, True, GP(Of Echafaudage).Acces_Simple.GetSmartKeys.ElementAt(1).Key)
                End If
            Else
                RAZ_SmartDataset(GP(Of Echafaudage).Acces_Simple, True, Nothing)
            End If

            'reset des consoles
            Dim strKeyConsoles As String
            ' Walks every level of every bay and applies the same rule to each level's CONSOLES
            ' list. Every level is handled on its own, so a reset on one level leaves the consoles
            ' on other levels untouched.
            For Each tv In GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.GetChilds(Of TRAVEE)
                For Each nv In tv.NIVEAUX.GetChilds(Of NIVEAU)
                    ' The key is reassigned on each pass, and Any runs immediately, so the lambda
                    ' always compares against the key of the level being checked.
                    strKeyConsoles = nv.CONSOLES.Key
                    If nv.CONSOLES.GetSmartKeys.Count > 1 Then
                        If Not nv.CONSOLES.GetSmartKeys.Any(Function(keytext) strKeyConsoles = keytext.Key) Then
                            RAZ_SmartDataset(nv.CONSOLES, True, nv.CONSOLES.GetSmartKeys.ElementAt(1).Key)
                        End If
                    Else
                        RAZ_SmartDataset(nv.CONSOLES, True, Nothing)
                    End If
                Next
            Next

		End Sub


    End Class
#End Region

#Region " OMI_Largeur_Travees_"
	''' <summary>
	''' Wrapper for the bay-width choice. Its Text is held as an Integer, so the stored value must
	''' convert to a whole number when it is read.
	''' </summary>
	Public NotInheritable Class Largeur_Travees
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Largeur_Travees)
            Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
        End Function

        ''' <summary>
        ''' Index 0 is this wrapper. Any other n looks up "Largeur_Travees[n]" among the parent's
        ''' children through the same cast as the other wrappers.
        ''' </summary>
        Default Public ReadOnly Property this(ByVal index As Integer) As Largeur_Travees
            Get
                If index = 0 Then Return Me
                Return New Largeur_Travees(DirectCast(Parent.Childs, ISmartKeyListUse(Of ISmartDataset)).Item(String.Format("Largeur_Travees[{0}]", index)))
            End Get
        End Property

		Public Sub New()
		End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Key As String
            Get
                Return Fields.Item("Key").Value
            End Get
            Set(ByVal value As String)
                Fields.Item("Key").Value = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike Modele.Text, this Text is typed as Integer. A stored value that cannot be
        ''' converted to a whole number fails when the property is read or written.
        ''' </summary>
        Public Property Text As Integer
            Get
                Return Fields.Item("Text").Value
            End Get
            Set(ByVal value As Integer)
                Fields.Item("Text").Value = value
            End Set
        End Property

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Largeur_Travees
            Return New Largeur_Travees(smartDataset)
        End Function

        Public Function At(index As Integer) As Largeur_Travees
            If index = 0 Then Return Me
            Return New Largeur_Travees(DirectCast(Parent.Childs, ISmartKeyListUse(Of ISmartDataset)).Item(String.Format("Largeur_Travees[{0}]", index)))
        End Function


    End Class
#End Region

#Region " OMI_Verin_Depart_"
	''' <summary>
	''' Wrapper for the base-jack choice. It carries integer offsets along X, Y and Z and has one
	''' child, Hauteur_Premier_Plancher. Both KeyChangedRule and Echafaudage.Verin_Depart reach it
	''' by name.
	''' </summary>
	Public NotInheritable Class Verin_Depart
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Verin_Depart)
            Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
        End Function

        ''' <summary>
        ''' Index 0 is this wrapper. Any other n is resolved to the sibling "Verin_Depart[n]" in the
        ''' parent's children.
        ''' </summary>
        Default Public ReadOnly Property this(ByVal index As Integer) As Verin_Depart
            Get
                If index = 0 Then Return Me
                Return New Verin_Depart(DirectCast(Parent.Childs, ISmartKeyListUse(Of ISmartDataset)).Item(String.Format("Verin_Depart[{0}]", index)))
            End Get
        End Property

		Public Sub New()
		End Sub
        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Key As String
            Get
                Return Fields.Item("Key").Value
            End Get
            Set(ByVal value As String)
                Fields.Item("Key").Value = value
            End Set
        End Property
        Public Property Text As String
            Get
                Return Fields.Item("Text").Value
            End Get
            Set(ByVal value As String)
                Fields.Item("Text").Value = value
            End Set
        End Property
        Public Property Largeur As Integer
            Get
                Return Fields.Item("Largeur").Value
            End Get
            Set(ByVal value As Integer)
                Fields.Item("Largeur").Value = value
            End Set
        End Property
        ''' <summary>
        ''' The three offset fields are stored and returned as Integer. As with the other fields,
        ''' conversion from the stored value is implicit.
        ''' </summary>
        Public Property DecalageY As Integer
            Get
                Return Fields.Item("DecalageY").Value
            End Get
            Set(ByVal value As Integer)
                Fields.Item("DecalageY").Value = value
            End Set
        End Property
        Public Property DecalageX As Integer
            Get
                Return Fields.Item("DecalageX").Value
            End Get
            Set(ByVal value As Integer)
                Fields.Item("DecalageX").Value = value
            End Set
        End Property
        Public Property DecalageZ_GC As Integer
            Get
                Return Fields.Item("DecalageZ_GC").Value
            End Get
            Set(ByVal value As Integer)
                Fields.Item("DecalageZ_GC").Value = value
            End Set
        End Property
        ''' <summary>
        ''' Each read builds a new wrapper around the child stored under "Hauteur_Premier_Plancher".
        ''' </summary>
        Public ReadOnly Property Hauteur_Premier_Plancher As Hauteur_Premier_Plancher
            Get
                Return New Hauteur_Premier_Plancher(Childs.Item("Hauteur_Premier_Plancher"))
            End Get
        End Property

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Verin_Depart
            Return New Verin_Depart(smartDataset)
        End Function

        ''' <summary>
        ''' Same lookup as the default property: 0 returns Me, and any other n finds the sibling
        ''' "Verin_Depart[n]".
        ''' </summary>
        Public Function At(index As Integer) As Verin_Depart
            If index = 0 Then Return Me
            Return New Verin_Depart(DirectCast(Parent.Childs, ISmartKeyListUse(Of ISmartDataset)).Item(String.Format("Verin_Depart[{0}]", index)))
        End Function


    End Class
#End Region

#End Region

End Namespace
