' Edits a two-sided variable-gain parameter set and plots it as gain against an X value. The X
' axis runs from the lower reference through the intermediate one, which is the centre, to the
' upper reference; the N side lies left of the centre and the P side right of it. Ppar loads a set
' into the boxes and working fields. An edit is committed from a text box (Enter or leaving the
' box) or by dragging a handle on the chart, and each commit runs calc_WorkPar, Calc_poli,
' SetScaleLimits and drawcurve in that order, raising ValChange when the change is to be sent.
' Calc_poli builds a floating-point polynomial per side and converts it to Short coefficient/shift
' pairs in _Val, and drawcurve plots both forms. SetPreview switches between a compact preview,
' where the mouse handlers do nothing, and an editing layout.
Imports clsMLMath
Public Class CtrlParam_TpVarGainN

    ''' <summary>
    ''' Raised with a SendEventArgsParm built from _par, after _Val has been copied into its
    ''' Val_Var_VarGainN. Both combo-box handlers raise it, and so does Txb_ModifyValue when it is
    ''' told to send.
    ''' </summary>
    Public Event ValChange As System.EventHandler
    Public Event ForceRef As System.EventHandler
    Public Event ParamSend As System.EventHandler
    ''' <summary>
    ''' Parameter set being edited. Commits write into its fields through the ByRef arguments of
    ''' Txb_ModifyValue, and calc_WorkPar reads its three references from it. Calc_poli stores the
    ''' fixed-point coefficients of both sides in its Scoef members, which fnc_x_to_y_short then
    ''' evaluates.
    ''' </summary>
    Dim _Val As ClsHwCom.stc_Frm_Var_VarGainN
    
    ''' <summary>
    ''' Pending-edit flags, one per text box. Leave and KeyUp set a flag before calling the matching
    ''' commit, and Txb_ModifyValue parses and applies the text only while the flag is True,
    ''' clearing it afterwards.
    ''' </summary>
    Dim modrunGainMax As Boolean
    Dim modrunGainNmin As Boolean
    Dim modrunGainPmin As Boolean
    Dim modrunRefMax As Boolean
    Dim modrunRefNmin As Boolean
    Dim modrunRefPmin As Boolean
    Dim modrunPVpoint As Boolean
    Dim modrunNVpoint As Boolean

    Const NSTEP_DRAW As Integer = 100

    ''' <summary>
    ''' Limits of the S-curve midpoint, in percent of its side's span. The step is what one plus or
    ''' minus key press adds in Txb_KeyChangeValue.
    ''' </summary>
    Const MAX_VPOINT_VAL As Integer = 100
    Const MIN_VPOINT_VAL As Integer = 0
    Const STEP_VPOINT_VAL As Integer = 1


    ''' <summary>
    ''' Gain limits for text entry, key stepping and chart dragging, with 100 added or removed per
    ''' key press.
    ''' </summary>
    Const MAX_GAIN_VAL As Integer = 32766
    Const MIN_GAIN_VAL As Integer = -32766
    Const STEP_GAIN_VAL As Integer = 100

    Const MAX_REF_VAL As Integer = 32766
    Const MIN_REF_VAL As Integer = -32766
    Const STEP_REF_VAL As Integer = 100


    ''' <summary>
    ''' Pixel gap SetPreview leaves between the chart and the controls beside or above it.
    ''' </summary>
    Const SPACER As Integer = 10

    ''' <summary>
    ''' Names what a chart drag changes. FindObject sets it, and SetVariableToControl and
    ''' GetVariableToControl branch on it; none means a drag changes nothing.
    ''' </summary>
    Public Enum variablesToControl
        none = 0
        vppoint = 1
        vnpoint = 2
        gain_max = 3
        gain_nmin = 4
        gain_pmin = 5
        ref_max = 6
        ref_nmin = 7
        ref_pmin = 8
    End Enum

    Public Enum direction
        vetical = 0
        horizontal = 1
        all = 2
    End Enum

    ''' <summary>
    ''' Drag target found on MouseDown. Direction decides whether MouseMove reads the X or the Y
    ''' cursor position, and minimum and maximum bound the cursor value before it is applied.
    ''' </summary>
    Public Structure moveobject
        Dim foundedOnject As variablesToControl
        Dim Direction As direction
        Dim minimum As Double
        Dim maximum As Double
        Dim singleStep As Double
    End Structure

    ''' <summary>
    ''' Floating-point coefficients of one side's curve, y = a0 + a1·x + ... + a5·x^5 with x in
    ''' reference units. Calc_poli fills them and fnc_x_to_y evaluates them.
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
    ''' Working copies of the three gains; these initial values only last until PValVarGain loads a
    ''' parameter set.
    ''' </summary>
    Dim Gain_Max As Single = 10000
    Dim Gain_NMin As Single = 4000
    Dim Gain_PMin As Single = 3000

    ''' <summary>
    ''' Working copies of the references, overwritten from _Val by calc_WorkPar on every
    ''' recalculation.
    ''' </summary>
    Dim Ref_Max As Single = 1
    Dim Ref_NMin As Single = -4000
    Dim Ref_PMin As Single = 5000

    ''' <summary>
    ''' Derived by calc_WorkPar. The X axis is centred on Ref_Max; SpanN is the distance down to
    ''' Ref_NMin and SpanP the distance up to Ref_PMin.
    ''' </summary>
    Dim Error_SpanP As Single = 1
    Dim Error_Center As Single = 0
    Dim Error_SpanN As Single = 1

    ''' <summary>
    ''' Midpoint percentages for the S curves and the number of drawing steps on each side; fnc_x
    ''' divides each span by its step count.
    ''' </summary>
    Dim VNpoint As Single = 50
    Dim VPpoint As Single = 50
    Dim NstepN As Integer = 1
    Dim NstepP As Integer = 1
    Dim MLmath As New clsMLMath.ClsMLMath

    Private ccP As stc_poli
    Private ccN As stc_poli

    ''' <summary>
    ''' Sample points of the S fits, drawn as handles in Series(5). Calc_poli sizes them to seven
    ''' points for the S and SS curve types and to zero length for constant and linear, in which
    ''' case drawcurve draws no handles for that side.
    ''' </summary>
    Dim RefPointP_Y(0) As Double
    Dim RefPointP_X(0) As Double
    Dim RefPointN_Y(0) As Double
    Dim RefPointN_X(0) As Double


    ''' <summary>
    ''' While mPreview is True the mouse handlers ignore input. mClicked is True only between
    ''' MouseDown and MouseUp, so MouseMove drags only while the button is held.
    ''' </summary>
    Dim mPreview As Boolean = True
    Dim mClicked As Boolean

    ''' <summary>
    ''' Kept after MouseUp; the next FindObject resets it to none before searching.
    ''' </summary>
    Dim objectToMove As moveobject

    ''' <summary>
    ''' The setter stores the row in the base class, copies its Val_Var_VarGainN into _Val and lets
    ''' PValVarGain fill the boxes and working fields. The curve is not recomputed here.
    ''' </summary>
    Public Overrides Property Ppar() As ClsHwCom.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(ByVal value As ClsHwCom.Stc_ParRow)
            MyBase.Ppar = value
            _Val = value.Val_Var_VarGainN
            PValVarGain = Ppar.Val_Var_VarGainN
            MyBase.Ppar = value
        End Set
    End Property

    ''' <summary>
    ''' Switches between the compact preview and the editing layout. It resizes the chart and turns
    ''' on the axis labels, the editing series and the user cursors only when editing.
    ''' </summary>
    Public Sub SetPreview(ByVal preview As Boolean)
        mPreview = preview
        If mPreview = True Then
            ' Preview: the chart starts SPACER pixels right of the N curve-type box and fills the
            ' rest of the control's width and its full height.
            Dim px As Integer = Cbx_NCurveType.Location.X + Cbx_NCurveType.Width + SPACER
            Cht_Gain.Location = New Point(px, 0)
            Cht_Gain.Width = Me.Width - px
            Cht_Gain.Height = Me.Height
            Cht_Gain.ChartAreas.Item(0).CursorX.LineWidth = 0
            Cht_Gain.ChartAreas.Item(0).CursorY.LineWidth = 0
        Else
            ' Editing: the chart sits below GroupBoxValue, spans the width minus SPACER and takes
            ' the remaining height.
            Cht_Gain.Location = New Point(0, GroupBoxValue.Location.Y + GroupBoxValue.Height + SPACER)
            Cht_Gain.Width = Me.Width - SPACER
            Cht_Gain.Height = Me.Height - Cht_Gain.Location.Y
            Cht_Gain.ChartAreas.Item(0).CursorX.LineWidth = 1
            Cht_Gain.ChartAreas.Item(0).CursorY.LineWidth = 1

        End If
        ' Series(4), the fixed-point curve, is the one series this method does not switch off, so
        ' it is what the preview can still show.
        Dim act As Boolean
        act = Not mPreview
        Cht_Gain.ChartAreas.Item(0).AxisX.LabelStyle.Enabled = act
        Cht_Gain.ChartAreas.Item(0).AxisY.LabelStyle.Enabled = act

        Cht_Gain.Series(0).Enabled = act
        Cht_Gain.Series(1).Enabled = act
        Cht_Gain.Series(2).Enabled = act
        Cht_Gain.Series(3).Enabled = act
        Cht_Gain.Series(5).Enabled = act

        Cht_Gain.ChartAreas.Item(0).CursorX.IsUserEnabled = act
        Cht_Gain.ChartAreas.Item(0).CursorY.IsUserEnabled = act

        Refresh()

    End Sub

    ''' <summary>
    ''' Derives the X-axis geometry from the three references in _Val. It must run before Calc_poli,
    ''' SetScaleLimits and drawcurve, which all use the spans and step counts. Example: lower -4000,
    ''' intermediate 0 and upper 5000 give Error_Center 0, Error_SpanN 4000 and Error_SpanP 5000.
    ''' </summary>
    Public Sub calc_WorkPar()
        Ref_Max = _Val.GIntermRef
        Ref_NMin = _Val.GLowerRef
        Ref_PMin = _Val.GUpperRef

        Error_SpanP = Ref_PMin - Ref_Max
        Error_Center = Ref_Max

        Error_SpanN = Ref_Max - Ref_NMin

        ' Splits 200 drawing steps between the two sides in proportion to their spans, rounded to
        ' Integer. Example: refs -4000, 0 and 5000 give SpanN 4000 and SpanP 5000, so NstepN =
        ' 88.9 → 89 and NstepP = 111.1 → 111. If all three refs are equal, each side gets 100.
        NstepN = If(Error_SpanN + Error_SpanP = 0, 100, 200 * Error_SpanN / (Error_SpanN + Error_SpanP))

        NstepP = If(Error_SpanN + Error_SpanP = 0, 100, 200 * Error_SpanP / (Error_SpanN + Error_SpanP))

    End Sub

    ''' <summary>
    ''' Loads a parameter set into the controls and working fields without recomputing the curve;
    ''' Ppar's setter is its caller here.
    ''' </summary>
    Private Property PValVarGain() As ClsHwCom.stc_Frm_Var_VarGainN

        Get
            Return _Val
        End Get

        Set(ByVal value As ClsHwCom.stc_Frm_Var_VarGainN)
            _Val = value                                'assign value passed to module scope field
            ' Changing SelectedIndex fires the combo's SelectedIndexChanged handler, which
            ' recomputes, redraws and raises ValChange. If the index is unchanged, nothing fires.
            If Cbx_NCurveType.Items.Count >= value.NSide.CurvType Then Cbx_NCurveType.SelectedIndex = value.NSide.CurvType
            If Cbx_PCurveType.Items.Count >= value.PSide.CurvType Then Cbx_PCurveType.SelectedIndex = value.PSide.CurvType
            ' Setting a box's text only runs Txb_SelectText through TextChanged; the working
            ' fields get their values from the assignments below, not from the boxes.
            Txb_GainMax.Text = value.GIntermGain
            Txb_GainNmin.Text = value.GLowerGain
            Txb_GainPmin.Text = value.GUpperGain
            Gain_Max = value.GIntermGain
            Gain_NMin = value.GLowerGain
            Gain_PMin = value.GUpperGain

            Txb_RefMax.Text = value.GIntermRef
            Txb_RefNmin.Text = value.GLowerRef
            Txb_RefPmin.Text = value.GUpperRef

            ' The reference boxes are only displayed above; Ref_* and the spans come from _Val
            ' through this call.
            calc_WorkPar()


            Txb_Scale.Text = 0

            ' Element 1 of each side's y array holds the midpoint percentage, the same element the
            ' point boxes commit into.
            VNpoint = value.NSide.y(1)
            VPpoint = value.PSide.y(1)

            Txb_NVpoint.Text = value.NSide.y(1)
            Txb_PVpoint.Text = value.PSide.y(1)

            modrunGainMax = False
            modrunGainNmin = False
            modrunGainPmin = False

            modrunNVpoint = False
            modrunPVpoint = False

        End Set

    End Property

    ''' <summary>
    ''' Runs the four recalculation steps in the order every commit uses, so the chart reflects the
    ''' loaded set when the control first appears.
    ''' </summary>
    Private Sub CtrlParam_TpVarGainN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        calc_WorkPar()
        Calc_poli()
        SetScaleLimits()
        drawcurve()

    End Sub

#Region "Gain max"

    ''' <summary>
    ''' Each value box has the same five handlers. Clicking selects the whole text, typing keeps the
    ''' caret at the end, and KeyDown steps the value with the plus/minus or arrow keys. Enter or
    ''' leaving the box commits it through Txb_ModifyValue.
    ''' </summary>
    Private Sub Txb_GainMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainMax.Click, Txb_GainMax.MouseClick
        Txb_SelectText(sender, True)

    End Sub

    Private Sub Txb_GainMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainMax.Leave
        ' Leaving the box always commits, whether or not the text changed.
        modrunGainMax = True
        Txb_GainMax_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_GainMax_ModifyValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Commits into Gain_Max and _Val.GIntermGain, the gain at the centre reference, within
        ' ±32766, and sends the result.
        Txb_ModifyValue(True, sender, modrunGainMax, Gain_Max, _Val.GIntermGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
    End Sub

    Private Sub Txb_GainMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainMax.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_GainMax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_GainMax.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL, STEP_GAIN_VAL)
    End Sub

    ''' <summary>
    ''' Every key release marks a pending edit, but only Enter (key value 13) commits. Values
    ''' stepped in KeyDown stay as text until Enter or Leave.
    ''' </summary>
    Private Sub Txb_GainMax_KeyuP(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_GainMax.KeyUp
        modrunGainMax = True
        If e.KeyValue = 13 Then Txb_GainMax_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Gain min N"

    Private Sub Txb_GainNmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainNmin.Click, Txb_GainNmin.MouseClick
        Txb_SelectText(sender, True)

    End Sub

    Private Sub Txb_GainNmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainNmin.Leave
        modrunGainNmin = True
        Txb_GainNmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_GainNmin_ModifyValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Commits into Gain_NMin and _Val.GLowerGain, the gain at the lower-reference end of the N
        ' side.
        Txb_ModifyValue(True, sender, modrunGainNmin, Gain_NMin, _Val.GLowerGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
    End Sub

    Private Sub Txb_GainNmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainNmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_GainNmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_GainNmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL, STEP_GAIN_VAL)
    End Sub

    Private Sub Txb_GainNmin_KeyuP(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_GainNmin.KeyUp
        modrunGainNmin = True
        If e.KeyValue = 13 Then Txb_GainNmin_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Gain min P"

    Private Sub Txb_GainPmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainPmin.Click, Txb_GainPmin.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_GainPmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainPmin.Leave
        modrunGainPmin = True
        Txb_GainPmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_GainPmin_ModifyValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Commits into Gain_PMin and _Val.GUpperGain, the gain at the upper-reference end of the P
        ' side.
        Txb_ModifyValue(True, sender, modrunGainPmin, Gain_PMin, _Val.GUpperGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
    End Sub

    Private Sub Txb_GainPmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_GainPmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_GainPmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_GainPmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL, STEP_GAIN_VAL)


    End Sub


    Private Sub Txb_GainPmin_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_GainPmin.KeyUp
        modrunGainPmin = True
        If e.KeyValue = 13 Then Txb_GainPmin_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Ref max"

    Private Sub Txb_RefMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefMax.Click, Txb_RefMax.MouseClick
        Txb_SelectText(sender, True)

    End Sub

    Private Sub Txb_RefMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefMax.Leave
        modrunRefMax = True
        Txb_RefMax_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_RefMax_ModifyValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A reference change moves Error_Center or a span through calc_WorkPar, so the step split,
        ' the X axis and both curves all change.
        Txb_ModifyValue(True, sender, modrunRefMax, Ref_Max, _Val.GIntermRef, MAX_REF_VAL, MIN_REF_VAL)
    End Sub

    Private Sub Txb_RefMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefMax.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_RefMax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_RefMax.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_REF_VAL, MIN_REF_VAL, STEP_REF_VAL)
    End Sub

    Private Sub Txb_RefMax_KeyuP(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_RefMax.KeyUp
        modrunRefMax = True
        If e.KeyValue = 13 Then Txb_RefMax_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Ref min N"

    Private Sub Txb_RefNmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefNmin.Click, Txb_RefNmin.MouseClick
        Txb_SelectText(sender, True)

    End Sub

    Private Sub Txb_RefNmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefNmin.Leave
        modrunRefNmin = True
        Txb_RefNmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_RefNmin_ModifyValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Commits the lower reference, which sets where the N side ends: Error_Center minus
        ' Error_SpanN.
        Txb_ModifyValue(True, sender, modrunRefNmin, Ref_NMin, _Val.GLowerRef, MAX_REF_VAL, MIN_REF_VAL)
    End Sub

    Private Sub Txb_RefNmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefNmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_RefNmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_RefNmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_REF_VAL, MIN_REF_VAL, STEP_REF_VAL)
    End Sub

    Private Sub Txb_RefNmin_KeyuP(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_RefNmin.KeyUp
        modrunRefNmin = True
        If e.KeyValue = 13 Then Txb_RefNmin_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Ref min P"

    Private Sub Txb_RefPmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefPmin.Click, Txb_RefPmin.MouseClick
        Txb_SelectText(sender, True)

    End Sub

    Private Sub Txb_RefPmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefPmin.Leave
        modrunRefPmin = True
        Txb_RefPmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_RefPmin_ModifyValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Commits the upper reference, which ends the P side at Error_Center plus Error_SpanP.
        Txb_ModifyValue(True, sender, modrunRefPmin, Ref_PMin, _Val.GUpperRef, MAX_REF_VAL, MIN_REF_VAL)

    End Sub

    Private Sub Txb_RefPmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_RefPmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_RefPmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_RefPmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_REF_VAL, MIN_REF_VAL, STEP_REF_VAL)
    End Sub

    Private Sub Txb_RefPmin_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_RefPmin.KeyUp
        modrunRefPmin = True
        If e.KeyValue = 13 Then Txb_RefPmin_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Point P"

    Private Sub Txb_PVpoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_PVpoint.Click, Txb_PVpoint.MouseClick
        Txb_SelectText(sender, True)

    End Sub

    Private Sub Txb_PVpoint_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_PVpoint.Leave
        modrunPVpoint = True
        Txb_PVpoint_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_PVpoint_ModifyValue(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Commits the P-side midpoint percentage, 0 to 100, into VPpoint and _Val.PSide.y(1); only
        ' the S and SS curve types use it.
        Txb_ModifyValue(True, sender, modrunPVpoint, VPpoint, _Val.PSide.y(1), MAX_VPOINT_VAL, MIN_VPOINT_VAL)

    End Sub

    Private Sub Txb_PVpoint_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_PVpoint.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_PVpoint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_PVpoint.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_VPOINT_VAL, MIN_VPOINT_VAL, STEP_VPOINT_VAL)
    End Sub

    Private Sub Txb_PVpoint_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_PVpoint.KeyUp
        modrunPVpoint = True
        If e.KeyValue = 13 Then Txb_PVpoint_ModifyValue(sender, e)
    End Sub

#End Region

#Region "Point N"
    Private Sub Txb_NVpoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_NVpoint.Click, Txb_NVpoint.MouseClick
        Txb_SelectText(sender, True)

    End Sub

    Private Sub Txb_NVpoint_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_NVpoint.Leave
        modrunNVpoint = True
        Txb_NVpoint_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_NVpoint_ModifyValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same for the N side. The value is a positive percentage even though the point lies left
        ' of the centre.
        Txb_ModifyValue(True, sender, modrunNVpoint, VNpoint, _Val.NSide.y(1), MAX_VPOINT_VAL, MIN_VPOINT_VAL)
    End Sub

    Private Sub Txb_NVpoint_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_NVpoint.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_NVpoint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_NVpoint.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_VPOINT_VAL, MIN_VPOINT_VAL, STEP_VPOINT_VAL)
    End Sub

    Private Sub Txb_NVpoint_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_NVpoint.KeyUp
        modrunNVpoint = True
        If e.KeyValue = 13 Then Txb_NVpoint_ModifyValue(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' Fits the axes to the current spans and gains. Any exception from the chart ends the method
    ''' early and is swallowed, leaving the axes as far as they were set.
    ''' </summary>
    Private Sub SetScaleLimits()
        Try
            ' The highest and lowest of the three gains set the Y range.
            Dim max As Single = System.Math.Max(System.Math.Max(Gain_PMin, Gain_NMin), Gain_Max)
            Dim minn As Single = System.Math.Min(System.Math.Min(Gain_PMin, Gain_NMin), Gain_Max)

            ' The X range runs 20% past each side's span. Example: NstepN 89 gives -106.8,
            ' converted to -107 for the Integer parameter, and fnc_x(-107) is about -4809 with
            ' SpanN 4000, close to -1.2 spans. Interval splits the whole span into 20 parts:
            ' 9000/20 = 450.
            Cht_Gain.ChartAreas.Item(0).AxisX.Minimum = fnc_x(-NstepN * 1.2)
            Cht_Gain.ChartAreas.Item(0).AxisX.Maximum = fnc_x(NstepP * 1.2)
            Cht_Gain.ChartAreas.Item(0).AxisX.Interval = (Error_SpanP + Error_SpanN) / 20

            Cht_Gain.ChartAreas.Item(0).AxisY.Minimum = max - minn

            ' Pads the extremes outward by 10%, floors to thousands and adds one more thousand.
            ' Example: gains 3000, 4000 and 10000 give a minimum of (Int(2.7) - 1)·1000 = 1000 and
            ' a maximum of (Int(11) + 1)·1000 = 12000. A lowest gain of -3000 gives Int(-3.3) =
            ' -4, so the minimum is -5000.
            Cht_Gain.ChartAreas.Item(0).AxisY.Minimum = (Int(minn * IIf(minn < 0, 1.1, 0.9) / 1000) - 1) * 1000
            Cht_Gain.ChartAreas.Item(0).AxisY.Maximum = (Int(max * IIf(max > 0, 1.1, 0.9) / 1000) + 1) * 1000
            ' The secondary Y axis copies the primary range so both scales line up.
            Cht_Gain.ChartAreas.Item(0).AxisY2.Minimum = Cht_Gain.ChartAreas.Item(0).AxisY.Minimum
            Cht_Gain.ChartAreas.Item(0).AxisY2.Maximum = Cht_Gain.ChartAreas.Item(0).AxisY.Maximum
            ' Ten grid divisions; a range of 1000 to 12000 gives an interval of 1100.
            Cht_Gain.ChartAreas.Item(0).AxisY.Interval = (Cht_Gain.ChartAreas.Item(0).AxisY.Maximum - Cht_Gain.ChartAreas.Item(0).AxisY.Minimum) / 10

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds every series from scratch, so it must follow Calc_poli. Series(0) is the
    ''' floating-point curve and Series(4) the fixed-point one. Series(1) to (3) are the three gain
    ''' bars, and Series(5) holds the S-curve handles.
    ''' </summary>
    Private Sub drawcurve()


        Cht_Gain.Series(0).Points.Clear()
        Cht_Gain.Series(0).BorderWidth = 1
        Cht_Gain.Series(4).Points.Clear()
        Cht_Gain.Series(4).BorderWidth = 1
        ' One point per step from Ref_NMin to Ref_PMin, for example 89 + 111 + 1 = 201 points. The
        ' two check boxes decide which of the two curves get them.
        For i = -NstepN To NstepP
            If Ckb_Gph_Ref.Checked Then Cht_Gain.Series(0).Points.AddXY(fnc_x(i), fnc_x_to_y(i))
            ' This curve uses the Short coefficients stored in _Val, so it shows what the stored
            ' fixed-point values produce beside the floating-point fit in Series(0).
            If Ckb_Gph_Calc.Checked Then Cht_Gain.Series(4).Points.AddXY(fnc_x_short(i), fnc_x_to_y_short(i))

        Next

        Cht_Gain.Series(1).Points.Clear()
        Cht_Gain.Series(1).BorderWidth = 4
        ' Bar for Gain_Max around the centre, from 20% of the N steps to 20% of the P steps. With
        ' 89 and 111 steps, CInt gives -18 to 22.
        For i = CInt(-NstepN * 0.2) To CInt(NstepP * 0.2)
            Cht_Gain.Series(1).Points.AddXY(fnc_x(i), Gain_Max)

        Next

        Cht_Gain.Series(2).Points.Clear()
        Cht_Gain.Series(2).BorderWidth = 4
        ' N-side bar over the outer 40% of the N side: -89 × 0.6 = -53.4 becomes -53, so it covers
        ' indices -89 to -53.
        Dim L_low As Integer = -NstepN * 0.6


        For i = -NstepN To L_low
            Cht_Gain.Series(2).Points.AddXY(fnc_x(i), Gain_NMin)

        Next

        Cht_Gain.Series(3).Points.Clear()
        Cht_Gain.Series(3).BorderWidth = 4
        ' P-side bar over the outer 40%: 111 × 0.6 = 66.6 becomes 67, so it covers indices 67 to
        ' 111.
        Dim L_up As Integer = NstepP * 0.6

        For i = L_up To NstepP
            Cht_Gain.Series(3).Points.AddXY(fnc_x(i), Gain_PMin)

        Next


        ' N points are added first and P points after them. With both sides holding seven points,
        ' the N midpoint is point 3 and the P midpoint point 10, and FindObject relies on these
        ' positions.
        Cht_Gain.Series(5).Points.Clear()
        Cht_Gain.Series(5).BorderWidth = 4
        For i = 0 To RefPointN_X.Length - 1
            Cht_Gain.Series(5).Points.AddXY(RefPointN_X(i), RefPointN_Y(i))

        Next

        For i = 0 To RefPointP_X.Length - 1
            Cht_Gain.Series(5).Points.AddXY(RefPointP_X(i), RefPointP_Y(i))

        Next

    End Sub

    ''' <summary>
    ''' Maps a step index to an X value, scaling negative indices by the N span and the rest by the
    ''' P span. Example with centre 0, SpanN 4000 and NstepN 89: index -89 gives -4000 (Ref_NMin)
    ''' and index -1 gives about -44.9. Index NstepP gives Ref_PMin.
    ''' </summary>
    Private Function fnc_x(ByVal X_idx As Integer) As Single
        Try

            Dim xval As Single

            If X_idx < 0 Then
                xval = X_idx * (Error_SpanN / NstepN)
            Else
                xval = X_idx * (Error_SpanP / NstepP)

            End If

            Return xval + Error_Center

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Rounds the X value to a Short for the fixed-point curve; for example, -44.9 becomes -45.
    ''' </summary>
    Private Function fnc_x_short(ByVal X_idx As Integer) As Short
        Return fnc_x(X_idx)
    End Function

    ''' <summary>
    ''' Evaluates the floating-point polynomial of the side the index falls on; index 0 uses the P
    ''' side.
    ''' </summary>
    Private Function fnc_x_to_y(ByVal X_idx) As Single
        Dim xval As Single
        Dim yval As Single


        If X_idx < 0 Then
            xval = fnc_x(X_idx)
            yval = ccN.a0 * xval ^ 0 + ccN.a1 * xval ^ 1 + ccN.a2 * xval ^ 2 + ccN.a3 * xval ^ 3 + ccN.a4 * xval ^ 4 + ccN.a5 * xval ^ 5
        Else
            xval = fnc_x(X_idx)
            yval = ccP.a0 * xval ^ 0 + ccP.a1 * xval ^ 1 + ccP.a2 * xval ^ 2 + ccP.a3 * xval ^ 3 + ccP.a4 * xval ^ 4 + ccP.a5 * xval ^ 5
        End If

        Return yval

    End Function

    ''' <summary>
    ''' Evaluates the Short coefficients in _Val in fixed point. X is rounded to a Long, each power
    ''' above the first is rescaled by a further 2^15, and each term is shifted right by 14 plus the
    ''' coefficient's own shift. Any exception, including one from the final Short conversion, shows
    ''' Lbl_Overflow and yields 0.
    ''' </summary>
    Private Function fnc_x_to_y_short(ByVal X_idx) As Short

        Try
            Dim xval As Single = fnc_x(X_idx)
            Dim xvalint As Long = xval
            Dim xv1 As Long = xvalint
            ' Each further power is divided by 32768 through the right shift. Example: X 1000
            ' gives xv2 = 1000000 >> 15 = 30 and xv3 = 30000 >> 15 = 0.
            Dim xv2 As Long = xvalint * xvalint >> 15
            Dim xv3 As Long = xv2 * xvalint >> 15
            Dim xv4 As Long = xv3 * xvalint >> 15
            Dim xv5 As Long = xv4 * xvalint >> 15
            Dim yval_L As Long

            If X_idx < 0 Then
                yval_L = _Val.NSide.Scoef.a0.Coef
                ' In Visual Basic the shift binds more weakly than + and *, so this is (Coef·xv1)
                ' >> (14 + Shf). With Shf -7 from poliCoefNorm, the shift is 7. Example: a1 -1.4
                ' stored as Coef -179 gives -179000 >> 7 = -1399 at X 1000, because the arithmetic
                ' shift rounds toward minus infinity.
                yval_L += _Val.NSide.Scoef.a1.Coef * xv1 >> 14 + _Val.NSide.Scoef.a1.Shf
                yval_L += _Val.NSide.Scoef.a2.Coef * xv2 >> 14 + _Val.NSide.Scoef.a2.Shf
                yval_L += _Val.NSide.Scoef.a3.Coef * xv3 >> 14 + _Val.NSide.Scoef.a3.Shf
                yval_L += _Val.NSide.Scoef.a4.Coef * xv4 >> 14 + _Val.NSide.Scoef.a4.Shf
                yval_L += _Val.NSide.Scoef.a5.Coef * xv5 >> 14 + _Val.NSide.Scoef.a5.Shf
            Else
                ' Example of a whole P-side evaluation: a linear curve with a0 10000 and a1 -1.4
                ' gives 10000 - 1399 = 8601 at X 1000, against 8600 from fnc_x_to_y.
                yval_L = _Val.PSide.Scoef.a0.Coef
                yval_L += _Val.PSide.Scoef.a1.Coef * xv1 >> 14 + _Val.PSide.Scoef.a1.Shf
                yval_L += _Val.PSide.Scoef.a2.Coef * xv2 >> 14 + _Val.PSide.Scoef.a2.Shf
                yval_L += _Val.PSide.Scoef.a3.Coef * xv3 >> 14 + _Val.PSide.Scoef.a3.Shf
                yval_L += _Val.PSide.Scoef.a4.Coef * xv4 >> 14 + _Val.PSide.Scoef.a4.Shf
                yval_L += _Val.PSide.Scoef.a5.Coef * xv5 >> 14 + _Val.PSide.Scoef.a5.Shf

            End If
            ' CShort raises an exception outside -32768..32767, and the handler below turns it
            ' into the overflow label and a 0 point.
            Return CShort(yval_L)
        Catch ex As Exception
            Lbl_Overflow.Visible = True
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Builds the floating-point polynomials ccN and ccP for each side's selected curve type, along
    ''' with any S-curve sample points. It then converts both to the fixed-point form in _Val. It
    ''' reads the spans set by calc_WorkPar, so that call must come first.
    ''' </summary>
    Private Sub Calc_poli()

        ' Cleared once per recalculation. poliCoefNormS, and the fnc_x_to_y_short calls later in
        ' drawcurve, set it again when a value overflows.
        Lbl_Overflow.Visible = False
        
        Select Case Cbx_NCurveType.SelectedIndex
            Case 0
                'Costant
                ccN.a0 = Gain_NMin
                ccN.a1 = 0
                ccN.a2 = 0
                ccN.a3 = 0
                ccN.a4 = 0
                ccN.a5 = 0
                ReDim RefPointN_X(-1)
                ReDim RefPointN_Y(-1)

            Case 1
                'Linear
                ccN.a0 = Gain_NMin - Ref_NMin * ((Gain_Max - Gain_NMin) / (Error_SpanN))
                ccN.a1 = (Gain_Max - Gain_NMin) / (Error_SpanN)
                ccN.a2 = 0
                ccN.a3 = 0
                ccN.a4 = 0
                ccN.a5 = 0
                ReDim RefPointN_X(-1)
                ReDim RefPointN_Y(-1)

            Case 2
                'Exp positiva
            Case 3
                'Exp negativa
            Case 4
                'S

                Dim LsPoliN(2) As Double
                Dim p1 As Single '%

                ' Midpoint as a fraction; for example, 50 gives 0.5.
                p1 = VNpoint / 100

                ReDim RefPointN_X(6)
                ReDim RefPointN_Y(6)


                ' Seven samples rising from Gain_NMin to Gain_Max, with a 2% margin past each end.
                ' Example with centre 0, SpanN 4000, p1 0.5 and gains 4000 to 10000: X values
                ' -4800, -4000, -3200, -2000, -800, 0 and 800 with Y values 3880, 4000, 4420,
                ' 7000, 9580, 10000 and 10120. Point 3 is the 50% point at -p1 of the span, the
                ' handle a drag moves.
                RefPointN_Y(0) = Gain_NMin + (Gain_Max - Gain_NMin) * -2 / 100
                RefPointN_X(0) = Error_Center + Error_SpanN * (-1.2)

                RefPointN_Y(1) = Gain_NMin + (Gain_Max - Gain_NMin) * 0 / 100
                RefPointN_X(1) = Error_Center + Error_SpanN * (-1)


                RefPointN_Y(2) = Gain_NMin + (Gain_Max - Gain_NMin) * 7 / 100
                RefPointN_X(2) = Error_Center + Error_SpanN * ((p1 - 1) * 0.6 - p1)

                RefPointN_Y(3) = Gain_NMin + (Gain_Max - Gain_NMin) * 50 / 100
                RefPointN_X(3) = Error_Center + Error_SpanN * (-p1)

                RefPointN_Y(4) = Gain_NMin + (Gain_Max - Gain_NMin) * 93 / 100
                RefPointN_X(4) = Error_Center + Error_SpanN * ((-p1 * 0.4))

                RefPointN_Y(5) = Gain_NMin + (Gain_Max - Gain_NMin) * 100 / 100
                RefPointN_X(5) = Error_Center + Error_SpanN * (-0)

                RefPointN_Y(6) = Gain_NMin + (Gain_Max - Gain_NMin) * 102 / 100
                RefPointN_X(6) = Error_Center + Error_SpanN * (0.2)


                ' Fits the samples by least squares in the clsMLMath helper. The coefficients come
                ' back in LsPoliN, and the copy below takes index 0 as a0.
                MLmath.Poli_LLS_coef(RefPointN_Y, RefPointN_X, LsPoliN)

                ' Copies as many coefficients as the array holds and zeroes the rest, so a shorter
                ' fit leaves the higher powers at 0.
                If LsPoliN.Length > 0 Then ccN.a0 = LsPoliN(0) Else ccN.a0 = 0
                If LsPoliN.Length > 1 Then ccN.a1 = LsPoliN(1) Else ccN.a1 = 0
                If LsPoliN.Length > 2 Then ccN.a2 = LsPoliN(2) Else ccN.a2 = 0
                If LsPoliN.Length > 3 Then ccN.a3 = LsPoliN(3) Else ccN.a3 = 0
                If LsPoliN.Length > 4 Then ccN.a4 = LsPoliN(4) Else ccN.a4 = 0
                If LsPoliN.Length > 5 Then ccN.a5 = LsPoliN(5) Else ccN.a5 = 0


            Case 5
                'SS
                Dim LsPoliN(4) As Double
                Dim p1 As Single '%

                p1 = VNpoint / 100

                ReDim RefPointN_X(6)
                ReDim RefPointN_Y(6)


                ' SS differs from S only in the Y levels: margins of 1% past the ends instead of
                ' 2%, and shoulders at 5% and 95% instead of 7% and 93%. The X positions are the
                ' same.
                RefPointN_Y(0) = Gain_NMin + (Gain_Max - Gain_NMin) * -1 / 100
                RefPointN_X(0) = Error_Center + Error_SpanN * (-1.2)

                RefPointN_Y(1) = Gain_NMin + (Gain_Max - Gain_NMin) * 0 / 100
                RefPointN_X(1) = Error_Center + Error_SpanN * (-1)


                RefPointN_Y(2) = Gain_NMin + (Gain_Max - Gain_NMin) * 5 / 100
                RefPointN_X(2) = Error_Center + Error_SpanN * ((p1 - 1) * 0.6 - p1)

                RefPointN_Y(3) = Gain_NMin + (Gain_Max - Gain_NMin) * 50 / 100
                RefPointN_X(3) = Error_Center + Error_SpanN * (-p1)

                RefPointN_Y(4) = Gain_NMin + (Gain_Max - Gain_NMin) * 95 / 100
                RefPointN_X(4) = Error_Center + Error_SpanN * ((-p1 * 0.4))

                RefPointN_Y(5) = Gain_NMin + (Gain_Max - Gain_NMin) * 100 / 100
                RefPointN_X(5) = Error_Center + Error_SpanN * (-0)

                RefPointN_Y(6) = Gain_NMin + (Gain_Max - Gain_NMin) * 101 / 100
                RefPointN_X(6) = Error_Center + Error_SpanN * (0.2)


                ' A five-element array receives this fit, against three for S; the guarded copy
                ' below decides the final coefficients.
                MLmath.Poli_LLS_coef(RefPointN_Y, RefPointN_X, LsPoliN)

                ccN.a0 = LsPoliN(0)
                ccN.a1 = LsPoliN(1)
                ccN.a2 = LsPoliN(2)
                ccN.a3 = LsPoliN(3)
                ccN.a4 = LsPoliN(4)
                ccN.a5 = 0

                If LsPoliN.Length > 0 Then ccN.a0 = LsPoliN(0) Else ccN.a0 = 0
                If LsPoliN.Length > 1 Then ccN.a1 = LsPoliN(1) Else ccN.a1 = 0
                If LsPoliN.Length > 2 Then ccN.a2 = LsPoliN(2) Else ccN.a2 = 0
                If LsPoliN.Length > 3 Then ccN.a3 = LsPoliN(3) Else ccN.a3 = 0
                If LsPoliN.Length > 4 Then ccN.a4 = LsPoliN(4) Else ccN.a4 = 0
                If LsPoliN.Length > 5 Then ccN.a5 = LsPoliN(5) Else ccN.a5 = 0

        End Select

        Select Case Cbx_PCurveType.SelectedIndex
            Case 0
                'Costant
                ccP.a0 = Gain_PMin
                ccP.a1 = 0
                ccP.a2 = 0
                ccP.a3 = 0
                ccP.a4 = 0
                ccP.a5 = 0
                ReDim RefPointP_X(-1)
                ReDim RefPointP_Y(-1)

            Case 1
                'Linear
                ccP.a0 = Gain_Max - Ref_Max * ((Gain_PMin - Gain_Max) / (Error_SpanP))
                ccP.a1 = (Gain_PMin - Gain_Max) / (Error_SpanP)
                ccP.a2 = 0
                ccP.a3 = 0
                ccP.a4 = 0
                ccP.a5 = 0
                ReDim RefPointP_X(-1)
                ReDim RefPointP_Y(-1)

            Case 2
                'Exp positiva
            Case 3
                'Exp negativa
            Case 4
                'S

                Dim LsPoliP(2) As Double
                Dim p1 As Single '%

                p1 = VPpoint / 100

                ReDim RefPointP_X(6)
                ReDim RefPointP_Y(6)


                ' Mirror of the N-side S samples. X runs from 1.2 spans above the centre down to
                ' 0.2 spans below it, Y runs from Gain_PMin up to Gain_Max, and point 3 sits at
                ' +p1 of the span.
                RefPointP_Y(0) = Gain_PMin + (Gain_Max - Gain_PMin) * -2 / 100
                RefPointP_X(0) = Error_Center + Error_SpanP * (1.2)

                RefPointP_Y(1) = Gain_PMin + (Gain_Max - Gain_PMin) * 0 / 100
                RefPointP_X(1) = Error_Center + Error_SpanP * (1)


                RefPointP_Y(2) = Gain_PMin + (Gain_Max - Gain_PMin) * 7 / 100
                RefPointP_X(2) = Error_Center + Error_SpanP * ((1 - p1) * 0.6 + p1)

                RefPointP_Y(3) = Gain_PMin + (Gain_Max - Gain_PMin) * 50 / 100
                RefPointP_X(3) = Error_Center + Error_SpanP * (p1)

                RefPointP_Y(4) = Gain_PMin + (Gain_Max - Gain_PMin) * 93 / 100
                RefPointP_X(4) = Error_Center + Error_SpanP * ((p1 * 0.4))

                RefPointP_Y(5) = Gain_PMin + (Gain_Max - Gain_PMin) * 100 / 100
                RefPointP_X(5) = Error_Center + Error_SpanP * (0)

                RefPointP_Y(6) = Gain_PMin + (Gain_Max - Gain_PMin) * 102 / 100
                RefPointP_X(6) = Error_Center + Error_SpanP * (-0.2)


                MLmath.Poli_LLS_coef(RefPointP_Y, RefPointP_X, LsPoliP)

                If LsPoliP.Length > 0 Then ccP.a0 = LsPoliP(0) Else ccP.a0 = 0
                If LsPoliP.Length > 1 Then ccP.a1 = LsPoliP(1) Else ccP.a1 = 0
                If LsPoliP.Length > 2 Then ccP.a2 = LsPoliP(2) Else ccP.a2 = 0
                If LsPoliP.Length > 3 Then ccP.a3 = LsPoliP(3) Else ccP.a3 = 0
                If LsPoliP.Length > 4 Then ccP.a4 = LsPoliP(4) Else ccP.a4 = 0
                If LsPoliP.Length > 5 Then ccP.a5 = LsPoliP(5) Else ccP.a5 = 0

            Case 5
                'SS
                Dim LsPoliP(4) As Double
                Dim p1 As Single '%

                p1 = VPpoint / 100

                ReDim RefPointP_X(6)
                ReDim RefPointP_Y(6)


                ' SS on the P side uses the same 1%, 5%, 95% and 101% levels as on the N side.
                RefPointP_Y(0) = Gain_PMin + (Gain_Max - Gain_PMin) * -1 / 100
                RefPointP_X(0) = Error_Center + Error_SpanP * (1.2)

                RefPointP_Y(1) = Gain_PMin + (Gain_Max - Gain_PMin) * 0 / 100
                RefPointP_X(1) = Error_Center + Error_SpanP * (1)


                RefPointP_Y(2) = Gain_PMin + (Gain_Max - Gain_PMin) * 5 / 100
                RefPointP_X(2) = Error_Center + Error_SpanP * ((1 - p1) * 0.6 + p1)

                RefPointP_Y(3) = Gain_PMin + (Gain_Max - Gain_PMin) * 50 / 100
                RefPointP_X(3) = Error_Center + Error_SpanP * (p1)

                RefPointP_Y(4) = Gain_PMin + (Gain_Max - Gain_PMin) * 95 / 100
                RefPointP_X(4) = Error_Center + Error_SpanP * ((p1 * 0.4))

                RefPointP_Y(5) = Gain_PMin + (Gain_Max - Gain_PMin) * 100 / 100
                RefPointP_X(5) = Error_Center + Error_SpanP * (0)

                RefPointP_Y(6) = Gain_PMin + (Gain_Max - Gain_PMin) * 101 / 100
                RefPointP_X(6) = Error_Center + Error_SpanP * (-0.2)

                MLmath.Poli_LLS_coef(RefPointP_Y, RefPointP_X, LsPoliP)

                ccP.a0 = LsPoliP(0)
                ccP.a1 = LsPoliP(1)
                ccP.a2 = LsPoliP(2)
                ccP.a3 = LsPoliP(3)
                ccP.a4 = LsPoliP(4)
                ccP.a5 = 0

                If LsPoliP.Length > 0 Then ccP.a0 = LsPoliP(0) Else ccP.a0 = 0
                If LsPoliP.Length > 1 Then ccP.a1 = LsPoliP(1) Else ccP.a1 = 0
                If LsPoliP.Length > 2 Then ccP.a2 = LsPoliP(2) Else ccP.a2 = 0
                If LsPoliP.Length > 3 Then ccP.a3 = LsPoliP(3) Else ccP.a3 = 0
                If LsPoliP.Length > 4 Then ccP.a4 = LsPoliP(4) Else ccP.a4 = 0
                If LsPoliP.Length > 5 Then ccP.a5 = LsPoliP(5) Else ccP.a5 = 0

        End Select

        ' Writes the Short coefficient/shift pairs that fnc_x_to_y_short evaluates and that travel
        ' with _Val when ValChange is raised.
        poliCoefNorm(ccP, _Val.PSide.Scoef, Error_SpanP)
        poliCoefNorm(ccN, _Val.NSide.Scoef, Error_SpanN)


    End Sub


    ''' <summary>
    ''' Converts each coefficient with a fixed shift per power: 0 for a0, -7 for a1 and a5, and -6
    ''' for a2 to a4. Each call passes 1 as the scale.
    ''' </summary>
    Private Function poliCoefNorm(ByVal SinglePoli As stc_poli, ByRef NormPoli As ClsHwCom.stc_Frm_Var_poli, ByVal Span As Single) As Single

        poliCoefNormS(SinglePoli.a0, NormPoli.a0.Coef, NormPoli.a0.Shf, 0, 1)
        poliCoefNormS(SinglePoli.a1, NormPoli.a1.Coef, NormPoli.a1.Shf, -7, 1)
        poliCoefNormS(SinglePoli.a2, NormPoli.a2.Coef, NormPoli.a2.Shf, -6, 1)
        poliCoefNormS(SinglePoli.a3, NormPoli.a3.Coef, NormPoli.a3.Shf, -6, 1)
        poliCoefNormS(SinglePoli.a4, NormPoli.a4.Coef, NormPoli.a4.Shf, -6, 1)
        poliCoefNormS(SinglePoli.a5, NormPoli.a5.Coef, NormPoli.a5.Shf, -7, 1)

    End Function

    ''' <summary>
    ''' Stores Cf = fval · Span · 2^-nsh rounded to a Short, and the shift itself. Example: a1 -1.4
    ''' with nsh -7 gives -179.2, stored as -179 with shift -7. A result outside the Short range
    ''' raises an exception, which shows Lbl_Overflow and leaves both outputs unchanged.
    ''' </summary>
    Private Sub poliCoefNormS(ByVal fval As Single, ByRef Cf As Short, ByRef sh As Short, ByVal nsh As Integer, ByVal Span As Single)
        Try

            If nsh > 0 Then
                Cf = fval * Span * 2 ^ -nsh
            Else
                Cf = fval * Span * 2 ^ -nsh
            End If
            sh = nsh

        Catch ex As Exception
            Lbl_Overflow.Visible = True
        End Try
    End Sub


    ''' <summary>
    ''' Defers entirely to the base painting.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

    End Sub


    ''' <summary>
    ''' Stores the new N curve type in _Val, recomputes and redraws in the usual order, then raises
    ''' ValChange with the updated row.
    ''' </summary>
    Private Sub Cbx_NCurveType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_NCurveType.SelectedIndexChanged
        _Val.NSide.CurvType = Cbx_NCurveType.SelectedIndex
        calc_WorkPar()
        Calc_poli()
        SetScaleLimits()
        drawcurve()
        ' _par is refreshed from _Val before the event so that handlers see the new curve type and
        ' coefficients.
        _par.Val_Var_VarGainN = _Val

        Dim e1 As New SendEventArgsParm(_par)

        RaiseEvent ValChange(sender, e1)
    End Sub

    Private Sub Cbx_PCurveType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_PCurveType.SelectedIndexChanged
        _Val.PSide.CurvType = Cbx_PCurveType.SelectedIndex
        calc_WorkPar()
        Calc_poli()
        SetScaleLimits()
        drawcurve()
        _par.Val_Var_VarGainN = _Val

        Dim e1 As New SendEventArgsParm(_par)

        RaiseEvent ValChange(sender, e1)
    End Sub

    ''' <summary>
    ''' Only which curves are drawn changes, so the coefficients are not recomputed.
    ''' </summary>
    Private Sub Ckb_Gph_Ref_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_Gph_Ref.CheckedChanged
        SetScaleLimits()
        drawcurve()
 
    End Sub

    Private Sub Ckb_Gph_Calc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_Gph_Calc.CheckedChanged
        SetScaleLimits()
        drawcurve()

    End Sub

    ''' <summary>
    ''' Steps the box text up by step_val on plus or up and down on minus or down, clamped to the
    ''' limits; 187 and 189 are the Keys values of the main-keyboard plus and minus keys. Example:
    ''' gain 32700 plus 100 gives 32800, clamped to 32766. Marking the key handled and suppressed
    ''' keeps it from reaching the box. Returns True when it changes the text, otherwise False;
    ''' nothing is committed here.
    ''' </summary>
    Private Function Txb_KeyChangeValue(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal max As Integer, ByVal min As Integer, ByVal step_val As Integer) As Boolean
        Dim val As Single

        If e.KeyValue = Keys.Add Or e.KeyValue = Keys.Up Or e.KeyValue = 187 Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                val = Convert.ToSingle(CType(sender, TextBox).Text)
                val += step_val
                If val > max Then val = max
                CType(sender, TextBox).Text = val
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            End If

        ElseIf e.KeyValue = Keys.Subtract Or e.KeyValue = Keys.Down Or e.KeyValue = 189 Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                val = Convert.ToSingle(CType(sender, TextBox).Text)
                val -= step_val
                If val < min Then val = min
                CType(sender, TextBox).Text = val
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' With select_all the whole text is selected. Otherwise the selection starts at the end of the
    ''' text, leaving the caret there.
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
    ''' Commits a box's text. It rounds the text to a whole number and, if the result lies within
    ''' min..max, stores it in both the working field and the _Val field, recomputes and redraws.
    ''' When SendToBoard is True it also raises ValChange. The box is then reformatted from the
    ''' working field and the pending flag cleared.
    ''' </summary>
    Private Sub Txb_ModifyValue(ByVal SendToBoard As Boolean, ByRef sender As Object, ByRef checkValue As Boolean, ByRef parameter As Single, ByRef val_variable As Single, ByVal max As Integer, ByVal min As Integer)
        Dim d As Double

        ' Non-numeric text other than empty is replaced by the current value and nothing else
        ' happens; empty text zeroes the working field and continues.
        If Not IsNumeric(CType(sender, TextBox).Text) Then
            If CType(sender, TextBox).Text = "" Then
                parameter = 0
            Else
                CType(sender, TextBox).Text = parameter
                Return
            End If
        End If

        ' Nothing is parsed unless the caller has marked a pending edit.
        If checkValue Then
            Try
                'Se il valore inserito non è numerico o fuori bound ripristino quello originale
                d = Math.Round(Convert.ToDouble(CType(sender, TextBox).Text), 0, MidpointRounding.ToEven)
                ' Out-of-range values are dropped, and the box below shows the previous value
                ' again. Example: 40000 against the gain limit of 32766 leaves Gain_Max as it was.
                If d <= max And d >= min Then
                    parameter = d
                    val_variable = d
                    calc_WorkPar()
                    Calc_poli()
                    SetScaleLimits()
                    drawcurve()
                    If SendToBoard Then
                        _par.Val_Var_VarGainN = _Val
                        Debug.WriteLine("Send to bard")
                        Dim e1 As New SendEventArgsParm(_par)

                        RaiseEvent ValChange(sender, e1)

                    End If

                End If
            Catch ex As Exception
            End Try
            ' The box is always rewritten from the working field, so rejected input disappears and
            ' accepted input shows without decimals.
            CType(sender, TextBox).Text = FormatNumber(parameter, 0)
            checkValue = False
        End If


    End Sub

    ''' <summary>
    ''' Hit-tests a clicked chart position against every point of every series in order and takes
    ''' the first match within 5 X units and 5% of the Y range. The series name decides what the
    ''' drag will change, its limits and which cursor follows the mouse. Returns True on a hit,
    ''' though MouseDown does not use the result.
    ''' </summary>
    Private Function FindObject(ByVal xPos As Double, ByVal yPos As Double)
        Dim approx As Integer = 5

        ' A click that hits no handle, or a reference point other than a midpoint, moves nothing.
        objectToMove.foundedOnject = variablesToControl.none
        For Each p In Cht_Gain.Series
            For i = 0 To p.Points.Count - 1
                ' Example: a Y axis from 1000 to 12000 gives a tolerance of 5 × 11000 / 100 = 550
                ' gain units.
                Dim yDelta As Integer = (approx * Math.Abs(Cht_Gain.ChartAreas.Item(0).AxisY.Maximum - Cht_Gain.ChartAreas.Item(0).AxisY.Minimum)) / 100
                Dim point As DataVisualization.Charting.DataPoint = p.Points(i)
                If point.XValue < xPos + approx And point.XValue > xPos - approx And point.YValues(0) < yPos + yDelta And point.YValues(0) > yPos - yDelta Then
                    Select Case p.Name
                        Case "Series2"
                            'maximum gain
                            objectToMove.foundedOnject = variablesToControl.gain_max
                            objectToMove.Direction = direction.vetical

                            objectToMove.minimum = MIN_GAIN_VAL
                            objectToMove.maximum = MAX_GAIN_VAL
                            objectToMove.singleStep = STEP_GAIN_VAL
                            Cht_Gain.ChartAreas.Item(0).CursorY.IsUserEnabled = True
                            Cht_Gain.ChartAreas.Item(0).CursorX.IsUserEnabled = False


                            Return True
                        Case "Series3"
                            'minimum gain negative 
                            objectToMove.foundedOnject = variablesToControl.gain_nmin
                            objectToMove.Direction = direction.vetical

                            objectToMove.minimum = MIN_GAIN_VAL
                            objectToMove.maximum = MAX_GAIN_VAL
                            objectToMove.singleStep = STEP_GAIN_VAL
                            Cht_Gain.ChartAreas.Item(0).CursorY.IsUserEnabled = True
                            Cht_Gain.ChartAreas.Item(0).CursorX.IsUserEnabled = False

                            Return True
                        Case "Series4"
                            'minimum gain positive
                            objectToMove.foundedOnject = variablesToControl.gain_pmin
                            objectToMove.Direction = direction.vetical

                            objectToMove.minimum = MIN_GAIN_VAL
                            objectToMove.maximum = MAX_GAIN_VAL
                            objectToMove.singleStep = STEP_GAIN_VAL
                            Cht_Gain.ChartAreas.Item(0).CursorY.IsUserEnabled = True
                            Cht_Gain.ChartAreas.Item(0).CursorX.IsUserEnabled = False


                            Return True
                        ' Reference points: only the midpoint handles can be dragged,
                        ' horizontally, as percentages.
                        Case "Series6"
                            ' With seven N points present, point 3 is the N midpoint and point 10
                            ' the P midpoint; otherwise the P points start at 0 and point 3 is the
                            ' P midpoint. The N range is -100..0 because MouseMove gives negative
                            ' percentages left of the centre.
                            If RefPointN_X.Length > 6 Then
                                If i = 3 Then
                                    objectToMove.foundedOnject = variablesToControl.vnpoint
                                    objectToMove.minimum = -MAX_VPOINT_VAL
                                    objectToMove.maximum = 0
                                ElseIf i = 10 Then
                                    objectToMove.foundedOnject = variablesToControl.vppoint
                                    objectToMove.minimum = 0
                                    objectToMove.maximum = MAX_VPOINT_VAL
                                End If
                            Else
                                If i = 3 Then
                                    objectToMove.foundedOnject = variablesToControl.vppoint
                                    objectToMove.minimum = 0
                                    objectToMove.maximum = MAX_VPOINT_VAL
                                End If
                            End If

                            objectToMove.Direction = direction.horizontal

                            objectToMove.singleStep = STEP_VPOINT_VAL
                            Cht_Gain.ChartAreas.Item(0).CursorY.IsUserEnabled = False
                            Cht_Gain.ChartAreas.Item(0).CursorX.IsUserEnabled = True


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
    ''' Writes a value into the box of the dragged object and commits it with the pending flag
    ''' forced on. While dragging, send is False, so the chart updates without raising ValChange.
    ''' With none, nothing happens.
    ''' </summary>
    Private Sub SetVariableToControl(ByVal value As Double, ByVal send As Boolean)
        Select Case objectToMove.foundedOnject
            Case variablesToControl.vppoint
                Txb_PVpoint.Text = value
                Txb_ModifyValue(send, Txb_PVpoint, True, VPpoint, _Val.PSide.y(1), MAX_VPOINT_VAL, MIN_VPOINT_VAL)
            Case variablesToControl.vnpoint
                Txb_NVpoint.Text = value
                Txb_ModifyValue(send, Txb_NVpoint, True, VNpoint, _Val.NSide.y(1), MAX_VPOINT_VAL, MIN_VPOINT_VAL)
            Case variablesToControl.gain_max
                Txb_GainMax.Text = value
                Txb_ModifyValue(send, Txb_GainMax, True, Gain_Max, _Val.GIntermGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
            Case variablesToControl.gain_pmin
                Txb_GainPmin.Text = value
                Txb_ModifyValue(send, Txb_GainPmin, True, Gain_PMin, _Val.GUpperGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
            Case variablesToControl.gain_nmin
                Txb_GainNmin.Text = value
                Txb_ModifyValue(send, Txb_GainNmin, True, Gain_NMin, _Val.GLowerGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
            Case variablesToControl.ref_max
                Txb_RefMax.Text = value
                Txb_ModifyValue(send, Txb_RefMax, True, Ref_Max, _Val.GIntermRef, MAX_REF_VAL, MIN_REF_VAL)
            Case variablesToControl.ref_pmin
                Txb_RefPmin.Text = value
                Txb_ModifyValue(send, Txb_RefPmin, True, Ref_PMin, _Val.GUpperRef, MAX_REF_VAL, MIN_REF_VAL)
            Case variablesToControl.ref_nmin
                Txb_RefNmin.Text = value
                Txb_ModifyValue(send, Txb_RefNmin, True, Ref_NMin, _Val.GLowerRef, MAX_REF_VAL, MIN_REF_VAL)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the drag target's current working value, or 0 when there is none; MouseUp re-applies
    ''' it with sending on.
    ''' </summary>
    Private Function GetVariableToControl() As Double
        Select Case objectToMove.foundedOnject
            Case variablesToControl.vppoint
                Return VPpoint
            Case variablesToControl.vnpoint
                Return VNpoint
            Case variablesToControl.gain_max
                Return Gain_Max
            Case variablesToControl.gain_pmin
                Return Gain_PMin
            Case variablesToControl.gain_nmin
                Return Gain_NMin
            Case variablesToControl.ref_max
                Return Ref_Max
            Case variablesToControl.ref_pmin
                Return Ref_PMin
            Case variablesToControl.ref_nmin
                Return Ref_NMin
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' While dragging, the cursor value is clamped to the limits of the found object and applied
    ''' with send False. The boxes and chart update, but ValChange is not raised. A midpoint's X is
    ''' first turned into percent of its side's span from the centre, negative on the N side.
    ''' Math.Abs is applied, so a position below zero is stored as its magnitude. This is how the
    ''' N-side point arrives as a positive percentage.
    ''' </summary>
    Private Sub Cht_Gain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Gain.MouseMove
        If Not mPreview Then
            If mClicked And objectToMove.foundedOnject <> variablesToControl.none Then
                Dim mousePosition As New System.Drawing.Point(e.X, e.Y)

                Cht_Gain.ChartAreas.Item(0).CursorY.SetCursorPixelPosition(mousePosition, False)
                Cht_Gain.ChartAreas.Item(0).CursorX.SetCursorPixelPosition(mousePosition, False)
                Dim value As Double = Cht_Gain.ChartAreas.Item(0).CursorX.Position
                Dim value2 As Double = Cht_Gain.ChartAreas.Item(0).CursorY.Position
                If objectToMove.Direction = direction.horizontal Then
                    ' Example: centre 0, SpanN 4000 and the cursor at -2000 give -50, inside the N
                    ' range -100..0, stored as 50.
                    value = 100 * (value - Error_Center) / IIf(value < Error_Center, Error_SpanN, Error_SpanP)
                    If value > objectToMove.maximum Then
                        Dim val As Integer = objectToMove.maximum
                        SetVariableToControl(Math.Abs(val), False)
                    ElseIf value < objectToMove.minimum Then
                        Dim val As Integer = objectToMove.minimum
                        SetVariableToControl(Math.Abs(val), False)
                    Else
                        SetVariableToControl(Math.Abs(value), False)
                    End If

                ElseIf objectToMove.Direction = direction.vetical Then
                    ' Gain drags use the Y cursor in gain units, clamped to ±32766.
                    If value2 > objectToMove.maximum Then
                        Dim val As Integer = objectToMove.maximum
                        SetVariableToControl(Math.Abs(val), False)
                    ElseIf value2 < objectToMove.minimum Then
                        Dim val As Integer = objectToMove.minimum
                        SetVariableToControl(Math.Abs(val), False)
                    Else
                        SetVariableToControl(Math.Abs(value2), False)
                    End If

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the crosshair and places both cursors at the click before hit-testing, so FindObject
    ''' gets the position in chart units.
    ''' </summary>
    Private Sub Cht_Gain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Gain.MouseDown
        If Not mPreview Then
            mClicked = True

            Cht_Gain.ChartAreas.Item(0).CursorX.LineWidth = 1
            Cht_Gain.ChartAreas.Item(0).CursorY.LineWidth = 1
            Dim mousePosition As New System.Drawing.Point(e.X, e.Y)

            Cht_Gain.ChartAreas.Item(0).CursorY.SetCursorPixelPosition(mousePosition, False)
            Cht_Gain.ChartAreas.Item(0).CursorX.SetCursorPixelPosition(mousePosition, False)
            Dim value As Double = Cht_Gain.ChartAreas.Item(0).CursorX.Position
            Dim value2 As Double = Cht_Gain.ChartAreas.Item(0).CursorY.Position
            FindObject(value, value2)

        End If
    End Sub

    ''' <summary>
    ''' Hides the crosshair and commits the last dragged value with sending on, so a drag raises
    ''' ValChange once, at release.
    ''' </summary>
    Private Sub Cht_Gain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Gain.MouseUp
        If Not mPreview Then
            Dim value As Double = GetVariableToControl()
            mClicked = False

            Cht_Gain.ChartAreas.Item(0).CursorX.LineWidth = 0
            Cht_Gain.ChartAreas.Item(0).CursorY.LineWidth = 0

            SetVariableToControl(value, True)
        End If

    End Sub
End Class
