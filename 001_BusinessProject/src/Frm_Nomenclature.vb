Imports Minetec.SmartDataset

''' <summary>
''' Nomenclature d'une ligne : les LIGNE des données techniques (schéma NOMENCLATURE), une par
''' rangée, un champ par colonne. Valider reporte les cellules modifiées dans les données.
''' </summary>
Partial Public Class Frm_Nomenclature
    Implements IFormBusiness

    Private _IsNew As Boolean = False
    Private _ValidationOk As Boolean = False
    Private _SmartDatasetConfiguration As ISmartDataset = Nothing
    Private _SmartDatasetTechnicalData As ISmartDataset = Nothing
    ''' <summary>The LIGNE node behind each row of the table.</summary>
    Private _Lignes As New List(Of ISmartDataset)
    Private _Table As New DataTable("LIGNE")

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

    Private Sub FormLoad(ByVal sender As Object, ByVal e As EventArgs)
        If _SmartDatasetTechnicalData IsNot Nothing Then FindLignes(_SmartDatasetTechnicalData)
        For Each ligne As ISmartDataset In _Lignes
            For Each sd As ISmartData In ligne
                If Not _Table.Columns.Contains(sd.Name) Then _Table.Columns.Add(sd.Name, GetType(Object))
            Next
        Next
        For Each ligne As ISmartDataset In _Lignes
            Dim row As DataRow = _Table.NewRow()
            For Each sd As ISmartData In ligne
                row(sd.Name) = sd.Value
            Next
            _Table.Rows.Add(row)
        Next
        _Table.AcceptChanges()
        Me.datagridView1.DataSource = _Table
    End Sub

    Private Sub FindLignes(ByVal smartDataset As ISmartDataset)
        For Each child As ISmartDataset In smartDataset.Childs
            If child.Name = "LIGNE" Then
                _Lignes.Add(child)
            Else
                FindLignes(child)
            End If
        Next
    End Sub

    Private Sub BtnOkClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.datagridView1.EndEdit()
        Me.BindingContext(_Table).EndCurrentEdit()
        For i As Integer = 0 To _Table.Rows.Count - 1
            Dim row As DataRow = _Table.Rows(i)
            If row.RowState <> DataRowState.Modified Then Continue For
            For Each col As DataColumn In _Table.Columns
                If _Lignes(i).Contains(col.ColumnName) AndAlso Not Object.Equals(row(col, DataRowVersion.Original), row(col)) Then
                    _Lignes(i)(col.ColumnName).Value = row(col)
                End If
            Next
        Next
        _ValidationOk = True
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
