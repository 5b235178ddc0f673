' Wraps SmartDataset nodes in typed classes whose properties read and write named entries of
' Fields, and supplies DefinedRule functions that compute each property's default value. The two
' guardrail classes build an image file name and X/Y/Z placement from values reached through GP(Of
' ...) and GC(Of ...), scaling offsets by Echelle. Their rules read each other's stored results
' instead of recomputing them. The image name rule reads Code_Specif_Exterieur and
' Code_Specif_Interieure, and the X and Z rules read Nom_Fichier_Image, so those fields must be
' set before the rules that depend on them run. Indexed access to siblings goes through the parent
' by a bracketed child name.
Namespace SCH_Definition

''' <summary>
''' Left-side counterpart of GARDE_CORPS_DROITE. The two differ in which bay gets SPE1 and an image,
''' the side tag in the file name, which CONSOLES member chooses the last name segment, and the sign
''' of the half-bay term in X.
''' </summary>
Public NotInheritable Class GARDE_CORPS_GAUCHE
    Inherits Minetec.SmartDataset.WrapSmartDataset

    ''' <summary>
    ''' Select is deferred, so a new wrapper is created for each element every time the result is
    ''' enumerated.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of GARDE_CORPS_GAUCHE)
        Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
    End Function

    ''' <summary>
    ''' Index 0 is this node itself. Any other index, including a negative one, is resolved by name
    ''' through Parent.Childs; for example, 2 looks up "GARDE_CORPS_GAUCHE[2]". At repeats the same
    ''' logic.
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As GARDE_CORPS_GAUCHE
        Get
            If index = 0 Then
                Return Me
            Else
                Return New GARDE_CORPS_GAUCHE(Parent.Childs(String.Format("GARDE_CORPS_GAUCHE[{0}]", index)))
            End If
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' Each property reads and writes the Fields entry of the same name, converting with CStr or
    ''' CDbl on read.
    ''' </summary>
    Public Property Code_Specif_Exterieur As String
        Get
            Return CStr(Fields("Code_Specif_Exterieur").Value)
        End Get
        Set(ByVal value As String)
            Fields("Code_Specif_Exterieur").Value = value
        End Set
    End Property

    Public Property Code_Specif_Interieure As String
        Get
            Return CStr(Fields("Code_Specif_Interieure").Value)
        End Get
        Set(ByVal value As String)
            Fields("Code_Specif_Interieure").Value = value
        End Set
    End Property

    Public Property Nom_Fichier_Image As String
        Get
            Return CStr(Fields("Nom_Fichier_Image").Value)
        End Get
        Set(ByVal value As String)
            Fields("Nom_Fichier_Image").Value = value
        End Set
    End Property

    Public Property CoordonneeX As Double
        Get
            Return CDbl(Fields("CoordonneeX").Value)
        End Get
        Set(ByVal value As Double)
            Fields("CoordonneeX").Value = value
        End Set
    End Property

    Public Property CoordonneeY As Double
        Get
            Return CDbl(Fields("CoordonneeY").Value)
        End Get
        Set(ByVal value As Double)
            Fields("CoordonneeY").Value = value
        End Set
    End Property

    Public Property CoordonneeZ As Double
        Get
            Return CDbl(Fields("CoordonneeZ").Value)
        End Get
        Set(ByVal value As Double)
            Fields("CoordonneeZ").Value = value
        End Set
    End Property

    ''' <summary>
    ''' A new wrapper is built over Childs("Gestion_Decalages_GCG") on every read. The rules below
    ''' reach the same offsets through GC(Of Gestion_Decalages_GCG).
    ''' </summary>
    Public ReadOnly Property Gestion_Decalages_GCG As Gestion_Decalages_GCG
        Get
            Return New Gestion_Decalages_GCG(Childs("Gestion_Decalages_GCG"))
        End Get
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As GARDE_CORPS_GAUCHE
        Return New GARDE_CORPS_GAUCHE(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As GARDE_CORPS_GAUCHE
        If index = 0 Then
            Return Me
        Else
            Return New GARDE_CORPS_GAUCHE(Parent.Childs(String.Format("GARDE_CORPS_GAUCHE[{0}]", index)))
        End If
    End Function

#Region "Default Values"

    ''' <summary>
    ''' Conditions are tested in order and the first match wins, so SPE1 takes precedence over SPE2
    ''' and SPE3. For bay 1 on level 2 with Auvent_protection set, SPE1 is returned even if
    ''' Protection_bas_versant is set and level 2 is the last level. VB And does not short-circuit,
    ''' so every operand in a condition is evaluated. With no match, the code is "0000".
    ''' </summary>
    Public Function Code_Specif_ExterieurDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String

        ' premier garde corps côté gauche à partir du 2ème niveau
        If GP(Of TRAVEE).Numero_Travee = 1 And GP(Of NIVEAU).Numero_Niveau = 2 And GP(Of Echafaudage).Options.Auvent_protection Then

            Return "SPE1"

            ' Garde corps de protections succéssives du bas du versant
        ElseIf GP(Of Echafaudage).Options.Protection_bas_versant And GP(Of NIVEAU).Numero_Niveau = GP(Of NIVEAUX).Nb_Niveaux Then

            Return "SPE2"

        ElseIf GP(Of TRAVEE).Diagonale_Contreventement And GP(Of NIVEAU).Numero_Niveau <= GP(Of NIVEAUX).Nb_Niveaux Then

            ' For any level numbered within Nb_Niveaux the level test holds, so in that range this
            ' branch depends only on Diagonale_Contreventement.
            Return "SPE3"

        End If

        Return "0000"
    End Function

    Public Function Code_Specif_InterieureDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        ' An empty Key on Protections_Interieures gives "0000". Otherwise the option's Value, not
        ' its Key, becomes the interior code.
        If GP(Of Echafaudage).Options.Protections_Interieures.Key = "" And (GP(Of Echafaudage).inference Or Not GP(Of Echafaudage).inference) Then
            Return "0000"
        Else
            Return GP(Of Echafaudage).Options.Protections_Interieures.Value
        End If
    End Function

    Public Function Nom_Fichier_ImageDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, _
                                    ByVal value As String) As String
        ' And binds tighter than Or, so this reads as (first bay And mesh kept) Or (preceding mesh
        ' removed And mesh kept). A removed mesh never gets a left guardrail image, and within the
        ' run one appears wherever the preceding mesh was removed.
        If GP(Of TRAVEE).Numero_Travee = 1 And Not GP(Of NIVEAU).MAILLES.MAILLE.MailleSuppr _
        Or GP(Of NIVEAU).MAILLES.MAILLE.Maille_Precedente_Suppr And Not GP(Of NIVEAU).MAILLES.MAILLE.MailleSuppr Then

            ' Segments are joined with underscores. Largeur_Travees text is left-padded with zeros
            ' to four characters, so "700" becomes "0700", while a longer text is kept whole. The
            ' last segment is CONSOLES.Value when that is non-empty, otherwise the stored
            ' Code_Specif_Interieure; IIf evaluates both arguments either way. The exterior and
            ' interior codes are read from stored fields, so their rules must have run first.
            Return GP(Of Echafaudage).Modele.Key & "_" & GP(Of Echafaudage).Largeur_Travees.Text.ToString.PadLeft(4, "0"c) & "_0000_" & GP(Of NIVEAU).MAILLES.MAILLE.Code_Niveau_Maille & "_" & "GAUC_0000" & "_" & GP(Of Echafaudage).Plinthes.Key & "_" & GP(Of Echafaudage).Garde_Corps.Key & "_" & Code_Specif_Exterieur & "_" & IIf(GP(Of NIVEAU).CONSOLES.Value <> "", GP(Of NIVEAU).CONSOLES.Value, Code_Specif_Interieure)

        End If

        Return ""
    End Function

    Public Function CoordonneeXDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, _
                                   ByVal value As Double) As Double
        ' An empty image name means no guardrail image here, and X is forced to 0. This reads the
        ' stored Nom_Fichier_Image, so the image rule has to be evaluated before this one.
        If Nom_Fichier_Image = "" Then
            Return 0

        Else

            ' calcule distance maille vs milieu traveé

            Dim LongueurTravee As Integer
            ' If Longueur does not parse as an integer, TryParse leaves LongueurTravee at 0. The
            ' half-bay term then drops out, and only the offset is subtracted from the mesh X.
            Integer.TryParse(GP(Of TRAVEE).Longueur, LongueurTravee)


            ' The "/" operator divides as Double, so an odd length keeps its half: 2501 gives
            ' 1250.5. Example with mesh X 10, Longueur 3000, Echelle 0.001 and DecalageX 100: 10 -
            ' 1.5 - 0.1 = 8.4, half a bay before the mesh X.
            value = GP(Of NIVEAU).MAILLES.MAILLE.CoordonneeX - (LongueurTravee / 2 * GP(Of Echafaudage).Echelle) - (GC(Of Gestion_Decalages_GCG).DecalageX * GP(Of Echafaudage).Echelle)
            Return value


        End If
    End Function

    Public Function CoordonneeYDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, _
                                   ByVal value As Double) As Double
        ' Unlike X and Z, Y is not gated on the image name, so it is computed even when no image
        ' exists. For example, mesh Y 4, DecalageY 200 and Echelle 0.001 give 4.2.
        Return GP(Of NIVEAU).MAILLES.MAILLE.CoordonneeY + (GC(Of Gestion_Decalages_GCG).DecalageY * GP(Of Echafaudage).Echelle)

    End Function

    Public Function CoordonneeZDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, _
                                   ByVal value As Double) As Double

        ' An empty stored image name gives Z = 0, so Nom_Fichier_Image must be computed before
        ' this rule.
        If Nom_Fichier_Image = "" Then

            Return 0

        Else

            ' Two offsets are added to the mesh Z, the guardrail's own DecalageZ and the mesh's
            ' Gestion_Decalage DecalageZ, both scaled by Echelle. For example, mesh Z 2, offsets
            ' 50 and 100, and Echelle 0.001 give 2.15.
            Return GP(Of NIVEAU).MAILLES.MAILLE.CoordonneeZ + (GC(Of Gestion_Decalages_GCG).DecalageZ * GP(Of Echafaudage).Echelle) + (GP(Of NIVEAU).MAILLES.MAILLE.Gestion_Decalage.DecalageZ * GP(Of Echafaudage).Echelle)
        End If

    End Function

#End Region

End Class

''' <summary>
''' Right-side mirror of GARDE_CORPS_GAUCHE, using Gestion_Decalages_GCD offsets and sibling names
''' of the form "GARDE_CORPS_DROITE[n]".
''' </summary>
Public NotInheritable Class GARDE_CORPS_DROITE
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of GARDE_CORPS_DROITE)
        Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
    End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As GARDE_CORPS_DROITE
        Get
            If index = 0 Then
                Return Me
            Else
                Return New GARDE_CORPS_DROITE(Parent.Childs(String.Format("GARDE_CORPS_DROITE[{0}]", index)))
            End If
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property Code_Specif_Exterieur As String
        Get
            Return CStr(Fields("Code_Specif_Exterieur").Value)
        End Get
        Set(ByVal value As String)
            Fields("Code_Specif_Exterieur").Value = value
        End Set
    End Property

    Public Property Code_Specif_Interieure As String
        Get
            Return CStr(Fields("Code_Specif_Interieure").Value)
        End Get
        Set(ByVal value As String)
            Fields("Code_Specif_Interieure").Value = value
        End Set
    End Property

    Public Property Nom_Fichier_Image As String
        Get
            Return CStr(Fields("Nom_Fichier_Image").Value)
        End Get
        Set(ByVal value As String)
            Fields("Nom_Fichier_Image").Value = value
        End Set
    End Property

    Public Property CoordonneeX As Double
        Get
            Return CDbl(Fields("CoordonneeX").Value)
        End Get
        Set(ByVal value As Double)
            Fields("CoordonneeX").Value = value
        End Set
    End Property

    Public Property CoordonneeY As Double
        Get
            Return CDbl(Fields("CoordonneeY").Value)
        End Get
        Set(ByVal value As Double)
            Fields("CoordonneeY").Value = value
        End Set
    End Property

    Public Property CoordonneeZ As Double
        Get
            Return CDbl(Fields("CoordonneeZ").Value)
        End Get
        Set(ByVal value As Double)
            Fields("CoordonneeZ").Value = value
        End Set
    End Property

    Public ReadOnly Property Gestion_Decalages_GCD As Gestion_Decalages_GCD
        Get
            Return New Gestion_Decalages_GCD(Childs("Gestion_Decalages_GCD"))
        End Get
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As GARDE_CORPS_DROITE
        Return New GARDE_CORPS_DROITE(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As GARDE_CORPS_DROITE
        If index = 0 Then
            Return Me
        Else
            Return New GARDE_CORPS_DROITE(Parent.Childs(String.Format("GARDE_CORPS_DROITE[{0}]", index)))
        End If
    End Function

#Region "Default Values"

    ''' <summary>
    ''' Same precedence as the left rule, but SPE1 goes to the last bay (Numero_Travee = Nb_Travees)
    ''' instead of the first. With 5 bays, bay 5 on level 2 with Auvent_protection gets SPE1.
    ''' </summary>
    Public Function Code_Specif_ExterieurDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String

        ' premier garde corps côté droit à partir du 2ème niveau
        If GP(Of TRAVEE).Numero_Travee = GP(Of TRAVEES).Nb_Travees And GP(Of NIVEAU).Numero_Niveau = 2 And GP(Of Echafaudage).Options.Auvent_protection Then

            Return "SPE1"

            ' Garde corps de protections succéssives du bas du versant
        ElseIf GP(Of Echafaudage).Options.Protection_bas_versant And GP(Of NIVEAU).Numero_Niveau = GP(Of NIVEAUX).Nb_Niveaux Then

            Return "SPE2"

        ElseIf GP(Of TRAVEE).Diagonale_Contreventement And GP(Of NIVEAU).Numero_Niveau <= GP(Of NIVEAUX).Nb_Niveaux Then
            Return "SPE3"

        End If

        Return "0000"
    End Function

    Public Function Code_Specif_InterieureDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        If GP(Of Echafaudage).Options.Protections_Interieures.Key = "" And (GP(Of Echafaudage).inference Or Not GP(Of Echafaudage).inference) Then
            Return "0000"
        Else
            Return GP(Of Echafaudage).Options.Protections_Interieures.Value
        End If
    End Function

    Public Function Nom_Fichier_ImageDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, _
                                  ByVal value As String) As String

        ' Mirrors the left rule using the last bay and Maille_Suivante_Suppr. A kept mesh gets a
        ' right guardrail image when it is in the last bay or when the following mesh was removed.
        If GP(Of TRAVEE).Numero_Travee = GP(Of TRAVEES).Nb_Travees And Not GP(Of NIVEAU).MAILLES.MAILLE.MailleSuppr _
        Or GP(Of NIVEAU).MAILLES.MAILLE.Maille_Suivante_Suppr And Not GP(Of NIVEAU).MAILLES.MAILLE.MailleSuppr Then

            ' Tagged DRTE instead of GAUC. Here the choice tests CONSOLES.Key for non-empty, while
            ' the segment taken is CONSOLES.Value; otherwise the stored Code_Specif_Interieure is
            ' used.
            Return GP(Of Echafaudage).Modele.Key & "_" & GP(Of Echafaudage).Largeur_Travees.Text.ToString.PadLeft(4, "0"c) & "_0000_" & GP(Of NIVEAU).MAILLES.MAILLE.Code_Niveau_Maille & "_" & "DRTE_0000" & "_" & GP(Of Echafaudage).Plinthes.Key & "_" & GP(Of Echafaudage).Garde_Corps.Key & "_" & Code_Specif_Exterieur & "_" & IIf(GP(Of NIVEAU).CONSOLES.Key <> "", GP(Of NIVEAU).CONSOLES.Value, Code_Specif_Interieure)

        End If

        Return ""
    End Function

    Public Function CoordonneeXDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, _
                                   ByVal value As Double) As Double

        ' An empty stored image name gives X = 0, so Nom_Fichier_Image must be computed before
        ' this rule.
        If Nom_Fichier_Image = "" And (GP(Of Echafaudage).inference Or Not GP(Of Echafaudage).inference) Then
            Return 0
        Else

            ' calcule distance maille vs milieu traveé

            Dim LongueurTravee As Integer
            ' An unparsable Longueur leaves LongueurTravee at 0, removing the half-bay term.
            Integer.TryParse(GP(Of TRAVEE).Longueur, LongueurTravee)


            ' The half-bay is added here, placing the guardrail half a bay after the mesh X, while
            ' DecalageX is still subtracted. Mesh X 10, Longueur 3000, Echelle 0.001 and DecalageX
            ' 100 give 10 + 1.5 - 0.1 = 11.4.
            value = GP(Of NIVEAU).MAILLES.MAILLE.CoordonneeX + (LongueurTravee / 2 * GP(Of Echafaudage).Echelle) - (GC(Of Gestion_Decalages_GCD).DecalageX * GP(Of Echafaudage).Echelle)
            Return value

        End If

    End Function

    Public Function CoordonneeYDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, _
                                  ByVal value As Double) As Double
        Return GP(Of NIVEAU).MAILLES.MAILLE.CoordonneeY + (GC(Of Gestion_Decalages_GCD).DecalageY * GP(Of Echafaudage).Echelle)

    End Function

    Public Function CoordonneeZDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, _
                                   ByVal value As Double) As Double

        If Nom_Fichier_Image = "" Then

            Return 0

        Else
            ' Same Z sum as the left side, using the GCD offsets plus the mesh's own DecalageZ,
            ' each scaled by Echelle.
            Return GP(Of NIVEAU).MAILLES.MAILLE.CoordonneeZ + (GC(Of Gestion_Decalages_GCD).DecalageZ * GP(Of Echafaudage).Echelle) + (GP(Of NIVEAU).MAILLES.MAILLE.Gestion_Decalage.DecalageZ * GP(Of Echafaudage).Echelle)
        End If

    End Function

#End Region

End Class

''' <summary>
''' Holds a Key/Text pair with integer Mini and Maxi bounds. HPP, HDPMINI and HDPMAXI are derived
''' from those bounds by the rules below.
''' </summary>
Public NotInheritable Class Hauteur_Premier_Plancher
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Hauteur_Premier_Plancher)
        Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
    End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Hauteur_Premier_Plancher
        Get
            If index = 0 Then
                Return Me
            Else
                Return New Hauteur_Premier_Plancher(Parent.Childs(String.Format("Hauteur_Premier_Plancher[{0}]", index)))
            End If
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property Key As String
        Get
            Return CStr(Fields("Key").Value)
        End Get
        Set(ByVal value As String)
            Fields("Key").Value = value
        End Set
    End Property

    Public Property Text As String
        Get
            Return CStr(Fields("Text").Value)
        End Get
        Set(ByVal value As String)
            Fields("Text").Value = value
        End Set
    End Property

    Public Property Mini As Integer
        Get
            Return CInt(Fields("Mini").Value)
        End Get
        Set(ByVal value As Integer)
            Fields("Mini").Value = value
        End Set
    End Property

    Public Property HPP As Double
        Get
            Return CDbl(Fields("HPP").Value)
        End Get
        Set(ByVal value As Double)
            Fields("HPP").Value = value
        End Set
    End Property

    Public Property Maxi As Integer
        Get
            Return CInt(Fields("Maxi").Value)
        End Get
        Set(ByVal value As Integer)
            Fields("Maxi").Value = value
        End Set
    End Property

    Public Property HDPMINI As Integer
        Get
            Return CInt(Fields("HDPMINI").Value)
        End Get
        Set(ByVal value As Integer)
            Fields("HDPMINI").Value = value
        End Set
    End Property

    Public Property HDPMAXI As Integer
        Get
            Return CInt(Fields("HDPMAXI").Value)
        End Get
        Set(ByVal value As Integer)
            Fields("HDPMAXI").Value = value
        End Set
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Hauteur_Premier_Plancher
        Return New Hauteur_Premier_Plancher(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As Hauteur_Premier_Plancher
        If index = 0 Then
            Return Me
        Else
            Return New Hauteur_Premier_Plancher(Parent.Childs(String.Format("Hauteur_Premier_Plancher[{0}]", index)))
        End If
    End Function

#Region "Default Values"

    Public Function KeyDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        ' Defaults to the Key of the second entry from GetSmartKeys, skipping the first. With zero
        ' or one entry the key is empty. GetSmartKeys is called twice, once to count and once to
        ' pick.
        If GetSmartKeys.Count > 1 Then
            Return GetSmartKeys.ElementAt(1).Key
        End If

        Return ""
    End Function

    Public Function HPPDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double

        ' Mini is an Integer, but "/" yields a Double, so 1500 gives 1.5 rather than 1.
        Return CDbl(Mini / 1000)

    End Function

    Public Function HDPMINIDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Integer) As Integer

        ' Adds 2000 per level beyond the first, taking the count from
        ' Structure_Echafaudage.TRAVEES.TRAVEE.NIVEAUX. Mini 1500 with 3 levels gives 1500 + 4000
        ' = 5500. With 1 level the result is just Mini, and with 0 levels 2000 is subtracted.
        Return Mini + (2000 * (GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.TRAVEE.NIVEAUX.Nb_Niveaux - 1))

    End Function

    Public Function HDPMAXIDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Integer) As Integer

        ' Applies the same stepping to Maxi, so HDPMAXI - HDPMINI equals Maxi - Mini whenever both
        ' are computed with the same level count.
        Return Maxi + (2000 * (GP(Of Echafaudage).Structure_Echafaudage.TRAVEES.TRAVEE.NIVEAUX.Nb_Niveaux - 1))

    End Function

#End Region

End Class

Public NotInheritable Class Acces_Simple
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Acces_Simple)
        Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
    End Function

    Default Public ReadOnly Property this(ByVal index As Integer) As Acces_Simple
        Get
            If index = 0 Then
                Return Me
            Else
                Return New Acces_Simple(Parent.Childs(String.Format("Acces_Simple[{0}]", index)))
            End If
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property Key As String
        Get
            Return CStr(Fields("Key").Value)
        End Get
        Set(ByVal value As String)
            Fields("Key").Value = value
        End Set
    End Property

    Public Property Text As String
        Get
            Return CStr(Fields("Text").Value)
        End Get
        Set(ByVal value As String)
            Fields("Text").Value = value
        End Set
    End Property

    Public Property AfficheListe As Boolean
        Get
            Return CBool(Fields("AfficheListe").Value)
        End Get
        Set(ByVal value As Boolean)
            Fields("AfficheListe").Value = value
        End Set
    End Property

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Acces_Simple
        Return New Acces_Simple(smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As Acces_Simple
        If index = 0 Then
            Return Me
        Else
            Return New Acces_Simple(Parent.Childs(String.Format("Acces_Simple[{0}]", index)))
        End If
    End Function

#Region "Default Values"

    Public Function AfficheListeDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Boolean) As Boolean

        ' The list is shown only when the Lisse_acces option read through GF(Of Options) is off.
        ' The incoming value is ignored.
        Return Not GF(Of Options).Lisse_acces

    End Function

#End Region

End Class


End Namespace
