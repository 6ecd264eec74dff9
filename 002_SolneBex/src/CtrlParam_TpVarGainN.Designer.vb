<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_TpVarGainN
    Inherits SolneBex.CtrlParam_Tp

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Dim DataPoint7 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(-2.0!, 0.0!)
        Dim DataPoint8 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(-1.0!, 1.0!)
        Dim DataPoint9 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0!, 2.0!)
        Dim DataPoint10 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0!, 1.0!)
        Dim DataPoint11 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(2.0!, 0.0!)
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Dim DataPoint12 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0!, 1.0!)
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Dim Series5 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Dim Series6 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Me.Label4 = New System.Windows.Forms.Label
        Me.Lbl_Gmax = New System.Windows.Forms.Label
        Me.Lbl_GLower = New System.Windows.Forms.Label
        Me.Txb_GainPmin = New System.Windows.Forms.TextBox
        Me.Txb_GainNmin = New System.Windows.Forms.TextBox
        Me.Cbx_NCurveType = New System.Windows.Forms.ComboBox
        Me.Txb_GainMax = New System.Windows.Forms.TextBox
        Me.Cht_Gain = New System.Windows.Forms.DataVisualization.Charting.Chart
        Me.Lbl_GPmin = New System.Windows.Forms.Label
        Me.Ckb_Gph_Ref = New System.Windows.Forms.CheckBox
        Me.Ckb_Gph_Calc = New System.Windows.Forms.CheckBox
        Me.Txb_Scale = New System.Windows.Forms.TextBox
        Me.Txb_NVpoint = New System.Windows.Forms.TextBox
        Me.Txb_PVpoint = New System.Windows.Forms.TextBox
        Me.Lbl_NVpoint = New System.Windows.Forms.Label
        Me.Lbl_PVpoint = New System.Windows.Forms.Label
        Me.Lbl_errX = New System.Windows.Forms.Label
        Me.GroupBoxValue = New System.Windows.Forms.GroupBox
        Me.Txb_RefPmin = New System.Windows.Forms.TextBox
        Me.Txb_RefMax = New System.Windows.Forms.TextBox
        Me.Txb_RefNmin = New System.Windows.Forms.TextBox
        Me.Lbl_Overflow = New System.Windows.Forms.Label
        Me.Cbx_PCurveType = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.Cht_Gain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxValue.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(209, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(147, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Type N"
        '
        'Lbl_Gmax
        '
        Me.Lbl_Gmax.Location = New System.Drawing.Point(76, 32)
        Me.Lbl_Gmax.Name = "Lbl_Gmax"
        Me.Lbl_Gmax.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_Gmax.TabIndex = 9
        Me.Lbl_Gmax.Text = "GainInte"
        '
        'Lbl_GLower
        '
        Me.Lbl_GLower.Location = New System.Drawing.Point(13, 41)
        Me.Lbl_GLower.Name = "Lbl_GLower"
        Me.Lbl_GLower.Size = New System.Drawing.Size(58, 14)
        Me.Lbl_GLower.TabIndex = 35
        Me.Lbl_GLower.Text = "GainLower"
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
        Me.Txb_GainNmin.Location = New System.Drawing.Point(13, 38)
        Me.Txb_GainNmin.Name = "Txb_GainNmin"
        Me.Txb_GainNmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_GainNmin.TabIndex = 0
        Me.Txb_GainNmin.Text = "GNmin"
        '
        'Cbx_NCurveType
        '
        Me.Cbx_NCurveType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_NCurveType.FormattingEnabled = True
        Me.Cbx_NCurveType.Items.AddRange(New Object() {"Costant", "Linear", "ExpP  __/--", "ExpN --\__", "S", "SS"})
        Me.Cbx_NCurveType.Location = New System.Drawing.Point(209, 48)
        Me.Cbx_NCurveType.Name = "Cbx_NCurveType"
        Me.Cbx_NCurveType.Size = New System.Drawing.Size(147, 21)
        Me.Cbx_NCurveType.TabIndex = 1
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
        Me.Cht_Gain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ChartArea1.AxisX.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisX.MajorTickMark.Enabled = False
        ChartArea1.AxisX.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisX2.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Milliseconds
        ChartArea1.AxisX2.LabelStyle.Enabled = False
        ChartArea1.AxisX2.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisX2.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisX2.MajorTickMark.Enabled = False
        ChartArea1.AxisY.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisY.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisY.MajorTickMark.Enabled = False
        ChartArea1.AxisY.MinorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY2.LabelStyle.Enabled = False
        ChartArea1.AxisY2.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisY2.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisY2.MajorTickMark.Enabled = False
        ChartArea1.CursorX.IsUserEnabled = True
        ChartArea1.CursorX.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.CursorX.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea1.CursorY.IsUserEnabled = True
        ChartArea1.CursorY.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.CursorY.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea1.Name = "ChartArea1"
        Me.Cht_Gain.ChartAreas.Add(ChartArea1)
        Me.Cht_Gain.Cursor = System.Windows.Forms.Cursors.Cross
        Legend1.Enabled = False
        Legend1.Name = "Legend1"
        Me.Cht_Gain.Legends.Add(Legend1)
        Me.Cht_Gain.Location = New System.Drawing.Point(359, 20)
        Me.Cht_Gain.Name = "Cht_Gain"
        Me.Cht_Gain.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Color = System.Drawing.Color.Lime
        Series1.Legend = "Legend1"
        Series1.MarkerColor = System.Drawing.Color.Lime
        Series1.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series1.Name = "Series1"
        Series1.Points.Add(DataPoint7)
        Series1.Points.Add(DataPoint8)
        Series1.Points.Add(DataPoint9)
        Series1.Points.Add(DataPoint10)
        Series1.Points.Add(DataPoint11)
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Color = System.Drawing.Color.Red
        Series2.Legend = "Legend1"
        Series2.MarkerColor = System.Drawing.Color.White
        Series2.Name = "Series2"
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series3.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Series3.Legend = "Legend1"
        Series3.MarkerColor = System.Drawing.Color.Red
        Series3.Name = "Series3"
        DataPoint12.BorderWidth = 4
        DataPoint12.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Star5
        Series3.Points.Add(DataPoint12)
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series4.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Series4.Legend = "Legend1"
        Series4.MarkerColor = System.Drawing.Color.Red
        Series4.Name = "Series4"
        Series5.ChartArea = "ChartArea1"
        Series5.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series5.Color = System.Drawing.Color.Blue
        Series5.Legend = "Legend1"
        Series5.MarkerColor = System.Drawing.Color.Blue
        Series5.Name = "Series5"
        Series6.ChartArea = "ChartArea1"
        Series6.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series6.Color = System.Drawing.Color.Lime
        Series6.Legend = "Legend1"
        Series6.MarkerColor = System.Drawing.Color.Black
        Series6.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series6.Name = "Series6"
        Me.Cht_Gain.Series.Add(Series1)
        Me.Cht_Gain.Series.Add(Series2)
        Me.Cht_Gain.Series.Add(Series3)
        Me.Cht_Gain.Series.Add(Series4)
        Me.Cht_Gain.Series.Add(Series5)
        Me.Cht_Gain.Series.Add(Series6)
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
        Me.Lbl_GPmin.Text = "GainUpper"
        '
        'Ckb_Gph_Ref
        '
        Me.Ckb_Gph_Ref.AutoSize = True
        Me.Ckb_Gph_Ref.Checked = True
        Me.Ckb_Gph_Ref.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Gph_Ref.Location = New System.Drawing.Point(270, 122)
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
        Me.Ckb_Gph_Calc.Location = New System.Drawing.Point(270, 142)
        Me.Ckb_Gph_Calc.Name = "Ckb_Gph_Calc"
        Me.Ckb_Gph_Calc.Size = New System.Drawing.Size(86, 17)
        Me.Ckb_Gph_Calc.TabIndex = 6
        Me.Ckb_Gph_Calc.Text = "Fixpoint Calc"
        Me.Ckb_Gph_Calc.UseVisualStyleBackColor = True
        '
        'Txb_Scale
        '
        Me.Txb_Scale.Location = New System.Drawing.Point(209, 138)
        Me.Txb_Scale.Name = "Txb_Scale"
        Me.Txb_Scale.Size = New System.Drawing.Size(55, 20)
        Me.Txb_Scale.TabIndex = 2
        Me.Txb_Scale.Text = "Error"
        '
        'Txb_NVpoint
        '
        Me.Txb_NVpoint.Location = New System.Drawing.Point(10, 112)
        Me.Txb_NVpoint.Name = "Txb_NVpoint"
        Me.Txb_NVpoint.Size = New System.Drawing.Size(55, 20)
        Me.Txb_NVpoint.TabIndex = 3
        Me.Txb_NVpoint.Text = "50"
        '
        'Txb_PVpoint
        '
        Me.Txb_PVpoint.Location = New System.Drawing.Point(134, 110)
        Me.Txb_PVpoint.Name = "Txb_PVpoint"
        Me.Txb_PVpoint.Size = New System.Drawing.Size(55, 20)
        Me.Txb_PVpoint.TabIndex = 4
        Me.Txb_PVpoint.Text = "50"
        '
        'Lbl_NVpoint
        '
        Me.Lbl_NVpoint.Location = New System.Drawing.Point(13, 94)
        Me.Lbl_NVpoint.Name = "Lbl_NVpoint"
        Me.Lbl_NVpoint.Size = New System.Drawing.Size(64, 15)
        Me.Lbl_NVpoint.TabIndex = 47
        Me.Lbl_NVpoint.Text = "NVpoint %"
        '
        'Lbl_PVpoint
        '
        Me.Lbl_PVpoint.Location = New System.Drawing.Point(134, 94)
        Me.Lbl_PVpoint.Name = "Lbl_PVpoint"
        Me.Lbl_PVpoint.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_PVpoint.TabIndex = 48
        Me.Lbl_PVpoint.Text = "PVpoint %"
        '
        'Lbl_errX
        '
        Me.Lbl_errX.Location = New System.Drawing.Point(209, 122)
        Me.Lbl_errX.Name = "Lbl_errX"
        Me.Lbl_errX.Size = New System.Drawing.Size(41, 13)
        Me.Lbl_errX.TabIndex = 4
        Me.Lbl_errX.Text = "Scaling"
        '
        'GroupBoxValue
        '
        Me.GroupBoxValue.Controls.Add(Me.Txb_RefPmin)
        Me.GroupBoxValue.Controls.Add(Me.Txb_RefMax)
        Me.GroupBoxValue.Controls.Add(Me.Txb_RefNmin)
        Me.GroupBoxValue.Controls.Add(Me.Lbl_PVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Txb_NVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Lbl_GPmin)
        Me.GroupBoxValue.Controls.Add(Me.Lbl_NVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Txb_PVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainPmin)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainMax)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainNmin)
        Me.GroupBoxValue.Location = New System.Drawing.Point(3, 20)
        Me.GroupBoxValue.Name = "GroupBoxValue"
        Me.GroupBoxValue.Size = New System.Drawing.Size(200, 138)
        Me.GroupBoxValue.TabIndex = 0
        Me.GroupBoxValue.TabStop = False
        Me.GroupBoxValue.Text = "Value"
        '
        'Txb_RefPmin
        '
        Me.Txb_RefPmin.Location = New System.Drawing.Point(134, 64)
        Me.Txb_RefPmin.Name = "Txb_RefPmin"
        Me.Txb_RefPmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_RefPmin.TabIndex = 51
        Me.Txb_RefPmin.Text = "GPmin"
        '
        'Txb_RefMax
        '
        Me.Txb_RefMax.Location = New System.Drawing.Point(73, 54)
        Me.Txb_RefMax.Name = "Txb_RefMax"
        Me.Txb_RefMax.Size = New System.Drawing.Size(55, 20)
        Me.Txb_RefMax.TabIndex = 50
        Me.Txb_RefMax.Text = "GMax"
        '
        'Txb_RefNmin
        '
        Me.Txb_RefNmin.Location = New System.Drawing.Point(13, 64)
        Me.Txb_RefNmin.Name = "Txb_RefNmin"
        Me.Txb_RefNmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_RefNmin.TabIndex = 49
        Me.Txb_RefNmin.Text = "GNmin"
        '
        'Lbl_Overflow
        '
        Me.Lbl_Overflow.AutoSize = True
        Me.Lbl_Overflow.BackColor = System.Drawing.Color.Red
        Me.Lbl_Overflow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Overflow.Location = New System.Drawing.Point(280, 25)
        Me.Lbl_Overflow.Name = "Lbl_Overflow"
        Me.Lbl_Overflow.Size = New System.Drawing.Size(66, 16)
        Me.Lbl_Overflow.TabIndex = 1
        Me.Lbl_Overflow.Text = "overflow"
        Me.Lbl_Overflow.Visible = False
        '
        'Cbx_PCurveType
        '
        Me.Cbx_PCurveType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_PCurveType.FormattingEnabled = True
        Me.Cbx_PCurveType.Items.AddRange(New Object() {"Costant", "Linear", "ExpP  __/--", "ExpN --\__", "S", "SS"})
        Me.Cbx_PCurveType.Location = New System.Drawing.Point(209, 95)
        Me.Cbx_PCurveType.Name = "Cbx_PCurveType"
        Me.Cbx_PCurveType.Size = New System.Drawing.Size(147, 21)
        Me.Cbx_PCurveType.TabIndex = 48
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(209, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 13)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Type P"
        '
        'CtrlParam_TpVarGainN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Lbl_Overflow)
        Me.Controls.Add(Me.Cbx_PCurveType)
        Me.Controls.Add(Me.Lbl_errX)
        Me.Controls.Add(Me.Txb_Scale)
        Me.Controls.Add(Me.Ckb_Gph_Calc)
        Me.Controls.Add(Me.Ckb_Gph_Ref)
        Me.Controls.Add(Me.Cht_Gain)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Lbl_Gmax)
        Me.Controls.Add(Me.Lbl_GLower)
        Me.Controls.Add(Me.Cbx_NCurveType)
        Me.Controls.Add(Me.GroupBoxValue)
        Me.Name = "CtrlParam_TpVarGainN"
        Me.Size = New System.Drawing.Size(826, 188)
        Me.Controls.SetChildIndex(Me.GroupBoxValue, 0)
        Me.Controls.SetChildIndex(Me.Cbx_NCurveType, 0)
        Me.Controls.SetChildIndex(Me.Lbl_GLower, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Gmax, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Cht_Gain, 0)
        Me.Controls.SetChildIndex(Me.Ckb_Gph_Ref, 0)
        Me.Controls.SetChildIndex(Me.Ckb_Gph_Calc, 0)
        Me.Controls.SetChildIndex(Me.Txb_Scale, 0)
        Me.Controls.SetChildIndex(Me.Lbl_errX, 0)
        Me.Controls.SetChildIndex(Me.Cbx_PCurveType, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Overflow, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        CType(Me.Cht_Gain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxValue.ResumeLayout(False)
        Me.GroupBoxValue.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gmax As System.Windows.Forms.Label
    Friend WithEvents Lbl_GLower As System.Windows.Forms.Label
    Friend WithEvents Txb_GainPmin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_GainNmin As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_NCurveType As System.Windows.Forms.ComboBox
    Friend WithEvents Txb_GainMax As System.Windows.Forms.TextBox
    Friend WithEvents Cht_Gain As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Lbl_GPmin As System.Windows.Forms.Label
    Friend WithEvents Ckb_Gph_Ref As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Gph_Calc As System.Windows.Forms.CheckBox
    Friend WithEvents Txb_Scale As System.Windows.Forms.TextBox
    Friend WithEvents Txb_NVpoint As System.Windows.Forms.TextBox
    Friend WithEvents Txb_PVpoint As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_NVpoint As System.Windows.Forms.Label
    Friend WithEvents Lbl_PVpoint As System.Windows.Forms.Label
    Friend WithEvents Lbl_errX As System.Windows.Forms.Label
    Friend WithEvents GroupBoxValue As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Overflow As System.Windows.Forms.Label
    Friend WithEvents Cbx_PCurveType As System.Windows.Forms.ComboBox
    Friend WithEvents Txb_RefNmin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_RefPmin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_RefMax As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
