Namespace DB

  ''' <summary>
  ''' The connection string that the control was given, and the one way the project reads PostgreSQL.
  ''' </summary>
  Public Class Connection
    Public Property sConnectionString As String

    ''' <summary>
    ''' Runs sql with its parameters on one connection of its own and returns the rows.
    ''' </summary>
    Public Shared Function Query(connectionString As String, sql As String, ParamArray parameters() As NpgsqlParameter) As DataTable
      Dim dt As New DataTable("Beziehungen")
      Using con As New NpgsqlConnection(connectionString), cmd As New NpgsqlCommand(sql, con)
        cmd.Parameters.AddRange(parameters)
        Using da As New NpgsqlDataAdapter(cmd)
          da.Fill(dt)
        End Using
      End Using
      Return dt
    End Function
  End Class

End Namespace
