Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Xml.Linq
Imports ICSharpCode.SharpZipLib.Zip
Imports MySqlConnector

''' <summary>Price update and save to the server through the local FTP server (stubs/VendorFtp), and the
''' import of a sector's customers, each from FormWorkSpace's button, logged in as a test user.</summary>
Public Class FtpTests
    Implements IDisposable

    ''' <summary>
    ''' The test user's password also names the user's package on the server, PackageZip_T13_pw.zip,
    ''' which the tests and Dispose look for.
    ''' </summary>
    Private Const UserCode As String = "T13_pw"
    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly Ftp As String, Credentials As NetworkCredential
    Private ReadOnly Ws As FormWorkSpace
    ''' <summary>The dialogs that came up (message boxes of a failing job), closed so that no test hangs; an input
    ''' box gets the answer, when there is one.</summary>
    Private ReadOnly Dialogs As New List(Of String)
    Private Answer As String
    ''' <summary>
    ''' WithEvents wires GuardTick through its Handles clause; the guard checks for modal forms
    ''' every half second.
    ''' </summary>
    Private WithEvents Guard As New Timer With {.Interval = 500}

    Private Sub GuardTick(sender As Object, e As EventArgs) Handles Guard.Tick
        ' Only modal forms are handled; ToList copies the list because closing a form changes
        ' OpenForms.
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
            Dim box = f.Controls.OfType(Of TextBox)().FirstOrDefault()
            ' When an answer is set and the dialog has a text box, the answer is typed in and
            ' accepted. Otherwise the title and message text are recorded, with the text empty for
            ' forms lacking the Mono field, and the dialog is closed.
            If Answer IsNot Nothing AndAlso box IsNot Nothing Then
                box.Text = Answer
                f.AcceptButton.PerformClick()
            Else
                Dialogs.Add(f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                f.Close()
            End If
        Next
    End Sub

    Private Shared Sub LogIn(sector As String)
        Sql("DELETE FROM Users WHERE UserId = 'T13_USER'")
        ' The sector is stored in the Country column, which the import tests filter CustomersB on;
        ' the old row is deleted first so LogIn can run twice in one test.
        Sql("INSERT INTO Users (UserId, Password, Region, Country) VALUES ('T13_USER', '" & UserCode & "', 'T13_R', '" & sector & "')")
        CommandsHelper.SmartUser = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartUser(CommandsHelper.SmartDatasetCollectionUsers.Get("T13_USER"), False)
    End Sub


    Private Shared Sub Clean()
        ' Each entry is Table.KeyColumn, split at the dot to build the DELETE; the backticks quote
        ' Key, a MySQL keyword.
        For Each t In {"Users.UserId", "PRIX.`Key`", "Customers.CustomerId", "CustomersB.CustomerId", "Estimates.EstimateId"}
            Sql("DELETE FROM " & t.Split("."c)(0) & " WHERE " & t.Split("."c)(1) & " LIKE 'T13\_%'")
        Next
    End Sub

    ''' <summary>The FTP server runs; the program's settings are those of BusinessProject.exe.config; the test user
    ''' (of sector T13_S) is logged in; FormWorkSpace is shown.</summary>
    Public Sub New()
        ' The start script for the local FTP server lies five folders above the binaries; the
        ' constructor waits for it to finish.
        Process.Start("bash", """" & Path.GetFullPath(Path.Combine(Dir, "../../../../../stubs/VendorFtp/start.sh")) & """").WaitForExit()
        ' The program's settings object is fetched by reflection, and each setting is overwritten
        ' with its value from BusinessProject.exe.config, because the test host reads its own
        ' configuration file instead.
        Dim settings = DirectCast(GetType(FormWorkSpace).Assembly.GetType("BusinessProject.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        For Each s In XDocument.Load(Path.Combine(Dir, "BusinessProject.exe.config")).Descendants("setting")
            settings(s.@name) = s.<value>.Value
        Next
        Ftp = "ftp://" & CStr(settings("FtpServer"))
        Credentials = New NetworkCredential(CStr(settings("FtpUser")), CStr(settings("FtpPassword")))
        Minetec.Common.ApplicationPathHelper.Assemblies = Dir
        Environment.CurrentDirectory = Dir
        ' Jobs use the Data folder beside the binaries; the tests check that it is empty after
        ' each job.
        Directory.CreateDirectory(Path.Combine(Dir, "Data"))
        Clean()
        LogIn("T13_S")
        ' The guard starts before the workspace is shown, so dialogs raised while it opens are
        ' handled too.
        Guard.Start()
        Ws = New FormWorkSpace()
        Ws.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Guard.Dispose()
        Ws.Close()
        Ws.Dispose()
        ' Deletes the price package, the user's package and any .old copies in the root folder; a
        ' file that is absent makes the request throw WebException, which is ignored.
        For Each f In {"/RESEAU/PackageZip_PRIXTF.zip", "/RESEAU/PackageZip_" & UserCode & ".zip"}.Concat(ServerFiles("/").Where(Function(n) n.StartsWith("PackageZip_" & UserCode) AndAlso n.EndsWith(".old")).Select(Function(n) "/" & n))
            Try
                Request(f, WebRequestMethods.Ftp.DeleteFile).GetResponse().Close()
            Catch ex As WebException
            End Try
        Next
        Clean()
    End Sub

    Private Function Request(file As String, method As String) As FtpWebRequest
        Dim r = DirectCast(WebRequest.Create(Ftp & file), FtpWebRequest)
        r.Credentials = Credentials
        r.Method = method
        Return r
    End Function

    Private Function ServerFiles(folder As String) As String()
        Using reader As New StreamReader(Request(folder, WebRequestMethods.Ftp.ListDirectory).GetResponse().GetResponseStream())
            ' The listing is split on CR and LF, each entry is reduced to its file name, and only
            ' PackageZip_ files are kept.
            Return reader.ReadToEnd().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(n) Path.GetFileName(n)).Where(Function(n) n.StartsWith("PackageZip_")).ToArray()
        End Using
    End Function

    ''' <summary>Clicks a job's button and pumps messages until its wait window has closed, with the dialogs expected.</summary>
    Private Sub RunJob(job As Action(Of Object, EventArgs), Optional expectedDialogs As Integer = 0)
        job(Nothing, EventArgs.Empty)
        ' A 60-second cap makes a stuck job fail the assertions instead of hanging the run.
        Dim limit = DateTime.Now.AddSeconds(60)
        Do While Application.OpenForms.OfType(Of Frm_Wait)().Any() AndAlso DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' When the count differs, the collected dialog texts become the failure message.
        Assert.True(Dialogs.Count = expectedDialogs, String.Join(vbLf, Dialogs))
        Assert.Empty(Application.OpenForms.OfType(Of Frm_Wait)())
    End Sub

    <Fact>
    Public Sub PriceUpdateWithoutAPackageOnTheServerSaysSoAndEnds()
        ' With no package on the server, the job is expected to show exactly one message box.
        RunJob(AddressOf Ws.MinetecRibbonGroupButton6Click, 1)
    End Sub

    <Fact>
    Public Sub PriceUpdateFromTheServerUpdatesAPriceAndAddsACustomer()
        Sql("INSERT INTO PRIX (`Key`, Designation, Pachat) VALUES ('T13_P1', 'Cadre', 10.5)")
        Using ms As New MemoryStream()
            Using zip As New ZipOutputStream(ms)
                ' The package holds two XML entries: a price update for T13_P1 and a new customer
                ' T13_C1.
                For Each entry In {
                    ("PRIX_1_x.xml", "<Document><Data><PRIX><Key>T13_P1</Key><Designation>Cadre 2m</Designation><Pachat>12.25</Pachat></PRIX></Data></Document>"),
                    ("Customers_1_x.xml", "<Document><Data><Customers><CustomerId>T13_C1</CustomerId><CompanyName>Nouveau client</CompanyName></Customers></Data></Document>")}
                    zip.PutNextEntry(New ZipEntry(entry.Item1))
                    Dim bytes = Text.Encoding.UTF8.GetBytes(entry.Item2)
                    zip.Write(bytes, 0, bytes.Length)
                Next
            End Using
            Using client As New WebClient With {.Credentials = Credentials}
                client.UploadData(Ftp & "/RESEAU/PackageZip_PRIXTF.zip", ms.ToArray())
            End Using
        End Using

        RunJob(AddressOf Ws.MinetecRibbonGroupButton6Click)

        Assert.Equal(12.25, CDbl(Sql("SELECT Pachat FROM PRIX WHERE `Key` = 'T13_P1'")))
        Assert.Equal("Cadre 2m", Sql("SELECT Designation FROM PRIX WHERE `Key` = 'T13_P1'"))
        Assert.Equal("Nouveau client", Sql("SELECT CompanyName FROM Customers WHERE CustomerId = 'T13_C1'"))
        ' The job must leave nothing behind in the Data folder.
        Assert.Empty(Directory.GetFiles(Path.Combine(Dir, "Data")))
    End Sub

    <Fact>
    Public Sub SaveToServerUploadsTheEstimatesAndRenamesTheOlderZip()
        Sql("INSERT INTO Estimates (EstimateId, Designation, Inactif) VALUES ('T13_E1', 'Devis exporté', 0)")

        RunJob(AddressOf Ws.MinetecRibbonGroupButton5Click)

        Using client As New WebClient With {.Credentials = Credentials}, zip As New ZipFile(New MemoryStream(client.DownloadData(Ftp & "/RESEAU/PackageZip_" & UserCode & ".zip")))
            Dim estimates = zip.Cast(Of ZipEntry)().Where(Function(e) e.Name.StartsWith("Estimates_")).Select(Function(e) New StreamReader(zip.GetInputStream(e)).ReadToEnd())
            Assert.Contains(estimates, Function(x) x.Contains("<EstimateId>T13_E1</EstimateId>"))
        End Using
        Assert.Empty(Directory.GetFiles(Path.Combine(Dir, "Data")))

        ' The second save is expected to rename the earlier zip to a .old name in the root folder
        ' and upload a new zip under /RESEAU/.
        RunJob(AddressOf Ws.MinetecRibbonGroupButton5Click)

        Assert.Contains(ServerFiles("/"), Function(n) n.StartsWith("PackageZip_" & UserCode) AndAlso n.EndsWith(".old"))
        Assert.Contains("PackageZip_" & UserCode & ".zip", ServerFiles("/RESEAU/"))
    End Sub

    <Fact>
    Public Sub SectorImportBringsTheUsersSectorCustomersOnly()
        ' The user's sector is T13_S, so only T13_B1 should be imported.
        Sql("INSERT INTO CustomersB (CustomerId, CompanyName, Country) VALUES ('T13_B1', 'Client du secteur', 'T13_S'), ('T13_B2', 'Autre secteur', 'T13_X')")

        Ws.ImportClientClick(New Label(), EventArgs.Empty)

        Assert.True(Dialogs.Count = 0, String.Join(vbLf, Dialogs))
        Assert.Equal("Client du secteur", Sql("SELECT CompanyName FROM Customers WHERE CustomerId = 'T13_B1'"))
        Assert.Null(Sql("SELECT CompanyName FROM Customers WHERE CustomerId = 'T13_B2'"))
    End Sub

    <Fact>
    Public Sub SectorImportOfAWholeRegionUserTakesTheSectorTyped()
        Sql("INSERT INTO CustomersB (CustomerId, CompanyName, Country) VALUES ('T13_B1', 'Client du secteur', 'T13_S'), ('T13_B2', 'Autre secteur', 'T13_X')")
        ' Sector "00" makes the import ask for a sector; the guard types Answer into that input
        ' box.
        LogIn("00")
        Answer = "T13_X"

        Ws.ImportClientClick(New Label(), EventArgs.Empty)

        Assert.True(Dialogs.Count = 0, String.Join(vbLf, Dialogs))
        Assert.Equal("Autre secteur", Sql("SELECT CompanyName FROM Customers WHERE CustomerId = 'T13_B2'"))
        Assert.Null(Sql("SELECT CompanyName FROM Customers WHERE CustomerId = 'T13_B1'"))
    End Sub
End Class
