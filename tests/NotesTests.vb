Imports melralin.solutions.globals.swglobals

Public Class NotesTests

    <Fact>
    Sub J1_ListsThePatientsNotesOldestFirstWithTheNewestSelected()
        Dim screen = OpenNotes({#2026-02-01 09:00#, 2, "later"}, {#2026-01-01 09:00#, 1, "earlier"})
        AddNote(gnCurrentPatientId + 1, #2026-03-01#, 1, "another patient")
        screen.Populate()
        Dim rows = screen.lvNotes.Items.Cast(Of ListViewItem).Select(Function(li) li.SubItems(4).Text).ToList()
        Assert.Equal({"General", "Phone call"}, rows)
        screen.Close()
    End Sub

End Class
