''' <summary>
''' An example host: shows the Beziehungen control for one record and prints each event that it raises.
''' Arguments: connection string, Mitarbeiternr, TempFilePath, Type, KeyValue, and the key and type that its
''' drop target hands to Update_Droped_Beziehungen.
''' </summary>
Module Program
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to this instance; Dock Fill lets the
    ''' control take the space that the drop label leaves.
    ''' </summary>
    Private WithEvents Bez As New Beziehungen With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' The event hub that the control gets in Load; move and copy requests arrive on it, not on
    ''' Bez, so MoveCopy handles Hub.
    ''' </summary>
    Private WithEvents Hub As New _Generic_Event_Handler.Generic_Event_Handler

    <STAThread>
    Sub Main(args As String())
        Dim form As New Form With {.Text = "Beziehungen", .Width = 720, .Height = 420}
        Dim target As New Label With {.Text = "Beziehungen hierher ziehen", .Dock = DockStyle.Bottom, .Height = 60, .AllowDrop = True, .BorderStyle = BorderStyle.FixedSingle}
        AddHandler target.DragEnter, Sub(s, e) e.Effect = DragDropEffects.Move
        ' args(5) and args(6) are read only when something is dropped, so a missing or non-numeric
        ' argument fails at the drop, not at start.
        AddHandler target.DragDrop, Sub(s, e) Bez.Update_Droped_Beziehungen(CInt(args(5)), CInt(args(6)))
        form.Controls.Add(Bez)
        form.Controls.Add(target)
        ' The settings go in after the form loads. Type comes last, as in TestHost.Show, because
        ' setting Type is what loads the rows for KeyValue (see ShowTests).
        AddHandler form.Load, Sub()
                                  Bez.ConnectionString = args(0)
                                  Bez.Mitarbeiternr = CInt(args(1))
                                  Bez.TempFilePath = args(2)
                                  Bez.Generic_Event_Handler = Hub
                                  Bez.KeyValue = CInt(args(4))
                                  Bez.Type = args(3)
                              End Sub
        Application.Run(form)
    End Sub

    ''' <summary>The IDs of the grid's selected rows.</summary>
    Private Function Ids(grid As C1TrueDBGrid) As String
        ' Sorting by Index lists the IDs in grid order, not in the order the rows were selected,
        ' so selecting row 3 and then row 1 still lists row 1's ID first.
        Return String.Join(",", From r In grid.SelectedRows.Cast(Of DataGridViewRow)() Order By r.Index Select grid.Columns("ID").CellText(r.Index))
    End Function

    Private Sub Opened(keyvalue As Integer, typ As String, newWindow As Boolean) Handles Bez.C1Beziehungen_DoubleClicked
        Console.WriteLine($"C1Beziehungen_DoubleClicked Mkey={keyvalue} Typ={typ} NewWindow={newWindow}")
    End Sub

    Private Sub Deleted(keyvalue As Integer, typ As String) Handles Bez.Delete_Entry
        Console.WriteLine($"Delete_Entry ID={keyvalue} Typ={typ}")
    End Sub

    Private Sub DeletedMany(grid As C1TrueDBGrid) Handles Bez.Delete_Entries
        Console.WriteLine($"Delete_Entries IDs={Ids(grid)}")
    End Sub

    Private Sub Edited(keyvalue As Integer, typ As String) Handles Bez.Edit_Entry
        Console.WriteLine($"Edit_Entry ID={keyvalue} Typ={typ}")
    End Sub

    Private Sub Updated(grid As C1TrueDBGrid, destkey As Integer, desttype As Integer) Handles Bez.Update_Entries
        Console.WriteLine($"Update_Entries IDs={Ids(grid)} DestKey={destkey} DestType={desttype}")
    End Sub

    Private Sub MoveCopy(move As Boolean, grid As C1TrueDBGrid, keyvalue As Integer) Handles Hub.Select_to_Move_Copy
        Console.WriteLine($"Select_to_Move_Copy Move={move} IDs={Ids(grid)} KeyValue={keyvalue}")
    End Sub
End Module
