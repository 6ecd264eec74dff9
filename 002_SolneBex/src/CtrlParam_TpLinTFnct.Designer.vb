<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_TpLinTFnct
    Inherits SolneBex.CtrlParam_Tp

    'Control esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series6 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series7 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series8 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series9 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series10 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series11 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series12 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series13 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series14 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Cht_Curve = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Txb_samples = New System.Windows.Forms.TextBox()
        Me.Lbl_samples = New System.Windows.Forms.Label()
        Me.Lbl_timeInterval = New System.Windows.Forms.Label()
        Me.Txb_timeInterval = New System.Windows.Forms.TextBox()
        Me.Lbl_min = New System.Windows.Forms.Label()
        Me.LblMax = New System.Windows.Forms.Label()
        Me.Txb_limitMin = New System.Windows.Forms.TextBox()
        Me.Txb_limitMax = New System.Windows.Forms.TextBox()
        Me.Txb_reference = New System.Windows.Forms.TextBox()
        Me.Btn_ReadSingle = New System.Windows.Forms.Button()
        Me.Lbl_Reference = New System.Windows.Forms.Label()
        Me.Lbl_value = New System.Windows.Forms.Label()
        Me.Txb_readedVal = New System.Windows.Forms.TextBox()
        Me.Btn_AutomaticRead = New System.Windows.Forms.Button()
        Me.CrlMonitorElm_X = New SolneBex.CrlMonitorElm()
        Me.CrlMonitorElm_Y = New SolneBex.CrlMonitorElm()
        Me.Lbl_Overflow = New System.Windows.Forms.Label()
        Me.Lbl_Xvalue = New System.Windows.Forms.Label()
        Me.Lbl_YValue = New System.Windows.Forms.Label()
        Me.Lbl_type = New System.Windows.Forms.Label()
        Me.Cbx_type = New System.Windows.Forms.ComboBox()
        Me.Cbx_Conversion = New System.Windows.Forms.ComboBox()
        Me.Lbl_Conversion = New System.Windows.Forms.Label()
        Me.Ckb_positiveOnly = New System.Windows.Forms.CheckBox()
        Me.Timer_AutRead = New System.Windows.Forms.Timer(Me.components)
        Me.DataGridValues = New System.Windows.Forms.DataGridView()
        Me.Q = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_Update = New System.Windows.Forms.Button()
        Me.RdB_ForceX = New System.Windows.Forms.RadioButton()
        Me.Grb_selXY = New System.Windows.Forms.GroupBox()
        Me.RdB_ForceY = New System.Windows.Forms.RadioButton()
        Me.Ckb_extMonitor = New System.Windows.Forms.CheckBox()
        CType(Me.Cht_Curve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridValues, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Grb_selXY.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cht_Curve
        '
        Me.Cht_Curve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ChartArea2.AxisX.Interval = 1.0R
        ChartArea2.AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea2.AxisX.MajorGrid.Enabled = False
        ChartArea2.AxisX.ScaleView.MinSize = 10.0R
        ChartArea2.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea2.AxisX2.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Milliseconds
        ChartArea2.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea2.AxisY.Interval = 1.0R
        ChartArea2.AxisY.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea2.AxisY.MajorGrid.Enabled = False
        ChartArea2.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea2.AxisY2.MajorGrid.Enabled = False
        ChartArea2.CursorX.IsUserEnabled = True
        ChartArea2.CursorX.LineColor = System.Drawing.Color.Cyan
        ChartArea2.CursorX.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDot
        ChartArea2.CursorY.LineColor = System.Drawing.Color.Cyan
        ChartArea2.CursorY.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDot
        ChartArea2.Name = "ChartArea1"
        Me.Cht_Curve.ChartAreas.Add(ChartArea2)
        Me.Cht_Curve.Cursor = System.Windows.Forms.Cursors.Cross
        Legend2.Name = "Legend1"
        Me.Cht_Curve.Legends.Add(Legend2)
        Me.Cht_Curve.Location = New System.Drawing.Point(0, 129)
        Me.Cht_Curve.Name = "Cht_Curve"
        Series6.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        Series6.ChartArea = "ChartArea1"
        Series6.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series6.Color = System.Drawing.Color.DodgerBlue
        Series6.Legend = "Legend1"
        Series6.Name = "Desiderata"
        Series7.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        Series7.ChartArea = "ChartArea1"
        Series7.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series7.Color = System.Drawing.Color.Silver
        Series7.Legend = "Legend1"
        Series7.Name = "Horizontal"
        Series8.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        Series8.ChartArea = "ChartArea1"
        Series8.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series8.Color = System.Drawing.Color.Silver
        Series8.Legend = "Legend1"
        Series8.Name = "Vertical"
        Series9.ChartArea = "ChartArea1"
        Series9.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series9.Color = System.Drawing.Color.Red
        Series9.Legend = "Legend1"
        Series9.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series9.Name = "Negative"
        Series10.ChartArea = "ChartArea1"
        Series10.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series10.Color = System.Drawing.Color.Red
        Series10.Legend = "Legend1"
        Series10.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Square
        Series10.Name = "Positive"
        Series11.ChartArea = "ChartArea1"
        Series11.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series11.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Series11.Legend = "Legend1"
        Series11.Name = "NegativeAdjusted"
        Series12.ChartArea = "ChartArea1"
        Series12.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series12.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Series12.Legend = "Legend1"
        Series12.Name = "PositiveAdjusted"
        Series13.ChartArea = "ChartArea1"
        Series13.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series13.Color = System.Drawing.Color.Blue
        Series13.Legend = "Legend1"
        Series13.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Star5
        Series13.Name = "NegativeYAdj"
        Series14.ChartArea = "ChartArea1"
        Series14.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series14.Color = System.Drawing.Color.Blue
        Series14.Legend = "Legend1"
        Series14.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Star5
        Series14.Name = "PositiveYAdj"
        Me.Cht_Curve.Series.Add(Series6)
        Me.Cht_Curve.Series.Add(Series7)
        Me.Cht_Curve.Series.Add(Series8)
        Me.Cht_Curve.Series.Add(Series9)
        Me.Cht_Curve.Series.Add(Series10)
        Me.Cht_Curve.Series.Add(Series11)
        Me.Cht_Curve.Series.Add(Series12)
        Me.Cht_Curve.Series.Add(Series13)
        Me.Cht_Curve.Series.Add(Series14)
        Me.Cht_Curve.Size = New System.Drawing.Size(574, 408)
        Me.Cht_Curve.TabIndex = 32
        Me.Cht_Curve.Text = "Chart1"
        Me.Cht_Curve.Visible = False
        '
        'Txb_samples
        '
        Me.Txb_samples.Location = New System.Drawing.Point(173, 38)
        Me.Txb_samples.Name = "Txb_samples"
        Me.Txb_samples.Size = New System.Drawing.Size(79, 20)
        Me.Txb_samples.TabIndex = 4
        '
        'Lbl_samples
        '
        Me.Lbl_samples.Location = New System.Drawing.Point(170, 22)
        Me.Lbl_samples.Name = "Lbl_samples"
        Me.Lbl_samples.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_samples.TabIndex = 18
        Me.Lbl_samples.Text = "Samples"
        '
        'Lbl_timeInterval
        '
        Me.Lbl_timeInterval.Location = New System.Drawing.Point(170, 61)
        Me.Lbl_timeInterval.Name = "Lbl_timeInterval"
        Me.Lbl_timeInterval.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_timeInterval.TabIndex = 17
        Me.Lbl_timeInterval.Text = "Interval (ms)"
        '
        'Txb_timeInterval
        '
        Me.Txb_timeInterval.Location = New System.Drawing.Point(173, 78)
        Me.Txb_timeInterval.Name = "Txb_timeInterval"
        Me.Txb_timeInterval.Size = New System.Drawing.Size(79, 20)
        Me.Txb_timeInterval.TabIndex = 5
        '
        'Lbl_min
        '
        Me.Lbl_min.Location = New System.Drawing.Point(4, 63)
        Me.Lbl_min.Name = "Lbl_min"
        Me.Lbl_min.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_min.TabIndex = 15
        Me.Lbl_min.Text = "Min"
        '
        'LblMax
        '
        Me.LblMax.Location = New System.Drawing.Point(86, 61)
        Me.LblMax.Name = "LblMax"
        Me.LblMax.Size = New System.Drawing.Size(66, 13)
        Me.LblMax.TabIndex = 16
        Me.LblMax.Text = "Max"
        '
        'Txb_limitMin
        '
        Me.Txb_limitMin.Enabled = False
        Me.Txb_limitMin.Location = New System.Drawing.Point(4, 78)
        Me.Txb_limitMin.Name = "Txb_limitMin"
        Me.Txb_limitMin.Size = New System.Drawing.Size(79, 20)
        Me.Txb_limitMin.TabIndex = 2
        Me.Txb_limitMin.Text = "-24000"
        '
        'Txb_limitMax
        '
        Me.Txb_limitMax.Enabled = False
        Me.Txb_limitMax.Location = New System.Drawing.Point(88, 78)
        Me.Txb_limitMax.Name = "Txb_limitMax"
        Me.Txb_limitMax.Size = New System.Drawing.Size(79, 20)
        Me.Txb_limitMax.TabIndex = 3
        Me.Txb_limitMax.Text = "24000"
        '
        'Txb_reference
        '
        Me.Txb_reference.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txb_reference.Location = New System.Drawing.Point(258, 38)
        Me.Txb_reference.Name = "Txb_reference"
        Me.Txb_reference.ReadOnly = True
        Me.Txb_reference.Size = New System.Drawing.Size(79, 20)
        Me.Txb_reference.TabIndex = 6
        '
        'Btn_ReadSingle
        '
        Me.Btn_ReadSingle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_ReadSingle.Location = New System.Drawing.Point(683, 78)
        Me.Btn_ReadSingle.Name = "Btn_ReadSingle"
        Me.Btn_ReadSingle.Size = New System.Drawing.Size(83, 38)
        Me.Btn_ReadSingle.TabIndex = 11
        Me.Btn_ReadSingle.Text = "Single read"
        Me.Btn_ReadSingle.UseVisualStyleBackColor = True
        '
        'Lbl_Reference
        '
        Me.Lbl_Reference.Location = New System.Drawing.Point(255, 19)
        Me.Lbl_Reference.Name = "Lbl_Reference"
        Me.Lbl_Reference.Size = New System.Drawing.Size(82, 16)
        Me.Lbl_Reference.TabIndex = 41
        Me.Lbl_Reference.Text = "Reference"
        '
        'Lbl_value
        '
        Me.Lbl_value.AutoSize = True
        Me.Lbl_value.Location = New System.Drawing.Point(255, 62)
        Me.Lbl_value.Name = "Lbl_value"
        Me.Lbl_value.Size = New System.Drawing.Size(74, 13)
        Me.Lbl_value.TabIndex = 45
        Me.Lbl_value.Text = "Readed value"
        '
        'Txb_readedVal
        '
        Me.Txb_readedVal.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txb_readedVal.Location = New System.Drawing.Point(258, 78)
        Me.Txb_readedVal.Name = "Txb_readedVal"
        Me.Txb_readedVal.ReadOnly = True
        Me.Txb_readedVal.Size = New System.Drawing.Size(79, 20)
        Me.Txb_readedVal.TabIndex = 7
        '
        'Btn_AutomaticRead
        '
        Me.Btn_AutomaticRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_AutomaticRead.Location = New System.Drawing.Point(683, 36)
        Me.Btn_AutomaticRead.Name = "Btn_AutomaticRead"
        Me.Btn_AutomaticRead.Size = New System.Drawing.Size(83, 37)
        Me.Btn_AutomaticRead.TabIndex = 10
        Me.Btn_AutomaticRead.Text = "Auto read"
        Me.Btn_AutomaticRead.UseVisualStyleBackColor = True
        '
        'CrlMonitorElm_X
        '
        Me.CrlMonitorElm_X.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElm_X.Location = New System.Drawing.Point(343, 38)
        Me.CrlMonitorElm_X.Name = "CrlMonitorElm_X"
        Me.CrlMonitorElm_X.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElm_X.TabIndex = 8
        '
        'CrlMonitorElm_Y
        '
        Me.CrlMonitorElm_Y.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElm_Y.Location = New System.Drawing.Point(453, 38)
        Me.CrlMonitorElm_Y.Name = "CrlMonitorElm_Y"
        Me.CrlMonitorElm_Y.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElm_Y.TabIndex = 9
        '
        'Lbl_Overflow
        '
        Me.Lbl_Overflow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Overflow.AutoSize = True
        Me.Lbl_Overflow.BackColor = System.Drawing.Color.Red
        Me.Lbl_Overflow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Overflow.Location = New System.Drawing.Point(691, 19)
        Me.Lbl_Overflow.Name = "Lbl_Overflow"
        Me.Lbl_Overflow.Size = New System.Drawing.Size(66, 16)
        Me.Lbl_Overflow.TabIndex = 52
        Me.Lbl_Overflow.Text = "overflow"
        Me.Lbl_Overflow.Visible = False
        '
        'Lbl_Xvalue
        '
        Me.Lbl_Xvalue.AutoSize = True
        Me.Lbl_Xvalue.Location = New System.Drawing.Point(340, 22)
        Me.Lbl_Xvalue.Name = "Lbl_Xvalue"
        Me.Lbl_Xvalue.Size = New System.Drawing.Size(43, 13)
        Me.Lbl_Xvalue.TabIndex = 53
        Me.Lbl_Xvalue.Text = "X value"
        '
        'Lbl_YValue
        '
        Me.Lbl_YValue.AutoSize = True
        Me.Lbl_YValue.Location = New System.Drawing.Point(450, 22)
        Me.Lbl_YValue.Name = "Lbl_YValue"
        Me.Lbl_YValue.Size = New System.Drawing.Size(43, 13)
        Me.Lbl_YValue.TabIndex = 54
        Me.Lbl_YValue.Text = "Y value"
        '
        'Lbl_type
        '
        Me.Lbl_type.AutoSize = True
        Me.Lbl_type.Location = New System.Drawing.Point(4, 23)
        Me.Lbl_type.Name = "Lbl_type"
        Me.Lbl_type.Size = New System.Drawing.Size(31, 13)
        Me.Lbl_type.TabIndex = 56
        Me.Lbl_type.Text = "Type"
        '
        'Cbx_type
        '
        Me.Cbx_type.FormattingEnabled = True
        Me.Cbx_type.Items.AddRange(New Object() {"No Active", "Linear", "Spline"})
        Me.Cbx_type.Location = New System.Drawing.Point(4, 39)
        Me.Cbx_type.Name = "Cbx_type"
        Me.Cbx_type.Size = New System.Drawing.Size(79, 21)
        Me.Cbx_type.TabIndex = 1
        '
        'Cbx_Conversion
        '
        Me.Cbx_Conversion.FormattingEnabled = True
        Me.Cbx_Conversion.Location = New System.Drawing.Point(563, 18)
        Me.Cbx_Conversion.Name = "Cbx_Conversion"
        Me.Cbx_Conversion.Size = New System.Drawing.Size(96, 21)
        Me.Cbx_Conversion.TabIndex = 57
        '
        'Lbl_Conversion
        '
        Me.Lbl_Conversion.Location = New System.Drawing.Point(560, 2)
        Me.Lbl_Conversion.Name = "Lbl_Conversion"
        Me.Lbl_Conversion.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_Conversion.TabIndex = 58
        Me.Lbl_Conversion.Text = "Reference"
        '
        'Ckb_positiveOnly
        '
        Me.Ckb_positiveOnly.AutoSize = True
        Me.Ckb_positiveOnly.Checked = True
        Me.Ckb_positiveOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_positiveOnly.Enabled = False
        Me.Ckb_positiveOnly.Location = New System.Drawing.Point(89, 36)
        Me.Ckb_positiveOnly.Name = "Ckb_positiveOnly"
        Me.Ckb_positiveOnly.Size = New System.Drawing.Size(86, 17)
        Me.Ckb_positiveOnly.TabIndex = 59
        Me.Ckb_positiveOnly.Text = "Only positive"
        Me.Ckb_positiveOnly.UseVisualStyleBackColor = True
        Me.Ckb_positiveOnly.Visible = False
        '
        'Timer_AutRead
        '
        '
        'DataGridValues
        '
        Me.DataGridValues.AllowUserToAddRows = False
        Me.DataGridValues.AllowUserToDeleteRows = False
        Me.DataGridValues.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridValues.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Q, Me.Id, Me.X, Me.Y})
        Me.DataGridValues.Location = New System.Drawing.Point(580, 129)
        Me.DataGridValues.Name = "DataGridValues"
        Me.DataGridValues.RowHeadersVisible = False
        Me.DataGridValues.Size = New System.Drawing.Size(177, 286)
        Me.DataGridValues.TabIndex = 60
        '
        'Q
        '
        Me.Q.FillWeight = 10.0!
        Me.Q.HeaderText = "Q"
        Me.Q.Name = "Q"
        Me.Q.Width = 20
        '
        'Id
        '
        Me.Id.FillWeight = 10.0!
        Me.Id.HeaderText = "Id"
        Me.Id.Name = "Id"
        Me.Id.Width = 20
        '
        'X
        '
        Me.X.FillWeight = 10.0!
        Me.X.HeaderText = "X"
        Me.X.Name = "X"
        Me.X.Width = 60
        '
        'Y
        '
        Me.Y.FillWeight = 10.0!
        Me.Y.HeaderText = "Y"
        Me.Y.Name = "Y"
        Me.Y.Width = 60
        '
        'Btn_Update
        '
        Me.Btn_Update.Location = New System.Drawing.Point(664, 421)
        Me.Btn_Update.Name = "Btn_Update"
        Me.Btn_Update.Size = New System.Drawing.Size(93, 25)
        Me.Btn_Update.TabIndex = 61
        Me.Btn_Update.Text = "Update Table"
        Me.Btn_Update.UseVisualStyleBackColor = True
        '
        'RdB_ForceX
        '
        Me.RdB_ForceX.AutoSize = True
        Me.RdB_ForceX.Location = New System.Drawing.Point(17, 16)
        Me.RdB_ForceX.Name = "RdB_ForceX"
        Me.RdB_ForceX.Size = New System.Drawing.Size(60, 17)
        Me.RdB_ForceX.TabIndex = 62
        Me.RdB_ForceX.Text = "Scan X"
        Me.RdB_ForceX.UseVisualStyleBackColor = True
        '
        'Grb_selXY
        '
        Me.Grb_selXY.Controls.Add(Me.RdB_ForceY)
        Me.Grb_selXY.Controls.Add(Me.RdB_ForceX)
        Me.Grb_selXY.Location = New System.Drawing.Point(563, 65)
        Me.Grb_selXY.Name = "Grb_selXY"
        Me.Grb_selXY.Size = New System.Drawing.Size(96, 52)
        Me.Grb_selXY.TabIndex = 63
        Me.Grb_selXY.TabStop = False
        Me.Grb_selXY.Text = "Scan Axis"
        '
        'RdB_ForceY
        '
        Me.RdB_ForceY.AutoSize = True
        Me.RdB_ForceY.Checked = True
        Me.RdB_ForceY.Location = New System.Drawing.Point(17, 31)
        Me.RdB_ForceY.Name = "RdB_ForceY"
        Me.RdB_ForceY.Size = New System.Drawing.Size(60, 17)
        Me.RdB_ForceY.TabIndex = 63
        Me.RdB_ForceY.TabStop = True
        Me.RdB_ForceY.Text = "Scan Y"
        Me.RdB_ForceY.UseVisualStyleBackColor = True
        '
        'Ckb_extMonitor
        '
        Me.Ckb_extMonitor.AutoSize = True
        Me.Ckb_extMonitor.Location = New System.Drawing.Point(563, 42)
        Me.Ckb_extMonitor.Name = "Ckb_extMonitor"
        Me.Ckb_extMonitor.Size = New System.Drawing.Size(77, 17)
        Me.Ckb_extMonitor.TabIndex = 64
        Me.Ckb_extMonitor.Text = "Ext Sensor"
        Me.Ckb_extMonitor.UseVisualStyleBackColor = True
        '
        'CtrlParam_TpLinTFnct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(Me.Ckb_extMonitor)
        Me.Controls.Add(Me.Grb_selXY)
        Me.Controls.Add(Me.Btn_Update)
        Me.Controls.Add(Me.DataGridValues)
        Me.Controls.Add(Me.Ckb_positiveOnly)
        Me.Controls.Add(Me.Lbl_Conversion)
        Me.Controls.Add(Me.Cbx_Conversion)
        Me.Controls.Add(Me.Lbl_type)
        Me.Controls.Add(Me.Cbx_type)
        Me.Controls.Add(Me.Lbl_YValue)
        Me.Controls.Add(Me.Lbl_Xvalue)
        Me.Controls.Add(Me.CrlMonitorElm_Y)
        Me.Controls.Add(Me.CrlMonitorElm_X)
        Me.Controls.Add(Me.Txb_readedVal)
        Me.Controls.Add(Me.Lbl_Overflow)
        Me.Controls.Add(Me.Btn_AutomaticRead)
        Me.Controls.Add(Me.Lbl_value)
        Me.Controls.Add(Me.Txb_reference)
        Me.Controls.Add(Me.Lbl_Reference)
        Me.Controls.Add(Me.Btn_ReadSingle)
        Me.Controls.Add(Me.Txb_timeInterval)
        Me.Controls.Add(Me.Txb_limitMax)
        Me.Controls.Add(Me.Cht_Curve)
        Me.Controls.Add(Me.Txb_samples)
        Me.Controls.Add(Me.Txb_limitMin)
        Me.Controls.Add(Me.Lbl_samples)
        Me.Controls.Add(Me.Lbl_timeInterval)
        Me.Controls.Add(Me.LblMax)
        Me.Controls.Add(Me.Lbl_min)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Name = "CtrlParam_TpLinTFnct"
        Me.Size = New System.Drawing.Size(776, 561)
        Me.Controls.SetChildIndex(Me.Lbl_min, 0)
        Me.Controls.SetChildIndex(Me.LblMax, 0)
        Me.Controls.SetChildIndex(Me.Lbl_timeInterval, 0)
        Me.Controls.SetChildIndex(Me.Lbl_samples, 0)
        Me.Controls.SetChildIndex(Me.Txb_limitMin, 0)
        Me.Controls.SetChildIndex(Me.Txb_samples, 0)
        Me.Controls.SetChildIndex(Me.Cht_Curve, 0)
        Me.Controls.SetChildIndex(Me.Txb_limitMax, 0)
        Me.Controls.SetChildIndex(Me.Txb_timeInterval, 0)
        Me.Controls.SetChildIndex(Me.Btn_ReadSingle, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Reference, 0)
        Me.Controls.SetChildIndex(Me.Txb_reference, 0)
        Me.Controls.SetChildIndex(Me.Lbl_value, 0)
        Me.Controls.SetChildIndex(Me.Btn_AutomaticRead, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Overflow, 0)
        Me.Controls.SetChildIndex(Me.Txb_readedVal, 0)
        Me.Controls.SetChildIndex(Me.CrlMonitorElm_X, 0)
        Me.Controls.SetChildIndex(Me.CrlMonitorElm_Y, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Xvalue, 0)
        Me.Controls.SetChildIndex(Me.Lbl_YValue, 0)
        Me.Controls.SetChildIndex(Me.Cbx_type, 0)
        Me.Controls.SetChildIndex(Me.Lbl_type, 0)
        Me.Controls.SetChildIndex(Me.Cbx_Conversion, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Conversion, 0)
        Me.Controls.SetChildIndex(Me.Ckb_positiveOnly, 0)
        Me.Controls.SetChildIndex(Me.DataGridValues, 0)
        Me.Controls.SetChildIndex(Me.Btn_Update, 0)
        Me.Controls.SetChildIndex(Me.Grb_selXY, 0)
        Me.Controls.SetChildIndex(Me.Ckb_extMonitor, 0)
        CType(Me.Cht_Curve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridValues, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Grb_selXY.ResumeLayout(False)
        Me.Grb_selXY.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cht_Curve As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Txb_samples As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_samples As System.Windows.Forms.Label
    Friend WithEvents Lbl_timeInterval As System.Windows.Forms.Label
    Friend WithEvents Txb_timeInterval As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_min As System.Windows.Forms.Label
    Friend WithEvents LblMax As System.Windows.Forms.Label
    Friend WithEvents Txb_limitMin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_limitMax As System.Windows.Forms.TextBox
    Friend WithEvents Txb_reference As System.Windows.Forms.TextBox
    Friend WithEvents Btn_ReadSingle As System.Windows.Forms.Button
    Friend WithEvents Lbl_Reference As System.Windows.Forms.Label
    Friend WithEvents Lbl_value As System.Windows.Forms.Label
    Friend WithEvents Txb_readedVal As System.Windows.Forms.TextBox
    Friend WithEvents Btn_AutomaticRead As System.Windows.Forms.Button
    Friend WithEvents CrlMonitorElm_X As CrlMonitorElm
    Friend WithEvents CrlMonitorElm_Y As CrlMonitorElm
    Friend WithEvents Lbl_Overflow As System.Windows.Forms.Label
    Friend WithEvents Lbl_Xvalue As System.Windows.Forms.Label
    Friend WithEvents Lbl_YValue As System.Windows.Forms.Label
    Friend WithEvents Lbl_type As System.Windows.Forms.Label
    Friend WithEvents Cbx_type As System.Windows.Forms.ComboBox
    Friend WithEvents Cbx_Conversion As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Conversion As System.Windows.Forms.Label
    Friend WithEvents Ckb_positiveOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Timer_AutRead As System.Windows.Forms.Timer
    Friend WithEvents DataGridValues As System.Windows.Forms.DataGridView
    Friend WithEvents Q As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Btn_Update As System.Windows.Forms.Button
    Friend WithEvents RdB_ForceX As System.Windows.Forms.RadioButton
    Friend WithEvents Grb_selXY As System.Windows.Forms.GroupBox
    Friend WithEvents RdB_ForceY As System.Windows.Forms.RadioButton
    Friend WithEvents Ckb_extMonitor As System.Windows.Forms.CheckBox

End Class
