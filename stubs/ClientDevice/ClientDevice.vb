' Stand-in for the salon's client device. It sends one request to TCP_Server's listener (port 5433):
' a 40-byte ASCII header, the instruction padded to 30 characters and the payload's length to 10
' (for SAVE-IMAGE the length of its text part), both with '-', then the payload. For FIND-SERVER
' and REQUEST-GET-ALL-CLIENTS it listens on 127.0.0.1:5432 and prints what the server answers.
' Usage: mono ClientDevice.exe SERVER-ADDRESS INSTRUCTION [ARGUMENTS]
'   FIND-SERVER | REQUEST-GET-ALL-CLIENTS | TEXT words | DATA dataset.xml
'   SAVE-IMAGE client-id name image-file | UPDATE-CLIENT-DETAILS field1 ... field16
Imports System.IO.Compression

Public Module ClientDevice
    Function Main(args As String()) As Integer
        Dim instruction As String = args(1).ToUpperInvariant()
        Dim text As String = ""
        Dim data As Byte() = {}
        Select Case instruction
            Case "SAVE-IMAGE"
                text = args(2) & "^" & args(3) & "^"
                data = File.ReadAllBytes(args(4))
            Case "UPDATE-CLIENT-DETAILS"
                text = String.Concat(args.Skip(2).Select(Function(field) field & "^"))
            Case "TEXT"
                text = String.Join(" ", args.Skip(2))
            Case "DATA"
                Dim dataSet As New DataSet
                dataSet.ReadXml(args(2))
                data = Compress(dataSet)
        End Select
        If instruction <> "FIND-SERVER" AndAlso instruction <> "REQUEST-GET-ALL-CLIENTS" Then
            Send(args(0), instruction, text, data)
            Console.WriteLine("Sent " & instruction & ".")
            Return 0
        End If
        Dim answer As Byte() = Ask(args(0), instruction)
        If answer Is Nothing Then
            Console.WriteLine("No answer on port 5432.")
            Return 1
        End If
        Console.WriteLine(Encoding.ASCII.GetString(answer, 0, Math.Min(40, answer.Length)).TrimEnd("-"c))
        If answer.Length > 40 Then
            Dim clients As DataSet = Decompress(answer, 40)
            For Each table As DataTable In clients.Tables
                For Each row As DataRow In table.Rows
                    Console.WriteLine(String.Join(" | ", table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName & "=" & row(c).ToString())))
                Next
            Next
        End If
        Return 0
    End Function

    Public Sub Send(server As String, instruction As String, text As String, Optional data As Byte() = Nothing)
        Dim textBytes As Byte() = Encoding.ASCII.GetBytes(text)
        data = If(data, New Byte() {})
        Dim length As Integer = If(instruction = "SAVE-IMAGE", textBytes.Length, textBytes.Length + data.Length)
        Dim header As Byte() = Encoding.ASCII.GetBytes(instruction.PadRight(30, "-"c) & CStr(length).PadRight(10, "-"c))
        Dim message As Byte() = header.Concat(textBytes).Concat(data).ToArray()
        Using connection As New TcpClient(server, 5433)
            connection.GetStream().Write(message, 0, message.Length)
        End Using
    End Sub

    ' Sends a request that the server answers, and returns the answer (Nothing after 30 s without one).
    Public Function Ask(server As String, instruction As String) As Byte()
        Dim answers As New TcpListener(IPAddress.Loopback, 5432)
        answers.Start()
        Try
            Send(server, instruction, "")
            Dim accepting = answers.AcceptTcpClientAsync()
            If Not accepting.Wait(30000) Then Return Nothing
            Using reply As TcpClient = accepting.Result, memory As New MemoryStream
                reply.GetStream().CopyTo(memory)
                Return memory.ToArray()
            End Using
        Finally
            answers.Stop()
        End Try
    End Function

    Public Function Compress(dataSet As DataSet) As Byte()
        Using memory As New MemoryStream
            Using zip As New GZipStream(memory, CompressionMode.Compress)
                dataSet.WriteXml(zip, XmlWriteMode.WriteSchema)
            End Using
            Return memory.ToArray()
        End Using
    End Function

    Public Function Decompress(data As Byte(), offset As Integer) As DataSet
        Dim result As New DataSet
        Using zip As New GZipStream(New MemoryStream(data, offset, data.Length - offset), CompressionMode.Decompress)
            result.ReadXml(zip, XmlReadMode.ReadSchema)
        End Using
        Return result
    End Function
End Module
