' Stand-in for the salon's SQL Server (instance .\DSI, database SalonIris), which can't be had here.
' It answers the SQL Browser's question for instance DSI on UDP 127.0.0.1:1434 and speaks on a TCP
' port as much TDS (Microsoft's [MS-TDS]) as the program's SqlClient uses: PRELOGIN without
' encryption, LOGIN7 (any Windows login is accepted: a plain sign-in stand-in), SQL batches and
' sp_executesql calls. Every statement goes unchanged to SQLite, in the database file given at the
' start; a new file gets src/SalonIris.sql. Results carry int, bit and nvarchar columns; a failing
' statement answers with an ERROR token.
' Usage: SqlServer DATABASE-FILE [TCP-PORT, default 1433]
Imports System.Collections.Generic

Module SqlServer
    Private ConnectionString As String
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(args As String())
        Dim isNew As Boolean = Not File.Exists(args(0))
        ConnectionString = New SqliteConnectionStringBuilder With {.DataSource = args(0)}.ToString()
        If isNew Then Execute(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "SalonIris.sql")), New List(Of SqliteParameter), False)
        Dim port As Integer = If(args.Length > 1, CInt(args(1)), 1433)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim browser As New Thread(Sub() Browse(port)) With {.IsBackground = True}
        browser.Start()
        Console.WriteLine("SQL Server stand-in: instance DSI on 127.0.0.1:" & port & ", database " & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            session.Start()
        Loop
    End Sub

    ' SQL Browser: a datagram 0x04 with the instance name gets the instance's TCP port.
    Private Sub Browse(port As Integer)
        Using udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
            Do
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Dim request As Byte() = udp.Receive(from)
                If request.Length < 2 OrElse request(0) <> 4 OrElse Encoding.ASCII.GetString(request, 1, request.Length - 1).TrimEnd(ChrW(0)).ToUpperInvariant() <> "DSI" Then Continue Do
                Dim text As Byte() = Encoding.ASCII.GetBytes("ServerName;" & Dns.GetHostName() & ";InstanceName;DSI;IsClustered;No;Version;15.0.2000.5;tcp;" & port & ";;")
                Dim reply As New List(Of Byte) From {5, CByte(text.Length And &HFF), CByte(text.Length >> 8)}
                reply.AddRange(text)
                udp.Send(reply.ToArray(), reply.Count, from)
            Loop
        End Using
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim type As Byte
                Dim message As Byte() = ReadMessage(stream, type)
                Do While message IsNot Nothing
                    Select Case type
                        Case &H12 ' PRELOGIN: version, no encryption, instance OK, no MARS
                            ' The client's PRELOGIN body is never read, so the same answer goes
                            ' back whatever the client asks for, where a real SQL Server weighs
                            ' the client's options, such as a demand for encryption.
                            Send(stream, {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2, 0, 0})
                        Case &H10 ' LOGIN7
                            ' The LOGIN7 record is not read either: the user, the database name
                            ' and the requested packet size are ignored, where a real server
                            ' checks them and refuses an unknown database.
                            Send(stream, LoginAck())
                        Case 1 ' SQL batch
                            Dim start As Integer = BitConverter.ToInt32(message, 0)
                            Send(stream, Execute(Encoding.Unicode.GetString(message, start, message.Length - start), New List(Of SqliteParameter), False))
                        Case 3 ' RPC: sp_executesql
                            Dim parameters As List(Of SqliteParameter) = ReadRpc(message)
                            Dim sql As String = CStr(parameters(0).Value)
                            ' Parameters 0 and 1 are the statement and its declarations; the
                            ' declarations are dropped, so SQLite binds the rest by their @names
                            ' with no type checks, and no output parameter ever comes back.
                            Send(stream, Execute(sql, parameters.GetRange(2, parameters.Count - 2), True))
                        Case 6 ' attention
                            ' Each request runs to its end before the next message is read, so an
                            ' attention has nothing left to stop and only gets its acknowledging
                            ' DONE.
                            Send(stream, Done(&HFD, &H20, 0))
                    End Select
                    message = ReadMessage(stream, type)
                Loop
            End Using
        Catch ex As Exception
            Console.WriteLine("Session ended: " & ex.Message)
        End Try
    End Sub

    ' Reads the packets of one message; Nothing when the client has gone.
    Private Function ReadMessage(stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim body((CInt(header(2)) << 8 Or header(3)) - 9) As Byte
            If Not ReadFully(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(stream As Stream, buffer As Byte()) As Boolean
        Dim done As Integer = 0
        Do While done < buffer.Length
            Dim count As Integer = stream.Read(buffer, done, buffer.Length - done)
            If count = 0 Then Return False
            done += count
        Loop
        Return True
    End Function

    ' Sends a tabular result in packets of at most 4096 bytes.
    Private Sub Send(stream As Stream, data As Byte())
        Dim offset As Integer = 0
        Do
            ' 4088 body bytes plus the 8-byte header give 4096-byte packets whatever packet size
            ' the login asked for, where a real server uses the negotiated size.
            Dim size As Integer = Math.Min(4088, data.Length - offset)
            Dim last As Boolean = offset + size = data.Length
            Dim packet As Byte() = New Byte(size + 7) {}
            packet(0) = 4
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = 1
            Array.Copy(data, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            If last Then Exit Do
        Loop
    End Sub

    Private Function LoginAck() As Byte()
        Dim result As New MemoryStream
        Dim w As New BinaryWriter(result)
        w.Write(CByte(&HE3)) ' ENVCHANGE: SQL collation
        w.Write(CUShort(8))
        w.Write(CByte(7))
        w.Write(CByte(5))
        w.Write(Collation)
        w.Write(CByte(0))
        Dim name As String = "SQL Server stand-in"
        ' Besides the collation no ENVCHANGE is sent, so the client hears of no database, language
        ' or packet size, which a real server reports at login.
        w.Write(CByte(&HAD)) ' LOGINACK: TDS 7.4, server version 15.0.2000
        w.Write(CUShort(10 + name.Length * 2))
        w.Write(CByte(1))
        w.Write(New Byte() {&H74, 0, 0, 4})
        WriteBVarChar(w, name)
        w.Write(New Byte() {15, 0, 7, &HD0})
        w.Write(Done(&HFD, 0, 0))
        Return result.ToArray()
    End Function

    Private Function Done(token As Byte, status As Integer, count As Long) As Byte()
        Dim result As New MemoryStream
        Dim w As New BinaryWriter(result)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(0))
        w.Write(count)
        Return result.ToArray()
    End Function

    Private Sub WriteBVarChar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    ' The sp_executesql parameters: the statement, its declarations, then each named value.
    Private Function ReadRpc(message As Byte()) As List(Of SqliteParameter)
        Dim r As New BinaryReader(New MemoryStream(message))
        r.BaseStream.Position = r.ReadInt32()
        If r.ReadUInt16() = &HFFFF Then r.ReadUInt16() Else Throw New NotSupportedException("Only sp_executesql is served.")
        r.ReadUInt16()
        Dim parameters As New List(Of SqliteParameter)
        Do While r.BaseStream.Position < message.Length
            Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()
            parameters.Add(New SqliteParameter(name, If(ReadValue(r), DBNull.Value)))
        Loop
        Return parameters
    End Function

    Private Function ReadValue(r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26, &H68 ' INTN, BITN
                r.ReadByte()
                Dim size As Byte = r.ReadByte()
                If size = 0 Then Return Nothing
                Dim data As Byte() = r.ReadBytes(size)
                If type = &H68 Then Return data(0) <> 0
                Select Case size
                    Case 1 : Return CInt(data(0))
                    Case 2 : Return CInt(BitConverter.ToInt16(data, 0))
                    Case 4 : Return BitConverter.ToInt32(data, 0)
                    Case Else : Return BitConverter.ToInt64(data, 0)
                End Select
            Case &H28 ' DATEN: days since 0001-01-01
                If r.ReadByte() = 0 Then Return Nothing
                Dim days As Byte() = r.ReadBytes(3)
                Return DateOnly.MinValue.AddDays(days(0) Or CInt(days(1)) << 8 Or CInt(days(2)) << 16)
            Case &HE7, &HA7, &HA5 ' NVARCHAR, BIGVARCHAR, BIGVARBINARY
                Dim maxLength As UShort = r.ReadUInt16()
                If type <> &HA5 Then r.ReadBytes(5)
                Dim data As Byte()
                If maxLength = &HFFFF Then
                    If r.ReadUInt64() = UInt64.MaxValue Then Return Nothing
                    Dim parts As New MemoryStream
                    Dim size As Integer = r.ReadInt32()
                    Do While size > 0
                        parts.Write(r.ReadBytes(size), 0, size)
                        size = r.ReadInt32()
                    Loop
                    data = parts.ToArray()
                Else
                    Dim size As UShort = r.ReadUInt16()
                    If size = &HFFFF Then Return Nothing
                    data = r.ReadBytes(size)
                End If
                Return Decode(type, data)
            Case &H22, &H23, &H63 ' IMAGE, TEXT, NTEXT
                r.ReadInt32()
                If type <> &H22 Then r.ReadBytes(5)
                Dim size As Integer = r.ReadInt32()
                If size = -1 Then Return Nothing
                Return Decode(type, r.ReadBytes(size))
        End Select
        Throw New NotSupportedException("Parameter type 0x" & type.ToString("X2") & " is not served.")
    End Function

    Private Function Decode(type As Byte, data As Byte()) As Object
        Select Case type
            Case &HE7, &H63 : Return Encoding.Unicode.GetString(data)
            Case &HA7, &H23 : Return Encoding.Latin1.GetString(data)
            Case Else : Return data
        End Select
    End Function

    ' Runs one statement in SQLite and answers with its rows, its row count, or its error.
    Private Function Execute(sql As String, parameters As List(Of SqliteParameter), rpc As Boolean) As Byte()
        Dim result As New MemoryStream
        Dim w As New BinaryWriter(result)
        Dim count As Long
        Try
            ' A new SQLite connection for each statement means nothing lasts between requests of
            ' one session: no transaction, temporary table or SET option survives, as it would on
            ' SQL Server.
            Using connection As New SqliteConnection(ConnectionString)
                connection.Open()
                Using command As SqliteCommand = connection.CreateCommand()
                    command.CommandText = sql
                    command.Parameters.AddRange(parameters)
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        count = If(reader.FieldCount > 0, WriteRows(w, reader), reader.RecordsAffected)
                    End Using
                End Using
            End Using
        Catch ex As SqliteException
            Dim text As String = ex.Message
            Dim body As New MemoryStream
            Dim e As New BinaryWriter(body)
            e.Write(50000)
            e.Write(CByte(1))
            e.Write(CByte(16))
            e.Write(CUShort(text.Length))
            e.Write(Encoding.Unicode.GetBytes(text))
            WriteBVarChar(e, "DSI")
            WriteBVarChar(e, "")
            e.Write(1)
            w.Write(CByte(&HAA)) ' ERROR
            w.Write(CUShort(body.Length))
            w.Write(body.ToArray())
            w.Write(Done(If(rpc, &HFE, &HFD), 2, 0))
            Return result.ToArray()
        End Try
        If Not rpc Then
            w.Write(Done(&HFD, &H10, count))
        Else
            w.Write(Done(&HFF, &H10, count))
            w.Write(CByte(&H79)) ' RETURNSTATUS
            w.Write(0)
            w.Write(Done(&HFE, 0, 0))
        End If
        Return result.ToArray()
    End Function

    ' COLMETADATA and ROW tokens: bit and int columns as declared, all else as nvarchar.
    Private Function WriteRows(w As BinaryWriter, reader As SqliteDataReader) As Long
        Dim types(reader.FieldCount - 1) As Byte
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i As Integer = 0 To reader.FieldCount - 1
            Dim declared As String = ""
            Try
                declared = reader.GetDataTypeName(i).ToUpperInvariant()
            Catch ex As InvalidOperationException
            End Try
            types(i) = If(declared.StartsWith("BIT"), &H68, If(declared.Contains("INT"), &H26, &HE7))
            w.Write(0)
            w.Write(CUShort(1))
            w.Write(types(i))
            If types(i) = &HE7 Then
                w.Write(CUShort(8000))
                w.Write(Collation)
            Else
                w.Write(If(types(i) = &H68, CByte(1), CByte(4)))
            End If
            WriteBVarChar(w, reader.GetName(i))
        Next
        Dim count As Long = 0
        Do While reader.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To reader.FieldCount - 1
                Dim isNull As Boolean = reader.IsDBNull(i)
                Select Case types(i)
                    Case &H68
                        w.Write(If(isNull, CByte(0), CByte(1)))
                        If Not isNull Then w.Write(CByte(If(reader.GetInt64(i) <> 0, 1, 0)))
                    Case &H26
                        w.Write(If(isNull, CByte(0), CByte(4)))
                        If Not isNull Then w.Write(CInt(reader.GetInt64(i)))
                    Case Else
                        If isNull Then
                            w.Write(CUShort(&HFFFF))
                        Else
                            Dim text As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture))
                            w.Write(CUShort(text.Length))
                            w.Write(text)
                        End If
                End Select
            Next
            count += 1
        Loop
        Return count
    End Function
End Module
