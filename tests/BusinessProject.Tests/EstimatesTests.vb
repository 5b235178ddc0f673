Imports System.Reflection
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports MySqlConnector

''' <summary>The estimates' jobs through CommandsHelper and the forms, against the database (rows T09_...).</summary>
Public Class EstimatesTests
    Implements IDisposable

    Private Shared Function Sql(text As String, ParamArray values() As Object) As Object
        Using cn As New MySqlConnection("Server=127.0.0.1;Database=businessproject;User ID=bp;Password=bp")
            cn.Open()
            Using cmd As New MySqlCommand(text, cn)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Sub CleanUp()
        Sql("DELETE FROM EstimatesLines WHERE EstimateId LIKE 'T09\_%' OR Designation LIKE 'T09\_%'")
        Sql("DELETE FROM Estimates WHERE EstimateId LIKE 'T09\_%' OR Designation LIKE 'T09\_%'")
        Sql("DELETE FROM Compteurs_Revision WHERE EstimateId LIKE 'T09\_%'")
        Sql("DELETE FROM Customers WHERE CustomerId LIKE 'T09\_%'")
        Sql("DELETE FROM Users WHERE UserId LIKE 'T09\_%'")
    End Sub

    Public Sub New()
        ' As Program.Main does: the program's files lie beside the binaries (Minetec.Common.dll may be a shadow copy).
        ApplicationPathHelper.Assemblies = AppDomain.CurrentDomain.BaseDirectory
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        CleanUp()
        Sql("INSERT INTO Users (UserId, Password, Region, Country) VALUES ('T09_U', 'T09_pw', 'T09_R', 'T09_S')")
        Sql("INSERT INTO Customers (CustomerId, CompanyName, PostalCode, Phone) VALUES ('T09_C1', 'T09_Dupont', '38000', '0476000001'), ('T09_C2', 'T09_Martin', '73000', '0479000002')")
        Sql("INSERT INTO Estimates (EstimateId, Designation, CustomerId, PostalCode, Inactif, ModifiedDate) VALUES " &
            "('T09_E1', 'T09_a', 'T09_C1', '38000', 0, NOW()), ('T09_E2', 'T09_b', 'T09_C2', '73000', 0, NOW()), ('T09_E3', 'T09_c', 'T09_C1', '38000', 1, NOW())")
        ' The session as the login leaves it.
        BusinessHelper.IdLogin = "T09_U"
        CommandsHelper.SmartUser = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartUser(CommandsHelper.SmartDatasetCollectionUsers.Get("T09_U"), False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        CleanUp()
    End Sub

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function ListedIds(form As FormEstimates) As List(Of String)
        Application.DoEvents()
        Dim grid = Find(Of DataGridView)(form, "datagridView1")
        Return (From r In grid.Rows.Cast(Of DataGridViewRow)() Let id = CStr(r.Cells("estimateIdDataGridViewTextBoxColumn").Value) Where id IsNot Nothing AndAlso id.StartsWith("T09_") Select id).ToList()
    End Function

    <Fact>
    Public Sub TheListShowsTheActiveEstimatesAndItsFilterNarrowsIt()
        Using form As New FormEstimates()
            form.Show()
            Assert.Equal({"T09_E1", "T09_E2"}, ListedIds(form).OrderBy(Function(x) x))
            Dim customers = Find(Of Minetec.Components.ComboBox)(form, "comboBox1")
            customers.SelectedItem = customers.Items.OfType(Of KeyText)().Single(Function(k) k.Key = "T09_C1")
            Assert.Equal({"T09_E1"}, ListedIds(form))
            Find(Of CheckBox)(form, "checkBox1").Checked = True
            Assert.Equal({"T09_E1", "T09_E3"}, ListedIds(form).OrderBy(Function(x) x))
        End Using
    End Sub
End Class
