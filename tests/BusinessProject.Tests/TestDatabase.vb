Imports MySqlConnector

''' <summary>The tests' own SQL on the program's database (MariaDB of .ci/run), values as @p0, @p1...</summary>
Public Module TestDatabase
    Public Function Sql(text As String, ParamArray values() As Object) As Object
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

    ''' <summary>The program's start (Program.Main, which the project keeps Friend) in this process.</summary>
    Public Sub RunMain()
        GetType(FormWorkSpace).Assembly.GetType("BusinessProject.Program").GetMethod("Main", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).Invoke(Nothing, {New String() {}})
    End Sub
End Module
