Imports System.Data.SqlClient
Imports System.Reflection
Imports melralin.solutions.[class].dbhelper.dbHelper
Imports melralin.solutions.globals.swglobals

' Helpers that drive the screens as a user would: the stand-in must be running.
Module Screens
    Private nextPatient As Integer = CInt(Date.Now.Ticks Mod 100000) * 10

    ' Starts the program for a new patient, with notes (create_dt, screen_part_id, text) put in
    ' through the stand-in, and shows its Notes screen.
    Function OpenNotes(ParamArray notes As Object()()) As swnotes.Notes
        nextPatient += 1
        swnotes.Program.Start({nextPatient.ToString(), ""}).Dispose()
        For Each n In notes
            AddNote(nextPatient, n(0), n(1), n(2))
        Next
        Dim screen = swnotes.Program.Start({nextPatient.ToString(), "Patient " & nextPatient})
        screen.Show()
        Return screen
    End Function

    Sub AddNote(patient As Integer, created As Date, screenPart As Integer, text As String)
        ExecuteNonQuery(gDBConnection1, CommandType.Text, "insert into notes (notes_id, patient_id, screen_id, misc_key_id, screen_part_id, converted_notes, create_dt) values (@id, @patient, 1, 0, @part, @text, @created)",
            New SqlParameter("@id", GetKey("notes", "notes_id")), New SqlParameter("@patient", patient), New SqlParameter("@part", screenPart),
            New SqlParameter("@text", text), New SqlParameter("@created", created))
    End Sub

    ' Runs action on the first open form that match accepts, from inside the modal loop that shows it.
    Sub WhenShown(match As Func(Of Form, Boolean), action As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso match(x))
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   action(f)
                               End Sub
        timer.Start()
    End Sub

    ' Answers the next message boxes in turn by their buttons' texts; said gets what each said.
    Sub Answer(said As List(Of String), ParamArray buttons As String())
        If buttons.Length = 0 Then Return
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(f)
                      said.Add(String.Join("|", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) x.GetValue(f))))
                      Answer(said, buttons.Skip(1).ToArray())
                      f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = buttons(0)).PerformClick()
                  End Sub)
    End Sub
End Module
