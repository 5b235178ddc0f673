' Wraps nodes of a smart dataset as typed objects for a facade, its ground, a level band and a bay
' band, so that callers read and write named fields through ordinary properties. Each class
' exposes three kinds of members: properties backed by fields, child shapes looked up under the
' node, and siblings addressed as "Name[n]" under the parent node. The *DefinedRule functions
' compute field values from the Echafaudage object returned by GP. They choose which shape strings
' go into the Chaine* outputs and derive sizes and offsets from the scaffold structure. Sol reads
' the computed Facade values, so the facade values must be settled before the ground values are
' meaningful.
Imports Minetec.SmartDataset

Namespace SCH_Definition

  ''' <summary>
  ''' Typed view over one facade node; it holds no state of its own beyond the wrapped dataset, so
  ''' every read goes back to the dataset.
  ''' </summary>
  Public NotInheritable Class Facade
    Inherits WrapSmartDataset

    ''' <summary>
    ''' The LINQ query is deferred: wrappers are only built while the result is enumerated, and they
    ''' are rebuilt on each new enumeration.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Facade)
      Return From smartDataset In smartDatasets Select Facade.CreateInstance(smartDataset)
    End Function

    ''' <summary>
    ''' Index 0 is this item. Any other index reads the sibling "Facade[n]" under Parent and wraps
    ''' it in a new Facade.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As Facade
      Get
        If index = 0 Then
          Return Me
        End If
        ' Builds the key from the index, so index 2 looks up "Facade[2]". A fresh wrapper is
        ' returned on every call, so two reads of the same index are not the same object.
        Return New Facade(Parent.Childs(String.Format("Facade[{0}]", index)))
      End Get
    End Property

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As ISmartDataset)
      MyBase.New(smartDataset)
    End Sub


    ''' <summary>
    ''' Each field property casts the stored value with CType on read and writes the value back into
    ''' the field as given; nothing is cached, so the wrapper always reflects the dataset.
    ''' </summary>
    Public Property Forme() As String
      Get
        Return CType(Fields("Forme").Value, String)
      End Get
      Set(ByVal value As String)
        Fields("Forme").Value = value
      End Set
    End Property

    Public Property ChaineFacade() As String
      Get
        Return CType(Fields("ChaineFacade").Value, String)
      End Get
      Set(ByVal value As String)
        Fields("ChaineFacade").Value = value
      End Set
    End Property

    ''' <summary>
    ''' CType turns a field holding Nothing into 0 for the Double properties; the String properties
    ''' return Nothing instead.
    ''' </summary>
    Public Property TailleX() As Double
      Get
        Return CType(Fields("TailleX").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("TailleX").Value = value
      End Set
    End Property

    Public Property TailleY() As Double
      Get
        Return CType(Fields("TailleY").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("TailleY").Value = value
      End Set
    End Property

    Public Property TailleZ() As Double
      Get
        Return CType(Fields("TailleZ").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("TailleZ").Value = value
      End Set
    End Property

    Public Property DecalageX() As Double
      Get
        Return CType(Fields("DecalageX").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("DecalageX").Value = value
      End Set
    End Property

    Public Property DecalageY() As Double
      Get
        Return CType(Fields("DecalageY").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("DecalageY").Value = value
      End Set
    End Property

    Public Property DecalageZ() As Double
      Get
        Return CType(Fields("DecalageZ").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("DecalageZ").Value = value
      End Set
    End Property


    ''' <summary>
    ''' Each child shape property wraps the named child anew on every read; the Chaine rule reads
    ''' one of these per shape line.
    ''' </summary>
    Public ReadOnly Property [SHP1R]() As SHP1R
      Get
        Return New SHP1R(Childs("SHP1R"))
      End Get
    End Property

    Public ReadOnly Property [SHP1P]() As SHP1P
      Get
        Return New SHP1P(Childs("SHP1P"))
      End Get
    End Property

    Public ReadOnly Property [SHP2P]() As SHP2P
      Get
        Return New SHP2P(Childs("SHP2P"))
      End Get
    End Property

    Public ReadOnly Property [SHP3P]() As SHP3P
      Get
        Return New SHP3P(Childs("SHP3P"))
      End Get
    End Property

    Public ReadOnly Property [SHP4P]() As SHP4P
      Get
        Return New SHP4P(Childs("SHP4P"))
      End Get
    End Property

    Public ReadOnly Property [SHP1PN]() As SHP1PN
      Get
        Return New SHP1PN(Childs("SHP1PN"))
      End Get
    End Property

    Public ReadOnly Property [SHP2PN]() As SHP2PN
      Get
        Return New SHP2PN(Childs("SHP2PN"))
      End Get
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Facade
      Return New Facade(smartDataset)
    End Function

    ''' <summary>
    ''' Returns the same result as the default indexer, for callers that need an explicit method.
    ''' </summary>
    Public Function At(ByVal index As Integer) As Facade
      If index = 0 Then
        Return Me
      End If
      Return New Facade(Parent.Childs(String.Format("Facade[{0}]", index)))
    End Function

    ''' <summary>
    ''' Builds the facade shape text from the child shapes. Each shape's Chaine is followed by a
    ''' CRLF. An empty string is returned when the wall is hidden or when no support type flag
    ''' matches.
    ''' </summary>
    Public Function ChaineFacadeDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
      If GP(Of Donnees_Construction_3D)().AfficherMur Then
        ' The flags are tested in order Rectangle, Pignon, Pente, so if more than one is set the
        ' first match wins.
        If GP(Of Echafaudage)().Type_Facade_Support.Rectangle Then
          Return [SHP1R].Chaine & vbCrLf
        ElseIf GP(Of Echafaudage)().Type_Facade_Support.Pignon Then
          ' A Pignon support emits four lines, SHP1P to SHP4P in that order; Pente emits two.
          Return [SHP1P].Chaine & vbCrLf _
          & [SHP2P].Chaine & vbCrLf _
          & [SHP3P].Chaine & vbCrLf _
          & [SHP4P].Chaine & vbCrLf
        ElseIf GP(Of Echafaudage)().Type_Facade_Support.Pente Then
          Return [SHP1PN].Chaine & vbCrLf _
          & [SHP2PN].Chaine & vbCrLf
        Else
          Return ""
        End If
      Else
        Return ""
      End If
    End Function


    ''' <summary>
    ''' Scales the first length into output units. For example, Longueur1 2.5 with ScaleFactor 0.02
    ''' gives 2.5 × 0.02 × 1000 = 50.
    ''' </summary>
    Public Function TailleXDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      Return GP(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 * GP(Of Echafaudage).Donnees_Construction_3D.ScaleFactor * 1000
    End Function

    ''' <summary>
    ''' Uses the same scaling as TailleX, but applied to the first height: Hauteur1 3 with
    ''' ScaleFactor 0.02 gives 60.
    ''' </summary>
    Public Function TailleZDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      Return GP(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1 * GP(Of Echafaudage).Donnees_Construction_3D.ScaleFactor * 1000
    End Function


    ''' <summary>
    ''' Takes the X coordinate of the mesh reached through the default path of bays, levels and
    ''' meshes, and adds half of the 3D data's DecalageX. For example, 100 + 30 / 2 = 115.
    ''' </summary>
    Public Function DecalageXDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      Return GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.TRAVEE.NIVEAUX.NIVEAU.MAILLES.MAILLE.CoordonneeX + GP(Of Echafaudage)().Donnees_Construction_3D.DecalageX / 2
    End Function

    Public Function DecalageYDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      ' A zero starting jack width falls back to the bay width text. Either width is halved,
      ' increased by 400, then divided by 50.
      If GP(Of Echafaudage)().Verin_Depart.Largeur = 0 Then
        ' Text is converted to a number at run time under VB late conversion. For example, "1200"
        ' gives (600 + 400) / 50 = 20, and a jack width of 800 on the other branch gives (400 +
        ' 400) / 50 = 16.
        Return (GP(Of Echafaudage)().Largeur_Travees.Text / 2 + 400) / 50
      Else
        Return (GP(Of Echafaudage)().Verin_Depart.Largeur / 2 + 400) / 50
      End If

    End Function
  End Class

  ''' <summary>
  ''' Typed view over the ground node. Its size and offset rules follow the facade held in
  ''' Donnees_Construction_3D, apart from fixed depth and thickness values.
  ''' </summary>
  Public NotInheritable Class Sol
    Inherits WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Sol)
      Return From smartDataset In smartDatasets Select Sol.CreateInstance(smartDataset)
    End Function

    ''' <summary>
    ''' Index 0 is this item. Other indexes read "Sol[n]" from Parent and wrap it.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As Sol
      Get
        If index = 0 Then
          Return Me
        End If
        ' Same sibling lookup as Facade, keyed "Sol[n]" under Parent.
        Return New Sol(Parent.Childs(String.Format("Sol[{0}]", index)))
      End Get
    End Property

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As ISmartDataset)
      MyBase.New(smartDataset)
    End Sub


    Public Property Forme() As String
      Get
        Return CType(Fields("Forme").Value, String)
      End Get
      Set(ByVal value As String)
        Fields("Forme").Value = value
      End Set
    End Property

    Public Property TailleX() As Double
      Get
        Return CType(Fields("TailleX").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("TailleX").Value = value
      End Set
    End Property

    Public Property TailleY() As Double
      Get
        Return CType(Fields("TailleY").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("TailleY").Value = value
      End Set
    End Property

    Public Property TailleZ() As Double
      Get
        Return CType(Fields("TailleZ").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("TailleZ").Value = value
      End Set
    End Property

    Public Property DecalageX() As Double
      Get
        Return CType(Fields("DecalageX").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("DecalageX").Value = value
      End Set
    End Property

    Public Property DecalageY() As Double
      Get
        Return CType(Fields("DecalageY").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("DecalageY").Value = value
      End Set
    End Property

    Public Property DecalageZ() As Double
      Get
        Return CType(Fields("DecalageZ").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("DecalageZ").Value = value
      End Set
    End Property


    Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Sol
      Return New Sol(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As Sol
      If index = 0 Then
        Return Me
      End If
      Return New Sol(Parent.Childs(String.Format("Sol[{0}]", index)))
    End Function


    ''' <summary>
    ''' The ground spans exactly the facade's computed width.
    ''' </summary>
    Public Function TailleXDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      Return GP(Of Echafaudage).Donnees_Construction_3D.Facade.TailleX
    End Function

    ''' <summary>
    ''' Depth and thickness are constants (48 and 8) and do not depend on the scaffold.
    ''' </summary>
    Public Function TailleYDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      Return 48
    End Function

    Public Function TailleZDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      Return 8
    End Function

    Public Function DecalageXDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      ' Shares the facade's X offset, so the ground stays aligned with it horizontally.
      Return GP(Of Echafaudage).Donnees_Construction_3D.Facade.DecalageX
    End Function

    Public Function DecalageYDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      ' Shifts the ground 40 units from the facade. For example, a facade DecalageY of 20 gives
      ' -20.
      Return GP(Of Echafaudage).Donnees_Construction_3D.Facade.DecalageY - 40
    End Function

    Public Function DecalageZDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      ' An offset of -8 together with a thickness of 8 places the ground's extent just below Z =
      ' 0, assuming the offset marks its lower face.
      Return -8
    End Function
  End Class

  ''' <summary>
  ''' Typed view over a level band node. Its text depends on the selected level number and the
  ''' support type.
  ''' </summary>
  Public NotInheritable Class BandeauNiveau
    Inherits WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of BandeauNiveau)
      Return From smartDataset In smartDatasets Select BandeauNiveau.CreateInstance(smartDataset)
    End Function

    ''' <summary>
    ''' Index 0 is this item. Other indexes read "BandeauNiveau[n]" from Parent and wrap it.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As BandeauNiveau
      Get
        If index = 0 Then
          Return Me
        End If
        ' Sibling lookup keyed "BandeauNiveau[n]" under Parent.
        Return New BandeauNiveau(Parent.Childs(String.Format("BandeauNiveau[{0}]", index)))
      End Get
    End Property

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As ISmartDataset)
      MyBase.New(smartDataset)
    End Sub


    ''' <summary>
    ''' The level number drives ChaineBandeauNiveauDefinedRule; values of 1 or less produce no band.
    ''' </summary>
    Public Property NiveauSelectionne() As Integer
      Get
        Return CType(Fields("NiveauSelectionne").Value, Integer)
      End Get
      Set(ByVal value As Integer)
        Fields("NiveauSelectionne").Value = value
      End Set
    End Property


    Public Property ChaineBandeauNiveau() As String
      Get
        Return CType(Fields("ChaineBandeauNiveau").Value, String)
      End Get
      Set(ByVal value As String)
        Fields("ChaineBandeauNiveau").Value = value
      End Set
    End Property

    ''' <summary>
    ''' SHP1RP serves both Rectangle and Pente supports; SHP1PP serves Pignon.
    ''' </summary>
    Public ReadOnly Property [SHP1RP]() As SHP1RP
      Get
        Return New SHP1RP(Childs("SHP1RP"))
      End Get
    End Property

    Public ReadOnly Property [SHP1PP]() As SHP1PP
      Get
        Return New SHP1PP(Childs("SHP1PP"))
      End Get
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As BandeauNiveau
      Return New BandeauNiveau(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As BandeauNiveau
      If index = 0 Then
        Return Me
      End If
      Return New BandeauNiveau(Parent.Childs(String.Format("BandeauNiveau[{0}]", index)))
    End Function

    ''' <summary>
    ''' Returns one shape line followed by a CRLF, or an empty string.
    ''' </summary>
    Public Function ChaineBandeauNiveauDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
      ' For example, NiveauSelectionne 1 returns "" even when a support flag is set, and 2 goes on
      ' to the support test.
      If NiveauSelectionne > 1 Then
        ' Or does not short-circuit, so both flags are read before the result is tested; Rectangle
        ' takes precedence over Pignon when both are set.
        If GP(Of Echafaudage)().Type_Facade_Support.Rectangle Or GP(Of Echafaudage)().Type_Facade_Support.Pente Then
          Return [SHP1RP].Chaine & vbCrLf
        ElseIf GP(Of Echafaudage)().Type_Facade_Support.Pignon Then
          Return [SHP1PP].Chaine & vbCrLf
        Else
          Return ""
        End If
      Else
        Return ""
      End If
    End Function
  End Class


  ''' <summary>
  ''' Typed view over a bay band node. The selected bay index picks which bay's position and length
  ''' feed its rules.
  ''' </summary>
  Public NotInheritable Class BandeauTravee
    Inherits WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of BandeauTravee)
      Return From smartDataset In smartDatasets Select BandeauTravee.CreateInstance(smartDataset)
    End Function

    ''' <summary>
    ''' Index 0 is this item. Other indexes read "BandeauTravee[n]" from Parent and wrap it.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As BandeauTravee
      Get
        If index = 0 Then
          Return Me
        End If
        ' Sibling lookup keyed "BandeauTravee[n]" under Parent.
        Return New BandeauTravee(Parent.Childs(String.Format("BandeauTravee[{0}]", index)))
      End Get
    End Property

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As ISmartDataset)
      MyBase.New(smartDataset)
    End Sub


    ''' <summary>
    ''' Index passed to TRAVEE.At by XMD and LTS; 0 selects the default bay.
    ''' </summary>
    Public Property TraveeSelectionnee() As Integer
      Get
        Return CType(Fields("TraveeSelectionnee").Value, Integer)
      End Get
      Set(ByVal value As Integer)
        Fields("TraveeSelectionnee").Value = value
      End Set
    End Property


    ''' <summary>
    ''' XMD and LTS are filled by the rules below from the selected bay.
    ''' </summary>
    Public Property XMD() As Double
      Get
        Return CType(Fields("XMD").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("XMD").Value = value
      End Set
    End Property


    Public Property LTS() As Double
      Get
        Return CType(Fields("LTS").Value, Double)
      End Get
      Set(ByVal value As Double)
        Fields("LTS").Value = value
      End Set
    End Property


    Public Property ChaineBandeauTravee() As String
      Get
        Return CType(Fields("ChaineBandeauTravee").Value, String)
      End Get
      Set(ByVal value As String)
        Fields("ChaineBandeauTravee").Value = value
      End Set
    End Property

    ''' <summary>
    ''' One child shape exists per support type; ChaineBandeauTravee picks among them.
    ''' </summary>
    Public ReadOnly Property [SHP1TR]() As SHP1TR
      Get
        Return New SHP1TR(Childs("SHP1TR"))
      End Get
    End Property

    Public ReadOnly Property [SHP1TPN]() As SHP1TPN
      Get
        Return New SHP1TPN(Childs("SHP1TPN"))
      End Get
    End Property

    Public ReadOnly Property [SHP1TP]() As SHP1TP
      Get
        Return New SHP1TP(Childs("SHP1TP"))
      End Get
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As BandeauTravee
      Return New BandeauTravee(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As BandeauTravee
      If index = 0 Then
        Return Me
      End If
      Return New BandeauTravee(Parent.Childs(String.Format("BandeauTravee[{0}]", index)))
    End Function

    Public Function XMDDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      ' Reads the X coordinate of the first mesh of the first level (At(0)) of the selected bay.
      Return GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.TRAVEE.At(TraveeSelectionnee).NIVEAUX.NIVEAU.At(0).MAILLES.MAILLE.CoordonneeX
    End Function

    Public Function LTSDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
      ' Stays 0 when parsing fails, so a missing or non-numeric length yields 0 rather than an
      ' exception.
      Dim out As Integer = 0
      ' Integer.TryParse only accepts whole numbers, so "2570" gives 2570 while "2.57" leaves 0;
      ' the Integer result is widened to Double on return.
      Integer.TryParse(GP(Of Echafaudage)().Structure_Echafaudage.TRAVEES.TRAVEE.At(TraveeSelectionnee).Longueur, out)
      Return out
    End Function

    ''' <summary>
    ''' Unlike the facade rule, this rule has no wall-visibility check. Each support type yields
    ''' exactly one shape line with a CRLF, Rectangle is tested first, and an empty string is
    ''' returned when no flag is set.
    ''' </summary>
    Public Function ChaineBandeauTraveeDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
      If GP(Of Echafaudage)().Type_Facade_Support.Rectangle Then
        Return [SHP1TR].Chaine & vbCrLf
      ElseIf GP(Of Echafaudage)().Type_Facade_Support.Pignon Then
        Return [SHP1TPN].Chaine & vbCrLf
      ElseIf GP(Of Echafaudage)().Type_Facade_Support.Pente Then
        Return [SHP1TP].Chaine & vbCrLf
      Else
        Return ""
      End If
    End Function
  End Class

End Namespace
