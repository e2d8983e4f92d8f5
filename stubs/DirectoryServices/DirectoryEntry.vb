' Stand-in for the Windows domain browser: the WinNT provider of System.DirectoryServices, which
' Mono lacks. It reads the network from the text file that the environment variable
' TCP_SERVER_DOMAINS names, one DOMAIN\COMPUTER a line. "WinNT:" lists the file's domains,
' "WinNT://DOMAIN" that domain's computers. Without the file there is no domain.
Imports System.Collections.Generic
Imports System.IO

Namespace System.DirectoryServices
    Public Class DirectoryEntry
        Implements IDisposable

        Public Property Path As String = ""
        Public Property Name As String = ""
        Public Property SchemaClassName As String = ""

        Public ReadOnly Property Children As List(Of DirectoryEntry)
            Get
                Dim result As New List(Of DirectoryEntry)
                Dim file As String = Environment.GetEnvironmentVariable("TCP_SERVER_DOMAINS")
                If String.IsNullOrEmpty(file) OrElse Not IO.File.Exists(file) Then Return result
                For Each line As String In IO.File.ReadAllLines(file)
                    Dim parts As String() = line.Trim().Split("\"c)
                    If parts.Length <> 2 Then Continue For
                    If Path = "WinNT:" Then
                        If Not result.Exists(Function(d) d.Name = parts(0)) Then
                            result.Add(New DirectoryEntry With {.Path = "WinNT://" & parts(0), .Name = parts(0), .SchemaClassName = "Domain"})
                        End If
                    ElseIf String.Equals(Path, "WinNT://" & parts(0), StringComparison.OrdinalIgnoreCase) Then
                        result.Add(New DirectoryEntry With {.Path = Path & "/" & parts(1), .Name = parts(1), .SchemaClassName = "Computer"})
                    End If
                Next
                Return result
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
