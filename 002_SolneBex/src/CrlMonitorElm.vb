''' <summary>
''' A user control that lets the operator pick one monitor or trace variable from a combo box and
''' shows its latest sample in one of three layouts chosen at construction. The ListAdd methods fill
''' the combo box along with a parallel 1-based collection of row IDs. Selecting an entry resolves
''' its ID to a row in MonRow or TraceRow, marks that row as the requested one and asks the main
''' monitor to update communication. Callers then push values through Sample, which shows them as
''' formatted text or, in diagnostic layout, as hex with a tooltip that decodes each bit flag. In
''' trace layout the control also feeds a chart series, either redrawing a whole sample buffer or
''' appending single samples in a sliding window, and raises events so the owner rescales and
''' refreshes the graph.
''' </summary>
Public Class CrlMonitorElm
    ''' <summary>
    ''' Full row array from the last ListAdd call; ControlActivate indexes it directly with the ID
    ''' stored for the selected entry.
    ''' </summary>
    Public MonRow() As ClsHwCom.Stc_MonRow
    ''' <summary>
    ''' Row chosen by the current selection, with Active set when chosen and cleared when the
    ''' placeholder is selected.
    ''' </summary>
    Public MonRowReq As ClsHwCom.Stc_MonRow
    Private TraceRow() As ClsHwCom.Stc_TraceRow
    Public TraceRowReq As ClsHwCom.Stc_TraceRow
    Private vCom As ClsHwCom
    Private mLayout As LayoutStyles 'Monitor, Trace, Diagnostic
    Private mField As DiagnosticFields
    ''' <summary>
    ''' 1-based VB Collection kept in step with Cbx_Mon: combo index k is stored at collection
    ''' position k+1, and position 1 holds 0 for the placeholder entry.
    ''' </summary>
    Private Cbx_Idx_Mon As New Collection
    Private mSerie As Windows.Forms.DataVisualization.Charting.Series
    Private findMonRowReq As Predicate(Of ClsHwCom.Stc_MonRow)
    Public Event ApplyTraceScale As EventHandler
    Public Event RefreshGraph As EventHandler
    ''' <summary>
    ''' Last raw value passed to Sample; the GetSample and ToString functions all read it.
    ''' </summary>
    Private _Sample As Single
    ''' <summary>
    ''' Indexed by DiagnosticFields in enum order, so ERROR_FLAG gives "Errors" and DIGIN gives
    ''' "DigitIn".
    ''' </summary>
    Private FieldsNames() As String = {"Errors", "Warning", "DigitOut", "DigitIn"}

#Region "Monitor List Ctrl"
    Public Sub ListClear()
        Cbx_Mon.Items.Clear()
    End Sub
#Region "Construction"
    ''' <summary>
    ''' Monospaced font so the padded labels in the flag tooltip line up in columns; Draw and Popup
    ''' both use it.
    ''' </summary>
    Dim ToolTipFont As New Font("Courier New", 8)
    Sub New()
        InitializeComponent()
        SetLayout(LayoutStyles.MONITOR)

    End Sub
    Public Sub New(ByVal layout As LayoutStyles, ByVal field As DiagnosticFields)
        InitializeComponent()
        SetLayout(layout, field)

    End Sub
    Public Sub New(ByVal layout As LayoutStyles, ByVal serie As Windows.Forms.DataVisualization.Charting.Series)
        InitializeComponent()
        SetLayout(layout)
        mSerie = serie

    End Sub

    ''' <summary>
    ''' Shows or hides the child controls for the layout. Any layout other than TRACE or DIAGNOSTIC
    ''' falls to the monitor look with a label, combo box and value box.
    ''' </summary>
    Private Sub SetLayout(ByVal layout As LayoutStyles, Optional ByVal field As DiagnosticFields = DiagnosticFields.NONE)
        mLayout = layout
        mField = field
        Select Case mLayout
            Case LayoutStyles.DIAGNOSTIC
                Lbl_Mon.Visible = False
                Cbx_Mon.Visible = False
                Txb_Mon.Visible = False
                Me.BorderStyle = BorderStyle.None
                Lbl_Diag.Visible = True
                Lbl_Value.Visible = True
            Case LayoutStyles.TRACE
                Lbl_Mon.Visible = False
                Cbx_Mon.Visible = True
                Txb_Mon.Visible = False
                Me.BorderStyle = BorderStyle.None
                Lbl_Diag.Visible = False
                Lbl_Value.Visible = False
                ' Trace layout shrinks the control to just the combo box plus its vertical
                ' margins.
                Me.Height = Cbx_Mon.Height + Cbx_Mon.Margin.Top + Cbx_Mon.Margin.Bottom
                Me.BackColor = Color.White
            Case Else
                Lbl_Mon.Visible = True
                Cbx_Mon.Visible = True
                Txb_Mon.Visible = True
                Me.BorderStyle = BorderStyle.FixedSingle
                Lbl_Diag.Visible = False
                Lbl_Value.Visible = False
        End Select

    End Sub


#End Region
#Region "Visibility Element List"
    ''' <summary>
    ''' Rebuilds the combo box from the monitor rows. Only rows enabled for the current user level
    ''' and passing the visibility check are listed.
    ''' </summary>
    Sub ListAddMon(ByVal rows() As ClsHwCom.Stc_MonRow)
        MonRow = rows
        ' Counts every row, including skipped ones, so the "M" number is the row's position in the
        ' full array; for example, the third row shows as M003 even if the first two are hidden.
        Dim cont As Integer = 0
        Cbx_Mon.Items.Clear()
        Cbx_Idx_Mon.Clear()
        Cbx_Mon.Items.Add("<----->")
        Cbx_Idx_Mon.Add(Item:=0)
        For Each RowMon As ClsHwCom.Stc_MonRow In MonRow
            cont += 1
            If FrmMain.Ctlr_Userlevel_Main.GetParEnabled(RowMon.Mon.Atrib) Then
                If ElementsVisibilityLevel.VerifyVisibility(RowMon) = False Then
                    Continue For
                End If
                Cbx_Mon.Items.Add("M" & cont.ToString("000") & " - " & RowMon.Mon.Name.PadRight(10) & " - " & RowMon.Mon.Descr)
                Cbx_Idx_Mon.Add(Item:=RowMon.Mon.ID)
            End If
        Next

        ' Only acts in diagnostic layout, where it selects the row for the configured field
        ' without user input.
        AutomaticSetMonID()
    End Sub
    ''' <summary>
    ''' Same as ListAddMon but lists trace rows with a "T" prefix. MonRow is still stored because
    ''' selection and units come from it.
    ''' </summary>
    Sub ListAddTrace(ByVal traces() As ClsHwCom.Stc_TraceRow, ByVal rows() As ClsHwCom.Stc_MonRow)
        TraceRow = traces
        MonRow = rows
        Dim cont As Integer = 0
        Cbx_Mon.Items.Clear()
        Cbx_Idx_Mon.Clear()
        Cbx_Mon.Items.Add("<----->")
        Cbx_Idx_Mon.Add(Item:=0)
        For Each RowTrace As ClsHwCom.Stc_TraceRow In TraceRow
            cont += 1
            If FrmMain.Ctlr_Userlevel_Main.GetParEnabled(RowTrace.Trace.Atrib) Then
                If ElementsVisibilityLevel.VerifyVisibility(RowTrace) = False Then
                    Continue For
                End If
                Cbx_Mon.Items.Add("T" & cont.ToString("000") & " - " & RowTrace.Trace.Name.PadRight(10) & " - " & RowTrace.Trace.Descr)
                Cbx_Idx_Mon.Add(Item:=RowTrace.Trace.ID)
            End If
        Next

        AutomaticSetMonID()
    End Sub
#End Region
    ''' <summary>
    ''' Stores the value and shows it with the requested monitor's units. Diagnostic layout also
    ''' shows it as 8-digit hex, e.g. 1234 becomes "0x000004D2", and refreshes the bit-flag tooltip.
    ''' </summary>
    Sub Sample(ByVal val As Single)
        _Sample = val
        Txb_Mon.Text = MonRowReq.Mon.Units.ValFormatted(_Sample)
        Lbl_Mon.Text = MonRowReq.Mon.Units.Unit()
        If mLayout = LayoutStyles.DIAGNOSTIC Then
            Dim vi As Integer = Convert.ToInt32(_Sample)
            Lbl_Value.Text = "0x" & vi.ToString("X").PadLeft(8, "0"c)
            ToolTipMon.SetToolTip(Lbl_Value, Me.GetToolTipString(vi))
            DiagnosticRedraw()
        End If

    End Sub
    Function GetSample() As Single
        Return _Sample
    End Function
    ''' <summary>
    ''' Converts the raw sample through the trace row's units; AddSampleToTrace plots this value.
    ''' </summary>
    Function GetSampleTraceVal() As Single
        Return TraceRowReq.Trace.Units.Val(_Sample)
    End Function
    ''' <summary>
    ''' Restores a saved selection index. The ComboBox throws for an index outside the list, and
    ''' that exception is swallowed, so the selection stays as it was.
    ''' </summary>
    Sub AppSetting(ByVal ISet As Integer)
        Try
            Cbx_Mon.SelectedIndex = ISet
        Catch ex As Exception

        End Try

    End Sub
    Function AppSettingUpdate() As Integer
        Return Cbx_Mon.SelectedIndex
    End Function
    ''' <summary>
    ''' Compares the text between the first and second '-' of each entry, trimmed of spaces, so
    ''' "M001 - Speed      - descr" matches "Speed". If several entries match, the last one stays
    ''' selected. Returns True when any entry matched.
    ''' </summary>
    Function SelMonitor(ByVal MonName As String) As Boolean
        Dim flag_Sel As Boolean = False
        Dim name As String
        Dim Item As Object
        For Each Item In Cbx_Mon.Items
            name = Item.ToString
            name = name.Split(New Char() {"-"c})(1).Trim(New Char() {" "c})

            If name = MonName Then
                Cbx_Mon.SelectedItem = 0
                Cbx_Mon.SelectedItem = Item
                flag_Sel = True
            End If
        Next
        Return flag_Sel
    End Function
    Function SelMonitor(ByVal MonID As Integer) As Boolean

        Return Nothing
    End Function
    ''' <summary>
    ''' Changing the selection in trace layout first unchecks cyclic tracing and clears the series,
    ''' so old points are not mixed with the new variable.
    ''' </summary>
    Private Sub Cbx_Mon_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_Mon.SelectedIndexChanged
        Dim i As Integer

        If mLayout = LayoutStyles.TRACE Then
            FrmMain.CltTrace.Ckb_Cyclic.Checked = False
            ClearSerie()

        End If

        ToolTipMon.RemoveAll()
        If Cbx_Mon.SelectedIndex > 0 Then
            ' Index 0 is the placeholder, so combo index k reads collection position k+1. The
            ' stored ID is then used as an array index, so IDs must equal row positions.
            i = Cbx_Idx_Mon(Cbx_Mon.SelectedIndex + 1)
            ControlActivate(i)
            Lbl_Mon.Text = MonRow(i).Mon.Units.Unit
            ToolTipMon.SetToolTip(Txb_Mon, MonRow(i).Mon.Format)
            If Not IsNothing(mSerie) Then
                mSerie.LegendText = MonRow(i).Mon.Name
            End If
        Else
            ' Placeholder selected: deactivate both requested rows and blank the display.
            TraceRowReq.Active = False
            MonRowReq.Active = False
            Txb_Mon.Text = ""
            Lbl_Mon.Text = ""
            If Not IsNothing(mSerie) Then
                mSerie.LegendText = "--"
            End If

        End If
        ' Every selection change, including clearing, tells the main monitor to refresh what it
        ' requests, then lets the owner reapply the trace scale.
        FrmMain.CrlMonitor.UpdateComm()

        RaiseEvent ApplyTraceScale(Me, New EventArgs())


    End Sub
    ''' <summary>
    ''' Diagnostic layout has no visible combo box, so the row whose name matches the field name (or
    ''' "1" in demo mode) is activated directly. The first match wins.
    ''' </summary>
    Private Sub AutomaticSetMonID()
        If mLayout <> LayoutStyles.DIAGNOSTIC Then
            Exit Sub
        End If
        Dim field As String = FieldsNames(mField)
        If FrmMain.CrlComm.Cbk_Demo.Checked Then
            field = "1"
        End If
        For Each RowMon As ClsHwCom.Stc_MonRow In MonRow
            If RowMon.Mon.Name = field Then
                ControlActivate(RowMon.Mon.ID)
                Me.Lbl_Diag.Text = RowMon.Mon.Descr & " : "
                Me.Lbl_Diag.AutoSize = True
                FrmMain.CrlMonitor.UpdateComm()
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Copies the row at index into the requested row and marks it active. In trace layout it also
    ''' prepares a 32-element sample buffer (indices 0 to 31) for the trace row at the same index.
    ''' </summary>
    Private Sub ControlActivate(ByVal index As Integer)
        MonRowReq = MonRow(index)
        MonRowReq.Active = True
        If mLayout = LayoutStyles.TRACE Then
            TraceRowReq = TraceRow(index)
            TraceRowReq.Nsample = 32
            ReDim TraceRowReq.TraceSamples(TraceRowReq.Nsample - 1)
            TraceRowReq.Active = True
        End If
    End Sub

#End Region

    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        vCom = comm
    End Sub
    Sub ClearSerie()

        mSerie.Points.Clear()

    End Sub
    ''' <summary>
    ''' Replaces the whole series with the trace buffer, converted either to normalized values or to
    ''' unit values. Does nothing while no trace is active.
    ''' </summary>
    Sub RedrawTraceGraph(ByVal normalized As Boolean)
        If TraceRowReq.Active = False Then
            Exit Sub
        End If
        ClearSerie()
        For Each _value As Single In TraceRowReq.TraceSamples
            If normalized Then
                mSerie.Points.Add(TraceRowReq.Trace.Units.ValNormalized(_value))
            Else
                mSerie.Points.Add(TraceRowReq.Trace.Units.Val(_value))
            End If
        Next

    End Sub
    ''' <summary>
    ''' Replaces the series with the buffer values as stored, without any unit conversion.
    ''' </summary>
    Sub AddSamplesToTrace()
        If TraceRowReq.Active = False Then
            Exit Sub
        End If
        ClearSerie()
        For Each _value As Single In TraceRowReq.TraceSamples
            mSerie.Points.Add(_value)
        Next
    End Sub
    ''' <summary>
    ''' Sliding window: when the series already holds numSamples or more points, removes
    ''' Count-numSamples+1 from the front so that after the add it holds exactly numSamples. For
    ''' example, with numSamples=100 and 105 points, 6 are removed, leaving 99, then one is added.
    ''' </summary>
    Sub AddSampleToTrace(ByVal numSamples As Integer)
        If TraceRowReq.Active = False Then
            Exit Sub
        End If
        If mSerie.Points.Count >= numSamples Then
            For cont As Integer = 0 To (mSerie.Points.Count - numSamples)
                mSerie.Points.RemoveAt(0)
            Next
        End If
        mSerie.Points.Add(GetSampleTraceVal)
        RaiseEvent RefreshGraph(Me, New EventArgs())
    End Sub
    Enum LayoutStyles
        MONITOR
        TRACE
        DIAGNOSTIC
    End Enum
    Enum DiagnosticFields
        ERROR_FLAG
        WARNING_FALG
        DIGOUT
        DIGIN
        NONE
    End Enum
    ''' <summary>
    ''' Places the value label directly after the description label and asks the diagnostic bar to
    ''' lay out its controls again, since the label widths change with the text.
    ''' </summary>
    Sub DiagnosticRedraw()
        If mLayout <> CrlMonitorElm.LayoutStyles.DIAGNOSTIC Then
            Exit Sub
        End If
        Me.Lbl_Diag.AutoSize = True
        Me.Lbl_Value.AutoSize = True
        Me.AutoSize = True
        Me.Lbl_Diag.Location = New Point(0, 0)
        Me.Lbl_Value.Location = New Point(Me.Lbl_Diag.Width, 0)
        FrmMain.CrlDiagnostic_Bar.ControlsRedraw()

    End Sub

    ''' <summary>
    ''' Decodes each bit of the sample into a "name:True/False" line for the configured field. Some
    ''' bits are listed only when the user level is above 32. For example, in the error field,
    ''' &amp;H8004 shows R1_outRange_Min and Sol.A_NoConnected as True.
    ''' </summary>
    Private Function GetToolTipString(ByVal sample As Integer)
        Dim val As String = ""
        If (mLayout = LayoutStyles.DIAGNOSTIC) Then
            Select Case Me.mField
                Case DiagnosticFields.ERROR_FLAG
                    If FrmMain.Ctlr_Userlevel_Main.UserLevel > 32 Then
                        val &= ("underVoltage_Power:" & ((sample And &H1) > 0).ToString() & vbNewLine)
                        val &= ("overVoltage_Power:" & ((sample And &H2) > 0).ToString() & vbNewLine)
                    End If
                    val &= ("R1_outRange_Min   :" & ((sample And &H4) > 0).ToString() & vbNewLine)
                    val &= ("R1_outRange_Max   :" & ((sample And &H8) > 0).ToString() & vbNewLine)
                    If FrmMain.Ctlr_Userlevel_Main.UserLevel > 32 Then
                        val &= ("R2_outRange_Min   :" & ((sample And &H10) > 0).ToString() & vbNewLine)
                        val &= ("R2_outRange_Max   :" & ((sample And &H20) > 0).ToString() & vbNewLine)
                    End If
                    val &= ("F1_outRange_Min   :" & ((sample And &H40) > 0).ToString() & vbNewLine)
                    val &= ("F1_outRange_Max   :" & ((sample And &H80) > 0).ToString() & vbNewLine)
                    val &= ("F2_outRange_Min   :" & ((sample And &H100) > 0).ToString() & vbNewLine)
                    val &= ("F2_outRange_Max   :" & ((sample And &H200) > 0).ToString() & vbNewLine)
                    If FrmMain.Ctlr_Userlevel_Main.UserLevel > 32 Then
                        val &= ("overflowPIC      :" & ((sample And &H400) > 0).ToString() & vbNewLine)
                        val &= ("overflowPID0     :" & ((sample And &H800) > 0).ToString() & vbNewLine)
                        val &= ("overflowPID1     :" & ((sample And &H1000) > 0).ToString() & vbNewLine)
                        val &= ("overflowP_Spare  :" & ((sample And &H2000) > 0).ToString() & vbNewLine)
                        val &= ("faultPwrStage_A  :" & ((sample And &H4000) > 0).ToString() & vbNewLine)
                    End If
                    val &= ("Sol.A_NoConnected :" & ((sample And &H8000) > 0).ToString() & vbNewLine)
                    If FrmMain.Ctlr_Userlevel_Main.UserLevel > 32 Then
                        val &= ("faultPwrStage_B  :" & ((sample And &H10000) > 0).ToString() & vbNewLine)
                    End If
                    val &= ("Sol.B_NoConnected :" & ((sample And &H20000) > 0).ToString() & vbNewLine)
                    val &= ("Sol.A_ShortCircuit:" & ((sample And &H40000) > 0).ToString() & vbNewLine)
                    val &= ("Sol.B_ShortCircuit:" & ((sample And &H80000) > 0).ToString() & vbNewLine)
                    val &= ("I2T_A             :" & ((sample And &H100000) > 0).ToString() & vbNewLine)
                    val &= ("I2T_B             :" & ((sample And &H200000) > 0).ToString() & vbNewLine)
                    If FrmMain.Ctlr_Userlevel_Main.UserLevel > 32 Then
                        val &= ("Monitor          :" & ((sample And &H400000) > 0).ToString() & vbNewLine)
                    End If
                    val &= ("OverTemperature   :" & ((sample And &H800000) > 0).ToString() & vbNewLine)
                    val &= ("Data Memory Error :" & ((sample And &H1000000) > 0).ToString() & vbNewLine)
                    val &= ("UnderVoltage      :" & ((sample And &H2000000) > 0).ToString() & vbNewLine)
                    val &= ("OverVoltage       :" & ((sample And &H4000000) > 0).ToString() & vbNewLine)

                Case DiagnosticFields.WARNING_FALG
                    val &= ("Temperature Warning :" & ((sample And &H1) > 0).ToString() & vbNewLine)
                    val &= ("Data Memory Warning :" & ((sample And &H2) > 0).ToString() & vbNewLine)
                    val &= ("I2T value too low   :" & ((sample And &H4) > 0).ToString() & vbNewLine)

                Case DiagnosticFields.DIGOUT
                    If FrmMain.Ctlr_Userlevel_Main.UserLevel > 32 Then
                        ' At user level 32 or below this block is skipped, and the list starts at
                        ' the bridge flags.
                        val = ("setLed1      :" & ((sample And &H1) > 0).ToString() & vbNewLine)
                        val &= ("setLed2      :" & ((sample And &H2) > 0).ToString() & vbNewLine)
                        val &= ("setLed3      :" & ((sample And &H4) > 0).ToString() & vbNewLine)
                        val &= ("CmdType1     :" & ((sample And &H8) > 0).ToString() & vbNewLine)
                        val &= ("CmdType2     :" & ((sample And &H10) > 0).ToString() & vbNewLine)
                        val &= ("LinbusWake   :" & ((sample And &H20) > 0).ToString() & vbNewLine)
                        val &= ("CmdFault     :" & ((sample And &H40) > 0).ToString() & vbNewLine)
                        val &= ("CmdDO1       :" & ((sample And &H80) > 0).ToString() & vbNewLine)
                        val &= ("GenOut1      :" & ((sample And &H100) > 0).ToString() & vbNewLine)
                        val &= ("GenOut2      :" & ((sample And &H200) > 0).ToString() & vbNewLine)
                    End If
                    val &= ("Bridge A1 Enabled:" & ((sample And &H400) > 0).ToString() & vbNewLine)
                    val &= ("Bridge A2 Enabled:" & ((sample And &H800) > 0).ToString() & vbNewLine)
                    val &= ("Bridge B1 Enabled:" & ((sample And &H1000) > 0).ToString() & vbNewLine)
                    val &= ("Bridge B2 Enabled:" & ((sample And &H2000) > 0).ToString() & vbNewLine)

                Case DiagnosticFields.DIGIN
                    val = ("Enable ( PinC ):" & ((sample And &H1) > 0).ToString() & vbNewLine)

                Case Else
            End Select

        End If

        Return val
    End Function
    ''' <summary>
    ''' Custom tooltip drawing so the text uses ToolTipFont rather than the default tooltip font.
    ''' </summary>
    Private Sub ToolTipMon_Draw(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawToolTipEventArgs) Handles ToolTipMon.Draw

        e.DrawBackground()
        e.DrawBorder()
        e.Graphics.DrawString(e.ToolTipText, ToolTipFont, Brushes.Black, e.Bounds)

    End Sub

    Private Sub ToolTipMon_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTipMon.Popup

        ' Sizes the popup by measuring the text in the same font that Draw uses, so the box fits
        ' the drawn text.
        e.ToolTipSize = TextRenderer.MeasureText(ToolTipMon.GetToolTip(e.AssociatedControl), ToolTipFont)

    End Sub

    ''' <summary>
    ''' Unpadded hex of the rounded sample, unlike the 8-digit form shown by Sample.
    ''' </summary>
    Function ToStringHex() As String
        Dim Val As String = "0x" & Convert.ToInt32(_Sample).ToString("X")
        Return Val
    End Function
    ''' <summary>
    ''' Base-2 string of the rounded sample, e.g. 5 gives "101".
    ''' </summary>
    Function ToStringBin() As String
        Dim Val As String = Convert.ToString(Convert.ToInt32(_Sample), 2)
        Return Val
    End Function
    Function ToStringValue() As String
        Return _Sample.ToString()
    End Function

    ''' <summary>
    ''' Widens the drop-down list to fit its longest entry. It adds the system scrollbar width when
    ''' there are more items than MaxDropDownItems, otherwise a 10-pixel margin.
    ''' </summary>
    Private Sub AdjustWidthComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbx_Mon.DropDown

        Dim senderComboBox As ComboBox = CType(sender, ComboBox)

        Dim width As Integer
        Dim g As Graphics = senderComboBox.CreateGraphics()
        Dim font As Font = senderComboBox.Font

        Dim vertScrollBarWidth As Integer = If((senderComboBox.Items.Count > senderComboBox.MaxDropDownItems), SystemInformation.VerticalScrollBarWidth, 10)

        For Each s As String In CType(sender, ComboBox).Items
            Dim newWidth As Integer = CInt(g.MeasureString(s, font).Width) + vertScrollBarWidth
            If width < newWidth Then
                width = newWidth
            End If
        Next
        g.Dispose()

        ' With no items the measured width stays 0, and the minimum of 1 keeps the DropDownWidth
        ' value positive.
        senderComboBox.DropDownWidth = Math.Max(width, 1)

    End Sub
End Class
