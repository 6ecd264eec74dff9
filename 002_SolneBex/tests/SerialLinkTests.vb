Imports System.IO
Imports System.Threading
Imports Xunit
Imports SolneBex

' Connect, disconnect, autoconnect and the message window against the board stand-in, through
' CrlComm and ClsHwCom on the real serial path.
Public Class SerialLinkTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test in this class starts from the
    ''' disconnected state.
    ''' </summary>
    Public Sub New()
        SerialLinkTests.Disconnected()
    End Sub

    ''' <summary>Starts the board stand-in and leaves SolneBex disconnected, at developer level.</summary>
    Public Shared Sub Disconnected()
        BoardStandIn.Start()
        Ui(Sub()
               Main.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
               ' Demo mode is cleared so that Connect goes to the serial port instead of the
               ' offline tables.
               Main.CrlComm.Cbk_Demo.Checked = False
               Main.CrlComm.Chk_Autoconnect.Checked = False
               ' UnConnect is only clicked while it is visible, that is, while a link is up. The
               ' port is closed anyway in case a connection is left half open.
               If Main.CrlComm.Button_UnConnect.Visible Then Main.CrlComm.Button_UnConnect.PerformClick()
               Main.CrlComm.SerialPort1.Close()
           End Sub)
    End Sub

    ''' <summary>Opens the port list (which lists the ports again) and picks the one named.</summary>
    Public Shared Sub SelectPort(ByVal port As String)
        Ui(Sub()
               Dim c = Main.CrlComm.cboCOM
               c.DroppedDown = True
               c.DroppedDown = False
               ' Items are matched on "(COMn)" inside their display name, such as "Serial port
               ' (COM7)". First throws if no listed port matches, which fails the test.
               c.SelectedItem = c.Items.Cast(Of ComboItem).First(Function(i) i.Name.Contains("(" & port & ")"))
           End Sub)
    End Sub

    Public Shared Sub Connect(Optional ByVal completeSequence As Boolean = False)
        SelectPort("COM7")
        Ui(Sub()
               Main.Ckb_CmdCompleteSequence.Checked = completeSequence
               Main.CrlComm.Button_Connect.PerformClick()
           End Sub)
    End Sub

    ''' <summary>
    ''' Polls the condition every 50 ms and gives up with False once more than ms milliseconds have
    ''' passed. The condition is checked before each timeout test, so it is tried at least once.
    ''' </summary>
    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do Until Ui(cond)
            If sw.ElapsedMilliseconds > ms Then Return False
            Thread.Sleep(50)
        Loop
        Return True
    End Function

    <Fact>
    Public Sub ConnectShowsFirmwareEnablesCommandsAndLoadsTables()
        Connect(completeSequence:=True)
        Assert.Equal("Rev : FW = 2.1.0", Ui(Function() Main.CrlComm.Label_fw.Text))
        Assert.True(Ui(Function() Main.Btn_Cmd_LdParm.Enabled AndAlso Main.Button_Cmd_DrvEn.Enabled))
        ' The name column of the parameter grid is read out, which shows that the complete
        ' sequence loaded the parameter table.
        Assert.Contains("Valve_S/N", Ui(Function() Main.CrlParam_All.DGW_Param.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(CInt(CrlParam.dgw_fields_types.IDX_NAME)).Value)).ToList()))
        Assert.Contains("DigitOut", Ui(Function() String.Join(",", Descendants(Main.CrlMonitor).OfType(Of CrlMonitorElm)().First().Cbx_Mon.Items.Cast(Of Object))))
    End Sub

    <Fact>
    Public Sub ConnectOnTheShippedSettingsLeavesTheMonitorUnread()
        ' Cyclic monitor requests would reach the bootloader of a firmware update started next.
        File.Copy(ShippedSettings, Path.Combine(WorkDir, "data", "App.xmt"), True)
        ' As before any TCP client, which sets the monitor to poll for the rest of the run.
        Dim served = Ui(Function() Main.CrlMonitor.SetForAutomatedTest)
        ' The Finally block restores SetForAutomatedTest to the value read before, so a later
        ' test's polling is not changed by this one.
        Try
            Ui(Sub()
                   Main.CrlMonitor.SetForAutomatedTest = False
                   Main.CrlMonitor.Tmr_Monitor.Stop()
                   Main.FileMan.LoadConfig()
               End Sub)
            ' The log length is taken before connecting so that only lines written from here on
            ' are searched for monitor requests.
            Dim mark = BoardStandIn.Log.Length
            Connect(completeSequence:=True)
            ' A second lets any cyclic monitor timer fire before the log is checked.
            Thread.Sleep(1000)
            Assert.False(Ui(Function() Main.CrlMonitor.Ckb_Cyclic.Checked))
            Assert.DoesNotContain("RX ReqMon", BoardStandIn.Log.Substring(mark))
        Finally
            Ui(Sub() Main.CrlMonitor.SetForAutomatedTest = served)
        End Try
    End Sub

    <Fact>
    Public Sub DisconnectAndPortWithoutBoardGiveNoConnect()
        Connect()
        Ui(Sub() Main.CrlComm.Button_UnConnect.PerformClick())
        Assert.Equal("No connect", Ui(Function() Main.CrlComm.Button_Connect.Text))
        Assert.False(Ui(Function() Main.Btn_Cmd_LdParm.Enabled))
        ' A serial line whose other end nobody answers.
        Using socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & Path.Combine(WorkDir, "COM8") & " pty,raw,echo=0") With {.UseShellExecute = False})
            ' Waits up to 5 s for socat to create the link before the port list is read.
            Assert.True(SpinWait.SpinUntil(Function() File.Exists(Path.Combine(WorkDir, "COM8")), 5000))
            SelectPort("COM8")
            Ui(Sub() Main.CrlComm.Button_Connect.PerformClick())
            Assert.Equal("No connect", Ui(Function() Main.CrlComm.Button_Connect.Text))
            Assert.False(Ui(Function() Main.Btn_Cmd_LdParm.Enabled))
            ' The port is closed before socat is killed so that the pty is not held open.
            Ui(Sub() Main.CrlComm.SerialPort1.Close())
            socat.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub AutoconnectQueriesTheBoardByItself()
        SelectPort("COM7")
        Ui(Sub()
               ' The label is cleared first, so the wait below only succeeds once autoconnect has
               ' read the firmware again.
               Main.CrlComm.Label_fw.Text = "-------"
               Main.CrlComm.Chk_Autoconnect.Checked = True
           End Sub)
        Try
            Assert.True(WaitFor(Function() Main.CrlComm.Label_fw.Text = "Rev : FW = 2.1.0", 5000))
        Finally
            ' Autoconnect is switched off and the port closed even on failure, or later tests
            ' would find the link taken by autoconnect.
            Ui(Sub()
                   Main.CrlComm.Chk_Autoconnect.Checked = False
                   Main.CrlComm.SerialPort1.Close()
               End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub MessageWindowListsFramesInHex()
        ' The message window is opened before connecting so that the connect frames are listed in
        ' it.
        Ui(Sub() Main.CrlComm.Btn_MsgWin.PerformClick())
        Connect()
        Dim lines = Ui(Function() DefaultForm(Of FrmComMsg)().Lst_Msg.Items.Cast(Of String).ToList())
        ' Frames are shown as space-separated hex bytes after a "TX " or "RX " marker.
        Assert.Contains(lines, Function(l) l.Contains("TX ") AndAlso l.Contains("24 40 05 00 02"))
        Assert.Contains(lines, Function(l) l.Contains("RX ") AndAlso l.Contains("24 40"))
        Ui(Sub() DefaultForm(Of FrmComMsg)().Close())
    End Sub

    <Fact>
    Public Sub NackOfTheBoardReachesTheErrorText()
        Connect()
        ' The board refuses an EE write while the driver is enabled.
        Ui(Sub()
               ' The order matters: the driver is enabled first, so the store is refused, then the
               ' driver is disabled again to leave the board usable.
               Main.CrlComm.vCom.Cmd_DrvEnable(True)
               Main.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_USER)
               Main.CrlComm.vCom.Cmd_DrvEnable(False)
           End Sub)
        Assert.Contains("write error", Ui(Function() Main.Txt_CmdReportErr.Text))
        Assert.Contains("NACK", BoardStandIn.Log)
    End Sub
End Class
