Imports C1.Win.C1TrueDBGrid

Namespace Utils

    ''' <summary>
    ''' Gives grid columns the titles stored for their table (table spaltentitel).
    ''' </summary>
    Public Class Tabellenspalte

        ''' <summary>
        ''' Each column of dt gets its stored title as caption; with ausblenden, columns without one are hidden.
        ''' </summary>
        Public Sub Spaltentitel_aktualisieren(ByVal grid As C1TrueDBGrid, ByVal tabelle As String, ByVal dt As DataTable, ByVal ausblenden As Boolean)
            Dim titel As New Dictionary(Of String, String)
            For Each r As DataRow In DB.Connection.Query(Globals.sConnectionString, "SELECT feld, titel FROM spaltentitel WHERE tabelle = @tabelle", New NpgsqlParameter("tabelle", tabelle)).Rows
                titel(r("feld")) = r("titel")
            Next
            For Each col As DataColumn In dt.Columns
                If titel.ContainsKey(col.ColumnName) Then
                    grid.Columns(col.ColumnName).Caption = titel(col.ColumnName)
                ElseIf ausblenden Then
                    grid.Splits(0).DisplayColumns(col.ColumnName).Visible = False
                End If
            Next
        End Sub
    End Class

End Namespace
