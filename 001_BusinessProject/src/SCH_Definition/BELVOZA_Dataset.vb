' Wraps a hierarchical dataset for a scaffold configuration in typed classes: facade support type,
' the bay collection (TRAVEES) with its bays (TRAVEE), and the level collection (NIVEAUX). Each
' property reads or writes a named field, and each nested property wraps a named child dataset.
' The …DefinedRule functions compute a field's value from sibling fields and from values reached
' through GP(Of …). The …ChangedRule subs push a new value onto other fields or child counts.
' Control flows from the facade dimensions to Nb_Travees and Nb_Niveaux, which resize their child
' lists; each bay then derives its number, access flag and length from its position.
Imports System.Collections.Generic
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Core

Namespace SCH_Definition


    ''' <summary>
    ''' Typed view over a dataset holding three Boolean facade-shape flags and a designation. The
    ''' bay and level counts test these flags in the order Rectangle, Pente, Pignon, so the first
    ''' true flag wins.
    ''' </summary>
    Public NotInheritable Class Type_Facade_Support
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Type_Facade_Support)
            Return smartDatasets.Select(Function(smartDataset) Type_Facade_Support.CreateInstance(smartDataset))
        End Function
        ''' <summary>
        ''' Index 0 is this instance itself; any other index looks up a sibling under the parent by
        ''' the name "Type_Facade_Support[n]". For example, index 2 reads
        ''' Parent.Childs("Type_Facade_Support[2]"). This means indexing only works on an instance
        ''' that has a parent with such named children.
        ''' </summary>
        Default Public Shadows ReadOnly Property this(index As Integer) As Type_Facade_Support
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New Type_Facade_Support(Me.Parent.Childs(String.Format("Type_Facade_Support[{0}]", index)))
                End If
            End Get
        End Property
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Field access through Fields and Childs goes to the wrapped dataset passed here; the
        ''' parameterless constructor wraps nothing.
        ''' </summary>
        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Rectangle() As Boolean
            Get
                Return Me.Fields("Rectangle").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("Rectangle").Value = value
            End Set
        End Property

        Public Property Pente() As Boolean
            Get
                Return Me.Fields("Pente").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("Pente").Value = value
            End Set
        End Property

        Public Property Pignon() As Boolean
            Get
                Return Me.Fields("Pignon").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("Pignon").Value = value
            End Set
        End Property

        Public Property Designation() As String
            Get
                Return Me.Fields("Designation").Value
            End Get
            Set(ByVal value As String)
                Me.Fields("Designation").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base factory so that CreateCollection and callers get the typed wrapper
        ''' instead of the base type.
        ''' </summary>
        Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Type_Facade_Support
            Return New Type_Facade_Support(smartDataset)
        End Function

        ''' <summary>
        ''' Same lookup as the default indexer, available as a named method.
        ''' </summary>
        Public Shadows Function At(ByVal index As Integer) As Type_Facade_Support
            If index = 0 Then
                Return Me
            Else
                Return New Type_Facade_Support(Me.Parent.Childs(String.Format("Type_Facade_Support[{0}]", index)))
            End If
        End Function
    End Class

    ''' <summary>
    ''' One bay of the scaffold. Its number, access flag, length, count and deletability are derived
    ''' from its position and from the bay total held by TRAVEES. Its levels are in the NIVEAUX
    ''' child.
    ''' </summary>
    Public NotInheritable Class TRAVEE
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of TRAVEE)
            Return smartDatasets.Select(Function(smartDataset) TRAVEE.CreateInstance(smartDataset))
        End Function
        Default Public Shadows ReadOnly Property this(index As Integer) As TRAVEE
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New TRAVEE(Me.Parent.Childs(String.Format("TRAVEE[{0}]", index)))
                End If
            End Get
        End Property
        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Numero_Travee() As Integer
            Get
                Return Me.Fields("Numero_Travee").Value
            End Get
            Set(ByVal value As Integer)
                Me.Fields("Numero_Travee").Value = value
            End Set
        End Property

        Public Property Longueur() As String
            Get
                Return Me.Fields("Longueur").Value
            End Get
            Set(ByVal value As String)
                Me.Fields("Longueur").Value = value
            End Set
        End Property

        Public Property Diagonale_Contreventement() As Boolean
            Get
                Return Me.Fields("Diagonale_Contreventement").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("Diagonale_Contreventement").Value = value
            End Set
        End Property

        Public Property Diagonale_Contreventement_Affiche() As Boolean
            Get
                Return Me.Fields("Diagonale_Contreventement_Affiche").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("Diagonale_Contreventement_Affiche").Value = value
            End Set
        End Property

        Public Property Protection_Bas_Versant_Affiche() As Boolean
            Get
                Return Me.Fields("Protection_Bas_Versant_Affiche").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("Protection_Bas_Versant_Affiche").Value = value
            End Set
        End Property

        Public Property Travee_Acces() As Boolean
            Get
                Return Me.Fields("Travee_Acces").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("Travee_Acces").Value = value
            End Set
        End Property

        Public Property Comptage() As Integer
            Get
                Return Me.Fields("Comptage").Value
            End Get
            Set(ByVal value As Integer)
                Me.Fields("Comptage").Value = value
            End Set
        End Property

        Public Property TraveeSuppressible() As Boolean
            Get
                Return Me.Fields("TraveeSuppressible").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("TraveeSuppressible").Value = value
            End Set
        End Property

        Public Property LongueurModifiable() As Boolean
            Get
                Return Me.Fields("LongueurModifiable").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("LongueurModifiable").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Each read builds a new wrapper over the "NIVEAUX" child, so nothing is cached between
        ''' calls.
        ''' </summary>
        Public ReadOnly Property NIVEAUX() As NIVEAUX
            Get
                Return New NIVEAUX(Me.Childs("NIVEAUX"))
            End Get
        End Property

        Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As TRAVEE
            Return New TRAVEE(smartDataset)
        End Function

        Public Shadows Function At(ByVal index As Integer) As TRAVEE
            If index = 0 Then
                Return Me
            Else
                Return New TRAVEE(Me.Parent.Childs(String.Format("TRAVEE[{0}]", index)))
            End If
        End Function
		
		''' <summary>
		''' The condition holds whichever value inference has, so the result is GetIndex+1. Bays are
		''' numbered from 1, for example GetIndex 0 gives bay 1. Travee_AccesDefinedRule and
		''' TraveeSuppressibleDefinedRule compare against this number.
		''' </summary>
		Public Function Numero_TraveeDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer) As Integer
			If GP(Of Echafaudage).inference Or Not GP(Of Echafaudage).inference Then
				Return GetIndex+1
			Else
				Return 1
			End If
		End Function
		
		
		''' <summary>
		''' Keeps a non-empty length as given. An empty length is filled with the "Key" of the first
		''' data-link row for the Longueur field. With no data-link rows at all, the length is
		''' cleared to an empty string, even if one was already set.
		''' </summary>
		Public Function LongueurDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As String) As String
			Dim matches = Item("Longueur").GetDataLinkRows()
			If matches.Any Then
				If value = "" Then
					value = matches.First()("Key").Value
				End If
			Else
				value = ""
			End If
			Return value
		End Function
		
		
		
		''' <summary>
		''' Turning the bracing diagonal on sets three options on the Echafaudage object:
		''' Aucune_Specif_Exterieure on, Auvent_protection off, Protection_bas_versant off. Turning
		''' it off changes nothing.
		''' </summary>
		Public Sub Diagonale_ContreventementChangedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Boolean)
			If value Then 
				GP(Of Echafaudage).Options.Aucune_Specif_Exterieure=True 
				GP(Of Echafaudage).Options.Auvent_protection=False 
				GP(Of Echafaudage).Options.Protection_bas_versant=False 
			End If
		End Sub		
		
		
		
		''' <summary>
		''' The bracing option is hidden (False) for the models whose text is "SECURIFRAN" or
		''' "49/900" and shown for every other model text.
		''' </summary>
		Public Function Diagonale_Contreventement_AfficheDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Boolean) As Boolean
			If GP(Of Echafaudage).Modele.Text="SECURIFRAN" Or GP(Of Echafaudage).Modele.Text="49/900" Then
				Return False
			Else
				Return True
			End If
		End Function
		
		''' <summary>
		''' When the bracing option becomes hidden, the diagonal itself is forced off, so a hidden
		''' option can't stay selected.
		''' </summary>
		Public Sub Diagonale_Contreventement_AfficheChangedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Boolean)
			If Not value Then
				Diagonale_Contreventement=False
			End If
		End Sub
		
		
		
		''' <summary>
		''' Unlike the bracing flag, the lower-slope protection is shown only for the "SECURIFRAN"
		''' model.
		''' </summary>
		Public Function Protection_Bas_Versant_AfficheDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Boolean) As Boolean
			If GP(Of Echafaudage).Modele.Text = "SECURIFRAN" Then
				Return True
			Else
				Return False
			End If
		End Function
		
		
		
		''' <summary>
		''' Marks the middle bay as the access bay: the bay whose number equals Ceiling(Nb_Travees /
		''' 2). For example, with 5 bays bay 3 is the access bay, and with 4 bays bay 2 is. The
		''' inference test holds either way, so only the number comparison decides.
		''' </summary>
		Public Function Travee_AccesDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Boolean) As Boolean
			If Numero_Travee = Math.Ceiling(GP(Of TRAVEES).Nb_Travees/2) And (GP(Of Echafaudage).inference Or Not GP(Of Echafaudage).inference) Then
				Return True
			Else
				Return False
			End If
		End Function
		
		''' <summary>
		''' Reads the stored Travee_Acces field rather than the value argument. Leaving access
		''' status does not restore the previous length.
		''' </summary>
		Public Sub Travee_AccesChangedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Boolean)
			If Travee_Acces Then
				Longueur="3000" 'Chaine formatée de la coordonnée contenant la Longueur de la travee d'accès
			End If
		End Sub
		
		
		
		''' <summary>
		''' Each bay counts as 1, so summing Comptage over the bays in Nb_TraveesDefinedRule yields
		''' the number of bays.
		''' </summary>
		Public Function ComptageDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer) As Integer
			If GP(Of Echafaudage).inference Or Not GP(Of Echafaudage).inference Then
				Return 1
			Else

			End If
		End Function
		
		
		
		''' <summary>
		''' A bay can be deleted only if it is the last one (its number equals Nb_Travees) and its
		''' length is modifiable. Because an access bay is never length-modifiable, it can't be
		''' deleted even when it is last.
		''' </summary>
		Public Function TraveeSuppressibleDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Boolean) As Boolean
			If Numero_Travee > 0 Then
				Return Numero_Travee = GP(Of TRAVEES).Nb_Travees AndAlso LongueurModifiable
			Else

			End If
		End Function
		
		
		
		''' <summary>
		''' The length is editable on every numbered bay except the access bay, whose length
		''' Travee_AccesChangedRule fixes at "3000".
		''' </summary>
		Public Function LongueurModifiableDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Boolean) As Boolean
			If Numero_Travee > 0 Then
				Return Not Travee_Acces
			Else

			End If
		End Function
		
		
	End Class

    ''' <summary>
    ''' Collection of bays. It holds the bay total, the split between access bays and basic bays,
    ''' and the access-bay offset. The TRAVEE child holds the individual bays.
    ''' </summary>
    Public NotInheritable Class TRAVEES
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of TRAVEES)
            Return smartDatasets.Select(Function(smartDataset) TRAVEES.CreateInstance(smartDataset))
        End Function
        Default Public Shadows ReadOnly Property this(index As Integer) As TRAVEES
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New TRAVEES(Me.Parent.Childs(String.Format("TRAVEES[{0}]", index)))
                End If
            End Get
        End Property
        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Nb_Travees() As Integer
            Get
                Return Me.Fields("Nb_Travees").Value
            End Get
            Set(ByVal value As Integer)
                Me.Fields("Nb_Travees").Value = value
            End Set
        End Property

        Public Property Nb_Travees_Acces() As Integer
            Get
                Return Me.Fields("Nb_Travees_Acces").Value
            End Get
            Set(ByVal value As Integer)
                Me.Fields("Nb_Travees_Acces").Value = value
            End Set
        End Property

        Public Property Nb_Travees_Basique() As Integer
            Get
                Return Me.Fields("Nb_Travees_Basique").Value
            End Get
            Set(ByVal value As Integer)
                Me.Fields("Nb_Travees_Basique").Value = value
            End Set
        End Property

        Public Property Decalage_Travee_Acces() As Integer
            Get
                Return Me.Fields("Decalage_Travee_Acces").Value
            End Get
            Set(ByVal value As Integer)
                Me.Fields("Decalage_Travee_Acces").Value = value
            End Set
        End Property

        Public Property Console_Choisie() As String
            Get
                Return Me.Fields("Console_Choisie").Value
            End Get
            Set(ByVal value As String)
                Me.Fields("Console_Choisie").Value = value
            End Set
        End Property

        Public Property TraveeRetouchee() As Boolean
            Get
                Return Me.Fields("TraveeRetouchee").Value
            End Get
            Set(ByVal value As Boolean)
                Me.Fields("TraveeRetouchee").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Wraps the "TRAVEE" child. Its indexer or At(n) reaches the other bays under the name
        ''' "TRAVEE[n]".
        ''' </summary>
        Public ReadOnly Property TRAVEE() As TRAVEE
            Get
                Return New TRAVEE(Me.Childs("TRAVEE"))
            End Get
        End Property

        Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As TRAVEES
            Return New TRAVEES(smartDataset)
        End Function

        Public Shadows Function At(ByVal index As Integer) As TRAVEES
            If index = 0 Then
                Return Me
            Else
                Return New TRAVEES(Me.Parent.Childs(String.Format("TRAVEES[{0}]", index)))
            End If
        End Function
        ''' <summary>
        ''' Once the bays have been edited (TraveeRetouchee), the total is the sum of each bay's
        ''' Comptage, which follows the current child list. Otherwise the total comes from the
        ''' facade length in 3-unit bays, rounded down. For example, Longueur1 = 10 gives Floor(10 /
        ''' 3) = 3 bays.
        ''' </summary>
        Public Function Nb_TraveesDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer) As Integer
            If TraveeRetouchee And (GP(Of Echafaudage).inference Or Not GP(Of Echafaudage).inference) Then
                Return Me.Sum(Of TRAVEE)(Function(l As TRAVEE) l.Comptage)
            Else
                If GP(Of Echafaudage).Type_Facade_Support.Rectangle Then
                    Return Math.Floor(GP(Of Structure_Echafaudage).LONG1.Longueur1 / 3)
                ElseIf GP(Of Echafaudage).Type_Facade_Support.Pente Then
                    Return Math.Floor(GP(Of Structure_Echafaudage).LONG1.Longueur1 / 3)
                ElseIf GP(Of Echafaudage).Type_Facade_Support.Pignon Then
                    ' For a gable (Pignon), both lengths are added before dividing. For example,
                    ' 10 + 8 = 18 gives 6 bays.
                    Return Math.Floor((GP(Of Structure_Echafaudage).LONG1.Longueur1 + GP(Of Structure_Echafaudage).LONG2.Longueur2) / 3)
                End If
            End If
            ' Reached when the bays are untouched and no facade flag is set, which gives zero
            ' bays.
            Return 0
        End Function
        
        ''' <summary>
        ''' Resizes the TRAVEE children to the new total. Each bay then recomputes its number from
        ''' its index, which also moves the middle access bay.
        ''' </summary>
        Public Sub Nb_TraveesChangedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer)
            Me.SetChildCount(Of TRAVEE)(value)
        End Sub
        
        
        
        ''' <summary>
        ''' One access bay per started group of 7 bays. For example, 10 bays give Ceiling(10 / 7) =
        ''' 2 access bays, and 14 bays give 2.
        ''' </summary>
        Public Function Nb_Travees_AccesDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer) As Integer
            Return Math.Ceiling(Nb_Travees / 7)
        End Function
        
        
        
        ''' <summary>
        ''' The remaining bays are basic ones. For example, 10 bays with 2 access bays give 8 basic
        ''' bays.
        ''' </summary>
        Public Function Nb_Travees_BasiqueDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer) As Integer
            Return Nb_Travees - Nb_Travees_Acces
        End Function
        
        
        ''' <summary>
        ''' The division yields a Double, which is rounded to the nearest Integer on return. For
        ''' example, 8 / 3 = 2.67 becomes 3, while 12 / 3 gives 4 exactly.
        ''' </summary>
        Public Function Decalage_Travee_AccesDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer) As Integer
            Return Nb_Travees_Basique / 3
        End Function
        
        
    End Class

    ''' <summary>
    ''' Collection of levels for a bay. It computes the level count from the facade height and the
    ''' first-floor height, and joins each level's file line into one text.
    ''' </summary>
    Public NotInheritable Class NIVEAUX
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of NIVEAUX)
            Return smartDatasets.Select(Function(smartDataset) NIVEAUX.CreateInstance(smartDataset))
        End Function
        Default Public Shadows ReadOnly Property this(index As Integer) As NIVEAUX
            Get
                If index = 0 Then
                    Return Me
                Else
                    Return New NIVEAUX(Me.Parent.Childs(String.Format("NIVEAUX[{0}]", index)))
                End If
            End Get
        End Property
        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

        Public Property Nb_Niveaux() As Integer
            Get
                Return Me.Fields("Nb_Niveaux").Value
            End Get
            Set(ByVal value As Integer)
                Me.Fields("Nb_Niveaux").Value = value
            End Set
        End Property

        Public Property Chaine_Fichier_MAQBAR() As String
            Get
                Return Me.Fields("Chaine_Fichier_MAQBAR").Value
            End Get
            Set(ByVal value As String)
                Me.Fields("Chaine_Fichier_MAQBAR").Value = value
            End Set
        End Property

        Public Property Console_Choisie() As String
            Get
                Return Me.Fields("Console_Choisie").Value
            End Get
            Set(ByVal value As String)
                Me.Fields("Console_Choisie").Value = value
            End Set
        End Property

        Public ReadOnly Property NIVEAU() As NIVEAU
            Get
                Return New NIVEAU(Me.Childs("NIVEAU"))
            End Get
        End Property

        Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As NIVEAUX
            Return New NIVEAUX(smartDataset)
        End Function

        Public Shadows Function At(ByVal index As Integer) As NIVEAUX
            If index = 0 Then
                Return Me
            Else
                Return New NIVEAUX(Me.Parent.Childs(String.Format("NIVEAUX[{0}]", index)))
            End If
        End Function
        ''' <summary>
        ''' The height is chosen by the first true facade flag: Hauteur1 for Rectangle, Hauteur2 for
        ''' Pente, Hauteur3 for Pignon. If no flag is set, there are no levels.
        ''' </summary>
        Public Function Nb_NiveauxDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer) As Integer
            If GP(Of Echafaudage).inference Or Not GP(Of Echafaudage).inference Then
                If GP(Of Echafaudage).Type_Facade_Support.Rectangle Then
                    ' One level, plus one per started 2 units of height above the first floor
                    ' height (HPP) plus 2. For example, Hauteur1 = 10 and HPP = 1 give 1 +
                    ' Ceiling((10 - 3) / 2) = 1 + 4 = 5 levels.
                    Return  1+ Math.Ceiling((GP(Of Structure_Echafaudage).HAUT1.Hauteur1-(GP(Of Echafaudage).Verin_Depart.Hauteur_Premier_Plancher.HPP+2))/2)
                ElseIf GP(Of Echafaudage).Type_Facade_Support.Pente Then
                    Return 1+ Math.Ceiling((GP(Of Structure_Echafaudage).HAUT2.Hauteur2-(GP(Of Echafaudage).Verin_Depart.Hauteur_Premier_Plancher.HPP+2))/2)
                ElseIf GP(Of Echafaudage).Type_Facade_Support.Pignon Then
                    Return 1+Math.Ceiling((GP(Of Structure_Echafaudage).HAUT3.Hauteur3-(GP(Of Echafaudage).Verin_Depart.Hauteur_Premier_Plancher.HPP+2))/2)
                Else
                    Return 0
                End If
            Else

            End If
            
        End Function
		
        ''' <summary>
        ''' Resizes the NIVEAU children to match the new level count, so each level has a child for
        ''' Chaine_Fichier_MAQBARDefinedRule to read.
        ''' </summary>
        Public Sub Nb_NiveauxChangedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As Integer)
            Me.SetChildCount(Of NIVEAU)(value)
        End Sub
       

        ''' <summary>
        ''' Concatenates every level's Chaine_Fichier() with line breaks, in child order. The value
        ''' argument is ignored, so the text always follows the current levels.
        ''' </summary>
        Public Function Chaine_Fichier_MAQBARDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, value As String) As String
            Return Me.Join(Of NIVEAU)(vbNewLine, Function(ligne As NIVEAU) ligne.Chaine_Fichier())
        End Function
        
    End Class
	
	
End Namespace
