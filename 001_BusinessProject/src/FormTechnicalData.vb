' Shows an estimate or order line's technical data both as raw text and as a tree grid built from
' that text parsed into a smart dataset. On load, the parsed dataset is walked recursively, and
' each dataset becomes one row with its children nested beneath it.
Imports Minetec.Business
Imports Minetec.SmartDataset
Imports Minetec.Data
Imports System.Data.OleDb
Imports Minetec.Common

Partial Public Class FormTechnicalData
    Inherits Minetec.Components.Toolkit.MinetecForm

    Private _SmartDataset As ISmartDataset

#Region "Constructor"
    Public Sub New(ByVal configurationLine As ISmartEstimateLine)
        InitializeComponent()
        Me.richTextBox1.Text = configurationLine.TechnicalData
        Me._SmartDataset = BusinessHelper.CreateSmartDataSetFromText(configurationLine.TechnicalData)
    End Sub
    Public Sub New(ByVal configurationLine As ISmartOrderLine)
        InitializeComponent()
        Me.richTextBox1.Text = configurationLine.TechnicalData
        Me._SmartDataset = BusinessHelper.CreateSmartDataSetFromText(configurationLine.TechnicalData)
    End Sub
#End Region

    Private Sub FormTechnicalDataLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' Passing Nothing as the parent makes the top dataset a root row of the grid.
        DisplaySmartDatasetInTreeGridView(Nothing, Me._SmartDataset)
    End Sub

    Public Sub DisplaySmartDatasetInTreeGridView(ByVal nodeParent As Minetec.Components.TreeDatagridNode, ByVal smartDataset As ISmartDataset)
        If Me._SmartDataset Is Nothing Then Exit Sub

        ' One column holds the name, plus one per item, so three items give four columns.
        Dim nbColumns As Integer = smartDataset.ToList.Count + 1

        Dim currentNode As New Minetec.Components.TreeDatagridNode

        ' Columns only grow, so rows added earlier for wider datasets keep their cells.
        If Me.treeDatagridView1.ColumnCount < nbColumns Then
            Me.treeDatagridView1.ColumnCount = nbColumns
        End If

        Dim i As Integer = 0

        Dim line(nbColumns - 1) As String
        'Ajout du champs Table
        line(0) = smartDataset.Name
        'Ajout des autres champs
        For Each sd As ISmartData In smartDataset.ToList
            i += 1
            line(i) = sd.ToString()
        Next

        If (nodeParent Is Nothing) Then
            currentNode = Me.treeDatagridView1.Nodes.Add(line)
        Else
            currentNode = nodeParent.Nodes.Add(line)
        End If

        ' Expanding the parent keeps each newly added child row visible.
        If (nodeParent IsNot Nothing) Then nodeParent.Expand()

        ' Each child dataset becomes a row under currentNode, so nesting depth follows the dataset
        ' tree.
        For Each sd As ISmartDataset In smartDataset.Childs
            DisplaySmartDatasetInTreeGridView(currentNode, sd)
        Next

    End Sub


End Class
