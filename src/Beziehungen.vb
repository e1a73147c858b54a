' A user control that lists the relationships of one record in a C1TrueDBGrid and hands user
' actions to its host through events. Setting KeyValue or Type reloads the grid through
' Refresh_Details. That method asks Datenklasse for the rows, keeps the user's column filters
' across the reload and reports whether any row carries a CID of 1. Open, edit, inactivate and
' drop actions only raise events with the current row's key and type, or with the whole grid for
' multi-row work, so the host makes the data changes. Connection, staff number and temp path
' settings are copied into the shared Globals, and rows flagged Temp are coloured by how near
' their date is.
Imports System.ComponentModel
Imports C1.Win.C1TrueDBGrid

Public Class Beziehungen
    ''' <summary>
    ''' NewWindows is False for a double-click and True from the context menu. The key sent is the
    ''' row's Mkey, while Edit_Entry and Delete_Entry send the row's ID.
    ''' </summary>
    Public Event C1Beziehungen_DoubleClicked(ByVal keyvalue As Integer, ByVal Typ As String, ByVal NewWindows As Boolean)
    Public Event Delete_Entry(ByVal Keyvalue As Integer, ByVal typ As String)
    ''' <summary>
    ''' Raised with the grid itself, so the handler reads the selected rows from it.
    ''' </summary>
    Public Event Delete_Entries(ByVal grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
    Public Event Edit_Entry(ByVal Keyvalue As Integer, ByVal typ As String)
    Public Event Update_Entries(ByVal Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid, destkey As Integer, ByVal desttype As Integer)

    ''' <summary>
    ''' Set at the end of every Refresh_Details call. It is True only if the grid still has a data
    ''' source, that is, the load did not throw.
    ''' </summary>
    Public Property IsRefreshed As Boolean = False
    Private m_ConnectionString As String
    <Category("Options"), _
        Description("ConnectionString"), _
         DefaultValue("")> _
    Public Property ConnectionString() As String
        Get
            Return (m_ConnectionString)
        End Get
        Set(ByVal value As String)
            ' The new value goes to the global connection and to Datenklasse, and Init_Comp then
            ' copies all four option values into Globals. An unchanged value does nothing.
            If m_ConnectionString <> value Then
                m_ConnectionString = value
                Globals.conn.sConnectionString = m_ConnectionString
                Datenklasse.ConnectionString = m_ConnectionString
                Init_Comp()
            End If
        End Set
    End Property

    Private FilterDoubleClicked As Boolean = True

    Private m_Mitarbeiternr As Integer
    <Category("Options"), _
        Description("Mitarbeiternr"), _
         DefaultValue(1)> _
    Public Property Mitarbeiternr() As Integer
        Get
            Return (m_Mitarbeiternr)
        End Get
        Set(ByVal value As Integer)
            If m_Mitarbeiternr <> value Then
                m_Mitarbeiternr = value
                Globals.Mitarbeiternr = m_Mitarbeiternr
                Datenklasse.Mitarbeiternr = m_Mitarbeiternr
            End If
        End Set
    End Property

    Private m_TempFilePath As String
    <Category("Options"), _
        Description("Temp Filepath"), _
         DefaultValue("h:\tssettings\bea")> _
    Public Property TempFilePath() As String
        Get
            Return (m_TempFilePath)
        End Get
        Set(ByVal value As String)
            If m_TempFilePath <> value Then
                m_TempFilePath = value
                Globals.TmpFilepath = m_TempFilePath
            End If
        End Set
    End Property

    Private m_keyvalue As Integer
    <Category("Options"), _
    Description("KeyValue"), _
     DefaultValue(1)> _
    Public Property KeyValue() As Integer
        Get
            Return (m_keyvalue)
        End Get
        Set(ByVal value As Integer)
            If m_keyvalue <> value Then
                m_keyvalue = value
                ' Each change reloads the grid at once. A host that sets both KeyValue and Type
                ' therefore triggers two loads, and the first uses the old value of the other
                ' property.
                Refresh_Details()

            End If
        End Set
    End Property

    Private m_Type As String
    <Category("Options"), _
        Description("KeyValue"), _
         DefaultValue("")> _
    Public Property Type() As String
        Get
            Return (m_Type)
        End Get
        Set(ByVal value As String)
            ' "Personal" reloads even when it is already the current type. Any other value reloads
            ' only when it changes.
            If m_Type <> value Or value = "Personal" Then
                m_Type = value
                Refresh_Details()

            End If
        End Set
    End Property

    ''' <summary>
    ''' The property is typed Object, but the value is stored in this typed field, so an object of
    ''' another type fails on assignment.
    ''' </summary>
    Private m_Generic_Event_Handler As _Generic_Event_Handler.Generic_Event_Handler
    <Category("Options"), Description("Type"), DefaultValue("")> _
    Public Property Generic_Event_Handler As Object
        Get
            Return (m_Generic_Event_Handler)
        End Get
        Set(ByVal value As Object)
            m_Generic_Event_Handler = value
            Globals.Generic_Event_Handler = m_Generic_Event_Handler
            ' Assigning the WithEvents field evh hooks its events to this control. The move and
            ' copy menu items call through evh.
            evh = Globals.Generic_Event_Handler
        End Set
    End Property

    ''' <summary>
    ''' Datenklasse loads the rows, SpaltenTitel sets the grid column titles, and sec applies form
    ''' security. filtercollection holds the grid filters only while one reload runs.
    ''' </summary>
    Dim Datenklasse As New _DataClass.DataClass
    Dim SpaltenTitel As New Utils.Tabellenspalte
    Dim sec As New Utils.MySecurity
    Dim filtercollection As New Collection
    ''' <summary>
    ''' Initialised from whatever Globals holds when the control is built, until the
    ''' Generic_Event_Handler property replaces it.
    ''' </summary>
    Private WithEvents evh As _Generic_Event_Handler.Generic_Event_Handler = Globals.Generic_Event_Handler


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Public, so a host can call it again after setting the options. It is the only place that
    ''' sets Globals.sConnectionString.
    ''' </summary>
    Public Sub Init_Comp()
        Globals.conn.sConnectionString = ConnectionString
        Globals.sConnectionString = ConnectionString
        Globals.Mitarbeiternr = Mitarbeiternr
        Globals.TmpFilepath = TempFilePath
    End Sub

    ''' <summary>
    ''' Position is an ID to place the cursor on; 0 leaves it on the first row. The return value is
    ''' True when a CID column exists and any row has CID = 1. Rows whose CID cannot be compared,
    ''' such as DBNull, are skipped.
    ''' </summary>
    Public Function Refresh_Details(Optional ByVal Position As Integer = 0) As Boolean
        Dim Tempwk As Boolean = False
        Try


            ' Disabled so the user cannot act on the grid while it is rebound. It is enabled again
            ' below whatever happens.
            C1Beziehungen.Enabled = False
            Dim j As Integer
            Dim dt As DataTable
            filtercollection.Clear()

            ' Filtercollection füllen
            For j = 0 To C1Beziehungen.Columns.Count - 1
                ' Filters are saved by DataField rather than by index, because rebinding can
                ' rebuild the columns. A column whose filter cannot be added is left out.
                If C1Beziehungen.Columns(j).FilterText.ToString <> "" Then
                    Try
                        filtercollection.Add(New Filterclass(C1Beziehungen.Columns(j).DataField.ToString, C1Beziehungen.Columns(j).FilterText.ToString))
                    Catch ex As Exception

                    End Try
                End If
            Next
            Datenklasse.ConnectionString = ConnectionString
            dt = Datenklasse.Get_Beziehungen(Type, KeyValue)

            ' Clearing the source first makes the grid rebind even if the new table has the same
            ' shape.
            C1Beziehungen.DataSource = Nothing
            C1Beziehungen.DataSource = dt
            C1Beziehungen.DataMember = dt.TableName
            Me.SpaltenTitel.Spaltentitel_aktualisieren(Me.C1Beziehungen, "Beziehungen", dt, True)

            ' Cursor an den Eintrag mit der ID Position positionieren
            If Not Position = 0 Then
                ' Setting Bookmark moves the cursor row by row until the ID cell equals Position.
                ' Rows whose ID text is not numeric are passed over. For example, Position 42
                ' stops on the row whose ID shows "42".
                For j = 0 To C1Beziehungen.Splits(0).Rows.Count - 1
                    C1Beziehungen.Bookmark = j

                    Try
                        If CDbl(C1Beziehungen.Columns("ID").CellText(j)) = Position Then
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try

                Next
            End If

            ' Filter wiederherstellen
            For j = 1 To filtercollection.Count
                Dim k As Integer
                Dim fc As Filterclass = filtercollection(j)
                For k = 0 To C1Beziehungen.Columns.Count - 1
                    If C1Beziehungen.Columns(k).DataField.ToString = fc.Columname Then
                        C1Beziehungen.Columns(k).FilterText = fc.FilterValue
                        Exit For
                    End If
                Next
            Next


            ' Übergebene TempWk prüfen
            Dim hasCidColumn As Boolean = False
            For Each dc As DataColumn In dt.Columns
                If dc.ColumnName = "CID" Then
                    hasCidColumn = True
                End If
            Next
            If hasCidColumn Then
                For Each dr As DataRow In dt.Rows
                    Try
                        If dr("CID") = 1 Then
                            Tempwk = True
                        End If

                    Catch ex As Exception

                    End Try

                Next
            End If
        Catch ex As Exception
            ' A failed load leaves no rows of the record shown before.
            C1Beziehungen.DataSource = Nothing
        End Try

        Try
            ' Security is applied after every load, including a failed one, so rebuilt columns and
            ' menu items get the user's rights again.
            sec.Set_Form_Security(Me)
        Catch ex As Exception

        End Try


        ' The grid is re-enabled even when loading threw; IsRefreshed is set only when the load succeeded.
        C1Beziehungen.Enabled = True
        IsRefreshed = C1Beziehungen.DataSource IsNot Nothing

        Return Tempwk
    End Function


    Private Sub C1Beziehungen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1Beziehungen.DoubleClick
        ' MouseUp sets this flag when the button is released on the filter bar. A double-click
        ' there only edits the filter: it clears the flag and opens nothing.
        If FilterDoubleClicked Then
            FilterDoubleClicked = False
            Exit Sub
        End If
        FilterDoubleClicked = False
        Try
            RaiseEvent C1Beziehungen_DoubleClicked(C1Beziehungen.Columns("Mkey").Value, C1Beziehungen.Columns("Typ").Value, False)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub InEinemNeuenFensterÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InEinemNeuenFensterÖffnenToolStripMenuItem.Click
        Try
            RaiseEvent C1Beziehungen_DoubleClicked(C1Beziehungen.Columns("Mkey").Value, C1Beziehungen.Columns("Typ").Value, True)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub EintragInaktivierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EintragInaktivierenToolStripMenuItem.Click
        Try
            ' With no selected rows, the current row's ID is sent. Otherwise the grid is sent, so
            ' the handler inactivates every selected row.
            If C1Beziehungen.SelectedRows.Count < 1 Then
                RaiseEvent Delete_Entry(C1Beziehungen.Columns("ID").Value, C1Beziehungen.Columns("Typ").Value)
            Else
                RaiseEvent Delete_Entries(C1Beziehungen)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub EintragBearbeitenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EintragBearbeitenToolStripMenuItem.Click
        Try
            RaiseEvent Edit_Entry(C1Beziehungen.Columns("ID").Value, C1Beziehungen.Columns("Typ").Value)
        Catch ex As Exception

        End Try
    End Sub

    Private _ptStartDrag As Point
    Private _dragRow As Long
    Private altpressed As Boolean = False

    Private Sub C1Beziehungen_MouseMove(sender As Object, e As MouseEventArgs) Handles C1Beziehungen.MouseMove

        ' Dragging starts only after a KeyDown with Alt. MouseDown clears the flag, so Alt must be
        ' pressed while the button is already down. The grid is the drag data, and the drop target
        ' reads the selected rows from it.
        If Not altpressed Then
            Exit Sub
        End If

        If C1Beziehungen.SelectedRows.Count > 0 Then
            ' do the drag drop, passing C1Beziehungen as data
            C1Beziehungen.DoDragDrop(C1Beziehungen, DragDropEffects.Move)
        End If
    End Sub

    Private Sub C1Beziehungen_MouseDown(sender As Object, e As MouseEventArgs) Handles C1Beziehungen.MouseDown
        ' The row under the pointer becomes the current row before the drag state is reset, so a
        ' right-click menu acts on the clicked row.
        C1Beziehungen.Bookmark = C1Beziehungen.RowContaining(e.Y)
        altpressed = False
        _ptStartDrag = Point.Empty
        _dragRow = -1
        Dim c, r As Integer
        If C1Beziehungen.CellContaining(e.X, e.Y, r, c) Then

            ' mouse down on a cell - get started!
            _ptStartDrag = New Point(e.X, e.Y)
            _dragRow = r
        End If

    End Sub

    Private Sub C1Beziehungen_KeyDown(sender As Object, e As KeyEventArgs) Handles C1Beziehungen.KeyDown
        altpressed = e.Alt
    End Sub

    Private Sub C1Beziehungen_KeyUp(sender As Object, e As KeyEventArgs) Handles C1Beziehungen.KeyUp
        altpressed = False
    End Sub

    ''' <summary>
    ''' Called by the drop target with the destination record. The handler reads the rows to move
    ''' from the grid.
    ''' </summary>
    Public Function Update_Droped_Beziehungen(ByVal DestKey As Integer, ByVal DestType As Integer) As Object
        RaiseEvent Update_Entries(Me.C1Beziehungen, DestKey, DestType)
    End Function

    Private Sub SecurityObjekteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SecurityObjekteToolStripMenuItem.Click
        Dim s As String = InputBox("Passwort:")
        ' Only a matching input lists the form's controls and prints the screen. Any other input,
        ' including Cancel, leaves at once.
        If s <> "PASSWORD_PLACEHOLDER" Then
            Exit Sub
        End If
        sec.List_Form_Controls(Me)
        sec.Print_Screen(Me)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Only rows with Temp = 1 are styled. They start red, and each configured colour replaces
    ''' that. A setting left empty keeps the colour already set.
    ''' </summary>
    Private Sub C1Beziehungen_FetchRowStyle(sender As Object, e As FetchRowStyleEventArgs) Handles C1Beziehungen.FetchRowStyle

        Try
            If Me.C1Beziehungen.Columns("Temp").CellValue(e.Row) = 1 Then
                e.CellStyle.ForeColor = Color.Red
                Dim t As DataTable = Datenklasse.Get_Temporaer_Berechtigung(Me.C1Beziehungen.Columns("ID").CellValue(e.Row))
                Dim datum As Date = t.Rows(0)("Termin")
                ' Tage is the number of days from now until the Termin. For example, with a Termin
                ' 5 days ahead, DateDiff gives -5, so Tage is 5. With Settings.Tage = 7, that row
                ' gets the before-expiry colours. A Termin 10 days ahead gets the valid colour.
                Dim Tage As Integer = DateDiff(DateInterval.Day, datum, Now()) * -1

                If Tage > My.Settings.Tage Then
                    If Not My.Settings.Foreground_gueltig = "" Then
                        e.CellStyle.ForeColor = ColorTranslator.FromHtml(My.Settings.Foreground_gueltig)
                    End If
                End If

                If Tage >= 0 And Tage <= My.Settings.Tage Then
                    If Not My.Settings.Foreground_vor_ablauf = "" Then
                        e.CellStyle.ForeColor = ColorTranslator.FromHtml(My.Settings.Foreground_vor_ablauf)
                    End If
                    If Not My.Settings.Background_vor_ablauf = "" Then
                        e.CellStyle.BackColor = ColorTranslator.FromHtml(My.Settings.Background_vor_ablauf)
                    End If
                End If

                If Tage < 0 Then
                    If Not My.Settings.Foreground_abgelaufen = "" Then
                        e.CellStyle.ForeColor = ColorTranslator.FromHtml(My.Settings.Foreground_abgelaufen)
                    End If
                    If Not My.Settings.Background_abgelaufen = "" Then
                        e.CellStyle.BackColor = ColorTranslator.FromHtml(My.Settings.Background_abgelaufen)
                    End If
                End If

                ' Runs last, so it wins over the checks above. A Termin earlier today gives Tage
                ' 0, which would be the before-expiry case, but it is already past and gets the
                ' expired colours.
                If datum < Now() Then
                    If Not My.Settings.Foreground_abgelaufen = "" Then
                        e.CellStyle.ForeColor = ColorTranslator.FromHtml(My.Settings.Foreground_abgelaufen)
                    End If
                    If Not My.Settings.Background_abgelaufen = "" Then
                        e.CellStyle.BackColor = ColorTranslator.FromHtml(My.Settings.Background_abgelaufen)
                    End If
                End If


            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ctxMenuBeziehungen_Opening(sender As Object, e As CancelEventArgs) Handles ctxMenuBeziehungen.Opening
        Try
            ' Temporary rows lock edit and inactivate for a read-only user; other rows get them back
            ' as the user's rights give them.
            If Me.C1Beziehungen.Columns("Temp").Value = 1 Then
                If sec.Check_DataObjectReadonly("TempBeziehung") Then
                    Me.EintragBearbeitenToolStripMenuItem.Enabled = False
                    Me.EintragInaktivierenToolStripMenuItem.Enabled = False
                Else
                    Me.EintragBearbeitenToolStripMenuItem.Enabled = True
                    Me.EintragInaktivierenToolStripMenuItem.Enabled = True
                End If


            Else
                Me.EintragBearbeitenToolStripMenuItem.Enabled = True
                Me.EintragInaktivierenToolStripMenuItem.Enabled = True
                ' Security is applied again after the items are enabled, so rights can still
                ' switch them off for non-temporary rows.
                sec.Set_Form_Security(Me)
            End If

        Catch ex As Exception

        End Try
        Try
            ' Copy and move work on the selected rows, so they are offered only when at least one
            ' row is selected.
            If Me.C1Beziehungen.SelectedRows.Count > 0 Then
                BeziehungenKopierenToolStripMenuItem.Enabled = True
                BeziehungenVerschiebenToolStripMenuItem.Enabled = True
            Else
                BeziehungenKopierenToolStripMenuItem.Enabled = False
                BeziehungenVerschiebenToolStripMenuItem.Enabled = False
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Beziehungen_MouseUp(sender As Object, e As MouseEventArgs) Handles C1Beziehungen.MouseUp
        If Me.C1Beziehungen.PointAt(e.X, e.Y) = PointAtEnum.PointAtFilterBar Then
            FilterDoubleClicked = True
        Else
            FilterDoubleClicked = False
        End If

    End Sub

    Private Sub BeziehungenVerschiebenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeziehungenVerschiebenToolStripMenuItem.Click
        ' True means move and False means copy. The current KeyValue is passed as the source
        ' record.
        Me.evh.Fire_Select_to_Move_Copy(True, Me.C1Beziehungen, Me.KeyValue)
    End Sub

    Private Sub BeziehungenKopierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeziehungenKopierenToolStripMenuItem.Click
        Me.evh.Fire_Select_to_Move_Copy(False, Me.C1Beziehungen, Me.KeyValue)
    End Sub

    Private Sub GrpBeziehungen_Enter(sender As Object, e As EventArgs) Handles GrpBeziehungen.Enter

    End Sub
End Class
