<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shows a Beziehungen control on a form the way a host program does, on the database that db/with-db.sh
''' started (BEZIEHUNGEN_DB), for a record of its own, and writes down every event the control raises.
''' </summary>
Public Class TestHost
    Implements IDisposable

    Public Shared ReadOnly Db As String = Environment.GetEnvironmentVariable("BEZIEHUNGEN_DB")
    Private Shared lastKey As Integer = 1000

    Public ReadOnly Form As New Form With {.Width = 700, .Height = 400}
    Public ReadOnly Control As New Beziehungen With {.Dock = DockStyle.Fill}
    Public ReadOnly Hub As New _Generic_Event_Handler.Generic_Event_Handler
    Public ReadOnly Key As Integer = Threading.Interlocked.Increment(lastKey)
    Public ReadOnly Events As New List(Of String)

    Public Sub New(Optional user As Integer = 1)
        Form.Controls.Add(Control)
        Form.Show()
        Control.ConnectionString = Db
        Control.Mitarbeiternr = user
        Control.TempFilePath = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Control.Generic_Event_Handler = Hub
        AddHandler Control.C1Beziehungen_DoubleClicked, Sub(k, t, w) Events.Add($"open {k} {t} {w}")
        AddHandler Control.Delete_Entry, Sub(k, t) Events.Add($"delete {k} {t}")
        AddHandler Control.Delete_Entries, Sub(g) Events.Add($"delete {Ids(g)}")
        AddHandler Control.Edit_Entry, Sub(k, t) Events.Add($"edit {k} {t}")
        AddHandler Control.Update_Entries, Sub(g, k, t) Events.Add($"update {Ids(g)} {k} {t}")
        AddHandler Hub.Select_to_Move_Copy, Sub(m, g, k) Events.Add($"{If(m, "move", "copy")} {Ids(g)} {k}")
    End Sub

    ''' <summary>Adds a relationship of record (typ, Key); a temporary one ends tage days from now.</summary>
    Public Function Add(typ As String, zielKey As Integer, text As String, Optional temp As Integer = 0, Optional cid As Integer = 0, Optional tage As Double = 0) As Integer
        Dim id = Sql("INSERT INTO beziehung (typ, keyvalue, ziel_typ, ziel_key, beschreibung, temp, cid) VALUES (@p0, @p1, 'Firma', @p2, @p3, @p4, @p5) RETURNING id",
                     typ, Key, zielKey, text, temp, cid)
        If temp = 1 Then Sql("INSERT INTO temporaer_berechtigung VALUES (@p0, @p1)", id, Date.Now.AddDays(tage))
        Return id
    End Function

    ''' <summary>Shows the relationships of record (typ, Key), as a host does: KeyValue, then Type.</summary>
    Public Sub Show(Optional typ As String = "Personal")
        Control.KeyValue = Key
        Control.Type = typ
    End Sub

    Public ReadOnly Property Grid As C1TrueDBGrid
        Get
            Return Control.Controls(0).Controls(0)
        End Get
    End Property

    ''' <summary>The IDs of the grid's selected rows.</summary>
    Public Shared Function Ids(g As C1TrueDBGrid) As String
        Return String.Join(",", From r In g.SelectedRows.Cast(Of DataGridViewRow)() Order By r.Index Select g.Columns("ID").CellText(r.Index))
    End Function

    ''' <summary>The context menu item with this text, after the menu opened on the grid.</summary>
    Public Function Menu(text As String) As ToolStripItem
        Grid.ContextMenuStrip.Show(Grid, New Point(5, 5))
        Grid.ContextMenuStrip.Close()
        Return Grid.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = text)
    End Function

    ''' <summary>Hands the grid a mouse or key event, as Windows Forms does for the user's input.</summary>
    Public Sub Input(handler As String, args As EventArgs)
        Grid.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, {args})
    End Sub

    Public Shared Function Sql(text As String, ParamArray values() As Object) As Object
        Using con As New NpgsqlConnection(Db), cmd As New NpgsqlCommand(text, con)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Form.Dispose()
    End Sub
End Class
