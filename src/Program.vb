Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports melralin.solutions.globals.swglobals

' The start: swnotes PATIENT_ID "PATIENT NAME" opens that patient's Notes.
Public Module Program

    Sub Main(ByVal args As String())
        Application.Run(Start(args))
    End Sub

    ' Opens the database of the settings and sets the globals for the patient of args.
    Public Function Start(ByVal args As String()) As Notes
        gDBConnection1 = New SqlConnection(ConfigurationManager.ConnectionStrings("swnotes").ConnectionString)
        gDBConnection1.Open()
        gnCurrentPatientId = CInt(args(0))
        gnCurrentPatientName = args(1)
        gApplicationExeDirectory = Path.GetDirectoryName(GetType(Program).Assembly.Location) & Path.DirectorySeparatorChar
        gApplicationDirectory = gApplicationExeDirectory
        Directory.CreateDirectory(gApplicationDirectory & "output")
        Return New Notes With {.ZScreenId = gNotesScreenId}
    End Function

End Module
