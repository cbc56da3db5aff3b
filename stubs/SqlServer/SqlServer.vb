' Stand-in for SQL Server, so that swnotes runs where no SQL Server can be had. It listens on the
' address and port of its settings and answers what SqlClient sends over TDS: pre-login (no
' encryption), login, SQL batches and sp_executesql calls with their parameters. Every statement
' goes to a SQLite file through Mono.Data.Sqlite; a new file first gets the schema of the settings.
Imports System.Configuration
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module SqlServer
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private db As SqliteConnection

    Sub Main()
        Dim settings = ConfigurationManager.AppSettings
        Dim isNew = Not File.Exists(settings("Database"))
        db = New SqliteConnection("Data Source=" & settings("Database"))
        db.Open()
        If isNew Then
            Using cmd As New SqliteCommand(File.ReadAllText(settings("Schema")), db)
                cmd.ExecuteNonQuery()
            End Using
        End If
        Dim listener As New TcpListener(IPAddress.Parse(settings("Address")), CInt(settings("Port")))
        listener.Start()
        Console.WriteLine("Listening on " & listener.LocalEndpoint.ToString())
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Dim s = client.GetStream()
            Do
                Dim type As Byte
                Dim msg = ReadMessage(s, type)
                If msg Is Nothing Then Exit Do
                Dim out As New BinaryWriter(New MemoryStream)
                Try
                    Select Case type
                        Case &H12 : PreLogin(out)
                        ' Every login is accepted without a check of user or password, which SQL
                        ' Server checks.
                        Case &H10 : Login(out)
                        Case &H1
                            Dim skip = BitConverter.ToInt32(msg, 0)
                            ' The batch runs as SQLite SQL, so T-SQL that SQLite does not share
                            ' comes back as an error.
                            Execute(out, Encoding.Unicode.GetString(msg, skip, msg.Length - skip), New List(Of SqliteParameter))
                        Case &H3 : Rpc(out, msg)
                        Case Else : Done(out, 0, 0)
                    End Select
                Catch ex As Exception
                    ' Every failure is reported as error 50000, class 16, state 1 with SQLite's
                    ' message, not with SQL Server's own error numbers.
                    ErrorToken(out, ex.Message)
                End Try
                Send(s, CType(out.BaseStream, MemoryStream).ToArray())
            Loop
        End Using
    End Sub

    ' A message is one or more packets: an 8-byte header (type, status, big-endian length) and data.
    Private Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim msg As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(s, header) Then Return Nothing
            type = header(0)
            Dim data((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadFully(s, data) Then Return Nothing
            msg.Write(data, 0, data.Length)
        Loop Until (header(1) And 1) = 1
        Return msg.ToArray()
    End Function

    Private Function ReadFully(s As Stream, buffer As Byte()) As Boolean
        Dim done = 0
        While done < buffer.Length
            Dim n = s.Read(buffer, done, buffer.Length - done)
            If n <= 0 Then Return False
            done += n
        End While
        Return True
    End Function

    Private Sub Send(s As Stream, data As Byte())
        Dim offset = 0, packetId = 1
        Do
            Dim n = Math.Min(4088, data.Length - offset)
            Dim last = offset + n = data.Length
            s.Write({4, CByte(If(last, 1, 0)), CByte((n + 8) \ 256), CByte((n + 8) Mod 256), 0, 0, CByte(packetId Mod 256), 0}, 0, 8)
            s.Write(data, offset, n)
            offset += n
            packetId += 1
        Loop Until offset = data.Length
    End Sub

    Private Sub PreLogin(w As BinaryWriter)
        ' Options: version, encryption (2: not supported), instance, thread id, MARS.
        Dim options As Byte()() = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim offset = options.Length * 5 + 1
        For i = 0 To options.Length - 1
            w.Write({CByte(i), CByte(offset \ 256), CByte(offset Mod 256), 0, CByte(options(i).Length)})
            offset += options(i).Length
        Next
        w.Write(CByte(&HFF))
        For Each o In options
            w.Write(o)
        Next
    End Sub

    Private Sub Login(w As BinaryWriter)
        EnvChange(w, 1, BVarChar("swnotes"), BVarChar(""))
        EnvChange(w, 7, Join(New Byte() {5}, Collation), New Byte() {0})
        EnvChange(w, 4, BVarChar("4096"), BVarChar("4096"))
        Token(w, &HAD, Join(New Byte() {1, &H74, 0, 0, 4}, BVarChar("SqlServer stand-in"), New Byte() {11, 0, 0, 0}))
        Done(w, 0, 0)
    End Sub

    Private Sub Rpc(w As BinaryWriter, msg As Byte())
        Dim r As New BinaryReader(New MemoryStream(msg))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim nameLength = r.ReadUInt16()
        ' The procedure name or id is skipped and every call runs as sp_executesql, whatever
        ' procedure was asked for.
        r.ReadBytes(If(nameLength = &HFFFF, 2, nameLength * 2))
        r.ReadUInt16()
        ' sp_executesql: the statement, the parameters' declarations, then the parameters.
        Dim values As New List(Of SqliteParameter)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            ' The status byte is skipped, so output parameters get no value back as they would
            ' from SQL Server.
            r.ReadByte()
            values.Add(New SqliteParameter(name, ReadValue(r)))
        End While
        Execute(w, CStr(values(0).Value), values.GetRange(2, values.Count - 2))
    End Sub

    Private Function ReadValue(r As BinaryReader) As Object
        Dim type = r.ReadByte()
        Select Case type
            Case &H26, &H68, &H6D, &H6F ' int, bit, float, datetime
                r.ReadByte()
                Dim b = r.ReadBytes(r.ReadByte())
                If b.Length = 0 Then Return DBNull.Value
                If type = &H68 Then Return b(0) <> 0
                If type = &H6D Then Return If(b.Length = 4, BitConverter.ToSingle(b, 0), BitConverter.ToDouble(b, 0))
                If type = &H6F Then Return #1/1/1900#.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3))
                Return If(b.Length = 1, b(0), If(b.Length = 2, BitConverter.ToInt16(b, 0), If(b.Length = 4, BitConverter.ToInt32(b, 0), BitConverter.ToInt64(b, 0))))
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' (n)varchar, (n)char, varbinary, binary
                Dim binary = type = &HA5 Or type = &HAD
                Dim max = r.ReadUInt16()
                If Not binary Then r.ReadBytes(5)
                Dim b As Byte()
                If max = &HFFFF Then
                    b = ReadPlp(r)
                Else
                    Dim length = r.ReadUInt16()
                    b = If(length = &HFFFF, Nothing, r.ReadBytes(length))
                End If
                If b Is Nothing Then Return DBNull.Value
                If binary Then Return b
                Return If(type = &HE7 Or type = &HEF, Encoding.Unicode, Encoding.Default).GetString(b)
        End Select
        ' Types outside these, such as decimal or uniqueidentifier, are refused here, though SQL
        ' Server accepts them.
        Throw New NotSupportedException("The stand-in does not take parameters of TDS type " & type)
    End Function

    Private Function ReadPlp(r As BinaryReader) As Byte()
        If r.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim data As New MemoryStream
        Dim n = r.ReadInt32()
        While n > 0
            data.Write(r.ReadBytes(n), 0, n)
            n = r.ReadInt32()
        End While
        Return data.ToArray()
    End Function

    Private Sub Execute(w As BinaryWriter, sql As String, parameters As List(Of SqliteParameter))
        ' Runs one statement at a time over all connections, where SQL Server runs sessions side
        ' by side.
        SyncLock db
            Using cmd As New SqliteCommand(sql, db)
                cmd.Parameters.AddRange(parameters.ToArray())
                Using reader = cmd.ExecuteReader()
                    If reader.FieldCount = 0 Then
                        Done(w, &H10, reader.RecordsAffected)
                        Return
                    End If
                    Dim rows As New List(Of Object())
                    Dim types(reader.FieldCount - 1) As Type
                    For i = 0 To types.Length - 1
                        types(i) = reader.GetFieldType(i)
                    Next
                    While reader.Read()
                        Dim row(types.Length - 1) As Object
                        reader.GetValues(row)
                        rows.Add(row)
                    End While
                    ' A column without a declared type takes the type of its first value.
                    For i = 0 To types.Length - 1
                        Dim first = rows.Find(Function(row) Not IsDBNull(row(i)))
                        If first IsNot Nothing AndAlso (types(i) Is GetType(Object) Or types(i) Is GetType(String)) Then types(i) = first(i).GetType()
                    Next
                    Dim meta As New BinaryWriter(New MemoryStream)
                    meta.Write(CUShort(types.Length))
                    For i = 0 To types.Length - 1
                        ' Every column is sent with user type 0 and as nullable, whatever SQLite
                        ' knows of it.
                        meta.Write(0)
                        meta.Write(CUShort(1))
                        meta.Write(TypeInfo(types(i)))
                        meta.Write(BVarChar(reader.GetName(i)))
                    Next
                    w.Write(CByte(&H81))
                    w.Write(CType(meta.BaseStream, MemoryStream).ToArray())
                    For Each row In rows
                        w.Write(CByte(&HD1))
                        For i = 0 To types.Length - 1
                            WriteValue(w, types(i), row(i))
                        Next
                    Next
                    Done(w, &H10, rows.Count)
                End Using
            End Using
        End SyncLock
    End Sub

    Private Function TypeInfo(t As Type) As Byte()
        Select Case Type.GetTypeCode(t)
            ' A Boolean goes out as a 4-byte int and a Decimal as float, where SQL Server would
            ' send bit and decimal.
            Case TypeCode.Boolean, TypeCode.Byte, TypeCode.Int16, TypeCode.Int32 : Return {&H26, 4}
            Case TypeCode.Int64 : Return {&H26, 8}
            Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : Return {&H6D, 8}
            Case TypeCode.DateTime : Return {&H6F, 8}
        End Select
        If t Is GetType(Byte()) Then Return {&HA5, &HFF, &HFF}
        ' Every other value, strings included, goes out as nvarchar(max) with this one collation.
        Return Join(New Byte() {&HE7, &HFF, &HFF}, Collation)
    End Function

    Private Sub WriteValue(w As BinaryWriter, t As Type, value As Object)
        Dim info = TypeInfo(t)
        If info(0) = &HA5 Or info(0) = &HE7 Then
            If IsDBNull(value) Then
                w.Write(ULong.MaxValue)
                Return
            End If
            Dim b = If(TypeOf value Is Byte(), CType(value, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(value)))
            w.Write(CULng(b.Length))
            If b.Length > 0 Then
                w.Write(b.Length)
                w.Write(b)
            End If
            w.Write(0)
        ElseIf IsDBNull(value) Then
            w.Write(CByte(0))
        Else
            w.Write(info(1))
            Select Case info(0)
                Case &H6D : w.Write(Convert.ToDouble(value))
                Case &H6F
                    Dim d = Convert.ToDateTime(value)
                    w.Write((d.Date - #1/1/1900#).Days)
                    w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                Case Else : If info(1) = 4 Then w.Write(Convert.ToInt32(value)) Else w.Write(Convert.ToInt64(value))
            End Select
        End If
    End Sub

    Private Sub ErrorToken(w As BinaryWriter, message As String)
        Dim text = Encoding.Unicode.GetBytes(message)
        Token(w, &HAA, Join(BitConverter.GetBytes(50000), New Byte() {1, 16}, BitConverter.GetBytes(CUShort(message.Length)), text, BVarChar("stand-in"), BVarChar(""), BitConverter.GetBytes(1)))
        Done(w, 2, 0)
    End Sub

    Private Sub EnvChange(w As BinaryWriter, type As Byte, newValue As Byte(), oldValue As Byte())
        Token(w, &HE3, Join(New Byte() {type}, newValue, oldValue))
    End Sub

    Private Sub Token(w As BinaryWriter, type As Byte, body As Byte())
        w.Write(type)
        w.Write(CUShort(body.Length))
        w.Write(body)
    End Sub

    Private Sub Done(w As BinaryWriter, status As UShort, count As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    Private Function BVarChar(s As String) As Byte()
        Return Join(New Byte() {CByte(s.Length)}, Encoding.Unicode.GetBytes(s))
    End Function

    Private Function Join(ParamArray parts As Byte()()) As Byte()
        Return parts.SelectMany(Function(p) p).ToArray()
    End Function
End Module
