' Shows one configuration as raw text in a rich text box and as a tree grid with one row per
' dataset. The estimate-line and order-line constructors parse the line's text into a dataset,
' while the dataset constructor serializes the given dataset to text. The load handler starts the
' recursive fill from the root.
Imports System.Windows.Forms

Imports Minetec.Components
Imports Minetec.Components.Toolkit
Imports Minetec.Business
Imports Minetec.SmartDataset
Imports Minetec.Common

Public Partial Class FormConfigurationData
    Inherits MinetecForm

#Region "Membres"
    Private _SmartDataset As ISmartDataset
#End Region

#Region "Constructeurs"
    Public Sub New(ByVal configurationLine As ISmartEstimateLine)
        InitializeComponent()
        richTextBox1.Text = configurationLine.ConfigurationData
        _SmartDataset = BusinessHelper.CreateSmartDataSetFromText(configurationLine.ConfigurationData)
    End Sub
    Public Sub New(ByVal configurationLine As ISmartOrderLine)
        InitializeComponent()
        richTextBox1.Text = configurationLine.ConfigurationData
        _SmartDataset = BusinessHelper.CreateSmartDataSetFromText(configurationLine.ConfigurationData)
    End Sub

    Public Sub New(ByVal smartdataset As ISmartDataset)
        InitializeComponent()
        richTextBox1.Text = BusinessHelper.SerializeSmartDataSetToText(smartdataset)
        _SmartDataset = smartdataset
    End Sub
#End Region

    Private Sub FormConfigurationDataLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' Passing Nothing as parent makes the root dataset a top-level grid row.
        DisplaySmartDatasetInTreeGridView(Nothing, _SmartDataset)
    End Sub


    Public Sub DisplaySmartDatasetInTreeGridView(ByVal nodeParent As TreeDatagridNode, ByVal smartDataset As ISmartDataset)
        ' Returns without drawing anything when the form holds no dataset.
        If _SmartDataset Is Nothing Then Return

        ' Column 0 holds the dataset name and each data item takes one column after it, so a
        ' dataset with 3 items needs 4 columns.
        Dim nbColumn As Integer = (smartDataset.ToList.Count + 1)
        Dim newNode As New TreeDatagridNode()

        ' The column count only grows, so a wider child widens the whole grid and narrower rows
        ' leave their trailing cells empty.
        If treeDatagridView1.ColumnCount < nbColumn Then
            treeDatagridView1.ColumnCount = nbColumn
        End If

        Dim column As Integer = 0
        Dim valuesrow(nbColumn - 1) As String
        valuesrow(0) = smartDataset.Name
        For Each sd As ISmartData In smartDataset.ToList
            column += 1
            valuesrow(column) = sd.ToString
        Next
        If nodeParent Is Nothing Then
            newNode = treeDatagridView1.Nodes.Add(valuesrow)
        Else
            newNode = nodeParent.Nodes.Add(valuesrow)
        End If

        ' Expanding the parent after each child is added keeps every nested level open in the
        ' grid.
        If nodeParent IsNot Nothing Then
            nodeParent.Expand()
        End If

        ' Recursion adds each child dataset under the row just created, to any depth.
        For Each sds As ISmartDataset In smartDataset.Childs
            DisplaySmartDatasetInTreeGridView(newNode, sds)
        Next

    End Sub


End Class
