' Lets the user pick a serial port, open it and check that a device answers, then tells the rest
' of the program through the Connection and ConnectionFail events. Port choices come from Windows
' Plug and Play device names matched against the known port names, and each list entry keeps just
' the port number, which is also what the settings store. A connect opens SerialPort1 at 19200
' baud with 8 data bits, hands it to the ClsHwCom object and asks for the firmware version; only a
' reply counts as connected. Demo mode skips the port, and a timer keeps polling the chosen port
' while the autoconnect box is ticked.
Imports System.IO.Ports
Imports System.Management
Imports System.Threading

Public Class CrlComm
    ''' <summary>
    ''' Raised after a real connect whose version query answers, and after a demo-mode connect
    ''' whether or not its query answers.
    ''' </summary>
    Public Event Connection As EventHandler 'Declare event.
    ''' <summary>
    ''' Raised both when a connect attempt fails and when the user disconnects, so it marks any move
    ''' to the not-connected state.
    ''' </summary>
    Public Event ConnectionFail As EventHandler 'Declare event.


    ''' <summary>
    ''' Set at Load to SerialPort1 so outside code can reach the port; it is Nothing before Load
    ''' runs.
    ''' </summary>
    Public Cport As SerialPort
    ''' <summary>
    ''' Public alias of cCom, assigned at Load; every open, version query and message window here
    ''' goes through it.
    ''' </summary>
    Public WithEvents vCom As ClsHwCom
    Private WithEvents cCom As New ClsHwCom

    ''' <summary>
    ''' True while the demo box is ticked; the connect paths then never open the serial port.
    ''' </summary>
    Private _Demo As Boolean
    Private _BoardConnect As Boolean
    ''' <summary>
    ''' Autoconnect choice as loaded from settings, kept apart from the checkbox because every
    ''' connect attempt unticks the box.
    ''' </summary>
    Private _StateReqConn As Boolean

    ''' <summary>
    ''' Initialize
    ''' </summary> 
    Private Sub CrlComm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Cport = SerialPort1
        vCom = cCom
        _Demo = False

        Dim ConnectionFound As Boolean

        ' Port names come from the system list plus any entries named COM* in the current
        ' directory; duplicates are not removed.
        Dim ports As String() = SerialPort.GetPortNames.Concat(IO.Directory.GetFileSystemEntries(".", "COM*").Select(AddressOf IO.Path.GetFileName)).ToArray

        Dim searcher As New ManagementObjectSearcher("Select * from Win32_PnPEntity")
        Dim collection As ManagementObjectCollection = searcher.Get
        Dim smo As ManagementObject
        Dim com As String
        Dim i As Integer
        Dim j, k As Int16
        Dim SerPortNumber As Int16

        i = 0
        cboCOM.Items.Clear()
        ConnectionFound = False
        ' Each Plug and Play device whose Name holds a port name followed by ')' becomes a list
        ' entry; the ')' stops COM1 from matching a name ending in COM11).
        For Each smo In collection
            ' A device with no Name, or one whose text does not parse, throws inside this Try and
            ' is skipped by the empty Catch.
            Try
                com = smo("Name")
                For i = 0 To ports.Length - 1
                    j = com.IndexOf(ports(i) & ")")
                    If j >= 0 Then
                        ' Worked example: in 'USB Serial (COM12)' IndexOf finds 'COM12)' at 12;
                        ' adding 3 skips 'COM', the next ')' is at 17, so Substring(15, 2) gives
                        ' 12, the number the entry stores.
                        j = j + 3
                        k = com.IndexOf(")", j - 3)
                        SerPortNumber = CInt(com.Substring(j, k - j))
                        cboCOM.Items.Add(New ComboItem(smo("Name"), SerPortNumber))
                        i = i + 1 : ConnectionFound = True
                    End If
                Next
            Catch ex As Exception

            End Try
        Next
        collection.Dispose()
        searcher.Dispose()

        ' Not connected yet, so the connect button stretches over the hidden disconnect button's
        ' area; the connected paths shrink it back to make room.
        Button_Connect.Height = Button_UnConnect.Bottom - Button_Connect.Top
        Button_UnConnect.Visible = False

    End Sub

    ''' <summary>
    ''' Open/Close Com
    ''' </summary> 
    Public Sub CommOpCl(ByVal op_cl As Boolean)
        ' Runs the same handlers as the buttons, so True performs the full manual connect,
        ' progress bar and delays included.
        If op_cl Then
            Call Button_Connect_Click(Me, New System.EventArgs)
        Else
            Call Button_UnConnect_Click(Me, New System.EventArgs)
        End If
    End Sub

    ''' <summary> 
    ''' read app setting
    ''' </summary>  
    Public Sub AppSetting(ByVal AppSet As ClsStoreApp_Com)
        Try
            ' The saved port number picks its port wherever it now sits in the list; a port no
            ' longer listed leaves none selected.
            Chk_Autoconnect.Checked = AppSet.AutoDiscovery
            _StateReqConn = AppSet.AutoDiscovery
            Me.cboCOM.SelectedItem = Me.cboCOM.Items.Cast(Of ComboItem).FirstOrDefault(Function(c) c.Code = AppSet.ComComNum)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary> 
    ''' write app setting
    ''' </summary>  
    Public Sub AppSettingUpdate(ByVal AppSet As ClsStoreApp_Com)
        ' This saves the port number (7 for COM7), not the list position.
        AppSet.ComComNum = If(Me.cboCOM.SelectedItem Is Nothing, -1, Me.cboCOM.SelectedItem.code)
        AppSet.AutoDiscovery = Chk_Autoconnect.Checked
    End Sub

    ''' <summary>
    ''' the callback is the same of Button_Connect_Click
    ''' </summary> 
    Public Sub AutoStart()
        ' Same steps as the connect button but without the progress bar or delays, and the version
        ' query gets False where the button passes True.
        Dim e As EventArgs = New System.EventArgs
        Dim CmdCompleteSequence As Boolean

        ' The main form's complete-sequence box is saved here, cleared while each event's handlers
        ' run, and restored afterwards, so those handlers see it unchecked.
        CmdCompleteSequence = FrmMain.Ckb_CmdCompleteSequence.Checked

        If Not _Demo Then
            Try

                ' Stops the timer from polling the port while this connect is using it.
                Chk_Autoconnect.Checked = False

                If SerialPort1.IsOpen Then SerialPort1.Close()
                ' With nothing selected, .code on Nothing throws and the outer Catch reports No
                ' connect and raises ConnectionFail.
                SerialPort1.PortName = "COM" & cboCOM.SelectedItem.code 'remove COM char.
                SerialPort1.BaudRate = 19200
                SerialPort1.DataBits = 8

                Try
                    SerialPort1.Open()
                    Button_Connect.Text = SerialPort1.PortName & " open"
                    FrmMain.CtrlStatusBar1.SetProgress(Button_Connect.Text, 4, False, True, True)


                    Call vCom.OpenCom(SerialPort1, False)

                    ' Only a version reply counts as connected; an open port with a silent device
                    ' falls through to the failure steps below.
                    If vCom.Cmd_QueryVers(False) Then
                        Me.Label_fw.Text = "Rev : FW = " & vCom.VersFw
                        FrmMain.CtrlStatusBar1.SetProgress("Found : " & Me.Label_fw.Text, 6, False, True, True)

                        FrmMain.Ckb_CmdCompleteSequence.Checked = False
                        RaiseEvent Connection(Me, e)
                        FrmMain.Ckb_CmdCompleteSequence.Checked = CmdCompleteSequence


                        Button_Connect.Height = Button_UnConnect.Top - Button_Connect.Top - 2
                        Button_UnConnect.Visible = True
                        ' Leaves before the failure steps that follow the inner Try.
                        Exit Sub
                    Else
                        Me.Label_fw.Text = " ??-??-??"
                    End If
                Catch ex As Exception
                End Try
                ' Reached when the open or the version query fails, because the inner Catch
                ' swallows the error.
                Button_Connect.Text = "No connect"
                FrmMain.CtrlStatusBar1.SetProgress(Button_Connect.Text, 100, True, True, True)

                FrmMain.Ckb_CmdCompleteSequence.Checked = False
                RaiseEvent ConnectionFail(Me, e)
                FrmMain.Ckb_CmdCompleteSequence.Checked = CmdCompleteSequence


                Button_Connect.Height = Button_UnConnect.Bottom - Button_Connect.Top
                Button_UnConnect.Visible = False

            Catch ex As Exception
                Button_Connect.Text = "No connect"
                FrmMain.CtrlStatusBar1.SetProgress(Button_Connect.Text, 100, True, True, True)

                FrmMain.Ckb_CmdCompleteSequence.Checked = False
                RaiseEvent ConnectionFail(Me, e)
                FrmMain.Ckb_CmdCompleteSequence.Checked = CmdCompleteSequence

                Button_Connect.Height = Button_UnConnect.Bottom - Button_Connect.Top
                Button_UnConnect.Visible = False
            End Try
        Else
            ' Demo: the port is never opened, and Connection is raised whether or not the query
            ' answers.
            Call vCom.OpenCom(SerialPort1, True)
            Button_Connect.Text = "Start Off Line Mode"
            FrmMain.CtrlStatusBar1.SetProgress(Button_Connect.Text, 100, False, True, True)

            If vCom.Cmd_QueryVers(False) Then
                Label_fw.Text = "Stop Off Line Mode"
            End If
            FrmMain.Ckb_CmdCompleteSequence.Checked = False
            RaiseEvent Connection(Me, e)
            FrmMain.Ckb_CmdCompleteSequence.Checked = CmdCompleteSequence


            Button_Connect.Height = Button_UnConnect.Top - Button_Connect.Top - 2
            Button_UnConnect.Visible = True
        End If

    End Sub

    Private Sub Button_Connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Connect.Click

        If Not _Demo Then
            Try

                Chk_Autoconnect.Checked = False
                FrmMain.CtrlStatusBar1.SetProgress("Connecting", 2, False, True, True)
                ' The full bar plus a Refresh and a short sleep let the status paint before the
                ' open blocks the UI thread.
                Bar_ProcessMsg.Value = 100
                Bar_ProcessMsg.Visible = True
                Bar_ProcessMsg.Height = 20
                FrmMain.Refresh()
                Thread.Sleep(200)

                If SerialPort1.IsOpen Then SerialPort1.Close()
                SerialPort1.PortName = "COM" & cboCOM.SelectedItem.code 'remove COM char.
                SerialPort1.BaudRate = 19200
                SerialPort1.DataBits = 8

                Try
                    SerialPort1.Open()
                    Button_Connect.Text = SerialPort1.PortName & " open"
                    FrmMain.CtrlStatusBar1.SetProgress(Button_Connect.Text, 4, False, True, True)

                    Call vCom.OpenCom(SerialPort1, False)

                    If vCom.Cmd_QueryVers(True) Then
                        Label_fw.Text = "Rev : FW = " & vCom.VersFw
                        FrmMain.CtrlStatusBar1.SetProgress("Found : " & Me.Label_fw.Text, 6, False, True, True)

                        Button_Connect.Height = Button_UnConnect.Top - Button_Connect.Top - 2
                        Button_UnConnect.Visible = True
                        Bar_ProcessMsg.Visible = False
                        FrmMain.Refresh()
                        Thread.Sleep(200)

                        ' Raised with the caller's sender, where AutoStart passes Me.
                        RaiseEvent Connection(sender, e)
                        Exit Sub
                    Else
                        Me.Label_fw.Text = " ??-??-??"
                    End If
                Catch ex As Exception
                End Try
                Button_Connect.Text = "No connect"
                FrmMain.CtrlStatusBar1.SetProgress(Button_Connect.Text, 100, True, True, True)
                RaiseEvent ConnectionFail(sender, e)
                Button_Connect.Height = Button_UnConnect.Bottom - Button_Connect.Top
                Button_UnConnect.Visible = False

            Catch ex As Exception
                Button_Connect.Text = "No connect"
                FrmMain.CtrlStatusBar1.SetProgress(Button_Connect.Text, 100, True, True, True)
                RaiseEvent ConnectionFail(sender, e)
                Button_Connect.Height = Button_UnConnect.Bottom - Button_Connect.Top
                Button_UnConnect.Visible = False
            End Try
        Else

            Call vCom.OpenCom(SerialPort1, True)
            Button_Connect.Text = "Start Off Line Mode"
            FrmMain.CtrlStatusBar1.SetProgress(Button_Connect.Text, 100, False, True, True)

            If vCom.Cmd_QueryVers(True) Then
                Label_fw.Text = "Stop Off Line Mode"
            End If
            RaiseEvent Connection(sender, e)
            Button_Connect.Height = Button_UnConnect.Top - Button_Connect.Top - 2
            Button_UnConnect.Visible = True
        End If
        ' Reached on failure and in demo mode; a successful real connect has already hidden the
        ' bar and left.
        Bar_ProcessMsg.Visible = False
        FrmMain.Refresh()
        Thread.Sleep(200)


    End Sub

    Private Sub Button_UnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_UnConnect.Click
        Try

            If SerialPort1.IsOpen Then SerialPort1.Close()
            Button_Connect.Text = "No connect"
            Label_fw.Text = "-------"

            ' This handler is also the disconnect path for CommOpCl(False) and for leaving demo
            ' mode.
            RaiseEvent ConnectionFail(sender, e)
            Button_Connect.Height = Button_UnConnect.Bottom - Button_Connect.Top
            Button_UnConnect.Visible = False
            FrmMain.CtrlStatusBar1.SetProgress("No operations in progress", 0, False, True, True)
            ' Restores the loaded autoconnect choice, so the timer resumes polling only if the
            ' settings asked for it.
            Chk_Autoconnect.Checked = _StateReqConn

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cbk_Demo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbk_Demo.CheckedChanged
        If Cbk_Demo.CheckState = Windows.Forms.CheckState.Checked Then
            _Demo = True
            ' Clearing the port choice keeps demo and a real port apart; index -1 does not trip
            ' the handler that unticks demo.
            cboCOM.SelectedIndex = -1

        Else
            ' Leaving demo disconnects first; this also runs when picking a port unticks the demo
            ' box.
            If _Demo Then Call Button_UnConnect_Click(sender, e)
            _Demo = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_MsgWin.Click
        ' Opens the message window through the hardware object.
        Call vCom.OpenMsgForm(FrmComMsg)
    End Sub

    Private Sub cboCOM_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCOM.DropDown

        ' Rebuilds the list each time it opens, with the same matching as Load; clearing the items
        ' also drops the current selection, so a port must be picked again.
        Dim ports As String() = SerialPort.GetPortNames.Concat(IO.Directory.GetFileSystemEntries(".", "COM*").Select(AddressOf IO.Path.GetFileName)).ToArray

        Dim searcher As New ManagementObjectSearcher("Select * from Win32_PnPEntity")
        Dim collection As ManagementObjectCollection = searcher.Get
        Dim smo As ManagementObject
        Dim com As String
        Dim i As Integer
        Dim j, k As Int16
        Dim SerPortNumber As Int16

        i = 0
        cboCOM.Items.Clear()
        Dim ConnectionFound As Boolean = False

        For Each smo In collection

            Try
                com = smo("Name")
                For i = 0 To ports.Length - 1
                    j = com.IndexOf(ports(i) & ")")
                    If j >= 0 Then
                        j = j + 3
                        k = com.IndexOf(")", j - 3)
                        SerPortNumber = CInt(com.Substring(j, k - j))
                        cboCOM.Items.Add(New ComboItem(smo("Name"), SerPortNumber))
                        i = i + 1 : ConnectionFound = True

                    End If
                Next
            Catch ex As Exception

            End Try
        Next
        collection.Dispose()
        searcher.Dispose()


    End Sub

    Private Sub cboCOM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCOM.SelectedIndexChanged
        If cboCOM.SelectedIndex <> -1 Then
            Cbk_Demo.CheckState = CheckState.Unchecked
        End If
    End Sub

    ''' <summary>
    ''' While autoconnect is ticked and a real port is chosen, each tick opens the port if needed
    ''' and asks for the version; errors are swallowed so the next tick retries. It only updates the
    ''' label and raises neither event.
    ''' </summary>
    Private Sub TimerConnection_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerConnection.Tick
        If Chk_Autoconnect.Checked Then
            If Not cboCOM.SelectedItem Is Nothing Then
                If cboCOM.SelectedItem.code <> -1 Then
                    Try
                        ' The port is opened once and left open across later ticks.
                        If Not SerialPort1.IsOpen Then
                            SerialPort1.PortName = "COM" & cboCOM.SelectedItem.code 'remove COM char.
                            SerialPort1.BaudRate = 19200
                            SerialPort1.DataBits = 8
                            SerialPort1.Open()
                            Call vCom.OpenCom(SerialPort1, False)
                        End If

                        If vCom.Cmd_QueryVers(False) Then
                            Me.Label_fw.Text = "Rev : FW = " & vCom.VersFw
                        Else
                            Me.Label_fw.Text = "No Valve ..... "
                        End If

                    Catch ex As Exception

                    End Try
                End If
            End If
        End If


    End Sub

    Private Sub Chk_Autoconnect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_Autoconnect.CheckedChanged
    End Sub
End Class
