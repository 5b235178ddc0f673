Imports Minetec.SmartDataset
Imports Minetec.SmartDatasetCollection
Imports BusinessProject.SCH_Definition

''' <summary>
''' Formulaire de configuration d'un échafaudage (schémas Echafaudage et NOMENCLATURE).
''' The configuration lives in smartDataSetBindingSource1, the technical data (the bill of materials) beside it;
''' the rules of both schemas run while the form holds them.
''' </summary>
Partial Public Class Echafaudage2

    Private _Steppers As New List(Of SmartDataStepper2)
    Private _Vue3D As Label

#Region "Constructeurs"
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Constructeur pour la saisie d'une ligne (BusinessHelper.OpenFormConfiguration).
    ''' </summary>
    Public Sub New(ByVal smartDatasetConfiguration As ISmartDataset, ByVal smartDatasetTechnicalData As ISmartDataset, ByVal IsNew As Boolean)
        InitializeComponent()
        _IsNew = IsNew
        If smartDatasetConfiguration IsNot Nothing Then Me.SmartDatasetConfiguration = smartDatasetConfiguration
        _SmartDatasetTechnicalData = smartDatasetTechnicalData
    End Sub
#End Region

#Region "IFormBusiness"
    Public ReadOnly Property ValidationOk() As Boolean Implements IFormBusiness.ValidationOk
        Get
            Return _ValidationOk
        End Get
    End Property

    Public Property SmartDatasetConfiguration() As ISmartDataset Implements IFormBusiness.SmartDatasetConfiguration
        Get
            Return smartDataSetBindingSource1.SmartDataset
        End Get
        Set(ByVal value As ISmartDataset)
            smartDataSetBindingSource1.SmartDataset = value
        End Set
    End Property

    Public Property SmartDatasetTechnicalData() As ISmartDataset Implements IFormBusiness.SmartDatasetTechnicalData
        Get
            Return _SmartDatasetTechnicalData
        End Get
        Set(ByVal value As ISmartDataset)
            _SmartDatasetTechnicalData = value
        End Set
    End Property
#End Region

#Region "Données"
    Private ReadOnly Property Definition() As Echafaudage
        Get
            Return New Echafaudage(SmartDatasetConfiguration)
        End Get
    End Property

    ''' <summary>Starts the rules of a dataset that no binding source runs.</summary>
    Private Sub StartRules(ByVal sd As ISmartDataset)
        If sd IsNot Nothing AndAlso sd.SmartDataStepper Is Nothing Then
            Dim stepper As New SmartDataStepper2(sd)
            stepper.Start()
            _Steppers.Add(stepper)
        End If
    End Sub

    ''' <summary>Each choice list of a new scaffold takes its first choice.</summary>
    Public Shared Sub ChoixParDefaut(ByVal e As Echafaudage)
        e.Type_Facade_Support.Rectangle = True
        For Each liste As WrapSmartDataset In New WrapSmartDataset() {e.Modele, e.Verin_Depart, e.Largeur_Travees, e.Plancher, e.Plinthes, e.Garde_Corps, e.Ancrage, e.Acces_Lisse, e.Acces_Simple}
            If liste.Fields("Key").ToString = "" Then Helper.RAZ_SmartDataset(liste, True, liste.GetSmartKey(1))
        Next
    End Sub

    ''' <summary>
    ''' The façade's dimensions (m) into the structure; the rules then give the bays, levels and cells.
    ''' Type: 0 rectangle, 1 slope, 2 gable.
    ''' </summary>
    Public Shared Sub DefinirFacade(ByVal e As Echafaudage, ByVal type As Integer, ByVal h1 As Double, ByVal h2 As Double, ByVal h3 As Double, ByVal l1 As Double, ByVal l2 As Double)
        e.Type_Facade_Support.Rectangle = (type = 0)
        e.Type_Facade_Support.Pente = (type = 1)
        e.Type_Facade_Support.Pignon = (type = 2)
        With e.Structure_Echafaudage
            .HAUT1.Hauteur1 = h1
            .HAUT2.Hauteur2 = h2
            .HAUT3.Hauteur3 = h3
            .LONG1.Longueur1 = l1
            .LONG2.Longueur2 = l2
        End With
    End Sub

    ''' <summary>
    ''' The bill of materials of the structure: each cell's file name (Nom_Fichier_Image: model_width_length_level_MILI_
    ''' floor_toeboard_guardrail_exterior_interior) names its parts: a frame (model_width), a ledger (model_length), the
    ''' base jack on level 1, and the floor, toe board, guardrail and protection codes that are set ("0000" is none);
    ''' then the anchors. Each part is one LIGNE with its count, its data and prices from PRIX; the NOMENCLATURE rules
    ''' price the lines and total them.
    ''' </summary>
    Public Shared Sub ConstruireNomenclature(ByVal e As Echafaudage, ByVal technicalData As ISmartDataset)
        Dim quantites As New Dictionary(Of String, Integer)
        Dim ajouter = Sub(key As String, nb As Integer)
                          If key = "" OrElse key = "0000" OrElse nb <= 0 Then Exit Sub
                          If quantites.ContainsKey(key) Then quantites(key) += nb Else quantites.Add(key, nb)
                      End Sub
        For Each tv In e.Structure_Echafaudage.TRAVEES.GetChilds(Of TRAVEE)()
            For Each nv In tv.NIVEAUX.GetChilds(Of NIVEAU)()
                Dim nom As String = nv.MAILLES.MAILLE.Nom_Fichier_Image
                If String.IsNullOrEmpty(nom) Then Continue For
                Dim p() As String = nom.Split("_"c)
                ajouter(p(0) & "_" & p(1), 1)
                ajouter(p(0) & "_" & p(2), 1)
                If p(3) <> "INTE" AndAlso p(3) <> "FINI" Then ajouter(p(3), 1)
                For i As Integer = 5 To p.Length - 1
                    ajouter(p(i), 1)
                Next
            Next
        Next
        ajouter(e.Ancrage.Key, e.Ancrage.NbAncrages)

        Dim lignes As New SCH_Nomenclature.Liste_Nomenclature(technicalData)
        Dim prix As ISmartDatasetCollection = CommandsHelper.SmartDatasetCollectionManager.Get("PRIX")
        ' A list made again starts empty; then one line at a time: each line counts 1 in Nombre_Lignes_Ajoutees, which
        ' sets Nombre_Composants (the line count).
        lignes.LIGNES.Nombre_Composants = 0
        For n As Integer = 0 To quantites.Count - 1
            Dim key As String = quantites.Keys(n)
            lignes.LIGNES.Nombre_Composants = n + 1
            Dim ligne = lignes.LIGNES.GetChilds(Of SCH_Nomenclature.LIGNE)().Last()
            ligne.Variable_Calcul = 1
            Dim article As ISmartDataset = If(prix.Exists(key), prix.Get(key), Nothing)
            ligne.Key = key
            ligne.Designation = If(article Is Nothing, key, article("Designation").ToString)
            ligne.Text = If(article Is Nothing, key, article("Text").ToString)
            If article IsNot Nothing Then
                ligne.Poids = article("Poids").ToDouble
                ligne.Pachat = article("Pachat").ToDouble
                ligne.Coeff = article("Coeff").ToDouble
                ligne.Prix_Commercial = article("Prix_Commercial").ToDouble
                ligne.ShortText = article("ShortText").ToDouble
            End If
            ligne.OrdreTri = n + 1
            ligne.Quantite = quantites(key)
        Next
    End Sub
#End Region

#Region "Evénements du concepteur"
    Private Sub Echafaudage2Load(ByVal sender As Object, ByVal e As EventArgs)
        StartRules(SmartDatasetConfiguration)
        StartRules(_SmartDatasetTechnicalData)
        AddHandler Me.FormClosed, Sub() _Steppers.ForEach(Sub(s) s.Stop())
        Config_Echaf = Not _IsNew OrElse Definition.Structure_Echafaudage.TRAVEES.Nb_Travees > 0
        If Not Config_Echaf Then ChoixParDefaut(Definition)
        With Definition.Structure_Echafaudage
            textBox6.Text = .HAUT1.Hauteur1.ToString : textBox7.Text = .HAUT2.Hauteur2.ToString : textBox4.Text = .HAUT3.Hauteur3.ToString
            textBox5.Text = .LONG1.Longueur1.ToString : textBox8.Text = .LONG2.Longueur2.ToString
        End With
        radioButton5.Checked = Definition.Type_Facade_Support.Pente
        radioButton4.Checked = Definition.Type_Facade_Support.Pignon
        radioButton6.Checked = Not (radioButton5.Checked Or radioButton4.Checked)
        Facade_Validee = Config_Echaf
        button3.Enabled = Facade_Validee
        navigator1.SelectedIndex = If(Config_Echaf, 2, 0)
        Button2Click(Me, EventArgs.Empty)
    End Sub

    Private Sub BtnOkClick(ByVal sender As Object, ByVal e As EventArgs)
        _ValidationOk = True
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        _ValidationOk = False
        Me.Close()
    End Sub

    ''' <summary>Plan: the drawing of the SHP* shapes.</summary>
    Private Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        Using f As New Form(), pb As New PictureBox()
            f.Text = "Plan de l'échafaudage (cliquer pour fermer)"
            f.ClientSize = New Size(900, 600)
            pb.Dock = DockStyle.Fill
            pb.Image = DessinerPlan(SmartDatasetConfiguration, f.ClientSize.Width, f.ClientSize.Height)
            f.Controls.Add(pb)
            AddHandler pb.Click, Sub() f.Close()
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The scaffold seen from the front, as its 3D data describe it: the façade's shapes (Facade.ChaineFacade, or the
    ''' shapes of its type when the wall is hidden) and the selected bay and level bands, each a "shp$X1$Y1..$X4$Y4$TX1..
    ''' $TY4$Z1$Z2$R$G$B" piece drawn as its bottom edge X1-X2 at height Z1 and top edge TX1-TX2 at Z2; then the cells
    ''' (MAILLE) as outlines, each from its X (its left side) over its length (coordinates a tenth of the shapes' units).
    ''' </summary>
    Public Shared Function DessinerPlan(ByVal definition As ISmartDataset, ByVal largeur As Integer, ByVal hauteur As Integer) As Bitmap
        Dim e As New Echafaudage(definition)
        Dim d = e.Donnees_Construction_3D
        Dim chaines As String = d.Facade.ChaineFacade
        If String.IsNullOrEmpty(chaines) Then
            With d.Facade
                chaines = If(e.Type_Facade_Support.Pignon, String.Join(vbCrLf, .SHP1P.Chaine, .SHP2P.Chaine, .SHP3P.Chaine, .SHP4P.Chaine),
                             If(e.Type_Facade_Support.Pente, .SHP1PN.Chaine & vbCrLf & .SHP2PN.Chaine, .SHP1R.Chaine))
            End With
        End If
        chaines &= vbCrLf & d.BandeauTravee.ChaineBandeauTravee & vbCrLf & d.BandeauNiveau.ChaineBandeauNiveau
        Dim formes As New List(Of Tuple(Of PointF(), Color, Boolean))
        For Each f() As String In chaines.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(c) c.StartsWith("shp$")).Select(Function(c) c.Split("$"c))
            If f.Length < 22 Then Continue For
            formes.Add(Tuple.Create({New PointF(Val(f(1)), Val(f(17))), New PointF(Val(f(3)), Val(f(17))), New PointF(Val(f(11)), Val(f(18))), New PointF(Val(f(9)), Val(f(18)))},
                                    Color.FromArgb(CInt(Val(f(19))) Mod 256, CInt(Val(f(20))) Mod 256, CInt(Val(f(21))) Mod 256), True))
        Next
        Dim hNiveau As Single = 20000 * e.Echelle
        For Each tv In e.Structure_Echafaudage.TRAVEES.GetChilds(Of TRAVEE)()
            For Each nv In tv.NIVEAUX.GetChilds(Of NIVEAU)()
                Dim m = nv.MAILLES.MAILLE
                If String.IsNullOrEmpty(m.Nom_Fichier_Image) Then Continue For
                Dim x As Single = m.CoordonneeX * 10, l As Single = m.Longueur_Maille * e.Echelle * 10, z As Single = m.CoordonneeZ * 10
                Dim haut As Single = If(nv.Numero_Niveau = 1, d.DecalageZ * 10, z + hNiveau)
                formes.Add(Tuple.Create({New PointF(x, z), New PointF(x + l, z), New PointF(x + l, haut), New PointF(x, haut)}, Color.Black, False))
            Next
        Next
        Dim bmp As New Bitmap(largeur, hauteur)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            If formes.Count = 0 Then Return bmp
            Dim tous = formes.SelectMany(Function(f) f.Item1).ToList()
            Dim minX = tous.Min(Function(p) p.X), maxX = tous.Max(Function(p) p.X), minY = tous.Min(Function(p) p.Y), maxY = tous.Max(Function(p) p.Y)
            Dim echelle As Single = Math.Min((largeur - 20) / Math.Max(1, maxX - minX), (hauteur - 20) / Math.Max(1, maxY - minY))
            For Each f In formes
                Dim poly = f.Item1.Select(Function(p) New PointF(10 + (p.X - minX) * echelle, hauteur - 10 - (p.Y - minY) * echelle)).ToArray()
                If f.Item3 Then
                    Using b As New SolidBrush(Color.FromArgb(160, f.Item2))
                        g.FillPolygon(b, poly)
                    End Using
                End If
                g.DrawPolygon(Pens.Black, poly)
            Next
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Lancer la construction 3D. The 3D view is a renderer that is not rebuilt: a plain page stands in for it and
    ''' shows what the view would be given (the scaffold's size and the cells' part files, Chaine_Fichier_MAQBAR).
    ''' </summary>
    Private Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim t = Definition.Structure_Echafaudage.TRAVEES
        Dim niveaux As Integer = If(t.Nb_Travees > 0, t.TRAVEE.NIVEAUX.Nb_Niveaux, 0)
        Definition.Donnees_Construction_3D.AfficherMur = checkBox6.Checked
        textBox_NB_TRAVEES.Text = t.Nb_Travees.ToString
        textBox_NB_NIVEAUX.Text = niveaux.ToString
        Dim fichiers As String = String.Join(vbNewLine, t.GetChilds(Of TRAVEE)().SelectMany(Function(tv) tv.NIVEAUX.Chaine_Fichier_MAQBAR.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(l) Not l.StartsWith("obj,,")))
        Dim page As String = String.Format("Vue 3D non disponible : page de remplacement du visualiseur.{0}{0}{1} travée(s), {2} niveau(x), échelle {3}{0}{0}{4}",
            vbNewLine, t.Nb_Travees, niveaux, Definition.Echelle_affichee, fichiers)
        webBrowser1.DocumentText = "<html><body><pre>" & page & "</pre></body></html>"
        ' The browser may render nothing here: the same page stands in its place.
        If _Vue3D Is Nothing Then
            _Vue3D = New Label() With {.Bounds = webBrowser1.Bounds, .Anchor = webBrowser1.Anchor, .BackColor = Color.White, .Font = New Font("Arial", 8)}
            webBrowser1.Parent.Controls.Add(_Vue3D)
            _Vue3D.BringToFront()
        End If
        _Vue3D.Text = page
    End Sub

    ''' <summary>Liste du matériel: the bill of materials of the structure, priced, shown in the estimate's line form.</summary>
    Private Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not Facade_Validee Then
            BusinessHelper.Info("Veuillez valider les dimensions de la façade.", "Liste du matériel")
            Exit Sub
        End If
        If _SmartDatasetTechnicalData Is Nothing Then
            _SmartDatasetTechnicalData = BusinessHelper.CreateSmartDataSetFromFile("NOMENCLATURE.xsds")
            StartRules(_SmartDatasetTechnicalData)
        End If
        ConstruireNomenclature(Definition, _SmartDatasetTechnicalData)
        Dim f As IFormBusiness = BusinessHelper.OpenFormConfiguration("Frm_Nomenclature", SmartDatasetConfiguration, _SmartDatasetTechnicalData, False)
        If f IsNot Nothing AndAlso f.ValidationOk Then
            _SmartDatasetTechnicalData = f.SmartDatasetTechnicalData
            StartRules(_SmartDatasetTechnicalData)
        End If
        BtnOk.Visible = True
        button1.Visible = True
        button1.Enabled = True
    End Sub

    ''' <summary>Valider dimensions façade: the typed dimensions into the structure, checked.</summary>
    Private Sub Button4Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim type As Integer = If(radioButton5.Checked, 1, If(radioButton4.Checked, 2, 0))
        Dim ha1 As Double = Val(textBox6.Text), ha2 As Double = Val(textBox7.Text), ha3 As Double = Val(textBox4.Text)
        Dim lo1 As Double = Val(textBox5.Text), lo2 As Double = Val(textBox8.Text)
        If ha1 <= 0 OrElse lo1 <= 0 OrElse (type = 1 AndAlso ha2 <= ha1) OrElse (type = 2 AndAlso (ha3 <= ha1 OrElse lo2 <= 0)) Then
            BusinessHelper.Info("Les dimensions de la façade sont incomplètes.", "Dimensions façade")
            Exit Sub
        End If
        DefinirFacade(Definition, type, ha1, ha2, ha3, lo1, lo2)
        ' The rules have just made the bays' levels and cells: their sources bind to them again.
        SourceNiveaux.SmartBindingSourceParent = SourceTravees
        SourceMailles.SmartBindingSourceParent = SourceNiveaux
        BindingNavigatorMoveNextItemClick(sender, e)
        H1.Text = ha1.ToString : H2.Text = ha2.ToString : H3.Text = ha3.ToString : L1.Text = lo1.ToString : L2.Text = lo2.ToString
        label67.Values.Text = Definition.Structure_Echafaudage.SURFACE.Surface.ToString("0.00")
        Facade_Validee = True
        button3.Enabled = True
        Button2Click(sender, e)
        navigator1.SelectedIndex = 1
    End Sub

    ''' <summary>Heights up to 24 m; a change asks the façade to be validated again.</summary>
    Private Sub Controle_Hauteur(ByVal sender As Object, ByVal e As EventArgs)
        Controle(DirectCast(sender, Minetec.Components.TextBox), 24, "La hauteur maximale est de 24 m.")
    End Sub

    ''' <summary>Lengths up to 30 m.</summary>
    Private Sub Controle_Largeur(ByVal sender As Object, ByVal e As EventArgs)
        Controle(DirectCast(sender, Minetec.Components.TextBox), 30, "La longueur maximale est de 30 m.")
    End Sub

    Private Sub Controle(ByVal tb As Minetec.Components.TextBox, ByVal maxi As Double, ByVal message As String)
        If Val(tb.Text) > maxi Then
            BusinessHelper.Info(message, "Dimensions façade")
            tb.Text = maxi.ToString
        End If
        Facade_Validee = False
        If button3 IsNot Nothing Then button3.Enabled = False
    End Sub

    ''' <summary>The selected bay and level go to the 3D bands and the form.</summary>
    Private Sub BindingNavigatorMoveNextItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Definition.Donnees_Construction_3D.BandeauTravee.TraveeSelectionnee = SourceTravees.Position + 1
        Definition.Donnees_Construction_3D.BandeauNiveau.NiveauSelectionne = SourceNiveaux.Position + 1
        textBox1.Text = (SourceTravees.Position + 1).ToString
        textBox_Niveau.Text = (SourceNiveaux.Position + 1).ToString
    End Sub

    ''' <summary>A bay added by hand: the bays are kept as edited instead of being recomputed from the length.</summary>
    Private Sub BindingNavigatorAddNewItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Definition.Structure_Echafaudage.TRAVEES.TraveeRetouchee = True
    End Sub

    Private Sub BindingNavigatorDeleteItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Definition.Structure_Echafaudage.TRAVEES.TraveeRetouchee = True
    End Sub
#End Region

End Class
