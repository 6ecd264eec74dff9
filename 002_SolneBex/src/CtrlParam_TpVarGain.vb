''' <summary>
''' A WinForms parameter control for a variable-gain curve. The curve has Gain_Max at the centre,
''' Gain_NMin and Gain_PMin at the negative and positive ends, and two pivot percentages, all edited
''' through text boxes or by dragging handles on Cht_Gain. Calc_poli turns the chosen curve type
''' into floating polynomial coefficients (ccN, ccP) and packs them into fixed-point Short fields of
''' _Val. drawcurve then plots the floating curve, the fixed-point evaluation and the handles. Every
''' applied edit runs Calc_poli, SetScaleLimits and drawcurve in that order, then copies _Val into
''' _par and raises ValChange.
''' </summary>
Public Class CtrlParam_TpVarGain
    Inherits CtrlParam_Tp
    ''' <summary>
    ''' The only event raised in this class. It carries a SendEventArgsParm built from _par after
    ''' _Val has been copied into it, so handlers see the newly packed coefficients.
    ''' </summary>
    Public Event ValChange As EventHandler
    Public Event ForceRef As EventHandler
    Public Event ParamSend As EventHandler
    ''' <summary>
    ''' The working parameter record. Pivot and gain edits write into its fields by reference, and
    ''' Calc_poli overwrites its Pcoef and Ncoef fixed-point coefficients.
    ''' </summary>
    Private _Val As ClsHwCom.stc_Frm_Var_VarGain

    ''' <summary>
    ''' Pending-edit flags, one per text box. Leave and KeyUp set them, and Txb_ModifyValue applies
    ''' the text only while its flag is True, then clears it.
    ''' </summary>
    Private modrunGainMax As Boolean
    Private modrunGainNmin As Boolean
    Private modrunGainPmin As Boolean
    Private modrunPVpoint As Boolean
    Private modrunNVpoint As Boolean
    Private Const NSTEP_DRAW = 100
    ''' <summary>
    ''' Pivot percentages are limited to 0..100 and move by 1 per arrow key; gains are limited to
    ''' 0..10000 and move by 100.
    ''' </summary>
    Private Const MAX_VPOINT_VAL = 100
    Private Const MIN_VPOINT_VAL = 0
    Private Const STEP_VPOINT_VAL = 1
    Private Const MAX_GAIN_VAL = 10000
    Private Const MIN_GAIN_VAL = 0
    Private Const STEP_GAIN_VAL = 100
    Private Const SPACER = 10
    ''' <summary>
    ''' Gain values used by Calc_poli, SetScaleLimits and drawcurve. They are replaced by
    ''' PValVarGain and by accepted text-box or drag edits.
    ''' </summary>
    Private Gain_Max As Single = 10000
    Private Gain_NMin As Single = 4000
    Private Gain_PMin As Single = 3000
    ''' <summary>
    ''' Horizontal span of the curve in polynomial units. Chart x from -100 to 100 maps to
    ''' -Error_Span..Error_Span. It is assigned only here, so it stays 1.
    ''' </summary>
    Private Error_Span As Single = 1
    ''' <summary>
    ''' Pivot positions in percent of the half-span. Calc_poli divides them by 100, so 50 places the
    ''' mid-gain reference point at x = ±0.5.
    ''' </summary>
    Private VNpoint As Single = 50
    Private VPpoint As Single = 50
    Private MLmath As clsMLMath.ClsMLMath = New clsMLMath.ClsMLMath
    ''' <summary>
    ''' Floating coefficients of the positive-side (ccP) and negative-side (ccN) polynomials, with
    ''' a0..a5 multiplying xn^0..xn^5 in fnc_x_to_y.
    ''' </summary>
    Private ccP As stc_poli
    Private ccN As stc_poli
    ''' <summary>
    ''' Reference points of the fitted curve types, in polynomial x units. Calc_poli resizes them to
    ''' seven points for types 2 and 3 and empties them for types 0 and 1. drawcurve plots them with
    ''' x scaled by 100.
    ''' </summary>
    Private RefPointP_Y(0) As Double
    Private RefPointP_X(0) As Double
    Private RefPointN_Y(0) As Double
    Private RefPointN_X(0) As Double
    ''' <summary>
    ''' Starts True, so the chart mouse handlers ignore input until SetPreview(False) is called.
    ''' </summary>
    Private mPreview As Boolean = True
    ''' <summary>
    ''' True between MouseDown and MouseUp on the chart; MouseMove drags a handle only while it is
    ''' set.
    ''' </summary>
    Private mClicked As Boolean
    ''' <summary>
    ''' The handle picked by FindObject on MouseDown, with its allowed range and drag axis.
    ''' MouseMove and MouseUp read it.
    ''' </summary>
    Private objectToMove As moveobject

    ''' <summary>
    ''' Six floating polynomial coefficients. poliCoefNorm converts them to the Short
    ''' coefficient/shift pairs of ClsHwCom.stc_Frm_Var_poli.
    ''' </summary>
    Private Structure stc_poli
        Dim a0 As Single
        Dim a1 As Single
        Dim a2 As Single
        Dim a3 As Single
        Dim a4 As Single
        Dim a5 As Single
    End Structure

    ''' <summary>
    ''' Setting the row stores it in the base and then routes its Val_Var_VarGain through
    ''' PValVarGain. That refreshes the text boxes, coefficients and chart from the new row.
    ''' </summary>
    Public Overrides Property Ppar As ClsHwCom.Stc_ParRow
        Set(ByVal value As ClsHwCom.Stc_ParRow)
            MyBase.Ppar = value
            Me._Val = value.Val_Var_VarGain
            Me.PValVarGain = Ppar.Val_Var_VarGain
            MyBase.Ppar = value
        End Set
        Get
            Return MyBase.Ppar
        End Get
    End Property

    ''' <summary>
    ''' Switches between a compact preview and the full editor. Preview places the chart to the
    ''' right of Cbx_CurveType and hides axis labels, handles and cursor lines. The full layout
    ''' places the chart below GroupBoxValue and re-enables them.
    ''' </summary>
    Public Sub SetPreview(ByVal preview As Boolean)
        Dim mMouseSelection As Point
        mPreview = preview
        If mPreview Then
            ' In preview the chart starts SPACER pixels right of the combo box and fills the
            ' remaining width and the full height.
            Dim ctrlX = Cbx_CurveType.Location.X + Cbx_CurveType.Width + SPACER
            Me.Cht_Gain.Location = New System.Drawing.Point(ctrlX, 0)
            Me.Cht_Gain.Width = Me.Width - ctrlX
            Me.Cht_Gain.Height = Me.Height
            mMouseSelection = New Point(-1, -1) 'reset mouse mMouseSelection 
            Me.Cht_Gain.ChartAreas(0).CursorX.LineWidth = 0
            Me.Cht_Gain.ChartAreas(0).CursorY.LineWidth = 0
        Else
            ' In the editor layout the chart sits SPACER pixels below GroupBoxValue and takes the
            ' rest of the height.
            Me.Cht_Gain.Location = New System.Drawing.Point(0, Me.GroupBoxValue.Location.Y + Me.GroupBoxValue.Height + SPACER)
            Me.Cht_Gain.Width = Me.Width - SPACER
            Me.Cht_Gain.Height = Me.Height - Me.Cht_Gain.Location.Y
            Me.Cht_Gain.ChartAreas(0).CursorX.LineWidth = 1
            Me.Cht_Gain.ChartAreas(0).CursorY.LineWidth = 1
        End If
        ' Series 4, the fixed-point curve, is left untouched, so it is the only series that always
        ' stays visible in preview. Series 0, 1, 2, 3 and 5 and the user cursors follow the editor
        ' mode.
        Dim vis = Not mPreview
        Me.Cht_Gain.ChartAreas(0).AxisX.LabelStyle.Enabled = vis
        Me.Cht_Gain.ChartAreas(0).AxisY.LabelStyle.Enabled = vis
        Me.Cht_Gain.Series(0).Enabled = vis
        Me.Cht_Gain.Series(1).Enabled = vis
        Me.Cht_Gain.Series(2).Enabled = vis
        Me.Cht_Gain.Series(3).Enabled = vis
        Me.Cht_Gain.Series(5).Enabled = vis
        Me.Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = vis
        Me.Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = vis
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Loading a record copies its gains, pivots and error range into the text boxes and working
    ''' fields, selects the curve type, and then recomputes and redraws.
    ''' </summary>
    Private Property PValVarGain() As ClsHwCom.stc_Frm_Var_VarGain
        Get
            Return _Val
        End Get
        Set(ByVal refcurve As ClsHwCom.stc_Frm_Var_VarGain)
            ' Setting SelectedIndex can raise SelectedIndexChanged. That recomputes coefficients
            ' and raises ValChange, so the gain and pivot fields are updated from refcurve first.
            Me._Val = refcurve
            Me.Txb_GainMax.Text = refcurve.GUpperVal
            Me.Txb_GainNmin.Text = refcurve.GLowerNVal
            Me.Txb_GainPmin.Text = refcurve.GLowerPVal
            Gain_Max = refcurve.GUpperVal
            Gain_NMin = refcurve.GLowerNVal
            Gain_PMin = refcurve.GLowerPVal
            Me.Txb_Error.Text = refcurve.ERange
            VNpoint = refcurve.NVpoint
            VPpoint = refcurve.PVpoint
            Me.Txb_NVpoint.Text = refcurve.NVpoint
            Me.Txb_PVpoint.Text = refcurve.PVpoint
            ' The curve-type index is applied only when the combo has at least that many items;
            ' otherwise the current selection is kept.
            If Me.Cbx_CurveType.Items.Count >= CType(refcurve.CurvType, Int16) Then
                Me.Cbx_CurveType.SelectedIndex = CType(refcurve.CurvType, Int16)
            End If
            ' Recomputed explicitly, because SelectedIndexChanged does not fire when the loaded
            ' type equals the current selection.
            Calc_poli()
            SetScaleLimits()
            drawcurve()
            ' Clears all pending-edit flags so the values just loaded are not reapplied by a later
            ' Leave or KeyUp.
            modrunGainMax = False
            modrunGainNmin = False
            modrunGainPmin = False
            modrunNVpoint = False
            modrunPVpoint = False
        End Set
    End Property

    ''' <summary>
    ''' Builds the coefficients and draws the chart once from the default field values when the
    ''' control loads.
    ''' </summary>
    Private Sub CtrlParam_TpVarGain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Calc_poli()
        SetScaleLimits()
        drawcurve()
    End Sub

#Region "Textbox_Manage"

#Region "Txb_GainMax"

    ''' <summary>
    ''' Clicking a gain or pivot box selects its whole text so typing replaces it; the same pattern
    ''' repeats for the other four boxes.
    ''' </summary>
    Private Sub Txb_GainMax_Click(sender As Object, e As EventArgs) Handles Txb_GainMax.Click, Txb_GainMax.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    ''' <summary>
    ''' Leaving the box marks it edited and applies its text. Focus loss therefore commits a typed
    ''' value just as Enter does.
    ''' </summary>
    Private Sub Txb_GainMax_Leave(sender As Object, e As EventArgs) Handles Txb_GainMax.Leave
        modrunGainMax = True
        Txb_GainMax_ModifyValue(sender, e)
    End Sub

    ''' <summary>
    ''' Applies the box to Gain_Max and _Val.GUpperVal within 0..10000 and raises ValChange when the
    ''' value is accepted.
    ''' </summary>
    Private Sub Txb_GainMax_ModifyValue(sender As Object, e As EventArgs)
        Txb_ModifyValue(True, sender, modrunGainMax, Gain_Max, _Val.GUpperVal, MAX_GAIN_VAL, MIN_GAIN_VAL)
    End Sub

    Private Sub Txb_GainMax_TextChanged(sender As Object, e As EventArgs) Handles Txb_GainMax.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    ''' <summary>
    ''' Up, Down, plus and minus step the displayed value by 100 within 0..10000. The step is
    ''' committed only later, on Enter or Leave.
    ''' </summary>
    Private Sub Txb_GainMax_KeyDown(sender As Object, e As KeyEventArgs) Handles Txb_GainMax.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL, STEP_GAIN_VAL)
    End Sub

    ''' <summary>
    ''' Any key release marks the box edited, but only Enter applies it. Arrow-key steps stay
    ''' pending until then.
    ''' </summary>
    Private Sub Txb_GainMax_KeyuP(sender As Object, e As KeyEventArgs) Handles Txb_GainMax.KeyUp
        modrunGainMax = True
        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_GainMax_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Txb_GainNmin"

    Private Sub Txb_GainNmin_Click(sender As Object, e As EventArgs) Handles Txb_GainNmin.Click, Txb_GainNmin.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_GainNmin_Leave(sender As Object, e As EventArgs) Handles Txb_GainNmin.Leave
        modrunGainNmin = True
        Txb_GainNmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_GainNmin_ModifyValue(sender As Object, e As EventArgs)
        ' Same flow as Gain_Max, writing Gain_NMin and _Val.GLowerNVal.
        Txb_ModifyValue(True, sender, modrunGainNmin, Gain_NMin, _Val.GLowerNVal, MAX_GAIN_VAL, MIN_GAIN_VAL)
    End Sub

    Private Sub Txb_GainNmin_TextChanged(sender As Object, e As EventArgs) Handles Txb_GainNmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_GainNmin_KeyDown(sender As Object, e As KeyEventArgs) Handles Txb_GainNmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL, STEP_GAIN_VAL)
    End Sub

    Private Sub Txb_GainNmin_KeyuP(sender As Object, e As KeyEventArgs) Handles Txb_GainNmin.KeyUp
        modrunGainNmin = True
        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_GainNmin_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Txb_GainPmin"

    Private Sub Txb_GainPmin_Click(sender As Object, e As EventArgs) Handles Txb_GainPmin.Click, Txb_GainPmin.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_GainPmin_Leave(sender As Object, e As EventArgs) Handles Txb_GainPmin.Leave
        modrunGainPmin = True
        Txb_GainPmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_GainPmin_ModifyValue(sender As Object, e As EventArgs)
        Txb_ModifyValue(True, sender, modrunGainPmin, Gain_PMin, _Val.GLowerPVal, MAX_GAIN_VAL, MIN_GAIN_VAL)
    End Sub

    Private Sub Txb_GainPmin_TextChanged(sender As Object, e As EventArgs) Handles Txb_GainPmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_GainPmin_KeyDown(sender As Object, e As KeyEventArgs) Handles Txb_GainPmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL, STEP_GAIN_VAL)
    End Sub

    Private Sub Txb_GainPmin_KeyUp(sender As Object, e As KeyEventArgs) Handles Txb_GainPmin.KeyUp
        modrunGainPmin = True
        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_GainPmin_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Txb_PVpoint"

    Private Sub Txb_PVpoint_Click(sender As Object, e As EventArgs) Handles Txb_PVpoint.Click, Txb_PVpoint.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_PVpoint_Leave(sender As Object, e As EventArgs) Handles Txb_PVpoint.Leave
        modrunPVpoint = True
        Txb_PVpoint_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_PVpoint_ModifyValue(sender As Object, e As EventArgs)
        ' The positive pivot is written to VPpoint and _Val.PVpoint within 0..100.
        Txb_ModifyValue(True, sender, modrunPVpoint, VPpoint, _Val.PVpoint, MAX_VPOINT_VAL, MIN_VPOINT_VAL)
    End Sub

    Private Sub Txb_PVpoint_TextChanged(sender As Object, e As EventArgs) Handles Txb_PVpoint.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_PVpoint_KeyDown(sender As Object, e As KeyEventArgs) Handles Txb_PVpoint.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_VPOINT_VAL, MIN_VPOINT_VAL, STEP_VPOINT_VAL)
    End Sub

    Private Sub Txb_PVpoint_KeyUp(sender As Object, e As KeyEventArgs) Handles Txb_PVpoint.KeyUp
        modrunPVpoint = True
        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_PVpoint_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Txb_NVpoint"

    Private Sub Txb_NVpoint_Click(sender As Object, e As EventArgs) Handles Txb_NVpoint.Click, Txb_NVpoint.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_NVpoint_Leave(sender As Object, e As EventArgs) Handles Txb_NVpoint.Leave
        modrunNVpoint = True
        Txb_NVpoint_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_NVpoint_ModifyValue(sender As Object, e As EventArgs)
        ' The negative pivot is also stored as a positive 0..100 value. Its sign is applied only
        ' when Calc_poli places the point at -env.
        Txb_ModifyValue(True, sender, modrunNVpoint, VNpoint, _Val.NVpoint, MAX_VPOINT_VAL, MIN_VPOINT_VAL)
    End Sub

    Private Sub Txb_NVpoint_TextChanged(sender As Object, e As EventArgs) Handles Txb_NVpoint.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_NVpoint_KeyDown(sender As Object, e As KeyEventArgs) Handles Txb_NVpoint.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_VPOINT_VAL, MIN_VPOINT_VAL, STEP_VPOINT_VAL)
    End Sub

    Private Sub Txb_NVpoint_KeyUp(sender As Object, e As KeyEventArgs) Handles Txb_NVpoint.KeyUp
        modrunNVpoint = True
        If e.KeyValue <> Keys.Enter Then Exit Sub
        Txb_NVpoint_ModifyValue(sender, e)
    End Sub

#End Region

#End Region

#Region "chart manage"

    ''' <summary>
    ''' Fits the axes to the three gains. X is fixed wider than the plotted -100..100 so the
    ''' reference points at ±120 stay visible. Y is rounded outward from the smallest and largest
    ''' gain.
    ''' </summary>
    Private Sub SetScaleLimits()
        Dim ymax = Math.Max(Math.Max(Gain_PMin, Gain_NMin), Gain_Max)
        Dim ymin = Math.Min(Math.Min(Gain_PMin, Gain_NMin), Gain_Max)
        ' The reference points reach ±1.2 polynomial units, which drawcurve plots at ±120.
        Me.Cht_Gain.ChartAreas(0).AxisX.Minimum = -120
        Me.Cht_Gain.ChartAreas(0).AxisX.Maximum = 120
        Me.Cht_Gain.ChartAreas(0).AxisX.Interval = 20
        Me.Cht_Gain.ChartAreas(0).AxisY.Minimum = (ymax - ymin)
        ' The lower Y limit is 90% of the smallest gain, floored to a multiple of 100. For gains
        ' 10000/4000/3000 this gives Int(2700/100)*100 = 2700.
        Me.Cht_Gain.ChartAreas(0).AxisY.Minimum = Int(ymin * 0.9 / 100) * 100
        ' The upper Y limit is 110% of the largest gain, truncated to thousands plus one thousand.
        ' For 10000 this gives (11+1)*1000 = 12000, and the interval then becomes (12000-2700)/10
        ' = 930.
        Me.Cht_Gain.ChartAreas(0).AxisY.Maximum = (Int(ymax * 1.1 / 1000) + 1) * 1000
        ' The secondary Y axis mirrors the primary limits so series on either axis share one
        ' scale.
        Me.Cht_Gain.ChartAreas(0).AxisY2.Minimum = Me.Cht_Gain.ChartAreas(0).AxisY.Minimum
        Me.Cht_Gain.ChartAreas(0).AxisY2.Maximum = Me.Cht_Gain.ChartAreas(0).AxisY.Maximum
        Me.Cht_Gain.ChartAreas(0).AxisY.Interval = (Me.Cht_Gain.ChartAreas(0).AxisY.Maximum - Me.Cht_Gain.ChartAreas(0).AxisY.Minimum) / 10
    End Sub

    ''' <summary>
    ''' Rebuilds every series from the current fields. The curves are built from the coefficients,
    ''' so Calc_poli must run first. Series 1..3 and 5 double as the drag handles that FindObject
    ''' searches.
    ''' </summary>
    Private Sub drawcurve()
        Dim i As Integer
        'Reference
        Me.Cht_Gain.Series(0).Points.Clear()
        Me.Cht_Gain.Series(0).BorderWidth = 1
        'Calcolo
        Me.Cht_Gain.Series(4).Points.Clear()
        Me.Cht_Gain.Series(4).BorderWidth = 1

        ' Produces 201 points per curve, one per integer percent. Series 0 uses the floating
        ' polynomial and Series 4 uses the fixed-point evaluation of _Val. Each is filled only
        ' while its checkbox is ticked.
        For i = -100 To 100
            If Ckb_Gph_Ref.Checked Then Me.Cht_Gain.Series(0).Points.AddXY(i, fnc_x_to_y(i))
            If Ckb_Gph_Calc.Checked Then Me.Cht_Gain.Series(4).Points.AddXY(i, fnc_x_to_y_short(i))
        Next

        ' Thick horizontal bars act as handles: Gain_Max spans x -20..20, Gain_NMin spans
        ' -100..-60 and Gain_PMin spans 60..100.
        Me.Cht_Gain.Series(1).Points.Clear() 'Series2MaxVal
        Me.Cht_Gain.Series(1).BorderWidth = 4
        For i = -20 To 20
            Me.Cht_Gain.Series(1).Points.AddXY(i, Gain_Max)
        Next

        Me.Cht_Gain.Series(2).Points.Clear() 'Series2MinNVal
        Me.Cht_Gain.Series(2).BorderWidth = 4
        For i = -100 To -60
            Me.Cht_Gain.Series(2).Points.AddXY(i, Gain_NMin)
        Next

        Me.Cht_Gain.Series(3).Points.Clear() 'Series2MinPVal
        Me.Cht_Gain.Series(3).BorderWidth = 4
        For i = 60 To 100
            Me.Cht_Gain.Series(3).Points.AddXY(i, Gain_PMin)
        Next

        ' Negative-side points are added first (indices 0..6), then positive-side points (7..13).
        ' FindObject relies on this order when it maps indices 3 and 10 to the pivots.
        Me.Cht_Gain.Series(5).Points.Clear() ' Draw_Ref Pont
        Me.Cht_Gain.Series(5).BorderWidth = 4
        For i = 0 To RefPointN_X.Length - 1
            Me.Cht_Gain.Series(5).Points.AddXY(RefPointN_X(i) * 100, RefPointN_Y(i))
        Next
        For i = 0 To RefPointP_X.Length - 1
            Me.Cht_Gain.Series(5).Points.AddXY(RefPointP_X(i) * 100, RefPointP_Y(i))
        Next

    End Sub

    ''' <summary>
    ''' Evaluates the floating curve at a percent position. Negative positions use ccN; zero and
    ''' positive positions use ccP. With Error_Span 1, X_idx 50 gives xn = 0.5.
    ''' </summary>
    Private Function fnc_x_to_y(ByVal X_idx As Object) As Single
        Dim xn As Single
        Dim res As Single
        If X_idx < 0 Then
            xn = X_idx * (Error_Span / 100)
            res = ccN.a0 * xn ^ 0 + ccN.a1 * xn ^ 1 + ccN.a2 * xn ^ 2 + ccN.a3 * xn ^ 3 + ccN.a4 * xn ^ 4 + ccN.a5 * xn ^ 5
        Else
            xn = X_idx * (Error_Span / 100)
            res = ccP.a0 * xn ^ 0 + ccP.a1 * xn ^ 1 + ccP.a2 * xn ^ 2 + ccP.a3 * xn ^ 3 + ccP.a4 * xn ^ 4 + ccP.a5 * xn ^ 5
        End If
        Return res
    End Function

    ''' <summary>
    ''' Evaluates the packed coefficients in Q15 fixed point, in the same integer form as the stored
    ''' Short values. Any conversion overflow shows Lbl_Overflow and returns 0 for that point.
    ''' </summary>
    Private Function fnc_x_to_y_short(ByVal X_idx As Object) As Short
        Dim res As Short
        Try
            Dim xv, x0, x1, x2, x3, x4, x5 As Long
            ' Scales x to Q15. X_idx 50 gives 16383.5, which CLng rounds to even as 16384, i.e.
            ' 0.5.
            Dim xf As Single = X_idx * (Error_Span / 100) * 32767
            xv = CLng(xf)
            x0 = 1
            x1 = xv
            ' Each power is renormalised by >>15 to stay in Q15. From xv = 16384, x2 = 8192
            ' (0.25), x3 = 4096 and so on.
            x2 = (xv * xv) >> 15
            x3 = (x2 * xv) >> 15
            x4 = (x3 * xv) >> 15
            x5 = (x4 * xv) >> 15
            Dim acc As Long
            If X_idx < 0 Then
                acc = _Val.Ncoef.a0.Coef
                acc = acc + ((_Val.Ncoef.a1.Coef * x1) >> 15)
                ' a2..a4 were stored shifted right by 1 in poliCoefNormS, so their products are
                ' shifted by 14 rather than 15 to restore that factor of 2. a1 and a5 were stored
                ' unshifted and use 15.
                acc = acc + ((_Val.Ncoef.a2.Coef * x2) >> 14)
                acc = acc + ((_Val.Ncoef.a3.Coef * x3) >> 14)
                acc = acc + ((_Val.Ncoef.a4.Coef * x4) >> 14)
                acc = acc + ((_Val.Ncoef.a5.Coef * x5) >> 15)
            Else
                acc = _Val.Pcoef.a0.Coef
                acc = acc + ((_Val.Pcoef.a1.Coef * x1) >> 15)
                acc = acc + ((_Val.Pcoef.a2.Coef * x2) >> 14)
                acc = acc + ((_Val.Pcoef.a3.Coef * x3) >> 14)
                acc = acc + ((_Val.Pcoef.a4.Coef * x4) >> 14)
                acc = acc + ((_Val.Pcoef.a5.Coef * x5) >> 15)
            End If
            ' CShort throws when the sum leaves -32768..32767; the handler below catches that.
            res = CShort(acc)
        Catch ex As Exception
            Lbl_Overflow.Visible = True
            res = 0
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Builds ccN and ccP for the selected curve type, then packs them into _Val.Ncoef and
    ''' _Val.Pcoef. It reads the combo's SelectedIndex directly, together with the gain and pivot
    ''' fields, so those must be set before the call.
    ''' </summary>
    Private Sub Calc_poli()
        ' Hidden here; it reappears if packing or the drawcurve that follows overflows. It
        ' therefore reflects only the latest recompute.
        Lbl_Overflow.Visible = False
        Select Case Me.Cbx_CurveType.SelectedIndex
            ' Type 0 is flat: both sides are the constant Gain_Max.
            Case 0
                ccP.a0 = Gain_Max
                ccP.a1 = 0
                ccP.a2 = 0
                ccP.a3 = 0
                ccP.a4 = 0
                ccP.a5 = 0
                ccN.a0 = Gain_Max
                ccN.a1 = 0
                ccN.a2 = 0
                ccN.a3 = 0
                ccN.a4 = 0
                ccN.a5 = 0
                ' An upper bound of -1 makes empty arrays, so drawcurve draws no reference points
                ' for the straight-line types.
                ReDim RefPointN_X(-1)
                ReDim RefPointN_Y(-1)
                ReDim RefPointP_X(-1)
                ReDim RefPointP_Y(-1)
            ' Type 1 is linear on each side. With Error_Span 1, x = 1 gives Gain_Max + (Gain_PMin
            ' - Gain_Max) = Gain_PMin, and x = -1 gives Gain_Max - (Gain_Max - Gain_NMin) =
            ' Gain_NMin.
            Case 1
                ccP.a0 = Gain_Max
                ccP.a1 = (Gain_PMin - Gain_Max) / Error_Span
                ccP.a2 = 0
                ccP.a3 = 0
                ccP.a4 = 0
                ccP.a5 = 0
                ccN.a0 = Gain_Max
                ccN.a1 = (Gain_Max - Gain_NMin) / Error_Span
                ccN.a2 = 0
                ccN.a3 = 0
                ccN.a4 = 0
                ccN.a5 = 0
                ReDim RefPointN_X(-1)
                ReDim RefPointN_Y(-1)
                ReDim RefPointP_X(-1)
                ReDim RefPointP_Y(-1)
            ' Type 2 shapes each side through seven reference points. Their heights are fixed
            ' fractions of the gap between the side's minimum and Gain_Max, and their x positions
            ' depend on the pivot. MLmath.Poli_LLS_coef turns the points into coefficients.
            Case 2
                Dim e(4) As Double
                Dim epv = Me.VPpoint / 100
                Dim env = Me.VNpoint / 100
                ReDim RefPointN_X(6)
                ReDim RefPointN_Y(6)
                ' Example with Gain_NMin 4000, Gain_Max 10000 and VNpoint 50: the points run from
                ' (-1.2, 3880) and (-1, 4000) through (-0.8, 4420), (-0.5, 7000) and (-0.2, 9580)
                ' to (0, 10000) and (0.2, 10120).
                RefPointN_Y(0) = Gain_NMin + (Gain_Max - Gain_NMin) * -0.02
                RefPointN_X(0) = -1.2  'Vee
                RefPointN_Y(1) = Gain_NMin + (Gain_Max - Gain_NMin) * 0.0
                RefPointN_X(1) = -1.0 'Ve
                RefPointN_Y(2) = Gain_NMin + (Gain_Max - Gain_NMin) * 0.07
                RefPointN_X(2) = (env - 1) * 0.6 - env 'Vkm
                RefPointN_Y(3) = Gain_NMin + (Gain_Max - Gain_NMin) * 0.5
                RefPointN_X(3) = -env  'Vm
                RefPointN_Y(4) = Gain_NMin + (Gain_Max - Gain_NMin) * 0.93
                RefPointN_X(4) = -env * 0.4 'Vkm
                RefPointN_Y(5) = Gain_NMin + (Gain_Max - Gain_NMin) * 1.0
                RefPointN_X(5) = -0.0 'v0
                RefPointN_Y(6) = Gain_NMin + (Gain_Max - Gain_NMin) * 1.02
                RefPointN_X(6) = 0.2  'Ve0
                ' Reference points are passed Y first, then X; the resulting coefficients are read
                ' from e, lowest power first.
                MLmath.Poli_LLS_coef(RefPointN_Y, RefPointN_X, e)
                ' Each coefficient is taken only if e is long enough and is otherwise zeroed. This
                ' handles whatever length e has after the call.
                If e.Length > 0 Then ccN.a0 = e(0) Else ccN.a0 = 0
                If e.Length > 1 Then ccN.a1 = e(1) Else ccN.a1 = 0
                If e.Length > 2 Then ccN.a2 = e(2) Else ccN.a2 = 0
                If e.Length > 3 Then ccN.a3 = e(3) Else ccN.a3 = 0
                If e.Length > 4 Then ccN.a4 = e(4) Else ccN.a4 = 0
                If e.Length > 5 Then ccN.a5 = e(5) Else ccN.a5 = 0
                ReDim RefPointP_X(6)
                ReDim RefPointP_Y(6)
                RefPointP_Y(0) = Gain_PMin + (Gain_Max - Gain_PMin) * -0.02
                RefPointP_X(0) = 1.2  'Vee
                RefPointP_Y(1) = Gain_PMin + (Gain_Max - Gain_PMin) * 0.0
                RefPointP_X(1) = 1.0 'Ve
                RefPointP_Y(2) = Gain_PMin + (Gain_Max - Gain_PMin) * 0.07
                RefPointP_X(2) = (1 - epv) * 0.6 + epv 'Vkm
                RefPointP_Y(3) = Gain_PMin + (Gain_Max - Gain_PMin) * 0.5
                RefPointP_X(3) = epv  'Vm
                RefPointP_Y(4) = Gain_PMin + (Gain_Max - Gain_PMin) * 0.93
                RefPointP_X(4) = epv * 0.4 'Vkm
                RefPointP_Y(5) = Gain_PMin + (Gain_Max - Gain_PMin) * 1.0
                RefPointP_X(5) = 0.0 'v0
                RefPointP_Y(6) = Gain_PMin + (Gain_Max - Gain_PMin) * 1.02
                RefPointP_X(6) = -0.2  'Ve0
                MLmath.Poli_LLS_coef(RefPointP_Y, RefPointP_X, e)
                If e.Length > 0 Then ccP.a0 = e(0) Else ccP.a0 = 0
                If e.Length > 1 Then ccP.a1 = e(1) Else ccP.a1 = 0
                If e.Length > 2 Then ccP.a2 = e(2) Else ccP.a2 = 0
                If e.Length > 3 Then ccP.a3 = e(3) Else ccP.a3 = 0
                If e.Length > 4 Then ccP.a4 = e(4) Else ccP.a4 = 0
                If e.Length > 5 Then ccP.a5 = e(5) Else ccP.a5 = 0
            ' Type 3 uses the same point layout as type 2 with tighter fractions (±0.01, 0.05,
            ' 0.95), giving sharper shoulders around the pivot.
            Case 3
                Dim ee(4) As Double
                Dim epv = Me.VPpoint / 100
                Dim env = Me.VNpoint / 100
                ReDim RefPointN_X(6)
                ReDim RefPointN_Y(6)
                RefPointN_Y(0) = Gain_NMin + (Gain_Max - Gain_NMin) * -0.01
                RefPointN_X(0) = -1.2  'Vee
                RefPointN_Y(1) = Gain_NMin + (Gain_Max - Gain_NMin) * 0.0
                RefPointN_X(1) = -1.0 'Ve
                RefPointN_Y(2) = Gain_NMin + (Gain_Max - Gain_NMin) * 0.05
                RefPointN_X(2) = (env - 1) * 0.6 - env 'Vkm
                RefPointN_Y(3) = Gain_NMin + (Gain_Max - Gain_NMin) * 0.5
                RefPointN_X(3) = -env  'Vm
                RefPointN_Y(4) = Gain_NMin + (Gain_Max - Gain_NMin) * 0.95
                RefPointN_X(4) = -env * 0.4 'Vkm
                RefPointN_Y(5) = Gain_NMin + (Gain_Max - Gain_NMin) * 1.0
                RefPointN_X(5) = -0.0 'v0
                RefPointN_Y(6) = Gain_NMin + (Gain_Max - Gain_NMin) * 1.01
                RefPointN_X(6) = 0.2  'Ve0
                MLmath.Poli_LLS_coef(RefPointN_Y, RefPointN_X, ee)
                ' ee was declared with five elements. Unless the fit call resizes it, the Length
                ' checks below therefore leave a5 at 0.
                ccN.a0 = ee(0)
                ccN.a1 = ee(1)
                ccN.a2 = ee(2)
                ccN.a3 = ee(3)
                ccN.a4 = ee(4)
                ccN.a5 = 0
                If ee.Length > 0 Then ccN.a0 = ee(0) Else ccN.a0 = 0
                If ee.Length > 1 Then ccN.a1 = ee(1) Else ccN.a1 = 0
                If ee.Length > 2 Then ccN.a2 = ee(2) Else ccN.a2 = 0
                If ee.Length > 3 Then ccN.a3 = ee(3) Else ccN.a3 = 0
                If ee.Length > 4 Then ccN.a4 = ee(4) Else ccN.a4 = 0
                If ee.Length > 5 Then ccN.a5 = ee(5) Else ccN.a5 = 0
                ReDim RefPointP_X(6)
                ReDim RefPointP_Y(6)
                RefPointP_Y(0) = Gain_PMin + (Gain_Max - Gain_PMin) * -0.01
                RefPointP_X(0) = 1.2  'Vee
                RefPointP_Y(1) = Gain_PMin + (Gain_Max - Gain_PMin) * 0.0
                RefPointP_X(1) = 1.0 'Ve
                RefPointP_Y(2) = Gain_PMin + (Gain_Max - Gain_PMin) * 0.05
                RefPointP_X(2) = (1 - epv) * 0.6 + epv 'Vkm
                RefPointP_Y(3) = Gain_PMin + (Gain_Max - Gain_PMin) * 0.5
                RefPointP_X(3) = epv  'Vm
                RefPointP_Y(4) = Gain_PMin + (Gain_Max - Gain_PMin) * 0.95
                RefPointP_X(4) = epv * 0.4 'Vkm
                RefPointP_Y(5) = Gain_PMin + (Gain_Max - Gain_PMin) * 1.0
                RefPointP_X(5) = 0.0 'v0
                RefPointP_Y(6) = Gain_PMin + (Gain_Max - Gain_PMin) * 1.01
                RefPointP_X(6) = -0.2  'Ve0
                MLmath.Poli_LLS_coef(RefPointP_Y, RefPointP_X, ee)
                ccP.a0 = ee(0)
                ccP.a1 = ee(1)
                ccP.a2 = ee(2)
                ccP.a3 = ee(3)
                ccP.a4 = ee(4)
                ccP.a5 = 0
                If ee.Length > 0 Then ccP.a0 = ee(0) Else ccP.a0 = 0
                If ee.Length > 1 Then ccP.a1 = ee(1) Else ccP.a1 = 0
                If ee.Length > 2 Then ccP.a2 = ee(2) Else ccP.a2 = 0
                If ee.Length > 3 Then ccP.a3 = ee(3) Else ccP.a3 = 0
                If ee.Length > 4 Then ccP.a4 = ee(4) Else ccP.a4 = 0
                If ee.Length > 5 Then ccP.a5 = ee(5) Else ccP.a5 = 0
            ' Types 4 and 5 change nothing, so ccP, ccN and the reference points keep their
            ' previous values and are packed again below.
            Case 4

            Case 5

        End Select
        ' Both sides are packed on every call. This keeps _Val's Short coefficients matching ccP
        ' and ccN before any caller copies _Val into _par.
        poliCoefNorm(ccP, _Val.Pcoef)
        poliCoefNorm(ccN, _Val.Ncoef)
    End Sub

    ''' <summary>
    ''' Packs six floating coefficients into coefficient/shift pairs. a2..a4 use shift 1, a0, a1 and
    ''' a5 use shift 0, matching the shifts fnc_x_to_y_short undoes. The function returns no
    ''' explicit value.
    ''' </summary>
    Private Function poliCoefNorm(ByVal SinglePoli As stc_poli, ByRef NormPoli As ClsHwCom.stc_Frm_Var_poli) As Single
        poliCoefNormS(SinglePoli.a0, NormPoli.a0.Coef, NormPoli.a0.Shf, 0)
        poliCoefNormS(SinglePoli.a1, NormPoli.a1.Coef, NormPoli.a1.Shf, 0)
        poliCoefNormS(SinglePoli.a2, NormPoli.a2.Coef, NormPoli.a2.Shf, 1)
        poliCoefNormS(SinglePoli.a3, NormPoli.a3.Coef, NormPoli.a3.Shf, 1)
        poliCoefNormS(SinglePoli.a4, NormPoli.a4.Coef, NormPoli.a4.Shf, 1)
        poliCoefNormS(SinglePoli.a5, NormPoli.a5.Coef, NormPoli.a5.Shf, 0)
    End Function

    ''' <summary>
    ''' Rounds a coefficient to an integer, shifts it right by nsh and stores the result with nsh as
    ''' the shift.
    ''' </summary>
    Private Sub poliCoefNormS(ByVal fval As Single, ByRef Cf As Short, ByRef sh As Short, ByVal nsh As Integer)
        Try
            ' For example, 5000.7 becomes 5001; with nsh 1 this stores Cf 2500 and sh 1, and with
            ' nsh 0 it stores Cf 5001.
            Cf = CType(fval, Long) >> nsh
            sh = CType(nsh, Short)
        Catch ex As Exception
            Lbl_Overflow.Visible = True
        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' A new curve type recomputes, rescales and redraws the chart, then publishes the record at
    ''' once; there is no pending-edit flag for the combo.
    ''' </summary>
    Private Sub Cbx_CurveType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cbx_CurveType.SelectedIndexChanged
        ' The type is stored in _Val only so that it travels with the record; Calc_poli itself
        ' reads the combo.
        _Val.CurvType = Me.Cbx_CurveType.SelectedIndex
        Calc_poli()
        SetScaleLimits()
        drawcurve()
        ' The copy comes after Calc_poli so the event carries the freshly packed coefficients.
        _par.Val_Var_VarGain = _Val
        Dim arg As New SendEventArgsParm(_par)
        RaiseEvent ValChange(sender, arg)
    End Sub

    ''' <summary>
    ''' The display checkboxes only redraw. The coefficients are unchanged, so no ValChange is
    ''' raised.
    ''' </summary>
    Private Sub Ckb_Gph_Ref_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_Gph_Ref.CheckedChanged
        SetScaleLimits()
        drawcurve()
    End Sub

    Private Sub Ckb_Gph_Calc_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_Gph_Calc.CheckedChanged
        SetScaleLimits()
        drawcurve()
    End Sub

    ''' <summary>
    ''' Steps a numeric box up or down, clamped to min..max, and swallows the key so '+' or '-' is
    ''' not typed. Non-numeric text is left alone, and the function returns False when it does not
    ''' act. Example: 9950 plus one step of 100 becomes 10050, which is clamped to 10000.
    ''' </summary>
    Private Function Txb_KeyChangeValue(sender As Object, e As KeyEventArgs, max As Integer, min As Integer, step_val As Integer) As Boolean
        If e.KeyValue = Keys.Add Or e.KeyValue = Keys.Up Or e.KeyValue = Keys.Oemplus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                Dim val As Single = Convert.ToSingle(CType(sender, TextBox).Text)
                val = val + step_val
                If val > max Then val = max
                CType(sender, TextBox).Text = val
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            End If
        ElseIf e.KeyValue = Keys.Subtract Or e.KeyValue = Keys.Down Or e.KeyValue = Keys.OemMinus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                Dim val As Single = Convert.ToSingle(CType(sender, TextBox).Text)
                val = val - step_val
                If val < min Then val = min
                CType(sender, TextBox).Text = val
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' With select_all the whole text is selected. Otherwise the caret is moved to the end after
    ''' each text change, so typing continues after the last character.
    ''' </summary>
    Private Sub Txb_SelectText(sender As Object, select_all As Boolean)
        If select_all Then
            CType(sender, TextBox).SelectionStart = 0
        Else
            CType(sender, TextBox).SelectionStart = CType(sender, TextBox).TextLength
        End If
        CType(sender, TextBox).SelectionLength = CType(sender, TextBox).TextLength
    End Sub

    ''' <summary>
    ''' Commits a text box to its working field (parameter) and record field (val_variable).
    ''' Non-empty non-numeric text reverts to parameter and exits. Numeric text is rounded to an
    ''' integer and accepted only inside min..max. Accepted values recompute, redraw and, when
    ''' SendToBoard is set, raise ValChange.
    ''' </summary>
    Private Sub Txb_ModifyValue(SendToBoard As Boolean, sender As Object, ByRef checkValue As Boolean, ByRef parameter As Single, ByRef val_variable As Single, max As Integer, min As Integer)
        Dim tbOb = DirectCast(sender, TextBox)
        ' Only an empty box is replaced by "0"; any other invalid text is discarded immediately,
        ' even when checkValue is False.
        If Not IsNumeric(tbOb.Text) Then
            ' An empty box sets the field to 0 and is then applied as the value 0.
            If tbOb.Text = "" Then
                parameter = 0
                tbOb.Text = "0"
            Else
                tbOb.Text = parameter
                Exit Sub
            End If
        End If
        ' Without a pending edit the text is left untouched and nothing is recomputed.
        If checkValue = True Then
            Try
                ' Banker's rounding: 4567.5 becomes 4568 and 4566.5 becomes 4566. An out-of-range
                ' result such as 12000 for a gain is ignored, and the box is reset to the old
                ' value below.
                Dim val = Math.Round(Convert.ToDouble(tbOb.Text), 0, MidpointRounding.ToEven)
                If val <= max And val >= min Then
                    ' The working field is set before Calc_poli because Calc_poli reads the gain
                    ' and pivot fields, not the text boxes.
                    parameter = val
                    Calc_poli()
                    SetScaleLimits()
                    drawcurve()
                    ' The record field is written only after a successful recompute. Parse
                    ' failures and out-of-range values are caught or skipped without touching
                    ' _Val.
                    val_variable = val
                    If SendToBoard Then
                        _par.Val_Var_VarGain = _Val
                        Debug.WriteLine("Send to bard")
                        Dim arg As New SendEventArgsParm(_par)
                        RaiseEvent ValChange(sender, arg)
                    End If
                End If
            Catch ex As Exception

            End Try
            ' The box always ends up showing the current integer value, whether or not the text
            ' was accepted.
            tbOb.Text = FormatNumber(parameter, 0)
            checkValue = False
        End If
    End Sub

    ''' <summary>
    ''' The values a chart drag can change; none means no handle is held.
    ''' </summary>
    Public Enum variablesToControl
        none = 0
        vppoint
        vnpoint
        gain_max
        gain_nmin
        gain_pmin
    End Enum

    ''' <summary>
    ''' The chart axis along which a held handle moves.
    ''' </summary>
    Public Enum direction
        vetical
        horizontal
        all
    End Enum

    ''' <summary>
    ''' Describes the held handle. minimum and maximum clamp the dragged position in chart units.
    ''' </summary>
    Public Structure moveobject
        Public foundedOnject As variablesToControl
        Public Direction As direction
        Public minimum As Double
        Public maximum As Double
        Public singleStep As Double
    End Structure

    ''' <summary>
    ''' Hit-tests a chart position against every point of every series, in collection order, and
    ''' takes the first match among the handle series. The tolerance is 5 units in x and 5% of the Y
    ''' axis span in y.
    ''' </summary>
    Private Function FindObject(ByVal xPos As Double, ByVal yPos As Double)
        Dim sensitive As Integer = 5
        objectToMove.foundedOnject = variablesToControl.none
        For Each s As System.Windows.Forms.DataVisualization.Charting.Series In Cht_Gain.Series
            ' With the Y axis at 2700..12000 the tolerance is 5*9300/100 = 465 gain units.
            Dim sensitivey As Integer = sensitive * Math.Abs(Cht_Gain.ChartAreas(0).AxisY.Maximum - Cht_Gain.ChartAreas(0).AxisY.Minimum) / 100
            For i As Integer = 0 To s.Points.Count - 1
                Dim dp As DataVisualization.Charting.DataPoint = s.Points(i)
                If dp.XValue < (xPos + sensitive) And dp.XValue > (xPos - sensitive) And dp.YValues(0) < (yPos + sensitivey) And dp.YValues(0) > (yPos - sensitivey) Then
                    ' Bars are matched by series name. Points of other series reset the selection
                    ' to none, and the scan continues.
                    Select Case s.Name
                        Case "Series2"
                            objectToMove.foundedOnject = variablesToControl.gain_max
                            objectToMove.Direction = direction.vetical
                            objectToMove.minimum = 0
                            objectToMove.maximum = 10000
                            objectToMove.singleStep = 100
                            Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = True
                            Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = False
                            Return True
                        Case "Series3"
                            objectToMove.foundedOnject = variablesToControl.gain_nmin
                            objectToMove.Direction = direction.vetical
                            objectToMove.minimum = 0
                            objectToMove.maximum = 10000
                            objectToMove.singleStep = 100
                            Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = True
                            Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = False
                            Return True
                        Case "Series4"
                            objectToMove.foundedOnject = variablesToControl.gain_pmin
                            objectToMove.Direction = direction.vetical
                            objectToMove.minimum = 0
                            objectToMove.maximum = 10000
                            objectToMove.singleStep = 100
                            Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = True
                            Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = False
                            Return True
                        Case "Series6"
                            ' In the reference-point series, index 3 is the negative pivot point
                            ' (x = -VNpoint) and index 10 is the positive one (x = VPpoint),
                            ' following drawcurve's ordering.
                            If i = 3 Then
                                objectToMove.foundedOnject = variablesToControl.vnpoint
                                objectToMove.minimum = -100
                                objectToMove.maximum = 0
                            ElseIf i = 10 Then
                                objectToMove.foundedOnject = variablesToControl.vppoint
                                objectToMove.minimum = 0
                                objectToMove.maximum = 100
                            End If
                            ' Only the X cursor follows the mouse for pivots, and only the Y
                            ' cursor for gains, so a drag moves one value along one axis.
                            objectToMove.Direction = direction.horizontal
                            objectToMove.singleStep = 1
                            Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = False
                            Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = True
                            Return True
                        Case Else
                            objectToMove.foundedOnject = variablesToControl.none
                    End Select
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Pushes a dragged value through the matching text box. isgood forces Txb_ModifyValue to apply
    ''' it. send decides whether ValChange is raised, so drags redraw live without publishing.
    ''' </summary>
    Private Sub SetVariableToControl(ByVal value As Double, ByVal send As Boolean)
        Dim isgood = True
        Select Case objectToMove.foundedOnject
            Case variablesToControl.vppoint
                Txb_PVpoint.Text = value
                Txb_ModifyValue(send, Txb_PVpoint, isgood, VPpoint, _Val.PVpoint, MAX_VPOINT_VAL, MIN_VPOINT_VAL)
            Case variablesToControl.vnpoint
                Txb_NVpoint.Text = value
                Txb_ModifyValue(send, Txb_NVpoint, isgood, VNpoint, _Val.NVpoint, MAX_VPOINT_VAL, MIN_VPOINT_VAL)
            Case variablesToControl.gain_max
                Txb_GainMax.Text = value
                Txb_ModifyValue(send, Txb_GainMax, isgood, Gain_Max, _Val.GUpperVal, MAX_GAIN_VAL, MIN_GAIN_VAL)
            Case variablesToControl.gain_pmin
                Txb_GainPmin.Text = value
                Txb_ModifyValue(send, Txb_GainPmin, isgood, Gain_PMin, _Val.GLowerPVal, MAX_GAIN_VAL, MIN_GAIN_VAL)
            Case variablesToControl.gain_nmin
                Txb_GainNmin.Text = value
                Txb_ModifyValue(send, Txb_GainNmin, isgood, Gain_NMin, _Val.GLowerNVal, MAX_GAIN_VAL, MIN_GAIN_VAL)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the held value in chart coordinates; the negative pivot is negated because its
    ''' handle sits at negative x.
    ''' </summary>
    Private Function GetVariableToControl() As Double
        Select Case objectToMove.foundedOnject
            Case variablesToControl.vppoint
                Return VPpoint
            Case variablesToControl.vnpoint
                Return -VNpoint
            Case variablesToControl.gain_max
                Return Gain_Max
            Case variablesToControl.gain_pmin
                Return Gain_PMin
            Case variablesToControl.gain_nmin
                Return Gain_NMin
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' While a handle is held, converts the mouse pixel to axis values, clamps along the handle's
    ''' axis and applies the absolute value. Dragging the negative pivot to x = -35 sets VNpoint to
    ''' 35, and dragging a gain above 10000 stops at 10000.
    ''' </summary>
    Private Sub Cht_Gain_MouseMove(sender As Object, e As MouseEventArgs) Handles Cht_Gain.MouseMove
        If mPreview = False Then
            If mClicked And objectToMove.foundedOnject <> variablesToControl.none Then
                Dim p = New System.Drawing.Point(e.X, e.Y)
                Me.Cht_Gain.ChartAreas(0).CursorY.SetCursorPixelPosition(p, False)
                Me.Cht_Gain.ChartAreas(0).CursorX.SetCursorPixelPosition(p, False)
                Dim CurX As Double = Me.Cht_Gain.ChartAreas(0).CursorX.Position
                Dim CurY As Double = Me.Cht_Gain.ChartAreas(0).CursorY.Position
                If objectToMove.Direction = direction.horizontal Then
                    If CurX > objectToMove.maximum Then
                        Dim a = CType(objectToMove.maximum, Integer)
                        SetVariableToControl(Math.Abs(a), False)
                    ElseIf CurX < objectToMove.minimum Then
                        Dim a = CType(objectToMove.minimum, Integer)
                        SetVariableToControl(Math.Abs(a), False)
                    Else
                        SetVariableToControl(Math.Abs(CurX), False)
                    End If
                ElseIf objectToMove.Direction = direction.vetical Then
                    If CurY > objectToMove.maximum Then
                        Dim a = CType(objectToMove.maximum, Integer)
                        SetVariableToControl(Math.Abs(a), False)
                    ElseIf CurY < objectToMove.minimum Then
                        Dim a = CType(objectToMove.minimum, Integer)
                        SetVariableToControl(Math.Abs(a), False)
                    Else
                        SetVariableToControl(Math.Abs(CurY), False)
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the cursor lines, moves them to the click and lets FindObject choose the handle;
    ''' clicks away from any handle leave it at none.
    ''' </summary>
    Private Sub Cht_Gain_MouseDown(sender As Object, e As MouseEventArgs) Handles Cht_Gain.MouseDown
        If mPreview = False Then
            mClicked = True
            Me.Cht_Gain.ChartAreas(0).CursorX.LineWidth = 1
            Me.Cht_Gain.ChartAreas(0).CursorY.LineWidth = 1
            Dim p = New System.Drawing.Point(e.X, e.Y)
            Me.Cht_Gain.ChartAreas(0).CursorY.SetCursorPixelPosition(p, False)
            Me.Cht_Gain.ChartAreas(0).CursorX.SetCursorPixelPosition(p, False)
            Dim CurX As Double = Me.Cht_Gain.ChartAreas(0).CursorX.Position
            Dim CurY As Double = Me.Cht_Gain.ChartAreas(0).CursorY.Position
            FindObject(CurX, CurY)
        End If
    End Sub

    ''' <summary>
    ''' Ends the drag and reapplies the final value with send True, so ValChange is raised once per
    ''' drag. With no handle held, SetVariableToControl does nothing.
    ''' </summary>
    Private Sub Cht_Gain_MouseUp(sender As Object, e As MouseEventArgs) Handles Cht_Gain.MouseUp
        If mPreview = False Then
            mClicked = False
            Me.Cht_Gain.ChartAreas(0).CursorX.LineWidth = 0
            Me.Cht_Gain.ChartAreas(0).CursorY.LineWidth = 0
            SetVariableToControl(Math.Abs(GetVariableToControl), True)
        End If
    End Sub

#End Region

End Class
