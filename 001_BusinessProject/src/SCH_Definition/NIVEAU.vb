' Wraps one NIVEAU node of a smart dataset: its three fields map by name to Fields, and its
' CONSOLES, MAILLES and two guard-rail children are reached through Childs. Sibling levels are
' reached by the name "NIVEAU[n]" under Parent. The two rule functions work out values from other
' nodes: the level number from GetIndex and GP(Of NIVEAUX), and Chaine_Fichier from the mesh, both
' guard rails and the shared 3D data under GP(Of Echafaudage).
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Data
Imports System.Collections.Generic
Imports Minetec.Common

Namespace SCH_Definition
		
	Public NotInheritable Class NIVEAU
		Inherits WrapSmartDataset
		
		#Region "Collection factory"
		''' <summary>
		''' The Select query is deferred, so each enumeration of the result builds new NIVEAU
		''' wrappers through CreateInstance.
		''' </summary>
		Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of NIVEAU)
			Return smartDatasets.Select(Function(massd) NIVEAU.CreateInstance(massd))
		End Function
		
		<System.Runtime.CompilerServices.IndexerName("this")> _
		Default Public ReadOnly Property this(ByVal index as Integer) As NIVEAU
		Get
			' Index 0 stands for this instance itself. Any other index is looked up by name among
			' the parent's children, so index 3 returns a new wrapper around
			' Parent.Childs("NIVEAU[3]").
			If index = 0 Then Return Me
			Return New NIVEAU(Parent.Childs("NIVEAU[" & index & "]"))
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
		
		#Region "Property definitions"
		''' <summary>
		''' Each property reads and writes the matching Fields entry directly, so this wrapper holds
		''' no copy of the value.
		''' </summary>
		Public Property Numero_Niveau As Integer
		Get
			Return Fields("Numero_Niveau").Value
		End Get
		Set
			Fields("Numero_Niveau").Value = value
		End Set
		End Property
				
		Public Property Plancher_Dernier_Niveau As Boolean
		Get
			Return Fields("Plancher_Dernier_Niveau").Value
		End Get
		Set
			Fields("Plancher_Dernier_Niveau").Value = value
		End Set
		End Property
				
		Public Property Chaine_Fichier As String
		Get
			Return Fields("Chaine_Fichier").Value
		End Get
		Set
			Fields("Chaine_Fichier").Value = value
		End Set
		End Property
		#End Region
		
		#Region "Child object construction (Create and Add methods)"
		''' <summary>
		''' Each child accessor builds a new wrapper on every read, so each MAILLES.MAILLE in
		''' Chaine_FichierDefinedRule does a fresh Childs lookup.
		''' </summary>
		Public ReadOnly Property CONSOLES As CONSOLES
		Get
			Return New CONSOLES(Childs("CONSOLES"))
		End Get
		End Property
		
		Public ReadOnly Property MAILLES As MAILLES
		Get
			Return New MAILLES(Childs("MAILLES"))
		End Get
		End Property
		
		Public ReadOnly Property GARDE_CORPS_GAUCHE As GARDE_CORPS_GAUCHE
		Get
			Return New GARDE_CORPS_GAUCHE(Childs("GARDE_CORPS_GAUCHE"))
		End Get
		End Property
		
		Public ReadOnly Property GARDE_CORPS_DROITE As GARDE_CORPS_DROITE
		Get
			Return New GARDE_CORPS_DROITE(Childs("GARDE_CORPS_DROITE"))
		End Get
		End Property
		#End Region
		
		#Region "Factory methods"
		Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As NIVEAU
			Return New NIVEAU(smartDataset)
		End Function
		
		Public Function At(ByVal index as Integer) As NIVEAU
			If index = 0 Then Return Me
			Return New NIVEAU(Parent.Childs("NIVEAU[" & index & "]"))	
		End Function
		#End Region
		
		#Region "Rules property"		
		Public Function Numero_NiveauDefinedRule(ByVal root As ISmartDataset, value As Integer) As Integer
		' The value argument is unused. When Nb_Niveaux is positive, the result is GetIndex plus
		' one (a GetIndex of 2 gives 3). Otherwise it falls back to 1.
		If GP(Of NIVEAUX).Nb_Niveaux > 0 Then
			Return GetIndex+1
		Else
			Return 1
		End If
		End Function
		#End Region
		
		#Region "Rules property"		
		Public Function Chaine_FichierDefinedRule(ByVal root As ISmartDataset, value As String) As String
		' Builds three lines, each ended by CrLf and laid out as "obj,", image name, X, Y, Z,
		' RotationX, RotationY, RotationZ, ScaleFactor. The lines come in the order
		' MAILLES.MAILLE, GARDE_CORPS_GAUCHE, GARDE_CORPS_DROITE, and all three share the same
		' rotation and scale.
		Return "obj," & MAILLES.MAILLE.Nom_Fichier_Image & "," &  MAILLES.MAILLE.CoordonneeX & "," & MAILLES.MAILLE.CoordonneeY & "," & MAILLES.MAILLE.CoordonneeZ & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationX & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationY & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationZ & "," & GP(Of Echafaudage).Donnees_Construction_3D.ScaleFactor & VbCrLf & "obj," & GARDE_CORPS_GAUCHE.Nom_Fichier_Image & "," & GARDE_CORPS_GAUCHE.CoordonneeX & "," & GARDE_CORPS_GAUCHE.CoordonneeY & "," & GARDE_CORPS_GAUCHE.CoordonneeZ & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationX & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationY & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationZ & "," & GP(Of Echafaudage).Donnees_Construction_3D.ScaleFactor & VbCrLf & "obj," & GARDE_CORPS_DROITE.Nom_Fichier_Image & "," & GARDE_CORPS_DROITE.CoordonneeX & "," & GARDE_CORPS_DROITE.CoordonneeY & "," & GARDE_CORPS_DROITE.CoordonneeZ & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationX & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationY & "," & GP(Of Echafaudage).Donnees_Construction_3D.RotationZ & "," & GP(Of Echafaudage).Donnees_Construction_3D.ScaleFactor & VbCrLf
		End Function
		#End Region
		
	End Class
End Namespace
