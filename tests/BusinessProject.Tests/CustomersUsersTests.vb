Imports System.Reflection
Imports MySqlConnector
Imports Minetec.SmartDataset

''' <summary>Customers, users and login through the program's forms and CommandsHelper, on T08_ rows of the database.</summary>
Public Class CustomersUsersTests
    Implements IDisposable

    ' The login that the tests change, given back after each.
    Private ReadOnly _User = CommandsHelper.SmartUser, _SdUser = InfoUtilisateur.SdUser, _UserName = Minetec.Common.ParamsStartUp.UserName, _IdLogin = BusinessHelper.IdLogin

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test and disposes it afterwards, so this
    ''' setup runs before every test. Clean runs before the inserts so that rows left by an earlier
    ''' run that never reached Dispose do not stay in the tables beside the fresh ones.
    ''' </summary>
    Public Sub New()
        Minetec.Common.ApplicationPathHelper.Assemblies = AppDomain.CurrentDomain.BaseDirectory
        Clean()
        ' A commercial of region T8, sector T8S (his code, the Password field, starts the ids of his customers) and an administrator.
        Sql("INSERT INTO Users (UserId, Password, UserTypeId, LevelId, FirstName, LastName, Region, Country) VALUES ('T08_COM', 'T08_P', '0', '2', 'Paul', 'Commercial', 'T8', 'T8S'), ('T08_ADM', 'T08_A', '1', '1', 'Anne', 'Admin', '00', '00')")
        ' Both customers are in region T8. T08_C1 is in sector T8S, the commercial's Country, and
        ' T08_C2 is in sector T8X. The listing and search tests expect the sector filter to keep
        ' the first and leave out the second.
        Sql("INSERT INTO Customers (CustomerId, CompanyName, City, Region, Country) VALUES ('T08_C1', 'T08 Client du secteur', 'Lyon', 'T8', 'T8S'), ('T08_C2', 'T08 Client hors secteur', 'Nice', 'T8', 'T8X')")
    End Sub

    ''' <summary>
    ''' Logging in changes these four shared values for the whole process. Putting back the values
    ''' saved at construction stops one test's login from carrying into the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CommandsHelper.SmartUser = _User : InfoUtilisateur.SdUser = _SdUser : Minetec.Common.ParamsStartUp.UserName = _UserName : BusinessHelper.IdLogin = _IdLogin
        Clean()
    End Sub

    Private Shared Sub Clean()
        ' In MySQL's LIKE, the backslash makes the underscore literal rather than a one-character
        ' wildcard. Only ids that begin with exactly "T08_" are deleted, and ids such as "T08X"
        ' are kept.
        Sql("DELETE FROM Customers WHERE CustomerId LIKE 'T08\_%'")
        Sql("DELETE FROM Users WHERE UserId LIKE 'T08\_%'")
    End Sub


    ''' <summary>
    ''' Reads a non-public instance field, usually a designer control, by name. IgnoreCase lets a
    ''' name match whatever case the field has. If no field matches, GetField gives Nothing and
    ''' GetValue throws. If the field has the wrong type, DirectCast throws InvalidCastException.
    ''' </summary>
    Private Shared Function Field(Of T)(o As Object, name As String) As T
        Return DirectCast(o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase).GetValue(o), T)
    End Function

    ''' <summary>Types into a bound control as a user would, leaving the field.</summary>
    Private Shared Sub Type(form As Form, name As String, text As String)
        Dim c = Field(Of Control)(form, name)
        c.Text = text
        ' WriteValue pushes the new text into the bound data at once, as leaving the field would.
        ' Without it, a following OK click could save the old value. A control with no Text
        ' binding makes DataBindings("Text") Nothing, and this line throws.
        c.DataBindings("Text").WriteValue()
    End Sub

    Private Shared Sub Click(form As Form, name As String)
        Field(Of Button)(form, name).PerformClick()
    End Sub

    ''' <summary>
    ''' Collects, in row order, the value of every cell in the form's datagridView1 whose column is
    ''' bound to the given data property. The column is chosen by its binding, not by its header or
    ''' position, so the result does not depend on how the columns are arranged.
    ''' </summary>
    Private Shared Function GridIds(form As Form, column As String) As List(Of String)
        Return (From r In Field(Of DataGridView)(form, "datagridView1").Rows.Cast(Of DataGridViewRow)(), c In r.Cells.Cast(Of DataGridViewCell)()
                Where c.OwningColumn.DataPropertyName = column Select CStr(c.Value)).ToList()
    End Function

    ''' <summary>Runs run, which shows modal forms; each step in turn handles the top form when it is its form (returns True),
    ''' after the timer's tick, so that a form it opens runs its own loop with the timer.
    ''' A form that no step expects is closed after a while, so the test ends; the steps must all have run.</summary>
    Private Shared Sub Modal(run As Action, ParamArray steps As Func(Of Form, Boolean)())
        ' i is the index of the next step to try. ticks counts the ticks since the last step ran
        ' and is reset to zero each time a step runs.
        Dim i = 0, ticks = 0
        ' This WinForms timer ticks on the UI thread, including inside the modal loop that run
        ' blocks in. With the limit of 30 ticks below, a modal form that no step claims is closed
        ' after 31 ticks of 300 ms, about 9.3 s.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                ' OpenForms keeps forms in the order they opened, so the last visible one is the
                ' newest. MDI children are skipped because they sit inside their parent and are
                ' never the top window.
                Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.MdiParent Is Nothing)
                If top Is Nothing Then Return
                ' Steps run strictly in order. A step that returns False for a form that is not
                ' its own leaves i unchanged, and the next tick tries it again.
                If i < steps.Length AndAlso steps(i)(top) Then
                    i += 1 : ticks = 0
                ElseIf ticks > 30 AndAlso top.Modal Then
                    top.Close()
                End If
            End Sub
        timer.Start()
        Try
            run()
        Finally
            ' Stopping in Finally keeps a failed run from leaving the timer ticking and acting on
            ' later tests' forms.
            timer.Stop()
        End Try
        ' If a step never found its form, i ends below the number of steps and the test fails
        ' here, even when run itself returned normally.
        Assert.Equal(steps.Length, i)
    End Sub

    ''' <summary>A step that answers a message box (Mono's MessageBoxForm) with its button of that text.</summary>
    Private Shared Function Answer(button As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.GetType().Name <> "MessageBoxForm" Then Return False
                   ' The click is queued with BeginInvoke, so it runs from the message loop after
                   ' this tick handler returns. First throws if the box has no button with that
                   ' text.
                   f.BeginInvoke(New Action(Sub() f.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()))
                   Return True
               End Function
    End Function

    Private Shared Function OnForm(Of T As Form)(act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f)
                   ' TypeOf matches T and any type derived from it.
                   If TypeOf f IsNot T Then Return False
                   ' The action is queued rather than run inside the tick. A modal form that it
                   ' opens then runs its own loop, in which the timer can tick again.
                   f.BeginInvoke(New Action(Sub() act(DirectCast(f, T))))
                   Return True
               End Function
    End Function

    ''' <summary>Logs in through FrmLogin as the user would: user, password, OK.</summary>
    Private Shared Function LogIn(user As String, password As String) As FrmLogin
        Dim form As New FrmLogin()
        ' The form is shown without a modal loop, so the test can fill it and click OK directly. A
        ' wrong password shows a message box, so that call must be wrapped in Modal with an
        ' answering step.
        form.Show()
        Field(Of Control)(form, "cboUser").Text = user
        Field(Of Control)(form, "txtPassword").Text = password
        Click(form, "BtnOk")
        Return form
    End Function

    Private Shared Function WorkSpaceOnTab(tab As String) As FormWorkSpace
        Dim ws As New FormWorkSpace()
        ws.Show()
        ' tab names the designer field that holds the ribbon tab. The assignment goes through
        ' Object, so it is resolved at run time.
        Field(Of Object)(ws, "ribbonMain").SelectedTab = Field(Of Object)(ws, tab)
        ' DoEvents processes the messages queued by the tab change, so the tab's MDI child form
        ' exists before the caller reads MdiChildren.
        Application.DoEvents()
        Return ws
    End Function

    Private Shared Function Counter() As Integer
        Return CInt(Sql("SELECT Valeur FROM Compteurs WHERE Type_Compteur = 'CustomerId'"))
    End Function

    Private Shared Function Customer(id As String, column As String) As String
        ' The id and column are joined straight into the SQL text. The delete test expects Nothing
        ' back when no row matches.
        Return CStr(Sql("SELECT " & column & " FROM Customers WHERE CustomerId = '" & id & "'"))
    End Function

    <Fact>
    Public Sub LoginRefusesAWrongPasswordAndSetsTheUserOnTheRightOne()
        Dim refused As FrmLogin = Nothing
        ' The wrong password raises a message box, so LogIn runs inside Modal, and Answer("OK")
        ' dismisses the box.
        Modal(Sub() refused = LogIn("T08_COM", "faux"), Answer("OK"))
        Assert.NotEqual(DialogResult.OK, refused.DialogResult)
        Assert.Equal("", Field(Of Control)(refused, "txtPassword").Text)
        refused.Close()

        Dim accepted = LogIn("T08_COM", "T08_P")
        Assert.Equal(DialogResult.OK, accepted.DialogResult)
        Assert.True(accepted.ValidationOk)
        Assert.Equal("T08_COM", CommandsHelper.SmartUser.UserId)
        ' Matricule is expected to hold the user's Password column, which is T08_P for T08_COM.
        Assert.Equal("T08_P", InfoUtilisateur.Matricule)
        ' T08_COM was inserted with LevelId '2', and this assertion expects that level to map to
        ' Utilisateur.
        Assert.Equal(ENiveau_Utilisateur.Utilisateur, InfoUtilisateur.Niveau_Utilisateur)
    End Sub

    <Fact>
    Public Sub StartWithoutAMainPresenterOpensFormWorkSpaceWithoutLogin()
        Dim service = CommandsHelper.SmartBusinessService
        Dim mainPresenter = service.GetType().GetProperty("MainPresenter")
        ' MainPresenter on the service is set to an empty name. The step below closes the
        ' FormWorkSpace that opens, which ends RunMain, and no login form is expected to come
        ' first.
        mainPresenter.SetValue(service, "")
        Try
            Modal(Sub() RunMain(), OnForm(Of FormWorkSpace)(Sub(f) f.Close()))
        Finally
            ' The name put back here is fixed, so later tests see "FormWorkSpace" whatever value
            ' was there before.
            mainPresenter.SetValue(service, "FormWorkSpace")
            ' Main took the test host's folder as the program's: the program's files are beside the tests.
            Minetec.Common.ApplicationPathHelper.Assemblies = AppDomain.CurrentDomain.BaseDirectory
        End Try
    End Sub

    <Fact>
    Public Sub CustomerFilterRules()
        Dim filtres = New Sch_Filtre_Clients.Filtres(BusinessHelper.CreateSmartDataSetFromFile("SmartDataSets\Sds_Filtre_Client.xsds"))
        filtres.User.Region = "00" : filtres.User.Country = "00"
        ' For region and sector "00", the rule only requires non-empty values, so every customer
        ' passes.
        Assert.Equal("(Customers.Region <> """") AND (Customers.Country <> """")", filtres.FiltreDefinedRule(Nothing, ""))
        filtres.User.Region = "T8" : filtres.User.Country = "T""8"
        ' Values are quoted with double quotes, and a quote inside a value is doubled. The sector
        ' T"8 becomes "T""8".
        Assert.Equal("(Customers.Region = ""T8"") AND (Customers.Country = ""T""""8"")", filtres.FiltreDefinedRule(Nothing, ""))

        Dim users = New Sch_Filtre_Utilisateur.Filtres(BusinessHelper.CreateSmartDataSetFromFile("Sds_Filtre_Utilisateur.xsds"))
        users.User.UserId = "ADMIN"
        ' ADMIN's rule adds "or UserId <> """"", which lets every user through. Any other user
        ' gets only the equality on their own id.
        Assert.Equal("(Users.UserId = ""ADMIN"") or (Users.UserId <> """")", users.FiltreDefinedRule(Nothing, ""))
        users.User.UserId = "T08_COM"
        Assert.Equal("(Users.UserId = ""T08_COM"")", users.FiltreDefinedRule(Nothing, ""))
    End Sub

    <Fact>
    Public Sub CustomersTabListsTheCustomersOfTheUserSectorAndFollowsItsFilter()
        LogIn("T08_COM", "T08_P")
        Dim list As Minetec.Components.SmartBindingSource
        Using ws = WorkSpaceOnTab("RibbonTabCustomers")
            ' The title greets the logged-in user by first and last name, which come from the
            ' T08_COM row.
            Assert.StartsWith("EasyDevis 3 / Bienvenue Paul Commercial", ws.Text)
            Dim customers = ws.MdiChildren.OfType(Of FormCustomers)().Single()
            Dim ids = GridIds(customers, "CustomerId")
            Assert.Contains("T08_C1", ids)
            Assert.DoesNotContain("T08_C2", ids)
            ' A sector "00" is the whole region.
            Field(Of Minetec.Components.SmartDataSetBindingSource)(customers, "smartDataSetBindingSourceFiltre").SmartDataset.Childs("User")("Country").Value = "00"
            ' The grid is read straight after the filter change, so the test relies on the change
            ' reloading the list at once.
            Assert.Contains("T08_C2", GridIds(customers, "CustomerId"))
            list = Field(Of Minetec.Components.SmartBindingSource)(customers, "smartBindingSourceSmartDataCollection")
            customers.Close()
        End Using
        ' A closed list no longer follows the customers' current record.
        Dim position = list.Position
        ' list was taken before the form closed. Moving the shared collection's current record
        ' through both customers must leave its Position where it was.
        For Each id In {"T08_C1", "T08_C2"}
            CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionCustomers.Get(id)
            Assert.Equal(position, list.Position)
        Next
    End Sub

    <Fact>
    Public Sub CustomerSearchFindsACustomerOfTheSector()
        LogIn("T08_COM", "T08_P")
        Dim found As Boolean, listed As List(Of String) = Nothing
        Modal(Sub() found = CommandsHelper.SearchCustomer(),
              OnForm(Of FormCustomerSearch)(Sub(f)
                                                listed = GridIds(f, "CustomerId")
                                                Dim grid = Field(Of DataGridView)(f, "datagridView1")
                                                ' This assumes the grid's first column holds the
                                                ' customer id. Selecting the T08_C1 row before OK
                                                ' makes it the chosen customer.
                                                grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = "T08_C1").Cells(0)
                                                Click(f, "BtnOk")
                                            End Sub))
        Assert.True(found)
        Assert.DoesNotContain("T08_C2", listed)
        Assert.Equal("T08_C1", CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent("CustomerId").ToString)
    End Sub

    <Fact>
    Public Sub NewCustomerFromTheSearchTakesTheUserCodeAndTheCounter()
        LogIn("T08_COM", "T08_P")
        Dim before = Counter()
        Dim id As String = Nothing, listed As List(Of String) = Nothing
        ' All four steps run inside one call. Add on the search form opens the edit form. OK there
        ' returns to the same search form, which by then should list the new id. Cancel then ends
        ' the search.
        Modal(Sub() CommandsHelper.SearchCustomer(),
              OnForm(Of FormCustomerSearch)(Sub(f) Click(f, "BtnAdd")),
              OnForm(Of FormCustomerEdit)(Sub(f)
                                              id = Field(Of Control)(f, "txtCustomerId").Text
                                              Type(f, "txtCompanyName", "T08 Nouveau client")
                                              Click(f, "BtnOk")
                                          End Sub),
              OnForm(Of FormCustomerSearch)(Sub(f)
                                                listed = GridIds(f, "CustomerId")
                                                Click(f, "BtnCancel")
                                            End Sub))
        ' The created row is deleted before the assertions, so a failing assertion does not leave
        ' it in the table.
        Sql("DELETE FROM Customers WHERE CustomerId = '" & id & "'")
        ' The expected id is the user's code, "_C", and the counter plus one padded to five
        ' digits. With a counter of 41, that gives "T08_P_C00042".
        Assert.Equal("T08_P_C" & (before + 1).ToString("00000"), id)
        Assert.Contains(id, listed)
        Assert.True(Counter() > before)
    End Sub

    <Fact>
    Public Sub EditCustomerSavesItsChanges()
        LogIn("T08_COM", "T08_P")
        CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionCustomers.Get("T08_C1")
        Modal(Sub() CommandsHelper.EditCustomer(),
              OnForm(Of FormCustomerEdit)(Sub(f)
                                              Type(f, "txtCity", "Annecy")
                                              ' textBox2 is bound to the WebSite column, as the
                                              ' next assertion checks.
                                              Type(f, "textBox2", "T08 SIRET")
                                              Click(f, "BtnOk")
                                          End Sub))
        Assert.Equal("Annecy", Customer("T08_C1", "City"))
        Assert.Equal("T08 SIRET", Customer("T08_C1", "WebSite"))
        ' A customer of another country keeps it, and an edit takes no customer number.
        Dim before = Counter()
        CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionCustomers.Get("T08_C2")
        ' OK is clicked without changes. The check is that saving neither puts the commercial's
        ' sector in place of T8X nor uses up a number from the counter.
        Modal(Sub() CommandsHelper.EditCustomer(), OnForm(Of FormCustomerEdit)(Sub(f) Click(f, "BtnOk")))
        Assert.Equal("T8X", Customer("T08_C2", "Country"))
        Assert.Equal(before, Counter())
    End Sub

    <Fact>
    Public Sub DeleteCustomerRemovesItOnOk()
        CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionCustomers.Get("T08_C2")
        ' The delete asks for confirmation in a message box, and Answer("OK") accepts it.
        Modal(Sub() CommandsHelper.DeleteCustomer(), Answer("OK"))
        Assert.Null(Customer("T08_C2", "CustomerId"))
    End Sub

    <Fact>
    Public Sub UsersTabListsEveryUserToAdminAndHimselfToAUser()
        ' The ADMIN account is not inserted by this class and must already exist in the database.
        LogIn("ADMIN", "admin")
        Using ws = WorkSpaceOnTab("RibbonTabUsers")
            Dim ids = GridIds(ws.MdiChildren.OfType(Of FormUsers)().Single(), "UserId")
            Assert.Contains("T08_COM", ids)
            Assert.Contains("ADMIN", ids)
        End Using
        LogIn("T08_COM", "T08_P")
        Using ws = WorkSpaceOnTab("RibbonTabUsers")
            Dim users = ws.MdiChildren.OfType(Of FormUsers)().Single()
            ' A non-admin user sees only their own row, and the Password column stays hidden.
            Assert.Equal({"T08_COM"}, GridIds(users, "UserId"))
            Assert.False(Field(Of DataGridView)(users, "datagridView1").Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.DataPropertyName = "Password").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub NewAndDeleteUserAreForAdministratorsOnly()
        ' Each pair holds a login (id and password) and whether New and Delete should be enabled
        ' for it.
        For Each u In {({"T08_COM", "T08_P"}, False), ({"T08_ADM", "T08_A"}, True)}
            LogIn(u.Item1(0), u.Item1(1))
            Using ws = WorkSpaceOnTab("RibbonTabUsers")
                ' The private method that sets the buttons' states is called directly, so the
                ' states match the current login before they are read.
                ws.GetType().GetMethod("ActiveDesactiveButtons", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ws, Nothing)
                Assert.Equal(u.Item2, Field(Of Minetec.Components.RibbonBar.MinetecRibbonGroupButton)(ws, "BtnUserNew").Enabled)
                Assert.Equal(u.Item2, Field(Of Minetec.Components.RibbonBar.MinetecRibbonGroupButton)(ws, "BtnUserDelete").Enabled)
                Assert.True(Field(Of Minetec.Components.RibbonBar.MinetecRibbonGroupButton)(ws, "BtnUserEdit").Enabled)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub NewUserIsSaved()
        LogIn("T08_ADM", "T08_A")
        Modal(Sub() CommandsHelper.NewUser(),
              OnForm(Of FormUserEdit)(Sub(f)
                                          Type(f, "txtUserId", "T08_NEW")
                                          Type(f, "txtPassword", "T08_N")
                                          ' comboBox1 is typed like a text field. The value "2" is
                                          ' expected to be saved as UserTypeId 2.
                                          Type(f, "comboBox1", "2")
                                          Type(f, "txtLastName", "Nouveau")
                                          Type(f, "txtRegion", "T8")
                                          Click(f, "BtnOk")
                                      End Sub))
        ' CONCAT_WS joins the four columns with '|', so one scalar query checks them all.
        Assert.Equal("T08_N|2|Nouveau|T8", Sql("SELECT CONCAT_WS('|', Password, UserTypeId, LastName, Region) FROM Users WHERE UserId = 'T08_NEW'"))
    End Sub

    <Fact>
    Public Sub EditUserSavesItsChanges()
        LogIn("T08_ADM", "T08_A")
        CommandsHelper.SmartDatasetCollectionUsers.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionUsers.Get("T08_COM")
        Modal(Sub() CommandsHelper.EditUser(),
              OnForm(Of FormUserEdit)(Sub(f)
                                          Type(f, "txtCity", "Grenoble")
                                          Type(f, "txtCountry", "T8B")
                                          Click(f, "BtnOk")
                                      End Sub))
        ' Both edited columns are joined with '|' and checked in one query.
        Assert.Equal("Grenoble|T8B", Sql("SELECT CONCAT_WS('|', City, Country) FROM Users WHERE UserId = 'T08_COM'"))
    End Sub

    <Fact>
    Public Sub DeleteUserRemovesItOnOk()
        LogIn("T08_ADM", "T08_A")
        CommandsHelper.SmartDatasetCollectionUsers.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionUsers.Get("T08_COM")
        ' As in the customer delete, the confirmation box is answered OK before the row is checked
        ' as gone.
        Modal(Sub() CommandsHelper.DeleteUser(), Answer("OK"))
        Assert.Null(Sql("SELECT UserId FROM Users WHERE UserId = 'T08_COM'"))
    End Sub
End Class
