Imports System.IO
Imports System.Threading
Imports CrystalDecisions.CrystalReports.Engine
Public Class FrmMain
    Public Logs As New ClsLogs("", -1, -1)
    Public Store As New ClsStoreSet
    Public FileMan As New ClsFileMng
    Private WithEvents SrvService As clsTCPservice
    Public frmServer As New FrmServerCon
    Public frmBoot As New FrmBootUpdate
    Public ConnectAndDownloadAtStartup As Boolean
    Public ConnectAndDownloadAtStartupFile As String
    ''' <summary>
    ''' Raised by the TCP service when a remote client opens a connection. If it arrives off the UI
    ''' thread, it re-invokes itself through the delegate and Invoke, which blocks the service
    ''' thread until the handler has run. Only when frmServer reports its first call does it start
    ''' the communicator. It then loads the parameter and monitor arrays stored by
    ''' SaveCfgToolStripButton_Click and fills the parameter grid and the monitor list.
    ''' </summary>
    Private Sub ClientsShowWindow(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SrvService.StartConnection
        If Me.InvokeRequired Then
            Dim d As New ClientsShowWindow_CallBack(AddressOf ClientsShowWindow)
            Me.Invoke(d, New Object() {sender, e})
        Else
            frmServer.Show()
            ' The monitor control must have the communicator before ListAddMon. This is the same
            ' order used in Btn_Cmd_LdMonitor_Click.
            If frmServer.IsFirstCall Then
                Me.CrlMonitor.SetForAutomatedTest = True
                Me.CrlComm.AutoStart()
                FileMan.LoadParMon(parAR, MonAR)
                CrlParam_All.ListClear()
                CrlParam_All.ListAddPar(parAR)
                Me.CrlMonitor.SetCommunicator(Me.CrlComm.vCom)
                Me.CrlMonitor.ListClear()
                Me.CrlMonitor.ListAddMon(MonAR)
                Me.CrlMonitor.update_datasource()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Remote request to run a firmware download of the file named in e.NameParm. The result of
    ''' AutomatedDownload is written to e.Res, where the raising service can read it after Invoke
    ''' returns.
    ''' </summary>
    Private Sub ClientsShowProgUpd(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvPrm) Handles SrvService.StartProgram
        If Me.InvokeRequired Then
            Dim d As New ClientsShowProgUpd_CallBack(AddressOf ClientsShowProgUpd)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' The boot form is given the communicator that the main comm control already owns, so
            ' the download goes over the same link.
            frmBoot.vCom = CrlComm.vCom
            frmBoot.Show()
            e.Res = frmBoot.AutomatedDownload(e.NameParm)
            ' The UI thread is blocked for one second before the boot form closes. The link is
            ' then reopened, as Btn_Cmd_FwUpdate_Click also does after a download.
            System.Threading.Thread.Sleep(1000)
            frmBoot.Close()
            Me.CrlComm.CommOpCl(True)
        End If
    End Sub
    Private Delegate Sub ClientsCommOpCl_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvCmd)
    Private Delegate Sub ClientsShowWindow_CallBack(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Private Delegate Sub ClientsShowProgUpd_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvPrm)

    ''' <summary>
    ''' Remote open/close of the board link: e.Enb True opens it and False closes it.
    ''' </summary>
    Private Sub ClientsCommOpCl(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvCmd) Handles SrvService.CommOpCl
        If Me.InvokeRequired Then
            Dim d As New ClientsCommOpCl_CallBack(AddressOf ClientsCommOpCl)
            Me.Invoke(d, New Object() {sender, e})
        Else
            If e.Enb Then
                Me.CrlComm.CommOpCl(True)
            Else
                Me.CrlComm.CommOpCl(False)
            End If
        End If
    End Sub
    Private Delegate Sub ClientsParameterFileLoad_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrv)
    ''' <summary>
    ''' Remote request to load a parameter file into parAR. The last argument passed to
    ''' LoadByFileName is 1 here and in the startup auto-download, but 0 in Btn_Cmd_ProdLoad_Click.
    ''' </summary>
    Public Sub ClientsParameterFileLoad(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrv) Handles SrvService.ClientsParameterFileLoad
        If Me.InvokeRequired Then
            Dim d As New ClientsParameterFileLoad_CallBack(AddressOf ClientsParameterFileLoad)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' Only an OK result refreshes the grid and downloads to the board. FileNotCompatible
            ' is reported as such, and every other file result is reported as FILENOTFOUD.
            Select Case FileMan.LoadByFileName(e.NameFile, parAR, Me.CrlComm.Cbk_Demo.Checked, 1)
                Case ClsFileMng.eFileResult.OK
                    e.Res = SendEventArgsClsSrv.enResult.OK
                    CrlParam_All.ListClear()
                    CrlParam_All.ListAddPar(parAR)
                    ' The row download sends every row but issues Cmd_UpdateParAll only when
                    ' Ckb_CmdCompleteSequence is checked.
                    Btn_Cmd_DownLoadPar_Click(Me, New System.EventArgs)
                Case ClsFileMng.eFileResult.FileNotCompatible
                    e.Res = SendEventArgsClsSrv.enResult.FILENOTCOMPATIBLE
                Case Else
                    e.Res = SendEventArgsClsSrv.enResult.FILENOTFOUD
            End Select
        End If
    End Sub
    Private Delegate Sub ClientsParameterFileSave_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrv)
    ''' <summary>
    ''' Remote save: writes parAR to e.NameFile, then prints the simplified listing under the same
    ''' name with ".pdf" in place of ".amt". For example, "M12_0007.amt" becomes "M12_0007.pdf". A
    ''' failed store is reported as FILENOTFOUD and nothing is printed.
    ''' </summary>
    Public Sub ClientsParameterFileSave(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrv) Handles SrvService.ClientsParameterFileSave
        If Me.InvokeRequired Then
            Dim d As New ClientsParameterFileSave_CallBack(AddressOf ClientsParameterFileSave)
            Me.Invoke(d, New Object() {sender, e})
        Else
            Dim X As Boolean
            X = FileMan.StoreByFileName(e.NameFile, parAR)
            If X Then
                Dim fileout As String
                ' PrintPage reads simplified to choose the short row text, so it must be set
                ' before Print() starts the print job.
                simplified = True
                fileout = e.NameFile.Replace(".amt", ".pdf")
                PrintParameters.PrinterSettings.PrintFileName = fileout
                PrintParameters.DocumentName = fileout
                PrintParameters.Print()
                e.Res = SendEventArgsClsSrv.enResult.OK
            Else
                e.Res = SendEventArgsClsSrv.enResult.FILENOTFOUD
            End If


        End If
    End Sub
    Private Delegate Sub ClientsParameterPrint_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrv)
    ''' <summary>
    ''' Remote print of the simplified listing, with e.NameFile used as the print file and document
    ''' name. e.Res is set to OK once Print() returns.
    ''' </summary>
    Public Sub ClientsParameterPrint(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrv) Handles SrvService.ClientsParameterPrint
        If Me.InvokeRequired Then
            Dim d As New ClientsParameterPrint_CallBack(AddressOf ClientsParameterPrint)
            Me.Invoke(d, New Object() {sender, e})
        Else
            simplified = True
            PrintParameters.PrinterSettings.PrintFileName = e.NameFile
            PrintParameters.DocumentName = e.NameFile
            PrintParameters.Print()
            e.Res = SendEventArgsClsSrv.enResult.OK
        End If
    End Sub
    Private Delegate Sub ClientsBoardParEEWrite_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrv)
    ''' <summary>
    ''' Remote request to push all of parAR to the board and then commit it to EEPROM. Unlike the
    ''' other handlers, it returns straight after Invoke and runs the rest of the body only on the
    ''' UI thread.
    ''' </summary>
    Public Sub ClientsBoardParEEWrite(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrv) Handles SrvService.ClientsBoardParEEWrite
        If Me.InvokeRequired Then
            Dim d As New ClientsBoardParEEWrite_CallBack(AddressOf ClientsBoardParEEWrite)
            Me.Invoke(d, New Object() {sender, e})
            Return
        End If

        Dim par As ClsHwCom.Stc_ParRow
        ' Each row is sent as parAR(par.Idx) rather than as the loop copy. Every row's Idx must
        ' therefore be a valid index into parAR; otherwise this throws an
        ' IndexOutOfRangeException.
        For Each par In parAR
            Me.CrlComm.vCom.Cmd_SetPar(parAR(par.Idx))
        Next
        ' A 100 ms gap separates the last Cmd_SetPar from Cmd_UpdateParAll. The same pattern
        ' appears in CrlParam_All_ParmSend and in the reload buttons.
        Thread.Sleep(100)
        Me.CrlComm.vCom.Cmd_UpdateParAll()

        ' A single area is stored directly. enSTORE_ALL stores user, then factory, then
        ' calibration, with 300 ms between them. Any other store type gives NOTOK, but the rows
        ' above have already been sent and applied by then.
        Select Case e.StoreType
            Case ClsHwCom.en_Store.enSTORE_USER, ClsHwCom.en_Store.enSTORE_FACTORY, ClsHwCom.en_Store.enSTORE_CALIB
                Me.CrlComm.vCom.Cmd_EEStore(e.StoreType)
                e.Res = SendEventArgsClsSrv.enResult.OK
            Case ClsHwCom.en_Store.enSTORE_ALL
                Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_USER)
                Thread.Sleep(300)
                Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_FACTORY)
                Thread.Sleep(300)
                Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_CALIB)
                Thread.Sleep(300)
                Dim X As Boolean = False
                e.Res = SendEventArgsClsSrv.enResult.OK
            Case Else
                Dim badCode As Boolean = True
                e.Res = SendEventArgsClsSrv.enResult.NOTOK
        End Select
        Return
    End Sub
    Public Delegate Sub ClientsValueParamSet_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvPrm)
    ''' <summary>
    ''' Remote write of one named parameter value. The grid control's ValueParamSet decides the
    ''' outcome, which is passed back in e.Res.
    ''' </summary>
    Public Sub ClientsValueParamSet(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvPrm) Handles SrvService.ValueParamSet
        If Me.InvokeRequired Then
            Dim d As New ClientsValueParamSet_CallBack(AddressOf ClientsValueParamSet)
            Me.Invoke(d, New Object() {sender, e})
            Return
        End If
        'update values
        e.Res = CrlParam_All.ValueParamSet(e.NameParm, e.Obj)

    End Sub
    Public Delegate Sub ClientsValueParamSearch_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvPrm)
    ''' <summary>
    ''' Remote lookup: returns the parameter row found by name in e.cPar and its current value in
    ''' e.Obj.
    ''' </summary>
    Public Sub ClientsValueParamSearch(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvPrm) Handles SrvService.SearchParam
        If Me.InvokeRequired Then
            Dim d As New ClientsValueParamSearch_CallBack(AddressOf ClientsValueParamSearch)
            Me.Invoke(d, New Object() {sender, e})
            Exit Sub
        Else
            e.cPar = CrlParam_All.SearchParam(e.NameParm)
            e.Obj = CrlParam_All.ValueParam(e.NameParm)
        End If
    End Sub
    Public Delegate Sub ClientsValueParam_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvPrm)
    ''' <summary>
    ''' Same lookup as ClientsValueParamSearch, bound to the service's ValueParam event instead of
    ''' SearchParam.
    ''' </summary>
    Public Sub ClientsValueParam(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvPrm) Handles SrvService.ValueParam
        If Me.InvokeRequired Then
            Dim d As New ClientsValueParam_CallBack(AddressOf ClientsValueParam)
            Me.Invoke(d, New Object() {sender, e})
            Exit Sub
        Else
            e.cPar = CrlParam_All.SearchParam(e.NameParm)
            e.Obj = CrlParam_All.ValueParam(e.NameParm)
        End If
    End Sub
    Public Delegate Sub ClientsCmd_ForceRef_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvCmd)
    ''' <summary>
    ''' Remote force command. Enable, type, value and time are passed through unchanged, without the
    ''' ±100 clamp and the 24000 scaling that Button_Cmd_ForceRef_Click applies.
    ''' </summary>
    Public Sub ClientsCmd_ForceRef(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvCmd) Handles SrvService.ClientsCmd_ForceRef
        If Me.InvokeRequired Then
            Dim d As New ClientsCmd_ForceRef_CallBack(AddressOf ClientsCmd_ForceRef)
            Me.Invoke(d, New Object() {sender, e})
            Exit Sub
        Else
            Me.CrlComm.vCom.Cmd_ForceRef(e.Enb, e.sel, e.val, e.time)
        End If
    End Sub
    Public Delegate Sub ClientsCmd_DrvEnable_CallBack(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvCmd)
    Public Sub ClientsCmd_DrvEnable(ByVal sender As System.Object, ByVal e As SendEventArgsClsSrvCmd) Handles SrvService.ClientsCmd_DrvEnable
        If Me.InvokeRequired Then
            Dim d As New ClientsCmd_DrvEnable_CallBack(AddressOf ClientsCmd_DrvEnable)
            Me.Invoke(d, New Object() {sender, e})
            Exit Sub
        Else
            Me.CrlComm.vCom.Cmd_DrvEnable(e.Enb)

        End If
    End Sub
    ''' <summary>
    ''' Startup: builds the window title from the version and run mode, loads the configuration, and
    ''' picks the user level from the command line. It then requests the TCP service and, if asked,
    ''' connects and downloads a parameter file at once.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index of the first application argument in GetCommandLineArgs, where index 0 is the
        ' executable. Both remote run modes shift it to 2. For example, in REMOTE_USED with args
        ' {exe, a, token, file}, the token is read at 2 and the file at 3.
        Dim PosArguments As Integer = 1
        Me.Text &= " Rev. " & My.Application.Info.Version.ToString
        Select Case My.Application.Run_mode
            Case My.MyApplication.En_AppRunMode.REMOTE_USED
                Me.Icon = My.Resources.Remote
                Me.Text = Text & " : Remote"
                Me.BackColor = System.Drawing.Color.Aquamarine
                PosArguments = PosArguments + 1
            Case My.MyApplication.En_AppRunMode.USE_REMOTE
                Me.Text = Text & " : Master"
                PosArguments = PosArguments + 1
        End Select
        ' The configuration must be loaded before FileMan.LocalStoreApp is used, for example by
        ' the monitor and trace loaders and by the production folder dialog.
        FileMan.LoadConfig()
        ' Assigning the WithEvents field attaches Cmd_ErroEvent to the communicator's ErrorEvent.
        xx = Me.CrlComm.vCom
        If System.Environment.GetCommandLineArgs().Length() > PosArguments Then
            ' The argument is compared exactly against two fixed tokens, giving DEVELOPER or PROD.
            ' Any other argument, or no argument at all, gives USER.
            If System.Environment.GetCommandLineArgs()(PosArguments) = "A55A49" Then
                Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
                ' A file argument after the developer token is honoured only in REMOTE_USED mode.
                ' It arms the one-time connect-and-download further below.
                If System.Environment.GetCommandLineArgs.Length() > PosArguments + 1 And My.Application.Run_mode = My.MyApplication.En_AppRunMode.REMOTE_USED Then
                    ConnectAndDownloadAtStartupFile = System.Environment.GetCommandLineArgs()(PosArguments + 1)
                    ConnectAndDownloadAtStartup = True
                End If
            ElseIf System.Environment.GetCommandLineArgs()(PosArguments) = "AA4955" Then
                Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.PROD)
            Else
                Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)
            End If
        Else
            Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)
        End If
        ' Selecting index 0 raises SelectedIndexChanged, which hides the freeze-time box and its
        ' label.
        Cbx_ForceReftype.SelectedIndex = 0
        CrlDiagnostic_Bar.Location = New Drawing.Point(ToolStrip1.Location.X + ToolStrip1.Width, ToolStrip1.Location.Y)
        ' Every mode except USE_REMOTE asks for the TCP service. The service itself is created on
        ' the first tick of Timer_OnTime_Start.
        If (My.Application.Run_mode <> My.MyApplication.En_AppRunMode.USE_REMOTE) Then
            _TcpStartReq = True
        End If
        ' One-shot automatic connect. It opens the link, loads the file from the command line into
        ' parAR and downloads it. If the load result is not OK, it shows the file name instead.
        ' The flag is cleared afterwards, so this runs at most once.
        If (ConnectAndDownloadAtStartup) Then
            Me.CrlComm.AutoStart()
            Me.CrlComm.CommOpCl(True)
            If FileMan.LoadByFileName(ConnectAndDownloadAtStartupFile, parAR, Me.CrlComm.Cbk_Demo.Checked, 1) = ClsFileMng.eFileResult.OK Then
                CrlParam_All.ListClear()
                CrlParam_All.ListAddPar(parAR)
                Btn_Cmd_DownLoadPar_Click(Me, e)
            Else
                MsgBox("file " + ConnectAndDownloadAtStartupFile, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Autoconnect Message")
            End If
            ConnectAndDownloadAtStartup = False
        End If
    End Sub
    Private _TcpStartReq As Boolean = False
    ''' <summary>
    ''' Runs once: the timer is disabled on its first tick whether or not a start was requested. The
    ''' service receives the communicator, the monitor and the parameter grid, and it raises the
    ''' events handled above.
    ''' </summary>
    Private Sub Timer_OnTime_Start_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_OnTime_Start.Tick
        If _TcpStartReq Then
            SrvService = New clsTCPservice
            SrvService.OnStart(Me.CrlComm.vCom, Me.CrlMonitor, CrlParam_All)
            _TcpStartReq = False
        End If
        Timer_OnTime_Start.Enabled = False
    End Sub
    ''' <summary>
    ''' Stops the service if one was started and ignores any exception from OnStop. It then kills
    ''' its own process, which ends every remaining thread at once; nothing after this handler runs.
    ''' </summary>
    Private Sub FrmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If Not SrvService Is Nothing Then
                SrvService.OnStop()
            End If
        Catch ex As Exception
        End Try
        Dim pr As Process = Process.GetCurrentProcess
        pr.Kill()
    End Sub
    ''' <summary>
    ''' Link established: enables the command controls. With the complete sequence checked, it reads
    ''' parameters, monitors and traces in that order, each given a slice of the status bar (10–40,
    ''' 40–70, 70–100). Monitors must come before traces because the trace list is built from MonAR.
    ''' </summary>
    Private Sub CrlComm1_Connection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrlComm.Connection
        Dim Ctrl As Windows.Forms.Control
        For Each Ctrl In Me.GroupBox_ValvCmd_Internal.Controls
            Ctrl.Enabled = True
        Next
        For Each Ctrl In Me.GroupBox_ValvCmd.Controls
            Ctrl.Enabled = True
        Next

        Txb_CmdForce.Enabled = True
        Txt_CmdReportErr.Enabled = True
        Cbx_ForceReftype.Enabled = True
        If Ckb_CmdCompleteSequence.Checked Then
            Me.CtrlStatusBar1.SetRelatives(10, 40)
            Btn_Cmd_LdParm_Click(sender, e)
            Me.CtrlStatusBar1.SetRelatives(40, 70)
            Btn_Cmd_LdMonitor_Click(sender, e)
            Me.CtrlStatusBar1.SetRelatives(70, 100)
            Btn_Cmd_LdTrace_Click(sender, e)
            Me.CtrlStatusBar1.SetRelatives(0, 0)
        End If
        Me.CtrlStatusBar1.SetProgress("Connected", 100, False, True, True)
    End Sub

    ''' <summary>
    ''' Link failed: disables the internal command group and the force and error fields, but leaves
    ''' GroupBox_ValvCmd untouched. The firmware update button is enabled afterwards, so it stays
    ''' usable without a link.
    ''' </summary>
    Private Sub CrlComm1_ConnectionFail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrlComm.ConnectionFail
        Dim Ctrl As Windows.Forms.Control
        For Each Ctrl In Me.GroupBox_ValvCmd_Internal.Controls
            Ctrl.Enabled = False
        Next
        Btn_Cmd_FwUpdate.Enabled = True

        Txb_CmdForce.Enabled = False
        Txt_CmdReportErr.Enabled = False
        Cbx_ForceReftype.Enabled = False
    End Sub
    ''' <summary>
    ''' Bound in FrmMain_Load to the communicator owned by CrlComm, so that its ErrorEvent reaches
    ''' Cmd_ErroEvent.
    ''' </summary>
    Private WithEvents xx As ClsHwCom
    ''' <summary>
    ''' Shows a board error as its code in hexadecimal form and as the enum value itself, followed
    ''' by a short description. Codes not listed fall into the unknown suffix.
    ''' </summary>
    Private Sub Cmd_ErroEvent(ByVal sender As System.Object, ByVal e As ClsHwComErr_EventArgs) Handles xx.ErrorEvent
        Txt_CmdReportErr.Text = e.err.ToString("X") & " - " & e.err
        Select Case e.err
            Case ClsHwComErr_EventArgs.enCmdErr.ERR_NO_PAGE_FOUND
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - address not found"
            Case ClsHwComErr_EventArgs.enCmdErr.ERR_NO_PAGE_EXPIRED
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - expired page"
            Case ClsHwComErr_EventArgs.enCmdErr.ERR__NO_PACK_IN_PAGE
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - pack before page full"
            Case ClsHwComErr_EventArgs.enCmdErr.ERR__NO_PAGE_INIT
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - pack before init"
            Case ClsHwComErr_EventArgs.enCmdErr.ERR__NO_PACK_WAS_SKIPPED
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - pack skipped"
            Case ClsHwComErr_EventArgs.enCmdErr.ERR__NO_ILL_ADD
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - illegal address"
            Case ClsHwComErr_EventArgs.enCmdErr.ERR__NO_PAGE_CORRUPT
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - page corrupt"
            Case ClsHwComErr_EventArgs.enCmdErr.ERR__NO_PAGE_WRITE_ERR
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - write error"
            Case Else
                Txt_CmdReportErr.Text = Txt_CmdReportErr.Text & " - Unkonwn"
        End Select
    End Sub
    Private Sub Button_Cmd_DrvEn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cmd_DrvEn.Click
        Me.CrlComm.vCom.Cmd_DrvEnable(True)
    End Sub

    Private Sub Button_Cmd_DrvDis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cmd_DrvDis.Click
        Me.CrlComm.vCom.Cmd_DrvEnable(False)
    End Sub
    ''' <summary>
    ''' Force types 0 and 1 treat the text as a percentage, clamped to −100..100 and scaled to
    ''' ±24000. The freeze time in seconds becomes milliseconds. For example, 50 gives 12000, 150
    ''' gives 24000, and a time of "1.5" gives 1500. Higher types send the raw number with time −1.
    ''' Text that is not numeric makes CInt or CDbl throw.
    ''' </summary>
    Private Sub Button_Cmd_ForceRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cmd_ForceRef.Click
        If Cbx_ForceReftype.SelectedIndex < 2 Then
            Dim val As Integer = CInt(Txb_CmdForce.Text)
            val = Math.Min(val, 100)
            val = Math.Max(val, -100)
            ' "/" is floating-point division and CInt rounds the result. For example, −33 gives
            ' −7920.0, which becomes −7920.
            val = CInt(24000 * val / 100)
            Me.CrlComm.vCom.Cmd_ForceRef(True, Cbx_ForceReftype.SelectedIndex, val, CLng(CDbl(Txb_CmdFrzTime.Text) * 1000))
        Else
            Me.CrlComm.vCom.Cmd_ForceRef(True, Cbx_ForceReftype.SelectedIndex, CLng(Txb_CmdForce.Text), -1)
        End If
        ' Yellow marks an active force. Button_Cmd_ForceNo_Click restores the normal colour.
        Button_Cmd_ForceRef.BackColor = Drawing.Color.Yellow
    End Sub
    Private Sub Button_Cmd_ForceNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cmd_ForceNo.Click
        ' Cancels the force with enabled False, the current type and the raw text value.
        ' Non-numeric text still throws in CLng.
        Me.CrlComm.vCom.Cmd_ForceRef(False, Cbx_ForceReftype.SelectedIndex, CLng(Txb_CmdForce.Text), -1)
        Button_Cmd_ForceRef.BackColor = Button_Cmd_ForceNo.BackColor
    End Sub
    ''' <summary>
    ''' Working copies of the board's parameter, monitor and trace tables. parAR is shared by the
    ''' board reads and downloads, the grid edits, file load and save, and printing. Each row's Idx
    ''' is used as its index.
    ''' </summary>
    Private parAR(0) As ClsHwCom.Stc_ParRow
    Private MonAR(0) As ClsHwCom.Stc_MonRow
    Private TraceAR(0) As ClsHwCom.Stc_TraceRow
    Private Sub Btn_Cmd_LdParm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_LdParm.Click
        ' Emptied before Cmd_QueryPar fills it, so no rows remain from a previous read or file.
        ReDim parAR(-1)
        Me.CtrlStatusBar1.SetProgress("Loading parameters", 0, False, True, True)
        Me.CrlComm.vCom.Cmd_QueryPar(parAR)
        Me.CtrlStatusBar1.SetProgress("Loading parameters", 33, False, True, True)
        CrlParam_All.ListClear()
        Me.CtrlStatusBar1.SetProgress("Loading parameters", 66, False, True, True)
        CrlParam_All.ListAddPar(parAR)
        Me.CtrlStatusBar1.SetProgress("Loading parameters", 100, False, True, True)
        Me.CtrlStatusBar1.SetRelatives(0, 0)
    End Sub
    Private Sub Btn_Cmd_LdMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_LdMonitor.Click
        ' Same refill pattern as the parameter read. The monitor list also takes its saved
        ' settings from the loaded configuration.
        ReDim MonAR(-1)
        Me.CtrlStatusBar1.SetProgress("Loading monitors", 0, False, True, True)
        Me.CrlComm.vCom.Cmd_QueryMon(MonAR)
        Me.CtrlStatusBar1.SetProgress("Loading monitors", 20, False, True, True)
        Me.CrlMonitor.SetCommunicator(Me.CrlComm.vCom)
        Me.CtrlStatusBar1.SetProgress("Loading monitors", 40, False, True, True)
        Me.CrlMonitor.ListClear()
        Me.CtrlStatusBar1.SetProgress("Loading monitors", 60, False, True, True)
        Me.CrlMonitor.ListAddMon(MonAR)
        Me.CtrlStatusBar1.SetProgress("Loading monitors", 80, False, True, True)
        Me.CrlMonitor.AppSetting(FileMan.LocalStoreApp.Mon)
        Me.CtrlStatusBar1.SetProgress("Loading monitors", 100, False, True, True)
        Me.CtrlStatusBar1.SetRelatives(0, 0)
    End Sub
    Private Sub Btn_Cmd_LdTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_LdTrace.Click
        ' The trace list combines MonAR with the new TraceAR, so monitors must already be loaded
        ' for its entries to match.
        ReDim TraceAR(-1)
        Me.CtrlStatusBar1.SetProgress("Loading traces", 0, False, True, True)
        Me.CrlComm.vCom.Cmd_QueryTrace(TraceAR)
        Me.CtrlStatusBar1.SetProgress("Loading traces", 20, False, True, True)
        CltTrace.vCom = Me.CrlComm.vCom
        Me.CtrlStatusBar1.SetProgress("Loading traces", 40, False, True, True)
        CltTrace.ListClear()
        Me.CtrlStatusBar1.SetProgress("Loading traces", 60, False, True, True)
        CltTrace.ListAddTrace(MonAR, TraceAR)
        Me.CtrlStatusBar1.SetProgress("Loading traces", 80, False, True, True)
        CltTrace.AppSetting(FileMan.LocalStoreApp.Trc)
        Me.CtrlStatusBar1.SetProgress("Loading traces", 100, False, True, True)
        Me.CtrlStatusBar1.SetRelatives(0, 0)
    End Sub
    Private Sub HelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        About.ShowDialog()
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        FileMan.Store(SaveFileDialog1, parAR)
    End Sub

    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        ' After a successful file open, the grid is rebuilt. On a real (non-demo) link with the
        ' complete sequence checked, the rows are downloaded and then read back from the board,
        ' with 100 ms gaps.
        If FileMan.Load(OpenFileDialog1, parAR, Me.CrlComm.Cbk_Demo.Checked) = Windows.Forms.DialogResult.OK Then
            CrlParam_All.ListClear()
            CrlParam_All.ListAddPar(parAR)
            CrlParam_All.DGW_Param.Refresh()
            If Not Me.CrlComm.Cbk_Demo.Checked And Ckb_CmdCompleteSequence.Checked Then
                System.Threading.Thread.Sleep(100)
                Btn_Cmd_DownLoadPar_Click(sender, e)
                System.Threading.Thread.Sleep(100)
                Btn_Cmd_LdParm_Click(sender, e)
            End If
        End If
        ' Applies the current user level again after the grid has been rebuilt.
        Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel_Main.UserLevel)
    End Sub
    Private Sub UserLevToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserLevToolStripButton.Click
        frm_Login.ShowDialog()
    End Sub
    ''' <summary>
    ''' A row edited in the grid is copied into parAR at its Idx and sent at once. Cmd_UpdateParAll
    ''' follows 100 ms later only when the event asks for it. The assignment from e relies on
    ''' implicit narrowing to SendEventArgsParm.
    ''' </summary>
    Private Sub CrlParam_All_ParmSend(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrlParam_All.ParmSend
        Dim par As SendEventArgsParm
        par = e
        parAR(par.par.Idx) = par.par
        Me.CrlComm.vCom.Cmd_SetPar(parAR(par.par.Idx))
        If par.UpdateAll = True Then
            Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
        End If
    End Sub
    Private Sub Btn_Cmd_UpAllParm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_UpAllParm.Click
        Me.CrlComm.vCom.Cmd_UpdateParAll()
    End Sub
    ''' <summary>
    ''' Also bound to Btn_Cmd_Save, which is shown only at USER level. The error box is cleared so
    ''' that only errors from this store appear.
    ''' </summary>
    Private Sub Btn_Cmd_EEStoreUsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_EEStoreUsr.Click, Btn_Cmd_Save.Click
        Txt_CmdReportErr.Text = ""
        Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_USER)
    End Sub
    Private Sub Btn_Cmd_EEStoreFact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_EEStoreFact.Click
        Txt_CmdReportErr.Text = ""
        Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_FACTORY)
    End Sub
    Private Sub Btn_Cmd_EEStoreCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_EEStoreCal.Click
        Txt_CmdReportErr.Text = ""
        Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_CALIB)
    End Sub
    ''' <summary>
    ''' Reload from the user area. With the complete sequence checked, it applies the values, reads
    ''' them back into parAR and the grid, and applies them once more, with 100 ms between steps.
    ''' </summary>
    Private Sub Btn_Cmd_EEReloadUsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_EEReloadUsr.Click
        Txt_CmdReportErr.Text = ""
        Me.CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_USER)
        If Ckb_CmdCompleteSequence.Checked Then
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
            System.Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
        End If
    End Sub
    ''' <summary>
    ''' Also bound to Btn_Cmd_LoadFactory, which is shown only at USER level. The sequence is the
    ''' same as the user reload.
    ''' </summary>
    Private Sub Btn_Cmd_EEReloadFact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_EEReloadFact.Click, Btn_Cmd_LoadFactory.Click
        Txt_CmdReportErr.Text = ""
        Me.CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_FACTORY)
        If Ckb_CmdCompleteSequence.Checked Then
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
            System.Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
        End If
    End Sub
    Private Sub Btn_Cmd_EEReloadCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_EEReloadCal.Click
        Txt_CmdReportErr.Text = ""
        Me.CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_CALIB)
        If Ckb_CmdCompleteSequence.Checked Then
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
            System.Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
        End If
    End Sub
    ''' <summary>
    ''' The two ROM reloads end after reading the parameters back, without the final
    ''' Cmd_UpdateParAll.
    ''' </summary>
    Private Sub Btn_Cmd_EEReloadRomCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_EEReloadRomCfg.Click
        Txt_CmdReportErr.Text = ""
        Me.CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_ROM_CFG)
        If Ckb_CmdCompleteSequence.Checked Then
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
            System.Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
        End If
    End Sub
    Private Sub Btn_Cmd_EEReloadRomCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_EEReloadRomCal.Click
        Txt_CmdReportErr.Text = ""
        Me.CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_ROM_CAL)
        If Ckb_CmdCompleteSequence.Checked Then
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
            System.Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Uses the default FrmBootUpdate instance, not the frmBoot field used by remote requests.
    ''' ShowDialog blocks until it closes, and the link is then reopened.
    ''' </summary>
    Private Sub Btn_Cmd_FwUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_FwUpdate.Click
        FrmBootUpdate.vCom = Me.CrlComm.vCom
        FrmBootUpdate.ShowDialog()
        Me.CrlComm.CommOpCl(True)
    End Sub
    ''' <summary>
    ''' Sends every row of parAR to the board, with the status bar range set to the row count. For
    ''' example, 50 rows give a range of 0–49, and progress 0..49 is reported before each send. An
    ''' empty array gives 0–0 and sends nothing.
    ''' </summary>
    Private Sub Btn_Cmd_DownLoadPar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_DownLoadPar.Click
        Dim i As Integer = parAR.Length - 1
        If i < 0 Then i = 0
        Me.CtrlStatusBar1.SetRelatives(0, i)
        i = 0
        Dim par As ClsHwCom.Stc_ParRow
        For Each par In parAR
            Me.CtrlStatusBar1.SetProgress("Downloading parameters", i, False, True, True)
            i = i + 1
            Me.CrlComm.vCom.Cmd_SetPar(parAR(par.Idx))
        Next
        ' Without the complete sequence, the rows are only sent, not applied with
        ' Cmd_UpdateParAll.
        If Ckb_CmdCompleteSequence.Checked Then
            System.Threading.Thread.Sleep(100)
            Me.CrlComm.vCom.Cmd_UpdateParAll()
        End If
        Me.CtrlStatusBar1.SetRelatives(0, 0)
        Me.CtrlStatusBar1.SetProgress("Downloading parameters", 100, False, True, True)
    End Sub
    ''' <summary>
    ''' The grid's force request only updates the local copy of the row; nothing is sent to the
    ''' board here.
    ''' </summary>
    Private Sub CrlParam_All_ForceRef(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrlParam_All.ForceRef
        Dim par As SendEventArgsParm
        par = e
        parAR(par.par.Idx) = par.par
    End Sub
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        ' Only the developer level is asked which format to print; every other level prints the
        ' simplified rows.
        If Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
            If MsgBox("Print simplified data?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Print type selection") = MsgBoxResult.Yes Then
                simplified = True
            Else
                simplified = False
            End If
        Else
            simplified = True
        End If
        Dim Dialog As New PrintDialog
        PrintParameters.PrinterSettings.PrintFileName = "ParamFile.pdf"
        PrintParameters.DocumentName = "ParamFile.pdf"
        Dialog.Document = PrintParameters
        Dialog.PrinterSettings = PrintParameters.PrinterSettings
        Dialog.AllowSomePages = True
        If Dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PrintParameters.PrinterSettings = Dialog.PrinterSettings
            PrintParameters.Print()
        End If
    End Sub
    ''' <summary>
    ''' Pagination state shared across PrintPage calls. BeginPrint resets it, and parCounter carries
    ''' the next row to print from one page to the next.
    ''' </summary>
    Dim PageNum As Integer
    Dim parCounter As Integer
    Dim xMargin As Single
    Dim yMargin As Single
    Dim simplified As Boolean
    Private ReadOnly PrintFont10 As New Font("Courier New", 10)
    Private ReadOnly PrintFont8 As New Font("Courier New", 8)
    Private Sub PrintParameters_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintParameters.BeginPrint
        xMargin = 1
        yMargin = 1
        PageNum = 0
        parCounter = 0
    End Sub
    ''' <summary>
    ''' Draws one page. The first page gets a header. Rows follow from parCounter onward until the
    ''' page threshold is passed, then HasMorePages asks for another call.
    ''' </summary>
    Private Sub PrintParameters_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintParameters.PrintPage
        Dim PrintText As String
        Dim yPos As Single = yMargin
        ' Mono's print graphics draws in points from the page corner (PageUnit Display and OriginAtMargins have no effect).
        If Type.GetType("Mono.Runtime") IsNot Nothing Then e.Graphics.ScaleTransform(0.72, 0.72) : e.Graphics.TranslateTransform(e.MarginBounds.X, e.MarginBounds.Y)

        If PageNum = 0 Then
            ' Needs at least one ":" in the title, because index 1 is the text after the first
            ' colon. FrmMain_Load adds one only in the two remote run modes, for example " :
            ' Remote".
            PrintText = Me.Text.Split(":")(1) & vbNewLine
            e.Graphics.DrawString(PrintText, PrintFont10, Brushes.Black, xMargin, yPos)
            yPos += e.Graphics.MeasureString(PrintText, PrintFont8).Height
            PrintText = "Firmware : " & Me.CrlComm.vCom.VersFw & "; " &
            "Hardware : -" &
            "Parameters Ver : -" & vbNewLine
            e.Graphics.DrawString(PrintText, PrintFont10, Brushes.Black, xMargin, yPos)
            yPos += e.Graphics.MeasureString(PrintText, PrintFont8).Height
        End If
        PageNum += 1

        ' A row is printed if the grid's print filter accepts its index, or if ChkUserLevel passes
        ' for DEVELOPER or PROD. Other rows are skipped, but the counter still advances.
        While (parCounter < parAR.Length)
            If CrlParam_All.GetMessagesPrintFilter(parCounter) Or Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.DEVELOPER) Or Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.PROD) Then
                If simplified Then PrintText = CrlParam_All.GetMessagePrintSemplified(parAR(parCounter)) Else PrintText = CrlParam_All.GetMessagePrint(parAR(parCounter))
                parCounter += 1
                e.Graphics.DrawString(PrintText, PrintFont8, Brushes.Black, xMargin, yPos)
                yPos += e.Graphics.MeasureString(PrintText, PrintFont8).Height
                ' PaperSize.Height is in hundredths of an inch. For example, with 1100 and a
                ' margin of 1, a new page starts once yPos passes 898. The counter was already
                ' advanced, so the next page resumes at the following row.
                If yPos > (PrintParameters.PrinterSettings.DefaultPageSettings.PaperSize.Height - (yMargin * 2) - 200) Then
                    e.HasMorePages = True
                    Return
                End If
            Else
                parCounter += 1
            End If
        End While
        e.HasMorePages = False
    End Sub

    Private Sub FrmMain_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub

    ''' <summary>
    ''' Adjusts the layout to the new user level. DEVELOPER shows every option. SERVICE, PROD and
    ''' USER force the view checkboxes to fixed values and hide them. USER also hides the internal
    ''' command group and moves PictureBox1 into its place. INTEG and CHANGE change no layout.
    ''' </summary>
    Private Sub Ctlr_Userlevel_Main_LevelChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ctlr_Userlevel_Main.LevelChanged
        Select Case CType(sender, Ctlr_Userlevel).UserLevel
            Case Ctlr_Userlevel.enUI_Level.DEVELOPER
                CrlParam_All.Ckb_SemplifiedView.Visible = True
                CrlParam_All.Ckb_Developer.Visible = True
                CrlParam_All.Ckb_Factory.Visible = True
                CrlParam_All.Ckb_Prod.Visible = True
                CrlParam_All.Ckb_User.Enabled = True
                CrlParam_All.Ckb_AutoUpdate.Visible = True
                CrlParam_All.Ckb_Calib.Visible = True
                CrlParam_All.Ckb_Conf.Enabled = True
                Chk_LoadStructure.Visible = True
                Ckb_CmdCompleteSequence.Visible = True
                GroupBox_ValvCmd_Internal.Visible = True
                GroupBox_ValvCmd.Visible = True
                PictureBox1.Top = 62
                PictureBox1.Left = 587
                PictureBox1.Height = 50
                PictureBox1.Width = 122
                Btn_Cmd_LoadFactory.Visible = False
                Btn_Cmd_Save.Visible = False
                CrlComm.Btn_MsgWin.Visible = True
                GroupBox_Prod_Fnt.Visible = True
                CltTrace.Ckb_Logs.Visible = True
                CrlMonitor.Ckb_Logs.Visible = True
            Case Ctlr_Userlevel.enUI_Level.SERVICE
                'Code for setting Interface for FACTORY.
                CrlParam_All.Ckb_SemplifiedView.Visible = True
                CrlParam_All.Ckb_Developer.Visible = True
                CrlParam_All.Ckb_Factory.Visible = True
                CrlParam_All.Ckb_Prod.Visible = True
                CrlParam_All.Ckb_User.Enabled = True
                CrlParam_All.Ckb_AutoUpdate.Checked = True
                CrlParam_All.Ckb_AutoUpdate.Visible = False
                CrlParam_All.Ckb_Calib.Checked = True
                CrlParam_All.Ckb_Calib.Visible = True
                CrlParam_All.Ckb_Conf.Checked = True
                CrlParam_All.Ckb_Conf.Enabled = True
                Chk_LoadStructure.Checked = True
                Chk_LoadStructure.Visible = False
                Ckb_CmdCompleteSequence.Checked = True
                Ckb_CmdCompleteSequence.Visible = False
                GroupBox_ValvCmd_Internal.Visible = True
                GroupBox_ValvCmd.Visible = True
                PictureBox1.Top = 62
                PictureBox1.Left = 587
                PictureBox1.Height = 50
                PictureBox1.Width = 122
                Btn_Cmd_LoadFactory.Visible = False
                Btn_Cmd_Save.Visible = False
                CrlComm.Btn_MsgWin.Visible = True
                GroupBox_Prod_Fnt.Visible = False
                CltTrace.Ckb_Logs.Visible = True
                CrlMonitor.Ckb_Logs.Visible = True
            Case Ctlr_Userlevel.enUI_Level.PROD
                'Code for setting Interface for PROD.
                CrlParam_All.Ckb_SemplifiedView.Checked = True
                CrlParam_All.Ckb_SemplifiedView.Visible = False
                CrlParam_All.Ckb_Developer.Checked = False
                CrlParam_All.Ckb_Developer.Visible = False
                CrlParam_All.Ckb_Factory.Checked = False
                CrlParam_All.Ckb_Factory.Visible = False
                CrlParam_All.Ckb_Prod.Checked = True
                CrlParam_All.Ckb_Prod.Visible = True
                CrlParam_All.Ckb_User.Enabled = True
                CrlParam_All.Ckb_AutoUpdate.Checked = True
                CrlParam_All.Ckb_AutoUpdate.Visible = False
                CrlParam_All.Ckb_Calib.Checked = True
                CrlParam_All.Ckb_Calib.Visible = True
                CrlParam_All.Ckb_Conf.Checked = True
                CrlParam_All.Ckb_Conf.Enabled = True
                Chk_LoadStructure.Checked = True
                Chk_LoadStructure.Visible = False
                Ckb_CmdCompleteSequence.Checked = True
                Ckb_CmdCompleteSequence.Visible = False
                GroupBox_ValvCmd_Internal.Visible = True
                GroupBox_ValvCmd.Visible = True
                PictureBox1.Top = 62
                PictureBox1.Left = 587
                PictureBox1.Height = 50
                PictureBox1.Width = 122
                Btn_Cmd_LoadFactory.Visible = False
                Btn_Cmd_Save.Visible = False
                CrlComm.Btn_MsgWin.Visible = True
                GroupBox_Prod_Fnt.Visible = True
                CltTrace.Ckb_Logs.Visible = True
                CrlMonitor.Ckb_Logs.Visible = True
            Case Ctlr_Userlevel.enUI_Level.INTEG
            Case Ctlr_Userlevel.enUI_Level.CHANGE
            Case Ctlr_Userlevel.enUI_Level.USER
                'Code for setting Interface for USER.
                CrlParam_All.Ckb_SemplifiedView.Checked = True
                CrlParam_All.Ckb_SemplifiedView.Visible = False
                CrlParam_All.Ckb_Developer.Checked = False
                CrlParam_All.Ckb_Developer.Visible = False
                CrlParam_All.Ckb_Factory.Checked = False
                CrlParam_All.Ckb_Factory.Visible = False
                CrlParam_All.Ckb_Prod.Checked = False
                CrlParam_All.Ckb_Prod.Visible = False
                CrlParam_All.Ckb_User.Enabled = True
                CrlParam_All.Ckb_AutoUpdate.Checked = True
                CrlParam_All.Ckb_AutoUpdate.Visible = False
                CrlParam_All.Ckb_Calib.Checked = False
                CrlParam_All.Ckb_Calib.Visible = False
                CrlParam_All.Ckb_Conf.Checked = True
                CrlParam_All.Ckb_Conf.Enabled = False
                Chk_LoadStructure.Checked = True
                Chk_LoadStructure.Visible = False
                Ckb_CmdCompleteSequence.Checked = True
                Ckb_CmdCompleteSequence.Visible = False
                GroupBox_ValvCmd_Internal.Visible = False
                GroupBox_ValvCmd.Visible = True
                PictureBox1.Top = GroupBox_ValvCmd_Internal.Top
                PictureBox1.Left = GroupBox_ValvCmd_Internal.Left
                PictureBox1.Height = GroupBox_ValvCmd_Internal.Height
                PictureBox1.Width = GroupBox_ValvCmd_Internal.Width
                Btn_Cmd_LoadFactory.Visible = True
                Btn_Cmd_Save.Visible = True
                CrlComm.Btn_MsgWin.Visible = False
                GroupBox_Prod_Fnt.Visible = False
                CltTrace.Ckb_Logs.Visible = False
                CrlMonitor.Ckb_Logs.Visible = False
        End Select
        ' Runs for every level, including INTEG and CHANGE. It forwards the change to the trace
        ' control and refreshes both lists.
        CltTrace.Ctlr_Userlevel_Main_LevelChanged(sender, e)
        CltTrace.update_datasource()
        CrlMonitor.update_datasource()
    End Sub


    ''' <summary>
    ''' Production save. It commits all three EEPROM areas, then writes parAR to the chosen folder
    ''' and prints a simplified PDF beside it. The file name is built from the valve serial number
    ''' and the year and week.
    ''' </summary>
    Private Sub Btn_Cmd_ProdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_ProdSave.Click
        Dim myCal As System.Globalization.Calendar = System.Globalization.CultureInfo.InvariantCulture.Calendar
        ' Week of the year in the invariant calendar, with weeks starting on Monday. Days before
        ' the first full week count as the last week of the previous year.
        Dim intWeekNumber As Integer = myCal.GetWeekOfYear(Now, Globalization.CalendarWeekRule.FirstFullWeek, DayOfWeek.Monday)
        Dim str_ValveType As String
        Dim str_ValveSn As String
        ' "0#" pads to two digits: 7 becomes "07" and 23 stays "23".
        Dim str_WeekNumber As String = intWeekNumber.ToString("0#")
        Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_USER)
        Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_FACTORY)
        Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_CALIB)
        str_ValveType = CrlParam_All.ValueParam("Valve_Type")
        str_ValveSn = CrlParam_All.ValueParam("Valve_S/N")
        Dim FullNameFile = Txb_ProdSave.Text & "\"
        ' Spaces and both slash characters in the serial number become "_", so it forms a single
        ' file name. For example, serial "AB 12/3" in week 7 gives "MAB_12_3_" followed by the
        ' two-digit year, "07" and ".amt".
        FullNameFile = FullNameFile & "M" & str_ValveSn.Replace(" ", "_").Replace("/", "_").Replace("\", "_")
        FullNameFile = FullNameFile & "_" & Format(Now, "yy") & str_WeekNumber
        FullNameFile = FullNameFile & ".amt"
        ' If the store fails, the name is shown and the method stops, so no PDF is printed.
        If Not FileMan.StoreByFileName(FullNameFile, parAR) Then
            MsgBox("File not saved: " & FullNameFile, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        simplified = True
        Dim fileout As String = FullNameFile.Replace(".amt", ".pdf")
        PrintParameters.PrinterSettings.PrintFileName = fileout
        PrintParameters.DocumentName = fileout
        PrintParameters.Print()
        MsgBox("Finish")
    End Sub


    ''' <summary>
    ''' The folder dialog starts in the directory of the last stored hex file, when one is recorded.
    ''' </summary>
    Private Sub Btn_SeletFileProdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SeletFileProdSave.Click
        If FileMan.LocalStoreApp.LastFullHexName <> "" Then
            FolderBrowserDialog1.SelectedPath = Path.GetDirectoryName(FileMan.LocalStoreApp.LastFullHexName)
        End If
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Txb_ProdSave.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub CtrlStatusBar1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Btn_SeletFileProdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SeletFileProdLoad.Click
        OpenFileDialog1.Filter = "File SOLVETRO Parameters(*.amt)|*.amt"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Production load from the file chosen in TextBox1. It uses 0 as the last LoadByFileName
    ''' argument, then downloads and commits all three EEPROM areas. Any result other than OK does
    ''' nothing and shows no message.
    ''' </summary>
    Private Sub Btn_Cmd_ProdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cmd_ProdLoad.Click
        If FileMan.LoadByFileName(TextBox1.Text, parAR, Me.CrlComm.Cbk_Demo.Checked, 0) = ClsFileMng.eFileResult.OK Then
            CrlParam_All.ListClear()
            CrlParam_All.ListAddPar(parAR)
            Btn_Cmd_DownLoadPar_Click(sender, e)
            Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_USER)
            Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_FACTORY)
            Me.CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_CALIB)
            MsgBox("Finish")
        End If
    End Sub

    ''' <summary>
    ''' Saves the configuration and the current parameter and monitor tables. ClientsShowWindow
    ''' loads these tables back on the first remote connection.
    ''' </summary>
    Private Sub SaveCfgToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCfgToolStripButton.Click
        FileMan.StoreConfig()
        FileMan.StoreParMon(parAR, MonAR)
        MsgBox("SOLVETRO configuration saved !", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "SOLVETRO Config Store")
    End Sub

    ''' <summary>
    ''' The trace control fills the width right of the parameter grid, with a 10 px gap and 25 px
    ''' kept free on the right. Its bottom stops 6 px above the monitor control.
    ''' </summary>
    Private Sub FrmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        CltTrace.Left = Me.CrlParam_All.Left + Me.CrlParam_All.Width + 10
        CltTrace.Width = Me.Width - (CrlParam_All.Left + CrlParam_All.Width + 10) - 25
        CltTrace.Height = CrlMonitor.Top - CltTrace.Top - 6
    End Sub
    ''' <summary>
    ''' Copies typed text into the trackbar. Text that is not an integer, or that lies outside the
    ''' trackbar's range, throws and is ignored by the empty Catch. A value that is accepted and
    ''' changed raises ValueChanged, which sends the force command.
    ''' </summary>
    Private Sub Txb_CmdForce_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txb_CmdForce.TextChanged
        Try
            TrackBar_Cmd.Value = CInt(Txb_CmdForce.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Dragging updates the text box. Its TextChanged handler then sets the trackbar to the value
    ''' it already holds.
    ''' </summary>
    Private Sub TrackBar_Cmd_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_Cmd.Scroll
        Txb_CmdForce.Text = CStr(TrackBar_Cmd.Value)
    End Sub

    ''' <summary>
    ''' Every change in trackbar value sends a force command through the button handler, with the
    ''' current type and freeze time.
    ''' </summary>
    Private Sub TrackBar_Cmd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_Cmd.ValueChanged
        Button_Cmd_ForceRef_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The freeze-time box and its label are shown only for type 1. The force handler still parses
    ''' that box for type 0.
    ''' </summary>
    Private Sub Cbx_ForceReftype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_ForceReftype.SelectedIndexChanged
        If Cbx_ForceReftype.SelectedIndex = 1 Then
            Txb_CmdFrzTime.Visible = True
            Label3.Visible = True
        Else
            Txb_CmdFrzTime.Visible = False
            Label3.Visible = False
        End If
    End Sub

End Class
