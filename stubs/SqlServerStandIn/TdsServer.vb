''' <summary>
''' Stand-in for Microsoft SQL Server, which can't be had on these machines. It speaks as much of
''' TDS 7.4 over plain TCP as the SqlClient of Mono sends: PRELOGIN (encryption not supported),
''' LOGIN7 checked against its own user, password and database, SQL batches, and the RPC call of
''' sp_executesql with nvarchar and datetime parameters. The SQL itself is rewritten into SQLite's
''' dialect (TSqlToSqlite) and run by SQLite on an in-memory database loaded from a SQL file.
''' </summary>
Public Class TdsServer

    Private Const PacketPreLogin As Byte = &H12
    Private Const PacketLogin7 As Byte = &H10
    Private Const PacketSqlBatch As Byte = &H1
    Private Const PacketRpc As Byte = &H3
    Private Const PacketAttention As Byte = &H6
    Private Const PacketReply As Byte = &H4
    Private Const SpExecuteSql As Integer = 10

    ' LCID 1033 with a case-insensitive sort order, sent with every character column.
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly listener As TcpListener
    Private ReadOnly user As String
    Private ReadOnly password As String
    Private ReadOnly database As String
    Private ReadOnly db As SqliteConnection

    Public Sub New(ByVal address As IPAddress, ByVal port As Integer, ByVal user As String, ByVal password As String, _
                   ByVal database As String, ByVal dataFile As String)
        listener = New TcpListener(address, port)
        Me.user = user
        Me.password = password
        Me.database = database
        db = New SqliteConnection("Data Source=:memory:")
        db.Open()
        Using load As New SqliteCommand(File.ReadAllText(dataFile), db)
            load.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Start()
        listener.Start()
        Dim acceptor As New Thread(AddressOf AcceptClients) With {.IsBackground = True}
        acceptor.Start()
    End Sub

    Private Sub AcceptClients()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            session.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Try
                Do
                    Dim type As Byte
                    Dim message As Byte() = ReadMessage(stream, type)
                    If message Is Nothing Then Exit Do
                    Dim reply As New MemoryStream
                    Dim loggedIn As Boolean = True
                    Dim w As New BinaryWriter(reply, Encoding.Unicode)
                    Select Case type
                        Case PacketPreLogin
                            WritePreLogin(w)
                        Case PacketLogin7
                            loggedIn = Login(message, w)
                        Case PacketSqlBatch
                            Run(w, Encoding.Unicode.GetString(message, HeadersLength(message), message.Length - HeadersLength(message)), _
                                New Dictionary(Of String, Object), False)
                        Case PacketRpc
                            RunRpc(message, w)
                        Case PacketAttention
                            WriteDone(w, &HFD, &H20, 0, 0)
                        Case Else
                            WriteError(w, &HFD, 16, 0, "The stand-in does not handle TDS packets of type " & type & ".")
                    End Select
                    Send(stream, reply.ToArray())
                    If Not loggedIn Then Exit Do
                Loop
            Catch ex As IOException
                ' The client went away.
            End Try
        End Using
    End Sub

    ' Reads packets up to the one marked end of message; Nothing when the connection closes.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadFully(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim read As Integer = 0
        While read < buffer.Length
            Dim n As Integer = stream.Read(buffer, read, buffer.Length - read)
            If n = 0 Then Return False
            read += n
        End While
        Return True
    End Function

    Private Sub Send(ByVal stream As Stream, ByVal payload As Byte())
        Const Size As Integer = 4096 - 8
        Dim offset As Integer = 0
        Dim packetId As Integer = 1
        Do
            Dim length As Integer = Math.Min(Size, payload.Length - offset)
            Dim last As Boolean = offset + length = payload.Length
            Dim packet(length + 7) As Byte
            packet(0) = PacketReply
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((length + 8) >> 8)
            packet(3) = CByte((length + 8) And &HFF)
            packet(6) = CByte(packetId And &HFF)
            Array.Copy(payload, offset, packet, 8, length)
            stream.Write(packet, 0, packet.Length)
            offset += length
            packetId += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Sub WritePreLogin(ByVal w As BinaryWriter)
        ' Options VERSION, ENCRYPTION, INSTOPT and MARS, each a token and a big-endian offset and
        ' length, then the terminator and the values.
        Dim options As Byte()() = {New Byte() {15, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim tokens As Byte() = {0, 1, 2, 4}
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            w.Write(tokens(i))
            w.Write(New Byte() {CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(options(i).Length)})
            offset += options(i).Length
        Next
        w.Write(CByte(&HFF))
        For Each value As Byte() In options
            w.Write(value)
        Next
    End Sub

    ' A LOGIN7 string: its offset and length in characters stand at the given place of the message.
    Private Function LoginBytes(ByVal message As Byte(), ByVal at As Integer) As Byte()
        Dim value(BitConverter.ToUInt16(message, at + 2) * 2 - 1) As Byte
        Array.Copy(message, BitConverter.ToUInt16(message, at), value, 0, value.Length)
        Return value
    End Function

    Private Function Login(ByVal message As Byte(), ByVal w As BinaryWriter) As Boolean
        Dim loginUser As String = Encoding.Unicode.GetString(LoginBytes(message, 40))
        ' The password travels with each byte's halves swapped and then xor A5.
        Dim scrambled As Byte() = LoginBytes(message, 44)
        For i As Integer = 0 To scrambled.Length - 1
            Dim b As Integer = scrambled(i) Xor &HA5
            scrambled(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
        Next
        Dim loginPassword As String = Encoding.Unicode.GetString(scrambled)
        Dim loginDatabase As String = Encoding.Unicode.GetString(LoginBytes(message, 68))
        ' An empty database name in LOGIN7 means the one database given to the constructor, where
        ' SQL Server would open the login's default database.
        If loginDatabase = "" Then loginDatabase = database

        If Not String.Equals(loginUser, user, StringComparison.OrdinalIgnoreCase) OrElse loginPassword <> password Then
            WriteError(w, &HFD, 14, 18456, "Login failed for user '" & loginUser & "'.")
            Return False
        End If
        If Not String.Equals(loginDatabase, database, StringComparison.OrdinalIgnoreCase) Then
            WriteError(w, &HFD, 11, 4060, "Cannot open database """ & loginDatabase & """ requested by the login. The login failed.")
            Return False
        End If

        WriteEnvChange(w, 1, Encoding.Unicode.GetBytes(database), True)
        WriteEnvChange(w, 7, Collation, False)
        WriteEnvChange(w, 2, Encoding.Unicode.GetBytes("us_english"), True)
        ' The packet size is always 4096, matching the packets that Send writes, whatever size the
        ' client asked for in LOGIN7; SQL Server would agree to the client's requested size.
        WriteEnvChange(w, 4, Encoding.Unicode.GetBytes("4096"), True)
        Dim name As String = "SQL Server stand-in"
        w.Write(CByte(&HAD))
        w.Write(CUShort(1 + 4 + 1 + name.Length * 2 + 4))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        WriteBVarChar(w, name)
        w.Write(New Byte() {15, 0, 7, 208})
        WriteDone(w, &HFD, 0, 0, 0)
        Return True
    End Function

    ' An ENVCHANGE token with a new value and an empty old one; strings count characters.
    Private Sub WriteEnvChange(ByVal w As BinaryWriter, ByVal type As Byte, ByVal value As Byte(), ByVal isString As Boolean)
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + 1 + value.Length + 1))
        w.Write(type)
        w.Write(CByte(If(isString, value.Length \ 2, value.Length)))
        w.Write(value)
        w.Write(CByte(0))
    End Sub

    Private Sub WriteBVarChar(ByVal w As BinaryWriter, ByVal text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    ' An ERROR token, then the DONE token (of a batch or of a procedure) marked as failed.
    Private Sub WriteError(ByVal w As BinaryWriter, ByVal doneToken As Byte, ByVal severity As Byte, ByVal number As Integer, ByVal text As String)
        Dim server As String = "stand-in"
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + text.Length * 2 + 1 + server.Length * 2 + 1 + 4))
        w.Write(number)
        w.Write(CByte(1))
        w.Write(severity)
        w.Write(CUShort(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
        WriteBVarChar(w, server)
        WriteBVarChar(w, "")
        w.Write(1)
        WriteDone(w, doneToken, &H2, 0, 0)
    End Sub

    Private Sub WriteDone(ByVal w As BinaryWriter, ByVal token As Byte, ByVal status As Integer, ByVal command As Integer, ByVal count As Long)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(command))
        w.Write(count)
    End Sub

    ' SQL batches and RPC calls open with ALL_HEADERS, whose first four bytes give its length.
    Private Function HeadersLength(ByVal message As Byte()) As Integer
        Return BitConverter.ToInt32(message, 0)
    End Function

    Private Sub RunRpc(ByVal message As Byte(), ByVal w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
        r.BaseStream.Position = HeadersLength(message)
        Dim nameLength As Integer = r.ReadUInt16()
        Dim isExecuteSql As Boolean
        If nameLength = &HFFFF Then
            isExecuteSql = r.ReadUInt16() = SpExecuteSql
        Else
            isExecuteSql = String.Equals(New String(r.ReadChars(nameLength)), "sp_executesql", StringComparison.OrdinalIgnoreCase)
        End If
        r.ReadUInt16()

        Dim values As New List(Of KeyValuePair(Of String, Object))
        Try
            While r.BaseStream.Position < message.Length
                Dim name As New String(r.ReadChars(r.ReadByte()))
                r.ReadByte()
                values.Add(New KeyValuePair(Of String, Object)(name, ReadValue(r)))
            End While
        Catch ex As NotSupportedException
            WriteError(w, &HFE, 16, 8009, ex.Message)
            Return
        End Try
        If Not isExecuteSql OrElse values.Count < 1 Then
            WriteError(w, &HFE, 16, 2812, "The stand-in runs only sp_executesql.")
            Return
        End If

        ' @stmt and @params come first, by position; the values after them are bound by name.
        Dim parameters As New Dictionary(Of String, Object)
        For i As Integer = 2 To values.Count - 1
            parameters(values(i).Key) = values(i).Value
        Next
        Run(w, CStr(values(0).Value), parameters, True)
    End Sub

    Private Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &HE7, &HEF
                ' NVARCHAR, NCHAR: max length, collation, then the length in bytes or FFFF for null.
                r.ReadUInt16()
                r.ReadBytes(5)
                Dim length As Integer = r.ReadUInt16()
                If length = &HFFFF Then Return DBNull.Value
                Return Encoding.Unicode.GetString(r.ReadBytes(length))
            Case &H6F
                ' DATETIMN: days since 1900-01-01 and three-hundredths of a second since midnight.
                r.ReadByte()
                Dim length As Integer = r.ReadByte()
                If length = 0 Then Return DBNull.Value
                Dim days As Integer = r.ReadInt32()
                Dim ticks As UInteger = r.ReadUInt32()
                Return New DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0))
            Case Else
                Throw New NotSupportedException("The stand-in does not handle parameters of TDS type " & type & ".")
        End Select
    End Function

    ' Runs the statement in SQLite and writes its rows, or the error, as TDS tokens.
    Private Sub Run(ByVal w As BinaryWriter, ByVal tsql As String, ByVal parameters As Dictionary(Of String, Object), ByVal isRpc As Boolean)
        Dim rows As New List(Of Object())
        Dim names As New List(Of String)
        Dim affected As Integer
        Try
            ' Every session shares one SQLite connection, and statements run one at a time under
            ' this lock, where SQL Server runs sessions concurrently.
            SyncLock db
                Using command As New SqliteCommand(TSqlToSqlite.ToSqlite(tsql), db)
                    For Each p As KeyValuePair(Of String, Object) In parameters
                        Dim value As Object = p.Value
                        ' Dates are bound as text to the second, so their milliseconds are
                        ' dropped, where a SQL Server datetime keeps them to about three
                        ' milliseconds.
                        If TypeOf value Is DateTime Then value = CDate(value).ToString("yyyy-MM-dd HH:mm:ss")
                        command.Parameters.AddWithValue(p.Key, value)
                    Next
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        For i As Integer = 0 To reader.FieldCount - 1
                            names.Add(reader.GetName(i))
                        Next
                        While reader.Read()
                            Dim row(reader.FieldCount - 1) As Object
                            reader.GetValues(row)
                            rows.Add(row)
                        End While
                        affected = reader.RecordsAffected
                    End Using
                End Using
            End SyncLock
        Catch ex As Exception
            ' Every failure, whatever its cause, goes out as error 102 with severity 16 and
            ' SQLite's message, where SQL Server gives the number that fits the error.
            WriteError(w, If(isRpc, &HFE, &HFD), 16, 102, ex.Message.Replace(vbCrLf, " ").Replace(vbLf, " "))
            Return
        End Try

        If names.Count > 0 Then
            WriteRows(w, names, rows)
            affected = rows.Count
        End If
        If isRpc Then
            WriteDone(w, &HFF, &H11, &HC1, Math.Max(affected, 0))
            w.Write(CByte(&H79))
            w.Write(0)
            WriteDone(w, &HFE, 0, &HE0, 0)
        Else
            WriteDone(w, &HFD, &H10, &HC1, Math.Max(affected, 0))
        End If
    End Sub

    ' COLMETADATA and a ROW token a row. A column whose values are all whole numbers goes as
    ' bigint, all floating point as float, anything else as nvarchar(4000).
    Private Sub WriteRows(ByVal w As BinaryWriter, ByVal names As List(Of String), ByVal rows As List(Of Object()))
        Dim types(names.Count - 1) As Type
        For i As Integer = 0 To names.Count - 1
            For Each row As Object() In rows
                If row(i) Is DBNull.Value Then Continue For
                If types(i) Is Nothing Then types(i) = row(i).GetType()
                If types(i) IsNot row(i).GetType() Then types(i) = GetType(String)
            Next
            ' Column types come from the returned values, not from the table: dates, which SQLite
            ' returns as text, arrive as nvarchar, as does a column of only nulls or of mixed
            ' whole and floating-point numbers, where SQL Server sends each column's declared
            ' type.
            If types(i) IsNot GetType(Long) AndAlso types(i) IsNot GetType(Double) Then types(i) = GetType(String)
        Next

        w.Write(CByte(&H81))
        w.Write(CUShort(names.Count))
        For i As Integer = 0 To names.Count - 1
            w.Write(0)
            w.Write(CUShort(1))
            If types(i) Is GetType(Long) Then
                w.Write(New Byte() {&H26, 8})
            ElseIf types(i) Is GetType(Double) Then
                w.Write(New Byte() {&H6D, 8})
            Else
                w.Write(CByte(&HE7))
                w.Write(CUShort(8000))
                w.Write(Collation)
            End If
            WriteBVarChar(w, names(i))
        Next

        For Each row As Object() In rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To names.Count - 1
                If types(i) Is GetType(String) Then
                    If row(i) Is DBNull.Value Then
                        w.Write(CUShort(&HFFFF))
                    Else
                        Dim text As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(row(i), Globalization.CultureInfo.InvariantCulture))
                        w.Write(CUShort(text.Length))
                        w.Write(text)
                    End If
                ElseIf row(i) Is DBNull.Value Then
                    w.Write(CByte(0))
                ElseIf types(i) Is GetType(Long) Then
                    w.Write(CByte(8))
                    w.Write(CLng(row(i)))
                Else
                    w.Write(CByte(8))
                    w.Write(CDbl(row(i)))
                End If
            Next
        Next
    End Sub

End Class
