Imports System.Reflection
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports MySqlConnector

''' <summary>The estimates' jobs through CommandsHelper and the forms, against the database (rows T09_...).</summary>
Public Class EstimatesTests
    Implements IDisposable


    ''' <summary>
    ''' The backslash escapes the underscore, so LIKE matches a literal "T09_" prefix rather than
    ''' "T09" followed by any character. The constructor runs this before seeding and Dispose runs
    ''' it after, so rows left by an interrupted run are cleared before the next test inserts the
    ''' same keys.
    ''' </summary>
    Private Shared Sub CleanUp()
        Sql("DELETE FROM EstimatesLines WHERE EstimateId LIKE 'T09\_%' OR Designation LIKE 'T09\_%'")
        Sql("DELETE FROM Estimates WHERE EstimateId LIKE 'T09\_%' OR Designation LIKE 'T09\_%'")
        Sql("DELETE FROM Compteurs_Revision WHERE EstimateId LIKE 'T09\_%'")
        Sql("DELETE FROM Customers WHERE CustomerId LIKE 'T09\_%'")
        Sql("DELETE FROM Users WHERE UserId LIKE 'T09\_%'")
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from this seed: user T09_U
    ''' of region T09_R, customers C1 and C2, and estimates E1 (active, changed a day ago), E2
    ''' (active, changed now) and E3 (inactive, customer C1).
    ''' </summary>
    Public Sub New()
        ' As Program.Main does: the program's files lie beside the binaries (Minetec.Common.dll may be a shadow copy).
        ApplicationPathHelper.Assemblies = AppDomain.CurrentDomain.BaseDirectory
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        CleanUp()
        Sql("INSERT INTO Users (UserId, Password, Region, Country) VALUES ('T09_U', 'T09_pw', 'T09_R', 'T09_S')")
        Sql("INSERT INTO Customers (CustomerId, CompanyName, PostalCode, Phone) VALUES ('T09_C1', 'T09_Dupont', '38000', '0476000001'), ('T09_C2', 'T09_Martin', '73000', '0479000002')")
        Sql("INSERT INTO Estimates (EstimateId, Designation, CustomerId, PostalCode, Inactif, ModifiedDate) VALUES " &
            "('T09_E1', 'T09_a', 'T09_C1', '38000', 0, NOW() - INTERVAL 1 DAY), ('T09_E2', 'T09_b', 'T09_C2', '73000', 0, NOW()), ('T09_E3', 'T09_c', 'T09_C1', '38000', 1, NOW())")
        ' The session as the login leaves it.
        BusinessHelper.IdLogin = "T09_U"
        ' The session user is built from the seeded row, so commands that read the user's data see
        ' region T09_R, which the new-estimate test expects in the saved row.
        CommandsHelper.SmartUser = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartUser(CommandsHelper.SmartDatasetCollectionUsers.Get("T09_U"), False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the collection first, because closing a form removes it from OpenForms and
        ' would change the collection while it is being iterated.
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        CleanUp()
    End Sub

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        ' The search covers nested controls; Single throws when the name is missing or matches
        ' more than one control, so a renamed control fails the test at once instead of going
        ' unnoticed.
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function ListedIds(form As FormEstimates) As List(Of String)
        ' Only this test class's rows are kept, sorted by id, so the assertions ignore other rows
        ' in the database and the grid's display order.
        Return AllListedIds(form).Where(Function(id) id.StartsWith("T09_")).OrderBy(Function(id) id).ToList()
    End Function

    Private Shared Function AllListedIds(form As FormEstimates) As List(Of String)
        ' DoEvents runs pending messages first, so a refresh triggered by a filter change has
        ' reached the grid before its rows are read.
        Application.DoEvents()
        Dim grid = Find(Of DataGridView)(form, "datagridView1")
        ' The ids come back in displayed order and unfiltered, which lets callers check the list's
        ' sort order as well as its content.
        Return (From r In grid.Rows.Cast(Of DataGridViewRow)() Let id = CStr(r.Cells("estimateIdDataGridViewTextBoxColumn").Value) Select id).ToList()
    End Function

    <Fact>
    Public Sub TheListShowsTheActiveEstimatesAndItsFilterNarrowsIt()
        Using form As New FormEstimates()
            form.Show()
            ' Newest change first.
            Assert.Equal({"T09_E2", "T09_E1"}, AllListedIds(form).Where(Function(id) id.StartsWith("T09_")))
            Dim customers = Find(Of Minetec.Components.ComboBox)(form, "comboBox1")
            ' With customer T09_C1 chosen, E1 is the only active estimate left; E2 belongs to C2.
            customers.SelectedItem = customers.Items.OfType(Of KeyText)().Single(Function(k) k.Key = "T09_C1")
            Assert.Equal({"T09_E1"}, ListedIds(form))
            ' checkBox1 lets inactive estimates through as well, so E3, which also belongs to C1,
            ' joins E1.
            Find(Of CheckBox)(form, "checkBox1").Checked = True
            Assert.Equal({"T09_E1", "T09_E3"}, ListedIds(form))
            ' Emptying the box lets every customer through again.
            customers.Text = ""
            ' The checkbox is still on, so with no customer filter all three seeded estimates
            ' show, active or not.
            Assert.Equal({"T09_E1", "T09_E2", "T09_E3"}, ListedIds(form))
        End Using
    End Sub

    <Fact>
    Public Sub TheCustomerFilterOffersACustomerMadeAfterTheListOpened()
        Using form As New FormEstimates()
            form.Show()
            ' Both rows are inserted after the form opened, so T09_C3 can only be among the
            ' combo's items if they are reloaded later.
            Sql("INSERT INTO Customers (CustomerId, CompanyName, PostalCode) VALUES ('T09_C3', 'T09_Bernard', '69000')")
            Sql("INSERT INTO Estimates (EstimateId, Designation, CustomerId, PostalCode, Inactif) VALUES ('T09_E4', 'T09_d', 'T09_C3', '69000', 0)")
            Dim customers = Find(Of Minetec.Components.ComboBox)(form, "comboBox1")
            ' Opening the drop-down comes before the item search; Single below throws unless
            ' T09_C3 was loaded by then.
            customers.DroppedDown = True
            customers.SelectedItem = customers.Items.OfType(Of KeyText)().Single(Function(k) k.Key = "T09_C3")
            customers.DroppedDown = False
            Assert.Equal({"T09_E4"}, ListedIds(form))
        End Using
    End Sub

    Private Shared Function Counter() As Integer
        ' Reads the shared counter that numbers new estimates; the tests compare it before and
        ' after a job.
        Return CInt(Sql("SELECT Valeur FROM Compteurs WHERE Type_Compteur = 'EstimateId'"))
    End Function

    ''' <summary>Runs the job; once its dialog of type T shows, the action on it (from the modal loop that opened it),
    ''' then closes what stays open. Returns the texts of the message boxes met.</summary>
    Private Shared Function WithDialog(Of T As Form)(job As Action, action As Action(Of T)) As List(Of String)
        ' done records that the action was dispatched; after that, each tick treats the topmost
        ' form other than the list as a leftover dialog to record and close.
        Dim done As Boolean = False, messages As New List(Of String)
        ' The timer's ticks come through the message loop, including the modal loop job() enters,
        ' so the handler runs while job() is still blocked in its dialog.
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick,
                Sub()
                    ' The last form in OpenForms is taken as the topmost, which is the dialog most
                    ' recently opened.
                    Dim last = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                    If Not done AndAlso TypeOf last Is T Then
                        done = True
                        ' Posted, so that a message box it opens runs its loop outside this tick.
                        last.BeginInvoke(action, last)
                    ElseIf done AndAlso last IsNot Nothing AndAlso TypeOf last IsNot FormEstimates Then
                        ' Mono's message box keeps its text in a private field.
                        Dim text = last.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        ' When the form has no such field, nothing is recorded, but the form is
                        ' still closed so job() can return.
                        If text IsNot Nothing Then messages.Add(CStr(text.GetValue(last)))
                        last.Close()
                    End If
                End Sub
            timer.Start()
            ' job() returns only after its dialogs have closed; the timer is disposed right after,
            ' so no tick outlives the call.
            job()
        End Using
        ' An empty list means no message box came up after the action ran.
        Return messages
    End Function

    ''' <summary>Fills the new estimate's form as the user does: a designation, the customer chosen in the lookup
    ''' (which writes its Key; leaving the box makes it the current customer), then OK.</summary>
    Private Shared Sub FillAndValidate(form As FormEstimateEdit, customerId As String)
        Dim designation = Find(Of TextBox)(form, "txtDesignation")
        designation.Text = "T09_new"
        ' WriteValue pushes the text into the bound record at once, rather than waiting for the
        ' box to lose focus.
        designation.DataBindings("Text").WriteValue()
        If customerId <> "" Then
            ' Setting Key on the form's private lookup source stands in for picking a customer in
            ' the lookup window.
            DirectCast(form.GetType().GetField("SourceChoixClient", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Minetec.Components.SmartDataSetBindingSource).SmartDataset("Key").Value = customerId
            ' Calling the Validating handler directly stands in for focus leaving textBox1, which
            ' makes the chosen key the current customer. With an empty id this is skipped, so no
            ' customer is chosen.
            form.TextBox1Validating(Find(Of TextBox)(form, "textBox1"), New System.ComponentModel.CancelEventArgs())
        End If
        Find(Of Button)(form, "BtnOk").PerformClick()
    End Sub

    <Fact>
    Public Sub NewEstimateTakesTheNextCounterNumberTheCustomerAndTheUsersRegion()
        ' The expected id pads the next counter value to five digits; for example, a counter at 41
        ' gives "D00042".
        Dim before = Counter(), id = "D" & (before + 1).ToString("00000")
        Dim list As New FormEstimates()
        Try
            list.Show()
            ' With no current customer, the customer on the new estimate can only come from the
            ' form.
            CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent = Nothing
            Assert.Empty(WithDialog(Of FormEstimateEdit)(AddressOf CommandsHelper.NewEstimate, Sub(f) FillAndValidate(f, "T09_C2")))
            Assert.Equal(before + 1, Counter())
            ' Company name and postal code come from customer C2's row, the region from the
            ' session user, and the designation from the form.
            Assert.Equal("T09_C2|T09_Martin|73000|T09_R|T09_new", Sql("SELECT CONCAT_WS('|', CustomerId, CompanyName, PostalCode, Region, Designation) FROM Estimates WHERE EstimateId = @p0", id))
            ' The new estimate's revision counter starts at 0.
            Assert.Equal(0, CInt(Sql("SELECT Revision FROM Compteurs_Revision WHERE EstimateId = @p0", id)))
            Assert.Equal(id, CStr(CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrent("EstimateId").Value))
            Assert.Contains(id, AllListedIds(list))
        Finally
            list.Close()
            Sql("DELETE FROM Estimates WHERE EstimateId = @p0", id)
            Sql("DELETE FROM Compteurs_Revision WHERE EstimateId = @p0", id)
            ' The condition on Valeur = before + 1 rolls the counter back only if nothing else has
            ' moved it since the test read it.
            Sql("UPDATE Compteurs SET Valeur = @p0 WHERE Type_Compteur = 'EstimateId' AND Valeur = @p1", before, before + 1)
        End Try
    End Sub

    <Fact>
    Public Sub EditSavesTheChangeAndListsTheEstimateFirst()
        Dim list As New FormEstimates()
        Try
            list.Show()
            Dim estimates = CommandsHelper.SmartDatasetCollectionEstimates
            ' EditEstimate works on the current estimate, so E1 is made current first.
            estimates.SmartDatasetCurrent = estimates.Get("T09_E1")
            Assert.Empty(WithDialog(Of FormEstimateEdit)(AddressOf CommandsHelper.EditEstimate, Sub(f) FillAndValidate(f, "T09_C2")))
            Assert.Equal("T09_new|T09_C2|T09_Martin", Sql("SELECT CONCAT_WS('|', Designation, CustomerId, CompanyName) FROM Estimates WHERE EstimateId = 'T09_E1'"))
            ' Saving gives E1 a newer change than E2, so E1 now comes first, the reverse of the
            ' seeded order.
            Assert.Equal({"T09_E1", "T09_E2"}, AllListedIds(list).Where(Function(id) id.StartsWith("T09_")))
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CancelledEditKeepsTheCreatedDate()
        ' A fixed created date is set; after a cancelled edit, the in-memory record must still
        ' hold it.
        Sql("UPDATE Estimates SET CreatedDate = '2020-01-02 03:04:05' WHERE EstimateId = 'T09_E1'")
        Dim estimates = CommandsHelper.SmartDatasetCollectionEstimates
        estimates.SmartDatasetCurrent = estimates.Get("T09_E1")
        WithDialog(Of FormEstimateEdit)(AddressOf CommandsHelper.EditEstimate, Sub(f) Find(Of Button)(f, "BtnCancel").PerformClick())
        ' The VB date literal is month/day/year, so it matches the stored 2020-01-02 03:04:05.
        Assert.Equal(#1/2/2020 3:04:05 AM#, estimates.SmartDatasetCurrent("CreatedDate").Value)
    End Sub

    <Fact>
    Public Sub OkIsRefusedWithoutACustomer()
        Dim before = Counter()
        CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent = Nothing
        ' With no customer chosen, OK shows exactly this message; the counter must not move and no
        ' row may be saved.
        Assert.Equal({"Veuillez sélectionner un client pour ce devis."}, WithDialog(Of FormEstimateEdit)(AddressOf CommandsHelper.NewEstimate, Sub(f) FillAndValidate(f, "")))
        Assert.Equal(before, Counter())
        Assert.Null(Sql("SELECT EstimateId FROM Estimates WHERE Designation = 'T09_new'"))
    End Sub

    <Fact>
    Public Sub DuplicateMakesTheNextRevisionOfTheBaseNumberWithItsLines()
        ' The seed is revision 1 of base number T09_R1, with one line and a revision counter at 1,
        ' so duplicating should produce T09_R1_2 and raise the counter to 2.
        Sql("INSERT INTO Estimates (EstimateId, Designation, CustomerId, Inactif) VALUES ('T09_R1_1', 'T09_rev', 'T09_C1', 0)")
        Sql("INSERT INTO EstimatesLines (Guid, EstimateId, Line, Designation) VALUES ('T09_G1', 'T09_R1_1', 1, 'T09_line')")
        Sql("INSERT INTO Compteurs_Revision (EstimateId, Revision) VALUES ('T09_R1', 1)")
        ' This user name is expected in the copy's CreatedBy column.
        ParamsStartUp.UserName = "T09_U"
        ' As the program shows FormWorkSpace (ShowDialog), under a window manager: the wait window is gone when the work ends.
        Using workspace As New FormWorkSpace(), wm = Process.Start(New ProcessStartInfo("openbox", "--sm-disable") With {.UseShellExecute = False}), timer As New Timer With {.Interval = 2000}
            Dim estimates = CommandsHelper.SmartDatasetCollectionEstimates
            Dim waiting = -1
            AddHandler timer.Tick, Sub()
                                       ' The tick stops the timer, so the duplication runs only
                                       ' once; closing the workspace at the end makes ShowDialog
                                       ' return.
                                       timer.Stop()
                                       estimates.SmartDatasetCurrent = estimates.Get("T09_R1_1")
                                       GetType(FormWorkSpace).GetMethod("RibbonGroupBtnEstimateDuplicClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(workspace, {Nothing, EventArgs.Empty})
                                       Application.DoEvents()
                                       ' waiting stays at -1 if the tick never ran, which fails
                                       ' the check against 0 below.
                                       waiting = Application.OpenForms.OfType(Of Frm_Wait)().Count()
                                       workspace.Close()
                                   End Sub
            timer.Start()
            workspace.ShowDialog()
            wm.Kill()
            Assert.Equal(0, waiting)
            Assert.Equal(2, CInt(Sql("SELECT Revision FROM Compteurs_Revision WHERE EstimateId = 'T09_R1'")))
            Assert.Equal("T09_rev|T09_C1|T09_U", Sql("SELECT CONCAT_WS('|', Designation, CustomerId, CreatedBy) FROM Estimates WHERE EstimateId = 'T09_R1_2'"))
            Assert.Equal("T09_R1_2", CStr(estimates.SmartDatasetCurrent("EstimateId").Value))
            ' The line must be copied onto the new revision with a new Guid, not the original's.
            Dim guid = CStr(Sql("SELECT Guid FROM EstimatesLines WHERE EstimateId = 'T09_R1_2' AND Line = 1 AND Designation = 'T09_line'"))
            Assert.NotNull(guid)
            Assert.NotEqual("T09_G1", guid)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheEstimateAndItsLines()
        ' A line is added to E2, so the deletion must remove lines as well as the estimate.
        Sql("INSERT INTO EstimatesLines (Guid, EstimateId, Line, Designation) VALUES ('T09_G2', 'T09_E2', 1, 'T09_line')")
        Dim estimates = CommandsHelper.SmartDatasetCollectionEstimates
        estimates.SmartDatasetCurrent = estimates.Get("T09_E2")
        ' The question is answered OK.
        WithDialog(Of Form)(AddressOf CommandsHelper.DeleteEstimate, Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
        ' Neither the estimate nor its line may remain once the question is confirmed.
        Assert.Null(Sql("SELECT EstimateId FROM Estimates WHERE EstimateId = 'T09_E2'"))
        Assert.Null(Sql("SELECT Guid FROM EstimatesLines WHERE EstimateId = 'T09_E2'"))
    End Sub
End Class
