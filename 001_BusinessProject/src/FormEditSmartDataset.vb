' Shows one smart dataset as an editable tree grid, where each data item becomes a name/value row
' and each child dataset becomes a collapsed row that is filled only when expanded. Edits in the
' value column are converted and written back to the model. ValueChanged handlers on each
' displayed item push model changes back into their cells through a Uri-keyed lookup of nodes.
' Changes raised by other code are counted, and while that count is above zero, user edits are
' ignored until the one-second timer resets it. The isloading flag and the temporary removal of
' the grid's CellValueChanged handler keep programmatic cell writes from being taken as user
' edits, and menu items copy, inject or open datasets through clipboard text or a separate grid
' form.
Imports Minetec.Components
Imports Minetec.Services
Imports Minetec.SmartDataset
Imports Minetec.Common
Imports Minetec.SmartDataset.Injection
Imports Minetec.Services.Abs
Imports Minetec.SmartDataset.Enums
Imports System.Data.SqlClient
Imports Minetec.Common.Enums


Partial Public Class FormEditSmartDataset
    Inherits Minetec.Components.Toolkit.MinetecForm

    ''' <summary>
    ''' True during the first load, rebuilds, refreshes and shutdown. While it is set,
    ''' AddOrRemoveHandler does nothing, new rows get no ValueChanged handler and grid edits are not
    ''' written back. It starts True so that the first display in FormLoad attaches handlers only
    ''' once, at its end.
    ''' </summary>
    Private isloading As Boolean = True
    ''' <summary>
    ''' Dataset shown at the root of the tree; BtnDisplayParentClick replaces it with its parent.
    ''' </summary>
    Private _SmartDatasetConfiguration As Minetec.SmartDataset.ISmartDataset = Nothing
    ''' <summary>
    ''' Count of model changes not made by this form since the last timer tick; while it is above
    ''' zero, TreeDatagridView1CellValueChanged ignores edits.
    ''' </summary>
    Private nbSmartDatasetConfigurationChanged As Integer = 0
    ''' <summary>
    ''' Maps each displayed item's Uri to its node, so a ValueChanged from the model finds the row
    ''' to refresh. It is cleared on each full rebuild, and Add throws if a second item with the
    ''' same Uri arrives.
    ''' </summary>
    Private smartDataDictionary As New Dictionary(Of String, TreeDatagridNode)
    ''' <summary>
    ''' Row index selected before a rebuild, restored afterwards when still in range; 0 means
    ''' nothing to restore.
    ''' </summary>
    Private positionLigne As Integer = 0
    ''' <summary>
    ''' Raised while this form writes an edit into the model, so the Changed events caused by that
    ''' write are not counted as outside changes and do not trigger nested write-backs.
    ''' </summary>
    Private DataChangegByThisForm As Boolean

    Public Property SmartDatasetConfiguration() As Minetec.SmartDataset.ISmartDataset
        Get
            Return _SmartDatasetConfiguration
        End Get
        Set(ByVal value As Minetec.SmartDataset.ISmartDataset)
            _SmartDatasetConfiguration = value
        End Set
    End Property

    Public Sub New(ByVal smartDatasetConfiguration As Minetec.SmartDataset.ISmartDataset)

        ' The InitializeComponent() call is required for Windows Forms designer support.
        Me.InitializeComponent()
        ' The same dataset is also given to the form's binding source.
        _SmartDatasetConfiguration = smartDatasetConfiguration
        Me.smartDataSetBindingSourceConfiguration.SmartDataset = Me._SmartDatasetConfiguration

    End Sub

    Private Sub FormLoad(ByVal sender As Object, ByVal e As EventArgs)

        ' The dataset is displayed while isloading is still True from its initial value;
        ' subscribing, starting the timer and clearing the flag come after. The NodeExpanding
        ' handler is added last, after the root node has already been expanded.
        If Not _SmartDatasetConfiguration Is Nothing Then
            Me.DisplaySmartDataset()

        End If
        AddHandler _SmartDatasetConfiguration.Changed, AddressOf SmartDatasetConfiguration_Changed
        ' Timer1Tick clears the change counter at most once per interval, so after an outside
        ' change, edits stay blocked for up to one second.
        Me.timer1.Interval = 1000
        Me.timer1.Start()
        Me.isloading = False

        AddHandler Me.treeDatagridView1.NodeExpanding, AddressOf Me.TreeDatagridView1_NodeExpanding

    End Sub

    Public Sub DisplaySmartDataset()
        Try
            ' Remembers the selected row index so it can be reselected once the tree is rebuilt.
            Me.positionLigne = 0
            If Not (treeDatagridView1.CurrentCell Is Nothing) Then
                Me.positionLigne = treeDatagridView1.CurrentCell.RowIndex
            End If

            ' Detaches from the current items before the dictionary is cleared, while isloading is
            ' still False. Once isloading is set, AddOrRemoveHandler would return at once and the
            ' old handlers would stay attached.
            Me.AddOrRemoveHandler(False)
            isloading = True
            Me.smartDataDictionary.Clear()
            Me.treeDatagridView1.SuspendLayout()
            Me.treeDatagridView1.Nodes.Clear()
            Dim nodeSmartDataset As New TreeDatagridNode
            ' The root row shows the dataset name and Uri in its two columns.
            nodeSmartDataset = Me.treeDatagridView1.Nodes.Add(_SmartDatasetConfiguration.Name, _SmartDatasetConfiguration.Uri)
            nodeSmartDataset.Tag = _SmartDatasetConfiguration
            DisplaySmartDatasetInTreeGridView(treeDatagridView1, nodeSmartDataset, _SmartDatasetConfiguration)
            ' Keeps this expansion from reaching TreeDatagridView1_NodeExpanding, since the root's
            ' rows were already filled just above.
            notTreeDatagridView1_NodeExpanding = True
            If Not nodeSmartDataset Is Nothing Then
                nodeSmartDataset.Expand()
            End If
            notTreeDatagridView1_NodeExpanding = False
            Try
                ' Column 1 holds values. Index 0 counts as no saved position, and the bound check
                ' covers a tree that now has fewer rows.
                If Me.positionLigne <> 0 AndAlso Me.positionLigne < Me.treeDatagridView1.Rows.Count Then
                    Me.treeDatagridView1.CurrentCell = Me.treeDatagridView1.Rows(Me.positionLigne).Cells(1)
                End If
            Catch ex As Exception

            End Try
            Me.treeDatagridView1.ResumeLayout()

            isloading = False

            ' With isloading False again, this attaches ValueChanged to every item in the fresh
            ' dictionary; none were attached during the build because isloading was True then.
            Me.AddOrRemoveHandler(True)
            ' Parent navigation is offered only when the current dataset has a parent.
            Me.btnDisplayParent.Enabled = (Not _SmartDatasetConfiguration Is Nothing AndAlso Not _SmartDatasetConfiguration.Parent Is Nothing)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub SmartDatasetConfiguration_Changed(ByVal sender As Object, ByVal e As SmartChangedEventArgs)


        ' Only value, reference and table-initialisation changes are counted, and only when this
        ' form is not the one writing; other actions are ignored.
        Select Case e.Action
            Case SmartChangedAction.ValueChanged, SmartChangedAction.ReferenceChanged
                If DataChangegByThisForm Then Exit Sub
                Me.nbSmartDatasetConfigurationChanged += 1
            Case SmartChangedAction.InitTable

                If DataChangegByThisForm Then Exit Sub
                Me.nbSmartDatasetConfigurationChanged += 1

        End Select

    End Sub

    Public Sub Timer1Tick(ByVal sender As Object, ByVal e As EventArgs)

        ' Each tick resets a positive count to zero, so outside changes block edits only until the
        ' next tick; a zero count is left as it is.
        If Me.nbSmartDatasetConfigurationChanged = 0 Then
        ElseIf Me.nbSmartDatasetConfigurationChanged > 0 Then
            Me.nbSmartDatasetConfigurationChanged = 0
        Else


        End If

    End Sub

    ''' <summary>
    ''' When True, NodeExpanding does nothing; it is set only around the root expansion in
    ''' DisplaySmartDataset.
    ''' </summary>
    Dim notTreeDatagridView1_NodeExpanding As Boolean

    Private Sub TreeDatagridView1_NodeExpanding(ByVal sender As Object, ByVal e As ExpandingEventArgs)
        If notTreeDatagridView1_NodeExpanding Then Exit Sub

        ' A child dataset's row first holds one placeholder child whose first cell reads "(...)".
        ' On first expansion the placeholder is removed and the real rows are built from the
        ' dataset kept in the node's Tag, so later expansions find no placeholder and rebuild
        ' nothing.
        If e.Node.HasChildren AndAlso e.Node.Nodes.First.Cells(0).Value = "(...)" Then
            e.Node.Nodes.RemoveAt(0)
            Me.DisplaySmartDatasetInTreeGridView(Me.treeDatagridView1, e.Node, e.Node.Tag)
        End If

    End Sub

    ''' <summary>
    ''' Fills nodeSmartDataset with one name/value row per item of smartDataset, then one collapsed
    ''' row per child dataset; a Nothing dataset adds nothing.
    ''' </summary>
    Public Sub DisplaySmartDatasetInTreeGridView(ByVal treeDatagridView1 As TreeDatagridView, ByVal nodeSmartDataset As TreeDatagridNode, ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)

        If smartDataset Is Nothing Then Exit Sub
        nodeSmartDataset.Tag = smartDataset
        ' Dataset rows are drawn white on steel blue whether selected or not, which sets them
        ' apart from item rows.
        nodeSmartDataset.DefaultCellStyle.BackColor = Color.SteelBlue
        nodeSmartDataset.DefaultCellStyle.ForeColor = Color.White
        nodeSmartDataset.DefaultCellStyle.SelectionBackColor = Color.SteelBlue
        nodeSmartDataset.DefaultCellStyle.SelectionForeColor = Color.White
        nodeSmartDataset.DefaultCellStyle.Font = New Font("Arial", 8, FontStyle.Regular)


        Dim nodeSmartData As New TreeDatagridNode
        Dim cellSmartDataValue As DataGridViewCell
        For Each smartdata As Minetec.SmartDataset.ISmartData In smartDataset
            Dim firstLine As Object() = {smartdata.Name, smartdata.Value}
            nodeSmartData = nodeSmartDataset.Nodes.Add(firstLine)
            nodeSmartData.Tag = smartdata
            cellSmartDataValue = nodeSmartData.Cells(1)
            ' Add throws when the Uri is already present, which ends the whole fill, because the
            ' exception is not caught here.
            smartDataDictionary.Add(smartdata.Uri, nodeSmartData)
            ' During a full rebuild, handlers are attached later by AddOrRemoveHandler; rows added
            ' by a later expansion attach here directly.
            If Not isloading Then AddHandler smartdata.ValueChanged, AddressOf SmartDataValueChanged

            Try
                ' Passing isFirst as True lets AffecteValueCell swap in a check box or image cell
                ' for the item's type. A failure on one item is ignored so the other rows still
                ' appear.
                Me.AffecteValueCell(nodeSmartData, 1, smartdata, True)
            Catch ex As Exception
            End Try
        Next
        For Each _smartDataset As Minetec.SmartDataset.ISmartDataset In smartDataset.Childs
            nodeSmartData = New TreeDatagridNode
            nodeSmartData = nodeSmartDataset.Nodes.Add(_smartDataset.Name, _smartDataset.Uri)
            nodeSmartData.Tag = _smartDataset
            ' The "(...)" text is what TreeDatagridView1_NodeExpanding looks for before filling
            ' this row.
            nodeSmartData.Nodes.Add("(...)", _smartDataset.Uri)
        Next

    End Sub

    ''' <summary>
    ''' Builds a combo cell bound to GetList that stores the chosen entry's Key as the cell value
    ''' and shows its Text. DisplayStyle Nothing draws no drop-down button until the cell is edited.
    ''' </summary>
    Public Function CreateComboCell(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As DataGridViewComboBoxCell
        Dim comboCell As New DataGridViewComboBoxCell
        comboCell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        comboCell.DisplayMember = "Text"
        comboCell.ValueMember = "Key"
        comboCell.DataSource = GetList(smartDatasets)
        Return comboCell
    End Function

    ''' <summary>
    ''' Key/text pair used as one combo entry; its property names match the cell's ValueMember and
    ''' DisplayMember.
    ''' </summary>
    Public Class ClsData

        Public Sub New(key As String, text As String)
            Me._Key = key
            Me._text = text
        End Sub

        Private _Key As String
        Public Property Key() As String
            Get
                Return Me._Key
            End Get
            Set(Value As String)
                Me._Key = Value
            End Set
        End Property

        Private _text As String
        Public Property Text() As String
            Get
                Return Me._text
            End Get
            Set(Value As String)
                Me._text = Value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' The list always starts with a placeholder entry, followed by one entry per dataset read from
    ''' its Key and Text fields and shown as key and text together. For two datasets the list has
    ''' three entries, and a Nothing or empty input gives only the placeholder.
    ''' </summary>
    Public Function GetList(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As List(Of ClsData)

        Dim cls As New List(Of ClsData)
        Dim kt As New Minetec.Common.KeyText("", "(Aucun)", Minetec.Common.ViewKeyText.Text)
        cls.Add(New ClsData(kt.Key, kt.DisplayText))
        If Not smartDatasets Is Nothing AndAlso smartDatasets.Any Then
            For Each elt As Minetec.SmartDataset.ISmartDataset In smartDatasets
                kt = New Minetec.Common.KeyText(elt("Key").ToString, elt("Text").ToString, Minetec.Common.ViewKeyText.KeyAndText)
                cls.Add(New ClsData(kt.Key, kt.DisplayText))

            Next
        End If
        Return cls
    End Function


    ''' <summary>
    ''' Chooses the cell kind for one value and writes the item's value into it. The grid's
    ''' CellValueChanged handler is removed for the duration so these writes do not come back as
    ''' user edits, then added again at the end.
    ''' </summary>
    Public Sub AffecteValueCell(ByVal node As TreeDatagridNode, ByVal indexCell As Integer, ByVal mySmartdata As Minetec.SmartDataset.ISmartData, ByVal isFirst As Boolean)
        RemoveHandler Me.treeDatagridView1.CellValueChanged, AddressOf Me.TreeDatagridView1CellValueChanged
        Try

            Dim cell As DataGridViewCell = Nothing

            ' Branch order matters. If the parent's type has keys, only an item named KEY in any
            ' case becomes a combo of parent link rows, and its siblings keep their cell.
            ' Otherwise, keys on the item's own type make a combo of its link rows. The bool/image
            ' choice is made only when there are no keys, and only on the first display.
            If Not mySmartdata.DataType.Parent.SmartKeys Is Nothing AndAlso mySmartdata.DataType.Parent.SmartKeys.Any Then
                If (mySmartdata.Name.ToUpper = "KEY") Then
                    Dim comboCell As DataGridViewComboBoxCell = Me.CreateComboCell(mySmartdata.DataType.GetDataLinkParentRows(mySmartdata))
                    node.Cells(indexCell) = comboCell
                End If


            ElseIf Not mySmartdata.DataType.SmartKeys Is Nothing AndAlso mySmartdata.DataType.SmartKeys.Any Then
                Dim comboCell As DataGridViewComboBoxCell = Me.CreateComboCell(mySmartdata.DataType.GetDataLinkRows(mySmartdata))
                node.Cells(indexCell) = comboCell
            Else

                If isFirst Then
                    Select Case mySmartdata.DataType.sdType
                        Case SDType.SDBool

                            Dim c As New DataGridViewCheckBoxCell

                            c.FalseValue = False
                            node.Cells(indexCell) = c

                        Case SDType.SDImg

                            Dim imageCell As New DataGridViewImageCell

                            imageCell.ImageLayout = DataGridViewImageCellLayout.Zoom
                            node.Cells(indexCell) = imageCell

                    End Select
                End If
            End If

            ' A Nothing value makes GetType throw, so the cell keeps its previous type and value;
            ' this catch keeps that from skipping the handler re-add below.
            Try
                cell = node.Cells(indexCell)
                cell.ValueType = mySmartdata.Value.GetType
                cell.Value = mySmartdata.Value

            Catch ex As Exception


            End Try

        Catch ex As Exception
        End Try
        AddHandler Me.treeDatagridView1.CellValueChanged, AddressOf Me.TreeDatagridView1CellValueChanged
    End Sub

    ''' <summary>
    ''' Called when the model changes an item's value; the Uri lookup finds its row. Passing isFirst
    ''' as False keeps the cell's existing kind, though combo cells are still rebuilt.
    ''' </summary>
    Public Sub SmartDataValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim smartdata As Minetec.SmartDataset.ISmartData = DirectCast(sender, Minetec.SmartDataset.ISmartData)
        If smartDataDictionary.ContainsKey(smartdata.Uri) Then
            Dim cellSmartDataValue As TreeDatagridNode = smartDataDictionary.Item(smartdata.Uri)
            Me.AffecteValueCell(cellSmartDataValue, 1, smartdata, False)
        End If

    End Sub
    ''' <summary>
    ''' Attaches or detaches SmartDataValueChanged for every item in the dictionary. It does nothing
    ''' while isloading is True, so callers must call it before setting that flag or after clearing
    ''' it.
    ''' </summary>
    Public Sub AddOrRemoveHandler(ByVal active As Boolean)
        If isloading Then Exit Sub
        'Partie "SmartData"
        Try

            For Each cellSmartDataValue As TreeDatagridNode In smartDataDictionary.Values

                ' Every dictionary node holds an item in its Tag, since only item rows are added
                ' to the dictionary.
                Dim smartdata As Minetec.SmartDataset.ISmartData = DirectCast(cellSmartDataValue.Tag, Minetec.SmartDataset.ISmartData)
                If active Then
                    AddHandler smartdata.ValueChanged, AddressOf SmartDataValueChanged
                Else
                    RemoveHandler smartdata.ValueChanged, AddressOf SmartDataValueChanged
                End If


            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult, unlike the cancel button below.
    ''' </summary>
    Private Sub BtnOkClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub BtnCancelClick(sender As Object, e As EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Write-back path for a user edit. Edits are ignored while this form is writing, while a
    ''' rebuild or refresh runs, and while outside changes are still counted.
    ''' </summary>
    Public Sub TreeDatagridView1CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        If DataChangegByThisForm Then Exit Sub
        If isloading Then Exit Sub
        If nbSmartDatasetConfigurationChanged > 0 And DataChangegByThisForm = False Then Exit Sub

        Try
            Dim node As TreeDatagridNode = treeDatagridView1.CurrentNode
            ' Only rows whose Tag is of the concrete class named SmartData are written; dataset
            ' rows are skipped.
            If node.Tag.GetType.Name = "SmartData" Then

                Dim smartData As Minetec.SmartDataset.ISmartData = DirectCast(node.Tag, Minetec.SmartDataset.ISmartDataAdmin)
                ' The value is converted to the item's type before the flag is raised, so a
                ' conversion error leaves the flag False and shows its message in textBox1.
                Dim valueSmartdata As Object = SmartDataHelper.ConvertTosdTypeValue(smartData.DataType.sdType, treeDatagridView1.CurrentCell.Value)
                DataChangegByThisForm = True
                smartData.Value = valueSmartdata

            End If

            Me.textBox1.Visible = False
        Catch ex As Exception
            Me.textBox1.Text = ex.Message
            Me.textBox1.Visible = True

        End Try
        ' After a write or a failure, every row is refreshed from the model with the timer paused,
        ' and the flag is cleared only after that refresh.
        Me.timer1.Enabled = False
        Me.ActualiseCellsTreeDatagrid()
        Me.timer1.Enabled = True
        DataChangegByThisForm = False
    End Sub

    ''' <summary>
    ''' Re-reads each visible row from the model with isloading set, so the cell writes it causes
    ''' are not taken as edits. Combo cells are always rebuilt, which also recreates their choice
    ''' lists. Other item cells are rewritten only when the shown value differs from the model by
    ''' Object.Equals; for example, a cell showing 5 while the model holds 7 is rewritten.
    ''' </summary>
    Public Sub ActualiseCellsTreeDatagrid()

        isloading = True
        Try
            For Each DataGridViewRow As DataGridViewRow In treeDatagridView1.Rows

                Dim nodeSmartDataset As TreeDatagridNode = treeDatagridView1.GetNodeForRow(DataGridViewRow)
                If TypeOf (nodeSmartDataset.Cells(1)) Is DataGridViewComboBoxCell Then
                    Dim comboCell As DataGridViewComboBoxCell = DirectCast(nodeSmartDataset.Cells(1), DataGridViewComboBoxCell)

                    If nodeSmartDataset.Tag.GetType.Name = "SmartData" Then
                        Dim smartData As Minetec.SmartDataset.ISmartData = DirectCast(nodeSmartDataset.Tag, Minetec.SmartDataset.ISmartDataAdmin)
                        Try
                            Me.AffecteValueCell(nodeSmartDataset, 1, smartData, False)
                        Catch ex As Exception
                        End Try


                    End If

                Else
                    If nodeSmartDataset.Tag.GetType.Name = "SmartData" Then
                        Dim smartData As Minetec.SmartDataset.ISmartData = DirectCast(nodeSmartDataset.Tag, Minetec.SmartDataset.ISmartDataAdmin)
                        If Not Object.Equals(nodeSmartDataset.Cells(1).Value, smartData.Value) Then


                            Try
                                Me.AffecteValueCell(nodeSmartDataset, 1, smartData, False)
                            Catch ex As Exception
                            End Try
                        End If

                    End If

                End If

            Next

        Catch ex As Exception
        End Try

        isloading = False


    End Sub

    Public Sub TreeDatagridView1CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' When wired to the grid's DataError event, an empty body leaves e.ThrowException False, so
    ''' cell data errors are dropped without the grid's default dialog.
    ''' </summary>
    Public Sub TreeDatagridView1DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)



    End Sub


    ''' <summary>
    ''' Item handlers are detached before isloading is set, since AddOrRemoveHandler does nothing
    ''' once it is True. The timer is then stopped and the dataset's Changed event is left.
    ''' </summary>
    Public Sub FormEditSmartDatasetFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        Try

            Me.AddOrRemoveHandler(False)

            ' Set so cell writes during shutdown are ignored.
            isloading = True

            Me.timer1.Stop()

            RemoveHandler _SmartDatasetConfiguration.Changed, AddressOf SmartDatasetConfiguration_Changed
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Column chosen by the last header click; it stays -1 until then, which makes the search do
    ''' nothing.
    ''' </summary>
    Private columnIndex_Current As Integer = -1
    Public Sub TreeDatagridView1ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        Try
            Me.textSearch.BringToFront()

            ' Places the search box over the top of the clicked column, shifting grid coordinates
            ' by the grid's location on the form.
            Dim rect As Rectangle = Me.treeDatagridView1.GetColumnDisplayRectangle(e.ColumnIndex, False)
            Me.textSearch.SetBounds(rect.X + Me.treeDatagridView1.Location.X, rect.Y + Me.treeDatagridView1.Location.Y, rect.Width, rect.Height)
            Me.textSearch.Visible = True
            Me.textSearch.Focus()
            columnIndex_Current = e.ColumnIndex

        Catch ex As Exception

        End Try
    End Sub

    Public Sub TextSearchTextChanged(sender As Object, e As EventArgs)
        If Not Me.textSearch.Visible Then Exit Sub


        ' Static, so it keeps the row of the last match between calls. When the current row is
        ' that match, the search starts one row lower, which lets Enter step to the next hit.
        Static _previous As Integer = -1
        Dim firstRowToSearchIndex As Integer = 0

        If Not (treeDatagridView1.CurrentRow Is Nothing) Then

            firstRowToSearchIndex = Me.treeDatagridView1.CurrentRow.RowIndex
            If _previous = firstRowToSearchIndex Then firstRowToSearchIndex += 1

        End If

        ' Makes at most two passes: from the start row to the end, then once more from row 0 if
        ' nothing matched and the start was above 0. With ten rows and the last match at row 4,
        ' rows 5 to 9 are scanned, then rows 0 to 9; no match leaves the selection unchanged.
        Do

            If columnIndex_Current < 0 Then Exit Do

            For y As Integer = firstRowToSearchIndex To treeDatagridView1.Rows.Count - 1

                Dim cell As DataGridViewCell = Me.treeDatagridView1.Rows(y).Cells(columnIndex_Current)

                ' An empty search text matches nothing. The test is a case-insensitive substring
                ' search in the current culture.
                If Me.textSearch.Text <> "" And Not cell.Value Is Nothing AndAlso cell.Value.ToString.IndexOf(Me.textSearch.Text, StringComparison.CurrentCultureIgnoreCase) >= 0 Then

                    Me.treeDatagridView1.CurrentCell = Me.treeDatagridView1.Rows(y).Cells(columnIndex_Current)
                    Me.textSearch.Visible = True
                    Me.textSearch.Focus()
                    _previous = y
                    Exit Sub

                End If


            Next
            _previous = -1
            If firstRowToSearchIndex <= 0 Then Exit Do
            firstRowToSearchIndex = 0

        Loop

    End Sub

    ''' <summary>
    ''' Enter repeats the search to move to the next match and is marked handled so it is not
    ''' processed further.
    ''' </summary>
    Private Sub textSearchKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If e.KeyChar = ChrW(Keys.Enter) Then
            Me.TextSearchTextChanged(sender, EventArgs.Empty)
            e.Handled = True
        End If
    End Sub

    Public Sub TextSearchLeave(sender As Object, e As EventArgs)
        ' Hidden before being cleared, so the TextChanged raised by clearing returns at once
        ' instead of searching.
        Me.textSearch.Visible = False
        Me.textSearch.Text = ""
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from the current dataset and reselects the previous row index.
    ''' </summary>
    Public Sub BtnActualClick(sender As Object, e As EventArgs)
        Try
            Me.DisplaySmartDataset()

        Catch ex As Exception

        End Try

    End Sub

    Public Sub BtnDisplayParentClick(sender As Object, e As EventArgs)
        Try
            If Not _SmartDatasetConfiguration.Parent Is Nothing Then

                ' The Changed subscription moves with the displayed dataset, so only the dataset
                ' now shown feeds the change counter.
                RemoveHandler _SmartDatasetConfiguration.Changed, AddressOf SmartDatasetConfiguration_Changed
                _SmartDatasetConfiguration = _SmartDatasetConfiguration.Parent
                AddHandler _SmartDatasetConfiguration.Changed, AddressOf SmartDatasetConfiguration_Changed
                Me.DisplaySmartDataset()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Puts the whole root of the shown dataset on the clipboard as serialized text, not only the
    ''' part that is displayed.
    ''' </summary>
    Public Sub CopierRootToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim Text = BusinessProject.BusinessHelper.SerializeSmartDataSetToText(Me._SmartDatasetConfiguration.Root)
        Clipboard.SetText(Text)
    End Sub

    ''' <summary>
    ''' Finds the dataset for the selected row: for a dataset row, its own dataset; for an item row,
    ''' the dataset that owns the item. Any other Tag type copies nothing.
    ''' </summary>
    Public Sub CopierSmartDatsetSélectionnéToolStripMenuItemClick(sender As Object, e As EventArgs)
        Try
            If Not (Me.treeDatagridView1.CurrentNode Is Nothing) Then
                Dim SmartDatasetCurrent As Minetec.SmartDataset.ISmartDataset = Nothing
                If Not (Me.treeDatagridView1.CurrentNode.Tag Is Nothing) Then
                    If Me.treeDatagridView1.CurrentNode.Tag.GetType.Name = "SmartDataset" Then
                        SmartDatasetCurrent = Me.treeDatagridView1.CurrentNode.Tag
                    ElseIf Me.treeDatagridView1.CurrentNode.Tag.GetType.Name = "SmartData" Then
                        Dim SmartdataCurrent As Minetec.SmartDataset.ISmartData = DirectCast(Me.treeDatagridView1.CurrentNode.Tag, Minetec.SmartDataset.ISmartDataAdmin)
                        SmartDatasetCurrent = SmartdataCurrent.Parent
                    End If
                    If Not SmartDatasetCurrent Is Nothing Then
                        Dim Text = BusinessProject.BusinessHelper.SerializeSmartDataSetToText(SmartDatasetCurrent)
                        Clipboard.SetText(Text)
                    End If
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Parses clipboard text into a dataset and injects it into the root of the shown dataset.
    ''' </summary>
    Public Sub InjecterSurRootToolStripMenuItemClick(sender As Object, e As EventArgs)
        Try

            Dim Text As String = Clipboard.GetText
            Dim ds As Minetec.SmartDataset.ISmartDataset = BusinessProject.BusinessHelper.CreateSmartDataSetFromText(Text)

            ' Any failure in reading, parsing or injecting is shown in a message.
            Minetec.SmartDataset.Injection.SmartDatasetInjectionExtension.Inject(Me._SmartDatasetConfiguration.Root, ds)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves the target the same way as the copy command, then injects the clipboard dataset
    ''' into that dataset instead of the root.
    ''' </summary>
    Public Sub InjecterSurSmartdatasetCourantToolStripMenuItemClick(sender As Object, e As EventArgs)
        Try

            If Not (Me.treeDatagridView1.CurrentNode Is Nothing) Then
                Dim SmartDatasetCurrent As Minetec.SmartDataset.ISmartDataset = Nothing
                If Not (Me.treeDatagridView1.CurrentNode.Tag Is Nothing) Then
                    If Me.treeDatagridView1.CurrentNode.Tag.GetType.Name = "SmartDataset" Then
                        SmartDatasetCurrent = Me.treeDatagridView1.CurrentNode.Tag
                    ElseIf Me.treeDatagridView1.CurrentNode.Tag.GetType.Name = "SmartData" Then
                        Dim SmartdataCurrent As Minetec.SmartDataset.ISmartData = DirectCast(Me.treeDatagridView1.CurrentNode.Tag, Minetec.SmartDataset.ISmartDataAdmin)
                        SmartDatasetCurrent = SmartdataCurrent.Parent
                    End If

                    If Not SmartDatasetCurrent Is Nothing Then
                        Dim Text As String = Clipboard.GetText
                        Dim ds As Minetec.SmartDataset.ISmartDataset = BusinessProject.BusinessHelper.CreateSmartDataSetFromText(Text)
                        Minetec.SmartDataset.Injection.SmartDatasetInjectionExtension.Inject(SmartDatasetCurrent, ds)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves the target the same way, then opens that dataset in a separate FormGrid window
    ''' shown without waiting for it to close.
    ''' </summary>
    Public Sub AfficherSmartDatsetCourantDansUneGrilleToolStripMenuItemClick(sender As Object, e As EventArgs)
        Try
            If Not (Me.treeDatagridView1.CurrentNode Is Nothing) Then
                Dim SmartDatasetCurrent As Minetec.SmartDataset.ISmartDataset = Nothing
                If Not (Me.treeDatagridView1.CurrentNode.Tag Is Nothing) Then
                    If Me.treeDatagridView1.CurrentNode.Tag.GetType.Name = "SmartDataset" Then
                        SmartDatasetCurrent = Me.treeDatagridView1.CurrentNode.Tag
                    ElseIf Me.treeDatagridView1.CurrentNode.Tag.GetType.Name = "SmartData" Then
                        Dim SmartdataCurrent As Minetec.SmartDataset.ISmartData = DirectCast(Me.treeDatagridView1.CurrentNode.Tag, Minetec.SmartDataset.ISmartDataAdmin)
                        SmartDatasetCurrent = SmartdataCurrent.Parent
                    End If
                    If Not SmartDatasetCurrent Is Nothing Then
                        Dim f As New FormGrid(SmartDatasetCurrent)
                        f.Show()

                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
End Class
