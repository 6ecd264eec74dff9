Imports System.IO
Imports System.Threading
Imports Xunit
Imports SolneBex

' Monitor, diagnostic bar, trace graph and a curve editor's automatic read against the board.
Public Class MonitorTests
    Public Sub New()
        SerialLinkTests.Disconnected()
        SerialLinkTests.Connect(completeSequence:=True)
    End Sub

    Private Shared Function Elements(ByVal owner As Control) As List(Of CrlMonitorElm)
        Return Ui(Function() owner.Controls.OfType(Of CrlMonitorElm)().ToList())
    End Function

    ''' <summary>Picks the monitors in the elements, in order, and waits for their values.</summary>
    Private Shared Function Watch(ByVal owner As Control, ByVal ParamArray names As String()) As List(Of CrlMonitorElm)
        Dim els = Elements(owner)
        Ui(Sub()
               For i = 0 To els.Count - 1
                   If i < names.Length Then els(i).SelMonitor(names(i)) Else els(i).Cbx_Mon.SelectedIndex = 0
               Next
           End Sub)
        Return els
    End Function

    Private Shared Function ValueOf(ByVal el As CrlMonitorElm) As String
        Return Ui(Function() el.Txb_Mon.Text)
    End Function

    Private Shared Sub Force(ByVal percent As String)
        Ui(Sub()
               Main.Cbx_ForceReftype.SelectedIndex = 0
               Main.Txb_CmdForce.Text = percent
               Main.Txb_CmdFrzTime.Text = "-0.001"
               Main.Button_Cmd_ForceRef.PerformClick()
           End Sub)
    End Sub

    Private Shared Sub Pause(ByVal ms As Integer)
        Thread.Sleep(ms)
    End Sub

    <Fact>
    Public Sub CyclicMonitorShowsLiveValuesInEachConversionAndLogs()
        Dim els = Watch(Main.CrlMonitor, "CRef0Mean", "AnalogIn0", "CurrentA")
        Ui(Sub()
               Main.CrlMonitor.Cbx_Conversion.SelectedIndex = CInt(clsHwCom_Unit.DataConversion.Raw)
               Main.CrlMonitor.Ckb_Logs.Checked = True
               Main.CrlMonitor.Ckb_Cyclic.Checked = True
               Main.Button_Cmd_DrvEn.PerformClick()
           End Sub)
        Force("50")
        Pause(800)
        Assert.Equal("12000", ValueOf(els(0)))
        ' CurrentA is a REAL32 on the wire: the board's 600 mA (12000 / 20) must not read as its raw bits.
        Assert.Equal("600", ValueOf(els(2)))
        Dim first = ValueOf(els(1))
        Pause(400)
        Assert.NotEqual(first, ValueOf(els(1)))
        ' CurrentA is a FLOAT monitor with unit mA, scale 1: scaled shows the unit.
        Ui(Sub() Main.CrlMonitor.Cbx_Conversion.SelectedIndex = CInt(clsHwCom_Unit.DataConversion.Normalized))
        Pause(400)
        Assert.Equal("50", ValueOf(els(0)))
        Ui(Sub() Main.CrlMonitor.Cbx_Conversion.SelectedIndex = CInt(clsHwCom_Unit.DataConversion.Scaled))
        Pause(400)
        Assert.Equal("mA", Ui(Function() els(2).Lbl_Mon.Text))
        Ui(Sub()
               Main.CrlMonitor.Ckb_Logs.Checked = False
               Main.Button_Cmd_ForceNo.PerformClick()
               Main.Button_Cmd_DrvDis.PerformClick()
           End Sub)
        Dim log = File.ReadAllLines(Path.Combine(WorkDir, "Monitor.txt"))
        Assert.Contains("CRef0Mean ;AnalogIn0 ;CurrentA ;", log(0))
        Assert.Contains(log, Function(l) l.Contains(" ;12000 ;"))
    End Sub

    <Fact>
    Public Sub ValuesOfEachNumericTypeMatchActiveRowsByPosition()
        ' The first element stays unused: replies fill the active elements in order.
        Dim els = Watch(Main.CrlMonitor, "", "Monitor0", "Monitor0L", "DigitInB", "SupplyVL")
        Ui(Sub()
               Main.CrlMonitor.Cbx_Conversion.SelectedIndex = CInt(clsHwCom_Unit.DataConversion.Raw)
               Main.CrlMonitor.Ckb_Cyclic.Checked = True
               Main.Button_Cmd_DrvEn.PerformClick()
           End Sub)
        Force("-25")
        Pause(800)
        Assert.Equal("", ValueOf(els(0)))
        Assert.Equal("-6000", ValueOf(els(1)))
        Assert.Equal("-6000", ValueOf(els(2)))
        Assert.Equal("1", ValueOf(els(3)))
        Assert.Equal("23700", ValueOf(els(4)))
        Ui(Sub()
               Main.Button_Cmd_ForceNo.PerformClick()
               Main.Button_Cmd_DrvDis.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub DiagnosticBarShowsTheBoardsFlagWords()
        Ui(Sub()
               ' No outputs forced: DigitOut shows the board's own outputs.
               Main.Cbx_ForceReftype.SelectedIndex = 2
               Main.Button_Cmd_ForceNo.PerformClick()
               Main.CrlMonitor.Ckb_Cyclic.Checked = True
               Main.Button_Cmd_DrvEn.PerformClick()
           End Sub)
        Pause(800)
        Dim diag = Elements(Main.CrlDiagnostic_Bar)
        Assert.Equal({"Errors : ", "Warnings : ", "Digital outputs : ", "Digital inputs : "}, Ui(Function() diag.Select(Function(d) d.Lbl_Diag.Text).ToArray()))
        Assert.Equal("0x00003C01", Ui(Function() diag(2).Lbl_Value.Text))
        Assert.Equal("0x00000001", Ui(Function() diag(3).Lbl_Value.Text))
        Assert.Contains("Bridge A1 Enabled:True", Ui(Function() diag(2).ToolTipMon.GetToolTip(diag(2).Lbl_Value)))
        Ui(Sub() Main.Button_Cmd_DrvDis.PerformClick())
    End Sub

    <Fact>
    Public Sub TraceBufferedAndTimerModesPlotTheBoardsSamples()
        Dim traces = Watch(Main.CltTrace, "AnalogIn0", "CRef0Mean")
        Dim t = Main.CltTrace
        ' Buffered: the board samples every 10 ms; 64 samples per trace come in 16-sample blocks.
        Ui(Sub()
               t.Ckb_ReadBuffered.Checked = True
               t.Txb_Time.Text = "10"
               t.Txb_Nsamp.Text = "128"
               Press(t.Txb_Nsamp, Keys.Enter)
               t.Btn_Start.PerformClick()
           End Sub)
        Pause(3500)
        Dim series = Ui(Function() t.Cht_Sample.Series.Where(Function(x) x.Points.Count > 0).Select(Function(x) x.Points.Select(Function(p) p.YValues(0)).ToList()).ToList())
        Assert.Equal(2, series.Count)
        Assert.All(series, Sub(pts) Assert.Equal(64, pts.Count))
        Assert.True(series(0).Distinct().Count() > 10, "samples follow the sine")
        Assert.Contains("RX GetTrace", BoardStandIn.Log)
        ' Timer mode: monitor samples are plotted and logged.
        Ui(Sub()
               t.Ckb_ReadBuffered.Checked = False
               ' A time that is no number is set back to 100 ms on leaving the box.
               t.Txb_Time.Text = "abc"
               Raise(t.Txb_Time, "OnLeave", EventArgs.Empty)
               Assert.Equal("100", t.Txb_Time.Text)
               t.Ckb_Logs.Checked = True
               t.Btn_Start.PerformClick()
           End Sub)
        Ui(Sub()
               Main.CrlMonitor.Ckb_Cyclic.Checked = True
           End Sub)
        Pause(1200)
        Ui(Sub() t.Btn_Stop.PerformClick())
        Assert.True(Ui(Function() t.Cht_Sample.Series.Max(Function(x) x.Points.Count)) > 3)
        Assert.True(File.ReadAllLines(Path.Combine(WorkDir, "Trace.txt")).Length > 3)
        ' Min/max from the boxes when autoscale is off, and the zoom dialog.
        Ui(Sub()
               t.Ckb_Autoscale.Checked = True
               t.Txb_Max.Text = "5000"
               t.Txb_Min.Text = "-5000"
               t.Ckb_Autoscale.Checked = False
           End Sub)
        Assert.Equal(5000.0, Ui(Function() t.Cht_Sample.ChartAreas(0).AxisY.Maximum))
        Assert.Equal(1667.0, Ui(Function() t.Cht_Sample.ChartAreas(0).AxisY.Interval))
        ' With the min box empty, leaving the max box applies the new max.
        Ui(Sub()
               t.Txb_Min.Text = ""
               t.Txb_Max.Text = "6000"
               Raise(t.Txb_Max, "OnLeave", EventArgs.Empty)
           End Sub)
        Assert.Equal(6000.0, Ui(Function() t.Cht_Sample.ChartAreas(0).AxisY.Maximum))
        Dim inDialog = WithDialog(Of Form_Trace, Boolean)(Sub() t.Btn_Zoom.PerformClick(), Function(f) Descendants(f).Contains(t))
        Assert.True(inDialog, "zoom")
        Assert.Same(Main, Ui(Function() t.Parent))
    End Sub
    <Fact>
    Public Sub CurveEditorAutomaticReadFitsAndSendsTheCurve()
        Ui(Sub()
               Dim p = Main.CrlParam_All
               p.Ckb_Developer.Checked = True
               p.Ckb_Conf.Checked = True
               Main.CrlMonitor.Ckb_Cyclic.Checked = True
               Main.Button_Cmd_DrvEn.PerformClick()
           End Sub)
        Dim ed = DirectCast(ParameterTests.Edit("LinFnc_A"), CtrlParam_TpLinFnct)
        Dim before = Ui(Function() ed.Ppar.Val_Var_LinFnc)
        ' The reading buttons are in the zoom dialog; it stays open while the test works in it.
        Main.BeginInvoke(New Action(Sub() Main.CrlParam_All.Btn_Zoom.PerformClick()))
        Assert.True(SpinWait.SpinUntil(Function() Ui(Function() Application.OpenForms.OfType(Of CtrlParam_TpLinFnct_Frm)().Any(Function(f) f.Visible)), 5000))
        Ui(Sub()
               ed.CrlMonitorElm_X.SelMonitor("CRef0Mean")
               ed.CrlMonitorElm_Y.SelMonitor("Monitor0")
               ed.Btn_AutomaticRead.PerformClick()
           End Sub)
        Assert.False(Ui(Function() ed.Btn_AutomaticRead.Enabled), "automatic read started")
        ' 2 x 11 points, one every 250 ms, each forced on the board and read from Monitor0.
        Assert.True(SpinWait.SpinUntil(Function() Ui(Function() ed.Btn_AutomaticRead.Enabled), 20000), "automatic read finished")
        Assert.True(BoardStandIn.Log.Split(ControlChars.Lf).Count(Function(l) l.Contains(" Cref0 = ")) >= 22)
        ' A click on the curve sends the fitted curve, as a drag does; then the dialog closes.
        Ui(Sub()
               Raise(ed.Cht_Curve, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
               Application.OpenForms.OfType(Of CtrlParam_TpLinFnct_Frm)().First().Close()
           End Sub)
        Dim sent = Ui(Function() ed.Ppar.Val_Var_LinFnc)
        Assert.NotEqual(before.Pcoef.a1.Coef, sent.Pcoef.a1.Coef)
        Ui(Sub()
               Main.Button_Cmd_DrvDis.PerformClick()
               Main.Btn_Cmd_LdParm.PerformClick()
           End Sub)
        Dim stored = Ui(Function() DirectCast(ParameterTests.RowOf("LinFnc_A").Cells(CInt(CrlParam.dgw_fields_types.IDX_VAL_RAW)).Value, ClsHwCom.stc_Frm_Var_LinFnc))
        Assert.Equal(sent.Pcoef.a1.Coef, stored.Pcoef.a1.Coef)
        Assert.Equal(sent.Ncoef.a2.Shf, stored.Ncoef.a2.Shf)
    End Sub
End Class
