Imports System.Data.SqlClient

Namespace Global.melralin.solutions.[class].dbhelper

    ' Runs SQL on a connection, with its values as parameters.
    Public Class dbHelper

        ''' <summary>
        ''' The caller closes the reader; while it stays open, other commands on the same connection
        ''' fail unless multiple active result sets are on.
        ''' </summary>
        Public Shared Function ExecuteReader(ByVal connection As SqlConnection, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray parameters As SqlParameter()) As SqlDataReader
            Return NewCommand(connection, commandType, commandText, parameters).ExecuteReader()
        End Function

        ''' <summary>
        ''' Gives the rows that an insert, update or delete affected, and -1 for other statements.
        ''' </summary>
        Public Shared Function ExecuteNonQuery(ByVal connection As SqlConnection, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray parameters As SqlParameter()) As Integer
            Return NewCommand(connection, commandType, commandText, parameters).ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' The command runs on the caller's connection, which must already be open; when no
        ''' parameters are passed, the ParamArray arrives empty and AddRange adds none.
        ''' </summary>
        Private Shared Function NewCommand(ByVal connection As SqlConnection, ByVal commandType As CommandType, ByVal commandText As String, ByVal parameters As SqlParameter()) As SqlCommand
            Dim cmd As New SqlCommand(commandText, connection)
            cmd.CommandType = commandType
            cmd.Parameters.AddRange(parameters)
            Return cmd
        End Function

    End Class

End Namespace
