Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Runs a Windows Forms host that pairs this machine with one chosen client computer over TCP and
''' serves that client's requests against a SQL Server client database. Form1_Load restores or
''' collects the local and client endpoints from My.Settings, then Start_From_Settings or
''' Find_Server pings the client and calls Start_Server, which launches Hosting_Port on a new
''' thread. Hosting_Port accepts one connection on port 5433, reads it to the end of the stream,
''' splits a 40-byte ASCII header from the payload and dispatches on the header, then stops its
''' listener and starts a fresh listener thread. Replies go back over a separate outbound connection
''' to the client's send port, and the listener thread updates controls through Invoke. Fields such
''' as Exteral_IP_Address, m_objDataSet and m_DataSetAsByteArrary are shared between the UI thread
''' and the listener thread.
''' </summary>
Public Class Form1

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Holds the single picture record built by Add_Image_Record; it is cleared before each add,
    ''' and the INSERT parameters are read from item 0.
    ''' </summary>
    Private PictureTableClass_Collection As New ObservableCollection(Of PictureTableClass)
    ''' <summary>
    ''' Address and name of this machine; Hosting_Port binds its listener to Local_IP_Address, so
    ''' the value must be one of this machine's IPv4 addresses.
    ''' </summary>
    Dim Local_IP_Address As String
    Dim Local_strHostName As String
    ''' <summary>
    ''' Address and name of the one paired client computer. Hosting_Port drops requests from any
    ''' other remote address, and both reply methods connect back to Exteral_IP_Address.
    ''' </summary>
    Dim Exteral_IP_Address As String
    Dim Exteral_strHostName As String


#Region " my host"
    Public isListening As Boolean = True
    Public BLOCK_Client As Boolean = True
    ''' <summary>
    ''' Outbound port: replies are sent by connecting to the client on this port. The String twin is
    ''' only stored in and restored from settings alongside the Integer.
    ''' </summary>
    Public Send_portNumberINT As Integer = 5432 'send
    Public Send_portNumberSTR As String = "5432"

    ''' <summary>
    ''' Port this host listens on. Hosting_Port binds 5433 directly, so changing this field alone
    ''' does not move the listener.
    ''' </summary>
    Public Receive_portNumberINT As Integer = 5433 'hosting
    Public Receive_portNumberSTR As String = "5433"
#End Region

    Public m_imgByte As Byte() = Nothing
    ''' <summary>
    ''' Set to the ASCII bytes of IMAGE in Form1_Load, then overwritten with the outbound 40-byte
    ''' header each time Client_Send_DataSet runs.
    ''' </summary>
    Public m_InstructionBytes() As Byte
    Public m_Client As New ClientDetailsClass
    Public m_BLOCK_Client As New ClientDetailsClass

    ''' <summary>
    ''' Connection string used by Get_Client_Data; the insert and update methods read
    ''' GlobalModule.ConnectionString instead, so changing one does not change the other.
    ''' </summary>
    Dim ConectionString As String
    ''' <summary>
    ''' Set by Get_Client_Data when its query fails, so that its Finally block skips rebuilding the
    ''' collections; reset to False at the end of the call.
    ''' </summary>
    Dim m_Error_Found As Boolean
    ''' <summary>
    ''' One GeneralClass per active client row, holding first name, last name, cell phone and client
    ''' ID as text, rebuilt by Get_Client_Data.
    ''' </summary>
    Private GeneralClass_Collection As New ObservableCollection(Of GeneralClass)
    ''' <summary>
    ''' Latest client table. It is replaced by Get_Client_Data after a successful query or by a
    ''' decompressed DATA payload, and it is compressed for REQUEST-GET-ALL-CLIENTS replies.
    ''' </summary>
    Dim m_objDataSet As DataSet = New DataSet
    ''' <summary>
    ''' Compressed form of m_objDataSet, written by Hosting_Port just before Client_Send_DataSet
    ''' reads it; Nothing when compression failed.
    ''' </summary>
    Private m_DataSetAsByteArrary As Byte()
    ''' <summary>
    ''' True when the WinNT provider listed at least one domain. In that case the client is picked
    ''' from ComboBox2; otherwise its name is typed into TextBox2.
    ''' </summary>
    Private m_DomainFound As Boolean = False
    ''' <summary>
    ''' Shared parser. Add_Image_Record and Update_Clients_Record each call StringToArray and then
    ''' read fields back by index through ReturnArray_str. Both run on the listener thread, one
    ''' request at a time.
    ''' </summary>
    Dim m_Data_ConvertStringToArray As New ConvertStringToArray
    ''' <summary>
    ''' Set only on a non-first start, so that Form1_Load ends by calling Start_From_Settings.
    ''' </summary>
    Dim Auto_Start_Host As Boolean = False
    ''' <summary>
    ''' True while Form1_Load fills the combo boxes, so that their SelectedIndexChanged handlers do
    ''' not save settings or resolve host names for selections made by code.
    ''' </summary>
    Dim m_BLOCK_ON_START As Boolean
#Region " On Start Up"
    ''' <summary>
    ''' Chooses between first-start setup and a restart from saved settings, fills the interface and
    ''' client pickers, and on a later start launches the listener without user input.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' IsFirstStart is stored as the text True or False. On first start the terms dialog must
        ' return OK; otherwise End terminates the process before anything else runs.
        If My.Settings.IsFirstStart = "True" AndAlso TermsAndCondionsForm.ShowDialog() <> DialogResult.OK Then End
        Me.BringToFront()
        m_BLOCK_ON_START = True
        Me.Cursor = Cursors.WaitCursor
        Local_strHostName = Dns.GetHostName()

        ' GetIpV4 throws when the host name resolves to no IPv4 address, and nothing in this
        ' handler catches that exception.
        Local_IP_Address = GetIpV4(Local_strHostName)


        ' Ports are reset to the fixed pair on every load; the non-first-start branch then
        ' overwrites them with the saved values.
        Receive_portNumberINT = 5433
        Receive_portNumberSTR = "5433"

        TextBox3.Text = Local_strHostName

        Send_portNumberINT = 5432
        Send_portNumberSTR = "5432"


        ' First start persists the detected local endpoint, unlocks the inputs so the user can
        ' pick the client, and creates the log file. Later starts restore everything from
        ' settings, lock the inputs and schedule Start_From_Settings.
        If My.Settings.IsFirstStart = "True" Then
            Me.WindowState = FormWindowState.Normal
            Try

                My.Settings.Local_IP_Address = Local_IP_Address
                My.Settings.Local_strHostName = Local_strHostName
                My.Settings.Receive_portNumberINT = Receive_portNumberINT
                My.Settings.Receive_portNumberSTR = Receive_portNumberSTR
                My.Settings.Send_portNumberINT = Send_portNumberINT
                My.Settings.Send_portNumberSTR = Send_portNumberSTR
                My.Settings.Save()
                ComboBox1.Enabled = True
                ComboBox2.Enabled = True
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                Create_Log_File()
            Catch ex As Exception
                Update_Log("Error 1. First Start Setting not set.    " & ex.ToString)
            End Try
        Else
            ' Later starts open minimized and show the saved client name in TextBox2, which is the
            ' picker used when no domain is found.
            Me.WindowState = FormWindowState.Minimized
            Exteral_IP_Address = My.Settings.Exteral_IP_Address
            Exteral_strHostName = My.Settings.Exteral_strHostName
            Local_IP_Address = My.Settings.Local_IP_Address
            Local_strHostName = My.Settings.Local_strHostName
            Receive_portNumberINT = My.Settings.Receive_portNumberINT
            Receive_portNumberSTR = My.Settings.Receive_portNumberSTR
            Send_portNumberINT = My.Settings.Send_portNumberINT
            Send_portNumberSTR = My.Settings.Send_portNumberSTR
            ComboBox1.Enabled = False
            ComboBox2.Enabled = False
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False
            Auto_Start_Host = True
            TextBox2.Text = Exteral_strHostName

        End If


        m_InstructionBytes = System.Text.Encoding.ASCII.GetBytes("IMAGE")
        ' Integrated Security makes the query run as the Windows account that started the program.
        ConectionString = "Data Source=.\DSI;Initial Catalog=SalonIris;Integrated Security=True"

        ' retourne tous les interfaces réseau de la machine
        ComboBox1.Items.Clear()
        ' Collects every IPv4 unicast address from all interfaces, loopback included, so that the
        ' user can choose which one the listener binds to.
        Dim allInterfaces As NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

        ' boucle parmi les interfaces
        For Each iface As Net.NetworkInformation.NetworkInterface In allInterfaces
            ' récupert les propriétés IP de l'interface
            Dim ipProps As Net.NetworkInformation.IPInterfaceProperties = iface.GetIPProperties()
            If ipProps.UnicastAddresses.Count > 0 Then
                For Each ip As Net.NetworkInformation.UnicastIPAddressInformation In ipProps.UnicastAddresses
                    ' récupert les informations de l'adresse IP
                    Dim ipAddress As IPAddress = ip.Address
                    ' on ne retient que l'IPv4
                    If ipAddress.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                        ComboBox1.Items.Add(ipAddress.ToString)
                    End If
                Next
            End If
        Next

        ' Pre-selects the address obtained from DNS or from settings; the block flag stops this
        ' selection from triggering the save handler.
        ComboBox1.SelectedItem = Local_IP_Address


        Dim domainList As New ArrayList
        ' Children of the WinNT provider root are enumerated, and only those whose SchemaClassName
        ' is Domain are kept.
        Dim DirectoryEntry As New System.DirectoryServices.DirectoryEntry()
        DirectoryEntry.Path = "WinNT:"
        ' Well known problem with this solution.
        ' it doesn't show domains that has no trust relationship with local domain.
        ' it doesn't show some of newly connected domains even have trust relationship.
        ' it is the most straightforward solution.
        For Each objChildEntry As System.DirectoryServices.DirectoryEntry In DirectoryEntry.Children
            If objChildEntry.SchemaClassName = "Domain" Then
                domainList.Add(objChildEntry.Name)
            End If
            ' Each enumerated child is disposed once it has been read, which releases its
            ' directory object.
            objChildEntry.Dispose()
        Next

        If domainList.Count = 0 Then
            m_DomainFound = False
        Else
            m_DomainFound = True
        End If

        Dim PcFound As Boolean = False
        ComboBox2.Items.Clear()
        ' Well known problem with this solution too.
        ' This may causes very long delay when connection to domain is bad.
        If m_DomainFound = True Then

            ' Reuses the same DirectoryEntry by pointing its Path at each domain in turn, and adds
            ' every child whose schema class is Computer to ComboBox2.
            For i As Integer = 0 To domainList.Count - 1
                DirectoryEntry.Path = "WinNT://" & domainList(i)

                For Each objChildEntry As System.DirectoryServices.DirectoryEntry In DirectoryEntry.Children

                    If objChildEntry.SchemaClassName = "Computer" Then
                        ComboBox2.Items.Add(objChildEntry.Name)
                        PcFound = True
                    End If
                    objChildEntry.Dispose()
                Next

            Next

            ' On first start the first computer is pre-selected and TextBox2 is left blank;
            ' afterwards the saved client name is selected and shown. When no domain is found,
            ' ComboBox2 stays empty.
            If My.Settings.IsFirstStart = "True" Then
                ComboBox2.SelectedIndex = 0
                TextBox2.Text = ""
            Else
                ComboBox2.SelectedItem = Exteral_strHostName
                TextBox2.Text = Exteral_strHostName
            End If
        End If

        ' Both pickers are made visible whatever the domain result; which one is read later
        ' depends on m_DomainFound.
        Label5.Visible = True
        TextBox2.Visible = True
        Label1.Visible = True
        ComboBox2.Visible = True

        Application.DoEvents()


        ' Auto start runs while the block flag is still set, so selections made inside
        ' Start_From_Settings do not re-save settings.
        If Auto_Start_Host = True Then

            Start_From_Settings()
            Application.DoEvents()

        End If
        Me.Cursor = Cursors.Default
        m_BLOCK_ON_START = False
        Update_Log("Program Startup.")
    End Sub
#End Region

#Region " Find Client"
    ''' <summary>
    ''' Restarts hosting for the saved client. It shows the client's name in whichever picker is
    ''' active, pings it, and only when the ping succeeds locks the inputs and starts the listener
    ''' thread. A failed ping leaves the host stopped and adds a line to ListBox1. Exceptions are
    ''' written both to ListBox1 and to the log file.
    ''' </summary>
    Private Sub Start_From_Settings()
        Try

            If m_DomainFound = False Then
                TextBox2.Text = Exteral_strHostName
            Else
                ComboBox2.SelectedItem = Exteral_strHostName
            End If
            ' The saved name is pinged directly. Exteral_IP_Address is not resolved again here, so
            ' the listener's sender check uses the saved address.
            Dim Exists As Boolean = My.Computer.Network.Ping(Exteral_strHostName)

            If Exists = False Then
                ListBox1.Items.Add("Server Not found             422 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString)
                Application.DoEvents()
                Exit Sub
            End If

            ComboBox1.Enabled = False
            ComboBox2.Enabled = False
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False

            Start_Server("Start_From_Settings()")
            ListBox1.Items.Add("Server Started            442  ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString)
            ComboBox1.Enabled = False
            ComboBox2.Enabled = False
            Button5.Enabled = False
            Button4.Enabled = True
            Application.DoEvents()

        Catch ex As Exception
            ListBox1.Items.Add(ex.ToString & "            460 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString)

            Update_Log("Error 2. Start from Setting error.    " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves the name through DNS and returns the first IPv4 entry in the address list, skipping
    ''' IPv6 entries; for example, a list holding an IPv6 address followed by an IPv4 one yields the
    ''' IPv4 text. Throws when the list holds no IPv4 address, so callers get an exception rather
    ''' than an empty string.
    ''' </summary>
    Function GetIpV4(ByVal myHost As String) As String
        Dim ip As IPHostEntry = Dns.GetHostEntry(myHost)
        Dim IPADDRESS As String = ""
        For Each hostAddress As IPAddress In ip.AddressList
            If hostAddress.AddressFamily = AddressFamily.InterNetwork Then
                'Return the first IPv4 address.
                IPADDRESS = hostAddress.ToString()
                Exit For
            End If
        Next
        If IPADDRESS = "" Then
            Throw New Exception("No 10. IP found!")
        End If

        Return IPADDRESS
    End Function


    ''' <summary>
    ''' Manual counterpart of Start_From_Settings. It takes the client name from the text box or the
    ''' domain list and resolves the IPv4 address before pinging, so an unresolvable name ends in
    ''' the Catch and the server is not started. On the first successful find it writes the client
    ''' endpoint to settings and sets IsFirstStart to False, which sends the next launch down the
    ''' auto-start path.
    ''' </summary>
    Private Sub Find_Server()
        Try
            If m_DomainFound = False Then
                Exteral_strHostName = TextBox2.Text
            Else
                Exteral_strHostName = ComboBox2.SelectedItem
            End If

            ' The resolved address becomes the only sender Hosting_Port accepts and the target of
            ' both kinds of reply.
            Exteral_IP_Address = GetIpV4(Exteral_strHostName)

            Send_portNumberINT = 5432
            Send_portNumberSTR = "5432"

            Dim Exists As Boolean = My.Computer.Network.Ping(Exteral_strHostName)

            If Exists = False Then
                ListBox1.Items.Add("Server Not found            545 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString)
                Application.DoEvents()
                Exit Sub
            End If

            ComboBox1.SelectedItem = Local_IP_Address
            If My.Settings.IsFirstStart = "True" Then

                My.Settings.IsFirstStart = "False"
                My.Settings.Exteral_IP_Address = Exteral_IP_Address
                My.Settings.Exteral_strHostName = Exteral_strHostName
                My.Settings.Local_IP_Address = Local_IP_Address
                My.Settings.Save()
            End If
            Application.DoEvents()

            ComboBox1.Enabled = False
            ComboBox2.Enabled = False
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False

        Catch ex As Exception
            ListBox1.Items.Add(ex.ToString)
            Update_Log("Error 3. Cannot find server.    " & ex.ToString)
            Exit Sub
        End Try
        ' Reached only when no exception occurred and the ping succeeded; both failure paths leave
        ' earlier through Exit Sub.
        Start_Server("Find_Server()")
        ListBox1.Items.Add("Server Started             688  ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString)
        ComboBox1.Enabled = False
        Button5.Enabled = False
        Button4.Enabled = True
        Application.DoEvents()
    End Sub


#End Region


    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        GroupBox3.Visible = False
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        GroupBox3.Visible = True
    End Sub

#Region " Reset Settings"
    ''' <summary>
    ''' Clears the saved pairing by setting IsFirstStart back to True, then relaunches, so the next
    ''' start shows the terms dialog and the setup inputs again. Application.Restart schedules the
    ''' new instance, and End then stops this process at once, including any listener thread still
    ''' waiting for a connection.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Update_Log("Program Shutdown.")
        Application.DoEvents()
        ComboBox1.Enabled = True
        ComboBox2.Enabled = True
        TextBox2.Enabled = True
        My.Settings.IsFirstStart = "True"
        My.Settings.Save()
        Application.DoEvents()
        isListening = False
        Application.DoEvents()
        Application.Restart()


        Application.ExitThread()
        End

        ComboBox1.Enabled = True
        ComboBox2.Enabled = True
        TextBox1.Enabled = True
        TextBox2.Enabled = True
        TextBox3.Enabled = True

    End Sub
#End Region

#Region " Search for Computer"
    ''' <summary>
    ''' With no domain list the client name must be typed by hand. An empty box is rejected with a
    ''' line in ListBox1 before Find_Server runs.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        If m_DomainFound = False Then
            If TextBox2.Text = "" Then
                ListBox1.Items.Add("Please give a client computer name ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString)
                Exit Sub
            End If
        End If


        Find_Server()
    End Sub

#End Region

#Region "Create Auto Start"

    ''' <summary>
    ''' Copies the program's Start-menu shortcut into the current user's Startup folder so the host
    ''' starts at sign-in. It does nothing unless the Start-menu folder and shortcut exist and the
    ''' Startup copy is missing, so calling it after each request copies the shortcut at most once.
    ''' It runs on the listener thread, which is why ListBox1 is reached through Invoke.
    ''' </summary>
    Private Sub Create_Auto_Start()
        Try


            If Directory.Exists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\TCP_Server") Then
                'Exists, so check to see if there is a file
                If File.Exists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\TCP_Server\TCP_Server.lnk") Then
                    If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Startup)) Then


                        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\TCP_Server.lnk") = False Then


                            Dim sourcePath As String = ""
                            Dim destinationPath As String = ""

                            sourcePath = "C:\ProgramData\Microsoft\Windows\Start Menu\Programs\TCP_Server\TCP_Server.lnk"

                            destinationPath = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\TCP_Server.lnk"
                            System.IO.File.Copy(sourcePath, destinationPath)
                            ListBox1.Invoke(Sub() ListBox1.Items.Add("Auto Start Created  ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
                        End If

                    End If

                End If
            End If


        Catch ex As Exception
            ListBox1.Invoke(Sub() ListBox1.Items.Add("Create Auto Start failed           1152  ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))

            Update_Log("Error 4. Could not create auto start.    " & ex.ToString)
        End Try
    End Sub

#End Region

#Region "multi_Host_Port"
    ''' <summary>
    ''' Every start request, whether from the UI or from the listener itself, passes through here to
    ''' Multi_Server_New.
    ''' </summary>
    Private Sub Start_Server(ByVal Calling_Object As String)
        Multi_Server_New()


    End Sub

    ''' <summary>
    ''' Each call creates a new foreground thread running Hosting_Port. The running listener stops
    ''' itself before it starts the next one, so normally only one listener is active at a time.
    ''' </summary>
    Private Sub Multi_Server_New()

        Dim t1 As Threading.Thread = New Threading.Thread(AddressOf Hosting_Port)
        t1.Start()
    End Sub

    ''' <summary>
    ''' Serves one connection per thread: bind, accept, read to the end of the stream, split the
    ''' header from the payload, check the sender, dispatch, close, then start a new listener
    ''' thread. The layout is 30 ASCII characters naming the instruction, padded with dashes, then a
    ''' 10-character length field, then the payload.
    ''' </summary>
    Private Sub Hosting_Port()
        Dim Server As TcpListener = Nothing
        Dim client As TcpClient = Nothing
        Try
            Dim Fore As Integer
            Dim Aft As Integer
            Dim Fore_2 As Integer
            Dim Aft_2 As Integer
            ' Binds to the chosen local address on fixed port 5433. If that address is no longer
            ' on the machine, Start throws into the Catch, and because no client has been accepted
            ' yet, no new listener is started.
            Server = New TcpListener(IPAddress.Parse(Local_IP_Address), 5433) ' 5433
            Server.Start()
            ' These controls belong to the UI thread, so they are changed through Invoke.
            Button5.Invoke(Sub() Button5.Enabled = False)
            TextBox2.Invoke(Sub() TextBox2.Enabled = False)

            ' Blocks this thread until the client connects.
            client = Server.AcceptTcpClient
            Dim stream As NetworkStream = client.GetStream

            Dim ReadByte(0) As Byte
            Fore_2 = 0
            Aft_2 = 0
            If stream.CanRead Then
                Dim numberOfBytesRead As Integer = 0
                ' Incoming message may be larger than the buffer size.
                Dim ByteData As Byte() = New [Byte](client.ReceiveBufferSize) {}
                ' Reads until Read returns 0, which happens when the client shuts down its sending
                ' side; the end of the message is marked by that, not by the length field.
                ' ReadByte starts with one element; the first chunk resizes it to the chunk size
                ' and fills it from index 0, and later chunks are appended with ReDim Preserve.
                ' Example: chunks of 8192 and 1000 bytes give lengths 8192 and then 9192, and the
                ' final zero-byte read leaves the length unchanged.
                Do
                    numberOfBytesRead = stream.Read(ByteData, 0, ByteData.Length)
                    If Aft_2 = 0 Then
                        ReDim Preserve ReadByte(Fore_2 + numberOfBytesRead - 1)
                        For Fore = 0 To numberOfBytesRead - 1
                            ReadByte(Fore_2) = ByteData(Fore)
                            Fore_2 = Fore_2 + 1
                        Next
                        Aft_2 = Aft_2 + 1
                    Else
                        ' Equal to the running count already; it is taken again from the array
                        ' length before each later append.
                        Fore_2 = ReadByte.Count
                        ReDim Preserve ReadByte(Fore_2 + numberOfBytesRead - 1)
                        For Fore = 0 To numberOfBytesRead - 1
                            ReadByte(Fore_2) = ByteData(Fore)
                            Fore_2 = Fore_2 + 1
                        Next
                        Aft_2 = Aft_2 + 1
                    End If
                Loop While numberOfBytesRead > 0

            End If

            Fore_2 = 0
            ' The first 40 bytes go to Instruction_Bytes and the rest to img_Bytes. New Byte(Aft -
            ' 40) has Aft - 39 slots, so a 1040-byte message gives img_Bytes 1001 slots: 1000
            ' payload bytes and a trailing zero. A message of 38 bytes or fewer gives a negative
            ' size, which throws into the Catch.
            Aft = ReadByte.Length
            Dim Instruction_Bytes As Byte() = New Byte(39) {}
            Dim img_Bytes As Byte() = New Byte(Aft - 40) {}
            Fore_2 = 0
            For Fore = 0 To ReadByte.Count - 1
                If Fore < 40 Then
                    Instruction_Bytes(Fore) = ReadByte(Fore)
                Else
                    img_Bytes(Fore_2) = ReadByte(Fore)
                    Fore_2 = Fore_2 + 1
                End If
            Next


            Dim Insctruction As String = System.Text.Encoding.ASCII.GetString(Instruction_Bytes)
            Dim Instruction_Str As String = ""
            ' Characters 1 to 30 name the instruction, dashes included, and are compared as a
            ' whole below. Characters 31 to 40 hold the length field; for example, -------512
            ' becomes 512 once the handlers replace the dashes with spaces and trim.
            Instruction_Str = Mid(Insctruction, 1, 30)
            Dim INS_Len As String = ""
            INS_Len = Mid(Insctruction, 31, 10)

            ListBox1.Invoke(Sub() ListBox1.Items.Add("Request has arrived            1137---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))

            ' Compares the sender's address text with Exteral_IP_Address. A mismatch skips every
            ' branch but still falls through to the close-and-restart steps.
            If CType(client.Client.RemoteEndPoint, IPEndPoint).Address.ToString <> Exteral_IP_Address Then
                ' Not from the client device chosen in the settings: nothing is done for it.
            ElseIf Instruction_Str = "SAVE-IMAGE--------------------" Then
                ' The payload is an ASCII text part, whose length is given by INS_Len, followed by
                ' the image bytes.
                Add_Image_Record(img_Bytes, INS_Len)
                ListBox1.Invoke(Sub() ListBox1.Items.Add("Image sent to database.            1149 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))

            ElseIf Instruction_Str = "TEXT--------------------------" Then

            ElseIf Instruction_Str = "FIND-SERVER-------------------" Then

                ' Confirms to the client, over a new outbound connection, that this host received
                ' its probe.
                Dim ret_bool As Boolean = Send_Server_Found()
                If ret_bool = True Then
                    ListBox1.Invoke(Sub() ListBox1.Items.Add("Client found Server.            1198 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
                Else
                    ListBox1.Invoke(Sub() ListBox1.Items.Add("Client did Not find Server.            1200 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
                End If
            ElseIf Instruction_Str = "REQUEST-GET-ALL-CLIENTS-------" Then
                ListBox1.Invoke(Sub() ListBox1.Items.Add("Request for all clients            1208 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
                ' Order matters: Get_Client_Data refreshes m_objDataSet, CompressData turns it
                ' into m_DataSetAsByteArrary, and Client_Send_DataSet sends those bytes. If the
                ' query fails, the previous m_objDataSet is what gets compressed and sent.
                Get_Client_Data()
                m_DataSetAsByteArrary = CompressData(m_objDataSet)
                Client_Send_DataSet()
                ListBox1.Invoke(Sub() ListBox1.Items.Add("All clients sent to client device             1216 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))

            ElseIf Instruction_Str = "DATA--------------------------" Then
                ' DecompressData returns Nothing on failure, and If then keeps the current
                ' DataSet.
                m_objDataSet = If(DecompressData(img_Bytes), m_objDataSet)

            ElseIf Instruction_Str = "UPDATE-CLIENT-DETAILS---------" Then
                ' The payload is decoded as ASCII, so bytes outside the ASCII range arrive as
                ' question marks.
                Dim ClientData As String = System.Text.Encoding.ASCII.GetString(img_Bytes)
                Update_Clients_Record(ClientData, INS_Len)
                ListBox1.Invoke(Sub() ListBox1.Items.Add("Client details updated.             1258 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
            End If

            ' The stream and the client are closed, ending this connection, before the listener is
            ' stopped and its socket closed. This frees the port for the next thread's bind.
            stream.Flush()

            stream.Close()
            client.Close()
            Thread.Sleep(150)
            Server.Stop()
            Server.Server.Close()

            ' Checked after every handled connection; the shortcut is copied only when it is
            ' missing.
            Create_Auto_Start()

            ListBox1.Invoke(Sub() ListBox1.Items.Add("Server Waiting            1448  host  ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
            ' Starts the next listener thread; this thread then returns and ends.
            Start_Server("Host")

        Catch ex As Exception
            ' On failure the client and the listener are released. A new listener starts only if a
            ' client had been accepted, so a failure before accept is not retried.
            Update_Log("Error 5. Host Listener fault.    " & ex.ToString)
            If client IsNot Nothing Then client.Close()
            If Server IsNot Nothing Then Server.Stop()
            If client IsNot Nothing Then Start_Server("Host")
        End Try

    End Sub

    ''' <summary>
    ''' Stores an image sent by the client. String_len_str is the 10-character length field; for
    ''' example, ------12-- gives 12. The first 12 payload bytes are ASCII text split on ^: field 0
    ''' is parsed as the client ID and field 1 is kept in StrBuilder, and the remaining bytes are
    ''' the image. Parse failures throw back to the Catch in Hosting_Port, while database errors are
    ''' logged here.
    ''' </summary>
    Public Sub Add_Image_Record(ByVal All_Fields As Byte(), ByVal String_len_str As String)

        'Step 1 - Read the length of the text part
        Dim String_len As Integer
        Dim String_len_str_Temp As String = ""
        String_len_str_Temp = String_len_str.Replace("-", " ")
        String_len_str_Temp = Trim(String_len_str_Temp)
        String_len = Int32.Parse(String_len_str_Temp)

        Dim Fore As Integer
        Dim String_Array_bytes As Byte() = New Byte(String_len - 1) {}
        ' New Byte(n) has n+1 slots. With 5013 payload bytes and a String_len of 12, the image
        ' array has 5002 slots, of which the loop below fills 5001.
        Dim ImageArr_bytes As Byte() = New Byte(All_Fields.Length - String_len) {}

        'Step 2 - Convert Message
        Dim Message_Length As Integer = All_Fields.Length
        Dim Aft_Local As Integer = 0
        Dim StrBuilder As String = ""
        Dim str_Value As String = ""

        ' Bytes before String_len go to the text array, and every later byte goes to the image
        ' array in order.
        For Fore = 0 To All_Fields.Count - 1
            If Fore < String_len Then
                String_Array_bytes(Fore) = All_Fields(Fore)
            Else
                ImageArr_bytes(Aft_Local) = All_Fields(Fore)
                Aft_Local = Aft_Local + 1
            End If
        Next

        str_Value = System.Text.Encoding.ASCII.GetString(String_Array_bytes)

        m_Data_ConvertStringToArray.StringToArray(str_Value, "^", False, "Error Form1 ...  error 34")


        String_len_str_Temp = m_Data_ConvertStringToArray.ReturnArray_str(0)
        StrBuilder = m_Data_ConvertStringToArray.ReturnArray_str(1)
        ' A client ID that is not an integer makes Int32.Parse throw before anything is displayed
        ' or stored.
        Dim IntegerParsed = Int32.Parse(String_len_str_Temp)


        PictureBox1.Invoke(Sub() PictureBox1.SizeMode = PictureBoxSizeMode.Zoom)
        ' The stream covers every image slot except the last one, which the copy loop never
        ' writes.
        Dim ms As New MemoryStream(ImageArr_bytes, 0, ImageArr_bytes.Count - 1)
        Dim returnImage As Bitmap = Image.FromStream(ms, True)

        ' A copy is shown because a GDI+ image loaded from a stream needs that stream kept open;
        ' the copy lets ms be closed right after. The copy is made on the UI thread through
        ' Invoke.
        PictureBox1.Invoke(Sub() PictureBox1.Image = New Bitmap(returnImage))
        PictureBox1.Invoke(Sub() PictureBox1.Refresh())
        ms.Close()
        ms.Dispose()

        ' The collection is emptied first, so item 0 is the record built here.
        PictureTableClass_Collection.Clear()
        Dim pictureData As New PictureTableClass
        pictureData.fldClientID = IntegerParsed
        pictureData.fldCategory = "Default"
        pictureData.fldDate = DateTime.Now()
        pictureData.fldEmployeeID = 0
        pictureData.fldGuid = 0
        ' Height and width come from the decoded image, not from anything the client sent.
        pictureData.fldHeight = returnImage.Height
        pictureData.fldKey = ""
        pictureData.fldName = "Image Capture " & DateTime.Now.ToLongDateString
        pictureData.fldPID = 0
        pictureData.fldPK = 0
        pictureData.fldPrimaryClient = False
        pictureData.fldPrimaryP = False
        pictureData.fldStorageType = 0
        pictureData.fldThumbnailKey = ""
        pictureData.fldTicketID = 0
        pictureData.fldType = 0
        pictureData.fldWidth = returnImage.Width

        PictureTableClass_Collection.Add(pictureData)

        Try

            ' Uses GlobalModule.ConnectionString, not the form's ConectionString field.
            Using conn As New SqlConnection(GlobalModule.ConnectionString)

                Dim qry As String = "INSERT INTO tblPictures(fldCategory,fldClientID,fldDate,fldEmployeeID,fldHeight,fldKey,fldName,fldPicture,fldPID,fldPrimaryClient,fldPrimaryP,fldStorageType,fldThumbnailKey,fldTicketID,fldType,fldWidth)VALUES(@fldCategory,@fldClientID,@fldDate,@fldEmployeeID,@fldHeight,@fldKey,@fldName,@fldPicture,@fldPID,@fldPrimaryClient,@fldPrimaryP,@fldStorageType,@fldThumbnailKey,@fldTicketID,@fldType,@fldWidth)"

                Using comm As New SqlCommand(qry, conn)
                    comm.Parameters.Add(New SqlParameter("@fldCategory", SqlDbType.VarChar)).Value = PictureTableClass_Collection(0).fldCategory
                    comm.Parameters.Add(New SqlParameter("@fldClientID", SqlDbType.Int)).Value = PictureTableClass_Collection(0).fldClientID
                    ' SqlDbType.Date keeps only the calendar date, so the time of capture is not
                    ' stored.
                    comm.Parameters.Add(New SqlParameter("@fldDate", SqlDbType.Date)).Value = PictureTableClass_Collection(0).fldDate
                    comm.Parameters.Add(New SqlParameter("@fldEmployeeID", SqlDbType.Int)).Value = PictureTableClass_Collection(0).fldEmployeeID
                    comm.Parameters.Add(New SqlParameter("@fldHeight", SqlDbType.Int)).Value = PictureTableClass_Collection(0).fldHeight
                    comm.Parameters.Add(New SqlParameter("@fldKey", SqlDbType.VarChar)).Value = PictureTableClass_Collection(0).fldKey
                    comm.Parameters.Add(New SqlParameter("@fldName", SqlDbType.VarChar)).Value = PictureTableClass_Collection(0).fldName
                    ' The whole image array is stored, including its last slot, which the display
                    ' stream left out.
                    comm.Parameters.Add(New SqlParameter("@fldPicture", SqlDbType.Image)).Value = ImageArr_bytes
                    comm.Parameters.Add(New SqlParameter("@fldPID", SqlDbType.Int)).Value = PictureTableClass_Collection(0).fldPID
                    comm.Parameters.Add(New SqlParameter("@fldPrimaryClient", SqlDbType.Bit)).Value = PictureTableClass_Collection(0).fldPrimaryClient
                    comm.Parameters.Add(New SqlParameter("@fldPrimaryP", SqlDbType.Bit)).Value = PictureTableClass_Collection(0).fldPrimaryP
                    comm.Parameters.Add(New SqlParameter("@fldStorageType", SqlDbType.Int)).Value = PictureTableClass_Collection(0).fldStorageType
                    comm.Parameters.Add(New SqlParameter("@fldThumbnailKey", SqlDbType.VarChar)).Value = PictureTableClass_Collection(0).fldThumbnailKey
                    comm.Parameters.Add(New SqlParameter("@fldTicketID", SqlDbType.Int)).Value = PictureTableClass_Collection(0).fldTicketID
                    comm.Parameters.Add(New SqlParameter("@fldType", SqlDbType.Int)).Value = PictureTableClass_Collection(0).fldType
                    comm.Parameters.Add(New SqlParameter("@fldWidth", SqlDbType.Int)).Value = PictureTableClass_Collection(0).fldWidth

                    ' The adapter only holds the command here; the insert itself runs through
                    ' ExecuteNonQuery.
                    Using da As New SqlDataAdapter
                        da.InsertCommand = comm


                        conn.Open()
                        comm.ExecuteNonQuery()
                        conn.Close()
                        conn.Dispose()

                    End Using


                End Using

            End Using

        Catch ex As Exception
            ' Database failures stop here and are only logged, so Hosting_Port still reports the
            ' image as sent.
            Update_Log("Error 6. Cannot add image to DB.    " & ex.ToString)
        End Try


        Application.DoEvents()
        ' Focus is requested on the UI thread through Invoke.
        Me.Invoke(Sub() Me.Focus())
    End Sub

    ''' <summary>
    ''' Applies client details sent by the client. UpdateData is ASCII text split on ^, and fields 0
    ''' to 15 are read in a fixed order: ID, first name, last name, cell phone, email, address,
    ''' address 2, city, state, zip and sex, then the flags AptSMS, DoNotCall, Mailing,
    ''' DoNotPostalMail and AptEmail. The values go into Selected_Client_Struct, are echoed to
    ''' RichTextBox1, and are then written with an UPDATE keyed on the client ID.
    ''' </summary>
    Private Sub Update_Clients_Record(ByVal UpdateData As String, ByVal InstructionData As String)

        Dim len As Integer
        Dim Len_str_Temp As String = ""
        Dim StrBuilder As String = ""
        Len_str_Temp = InstructionData.Replace("-", " ")
        Len_str_Temp = Trim(Len_str_Temp)
        ' The length field is parsed the same way as for images. A field that is not a number
        ' throws back to the Catch in Hosting_Port before anything is updated.
        len = Int32.Parse(Len_str_Temp)

        m_Data_ConvertStringToArray.StringToArray(UpdateData, "^", False, "Error Form1 ...  error yt5")


        StrBuilder = m_Data_ConvertStringToArray.ReturnArray_str(1)
        Dim IntegerParsed = Int32.Parse(Len_str_Temp)

        'ClientID
        Selected_Client_Struct.fldClientID = m_Data_ConvertStringToArray.ReturnArray_str(0)
        'FirstName
        Selected_Client_Struct.fldFirstName = m_Data_ConvertStringToArray.ReturnArray_str(1)
        'LastName
        Selected_Client_Struct.fldLastName = m_Data_ConvertStringToArray.ReturnArray_str(2)
        'Cell Phone 
        Selected_Client_Struct.fldCellPhone = m_Data_ConvertStringToArray.ReturnArray_str(3)
        'EMail
        Selected_Client_Struct.fldEMail = m_Data_ConvertStringToArray.ReturnArray_str(4)
        'Address
        Selected_Client_Struct.fldAddress = m_Data_ConvertStringToArray.ReturnArray_str(5)
        'Address 2
        Selected_Client_Struct.fldAddress2 = m_Data_ConvertStringToArray.ReturnArray_str(6)
        'City
        Selected_Client_Struct.fldCity = m_Data_ConvertStringToArray.ReturnArray_str(7)
        'State 
        Selected_Client_Struct.fldState = m_Data_ConvertStringToArray.ReturnArray_str(8)
        'POST CODE
        Selected_Client_Struct.fldZip = m_Data_ConvertStringToArray.ReturnArray_str(9)
        'SEX
        Selected_Client_Struct.fldSex = m_Data_ConvertStringToArray.ReturnArray_str(10)

        'fldCellEmail / CarrierMail
        Selected_Client_Struct.fldCellEmail = m_Data_ConvertStringToArray.ReturnArray_str(3)

        'fldAptSMS 
        If m_Data_ConvertStringToArray.ReturnArray_str(11) = True Then
            ' The text field is compared with True through the Visual Basic string-to-Boolean
            ' conversion, so True or False text sets the flag, and text that cannot be converted
            ' throws.
            Selected_Client_Struct.fldAptSMS = True
        Else
            Selected_Client_Struct.fldAptSMS = False
        End If

        'fldDoNotCall 
        If m_Data_ConvertStringToArray.ReturnArray_str(12) = True Then
            Selected_Client_Struct.fldDoNotCall = True
        Else
            Selected_Client_Struct.fldDoNotCall = False
        End If

        'fldMailing 
        If m_Data_ConvertStringToArray.ReturnArray_str(13) = True Then
            Selected_Client_Struct.fldMailing = True
        Else
            Selected_Client_Struct.fldMailing = False
        End If

        'fldDoNotPostalMail 
        If m_Data_ConvertStringToArray.ReturnArray_str(14) = True Then
            Selected_Client_Struct.fldDoNotPostalMail = True
        Else
            Selected_Client_Struct.fldDoNotPostalMail = False
        End If

        'fldAptEmail 
        If m_Data_ConvertStringToArray.ReturnArray_str(15) = True Then
            Selected_Client_Struct.fldAptEmail = True
        Else
            Selected_Client_Struct.fldAptEmail = False
        End If

        ' All seventeen values, fldCellEmail included, are appended to RichTextBox1 one per line
        ' on the UI thread before the database update.
        RichTextBox1.Invoke(Sub()
        RichTextBox1.AppendText(Selected_Client_Struct.fldClientID & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldFirstName & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldLastName & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldCellPhone & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldEMail & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldAddress & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldAddress2 & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldCity & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldState & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldZip & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldSex & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldCellEmail & vbNewLine)

        RichTextBox1.AppendText(Selected_Client_Struct.fldAptSMS & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldDoNotCall & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldMailing & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldDoNotPostalMail & vbNewLine)
        RichTextBox1.AppendText(Selected_Client_Struct.fldAptEmail & vbNewLine)
        End Sub)


        Try

            Using conn1 As New SqlConnection(GlobalModule.ConnectionString)

                ' Overwrites every listed column of the row with this client ID. An ID that
                ' matches no row updates nothing and raises no error.
                Dim comm1 As New SqlCommand("UPDATE [tblClients] SET [fldFirstName] = @fldFirstName,[fldLastName] = @fldLastName,[fldAptSMS] = @fldAptSMS,[fldDoNotCall] = @fldDoNotCall,[fldMailing] = @fldMailing,[fldEMail] = @fldEMail,[fldDoNotPostalMail] = @fldDoNotPostalMail,[fldCellPhone] = @fldCellPhone,[fldAddress] = @fldAddress,[fldAddress2] = @fldAddress2,[fldCity] = @fldCity,[fldSex] = @fldSex,[fldState] = @fldState,[fldZip] = @fldZip,[fldAptEmail] = @fldAptEmail,[fldCellEmail] = @fldCellEmail  WHERE  [fldClientID] = @fldClientID;", conn1)

                comm1.Parameters.Add("@fldClientID", SqlDbType.Int).Value = Selected_Client_Struct.fldClientID
                comm1.Parameters.Add("@fldAptSMS", SqlDbType.Bit).Value = Selected_Client_Struct.fldAptSMS
                comm1.Parameters.Add("@fldDoNotCall", SqlDbType.Bit).Value = Selected_Client_Struct.fldDoNotCall
                comm1.Parameters.Add("@fldMailing", SqlDbType.Bit).Value = Selected_Client_Struct.fldMailing
                comm1.Parameters.Add("@fldDoNotPostalMail", SqlDbType.Bit).Value = Selected_Client_Struct.fldDoNotPostalMail
                comm1.Parameters.Add("@fldAptEmail", SqlDbType.Bit).Value = Selected_Client_Struct.fldAptEmail
                comm1.Parameters.Add("@fldFirstName", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldFirstName
                comm1.Parameters.Add("@fldLastName", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldLastName
                comm1.Parameters.Add("@fldCellPhone", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldCellPhone
                comm1.Parameters.Add("@fldEMail", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldEMail
                comm1.Parameters.Add("@fldAddress", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldAddress
                comm1.Parameters.Add("@fldAddress2", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldAddress2

                comm1.Parameters.Add("@fldCity", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldCity
                comm1.Parameters.Add("@fldSex", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldSex
                comm1.Parameters.Add("@fldState", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldState
                comm1.Parameters.Add("@fldZip", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldZip
                ' fldCellEmail receives the cell phone text, because field 3 was copied into both
                ' fields.
                comm1.Parameters.Add("@fldCellEmail", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldCellEmail

                conn1.Open()
                comm1.ExecuteNonQuery()
                conn1.Close()

            End Using

        Catch ex As Exception
            Update_Log("Error 7. Cannot update client details.    " & ex.ToString)
        End Try


        Me.Invoke(Sub() Me.Focus())
    End Sub

    ''' <summary>
    ''' Runs an UPDATE like the one in Update_Clients_Record, but without fldCellEmail. It takes the
    ''' last name from TextBox2 instead of from the struct and discards any exception.
    ''' </summary>
    Private Sub Update_Clients_Recordxxxxxxxxx(ByVal UpdateData As String, ByVal InstructionData As String)

        Try

            Using conn1 As New SqlConnection(GlobalModule.ConnectionString)


                Dim comm1 As New SqlCommand("UPDATE [tblClients] SET [fldFirstName] = @fldFirstName,[fldLastName] = @fldLastName,[fldAptSMS] = @fldAptSMS,[fldDoNotCall] = @fldDoNotCall,[fldMailing] = @fldMailing,[fldEMail] = @fldEMail,[fldDoNotPostalMail] = @fldDoNotPostalMail,[fldCellPhone] = @fldCellPhone,[fldAddress] = @fldAddress,[fldAddress2] = @fldAddress2,[fldCity] = @fldCity,[fldSex] = @fldSex,[fldState] = @fldState,[fldZip] = @fldZip,[fldAptEmail] = @fldAptEmail  WHERE  [fldClientID] = @fldClientID;", conn1)

                comm1.Parameters.Add("@fldClientID", SqlDbType.Int).Value = Selected_Client_Struct.fldClientID
                comm1.Parameters.Add("@fldAptSMS", SqlDbType.Bit).Value = Selected_Client_Struct.fldAptSMS
                comm1.Parameters.Add("@fldDoNotCall", SqlDbType.Bit).Value = Selected_Client_Struct.fldDoNotCall
                comm1.Parameters.Add("@fldMailing", SqlDbType.Bit).Value = Selected_Client_Struct.fldMailing
                comm1.Parameters.Add("@fldDoNotPostalMail", SqlDbType.Bit).Value = Selected_Client_Struct.fldDoNotPostalMail
                comm1.Parameters.Add("@fldAptEmail", SqlDbType.Bit).Value = Selected_Client_Struct.fldAptEmail
                comm1.Parameters.Add("@fldFirstName", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldFirstName
                comm1.Parameters.Add("@fldLastName", SqlDbType.NVarChar).Value = TextBox2.Text
                comm1.Parameters.Add("@fldCellPhone", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldCellPhone
                comm1.Parameters.Add("@fldEMail", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldEMail
                comm1.Parameters.Add("@fldAddress", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldAddress
                comm1.Parameters.Add("@fldAddress2", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldAddress2

                comm1.Parameters.Add("@fldCity", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldCity
                comm1.Parameters.Add("@fldSex", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldSex
                comm1.Parameters.Add("@fldState", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldState
                comm1.Parameters.Add("@fldZip", SqlDbType.NVarChar).Value = Selected_Client_Struct.fldZip


                conn1.Open()
                comm1.ExecuteNonQuery()
                conn1.Close()

            End Using

        Catch ex As Exception


        End Try


    End Sub


    ''' <summary>
    ''' Returns the first address found by GetHostByName, whatever its family, as the decimal text
    ''' of the numeric Address property rather than dotted notation. Reading Address throws for an
    ''' IPv6 entry.
    ''' </summary>
    Private Function GetIPAddress(ByVal strHostName As String, ByVal calling As String) As String
        Dim strIPAddress As String = ""
        strIPAddress = Dns.GetHostByName(strHostName).AddressList(0).Address.ToString
        Return strIPAddress
    End Function

    'RETURNING-ALL-CLIENTS-------------------          First Step Create INSTRUCTION
    Private Sub Client_Send_DataSet()

        'Check that client machine is available and get IP

        Dim Exists As Boolean = False

        ' Sends the compressed client table back on a new connection to the client's send port.
        ' The client is pinged first, and an unreachable client cancels the reply with a line in
        ' ListBox1, without any connection attempt.
        Exists = Ping_Host(Exteral_strHostName)
        If Exists = False Then
            ListBox1.Invoke(Sub() ListBox1.Items.Add("Error 27 - The Client cannot be found. get Client data canceled ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
            Exit Sub
        End If

        Try

            Using client As New TcpClient                                          'The client will be sending data.

            ' Connects to the paired client on the send port; a refused or unreachable connection
            ' throws into the Catch.
            client.Connect(Exteral_IP_Address, Send_portNumberINT)
            Dim stream As NetworkStream = client.GetStream()
            If stream.CanWrite And stream.CanRead Then

                Dim Fore As Integer
                Dim Aft As Integer
                'STEP 1  ----ADD Instruction-----
                Dim Instruction As String = "RETURNING-ALL-CLIENTS-------------------"
                ' A 40-byte ASCII header with no length field. The end of the payload is marked
                ' only by the connection closing.
                m_InstructionBytes = System.Text.Encoding.ASCII.GetBytes(Instruction)

                'STEP 2 Setup combined array
                Dim Len As Integer = m_InstructionBytes.Length + m_DataSetAsByteArrary.Length
                ' Example: a 40-byte header and 1200 compressed bytes give a 1240-byte array; the
                ' header fills slots 0 to 39 and the loop copies payload bytes 0 to 1199 into
                ' slots 40 to 1239. When compression failed, m_DataSetAsByteArrary is Nothing and
                ' reading its Length throws into the Catch.
                Dim mergedArray As Byte() = New Byte(Len - 1) {}
                'Copy instruction to new array 
                m_InstructionBytes.CopyTo(mergedArray, 0)

                Aft = 0
                'STEP 3 Copy Message array to mergedArray
                For Fore = m_InstructionBytes.Length To mergedArray.Count - 1
                    mergedArray(Fore) = m_DataSetAsByteArrary(Aft)
                    Aft = Aft + 1
                Next Fore

                ' Send the instruction and the data to the client.
                stream.Write(mergedArray, 0, mergedArray.Length)
                stream.Flush()

                ' Closing after the flush ends the stream, and that closing is what marks the end
                ' of the payload.
                client.Close()

            Else
                If Not stream.CanRead Then
                    ListBox1.Invoke(Sub() ListBox1.Items.Add("cannot write data from the stream             2324 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
                    client.Close()

                ElseIf Not stream.CanWrite Then

                    ListBox1.Invoke(Sub() ListBox1.Items.Add("cannot read data from the stream            2334 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
                    client.Close()

                End If
            End If
            End Using

        Catch ex As Exception
            ListBox1.Invoke(Sub() ListBox1.Items.Add(" Error             2350 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString & ex.ToString))
            Update_Log("Error 8. Cannot send client Dataset.    " & ex.ToString)
        End Try
        Me.Invoke(Sub() Me.Focus())
    End Sub

#End Region

    ''' <summary>
    ''' Answers a FIND-SERVER probe. It pings the client and then writes the 40-byte SERVER-FOUND
    ''' header over a new connection to the client's send port. A failed ping shows a message box
    ''' and returns False. SendResult becomes True when the Using block completes without an
    ''' exception and stays False when one is caught.
    ''' </summary>
    Private Function Send_Server_Found() As Boolean
        'Check that client machine is available and get IP
        Dim SendResult As Boolean
        Dim Exists As Boolean = False

        Exists = Ping_Host(Exteral_strHostName)
        If Exists = False Then
            MessageBox.Show("Error 29kp - The Client cannot be found. get Client data canceled", "Find PC", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Try
            Using client As New TcpClient                                          'The client will be sending data.
            client.Connect(Exteral_IP_Address, Send_portNumberINT)

            Dim stream As NetworkStream = client.GetStream()
            If stream.CanWrite And stream.CanRead Then

                Dim msg As String = "SERVER-FOUND----------------------------"
                Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(msg)
                stream.Write(data, 0, data.Length)
                stream.Flush()

                client.Close()

            Else
                If Not stream.CanRead Then
                    ListBox1.Invoke(Sub() ListBox1.Items.Add("cannot write data from the stream           2433 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
                    client.Close()

                ElseIf Not stream.CanWrite Then

                    ListBox1.Invoke(Sub() ListBox1.Items.Add("cannot read data from the stream            2443---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString))
                    client.Close()
                End If

            End If
            End Using
            SendResult = True
        Catch ex As Exception

            ListBox1.Invoke(Sub() ListBox1.Items.Add(" Error            2462 ---  " & DateTime.Now.ToLongDateString & "      " & DateTime.Now.ToLongTimeString & ex.ToString))
            Update_Log("Error 9. Send Server Not found.    " & ex.ToString)
        End Try

        Return SendResult


    End Function

    ''' <summary>
    ''' Serialises the DataSet as XML, schema included, into a GZip stream over memory and returns
    ''' the compressed bytes. If any step fails, it logs the error and returns Nothing.
    ''' </summary>
    Public Function CompressData(ByVal ds As DataSet) As Byte()

        Try
            ' Convert the Dataset to a Byte Array
            Dim Serialized As Byte()

            ' Create a MemoryStream
            Dim MemStream As MemoryStream = New MemoryStream()

            ' Grab a Compressed Stream to the MemoryStream
            Dim CompStream As GZipStream = New GZipStream(MemStream, CompressionMode.Compress)

            ' Write the DataSet to the CompressionStream
            ds.WriteXml(CompStream, XmlWriteMode.WriteSchema)

            ' Release the CompressionStream
            CompStream.Close()

            ' Convert the Compressed Stream to a Byte Array for the Function return
            Serialized = MemStream.ToArray()

            ' Release the MemoryStream
            MemStream.Close()

            ' The GZip stream was closed before ToArray was called, which writes its last
            ' compressed block. MemoryStream.ToArray still works after the stream is closed.
            Return Serialized ' Return the serialized DataSet

        Catch ex As Exception
            Update_Log("Error 11. Cannot compress the dataset.    " & ex.ToString)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Reverses CompressData by unzipping the bytes and reading the XML into a new DataSet. Returns
    ''' Nothing after logging when the input is not valid GZip or XML, and also when the input is
    ''' Nothing.
    ''' </summary>
    Public Function DecompressData(ByVal data As Byte()) As DataSet

        Try
            ' Create a MemoryStream from the Bytes
            Dim MemStream As MemoryStream = New MemoryStream(data)

            ' Grab a CompressionStream to the MemoryStream
            Dim CompStream As GZipStream = New GZipStream(MemStream, CompressionMode.Decompress)

            ' Create a new DataSet and read the Compressed Stream
            Dim ds As DataSet = New DataSet()
            ' InferSchema builds the tables and columns from the XML data itself and ignores the
            ' inline schema, so the column types written by CompressData are not restored.
            ds.ReadXml(CompStream, XmlReadMode.InferSchema)

            ' Release the Compressed Stream
            CompStream.Close()

            ' Release the MemoryStream
            MemStream.Close()

            Return ds   ' Return the Decompressed Dataset

        Catch ex As Exception
            Update_Log("Error 12. Cannot decompress the dataset.    " & ex.ToString)
            Return Nothing

        End Try

    End Function

#Region "Get client data"
    ''' <summary>
    ''' Loads every active client (fldInactive = 0) into a copy stored in m_objDataSet, then
    ''' rebuilds ClientDetails_Collection and GeneralClass_Collection from the same rows. If opening
    ''' the connection or filling the set fails, m_objDataSet keeps its previous contents and both
    ''' collections are left empty.
    ''' </summary>
    Friend Sub Get_Client_Data()
        Dim Adapter As New SqlDataAdapter

        Dim DataSet_1 As DataSet = New DataSet
        Dim cn As SqlConnection
        Dim SQL As String = ""
        cn = New SqlConnection(ConectionString)

        Try
            DataSet_1.Clear()

            SQL = "SELECT fldClientID,fldFirstName,fldLastName,fldAptSMS,fldDoNotCall,fldMailing,fldEMail,fldDoNotPostalMail,fldCellPhone,fldPK,fldAddress,fldAddress2,fldCity,fldSex,fldState,fldZip,fldAptEmail FROM  tblClients where fldInactive = 0"

            ' The adapter opens its own connection from the connection string; cn is opened
            ' separately and closed in Finally.
            Adapter = New SqlDataAdapter(SQL, cn.ConnectionString)
            cn.Open()

            Adapter.Fill(DataSet_1, "tblClients")

            m_objDataSet.Clear()

            ' Copy gives m_objDataSet its own tables and rows, independent of DataSet_1.
            m_objDataSet = DataSet_1.Copy()

        Catch ex As Exception
            m_Error_Found = True

            Update_Log("Error 10. Cannot get client data.    " & ex.ToString)
        Finally
            cn.Close()

            GeneralClass_Collection.Clear()
            ClientDetails_Collection.Clear()
            If m_Error_Found = False Then
                ' Null values become empty strings, zero for the ID, False for AptSMS and
                ' AptEmail, and True for DoNotCall, Mailing and DoNotPostalMail. A null fldPK
                ' leaves the class default.
                For Record = 0 To DataSet_1.Tables("tblClients").Rows.Count - 1
                    Dim cCD As New ClientDetailsClass
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldClientID")) Then
                        cCD.fldClientID = CInt(DataSet_1.Tables("tblClients").Rows(Record).Item("fldClientID"))
                    Else
                        cCD.fldClientID = 0
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldCellPhone")) Then
                        cCD.fldCellPhone = DataSet_1.Tables("tblClients").Rows(Record).Item("fldCellPhone")
                    Else
                        cCD.fldCellPhone = ""
                    End If

                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldFirstName")) Then
                        cCD.fldFirstName = DataSet_1.Tables("tblClients").Rows(Record).Item("fldFirstName")
                    Else
                        cCD.fldFirstName = ""
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldLastName")) Then
                        cCD.fldLastName = DataSet_1.Tables("tblClients").Rows(Record).Item("fldLastName")
                    Else
                        cCD.fldLastName = ""
                    End If

                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldAptSMS")) Then
                        cCD.fldAptSMS = CBool(DataSet_1.Tables("tblClients").Rows(Record).Item("fldAptSMS"))
                    Else
                        cCD.fldAptSMS = False
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldDoNotCall")) Then
                        cCD.fldDoNotCall = CBool(DataSet_1.Tables("tblClients").Rows(Record).Item("fldDoNotCall"))
                    Else
                        cCD.fldDoNotCall = True
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldMailing")) Then
                        cCD.fldMailing = CBool(DataSet_1.Tables("tblClients").Rows(Record).Item("fldMailing"))
                    Else
                        cCD.fldMailing = True
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldEMail")) Then
                        cCD.fldEMail = DataSet_1.Tables("tblClients").Rows(Record).Item("fldEMail")
                    Else
                        cCD.fldEMail = ""
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldDoNotPostalMail")) Then
                        cCD.fldDoNotPostalMail = CBool(DataSet_1.Tables("tblClients").Rows(Record).Item("fldDoNotPostalMail"))
                    Else
                        cCD.fldDoNotPostalMail = True
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldAptEmail")) Then
                        cCD.fldAptEmail = CBool(DataSet_1.Tables("tblClients").Rows(Record).Item("fldAptEmail"))
                    Else
                        cCD.fldAptEmail = False
                    End If

                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldPK")) Then
                        cCD.fldPK = CInt(DataSet_1.Tables("tblClients").Rows(Record).Item("fldPK"))
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldAddress")) Then
                        cCD.fldAddress = DataSet_1.Tables("tblClients").Rows(Record).Item("fldAddress")
                    Else
                        cCD.fldAddress = ""
                    End If

                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldAddress2")) Then
                        cCD.fldAddress2 = DataSet_1.Tables("tblClients").Rows(Record).Item("fldAddress2")
                    Else
                        cCD.fldAddress2 = ""
                    End If

                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldCity")) Then
                        cCD.fldCity = DataSet_1.Tables("tblClients").Rows(Record).Item("fldCity")
                    Else
                        cCD.fldCity = ""
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldSex")) Then
                        cCD.fldSex = DataSet_1.Tables("tblClients").Rows(Record).Item("fldSex")
                    Else
                        cCD.fldSex = ""
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldState")) Then
                        cCD.fldState = DataSet_1.Tables("tblClients").Rows(Record).Item("fldState")
                    Else
                        cCD.fldState = ""
                    End If
                    If Not IsDBNull(DataSet_1.Tables("tblClients").Rows(Record).Item("fldZip")) Then
                        cCD.fldZip = DataSet_1.Tables("tblClients").Rows(Record).Item("fldZip")
                    Else
                        cCD.fldZip = ""
                    End If

                    Dim G_Class As New GeneralClass
                    G_Class.String1 = cCD.fldFirstName
                    G_Class.String2 = cCD.fldLastName
                    G_Class.String3 = cCD.fldCellPhone
                    G_Class.String4 = cCD.fldClientID.ToString
                    GeneralClass_Collection.Add(G_Class)
                    ClientDetails_Collection.Add(cCD)

                Next
            End If
        End Try

        Me.Invoke(Sub() Me.Focus())
        ' Reset so that the next call starts without a stale error flag.
        m_Error_Found = False
    End Sub

    ''' <summary>
    ''' Loads all clients, inactive ones included, into m_objDataSet without copying the set and
    ''' without rebuilding the collections. Any error is swallowed.
    ''' </summary>
    Friend Sub Get_Client_Dataxxxxxxxxxxxxxxxx()
        Dim Adapter As New SqlDataAdapter

        Dim DataSet_1 As DataSet = New DataSet
        Dim cn As SqlConnection
        Dim SQL As String = ""
        cn = New SqlConnection(ConectionString)


        Try
            DataSet_1.Clear()
            SQL = "SELECT fldClientID,fldFirstName,fldLastName,fldAptSMS,fldDoNotCall,fldMailing,fldEMail,fldDoNotPostalMail,fldCellPhone,fldPK,fldAddress,fldAddress2,fldCity,fldSex,fldState,fldZip,fldAptEmail FROM  tblClients"

            Adapter = New SqlDataAdapter(SQL, cn.ConnectionString)
            cn.Open()

            Adapter.Fill(DataSet_1, "tblClients")

            m_objDataSet.Clear()

            m_objDataSet = DataSet_1

        Catch ex As Exception

        Finally
            cn.Close()
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Only minimizes the window; the listener keeps running on its own thread.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Me.WindowState = FormWindowState.Minimized
        Application.DoEvents()
    End Sub

#Region "end App"
    ''' <summary>
    ''' Saves every endpoint and port and marks setup as done, so the next launch starts hosting
    ''' automatically, then exits. End stops the process even while a listener thread is waiting for
    ''' a connection.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Update_Log("Program Shutdown.")

        My.Settings.Local_IP_Address = Local_IP_Address
        My.Settings.Local_strHostName = Local_strHostName
        My.Settings.Receive_portNumberINT = Receive_portNumberINT
        My.Settings.Receive_portNumberSTR = Receive_portNumberSTR
        My.Settings.Send_portNumberINT = Send_portNumberINT
        My.Settings.Send_portNumberSTR = Send_portNumberSTR
        My.Settings.Exteral_IP_Address = Exteral_IP_Address
        My.Settings.Exteral_strHostName = Exteral_strHostName
        My.Settings.IsFirstStart = "False"
        My.Settings.Save()


        isListening = False
        Application.DoEvents()
        Application.Exit()
        End
    End Sub

#End Region

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ListBox1.Items.Clear()
    End Sub

#Region " Combo Selection Changed"
    ''' <summary>
    ''' Saves the user's choice of local address at once; the listener uses it the next time
    ''' Hosting_Port binds.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If m_BLOCK_ON_START = True Then
            Exit Sub
        End If
        Local_IP_Address = ComboBox1.SelectedItem
        My.Settings.Local_IP_Address = Local_IP_Address
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Saves the chosen client name and its resolved IPv4 address. GetIpV4 throws for a name
    ''' without an IPv4 address, and this handler does not catch that exception.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If m_BLOCK_ON_START = True Then
            Exit Sub
        End If
        Exteral_strHostName = ComboBox2.SelectedItem
        TextBox2.Text = Exteral_strHostName
        Exteral_IP_Address = GetIpV4(Exteral_strHostName)
        My.Settings.Exteral_strHostName = Exteral_strHostName
        My.Settings.Exteral_IP_Address = Exteral_IP_Address
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Sends one ICMP echo with the Ping defaults and returns True only on Success. Any exception,
    ''' such as one for an unresolvable name, yields False.
    ''' </summary>
    Private Function Ping_Host(ByVal Host As String) As Boolean
        ' Create a Ping object.
        Dim Sender As New Ping()

        Try
            ' Send the address.
            Dim reply As PingReply = Sender.Send(Host)
            If reply.Status = IPStatus.Success Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub

    Private Sub Form1_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus
        ' Requests focus back whenever the form loses it.
        Me.Focus()
    End Sub

#Region "Min Max Close"
    ''' <summary>
    ''' Restores the window from the tray icon.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.WindowState = Windows.Forms.FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Ends the process right after logging, without saving settings the way Button2 does.
    ''' </summary>
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Update_Log("Program Shutdown.")
        End
    End Sub

    Private Sub MinimizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinimizeToolStripMenuItem.Click
        Me.WindowState = Windows.Forms.FormWindowState.Minimized
    End Sub

    Private Sub MaximizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaximizeToolStripMenuItem.Click
        ' Returns the window to its normal size rather than maximizing it.
        Me.WindowState = Windows.Forms.FormWindowState.Normal
    End Sub

#End Region

End Class
