Imports Minetec.SmartDataset
Imports BusinessProject.SCH_Nomenclature

''' <summary>
''' Nomenclature d'une ligne : les LIGNE des données techniques (schéma NOMENCLATURE), une par rangée, avec leurs
''' quantités, prix, remises et marges, et les totaux de la liste. Quantité, prix net et taux de marge imposé d'une
''' ligne, remise et marge imposées de la liste se saisissent ; les règles du schéma recalculent le reste. La saisie
''' se fait sur une copie, que Valider rend comme données techniques.
''' </summary>
Partial Public Class Frm_Nomenclature
    Implements IFormBusiness

    Private _IsNew As Boolean = False
    Private _ValidationOk As Boolean = False
    Private _SmartDatasetConfiguration As ISmartDataset = Nothing
    Private _SmartDatasetTechnicalData As ISmartDataset = Nothing
    ''' <summary>
    ''' Set in FormLoad by reading back the serialized technical data; the rules, the grid and the
    ''' totals all work on it, and only BtnOkClick puts it in place of _SmartDatasetTechnicalData.
    ''' </summary>
    Private _Travail As ISmartDataset = Nothing
    ''' <summary>
    ''' Runs the NOMENCLATURE rules on _Travail from FormLoad until the form closes, so each entry
    ''' is recalculated as soon as it is written.
    ''' </summary>
    Private _Stepper As SmartDataStepper2
    ''' <summary>
    ''' One row per LIGNE, in the order GetChilds gives them: the i-th row stands for the i-th
    ''' LIGNE, which LigneSaisie and Rafraichir both rely on.
    ''' </summary>
    Private _Table As New DataTable("LIGNE")
    Private _Totaux As New Label()
    Private _Remise As New TextBox(), _Marge As New TextBox()
    ''' <summary>
    ''' True while Rafraichir copies the rules' results into _Table, so LigneSaisie does not send
    ''' them back as entries.
    ''' </summary>
    Private _Rafraichit As Boolean

    ''' <summary>The columns shown; those in Saisies are edited.</summary>
    Private Shared ReadOnly Colonnes() As String = {"Num_Ligne", "Key", "Designation", "Quantite", "PTarif", "Total_Prix_Tarif_Ligne", "PCCom", "Prix_Vente_Net", "TauxDeMarge_Impose", "Remise_Composant", "Total_Prix_Vente_Net", "Poids_Qte"}
    ''' <summary>
    ''' Every other column of Colonnes is made read-only in the grid.
    ''' </summary>
    Private Shared ReadOnly Saisies() As String = {"Quantite", "Prix_Vente_Net", "TauxDeMarge_Impose"}

#Region "Constructeurs"
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal smartDatasetConfiguration As ISmartDataset, ByVal smartDatasetTechnicalData As ISmartDataset, ByVal IsNew As Boolean)
        InitializeComponent()
        _IsNew = IsNew
        _SmartDatasetConfiguration = smartDatasetConfiguration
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
            Return _SmartDatasetConfiguration
        End Get
        Set(ByVal value As ISmartDataset)
            _SmartDatasetConfiguration = value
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

    ''' <summary>The list of the working copy.</summary>
    Public ReadOnly Property Lignes() As LIGNES
        Get
            ' Each read wraps _Travail anew, so it reflects the values the rules have set since
            ' the last read.
            Return New Liste_Nomenclature(_Travail).LIGNES
        End Get
    End Property

    Private Sub FormLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' Without technical data the form shows no lines; OK then leaves SmartDatasetTechnicalData
        ' as it was given, because _Travail stays Nothing.
        If _SmartDatasetTechnicalData Is Nothing Then Exit Sub
        _Travail = BusinessHelper.CreateSmartDataSetFromText(BusinessHelper.SerializeSmartDataSetToText(_SmartDatasetTechnicalData))
        _Stepper = New SmartDataStepper2(_Travail)
        _Stepper.Start()
        AddHandler Me.FormClosed, Sub() _Stepper.Stop()
        For Each c As String In Colonnes
            ' Key and Designation hold text; every other column is numeric.
            _Table.Columns.Add(c, If(c = "Key" OrElse c = "Designation", GetType(String), GetType(Double)))
        Next
        For Each ligne In Lignes.GetChilds(Of LIGNE)()
            ' The values follow the order of Colonnes, so each lands in its own column.
            _Table.Rows.Add(Colonnes.Select(Function(c) ligne.Fields(c).Value).ToArray())
        Next
        ' The handler is added only after the rows are filled, so loading them is not taken for an
        ' entry.
        AddHandler _Table.ColumnChanged, AddressOf LigneSaisie
        Me.datagridView1.DataSource = _Table
        For Each col As DataGridViewColumn In Me.datagridView1.Columns
            col.ReadOnly = Array.IndexOf(Saisies, col.Name) < 0
        Next
        ' The list's totals below the lines, with its imposed discount and margin.
        Dim bas As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 56}
        _Totaux.AutoSize = True
        bas.Controls.AddRange(New Control() {New Label() With {.Text = "Remise imposée %", .AutoSize = True}, _Remise, New Label() With {.Text = "Marge imposée %", .AutoSize = True}, _Marge, _Totaux})
        Me.Controls.Add(bas)
        bas.BringToFront() : Me.datagridView1.BringToFront()
        _Remise.Text = Lignes.Remise_Totale_Imposee.ToString : _Marge.Text = Lignes.Marge_PC_Com_Pourcentage_Imposee.ToString
        ' The value is read with Val, so text that is not a number imposes 0.
        AddHandler _Remise.Validated, Sub() Saisir(Sub() Lignes.Remise_Totale_Imposee = Val(_Remise.Text))
        AddHandler _Marge.Validated, Sub() Saisir(Sub() Lignes.Marge_PC_Com_Pourcentage_Imposee = Val(_Marge.Text))
        Rafraichir()
    End Sub

    ''' <summary>A value typed in a row goes to its LIGNE.</summary>
    Private Sub LigneSaisie(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        If _Rafraichit Then Exit Sub
        ' The row's position picks the LIGNE: an edit in the third row goes to the third LIGNE.
        Dim ligne = Lignes.GetChilds(Of LIGNE)().ElementAt(_Table.Rows.IndexOf(e.Row))
        Saisir(Sub() ligne.Fields(e.Column.ColumnName).Value = e.ProposedValue)
    End Sub

    Private Sub Saisir(ByVal saisie As Action)
        Try
            ' An entry the rules reject is reported, and the refresh still runs, so the grid shows
            ' the value the LIGNE kept.
            saisie()
        Catch ex As Exception
            BusinessHelper.Error(ex.Message, "Nomenclature")
        End Try
        Rafraichir()
    End Sub

    ''' <summary>The rows and totals as the rules left them.</summary>
    Private Sub Rafraichir()
        _Rafraichit = True
        Dim i As Integer = 0
        For Each ligne In Lignes.GetChilds(Of LIGNE)()
            For Each c As String In Colonnes
                ' A cell is written only when it differs from its field, which leaves unchanged
                ' cells untouched.
                If Not Object.Equals(_Table.Rows(i)(c), ligne.Fields(c).Value) Then _Table.Rows(i)(c) = ligne.Fields(c).Value
            Next
            i += 1
        Next
        ' Cleared before the totals are read, so the user's next entries reach the LIGNE again.
        _Rafraichit = False
        With Lignes
            ' Amounts show two decimals and the weight three, for example a weight of 12.5 shows
            ' as 12.500 kg.
            _Totaux.Text = String.Format("Tarif : {0:0.00}   Net HT : {1:0.00}   Remise : {2:0.00} % ({3:0.00})   Marge : {4:0.00} ({5:0.00} %)   TVA : {6:0.00}   TTC : {7:0.00}   Poids : {8:0.000} kg",
                .Total_Prix_Tarif, .Total_Prix_Net, .Remise_Totale, .RemiseEnEuro, .Marge_PC_Com_Valeur, .Marge_PC_Com_Pourcentage, .MontantTVA, .TotalTTC, .Poids_Total)
        End With
    End Sub

    Private Sub BtnOkClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Commits the cell still being edited, so its ColumnChanged carries the value to its LIGNE
        ' before the copy is handed over.
        Me.datagridView1.EndEdit()
        ' Raises Validated on the discount and margin boxes, so a value typed there but not yet
        ' left is applied too.
        Me.ValidateChildren()
        If _Travail IsNot Nothing Then _SmartDatasetTechnicalData = _Travail
        _ValidationOk = True
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        ' _ValidationOk stays False and the technical data stay as given; the changes made to
        ' _Travail are not passed on.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
