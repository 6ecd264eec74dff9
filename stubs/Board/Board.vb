' Stand-in for the controller board that SolneBex (ClsHwCom) configures over a serial line.
' Run: mono Board.exe <pty-path> [<state-file>]. It answers the requests of
' /work/shared/board-protocol.md §5 from the state in <state-file> (format: see its header) and
' logs every request and reply on standard output. Written from ClsHwCom's callers only.
Imports System.IO
Imports System.Text
Imports System.Threading

Module BoardMain
    Class Row
        Public Typ, Acc, Min, Max, Dec As Integer, Name, Fmt, Descr, Value As String
    End Class

    ReadOnly TypeNames As String() = {"NULL", "UCHAR", "SEL_UCHAR", "INT", "UINT", "LONG", "ULONG", "FLOAT", "SHORT", "USHORT",
        "", "", "", "", "", "", "STRUCT", "SCALE", "LIN_FNCT", "VAR_GAIN", "VAR_PID_001", "STRING", "LINT_FNCT", "VAR_GAINN"}
    ReadOnly TabNames As String() = {"", "CALIB", "CFG", "MON"}
    ReadOnly Tabs As New Dictionary(Of String, List(Of Row))
    ReadOnly Copies As New Dictionary(Of String, Dictionary(Of String, String))
    ReadOnly Info As New Dictionary(Of String, String)
    ReadOnly Gate As New Object, Clock As Stopwatch = Stopwatch.StartNew()
    Dim StatePath As String, Port As FileStream, Mem(2)() As Byte
    Dim Pending As New List(Of Byte), LastRx As Double
    ' bootloader mode: bytes still awaited for a row write, its file (0 PM, 1 EE) and offset
    Dim Boot As Boolean, BootWait, BootMem, BootOff, CfgIdx As Integer
    ' device: driver enable, forced value and end time (ms) per selection Cref0 Monitor0 Outputs Cref1 Monitor1
    Dim DrvOn As Boolean, FVal(4) As Integer, FEnd() As Double = {-1, -1, -1, -1, -1}, Temp As Double = 250, TempAt As Double
    Dim MonIds As New List(Of Byte()), TrIds As New List(Of Byte()), TrBuf As New List(Of List(Of Integer))
    Dim TrPeriod, TrStart As Double
    Const TraceMax As Integer = 4096

    Sub Main(args As String())
        If args.Length < 1 Then Console.Error.WriteLine("usage: mono Board.exe <pty-path> [<state-file>]") : Environment.Exit(2)
        StatePath = Path.GetFullPath(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "board-state.txt")))
        LoadState()
        For i = 0 To 2
            Dim size = {1536 * RowWords() * 3, 4096, 16}(i), p = StatePath & {".pm", ".ee", ".cm"}(i)
            If File.Exists(p) AndAlso New FileInfo(p).Length = size Then
                Mem(i) = File.ReadAllBytes(p)
            Else
                Mem(i) = Enumerable.Repeat(CByte(&HFF), size).ToArray() : File.WriteAllBytes(p, Mem(i))
            End If
        Next
        Port = New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Dim tk As New Thread(AddressOf Ticker) With {.IsBackground = True} : tk.Start()
        Log("--", "ready", Nothing, "on " & args(0) & ", state " & StatePath)
        Dim buf(8191) As Byte
        Do
            Dim n = Port.Read(buf, 0, buf.Length)
            If n <= 0 Then Thread.Sleep(20) : Continue Do
            SyncLock Gate
                Send(buf.Take(n).ToArray())   ' transmit echo, at once
                LastRx = Clock.Elapsed.TotalMilliseconds
                Pending.AddRange(buf.Take(n))
                If Boot Then BootParse() Else AppParse()
            End SyncLock
        Loop
    End Sub

    ' ---------- state file ----------
    Sub LoadState()
        Dim sec = ""
        For Each raw In File.ReadAllLines(StatePath)
            Dim l = raw.Trim()
            If l = "" OrElse l.StartsWith("#") Then Continue For
            If l.StartsWith("[") Then sec = l.Trim("["c, "]"c) : Continue For
            If sec = "board" Then
                Dim kv = l.Split("|"c) : Info(kv(0)) = kv(1)
            ElseIf Array.IndexOf(TabNames, sec) > 0 Then
                Dim f = l.Split({"|"c}, 9)
                If Not Tabs.ContainsKey(sec) Then Tabs(sec) = New List(Of Row)
                Tabs(sec).Add(New Row With {.Typ = Array.IndexOf(TypeNames, f(0)), .Acc = CInt(f(1)), .Name = f(2), .Min = CInt(f(3)),
                    .Max = CInt(f(4)), .Dec = CInt(f(5)), .Fmt = f(6), .Descr = f(7), .Value = f(8)})
            Else
                If Not Copies.ContainsKey(sec) Then Copies(sec) = New Dictionary(Of String, String)
                Dim kv = l.Split({"|"c}, 2) : Copies(sec)(kv(0)) = kv(1)
            End If
        Next
        For Each t In {"CFG", "CALIB", "MON"}
            If Not Tabs.ContainsKey(t) Then Tabs(t) = New List(Of Row)
        Next
        For Each t In {"CFG", "CALIB"}
            If Not Copies.ContainsKey(t & " rom") Then Copies(t & " rom") = Snapshot(t)
        Next
    End Sub

    Sub SaveState()
        Dim sb As New StringBuilder()
        For Each l In File.ReadAllLines(StatePath).TakeWhile(Function(x) x.StartsWith("#"))
            sb.AppendLine(l)
        Next
        sb.AppendLine("[board]")
        For Each kv In Info : sb.AppendLine(kv.Key & "|" & kv.Value) : Next
        For Each t In Tabs
            sb.AppendLine("[" & t.Key & "]")
            For Each r In t.Value
                sb.AppendLine(String.Join("|", TypeNames(r.Typ), r.Acc, r.Name, r.Min, r.Max, r.Dec, r.Fmt, r.Descr, r.Value))
            Next
        Next
        For Each c In Copies
            sb.AppendLine("[" & c.Key & "]")
            For Each kv In c.Value : sb.AppendLine(kv.Key & "|" & kv.Value) : Next
        Next
        File.WriteAllText(StatePath, sb.ToString())
    End Sub

    Function Snapshot(t As String) As Dictionary(Of String, String)
        Return Tabs(t).ToDictionary(Function(r) r.Name, Function(r) r.Value)
    End Function

    ' ---------- wire helpers ----------
    Function Ms() As Double
        Return Clock.Elapsed.TotalMilliseconds
    End Function

    Sub Log(dir As String, kind As String, b As Byte(), Optional note As String = "")
        Dim hx = ""
        If b IsNot Nothing Then
            hx = BitConverter.ToString(b, 0, Math.Min(b.Length, 48)).Replace("-", " ") & If(b.Length > 48, " ..(" & b.Length & " bytes)", "")
        End If
        Console.WriteLine("{0:HH:mm:ss.fff} {1} {2,-18} {3}{4}", DateTime.Now, dir, kind, hx, If(note = "", "", "  " & note))
        Console.Out.Flush()
    End Sub

    Sub Send(b As Byte())
        Port.Write(b, 0, b.Length) : Port.Flush()
    End Sub

    Function I32(v As Integer) As Byte()
        Return BitConverter.GetBytes(v)
    End Function

    ' Monitor and trace samples: a FLOAT (type 7) one goes out as a REAL32, as the host decodes it.
    Function Sample(id As Byte(), v As Integer) As Byte()
        Return If(id(0) = 7, BitConverter.GetBytes(CSng(v)), I32(v))
    End Function

    Function I16(b As Byte(), p As Integer) As Integer
        Dim v = b(p) Or (CInt(b(p + 1)) << 8)
        Return If(v >= &H8000, v - &H10000, v) ' signed 16, little-endian
    End Function

    ' Frame: 24 40 N type(2) cfglen payload 43 52, N = bytes after byte 2; one write per frame.
    Sub Reply(typ As Integer, payload As IEnumerable(Of Byte), kind As String, Optional note As String = "")
        Dim p = payload.ToArray(), f As New List(Of Byte) From {&H24, &H40, CByte(p.Length + 5), CByte(typ And &HFF), CByte(typ >> 8), CByte(p.Length And &HFF)}
        f.AddRange(p) : f.Add(&H43) : f.Add(&H52)
        Send(f.ToArray()) : Log("TX", kind, f.ToArray(), note)
    End Sub

    Sub Nack(status As Integer, why As String)
        Reply(&H30, I32(status), "NACK", why)
    End Sub

    ' ---------- application mode ----------
    Sub AppParse()
        Do
            While Pending.Count > 0 AndAlso Pending(0) <> &H24 : Pending.RemoveAt(0) : End While
            If Pending.Count < 3 OrElse Pending.Count < Pending(2) + 3 Then Exit Sub
            Dim f = Pending.GetRange(0, Pending(2) + 3).ToArray()
            Pending.RemoveRange(0, f.Length)
            Handle(f)
            If Boot Then BootParse() : Exit Sub
        Loop
    End Sub

    Function Kind(typ As Integer) As String
        Select Case typ
            Case &H200 : Return "QueryVers"
            Case &H51 : Return "TableReq"
            Case &H6D : Return "SetPar"
            Case &H64 : Return "SetParStc"
            Case &H6A : Return "UpdateParAll"
            Case &H49 : Return "Device"
            Case &H1000 : Return "SetMon"
            Case &H1002 : Return "ReqMon"
            Case &H2000 : Return "SetTrace"
            Case &H2002 : Return "GetTrace"
            Case &H400, &H404, &H408 : Return "EEStore"
            Case &H402, &H406, &H40A, &H40C, &H40E : Return "EELoadBase"
            Case &H4000 : Return "BootLoaderStart"
        End Select
        Return "type " & typ.ToString("X4")
    End Function

    Function CopyName(typ As Integer) As String
        Select Case typ
            Case &H400, &H402 : Return "CFG user"
            Case &H404, &H406 : Return "CFG factory"
            Case &H408, &H40A : Return "CALIB calib"
            Case &H40C : Return "CALIB rom"
            Case &H40E : Return "CFG rom"
        End Select
        Return Nothing
    End Function

    Sub Handle(f As Byte())
        Dim typ = f(3) Or (CInt(f(4)) << 8)
        Log("RX", Kind(typ), f)
        Select Case typ
            Case &H200
                Dim v = Encoding.ASCII.GetBytes(Info("version")) : ReDim Preserve v(23)
                Reply(&H201, v, "Version", Info("version"))
            Case &H51 : SendTable(f(6))
            Case &H6D, &H64 : SetPar(f, typ)
            Case &H6A : Reply(&H6B, {}, "UpdateAck")
            Case &H49 : Device(f) : Reply(&H4A, I32(0), "DeviceAck")
            Case &H1000
                MonIds = Ids(f, 7, f(6))
                Reply(&H1001, {}, "SetMonAck", MonIds.Count & " monitors")
            Case &H1002
                Dim p As New List(Of Byte) From {CByte(MonIds.Count)}
                UpdateTemp()
                For Each id In MonIds : p.AddRange(id) : p.AddRange(Sample(id, MonValue(id, Ms()))) : Next
                Reply(&H1003, p, "ReqMonReply")
            Case &H2000
                TrIds = Ids(f, 9, f(8)) : TrPeriod = Math.Max(1, f(6) Or (CInt(f(7)) << 8)) : TrStart = Ms()
                TrBuf = TrIds.Select(Function(x) New List(Of Integer)).ToList()
                Reply(&H2001, {}, "SetTraceAck", TrIds.Count & " traces every " & TrPeriod & " ms")
            Case &H2002 : GetTrace(f(6), f(7) Or (CInt(f(8)) << 8))
            Case &H400, &H404, &H408
                Dim c = CopyName(typ)
                If DrvOn Then Nack(8, "ERR__NO_PAGE_WRITE_ERR: no EE write while the driver is enabled") : Return
                Copies(c) = Snapshot(c.Split(" "c)(0)) : SaveState()
                Reply(typ + 1, {}, "EEStoreAck", "working " & c)
            Case &H402, &H406, &H40A, &H40C, &H40E
                Dim c = CopyName(typ)
                If Not Copies.ContainsKey(c) Then Nack(1, "ERR_NO_PAGE_FOUND: " & c & " holds no data") : Return
                For Each r In Tabs(c.Split(" "c)(0))
                    If Copies(c).ContainsKey(r.Name) Then r.Value = Copies(c)(r.Name)
                Next
                SaveState() : Reply(typ + 1, {}, "EELoadAck", c & " -> working")
            Case &H4000
                Reply(&H4001, {}, "BootModeReply", "entering bootloader mode")
                Boot = True : BootWait = 0
            Case Else : Nack(0, "CMDERR_NAK: unknown request")
        End Select
    End Sub

    Function Ids(f As Byte(), p As Integer, n As Integer) As List(Of Byte())
        n = Math.Max(0, Math.Min(n, (f.Length - 2 - p) \ 4))
        Return Enumerable.Range(0, n).Select(Function(k) f.Skip(p + 4 * k).Take(4).ToArray()).ToList()
    End Function

    Function IsStruct(t As Integer) As Boolean
        Return {17, 18, 19, 20, 22, 23}.Contains(t)
    End Function

    Sub Txt(b As List(Of Byte), s As String) ' length byte, text, one trailing byte (none when empty)
        b.Add(CByte(s.Length))
        If s.Length > 0 Then b.AddRange(Encoding.ASCII.GetBytes(s)) : b.Add(0)
    End Sub

    Sub SendTable(tab As Integer)
        Dim rows = If(tab < TabNames.Length AndAlso tab > 0, Tabs(TabNames(tab)), New List(Of Row))
        Dim v = Info("version"), major = CInt(Val(v.Substring(v.LastIndexOfAny("vV ".ToCharArray()) + 1).Split("."c)(0)))
        Dim nameLen = If(major <= 1, 10, 20)
        Reply(&H53, {CByte(rows.Count)}, "TableCount", "tab " & tab & ": " & rows.Count & " rows")
        For i = 0 To rows.Count - 1
            Dim r = rows(i), b As New List(Of Byte) From {CByte(r.Typ And &HFF), CByte(r.Typ >> 8), CByte(i), CByte(r.Acc)}
            Dim val = If(tab = 3, MonValue({0, 0, CByte(i), 3}, Ms()), If(IsStruct(r.Typ) OrElse r.Typ = 21, 0L, CLng(r.Value)))
            b.AddRange(BitConverter.GetBytes(val).Take(4))
            Dim nm = Encoding.ASCII.GetBytes(r.Name) : ReDim Preserve nm(nameLen - 1) : nm(nameLen - 1) = 0 : b.AddRange(nm)
            b.AddRange(I32(r.Min)) : b.AddRange(I32(r.Max)) : b.Add(CByte(r.Dec))
            Txt(b, r.Fmt) : Txt(b, r.Descr)
            If r.Typ = 21 Then Txt(b, r.Value)
            If IsStruct(r.Typ) Then
                Dim d = Pack(r.Typ, r.Value) : b.Add(CByte(d.Length)) : b.AddRange(d)
            End If
            Reply(&H72, b, "TableRow", TabNames(tab)(0) & i.ToString("000") & " " & r.Name)
        Next
        Reply(&H45, {}, "TableEnd")
    End Sub

    ' Struct value text (16-bit fields; LIN_FNCT starts with two byte fields) <-> wire bytes.
    Function Pack(t As Integer, v As String) As Byte()
        Dim b As New List(Of Byte), i = 0
        For Each s In v.Split(","c)
            Dim n = CInt(s.Trim())
            b.Add(CByte(n And &HFF))
            If Not (t = 18 AndAlso i < 2) Then b.Add(CByte((n >> 8) And &HFF))
            i += 1
        Next
        Return b.ToArray()
    End Function

    Function Unpack(t As Integer, d As Byte()) As String
        Dim f As New List(Of Integer), p = 0
        If t = 18 Then f.Add(d(0)) : f.Add(d(1)) : p = 2
        Dim n = (d.Length - p) \ 2
        If t = 22 Then n = Math.Min(n, 3 + 2 * (I16(d, 2) + I16(d, 4)))
        For k = 0 To n - 1 : f.Add(I16(d, p + 2 * k)) : Next
        Return String.Join(",", f)
    End Function

    ' Set: VT(2) IDX TAB DATA[N-9]; 006D carries a 4-byte value, 0064 a struct or a NUL-ended string.
    Sub SetPar(f As Byte(), typ As Integer)
        Dim vt = f(6) Or (CInt(f(7)) << 8), idx = f(8), tab = f(9), d = f.Skip(10).Take(f(2) - 9).ToArray()
        Dim ack = If(typ = &H6D, &H61, &H65)
        If tab < 1 OrElse tab > 2 OrElse idx >= Tabs(TabNames(tab)).Count Then Nack(6, "ERR__NO_ILL_ADD: no such parameter") : Return
        Dim r = Tabs(TabNames(tab))(idx)
        If vt <> r.Typ Then Nack(6, "ERR__NO_ILL_ADD: type " & vt & " is not " & TypeNames(r.Typ)) : Return
        Dim note = r.Name & " unchanged"
        If typ = &H6D AndAlso Not IsStruct(vt) AndAlso vt <> 21 AndAlso d.Length >= 4 Then
            r.Value = BitConverter.ToInt32(d, 0).ToString()
        ElseIf typ = &H64 AndAlso vt = 21 Then
            r.Value = Encoding.ASCII.GetString(d.TakeWhile(Function(x) x <> 0).ToArray())
        ElseIf typ = &H64 AndAlso IsStruct(vt) Then
            r.Value = Unpack(vt, d)
        Else
            Reply(ack, {}, "SetParAck", note) : Return
        End If
        SaveState() : Reply(ack, {}, "SetParAck", r.Name & " = " & r.Value)
    End Sub

    ' ---------- device, monitors, trace ----------
    Sub Device(f As Byte())
        Dim cmd = BitConverter.ToInt32(f, 6), p1 = BitConverter.ToInt32(f, 10), sel = BitConverter.ToInt32(f, 14)
        Dim v = BitConverter.ToInt32(f, 18), t = f(22) Or (CInt(f(23)) << 8) Or (CInt(f(24)) << 16)
        If t >= &H800000 Then t -= &H1000000  ' only 3 bytes of the time arrive; -1 = unlimited
        If cmd = 1 Then DrvOn = p1 <> 0 : Log("--", "driver", Nothing, If(DrvOn, "enabled", "disabled"))
        If cmd = 2 AndAlso sel >= 0 AndAlso sel <= 4 Then
            FVal(sel) = v : FEnd(sel) = If(p1 = 0, -1, If(t < 0, Double.MaxValue, Ms() + t))
            Log("--", "force", Nothing, {"Cref0", "Monitor0", "Outputs", "Cref1", "Monitor1"}(sel) & If(p1 = 0, " off", " = " & v & If(t < 0, " unlimited", " for " & t & " ms")))
        End If
    End Sub

    Function Forced(sel As Integer) As Boolean
        Return Ms() < FEnd(sel)
    End Function

    Function Cref(i As Integer, t As Double) As Integer
        Dim s = If(i = 0, 0, 3)
        Return If(Forced(s), FVal(s), If(i = 0, Sine(t), 0))
    End Function

    Function Out(i As Integer, t As Double) As Integer
        Dim s = If(i = 0, 1, 4)
        Return If(Forced(s), FVal(s), If(DrvOn, Cref(i, t), 0))
    End Function

    Function Sine(t As Double) As Integer
        Return CInt(10000 * Math.Sin(2 * Math.PI * t / 2000))
    End Function

    Sub UpdateTemp() ' 0.1 C units: +5 C/s while enabled, -5 C/s otherwise, 25..85 C
        Dim t = Ms()
        Temp = Math.Max(250, Math.Min(850, Temp + If(DrvOn, 50, -50) * (t - TempAt) / 1000)) : TempAt = t
    End Sub

    Function MonValue(id As Byte(), t As Double) As Integer
        If id(3) <> 3 OrElse id(2) >= Tabs("MON").Count Then Return 0
        Dim c0 = Cref(0, t), c1 = Cref(1, t)
        Select Case Tabs("MON")(id(2)).Value
            Case "errors" : Return If(c0 >= 24000, 8, 0) Or If(c0 <= -24000, 4, 0) Or If(c1 >= 24000, &H20, 0) Or If(c1 <= -24000, &H10, 0) Or If(Temp >= 800, &H800000, 0)
            Case "warning" : Return If(Temp >= 600, 1, 0)
            Case "digout" : Return If(Forced(2), FVal(2) << 6, 1 Or If(DrvOn, &H3C00, 0)) ' forced 1/2/4/8: FaultCMD DO_1_CMD GenOutput_1/2 on &H40..&H200
            Case "digin" : Return If(DrvOn, 1, 0)
            Case "cref0" : Return c0
            Case "cref1" : Return c1
            Case "mon0" : Return Out(0, t)
            Case "mon1" : Return Out(1, t)
            Case "sine" : Return Sine(t)
            Case "temp" : Return CInt(Temp)
            Case "supply" : Return 24000 - If(DrvOn, 300, 0)
            Case "current" : Return Math.Abs(Out(0, t)) \ 20
        End Select
        Return 0
    End Function

    Sub GetTrace(n As Integer, off As Integer)
        If n >= TrIds.Count Then Nack(6, "ERR__NO_ILL_ADD: no trace " & n) : Return
        Dim p As New List(Of Byte) From {CByte(n)}
        p.AddRange(TrIds(n)) : p.Add(16) : p.Add(0)
        For k = off To off + 15 : p.AddRange(Sample(TrIds(n), If(k < TrBuf(n).Count, TrBuf(n)(k), 0))) : Next
        Reply(&H2003, p, "GetTraceReply", "trace " & n & " samples " & off & ".." & off + 15 & " of " & TrBuf(n).Count)
    End Sub

    Sub Ticker()
        Do
            Thread.Sleep(1)
            SyncLock Gate
                If TrIds.Count > 0 Then ' sample every TrPeriod ms from SetTrace on
                    Dim due = Math.Min(TraceMax, CInt(Math.Floor((Ms() - TrStart) / TrPeriod)) + 1)
                    UpdateTemp()
                    While TrBuf(0).Count < due
                        Dim t = TrStart + TrBuf(0).Count * TrPeriod
                        For i = 0 To TrIds.Count - 1 : TrBuf(i).Add(MonValue(TrIds(i), t)) : Next
                    End While
                End If
                Dim quiet = Ms() - LastRx
                If (Pending.Count > 0 OrElse BootWait > 0) AndAlso quiet >= 50 Then
                    If Boot AndAlso BootWait = 0 AndAlso Pending.Count = 1 AndAlso Pending(0) = 2 Then
                        Pending.Clear() : Log("RX", "boot READ_PM", {2}, "lone 02 (debug reader): read at 0") : ReadPM(0)
                    ElseIf quiet >= 1000 Then
                        Log("--", "discarded", Pending.ToArray(), If(BootWait > 0, "row data missing after 1 s", "incomplete after 1 s")) : Pending.Clear() : BootWait = 0
                    End If
                End If
            End SyncLock
        Loop
    End Sub

    ' ---------- bootloader mode (raw bytes, ACK = 01) ----------
    Function RowWords() As Integer ' by family: dsPIC30F 32, dsPIC33E 1024, others 512
        Return If(Info("boot_proc") = "1", 32, If(Info("boot_proc") = "4", 1024, 512))
    End Function

    Function Take(n As Integer) As Byte()
        Dim b = Pending.GetRange(0, n).ToArray() : Pending.RemoveRange(0, n) : Return b
    End Function

    Sub BootSend(b As Byte(), kind As String, Optional note As String = "")
        Send(b) : Log("TX", kind, b, note)
    End Sub

    Sub Poke(i As Integer, off As Integer, d As Byte())
        Dim n = Math.Max(0, Math.Min(d.Length, Mem(i).Length - off))
        If off < 0 OrElse n = 0 Then Return
        Array.Copy(d, 0, Mem(i), off, n)
        Using fs As New FileStream(StatePath & {".pm", ".ee", ".cm"}(i), FileMode.Open)
            fs.Seek(off, SeekOrigin.Begin) : fs.Write(d, 0, n)
        End Using
    End Sub

    Sub ReadPM(a As Integer) ' R instructions, each high byte first (WRITE_PM data is low byte first)
        Dim r(RowWords() * 3 - 1) As Byte, o = (a \ 2) * 3
        For k = 0 To r.Length - 1
            Dim s = o + (k \ 3) * 3 + 2 - (k Mod 3)
            r(k) = If(s < Mem(0).Length, Mem(0)(s), CByte(&HFF))
        Next
        BootSend(r, "boot PM data", "at " & a.ToString("X6"))
    End Sub

    Sub BootParse()
        Do
            If BootWait > 0 Then
                If Pending.Count < BootWait Then Exit Sub
                Dim row = Take(BootWait) : BootWait = 0
                Log("RX", "boot row data", row)
                Poke(BootMem, BootOff, row) : BootSend({1}, "boot ACK", {"PM", "EE"}(BootMem) & " row written")
                Continue Do
            End If
            If Pending.Count = 0 Then Exit Sub
            Dim c = Pending(0), need = If(c = 0 OrElse c = &HFF, 3, If({2, 3, 5, 7}.Contains(c), 4, 1))
            If Pending.Count < need Then Exit Sub
            Dim d = Take(need), a = If(need = 4, d(1) Or (CInt(d(2)) << 8) Or (CInt(d(3)) << 16), 0)
            Select Case c
                Case 9
                    Log("RX", "boot READ_ID", d)
                    Dim id = Convert.ToInt32(Info("boot_id"), 16), r(11) As Byte
                    r(0) = CByte(id And &HFF) : r(1) = CByte(id >> 8) : r(5) = CByte(CInt(Info("boot_proc")) << 4)
                    Encoding.ASCII.GetBytes(Info("boot_version").PadRight(4)).Take(4).ToArray().CopyTo(r, 8)
                    BootSend(r, "boot ID")
                Case 8
                    Log("RX", "boot RESET", d, "back to application mode") : Boot = False : AppParse() : Exit Sub
                Case 2 : Log("RX", "boot READ_PM", d) : ReadPM(a)
                Case 3
                    Log("RX", "boot WRITE_PM", d) : BootMem = 0 : BootOff = (a \ 2) * 3 : BootWait = RowWords() * 3
                Case 5
                    Log("RX", "boot WRITE_EE", d) : BootMem = 1 : BootOff = a - &H7FC000 : BootWait = 32
                Case 7, 0, &HFF ' config word: 07 F b0 b1 starts at word 0, then F b0 b1 per word; F = FF leaves it
                    If c = 7 Then CfgIdx = 0
                    Log("RX", "boot WRITE_CM", d, "word " & CfgIdx) : d = d.Skip(need - 3).ToArray()
                    If d(0) <> &HFF AndAlso CfgIdx < 8 Then Poke(2, CfgIdx * 2, {d(1), d(2)})
                    CfgIdx += 1 : BootSend({1}, "boot ACK")
                Case Else : Log("RX", "boot ignored", d)
            End Select
        Loop
    End Sub
End Module
