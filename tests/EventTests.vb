''' <summary>
''' Checks which event each mouse action and context menu item raises, through TestHost's log and
''' its Input, which calls the grid's protected handlers as a user's click would. InRow gives a
''' right-button point 60 pixels in and halfway down a row. A double-click raises nothing when the
''' mouse-up before it was three pixels above the header's bottom, in the filter bar, and it opens
''' the record after a mouse-up in row 0; "Firma" is the type that TestHost.Add gives every target.
''' Inactivate and edit act on the row that a right mouse-down hit while nothing was selected,
''' whereas two selected rows give one Delete_Entries for both. The move and copy items stay
''' disabled until a row is selected, and then they raise the hub's request with the host's Key.
''' </summary>
Public Class EventTests

    ''' <summary>A point in row i of the grid.</summary>
    Private Shared Function InRow(h As TestHost, i As Integer) As MouseEventArgs
        Dim r = h.Grid.GetRowDisplayRectangle(i, False)
        Return New MouseEventArgs(MouseButtons.Right, 1, r.X + 60, r.Y + r.Height \ 2, 0)
    End Function

    <Fact>
    Public Sub Double_click_opens_the_record_unless_it_follows_the_filter_bar()
        Using h As New TestHost
            h.Add("Personal", 7, "Chef")
            h.Show()
            h.Input("OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 60, h.Grid.ColumnHeadersHeight - 3, 0))
            h.Input("OnDoubleClick", EventArgs.Empty)
            Assert.Empty(h.Events)
            h.Input("OnMouseUp", InRow(h, 0))
            h.Input("OnDoubleClick", EventArgs.Empty)
            Assert.Equal({"open 7 Firma False"}, h.Events)
        End Using
    End Sub

    <Fact>
    Public Sub Opens_the_record_in_a_new_window()
        Using h As New TestHost
            h.Add("Personal", 7, "Chef")
            h.Show()
            h.Menu("In einem neuen Fenster öffnen").PerformClick()
            Assert.Equal({"open 7 Firma True"}, h.Events)
        End Using
    End Sub

    <Fact>
    Public Sub Inactivates_the_clicked_row_or_the_selected_rows()
        Using h As New TestHost
            Dim a = h.Add("Personal", 7, "Chef")
            Dim b = h.Add("Personal", 8, "Kollege")
            h.Show()
            h.Input("OnMouseDown", InRow(h, 1))
            h.Menu("Eintrag inaktivieren").PerformClick()
            h.Grid.Rows(0).Selected = True
            h.Grid.Rows(1).Selected = True
            h.Menu("Eintrag inaktivieren").PerformClick()
            Assert.Equal({$"delete {b} Firma", $"delete {a},{b}"}, h.Events)
        End Using
    End Sub

    <Fact>
    Public Sub Edits_the_clicked_row()
        Using h As New TestHost
            h.Add("Personal", 7, "Chef")
            Dim b = h.Add("Personal", 8, "Kollege")
            h.Show()
            h.Input("OnMouseDown", InRow(h, 1))
            h.Menu("Eintrag bearbeiten").PerformClick()
            Assert.Equal({$"edit {b} Firma"}, h.Events)
        End Using
    End Sub

    <Fact>
    Public Sub Moves_and_copies_only_selected_rows()
        Using h As New TestHost
            h.Add("Personal", 7, "Chef")
            Dim b = h.Add("Personal", 8, "Kollege")
            h.Show()
            Assert.False(h.Menu("Beziehungen verschieben").Enabled)
            h.Grid.Rows(1).Selected = True
            Dim move = h.Menu("Beziehungen verschieben")
            Assert.True(move.Enabled)
            move.PerformClick()
            h.Menu("Beziehungen kopieren").PerformClick()
            Assert.Equal({$"move {b} {h.Key}", $"copy {b} {h.Key}"}, h.Events)
        End Using
    End Sub

End Class
