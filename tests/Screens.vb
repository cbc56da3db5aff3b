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
        If gDBConnection1 Is Nothing Then swnotes.Program.Start({nextPatient.ToString(), ""}).Dispose()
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

    ' Runs act on the newest shown form that match accepts, from inside the modal loop that shows it.
    Function WhenShown(match As Func(Of Form, Boolean), act As Action(Of Form)) As Timer
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso match(x))
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   act(f)
                               End Sub
        timer.Start()
        Return timer
    End Function

    ' Calls open, which shows a T with ShowDialog, and runs act on it there; act's failure is rethrown here.
    Sub Drive(Of T As Form)(open As Action, act As Action(Of T))
        Dim failure As New Exception(GetType(T).Name & " was not shown")
        Dim timer = WhenShown(Function(f) TypeOf f Is T,
                              Sub(f)
                                  Try
                                      failure = Nothing
                                      act(CType(f, T))
                                  Catch ex As Exception
                                      failure = ex
                                      f.Dispose()
                                  End Try
                              End Sub)
        open()
        timer.Stop()
        If failure IsNot Nothing Then Throw failure
    End Sub

    ' Answers the message boxes that open shows, in turn, with the buttons named; gives what each said.
    Function Answer(open As Action, ParamArray buttons As String()) As List(Of String)
        Dim said As New List(Of String)
        Dim timer As Timer = Nothing
        timer = WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                          Sub(f)
                              said.Add(String.Join("|", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) x.GetValue(f))))
                              f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = buttons(said.Count - 1)).PerformClick()
                              If said.Count < buttons.Length Then timer.Start()
                          End Sub)
        open()
        timer.Stop()
        Return said
    End Function
End Module
