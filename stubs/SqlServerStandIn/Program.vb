' A stand-in for Microsoft SQL Server, which can't be had here: a small TDS server on 127.0.0.1 that
' answers System.Data.SqlClient (PRELOGIN without encryption, LOGIN7 with any SQL login, SQL batches
' and sp_executesql with nvarchar, int and float parameters) and hands the SQL to one in-memory SQLite
' database. The only T-SQL it translates is ISNULL( to SQLite's IFNULL(.
' Usage: SqlServerStandIn PORT [file.sql ...]   (the .sql files are run at start, in order)
Module Program

    Private ReadOnly db As New SqliteConnection("Data Source=:memory:")

    Sub Main(ByVal args As String())
        db.Open()
        For Each file As String In args.Skip(1)
            Using cmd As SqliteCommand = db.CreateCommand()
                cmd.CommandText = IO.File.ReadAllText(file)
                cmd.ExecuteNonQuery()
            End Using
        Next

        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Serve(client))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    ''' <summary>One client connection: each request message gets one reply message.</summary>
    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Do
                Dim type As Byte
                Dim request As Byte() = ReadMessage(stream, type)
                If (request Is Nothing) Then Exit Do

                Dim reply As New BinaryWriter(New MemoryStream())
                Try
                    Select Case type
                        Case &H12 : WritePrelogin(reply)
                        Case &H10 : WriteLoginAck(reply)
                        Case &H1 : RunSql(Encoding.Unicode.GetString(request, AllHeadersLength(request), request.Length - AllHeadersLength(request)), New Dictionary(Of String, Object), reply)
                        Case &H3 : RunRpc(request, reply)
                        Case Else : Throw New NotSupportedException("TDS message type " & type)
                    End Select
                Catch ex As Exception
                    WriteError(reply, ex.Message)
                End Try
                SendMessage(stream, CType(reply.BaseStream, MemoryStream).ToArray())
            Loop
        End Using
    End Sub

    ''' <summary>Reads packets up to the one marked end-of-message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Do
            If (Not ReadFully(stream, header)) Then Return Nothing
            type = header(0)
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If (Not ReadFully(stream, body)) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim done As Integer = 0
        While done < buffer.Length
            Dim n As Integer = stream.Read(buffer, done, buffer.Length - done)
            If (n = 0) Then Return False
            done += n
        End While
        Return True
    End Function

    ''' <summary>Sends a reply (message type 4) in packets of the 4096 bytes that every client takes.</summary>
    Private Sub SendMessage(ByVal stream As Stream, ByVal data As Byte())
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(4096 - 8, data.Length - offset)
            Dim last As Boolean = (offset + size = data.Length)
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((size + 8) \ 256), CByte((size + 8) Mod 256), 0, 0, packetId, 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            packetId = CByte((packetId + 1) Mod 256)
        Loop Until offset = data.Length
    End Sub

    Private Function AllHeadersLength(ByVal request As Byte()) As Integer
        Return BitConverter.ToInt32(request, 0)
    End Function

    Private Sub WritePrelogin(ByVal w As BinaryWriter)
        ' VERSION (6 bytes at offset 11) and ENCRYPTION (1 byte at 17): 2, not supported.
        w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 0, 0, 0, 0, 2})
    End Sub

    Private Sub WriteLoginAck(ByVal w As BinaryWriter)
        Dim body As New BinaryWriter(New MemoryStream())
        body.Write(CByte(1))                                   'interface: T-SQL
        body.Write(New Byte() {&H74, 0, 0, 4})                 'TDS 7.4
        WriteBVarChar(body, "SqlServerStandIn")
        body.Write(New Byte() {15, 0, 0, 0})
        WriteToken(w, &HAD, body)
        body = New BinaryWriter(New MemoryStream())
        body.Write(New Byte() {7, 5, 9, 4, &HD0, 0, &H34, 0})  'ENVCHANGE: the collation the client sends parameters in
        WriteToken(w, &HE3, body)
        WriteDone(w, 0, 0)
    End Sub

    ''' <summary>An RPC call of sp_executesql: its first parameter is the SQL, the second declares the
    ''' rest, which are bound by name.</summary>
    Private Sub RunRpc(ByVal request As Byte(), ByVal reply As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(request))
        r.BaseStream.Position = AllHeadersLength(request)
        Dim nameLength As UShort = r.ReadUInt16()
        If (nameLength = &HFFFF) Then r.ReadUInt16() Else r.ReadBytes(nameLength * 2)
        r.ReadUInt16()                                         'option flags

        Dim values As New List(Of KeyValuePair(Of String, Object))
        While r.BaseStream.Position < request.Length
            Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()                                       'status flags
            Dim value As Object
            Select Case r.ReadByte()
                Case &HE7                                      'NVARCHAR: max length, collation, length
                    r.ReadBytes(7)
                    Dim length As UShort = r.ReadUInt16()
                    value = If(length = &HFFFF, Nothing, Encoding.Unicode.GetString(r.ReadBytes(length)))
                Case &H26                                      'INTN: max length, length
                    r.ReadByte()
                    Select Case r.ReadByte()
                        Case 0 : value = Nothing
                        Case 4 : value = r.ReadInt32()
                        Case Else : value = r.ReadInt64()
                    End Select
                Case &H6D                                      'FLTN: max length, length
                    r.ReadByte()
                    value = If(r.ReadByte() = 0, Nothing, CObj(r.ReadDouble()))
                Case Else
                    Throw New NotSupportedException("parameter type of " & name)
            End Select
            values.Add(New KeyValuePair(Of String, Object)(name, value))
        End While

        Dim parameters As New Dictionary(Of String, Object)
        For Each p As KeyValuePair(Of String, Object) In values.Skip(2)
            parameters(p.Key) = p.Value
        Next
        RunSql(CStr(values(0).Value), parameters, reply)
    End Sub

    ''' <summary>Runs the SQL on SQLite and writes each result set, then a final DONE.</summary>
    Private Sub RunSql(ByVal sql As String, ByVal parameters As Dictionary(Of String, Object), ByVal w As BinaryWriter)
        SyncLock db
            Using cmd As SqliteCommand = db.CreateCommand()
                cmd.CommandText = RegularExpressions.Regex.Replace(sql, "\bISNULL\s*\(", "IFNULL(", RegularExpressions.RegexOptions.IgnoreCase)
                For Each p As KeyValuePair(Of String, Object) In parameters
                    cmd.Parameters.AddWithValue(p.Key, If(p.Value, DBNull.Value))
                Next
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    Do
                        If (reader.FieldCount > 0) Then WriteResult(reader, w)
                    Loop While reader.NextResult()
                    WriteDone(w, If(reader.RecordsAffected < 0, 0, &H10), Math.Max(reader.RecordsAffected, 0))
                End Using
            End Using
        End SyncLock
    End Sub

    ''' <summary>COLMETADATA, the rows and a DONE. A column is an integer (INTN), a real (FLTN) or text
    ''' (NVARCHAR) after its first value that is not NULL.</summary>
    Private Sub WriteResult(ByVal reader As SqliteDataReader, ByVal w As BinaryWriter)
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim row(reader.FieldCount - 1) As Object
            reader.GetValues(row)
            rows.Add(row)
        End While

        Dim types(reader.FieldCount - 1) As Type
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i As Integer = 0 To reader.FieldCount - 1
            Dim column As Integer = i
            Dim first As Object = rows.Select(Function(row) row(column)).FirstOrDefault(Function(v) Not IsDBNull(v))
            types(i) = If(TypeOf first Is Long OrElse TypeOf first Is Double, first.GetType(), GetType(String))
            w.Write(0UI)                                       'user type
            w.Write(CUShort(1))                                'flags: nullable
            If (types(i) Is GetType(String)) Then
                w.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})   'NVARCHAR(4000), a collation
            Else
                w.Write(New Byte() {CByte(If(types(i) Is GetType(Long), &H26, &H6D)), 8})
            End If
            WriteBVarChar(w, reader.GetName(i))
        Next

        For Each row As Object() In rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To row.Length - 1
                If (types(i) Is GetType(String)) Then
                    If (IsDBNull(row(i))) Then
                        w.Write(UShort.MaxValue)
                    Else
                        Dim text As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(row(i)))
                        w.Write(CUShort(text.Length))
                        w.Write(text)
                    End If
                ElseIf (IsDBNull(row(i))) Then
                    w.Write(CByte(0))
                Else
                    w.Write(CByte(8))
                    If (types(i) Is GetType(Long)) Then w.Write(Convert.ToInt64(row(i))) Else w.Write(Convert.ToDouble(row(i)))
                End If
            Next
        Next
        WriteDone(w, &H11, rows.Count)                         'more, count
    End Sub

    ''' <summary>An ERROR token (class 16, so the client raises SqlException) and a DONE marked error.</summary>
    Private Sub WriteError(ByVal w As BinaryWriter, ByVal message As String)
        Dim body As New BinaryWriter(New MemoryStream())
        body.Write(50000)                                      'number
        body.Write(New Byte() {1, 16})                         'state, class
        body.Write(CUShort(message.Length))
        body.Write(Encoding.Unicode.GetBytes(message))
        WriteBVarChar(body, "SqlServerStandIn")
        WriteBVarChar(body, "")
        body.Write(1)                                          'line
        WriteToken(w, &HAA, body)
        WriteDone(w, 2, 0)
    End Sub

    Private Sub WriteDone(ByVal w As BinaryWriter, ByVal status As Integer, ByVal count As Long)
        w.Write(CByte(&HFD))
        w.Write(CUShort(status))
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    Private Sub WriteToken(ByVal w As BinaryWriter, ByVal token As Byte, ByVal body As BinaryWriter)
        Dim data As Byte() = CType(body.BaseStream, MemoryStream).ToArray()
        w.Write(token)
        w.Write(CUShort(data.Length))
        w.Write(data)
    End Sub

    Private Sub WriteBVarChar(ByVal w As BinaryWriter, ByVal text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

End Module
