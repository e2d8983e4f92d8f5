' The program started as a user does at first start: 127.0.0.1 chosen, client "localhost", "Find Other Computer".
Public Class ServerFixture
    ''' <summary>
    ''' One instance serves the whole Server collection; because firstStart is True, its constructor
    ''' also accepts the terms, so the program begins as it would at a first start.
    ''' </summary>
    Public ReadOnly Program As New RunningProgram(True)

    Public Sub New()
        ' Form1's controls are set through Invoke because the tests' UI thread makes any touch
        ' from another thread throw.
        Program.Form.Invoke(Sub()
                                Program.Form.ComboBox1.SelectedItem = "127.0.0.1"
                                Program.Form.TextBox2.Text = "localhost"
                            End Sub)
        Program.Click(Program.Form.Button5)
        RunningProgram.WaitFor(Function() RunningProgram.Listening("127.0.0.1"))
    End Sub
End Class

''' <summary>
''' Every test class in this collection shares one ServerFixture, so one Form1 and one listener
''' outlive each test, and tests count events or log entries from before their request instead of
''' expecting an empty list.
''' </summary>
<CollectionDefinition("Server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class

<Collection("Server")>
Public Class RequestTests
    Private ReadOnly Program As RunningProgram

    Public Sub New(fixture As ServerFixture)
        Program = fixture.Program
    End Sub

    <Fact>
    Public Sub FindOtherComputer_SavesTheSettingsAndStartsTheServer()
        Dim settings = TCP_Server.My.MySettings.Default
        ' Reload reads the stored settings, so the checks see what Button5 saved, not the
        ' in-memory values that RunningProgram.New set, where IsFirstStart was True.
        settings.Reload()
        Assert.Equal("False", settings.IsFirstStart)
        Assert.Equal("localhost", settings.Exteral_strHostName)
        Assert.Equal("127.0.0.1", settings.Exteral_IP_Address)
        Assert.Equal("127.0.0.1", settings.Local_IP_Address)
        Assert.Equal(1, Program.EventCount("Server Started"))
        Assert.True(RunningProgram.Listening("127.0.0.1"))
    End Sub

    <Fact>
    Public Sub FindServer_AnswersServerFoundOnTheClientsPort()
        Dim answer As Byte() = Nothing
        Program.Serve(Sub() answer = Ask("127.0.0.1", "FIND-SERVER"))
        Assert.Equal("SERVER-FOUND----------------------------", Encoding.ASCII.GetString(answer))
        ' The last event is the "Server Waiting" that Serve waited for, so the one before it
        ' belongs to this request; only its first 20 characters, the expected text's length, are
        ' compared.
        Assert.Equal("Client found Server.", Program.Events().Reverse().Skip(1).First().Substring(0, 20))
    End Sub

    <Fact>
    Public Sub Text_TwoRequestsInARow_AreBothTakenAndDoNothingMore()
        Dim before As Integer = Program.Events().Length
        Program.Serve(Sub() Send("127.0.0.1", "TEXT", "hello"))
        Program.Serve(Sub() Send("127.0.0.1", "TEXT", "again"))
        ' Only each line's first word is kept, so the four expected words show that each TEXT
        ' request adds just its own event and the listener's return.
        Dim added As String() = Program.Events().Skip(before).Select(Function(line) line.Split(" "c)(0)).ToArray()
        Assert.Equal({"Request", "Server", "Request", "Server"}, added)
    End Sub

    <Fact>
    Public Sub RequestThatFails_IsLoggedAndTheNextRequestIsServed()
        ' Split gives one piece more than the log has "Error 5." entries, so an empty log counts
        ' as 1 and any new entry raises the count.
        Dim faults As Integer = Split(RunningProgram.LogText(), "Error 5.").Length
        ' A SAVE-IMAGE with no text and no picture is expected to fail in the program, so the test
        ' waits for its log entry instead of using Serve.
        Send("127.0.0.1", "SAVE-IMAGE", "")
        RunningProgram.WaitFor(Function() Split(RunningProgram.LogText(), "Error 5.").Length > faults)
        ' The failed listener is closed and a new one takes its place.
        Thread.Sleep(1000)
        RunningProgram.WaitFor(Function() RunningProgram.Listening("127.0.0.1"))
        Dim answer As Byte() = Nothing
        Program.Serve(Sub() answer = Ask("127.0.0.1", "FIND-SERVER"))
        Assert.Equal("SERVER-FOUND----------------------------", Encoding.ASCII.GetString(answer))
    End Sub

    <Fact>
    Public Sub Data_ReplacesTheServersDataSet()
        Dim sent As New DataSet
        sent.Tables.Add("tblThings").Columns.Add("fldName")
        sent.Tables(0).Columns.Add("fldPrice", GetType(Decimal))
        sent.Tables(0).Rows.Add("Comb", 2.5D)
        sent.Tables(0).Rows.Add("Brush", 4D)
        Program.Serve(Sub() Send("127.0.0.1", "DATA", "", Compress(sent)))
        Dim held As DataSet = CType(Program.Field("m_objDataSet"), DataSet)
        Assert.Equal({"Comb", "Brush"}, held.Tables("tblThings").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("fldName"))).ToArray())
        ' The types that the message's own schema names are not built: the data is read as text.
        Assert.Equal(GetType(String), held.Tables("tblThings").Columns("fldPrice").DataType)
    End Sub

    <Fact>
    Public Sub GetAllClients_SendsTheActiveClientsWithTheirFields()
        Sql("DELETE FROM tblClients")
        ' Bob is inactive, so the Single after decompressing also proves that inactive clients are
        ' left out of the answer.
        Sql("INSERT INTO tblClients (fldClientID, fldFirstName, fldLastName, fldCity, fldAptSMS, fldInactive) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", 1, "Ann", "Lee", "Leeds", True, False)
        Sql("INSERT INTO tblClients (fldClientID, fldFirstName, fldLastName, fldCity, fldAptSMS, fldInactive) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", 2, "Bob", "Gone", "York", False, True)
        Dim answer As Byte() = Nothing
        Program.Serve(Sub() answer = Ask("127.0.0.1", "REQUEST-GET-ALL-CLIENTS"))

        Assert.Equal("RETURNING-ALL-CLIENTS-------------------", Encoding.ASCII.GetString(answer, 0, 40))
        Dim client As DataRow = Decompress(answer, 40).Tables("tblClients").Rows.Cast(Of DataRow)().Single()
        Assert.Equal({"1", "Ann", "Lee", "Leeds", "True"}, {"fldClientID", "fldFirstName", "fldLastName", "fldCity", "fldAptSMS"}.Select(Function(c) client(c).ToString()).ToArray())
        Assert.Equal(1, Program.EventCount("All clients sent to client device"))
    End Sub

    <Fact>
    Public Sub SaveImage_ShowsThePictureAndStoresItForTheClient()
        Sql("DELETE FROM tblPictures")
        Dim picture As Byte()
        Using bitmap As New Bitmap(40, 30), memory As New MemoryStream
            bitmap.Save(memory, Imaging.ImageFormat.Png)
            picture = memory.ToArray()
        End Using
        Program.Serve(Sub() Send("127.0.0.1", "SAVE-IMAGE", "5^Ann^", picture))

        Assert.Equal(New Size(40, 30), Program.Ui(Function() Program.Form.PictureBox1.Image.Size))
        Dim row As DataRow = Sql("SELECT fldWidth, fldHeight, fldCategory, fldDate, hex(fldPicture) AS fldHex FROM tblPictures WHERE fldClientID = @p0", 5).Rows.Cast(Of DataRow)().Single()
        Assert.Equal({"40", "30", "Default", DateTime.Today.ToString("yyyy-MM-dd")}, {row(0), row(1), row(2), row(3)}.Select(Function(v) v.ToString()).ToArray())
        ' StartsWith lets the stored bytes run past the sent picture; SQLite's hex and
        ' BitConverter both write uppercase digits, so the texts match when the prefix is equal.
        Assert.StartsWith(BitConverter.ToString(picture).Replace("-", ""), CStr(row("fldHex")))

        ' A photo of over a megabyte that reaches the server in two parts is stored whole.
        Using bitmap As New Bitmap(600, 600), memory As New MemoryStream
            bitmap.Save(memory, Imaging.ImageFormat.Bmp)
            picture = memory.ToArray()
        End Using
        Program.Serve(Sub() RunningProgram.SendInTwoParts("127.0.0.1", "SAVE-IMAGE", "6^Bea^", picture))
        ' The stored length may exceed the sent picture by up to two bytes, but anything shorter
        ' means a part of the two writes was lost.
        Assert.InRange(CInt(Sql("SELECT length(fldPicture) FROM tblPictures WHERE fldClientID = @p0", 6).Rows(0)(0)), picture.Length, picture.Length + 2)
    End Sub

    <Fact>
    Public Sub UpdateClientDetails_WritesTheFieldsInTheirPlaces()
        Sql("DELETE FROM tblClients")
        ' fldAddress2 starts as "Flat 2" so that the empty sixth field of the details can be seen
        ' to clear it.
        Sql("INSERT INTO tblClients (fldClientID, fldFirstName, fldAddress2, fldInactive) VALUES (@p0, @p1, @p2, 0)", 9, "Old", "Flat 2")
        Dim details As String = "^Smith^555-1234^anna@example.com^1 Main St^^Springfield^IL^62701^F^True^False^True^False^True^"
        ' Another machine than the client device in the settings changes nothing.
        Program.Serve(Sub() RunningProgram.SendInTwoParts("127.0.0.9", "UPDATE-CLIENT-DETAILS", "9^Eve" & details, {}))
        Assert.Equal("Old", CStr(Sql("SELECT fldFirstName FROM tblClients WHERE fldClientID = @p0", 9).Rows(0)(0)))

        Program.Serve(Sub() Send("127.0.0.1", "UPDATE-CLIENT-DETAILS", "9^Anna" & details))

        Dim row As DataRow = Sql("SELECT * FROM tblClients WHERE fldClientID = @p0", 9).Rows(0)
        Dim fields As String() = {"fldFirstName", "fldLastName", "fldCellPhone", "fldEMail", "fldAddress", "fldAddress2", "fldCity", "fldState", "fldZip", "fldSex", "fldCellEmail", "fldAptSMS", "fldDoNotCall", "fldMailing", "fldDoNotPostalMail", "fldAptEmail"}
        ' Traced through the details: after id 9 come fifteen values, Anna to the final True,
        ' against sixteen columns; fldCellEmail is expected to repeat the cell phone 555-1234, and
        ' the five flags True, False, True, False, True fall to fldAptSMS through fldAptEmail.
        Assert.Equal({"Anna", "Smith", "555-1234", "anna@example.com", "1 Main St", "", "Springfield", "IL", "62701", "F", "555-1234", "True", "False", "True", "False", "True"}, fields.Select(Function(f) row(f).ToString()).ToArray())
    End Sub
End Class
