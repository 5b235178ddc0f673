' Typed wrappers over Minetec smart-dataset nodes for a scaffolding model: consoles, anchorages
' with their anchoring children, 3D construction offsets and viewer settings. Each class exposes
' named fields as typed properties, reaches repeated siblings through names of the form
' NAME[index] on its parent, and builds child wrappers on demand from named child nodes. Methods
' ending in DefinedRule compute a field value from other parts of the model reached through GP(Of
' ...), ignoring the value passed in, while ChangedRule methods act on a new value. ANCRAGES ties
' its quantity to the Ancrage count and that quantity to its AMARRAGE children;
' Donnees_Construction_3D scales offsets from the Verin_Depart data by the model scale.
Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.IO.Path
Imports System.Xml
Imports System.Data
Imports System.Security.Cryptography


Namespace SCH_Definition

''' <summary>
''' Wraps a console node whose Key, Text, Value and AfficheConsole fields are read and written by
''' name through Fields; the wrapper holds no state of its own beyond the wrapped node.
''' </summary>
Public NotInheritable Class CONSOLES
    Inherits Minetec.SmartDataset.WrapSmartDataset

    ''' <summary>
    ''' Select is deferred, so a wrapper is created only when the result is enumerated, and each new
    ''' enumeration creates fresh wrappers over the same nodes.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of CONSOLES)
        Return Linq.Enumerable.Select(smartDatasets, Function(smartDataset) CONSOLES.CreateInstance(smartDataset))
    End Function

    ''' <summary>
    ''' Index 0 is the current node itself; any other index looks up a sibling on Parent by a built
    ''' name, e.g. index 2 asks Parent.Childs for "CONSOLES[2]" and wraps it in a new object.
    ''' </summary>
    <System.Runtime.CompilerServices.IndexerName("this")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As CONSOLES
        Get
            If index = 0 Then
                Return Me
            Else
                Return New CONSOLES(Me.Parent.Childs("CONSOLES[" & index & "]"))
            End If
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property [Key]() As String
        Get
            Return Me.Fields("Key").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Key").Value = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return Me.Fields("Text").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Text").Value = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return Me.Fields("Value").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Value").Value = value
        End Set
    End Property

    Public Property AfficheConsole() As Boolean
        Get
            Return Me.Fields("AfficheConsole").Value
        End Get
        Set(ByVal value As Boolean)
            Me.Fields("AfficheConsole").Value = value
        End Set
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As CONSOLES
        Return New CONSOLES(smartDataset)
    End Function

    ''' <summary>
    ''' Same lookup as the default indexer, offered as a method so it can be chained in expressions
    ''' like TRAVEE.At(t).
    ''' </summary>
    Public Function At(ByVal index As Integer) As CONSOLES
        If index = 0 Then
            Return Me
        Else
            Return New CONSOLES(Me.Parent.Childs("CONSOLES[" & index & "]"))
        End If
    End Function

    ''' <summary>
    ''' Copies the new key onto the console of the same level in every bay, so all bays share one
    ''' console key per level.
    ''' </summary>
    Public Sub KeyChangedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As String)
        'On change la key des consoles
        Dim t As Integer
        ' Runs from 0 to Nb_Travees - 1, so bays are addressed with 0-based indexes; with zero
        ' bays the loop body never runs and nothing is copied.
        For t = 0 To Me.GP(Of TRAVEES).Nb_Travees - 1
            ' Numero_Niveau is 1-based while At is 0-based, hence the minus one: level 3 is
            ' reached as NIVEAU.At(2), and level 1 as At(0), which returns that NIVEAU node
            ' itself.
            Me.GP(Of TRAVEES).TRAVEE.At(t).NIVEAUX.NIVEAU.At(Me.GP(Of NIVEAU).Numero_Niveau - 1).CONSOLES.Key = value
        Next

    End Sub

    ''' <summary>
    ''' The incoming value is ignored: the result is False only when the level number is exactly 1
    ''' and True for every other number, including 0 or negatives.
    ''' </summary>
    Public Function AfficheConsoleDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Boolean) As Boolean
        'la console est defini non affichable aux premiers niveau
        If Me.GP(Of NIVEAU).Numero_Niveau = 1 Then
            Return False
        Else
            Return True
        End If
    End Function

End Class

''' <summary>
''' Wraps an anchorage node holding a Quantite field and a single named AMARRAGE child; the quantity
''' drives how many AMARRAGE children exist.
''' </summary>
Public NotInheritable Class ANCRAGES
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of ANCRAGES)
        Return Linq.Enumerable.Select(smartDatasets, Function(smartDataset) ANCRAGES.CreateInstance(smartDataset))
    End Function

    <System.Runtime.CompilerServices.IndexerName("this")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As ANCRAGES
        Get
            If index = 0 Then
                Return Me
            Else
                Return New ANCRAGES(Me.Parent.Childs("ANCRAGES[" & index & "]"))
            End If
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property Quantite() As Integer
        Get
            Return Me.Fields("Quantite").Value
        End Get
        Set(ByVal value As Integer)
            Me.Fields("Quantite").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new wrapper on every read, so two reads give two distinct objects over the same
    ''' child node.
    ''' </summary>
    Public ReadOnly Property AMARRAGE() As AMARRAGE
        Get
            Return New AMARRAGE(Me.Childs("AMARRAGE"))
        End Get
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As ANCRAGES
        Return New ANCRAGES(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As ANCRAGES
        If index = 0 Then
            Return Me
        Else
            Return New ANCRAGES(Me.Parent.Childs("ANCRAGES[" & index & "]"))
        End If
    End Function

    ''' <summary>
    ''' Ignores the passed value and takes the quantity from Ancrage.NbAncrages on the Echafaudage
    ''' reached through GP, keeping it tied to the anchorage count.
    ''' </summary>
    Public Function QuantiteDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Integer) As Integer
        Return Me.GP(Of Echafaudage).Ancrage.NbAncrages
    End Function

    ''' <summary>
    ''' Hands the new quantity to SetChildCount for AMARRAGE children, so the number of anchoring
    ''' nodes follows Quantite.
    ''' </summary>
    Public Sub QuantiteChangedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Integer)

        Me.SetChildCount(Of AMARRAGE)(value)
    End Sub

End Class

''' <summary>
''' Wraps one anchoring node whose only field is the image file name used for its visual.
''' </summary>
Public NotInheritable Class AMARRAGE
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of AMARRAGE)
        Return Linq.Enumerable.Select(smartDatasets, Function(smartDataset) AMARRAGE.CreateInstance(smartDataset))
    End Function

    <System.Runtime.CompilerServices.IndexerName("this")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As AMARRAGE
        Get
            If index = 0 Then
                Return Me
            Else
                Return New AMARRAGE(Me.Parent.Childs("AMARRAGE[" & index & "]"))
            End If
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property Nom_Fichier_Image() As String
        Get
            Return Me.Fields("Nom_Fichier_Image").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Nom_Fichier_Image").Value = value
        End Set
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As AMARRAGE
        Return New AMARRAGE(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As AMARRAGE
        If index = 0 Then
            Return Me
        Else
            Return New AMARRAGE(Me.Parent.Childs("AMARRAGE[" & index & "]"))
        End If
    End Function

    ''' <summary>
    ''' Every anchoring gets the same fixed name whatever value is passed, so all AMARRAGE nodes
    ''' share one image.
    ''' </summary>
    Public Function Nom_Fichier_ImageDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As String) As String
        'le nom du fichier image virtuelle
        Return "ANCRAGE"
    End Function

End Class

''' <summary>
''' Holds the 3D placement data: offsets, rotations and a scale factor, plus wrappers for viewer
''' settings, facade, floor and level and bay bands reached as named children.
''' </summary>
Public NotInheritable Class Donnees_Construction_3D
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Donnees_Construction_3D)
        Return Linq.Enumerable.Select(smartDatasets, Function(smartDataset) Donnees_Construction_3D.CreateInstance(smartDataset))
    End Function

    <System.Runtime.CompilerServices.IndexerName("this")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As Donnees_Construction_3D
        Get
            If index = 0 Then
                Return Me
            Else
                Return New Donnees_Construction_3D(Me.Parent.Childs("Donnees_Construction_3D[" & index & "]"))
            End If
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property DecalageX() As Double
        Get
            Return Me.Fields("DecalageX").Value
        End Get
        Set(ByVal value As Double)
            Me.Fields("DecalageX").Value = value
        End Set
    End Property

    Public Property DecalageY() As Double
        Get
            Return Me.Fields("DecalageY").Value
        End Get
        Set(ByVal value As Double)
            Me.Fields("DecalageY").Value = value
        End Set
    End Property

    Public Property DecalageZ() As Double
        Get
            Return Me.Fields("DecalageZ").Value
        End Get
        Set(ByVal value As Double)
            Me.Fields("DecalageZ").Value = value
        End Set
    End Property

    Public Property RotationX() As Integer
        Get
            Return Me.Fields("RotationX").Value
        End Get
        Set(ByVal value As Integer)
            Me.Fields("RotationX").Value = value
        End Set
    End Property

    Public Property RotationY() As Integer
        Get
            Return Me.Fields("RotationY").Value
        End Get
        Set(ByVal value As Integer)
            Me.Fields("RotationY").Value = value
        End Set
    End Property

    Public Property RotationZ() As Integer
        Get
            Return Me.Fields("RotationZ").Value
        End Get
        Set(ByVal value As Integer)
            Me.Fields("RotationZ").Value = value
        End Set
    End Property

    Public Property ScaleFactor() As Double
        Get
            Return Me.Fields("ScaleFactor").Value
        End Get
        Set(ByVal value As Double)
            Me.Fields("ScaleFactor").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Integer field; its rule rounds a scaled double before storing.
    ''' </summary>
    Public Property DecalageX_GC() As Integer
        Get
            Return Me.Fields("DecalageX_GC").Value
        End Get
        Set(ByVal value As Integer)
            Me.Fields("DecalageX_GC").Value = value
        End Set
    End Property

    Public Property DecalageZ_GC() As Integer
        Get
            Return Me.Fields("DecalageZ_GC").Value
        End Get
        Set(ByVal value As Integer)
            Me.Fields("DecalageZ_GC").Value = value
        End Set
    End Property

    Public Property DecalageX_Centrage_Visualisation() As Integer
        Get
            Return Me.Fields("DecalageX_Centrage_Visualisation").Value
        End Get
        Set(ByVal value As Integer)
            Me.Fields("DecalageX_Centrage_Visualisation").Value = value
        End Set
    End Property

    Public Property AfficherMur() As Boolean
        Get
            Return Me.Fields("AfficherMur").Value
        End Get
        Set(ByVal value As Boolean)
            Me.Fields("AfficherMur").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Each child accessor wraps the named child node anew on every access rather than caching it.
    ''' </summary>
    Public ReadOnly Property Donnees_Configuration_Visualisateur() As Donnees_Configuration_Visualisateur
        Get
            Return New Donnees_Configuration_Visualisateur(Me.Childs("Donnees_Configuration_Visualisateur"))
        End Get
    End Property

    Public ReadOnly Property Facade() As Facade
        Get
            Return New Facade(Me.Childs("Facade"))
        End Get
    End Property

    Public ReadOnly Property [Sol]() As Sol
        Get
            Return New Sol(Me.Childs("Sol"))
        End Get
    End Property

    Public ReadOnly Property BandeauNiveau() As BandeauNiveau
        Get
            Return New BandeauNiveau(Me.Childs("BandeauNiveau"))
        End Get
    End Property

    Public ReadOnly Property BandeauTravee() As BandeauTravee
        Get
            Return New BandeauTravee(Me.Childs("BandeauTravee"))
        End Get
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Donnees_Construction_3D
        Return New Donnees_Construction_3D(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As Donnees_Construction_3D
        If index = 0 Then
            Return Me
        Else
            Return New Donnees_Construction_3D(Me.Parent.Childs("Donnees_Construction_3D[" & index & "]"))
        End If
    End Function

    ''' <summary>
    ''' Reads the stored ScaleFactor field, not Echelle directly, so the result depends on that
    ''' field holding the current scale: DecalageX 1200 with ScaleFactor 0.001 gives 1.2.
    ''' </summary>
    Public Function DecalageXDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Double) As Double
        Return Me.GP(Of Echafaudage).Verin_Depart.DecalageX * Me.ScaleFactor
    End Function

    ''' <summary>
    ''' Same scaling as the X offset, applied to Verin_Depart.DecalageY.
    ''' </summary>
    Public Function DecalageYDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Double) As Double
        Return Me.GP(Of Echafaudage).Verin_Depart.DecalageY * Me.ScaleFactor
    End Function


    ''' <summary>
    ''' Adds the minimum first-floor height to the model height and scales by Echelle directly: Mini
    ''' 300 and Hauteur 2000 with Echelle 0.001 give 2.3.
    ''' </summary>
    Public Function DecalageZDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Double) As Double
        Return (Me.GP(Of Echafaudage).Verin_Depart.Hauteur_Premier_Plancher.Mini + Me.GP(Of Echafaudage).Modele.Hauteur) * Me.GP(Of Echafaudage).Echelle
    End Function

    ''' <summary>
    ''' Copies the model scale Echelle into ScaleFactor, which the X, Y and GC offset rules then
    ''' read.
    ''' </summary>
    Public Function ScaleFactorDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Double) As Double

        Return Me.GP(Of Echafaudage).Echelle
    End Function

    ''' <summary>
    ''' Shifts the X offset by 1500 before scaling and negates it: DecalageX 500 with ScaleFactor
    ''' 0.01 gives 0.01 * 2000 * -1 = -20. Math.Round uses banker's rounding by default, so a
    ''' halfway result such as 2.5 becomes 2.
    ''' </summary>
    Public Function DecalageX_GCDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Integer) As Integer

        Return Math.Round(Me.ScaleFactor * (Me.GP(Of Echafaudage).Verin_Depart.DecalageX + 1500) * -1)
    End Function

    ''' <summary>
    ''' Scales Verin_Depart.DecalageZ_GC without any shift or sign change, then rounds to the
    ''' nearest integer with the same halfway-to-even behaviour.
    ''' </summary>
    Public Function DecalageZ_GCDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Integer) As Integer
        Return Math.Round(Me.ScaleFactor * Me.GP(Of Echafaudage).Verin_Depart.DecalageZ_GC)
    End Function

    Public Function DecalageX_Centrage_VisualisationDefinedRule(ByVal [root] As Minetec.SmartDataset.ISmartDataset, ByVal [value] As Integer) As Integer
    End Function

End Class

''' <summary>
''' Wraps the viewer settings node; every field, including sizes, colours and switches, is stored
''' and returned as a string with no conversion here.
''' </summary>
Public NotInheritable Class Donnees_Configuration_Visualisateur
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Donnees_Configuration_Visualisateur)
        Return Linq.Enumerable.Select(smartDatasets, Function(smartDataset) Donnees_Configuration_Visualisateur.CreateInstance(smartDataset))
    End Function

    <System.Runtime.CompilerServices.IndexerName("this")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As Donnees_Configuration_Visualisateur
        Get
            If index = 0 Then
                Return Me
            Else
                Return New Donnees_Configuration_Visualisateur(Me.Parent.Childs("Donnees_Configuration_Visualisateur[" & index & "]"))
            End If
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property Taille_Floor() As String
        Get
            Return Me.Fields("Taille_Floor").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Taille_Floor").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Colour values are kept as text in the field; no format check is made on write.
    ''' </summary>
    Public Property Couleur_Floor_Hexa() As String
        Get
            Return Me.Fields("Couleur_Floor_Hexa").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Couleur_Floor_Hexa").Value = value
        End Set
    End Property

    Public Property Couleur_Fond_Hexa() As String
        Get
            Return Me.Fields("Couleur_Fond_Hexa").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Couleur_Fond_Hexa").Value = value
        End Set
    End Property

    Public Property Refresh() As String
        Get
            Return Me.Fields("Refresh").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Refresh").Value = value
        End Set
    End Property

    Public Property Ombres() As String
        Get
            Return Me.Fields("Ombres").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Ombres").Value = value
        End Set
    End Property

    Public Property Controle_Lumiere() As String
        Get
            Return Me.Fields("Controle_Lumiere").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Controle_Lumiere").Value = value
        End Set
    End Property

    Public Property Capture() As String
        Get
            Return Me.Fields("Capture").Value
        End Get
        Set(ByVal value As String)
            Me.Fields("Capture").Value = value
        End Set
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Donnees_Configuration_Visualisateur
        Return New Donnees_Configuration_Visualisateur(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As Donnees_Configuration_Visualisateur
        If index = 0 Then
            Return Me
        Else
            Return New Donnees_Configuration_Visualisateur(Me.Parent.Childs("Donnees_Configuration_Visualisateur[" & index & "]"))
        End If
    End Function

End Class

End Namespace
