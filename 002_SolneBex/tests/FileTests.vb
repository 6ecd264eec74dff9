Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports SolneBex

' Parameter files, printing, production save and load of FrmMain and ClsFileMng against the board
' stand-in; prints go to the machine's default printer (CUPS' cups-pdf queue, PDFs in ~/PDF).
Public Class FileTests
    Implements IDisposable
    ''' <summary>
    ''' The low 16 bits of the tick count as four hex digits (0x1A2B3C gives "2B3C"), so the serials
    ''' and file names of one run differ from those of earlier runs.
    ''' </summary>
    Private Shared ReadOnly Stamp As String = (Environment.TickCount And &HFFFF).ToString("X4")
    ''' <summary>
    ''' Pdf only looks at files written after this moment, which is set when the class is first used
    ''' and moved two seconds back.
    ''' </summary>
    Private Shared ReadOnly Started As Date = Now.AddSeconds(-2)
    Private Shared ReadOnly Accept As Action(Of Form) = Sub(f) f.AcceptButton.PerformClick()

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a fresh connection and
    ''' a parameter load made with these check box states.
    ''' </summary>
    Public Sub New()
        SerialLinkTests.Disconnected()
        SerialLinkTests.Connect(completeSequence:=True)
        Ui(Sub()
               Main.CrlParam_All.Ckb_Developer.Checked = True
               Main.CrlParam_All.Ckb_Conf.Checked = True
               Main.CrlParam_All.Ckb_Calib.Checked = True
               Main.CrlParam_All.Ckb_AutoUpdate.Checked = False
               Main.Btn_Cmd_LdParm.PerformClick()
           End Sub)
        ' Temp("") is the files folder itself.
        Directory.CreateDirectory(Temp(""))
    End Sub

    ' The board's tables go back to their ROM values for the tests that follow.
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui(Sub()
               Main.CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_ROM_CFG)
               Main.CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_ROM_CAL)
           End Sub)
    End Sub

    Private Shared Function Temp(ByVal name As String) As String
        Return Path.Combine(WorkDir, "files", name)
    End Function

    Private Shared Function Button(ByVal text As String) As Action(Of Form)
        ' Clicks the first button anywhere in the form whose text matches exactly; First throws
        ' when there is none, which fails the test.
        Return Sub(f) Descendants(f).OfType(Of Windows.Forms.Button).First(Function(b) b.Text = text).PerformClick()
    End Function

    ''' <summary>
    ''' Picks the load mode and table set by index on FrmLoadParmMode, then confirms with OK; the
    ''' tests below use mode 0 to match rows by name and mode 1 to match them by index.
    ''' </summary>
    Private Shared Function LoadMode(ByVal mode As Integer, ByVal tableSet As Integer) As Action(Of Form)
        Return Sub(f)
                   Dim m = DirectCast(f, FrmLoadParmMode)
                   m.Cbx_LoadMode.SelectedIndex = mode
                   m.Cbx_LoadTypeSet.SelectedIndex = tableSet
                   m.OK_Button.PerformClick()
               End Sub
    End Function

    ''' <summary>The board's table as the program queries it.</summary>
    Private Shared Function Table() As ClsHwCom.Stc_ParRow()
        ' Runs on the UI thread through Ui; pa starts as an empty array.
        Return Ui(Function()
                      Dim pa(-1) As ClsHwCom.Stc_ParRow
                      Main.CrlComm.vCom.Cmd_QueryPar(pa)
                      Return pa
                  End Function)
    End Function

    Private Shared Function Row(ByVal pa As ClsHwCom.Stc_ParRow(), ByVal name As String) As Integer
        ' Gives -1 for an unknown name, so indexing a table with it throws.
        Return Array.FindIndex(pa, Function(r) r.Name = name)
    End Function

    ''' <summary>The board's table with the serial number and R1_VOff changed, stored as a parameter file.</summary>
    Private Shared Function FileWith(ByVal name As String, ByVal sn As String, ByVal r1VOff As Integer) As String
        ' Starts from the board's current rows, so every other row in the file equals the board's.
        Dim pa = Table()
        pa(Row(pa, "Valve_S/N")).Val_Var_String = sn
        pa(Row(pa, "R1_VOff")).Val = r1VOff
        Ui(Sub() Main.FileMan.StoreByFileName(Temp(name), pa))
        Return Temp(name)
    End Function

    Private Shared Sub SetSerial(ByVal sn As String)
        ' The cast requires the Valve_S/N editor to be the STRING editor; its Txt_Value is where
        ' that editor takes new text.
        Enter(DirectCast(ParameterTests.Edit("Valve_S/N"), CtrlParam_TpString).Txt_Value, sn)
    End Sub

    ''' <summary>A value of the board's state: a table row's or an EE copy's.</summary>
    Private Shared Function Board(ByVal section As String, ByVal name As String) As String
        ' The state file holds sections headed by [name]; the rows of a section run until the next
        ' line starting with '['.
        Dim lines = File.ReadAllLines(Path.Combine(WorkDir, "board-state.txt"))
        For Each l In lines.SkipWhile(Function(x) x <> "[" & section & "]").Skip(1).TakeWhile(Function(x) Not x.StartsWith("["))
            Dim f = l.Split("|"c)
            ' Fields are split on '|'; the name is field 2, or the second-to-last field in rows
            ' with fewer than four fields, and the value is the last: "a|R1_VOff|55" gives name
            ' R1_VOff and value "55". Nothing is returned when the name is absent.
            If f(Math.Min(2, f.Length - 2)) = name Then Return f.Last
        Next
        Return Nothing
    End Function

    ''' <summary>The text of a PDF printed since the tests began that holds text.</summary>
    Friend Shared Function Pdf(ByVal text As String) As String
        Dim dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < 60000
            ' Each pass rescans the folder for PDFs newer than Started and converts them to text
            ' with pdftotext -layout; it polls every half second for up to a minute and returns an
            ' empty string on timeout, so the caller's Contains check fails.
            For Each f In If(Directory.Exists(dir), Directory.GetFiles(dir, "*.pdf"), {}).Where(Function(x) File.GetLastWriteTime(x) > Started)
                Using p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & f & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Dim t = p.StandardOutput.ReadToEnd()
                    If t.Contains(text) Then Return t
                End Using
            Next
            Thread.Sleep(500)
        Loop
        Return ""
    End Function

    <Fact>
    Public Sub SaveWritesTheLoadedTableToTheChosenFile()
        SetSerial("VS-1" & Stamp)
        Dim file = Temp("save" & Stamp & ".amt")
        Answer(Sub() Main.SaveToolStripButton.PerformClick(), FileNamed(file))
        Dim pa As ClsHwCom.Stc_ParRow() = Nothing
        ' pa starts as Nothing, so the serial and the row count checked here come from the saved
        ' file.
        Assert.Equal(ClsFileMng.eFileResult.OK, Ui(Function() Main.FileMan.LoadByFileName(file, pa, True, 0)))
        Assert.Equal("VS-1" & Stamp, pa(Row(pa, "Valve_S/N")).Val_Var_String)
        Assert.Equal(Table().Length, pa.Length)
    End Sub

    <Fact>
    Public Sub OpenMergesTheFileAndDownloadsItToTheBoard()
        Dim file = FileWith("open.amt", "VS-2" & Stamp, 0)
        SetSerial("VS-2B")
        ' Answer's result lists the two dialogs in the order they appear: the first is answered
        ' with the file name, the second is accepted.
        Assert.Equal({"Load SolneBex Set", "Form Parameters Load "}, Answer(Sub() Main.OpenToolStripButton.PerformClick(), FileNamed(file), Accept))
        ' Open downloads the merged rows, so the new serial appears in the board's CFG section as
        ' well as in the editor.
        Assert.Equal("VS-2" & Stamp, Board("CFG", "Valve_S/N"))
        Assert.Equal("VS-2" & Stamp, Ui(Function() Main.CrlParam_All.ValueParam("Valve_S/N")))
    End Sub

    <Fact>
    Public Sub PrintGivesAPdfListingTheParameters()
        SetSerial("VS-3" & Stamp)
        ' The first dialog is answered with its No button, and the second is accepted.
        Answer(Sub() Main.PrintToolStripButton.PerformClick(), Button("No"), Accept)
        Dim text = Pdf("VS-3" & Stamp)
        Assert.Contains("Firmware : 2.1.0", text)
        Assert.Contains("Nome = Valve_S/N", text)
        Assert.Contains("VALUE = VS-3" & Stamp, text)
        Assert.Contains("ID String = C000 - Nome = R1_VO", text)
        ' There is one "Nome = " per row: splitting on it gives one piece more than the rows, e.g.
        ' 3 rows give 4 pieces.
        Assert.Equal(Table().Length, text.Split({"Nome = "}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub ProductionSaveStoresTheCopiesWritesTheFileAndPrintsIt()
        Dim sn = "VS-4" & Stamp
        SetSerial(sn)
        ' Production save writes its file into the files folder.
        Ui(Sub() Main.Txb_ProdSave.Text = Temp(""))
        ' Exactly one dialog appears during production save.
        Assert.Single(Answer(Sub() Main.Btn_Cmd_ProdSave.PerformClick(), Accept))
        ' The expected name is M, the serial, an underscore, the two-digit year and the two-digit
        ' week (first full week, weeks starting on Monday); week 5 gives the suffix _yy05.amt.
        Dim week = CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(Now, CalendarWeekRule.FirstFullWeek, DayOfWeek.Monday)
        Assert.True(File.Exists(Temp("M" & sn & "_" & Now.ToString("yy") & week.ToString("00") & ".amt")))
        ' Production save stores user and factory copies of CFG, plus a calibration copy equal to
        ' the working CALIB row.
        Assert.Equal(sn, Board("CFG user", "Valve_S/N"))
        Assert.Equal(sn, Board("CFG factory", "Valve_S/N"))
        Assert.Equal(Board("CALIB", "R1_VOff"), Board("CALIB calib", "R1_VOff"))
        Assert.Contains("Valve serial number", Pdf(sn))
    End Sub

    <Fact>
    Public Sub ProductionLoadPicksTheFileDownloadsItAndStoresTheCopies()
        Dim file = FileWith("prodload.amt", "VS-5" & Stamp, 55)
        Answer(Sub() Main.Btn_SeletFileProdLoad.PerformClick(), FileNamed(file))
        ' The select button puts the chosen path into TextBox1.
        Assert.Equal(file, Ui(Function() Main.TextBox1.Text))
        ' Mode 0 and table set 2, then the second dialog is accepted.
        Answer(Sub() Main.Btn_Cmd_ProdLoad.PerformClick(), LoadMode(0, 2), Accept)
        Assert.Equal("VS-5" & Stamp, Ui(Function() Main.CrlParam_All.ValueParam("Valve_S/N")))
        Assert.Equal("VS-5" & Stamp, Board("CFG user", "Valve_S/N"))
        Assert.Equal("VS-5" & Stamp, Board("CFG factory", "Valve_S/N"))
        ' The file's R1_VOff of 55 reaches the calibration copy.
        Assert.Equal("55", Board("CALIB calib", "R1_VOff"))
    End Sub

    ' The rules those jobs rest on: what a load matches rows on, which tables the choice takes,
    ' and what a missing or foreign file gives.

    ''' <summary>Loads a file into the board's table as Open does at developer level.</summary>
    Private Shared Function Load(ByVal file As String, ByVal ParamArray answers As Action(Of Form)()) As (Res As ClsFileMng.eFileResult, Pa As ClsHwCom.Stc_ParRow(), Dialogs As List(Of String))
        ' Starts from the board's table and answers the dialogs in the order given; Dialogs lists
        ' those that appeared.
        Dim pa = Table()
        Dim res As ClsFileMng.eFileResult
        Dim dialogs = Answer(Sub() res = Main.FileMan.LoadByFileName(file, pa, False, 0), answers)
        Return (res, pa, dialogs)
    End Function

    <Fact>
    Public Sub ByNameMatchesRowsOnTheirNameAndByIndexOnTheirId()
        Dim pa = Table()
        Dim gain = Row(pa, "Gain")
        ' The file holds Gain renamed to Gain_Old, with its value raised by 44.
        pa(gain).Name = "Gain_Old"
        pa(gain).Val += 44
        Ui(Sub() Main.FileMan.StoreByFileName(Temp("renamed.amt"), pa))
        Dim lost = "", added = ""
        Dim byName = Load(Temp("renamed.amt"), LoadMode(0, 2), Sub(f)
                                                                   Dim m = DirectCast(f, LoadReaultMsgBox)
                                                                   lost = m.Txb_lost.Text
                                                                   added = m.Txb_new.Text
                                                                   m.Btn_Ok.PerformClick()
                                                               End Sub)
        Assert.Equal(ClsFileMng.eFileResult.OK, byName.Res)
        ' By name, the board's Gain has no match in the file and is reported lost, while Gain_Old
        ' is reported as new, both under the id P021.
        Assert.Contains("P021 - Gain" & vbCrLf, lost)
        Assert.Contains("P021 - Gain_Old", added)
        ' With no name match, Gain keeps the board's value, which is 44 below the file's.
        Assert.Equal(pa(gain).Val - 44, byName.Pa(gain).Val)
        ' By index, the row matches on its id despite the new name and takes the file's value; no
        ' result box appears, so only the mode form is answered.
        Dim byIndex = Load(Temp("renamed.amt"), LoadMode(1, 2))
        Assert.Equal(ClsFileMng.eFileResult.OK, byIndex.Res)
        Assert.Single(byIndex.Dialogs)
        Assert.Equal(pa(gain).Val, byIndex.Pa(gain).Val)
    End Sub

    <Theory, InlineData(0), InlineData(1), InlineData(2)>
    Public Sub TableSetChoiceTakesTheTablesItsLabelNames(ByVal choice As Integer)
        Dim before = Table()
        ' The value is 7 above the board's, so a load that takes the file's R1_VOff is visible.
        Dim r1 = before(Row(before, "R1_VOff")).Val + 7
        Dim file = FileWith("set" & choice & ".amt", "VS-R" & choice, r1)
        Dim label = ""
        Dim r = Load(file, Sub(f)
                               label = DirectCast(f, FrmLoadParmMode).Cbx_LoadTypeSet.Items(choice).ToString
                               LoadMode(0, choice)(f)
                           End Sub)
        ' The label, not the index, decides the outcome: a set labelled with Application takes the
        ' serial, and one labelled with Calibration takes R1_VOff; a label with neither leaves
        ' both unchanged.
        Assert.Equal(label.Contains("Application"), r.Pa(Row(r.Pa, "Valve_S/N")).Val_Var_String = "VS-R" & choice)
        Assert.Equal(label.Contains("Calibration"), r.Pa(Row(r.Pa, "R1_VOff")).Val = r1)
    End Sub

    <Fact>
    Public Sub MissingAndForeignFilesGiveTheCodesResults()
        ' A missing file gives FILENOTFOUD and a plain-text file gives FILEERROR, both without any
        ' dialog.
        Dim missing = Load(Temp("missing.amt"))
        Assert.Equal(ClsFileMng.eFileResult.FILENOTFOUD, missing.Res)
        Assert.Empty(missing.Dialogs)
        File.WriteAllText(Temp("foreign.amt"), "not a parameter file")
        Dim foreign = Load(Temp("foreign.amt"))
        Assert.Equal(ClsFileMng.eFileResult.FILEERROR, foreign.Res)
        Assert.Empty(foreign.Dialogs)
    End Sub
End Class
