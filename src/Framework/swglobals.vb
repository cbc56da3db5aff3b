Imports System.Data.SqlClient
Imports melralin.solutions.[class].dbhelper.dbHelper

Namespace Global.melralin.solutions.globals

    ' What the screens share: the open database, the current patient, the program's folders, and
    ' the text and picture that a screen in print mode hands to its caller.
    Public Module swglobals
        ''' <summary>
        ''' Opened by Program.Start before the first screen and shared by every query; each reader
        ''' on it is closed before the next command.
        ''' </summary>
        Public gDBConnection1 As SqlConnection
        Public gnCurrentPatientId As Integer
        Public gnCurrentPatientName As String
        ''' <summary>
        ''' Program.Start gives this id to the Notes screen as its ZScreenId.
        ''' </summary>
        Public gNotesScreenId As Integer = 1
        Public gApplicationExeDirectory As String
        Public gApplicationDirectory As String
        Public gImageTmp As Image
        Public gTempString1 As String
        ''' <summary>
        ''' While it is False, as it starts, each swInkPicture that is made gets its own InkOverlay
        ''' on its ink.
        ''' </summary>
        Public gRunningOnTabletPC As Boolean
        Public bSkipSettingGlobals As Boolean

        ''' <summary>
        ''' DBNull gives an empty string; other values go through CStr, so 12 gives "12".
        ''' </summary>
        Public Function intNullToEmpty(ByVal value As Object) As String
            If IsDBNull(value) Then Return ""
            Return CStr(value)
        End Function

        ' The next free key of a table's key column.
        Public Function GetKey(ByVal sTable As String, ByVal sColumn As String) As Integer
            ' coalesce makes an empty table give 1; when the highest key is 41, the result is 42.
            Dim rs As SqlDataReader = ExecuteReader(gDBConnection1, CommandType.Text, "select coalesce(max(" & sColumn & "), 0) + 1 from " & sTable)
            rs.Read()
            GetKey = CInt(rs(0))
            rs.Close()
        End Function

        Public Sub AuditInsert(ByVal nScreenId As Integer, ByVal nPatientId As Integer, ByVal nMiscKeyId As Integer, ByVal nRecordId As Integer, ByVal sAction As String, ByVal sDescription As String, ByVal sTableName As String, ByVal sDetails As String)
            ' Writes one audit row per call, with all eight values passed as parameters.
            ExecuteNonQuery(gDBConnection1, CommandType.Text, "insert into audit (screen_id, patient_id, misc_key_id, record_id, action, description, table_name, details) values (@screen, @patient, @misc, @record, @action, @description, @table, @details)",
                New SqlParameter("@screen", nScreenId), New SqlParameter("@patient", nPatientId), New SqlParameter("@misc", nMiscKeyId), New SqlParameter("@record", nRecordId),
                New SqlParameter("@action", sAction), New SqlParameter("@description", sDescription), New SqlParameter("@table", sTableName), New SqlParameter("@details", sDetails))
        End Sub

    End Module

End Namespace
