<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_TpVarGain
    Inherits CtrlParam_Tp

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea7 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim DataPoint1 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(-2.0R, 0.0R)
        Dim DataPoint2 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(-1.0R, 1.0R)
        Dim DataPoint3 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 2.0R)
        Dim DataPoint4 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0R, 1.0R)
        Dim DataPoint5 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(2.0R, 0.0R)
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series7 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series8 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series9 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint6 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0R, 1.0R)
        Dim Series10 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series11 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series12 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Lbl_Gmax = New System.Windows.Forms.Label()
        Me.Lbl_GNmin = New System.Windows.Forms.Label()
        Me.Txb_GainPmin = New System.Windows.Forms.TextBox()
        Me.Txb_GainNmin = New System.Windows.Forms.TextBox()
        Me.Cbx_CurveType = New System.Windows.Forms.ComboBox()
        Me.Txb_GainMax = New System.Windows.Forms.TextBox()
        Me.Cht_Gain = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Lbl_GPmin = New System.Windows.Forms.Label()
        Me.Ckb_Gph_Ref = New System.Windows.Forms.CheckBox()
        Me.Ckb_Gph_Calc = New System.Windows.Forms.CheckBox()
        Me.Txb_Error = New System.Windows.Forms.TextBox()
        Me.Txb_NVpoint = New System.Windows.Forms.TextBox()
        Me.Txb_PVpoint = New System.Windows.Forms.TextBox()
        Me.Lbl_NVpoint = New System.Windows.Forms.Label()
        Me.Lbl_PVpoint = New System.Windows.Forms.Label()
        Me.Lbl_errX = New System.Windows.Forms.Label()
        Me.GroupBoxValue = New System.Windows.Forms.GroupBox()
        Me.Lbl_Overflow = New System.Windows.Forms.Label()
        CType(Me.Cht_Gain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxValue.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(209, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(147, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Type"
        '
        'Lbl_Gmax
        '
        Me.Lbl_Gmax.Location = New System.Drawing.Point(76, 32)
        Me.Lbl_Gmax.Name = "Lbl_Gmax"
        Me.Lbl_Gmax.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_Gmax.TabIndex = 9
        Me.Lbl_Gmax.Text = "GainMax"
        '
        'Lbl_GNmin
        '
        Me.Lbl_GNmin.Location = New System.Drawing.Point(15, 41)
        Me.Lbl_GNmin.Name = "Lbl_GNmin"
        Me.Lbl_GNmin.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_GNmin.TabIndex = 35
        Me.Lbl_GNmin.Text = "GainNmin"
        '
        'Txb_GainPmin
        '
        Me.Txb_GainPmin.Location = New System.Drawing.Point(134, 38)
        Me.Txb_GainPmin.Name = "Txb_GainPmin"
        Me.Txb_GainPmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_GainPmin.TabIndex = 2
        Me.Txb_GainPmin.Text = "GPmin"
        '
        'Txb_GainNmin
        '
        Me.Txb_GainNmin.Location = New System.Drawing.Point(15, 38)
        Me.Txb_GainNmin.Name = "Txb_GainNmin"
        Me.Txb_GainNmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_GainNmin.TabIndex = 0
        Me.Txb_GainNmin.Text = "GNmin"
        '
        'Cbx_CurveType
        '
        Me.Cbx_CurveType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_CurveType.FormattingEnabled = True
        Me.Cbx_CurveType.Items.AddRange(New Object() {"Costant", "Linear", "ExpP  __/--", "ExpN --\__", "S", "SS"})
        Me.Cbx_CurveType.Location = New System.Drawing.Point(209, 57)
        Me.Cbx_CurveType.Name = "Cbx_CurveType"
        Me.Cbx_CurveType.Size = New System.Drawing.Size(147, 21)
        Me.Cbx_CurveType.TabIndex = 1
        '
        'Txb_GainMax
        '
        Me.Txb_GainMax.Location = New System.Drawing.Point(73, 28)
        Me.Txb_GainMax.Name = "Txb_GainMax"
        Me.Txb_GainMax.Size = New System.Drawing.Size(55, 20)
        Me.Txb_GainMax.TabIndex = 1
        Me.Txb_GainMax.Text = "GMax"
        '
        'Cht_Gain
        '
        Me.Cht_Gain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea7.AxisX.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea7.AxisX.MajorTickMark.Enabled = False
        ChartArea7.AxisX.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea7.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea7.AxisX2.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Milliseconds
        ChartArea7.AxisX2.LabelStyle.Enabled = False
        ChartArea7.AxisX2.LineColor = System.Drawing.Color.LightGray
        ChartArea7.AxisX2.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea7.AxisX2.MajorTickMark.Enabled = False
        ChartArea7.AxisY.LineColor = System.Drawing.Color.LightGray
        ChartArea7.AxisY.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea7.AxisY.MajorTickMark.Enabled = False
        ChartArea7.AxisY.MinorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea7.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea7.AxisY2.LabelStyle.Enabled = False
        ChartArea7.AxisY2.LineColor = System.Drawing.Color.LightGray
        ChartArea7.AxisY2.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea7.AxisY2.MajorTickMark.Enabled = False
        ChartArea7.CursorX.IsUserEnabled = True
        ChartArea7.CursorX.LineColor = System.Drawing.Color.DarkGray
        ChartArea7.CursorX.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea7.CursorY.IsUserEnabled = True
        ChartArea7.CursorY.LineColor = System.Drawing.Color.DarkGray
        ChartArea7.CursorY.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea7.Name = "ChartArea1"
        Me.Cht_Gain.ChartAreas.Add(ChartArea7)
        Me.Cht_Gain.Cursor = System.Windows.Forms.Cursors.Cross
        Legend2.Enabled = False
        Legend2.Name = "Legend1"
        Me.Cht_Gain.Legends.Add(Legend2)
        Me.Cht_Gain.Location = New System.Drawing.Point(359, 20)
        Me.Cht_Gain.Name = "Cht_Gain"
        Me.Cht_Gain.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series7.ChartArea = "ChartArea1"
        Series7.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series7.Color = System.Drawing.Color.Lime
        Series7.Legend = "Legend1"
        Series7.MarkerColor = System.Drawing.Color.Lime
        Series7.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series7.Name = "Series1"
        Series7.Points.Add(DataPoint1)
        Series7.Points.Add(DataPoint2)
        Series7.Points.Add(DataPoint3)
        Series7.Points.Add(DataPoint4)
        Series7.Points.Add(DataPoint5)
        Series8.ChartArea = "ChartArea1"
        Series8.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series8.Color = System.Drawing.Color.Red
        Series8.Legend = "Legend1"
        Series8.MarkerColor = System.Drawing.Color.White
        Series8.Name = "Series2"
        Series9.ChartArea = "ChartArea1"
        Series9.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series9.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Series9.Legend = "Legend1"
        Series9.MarkerColor = System.Drawing.Color.Red
        Series9.Name = "Series3"
        DataPoint6.BorderWidth = 4
        DataPoint6.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Star5
        Series9.Points.Add(DataPoint6)
        Series10.ChartArea = "ChartArea1"
        Series10.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series10.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Series10.Legend = "Legend1"
        Series10.MarkerColor = System.Drawing.Color.Red
        Series10.Name = "Series4"
        Series11.ChartArea = "ChartArea1"
        Series11.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series11.Color = System.Drawing.Color.Blue
        Series11.Legend = "Legend1"
        Series11.MarkerColor = System.Drawing.Color.Blue
        Series11.Name = "Series5"
        Series12.ChartArea = "ChartArea1"
        Series12.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series12.Color = System.Drawing.Color.Lime
        Series12.Legend = "Legend1"
        Series12.MarkerColor = System.Drawing.Color.Black
        Series12.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series12.Name = "Series6"
        Me.Cht_Gain.Series.Add(Series7)
        Me.Cht_Gain.Series.Add(Series8)
        Me.Cht_Gain.Series.Add(Series9)
        Me.Cht_Gain.Series.Add(Series10)
        Me.Cht_Gain.Series.Add(Series11)
        Me.Cht_Gain.Series.Add(Series12)
        Me.Cht_Gain.Size = New System.Drawing.Size(468, 169)
        Me.Cht_Gain.TabIndex = 0
        Me.Cht_Gain.Text = "Chart"
        '
        'Lbl_GPmin
        '
        Me.Lbl_GPmin.Location = New System.Drawing.Point(134, 21)
        Me.Lbl_GPmin.Name = "Lbl_GPmin"
        Me.Lbl_GPmin.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_GPmin.TabIndex = 4
        Me.Lbl_GPmin.Text = "GainPmin"
        '
        'Ckb_Gph_Ref
        '
        Me.Ckb_Gph_Ref.AutoSize = True
        Me.Ckb_Gph_Ref.Checked = True
        Me.Ckb_Gph_Ref.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Gph_Ref.Location = New System.Drawing.Point(270, 80)
        Me.Ckb_Gph_Ref.Name = "Ckb_Gph_Ref"
        Me.Ckb_Gph_Ref.Size = New System.Drawing.Size(76, 17)
        Me.Ckb_Gph_Ref.TabIndex = 5
        Me.Ckb_Gph_Ref.Text = "Reference"
        Me.Ckb_Gph_Ref.UseVisualStyleBackColor = True
        '
        'Ckb_Gph_Calc
        '
        Me.Ckb_Gph_Calc.AutoSize = True
        Me.Ckb_Gph_Calc.Checked = True
        Me.Ckb_Gph_Calc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Gph_Calc.Location = New System.Drawing.Point(270, 100)
        Me.Ckb_Gph_Calc.Name = "Ckb_Gph_Calc"
        Me.Ckb_Gph_Calc.Size = New System.Drawing.Size(86, 17)
        Me.Ckb_Gph_Calc.TabIndex = 6
        Me.Ckb_Gph_Calc.Text = "Fixpoint Calc"
        Me.Ckb_Gph_Calc.UseVisualStyleBackColor = True
        '
        'Txb_Error
        '
        Me.Txb_Error.Location = New System.Drawing.Point(209, 96)
        Me.Txb_Error.Name = "Txb_Error"
        Me.Txb_Error.Size = New System.Drawing.Size(55, 20)
        Me.Txb_Error.TabIndex = 2
        Me.Txb_Error.Text = "Error"
        '
        'Txb_NVpoint
        '
        Me.Txb_NVpoint.Location = New System.Drawing.Point(12, 78)
        Me.Txb_NVpoint.Name = "Txb_NVpoint"
        Me.Txb_NVpoint.Size = New System.Drawing.Size(55, 20)
        Me.Txb_NVpoint.TabIndex = 3
        Me.Txb_NVpoint.Text = "50"
        '
        'Txb_PVpoint
        '
        Me.Txb_PVpoint.Location = New System.Drawing.Point(134, 76)
        Me.Txb_PVpoint.Name = "Txb_PVpoint"
        Me.Txb_PVpoint.Size = New System.Drawing.Size(55, 20)
        Me.Txb_PVpoint.TabIndex = 4
        Me.Txb_PVpoint.Text = "50"
        '
        'Lbl_NVpoint
        '
        Me.Lbl_NVpoint.Location = New System.Drawing.Point(15, 80)
        Me.Lbl_NVpoint.Name = "Lbl_NVpoint"
        Me.Lbl_NVpoint.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_NVpoint.TabIndex = 47
        Me.Lbl_NVpoint.Text = "NVpoint %"
        '
        'Lbl_PVpoint
        '
        Me.Lbl_PVpoint.Location = New System.Drawing.Point(140, 60)
        Me.Lbl_PVpoint.Name = "Lbl_PVpoint"
        Me.Lbl_PVpoint.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_PVpoint.TabIndex = 48
        Me.Lbl_PVpoint.Text = "PVpoint %"
        '
        'Lbl_errX
        '
        Me.Lbl_errX.Location = New System.Drawing.Point(209, 80)
        Me.Lbl_errX.Name = "Lbl_errX"
        Me.Lbl_errX.Size = New System.Drawing.Size(41, 13)
        Me.Lbl_errX.TabIndex = 4
        Me.Lbl_errX.Text = "ErrLimit"
        '
        'GroupBoxValue
        '
        Me.GroupBoxValue.Controls.Add(Me.Lbl_Overflow)
        Me.GroupBoxValue.Controls.Add(Me.Lbl_PVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Txb_NVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Lbl_GPmin)
        Me.GroupBoxValue.Controls.Add(Me.Txb_PVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainPmin)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainMax)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainNmin)
        Me.GroupBoxValue.Location = New System.Drawing.Point(3, 20)
        Me.GroupBoxValue.Name = "GroupBoxValue"
        Me.GroupBoxValue.Size = New System.Drawing.Size(200, 100)
        Me.GroupBoxValue.TabIndex = 0
        Me.GroupBoxValue.TabStop = False
        Me.GroupBoxValue.Text = "Value"
        '
        'Lbl_Overflow
        '
        Me.Lbl_Overflow.AutoSize = True
        Me.Lbl_Overflow.BackColor = System.Drawing.Color.Red
        Me.Lbl_Overflow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Overflow.Location = New System.Drawing.Point(68, 57)
        Me.Lbl_Overflow.Name = "Lbl_Overflow"
        Me.Lbl_Overflow.Size = New System.Drawing.Size(66, 16)
        Me.Lbl_Overflow.TabIndex = 1
        Me.Lbl_Overflow.Text = "overflow"
        Me.Lbl_Overflow.Visible = False
        '
        'CtrlParam_TpVarGain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(Me.Lbl_errX)
        Me.Controls.Add(Me.Lbl_NVpoint)
        Me.Controls.Add(Me.Txb_Error)
        Me.Controls.Add(Me.Ckb_Gph_Calc)
        Me.Controls.Add(Me.Ckb_Gph_Ref)
        Me.Controls.Add(Me.Cht_Gain)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Lbl_Gmax)
        Me.Controls.Add(Me.Lbl_GNmin)
        Me.Controls.Add(Me.Cbx_CurveType)
        Me.Controls.Add(Me.GroupBoxValue)
        Me.Name = "CtrlParam_TpVarGain"
        Me.Size = New System.Drawing.Size(826, 188)
        Me.Controls.SetChildIndex(Me.GroupBoxValue, 0)
        Me.Controls.SetChildIndex(Me.Cbx_CurveType, 0)
        Me.Controls.SetChildIndex(Me.Lbl_GNmin, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Gmax, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Cht_Gain, 0)
        Me.Controls.SetChildIndex(Me.Ckb_Gph_Ref, 0)
        Me.Controls.SetChildIndex(Me.Ckb_Gph_Calc, 0)
        Me.Controls.SetChildIndex(Me.Txb_Error, 0)
        Me.Controls.SetChildIndex(Me.Lbl_NVpoint, 0)
        Me.Controls.SetChildIndex(Me.Lbl_errX, 0)
        CType(Me.Cht_Gain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxValue.ResumeLayout(False)
        Me.GroupBoxValue.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As Label
    Friend WithEvents Lbl_Gmax As System.Windows.Forms.Label
    Friend WithEvents Lbl_GNmin As System.Windows.Forms.Label
    Friend WithEvents Txb_GainPmin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_GainNmin As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_CurveType As System.Windows.Forms.ComboBox
    Friend WithEvents Txb_GainMax As System.Windows.Forms.TextBox
    Friend WithEvents Cht_Gain As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Lbl_GPmin As System.Windows.Forms.Label
    Friend WithEvents Ckb_Gph_Ref As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Gph_Calc As System.Windows.Forms.CheckBox
    Friend WithEvents Txb_Error As System.Windows.Forms.TextBox
    Friend WithEvents Txb_NVpoint As System.Windows.Forms.TextBox
    Friend WithEvents Txb_PVpoint As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_NVpoint As System.Windows.Forms.Label
    Friend WithEvents Lbl_PVpoint As System.Windows.Forms.Label
    Friend WithEvents Lbl_errX As System.Windows.Forms.Label
    Friend WithEvents GroupBoxValue As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Overflow As System.Windows.Forms.Label
End Class
