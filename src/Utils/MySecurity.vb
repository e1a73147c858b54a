Namespace Utils

    ''' <summary>
    ''' Applies the rights of the user Globals.Mitarbeiternr (table recht) to a control and its parts.
    ''' A part is named "control's name.part's name".
    ''' </summary>
    Public Class MySecurity

        ''' <summary>
        ''' Disables the parts of ctl that the user's rights lock.
        ''' </summary>
        Public Sub Set_Form_Security(ByVal ctl As Control)
            Dim locked = Locked_Objects()
            For Each part In Parts(ctl)
                If locked.Contains(ctl.Name & "." & part.Name) Then part.Enabled = False
            Next
        End Sub

        ''' <summary>
        ''' True where the user's rights make the data object name read-only.
        ''' </summary>
        Public Function Check_DataObjectReadonly(ByVal name As String) As Boolean
            Return Locked_Objects().Contains(name)
        End Function

        ''' <summary>
        ''' Writes the names of ctl's parts, one a line, to ctl's name.txt in Globals.TmpFilepath.
        ''' </summary>
        Public Sub List_Form_Controls(ByVal ctl As Control)
            IO.File.WriteAllLines(IO.Path.Combine(Globals.TmpFilepath, ctl.Name & ".txt"), From part In Parts(ctl) Select ctl.Name & "." & CStr(part.Name))
        End Sub

        ''' <summary>
        ''' Saves a picture of ctl as ctl's name.png in Globals.TmpFilepath.
        ''' </summary>
        Public Sub Print_Screen(ByVal ctl As Control)
            Using bmp As New Bitmap(ctl.Width, ctl.Height)
                ctl.DrawToBitmap(bmp, New Rectangle(0, 0, ctl.Width, ctl.Height))
                bmp.Save(IO.Path.Combine(Globals.TmpFilepath, ctl.Name & ".png"), Imaging.ImageFormat.Png)
            End Using
        End Sub

        Private Function Locked_Objects() As HashSet(Of String)
            Dim locked As New HashSet(Of String)
            For Each r As DataRow In DB.Connection.Query(Globals.sConnectionString, "SELECT objekt FROM recht WHERE mitarbeiternr = @nr AND gesperrt", New NpgsqlParameter("nr", Globals.Mitarbeiternr)).Rows
                locked.Add(r("objekt"))
            Next
            Return locked
        End Function

        ''' <summary>
        ''' The named controls inside ctl, nested, and the items of their context menus.
        ''' </summary>
        Private Function Parts(ByVal ctl As Control) As List(Of Object)
            Dim result As New List(Of Object)
            For Each c As Control In ctl.Controls
                If c.Name <> "" Then result.Add(c)
                If c.ContextMenuStrip IsNot Nothing Then result.AddRange(c.ContextMenuStrip.Items.Cast(Of Object))
                result.AddRange(Parts(c))
            Next
            Return result
        End Function
    End Class

End Namespace
