Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports MySqlConnector

''' <summary>The program started as the ERP starts it: Program.Main reads the switches (ParamsStartUp, a switch and its
''' value in one argument) and goes down CommandsHelper's command-line paths. Each run is a child process (see Child).</summary>
Public Class CommandLineTests
    Implements IDisposable

    ''' <summary>A bill of materials (NOMENCLATURE schema) of one LIGNE, as a line's technical data.</summary>
    Private Shared ReadOnly BillOfMaterials As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NOMENCLATURE.xsds")) _
        .Replace("<LIGNES />", "<LIGNES><LIGNE><Key>T14_K1</Key><Designation>Plancher</Designation><Quantite>3</Quantite></LIGNE></LIGNES>")


    Private Shared Sub Clean()
        For Each t In {"EstimatesLines", "Estimates"}
            Sql("DELETE FROM " & t & " WHERE EstimateId LIKE 'T14\_%'")
        Next
        For Each t In {"OrdersLines", "Orders"}
            Sql("DELETE FROM " & t & " WHERE OrderId LIKE 'T14\_%'")
        Next
    End Sub

    ''' <summary>Estimate (or order, with orders=True) id with lines 1..n, each holding BillOfMaterials.</summary>
    Private Shared Sub Document(id As String, lines As Integer, Optional orders As Boolean = False, Optional formName As String = "")
        Dim t = If(orders, "Orders", "Estimates"), k = If(orders, "OrderId", "EstimateId")
        Sql("INSERT INTO " & t & " (" & k & ", Designation, Inactif) VALUES (@p0, 'T14', 0)", id)
        For l = 1 To lines
            Sql("INSERT INTO " & t & "Lines (Guid, " & k & ", Line, Designation, FormName, TechnicalData) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                id & "_G" & l, id, l, "ligne " & l, formName, BillOfMaterials)
        Next
    End Sub

    Private Shared Function Count(table As String, where As String, ParamArray values() As Object) As Integer
        Return CInt(Sql("SELECT COUNT(*) FROM " & table & " WHERE " & where, values))
    End Function

    Public Sub New()
        Clean()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    ''' <summary>Runs the program with these switches; pressOk presses each form's BtnOk instead of closing it. A window
    ''' manager (whose activation events Form.Activated needs: the ERP's desktop has one) is started when asked.</summary>
    Private Shared Function Run(pressOk As Boolean, windowManager As Boolean, ParamArray switches() As String) As String
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BusinessProject.Tests.exe")
        Dim psi As New ProcessStartInfo("mono", String.Join(" ", {exe}.Concat(switches).Select(Function(s) """" & s & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Path.GetDirectoryName(exe)}
        psi.EnvironmentVariables("BP_TEST_CHILD") = GetType(CommandLineTests).FullName
        psi.EnvironmentVariables("T14_PRESS_OK") = If(pressOk, "1", "")
        Dim wm As Process = Nothing
        If windowManager Then
            wm = Process.Start(New ProcessStartInfo("openbox", "--sm-disable") With {.UseShellExecute = False})
            Threading.Thread.Sleep(2000)
        End If
        Try
            Using p = Process.Start(psi)
                Dim out = p.StandardOutput.ReadToEndAsync()
                If Not p.WaitForExit(120000) Then p.Kill()
                Return out.Result
            End Using
        Finally
            If wm IsNot Nothing AndAlso Not wm.HasExited Then wm.Kill()
        End Try
    End Function

    <Fact>
    Public Sub FormAloneOpensThatForm()
        Document("T14_E1", 0)
        Dim out = Run(False, False, "/F FormEstimates")
        Assert.Matches("Form FormEstimates:.* T14_E1[ \r\n]", out)
    End Sub

    <Fact>
    Public Sub EstimateWithoutLineOpensTheFormOnThatEstimate()
        Document("T14_E1", 2)
        Document("T14_E2", 1)
        Dim out = Run(False, False, "/F FormEstimateLines", "/D T14_E1", "/M M")
        Assert.Contains("Form FormEstimateLines: T14_E1/1 T14_E1/2" & vbLf, out)
        ' /M A on an unknown estimate makes it, by the user of /U.
        out = Run(False, False, "/F FormEstimateLines", "/D T14_E3", "/M A", "/U T14_U")
        Assert.Contains("Form FormEstimateLines:" & vbLf, out)
        Assert.Equal("T14_U", Sql("SELECT CreatedBy FROM Estimates WHERE EstimateId = 'T14_E3'"))
    End Sub

    <Fact>
    Public Sub ModifyLineOpensItsBillOfMaterials()
        Document("T14_E1", 2)
        Dim out = Run(True, False, "/F Echafaudage2", "/D T14_E1", "/L 2", "/M M")
        Assert.Contains("Form Frm_Nomenclature: T14_K1" & vbLf, out)
        Assert.Equal(1, Count("EstimatesLines", "EstimateId = 'T14_E1' AND Line = 2 AND TechnicalData LIKE '%T14_K1%'"))
    End Sub

    <Fact>
    Public Sub NewLineGoesThroughTheConfigurationFormAndIsSavedOnValidation()
        Document("T14_E1", 1)
        Dim out = Run(False, False, "/F Frm_Config", "/D T14_E1", "/L 2", "/M A")
        Assert.Contains("Form Frm_Config:", out)
        Assert.Equal(0, Count("EstimatesLines", "EstimateId = 'T14_E1' AND Line = 2"))
        ' /M M of a line that isn't there makes it too.
        Run(True, False, "/F Frm_Config", "/D T14_E1", "/L 2", "/M M")
        Assert.Equal(1, Count("EstimatesLines", "EstimateId = 'T14_E1' AND Line = 2 AND FormName = 'Frm_Config' AND ConfigurationData <> ''"))
    End Sub

    <Fact>
    Public Sub DuplicateModeCopiesTheLineOrTheEstimate()
        Document("T14_E1", 2)
        Run(False, False, "/F Echafaudage2", "/D T14_E1", "/L 2", "/DC T14_E2", "/LC 5", "/M D")
        Assert.Equal(1, Count("EstimatesLines", "EstimateId = 'T14_E2' AND Line = 5 AND Designation = 'ligne 2'"))
        Assert.Equal(1, Count("EstimatesLines", "EstimateId = 'T14_E2'"))
        Assert.Equal(2, Count("EstimatesLines", "EstimateId = 'T14_E1'"))
        Run(False, False, "/F Echafaudage2", "/D T14_E1", "/DC T14_E3", "/M D")
        Assert.Equal(1, Count("Estimates", "EstimateId = 'T14_E3'"))
    End Sub

    <Fact>
    Public Sub DeleteModeRemovesTheLineOrTheEstimate()
        Document("T14_E1", 2)
        Run(False, False, "/F Echafaudage2", "/D T14_E1", "/L 1", "/M S")
        Assert.Equal(0, Count("EstimatesLines", "EstimateId = 'T14_E1' AND Line = 1"))
        Assert.Equal(1, Count("EstimatesLines", "EstimateId = 'T14_E1' AND Line = 2"))
        Run(False, False, "/F Echafaudage2", "/D T14_E1", "/M S")
        Assert.Equal(0, Count("Estimates", "EstimateId = 'T14_E1'"))
        Assert.Equal(0, Count("EstimatesLines", "EstimateId = 'T14_E1'"))
    End Sub

    <Fact>
    Public Sub OrderPathsWorkAsTheEstimates()
        Document("T14_O1", 2, orders:=True)
        Dim out = Run(False, False, "/F FormOrderLines", "/C T14_O1", "/M M")
        Assert.Contains("Form FormOrderLines: T14_O1/1 T14_O1/2" & vbLf, out)
        Run(True, False, "/F Frm_Config", "/C T14_O1", "/L 3", "/M A")
        Assert.Equal(1, Count("OrdersLines", "OrderId = 'T14_O1' AND Line = 3 AND FormName = 'Frm_Config'"))
        Run(False, False, "/F Frm_Config", "/C T14_O1", "/L 1", "/M S")
        Assert.Equal(0, Count("OrdersLines", "OrderId = 'T14_O1' AND Line = 1"))
    End Sub

    <Fact>
    Public Sub ErpRenameModeRenamesTheEstimateOrTheOrderAndEnds()
        Document("T14_E1", 2)
        Document("T14_E9", 0)
        Document("T14_O1", 1, orders:=True)
        Dim out = Run(False, False, "/ERP PGI", "/F Echafaudage2", "/C DE;GDC;T14_E1", "/CC DE;GDC;T14_E2", "/M R")
        Assert.DoesNotContain("Form ", out)
        Assert.Equal(0, Count("Estimates", "EstimateId = 'T14_E1'"))
        Assert.Equal(2, Count("EstimatesLines", "EstimateId = 'T14_E2'"))
        Run(False, False, "/ERP PGI", "/C CC;GCC;T14_O1", "/CC CC;GCC;T14_O2", "/M R")
        Assert.Equal(1, Count("OrdersLines", "OrderId = 'T14_O2'"))
        ' Onto an estimate that exists: the message, and nothing renamed.
        out = Run(False, False, "/ERP PGI", "/C DE;GDC;T14_E2", "/CC DE;GDC;T14_E9", "/M R")
        Assert.Contains("T14_E9 déjà existant", out)
        Assert.Equal(2, Count("EstimatesLines", "EstimateId = 'T14_E2'"))
    End Sub

    <Fact>
    Public Sub ErpDuplicateModeCopiesTheLinesThenOpensTheTargetLineByItsNature()
        Document("T14_E1", 1)
        Dim out = Run(False, False, "/ERP PGI", "/F Echafaudage2", "/C DE;GDC;T14_E1", "/CC DE;GDC;T14_E2", "/L 1", "/LC 4", "/M D")
        Assert.Equal(1, Count("EstimatesLines", "EstimateId = 'T14_E2' AND Line = 4"))
        Assert.Contains("Form Frm_Nomenclature: T14_K1" & vbLf, out)
        ' Target of nature CC in another souche: the estimate becomes an order; the target line opens in its own form.
        Sql("UPDATE EstimatesLines SET FormName = 'Frm_Nomenclature' WHERE EstimateId = 'T14_E1'")
        out = Run(False, False, "/ERP PGI", "/F Echafaudage2", "/C DE;GDC;T14_E1", "/CC CC;GCC;T14_O9", "/L 1", "/LC 3", "/M D")
        Assert.Equal(1, Count("OrdersLines", "OrderId = 'T14_O9' AND Line = 3 AND Designation = 'ligne 1'"))
        Assert.Equal(0, Count("Estimates", "EstimateId = 'T14_O9'"))
        Assert.Contains("Form Frm_Nomenclature: T14_K1" & vbLf, out)
        ' Nature CC on both sides: an order's lines, in the same order.
        Document("T14_O1", 1, orders:=True, formName:="Frm_Nomenclature")
        out = Run(False, False, "/ERP PGI", "/F Echafaudage2", "/C CC;GCC;T14_O1", "/CC CC;GCC;T14_O1", "/L 1", "/LC 2", "/M D")
        Assert.Equal(1, Count("OrdersLines", "OrderId = 'T14_O1' AND Line = 2 AND Designation = 'ligne 1'"))
        Assert.Contains("Form Frm_Nomenclature: T14_K1" & vbLf, out)
        ' Any other nature opens nothing and says so.
        out = Run(False, False, "/ERP PGI", "/F Echafaudage2", "/C DE;GDC;T14_E1", "/CC BL;GDC;T14_E1", "/L 1", "/LC 5", "/M D")
        Assert.Contains("GL_NATUREPIECEG", out)
        Assert.DoesNotContain("Frm_Nomenclature", out)
    End Sub

    <Fact>
    Public Sub AutoValidationPressesOkOfFrmConfigAndFrmTestReport()
        Document("T14_E1", 0)
        Run(False, True, "/F Frm_Config", "/D T14_E1", "/L 1", "/M A", "/AUTOVALIDATION")
        Run(False, True, "/F Frm_Test_Report", "/D T14_E1", "/L 2", "/M A", "/AUTOVALIDATION")
        Assert.Equal(1, Count("EstimatesLines", "EstimateId = 'T14_E1' AND Line = 1 AND FormName = 'Frm_Config'"))
        Assert.Equal(1, Count("EstimatesLines", "EstimateId = 'T14_E1' AND Line = 2 AND FormName = 'Frm_Test_Report'"))
        ' Without the switch the forms wait for the user (closed here: nothing saved).
        Run(False, True, "/F Frm_Config", "/D T14_E1", "/L 3", "/M A")
        Assert.Equal(0, Count("EstimatesLines", "EstimateId = 'T14_E1' AND Line = 3"))
    End Sub

    <Fact>
    Public Sub LoginPressesOkOfTheLoginForm()
        ' No user chosen: OK reads the empty user and logs nobody in.
        Assert.Contains("IdLogin=[]", Run(False, True, "/F FrmLogin", "/LOGIN"))
        Assert.Contains("IdLogin=[(none)]", Run(False, True, "/F FrmLogin"))
    End Sub

    Private Shared Function Grids(c As Control) As IEnumerable(Of DataGridView)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) If(TypeOf x Is DataGridView, {DirectCast(x, DataGridView)}, Grids(x)))
    End Function

    ''' <summary>The child process: Program.Main reads this process's command line. A timer inside its modal loop
    ''' prints each form that stays open a second, once (with the document/line or Key cells of its grids, or a message box's
    ''' text), then presses its BtnOk (T14_PRESS_OK) or closes it.</summary>
    Public Shared Sub Child()
        Dim seen As New Dictionary(Of Form, Integer)
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick,
            Sub()
                Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                If f Is Nothing Then Return
                seen(f) = If(seen.ContainsKey(f), seen(f), 0) + 1
                If seen(f) = 1 Then Return
                If seen(f) > 2 Then f.Close() : Return ' its OK didn't close it
                Dim cells = From g In Grids(f), r In g.Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow
                            Select String.Join("/", From c In r.Cells.Cast(Of DataGridViewCell)()
                                                    Where {"EstimateId", "OrderId", "Line", "Key"}.Contains(c.OwningColumn.DataPropertyName) Select CStr(c.Value))
                Console.WriteLine("Form " & f.GetType().Name & ":" & String.Concat(cells.Select(Function(c) " " & c)) &
                                  CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                Dim ok = f.Controls.Find("BtnOk", True).FirstOrDefault()
                If Environment.GetEnvironmentVariable("T14_PRESS_OK") = "1" AndAlso ok IsNot Nothing Then
                    CObj(ok).PerformClick()
                Else
                    f.Close()
                End If
            End Sub
        timer.Start()
        Try
            RunMain()
        Catch ex As TargetInvocationException
            Console.WriteLine("Main threw: " & ex.InnerException.ToString())
        End Try
        Console.WriteLine("IdLogin=[" & If(BusinessHelper.IdLogin, "(none)") & "]")
    End Sub
End Class
