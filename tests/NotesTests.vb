Imports System.IO
Imports melralin.solutions.[class].dbhelper.dbHelper
Imports melralin.solutions.globals.swglobals

Public Class NotesTests

    ''' <summary>
    ''' Appends the patient filter with "and", so each query passed in must already end in a where
    ''' clause, which is why the tests use "where 1 = 1"; each row comes back as its columns' text
    ''' joined by "|".
    ''' </summary>
    Private Function Stored(sql As String) As List(Of String)
        Dim found As New List(Of String)
        Using rs = ExecuteReader(gDBConnection1, CommandType.Text, sql & " and patient_id = " & gnCurrentPatientId)
            While rs.Read()
                found.Add(String.Join("|", Enumerable.Range(0, rs.FieldCount).Select(Function(i) rs(i).ToString())))
            End While
        End Using
        Return found
    End Function

    <Fact>
    Sub ListsThePatientsNotesOldestFirstWithTheNewestSelected()
        ' Notes are inserted newest first, yet the list shows them oldest first and selects the
        ' newest, which lands at index 1.
        Dim screen = OpenNotes({#2026-02-01 09:00#, 2, "later"}, {#2026-01-01 09:00#, 1, "earlier"})
        Assert.Equal(1, screen.lvNotes.SelectedIndices(0))
        ' A note for a different patient id must not appear after the list is reloaded.
        AddNote(gnCurrentPatientId - 1, #2026-03-01#, 1, "another patient")
        screen.Populate()
        ' Column 4 shows the type name: screen part 1 is "General" and 2 is "Phone call", listed
        ' here oldest first.
        Assert.Equal({"General", "Phone call"}, screen.lvNotes.Items.Cast(Of ListViewItem).Select(Function(li) li.SubItems(4).Text))
        screen.swButtonClose.PerformClick()
        Assert.True(screen.IsDisposed)
    End Sub

    <Fact>
    Sub NewStoresTheNoteAndSavingAgainUpdatesIt()
        Dim screen = OpenNotes()
        Drive(Of swnotes.NotesEdit)(AddressOf screen.pbNew.PerformClick,
            Sub(edit)
                edit.txtConverted.Text = "first words"
                ' Saving without a type shows exactly one message box, which is answered OK.
                Assert.Contains("Please select a Type before saving the Note.", Answer(AddressOf edit.swButtonSave.PerformClick, "OK").Single())
                edit.cmbType.SelectedValue = 3
                edit.swButtonSave.PerformClick()
                Assert.Equal(1, screen.lvNotes.Items.Count)
                edit.txtConverted.Text = "second words"
                ' A second save from the same open form must update the stored row, not insert
                ' another, as the single row checked below shows.
                edit.swButtonSave.PerformClick()
                edit.swButtonClose.PerformClick()
            End Sub)
        ' The row holds screen 1, key 0, type 3 and the last text saved.
        Assert.Equal({"1|0|3|second words"}, Stored("select screen_id, misc_key_id, screen_part_id, converted_notes from notes where create_dt is not null"))
        Assert.Equal("Letter", screen.lvNotes.Items(0).SubItems(4).Text)
    End Sub

    <Fact>
    Sub EditShowsTheNoteAndStoresItsChanges()
        Dim screen = OpenNotes({#2026-01-01#, 1, "as written"})
        screen.lvNotes.SelectedItems.Clear()
        ' With nothing selected, Edit only warns and opens no edit form.
        Assert.Contains("Please select a row before trying to Edit a Note.", Answer(AddressOf screen.pbEdit.PerformClick, "OK").Single())
        screen.lvNotes.Items(0).Selected = True
        Drive(Of swnotes.NotesEdit)(AddressOf screen.pbEdit.PerformClick,
            Sub(edit)
                Assert.Equal("as written", edit.txtConverted.Text)
                Assert.Equal(1, CInt(edit.cmbType.SelectedValue))
                edit.txtConverted.Text = "as changed"
                edit.cmbType.SelectedValue = 2
                edit.swButtonSave.PerformClick()
                edit.Close()
            End Sub)
        Assert.Equal({"2|as changed"}, Stored("select screen_part_id, converted_notes from notes where 1 = 1"))
        Assert.Equal("Phone call", screen.lvNotes.Items(0).SubItems(4).Text)
    End Sub

    <Fact>
    Sub DeleteNeedsBothYesesAndIsAudited()
        Dim screen = OpenNotes({#2026-01-01 08:30#, 1, "to go"})
        Dim menu = screen.lvNotes.ZMyContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Delete Note")
        ' Answering No to the first question ends the delete after one box; Yes then No shows two
        ' boxes and keeps the note.
        Assert.Equal(1, Answer(AddressOf menu.PerformClick, "No").Count)
        Assert.Equal(2, Answer(AddressOf menu.PerformClick, "Yes", "No").Count)
        Assert.Single(Stored("select notes_id from notes where 1 = 1"))
        ' The heading is read before deleting, since the row is gone afterwards and the audit text
        ' quotes it.
        Dim heading = screen.lvNotes.Items(0).SubItems(2).Text
        Answer(AddressOf menu.PerformClick, "Yes", "Yes")
        Assert.Empty(Stored("select notes_id from notes where 1 = 1"))
        Assert.Empty(screen.lvNotes.Items)
        ' The audit row names the action, the heading and the type name, General for screen part
        ' 1.
        Assert.Equal({"1|Delete Note|Delete Note: " & heading & ", General|notes"}, Stored("select screen_id, action, description, table_name from audit where 1 = 1"))
    End Sub

    <Fact>
    Sub PrintWritesTheSelectedNotesIntoTheTemplate()
        Dim screen = OpenNotes({#2026-01-01#, 1, "first text"}, {#2026-01-02#, 2, "second text"}, {#2026-01-03#, 1, "not selected"})
        ' This is read before the selection changes; it is the second note's heading, which its
        ' text must follow in the report.
        Dim heading = screen.lvNotes.Items(1).SubItems(2).Text
        screen.lvNotes.SelectedItems.Clear()
        Assert.Contains("Please selec the notes you wish to print", Answer(AddressOf screen.pbPrint.PerformClick, "OK").Single())
        screen.lvNotes.Items(0).Selected = True
        screen.lvNotes.Items(1).Selected = True
        screen.pbPrint.PerformClick()
        Dim report = File.ReadAllText(gApplicationDirectory & "output/NotesOut.rtf")
        Assert.Equal(AscW("{"c), File.ReadAllBytes(gApplicationDirectory & "output/NotesOut.rtf")(0))
        ' Line feeds become spaces so the pattern can span lines: the patient heading line, a
        ' Confidential line, then the second note's heading followed by its text.
        Assert.Matches("Patient \d+\\b0\\par\s+\\fs20 Confidential.*" & Text.RegularExpressions.Regex.Escape(heading) & " \\par\\par second text", report.Replace(vbLf, " "))
        ' Selected notes appear in list order, and the unselected third note is left out.
        Assert.True(report.IndexOf("first text") < report.IndexOf("second text"))
        Assert.DoesNotContain("not selected", report)
    End Sub

End Class
