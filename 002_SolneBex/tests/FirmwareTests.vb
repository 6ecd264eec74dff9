Imports System.IO
Imports System.Text
Imports Xunit
Imports SolneBex
Imports Row = SolneBex.clsHwCom_Mem_cMemRow

' Firmware update through the bootloader: FrmBootUpdate and ClsHwCom against the board stand-in's
' program-memory, EEPROM and config images (board-state.txt.pm/.ee/.cm); then the hex parsing and
' row rules the update rests on. The stand-in reports a PIC33EP512MC506: 1024-instruction rows.
Public Class FirmwareTests
    Public Sub New()
        SerialLinkTests.Disconnected()
        Ui(Sub()
               ' Cyclic monitor or trace requests (left on by other jobs) would reach the bootloader too.
               Main.CrlMonitor.Tmr_Monitor.Stop()
               Main.CltTrace.Tmr_Monitor.Stop()
           End Sub)
        SerialLinkTests.Connect()
    End Sub

    ''' <summary>Opens "12 : Firmware Update", runs the steps in it and returns its message list.</summary>
    Private Shared Function InDialog(ByVal steps As Action(Of FrmBootUpdate)) As String
        Dim failure As Exception = Nothing
        Dim text = WithDialog(Of FrmBootUpdate, String)(Sub() Main.Btn_Cmd_FwUpdate.PerformClick(),
                                                         Function(f)
                                                             Try
                                                                 steps(f)
                                                             Catch ex As Exception
                                                                 failure = ex
                                                             End Try
                                                             Return f.Rich_MsgList.Text
                                                         End Function)
        If failure IsNot Nothing Then Throw New Exception("step failed", failure)
        Return text
    End Function

    ''' <summary>An Intel hex record (addresses are bytes: twice the device's word address).</summary>
    Friend Shared Function Rec(ByVal addr As Integer, ByVal type As Integer, ByVal ParamArray data As Byte()) As String
        Dim b = New Byte() {CByte(data.Length), CByte(addr >> 8), CByte(addr And &HFF), CByte(type)}.Concat(data).ToArray()
        Return ":" & BitConverter.ToString(b).Replace("-", "") & CByte((256 - b.Sum(Function(x) CInt(x)) Mod 256) And &HFF).ToString("X2")
    End Function

    ''' <summary>Bytes of a stand-in image as hex; program memory holds 3 bytes per instruction (PC / 2).</summary>
    Private Shared Function Img(ByVal ext As String, ByVal offset As Integer, ByVal n As Integer) As String
        Return BitConverter.ToString(File.ReadAllBytes(Path.Combine(WorkDir, "board-state.txt." & ext)), offset, n)
    End Function

    Private Shared Function PM(ByVal pc As Integer) As String
        Return Img("pm", (pc \ 2) * 3, 6)
    End Function

    <Fact>
    Public Sub BootModeStartShowsTheListedDeviceAndItsBootVersion()
        Dim msgs = InDialog(Sub(f)
                                f.Btn_BootModeStart.PerformClick()
                                f.Btn_BootModeExit.PerformClick()
                            End Sub)
        Assert.Contains("Devices Read : 6023 - 4" & vbLf & "Devices Know : PIC33EP512MC506 - 6023 - 4 - 5" & vbLf & "Boot version:1.02.3" & vbLf & "Boot mode Active", msgs.Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub UpdateWritesTheFileKeepsTheReservedRowsAndReconnects()
        Dim hex = Path.Combine(WorkDir, "fw.hex")
        File.WriteAllLines(hex, {
            Rec(0, 0, &HC, &HB, &HA, 0),                            ' PC 0: boot area, kept
            Rec(&H2000, 0, &H11, &H22, &H33, &H99, &H44, &H55, &H66, &H99), ' PC 0x1000: phantom bytes dropped
            Rec(0, 4, 0, 1), Rec(0, 0, &H77, &H88, &H99, 0),       ' PC 0x8000: EE data area, kept
            Rec(0, 4, 0, 5), Rec(&H5000, 0, 1, 2, 3, 0),           ' PC 0x2A800: register area, kept
            Rec(0, 4, 0, &HFF), Rec(&H8000, 0, &H34, &H12, &HAA, &HBB, &H78, &H56, &HCC, &HDD), ' EEPROM 0x7FC000: even words
            Rec(0, 4, 1, &HF0), Rec(0, 0, &HC3, 0, 0, 0),          ' config word 0 at 0xF80000
            Rec(0, 1), "", Rec(0, 2, 0, 0)})                        ' a blank line ends the file
        Dim kept = {PM(0), PM(&H8000), PM(&H2A800)}
        Dim mark = BoardStandIn.Log.Length
        Ui(Sub() Main.CrlComm.Label_fw.Text = "-------")
        InDialog(Sub(f)
                     f.Cbx_PresBootArea.Checked = True
                     f.Cbx_PresRegister.Checked = True
                     f.Cbx_PresEEData.Checked = True
                     f.Btn_BootModeStart.PerformClick()
                     Answer(Sub() f.Btn_SeletFile.PerformClick(), FileNamed(hex))
                     f.Btn_UpdateFw.PerformClick()
                 End Sub)
        Assert.Equal(hex, Ui(Function() DefaultForm(Of FrmBootUpdate)().Tbx_HexFile.Text))
        Assert.Equal("11-22-33-44-55-66", PM(&H1000))
        Assert.Equal(kept, {PM(0), PM(&H8000), PM(&H2A800)})
        Assert.Equal("34-12-78-56", Img("ee", 0, 4))
        Assert.Equal("C3-00", Img("cm", 0, 2))
        Dim log = BoardStandIn.Log.Substring(mark)
        Assert.InRange(log.IndexOf("RX QueryVers"), log.IndexOf("boot RESET"), Integer.MaxValue)
        Assert.Equal("Rev : FW = 2.1.0", Ui(Function() Main.CrlComm.Label_fw.Text))
    End Sub

    <Fact>
    Public Sub EraseEEDataOnlyWhenNotPreservedThenReadIdExitAndClear()
        Dim mark = BoardStandIn.Log.Length
        Dim shown = ""
        Dim msgs = InDialog(Sub(f)
                                f.Btn_BootModeStart.PerformClick()
                                f.Cbx_PresEEData.Checked = True
                                f.Button2.PerformClick()
                                f.Cbx_PresEEData.Checked = False
                                f.Button2.PerformClick()
                                f.Cbx_PresEEData.Checked = True
                                f.Button1.PerformClick()
                                f.Btn_BootModeExit.PerformClick()
                                shown = f.Rich_MsgList.Text
                                f.Btn_ClearMonitor.PerformClick()
                            End Sub)
        Assert.Contains("Preserve Data Flags Active : EE data Write Protected", shown)
        Assert.Contains("Erase EE Data Areafrom 0x00008000 length 0x4000", shown)
        Assert.Equal(2, shown.Split(ControlChars.Lf).Count(Function(l) l.StartsWith("Boot mode Active")))
        Assert.EndsWith("Reset Targhet " & vbLf & "Go On Application. " & vbLf, shown.Replace(vbCr, ""))
        Assert.Equal("", msgs)
        ' Rows 16-23 (PC 0x8000-0xBFFF) are written erased, and nothing else.
        Dim writes = BoardStandIn.Log.Substring(mark).Split(ControlChars.Lf).Where(Function(l) l.Contains("RX boot WRITE_PM")).Select(Function(l) l.TrimEnd().Substring(l.TrimEnd().Length - 8))
        Assert.Equal(Enumerable.Range(0, 8).Select(Function(i) "00 " & (&H80 + 8 * i).ToString("X2") & " 00"), writes)
        Assert.Equal(String.Join("-", Enumerable.Repeat("FF", 8 * 3072)), Img("pm", &H4000 * 3, 8 * 3072))
        Assert.Contains("boot READ_ID", BoardStandIn.Log.Substring(BoardStandIn.Log.LastIndexOf("RX boot WRITE_PM")))
    End Sub

    ' ---------- hex parsing and row rules ----------

    ''' <summary>After a valid record, a refused record type or a word in no row ends the load.</summary>
    <Theory>
    <InlineData(0, 0, 2, "Unknown hex record type ")>
    <InlineData(0, 0, 3, "Unknown hex record type ")>
    <InlineData(0, 0, 5, "Unknown hex record type ")>
    <InlineData(&H60, 0, 0, "Bad Hex file: 0x00300000 Address out of range")>
    <InlineData(&HFF, &H7FFE, 0, "Bad Hex file: 0x007FBFFF Address out of range")>
    <InlineData(&HFF, &HA000, 0, "Bad Hex file: 0x007FD000 Address out of range")>
    <InlineData(&H1F0, &H20, 0, "Bad Hex file: 0x00F80010 Address out of range")>
    Public Sub RefusedHexStopsWithTheCodesMessageBeforeAnyTraffic(ByVal base As Integer, ByVal offset As Integer, ByVal type As Integer, ByVal message As String)
        Dim text = String.Join(vbCrLf, Rec(&H2000, 0, 1, 2, 3, 0), Rec(0, 4, CByte(base >> 8), CByte(base And &HFF)), Rec(offset, type, 1, 2, 3, 0), Rec(0, 1))
        Dim msgs = Ui(Function()
                          Dim box As New RichTextBox
                          Main.CrlComm.vCom.Btl_Init(box)
                          Main.CrlComm.vCom.Btl_SendHexFile(New StreamReader(New MemoryStream(Encoding.ASCII.GetBytes(text))))
                          Return box.Text
                      End Function)
        ' The first traffic, a read of the target, would follow "Reading Target".
        Assert.EndsWith("Reading HexFile" & vbLf & message & vbLf, msgs.Replace(vbCr, ""))
    End Sub

    ''' <summary>A row the device never acknowledges is sent three times, then the send stops.</summary>
    <Fact>
    Public Sub ARowNeverAcknowledgedEndsTheSend()
        Dim demo As New ClsHwCom
        demo.OpenCom(Nothing, True)
        Dim r As New Row(Row.eType.Program, 0, 3, ClsHwCom.eFamily.dsPIC33E)
        r.InsertData(CUInt(r.RecordAddress()), "1234")
        r.FormatData()
        Dim sending = Task.Run(Function() Record.Exception(Function() r.SendData(demo)))
        Assert.True(sending.Wait(10000), "the send ends")
        Assert.IsType(Of TimeoutException)(sending.Result)
    End Sub

    ''' <summary>A row's first address and its span of word addresses: program rows by family, EEPROM 16 words, config 1.</summary>
    <Theory>
    <InlineData(Row.eType.Program, ClsHwCom.eFamily.dsPIC30F, 3, 192, 64)>
    <InlineData(Row.eType.Program, ClsHwCom.eFamily.dsPIC33F, 3, 3072, 1024)>
    <InlineData(Row.eType.Program, ClsHwCom.eFamily.NONE, 3, 3072, 1024)>
    <InlineData(Row.eType.Program, ClsHwCom.eFamily.dsPIC33E, 3, 6144, 2048)>
    <InlineData(Row.eType.EEProm, ClsHwCom.eFamily.dsPIC30F, 3, &H7FC060, 32)>
    <InlineData(Row.eType.Configuration, ClsHwCom.eFamily.dsPIC33E, 3, &HF80006, 2)>
    Public Sub ARowTakesTheWordsOfItsOwnAddressesOnly(ByVal type As Row.eType, ByVal family As ClsHwCom.eFamily, ByVal nr As Integer, ByVal first As Integer, ByVal span As Integer)
        Dim r As New Row(type, CUInt({0, &H7FC000, &HF80000}(type)), nr, family)
        Assert.Equal(first, r.RecordAddress())
        Assert.False(r.InsertData(CUInt(first - 1), "1234"))
        Assert.False(r.InsertData(CUInt(first + span), "1234"))
        Assert.True(r.InsertData(CUInt(first), "1234"))
        Assert.True(r.InsertData(CUInt(first + span - 1), "ABCD"))
    End Sub
End Class
