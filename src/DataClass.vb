Namespace _DataClass

    ''' <summary>
    ''' Reads the relationships and their temporary permissions from PostgreSQL (db/schema.sql).
    ''' </summary>
    Public Class DataClass
        Public Property ConnectionString As String
        Public Property Mitarbeiternr As Integer

        ''' <summary>
        ''' The relationships of the record of type Type and key KeyValue, one row each.
        ''' </summary>
        Public Function Get_Beziehungen(ByVal Type As String, ByVal KeyValue As Integer) As DataTable
            Return DB.Connection.Query(ConnectionString,
                "SELECT id AS ""ID"", ziel_key AS ""Mkey"", ziel_typ AS ""Typ"", beschreibung AS ""Beschreibung"", temp AS ""Temp"", cid AS ""CID"" " &
                "FROM beziehung WHERE typ = @typ AND keyvalue = @key ORDER BY id",
                New NpgsqlParameter("typ", Type), New NpgsqlParameter("key", KeyValue))
        End Function

        ''' <summary>
        ''' The temporary permission of relationship ID, with the Termin it ends at.
        ''' </summary>
        Public Function Get_Temporaer_Berechtigung(ByVal ID As Integer) As DataTable
            Return DB.Connection.Query(ConnectionString,
                "SELECT beziehung_id AS ""ID"", termin AS ""Termin"" FROM temporaer_berechtigung WHERE beziehung_id = @id",
                New NpgsqlParameter("id", ID))
        End Function
    End Class

End Namespace
