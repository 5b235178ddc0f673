' Wraps one scaffold mesh cell (MAILLE) and its container (MAILLES) as typed views over an
' ISmartDataset node, exposing its fields as properties and its Gestion_Decalage child as a
' sub-object. Each field has a matching DefinedRule function that computes the field's value from
' the enclosing TRAVEE, NIVEAU, NIVEAUX, TRAVEES and Echafaudage objects reached through GP, and
' from the Gestion_Decalage child reached through GC. Several rules read other stored fields of
' this cell or of neighbouring cells (Code_Plancher_Inter, Code_Niveau_Maille, MailleSuppr,
' CoordonneeX), so their results depend on those fields having been set first. Navigation to
' sibling cells goes through the parent node's children, which are named "MAILLE[n]".
Imports Minetec.Services.BusinessProject.Resolver
Imports Minetec.SmartDataset

Namespace SCH_Definition
''' <summary>
''' Holds no state of its own; every property reads or writes the wrapped dataset's Fields or
''' Childs, so two wrappers over the same node see the same data.
''' </summary>
Public NotInheritable Class MAILLE
    Inherits WrapSmartDataset
#Region "Indexeurs statiques"
    ''' <summary>
    ''' Index 0 returns this wrapper itself; any other n builds a new wrapper over the parent's
    ''' child named "MAILLE[n]", so index 2 looks up "MAILLE[2]".
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As MAILLE
        Get
            If (index = 0) Then
                Return Me
            Else
                Return New MAILLE(Me.Parent.Childs(String.Format("MAILLE[{0}]", index)))
            End If
        End Get
    End Property
#End Region
#Region "Constructeurs"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As ISmartDataset)
        MyBase.New(smartDataset)
    End Sub
#End Region
#Region "Champs"
    ''' <summary>
    ''' Getters convert the raw field value with CType, so under Visual Basic conversion rules a
    ''' field holding Nothing reads as 0 here, and as Nothing, False or 0.0 in the other properties
    ''' according to their types.
    ''' </summary>
    Public Property Numero_Maille() As System.Int32
        Get
            Return CType(Me.Fields("Numero_Maille").Value, System.Int32)
        End Get
        Set(ByVal value As System.Int32)
            Me.Fields("Numero_Maille").Value = value
        End Set
    End Property
    Public Property Code_Maille() As System.String
        Get
            Return CType(Me.Fields("Code_Maille").Value, System.String)
        End Get
        Set(ByVal value As System.String)
            Me.Fields("Code_Maille").Value = value
        End Set
    End Property
    Public Property Code_Plancher_Inter() As System.String
        Get
            Return CType(Me.Fields("Code_Plancher_Inter").Value, System.String)
        End Get
        Set(ByVal value As System.String)
            Me.Fields("Code_Plancher_Inter").Value = value
        End Set
    End Property
    Public Property Code_Plancher_Final() As System.String
        Get
            Return CType(Me.Fields("Code_Plancher_Final").Value, System.String)
        End Get
        Set(ByVal value As System.String)
            Me.Fields("Code_Plancher_Final").Value = value
        End Set
    End Property
    Public Property Code_Niveau_Maille() As System.String
        Get
            Return CType(Me.Fields("Code_Niveau_Maille").Value, System.String)
        End Get
        Set(ByVal value As System.String)
            Me.Fields("Code_Niveau_Maille").Value = value
        End Set
    End Property
    Public Property Code_Specif_Exterieur() As System.String
        Get
            Return CType(Me.Fields("Code_Specif_Exterieur").Value, System.String)
        End Get
        Set(ByVal value As System.String)
            Me.Fields("Code_Specif_Exterieur").Value = value
        End Set
    End Property
    Public Property Code_Specif_Interieure() As System.String
        Get
            Return CType(Me.Fields("Code_Specif_Interieure").Value, System.String)
        End Get
        Set(ByVal value As System.String)
            Me.Fields("Code_Specif_Interieure").Value = value
        End Set
    End Property
    Public Property Nom_Fichier_Image() As System.String
        Get
            Return CType(Me.Fields("Nom_Fichier_Image").Value, System.String)
        End Get
        Set(ByVal value As System.String)
            Me.Fields("Nom_Fichier_Image").Value = value
        End Set
    End Property
    Public Property Nom_Fichier_Image_Pour_Decalage() As System.String
        Get
            Return CType(Me.Fields("Nom_Fichier_Image_Pour_Decalage").Value, System.String)
        End Get
        Set(ByVal value As System.String)
            Me.Fields("Nom_Fichier_Image_Pour_Decalage").Value = value
        End Set
    End Property
    Public Property Longueur_Maille() As System.Int32
        Get
            Return CType(Me.Fields("Longueur_Maille").Value, System.Int32)
        End Get
        Set(ByVal value As System.Int32)
            Me.Fields("Longueur_Maille").Value = value
        End Set
    End Property
    Public Property CoordonneeY() As System.Double
        Get
            Return CType(Me.Fields("CoordonneeY").Value, System.Double)
        End Get
        Set(ByVal value As System.Double)
            Me.Fields("CoordonneeY").Value = value
        End Set
    End Property
    Public Property CoordonneeX() As System.Double
        Get
            Return CType(Me.Fields("CoordonneeX").Value, System.Double)
        End Get
        Set(ByVal value As System.Double)
            Me.Fields("CoordonneeX").Value = value
        End Set
    End Property
    Public Property CoordonneeZ() As System.Double
        Get
            Return CType(Me.Fields("CoordonneeZ").Value, System.Double)
        End Get
        Set(ByVal value As System.Double)
            Me.Fields("CoordonneeZ").Value = value
        End Set
    End Property
    Public Property Maille_Suppressible() As System.Boolean
        Get
            Return CType(Me.Fields("Maille_Suppressible").Value, System.Boolean)
        End Get
        Set(ByVal value As System.Boolean)
            Me.Fields("Maille_Suppressible").Value = value
        End Set
    End Property
    Public Property MailleAuDessusSuppr() As System.Boolean
        Get
            Return CType(Me.Fields("MailleAuDessusSuppr").Value, System.Boolean)
        End Get
        Set(ByVal value As System.Boolean)
            Me.Fields("MailleAuDessusSuppr").Value = value
        End Set
    End Property
    Public Property MailleSuppr() As System.Boolean
        Get
            Return CType(Me.Fields("MailleSuppr").Value, System.Boolean)
        End Get
        Set(ByVal value As System.Boolean)
            Me.Fields("MailleSuppr").Value = value
        End Set
    End Property
    Public Property Maille_Precedente_Suppr() As System.Boolean
        Get
            Return CType(Me.Fields("Maille_Precedente_Suppr").Value, System.Boolean)
        End Get
        Set(ByVal value As System.Boolean)
            Me.Fields("Maille_Precedente_Suppr").Value = value
        End Set
    End Property
    Public Property Maille_Suivante_Suppr() As System.Boolean
        Get
            Return CType(Me.Fields("Maille_Suivante_Suppr").Value, System.Boolean)
        End Get
        Set(ByVal value As System.Boolean)
            Me.Fields("Maille_Suivante_Suppr").Value = value
        End Set
    End Property

#End Region
#Region "Objets"
    ''' <summary>
    ''' Builds a new wrapper on every access; nothing is cached, so changes made through one
    ''' instance are visible through the next.
    ''' </summary>
    Public ReadOnly Property Gestion_Decalage() As Gestion_Decalage
        Get
            Return New Gestion_Decalage(Me.Childs("Gestion_Decalage"))
        End Get
    End Property

#End Region
#Region "Méthodes"

    ''' <summary>
    ''' Select runs lazily, so wrappers are created only when the result is enumerated, and again on
    ''' each new enumeration.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of MAILLE)
        Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
    End Function

    Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As MAILLE
        Return New MAILLE(smartDataset)
    End Function

    ''' <summary>
    ''' Same lookup as the default indexer: 0 gives this wrapper, and n gives the parent's
    ''' "MAILLE[n]" child.
    ''' </summary>
    Public Shadows Function At(ByVal index As Integer) As MAILLE
        If (index = 0) Then
            Return Me
        Else
            Return New MAILLE(Me.Parent.Childs(String.Format("MAILLE[{0}]", index)))
        End If
    End Function
#End Region
#Region "Vérificateurs"

#End Region
#Region "Déterminateurs"
    ''' <summary>
    ''' On a level whose number is positive, the cell number is one more than GetIndex, so GetIndex
    ''' 2 gives 3; otherwise it is 1.
    ''' </summary>
    Public Function Numero_MailleDefinedRule(ByVal root As ISmartDataset, _
                                ByVal value As System.Int32) As System.Int32

        If GP(Of NIVEAU).Numero_Niveau > 0 Then
            Return Me.GetIndex + 1
        Else
            Return 1
        End If


    End Function
    ''' <summary>
    ''' Builds a letter for the bay plus the level number, e.g. bay 3 on level 2 gives
    ''' Substring(2,1) = "C" and then "C2". Bay numbers outside 1 to 26 make Substring throw; bay 0
    ''' gives an empty code.
    ''' </summary>
    Public Function Code_MailleDefinedRule(ByVal root As ISmartDataset, _
                             ByVal value As System.String) As System.String

        If GP(Of TRAVEE).Numero_Travee <> 0 Then
            Return "ABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(GP(Of TRAVEE).Numero_Travee - 1, 1) + _
                   GP(Of NIVEAU).Numero_Niveau.ToString
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' On access bays above level 1, the smooth-access floor key wins over the simple-access key
    ''' when both lists are shown; every other cell takes the scaffold's floor key, or "0000" when
    ''' that key is empty.
    ''' </summary>
    Public Function Code_Plancher_InterDefinedRule(ByVal root As ISmartDataset, _
                            ByVal value As System.String) As System.String

        If (GP(Of Echafaudage).inference = True) Or (GP(Of Echafaudage).inference = False) Then
            If (GP(Of TRAVEE).Travee_Acces = True) And _
                             (GP(Of Echafaudage).Acces_Lisse.AfficheListe = True) And GP(Of NIVEAU).Numero_Niveau <> 1 Then
                Return GP(Of Echafaudage).Acces_Lisse.Key.ToString
            ElseIf (GP(Of TRAVEE).Travee_Acces = True) And _
                             (GP(Of Echafaudage).Acces_Simple.AfficheListe = True) And GP(Of NIVEAU).Numero_Niveau <> 1 Then
                Return GP(Of Echafaudage).Acces_Simple.Key.ToString
            Else
                Return IIf(GP(Of Echafaudage).Plancher.Key <> "", GP(Of Echafaudage).Plancher.Key.ToString, "0000")
            End If
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Reads the stored Code_Plancher_Inter, so that field must be computed first. On access bays
    ''' at even levels it becomes "PLI" plus the character at index 3 of the intermediate code, e.g.
    ''' "0000" gives "PLI0"; this needs a code of at least four characters, or Substring throws.
    ''' </summary>
    Public Function Code_Plancher_FinalDefinedRule(ByVal root As ISmartDataset, _
                                ByVal value As System.String) As System.String

        If (GP(Of Echafaudage).inference = True) Or (GP(Of Echafaudage).inference = False) Then
            If Code_Plancher_Inter <> "" Then
                If (GP(Of TRAVEE).Travee_Acces = True) And GP(Of NIVEAU).Numero_Niveau Mod 2 = 0 Then
                    Return "PLI" & Code_Plancher_Inter.Substring(3, 1)
                Else
                    Return Code_Plancher_Inter
                End If
            Else
                Return "0000"
            End If
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Level 1 and below take the starting jack key. Levels strictly between 1 and Nb_Niveaux give
    ''' "INTE", and the top level gives "FINI"; with 5 levels, level 3 is "INTE" and level 5 is
    ''' "FINI".
    ''' </summary>
    Public Function Code_Niveau_MailleDefinedRule(ByVal root As ISmartDataset, _
                                ByVal value As System.String) As System.String
        If (GP(Of Echafaudage).inference = True) Or (GP(Of Echafaudage).inference = False) Then
            If (GP(Of NIVEAU).Numero_Niveau <= 1) Then
                Return GP(Of Echafaudage).Verin_Depart.Key
            Else
                If GP(Of NIVEAU).Numero_Niveau > 1 And GP(Of NIVEAU).Numero_Niveau < GP(Of NIVEAUX).Nb_Niveaux Then
                    value = "INTE"
                Else
                    value = "FINI"
                End If
            End If
        End If
        Return value
    End Function
    ''' <summary>
    ''' With a bracing diagonal, models T14 and T141 give "SPE3" on every level, and other models
    ''' give "SPE3" below the top level and "0000" on it. Without one, canopy protection marks level
    ''' 2 with "SPE1", and bottom-slope protection marks "FINI" cells with "SPE2", the canopy test
    ''' being checked first.
    ''' </summary>
    Public Function Code_Specif_ExterieurDefinedRule(ByVal root As ISmartDataset, _
                                        ByVal value As System.String) As System.String
        If GP(Of TRAVEE).Diagonale_Contreventement = True Then
            Select Case GP(Of Echafaudage).Modele.Key
                Case "T14", "T141"
                    Return "SPE3"
                Case Else
                    If GP(Of NIVEAU).Numero_Niveau <> GP(Of NIVEAUX).Nb_Niveaux Then
                        Return "SPE3"
                    Else
                        Return "0000"

                    End If
            End Select
        Else
            If (GP(Of Echafaudage).Options.Auvent_protection = True) And ( _
                            GP(Of NIVEAU).Numero_Niveau = 2) Then
                Return "SPE1"
            ElseIf (GP(Of Echafaudage).Options.Protection_bas_versant = True) And ( _
                Code_Niveau_Maille = "FINI") Then
                Return "SPE2"
            Else
                Return "0000"

            End If
        End If
    End Function
    ''' <summary>
    ''' Gives "0000" when no inner protection key is chosen and the cell number is positive;
    ''' otherwise it returns the option's Value, which can be the value of an empty key when
    ''' Numero_Maille is 0 or less.
    ''' </summary>
    Public Function Code_Specif_InterieureDefinedRule(ByVal root As ISmartDataset, _
                                                        ByVal value As System.String) As System.String

        If (GP(Of Echafaudage).Options.Protections_Interieures.Key = "") And _
            ((GP(Of Echafaudage).inference = True) Or (GP(Of Echafaudage).inference = False)) And _
            (Numero_Maille > 0) Then
            Return "0000"
        Else
            Return GP(Of Echafaudage).Options.Protections_Interieures.Value
        End If

    End Function
    ''' <summary>
    ''' Joins model key, bay width padded to four digits ("70" becomes "0070"; PadLeft never
    ''' truncates longer text), bay length as entered, level code, the literal "MILI", final floor
    ''' code, toe-board key, guard-rail key, outer specification and finally the level's console
    ''' value if a console key is set, else the inner specification, all separated by "_". Removed
    ''' cells and levels numbered 0 or less get an empty name.
    ''' </summary>
    Public Function Nom_Fichier_ImageDefinedRule(ByVal root As ISmartDataset, _
                                                        ByVal value As System.String) As System.String

        If (MailleSuppr = False) And _
                    ((GP(Of Echafaudage).inference = True) Or (GP(Of Echafaudage).inference = False)) _
                    And (Me.GP(Of NIVEAU).Numero_Niveau > 0) Then
            Return GP(Of Echafaudage).Modele.Key + "_" + _
              GP(Of Echafaudage).Largeur_Travees.Text.ToString.PadLeft(4, "0") + "_" + _
              GP(Of TRAVEE).Longueur + "_" + _
              Code_Niveau_Maille + "_MILI_" + _
              Code_Plancher_Final + "_" + _
              GP(Of Echafaudage).Plinthes.Key + "_" + _
              GP(Of Echafaudage).Garde_Corps.Key + "_" + _
              Code_Specif_Exterieur + "_" & _
              IIf(Me.GP(Of NIVEAU).CONSOLES.Key <> "", Me.GP(Of NIVEAU).CONSOLES.Value, Code_Specif_Interieure)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same name as Nom_Fichier_Image but built unconditionally and with the cell's numeric length
    ''' padded to four digits (250 gives "0250") instead of the bay's length text.
    ''' </summary>
    Public Function Nom_Fichier_Image_Pour_DecalageDefinedRule(ByVal root As ISmartDataset, _
                                                                ByVal value As System.String) As System.String
        Return GP(Of Echafaudage).Modele.Key + "_" + _
 GP(Of Echafaudage).Largeur_Travees.Text.ToString.PadLeft(4, "0") + "_" + _
 Longueur_Maille.ToString.PadLeft(4, "0") + "_" + _
 Code_Niveau_Maille + "_MILI_" + _
 Code_Plancher_Final + "_" + _
 GP(Of Echafaudage).Plinthes.Key + "_" + _
 GP(Of Echafaudage).Garde_Corps.Key + "_" + _
 Code_Specif_Exterieur + "_" & _
 IIf(Me.GP(Of NIVEAU).CONSOLES.Key <> "", Me.GP(Of NIVEAU).CONSOLES.Value, Code_Specif_Interieure)


    End Function

    ''' <summary>
    ''' Parses the bay length text; an empty string gives 0, and text that does not parse also
    ''' leaves 0 because Int32.TryParse sets its result to 0 on failure, e.g. "2570" gives 2570 and
    ''' "abc" gives 0.
    ''' </summary>
    Public Function Longueur_MailleDefinedRule(ByVal root As ISmartDataset, _
                                                        ByVal value As System.Int32) As System.Int32
        Dim inference As Boolean = Me.GP(Of Echafaudage).inference
        value = 0
        If GP(Of TRAVEE).Longueur = "" Then
            value = 0
        Else
            Int32.TryParse(GP(Of TRAVEE).Longueur, value)
        End If
        Return value
    End Function

    ''' <summary>
    ''' The three models listed keep the scaled Y offset as is; all other models shift it down by
    ''' 1000 scaled units. With DecalageY 200 and Echelle 0.5 that is 100 for the listed models and
    ''' 100 - 500 = -400 otherwise.
    ''' </summary>
    Public Function CoordonneeYDefinedRule(ByVal root As ISmartDataset, _
                                    ByVal value As System.Double) As System.Double

        If (GP(Of Echafaudage).Modele.Text = "SECURIFRAN") Or (GP(Of Echafaudage).Modele.Text = "MULTISECU 1") Or (GP(Of Echafaudage).Modele.Text = "MULTISECU 2") Then
            Return GC(Of Gestion_Decalage).DecalageY * GP(Of Echafaudage).Echelle
        Else
            Return GC(Of Gestion_Decalage).DecalageY * GP(Of Echafaudage).Echelle - (1000 * GP(Of Echafaudage).Echelle)

        End If

    End Function

    ''' <summary>
    ''' X positions are chained bay by bay: bay 1 is placed from the structure's first length, and
    ''' each later bay is placed from the stored X of the cell on the same level in the previous
    ''' bay, so bays must be computed in increasing order.
    ''' </summary>
    Public Function CoordonneeXDefinedRule(ByVal root As ISmartDataset, _
                                            ByVal value As System.Double) As System.Double

        Dim inference As Boolean = Me.GP(Of Echafaudage).inference
        Dim Longueur1 As Integer
        Dim Longueur2 As Integer

        If Me.GP(Of TRAVEE).Numero_Travee = 1 Then
            ' Rectangle and slope facades centre on half the first length, gable facades on the
            ' whole length; with Longueur1 3, Echelle 0.1 and DecalageX 0 that gives -150 and
            ' -300. When none of the three facade flags is set, the incoming value is returned
            ' unchanged.
            If (GP(Of Echafaudage).Type_Facade_Support.Rectangle = True) Or (GP(Of Echafaudage).Type_Facade_Support.Pente = True) Then
                value = -((GP(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 / 2) * 1000 * GP(Of Echafaudage).Echelle + GC(Of Gestion_Decalage).DecalageX * GP(Of Echafaudage).Echelle)
            ElseIf GP(Of Echafaudage).Type_Facade_Support.Pignon = True Then
                value = -(GP(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 * 1000 * GP(Of Echafaudage).Echelle + GC(Of Gestion_Decalage).DecalageX * GP(Of Echafaudage).Echelle)
            End If
        ElseIf Me.GP(Of TRAVEE).Numero_Travee > 1 And GP(Of NIVEAU).Numero_Niveau <> 0 Then
            Longueur1 = 0
            ' Numero_Travee - 2 is passed to At, so with bays numbered from 1 this selects the bay
            ' before the current one; a length that does not parse counts as 0.
            Int32.TryParse(GP(Of TRAVEES).TRAVEE.At(GP(Of TRAVEE).Numero_Travee - 2).Longueur, Longueur1)
            Longueur2 = 0
            Int32.TryParse(GP(Of TRAVEE).Longueur, Longueur2)
            ' Centre-to-centre spacing is half of each bay's length, scaled: previous X -100,
            ' lengths 2000 and 3000, Echelle 0.1 give -100 + 100 + 150 = 150.
            value = Me.GP(Of TRAVEES).TRAVEE.At(GP(Of TRAVEE).Numero_Travee - 2).NIVEAUX.NIVEAU.At(GP(Of NIVEAU).Numero_Niveau - 1).MAILLES.MAILLE.CoordonneeX + ((Longueur1 / 2) * GP(Of Echafaudage).Echelle + (Longueur2 / 2) * GP(Of Echafaudage).Echelle)
        End If
        Return value

    End Function


    ''' <summary>
    ''' Level 1 sits at 0; from level 2 each level rises 2000 scaled units above the one before,
    ''' starting from the 3D construction offset and lowered by the cell's scaled Z offset. Level 4
    ''' with offset 50, Echelle 0.1 and no cell offset gives 50 + 200 * 2 = 450.
    ''' </summary>
    Public Function CoordonneeZDefinedRule(ByVal root As ISmartDataset, _
                                    ByVal value As System.Double) As System.Double

        If GP(Of NIVEAU).Numero_Niveau = 1 Then
            Return 0
        ElseIf GP(Of NIVEAU).Numero_Niveau = 2 Then
            Return GP(Of Echafaudage).Donnees_Construction_3D.DecalageZ + (2000 * GP(Of Echafaudage).Echelle) * (GP(Of NIVEAU).Numero_Niveau - 2) - (GC(Of Gestion_Decalage).DecalageZ * GP(Of Echafaudage).Echelle)
        ElseIf GP(Of NIVEAU).Numero_Niveau > 2 Then
            Return GP(Of Echafaudage).Donnees_Construction_3D.DecalageZ + (2000 * GP(Of Echafaudage).Echelle) * (GP(Of NIVEAU).Numero_Niveau - 2) - (GC(Of Gestion_Decalage).DecalageZ * GP(Of Echafaudage).Echelle)
        Else

        End If

    End Function
    ''' <summary>
    ''' A cell can be removed only outside access bays, and only when it is on the top level or the
    ''' cell above it is marked removed; it reads the stored MailleAuDessusSuppr.
    ''' </summary>
    Public Function Maille_SuppressibleDefinedRule(ByVal root As ISmartDataset, _
                                                        ByVal value As System.Boolean) As System.Boolean

        Return ((GP(Of NIVEAU).Numero_Niveau = GP(Of NIVEAUX).Nb_Niveaux) Or _
                (MailleAuDessusSuppr)) And _
                GP(Of TRAVEE).Travee_Acces = False

    End Function
    ''' <summary>
    ''' Passing Numero_Niveau to At selects the next level up when levels are numbered from 1; the
    ''' top level has nothing above and gives False.
    ''' </summary>
    Public Function MailleAuDessusSupprDefinedRule(ByVal root As ISmartDataset, _
                                                    ByVal value As System.Boolean) As System.Boolean

        If GP(Of NIVEAU).Numero_Niveau < GP(Of NIVEAUX).Nb_Niveaux Then
            Return GP(Of TRAVEE).NIVEAUX.NIVEAU.At(GP(Of NIVEAU).Numero_Niveau).MAILLES.MAILLE.MailleSuppr
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Looks at the same level in the previous bay, found by the same indexing as CoordonneeX; the
    ''' first bay and level 1 give False.
    ''' </summary>
    Public Function Maille_Precedente_SupprDefinedRule(ByVal root As ISmartDataset, _
                                                        ByVal value As System.Boolean) As System.Boolean

        If GP(Of TRAVEE).Numero_Travee > 1 And GP(Of NIVEAU).Numero_Niveau > 1 Then
            Return GP(Of TRAVEES).TRAVEE.At(GP(Of TRAVEE).Numero_Travee - 2).NIVEAUX.NIVEAU.At(GP(Of NIVEAU).Numero_Niveau - 1).MAILLES.MAILLE.MailleSuppr
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Passing Numero_Travee to At selects the following bay; the last bay, and level 1, give
    ''' False.
    ''' </summary>
    Public Function Maille_Suivante_SupprDefinedRule(ByVal root As ISmartDataset, _
                                                      ByVal value As System.Boolean) As System.Boolean

        If (GP(Of TRAVEE).Numero_Travee >= 1 And GP(Of TRAVEE).Numero_Travee < GP(Of TRAVEES).Nb_Travees) And (GP(Of NIVEAU).Numero_Niveau > 1) Then
            Return GP(Of TRAVEES).TRAVEE.At(GP(Of TRAVEE).Numero_Travee).NIVEAUX.NIVEAU.At(GP(Of NIVEAU).Numero_Niveau - 1).MAILLES.MAILLE.MailleSuppr
        Else
            Return False
        End If

    End Function

#End Region

End Class

''' <summary>
''' Container node whose only content is its MAILLE child; it uses the same index-0 and "MAILLES[n]"
''' sibling lookup as MAILLE.
''' </summary>
Public NotInheritable Class MAILLES
    Inherits WrapSmartDataset
#Region "Indexeurs statiques"
    ''' <summary>
    ''' Index 0 returns this wrapper; any other n wraps the parent's child named "MAILLES[n]".
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As MAILLES
        Get
            If (index = 0) Then
                Return Me
            Else
                Return New MAILLES(Me.Parent.Childs(String.Format("MAILLES[{0}]", index)))
            End If
        End Get
    End Property
#End Region
#Region "Constructeurs"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As ISmartDataset)
        MyBase.New(smartDataset)
    End Sub
#End Region
#Region "Champs"
#End Region
#Region "Objets"
    ''' <summary>
    ''' Returns a new wrapper over the child named "MAILLE"; callers reach cell n of this container
    ''' through that wrapper's At(n) or indexer.
    ''' </summary>
    Public ReadOnly Property MAILLE() As MAILLE
        Get
            Return New MAILLE(Me.Childs("MAILLE"))
        End Get
    End Property

#End Region
#Region "Méthodes"

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of MAILLES)
        Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
    End Function

    Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As MAILLES
        Return New MAILLES(smartDataset)
    End Function

    ''' <summary>
    ''' Same lookup as the default indexer of this class, returning this wrapper for 0.
    ''' </summary>
    Public Shadows Function At(ByVal index As Integer) As MAILLES
        If (index = 0) Then
            Return Me
        Else
            Return New MAILLES(Me.Parent.Childs(String.Format("MAILLES[{0}]", index)))
        End If
    End Function
#End Region
#Region "Vérificateurs"

#End Region
#Region "Déterminateurs"

#End Region

End Class

End Namespace
