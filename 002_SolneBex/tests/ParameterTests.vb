Imports System.IO
Imports System.Threading
Imports Xunit
Imports SolneBex

' Parameter jobs of FrmMain and CrlParam against the board stand-in.
Public Class ParameterTests
    ''' <summary>
    ''' Each test starts disconnected and then connects with the complete sequence. It turns on the
    ''' Developer, Conf and Calib boxes, turns AutoUpdate off, then loads the parameters. Every test
    ''' therefore starts from the rows the board holds at that moment.
    ''' </summary>
    Public Sub New()
        SerialLinkTests.Disconnected()
        SerialLinkTests.Connect(completeSequence:=True)
        Ui(Sub()
               Dim p = Main.CrlParam_All
               p.Ckb_Developer.Checked = True
               p.Ckb_Conf.Checked = True
               p.Ckb_Calib.Checked = True
               p.Ckb_AutoUpdate.Checked = False
               Main.Btn_Cmd_LdParm.PerformClick()
           End Sub)
    End Sub

    ''' <summary>
    ''' Finds the first grid row whose name cell equals name. First throws if no row matches, so a
    ''' parameter missing from the list fails the test there. The callers reach it only inside a Ui
    ''' call.
    ''' </summary>
    Friend Shared Function RowOf(ByVal name As String) As DataGridViewRow
        Return Main.CrlParam_All.DGW_Param.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(CInt(CrlParam.dgw_fields_types.IDX_NAME)).Value) = name)
    End Function

    ''' <summary>Selects the parameter's row as a click on it does, and returns its editor.</summary>
    Public Shared Function Edit(ByVal name As String) As Control
        ' Setting CurrentCell selects the row as a click would. Ctrl_TP is read in the same UI
        ' call, so the control returned is the editor for that row.
        Return Ui(Function()
                      Main.CrlParam_All.DGW_Param.CurrentCell = RowOf(name).Cells(CInt(CrlParam.dgw_fields_types.IDX_NAME))
                      Return Main.CrlParam_All.Ctrl_TP
                  End Function)
    End Function

    Private Shared Function Cell(ByVal name As String, ByVal field As CrlParam.dgw_fields_types) As String
        ' For an empty cell, Value?.ToString gives Nothing and CStr keeps it Nothing, so an empty
        ' field does not read as "".
        Return Ui(Function() CStr(RowOf(name).Cells(CInt(field)).Value?.ToString))
    End Function

    Private Shared Sub Reload()
        Ui(Sub() Main.Btn_Cmd_LdParm.PerformClick())
    End Sub

    ''' <summary>
    ''' Counts every "RX SetPar" line in the whole log, including "RX SetParStc". Tests compare the
    ''' count before and after an action, so the difference is what that action sent.
    ''' </summary>
    Private Shared Function Sent() As Integer
        Return BoardStandIn.Log.Split(ControlChars.Lf).Count(Function(l) l.Contains("RX SetPar"))
    End Function

    <Fact>
    Public Sub LoadShowsEachRowsFields()
        ' Gain holds raw 300 with one decimal, so its converted value is 300 / 10 = 30.
        ' FormatNumber builds the expected text in the current culture.
        Assert.Equal("P021", Cell("Gain", CrlParam.dgw_fields_types.IDX_ID_STR))
        Assert.Equal("300", Cell("Gain", CrlParam.dgw_fields_types.IDX_VAL_RAW))
        Assert.Equal(FormatNumber(30, 1), Cell("Gain", CrlParam.dgw_fields_types.IDX_VAL_CONV))
        Assert.Equal("1000", Cell("Gain", CrlParam.dgw_fields_types.IDX_MAX))
        Assert.Equal("1", Cell("Gain", CrlParam.dgw_fields_types.IDX_DEC))
        Assert.Equal("Loop gain", Cell("Gain", CrlParam.dgw_fields_types.IDX_DESC))
        Assert.Equal("mA", Cell("Current_Max", CrlParam.dgw_fields_types.IDX_VAL_UNIT))
        ' The form cell holds comma-separated text, and its second item is the option name.
        Assert.Equal("EXT", Ui(Function() RowOf("Enable").Cells(CInt(CrlParam.dgw_fields_types.IDX_FORM)).Value.ToString.Split(","c)(1)))
        Assert.Equal("C000", Cell("R1_VOff", CrlParam.dgw_fields_types.IDX_ID_STR))
    End Sub

    <Fact>
    Public Sub SelectingARowOpensTheEditorOfItsType()
        ' Pairs each parameter with the editor class it must open. Assert.IsType wants that exact
        ' class, not a derived one.
        Dim editors = {("Dither_Freq", GetType(CtrlParam_TpNum)), ("Enable", GetType(CtrlParam_TpSelect)), ("Ramp_Up", GetType(CtrlParam_TpNum)),
                       ("Gain", GetType(CtrlParam_TpNum)), ("Current_Max", GetType(CtrlParam_TpNum)), ("R1_Scale", GetType(CtrlParam_TpScale)),
                       ("LinFnc_A", GetType(CtrlParam_TpLinFnct)), ("Gain_Var", GetType(CtrlParam_TpVarGain)), ("PID_Pos", GetType(CtrlParam_TpNum)),
                       ("Valve_S/N", GetType(CtrlParam_TpString)), ("Flow_Curve", GetType(CtrlParam_TpLinTFnct)), ("Gain_VarN", GetType(CtrlParam_TpVarGainN))}
        For Each ed In editors
            Assert.IsType(ed.Item2, Edit(ed.Item1))
        Next
    End Sub

    <Fact>
    Public Sub EditedValuesReachTheBoardInPlainStructAndStringForm()
        ' 35.5 with one decimal is stored as raw 355. ToString uses the current culture, so the
        ' decimal separator matches what the box parses.
        Enter(DirectCast(Edit("Gain"), CtrlParam_TpNum).Txt_Value, (35.5).ToString())
        Enter(DirectCast(Edit("Current_Max"), CtrlParam_TpNum).Txt_Value, "2000")
        Dim sel = DirectCast(Edit("Enable"), CtrlParam_TpSelect)
        Ui(Sub() sel.CbxSel.SelectedIndex = 1)
        Enter(DirectCast(Edit("R1_Scale"), CtrlParam_TpScale).Txt_Gain, (1.234).ToString())
        Enter(DirectCast(Edit("Valve_S/N"), CtrlParam_TpString).Txt_Value, "VS-777")
        ' Reload reads the values back from the board, so the checks below see what the board
        ' stored, not what the grid shows.
        Reload()
        Assert.Equal("355", Cell("Gain", CrlParam.dgw_fields_types.IDX_VAL_RAW))
        Assert.Equal("2000", Cell("Current_Max", CrlParam.dgw_fields_types.IDX_VAL_RAW))
        Assert.Equal("EXT", Cell("Enable", CrlParam.dgw_fields_types.IDX_VAL_CONV))
        ' R1_Scale's raw cell holds a stc_Frm_Var_Scal structure, not text, so its coeff is read
        ' through a cast. The gain 1.234 comes back as 1234.
        Assert.Equal("1234", Ui(Function() DirectCast(RowOf("R1_Scale").Cells(CInt(CrlParam.dgw_fields_types.IDX_VAL_RAW)).Value, ClsHwCom.stc_Frm_Var_Scal).coeff.ToString))
        Assert.Equal("VS-777", Cell("Valve_S/N", CrlParam.dgw_fields_types.IDX_VAL_RAW))
        Assert.Contains("RX SetParStc", BoardStandIn.Log)
    End Sub

    <Fact>
    Public Sub OutOfRangeValuesAreRefused()
        Dim num = DirectCast(Edit("Dither_Freq"), CtrlParam_TpNum)
        Dim before = Sent()
        ' 300 is out of range for Dither_Freq, so no SetPar line is added.
        Enter(num.Txt_Value, "300")
        Assert.Equal(before, Sent())
        ' A raw value typed into the grid beyond Max is put back to the stored one.
        Ui(Sub() RowOf("Dither_Freq").Cells(CInt(CrlParam.dgw_fields_types.IDX_VAL_RAW)).Value = 999)
        ' The grid cell is put back to the stored 100 rather than keeping 999.
        Assert.Equal("100", Cell("Dither_Freq", CrlParam.dgw_fields_types.IDX_VAL_RAW))
        Reload()
        Assert.Equal("100", Cell("Dither_Freq", CrlParam.dgw_fields_types.IDX_VAL_RAW))
    End Sub

    <Fact>
    Public Sub ZoomOpensTheCurveEditorsDialogAndBringsTheEditorBack()
        Dim editor = Edit("LinFnc_A")
        Dim auto = DirectCast(editor, CtrlParam_TpLinFnct).Btn_AutomaticRead
        ' The anchor is captured first, so it can be checked again after the editor is handed
        ' back.
        Dim anchor = Ui(Function() editor.Anchor)
        ' The editor is in the dialog, its reading buttons inside the dialog's edges.
        Dim parentInDialog = WithDialog(Of CtrlParam_TpLinFnct_Frm, Boolean)(Sub() Main.CrlParam_All.Btn_Zoom.PerformClick(), Function(f) Descendants(f).Contains(editor) AndAlso f.ClientRectangle.Contains(f.RectangleToClient(auto.RectangleToScreen(auto.ClientRectangle))))
        Assert.True(parentInDialog)
        Assert.Same(Main.CrlParam_All, Ui(Function() editor.Parent))
        Assert.Equal(anchor, Ui(Function() editor.Anchor))
    End Sub

    <Fact>
    Public Sub DraggingTheGainCurvesMidpointSendsItsPercentage()
        Dim ed = DirectCast(Edit("Gain_VarN"), CtrlParam_TpVarGainN)
        ' BeginInvoke is used because the zoom dialog is modal, and Invoke would wait until it
        ' closes. The test polls the open forms for up to 5 s instead.
        Main.BeginInvoke(New Action(Sub() Main.CrlParam_All.Btn_Zoom.PerformClick()))
        Assert.True(SpinWait.SpinUntil(Function() Ui(Function() Application.OpenForms.OfType(Of CtrlParam_TpVarGainN_Frm)().Any(Function(f) f.Visible)), 5000))
        Dim area = Ui(Function() ed.Cht_Gain.ChartAreas(0))
        ' The pixel nearest x; the chart takes a handle within 5 X units of the mouse.
        Dim px = Function(x As Double) Enumerable.Range(CInt(area.AxisX.ValueToPixelPosition(x)) - 3, 7).OrderBy(Function(p) Math.Abs(area.AxisX.PixelPositionToValue(p) - x)).First()
        Dim mouse = Sub(onMethod As String, x As Double, y As Double) Raise(ed.Cht_Gain, onMethod, New MouseEventArgs(MouseButtons.Left, 1, px(x), CInt(area.AxisY.ValueToPixelPosition(y)), 0))
        ' References 1000, 5000 and 10000, gains 800 and 1000: the S curve's N midpoint at k % sits
        ' at (5000 - 40 k, 900), put where a pixel falls; dragged to 2000 it is at 75 %.
        Dim k = Ui(Function()
                       ed.Cbx_NCurveType.SelectedIndex = 4
                       ' Takes the first k from 30 to 69 whose midpoint x lands within 4 units on
                       ' a pixel. For example, k = 30 puts it at 3800, so the press falls inside
                       ' the 5-unit handle reach.
                       Return Enumerable.Range(30, 40).First(Function(i) Math.Abs(area.AxisX.PixelPositionToValue(px(5000 - 40 * i)) - (5000 - 40 * i)) < 4)
                   End Function)
        Ui(Sub()
               ed.Txb_NVpoint.Text = k.ToString
               ' Leaving the box applies k, so the midpoint sits where the press will land.
               Raise(ed.Txb_NVpoint, "OnLeave", EventArgs.Empty)
           End Sub)
        Dim before = Sent()
        Ui(Sub()
               ' The handle is dragged from 5000 - 40k to 2000, which is 75 % because 5000 - 40 ×
               ' 75 = 2000. The release sends exactly one SetPar.
               mouse("OnMouseDown", 5000 - 40 * k, 900)
               mouse("OnMouseMove", 2000, 900)
               mouse("OnMouseUp", 2000, 900)
           End Sub)
        Assert.Equal(75S, Ui(Function() ed.Ppar.Val_Var_VarGainN.NSide.y(1)))
        Assert.Equal(before + 1, Sent())
        ' A press on no handle, then a move, moves nothing.
        Ui(Sub()
               ' (8000, -900) is on no handle, so the move and release that follow leave the point
               ' at 75.
               mouse("OnMouseDown", 8000, -900)
               mouse("OnMouseMove", 3500, 900)
               mouse("OnMouseUp", 3500, 900)
           End Sub)
        Assert.Equal("75", Ui(Function() ed.Txb_NVpoint.Text))
        ' Closing the dialog lets the pending zoom click return.
        Ui(Sub() Application.OpenForms.OfType(Of CtrlParam_TpVarGainN_Frm)().First().Close())
    End Sub

    <Fact>
    Public Sub AGainCurveWithEqualReferencesOpensItsEditor()
        Ui(Sub()
               ' All three references are set to 0 and the list is rebuilt with that one
               ' parameter. The editor must still open for it.
               Dim p = Main.CrlParam_All.SearchParam("Gain_VarN").Value
               p.Val_Var_VarGainN.GLowerRef = 0
               p.Val_Var_VarGainN.GIntermRef = 0
               p.Val_Var_VarGainN.GUpperRef = 0
               Main.CrlParam_All.ListClear()
               Main.CrlParam_All.ListAddPar(p)
           End Sub)
        Assert.IsType(Of CtrlParam_TpVarGainN)(Edit("Gain_VarN"))
        ' The reload puts the board's full list back in the grid.
        Reload()
    End Sub

    <Fact>
    Public Sub UpdateAllAndDownloadAllSendEveryRow()
        Dim rows = Ui(Function() Main.CrlParam_All.DGW_Param.Rows.Count)
        Dim before = Sent()
        Ui(Sub()
               Main.Btn_Cmd_UpAllParm.PerformClick()
               Main.Btn_Cmd_DownLoadPar.PerformClick()
           End Sub)
        ' Together the two commands add exactly one SetPar line per grid row.
        Assert.Equal(before + rows, Sent())
        Assert.Contains("RX UpdateParAll", BoardStandIn.Log)
        Assert.Contains("Downloading parameters", Ui(Function() Main.CtrlStatusBar1.WaitProgressBar.DisplayText))
    End Sub

    <Fact>
    Public Sub EEStoreAndReloadMoveTheBoardsCopies()
        Dim setGain = Sub(v As String) Enter(DirectCast(Edit("Gain"), CtrlParam_TpNum).Txt_Value, v)
        Ui(Sub() Main.Ckb_CmdCompleteSequence.Checked = True)
        ' 41.0 is stored as the factory copy (raw 410). After Gain is set to 42.0, the factory
        ' reload must bring 410 back.
        setGain((41.0).ToString("0.0"))
        Ui(Sub() Main.Btn_Cmd_EEStoreFact.PerformClick())
        setGain((42.0).ToString("0.0"))
        Ui(Sub() Main.Btn_Cmd_EEReloadFact.PerformClick())
        Assert.Equal("410", Cell("Gain", CrlParam.dgw_fields_types.IDX_VAL_RAW))
        Ui(Sub() Main.Btn_Cmd_EEReloadRomCfg.PerformClick())
        ' The ROM configuration reload brings back the starting 300.
        Assert.Equal("300", Cell("Gain", CrlParam.dgw_fields_types.IDX_VAL_RAW))
        ' A store the board refuses (the driver is enabled) shows its error text.
        Ui(Sub()
               ' The calibration store is made while the driver is enabled. The driver is disabled
               ' again, so later tests find it off.
               Main.Button_Cmd_DrvEn.PerformClick()
               Main.Btn_Cmd_EEStoreCal.PerformClick()
               Main.Button_Cmd_DrvDis.PerformClick()
           End Sub)
        Assert.Contains("write error", Ui(Function() Main.Txt_CmdReportErr.Text))
    End Sub

    <Fact>
    Public Sub ValveCommandsDriveTheBoard()
        Ui(Sub()
               Main.Button_Cmd_DrvEn.PerformClick()
               Main.Cbx_ForceReftype.SelectedIndex = 0
               Main.Txb_CmdForce.Text = "50"
               Main.Txb_CmdFrzTime.Text = "-0.001"
               ' Type 0 at 50 % appears on the board as Cref0 = 12000. A frozen time of -0.001 is
               ' passed as in the monitor tests.
               Main.Button_Cmd_ForceRef.PerformClick()
           End Sub)
        Dim log = BoardStandIn.Log
        ' The " +" accepts the one or more spaces the board puts in its log line.
        Assert.Matches("driver +enabled", log)
        Assert.Contains("Cref0 = 12000", log)
        Ui(Sub()
               Main.Button_Cmd_ForceNo.PerformClick()
               Main.Button_Cmd_DrvDis.PerformClick()
           End Sub)
        Assert.Matches("driver +disabled", BoardStandIn.Log)
    End Sub
End Class
