Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Xunit
Imports SolneBex

' SolneBex's TCP service (clsTCPservice, started by FrmMain 3 s after its window) answering a
' client on this machine's address, port 11100, acting on the board stand-in.
Public Class TcpServiceTests
    Implements IDisposable

    ''' <summary>
    ''' One TCP client per test instance. Dispose closes it after each test.
    ''' </summary>
    Private ReadOnly Client As New TcpClient

    ''' <summary>
    ''' The order is needed: connect the board with tables, save the settings the service loads at
    ''' its first client, and only then open the TCP link.
    ''' </summary>
    Public Sub New()
        SerialLinkTests.Disconnected()
        SerialLinkTests.Connect(completeSequence:=True)
        ' "Save SOLVETRO setting": the parameter and monitor lists the service loads at its first client.
        Assert.Equal({"SOLVETRO Config Store"}, Answer(Sub() Main.SaveCfgToolStripButton.PerformClick()))
        ' The first address of this machine's host name is used, the same address the service is
        ' reached on.
        Dim address = Dns.Resolve(Dns.GetHostName()).AddressList(0)
        Dim sw = Stopwatch.StartNew()
        Do
            Try
                ' Retries every 200 ms because the service starts only after the window is up.
                Client.Connect(address, 11100)
                Exit Do
            Catch ex As SocketException When sw.ElapsedMilliseconds < 10000
                Thread.Sleep(200)
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Client.Close()
    End Sub

    ''' <summary>
    ''' Sends the command as ASCII and returns what one read gets within 30 s, up to 100001 bytes,
    ''' with trailing CR and LF removed.
    ''' </summary>
    Private Function Send(ByVal cmd As String) As String
        Dim s = Client.GetStream()
        Dim b = Encoding.ASCII.GetBytes(cmd)
        s.Write(b, 0, b.Length)
        Dim buf(100000) As Byte
        s.ReadTimeout = 30000
        Dim n = s.Read(buf, 0, buf.Length)
        Return Encoding.ASCII.GetString(buf, 0, n).TrimEnd(ControlChars.Cr, ControlChars.Lf)
    End Function

    <Fact>
    Public Sub ConnectAnswersAndListsTheClient()
        Dim ip = Dns.Resolve(Dns.GetHostName()).AddressList(0).ToString
        ' The reply echoes the service version, the client's IP and the port, each quoted and
        ' ended by ";".
        Assert.Equal("CONNECTED_TO_OBE_CONFIG = ""V 1.0.0"";""" & ip & """;""11100"";", Send("CONNECT_TO_OBE_CONFIG : " & ip & " 11100"))
        Assert.True(Ui(Function() Main.frmServer.Visible AndAlso Main.frmServer.LbxClient.Items.Count > 0))
        Assert.Equal("Rev : FW = 2.1.0", Ui(Function() Main.CrlComm.Label_fw.Text))
    End Sub

    <Fact>
    Public Sub ValveConnectionAndRevisions()
        Assert.Equal("OK; VALVE_DISCONNECT;", Send("VALVE_DISCONNECT"))
        Assert.Equal("OK; VALVE_CONNECT;", Send("VALVE_CONNECT"))
        Assert.Equal("GET_FW_REV = ""2.1.0""", Send("GET_FW_REV"))
        ' Only the start of the reply is checked, since the hardware text is not fixed. The
        ' mixed-case keyword is also accepted.
        Assert.StartsWith("GET_HW_REV = """, Send("Get_Hw_Rev"))
        Assert.Equal("GET_BOOT_REV = ""1.0""", Send("GET_BOOT_REV"))
        Assert.Equal("GET_SWCONF_REV = ""1.3.0""", Send("GET_SWCONF_REV"))
        Assert.Equal("GET_PROTOCOL_REV = ""1.0""", Send("GET_PROTOCOL_REV"))
    End Sub

    <Fact>
    Public Sub MonitorsInputsAndOutputs()
        Assert.Equal("OK; Cmd Enable = True", Send("CMD : Enable = 1"))
        Assert.Equal("OK; Cmd Reference.Cmd0 = 50; -1", Send("CMD : Reference.Cmd0 = 50; -1"))
        ' With reference 50 set, the monitor reads 12000 raw.
        Assert.Equal("OK; CRef0Mean = 12000; RAW", Send("READ_MONITOR : CRef0Mean ; RAW"))
        Assert.Equal("OK; Input Enable = 1", Send("Read_Input : Enable"))
        Assert.Equal("OK; Output DO_1_CMD = 1", Send("Write_Output : DO_1_CMD = 1"))
        ' The board log records the output write with its mode.
        Assert.Contains("Outputs = 2 unlimited", BoardStandIn.Log)
        Assert.Equal("OK; Output DO_1_CMD = 1", Send("READ_OUTPUT : DO_1_CMD"))
        Assert.Equal("OK; Output FaultCMD = 0", Send("READ_OUTPUT : FaultCMD"))
        ' Clearing the output and reading it again shows the read follows the board, not a cached
        ' value.
        Send("Write_Output : DO_1_CMD = 0")
        Assert.Equal("OK; Output DO_1_CMD = 0", Send("READ_OUTPUT : DO_1_CMD"))
        Assert.Equal("OK; Cmd Enable = False", Send("CMD : Enable = 0"))
        ' The regex allows any run of spaces in the log line.
        Assert.Matches("driver +disabled", BoardStandIn.Log)
    End Sub

    <Fact>
    Public Sub ParametersAreReadAndWritten()
        ' The reply keeps a trailing "; " when no RAW suffix is asked for.
        Assert.Equal("OK; HW_type = 1.0; ", Send("Read_Parameter : HW_type "))
        Assert.Equal("OK; Valve_S/N = ""VS-000123""; ", Send("Read_Parameter : Valve_S/N"))
        ' The "; RAW" suffix asks for the raw value, and the reply ends with RAW.
        Assert.Equal("OK; CRef0Pmin = 450; RAW", Send("Read_Parameter : CRef0Pmin; RAW"))
        Assert.StartsWith("OK;", Send("WRITE_PARAMETER : CRef0Pmin= 500; RAW"))
        Assert.Equal("OK; CRef0Pmin = 500; RAW", Send("Read_Parameter : CRef0Pmin; RAW"))
        Assert.Contains("CRef0Pmin = 500", BoardStandIn.Log)
        ' With no current cell in the grid the written parameter still reaches the board.
        Ui(Sub() Main.CrlParam_All.DGW_Param.CurrentCell = Nothing)
        Assert.StartsWith("OK;", Send("WRITE_PARAMETER : CRef0Pmin= 460; RAW"))
        Assert.Contains("CRef0Pmin = 460", BoardStandIn.Log)
        ' An unknown parameter is answered with NO and "????" in place of the value.
        Assert.Equal("NO; NoSuchPar = ????; ", Send("Read_Parameter : NoSuchPar"))
    End Sub

    <Fact>
    Public Sub ReferenceTypeAndCalibrationWriteTheirParameters()
        Assert.Equal("OK; Cmd Reference.Cmd0.Type = I", Send("CMD : Reference.Cmd0.Type = I"))
        Assert.Contains("R1_Scale = 3,", BoardStandIn.Log)
        ' Six comma-separated values are accepted and turned into the offset and coefficient read
        ' back below.
        Assert.Equal("OK; Calc Calib R1_V = 0,0,10000,20000,0,4000", Send("SET_CALIBRATION : R1_V = 0,0,10000,20000,0,4000"))
        Assert.Equal("OK; R1_VOff = 500; RAW", Send("Read_Parameter : R1_VOff; RAW"))
        Assert.Equal("OK; R1_VCoeff = 1500000; RAW", Send("Read_Parameter : R1_VCoeff; RAW"))
        ' Too few values store nothing, and the client is told so.
        Assert.StartsWith("NO;", Send("SET_CALIBRATION : R1_V = 0,0"))
    End Sub

    <Fact>
    Public Sub ParameterSetsAndFilesAndUnknownCommands()
        ' Storing the USER set sends an EE store command to the board.
        Assert.StartsWith("OK;", Send("PARAM_WRITE : USER"))
        Assert.Contains("RX EEStore", BoardStandIn.Log)
        Dim file = Path.Combine(WorkDir, "remote.amt")
        ' The file name is sent in double quotes, so the quote marks are doubled in the VB
        ' literal.
        Assert.StartsWith("OK; PARAM_SAVE", Send("PARAM_SAVE : ALL = """ & file & """"))
        Assert.True(IO.File.Exists(file))
        Assert.StartsWith("OK; PARAM_LOAD", Send("PARAM_LOAD : ALL = """ & file & """"))
        ' A file outside the working folder is refused.
        Assert.StartsWith("NO;", Send("PARAM_SAVE : ALL = ""../outside.amt"""))
        Assert.False(IO.File.Exists(Path.Combine(WorkDir, "..", "outside.amt")))
        Assert.Equal("NO; WRONG COMMAND OR FORMAT", Send("NO_SUCH_COMMAND : X"))
        ' Keywords are taken in any case.
        Assert.Equal("GET_PROTOCOL_REV = ""1.0""", Send("get_protocol_rev"))
    End Sub
    <Fact>
    Public Sub MasterStartsTheRemoteCopyWithItsFile()
        ' The master copy runs in its own folder next to the working folder, with the shipped
        ' settings in its data folder.
        Dim dir = Path.Combine(WorkDir, "..", "master")
        Directory.CreateDirectory(Path.Combine(dir, "data"))
        IO.File.Copy(ShippedSettings, Path.Combine(dir, "data", "App.xmt"), True)
        Dim exe = GetType(FrmMain).Assembly.Location
        Dim file = Path.Combine(dir, "start.amt")
        ' Starts a second instance of the program under mono with the USE_REMOTE arguments and the
        ' start file.
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ USE_REMOTE A55A49 """ & file & """") With {.UseShellExecute = False, .WorkingDirectory = dir}
        Using master = Process.Start(psi)
            Dim remote As Integer = 0
            ' /proc/<pid>/cmdline separates arguments with NUL characters, and these become spaces
            ' so they can be matched as one string.
            Dim cmdline = Function(pid As String) IO.File.ReadAllText("/proc/" & pid & "/cmdline").Replace(ControlChars.NullChar, " "c)
            Assert.True(SpinWait.SpinUntil(Function()
                                               For Each d In Directory.GetDirectories("/proc").Select(AddressOf Path.GetFileName).Where(Function(x) x.All(AddressOf Char.IsDigit))
                                                   Try
                                                       If cmdline(d).Contains("REMOTE_USED A55A49 " & file) Then remote = CInt(d) : Return True
                                                   Catch ex As IOException
                                                   End Try
                                               Next
                                               Return False
                                           End Function, 20000))
            ' The process found must run the same program file.
            Assert.Contains(Path.GetFileName(exe), cmdline(remote.ToString))
            ' Both processes are killed so that neither outlives the test.
            Process.GetProcessById(remote).Kill()
            master.Kill()
        End Using
    End Sub
    <Fact>
    Public Sub ExternalMonitorReadsTheServicesMonitor()
        ' The master's curve editor reads the remote copy's monitor through ClsServerConnection.
        Send("CMD : Reference.Cmd0 = -25; -1")
        ' A fresh monitor element is added to the main monitor and set to CRef0Mean. It is removed
        ' again at the end of the test.
        Dim el = Ui(Function()
                        Dim m As New CrlMonitorElm
                        Main.CrlMonitor.AddControl(m)
                        m.SelMonitor("CRef0Mean")
                        Return m
                    End Function)
        ' ClsServerConnection opens its own link to the service, as the master's curve editor
        ' does.
        Dim remote As New ClsServerConnection
        Assert.StartsWith("OK; VALVE_CONNECT;", remote.connect())
        Assert.Equal(-6000.0!, remote.Direct_RD_monitor(el))
        ' A monitor the service does not know reads 0.
        el.MonRowReq.Mon.Name = "NoSuchMonitor"
        Assert.Equal(0.0!, remote.Direct_RD_monitor(el))
        Ui(Sub() Main.CrlMonitor.RemoveControl(el))
        ' The reference is set back to 0 so later tests start from zero.
        Send("CMD : Reference.Cmd0 = 0; 0")
    End Sub
    <Fact>
    Public Sub ProgramUpdateDownloadsTheFileThroughTheBootloaderAndReconnects()
        ' Monitor polling stays off while the bootloader runs.
        Ui(Sub()
               Main.CrlMonitor.Ckb_Cyclic.Checked = False
               Main.CrlMonitor.Tmr_Monitor.Stop()
               Main.CltTrace.Tmr_Monitor.Stop()
           End Sub)
        Dim hex = Path.Combine(WorkDir, "remote.hex")
        ' Writes a hex file of two records built by FirmwareTests.Rec, with the data bytes 21 43
        ' 65 in the first.
        IO.File.WriteAllLines(hex, {FirmwareTests.Rec(&H2000, 0, &H21, &H43, &H65, 0), FirmwareTests.Rec(0, 1)})
        ' The log mark limits the checks to lines written during this update.
        Dim mark = BoardStandIn.Log.Length
        Assert.Equal("OK; PROG_UPDATE : PROGRAM From """ & hex & """", Send("PROG_UPDATE : PROGRAM = """ & hex & """"))
        Dim log = BoardStandIn.Log.Substring(mark)
        Assert.Contains("RX boot WRITE_PM", log)
        ' The last firmware version query must come after the bootloader reset, which shows the
        ' program reconnected once the update was done.
        Assert.InRange(log.LastIndexOf("RX QueryVers"), log.IndexOf("boot RESET"), Integer.MaxValue)
        ' Three bytes are read at offset (&H1000 \ 2) × 3 = 2048 × 3 = 6144 of the program memory
        ' file and must be the data that was written.
        Assert.Equal("21-43-65", BitConverter.ToString(IO.File.ReadAllBytes(Path.Combine(WorkDir, "board-state.txt.pm")), (&H1000 \ 2) * 3, 3))
    End Sub
    <Fact>
    Public Sub ParameterPrintGoesToThePrinter()
        ' The stamp uses the last six digits of the current ticks, so the printed value can only
        ' come from this write.
        Dim stamp = "TCP-" & Now.Ticks Mod 1000000
        Assert.StartsWith("OK;", Send("WRITE_PARAMETER : Valve_S/N = " & stamp))
        Assert.StartsWith("OK; PARAM_PRINT", Send("PARAM_PRINT : ALL = ""remote.pdf"""))
        Assert.Contains("Valve_S/N", FileTests.Pdf(stamp))
    End Sub
End Class
