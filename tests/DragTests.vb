''' <summary>
''' Drives a real drag with the external xdotool program. It clicks row 1's header, holds Alt, moves
''' along the row and onto the label, and releases, while the test pumps the message loop every 20
''' ms until xdotool exits so that the form receives this input. The label accepts the drop only
''' when the dragged data is this grid, and then it calls Update_Droped_Beziehungen(77, 3), so the
''' one expected event is the update of row b's ID with key 77 and type 3.
''' </summary>
Public Class DragTests

    <Fact>
    Public Sub Alt_drag_hands_the_selected_rows_to_the_drop_target()
        Using h As New TestHost
            h.Add("Personal", 7, "Chef")
            Dim b = h.Add("Personal", 8, "Kollege")
            Dim target As New Label With {.Dock = DockStyle.Bottom, .Height = 80, .AllowDrop = True}
            AddHandler target.DragEnter, Sub(s, e) e.Effect = DragDropEffects.Move
            AddHandler target.DragDrop, Sub(s, e) If e.Data.GetData(GetType(C1TrueDBGrid)) Is h.Grid Then h.Control.Update_Droped_Beziehungen(77, 3)
            h.Form.Controls.Add(target)
            h.Show()
            Application.DoEvents()
            ' The user selects row 1 by its header, holds Alt, drags it onto the target and lets go.
            Dim row = h.Grid.PointToScreen(New Point(5, h.Grid.GetRowDisplayRectangle(1, False).Y + 5))
            Dim drop = target.PointToScreen(New Point(40, 40))
            Dim user = Diagnostics.Process.Start("xdotool", $"mousemove {row.X} {row.Y} click 1 sleep 0.3 keydown alt sleep 0.3 " &
                $"mousemove {row.X + 60} {row.Y} sleep 0.3 mousemove {drop.X} {drop.Y} sleep 0.3 mousemove {drop.X + 5} {drop.Y} sleep 0.3 click 1 keyup alt")
            While Not user.HasExited
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Application.DoEvents()
            Assert.Equal({$"update {b} 77 3"}, h.Events)
        End Using
    End Sub

End Class
