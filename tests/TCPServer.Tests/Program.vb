' Runs the program's Form1 on a UI thread, as the program does; the client device stand-in sends the requests.
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class RunningProgram
    Public Form As Form1
    Public StateAfterLoad As FormWindowState
    Private Shared ReadOnly UiThread As Control = StartUiThread()

    ' One thread with a message loop shows every Form1 of the tests.
    Private Shared Function StartUiThread() As Control
        Dim marshal As Control = Nothing
        Dim ready As New ManualResetEvent(False)
        ' Any control touched from another thread than the one that made it then throws.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim ui As New Thread(Sub()
                                 marshal = New Control()
                                 marshal.CreateControl()
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ready.WaitOne()
        Return marshal
    End Function

    ' Sets the saved settings, starts Form1 and, at a first start, accepts the terms.
    Public Sub New(firstStart As Boolean, Optional localIp As String = "", Optional clientName As String = "")
        Dim settings = TCP_Server.My.MySettings.Default
        settings.IsFirstStart = If(firstStart, "True", "False")
        settings.Local_IP_Address = localIp
        settings.Exteral_strHostName = clientName
        settings.Exteral_IP_Address = If(clientName = "localhost", "127.0.0.1", "")
        Dim shown As New ManualResetEvent(False)
        UiThread.BeginInvoke(Sub()
                                 Form = New Form1()
                                 AddHandler Form.Load, Sub() StateAfterLoad = Form.WindowState
                                 AddHandler Form.Shown, Sub() shown.Set()
                                 Form.Show()
                             End Sub)
        If firstStart Then
            Dim terms As TermsAndCondionsForm = Nothing
            WaitFor(Function()
                        terms = Application.OpenForms.OfType(Of TermsAndCondionsForm)().FirstOrDefault()
                        Return terms IsNot Nothing AndAlso terms.IsHandleCreated
                    End Function)
            terms.Invoke(Sub() terms.Button5.PerformClick())
        End If
        Assert.True(shown.WaitOne(30000), "Form1 did not open.")
    End Sub

    Public Function Ui(Of T)(read As Func(Of T)) As T
        Return CType(Form.Invoke(read), T)
    End Function

    ' The window manager applies a window state a moment after the program sets it.
    Public Sub WaitForState(state As FormWindowState)
        WaitFor(Function() Ui(Function() Form.WindowState) = state, 10)
    End Sub

    Public Sub Click(button As Button)
        Form.Invoke(Sub() button.PerformClick())
    End Sub

    Public Function Events() As String()
        Return Ui(Function() Form.ListBox1.Items.Cast(Of Object)().Select(Function(item) item.ToString()).ToArray())
    End Function

    Public Function EventCount(text As String) As Integer
        Return Events().Count(Function(line) line.StartsWith(text))
    End Function

    Public Function Field(name As String) As Object
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
    End Function

    ' Runs one request and waits until the listener is back ("Server Waiting").
    Public Sub Serve(request As Action)
        Dim waiting As Integer = EventCount("Server Waiting")
        request()
        WaitFor(Function() EventCount("Server Waiting") > waiting)
        WaitFor(Function() Listening(Ui(Function() CStr(Form.ComboBox1.SelectedItem))))
    End Sub

    Public Shared Function Listening(address As String) As Boolean
        Return Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpListeners().Any(Function(e) e.Port = 5433 AndAlso e.Address.ToString() = address)
    End Function

    Public Sub Close()
        Form.Invoke(Sub() Form.Close())
    End Sub

    Public Shared Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > until Then Throw New TimeoutException("Condition not met in " & seconds & " s.")
            Thread.Sleep(50)
        Loop
    End Sub

    ' Sends a request as the client device does, but from the local address given and in two writes a moment apart.
    Public Shared Sub SendInTwoParts(source As String, instruction As String, text As String, data As Byte())
        Dim message As Byte() = Encoding.ASCII.GetBytes(instruction.PadRight(30, "-"c) & CStr(text.Length).PadRight(10, "-"c) & text).Concat(data).ToArray()
        Using connection As New TcpClient(New IPEndPoint(IPAddress.Parse(source), 0))
            connection.Connect("127.0.0.1", 5433)
            connection.GetStream().Write(message, 0, message.Length \ 2)
            Thread.Sleep(500)
            connection.GetStream().Write(message, message.Length \ 2, message.Length - message.Length \ 2)
        End Using
    End Sub

    Public Shared Function LogText() As String
        Return If(File.Exists(Log_File_Path), File.ReadAllText(Log_File_Path), "")
    End Function
End Class

Friend Module Database
    ' Runs SQL on the salon's database (the SQL Server stand-in) as the program connects to it.
    Public Function Sql(statement As String, ParamArray values As Object()) As DataTable
        Using connection As New SqlConnection(ConnectionString), command As New SqlCommand(statement, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim table As New DataTable
            connection.Open()
            Using reader As SqlDataReader = command.ExecuteReader()
                table.Load(reader)
            End Using
            Return table
        End Using
    End Function
End Module
