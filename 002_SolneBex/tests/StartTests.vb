Imports System.IO
Imports Xunit
Imports SolneBex

' Jobs of the main window that need no board: offline mode, user levels, settings, help.
Public Class StartTests
    ''' <summary>
    ''' Sets the user level through the main window's level control.
    ''' </summary>
    Private Shared Sub SetLevel(ByVal level As Ctlr_Userlevel.enUI_Level)
        Ui(Sub() Main.Ctlr_Userlevel_Main.setlevel(level))
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithItsParts()
        Ui(Sub()
               ' The window title carries a four-part version number.
               Assert.Matches("Rev\. \d+\.\d+\.\d+\.\d+", Main.Text)
               Assert.True(Main.ToolStrip1.Visible)
               For Each c As Control In {Main.CrlComm, Main.CrlParam_All, Main.CrlMonitor, Main.CltTrace, Main.CrlDiagnostic_Bar, Main.CtrlStatusBar1}
                   Assert.True(c.Visible, c.Name)
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub OfflineConnectLoadsTablesIntoGridMonitorAndTrace()
        ' Developer level is set first so that the filter boxes used below are available.
        SetLevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
        Ui(Sub()
               ' The offline parameters are of the factory class (access bits 4).
               Main.CrlParam_All.Ckb_Factory.Checked = True
               Main.Ckb_CmdCompleteSequence.Checked = True
               Main.CrlComm.Cbk_Demo.Checked = True
               Main.CrlComm.Button_Connect.PerformClick()
           End Sub)
        ' At least eight rows must be visible, one for each CFG row of the offline table.
        Dim rows = Ui(Function() Main.CrlParam_All.DGW_Param.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Count())
        Assert.True(rows >= 8, "visible rows: " & rows)
        ' The first offline row has the description "test".
        Assert.Equal("test", Ui(Function() CStr(Main.CrlParam_All.DGW_Param.Rows(0).Cells(CInt(CrlParam.dgw_fields_types.IDX_DESC)).Value)))
        ' Each monitor picker and trace picker lists the offline monitors after its "<----->".
        For Each owner As Control In {Main.CrlMonitor, Main.CltTrace}
            ' Item 0 is the "<----->" entry, so more than one item means the offline monitors were
            ' added.
            Dim items = Ui(Function() Descendants(owner).OfType(Of CrlMonitorElm)().First().Cbx_Mon.Items.Count)
            Assert.True(items > 1, owner.Name & " items: " & items)
        Next
        ' Each offline monitor picked shows its own row's format.
        Dim el = Ui(Function() Descendants(Main.CrlMonitor).OfType(Of CrlMonitorElm)().First())
        ' Each pair is a picker index and the format expected in the value box's tooltip. Index 0
        ' is skipped because it is the empty entry.
        For Each pick In {(1, "Volt"), (2, "A;1.0;100"), (3, "ms;2.0;0")}
            Ui(Sub() el.Cbx_Mon.SelectedIndex = pick.Item1)
            Assert.Equal(pick.Item2, Ui(Function() el.ToolTipMon.GetToolTip(el.Txb_Mon)))
        Next
        ' Disconnects so that the next test starts unconnected.
        Ui(Sub() Main.CrlComm.Button_UnConnect.PerformClick())
    End Sub

    <Fact>
    Public Sub FilterShowsRowsByAccessBitsAndTable()
        SetLevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
        Ui(Sub()
               Main.CrlComm.Cbk_Demo.Checked = True
               Main.Ckb_CmdCompleteSequence.Checked = True
               Main.CrlComm.Button_Connect.PerformClick()
           End Sub)
        ' Offline rows: 8 CFG rows with access 20 (class 4), CALIB rows with access 33, 40, 36.
        Dim visible = Function(conf As Boolean, calib As Boolean, factory As Boolean, developer As Boolean) Ui(Function()
                          Dim p = Main.CrlParam_All
                          p.Ckb_Developer.Checked = developer
                          p.Ckb_Factory.Checked = factory
                          p.Ckb_Prod.Checked = factory
                          p.Ckb_Conf.Checked = conf
                          p.Ckb_Calib.Checked = calib
                          Return String.Join(",", p.DGW_Param.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) CStr(r.Cells(CInt(CrlParam.dgw_fields_types.IDX_ID_STR)).Value)))
                      End Function)
        ' Configuration table with the factory class: all eight CFG rows.
        Assert.Equal("C1,C2,C3,C4,C5,C6,C7,C8", visible(True, False, True, False))
        ' Calibration table without the developer box: P2 (access 40) stays hidden.
        Assert.Equal("P1,P3", visible(False, True, True, False))
        Assert.Equal("P1,P2,P3", visible(False, True, True, True))
        ' With no class box checked, no row is shown.
        Assert.Equal("", visible(True, False, False, False))
        Ui(Sub() Main.CrlComm.Button_UnConnect.PerformClick())
    End Sub

    <Fact>
    Public Sub LoginSetsEachLevelAndWrongPairFallsBackToUser()
        ' Each entry is a user name, a password and the level it should give. The factory login
        ' gives SERVICE level, and a wrong password gives USER.
        Dim pairs = {("Developer", "<PASSWORD_A>", Ctlr_Userlevel.enUI_Level.DEVELOPER),
                     ("Factory", "<PASSWORD_B>", Ctlr_Userlevel.enUI_Level.SERVICE),
                     ("Production", "<PASSWORD_C>", Ctlr_Userlevel.enUI_Level.PROD),
                     ("Developer", "wrong", Ctlr_Userlevel.enUI_Level.USER)}
        For Each p In pairs
            ' The level is reset to PROD before each login, so a USER result can only come from
            ' the wrong-pair fallback.
            SetLevel(Ctlr_Userlevel.enUI_Level.PROD)
            Ui(Sub()
                   Dim f As New frm_Login
                   f.Show()
                   f.UsernameTextBox.Text = p.Item1
                   f.PasswordTextBox.Text = p.Item2
                   f.OK.PerformClick()
               End Sub)
            Assert.Equal(p.Item3, Ui(Function() Main.Ctlr_Userlevel_Main.UserLevel))
        Next
        ' The program's file holds no password.
        Dim program = Text.Encoding.Unicode.GetString(File.ReadAllBytes(GetType(frm_Login).Assembly.Location))
        ' Only the first three entries are real passwords; "wrong" is left out.
        Assert.All(pairs.Take(3), Sub(p) Assert.DoesNotContain(p.Item2, program))
        ' The level handlers show the controls of the level: the factory login shows the factory boxes.
        SetLevel(Ctlr_Userlevel.enUI_Level.SERVICE)
        ' SERVICE level shows the factory filter box and hides the production group.
        Assert.True(Ui(Function() Main.CrlParam_All.Ckb_Factory.Visible AndAlso Not Main.GroupBox_Prod_Fnt.Visible))
        SetLevel(Ctlr_Userlevel.enUI_Level.USER)
        Assert.False(Ui(Function() Main.CrlParam_All.Ckb_Prod.Visible))
        ' Cancel keeps the level.
        Ui(Sub()
               Dim f As New frm_Login
               f.Show()
               f.UsernameTextBox.Text = "Developer"
               f.PasswordTextBox.Text = "<PASSWORD_A>"
               ' The correct developer pair is typed, but Cancel is pressed, so the level stays
               ' USER.
               f.Cancel.PerformClick()
           End Sub)
        Assert.Equal(Ctlr_Userlevel.enUI_Level.USER, Ui(Function() Main.Ctlr_Userlevel_Main.UserLevel))
    End Sub

    <Fact>
    Public Sub SavedSettingsAreRestored()
        ' The settings are stored, changed and loaded again, so the asserts can only pass if
        ' loading restored the stored values.
        Ui(Sub()
               Main.CrlComm.Chk_Autoconnect.Checked = True
               Main.CltTrace.Txb_Time.Text = "120"
               Main.FileMan.StoreConfig()
               Main.CrlComm.Chk_Autoconnect.Checked = False
               Main.CltTrace.Txb_Time.Text = "300"
               Main.FileMan.LoadConfig()
           End Sub)
        Assert.True(File.Exists(Path.Combine(WorkDir, "data", "App.xmt")))
        Assert.True(Ui(Function() Main.CrlComm.Chk_Autoconnect.Checked))
        Assert.Equal("120", Ui(Function() Main.CltTrace.Txb_Time.Text))
        ' Autoconnect is cleared again, or the restored setting would start connecting in later
        ' tests.
        Ui(Sub() Main.CrlComm.Chk_Autoconnect.Checked = False)
        ' The saved port is found again after another port is listed ahead of it.
        BoardStandIn.Start()
        SerialLinkTests.SelectPort("COM7")
        Ui(Sub() Main.FileMan.StoreConfig())
        ' An empty file named COM5 in the working folder puts a second port in the list ahead of
        ' COM7.
        File.WriteAllText(Path.Combine(WorkDir, "COM5"), "")
        Try
            SerialLinkTests.SelectPort("COM5")
            Ui(Sub() Main.FileMan.LoadConfig())
            ' Loading picks the saved port by its name, not by its position in the list.
            Assert.Equal("Serial port (COM7)", Ui(Function() Main.CrlComm.cboCOM.Text))
        Finally
            ' The file is removed even on failure so that later port lists do not show COM5.
            File.Delete(Path.Combine(WorkDir, "COM5"))
        End Try
    End Sub

    <Fact>
    Public Sub HelpShowsProgramNameAndVersion()
        ' Opens the About box, reads its product and version labels, and closes it again.
        Dim text = Ui(Function()
                          Dim a As New About
                          a.Show()
                          Dim s = a.Lbl_Product.Text & " " & a.Lbl_Version.Text
                          a.Close()
                          Return s
                      End Function)
        Assert.Matches("\S+ Version \d+\.\d+\.\d+\.\d+", text)
    End Sub
End Class
