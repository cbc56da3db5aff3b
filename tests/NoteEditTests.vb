Imports melralin.solutions.globals.swglobals

Public Class NoteEditTests

    ' Block letters as the mouse would draw them: each stroke its corners, in 8-pixel steps.
    Private Function Letters(ParamArray strokes As String()) As List(Of List(Of Point))
        ' Each stroke string is split at spaces into x,y corners, and each corner maps to 20 + 8
        ' times its number, so "0,6" becomes the point (20, 68) and "4,6" becomes (52, 68).
        Return strokes.Select(Function(s) s.Split(" "c).Select(Function(p) New Point(20 + 8 * CInt(p.Split(","c)(0)), 20 + 8 * CInt(p.Split(","c)(1)))).ToList()).ToList()
    End Function

    ''' <summary>
    ''' Adds one note through the New button, applying act before saving, and returns its id from
    ''' the first list row, which on the empty screens these tests open is the new note.
    ''' </summary>
    Private Function NewNote(screen As swnotes.Notes, act As Action(Of swnotes.NotesEdit)) As Integer
        Drive(Of swnotes.NotesEdit)(AddressOf screen.pbNew.PerformClick,
            Sub(edit)
                ' Saving without a type only shows a warning, so the type is set before act runs.
                edit.cmbType.SelectedValue = 1
                act(edit)
                edit.swButtonSave.PerformClick()
                edit.Close()
            End Sub)
        Return CInt(screen.lvNotes.Items(0).Text)
    End Function

    <Fact>
    Sub HandNotesAreSavedAndComeBackOnEditAndInPrint()
        Dim screen = OpenNotes()
        Dim drawn = Letters("0,0 0,6 4,6", "2,0 2,6")
        Dim id = NewNote(screen, Sub(edit) edit.ipHandNotes._inkOverlay.Ink.Strokes.AddRange(drawn))
        screen.lvNotes.Items(0).Selected = True
        Drive(Of swnotes.NotesEdit)(AddressOf screen.pbEdit.PerformClick,
            Sub(edit)
                ' The strokes were added through the overlay's ink but are read back through the
                ' panel's own Ink, so this checks they survived the save and reload.
                Assert.Equal(drawn, edit.ipHandNotes.Ink.Strokes)
                edit.Close()
            End Sub)
        ' Cleared so the height check below can only pass if printing stores a fresh image.
        gImageTmp = Nothing
        Dim print As New swnotes.NotesEdit(id, 0, 0, 0, 0, Nothing) With {.bCalledForPrinting = True}
        print.Show()
        ' With the strokes above, the lowest point is 20 + 8 * 6 = 68, so the printed image must
        ' be 79 pixels high.
        Assert.Equal(drawn.Max(Function(s) s.Max(Function(p) p.Y)) + 11, gImageTmp.Height)
        Assert.True(print.IsDisposed)
    End Sub

    <Fact>
    Sub ConvertPutsTheRecognisedTextIntoTheNote()
        Dim screen = OpenNotes()
        NewNote(screen, Sub(edit)
                            ' The eight strokes draw L, I (a stem plus top and bottom bars), F and
                            ' T as block letters for recognition to read.
                            edit.ipHandNotes._inkOverlay.Ink.Strokes.AddRange(Letters("0,0 0,6 4,6", "8,0 8,6", "6,0 10,0", "6,6 10,6",
                                "16,0 12,0 12,6", "12,3 15,3", "18,0 22,0", "20,0 20,6"))
                            edit.pbConvert.PerformClick()
                            Assert.Equal("LIFT", edit.txtConverted.Text)
                        End Sub)
        screen.lvNotes.Items(0).Selected = True
        Drive(Of swnotes.NotesEdit)(AddressOf screen.pbEdit.PerformClick,
            Sub(edit)
                Assert.Equal("LIFT", edit.txtConverted.Text)
                edit.Close()
            End Sub)
    End Sub

    <Fact>
    Sub ANoteForAPartOfAnotherScreenIsFoundAgainAndUpdatesItsCaller()
        ' Opening and closing the list first starts the program, so the connection and current
        ' patient are set before forms are built directly.
        OpenNotes().Close()
        Dim caller As New TextBox With {.Text = "Pressure high."}
        Dim first As New swnotes.NotesEdit(0, gnCurrentPatientId, 2, 7, 4, caller)
        first.Show()
        first.txtConverted.Text = "Recheck in a week."
        first.swButtonSave.PerformClick()
        first.Close()
        ' A second form with id 0 and the same other arguments must load the note saved by the
        ' first.
        Dim again As New swnotes.NotesEdit(0, gnCurrentPatientId, 2, 7, 4, caller)
        again.Show()
        Assert.Equal("Recheck in a week.", again.txtConverted.Text)
        Assert.Equal(4, CInt(again.cmbType.SelectedValue))
        again.pbUpdateText.PerformClick()
        ' Updating appends the note to the caller's existing text after two spaces.
        Assert.Equal("Pressure high.  Recheck in a week.", caller.Text)
        again.Close()
        Dim alone As New swnotes.NotesEdit(0, gnCurrentPatientId, 2, 7, 4, Nothing)
        alone.Show()
        Assert.False(alone.pbUpdateText.Visible)
        alone.Close()
    End Sub

End Class
