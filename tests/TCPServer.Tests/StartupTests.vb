''' <summary>
''' Tests that start the server form through RunningProgram and drive it from the test thread: a
''' first start (True) and a start from saved settings (False plus an IP address and client name).
''' They check the preselected host and addresses, the settings written when the combo boxes change,
''' the listener and its reply to a probe, the Error 2 log entry, and the button and tray actions.
''' Control reads go through program.Ui and writes through Form.Invoke, so all of them run on the
''' form's UI thread.
''' </summary>
Public Class StartupTests
    <Fact>
    Public Sub FirstStart_OpensAfterTheTermsAndAsksForTheClientName()
        ' Deleting the log first means the "Program Startup." check below can only pass on an
        ' entry written by this run.
        File.Delete(Log_File_Path)
        Dim program As New RunningProgram(True)
        Try
            program.WaitForState(FormWindowState.Normal)
            Assert.Equal(Dns.GetHostName(), program.Ui(Function() program.Form.TextBox3.Text))
            Dim hostAddress As String = Dns.GetHostEntry(Dns.GetHostName()).AddressList.First(Function(a) a.AddressFamily = AddressFamily.InterNetwork).ToString()
            Assert.Equal(hostAddress, program.Ui(Function() CStr(program.Form.ComboBox1.SelectedItem)))
            Assert.Contains("127.0.0.1", program.Ui(Function() program.Form.ComboBox1.Items.Cast(Of String)().ToArray()))
            Assert.Contains("Program Startup.", RunningProgram.LogText())

            ' With no client computer chosen, Button5 must only log the prompt and must not start
            ' the server.
            program.Click(program.Form.Button5)
            Assert.Equal(1, program.EventCount("Please give a client computer name"))
            Assert.Equal(0, program.EventCount("Server Started"))
        Finally
            program.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingServerIpAndClientComputer_SavesThemToTheSettings()
        Dim domains As String = Path.GetTempFileName()
        ' Each line has the form DOMAIN\name, and ComboBox2 should list only the part after the
        ' backslash, in file order: "SALON\frontdesk" becomes "frontdesk".
        File.WriteAllLines(domains, {"SALON\frontdesk", "SALON\localhost", "OTHER\backoffice"})
        ' The program reads the domain list from this variable, and the Finally block clears it so
        ' later tests don't pick up the temporary file.
        Environment.SetEnvironmentVariable("TCP_SERVER_DOMAINS", domains)
        Dim program As New RunningProgram(True)
        Try
            Assert.Equal({"frontdesk", "localhost", "backoffice"}, program.Ui(Function() program.Form.ComboBox2.Items.Cast(Of String)().ToArray()))
            program.Form.Invoke(Sub() program.Form.ComboBox1.SelectedItem = "127.0.0.1")
            program.Form.Invoke(Sub() program.Form.ComboBox2.SelectedItem = "localhost")

            Dim settings = TCP_Server.My.MySettings.Default
            ' Reload rereads the stored settings, so the checks below see what the selection
            ' handlers saved and not values already held in memory.
            settings.Reload()
            Assert.Equal("127.0.0.1", settings.Local_IP_Address)
            Assert.Equal("localhost", settings.Exteral_strHostName)
            Assert.Equal("127.0.0.1", settings.Exteral_IP_Address)
            Assert.Equal("localhost", program.Ui(Function() program.Form.TextBox2.Text))
        Finally
            Environment.SetEnvironmentVariable("TCP_SERVER_DOMAINS", Nothing)
            program.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LaterStart_OpensMinimizedAndListensFromTheSavedSettings()
        Dim program As New RunningProgram(False, "127.0.0.2", "localhost")
        Assert.Equal(FormWindowState.Minimized, program.StateAfterLoad)
        Assert.Equal("localhost", program.Ui(Function() program.Form.TextBox2.Text))
        Assert.Equal(1, program.EventCount("Server Started"))
        ' Wait for the listener before probing, or Ask could run before the server is bound to
        ' 127.0.0.2.
        RunningProgram.WaitFor(Function() RunningProgram.Listening("127.0.0.2"))

        Assert.Equal("SERVER-FOUND----------------------------", Encoding.ASCII.GetString(Ask("127.0.0.2", "FIND-SERVER")))
    End Sub

    <Fact>
    Public Sub LaterStart_WithAClientThatCannotBeFound_LogsError2()
        ' A name under .invalid never resolves, so starting from the saved settings must fail with
        ' Error 2 and leave no listener.
        Dim program As New RunningProgram(False, "127.0.0.3", "no-such-client.invalid")
        Try
            RunningProgram.WaitFor(Function() RunningProgram.LogText().Contains("Error 2. Start from Setting error."))
            Assert.Equal(0, program.EventCount("Server Started"))
            Assert.False(RunningProgram.Listening("127.0.0.3"))
        Finally
            program.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Buttons_ClearTheEventsShowTheSettingsAndMinimize()
        Dim program As New RunningProgram(True)
        Try
            ' Button5 adds one event entry, so the empty list after Button6 shows that Button6
            ' cleared it.
            program.Click(program.Form.Button5)
            program.Click(program.Form.Button6)
            Assert.Empty(program.Events())

            program.Click(program.Form.Button1)
            Assert.True(program.Ui(Function() program.Form.GroupBox3.Visible))
            program.Click(program.Form.Button7)
            Assert.False(program.Ui(Function() program.Form.GroupBox3.Visible))

            program.Click(program.Form.Button4)
            program.WaitForState(FormWindowState.Minimized)
            ' The tray double-click handler is not public, so reflection calls it with a null
            ' sender and null event args.
            program.Form.Invoke(Sub() GetType(Form1).GetMethod("NotifyIcon1_MouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(program.Form, {Nothing, Nothing}))
            program.WaitForState(FormWindowState.Normal)
            program.Form.Invoke(Sub() program.Form.MinimizeToolStripMenuItem.PerformClick())
            program.WaitForState(FormWindowState.Minimized)
            program.Form.Invoke(Sub() program.Form.MaximizeToolStripMenuItem.PerformClick())
            program.WaitForState(FormWindowState.Normal)
        Finally
            program.Close()
        End Try
    End Sub
End Class
