Imports System.Reflection
Imports Minetec.Business
Imports Minetec.SmartDataset
Imports MySqlConnector

''' <summary>Orders and their lines, each job through CommandsHelper or FormWorkSpace's handlers of the order tabs,
''' with the dialogs answered as a user would (a timer in their modal loop).</summary>
Public Class OrdersTests
    ''' <summary>
    ''' Every id the tests create starts with "T12_", so CleanUp can remove them all with one LIKE
    ''' pattern.
    ''' </summary>
    Private Const OrderId As String = "T12_O1"
    Private Const NewOrderId As String = "T12_O2"
    Private Const LineGuid As String = "T12_L1"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this cleanup runs before every test and clears
    ''' rows left by a run that stopped before its Finally.
    ''' </summary>
    Public Sub New()
        Minetec.Common.ApplicationPathHelper.Assemblies = AppDomain.CurrentDomain.BaseDirectory
        CleanUp()
    End Sub


    Private Shared Sub CleanUp()
        ' The backslash escapes "_", which LIKE would otherwise read as any single character.
        ' Lines are deleted before their orders.
        Sql("DELETE FROM OrdersLines WHERE OrderId LIKE 'T12\_%'")
        Sql("DELETE FROM Orders WHERE OrderId LIKE 'T12\_%'")
    End Sub

    ''' <summary>An order with one line configured by Echafaudage2; the order is made current as the list does.</summary>
    Private Shared Function MakeOrderWithLine() As ISmartDataset
        Sql("INSERT INTO Orders (OrderId, Designation, Inactif) VALUES (@p0, 'Commande T12', 0)", OrderId)
        ' The datasets loaded from the schema files are stored as serialized text, the form the
        ' tests parse back with CreateSmartDataSetFromText.
        Dim config = BusinessHelper.SerializeSmartDataSetToText(BusinessHelper.CreateSmartDataSetFromFile("Echafaudage.xsds"))
        Dim technical = BusinessHelper.SerializeSmartDataSetToText(BusinessHelper.CreateSmartDataSetFromFile("NOMENCLATURE.xsds"))
        ' The comment marks the stored text: a line saved again from its form loses it.
        Sql("INSERT INTO OrdersLines (Guid, OrderId, Line, Designation, FormName, ConfigurationName, ConfigurationData, TechnicalDataName, TechnicalData) " &
            "VALUES (@p0, @p1, 1, 'Ligne T12', 'Echafaudage2', 'Echafaudage.xsds', @p2, 'NOMENCLATURE.xsds', @p3)", LineGuid, OrderId, config & "<!--T12-->", technical)
        ' The current order and current line are what CommandsHelper and the FormWorkSpace
        ' handlers work on, so the edit, delete and view tests need both set.
        CommandsHelper.SmartDatasetCollectionOrders.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionOrders.Get(OrderId)
        CommandsHelper.SmartDatasetCollectionOrdersLines.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionOrdersLines.Get(LineGuid)
        Return CommandsHelper.SmartDatasetCollectionOrders.SmartDatasetCurrent
    End Function

    ''' <summary>Runs act; each modal form it opens goes once to answer, and is closed if still open 5 s later. Returns the
    ''' forms seen, as "type: text".</summary>
    Private Shared Function WithDialogs(act As Action, answer As Action(Of Form)) As List(Of String)
        ' seen holds each form already answered, so a form is answered once. ticks counts the
        ' ticks a seen form has stayed open.
        Dim seen As New List(Of Form), shown As New List(Of String), ticks As Integer
        ' The timer belongs to this thread. It still ticks while act is blocked in a dialog's
        ' modal loop, because that loop keeps processing messages.
        Using t As New Timer With {.Interval = 300}
            AddHandler t.Tick,
                Sub()
                    ' This picks the last modal form listed, so a form opened from another dialog,
                    ' such as Frm_Nomenclature from Echafaudage2, is the one handled.
                    Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal)
                    If f IsNot Nothing AndAlso seen.Contains(f) Then
                        ticks += 1
                        ' The form is closed on the 17th tick after it was seen. At 300 ms per
                        ' tick that is 17 × 300 = 5,100 ms, which is the "5 s" of the summary.
                        If ticks > 16 Then f.Close()
                    End If
                    If f Is Nothing OrElse seen.Contains(f) Then Return
                    seen.Add(f)
                    ' The count restarts for each newly seen form, so the timeout is per form and
                    ' not for the whole act.
                    ticks = 0
                    ' Forms without a msgbox_text field give Nothing through "?.", and CStr turns
                    ' that into an empty string. A plain form is therefore recorded as
                    ' "FormOrderEdit: ".
                    shown.Add(f.GetType().Name & ": " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                    ' answer runs inside the Tick handler, within the modal loop of the form it
                    ' receives.
                    answer(f)
                End Sub
            t.Start()
            ' act returns only after every dialog it opened has closed. The Using then disposes
            ' the timer, so later forms are not answered.
            act()
        End Using
        Return shown
    End Function

    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        ' Single fails the test if the name matches no control or more than one. The True argument
        ' also searches nested containers.
        Return DirectCast(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Clicks a button; the typed values reach their bindings first, as when the focus leaves them.</summary>
    Private Shared Sub Press(f As Form, name As String)
        f.ValidateChildren()
        Find(Of Minetec.Components.Button)(f, name).PerformClick()
    End Sub

    ''' <summary>Echafaudage2 as a user fills it: a new line's façade 20 m by 10 m and "Valider dimensions façade" (a line
    ''' already configured opens past them), "Liste du matériel" (its Frm_Nomenclature validated), then Valider, which
    ''' shows once the list is made.</summary>
    Private Shared Sub Configure(f As Form, facade As Boolean)
        ' Frm_Nomenclature is opened by button3 of Echafaudage2 and arrives here as a separate
        ' form. It only needs to be validated.
        If TypeOf f Is Frm_Nomenclature Then
            Press(f, "BtnOk")
            Return
        End If
        If facade Then
            Find(Of TextBox)(f, "textBox5").Text = "20"
            Find(Of TextBox)(f, "textBox6").Text = "10"
            Press(f, "button4")
        End If
        ' The clicks are posted rather than made here, so this answer returns first. The
        ' Frm_Nomenclature that button3 opens is then found by a later tick, and BtnOk is pressed
        ' only after it has closed.
        f.BeginInvoke(New Action(Sub()
                                     Press(f, "button3")
                                     Press(f, "BtnOk")
                                 End Sub))
    End Sub

    Private Shared Function GridValues(f As Form, column As String) As List(Of String)
        Dim grid = Find(Of DataGridView)(f, "datagridView1")
        ' This reads the cells of columns bound to the given property, so the result does not
        ' depend on column order or header text.
        Return (From r In grid.Rows.Cast(Of DataGridViewRow)(), c In r.Cells.Cast(Of DataGridViewCell)()
                Where c.OwningColumn.DataPropertyName = column Select CStr(c.Value)).ToList()
    End Function

    Private Shared Function LinesCount() As Long
        ' ExecuteScalar returns the COUNT(*) result as an Object, so it is converted to Long for
        ' the assertions.
        Return CLng(Sql("SELECT COUNT(*) FROM OrdersLines WHERE OrderId = @p0", OrderId))
    End Function

    <Fact>
    Public Sub FormOrdersListsTheOrders()
        Try
            MakeOrderWithLine()
            Using f As New FormOrders()
                f.Show()
                ' DoEvents lets the shown form load and fill its grid before it is read.
                Application.DoEvents()
                Assert.Contains(OrderId, GridValues(f, "OrderId"))
            End Using
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub NewOrderIsSavedFromFormOrderEdit()
        Try
            Dim shown = WithDialogs(AddressOf CommandsHelper.NewOrder,
                Sub(f)
                    Find(Of TextBox)(f, "txtOrderId").Text = NewOrderId
                    Find(Of TextBox)(f, "txtDesignation").Text = "Nouvelle commande T12"
                    Press(f, "BtnOk")
                End Sub)
            ' Exactly one entry, with empty text, means FormOrderEdit was the only dialog and no
            ' message box followed OK.
            Assert.Equal({"FormOrderEdit: "}, shown)
            Assert.Equal("Nouvelle commande T12", Sql("SELECT Designation FROM Orders WHERE OrderId = @p0", NewOrderId))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub EditOrderSavesTheCurrentOrder()
        Try
            MakeOrderWithLine()
            ' The id shown by FormOrderEdit is captured so the test can check that the form was
            ' opened on the current order.
            Dim shownId As String = Nothing
            Dim shown = WithDialogs(AddressOf CommandsHelper.EditOrder,
                Sub(f)
                    shownId = Find(Of TextBox)(f, "txtOrderId").Text
                    Find(Of TextBox)(f, "txtDesignation").Text = "Commande T12 modifiée"
                    Press(f, "BtnOk")
                End Sub)
            Assert.Equal({"FormOrderEdit: "}, shown)
            Assert.Equal(OrderId, shownId)
            Assert.Equal("Commande T12 modifiée", Sql("SELECT Designation FROM Orders WHERE OrderId = @p0", OrderId))
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>The question offers OK and Cancel: OK deletes the order with its lines, Cancel keeps them.</summary>
    <Fact>
    Public Sub DeleteOrderAsksAndDeletesOnOk()
        Try
            MakeOrderWithLine()
            ' Cancel is tried first on the same data. The order must survive it before OK is
            ' tested.
            WithDialogs(AddressOf CommandsHelper.DeleteOrder, Sub(f) f.DialogResult = DialogResult.Cancel)
            Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM Orders WHERE OrderId = @p0", OrderId)))
            Dim shown = WithDialogs(AddressOf CommandsHelper.DeleteOrder, Sub(f) f.DialogResult = DialogResult.OK)
            ' OK produces no further dialog after the question.
            Assert.Single(shown)
            Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM Orders WHERE OrderId = @p0", OrderId)))
            ' Deleting the order also removed its line, which MakeOrderWithLine created with it.
            Assert.Equal(0L, LinesCount())
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub FormOrderLinesListsTheLinesOfTheCurrentOrder()
        Try
            MakeOrderWithLine()
            Using f As New FormOrderLines()
                f.Show()
                Application.DoEvents()
                ' Only the line of T12_O1 is listed.
                Assert.Equal({OrderId}, GridValues(f, "OrderId"))
                ' The list follows the current order.
                Sql("INSERT INTO Orders (OrderId, Inactif) VALUES (@p0, 0)", NewOrderId)
                ' Switching the current order to one without lines must empty the grid once
                ' DoEvents has processed the change.
                CommandsHelper.SmartDatasetCollectionOrders.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionOrders.Get(NewOrderId)
                Application.DoEvents()
                Assert.Empty(GridValues(f, "OrderId"))
            End Using
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>FormWorkSpace's "new line" takes the configuration of "OrdersLines" (Echafaudage2 with its two
    ''' schemas); OK of the form stores the line with both datasets.</summary>
    <Fact>
    Public Sub NewOrderLineGoesThroughTheConfigurationForm()
        Try
            MakeOrderWithLine()
            Using ws As New FormWorkSpace()
                ' The handler is called directly with no sender. A new line opens on the façade
                ' step, so Configure fills it.
                Dim shown = WithDialogs(Sub() ws.BtnOrderLinesNewClick(Nothing, EventArgs.Empty), Sub(f) Configure(f, True))
                Assert.Equal({"Echafaudage2: ", "Frm_Nomenclature: "}, shown)
            End Using
            ' The seeded line is 1, so the new line is expected as Line = 2, and the queries below
            ' select it.
            Assert.Equal(2L, LinesCount())
            Dim form = Sql("SELECT CONCAT(FormName, '|', ConfigurationName, '|', TechnicalDataName) FROM OrdersLines WHERE OrderId = @p0 AND Line = 2", OrderId)
            Assert.Equal("Echafaudage2|Echafaudage.xsds|NOMENCLATURE.xsds", form)
            ' The stored technical data must parse back into a dataset of the NOMENCLATURE schema.
            Dim technical = BusinessHelper.CreateSmartDataSetFromText(CStr(Sql("SELECT TechnicalData FROM OrdersLines WHERE OrderId = @p0 AND Line = 2", OrderId)))
            Assert.Equal("SCH_Nomenclature", technical.Schema.Name)
            Assert.NotNull(BusinessHelper.CreateSmartDataSetFromText(CStr(Sql("SELECT ConfigurationData FROM OrdersLines WHERE OrderId = @p0 AND Line = 2", OrderId))))
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>Editing a line opens the form its FormName names on its configuration; OK stores it again.</summary>
    <Fact>
    Public Sub EditOrderLineOpensItsFormAndStoresTheLine()
        Try
            MakeOrderWithLine()
            Dim given As ISmartDataset = Nothing
            Using ws As New FormWorkSpace()
                Dim shown = WithDialogs(Sub() ws.BtnOrderLinesEditClick(Nothing, EventArgs.Empty),
                    Sub(f)
                        ' The If means DirectCast runs only for the first form, Echafaudage2.
                        ' Frm_Nomenclature arrives after given is already set.
                        If given Is Nothing Then given = DirectCast(f, IFormBusiness).SmartDatasetConfiguration
                        ' An existing line opens past the façade, so only the list and Valider are
                        ' pressed.
                        Configure(f, False)
                    End Sub)
                Assert.Equal({"Echafaudage2: ", "Frm_Nomenclature: "}, shown)
            End Using
            Assert.NotNull(given)
            Dim config = CStr(Sql("SELECT ConfigurationData FROM OrdersLines WHERE Guid = @p0", LineGuid))
            ' The marker added to the seeded text is gone, which shows that OK replaced the stored
            ' configuration.
            Assert.DoesNotContain("<!--T12-->", config)
            Assert.NotNull(BusinessHelper.CreateSmartDataSetFromText(config))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteOrderLineAsksAndDeletesOnOk()
        Try
            MakeOrderWithLine()
            Using ws As New FormWorkSpace()
                ' The same handler is answered with Cancel first and OK second. Only the OK run
                ' removes the line.
                WithDialogs(Sub() ws.BtnOrderLinesDeleteClick(Nothing, EventArgs.Empty), Sub(f) f.DialogResult = DialogResult.Cancel)
                Assert.Equal(1L, LinesCount())
                WithDialogs(Sub() ws.BtnOrderLinesDeleteClick(Nothing, EventArgs.Empty), Sub(f) f.DialogResult = DialogResult.OK)
            End Using
            Assert.Equal(0L, LinesCount())
            ' Deleting a line leaves its order in place.
            Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM Orders WHERE OrderId = @p0", OrderId)))
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>The line's configuration and technical data show as text and as a tree of their nodes.</summary>
    <Fact>
    Public Sub ConfigurationAndTechnicalDataOfTheLineShow()
        Try
            MakeOrderWithLine()
            Dim trees As New List(Of String)
            Dim look As Action(Of Form) =
                Sub(f)
                    Dim tree = Find(Of Minetec.Components.TreeDatagridView)(f, "treeDatagridView1")
                    ' Each entry joins the form type, the first tree cell, whether the tree has
                    ' more than one row, and whether the text holds "<Document". For example:
                    ' "FormConfigurationData Echafaudage True True".
                    trees.Add(f.GetType().Name & " " & CStr(tree.Rows(0).Cells(0).Value) & " " & (tree.Rows.Count > 1) & " " & Find(Of RichTextBox)(f, "richTextBox1").Text.Contains("<Document"))
                    ' Closing here lets WithDialogs return without waiting for its 5-second
                    ' timeout.
                    f.Close()
                End Sub
            Using ws As New FormWorkSpace()
                WithDialogs(Sub() ws.BtnOrderLinesConfigurationClick(Nothing, EventArgs.Empty), look)
                WithDialogs(Sub() ws.BtnOrderLinesTechnicalDataClick(Nothing, EventArgs.Empty), look)
            End Using
            ' The entries follow the order of the two clicks: configuration first, then technical
            ' data.
            Assert.Equal({"FormConfigurationData Echafaudage True True", "FormTechnicalData Liste_Nomenclature True True"}, trees)
        Finally
            CleanUp()
        End Try
    End Sub
End Class
