' Shows the current patient's notes in a list view and lets the user add, edit, delete and print
' them. Populate fills the list from a join of notes, screen parts and screens for
' gnCurrentPatientId, sorted by creation date. The add and edit dialogs have their Populate event
' wired to Populate, so the list can refresh when they raise it. Printing fills an RTF template
' with the selected notes and opens the result. Deleting needs two confirmations, then runs the
' delete and an audit entry, and reloads the list.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports Melralin.Solutions.Rtf.Helpers

Imports melralin.solutions.[class].dbhelper.dbHelper
Imports melralin.solutions.globals.swglobals

Public Class Notes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Populate()

        ' The query sorts by create_dt, so selecting the last row picks the newest note.
        If lvNotes.Items.Count > 0 Then
            lvNotes.Focus()
            lvNotes.Items(lvNotes.Items.Count - 1).Selected = True
            lvNotes.Select()

        End If

        bSkipSettingGlobals = True

        ' Several rows can be selected for printing, but edit and delete act only on the first
        ' selected row.
        lvNotes.MultiSelect = True

        ' The Delete Note menu item is added only when the list view allows deletion.
        If lvNotes.ZAllowDelete = True Then
            lvNotes.ZMyContextMenu.MenuItems.Add("Delete Note", AddressOf DeleteNote)
        End If


    End Sub

    Public Sub Populate()
        Dim li As ListViewItem
        Dim rs As SqlDataReader

        lvNotes.Items.Clear()

        ' The column order here fixes the sort, because "order by 2" means create_dt. The subitem
        ' indexes used elsewhere are 0 for notes_id, 1 for screen_part_id, 2 for create_dt, 3 for
        ' screen name and 4 for description.
        Dim StrSql As String = "select a.notes_id, a.create_dt, b.description, c.name, a.screen_part_id from notes a, screen_part b, screens c where a.patient_id = " & gnCurrentPatientId.ToString & " and a.screen_part_id = b.screen_part_id and a.screen_id = c.screen_id order by 2"


        rs = ExecuteReader(gDBConnection1, CommandType.Text, StrSql)
        While rs.Read
            li = New ListViewItem(CStr(rs("notes_id")))
            li.SubItems.Add(intNullToEmpty(rs("screen_part_id")))
            li.SubItems.Add(CStr(rs("create_dt")))
            li.SubItems.Add(rs("name"))
            li.SubItems.Add(rs("description"))
            lvNotes.AddRow(li)
        End While

        rs.Close()

    End Sub

    Private Sub pbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbNew.Click
        Dim frmNewEditNote As NotesEdit

        ' The new-note dialog gets 0 as its first argument, where the edit dialog gets the note
        ' id.
        frmNewEditNote = New NotesEdit(0, gnCurrentPatientId, gNotesScreenId, 0, 0, Nothing)
        AddHandler frmNewEditNote.Populate, AddressOf Me.Populate
        frmNewEditNote.ShowDialog()

    End Sub

    Private Sub pbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEdit.Click
        Dim frmNewEditNote As NotesEdit

        If lvNotes.SelectedItems.Count <= 0 Then
            MessageBox.Show("Please select a row before trying to Edit a Note.")
            Exit Sub
        End If

        ' The dialog gets the first selected row's note id from subitem 0 and its screen part id
        ' from subitem 1.
        frmNewEditNote = New NotesEdit(CInt(lvNotes.Items(lvNotes.SelectedIndices(0)).SubItems(0).Text), 0, 0, 0, CInt(lvNotes.Items(lvNotes.SelectedIndices(0)).SubItems(1).Text), Nothing)
        AddHandler frmNewEditNote.Populate, AddressOf Me.Populate
        frmNewEditNote.ShowDialog()

    End Sub

    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click
        If lvNotes.SelectedItems.Count <= 0 Then
            MessageBox.Show("Please selec the notes you wish to print before pressing the Print button.")
            Exit Sub
        End If

        Dim sr As StreamReader
        Dim sfile As String = gApplicationExeDirectory & "Reports\" & "NotesTemplate.rtf"
        Dim sw As StreamWriter
        Dim soutfile As String = gApplicationDirectory & "output\" & "NotesOut" & ".rtf"
        Dim sTmp2 As String

        Dim i As Integer

        Dim frmNewNote As NotesEdit

        Dim strWork As String

        ' If the template is missing, the method exits before any existing output file is touched.
        If File.Exists(sfile) Then
            sr = New StreamReader(sfile, System.Text.Encoding.ASCII, False, 10000)

            sTmp2 = sr.ReadToEnd
            sr.Close()
        Else
            MessageBox.Show("The Notes report template is missing.  Please contact your technical support to help resolve this problem.")
            Exit Sub
        End If

        If File.Exists(soutfile) Then
            File.Delete(soutfile)
        End If

        ' i starts at 0. Each selected note is opened with bCalledForPrinting set, and gImageTmp
        ' and gTempString1 are read after Show.
        While i < lvNotes.SelectedItems.Count
            ' Both globals are cleared on each pass, so a note that sets neither is skipped
            ' instead of repeating the previous note's text or image.
            gImageTmp = Nothing
            gTempString1 = ""
            frmNewNote = New NotesEdit(CInt(lvNotes.Items(lvNotes.SelectedIndices(i)).SubItems(0).Text), 0, 0, 0, 0, Nothing)
            frmNewNote.bCalledForPrinting = True

            frmNewNote.Show()

            ' A note goes into the report only if it has text or an image. For example, if three
            ' notes are selected and the second is empty, the body holds the first and third notes
            ' with one triple \par between them.
            If Not gImageTmp Is Nothing Or gTempString1 <> "" Then
                ' strWork stays Nothing until the first note is added, so the separator appears
                ' only between notes.
                If strWork <> Nothing Then
                    strWork = strWork & "\par\par\par "
                End If
                ' Each note's heading is its creation date from subitem 2.
                strWork = strWork & lvNotes.Items(lvNotes.SelectedIndices(i)).SubItems(2).Text & " " & _
                            "\par\par "

                ' Text comes before the image, and a blank gap is added only when both are
                ' present.
                If gTempString1 <> "" Then
                    strWork = strWork & gTempString1
                    If Not gImageTmp Is Nothing Then
                        strWork = strWork & "\par\par "
                    End If
                End If

                If Not gImageTmp Is Nothing Then
                    strWork = strWork & GetRtfImage(gImageTmp)
                End If
            End If

            i = i + 1

        End While

        'Replace parameters
        sTmp2 = sTmp2.Replace("[%FPatientName%]", gnCurrentPatientName)
        sTmp2 = sTmp2.Replace("[%Confidential%]", "Confidential")
        ' If no note had content, strWork is still Nothing and Replace removes the placeholder.
        sTmp2 = sTmp2.Replace("[%ReportBody%]", strWork)

        ' Windows-1252, the ANSI code page that RTF readers take, without the byte order mark that
        ' Encoding.Default writes under Mono.
        sw = New StreamWriter(soutfile, False, System.Text.Encoding.GetEncoding(1252))
        sw.Write(sTmp2)
        sw.Close()

        ' Opens the report in whatever program is associated with .rtf files, through xdg-open.
        System.Diagnostics.Process.Start("xdg-open", """" & soutfile.Replace("\", "/") & """")

    End Sub

    Private Sub DeleteNote(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim StrSql As String
        Dim sid As String
        Dim sNote As String
        Dim nResultsId As Integer


        ' Both prompts must be answered Yes, and a No at either one ends the method with nothing
        ' deleted.
        If MessageBox.Show("Are you sure you wish to delete the selected Note?", "Confirm Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            Exit Sub
        End If

        If MessageBox.Show("Are you sure you wish to delete the selected Note?  This will remove the Note from the system.", "Confirm Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            Exit Sub
        End If

        If lvNotes.SelectedItems.Count > 0 Then

            sid = lvNotes.Items(lvNotes.SelectedIndices(0)).SubItems(0).Text
            ' The audit text is built from the note's creation date and description.
            sNote = lvNotes.Items(lvNotes.SelectedIndices(0)).SubItems(2).Text & ", " & lvNotes.Items(lvNotes.SelectedIndices(0)).SubItems(4).Text

            Try
                ' If the id is not numeric, CInt throws and the Catch shows the message.
                StrSql = "delete from notes where notes_id = " & CInt(sid).ToString
                ExecuteNonQuery(gDBConnection1, CommandType.Text, StrSql)

                nResultsId = CInt(sid)

                ' The audit runs only after the delete returns. A failure in either step is shown.
                AuditInsert(ZScreenId, gnCurrentPatientId, 0, nResultsId, "Delete Note", "Delete Note: " & sNote, "notes", "")

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            ' The list reloads after the Try block even when the delete or audit failed, so it
            ' shows what the database holds.
            Populate()

        Else
            MessageBox.Show("Please select a row before trying to Delete a Note.")
        End If
    End Sub

End Class
