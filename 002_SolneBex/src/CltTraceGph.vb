' Shows up to four live traces of device values on one line chart. Each trace has its own monitor
' element that owns its chart series and its sample buffer. Samples come in one of two ways. In
' the default mode, a monitor timer adds one sample per tick and can also write the active values
' to a recorder. In buffered mode, one command arms a trace on the device, a progress timer waits
' out the estimated fill time, and then a single read pulls the whole buffer. The element list is
' filled once on load, and both the device link (vCom) and the sample count must be set before
' Start.
Imports System.Windows.Forms.DataVisualization.Charting


Public Class CltTraceGph

    Const TOTALBYTETRACEBUF = 1024
    ''' <summary>
    ''' Number of chart series and monitor elements created on first load. Element i is paired with
    ''' series i.
    ''' </summary>
    Const NUM_TRACES = 4

    ''' <summary>
    ''' Hold copies of the rows last passed to ListAddTrace. ListUpdateTrace hands them to every
    ''' element, and the conversion combo changes the stored rows' units.
    ''' </summary>
    Private _TraceRow() As ClsHwCom.Stc_TraceRow  'Data-Eventi-Configurations
    Private _MonRow() As ClsHwCom.Stc_MonRow
    Private _TraceClt As New List(Of CrlMonitorElm)
    Private TimMonitor As Integer
    ''' <summary>
    ''' True until the first logged tick of a run has written the header and opened the recorder.
    ''' Start and Stop set it back, so each run gets a fresh recorder.
    ''' </summary>
    Private _LogHeadsToDo As Boolean = True
    Private Logs As Cls_Recorder


    ''' <summary>
    ''' Y-axis maximum, minimum and grid step, worked out by GetTracesParCalculate and applied to
    ''' the chart by ApplyTracesScale.
    ''' </summary>
    Private mMax As Double = 5
    Private mMin As Double = 0
    Private mStep As Double = 1
    ''' <summary>
    ''' Samples shown across the X axis. The Nsamp box keeps it between 8 and 1000, and in buffered
    ''' mode Start splits it among the active traces.
    ''' </summary>
    Private nSample As Integer

    ''' <summary>
    ''' Load can run more than once, through update_datasource. This flag stops the series and
    ''' elements from being added a second time.
    ''' </summary>
    Private FirstTimeLoadDone As Boolean = False

    Public vCom As ClsHwCom

#Region "Constructors"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

#Region "Utility Function"

    Private Sub TracesGphRedraw()
        Dim TimeMeasUnit As Boolean = False
        For Each Trace As CrlMonitorElm In _TraceClt
            Trace.RedrawTraceGraph(TimeMeasUnit)
        Next
        ApplyTracesScale()
    End Sub
#End Region

#Region "User Control Form"
    Public Sub update_datasource()
        ' Re-runs the load handler to rebuild the conversion list and reapply the user-level lock.
        ' The traces already created are left alone.
        CltTraceGph_Load(Me, Nothing)
    End Sub

    Private Sub CltTraceGph_Load(sender As Object, e As EventArgs) Handles Me.Load
        Cbx_Conversion.DataSource = Nothing
        Cbx_Conversion.Items.Clear()
        ' The combo is bound to the enum's value array, so SelectedIndex lines up with the enum
        ' order. That order is used when the index is cast back in
        ' Cbx_Conversion_SelectedIndexChanged.
        Cbx_Conversion.DataSource = [Enum].GetValues(GetType(clsHwCom_Unit.DataConversion))

        'Lock the selection if user level is BASIC
        If FrmMain.Ctlr_Userlevel_Main.UserLevel <= Ctlr_Userlevel.enUI_Level.USER Then
            ' At USER level or below, conversion is fixed at the second enum entry and the user
            ' cannot change it.
            Cbx_Conversion.SelectedIndex = 1
            Cbx_Conversion.Enabled = False
        Else
            Cbx_Conversion.Enabled = True
        End If

        If Not FirstTimeLoadDone Then
            For i As Integer = 0 To NUM_TRACES - 1
                Cht_Sample.Series.Add(New System.Windows.Forms.DataVisualization.Charting.Series())
                Cht_Sample.Series(i).ChartType = SeriesChartType.Line
                Cht_Sample.Series(i).LegendText = "---"
                Dim TrcMonElm As New CrlMonitorElm(CrlMonitorElm.LayoutStyles.TRACE, Cht_Sample.Series(i))
                ' Elements are stacked down the right side, one element height apart, starting at
                ' y=110. They are anchored top-right so they follow the chart when the control is
                ' resized.
                TrcMonElm.Location = New Point(348, 110 + TrcMonElm.Height * i)
                TrcMonElm.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Right, AnchorStyles)
                ' Each element can ask for the axes to be rescaled, which also clears every
                ' series, or for the chart to be refreshed.
                AddHandler TrcMonElm.ApplyTraceScale, AddressOf Me.ApplyTracesScale
                AddHandler TrcMonElm.RefreshGraph, AddressOf Me.RefreshGraph
                Me.Controls.Add(TrcMonElm)
                _TraceClt.Add(TrcMonElm)
                TrcMonElm.BringToFront()
            Next
            FirstTimeLoadDone = True
        End If
        ' Places the seconds label at about 89.5% of the chart height and 78% of its width, near
        ' the X-axis end.
        Lbl_Sec.Top = CInt(Cht_Sample.Top + (Cht_Sample.Height * 0.895))
        Lbl_Sec.Left = CInt(Cht_Sample.Left + (Cht_Sample.Width * 0.78))
        Btn_Read.Enabled = Ckb_ReadBuffered.Checked
    End Sub

    Public Sub ListClear()
        ' Leaves one default row in place of the stored rows. Each element then clears its own
        ' list.
        ReDim _TraceRow(0)
        For Each Trace As CrlMonitorElm In _TraceClt
            Trace.ListClear()
        Next
    End Sub

    Public Sub ListAddTrace(ByVal MonRow() As ClsHwCom.Stc_MonRow, ByVal ParamArray TraceRow() As ClsHwCom.Stc_TraceRow)
        ' Both arrays are copied into fields sized to the inputs, and then every element gets the
        ' new rows.
        ReDim _TraceRow(TraceRow.Length - 1)
        Array.Copy(TraceRow, _TraceRow, TraceRow.Length)
        ReDim _MonRow(MonRow.Length - 1)
        Array.Copy(MonRow, _MonRow, MonRow.Length)
        ListUpdateTrace()
    End Sub

    Public Sub ListUpdateTrace()
        For Each Trace As CrlMonitorElm In _TraceClt
            Trace.ListAddTrace(_TraceRow, _MonRow)
            ' Each element is also registered with the main form's monitor control.
            FrmMain.CrlMonitor.AddControl(Trace)
        Next
    End Sub
#End Region

#Region "Trace Comands Buttons"
    Private Sub Tmr_Monitor_Tick(sender As Object, e As EventArgs) Handles Tmr_Monitor.Tick
        If Ckb_ReadBuffered.Checked Then
            ' Buffered mode: every tick fetches the traces for all elements and appends the
            ' returned samples. On a communication error, Cyclic is unchecked.
            If vCom.Cmd_GetTrace(_TraceClt) = ClsHwCom.en_CommErr.CommOK Then
                For Each Trace As CrlMonitorElm In _TraceClt
                    Trace.AddSamplesToTrace()
                Next
            Else
                Ckb_Cyclic.Checked = False
            End If
        Else
            ' With no active trace the timer is switched off, but this tick still adds one sample
            ' to every element.
            If GetActiveTraces() = 0 Then
                Tmr_Monitor.Enabled = False
            End If
            For Each Trace As CrlMonitorElm In _TraceClt
                Trace.AddSampleToTrace(nSample)
            Next
            If Ckb_Logs.Checked Then
                Try
                    Dim LogMess As String = ""
                    ' The header lists the names of monitor rows whose Active flag is set, each
                    ' followed by " ;". Each later line lists their current values in the same
                    ' order.
                    If _LogHeadsToDo Then
                        For Each Trace As CrlMonitorElm In _TraceClt
                            If Trace.MonRowReq.Active Then LogMess += (Trace.MonRowReq.Mon.Name & " ;")
                        Next
                        Logs = New Cls_Recorder("Trace", "Trace", LogMess)
                        _LogHeadsToDo = False
                    End If
                    LogMess = ""
                    For Each Trace As CrlMonitorElm In _TraceClt
                        If Trace.MonRowReq.Active Then LogMess += Trace.GetSampleTraceVal.ToString & " ;"
                    Next
                    Logs.RegDataOnStorage(LogMess)
                Catch ex As Exception
                    ' The recorder could not open or write the log: logging stops and the user is told.
                    Ckb_Logs.Checked = False
                    MsgBox("Log stopped: " & ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End If

        ' Rescales the axes so that the newly added points are included.
        Cht_Sample.ChartAreas(0).RecalculateAxesScale()
    End Sub

    Private Sub Ckb_Cyclic_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_Cyclic.CheckedChanged
    End Sub

    Private Sub TB_Time_TextChanged(sender As Object, e As EventArgs) Handles Txb_Time.TextChanged
        Try
            ' Text that is not a number leaves the interval as it was. So does 0 or less, because
            ' the Timer rejects a non-positive interval and the handler catches the error.
            TimMonitor = CInt(Txb_Time.Text)
            Tmr_Monitor.Interval = TimMonitor
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub Txb_Nsamp_TextLeave(sender As Object, e As EventArgs) Handles Txb_Nsamp.Leave, Txb_Nsamp.Validating
        Try
            ' An empty box is left as it is. Non-numeric text is undone to its last value, and a
            ' number is clamped: 5 becomes 8, and 2000 becomes 1000.
            If Txb_Nsamp.Text = "" Then Exit Sub
            If IsNumeric(Txb_Nsamp.Text) Then

                nSample = CInt(Txb_Nsamp.Text)
                If nSample <= 8 Then nSample = 8
                If nSample > 1000 Then nSample = 1000
                Txb_Nsamp.Text = CStr(nSample)
                ' The X-axis labels depend on nSample, so they are rebuilt straight away.
                ApplyTracesScale()
            Else
                Txb_Nsamp.Undo()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Txb_Nsamp_KeyDown(sender As Object, e As KeyEventArgs) Handles Txb_Nsamp.KeyDown
        If e.KeyValue = Keys.Enter Then
            ' Enter applies the sample count at once, without waiting for the box to lose focus.
            Txb_Nsamp_TextLeave(sender, e)
        End If
    End Sub

    Private Function GetActiveTraces() As Integer
        Dim TChanNum As Integer
        For Each Trace As CrlMonitorElm In _TraceClt
            ' Counts the elements whose trace row is active. This count sets how Start splits the
            ' samples, the buffer time and the autoscale branch.
            If Trace.TraceRowReq.Active Then TChanNum += 1
        Next
        Return TChanNum
    End Function

    Private Sub GetTracesParCalculate()
        Dim TChanNum As Integer = GetActiveTraces()
        ' With autoscale off, or with no active trace, the bounds come from the Max and Min boxes.
        ' Text that is not numeric keeps the previous bound.
        If Not Ckb_Autoscale.Checked Or TChanNum = 0 Then
            If IsNumeric(Txb_Max.Text) Then
                mMax = CDbl(IIf(Txb_Max.Text = "NaN", Single.NaN, Txb_Max.Text))
            End If
            If IsNumeric(Txb_Min.Text) Then
                mMin = CDbl(IIf(Txb_Min.Text = "NaN", Single.NaN, Txb_Min.Text))
            End If
            Try
                If Single.IsNaN(CSng(mMax)) Or Single.IsNaN(CSng(mMin)) Then
                    ' When either bound is NaN, a fixed step of 0.2 is used.
                    mStep = 0.2
                Else
                    ' The step is a sixth of the range, rounded to a whole number: max 5 and min 0
                    ' give 0.83, which becomes 1; -10 to 10 gives 3.
                    mStep = Convert.ToInt32((mMax - mMin) / 6.0)
                End If
            Catch ex As Exception
                ' Reached when, for example, a sixth of the range is too large for Int32. The
                ' scale falls back to 0 to 1 with step 0.2, and the boxes are updated to match.
                mMin = 0.0
                mMax = 1.0
                mStep = 0.2
                Txb_Max.Text = CStr(mMax)
                Txb_Min.Text = CStr(mMin)
            End Try
        ElseIf TChanNum = 1 Then
            For Each Trace As CrlMonitorElm In _TraceClt
                If Trace.TraceRowReq.Active Then
                    ' Device limits are scaled down by their decimal count: Max 12345 with Dec 2
                    ' gives 123.45.
                    mMax = Math.Round(Trace.TraceRowReq.Trace.Max / (10 ^ Trace.TraceRowReq.Trace.Dec), 2)
                    mMin = Math.Round(Trace.TraceRowReq.Trace.Min / (10 ^ Trace.TraceRowReq.Trace.Dec), 2)
                    ' A negative minimum puts grid lines at half its size. A zero minimum divides
                    ' the maximum into fifths. Otherwise the span is divided into sixths, and all
                    ' results are rounded to two places.
                    If mMin < 0.0 Then
                        mStep = Math.Abs(mMin) / 2.0
                    ElseIf mMin = 0.0 Then
                        mStep = Math.Abs(mMax) / 5.0
                    ElseIf mMin > 0.0 Then
                        mStep = (Math.Abs(mMax) - Math.Abs(mMin)) / 6.0
                    End If
                    mStep = Math.Round(mStep, 2)
                    Exit For
                End If
            Next
            ' Whenever autoscale is on and at least one trace is active, all three values end up
            ' as NaN. The chart then works out its own Y bounds and interval.
            mMax = Double.NaN
            mMin = Double.NaN
            mStep = Double.NaN
        Else
            mMax = 100
            mMin = -100
            mStep = 20
            mMax = Double.NaN
            mMin = Double.NaN
            mStep = Double.NaN
        End If
    End Sub

    Private Sub Btn_Start_Click(sender As Object, e As EventArgs) Handles Btn_Start.Click
        If Not (FrmMain.Ctlr_Userlevel_Main.UserLevel = Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
            ' Below DEVELOPER level, an interval under 100 ms forces buffered mode and 100 ms or
            ' more forces timer mode, whatever the checkbox showed.
            If Convert.ToInt16(Txb_Time.Text) < 100 Then
                Ckb_ReadBuffered.Checked = True
            Else
                Ckb_ReadBuffered.Checked = False
            End If
        End If

        If Ckb_ReadBuffered.Checked Then

            Dim TChanNum As Integer = GetActiveTraces()
            If TChanNum = 0 Then
                MsgBox("No active traces present")
                Exit Sub
            End If
            ' The sample total is shared among the active traces. For example, 256 samples on 3
            ' traces gives CInt(85.33) = 85 each, and each element's old samples are cleared.
            Dim NSampleTrace As Integer = CInt(CDbl(nSample) / CDbl(TChanNum))
            For Each Trace As CrlMonitorElm In _TraceClt
                Trace.TraceRowReq.TraceSamples = New Single(-1) {}
                Trace.TraceRowReq.Nsample = NSampleTrace
            Next
            ' Arms the device trace with the active count and the sample period. The progress bar
            ' then counts up, in milliseconds, to the estimated fill time, and Tmr_Process reads
            ' the buffer when the bar reaches its end.
            vCom.Cmd_SetTrace(_TraceClt, TChanNum, CInt(Txb_Time.Text))
            Bar_ProcessCmd.Maximum = CalcBufTime()
            Bar_ProcessCmd.Value = 0
            Tmr_Process.Enabled = True
            Ckb_Cyclic.Checked = True
        Else
            Tmr_Monitor.Interval = CInt(Txb_Time.Text)
            Tmr_Monitor.Enabled = True
            ' In timer mode the axes are set up before the first tick adds samples.
            ApplyTracesScale()
        End If
        _LogHeadsToDo = True
    End Sub

    Private ScaleSmapleCounter As Integer
    Private Sub Btn_Stop_Click(sender As Object, e As EventArgs) Handles Btn_Stop.Click
        If Ckb_ReadBuffered.Checked Then
            Ckb_Cyclic.Checked = False
        Else
            Tmr_Monitor.Enabled = False
        End If
        ScaleSmapleCounter = 0
        Try
            ' A run that never logged has no recorder, so Close is wrapped in a Try and the stop
            ' still completes.
            Logs.Close()
        Catch ex As Exception

        End Try
        _LogHeadsToDo = True
    End Sub

    Private Sub Btn_Read_Click(sender As Object, e As EventArgs) Handles Btn_Read.Click
        ' Start sets the same Nsample on every element, so only the first element is checked.
        If _TraceClt(0).TraceRowReq.Nsample <= 0 Then
            MsgBox("No Samples to read", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If GetActiveTraces() <> 0 Then
            If vCom.Cmd_GetTrace(_TraceClt) <> ClsHwCom.en_CommErr.CommOK Then
                Ckb_Cyclic.Checked = False
            Else
                ' After a successful read, every element redraws its graph and the axes are
                ' rescaled.
                TracesGphRedraw()
            End If
        End If
        Bar_ProcessCmd.Value = 0
    End Sub

    Private Function CalcBufTime() As Integer
        Dim TChanNum As Integer = GetActiveTraces()
        Dim BuffTime As Integer
        If TChanNum <> 0 Then
            ' Estimated time to fill a 256-slot buffer shared by the active traces. For example, 2
            ' traces at 50 ms give 128 × 50 = 6400 ms, and the margin makes it 7400. With no
            ' active trace, the monitor interval is used.
            BuffTime = CInt(256 / CDbl(TChanNum))
            BuffTime = CInt(BuffTime * CDbl(Txb_Time.Text))
            BuffTime += 1000  ' 1 sec margine
        Else : BuffTime = Tmr_Monitor.Interval
        End If
        Return BuffTime
    End Function

    Private Sub Tmr_Process_Tick(sender As Object, e As EventArgs) Handles Tmr_Process.Tick
        ' The bar value counts elapsed milliseconds. When the next step would reach the maximum,
        ' the timer stops and the buffer read runs once.
        If (Bar_ProcessCmd.Value + Tmr_Process.Interval) >= Bar_ProcessCmd.Maximum Then
            Bar_ProcessCmd.Value = Bar_ProcessCmd.Maximum
            Tmr_Process.Enabled = False
            Btn_Read_Click(sender, e)
            Bar_ProcessCmd.Value = 0
        Else
            Bar_ProcessCmd.Value += Tmr_Process.Interval
        End If
    End Sub

    Private Sub RefreshGraph(sender As Object, e As System.EventArgs)
        Cht_Sample.Refresh()
    End Sub

    Private Sub ApplyTracesScale(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Used by the elements' ApplyTraceScale event: every series is cleared before the axes are
        ' rescaled.
        TracesSamplesClear()
        ApplyTracesScale()
    End Sub
    Private Sub TracesSamplesClear()
        For Each Trace As CrlMonitorElm In _TraceClt
            Trace.ClearSerie()
        Next
    End Sub
    Private Sub ApplyTracesScale()

        GetTracesParCalculate()

        Cht_Sample.ChartAreas(0).AxisY.Interval = mStep
        Cht_Sample.ChartAreas(0).AxisY.Maximum = mMax
        Cht_Sample.ChartAreas(0).AxisY.Minimum = mMin
        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Clear()
        ' Six X-axis divisions: 300 samples give a grid and label spacing of 50.
        Dim IntX As Double = nSample / 6.0

        Cht_Sample.ChartAreas(0).AxisX.MajorGrid.Interval = IntX

        Cht_Sample.ChartAreas(0).AxisX.MinorGrid.Interval = IntX
        If Ckb_ReadBuffered.Checked Then
            If Not Double.IsNaN(IntX) Then
                ' The step is kept at 1 or more so the loop always moves forward. Because the step
                ' is rounded with CInt, 1.5 becomes 2.
                If IntX < 1.0 Then IntX = 1.0
                Dim NumLabel As Integer = CInt(nSample / IntX)
                ' Each label covers 30 units either side of sample i and shows i times the
                ' interval, in seconds. For example, i = 50 at 200 ms shows "10.0". Two decimals
                ' are used for intervals under 100 ms.
                For i As Integer = 0 To nSample Step CInt(IntX)
                    If Tmr_Monitor.Interval < 100 Then
                        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Add(i - 30, i + 30, Format(i * Tmr_Monitor.Interval / 1000, "0.00"))
                    Else
                        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Add(i - 30, i + 30, Format(i * Tmr_Monitor.Interval / 1000, "0.0"))
                    End If
                Next
            End If
        Else
            If Not Double.IsNaN(IntX) Then
                If IntX < 1.0 Then IntX = 1.0
                Dim NumLabel As Integer = CInt(nSample / IntX)
                ' In timer mode the labels are measured from the newest sample. With 300 samples
                ' at 200 ms, i = 0 shows -60.0 and i = 300 shows 0.0.
                For i As Integer = 0 To nSample Step CInt(IntX)
                    If Tmr_Monitor.Interval < 100 Then
                        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Add(i - 30, i + 30, Format((nSample - i) * Tmr_Monitor.Interval / 1000, "0.00"))
                    Else
                        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Add(i - 30, i + 30, Format((i - nSample) * Tmr_Monitor.Interval / 1000, "0.0"))
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub Ckb_Autoscale_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_Autoscale.CheckedChanged
        ApplyTracesScale()
    End Sub

#End Region

#Region "Save Application Parameter"
    Public Sub AppSetting(ByVal AppSet As ClsStoreApp_Trc)

        ' The index is cleared first, so setting it again below always raises
        ' SelectedIndexChanged. A saved setting that fails for one element is written to Debug and
        ' skipped.
        Cbx_Conversion.SelectedIndex = -1
        For i As Integer = 0 To (_TraceClt.Count() - 1)
            Try
                _TraceClt(i).AppSetting(AppSet.ISet(i))
            Catch ex As Exception
                Debug.WriteLine(ex.Message)
            End Try
        Next i
        Txb_Nsamp.Text = CStr(AppSet.Txb_Nsamp)
        ' nSample is set directly here. A saved count is not clamped, because the Nsamp Leave
        ' handler does not run.
        nSample = AppSet.Txb_Nsamp
        Txb_Time.Text = CStr(AppSet.Txb_Time)
        Txb_Time_check()
        If FrmMain.Ctlr_Userlevel_Main.UserLevel <= Ctlr_Userlevel.enUI_Level.USER Then
            Cbx_Conversion.SelectedIndex = 1
            ' Cyclic is unchecked before it is set, so CheckedChanged is raised even when the box
            ' was already checked.
            Ckb_Cyclic.Checked = False
            Ckb_Cyclic.Checked = True
        Else
            ' A saved index is used only if the combo has that many items.
            If AppSet.Cbx_Conversion < Cbx_Conversion.Items.Count Then Cbx_Conversion.SelectedIndex = AppSet.Cbx_Conversion
            Ckb_Cyclic.Checked = False
            Ckb_Cyclic.Checked = AppSet.Ckb_Cyclic
        End If
        Txb_Max.Text = CStr(IIf(AppSet.Gph_Max = Double.NaN, "", AppSet.Gph_Max))
        Txb_Min.Text = CStr(IIf(AppSet.Gph_Min = Double.NaN, "", AppSet.Gph_Min))
        ' Setting the box to False first makes the final assignment raise CheckedChanged, which
        ' reapplies the scale.
        Ckb_Autoscale.Checked = False
        Ckb_Autoscale.Checked = (AppSet.Ckb_Autoscale <> 0)
        Ckb_ReadBuffered.Checked = AppSet.Ckb_ReadBuffered
    End Sub

    Public Sub AppSettingUpdate(ByVal AppSet As ClsStoreApp_Trc)
        For i As Integer = 0 To (_TraceClt.Count() - 1)
            Try
                AppSet.ISet(i) = _TraceClt(i).AppSettingUpdate()
            Catch ex As Exception
                Debug.WriteLine(ex.Message)
            End Try
        Next i
        AppSet.Txb_Nsamp = nSample
        AppSet.Txb_Time = CInt(Txb_Time.Text)
        AppSet.Ckb_Cyclic = Ckb_Cyclic.Checked
        AppSet.Cbx_Conversion = Cbx_Conversion.SelectedIndex
        AppSet.Ckb_ReadBuffered = Ckb_ReadBuffered.Checked
        AppSet.Ckb_Autoscale = Ckb_Autoscale.Checked
        ' An empty box or "NaN" is stored as NaN. Any other text is converted to Double.
        AppSet.Gph_Max = CDbl(IIf(Txb_Max.Text = "" Or Txb_Max.Text = "NaN", Double.NaN, Txb_Max.Text))
        AppSet.Gph_Min = CDbl(IIf(Txb_Min.Text = "" Or Txb_Min.Text = "NaN", Double.NaN, Txb_Min.Text))
    End Sub

#End Region

#Region "Misc. buttons"

    Private Sub Txb_Max_TextLeave(sender As Object, e As EventArgs) Handles Txb_Max.Leave
        ' Typing a bound turns autoscale off. If it was on, its CheckedChanged handler rescales at
        ' once. An empty box changes nothing else.
        Ckb_Autoscale.Checked = False
        If Txb_Max.Text = "" Then
        ElseIf IsNumeric(Txb_Max.Text) Then
            ' A max below a numeric min is replaced by min + 1, so min 3 gives 4. With the min box
            ' empty the scale is applied as it is.
            If IsNumeric(Txb_Min.Text) AndAlso Convert.ToDouble(Txb_Max.Text) < Convert.ToDouble(Txb_Min.Text) Then
                MsgBox("Data error, verify parameters", MsgBoxStyle.Critical)
                ' The corrected value is only written to the box. The scale is not reapplied until
                ' the next edit or rescale.
                Txb_Max.Text = CStr(CDbl(Txb_Min.Text) + 1.0)
            Else
                ApplyTracesScale()
            End If
        End If
    End Sub

    Private Sub Txb_Min_TextLeave(sender As Object, e As EventArgs) Handles Txb_Min.Leave
        Ckb_Autoscale.Checked = False
        If Txb_Min.Text = "" Then
        ElseIf IsNumeric(Txb_Min.Text) Then
            ' A min above a numeric max is replaced by max - 1.
            If IsNumeric(Txb_Max.Text) AndAlso Convert.ToDouble(Txb_Max.Text) < Convert.ToDouble(Txb_Min.Text) Then
                MsgBox("Data error, verify parameters", MsgBoxStyle.Critical)
                Txb_Min.Text = CStr(CDbl(Txb_Max.Text) - 1.0)
            Else
                ApplyTracesScale()
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Buttons 1 to 4 set the Y-axis label format: the chart default, then one, two or three
        ' decimal places.
        Cht_Sample.ChartAreas(0).AxisY.LabelStyle.Format = ""
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Cht_Sample.ChartAreas(0).AxisY.LabelStyle.Format = "0.0"
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Cht_Sample.ChartAreas(0).AxisY.LabelStyle.Format = "0.00"
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Cht_Sample.ChartAreas(0).AxisY.LabelStyle.Format = "0.000"
    End Sub

    Private Sub Btn_Zoom_Click(sender As Object, e As EventArgs) Handles Btn_Zoom.Click
        ' A control can have only one parent. It is taken off the main form, hosted modally in the
        ' trace form at half the screen width and 80% of its height, and put back when that form
        ' closes.
        FrmMain.Controls.Remove(Me)
        Form_Trace.Width = CInt((Screen.PrimaryScreen.Bounds.Width / 2))
        Form_Trace.Height = CInt((Screen.PrimaryScreen.Bounds.Height * 0.8))
        Form_Trace.Link(Me)
        Form_Trace.ShowDialog()
        FrmMain.Controls.Add(Me)
        FrmMain.BringToFront()
        Me.Refresh()
    End Sub

    Private Sub Cbx_Conversion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cbx_Conversion.SelectedIndexChanged
        If Not _TraceRow Is Nothing Then
            For Each Trace As ClsHwCom.Stc_TraceRow In (_TraceRow)
                ' The selected index is cast to the enum, which matches because the combo is bound
                ' to the enum's values. It is written to the units of each stored row, and then
                ' every element redraws.
                Trace.Trace.Units.Conversion = CType(Cbx_Conversion.SelectedIndex, clsHwCom_Unit.DataConversion)
            Next
        End If
        TracesGphRedraw()
    End Sub

    Private Sub Txb_Time_Leave(sender As Object, e As EventArgs) Handles Txb_Time.Leave
        Txb_Time_check()
    End Sub

    Private Sub Txb_Time_check()
        If FrmMain.Ctlr_Userlevel_Main.UserLevel = Ctlr_Userlevel.enUI_Level.DEVELOPER Then
            ' Only at DEVELOPER level: empty or non-numeric text, or an interval under 100 ms
            ' outside buffered mode, is reset to 100. CInt is reached only after IsNumeric has
            ' passed.
            If Txb_Time.Text = "" OrElse Not IsNumeric(Txb_Time.Text) OrElse (Not Ckb_ReadBuffered.Checked And CInt(Txb_Time.Text) < 100) Then
                Txb_Time.Text = CStr(100)
            End If

        End If
    End Sub

#End Region

#Region "Read Buffered Checks"
    Private Sub Ckb_ReadBuffered_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_ReadBuffered.CheckedChanged
        If Ckb_ReadBuffered.Checked Then
            Btn_Read.Enabled = True
            ' Buffered reads are driven by Tmr_Process, so the per-sample monitor timer is
            ' stopped.
            If Tmr_Monitor.Enabled Then Tmr_Monitor.Enabled = False
        Else
            Btn_Read.Enabled = False
            Txb_Time_check()
        End If
    End Sub

#End Region

#Region "User level check"
    Public Sub Ctlr_Userlevel_Main_LevelChanged(sender As Object, e As EventArgs)
        ' A Select Case does not fall through. SERVICE, TEST, ADVANCED and MANUAL leave visibility
        ' as it was, and only DEVELOPER and USER change it.
        Select Case FrmMain.Ctlr_Userlevel_Main.UserLevel
            Case Ctlr_Userlevel.enUI_Level.DEVELOPER
                Lbl_Nsamp.Visible = True
                Txb_Nsamp.Visible = True
                Ckb_ReadBuffered.Visible = True
                Btn_Read.Visible = True

            Case Ctlr_Userlevel.enUI_Level.SERVICE
            Case Ctlr_Userlevel.enUI_Level.TEST
            Case Ctlr_Userlevel.enUI_Level.ADVANCED
            Case Ctlr_Userlevel.enUI_Level.MANUAL
            Case Ctlr_Userlevel.enUI_Level.USER
                Lbl_Nsamp.Visible = False
                Txb_Nsamp.Visible = False
                Ckb_ReadBuffered.Visible = False
                ' USER level hides the sampling controls, forces buffered mode and fixes the
                ' sample text at 256.
                Ckb_ReadBuffered.Checked = True
                Btn_Read.Visible = False
                Txb_Nsamp.Text = CStr(256)
        End Select

    End Sub


#End Region

End Class
