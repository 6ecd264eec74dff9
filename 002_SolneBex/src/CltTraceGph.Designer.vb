<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CltTraceGph
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Me.Cht_Sample = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txb_Time = New System.Windows.Forms.TextBox()
        Me.Lbl_Time = New System.Windows.Forms.Label()
        Me.Btn_Start = New System.Windows.Forms.Button()
        Me.Btn_Stop = New System.Windows.Forms.Button()
        Me.Btn_Zoom = New System.Windows.Forms.Button()
        Me.Tmr_Monitor = New System.Windows.Forms.Timer(Me.components)
        Me.Ckb_Cyclic = New System.Windows.Forms.CheckBox()
        Me.Btn_Read = New System.Windows.Forms.Button()
        Me.Lbl_Nsamp = New System.Windows.Forms.Label()
        Me.Txb_Nsamp = New System.Windows.Forms.TextBox()
        Me.Bar_ProcessCmd = New System.Windows.Forms.ProgressBar()
        Me.Tmr_Process = New System.Windows.Forms.Timer(Me.components)
        Me.Ckb_Autoscale = New System.Windows.Forms.CheckBox()
        Me.Txb_Max = New System.Windows.Forms.TextBox()
        Me.Txb_Min = New System.Windows.Forms.TextBox()
        Me.Lbl_Max = New System.Windows.Forms.Label()
        Me.Lbl_Min = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Cbx_Conversion = New System.Windows.Forms.ComboBox()
        Me.DataConversionBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Ckb_ReadBuffered = New System.Windows.Forms.CheckBox()
        Me.Lbl_Sec = New System.Windows.Forms.Label()
        Me.Ckb_Logs = New System.Windows.Forms.CheckBox()
        CType(Me.Cht_Sample, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataConversionBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cht_Sample
        '
        Me.Cht_Sample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ChartArea1.AxisX.IsLabelAutoFit = False
        ChartArea1.AxisX.LabelAutoFitMinFontSize = 10
        ChartArea1.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.AxisX2.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Milliseconds
        ChartArea1.AxisY.IsLabelAutoFit = False
        ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.CursorX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Seconds
        ChartArea1.InnerPlotPosition.Auto = False
        ChartArea1.InnerPlotPosition.Height = 90!
        ChartArea1.InnerPlotPosition.Width = 85!
        ChartArea1.InnerPlotPosition.X = 15!
        ChartArea1.Name = "ChartArea1"
        Me.Cht_Sample.ChartAreas.Add(ChartArea1)
        Me.Cht_Sample.Cursor = System.Windows.Forms.Cursors.Cross
        Legend1.Name = "Legend1"
        Me.Cht_Sample.Legends.Add(Legend1)
        Me.Cht_Sample.Location = New System.Drawing.Point(-1, -1)
        Me.Cht_Sample.Name = "Cht_Sample"
        Me.Cht_Sample.Size = New System.Drawing.Size(455, 271)
        Me.Cht_Sample.TabIndex = 0
        Me.Cht_Sample.Text = "Chart1"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label1.Location = New System.Drawing.Point(350, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Select Trace"
        '
        'Txb_Time
        '
        Me.Txb_Time.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txb_Time.Location = New System.Drawing.Point(459, 87)
        Me.Txb_Time.Name = "Txb_Time"
        Me.Txb_Time.Size = New System.Drawing.Size(96, 20)
        Me.Txb_Time.TabIndex = 6
        Me.Txb_Time.Text = "300"
        '
        'Lbl_Time
        '
        Me.Lbl_Time.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Time.AutoSize = True
        Me.Lbl_Time.Location = New System.Drawing.Point(459, 71)
        Me.Lbl_Time.Name = "Lbl_Time"
        Me.Lbl_Time.Size = New System.Drawing.Size(96, 13)
        Me.Lbl_Time.TabIndex = 7
        Me.Lbl_Time.Text = "Time Sample ( ms )"
        '
        'Btn_Start
        '
        Me.Btn_Start.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Start.Location = New System.Drawing.Point(459, 163)
        Me.Btn_Start.Name = "Btn_Start"
        Me.Btn_Start.Size = New System.Drawing.Size(96, 21)
        Me.Btn_Start.TabIndex = 8
        Me.Btn_Start.Text = "Start"
        Me.Btn_Start.UseVisualStyleBackColor = True
        '
        'Btn_Stop
        '
        Me.Btn_Stop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Stop.Location = New System.Drawing.Point(459, 190)
        Me.Btn_Stop.Name = "Btn_Stop"
        Me.Btn_Stop.Size = New System.Drawing.Size(96, 21)
        Me.Btn_Stop.TabIndex = 9
        Me.Btn_Stop.Text = "Stop"
        Me.Btn_Stop.UseVisualStyleBackColor = True
        '
        'Btn_Zoom
        '
        Me.Btn_Zoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Zoom.Location = New System.Drawing.Point(459, 3)
        Me.Btn_Zoom.Name = "Btn_Zoom"
        Me.Btn_Zoom.Size = New System.Drawing.Size(96, 21)
        Me.Btn_Zoom.TabIndex = 10
        Me.Btn_Zoom.Text = "Zoom"
        Me.Btn_Zoom.UseVisualStyleBackColor = True
        '
        'Tmr_Monitor
        '
        Me.Tmr_Monitor.Interval = 300
        '
        'Ckb_Cyclic
        '
        Me.Ckb_Cyclic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ckb_Cyclic.AutoSize = True
        Me.Ckb_Cyclic.Location = New System.Drawing.Point(464, 271)
        Me.Ckb_Cyclic.Name = "Ckb_Cyclic"
        Me.Ckb_Cyclic.Size = New System.Drawing.Size(83, 17)
        Me.Ckb_Cyclic.TabIndex = 13
        Me.Ckb_Cyclic.Text = "Read Ciclyc"
        Me.Ckb_Cyclic.UseVisualStyleBackColor = True
        Me.Ckb_Cyclic.Visible = False
        '
        'Btn_Read
        '
        Me.Btn_Read.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Read.Location = New System.Drawing.Point(459, 217)
        Me.Btn_Read.Name = "Btn_Read"
        Me.Btn_Read.Size = New System.Drawing.Size(96, 21)
        Me.Btn_Read.TabIndex = 14
        Me.Btn_Read.Text = "Read"
        Me.Btn_Read.UseVisualStyleBackColor = True
        '
        'Lbl_Nsamp
        '
        Me.Lbl_Nsamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Nsamp.AutoSize = True
        Me.Lbl_Nsamp.Location = New System.Drawing.Point(459, 32)
        Me.Lbl_Nsamp.Name = "Lbl_Nsamp"
        Me.Lbl_Nsamp.Size = New System.Drawing.Size(83, 13)
        Me.Lbl_Nsamp.TabIndex = 16
        Me.Lbl_Nsamp.Text = "NSample ( 256 )"
        '
        'Txb_Nsamp
        '
        Me.Txb_Nsamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txb_Nsamp.Location = New System.Drawing.Point(459, 48)
        Me.Txb_Nsamp.Name = "Txb_Nsamp"
        Me.Txb_Nsamp.Size = New System.Drawing.Size(96, 20)
        Me.Txb_Nsamp.TabIndex = 15
        Me.Txb_Nsamp.Text = "32"
        '
        'Bar_ProcessCmd
        '
        Me.Bar_ProcessCmd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bar_ProcessCmd.Location = New System.Drawing.Point(459, 244)
        Me.Bar_ProcessCmd.Name = "Bar_ProcessCmd"
        Me.Bar_ProcessCmd.Size = New System.Drawing.Size(95, 21)
        Me.Bar_ProcessCmd.Step = 1
        Me.Bar_ProcessCmd.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.Bar_ProcessCmd.TabIndex = 17
        '
        'Tmr_Process
        '
        '
        'Ckb_Autoscale
        '
        Me.Ckb_Autoscale.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Ckb_Autoscale.AutoSize = True
        Me.Ckb_Autoscale.Checked = True
        Me.Ckb_Autoscale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Autoscale.Location = New System.Drawing.Point(3, 273)
        Me.Ckb_Autoscale.Name = "Ckb_Autoscale"
        Me.Ckb_Autoscale.Size = New System.Drawing.Size(73, 17)
        Me.Ckb_Autoscale.TabIndex = 18
        Me.Ckb_Autoscale.Text = "Autoscale"
        Me.Ckb_Autoscale.UseVisualStyleBackColor = True
        '
        'Txb_Max
        '
        Me.Txb_Max.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Txb_Max.Location = New System.Drawing.Point(109, 270)
        Me.Txb_Max.Name = "Txb_Max"
        Me.Txb_Max.Size = New System.Drawing.Size(100, 20)
        Me.Txb_Max.TabIndex = 19
        '
        'Txb_Min
        '
        Me.Txb_Min.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Txb_Min.Location = New System.Drawing.Point(236, 270)
        Me.Txb_Min.Name = "Txb_Min"
        Me.Txb_Min.Size = New System.Drawing.Size(100, 20)
        Me.Txb_Min.TabIndex = 20
        '
        'Lbl_Max
        '
        Me.Lbl_Max.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Max.AutoSize = True
        Me.Lbl_Max.Location = New System.Drawing.Point(76, 273)
        Me.Lbl_Max.Name = "Lbl_Max"
        Me.Lbl_Max.Size = New System.Drawing.Size(27, 13)
        Me.Lbl_Max.TabIndex = 22
        Me.Lbl_Max.Text = "Max"
        '
        'Lbl_Min
        '
        Me.Lbl_Min.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Min.AutoSize = True
        Me.Lbl_Min.Location = New System.Drawing.Point(215, 273)
        Me.Lbl_Min.Name = "Lbl_Min"
        Me.Lbl_Min.Size = New System.Drawing.Size(24, 13)
        Me.Lbl_Min.TabIndex = 23
        Me.Lbl_Min.Text = "Min"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(11, 15)
        Me.Button1.TabIndex = 24
        Me.Button1.Text = "<"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(1, 22)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(11, 15)
        Me.Button2.TabIndex = 25
        Me.Button2.Text = "<"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(1, 43)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(11, 15)
        Me.Button3.TabIndex = 26
        Me.Button3.Text = "<"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(1, 64)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(11, 15)
        Me.Button4.TabIndex = 27
        Me.Button4.Text = "<"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Cbx_Conversion
        '
        Me.Cbx_Conversion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cbx_Conversion.DataSource = Me.DataConversionBindingSource
        Me.Cbx_Conversion.FormattingEnabled = True
        Me.Cbx_Conversion.Location = New System.Drawing.Point(459, 113)
        Me.Cbx_Conversion.Name = "Cbx_Conversion"
        Me.Cbx_Conversion.Size = New System.Drawing.Size(96, 21)
        Me.Cbx_Conversion.TabIndex = 28
        '
        'Ckb_ReadBuffered
        '
        Me.Ckb_ReadBuffered.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ckb_ReadBuffered.AutoSize = True
        Me.Ckb_ReadBuffered.Location = New System.Drawing.Point(459, 140)
        Me.Ckb_ReadBuffered.Name = "Ckb_ReadBuffered"
        Me.Ckb_ReadBuffered.Size = New System.Drawing.Size(95, 17)
        Me.Ckb_ReadBuffered.TabIndex = 29
        Me.Ckb_ReadBuffered.Text = "Read Buffered"
        Me.Ckb_ReadBuffered.UseVisualStyleBackColor = True
        '
        'Lbl_Sec
        '
        Me.Lbl_Sec.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Sec.AutoSize = True
        Me.Lbl_Sec.BackColor = System.Drawing.SystemColors.Window
        Me.Lbl_Sec.Location = New System.Drawing.Point(327, 225)
        Me.Lbl_Sec.Name = "Lbl_Sec"
        Me.Lbl_Sec.Size = New System.Drawing.Size(26, 13)
        Me.Lbl_Sec.TabIndex = 30
        Me.Lbl_Sec.Text = "Sec"
        '
        'Ckb_Logs
        '
        Me.Ckb_Logs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Ckb_Logs.AutoSize = True
        Me.Ckb_Logs.Location = New System.Drawing.Point(339, 272)
        Me.Ckb_Logs.Name = "Ckb_Logs"
        Me.Ckb_Logs.Size = New System.Drawing.Size(118, 17)
        Me.Ckb_Logs.TabIndex = 31
        Me.Ckb_Logs.Text = "Log Monitor On File"
        Me.Ckb_Logs.UseVisualStyleBackColor = True
        '
        'CltTraceGph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Ckb_Logs)
        Me.Controls.Add(Me.Lbl_Sec)
        Me.Controls.Add(Me.Ckb_ReadBuffered)
        Me.Controls.Add(Me.Cbx_Conversion)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Lbl_Min)
        Me.Controls.Add(Me.Lbl_Max)
        Me.Controls.Add(Me.Txb_Min)
        Me.Controls.Add(Me.Txb_Max)
        Me.Controls.Add(Me.Ckb_Autoscale)
        Me.Controls.Add(Me.Bar_ProcessCmd)
        Me.Controls.Add(Me.Lbl_Nsamp)
        Me.Controls.Add(Me.Txb_Nsamp)
        Me.Controls.Add(Me.Btn_Read)
        Me.Controls.Add(Me.Ckb_Cyclic)
        Me.Controls.Add(Me.Btn_Zoom)
        Me.Controls.Add(Me.Btn_Stop)
        Me.Controls.Add(Me.Btn_Start)
        Me.Controls.Add(Me.Lbl_Time)
        Me.Controls.Add(Me.Txb_Time)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cht_Sample)
        Me.Name = "CltTraceGph"
        Me.Size = New System.Drawing.Size(558, 294)
        CType(Me.Cht_Sample, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataConversionBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cht_Sample As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Txb_Time As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Time As System.Windows.Forms.Label
    Friend WithEvents Btn_Start As System.Windows.Forms.Button
    Friend WithEvents Btn_Stop As System.Windows.Forms.Button
    Friend WithEvents Btn_Zoom As System.Windows.Forms.Button
    Friend WithEvents Tmr_Monitor As System.Windows.Forms.Timer
    Friend WithEvents Ckb_Cyclic As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Read As System.Windows.Forms.Button
    Friend WithEvents Lbl_Nsamp As System.Windows.Forms.Label
    Friend WithEvents Txb_Nsamp As System.Windows.Forms.TextBox
    Friend WithEvents Bar_ProcessCmd As System.Windows.Forms.ProgressBar
    Friend WithEvents Tmr_Process As System.Windows.Forms.Timer
    Friend WithEvents Ckb_Autoscale As System.Windows.Forms.CheckBox
    Friend WithEvents Txb_Max As System.Windows.Forms.TextBox
    Friend WithEvents Txb_Min As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Max As System.Windows.Forms.Label
    Friend WithEvents Lbl_Min As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Cbx_Conversion As System.Windows.Forms.ComboBox
    Friend WithEvents DataConversionBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Ckb_ReadBuffered As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_Sec As System.Windows.Forms.Label
    Friend WithEvents Ckb_Logs As System.Windows.Forms.CheckBox

End Class
