' Builds a two-branch polynomial correction for a measured signal and shows it on a chart.
' Reference points along a guide line get their Y values in three ways: one at a time from the
' monitor element, by a timed sweep, or by dragging with the mouse. A fit over those points gives
' coefficients for the negative side and the positive side. Every edit runs the same chain:
' DrawGuideLines sets the reference polynomial, DrawReferenceLines rebuilds the points from it,
' Calc_poli fits and packs the result into _Val as Short coefficients with shifts, and
' DrawCurveReferences and UpdateValuesLines redraw. Chart series are addressed by fixed indexes
' shared by all these methods, and the isLoading flag keeps loading from refitting or raising
' ValChange.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading

Public Class CtrlParam_TpLinFnct
    ' Comand send event
    Public Event ValChange As EventHandler
    Public Event ParamSend As EventHandler
    Public Event ForceRef As EventHandler

    'interfaccia verso gestione monitor
    Private _Val As ClsHwCom.stc_Frm_Var_LinFnc

    'variable definition
    Private Const MIN_LIMIT_MIN As Integer = -32767
    ''' <summary>
    ''' Limit_min is accepted from -32767 up to 0 and Limit_max from 0 up to 32767. This keeps
    ''' Limit_min &lt;= 0 &lt;= Limit_max, which the guide line and axis code rely on to split the
    ''' range at zero.
    ''' </summary>
    Private Const MAX_LIMIT_MIN As Integer = 0
    Private Const MIN_LIMIT_MAX As Integer = 0
    Private Const MAX_LIMIT_MAX As Integer = 32767
    Private Const LIMIT_STEP As Integer = 100
    ''' <summary>
    ''' Txb_samples_Leave passes a literal 4 as the lower bound rather than this constant, with the
    ''' same value.
    ''' </summary>
    Private Const MIN_SAMPLES As Integer = 4
    Private Const MAX_SAMPLES As Integer = 30
    ''' <summary>
    ''' Bounds in milliseconds applied when timeInterval is typed in. The value becomes the timer
    ''' period at the next automatic read.
    ''' </summary>
    Private Const MIN_TIME_INTERVAL As Integer = 1000
    Private Const MAX_TIME_INTERVAL As Integer = 10000

    Private Const Y_GRAPH As Integer = 32767
    ''' <summary>
    ''' Chart X runs from -100 to +100 for the full input range, so an abscissa of 32767 is drawn at
    ''' X = 100. Conversions multiply or divide by 32767/100.
    ''' </summary>
    Private Const X_GRAPH As Integer = 100
    Private Const Y_SCALE As Integer = 32767
    Private Const X_SCALE As Integer = 32767
    Private Const X_SCALE_LOWER_LIMIT As Integer = 0
    Private Const X_SCALE_SAMPES As Integer = 200
    ''' <summary>
    ''' As an Integer literal, &amp;HFFFFFFFF is -1. It marks objectToMove as holding no selected
    ''' point.
    ''' </summary>
    Private Const NO_CURVE_SELECTED As Integer = &HFFFFFFFF
    ''' <summary>
    ''' Zero, used both as the first chart area, series and Y-value index and as the zero value in
    ''' comparisons and loop starts.
    ''' </summary>
    Private Const DESIDERATA As Integer = 0
    ''' <summary>
    ''' Series layout used throughout: 0 is the guide line, 1 the horizontal zero line, 2 the
    ''' vertical zero line, 3 and 4 the negative and positive reference points, 5 and 6 the
    ''' correction traced over the full range, and 7 and 8 the reference points passed through the
    ''' correction.
    ''' </summary>
    Private Const NEGATIVE_CURVE_INDEX As Integer = 3
    Private Const POSITIVE_CURVE_INDEX As Integer = 4
    Private Const NEGATIVE_ADJUSTED_INDEX As Integer = 5
    Private Const POSITIVE_ADJUSTED_INDEX As Integer = 6
    Private Const NEGATIVE_CURVEADJ_INDEX As Integer = 7
    Private Const POSITIVE_CURVEADJ_INDEX As Integer = 8
    Private Const MAX_NUM_POLY_TYPES As Integer = 4
    Private Const SPACER As Integer = 10

    ''' <summary>
    ''' Current limits, sample count and timer period. They are changed only through Txb_ModifyValue
    ''' after a key was typed in the matching text box.
    ''' </summary>
    Private Limit_min As Integer
    Private Limit_max As Integer
    Private NumSamples As Integer
    Private timeInterval As Integer
    ''' <summary>
    ''' Set by each text box's KeyUp. Txb_ModifyValue parses and applies the text only while its
    ''' flag is True and clears it afterwards, so leaving an untouched box changes no value.
    ''' </summary>
    Private Limit_min_check As Boolean
    Private Limit_max_check As Boolean
    Private NumSamples_check As Boolean
    Private timeInterval_check As Boolean
    Private Reference_check As Boolean
    Private ReadVal_check As Boolean
    ''' <summary>
    ''' Set by ForceOn. ForceOff releases the monitor reference only if this is set.
    ''' </summary>
    Private isForceOn As Boolean

    ''' <summary>
    ''' Coefficients of a0 + a1*x + a2*x^2 + ... + a5*x^5 in ascending powers, as evaluated by
    ''' fnc_x_to_y_Ref and fnc_x_to_y_Lin.
    ''' </summary>
    Private Structure stc_poli
        'coefficient in float value for poli
        Public a0 As Single
        Public a1 As Single
        Public a2 As Single
        Public a3 As Single
        Public a4 As Single
        Public a5 As Single
    End Structure
    ''' <summary>
    ''' Describes a function piecewise around zero: ccP is used for x &gt;= 0 and ccN for x &lt; 0.
    ''' </summary>
    Private Structure stc_fncCpx
        Public ccP As stc_poli
        Public ccN As stc_poli
    End Structure

    Public Enum direction
        vetical
        horizontal
        all
    End Enum
    Public Enum functionaModes
        manual
        auto
    End Enum
    ''' <summary>
    ''' Drag state filled by FindObject. foundedObject holds series index 3 or 4 (or
    ''' NO_CURVE_SELECTED), pointIndex is the point within that series, and MouseMove clamps new Y
    ''' values against minimum and maximum.
    ''' </summary>
    Public Structure moveobject
        Public foundedObject As Integer
        Public pointIndex As Integer
        Public Direction As direction
        Public minimum As Double
        Public maximum As Double
        Public singleStep As Double
    End Structure
    Private vCom As ClsHwCom
    Private isLoading As Boolean
    'Variables definition
    Private Coef_fncRef As stc_fncCpx
    Private Coef_fncLin As stc_fncCpx
    Private Structure PtSa
        Public X As Single
        Public Y As Single
    End Structure
    Private AcqPoints() As PtSa = {}

    ' memorizzazione dei punti e dei valori richiesti.
    Private RefPointP_Y() As Double = {}
    Private RefPointP_X() As Double = {}

    Private RefPointN_Y() As Double = {}
    Private RefPointN_X() As Double = {}

    Private MLmath As New clsMLMath.ClsMLMath
    Private Const SCALEOFFSET = 0.2

    ' definizione timer
    Private Timer_AutRead_State = 0
    Private Timer_AutRead_Count = 0

    ' Graph movement objects
    Private mClicked As Boolean
    Private objectToMove As moveobject

    'preview
    Private mPreview As Boolean = True

    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        vCom = comm
    End Sub

    'Constructor
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Removes the X and Y monitor elements from the main monitor, undoing the AddControl calls
    ''' made in Load.
    ''' </summary>
    Private Sub CtrlParam_TpLinFnct_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        FrmMain.CrlMonitor.RemoveControl(CrlMonitorElm_X)
        FrmMain.CrlMonitor.RemoveControl(CrlMonitorElm_Y)
        If Not IsDisposed Then Me.Dispose()
    End Sub
    '/*****************************************************************************/
    ' Questa funzione è chiamata quando il controllo viene caricato
    '/*****************************************************************************/
    Private Sub CtrlParam_TpLinFnct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' impostazione dei valori di intervallo per le varie aree
        Limit_min = MIN_LIMIT_MIN
        ' Both limits start at full scale (-32767 and 32767), so the reference slopes start at 1
        ' and the guide line is y = x.
        Limit_max = Y_SCALE
        NumSamples = 10
        ' Default timer period in ms, shown in the text box. It is used when an automatic read
        ' starts.
        timeInterval = 250
        Txb_limitMin.Text = Limit_min
        Txb_limitMax.Text = Limit_max
        Txb_samples.Text = NumSamples
        Txb_timeInterval.Text = timeInterval

        'caricamento unità di misura
        Cbx_Conversion.DataSource = [Enum].GetValues(GetType(clsHwCom_Unit.DataConversion))

        ' While isLoading is set, selecting the combos in Load_parameters only stores the indexes
        ' into _Val. No refit or send happens.
        isLoading = True
        Load_parameters()
        isLoading = False

        'inizializzazione variabile linearizzazione
        Txb_reference.Enabled = False
        Txb_readedVal.Enabled = False

        ' aggiunta al gestore monitor
        FrmMain.CrlMonitor.AddControl(CrlMonitorElm_X)
        FrmMain.CrlMonitor.AddControl(CrlMonitorElm_Y)
        FrmMain.CrlMonitor.ListUpdateMon()

        ' disabilitazione della funzione di linearizzazione generica
        objectToMove.foundedObject = NO_CURVE_SELECTED
        ' No point is selected until the chart is clicked. Btn_ReadSingle and MouseMove do nothing
        ' in this state.
        setMode(False)

        'disegno delle curve in ingresso
        DrawGuideLines()
        DrawReferenceLines()

        'calcolo dei parametri delle curve
        Calc_poli()
        DrawCurveReferences()

        ' impostazione delle linee per le curve di aggiustamento
        UpdateValuesLines()

    End Sub


    ''' <summary>
    ''' Setting the row stores it in the base and copies its linearization block into _Val. It then
    ''' reloads the controls under isLoading, so the selection events fired by the reload send
    ''' nothing back.
    ''' </summary>
    Public Overrides Property Ppar() As ClsHwCom.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(ByVal value As ClsHwCom.Stc_ParRow)
            MyBase.Ppar = value
            _Val = value.Val_Var_LinFnc
            isLoading = True
            PValVarLinear = Ppar.Val_Var_LinFnc
            isLoading = False
            MyBase.Ppar = value
        End Set
    End Property

    '/*****************************************************************************/
    ' Property PValVarLinear
    ' la proprietà registra i parametri di linearizzazione e li carica nel controllo
    '/*****************************************************************************/
    Private Property PValVarLinear() As ClsHwCom.stc_Frm_Var_LinFnc
        Get
            Return _Val
        End Get
        Set(ByVal value As ClsHwCom.stc_Frm_Var_LinFnc)
            _Val = value
            Load_parameters()

        End Set
    End Property
    ''' <summary>
    ''' Selects the combos from _Val.Active and _Val.Type, then unpacks Pcoef and Ncoef into
    ''' Coef_fncLin. Any exception ends it silently, leaving the later steps undone.
    ''' </summary>
    Private Sub Load_parameters()
        Try
            ' scelta della polinomiale tra "attivo" e "non attivo"

            If (Cbx_plynomial.Items.Count >= _Val.Active) Then Cbx_plynomial.SelectedIndex = _Val.Active

            ' scelta tra paraboliche, quadratiche, cubiche o quartiche
            If (Cbx_type.Items.Count >= _Val.Type) Then Cbx_type.SelectedIndex = _Val.Type
            ' conversione da binario
            poliNormCoef(Coef_fncLin.ccP, _Val.Pcoef)
            poliNormCoef(Coef_fncLin.ccN, _Val.Ncoef)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Active 0 sets the identity y = x on both sides. Active 1 fits the chart points with degree
    ''' Type + 1. Any other value keeps the current coefficients. In every case, ccP (and ccN unless
    ''' positive-only) is then packed into _Val.
    ''' </summary>
    Private Sub Calc_poli()
        Dim i As Integer
        ' Hidden at the start of each recompute. The packing and evaluation helpers show it again
        ' when they catch an exception.
        Lbl_Overflow.Visible = False
        Select Case _Val.Active
            Case 0
                Coef_fncLin.ccN.a0 = 0
                Coef_fncLin.ccN.a1 = 1
                Coef_fncLin.ccN.a2 = 0
                Coef_fncLin.ccN.a3 = 0
                Coef_fncLin.ccN.a4 = 0
                Coef_fncLin.ccN.a5 = 0
                Coef_fncLin.ccP.a0 = 0
                Coef_fncLin.ccP.a1 = 1
                Coef_fncLin.ccP.a2 = 0
                Coef_fncLin.ccP.a3 = 0
                Coef_fncLin.ccP.a4 = 0
                Coef_fncLin.ccP.a5 = 0
            Case 1
                Dim moduloFunction As Boolean
                Dim NumberOfPoint As Integer = 0
                ' PolyGrade is Type + 1, so type index 0 gives degree 1. xx(PolyGrade) has
                ' PolyGrade + 1 entries: Type 2 gives 4 entries, a0 to a3, and the Length tests
                ' below read a4 and a5 as 0.
                Dim PolyGrade As Integer = _Val.Type + 1
                Dim xx(PolyGrade) As Double

                Dim ipunti As Integer
                Dim jpunti As Integer
                Dim jj As Integer
                Dim ii As Integer
                Dim nk As Integer
                Dim ik As Integer

                ' per prima cosa facciamo i parametri per la curva negativa
                jpunti = Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points.Count - 1
                If Ckb_positiveOnly.Checked Then
                    jpunti = DESIDERATA
                End If
                ipunti = Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points.Count - 1

                ReDim RefPointN_X(jpunti)
                ReDim RefPointN_Y(jpunti)

                ReDim RefPointP_X(ipunti)
                ReDim RefPointP_Y(ipunti)

                ' si calcola la curva negativa come parametro se non e selezionato il flag "positiveYOnly"
                If Not Ckb_positiveOnly.Checked Then
                    ' Series 3 runs from X = 0 down to X = -100, so writing at jpunti - jj puts
                    ' the most negative point first. Chart X is rescaled: X = -30 becomes -30 *
                    ' 32767 / 100 = -9830.1, paired with that point's Y.
                    For jj = 0 To jpunti
                        RefPointN_Y(jpunti - jj) = CType(Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(jj).XValue, Double) * Y_SCALE / X_GRAPH  ' la X è rapportata a Y_SCALE
                        RefPointN_X(jpunti - jj) = CType(Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(jj).YValues(DESIDERATA), Double)
                    Next
                    ' Fits over the rescaled abscissas and the chart Y values, filling xx with
                    ' PolyGrade + 1 coefficients.
                    MLmath.Poli_LLS_coef(RefPointN_Y, RefPointN_X, xx)

                    ' il vettore della curva in X è riempito in bilanciato: il primo elemento è il coefficente a0, il secondo è il coefficente a1 e via di seguito
                    ' in ordine crescente come grado. Gli elementi del vettore che non corrispondono alla curva desiderata hanno valore 0 
                    If xx.Length > 0 Then Coef_fncLin.ccN.a0 = xx(0) Else Coef_fncLin.ccN.a0 = 0
                    If xx.Length > 1 Then Coef_fncLin.ccN.a1 = xx(1) Else Coef_fncLin.ccN.a1 = 0
                    If xx.Length > 2 Then Coef_fncLin.ccN.a2 = xx(2) Else Coef_fncLin.ccN.a2 = 0
                    If xx.Length > 3 Then Coef_fncLin.ccN.a3 = xx(3) Else Coef_fncLin.ccN.a3 = 0
                    If xx.Length > 4 Then Coef_fncLin.ccN.a4 = xx(4) Else Coef_fncLin.ccN.a4 = 0
                    If xx.Length > 5 Then Coef_fncLin.ccN.a5 = xx(5) Else Coef_fncLin.ccN.a5 = 0

                End If

                ' poi facciamo i parametri per la positiva
                ReDim xx(PolyGrade)
                ' Series 4 already runs from X = 0 to X = 100, so no reversal is needed. X = 50
                ' becomes 16383.5.
                For jj = 0 To ipunti
                    RefPointP_Y(jj) = CType(Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(jj).XValue, Double) * Y_SCALE / X_GRAPH  ' la X è rapportata a Y_SCALE
                    RefPointP_X(jj) = CType(Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(jj).YValues(DESIDERATA), Double)
                Next
                MLmath.Poli_LLS_coef(RefPointP_Y, RefPointP_X, xx)

                ' il vettore della curva in X è riempito in bilanciato: il primo elemento è il coefficente a0, il secondo è il coefficente a1 e via di seguito
                ' in ordine crescente come grado. Gli elementi del vettore che non corrispondono alla curva desiderata hanno valore 0 
                If xx.Length > 0 Then Coef_fncLin.ccP.a0 = xx(0) Else Coef_fncLin.ccP.a0 = 0
                If xx.Length > 1 Then Coef_fncLin.ccP.a1 = xx(1) Else Coef_fncLin.ccP.a1 = 0
                If xx.Length > 2 Then Coef_fncLin.ccP.a2 = xx(2) Else Coef_fncLin.ccP.a2 = 0
                If xx.Length > 3 Then Coef_fncLin.ccP.a3 = xx(3) Else Coef_fncLin.ccP.a3 = 0
                If xx.Length > 4 Then Coef_fncLin.ccP.a4 = xx(4) Else Coef_fncLin.ccP.a4 = 0
                If xx.Length > 5 Then Coef_fncLin.ccP.a5 = xx(5) Else Coef_fncLin.ccP.a5 = 0

        End Select

        'conversione da binario
        poliCoefNorm(Coef_fncLin.ccP, _Val.Pcoef)
        If (Not Ckb_positiveOnly.Checked) Then
            poliCoefNorm(Coef_fncLin.ccN, _Val.Ncoef)
        End If

    End Sub
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Function fnc_x_to_y_Ref_idx(ByVal X_idx) As Single
        Dim yy As Single
        Dim refSamples As Short = 164
        Dim DeltaXRefarray As Single
        Dim YSCALE As Short = Y_SCALE

        ' conversione indice->ascissa
        DeltaXRefarray = X_idx * (YSCALE / refSamples)
        yy = fnc_x_to_y_Ref(DeltaXRefarray)
        Return yy

    End Function
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Function fnc_x_to_y_Ref(ByVal xx As Single) As Single
        Dim yy As Single

        ' verifichiamo se le contanti polinomiali sono compresi tra -1 e +1
        If xx < 0 Then
            yy = (Coef_fncRef.ccN.a0 * Math.Pow(xx, 0) _
                + Coef_fncRef.ccN.a1 * Math.Pow(xx, 1) _
                + Coef_fncRef.ccN.a2 * Math.Pow(xx, 2) _
                + Coef_fncRef.ccN.a3 * Math.Pow(xx, 3) _
                + Coef_fncRef.ccN.a4 * Math.Pow(xx, 4) _
                + Coef_fncRef.ccN.a5 * Math.Pow(xx, 5))
        Else
            yy = (Coef_fncRef.ccP.a0 * Math.Pow(xx, 0) _
                + Coef_fncRef.ccP.a1 * Math.Pow(xx, 1) _
                + Coef_fncRef.ccP.a2 * Math.Pow(xx, 2) _
                + Coef_fncRef.ccP.a3 * Math.Pow(xx, 3) _
                + Coef_fncRef.ccP.a4 * Math.Pow(xx, 4) _
                + Coef_fncRef.ccP.a5 * Math.Pow(xx, 5))
        End If

        Return yy

    End Function
    ''' <summary>
    ''' Same index-to-abscissa mapping as fnc_x_to_y_Ref_idx, but evaluates the correction instead
    ''' of the reference.
    ''' </summary>
    Private Function fnc_x_to_y_Lin_idx(ByVal X_idx) As Single
        Dim yy As Single
        Dim refSamples As Short = 164
        Dim DeltaXRefarray As Single
        Dim YSCALE As Short = Y_SCALE

        ' conversione indice->ascissa
        DeltaXRefarray = X_idx * (YSCALE / refSamples)
        yy = fnc_x_to_y_Lin(DeltaXRefarray)
        Return yy

    End Function

    ''' <summary>
    ''' Evaluates the correction the same way as fnc_x_to_y_Ref, but on Coef_fncLin. If evaluation
    ''' throws, the overflow label is shown and 0 is returned, so drawing continues.
    ''' </summary>
    Private Function fnc_x_to_y_Lin(ByVal xx As Single) As Single
        Dim currentVal As Single
        Dim yy As Single

        Const functionErrorStep As Integer = 7
        ' verifichiamo se le contanti polinomiali sono compresi tra -1 e +1
        Try
            ' At exactly 0 the positive branch is taken, so ccP.a0 sets the corrected value at
            ' zero.
            If xx < 0 Then
                yy = (Coef_fncLin.ccN.a0 * Math.Pow(xx, 0) _
                        + Coef_fncLin.ccN.a1 * Math.Pow(xx, 1) _
                        + Coef_fncLin.ccN.a2 * Math.Pow(xx, 2) _
                        + Coef_fncLin.ccN.a3 * Math.Pow(xx, 3) _
                        + Coef_fncLin.ccN.a4 * Math.Pow(xx, 4) _
                        + Coef_fncLin.ccN.a5 * Math.Pow(xx, 5))
            Else
                yy = (Coef_fncLin.ccP.a0 * Math.Pow(xx, 0) _
                        + Coef_fncLin.ccP.a1 * Math.Pow(xx, 1) _
                        + Coef_fncLin.ccP.a2 * Math.Pow(xx, 2) _
                        + Coef_fncLin.ccP.a3 * Math.Pow(xx, 3) _
                        + Coef_fncLin.ccP.a4 * Math.Pow(xx, 4) _
                        + Coef_fncLin.ccP.a5 * Math.Pow(xx, 5))
            End If
            currentVal = yy
        Catch ex As Exception
            Lbl_Overflow.Visible = True
            currentVal = 0
        End Try

        Return currentVal

    End Function
    '/*****************************************************************************/
    ' E' una funzione applicata dopo il calcolo delle Y
    'La conversione della variabile di ritorno viene gestita internamente
    '/*****************************************************************************/
    Private Function fnc_y_to_y_Adj(ByVal yy As Single) As Single
        Dim yy_temp As Single

        yy_temp = fnc_x_to_y_Lin(yy)

        Return yy_temp
    End Function
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Function poliCoefNorm(ByVal SinglePoli As stc_poli, ByRef NormPoli As ClsHwCom.stc_Frm_Var_Lpoli) As Single
        ' Conversione dei coefficenti da float a Short (default tresholdLevel = 1.0)
        poliCoefNormS(SinglePoli.a0, NormPoli.a0.Coef, NormPoli.a0.Shf, 0)
        poliCoefNormS(SinglePoli.a1, NormPoli.a1.Coef, NormPoli.a1.Shf, 0)
        poliCoefNormS(SinglePoli.a2, NormPoli.a2.Coef, NormPoli.a2.Shf, 1)
        poliCoefNormS(SinglePoli.a3, NormPoli.a3.Coef, NormPoli.a3.Shf, 1)
        poliCoefNormS(SinglePoli.a4, NormPoli.a4.Coef, NormPoli.a4.Shf, 1)

    End Function
    ''' <summary>
    ''' Cf = fval * 32767 shifted right by nsh. 1.0 with shift 0 gives 32767. 0.5 with shift 1 gives
    ''' 16383.5, rounded to 16384, then 8192. A result outside the Short range, such as a1 = 1.5
    ''' giving 49150.5, throws; the catch shows the label and leaves Cf and sh unchanged.
    ''' </summary>
    Private Sub poliCoefNormS(ByVal fval As Single, ByRef Cf As Short, ByRef sh As Short, ByVal nsh As Integer)
        Try
            Cf = (fval * Short.MaxValue) >> nsh
            sh = nsh
        Catch ex As Exception
            Lbl_Overflow.Visible = True
        End Try
    End Sub
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Function poliNormCoef(ByRef SinglePoli As stc_poli, ByRef NormPoli As ClsHwCom.stc_Frm_Var_Lpoli) As Single
        ' Conversione dei coefficenti da Short a float (default tresholdLevel = 1.0)
        poliNormCoefS(SinglePoli.a0, NormPoli.a0.Coef, NormPoli.a0.Shf, 0)
        poliNormCoefS(SinglePoli.a1, NormPoli.a1.Coef, NormPoli.a1.Shf, 0)
        poliNormCoefS(SinglePoli.a2, NormPoli.a2.Coef, NormPoli.a2.Shf, 1)
        poliNormCoefS(SinglePoli.a3, NormPoli.a3.Coef, NormPoli.a3.Shf, 1)
        poliNormCoefS(SinglePoli.a4, NormPoli.a4.Coef, NormPoli.a4.Shf, 1)

    End Function
    ''' <summary>
    ''' Inverse of poliCoefNormS: (Cf &lt;&lt; nsh) / 32767, using the shift passed by the caller.
    ''' 8192 with shift 1 gives 16384 / 32767, about 0.50002, so a round trip can differ slightly
    ''' from the fitted value.
    ''' </summary>
    Private Sub poliNormCoefS(ByRef fval As Single, ByRef Cf As Short, ByRef sh As Short, ByVal nsh As Integer)
        Try
            fval = (CLng(Cf) << nsh) / Short.MaxValue
            nsh = sh
        Catch ex As Exception
            Lbl_Overflow.Visible = True
        End Try
    End Sub
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Sub DrawCurveReferences()
        Dim i As Integer
        Dim Temp_ymin As Integer
        Dim Temp_ymax As Integer
        Dim Temp_Xscale As Integer

        Temp_ymin = Math.Truncate(Limit_min * (1 + SCALEOFFSET))
        Temp_ymax = Math.Truncate(Limit_max * (1 + SCALEOFFSET))
        Temp_Xscale = X_GRAPH * (1 + SCALEOFFSET)

        ' impostazione delle proprieta per l'asse X
        Cht_Curve.ChartAreas(DESIDERATA).AxisX.Minimum = If(Ckb_positiveOnly.Checked, 0, -Temp_Xscale)
        Cht_Curve.ChartAreas(DESIDERATA).AxisX.Maximum = Temp_Xscale
        'solo quattro divisioni
        Cht_Curve.ChartAreas(DESIDERATA).AxisX.Interval = X_GRAPH
        Cht_Curve.ChartAreas(DESIDERATA).AxisX.IntervalOffset = If(Ckb_positiveOnly.Checked, DESIDERATA, SCALEOFFSET * X_GRAPH)

        'impostazione delle proprieta per l' asse Y
        Cht_Curve.ChartAreas(DESIDERATA).AxisY.Minimum = If(Ckb_positiveOnly.Checked, 0, Temp_ymin)
        Cht_Curve.ChartAreas(DESIDERATA).AxisY.Maximum = Temp_ymax
        Cht_Curve.ChartAreas(DESIDERATA).AxisY.Interval = If(Ckb_positiveOnly.Checked, Limit_max, (Math.Abs(Limit_min) + Math.Abs(Limit_max)) / 2)
        Cht_Curve.ChartAreas(DESIDERATA).AxisY.IntervalOffset = If(Ckb_positiveOnly.Checked, DESIDERATA, Math.Truncate(SCALEOFFSET * Limit_max))

        'impostazione delle proprieta per Y2
        Cht_Curve.ChartAreas(DESIDERATA).AxisY2.Minimum = If(Ckb_positiveOnly.Checked, 0, Temp_ymin)
        Cht_Curve.ChartAreas(DESIDERATA).AxisY2.Maximum = Temp_ymax
        Cht_Curve.ChartAreas(DESIDERATA).AxisY2.Interval = If(Ckb_positiveOnly.Checked, Limit_max, (Math.Abs(Limit_min) + Math.Abs(Limit_max)) / 2)
        Cht_Curve.ChartAreas(DESIDERATA).AxisY2.IntervalOffset = If(Ckb_positiveOnly.Checked, DESIDERATA, Math.Truncate(SCALEOFFSET * Limit_max))

        ' disegno linea orizzontale
        Cht_Curve.Series(DESIDERATA + 1).Points.Clear()
        If Not Ckb_positiveOnly.Checked Then
            Cht_Curve.Series(DESIDERATA + 1).Points.AddXY(Temp_ymin, DESIDERATA)
            Cht_Curve.Series(DESIDERATA + 1).Points.AddXY(Temp_ymax, DESIDERATA)
        End If
        'disegno asse Y
        Cht_Curve.Series(DESIDERATA + 2).Points.Clear()
        Cht_Curve.Series(DESIDERATA + 2).Points.AddXY(DESIDERATA, Temp_ymin - 1)
        Cht_Curve.Series(DESIDERATA + 2).Points.AddXY(DESIDERATA, Temp_ymax - 1)

        Cht_Curve.Refresh()

    End Sub
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Sub DrawGuideLines()
        Dim xx As Single
        Dim xx_timemarker As Single
        Dim n As Integer
        'Disegna la linea guida per la linearizzazione
        ' calcolate l' equazione delle curve di linearità
        ' impostazione per linea con x negativo
        If Ckb_positiveOnly.Checked Then
            Coef_fncRef.ccN.a0 = 0
            Coef_fncRef.ccN.a1 = 1
            Coef_fncRef.ccN.a2 = 0
            Coef_fncRef.ccN.a3 = 0
            Coef_fncRef.ccN.a4 = 0
            Coef_fncRef.ccN.a5 = 0
        Else
            Coef_fncRef.ccN.a0 = 0
            Coef_fncRef.ccN.a1 = -Limit_min / Y_SCALE
            Coef_fncRef.ccN.a2 = 0
            Coef_fncRef.ccN.a3 = 0
            Coef_fncRef.ccN.a4 = 0
            Coef_fncRef.ccN.a5 = 0
        End If

        ' impostazione per linea con x positivo
        Coef_fncRef.ccP.a0 = 0
        Coef_fncRef.ccP.a1 = Limit_max / Y_SCALE
        Coef_fncRef.ccP.a2 = 0
        Coef_fncRef.ccP.a3 = 0
        Coef_fncRef.ccP.a4 = 0
        Coef_fncRef.ccP.a5 = 0

        ' clear linea guida
        Cht_Curve.Series(DESIDERATA).Points.Clear()
        ' With both limits at 0 the loop step and the divisors below would be zero, so only the
        ' cleared guide line remains.
        If Limit_min = 0 And Limit_max = 0 Then Exit Sub

        ' loop di punti di reference

        If Ckb_positiveOnly.Checked Then
            ' 200 steps across the span between the limits, which is 327.67 for the defaults. In
            ' positive-only mode every sample, negative ones included, is scaled by Limit_max.
            For xx = Limit_min To Limit_max Step (Math.Abs(Limit_min) + Math.Abs(Limit_max)) / 200
                Cht_Curve.Series(DESIDERATA).Points.AddXY(xx * X_GRAPH / Math.Abs(Limit_max), fnc_x_to_y_Ref(xx * Y_SCALE / Math.Abs(Limit_max)))
            Next
        Else
            ' Each side is scaled by its own limit so both ends land at X = +/-100. With Limit_min
            ' = -16000, xx = -8000 is drawn at X = -50 with the polynomial evaluated at -16383.5,
            ' giving -8000.
            For xx = Limit_min To Limit_max Step (Math.Abs(Limit_min) + Math.Abs(Limit_max)) / 200
                If xx < 0 Then
                    Cht_Curve.Series(DESIDERATA).Points.AddXY(xx * X_GRAPH / Math.Abs(Limit_min), fnc_x_to_y_Ref(xx * Y_SCALE / Math.Abs(Limit_min)))
                Else
                    Cht_Curve.Series(DESIDERATA).Points.AddXY(xx * X_GRAPH / Math.Abs(Limit_max), fnc_x_to_y_Ref(xx * Y_SCALE / Math.Abs(Limit_max)))
                End If
            Next
        End If

    End Sub

    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Sub DrawReferenceLines()
        Dim i, k As Integer   ' indice del vettore dei punti della curva
        Dim ii, kk As Double  ' ascissa del punto x 
        Dim xx_timemarker As Single


        ' disegno della curva 0 (curva negativa)
        If Not Ckb_positiveOnly.Checked Then
            ' pulisce gli elementi precedentemente caricati per la curva negativa 
            Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points.Clear()
            ' The index runs from 0 down to -NumSamples, so series 3 is ordered from X = 0
            ' downward. The reversal in Calc_poli and the timer sweep depend on this order.
            For i = 0 To -NumSamples Step -1
                ii = (Y_SCALE / NumSamples) * i
                Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points.AddXY(i * X_GRAPH / NumSamples, fnc_x_to_y_Ref(ii))
            Next
        End If
        ' disegno della curva 1 (curva positiva)
        Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points.Clear()
        For k = 0 To NumSamples
            kk = (Y_SCALE / NumSamples) * k
            Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points.AddXY(k * X_GRAPH / NumSamples, fnc_x_to_y_Ref(kk))
        Next

    End Sub
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Sub UpdateValuesLines()
        Dim xx_1 As Single
        Dim xx_2 As Single

        Cht_Curve.Series(DESIDERATA + NEGATIVE_ADJUSTED_INDEX).Points.Clear()
        Cht_Curve.Series(DESIDERATA + POSITIVE_ADJUSTED_INDEX).Points.Clear()

        Try
            ' Aggiornamento dei valori y per valori negativi
            If Not Ckb_positiveOnly.Checked Then
                xx_1 = DESIDERATA
                Do
                    Cht_Curve.Series(DESIDERATA + NEGATIVE_ADJUSTED_INDEX).Points.AddXY(xx_1 * X_GRAPH / Y_SCALE, fnc_x_to_y_Lin(xx_1))
                    xx_1 = xx_1 - Y_SCALE / X_SCALE_SAMPES
                Loop Until xx_1 < -Y_SCALE
            End If
            ' Aggiornamento dei valori y per valori positivi
            xx_2 = DESIDERATA
            Do
                Cht_Curve.Series(DESIDERATA + POSITIVE_ADJUSTED_INDEX).Points.AddXY(xx_2 * X_GRAPH / Y_SCALE, fnc_x_to_y_Lin(xx_2))
                xx_2 = xx_2 + Y_SCALE / X_SCALE_SAMPES
            Loop Until xx_2 > Y_SCALE
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

        ' aggiornamento della curva aggiustata
        Try
            Dim k As Integer
            Dim kk As Single
            Dim kr As Single
            Dim h As Integer
            Dim hh As Single
            Dim hr As Single


            Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVEADJ_INDEX).Points.Clear()
            If Not Ckb_positiveOnly.Checked Then
                For k = 0 To Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points.Count - 1
                    Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVEADJ_INDEX).Points.AddXY _
                    (Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points(k).XValue, fnc_y_to_y_Adj(Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points(k).YValues(DESIDERATA)))
                Next
            End If

            Cht_Curve.Series(DESIDERATA + POSITIVE_CURVEADJ_INDEX).Points.Clear()
            For k = 0 To Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points.Count - 1
                Cht_Curve.Series(DESIDERATA + POSITIVE_CURVEADJ_INDEX).Points.AddXY _
                (Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points(k).XValue, fnc_y_to_y_Adj(Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points(k).YValues(DESIDERATA)))
            Next

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Sub
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Function Txb_KeyChangeValue(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal max As Integer, ByVal min As Integer, ByVal step_val As Integer) As Boolean

        If e.KeyValue = Keys.Add Or e.KeyValue = Keys.Up Or e.KeyValue = Keys.Oemplus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                Dim val As Single
                val = Convert.ToSingle(CType(sender, TextBox).Text)
                val = val + step_val
                If val > max Then val = max
                CType(sender, TextBox).Text = val
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            End If
        ElseIf e.KeyValue = Keys.Subtract Or e.KeyValue = Keys.Down Or e.KeyValue = Keys.OemMinus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                Dim val As Single
                val = Convert.ToSingle(CType(sender, TextBox).Text)
                val = val - step_val
                If val < min Then val = min
                CType(sender, TextBox).Text = val
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            End If
        End If


        Return False

    End Function
    '/*****************************************************************************/
    ' 
    '/*****************************************************************************/
    Private Sub Txb_SelectText(ByVal sender As Object, ByVal select_all As Boolean)
        If select_all Then
            CType(sender, TextBox).SelectionStart = 0
        Else
            CType(sender, TextBox).SelectionStart = CType(sender, TextBox).TextLength
        End If
        CType(sender, TextBox).SelectionLength = CType(sender, TextBox).TextLength
    End Sub
    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Sub Txb_ModifyValue(ByVal sender As Object, ByRef check As Boolean, ByRef val_variable As Single, ByRef min As Integer, ByVal max As Integer)
        Dim TempTextBox As TextBox = CType(sender, TextBox)
        Dim Temp_NumSamples As Double

        If Not IsNumeric(TempTextBox.Text) Then
            If TempTextBox.Text = "" Then
                TempTextBox.Text = min
            Else
                TempTextBox.Text = val_variable
                Exit Sub
            End If
        End If
        If check Then
            Try
                ' val_variable is a ByRef Single, so the Integer fields passed in are converted on
                ' entry and written back on return. A property argument such as a point's XValue
                ' is written back through its setter the same way.
                Temp_NumSamples = Math.Round(Convert.ToDouble(TempTextBox.Text), 0, MidpointRounding.ToEven)
                If Temp_NumSamples <= max And Temp_NumSamples >= min Then
                    val_variable = Temp_NumSamples
                    ' Aggiornamento Parametri
                    SendParameters(sender)
                End If
            Catch ex As Exception
                Debug.WriteLine("Txb_ModifyValue : " & ex.Message)
            End Try
            ' Aggiornamento Variabili di Errore e Aggiornamento Form
            TempTextBox.Text = FormatNumber(val_variable, 0)
            check = False
        End If
    End Sub
    '/*****************************************************************************/
    ' setup dei valori attraverso il textbox relativo al campo richiesto
    '/*****************************************************************************/
    Private Sub Txb_samples_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_samples.Leave
        ' Any change of the sample count rebuilds the points, so measured values are lost. The
        ' redraw chain runs on every Leave, even when nothing was typed.
        Txb_ModifyValue(sender, NumSamples_check, NumSamples, 4, MAX_SAMPLES)
        DrawGuideLines()
        DrawReferenceLines()
        Calc_poli()
        DrawCurveReferences()
        UpdateValuesLines()
    End Sub
    Private Sub Txb_timeInterval_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_timeInterval.Leave
        ' Only stores the value. It takes effect when the next automatic read starts.
        Txb_ModifyValue(sender, timeInterval_check, timeInterval, MIN_TIME_INTERVAL, MAX_TIME_INTERVAL)
    End Sub
    Private Sub Txb_limitMin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_limitMin.Leave
        Txb_ModifyValue(sender, Limit_min_check, Limit_min, MIN_LIMIT_MIN, MAX_LIMIT_MIN)
        DrawGuideLines()
        DrawReferenceLines()
        Calc_poli()
        DrawCurveReferences()
        UpdateValuesLines()
    End Sub
    Private Sub Txb_limitMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_limitMax.Leave

        Txb_ModifyValue(sender, Limit_max_check, Limit_max, MIN_LIMIT_MAX, MAX_LIMIT_MAX)
        DrawGuideLines()
        DrawReferenceLines()
        Calc_poli()
        DrawCurveReferences()
        UpdateValuesLines()
    End Sub
    ''' <summary>
    ''' Edits the selected point's X, limited to +/-100 chart units, and then moves the cursors onto
    ''' the point.
    ''' </summary>
    Private Sub Txb_reference_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_reference.Leave
        If (objectToMove.foundedObject = NEGATIVE_CURVE_INDEX) Or objectToMove.foundedObject = POSITIVE_CURVE_INDEX Then
            'verifica del range per la variabile da aggiornare

            ' salvataggio del valore del punto della curva corrente
            Dim refPoint As DataPoint
            ' DataPoint is a reference type, so the XValue written back through refPoint changes
            ' the plotted point itself.
            refPoint = Cht_Curve.Series(objectToMove.foundedObject).Points(objectToMove.pointIndex)

            Txb_ModifyValue(sender, Reference_check, refPoint.XValue, -X_GRAPH, X_GRAPH)

            ' i valori del cursore sono impostati a Pixel e quindi bisogna riconvertirli impostando
            ' i valori del singolo punto
            Dim x As Integer
            Dim y As Integer

            ' Cursors are positioned in pixels, so the point's axis values are converted first.
            x = Cht_Curve.ChartAreas(DESIDERATA).AxisX.ValueToPixelPosition(Cht_Curve.Series(objectToMove.foundedObject).Points(objectToMove.pointIndex).XValue)
            y = Cht_Curve.ChartAreas(DESIDERATA).AxisY.ValueToPixelPosition(Cht_Curve.Series(objectToMove.foundedObject).Points(objectToMove.pointIndex).YValues(DESIDERATA))
            ' Disegno Cursore
            ' impostiamo nuovamente la posizione del cursore per riflettere
            ' la posizione del punto selezionato all'interno della variabile
            Dim FoundedPosition As New Point(x, y)
            Cht_Curve.ChartAreas(DESIDERATA).CursorX.SetCursorPixelPosition(FoundedPosition, False)
            Cht_Curve.ChartAreas(DESIDERATA).CursorY.SetCursorPixelPosition(FoundedPosition, False)
        End If
    End Sub

    ''' <summary>
    ''' Marks the box as edited. Enter (key value 13) applies the value at once; the later real
    ''' Leave finds the flag cleared and changes no value.
    ''' </summary>
    Private Sub Txb_samples_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_samples.KeyUp
        NumSamples_check = True
        If e.KeyValue = 13 Then Txb_samples_Leave(sender, e)
    End Sub
    Private Sub Txb_timeInterval_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_timeInterval.KeyUp
        timeInterval_check = True
        If e.KeyValue = 13 Then Txb_timeInterval_Leave(sender, e)
    End Sub
    Private Sub Txb_limitMin_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_limitMin.KeyUp
        Limit_min_check = True
        If e.KeyValue = 13 Then Txb_limitMin_Leave(sender, e)
    End Sub
    Private Sub Txb_limitMax_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_limitMax.KeyUp
        Limit_max_check = True
        If e.KeyValue = 13 Then Txb_limitMax_Leave(sender, e)
    End Sub
    Private Sub Txb_reference_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_reference.KeyUp
        Reference_check = True
        If e.KeyValue = 13 Then Txb_reference_Leave(sender, e)
    End Sub
    '/*****************************************************************************/
    ' Gestione presenza o meno di campi modificabili
    '/*****************************************************************************/
    Private Sub setMode(ByVal state As Boolean)

        Txb_reference.Enabled = state

    End Sub

    '/*****************************************************************************/
    '
    '/*****************************************************************************/
    Private Sub Btn_ReadSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ReadSingle.Click
        ' Requires a selected point and a non-empty monitor text. It forces the reference text
        ' times 24000 / 100 (50 gives 12000), blocks the UI for 2 seconds, and stores the sample
        ' divided by 240 as the point's Y (4800 gives 20). Unlike the timed sweep, the sample is
        ' not negated for negative-curve points.
        If (objectToMove.foundedObject = NO_CURVE_SELECTED) Or CrlMonitorElm_Y.Txb_Mon.Text = "" Then Exit Sub
        Dim monitor_value As Single = Txb_reference.Text * 24000 / 100
        ForceOn(monitor_value)
        Thread.Sleep(2000)
        Cht_Curve.Series(objectToMove.foundedObject).Points(objectToMove.pointIndex).YValues(DESIDERATA) = Convert.ToDouble(CrlMonitorElm_Y.GetSample()) / 240
        Txb_readedVal.Text = FormatNumber(Cht_Curve.Series(objectToMove.foundedObject).Points(objectToMove.pointIndex).YValues(DESIDERATA).ToString, 2)
        Calc_poli()
        DrawCurveReferences()
        UpdateValuesLines()
    End Sub
    ''' <summary>
    ''' The 1 ms interval makes the first tick arrive almost at once; state 1 then sets the real
    ''' period.
    ''' </summary>
    Private Sub Btn_AutomaticRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AutomaticRead.Click
        ' disabilitazione pulsante
        Btn_AutomaticRead.Enabled = False

        ' forzatura indirizzamento verso la callback di trattamento del campionatore automatico
        Timer_AutRead_State = 1
        Timer_AutRead.Interval = 1
        Timer_AutRead.Enabled = True

    End Sub
    '/*****************************************************************************/
    ' Gestore della forzatura automatica del monitor
    ' E' attivata e disattivata a ciclo esterno e pertanto occorre tenere conto del
    ' tempo di latenza ad ogni modifica del registro monitor
    ' NOTE:
    '   il tempo di latenza pu' essere ridotto forzando precedentemente il monitor
    '   che agira' dunque in modo automatico venendo disattivato solamente alla
    '   modifica della variabile
    '/*****************************************************************************/
    Private Sub Timer_AutRead_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_AutRead.Tick
        Dim tempVal As Single
        Dim tempMonVal As Single

        Select Case Timer_AutRead_State
            Case 0 'idle
                Return
            Case 1 ' inizio del procedimento
                ' ripristino impostazioni per la cattura automatica
                Timer_AutRead.Interval = timeInterval
                Timer_AutRead_Count = NumSamples
                If Ckb_positiveOnly.Checked Then
                    Timer_AutRead_Count = 0
                    ' The forced value is chart X * 32767 / 100 times a fixed factor; X = 50 gives
                    ' 16383.5 before the factor.
                    tempMonVal = Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(Timer_AutRead_Count).XValue * Y_SCALE / X_GRAPH
                    tempMonVal = tempMonVal * 0.7324442274239327
                    ForceOn(tempMonVal)
                    Timer_AutRead_State = 3
                    Return
                End If
                ' rilevazione valore monitor
                tempMonVal = Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(Timer_AutRead_Count).XValue * Y_SCALE / X_GRAPH
                tempMonVal = tempMonVal * 0.7324442274239327
                ' acquisizione in atto
                ForceOn(tempMonVal)
                ' step successivo
                Timer_AutRead_State = 2

            Case 2 ' acquisizione valore

                ' rilevazione valore
                tempVal = -Convert.ToDouble(CrlMonitorElm_Y.GetSample()) / 240
                ' caricamento nella curva in corso
                Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(Timer_AutRead_Count).YValues(0) = tempVal
                ' aggiornamento reading point
                Txb_readedVal.Text = FormatNumber(Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(Timer_AutRead_Count).YValues(0).ToString, 2)

                ' verifica fine ciclo negativo
                If Timer_AutRead_Count > 0 Then ' fine non raggiunta
                    Timer_AutRead_Count = Timer_AutRead_Count - 1
                    ' rilevazione valore monitor
                    tempMonVal = Cht_Curve.Series(NEGATIVE_CURVE_INDEX).Points(Timer_AutRead_Count).XValue * Y_SCALE / X_GRAPH
                    tempMonVal = tempMonVal * 0.7324442274239327
                    ' acquisizione in atto
                    ForceOn(tempMonVal)
                Else    ' raggiunta la fine di questo ciclo
                    ' step successivo
                    Timer_AutRead_Count = 0
                    ' rilevazione valore monitor
                    tempMonVal = Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(Timer_AutRead_Count).XValue * Y_SCALE / X_GRAPH
                    tempMonVal = tempMonVal * 0.7324442274239327
                    ' acquisizione in atto
                    ForceOn(tempMonVal)
                    ' serve per settare il prossimo ciclo
                    Timer_AutRead_State = 3
                End If
            Case 3 ' acquisizione valore (curva positiva)
                ' rilevazione valore
                tempVal = Convert.ToDouble(CrlMonitorElm_Y.GetSample()) / 240
                ' caricamento nella curva in corso
                Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(Timer_AutRead_Count).YValues(0) = tempVal
                ' aggiornamento reading point
                Txb_readedVal.Text = FormatNumber(Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(Timer_AutRead_Count).YValues(0).ToString, 2)

                ' verifica fine ciclo positivo
                If Timer_AutRead_Count < NumSamples Then ' fine non raggiunta
                    ' aumento indice
                    Timer_AutRead_Count = Timer_AutRead_Count + 1
                    ' rilevazione valore monitor
                    tempMonVal = Cht_Curve.Series(POSITIVE_CURVE_INDEX).Points(Timer_AutRead_Count).XValue * Y_SCALE / X_GRAPH
                    tempMonVal = tempMonVal * 0.7324442274239327
                    ' acquisizione in atto
                    ForceOn(tempMonVal)
                Else    ' raggiunta la fine di questo ciclo
                    ' forza la disattivazione
                    ForceOff()
                    ' aggiorna la linearizzazione
                    Calc_poli()
                    DrawCurveReferences()
                    UpdateValuesLines()
                    ' riabilita il pulsante
                    Btn_AutomaticRead.Enabled = True
                    ' disattiva la tempistica
                    Timer_AutRead.Enabled = False
                    ' reset stato
                    Timer_AutRead_State = 0
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Marks the force as active and passes True and the value to the main monitor's SetReference.
    ''' </summary>
    Private Sub ForceOn(ByVal value As Single)
        isForceOn = True
        FrmMain.CrlMonitor.SetReference(True, 0, value)
    End Sub
    ''' <summary>
    ''' Does nothing until ForceOn has run. isForceOn is not cleared, so every later call sends the
    ''' release again.
    ''' </summary>
    Public Sub ForceOff()
        If (isForceOn) Then FrmMain.CrlMonitor.SetReference(False, 0, 0)
    End Sub
    '//*****************************************************************************/
    ' funzione che trova il punto più vicino alle coordinate +/- 5% e identifica
    ' il puntatore all'oggetto, posizionandolo, sbiancandolo e rimuovendolo
    '/*****************************************************************************/
    Private Function FindObject(ByVal xPos As Double, ByVal yPos As Double, ByVal fullAproximation As Boolean)
        Dim bias As Integer = 5
        Dim ObjtIdx As Integer
        Dim i As Integer
        Dim deltamargYgraph As Integer


        For ObjtIdx = DESIDERATA + 3 To DESIDERATA + 4
            For i = 0 To Cht_Curve.Series(ObjtIdx).Points.Count - 1
                deltamargYgraph = Y_SCALE * bias / X_GRAPH
                With Cht_Curve.Series(ObjtIdx).Points(i)
                    ' And binds tighter than Or, so the test is (an exact X match in non-full
                    ' mode) Or (inside both windows). The exact match ignores Y, which lets
                    ' SetVariableToControl reselect a point right after moving it.
                    If (Not fullAproximation And .XValue = xPos) Or _
                        .XValue < xPos + bias And .XValue > xPos - bias And _
                        .YValues(DESIDERATA) < yPos + deltamargYgraph And .YValues(DESIDERATA) > yPos - deltamargYgraph Then
                        If ObjtIdx = DESIDERATA + 3 Then
                            ' object founded in negative curve
                            objectToMove.foundedObject = DESIDERATA + 3
                            objectToMove.pointIndex = i
                            objectToMove.Direction = direction.vetical
                            objectToMove.minimum = -Y_SCALE
                            objectToMove.maximum = Y_SCALE
                            objectToMove.singleStep = 100

                            Cht_Curve.ChartAreas(DESIDERATA).CursorY.IsUserEnabled = True
                            Cht_Curve.ChartAreas(DESIDERATA).CursorX.IsUserEnabled = False

                            Txb_reference.Text = .XValue
                            Txb_readedVal.Text = .YValues(DESIDERATA)

                            Dim x As Integer
                            Dim y As Integer

                            x = Cht_Curve.ChartAreas(DESIDERATA).AxisX.ValueToPixelPosition(.XValue)
                            y = Cht_Curve.ChartAreas(DESIDERATA).AxisY.ValueToPixelPosition(.YValues(DESIDERATA))
                            ' Disegno Cursore
                            ' impostiamo nuovamente la posizione del cursore per riflettere
                            ' la posizione del punto selezionato all'interno della variabile
                            Dim FoundedPosition As New Point(x, y)
                            Cht_Curve.ChartAreas(DESIDERATA).CursorX.SetCursorPixelPosition(FoundedPosition, False)
                            Cht_Curve.ChartAreas(DESIDERATA).CursorY.SetCursorPixelPosition(FoundedPosition, False)

                            Cht_Curve.ChartAreas(DESIDERATA).CursorX.LineWidth = 1
                            Cht_Curve.ChartAreas(DESIDERATA).CursorY.LineWidth = 1

                            Txb_reference.Enabled = True
                            Txb_readedVal.Enabled = False
                            Return True

                        ElseIf ObjtIdx = DESIDERATA + 4 Then
                            ' object founded in positive curve
                            objectToMove.foundedObject = DESIDERATA + 4
                            objectToMove.pointIndex = i
                            objectToMove.Direction = direction.vetical
                            objectToMove.minimum = -Y_SCALE
                            objectToMove.maximum = Y_SCALE
                            objectToMove.singleStep = 100
                            Cht_Curve.ChartAreas(DESIDERATA).CursorY.IsUserEnabled = True
                            Cht_Curve.ChartAreas(DESIDERATA).CursorX.IsUserEnabled = False

                            Txb_reference.Text = .XValue
                            Txb_readedVal.Text = .YValues(DESIDERATA)

                            Dim x As Integer
                            Dim y As Integer

                            x = Cht_Curve.ChartAreas(DESIDERATA).AxisX.ValueToPixelPosition(.XValue)
                            y = Cht_Curve.ChartAreas(DESIDERATA).AxisY.ValueToPixelPosition(.YValues(DESIDERATA))
                            ' Disegno Cursore
                            ' impostiamo nuovamente la posizione del cursore per riflettere
                            ' la posizione del punto selezionato all'interno della variabile
                            Dim FoundedPosition As New Point(x, y)
                            Cht_Curve.ChartAreas(DESIDERATA).CursorX.SetCursorPixelPosition(FoundedPosition, False)
                            Cht_Curve.ChartAreas(DESIDERATA).CursorY.SetCursorPixelPosition(FoundedPosition, False)

                            Cht_Curve.ChartAreas(DESIDERATA).CursorX.LineWidth = 1
                            Cht_Curve.ChartAreas(DESIDERATA).CursorY.LineWidth = 1

                            Txb_reference.Enabled = True
                            Txb_readedVal.Enabled = False
                            Return True
                        End If
                    End If
                End With
            Next
        Next
        ' nothing has been founded
        objectToMove.foundedObject = NO_CURVE_SELECTED
        Txb_reference.Text = ""
        Txb_readedVal.Text = ""
        Cht_Curve.ChartAreas(DESIDERATA).CursorX.LineWidth = 0
        Cht_Curve.ChartAreas(DESIDERATA).CursorY.LineWidth = 0
        Return False
    End Function
    ''' <summary>
    ''' Takes Y first, then X. A negative-series point dragged to Y &gt;= 0 moves to series 4, and a
    ''' positive point dragged below 0 moves to series 3; otherwise only its Y is set. A moved
    ''' DataPoint keeps its old values, and FindObject reselects it in its new series so the drag
    ''' continues.
    ''' </summary>
    Private Sub SetVariableToControl(ByVal yPos As Double, ByVal xPos As Double)
        Dim KeepIndex As Integer
        Dim KeeperCR As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim icount As Integer

        Dim jcount As Integer

        Dim sblock As Boolean
        Dim cblock As Boolean

        ' assegnazione del valore alla variabile
        Select Case objectToMove.foundedObject

            Case DESIDERATA + NEGATIVE_CURVE_INDEX
                ' siamo nella curva negativa
                If (yPos >= DESIDERATA) Then
                    'spostamento a destra e aggiornamento valore
                    ' ricerca della collocazione
                    For KeepIndex = DESIDERATA To Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points.Count - 1
                        cblock = (xPos <= Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points(KeepIndex).XValue)
                        If cblock Then
                            Exit For
                        End If
                    Next
                    ' eliminazione vecchio punto e inserimento nuovo punto
                    Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points.Insert(KeepIndex, Cht_Curve.Series(DESIDERATA + 3).Points(objectToMove.pointIndex))
                    Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points.RemoveAt(objectToMove.pointIndex)
                    FindObject(xPos, yPos, False)
                Else
                    ' aggiornamento valore
                    Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points(objectToMove.pointIndex).YValues(DESIDERATA) = yPos
                End If
                Txb_readedVal.Text = yPos

            Case DESIDERATA + POSITIVE_CURVE_INDEX
                cblock = (yPos < DESIDERATA)
                If (cblock) Then 'se il valore modificato diventa negativo
                    'spostamento a sinistra e aggiornamento valore
                    ' ricerca della collocazione
                    For KeepIndex = DESIDERATA To Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points.Count - 1
                        sblock = (xPos >= Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points(KeepIndex).XValue)
                        If sblock Then
                            Exit For
                        End If
                    Next
                    ' eliminazione vecchio punto e inserimento nuovo punto
                    Cht_Curve.Series(DESIDERATA + NEGATIVE_CURVE_INDEX).Points.Insert(KeepIndex, Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points(objectToMove.pointIndex))
                    Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points.RemoveAt(objectToMove.pointIndex)
                    FindObject(xPos, yPos, False)
                Else
                    ' aggiornamento valore
                    Cht_Curve.Series(DESIDERATA + POSITIVE_CURVE_INDEX).Points(objectToMove.pointIndex).YValues(DESIDERATA) = yPos
                End If
                Txb_readedVal.Text = yPos
        End Select
    End Sub
    '/*****************************************************************************/
    ' Gestore del movimento interno al grafico
    '/*****************************************************************************/
    Private Sub Cht_curve_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Curve.MouseMove
        If (mClicked And objectToMove.foundedObject <> NO_CURVE_SELECTED) Then
            'identify X and Y of mouse point
            Dim FoundedPosition As New Point(e.X, e.Y)
            ' Disegno Cursore
            ' centra il cursore sulle coordinate individuate
            Cht_Curve.ChartAreas(DESIDERATA).CursorY.SetCursorPixelPosition(FoundedPosition, False)
            ' estrae i valori espressi in coordinate grafiche ossia utilizzando
            ' gli assi definiti
            Dim NewX As Double
            Dim NewY As Double

            NewX = Cht_Curve.ChartAreas(DESIDERATA).CursorX.Position
            NewY = Cht_Curve.ChartAreas(DESIDERATA).CursorY.Position
            ' lettura del valore Y
            'È gestito un limite di uscita dal quadrato di 20% per poi intervenire
            'con l'aggiornamento
            'L'automatismo di uscita dal campo non funziona in direzione Orizzontale
            'altrimenti nascono scatti casuali che non collimano con l'obiettivo
            ' di linearizzazione verticale (ad esempio spaziare da un picco al successivo)

            'Controllo movimento verticale
            If objectToMove.Direction = direction.vetical Then
                If (NewY > objectToMove.maximum * (1 + SCALEOFFSET)) Then
                    SetVariableToControl(CInt(objectToMove.maximum), NewX)
                ElseIf (NewY < objectToMove.minimum * (1 + SCALEOFFSET)) Then
                    SetVariableToControl(CInt(objectToMove.minimum), NewX)
                Else
                    SetVariableToControl(NewY, NewX)
                End If
            End If
            Calc_poli()
            'calcolo dei parametri delle curve
            DrawCurveReferences()
            ' impostazione delle linee per le curve di aggiustamento
            UpdateValuesLines()

        End If
    End Sub
    ''' <summary>
    ''' Hides the cursor lines and disables the text boxes. Both cursors are placed at the click so
    ''' their Position converts pixels to axis values. FindObject then re-enables the reference box
    ''' and shows the cursors if a point was hit.
    ''' </summary>
    Private Sub Cht_curve_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Curve.MouseDown
        mClicked = True
        'identificate X and Y
        Cht_Curve.ChartAreas(DESIDERATA).CursorX.LineWidth = 0
        Cht_Curve.ChartAreas(DESIDERATA).CursorY.LineWidth = 0

        Txb_reference.Enabled = False
        Txb_readedVal.Enabled = False

        ' individuazione
        ' search for the point
        Dim FoundedPosition As New Point(e.X, e.Y)
        Dim NewX As Double
        Dim NewY As Double

        Cht_Curve.ChartAreas(DESIDERATA).CursorY.SetCursorPixelPosition(FoundedPosition, False)
        Cht_Curve.ChartAreas(DESIDERATA).CursorX.SetCursorPixelPosition(FoundedPosition, False)
        NewX = Cht_Curve.ChartAreas(DESIDERATA).CursorX.Position
        NewY = Cht_Curve.ChartAreas(DESIDERATA).CursorY.Position
        ' ricerca nella curva per individuare il punto da spostare
        FindObject(NewX, NewY, True)
    End Sub

    ''' <summary>
    ''' Refits and sends on every release, even when no point was dragged.
    ''' </summary>
    Private Sub Cht_curve_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Curve.MouseUp
        mClicked = False
        Try
            ' aggiornamento della linearizzazione
            Calc_poli()

            SendParameters(sender)

        Catch ex As Exception
            Debug.WriteLine("Cht_curve_MouseUp - " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' The index is stored before the isLoading test, so _Val matches the combo during loading too.
    ''' Outside loading the change is refitted, redrawn and sent.
    ''' </summary>
    Private Sub Cmb_plynomial_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_plynomial.SelectedIndexChanged
        _Val.Active = Cbx_plynomial.SelectedIndex
        If isLoading Then Exit Sub
        Calc_poli()
        DrawCurveReferences()
        UpdateValuesLines()
        SendParameters(sender)
    End Sub
    Private Sub Cbx_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_type.SelectedIndexChanged
        ' The type index sets the fit degree to index + 1, so index 2 gives a cubic fit.
        _Val.Type = Cbx_type.SelectedIndex
        If isLoading Then Exit Sub
        Calc_poli()
        DrawCurveReferences()
        UpdateValuesLines()
        SendParameters(sender)
    End Sub
    '/*****************************************************************************/
    ' gestione preview
    ' nasconde o visualizza parte del controllo non pertinente alla preview
    '/*****************************************************************************/
    Public Sub SetPreview(ByVal preview As Boolean)
        ' imposta il global flag per la visualizzazione anteprima
        mPreview = preview

        Dim checkNotPreview As Boolean = Not mPreview

        ' imposta la visualizzazione non-preview
        Cht_Curve.Visible = checkNotPreview
        CrlMonitorElm_X.Visible = checkNotPreview
        CrlMonitorElm_Y.Visible = checkNotPreview
        Lbl_Xvalue.Visible = checkNotPreview
        Lbl_YValue.Visible = checkNotPreview
        Btn_AutomaticRead.Visible = checkNotPreview
        Btn_ReadSingle.Visible = checkNotPreview
        Cbx_Conversion.Visible = checkNotPreview

        Lbl_Conversion.Visible = checkNotPreview
        Ckb_positiveOnly.Visible = checkNotPreview

        If (CrlMonitorElm_X.MonRowReq.Mon.Units IsNot Nothing) Then Cbx_Conversion.SelectedIndex = CrlMonitorElm_X.MonRowReq.Mon.Units.Conversion

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Does nothing while loading. Otherwise it copies _Val into the row held in _par and raises
    ''' ValChange with it. Exceptions are only logged.
    ''' </summary>
    Private Sub SendParameters(ByVal sender As Object)
        'Copy parameters on lpar structure then Raise message

        'if data are under loading no message should be send to the further level
        If isLoading Then Debug.WriteLine("Send aborted for loading") : Exit Sub

        Debug.WriteLine("Parameter sending") ' useful for evaluating multiple invocation

        'Send message
        Try
            'Set the new variable to a temp variable and send it to data manager
            _par.Val_Var_LinFnc = _Val

            ' Genera evento di  cambiamento parametri
            Dim e As New SendEventArgsParm(_par)
            RaiseEvent ValChange(sender, e)

        Catch ex As Exception
            Debug.WriteLine("SendParameters - " + ex.Message)
        End Try

    End Sub

    Private Sub Cbx_Conversion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_Conversion.SelectedIndexChanged

        If (CrlMonitorElm_X.MonRowReq.Mon.Units Is Nothing) Then
        Else
            ' Only the X element's Units is tested for Nothing before the conversion is written to
            ' both elements.
            CrlMonitorElm_X.MonRowReq.Mon.Units.Conversion = CType(Cbx_Conversion.SelectedIndex, clsHwCom_Unit.DataConversion)
            CrlMonitorElm_Y.MonRowReq.Mon.Units.Conversion = CType(Cbx_Conversion.SelectedIndex, clsHwCom_Unit.DataConversion)
        End If

    End Sub

    ''' <summary>
    ''' Reruns the whole chain. In positive-only mode the axes start at 0, the negative reference
    ''' side becomes the identity, the negative fit is skipped and Ncoef keeps its last value.
    ''' </summary>
    Private Sub Ckb_positiveOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_positiveOnly.CheckedChanged

        DrawGuideLines()
        DrawReferenceLines()
        Calc_poli()
        DrawCurveReferences()
        UpdateValuesLines()

    End Sub
End Class
