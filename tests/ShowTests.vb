''' <summary>
''' Checks what a load shows and how reloads keep state, on rows that TestHost.Add writes for the
''' host's own Key. The stored titles give Beschreibung its caption and hide ID, while Typ stays
''' visible. Setting Type to the same "Firma" again leaves the newly added row unseen, whereas
''' setting "Personal" again reloads and shows both rows. The filter "Abt" matches from the start of
''' the text, so "Chef" drops out and three rows remain; Refresh_Details(nord) keeps that text and
''' makes nord's row current. The colour test calls Refresh so that each row is painted and
''' FetchRowStyle sets its colours. A permanent row keeps empty colours, and 30 days left gives a
''' foreground colour alone. Five days or one hour left give one foreground and background pair, and
''' three days or one hour past give another.
''' </summary>
Public Class ShowTests

    <Fact>
    Public Sub Shows_the_relationships_with_their_titles()
        Using h As New TestHost
            h.Add("Personal", 7, "Chef")
            h.Add("Personal", 8, "Kollege", cid:=1)
            h.Show()
            Assert.True(h.Control.IsRefreshed)
            Assert.Equal(2, h.Grid.Splits(0).Rows.Count)
            Assert.Equal("Kollege", h.Grid.Columns("Beschreibung").CellText(1))
            Assert.Equal("Beschreibung", h.Grid.Columns("Beschreibung").Caption)
            Assert.True(h.Grid.Splits(0).DisplayColumns("Typ").Visible)
            Assert.False(h.Grid.Splits(0).DisplayColumns("ID").Visible)
            Assert.True(h.Control.Refresh_Details())
        End Using
    End Sub

    <Fact>
    Public Sub Reloads_an_unchanged_type_only_when_it_is_Personal()
        Using h As New TestHost
            h.Add("Firma", 1, "a")
            h.Show("Firma")
            h.Add("Firma", 2, "b")
            h.Control.Type = "Firma"
            Assert.Equal(1, h.Grid.Splits(0).Rows.Count)
            h.Add("Personal", 3, "c")
            h.Control.Type = "Personal"
            h.Add("Personal", 4, "d")
            h.Control.Type = "Personal"
            Assert.Equal(2, h.Grid.Splits(0).Rows.Count)
            Assert.False(h.Control.Refresh_Details())
        End Using
    End Sub

    <Fact>
    Public Sub Keeps_the_filter_across_a_reload_and_positions_on_a_relationship()
        Using h As New TestHost
            h.Add("Personal", 1, "Chef")
            h.Add("Personal", 2, "Abteilung")
            Dim nord = h.Add("Personal", 3, "Abt. Nord")
            h.Add("Personal", 4, "Abt. Süd")
            h.Show()
            h.Grid.Columns("Beschreibung").FilterText = "Abt"
            Assert.Equal(3, h.Grid.Splits(0).Rows.Count)
            h.Control.Refresh_Details(nord)
            Assert.Equal("Abt", h.Grid.Columns("Beschreibung").FilterText)
            Assert.Equal(3, h.Grid.Splits(0).Rows.Count)
            Assert.Equal(nord, h.Grid.Columns("ID").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Colours_temporary_relationships_by_the_days_left()
        Using h As New TestHost
            h.Add("Personal", 1, "fest")
            h.Add("Personal", 2, "gültig", temp:=1, tage:=30)
            h.Add("Personal", 3, "läuft ab", temp:=1, tage:=5)
            h.Add("Personal", 4, "abgelaufen", temp:=1, tage:=-3)
            h.Add("Personal", 5, "in einer Stunde", temp:=1, tage:=1 / 24)
            h.Add("Personal", 5, "vor einer Stunde", temp:=1, tage:=-1 / 24)
            h.Show()
            h.Grid.Refresh()
            Dim colours = From r In h.Grid.Rows.Cast(Of DataGridViewRow)()
                          Select Hex(r.DefaultCellStyle.ForeColor.ToArgb()) & "/" & Hex(r.DefaultCellStyle.BackColor.ToArgb())
            Assert.Equal({"0/0", "FF006400/0", "FF000000/FFFFD700", "FFFFFFFF/FFB22222", "FF000000/FFFFD700", "FFFFFFFF/FFB22222"}, colours)
        End Using
    End Sub

End Class
