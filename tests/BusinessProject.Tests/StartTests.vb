Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports MySqlConnector

''' <summary>The program's start: Program.Main asks for the user (FrmLogin), then opens FormWorkSpace, whose estimates list shows the database's active estimates.</summary>
Public Class StartTests
    Private Const TestId As String = "TEST-START-1"


    ' Program.Main takes the program's folder from the executable's path, which is the test host's in
    ' this process: the start runs in a child process whose executable is this assembly (Main below).
    <Fact>
    Public Sub StartShowsTheDatabaseEstimatesInFormWorkSpace()
        Sql("DELETE FROM Estimates WHERE EstimateId IN (@p0, @p1)", TestId, TestId & "I")
        Sql("INSERT INTO Estimates (EstimateId, Designation, Inactif) VALUES (@p0, 'Test du démarrage', 0), (@p1, 'Inactive', 1)", TestId, TestId & "I")
        Try
            Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BusinessProject.Tests.exe")
            Using p = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Path.GetDirectoryName(exe)})
                If Not p.WaitForExit(120000) Then p.Kill()
                Dim out = p.StandardOutput.ReadToEnd()
                Dim listed = out.Split({vbCr, vbLf}, StringSplitOptions.None).Single(Function(l) l.StartsWith("Estimates: ")).Split(" "c)
                Assert.Contains(TestId, listed)
                Assert.DoesNotContain(TestId & "I", listed)
                Assert.Contains("Users: ADMIN", out)
                Assert.Contains("Bienvenue Administrateur ADMIN", out)
                Assert.DoesNotContain("Other form", out)
            End Using
        Finally
            Sql("DELETE FROM Estimates WHERE EstimateId IN (@p0, @p1)", TestId, TestId & "I")
        End Try
    End Sub

    ''' <summary>The style button of the quick access bar moves the palette on, and the registry keeps it.</summary>
    <Fact>
    Public Sub StyleButtonCyclesThePaletteAndSavesIt()
        Minetec.Common.ApplicationPathHelper.Assemblies = AppDomain.CurrentDomain.BaseDirectory
        Using ws As New FormWorkSpace()
            ws.Show()
            Dim manager = DirectCast(GetType(FormWorkSpace).GetField("minetecManager1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ws), Minetec.Components.Toolkit.MinetecManager)
            Dim before As Integer = manager.GlobalPaletteMode
            DirectCast(GetType(FormWorkSpace).GetField("RibbonQATButtonStyle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ws), Minetec.Components.RibbonBar.MinetecRibbonQATButton).PerformClick()
            Assert.NotEqual(before, CInt(manager.GlobalPaletteMode))
            Assert.Equal(CInt(manager.GlobalPaletteMode), CInt(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("MinetecBusiness").GetValue("GlobalPaletteMode")))
        End Using
    End Sub

    Private Shared Function Grids(c As Control) As IEnumerable(Of DataGridView)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) If(TypeOf x Is DataGridView, {DirectCast(x, DataGridView)}, Grids(x)))
    End Function

    ''' <summary>The child process: starts the program through Program.Main; from within its modal loops logs in as ADMIN,
    ''' prints the estimate ids of FormEstimates' grid and any other form (e.g. an error box), then closes the forms.</summary>
    <STAThread>
    Public Shared Sub Main()
        ' Another test class's child process: BP_TEST_CHILD names the class, whose Shared Sub Child runs instead.
        Dim other = Environment.GetEnvironmentVariable("BP_TEST_CHILD")
        If Not String.IsNullOrEmpty(other) Then
            GetType(StartTests).Assembly.GetType(other).GetMethod("Child").Invoke(Nothing, Nothing)
            Return
        End If
        Dim ticks As Integer = 0, shown As Boolean = False
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                Dim login = Application.OpenForms.OfType(Of FrmLogin)().FirstOrDefault()
                If login IsNot Nothing AndAlso login.DialogResult <> DialogResult.OK Then
                    Dim user = DirectCast(login.Controls.Find("cboUser", True).Single(), ComboBox)
                    Console.WriteLine("Users: " & String.Join(" ", user.Items.Cast(Of String)()))
                    user.Text = "ADMIN"
                    login.Controls.Find("txtPassword", True).Single().Text = "admin"
                    DirectCast(login.Controls.Find("BtnOk", True).Single(), Button).PerformClick()
                    Return
                End If
                Dim ws = Application.OpenForms.OfType(Of FormWorkSpace)().FirstOrDefault()
                Dim est = If(ws Is Nothing, Nothing, ws.MdiChildren.OfType(Of FormEstimates)().FirstOrDefault())
                If est IsNot Nothing AndAlso Not shown AndAlso ticks >= 4 Then
                    shown = True
                    Console.WriteLine("Title: " & ws.Text)
                    Console.WriteLine("Estimates: " & String.Join(" ", From g In Grids(est), r In g.Rows.Cast(Of DataGridViewRow)(), c In r.Cells.Cast(Of DataGridViewCell)()
                                                                       Where c.OwningColumn.DataPropertyName = "EstimateId" Select CStr(c.Value)))
                ElseIf ticks < 20 AndAlso Not shown AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) TypeOf f IsNot FormWorkSpace AndAlso TypeOf f IsNot FormEstimates AndAlso TypeOf f IsNot FrmLogin) Then
                    Return
                End If
                Dim last = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                If last Is Nothing Then Return
                If TypeOf last IsNot FormWorkSpace AndAlso TypeOf last IsNot FormEstimates AndAlso TypeOf last IsNot FrmLogin Then
                    ' Mono's message box keeps its text in a private field.
                    Console.WriteLine("Other form " & last.GetType().Name & " '" & last.Text & "': " & CStr(last.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(last)))
                End If
                last.Close()
            End Sub
        timer.Start()
        Try
            RunMain()
        Catch ex As TargetInvocationException
            Console.WriteLine("Main threw: " & ex.InnerException.ToString())
        End Try
        Console.WriteLine("Main returned after " & ticks & " ticks")
    End Sub
End Class
