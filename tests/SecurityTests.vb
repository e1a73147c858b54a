''' <summary>
''' Runs the control for users who are given rows in table recht and checks what their rights
''' enable. Users 501 and 502 differ only in whether TempBeziehung is locked: while the temporary
''' row is first and current, edit and inactivate are enabled only for 502, and once Bookmark moves
''' to the permanent row both items are enabled for either user. A locked object named as control
''' name, dot, item name disables that item, while the same kind of row set to false leaves its
''' sibling enabled. The Security-Objekte item asks for a password, and a timer polls every 100 ms
''' for a form with an AcceptButton, types the password into it and accepts. The check at the top of
''' each pass shows that the first two answers write nothing; after the third, the parts list and a
''' picture the size of the control are in TempFilePath.
''' </summary>
Public Class SecurityTests

    <Fact>
    Public Sub Locks_edit_and_inactivate_of_temporary_rows_only_for_a_read_only_user()
        TestHost.Sql("INSERT INTO recht VALUES (501, 'TempBeziehung', true), (502, 'TempBeziehung', false)")
        For Each user In {501, 502}
            Using h As New TestHost(user)
                h.Add("Personal", 7, "befristet", temp:=1, tage:=30)
                h.Add("Personal", 8, "Chef")
                h.Show()
                Assert.Equal(user = 502, h.Menu("Eintrag bearbeiten").Enabled)
                Assert.Equal(user = 502, h.Menu("Eintrag inaktivieren").Enabled)
                h.Grid.Bookmark = 1
                Assert.True(h.Menu("Eintrag bearbeiten").Enabled)
                Assert.True(h.Menu("Eintrag inaktivieren").Enabled)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Disables_the_parts_that_the_users_rights_lock()
        TestHost.Sql("INSERT INTO recht VALUES (601, 'Beziehungen.EintragBearbeitenToolStripMenuItem', true), (601, 'Beziehungen.EintragInaktivierenToolStripMenuItem', false)")
        Using h As New TestHost(601)
            h.Add("Personal", 7, "Chef")
            h.Show()
            Assert.False(h.Menu("Eintrag bearbeiten").Enabled)
            Assert.True(h.Menu("Eintrag inaktivieren").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Lists_the_security_objects_only_for_the_password()
        Using h As New TestHost
            h.Show()
            Dim list = IO.Path.Combine(h.Control.TempFilePath, "Beziehungen.txt")
            Dim picture = IO.Path.Combine(h.Control.TempFilePath, "Beziehungen.png")
            For Each password In {"falsch", "", "PASSWORD_PLACEHOLDER"}
                Assert.False(IO.File.Exists(list) OrElse IO.File.Exists(picture))
                Dim answer As New Timer With {.Interval = 100, .Enabled = True}
                AddHandler answer.Tick, Sub()
                                            Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.AcceptButton IsNot Nothing)
                                            If box Is Nothing Then Return
                                            answer.Stop()
                                            box.Controls.OfType(Of TextBox)().First().Text = password
                                            box.AcceptButton.PerformClick()
                                        End Sub
                h.Menu("Security-Objekte").PerformClick()
            Next
            Assert.Contains("Beziehungen.C1Beziehungen", IO.File.ReadAllLines(list))
            Assert.Contains("Beziehungen.EintragBearbeitenToolStripMenuItem", IO.File.ReadAllLines(list))
            Using shot = Image.FromFile(picture)
                Assert.Equal(h.Control.Size, shot.Size)
            End Using
        End Using
    End Sub

End Class
