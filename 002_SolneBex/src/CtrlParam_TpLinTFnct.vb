''' <summary>
''' Edits a two-table piecewise transfer function and can acquire its points from hardware. The
''' tables are the positive and negative x/y point lists held in _Val. Raw table values span ±24000
''' and are drawn on a ±100 chart, so every conversion between them multiplies or divides by 240.
''' Load fills a data grid and the chart series from _Val. The user can then drag points, or let
''' Timer_AutRead_Tick force references and read monitor values into the chart; Calc_Tabs copies
''' those chart values into the grid, and Btn_Update writes the grid back into _Val. SendParameters
''' then raises ValChange with the updated parameter row, but never while isLoading is set.
''' </summary>
Public Class CtrlParam_TpLinTFnct
    Inherits CtrlParam_Tp

#Region "CCParam events"

    ''' <summary>
    ''' Raised by SendParameters with a SendEventArgsParm that wraps the base parameter row after
    ''' _Val has been copied into it.
    ''' </summary>
    Public Event ValChange As EventHandler
    Public Event ParamSend As EventHandler
    Public Event ForceRef As EventHandler

    ''' <summary>
    ''' Working copy of the transfer-function tables. Only the first Npts_p entries of xp/yp and the
    ''' first Npts_n entries of xn/yn are read. Values are in raw units, so 24000 is drawn at 100 on
    ''' the chart.
    ''' </summary>
    Private _Val As ClsHwCom.stc_Frm_Var_LinTFnc

#End Region
#Region "enumeratores"
    ' Horizontal is the reference
    Public Enum direction
        vetical
        horizontal
        all
    End Enum

    Public Enum functionaModes
        manual
        auto
    End Enum
#End Region
#Region "Defininitons"
    ''' <summary>
    ''' Chart half-range in chart units. Together with X_SCALE it gives the conversion factor 24000
    ''' / 100 = 240; for example, a raw value of 6000 is drawn at 25.
    ''' </summary>
    Const Y_GRAPH = 100
    Const X_GRAPH = 100
    Const Y_SCALE = 24000
    Const X_SCALE = 24000
    ''' <summary>
    ''' The limit text boxes accept -24000..0 for the minimum and 0..24000 for the maximum, through
    ''' Txb_ModifyValue.
    ''' </summary>
    Const MIN_LIMIT_MIN = -24000
    Const MAX_LIMIT_MIN = 0

    Const MIN_LIMIT_MAX = 0
    Const MAX_LIMIT_MAX = 24000

    Const X_SCALE_SAMPES = 200
    Const LIMIT_STEP = 100
    ''' <summary>
    ''' Accepted range for the sample-count text box; Txb_ModifyValue rejects values outside 4..30.
    ''' </summary>
    Const MIN_SAMPLES = 4
    Const MAX_SAMPLES = 30

    ''' <summary>
    ''' Accepted range, in milliseconds, for the interval between forcing a point and reading it
    ''' during the automatic read.
    ''' </summary>
    Const MIN_TIME_INTERVAL = 400
    Const MAX_TIME_INTERVAL = 5000

    Const X_SCALE_LOWER_LIMIT = 0

#End Region
#Region "variables"

    ''' <summary>
    ''' Limit_min_gph and Limit_max_gph bound the guide line drawn by DrawGuideLines. They start at
    ''' ±100 in Load. NumSamples sets the point count used by DrawReferenceLines and the automatic
    ''' read.
    ''' </summary>
    Dim Limit_min_gph As Integer
    Dim Limit_max_gph As Integer
    Dim NumSamples As Integer
    Dim timeInterval As Integer

    ''' <summary>
    ''' Each flag is set by any KeyUp in its text box and cleared by Txb_ModifyValue. A Leave
    ''' without typing therefore leaves the value untouched and sends nothing.
    ''' </summary>
    Dim Limit_min_check As Boolean
    Dim Limit_max_check As Boolean
    Dim NumSamples_check As Boolean
    Dim timeInterval_check As Boolean
    Dim Reference_check As Boolean
    Dim ReadVal_check As Boolean

    Dim isForceOn As Boolean ' inidca se il force è attivo o meno

    Dim vCom As ClsHwCom

    Dim AcqPoints(-1) As PtSa
    Private Structure PtSa
        Dim X As Single
        Dim Y As Single
    End Structure


    ''' <summary>
    ''' Indices into Cht_Curve.Series: 0 is the guide line, 1 and 2 are the axis lines, 3/4 are the
    ''' editable point curves, 5/6 are the tables with x and y swapped, and 7/8 pair each curve Y
    ''' with the adjusted X. DESIDERATA also serves as the chart-area index 0.
    ''' </summary>
    Const NO_CURVE_SELECTED = -1
    Const DESIDERATA = 0
    Const NEGATIVE_CURVE_INDEX = 3
    Const POSITIVE_CURVE_INDEX = 4

    Const NEGATIVE_ADJUSTED_INDEX = 5
    Const POSITIVE_ADJUSTED_INDEX = 6

    Const NEGATIVE_CURVEADJ_INDEX = 7
    Const POSITIVE_CURVEADJ_INDEX = 8

    ''' <summary>
    ''' Used in Load as the default sample count when the positive table is empty.
    ''' </summary>
    Const SPACER As Integer = 10

    Dim isLoading As Boolean '  indica se siamo in fase di caricamento, serve per bloccare l'invio dei parametri
    ' a causa di cambiamenti dei controlli (es. cbx_type.selectedindexchanged)

#End Region
#Region "Reference axis"

    Dim RefPointP_Y(-1) As Double
    Dim RefPointP_X(-1) As Double

    Dim RefPointN_Y(-1) As Double
    Dim RefPointN_X(-1) As Double

#End Region

    Public RemoteMonitor As ClsServerConnection

#Region "public parameters"
    ' rappresenta il codice seriale dell'elemento del monitor
    Public Property Prm_TpLinTFnct_MonY As Integer
        Get
            ' Reports the monitor element's current code through AppSettingUpdate, or 0 if that
            ' call throws. The setter only stores the backing field, which Load passes to
            ' AppSetting, so a value set after Load has no effect on the element.
            Try
                Return CrlMonitorElm_Y.AppSettingUpdate()
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(value As Integer)
            _Prm_TpLinTFnct_MonY = value

        End Set
    End Property
    ' rappresenta il codice seriale dell'elemento del monitor
    Public Property Prm_TpLinTFnct_MonX As Integer
        Get
            ' Same pattern as the Y property, applied to the X monitor element.
            Try
                Return CrlMonitorElm_X.AppSettingUpdate()
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(value As Integer)
            _Prm_TpLinTFnct_MonX = value
        End Set
    End Property

    ''' <summary>
    ''' Read once in Load to restore the monitor selections.
    ''' </summary>
    Private _Prm_TpLinTFnct_MonY As Integer
    Private _Prm_TpLinTFnct_MonX As Integer

#End Region

    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        vCom = comm
    End Sub

#Region "form"

    ''' <summary>
    ''' Unregisters the two monitor elements that Load added to the main monitor panel.
    ''' </summary>
    Private Sub CtrlParam_TpLinTFnct_Disposed(sender As Object, e As EventArgs) Handles MyClass.Disposed
        FrmMain.CrlMonitor.RemoveControl(CrlMonitorElm_X)
        FrmMain.CrlMonitor.RemoveControl(CrlMonitorElm_Y)
        If Not IsDisposed Then Dispose()
    End Sub
    Const SCALEOFFSET = 0.2


    Private Sub CtrlParam_TpLinTFnct_Load(sender As Object, e As EventArgs) Handles MyClass.Load

        ' Default guide-line bounds and default 1000 ms read interval. Load_parameters does not
        ' change these.
        Limit_min_gph = -100
        Limit_max_gph = 100


        ' The sample count follows the positive table length, falling back to 10 when the table is
        ' empty; for example, Npts_p = 8 gives NumSamples = 8.
        If _Val.Npts_p <> 0 Then
            NumSamples = _Val.Npts_p
        Else
            NumSamples = SPACER
        End If
        timeInterval = 1000

        Txb_limitMin.Text = Limit_min_gph
        Txb_limitMax.Text = Limit_max_gph
        Txb_samples.Text = NumSamples
        Txb_timeInterval.Text = timeInterval

        ' The conversion combo is filled from the enum values, and index 1 is preselected. Its
        ' change handler only sets the monitors' unit conversion and does not send parameters.
        Cbx_Conversion.DataSource = [Enum].GetValues(GetType(clsHwCom_Unit.DataConversion))
        Cbx_Conversion.SelectedIndex = 1

        ' isLoading brackets the type selection and radio-button setup, so the resulting
        ' SelectedIndexChanged in Cbx_type reaches SendParameters and is dropped there.
        isLoading = True
        Load_parameters()
        RdB_ForceY.Checked = True

        isLoading = False


        Txb_reference.Enabled = False
        Txb_readedVal.Enabled = False

        ' The elements are registered with the main monitor and its list is refreshed before the
        ' saved codes are applied with AppSetting.
        FrmMain.CrlMonitor.AddControl(CrlMonitorElm_X)
        FrmMain.CrlMonitor.AddControl(CrlMonitorElm_Y)

        FrmMain.CrlMonitor.ListUpdateMon()

        CrlMonitorElm_X.AppSetting(_Prm_TpLinTFnct_MonX)
        CrlMonitorElm_Y.AppSetting(_Prm_TpLinTFnct_MonY)

        ' Starts with no point selected and the reference box disabled; FindObject enables it
        ' later.
        objectToMove.foundedObject = NO_CURVE_SELECTED
        setMode(False)
        ' Each grid row has four cells: table letter, index, x and y. Positive rows come first, so
        ' negative entry r sits at row Npts_p + r, which Calc_Tabs and Btn_Update both rely on.
        Dim riga(3) As Object

        DataGridValues.Rows.Clear() ' cancella tutte le righe

        For r = 0 To _Val.Npts_p - 1

            riga(0) = "p"
            riga(1) = r
            riga(2) = _Val.xp(r)
            riga(3) = _Val.yp(r)

            DataGridValues.Rows.Add(riga)
        Next

        For r = 0 To _Val.Npts_n - 1

            riga(0) = "N"
            riga(1) = r
            riga(2) = _Val.xn(r)
            riga(3) = _Val.yn(r)

            DataGridValues.Rows.Add(riga)
        Next


        ' Guide line first, then series 3-8 from the tables, then axes and axis lines.
        DrawGuideLines()

        FillCurveElements()
        DrawCurveReferences()

        ' In remote mode, checking the box fires Ckb_extMonitor_CheckedChanged, which creates and
        ' connects RemoteMonitor.
        If My.Application.Run_mode = My.MyApplication.En_AppRunMode.USE_REMOTE Then
            Ckb_extMonitor.Visible = True
            Ckb_extMonitor.Checked = True
        Else
            Ckb_extMonitor.Visible = False
            Ckb_extMonitor.Checked = False
        End If


    End Sub
    ''' <summary>
    ''' The setter stores the row in the base class, then loads the linear-function values through
    ''' PValVarLinear. That call refreshes the type combo outside isLoading, so any index change
    ''' there is sent at once.
    ''' </summary>
    Public Overrides Property Ppar As ClsHwCom.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(value As ClsHwCom.Stc_ParRow)
            MyBase.Ppar = value
            _Val = value.Val_Var_LinTFnc
            PValVarLinear = Ppar.Val_Var_LinTFnc
            MyBase.Ppar = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning through this property also reselects Cbx_type from the new Type value.
    ''' </summary>
    Private Property PValVarLinear As ClsHwCom.stc_Frm_Var_LinTFnc
        Get
            Return _Val
        End Get
        Set(value As ClsHwCom.stc_Frm_Var_LinTFnc)
            _Val = value
            Load_parameters()
        End Set
    End Property
    ''' <summary>
    ''' Selects the curve type stored in _Val. An index equal to Items.Count passes this check but
    ''' is rejected by the combo box, and that exception is ignored here.
    ''' </summary>
    Private Sub Load_parameters()
        Try
            If Cbx_type.Items.Count >= _Val.Type Then
                Cbx_type.SelectedIndex = _Val.Type
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "aux"

    ''' <summary>
    ''' Scales an index by 24000 / (100 * 1.2) = 200 before mapping it. For example, an index of 0.5
    ''' becomes 100. Both Short locals, 120 and 24000, fit in a Short.
    ''' </summary>
    Private Function fnc_x_to_y_Ref_idx(X_idx) As Single
        Dim y_scale_lower_limit As Short
        Dim x_scale_upper_limit As Short

        y_scale_lower_limit = Y_GRAPH * (1 + SCALEOFFSET)
        x_scale_upper_limit = Y_SCALE
        Dim el_px As Single

        el_px = X_idx * (x_scale_upper_limit / y_scale_lower_limit)

        Return fnc_x_to_y_Ref(el_px)

    End Function

    ''' <summary>
    ''' Both branches return xx unchanged, so guide and reference lines drawn with it lie on y = x.
    ''' </summary>
    Private Function fnc_x_to_y_Ref(ByVal xx As Single) As Single
        ' ci possono essere due modalità di selezione: uno positivo+negativo, uno positivo
        ' In pratica posso avere valori negativi e o positivi per la variabile sw

        ' la scala potrebbe essere differente per valori positivi e negativi
        Dim limit_gph As Single


        If xx < 0 Then
            limit_gph = xx
        Else
            limit_gph = xx
        End If

        Return limit_gph

    End Function

    ''' <summary>
    ''' Same 200 scaling as fnc_x_to_y_Ref_idx, but the result goes through fnc_x_to_y_Lin instead.
    ''' </summary>
    Private Function fnc_x_to_y_Lin_idx(X_idx) As Single
        Dim y_scale_lower_limit As Short
        Dim x_scale_upper_limit As Short

        y_scale_lower_limit = Y_GRAPH * (1 + SCALEOFFSET)
        x_scale_upper_limit = Y_SCALE
        Dim el_px As Single

        el_px = X_idx * (x_scale_upper_limit / y_scale_lower_limit)
        Return fnc_x_to_y_Lin(el_px)
    End Function

    ''' <summary>
    ''' Returns xx unchanged. If an exception occurs, it shows the overflow label and returns 0.
    ''' </summary>
    Private Function fnc_x_to_y_Lin(ByVal xx As Single) As Single
        Dim limit_gph As Single
        Try
            If xx < 0 Then
                limit_gph = xx

            Else
                limit_gph = xx

            End If
        Catch ex As Exception
            Lbl_Overflow.Visible = True
            Return 0
        End Try
        Return limit_gph

    End Function

    ''' <summary>
    ''' Passes yy through fnc_x_to_y_Lin, so the result equals yy.
    ''' </summary>
    Private Function fnc_y_to_y_Adj(ByVal yy As Single) As Single
        Dim yyy As Single
        yyy = fnc_x_to_y_Lin(yy)
        Return yyy
    End Function
    ''' <summary>
    ''' Writes chart values back into the grid, scaled by 24000 / 100 = 240 and truncated with Int,
    ''' which floors. For example, a chart value of 12.5 becomes 3000, and -12.51 becomes -3003. The
    ''' force mode decides which column receives the value; the other column keeps its table value.
    ''' </summary>
    Private Sub Calc_Tabs()

        For Idx = 0 To _Val.Npts_p - 1
            If RdB_ForceY.Checked Then
                ' Positive grid rows share their index with points of series 4, so the grid and
                ' the curve must hold at least Npts_p entries.
                DataGridValues.Rows(Idx).Cells(2).Value = Int(Cht_Curve.Series(4).Points(Idx).XValue * X_SCALE / Y_GRAPH)
            End If
            If RdB_ForceX.Checked Then
                DataGridValues.Rows(Idx).Cells(3).Value = Int(Cht_Curve.Series(4).Points(Idx).YValues(0) * X_SCALE / Y_GRAPH)
            End If
        Next

        ' In positive-only mode, the negative rows keep their existing values.
        If Not Ckb_positiveOnly.Checked Then
            For Idx = 0 To _Val.Npts_n - 1
                If RdB_ForceY.Checked Then
                    DataGridValues.Rows(Idx + _Val.Npts_p).Cells(2).Value = Int(Cht_Curve.Series(3).Points(Idx).XValue * X_SCALE / Y_GRAPH)
                End If
                If RdB_ForceX.Checked Then
                    DataGridValues.Rows(Idx + _Val.Npts_p).Cells(3).Value = Int(Cht_Curve.Series(3).Points(Idx).YValues(0) * X_SCALE / Y_GRAPH)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Converts fval to a Short fixed-point coefficient: fval * 32767 is rounded by CLng, then
    ''' shifted right by nsh. For example, fval 0.5 and nsh 1 give 16383.5, which rounds to 16384,
    ''' then 8192. A result beyond the Short range throws and shows the overflow label, leaving Cf
    ''' and sh unchanged.
    ''' </summary>
    Private Sub poliCoefNormS(ByVal fval As Single, ByRef Cf As Short, ByRef sh As Short, ByVal nsh As Integer)

        ' coefficiente di scala

        Try
            Cf = CLng(fval * Short.MaxValue) >> nsh
            sh = nsh
        Catch ex As Exception
            Lbl_Overflow.Visible = True
        End Try

    End Sub

#End Region

#Region "Cht manage"

    ''' <summary>
    ''' Both limits evaluate to Truncate(100 * 1.2) = 120, so all three axes span -120..120, or
    ''' 0..120 in positive-only mode.
    ''' </summary>
    Private Sub DrawCurveReferences()
        Dim LimMin_gph, LimMax_gph As Integer

        LimMin_gph = Math.Truncate(Y_GRAPH * (1 + SCALEOFFSET))
        LimMax_gph = Math.Truncate(Y_GRAPH * (1 + SCALEOFFSET))

        ' An interval of 100 with an offset of 20 from -120 puts grid lines at -100, 0 and 100.
        Cht_Curve.ChartAreas(DESIDERATA).AxisX.Minimum = If(Ckb_positiveOnly.Checked, 0, -LimMin_gph)
        Cht_Curve.ChartAreas(DESIDERATA).AxisX.Maximum = LimMin_gph
        Cht_Curve.ChartAreas(DESIDERATA).AxisX.Interval = LIMIT_STEP
        Cht_Curve.ChartAreas(DESIDERATA).AxisX.IntervalOffset = If(Ckb_positiveOnly.Checked, 0, LIMIT_STEP / 5)

        Cht_Curve.ChartAreas(DESIDERATA).AxisY.Minimum = If(Ckb_positiveOnly.Checked, 0, -LimMax_gph)
        Cht_Curve.ChartAreas(DESIDERATA).AxisY.Maximum = LimMax_gph
        Cht_Curve.ChartAreas(DESIDERATA).AxisY.Interval = LIMIT_STEP
        Cht_Curve.ChartAreas(DESIDERATA).AxisY.IntervalOffset = If(Ckb_positiveOnly.Checked, 0, LIMIT_STEP / 5)

        Cht_Curve.ChartAreas(DESIDERATA).AxisY2.Minimum = If(Ckb_positiveOnly.Checked, 0, -LimMax_gph)
        Cht_Curve.ChartAreas(DESIDERATA).AxisY2.Maximum = LimMax_gph
        Cht_Curve.ChartAreas(DESIDERATA).AxisY2.Interval = LIMIT_STEP
        Cht_Curve.ChartAreas(DESIDERATA).AxisY2.IntervalOffset = If(Ckb_positiveOnly.Checked, 0, LIMIT_STEP / 5)


        ' Series 1 is the horizontal axis line from -120 to 0, drawn only when negatives are
        ' shown. Series 2 is the vertical line at x = 0 from -1 to 119.
        Cht_Curve.Series(1).Points.Clear()
        If Not Ckb_positiveOnly.Checked Then
            Cht_Curve.Series(1).Points.AddXY(-LimMax_gph, 0)
            Cht_Curve.Series(1).Points.AddXY(0, 0)
        End If
        Cht_Curve.Series(2).Points.Clear()
        Cht_Curve.Series(2).Points.AddXY(0, -1)
        Cht_Curve.Series(2).Points.AddXY(0, LimMax_gph - 1)

        Cht_Curve.Refresh()

    End Sub
    ''' <summary>
    ''' Redraws the guide line only when the positive table has points. Each branch samples g from
    ''' Limit_min_gph to Limit_max_gph and normalises g to the ±100 chart range.
    ''' </summary>
    Private Sub DrawGuideLines()

        Cht_Curve.Series(DESIDERATA).Points.Clear()


        If _Val.Npts_p > 0 Then
            If Ckb_positiveOnly.Checked Then
                Dim DifLimit As Single
                ' The step gives about 200 intervals across the range. With -100 and 100 the step
                ' is 1, giving 201 points.
                DifLimit = (Math.Abs(Limit_min_gph) + Math.Abs(Limit_max_gph)) / (Y_GRAPH * 2)

                ' ciclo di controllo lo faccio considerando che le tabelle, siano una positiove e y negativa
                For g As Single = Limit_min_gph To Limit_max_gph Step DifLimit
                    Cht_Curve.Series(DESIDERATA).Points.AddXY(g * Y_GRAPH / Math.Abs(Limit_max_gph), fnc_x_to_y_Ref(g))
                Next
            Else
                Dim DifLimit As Single
                DifLimit = (Math.Abs(Limit_min_gph) + Math.Abs(Limit_max_gph)) / (Y_GRAPH * 2)

                ' ciclo di controllo lo faccio considerando che le tabelle, siano una positiove e y negativa

                For g As Single = Limit_min_gph To Limit_max_gph Step DifLimit

                    ' Each half is normalised separately, so both ends reach ±100. For example,
                    ' with bounds -50 and 200 the step is 1.25; g = -50 maps to -100 and g = 200
                    ' maps to 100.
                    If g < 0 Then
                        Cht_Curve.Series(DESIDERATA).Points.AddXY(g * Y_GRAPH / Math.Abs(Limit_min_gph), fnc_x_to_y_Ref(g))
                    Else
                        Cht_Curve.Series(DESIDERATA).Points.AddXY(g * Y_GRAPH / Math.Abs(Limit_max_gph), fnc_x_to_y_Ref(g))
                    End If

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Replaces curves 3 and 4 with straight diagonal points evenly spaced over 0..-100 and 0..100.
    ''' This discards any points loaded from the tables or set by dragging.
    ''' </summary>
    Private Sub DrawReferenceLines()

        If Not Ckb_positiveOnly.Checked Then
            Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.Clear()
            ' With NumSamples = 4, the negative curve gets x = 0, -25, -50, -75 and -100, each
            ' with y equal to x. Both curves hold NumSamples + 1 points.
            For a = 0 To -NumSamples Step -1
                Dim b As Double
                b = 100 / NumSamples * a
                Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.AddXY(a * 100 / NumSamples, fnc_x_to_y_Ref(b))
            Next

        End If

        Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.Clear()
        For a = 0 To NumSamples
            Dim b As Double
            b = 100 / NumSamples * a
            Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.AddXY(a * 100 / NumSamples, fnc_x_to_y_Ref(b))
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds series 3-8 from the tables, converting raw values to chart units with * 100 /
    ''' 24000; for example, 12000 becomes 50. Each block has its own Try, so a failure in one still
    ''' lets the later blocks run.
    ''' </summary>
    Private Sub FillCurveElements()
        ' crea i punti conversione da gradi a motor command
        Try
            Cht_Curve.Series(NEGATIVE_ADJUSTED_INDEX).Points.Clear()
            Cht_Curve.Series(POSITIVE_ADJUSTED_INDEX).Points.Clear()

            If Not Ckb_positiveOnly.Checked Then
                ' Negative entries are added from the last index down to 0.
                For lin_n = _Val.Npts_n - 1 To 0 Step -1
                    Cht_Curve.Series(NEGATIVE_ADJUSTED_INDEX).Points.AddXY(_Val.yn(lin_n) * 100 / X_SCALE, _Val.xn(lin_n) * 100 / X_SCALE)
                Next
            End If


            For lin_p = 0 To _Val.Npts_p - 1
                Cht_Curve.Series(POSITIVE_ADJUSTED_INDEX).Points.AddXY(_Val.yp(lin_p) * 100 / X_SCALE, _Val.xp(lin_p) * 100 / X_SCALE)
            Next

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try


        '  crea i punti del curve a partire dai gradi
        Try

            Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.Clear()
            Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.Clear()

            If Not Ckb_positiveOnly.Checked Then
                For lin_n = _Val.Npts_n - 1 To 0 Step -1
                    Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.AddXY(_Val.xn(lin_n) * 100 / X_SCALE, _Val.yn(lin_n) * 100 / X_SCALE)
                Next
            End If


            For lin_p = 0 To _Val.Npts_p - 1
                Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.AddXY(_Val.xp(lin_p) * 100 / X_SCALE, _Val.yp(lin_p) * 100 / X_SCALE)
            Next

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try


        ' Each point of series 7/8 takes its X from the curve's Y and its Y from the adjusted
        ' series' X at the same index, so series 3/5 and 4/6 must have equal point counts.
        Try ' calcola le curve adjusted a partire dai punti del curve
            Cht_Curve.Series(NEGATIVE_CURVEADJ_INDEX).Points.Clear()


            If Not Ckb_positiveOnly.Checked Then
                ' Walking the negative curve backwards reverses its order a second time relative
                ' to the table.
                For i = Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.Count - 1 To 0 Step -1
                    Cht_Curve.Series(NEGATIVE_CURVEADJ_INDEX).Points.AddXY(Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(i).YValues(0), Cht_Curve.Series(NEGATIVE_ADJUSTED_INDEX).Points(i).XValue)
                Next
            End If


            Cht_Curve.Series(POSITIVE_CURVEADJ_INDEX).Points.Clear()

            For i = 0 To Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.Count - 1
                Cht_Curve.Series(POSITIVE_CURVEADJ_INDEX).Points.AddXY(Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(i).YValues(0), Cht_Curve.Series(POSITIVE_ADJUSTED_INDEX).Points(i).XValue)
            Next

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds only the swapped-axis series 5 and 6 from the tables, leaving curves 3/4, which may
    ''' have been dragged, as they are.
    ''' </summary>
    Private Sub UpdateValuesLines()

        '  crea i punti conversione da gradi a motor command
        Try
            Cht_Curve.Series(NEGATIVE_ADJUSTED_INDEX).Points.Clear()
            Cht_Curve.Series(POSITIVE_ADJUSTED_INDEX).Points.Clear()

            If Not Ckb_positiveOnly.Checked Then
                For lin_n = _Val.Npts_n - 1 To 0 Step -1
                    Cht_Curve.Series(NEGATIVE_ADJUSTED_INDEX).Points.AddXY(_Val.yn(lin_n) * 100 / X_SCALE, _Val.xn(lin_n) * 100 / X_SCALE)
                Next
            End If

            For lin_p = 0 To _Val.Npts_p - 1
                Cht_Curve.Series(POSITIVE_ADJUSTED_INDEX).Points.AddXY(_Val.yp(lin_p) * 100 / X_SCALE, _Val.xp(lin_p) * 100 / X_SCALE)
            Next

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Sub

#End Region
#Region "value change"

    ''' <summary>
    ''' Steps a numeric text box by step_val on plus/up keys, clamped to max, and on minus/down
    ''' keys, clamped to min. It marks the key as handled and returns True. Other keys, or
    ''' non-numeric text, fall through and return the default False.
    ''' </summary>
    Private Function Txb_KeyChangeValue(ByVal sender As Object, ByVal e As KeyEventArgs, ByVal max As Integer, ByVal min As Integer, ByVal step_val As Integer) As Boolean
        If e.KeyValue = Keys.Add Or e.KeyValue = Keys.Up Or e.KeyValue = Keys.Oemplus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                Dim val As Single
                val = Convert.ToSingle(CType(sender, TextBox).Text)
                val += step_val
                If val > max Then
                    val = max
                End If
                CType(sender, TextBox).Text = val
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            End If
        Else
            If e.KeyValue = Keys.Subtract Or e.KeyValue = Keys.Down Or e.KeyValue = Keys.OemMinus Then
                If IsNumeric(CType(sender, TextBox).Text) Then
                    Dim val As Single
                    val = Convert.ToSingle(CType(sender, TextBox).Text)
                    val -= step_val
                    If val < min Then
                        val = min
                    End If
                    CType(sender, TextBox).Text = val
                    e.Handled = True
                    e.SuppressKeyPress = True
                    Return True
                End If
            End If

        End If

    End Function
    ''' <summary>
    ''' With select_all, the whole text is selected. Otherwise the selection starts at the end of
    ''' the text.
    ''' </summary>
    Private Sub Txb_SelectText(ByVal sender As Object, ByVal select_all As Boolean)
        If select_all Then
            CType(sender, TextBox).SelectionStart = 0
        Else
            CType(sender, TextBox).SelectionStart = CType(sender, TextBox).TextLength
        End If
        CType(sender, TextBox).SelectionLength = CType(sender, TextBox).TextLength
    End Sub
    ''' <summary>
    ''' Applies a typed value only when check is set. Empty text becomes min; any other non-numeric
    ''' text restores the previous value and exits. The value is rounded half-to-even (2.5 becomes
    ''' 2, 3.5 becomes 4) and stored, then sent, only when it lies within min..max. In every checked
    ''' case the box then shows the stored value without decimals.
    ''' </summary>
    Private Sub Txb_ModifyValue(ByVal sender As Object, ByRef check As Boolean, ByRef val_variable As Single, ByRef min As Integer, ByVal max As Integer)
        Dim value As Double

        Dim txb As TextBox
        txb = CType(sender, TextBox)


        If Not IsNumeric(txb.Text) Then
            If txb.Text = "" Then
                txb.Text = min
            Else
                txb.Text = val_variable
                Exit Sub
            End If
        End If

        If check Then
            Try
                ' A value outside the range is dropped silently, and the formatting below restores
                ' the previous value in the box.
                value = Math.Round(Convert.ToDouble(txb.Text), 0, MidpointRounding.ToEven)
                If value <= max And value >= min Then
                    val_variable = value
                    SendParameters(sender) 'invio nuovi parametri
                End If
            Catch ex As Exception
                Debug.WriteLine("Txb_ModifyValue : " & ex.Message)
            End Try
            txb.Text = FormatNumber(val_variable, 0)
            ' Clearing the flag makes a later Leave without new typing do nothing.
            check = False

        End If

    End Sub


    ''' <summary>
    ''' After a change in sample count, the guide line, the diagonal reference curves, the axes and
    ''' the adjusted series are all redrawn.
    ''' </summary>
    Private Sub Txb_samples_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_samples.Leave
        Txb_ModifyValue(sender, NumSamples_check, NumSamples, MIN_SAMPLES, MAX_SAMPLES)
        DrawGuideLines()
        DrawReferenceLines()
        DrawCurveReferences()
        UpdateValuesLines()

    End Sub
    Private Sub Txb_timeInterval_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_timeInterval.Leave
        Txb_ModifyValue(sender, timeInterval_check, timeInterval, MIN_TIME_INTERVAL, MAX_TIME_INTERVAL)


    End Sub

    Private Sub Txb_limitMin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_limitMin.Leave
        ' MIN_LIMIT_MIN allows values down to -24000, while the guide line uses this value
        ' directly as a chart bound.
        Txb_ModifyValue(sender, Limit_min_check, Limit_min_gph, MIN_LIMIT_MIN, 0)
        DrawGuideLines()
        DrawReferenceLines()
        DrawCurveReferences()
        UpdateValuesLines()

    End Sub

    Private Sub Txb_limitMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_limitMax.Leave
        ' The order differs from the minimum handler, but each redraw call here works on its own
        ' series.
        Txb_ModifyValue(sender, Limit_max_check, Limit_max_gph, 0, MAX_LIMIT_MAX)
        DrawCurveReferences()
        DrawGuideLines()
        DrawReferenceLines()
        UpdateValuesLines()
    End Sub


    ''' <summary>
    ''' Works only when a point on curve 3 or 4 is selected. It applies the typed reference to that
    ''' point's X within ±100, then moves both cursors onto the point.
    ''' </summary>
    Private Sub Txb_reference_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_reference.Leave
        'Reference
        If objectToMove.foundedObject <> NEGATIVE_CURVE_INDEX And objectToMove.foundedObject <> POSITIVE_CURVE_INDEX Then
            Exit Sub
        End If

        Dim Pos As System.Windows.Forms.DataVisualization.Charting.DataPoint
        Pos = Cht_Curve.Series(objectToMove.foundedObject).Points(objectToMove.pointIndex)
        ' The point's XValue property is passed ByRef, so VB writes the accepted value back to the
        ' property after the call.
        Txb_ModifyValue(sender, Reference_check, Pos.XValue, -X_GRAPH, X_GRAPH)

        ' aggiorna elementi grafici
        Dim PosX As Integer
        Dim PosY As Integer


        ' The point's values are converted to pixels because SetCursorPixelPosition takes a pixel
        ' position.
        PosX = Cht_Curve.ChartAreas(0).AxisX.ValueToPixelPosition(Cht_Curve.Series(objectToMove.foundedObject).Points(objectToMove.pointIndex).XValue())
        PosY = Cht_Curve.ChartAreas(0).AxisY.ValueToPixelPosition(Cht_Curve.Series(objectToMove.foundedObject).Points(objectToMove.pointIndex).YValues(0))
        Dim PosInd As New Point(PosX, PosY)

        Cht_Curve.ChartAreas(0).CursorX.SetCursorPixelPosition(PosInd, False)
        Cht_Curve.ChartAreas(0).CursorY.SetCursorPixelPosition(PosInd, False)
    End Sub

#End Region
#Region "keyup part"

    ''' <summary>
    ''' Every key marks the value as edited; Enter applies it at once through the Leave handler.
    ''' </summary>
    Private Sub Txb_samples_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_samples.KeyUp
        NumSamples_check = True
        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_samples_Leave(sender, e)
    End Sub
    Private Sub Txb_timeInterval_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_timeInterval.KeyUp
        timeInterval_check = True

        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_timeInterval_Leave(sender, e)
    End Sub
    Private Sub Txb_limitMin_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_limitMin.KeyUp
        Limit_min_check = True
        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_limitMin_Leave(sender, e)
    End Sub
    Private Sub Txb_limitMax_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_limitMax.KeyUp
        Limit_max_check = True

        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_limitMax_Leave(sender, e)
    End Sub
    Private Sub Txb_reference_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_reference.KeyUp
        Reference_check = True

        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_reference_Leave(sender, e)
    End Sub


#End Region

#Region "mode"
    ' cambia modalitò di funzionamento ed abilita le oramazioni
    Private Sub setMode(ByVal state As Boolean)

        ' Only enables or disables the reference box; Load calls it with False.
        Txb_reference.Enabled = state

    End Sub
#End Region
#Region "AutorREAD"
    ''' <summary>
    ''' Needs a selected point and a non-empty Y monitor. It forces the reference box value scaled
    ''' by 240 (for example, 50 becomes 12000), then state 100 reads the monitor after 1000 ms.
    ''' </summary>
    Private Sub Btn_ReadSingle_Click(sender As Object, e As EventArgs) Handles Btn_ReadSingle.Click
        If objectToMove.foundedObject = NO_CURVE_SELECTED Or CrlMonitorElm_Y.Txb_Mon.Text = "" Then Exit Sub
        Dim vv As Single
        vv = Txb_reference.Text() * X_SCALE / Y_GRAPH

        ForceOn(vv)
        Btn_ReadSingle.Enabled = False
        Timer_AutRead_State = 100
        Timer_AutRead.Interval = 1000 ' attende uno step
        Timer_AutRead.Enabled = True
    End Sub

    ''' <summary>
    ''' State 1 with a 1 ms interval starts the sequence almost at once; state 1 then sets the
    ''' interval to timeInterval.
    ''' </summary>
    Private Sub Btn_AutomaticRead_Click(sender As Object, e As EventArgs) Handles Btn_AutomaticRead.Click
        Btn_AutomaticRead.Enabled = False

        Timer_AutRead_State = 1
        Timer_AutRead.Interval = 1 ' attende uno step
        Timer_AutRead.Enabled = True
    End Sub

    ' esegue force rispecchiando il future result
    Private Sub sample_force(ByVal CurveIdx As Integer)
        ' Forces the chart value of the point at Timer_AutRead_Count, scaled by 240. The X value
        ' is used in ForceX mode and the Y value otherwise. For example, a point with x = -50 in
        ' ForceX mode forces -12000.
        Dim vv As Single
        If RdB_ForceX.Checked Then
            vv = Cht_Curve.Series(CurveIdx).Points(Timer_AutRead_Count).XValue * X_SCALE / Y_GRAPH
        Else
            vv = Cht_Curve.Series(CurveIdx).Points(Timer_AutRead_Count).YValues(0) * X_SCALE / Y_GRAPH
        End If

        Txb_reference.Text = FormatNumber(vv.ToString, 2)
        ForceOn(vv)  ' attive la sorgente seguente
    End Sub
    ' esegue la lettura monitor
    Private Sub sample_read(CurveIdx As Integer)
        ' Reads the monitor opposite to the forced axis and stores it in the point at
        ' Timer_AutRead_Count, converted to chart units with the curve's sign. For example, a
        ' reading of 12000 on the negative curve becomes -50.
        Dim sel_direction As Single
        Dim vv As Single
        sel_direction = IIf(CurveIdx = NEGATIVE_CURVE_INDEX, -1, 1)
        ' Any curve type other than index 0 redirects the store from curve 3/4 to the paired
        ' series 7/8.
        If Not Cbx_type.SelectedIndex = 0 Then CurveIdx += 4

        If RdB_ForceX.Checked Then


            If Ckb_extMonitor.Checked Then
                vv = RemoteMonitor.Direct_RD_monitor(CrlMonitorElm_Y)
            Else
                vv = Convert.ToDouble(CrlMonitorElm_Y.GetSample)
            End If
            vv = sel_direction * vv / X_SCALE * Y_GRAPH
            Cht_Curve.Series(CurveIdx).Points(Timer_AutRead_Count).YValues(0) = vv

        Else
            If Ckb_extMonitor.Checked Then
                vv = RemoteMonitor.Direct_RD_monitor(CrlMonitorElm_X)
            Else
                vv = Convert.ToDouble(CrlMonitorElm_X.GetSample)
            End If
            vv = sel_direction * vv / X_SCALE * Y_GRAPH
            Cht_Curve.Series(CurveIdx).Points(Timer_AutRead_Count).XValue = vv

        End If


        Txb_readedVal.Text = FormatNumber(vv.ToString, 2)
    End Sub
    'se 1 forza la richiesta 
    'se 2 esegue la lettura e forza il prossimo punto
    'se 3 esegue la lettura  e forza il prossimo punto
    'se 4 disattiva force
    Dim Timer_AutRead_State = 0
    ''' <summary>
    ''' State 0 is idle and state 100 is a single-point read. Timer_AutRead_Count is the index of
    ''' the point last forced.
    ''' </summary>
    Dim Timer_AutRead_Count = 0

    ''' <summary>
    ''' Each tick reads the result of the previous force before forcing the next point, so each
    ''' point gets one timeInterval to settle.
    ''' </summary>
    Private Sub Timer_AutRead_Tick(sender As Object, e As EventArgs) Handles Timer_AutRead.Tick

        Select Case Timer_AutRead_State
            Case 0
                Exit Sub  'non fare nulla
            Case 1 '' inizio l'autoread : sample force
                Timer_AutRead.Interval = timeInterval ' attende uno step
                ' The negative pass starts at index NumSamples, the -100 end of a series built by
                ' DrawReferenceLines, and walks down to index 0.
                If Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.Count > 0 Then ' ci sono campioni negativi abbastanza
                    Timer_AutRead_Count = NumSamples
                    sample_force(NEGATIVE_CURVE_INDEX)
                    Timer_AutRead_State = 2
                    Exit Sub

                ElseIf Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.Count > 0 Then ' eseguo i positivi
                    Timer_AutRead_Count = 0 '' parte dal piu negativo
                    sample_force(POSITIVE_CURVE_INDEX)
                    Timer_AutRead_State = 3
                    Exit Sub

                Else
                    Timer_AutRead_State = 4
                    Exit Sub
                End If
            Case 2 '' negative case
                sample_read(NEGATIVE_CURVE_INDEX)
                ' Once index 0 is read, control passes to the positive curve, or to state 4 if
                ' that curve is empty.
                If Timer_AutRead_Count > 0 Then '' se ci sono punto persistenti
                    Timer_AutRead_Count -= 1
                    sample_force(NEGATIVE_CURVE_INDEX)
                Else
                    If Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.Count > 0 Then ' eseguo i positivi
                        Timer_AutRead_Count = 0 '' parte dal piu negativo
                        sample_force(POSITIVE_CURVE_INDEX)
                        Timer_AutRead_State = 3
                    Else
                        Timer_AutRead_State = 4
                    End If

                End If
            Case 3 ' positive case
                sample_read(POSITIVE_CURVE_INDEX)
                ' The positive pass reads indices 0 through NumSamples - 1.
                If Timer_AutRead_Count < NumSamples - 1 Then
                    Timer_AutRead_Count += 1
                    sample_force(POSITIVE_CURVE_INDEX)
                Else
                    Timer_AutRead_State = 4
                End If
            ' Releases the force, copies the read values into the grid, redraws, and stops the
            ' timer.
            Case 4 ' fine normale test 
                ForceOff()  ' mette il force a zero
                Calc_Tabs()
                DrawCurveReferences()
                UpdateValuesLines()

                Btn_AutomaticRead.Enabled = True
                Timer_AutRead.Enabled = False
                Timer_AutRead_State = 0

            ' Reads the point that was selected when Btn_ReadSingle was pressed, using its stored
            ' index, then updates the grid. This path does not call ForceOff.
            Case 100 '' richiesta grafica singola
                Timer_AutRead_Count = objectToMove.pointIndex

                sample_read(objectToMove.foundedObject)
                Calc_Tabs()
                DrawCurveReferences()
                UpdateValuesLines()
                Timer_AutRead_State = 0
                Btn_ReadSingle.Enabled = True
        End Select

    End Sub

    ''' <summary>
    ''' Passes the reference value to the main monitor and records that a force was applied.
    ''' </summary>
    Private Sub ForceOn(ByVal value As Single)
        isForceOn = True
        FrmMain.CrlMonitor.SetReference(True, 0, value)
    End Sub

    ''' <summary>
    ''' Sends the release only if ForceOn has run at least once; isForceOn is never cleared here.
    ''' </summary>
    Public Sub ForceOff()
        If isForceOn Then FrmMain.CrlMonitor.SetReference(False, 0, 0)
    End Sub

#End Region
#Region "MouseMoving"

    ''' <summary>
    ''' The point currently being dragged or edited: its series index, point index, allowed
    ''' direction and value bounds.
    ''' </summary>
    Public Structure moveobject
        Dim foundedObject As Integer
        Dim pointIndex As Integer
        Dim Direction As direction
        Dim minimum As Double
        Dim maximum As Double
        Dim singleStep As Double
    End Structure

    Dim objectToMove As moveobject

    ''' <summary>
    ''' Searches curve 3 then curve 4, and the first point within ±5 chart units of xPos is
    ''' selected. When fullAproximation is False, an exact X match also counts. A match fills
    ''' objectToMove, shows the point's values, places and shows the cursors, and returns True.
    ''' Otherwise the selection and the text boxes are cleared, and the cursors are hidden.
    ''' </summary>
    Private Function FindObject(ByVal xPos As Double, ByVal yPos As Double, ByVal fullAproximation As Boolean) As Object

        Dim range As Integer = 5
        For selected_graph = 3 To 4
            For idx = 0 To Cht_Curve.Series(selected_graph).Points.Count - 1
                Dim min_range As Integer
                ' This evaluates to 24000 * 5 / 100 = 1200, which is wider than the ±120 Y axis,
                ' so in practice only the X window decides the match.
                min_range = Y_SCALE * range / Y_GRAPH
                ' cerca un punto entro un tot range dalla posizione

                With Cht_Curve.Series(selected_graph).Points(idx)
                    ' Both curves share the same handling; only the stored series index differs.
                    If (Not fullAproximation And .XValue = xPos) Or (.XValue < xPos + range And .XValue > xPos - range And (.YValues(0) < yPos + min_range And .YValues(0) > yPos - min_range)) Then

                        If selected_graph = NEGATIVE_CURVE_INDEX Then
                            '  seleziona l'oggetto trovato
                            objectToMove.foundedObject = NEGATIVE_CURVE_INDEX
                            objectToMove.pointIndex = idx
                            objectToMove.Direction = direction.vetical
                            objectToMove.minimum = -Y_SCALE
                            objectToMove.maximum = Y_SCALE
                            objectToMove.singleStep = LIMIT_STEP
                            '  leggo il valore

                            Cht_Curve.ChartAreas(0).CursorY.IsUserEnabled = True
                            Cht_Curve.ChartAreas(0).CursorX.IsUserEnabled = False

                            Txb_reference.Text = .XValue
                            Txb_readedVal.Text = .YValues(0)

                            Dim PosX As Integer
                            Dim PosY As Integer

                            PosX = Cht_Curve.ChartAreas(0).AxisX.ValueToPixelPosition(.XValue)
                            PosY = Cht_Curve.ChartAreas(0).AxisY.ValueToPixelPosition(.YValues(0))
                            Dim PosInd As New Point(PosX, PosY)

                            Cht_Curve.ChartAreas(0).CursorX.SetCursorPixelPosition(PosInd, False)
                            Cht_Curve.ChartAreas(0).CursorY.SetCursorPixelPosition(PosInd, False)

                            '  evidenzia valore trovato (linea orizzontale ed vertical cursor)
                            Cht_Curve.ChartAreas(0).CursorX.LineWidth = 1
                            Cht_Curve.ChartAreas(0).CursorY.LineWidth = 1

                            Txb_reference.Enabled = True
                            Txb_readedVal.Enabled = False
                            Return True
                        End If
                        If selected_graph = POSITIVE_CURVE_INDEX Then
                            '  seleziona l'oggetto trovato
                            objectToMove.foundedObject = POSITIVE_CURVE_INDEX
                            objectToMove.pointIndex = idx
                            objectToMove.Direction = direction.vetical

                            objectToMove.minimum = -Y_SCALE
                            objectToMove.maximum = Y_SCALE
                            objectToMove.singleStep = LIMIT_STEP


                            '  leggo il valore

                            Cht_Curve.ChartAreas(0).CursorY.IsUserEnabled = True
                            Cht_Curve.ChartAreas(0).CursorX.IsUserEnabled = False

                            Txb_reference.Text = .XValue
                            Txb_readedVal.Text = .YValues(0)

                            Dim PosX As Integer
                            Dim PosY As Integer

                            PosX = Cht_Curve.ChartAreas(0).AxisX.ValueToPixelPosition(.XValue)
                            PosY = Cht_Curve.ChartAreas(0).AxisY.ValueToPixelPosition(.YValues(0))
                            Dim PosInd As New Point(PosX, PosY)

                            Cht_Curve.ChartAreas(0).CursorX.SetCursorPixelPosition(PosInd, False)
                            Cht_Curve.ChartAreas(0).CursorY.SetCursorPixelPosition(PosInd, False)

                            '  evidenzia valore trovato (linea orizzontale ed vertical cursor)
                            Cht_Curve.ChartAreas(0).CursorX.LineWidth = 1
                            Cht_Curve.ChartAreas(0).CursorY.LineWidth = 1

                            Txb_reference.Enabled = True
                            Txb_readedVal.Enabled = False
                            Return True
                        End If

                    End If
                End With

            Next
        Next
        ' Reached when no point matched, for example after a click on empty space.
        objectToMove.foundedObject = NO_CURVE_SELECTED
        Txb_reference.Text = ""
        Txb_readedVal.Text = ""
        Cht_Curve.ChartAreas(0).CursorX.LineWidth = 0
        Cht_Curve.ChartAreas(0).CursorY.LineWidth = 0
        Return False

    End Function
    ' sposta il punto in corrispondeza della posizione della variabile locale
    Private Sub SetVariableToControl(ByVal yPos As Double, ByVal xPos As Double)
        ' Moves the selected point to yPos. When the point crosses zero, it is moved to the other
        ' curve and then selected again there.
        Dim idx As Integer
        Select Case objectToMove.foundedObject


            Case NEGATIVE_CURVE_INDEX
                If yPos >= 0 Then

                    ' Inserts before the first positive point whose X is at least xPos, or at the
                    ' end if none is. This keeps the positive curve in ascending X order.
                    For idx = 0 To Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.Count - 1
                        If xPos <= Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(idx).XValue Then
                            Exit For
                        End If
                    Next

                    Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.Insert(idx, Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(objectToMove.pointIndex))

                    Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.RemoveAt(objectToMove.pointIndex)
                    ' An exact-X search re-selects the moved point, so later drags apply to its
                    ' new series and index.
                    FindObject(xPos, yPos, False)
                Else
                    Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(objectToMove.pointIndex).YValues(0) = yPos
                End If
                Txb_readedVal.Text = yPos
            Case POSITIVE_CURVE_INDEX

                If yPos < 0 Then
                    ' The negative curve is kept in descending X order, from 0 towards -100, so it
                    ' inserts before the first point whose X is at most xPos.
                    For idx = 0 To Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.Count - 1
                        If xPos >= Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(idx).XValue Then
                            Exit For
                        End If
                    Next
                    Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.Insert(idx, Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(objectToMove.pointIndex))
                    Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.RemoveAt(objectToMove.pointIndex)
                    FindObject(xPos, yPos, False)

                Else
                    Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(objectToMove.pointIndex).YValues(0) = yPos

                End If
                Txb_readedVal.Text = yPos


        End Select

    End Sub

    ''' <summary>
    ''' True between MouseDown and MouseUp on the chart.
    ''' </summary>
    Dim mClicked As Boolean
    Private Sub Cht_curve_MouseMove(sender As Object, e As MouseEventArgs) Handles Cht_Curve.MouseMove

        If mClicked And objectToMove.foundedObject <> NO_CURVE_SELECTED Then

            Dim mousePt As Point

            mousePt = New Point(e.X, e.Y)
            ' Only the Y cursor follows the mouse. PosX therefore keeps the X cursor position set
            ' at MouseDown.
            Cht_Curve.ChartAreas(0).CursorY.SetCursorPixelPosition(mousePt, False)
            Dim PosX As Double
            Dim PosY As Double

            PosX = Cht_Curve.ChartAreas(0).CursorX.Position
            PosY = Cht_Curve.ChartAreas(0).CursorY.Position

            ' Values beyond 1.2 times the bounds are clamped to the bound itself; with ±24000 the
            ' thresholds are ±28800.
            If objectToMove.Direction = direction.vetical Then
                ' posso solo modire in verticale

                If PosY > (objectToMove.maximum * 1.2) Then
                    Dim val As Integer
                    val = objectToMove.maximum
                    SetVariableToControl(val, PosX)

                Else
                    If PosY < (objectToMove.minimum * 1.2) Then
                        Dim val As Integer
                        val = objectToMove.minimum
                        SetVariableToControl(val, PosX)
                    Else
                        SetVariableToControl(PosY, PosX)
                    End If

                End If

            End If

            ' Redraws the axes and the adjusted series after each drag step; series 7/8 are not
            ' rebuilt here.
            DrawCurveReferences()
            UpdateValuesLines()
        End If
    End Sub

    ''' <summary>
    ''' Hides the cursors and disables the text boxes, then places both cursors at the click point
    ''' and searches there. A successful FindObject enables the reference box again.
    ''' </summary>
    Private Sub Cht_curve_MouseDown(sender As Object, e As MouseEventArgs) Handles Cht_Curve.MouseDown
        mClicked = True
        '' disattiva cursore
        Cht_Curve.ChartAreas(0).CursorX.LineWidth = 0
        Cht_Curve.ChartAreas(0).CursorY.LineWidth = 0
        Txb_reference.Enabled = False
        Txb_readedVal.Enabled = False

        ' determina effettivo punto
        Dim mousePt As Point


        mousePt = New Point(e.X, e.Y)
        ' posiziona i cursori 
        Cht_Curve.ChartAreas(0).CursorY.SetCursorPixelPosition(mousePt, False)
        Cht_Curve.ChartAreas(0).CursorX.SetCursorPixelPosition(mousePt, False)

        Dim PosX As Double
        Dim PosY As Double

        PosX = Cht_Curve.ChartAreas(0).CursorX.Position
        PosY = Cht_Curve.ChartAreas(0).CursorY.Position

        FindObject(PosX, PosY, True)
    End Sub


    ''' <summary>
    ''' Sends _Val as it currently is; dragging changes only the chart series.
    ''' </summary>
    Private Sub Cht_curve_MouseUp(sender As Object, e As MouseEventArgs) Handles Cht_Curve.MouseUp
        mClicked = False
        ' invio parametri
        Try
            SendParameters(sender)
        Catch ex As Exception
            Debug.WriteLine("Cht_curve_MouseUp - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the chosen type, redraws, and sends, unless isLoading is set.
    ''' </summary>
    Private Sub Cbx_type_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbx_type.SelectedIndexChanged
        _Val.Type = CType(Cbx_type.SelectedIndex, ClsHwCom.en_Frm_Var_LinType)
        DrawCurveReferences()
        UpdateValuesLines()
        SendParameters(sender)
    End Sub
    ' metodo che setta i controlli del cchart per la modalità preview o per le modalità standard
    Private mPreview As Boolean = True
    ''' <summary>
    ''' Preview hides the chart, the monitors and the read controls. The conversion combo is synced
    ''' from the X monitor's units when they exist.
    ''' </summary>
    Public Sub SetPreview(ByVal preview As Boolean)
        mPreview = preview

        Dim ShowAllControls As Boolean
        ShowAllControls = Not mPreview

        Me.Cht_Curve.Visible = ShowAllControls
        Me.CrlMonitorElm_X.Visible = ShowAllControls
        Me.CrlMonitorElm_Y.Visible = ShowAllControls
        Me.Lbl_Xvalue.Visible = ShowAllControls
        Me.Lbl_YValue.Visible = ShowAllControls
        Me.Btn_AutomaticRead.Visible = ShowAllControls
        Me.Btn_ReadSingle.Visible = ShowAllControls
        Me.Cbx_Conversion.Visible = ShowAllControls
        Me.Lbl_Conversion.Visible = ShowAllControls
        Me.Ckb_positiveOnly.Visible = ShowAllControls

        If CrlMonitorElm_X.MonRowReq.Mon.Units IsNot Nothing Then
            Cbx_Conversion.SelectedIndex = CrlMonitorElm_X.MonRowReq.Mon.Units.Conversion
        End If

        Me.Refresh()


    End Sub
    Private Sub SendParameters(ByVal sender As Object)

        ' Load sets isLoading so that control changes made during setup do not send parameters.
        If isLoading Then
            Debug.WriteLine("Send aborted for loading")
            Exit Sub
        End If

        Debug.WriteLine("Parameter sending")

        Try
            ' Copies _Val into the base parameter row before wrapping it, so listeners receive the
            ' current tables.
            _par.Val_Var_LinTFnc = _Val

            Dim Sea As SendEventArgsParm

            Sea = New SendEventArgsParm(_par)

            RaiseEvent ValChange(sender, Sea)
        Catch ex As Exception
            Debug.WriteLine("SendParameters - " & ex.Message)
        End Try

    End Sub

    Private Sub Cbx_Conversion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cbx_Conversion.SelectedIndexChanged
        ' Only the X units are checked, while the Y units are assigned as well.
        If CrlMonitorElm_X.MonRowReq.Mon.Units Is Nothing Then Exit Sub ' condizione singola per evitare l'errore quando c'è solo la Y
        CrlMonitorElm_X.MonRowReq.Mon.Units.Conversion = Cbx_Conversion.SelectedIndex
        CrlMonitorElm_Y.MonRowReq.Mon.Units.Conversion = Cbx_Conversion.SelectedIndex
    End Sub

#End Region

    ''' <summary>
    ''' Switching positive-only mode redraws everything, including the diagonal reference curves.
    ''' </summary>
    Private Sub Ckb_positiveOnly_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_positiveOnly.CheckedChanged
        DrawGuideLines()
        DrawReferenceLines()
        DrawCurveReferences()
        UpdateValuesLines()
    End Sub

    ''' <summary>
    ''' Copies the grid back into the tables, positive rows first and negative rows from offset
    ''' Npts_p, then redraws from the tables and sends.
    ''' </summary>
    Private Sub Btn_Update_Click(sender As Object, e As EventArgs) Handles Btn_Update.Click

        For Idx = 0 To _Val.Npts_p - 1
            _Val.xp(Idx) = DataGridValues.Rows(Idx).Cells(2).Value
            _Val.yp(Idx) = DataGridValues.Rows(Idx).Cells(3).Value
        Next

        For Idx = 0 To _Val.Npts_n - 1
            _Val.xn(Idx) = DataGridValues.Rows(Idx + _Val.Npts_p).Cells(2).Value
            _Val.yn(Idx) = DataGridValues.Rows(Idx + _Val.Npts_p).Cells(3).Value
        Next

        DrawGuideLines()

        FillCurveElements()
        DrawCurveReferences()

        SendParameters(sender)

    End Sub

    Private Sub RdB_ForceX_CheckedChanged(sender As Object, e As EventArgs) Handles RdB_ForceX.CheckedChanged
        ' Keeps the two radio buttons opposite. The nested CheckedChanged finds the values already
        ' consistent and stops there.
        RdB_ForceY.Checked = Not RdB_ForceX.Checked

        If RdB_ForceX.Checked Then
            Lbl_Reference.Text = "Reference X"
            Lbl_value.Text = "Readed Value Y"
        End If


    End Sub

    Private Sub RdB_ForceY_CheckedChanged(sender As Object, e As EventArgs) Handles RdB_ForceY.CheckedChanged
        RdB_ForceX.Checked = Not RdB_ForceY.Checked
        If RdB_ForceY.Checked Then
            Lbl_Reference.Text = "Reference Y"
            Lbl_value.Text = "Readed Value X"
        End If
    End Sub

    ''' <summary>
    ''' Creates and connects the remote monitor connection only once, and only in remote run mode.
    ''' </summary>
    Private Sub Ckb_extMonitor_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_extMonitor.CheckedChanged
        If Ckb_extMonitor.Checked And RemoteMonitor Is Nothing Then
            If My.Application.Run_mode = My.MyApplication.En_AppRunMode.USE_REMOTE Then
                RemoteMonitor = New ClsServerConnection
                RemoteMonitor.connect()
            End If
        End If
    End Sub


End Class
