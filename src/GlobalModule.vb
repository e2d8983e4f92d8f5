Imports System.Collections.ObjectModel
Imports System.IO

''' <summary>
''' What the program's parts share: the SalonIris connection string, the client being updated,
''' the clients last read, and the log file beside the program.
''' </summary>
Public Module GlobalModule
    Public ConnectionString As String = "Data Source=.\DSI;Initial Catalog=SalonIris;Integrated Security=True"
    Public Selected_Client_Struct As New ClientDetailsClass
    Public ClientDetails_Collection As New ObservableCollection(Of ClientDetailsClass)

    Public ReadOnly Log_File_Path As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TCP_Server_Log.txt")

    Public Sub Create_Log_File()
        If Not File.Exists(Log_File_Path) Then
            File.WriteAllText(Log_File_Path, "")
        End If
    End Sub

    Public Sub Update_Log(ByVal Message As String)
        SyncLock Log_File_Path
            File.AppendAllText(Log_File_Path, DateTime.Now.ToLongDateString & "  " & DateTime.Now.ToLongTimeString & "    " & Message & Environment.NewLine)
        End SyncLock
    End Sub
End Module
