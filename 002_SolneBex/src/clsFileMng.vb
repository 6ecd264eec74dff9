Imports SolneBex.ClsHwCom
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization

''' <summary>
''' Loads and saves three kinds of data with BinaryFormatter: the application settings, the
''' parameter and monitor row arrays, and user-chosen .amt parameter sets. When an .amt set is
''' loaded, its rows are merged into the board's rows and any mismatches are reported.
''' </summary>
Public Class ClsFileMng

    ''' <summary>
    ''' Holds the application settings. LoadConfig fills it from App.xmt or AppRtm.xmt, and
    ''' StoreConfig writes it back. Its Com, Prm, Mon and Trc sections are handed to four FrmMain
    ''' controls.
    ''' </summary>
    Public LocalStoreApp As New ClsStoreApp
    ''' <summary>
    ''' Holds the current parameter set. Name is the path of the last .amt file stored or loaded,
    ''' and Param.ParmList holds its rows. LoadByFileName replaces the whole object with the one it
    ''' deserializes.
    ''' </summary>
    Public LocalStoreSet As New ClsStoreSet
    Public LocalStoreSetXml As New ClsStoreSetXml

    ''' <summary>
    ''' A failed open or read does not stop this method. The Deserialize step then falls into its
    ''' Catch, which sets Mon.ISet(0..3) to -1 on the existing LocalStoreApp, and the four controls
    ''' are still configured.
    ''' </summary>
    Public Sub LoadConfig()
        Dim formatter As New BinaryFormatter()
        Dim filePath As String = String.Empty
        Dim Par2Open As String = ""
        Dim fileStream As Stream

        ' The run mode picks the file: REMOTE_USED reads AppRtm.xmt and any other mode reads
        ' App.xmt. IIf returns Object, which is converted to String here.
        Par2Open = IIf(My.Application.Run_mode = My.Application.En_AppRunMode.REMOTE_USED, "AppRtm", "App")

        ' The data directory is looked up relative to the current working directory: first two
        ' levels up, then one level up, then the current one. The first path whose file opens is
        ' used. For example, started in X\bin\Debug, the first try is X\data\App.xmt.
        Try
            filePath = "..\..\data\" & Par2Open & ".xmt"
            fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Try
                filePath = "..\data\" & Par2Open & ".xmt"
                fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
            Catch
                Try
                    filePath = ".\data\" & Par2Open & ".xmt"
                    fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
                Catch
                    ' This runs only when all three opens failed, and the message shows the last
                    ' path tried. fileStream then holds nothing, so the Deserialize below throws
                    ' and the defaults branch runs.
                    MsgBox("directory ""Data"" : " & filePath & " - not found")
                End Try
            End Try
        End Try

        Try
            ' On success this replaces the whole LocalStoreApp object, so values set on the
            ' previous instance are dropped.
            LocalStoreApp = CType(formatter.Deserialize(fileStream), ClsStoreApp)
            fileStream.Close()
            fileStream.Dispose()
        Catch
            ' These defaults are written when there is no stream or its content does not
            ' deserialize as ClsStoreApp. The rest of LocalStoreApp is left as it was.
            LocalStoreApp.Mon.ISet(0) = -1
            LocalStoreApp.Mon.ISet(1) = -1
            LocalStoreApp.Mon.ISet(2) = -1
            LocalStoreApp.Mon.ISet(3) = -1
        Finally
            ' This closes the stream again after a successful read; calling Close more than once
            ' on a stream is allowed.
            If fileStream IsNot Nothing Then fileStream.Close()
        End Try
        ' A deserialized object can carry Nothing sections. Each missing one gets a fresh
        ' instance, so every AppSetting call below receives an object.
        If LocalStoreApp.Com Is Nothing Then LocalStoreApp.Com = New ClsStoreApp_Com
        If LocalStoreApp.Prm Is Nothing Then LocalStoreApp.Prm = New ClsStoreApp_Prm
        If LocalStoreApp.Mon Is Nothing Then LocalStoreApp.Mon = New ClsStoreApp_Mon
        If LocalStoreApp.Trc Is Nothing Then LocalStoreApp.Trc = New ClsStoreApp_Trc

        ' Each control receives the section object held in LocalStoreApp itself, not a copy, since
        ' the sections are reference types.
        FrmMain.CrlComm.AppSetting(LocalStoreApp.Com)
        FrmMain.CrlParam_All.AppSetting(LocalStoreApp.Prm)
        FrmMain.CrlMonitor.AppSetting(LocalStoreApp.Mon)
        FrmMain.CltTrace.AppSetting(LocalStoreApp.Trc)
    End Sub
    ''' <summary>
    ''' Collects the current settings from the four controls into LocalStoreApp and serializes it.
    ''' The file name is chosen the same way as in LoadConfig.
    ''' </summary>
    Public Sub StoreConfig()

        'pezza....
        LocalStoreApp.Mon.ISet(0) = -1
        LocalStoreApp.Mon.ISet(1) = -1
        LocalStoreApp.Mon.ISet(2) = -1
        LocalStoreApp.Mon.ISet(3) = -1

        ' ISet is reset before the controls update their sections, so any value these update calls
        ' place in ISet is the one that gets saved.
        FrmMain.CrlComm.AppSettingUpdate(LocalStoreApp.Com)
        FrmMain.CrlParam_All.AppSettingUpdate(LocalStoreApp.Prm)
        FrmMain.CrlMonitor.AppSettingUpdate(LocalStoreApp.Mon)
        FrmMain.CltTrace.AppSettingUpdate(LocalStoreApp.Trc)

        'preparo StoreItem
        Dim formatter As New BinaryFormatter()
        Dim filePath As String = String.Empty
        Dim Par2Open As String = ""
        Dim fileStream As Stream

        Par2Open = IIf(My.Application.Run_mode = My.Application.En_AppRunMode.REMOTE_USED, "AppRtm", "App")

        ' Create only needs the directory to exist: it makes the file or truncates an existing
        ' one. So the first of the three directories that exists receives the file. This can
        ' differ from the directory LoadConfig read when an earlier directory exists without the
        ' file.
        Try
            filePath = "..\..\data\" & Par2Open & ".xmt"
            fileStream = File.Open(filePath, FileMode.Create)
        Catch
            Try
                filePath = "..\data\" & Par2Open & ".xmt"
                fileStream = File.Open(filePath, FileMode.Create)
            Catch
                Try
                    filePath = ".\data\" & Par2Open & ".xmt"
                    fileStream = File.Open(filePath, FileMode.Create)
                Catch
                    MsgBox("directory ""Data"" : " & filePath & " - not found")
                    ' With no data directory found, the method returns without writing, and the
                    ' collected settings stay only in memory.
                    Exit Sub
                End Try
            End Try
        End Try
        Try
            ' A failure here is swallowed; the message is kept only in a local. Create has already
            ' emptied the file, so after a failure it can be empty or partly written.
            formatter.Serialize(fileStream, LocalStoreApp)
            fileStream.Close()
            fileStream.Dispose()
        Catch ex As Exception
            Dim errormessage As String = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Reads ParAR from AppXp*.xmt and MonAR from AppXm*.xmt, finding each file with the same
    ''' three-directory search as LoadConfig. The two reads are independent, so a failure on the
    ''' first does not stop the second.
    ''' </summary>
    Public Sub LoadParMon(ByRef ParAR As Stc_ParRow(), ByRef MonAR As Stc_MonRow())
        Dim formatter As New BinaryFormatter()
        Dim filePath As String = String.Empty
        Dim Par2Open As String = ""
        Dim fileStream As Stream

        ' REMOTE_USED selects the Rtm variants, as in LoadConfig.
        Par2Open = IIf(My.Application.Run_mode = My.Application.En_AppRunMode.REMOTE_USED, "AppXpRtm", "AppXp")
        Try
            filePath = "..\..\data\" & Par2Open & ".xmt"
            fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Try
                filePath = "..\data\" & Par2Open & ".xmt"
                fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
            Catch
                Try
                    filePath = ".\data\" & Par2Open & ".xmt"
                    fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
                Catch
                    MsgBox("directory ""Data"" : " & filePath & " - not found")
                End Try
            End Try
        End Try
        Try
            ' ParAR is ByRef and is assigned only when deserialization succeeds. On any failure
            ' the caller's variable keeps the array it had.
            ParAR = CType(formatter.Deserialize(fileStream), Stc_ParRow())
            fileStream.Close()
            fileStream.Dispose()
        Catch
        End Try

        Par2Open = IIf(My.Application.Run_mode = My.Application.En_AppRunMode.REMOTE_USED, "AppXmRtm", "AppXm")
        Try
            filePath = "..\..\data\" & Par2Open & ".xmt"
            ' If all three opens fail, fileStream still refers to the first read's closed stream,
            ' or to nothing. Either way the Deserialize below throws and MonAR stays unchanged.
            fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Try
                filePath = "..\data\" & Par2Open & ".xmt"
                fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
            Catch
                Try
                    filePath = ".\data\" & Par2Open & ".xmt"
                    fileStream = File.Open(filePath, FileMode.Open, FileAccess.Read)
                Catch
                    MsgBox("directory ""Data"" : " & filePath & " - not found")
                End Try
            End Try
        End Try
        Try
            MonAR = CType(formatter.Deserialize(fileStream), Stc_MonRow())
            fileStream.Close()
            fileStream.Dispose()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Writes ParAR and MonAR to the same files LoadParMon reads, using StoreConfig's Create-based
    ''' directory search.
    ''' </summary>
    Public Sub StoreParMon(ByRef ParAR As Stc_ParRow(), ByRef MonAR As Stc_MonRow())
        Dim formatter As New BinaryFormatter()
        Dim filePath As String = String.Empty
        Dim Par2Open As String = ""
        Dim fileStream As Stream

        Par2Open = IIf(My.Application.Run_mode = My.Application.En_AppRunMode.REMOTE_USED, "AppXpRtm", "AppXp")
        Try
            filePath = "..\..\data\" & Par2Open & ".xmt"
            fileStream = File.Open(filePath, FileMode.Create)
        Catch
            Try
                filePath = "..\data\" & Par2Open & ".xmt"
                fileStream = File.Open(filePath, FileMode.Create)
            Catch
                Try
                    filePath = ".\data\" & Par2Open & ".xmt"
                    fileStream = File.Open(filePath, FileMode.Create)
                Catch
                    MsgBox("directory ""Data"" : " & filePath & " - not found")
                    ' Leaving here also skips the MonAR write.
                    Exit Sub
                End Try
            End Try
        End Try
        Try
            ' A failed ParAR write is swallowed, and the MonAR write still runs.
            formatter.Serialize(fileStream, ParAR)
            fileStream.Close()
            fileStream.Dispose()
        Catch ex As Exception
            Dim errormessage As String = ex.Message
        End Try

        Par2Open = IIf(My.Application.Run_mode = My.Application.En_AppRunMode.REMOTE_USED, "AppXmRtm", "AppXm")
        Try
            filePath = "..\..\data\" & Par2Open & ".xmt"
            fileStream = File.Open(filePath, FileMode.Create)
        Catch
            Try
                filePath = "..\data\" & Par2Open & ".xmt"
                fileStream = File.Open(filePath, FileMode.Create)
            Catch
                Try
                    filePath = ".\data\" & Par2Open & ".xmt"
                    fileStream = File.Open(filePath, FileMode.Create)
                Catch
                    MsgBox("directory ""Data"" : " & filePath & " - not found")
                    ' Leaving here leaves ParAR written but MonAR not.
                    Exit Sub
                End Try
            End Try
        End Try
        Try
            formatter.Serialize(fileStream, MonAR)
            fileStream.Close()
            fileStream.Dispose()
        Catch ex As Exception
            Dim errormessage As String = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick an .amt set and loads it into pa through LoadByFileName with mode 0
    ''' (parameters). If the user cancels, the dialog result is returned. After OK, any eFileResult
    ''' other than OK, FILENOTCOMPATIBLE included, becomes Abort.
    ''' </summary>
    Public Function Load(ByVal ofd_load As OpenFileDialog, ByRef pa() As Stc_ParRow, ByVal demo As Boolean) As DialogResult
        Dim formatter As New BinaryFormatter()

        ofd_load.AddExtension = True
        ' Path.GetDirectoryName throws on an empty string, so the start folder is set only once a
        ' set has a Name.
        If LocalStoreSet.Name <> "" Then
            ofd_load.InitialDirectory = Path.GetDirectoryName(LocalStoreSet.Name)
        End If
        ofd_load.FileName = LocalStoreSet.Name
        ofd_load.Multiselect = False

        ofd_load.Filter = "File SOLVETRO Parameters(*.amt)|*.amt"
        ofd_load.Title = "Load SolneBex Set"
        Load = ofd_load.ShowDialog()
        If Load = DialogResult.OK Then
            Load = IIf(LoadByFileName(ofd_load.FileName, pa, demo, 0) = eFileResult.OK, DialogResult.OK, DialogResult.Abort)
        End If
    End Function
    ''' <summary>
    ''' Deserializes an .amt set into LocalStoreSet and merges its rows into pa. In demo mode the
    ''' file's rows are copied wholesale. Otherwise mode 0 imports them as parameters and any other
    ''' mode as monitor rows. Results: FILEERROR when the content does not deserialize, FILENOTFOUD
    ''' when opening fails or the mode dialog is cancelled, otherwise what ImportStoreSetN returns.
    ''' </summary>
    Public Function LoadByFileName(ByVal filename As String, ByRef pa() As Stc_ParRow, _
                                    ByVal demo As Boolean, ByVal mode As Integer) As eFileResult

        ' The binder limits the types the stream may name to this program's assembly. Any other
        ' type makes Deserialize throw, and the Catch below turns that into FILEERROR. Only this
        ' load uses the binder.
        Dim formatter As New BinaryFormatter() With {.Binder = New ClsStoreSetBinder}
        Dim loadedFileType As eImportType
        Dim loadedTabId As en_CfgTabID

        LoadByFileName = eFileResult.OK
        Try
            Dim fs As Stream
            Dim xmlSerializer As XmlSerializer
            Dim fr As Stream
            Dim name As String
            Dim dirName As String
            Dim i As Integer

            ' Name is set before anything is read, so it holds the chosen path even when the load
            ' then fails.
            LocalStoreSet.Name = filename

            name = Path.GetFileNameWithoutExtension(LocalStoreSet.Name)
            dirName = Path.GetDirectoryName(LocalStoreSet.Name) & "\" & Path.GetFileNameWithoutExtension(LocalStoreSet.Name)

            ' Empties the current row list first. If Deserialize then fails, LocalStoreSet keeps
            ' this empty list and the new Name.
            ReDim LocalStoreSet.Param.ParmList(-1)
            If True Then
                ' An open failure here is caught not locally but by the outer Catch, which returns
                ' FILENOTFOUD.
                fs = File.Open(LocalStoreSet.Name, FileMode.Open, FileAccess.Read)
                Try
                    ' On success the whole object is replaced, so Name afterwards is the Name
                    ' stored in the file, not necessarily filename. StoreByFileName stores the
                    ' save path there.
                    LocalStoreSet = CType(formatter.Deserialize(fs), ClsStoreSet)
                Catch
                    fs.Close()
                    fs.Dispose()
                    Return eFileResult.FILEERROR
                End Try
                fs.Close()
                fs.Dispose()
            Else
                xmlSerializer = New XmlSerializer(LocalStoreSetXml.GetType)
                Try
                    fr = File.Open(LocalStoreSet.Name & "x", FileMode.Open, FileAccess.Read)
                    Try
                        LocalStoreSetXml = CType(xmlSerializer.Deserialize(fr), ClsStoreSetXml)
                        ReDim LocalStoreSet.Param.ParmList(LocalStoreSetXml.Param.ParmList.Length - 1)
                        For i = 0 To LocalStoreSetXml.Param.ParmList.Length - 1
                            LocalStoreSet.Param.ParmList(i).ID = CInt(LocalStoreSetXml.Param.ParmList(i).ID)
                            LocalStoreSet.Param.ParmList(i).Idx = LocalStoreSetXml.Param.ParmList(i).Idx
                            LocalStoreSet.Param.ParmList(i).Name = LocalStoreSetXml.Param.ParmList(i).Name
                            LocalStoreSet.Param.ParmList(i).VarType = LocalStoreSetXml.Param.ParmList(i).VarType
                            LocalStoreSet.Param.ParmList(i).Val = LocalStoreSetXml.Param.ParmList(i).Val
                            LocalStoreSet.Param.ParmList(i).Val_Var_Scal = LocalStoreSetXml.Param.ParmList(i).Val_Var_Scal
                            LocalStoreSet.Param.ParmList(i).Val_Var_String = LocalStoreSetXml.Param.ParmList(i).Val_Var_String
                            LocalStoreSet.Param.ParmList(i).Val_Var_VarGain = LocalStoreSetXml.Param.ParmList(i).Val_Var_VarGain
                            LocalStoreSet.Param.ParmList(i).Val_Var_LinFnc = LocalStoreSetXml.Param.ParmList(i).Val_Var_LinFnc
                            LocalStoreSet.Param.ParmList(i).Val_Var_LinTFnc = LocalStoreSetXml.Param.ParmList(i).Val_Var_LinTFnc
                            LocalStoreSet.Param.ParmList(i).Min = LocalStoreSetXml.Param.ParmList(i).Min
                            LocalStoreSet.Param.ParmList(i).Max = LocalStoreSetXml.Param.ParmList(i).Max
                            LocalStoreSet.Param.ParmList(i).Dec = LocalStoreSetXml.Param.ParmList(i).Dec
                            LocalStoreSet.Param.ParmList(i).Descr = LocalStoreSetXml.Param.ParmList(i).Descr
                            LocalStoreSet.Param.ParmList(i).Format = LocalStoreSetXml.Param.ParmList(i).Format
                            LocalStoreSet.Param.ParmList(i).TabType = LocalStoreSetXml.Param.ParmList(i).TabType
                            LocalStoreSet.Param.ParmList(i).Atrib = LocalStoreSetXml.Param.ParmList(i).Atrib
                            LocalStoreSet.Param.ParmList(i).ID_str = FrmMain.CrlComm.vCom.GetTypeDefinitioTypeChar(LocalStoreSetXml.Param.ParmList(i).TabType, CInt(LocalStoreSetXml.Param.ParmList(i).ID))
                            LocalStoreSet.Param.ParmList(i).Units = New clsHwCom_Unit(LocalStoreSet.Param.ParmList(i).VarType, LocalStoreSet.Param.ParmList(i).Format, LocalStoreSet.Param.ParmList(i).Dec, LocalStoreSet.Param.ParmList(i).Min, LocalStoreSet.Param.ParmList(i).Max)
                            FrmMain.CrlComm.vCom.Set_Val_Converted(LocalStoreSet.Param.ParmList(i))
                        Next
                    Catch
                    End Try
                    fr.Close()
                    fr.Dispose()
                Catch ex As Exception
                    Dim errormessage As String = ex.Message
                End Try
            End If

            ' Demo mode skips all matching: pa becomes a copy of the file's entire array, and no
            ' report is shown.
            If demo Then
                ReDim pa(LocalStoreSet.Param.ParmList.Length - 1)
                ' Clone gives pa an array object of its own, so resizing pa later does not touch
                ' LocalStoreSet.
                pa = CType(LocalStoreSet.Param.ParmList.Clone, Stc_ParRow())
            Else
                If mode = 0 Then 'Parameter
                    ' Only DEVELOPER users choose the match rule and the tab set. Everyone else
                    ' imports configuration rows by name, with the report shown.
                    If FrmMain.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                        FrmLoadParmMode.ShowDialog()
                        If FrmLoadParmMode.DialogResult = Windows.Forms.DialogResult.OK Then

                            ' Index 0 matches by name and index 1 matches by ID_str (ByIndex).
                            ' With no selection, loadedFileType keeps its default of 0, which is
                            ' ByName.
                            Select Case FrmLoadParmMode.Cbx_LoadMode.SelectedIndex
                                Case 0
                                    loadedFileType = eImportType.ByName
                                Case 1
                                    loadedFileType = eImportType.ByIndex
                            End Select
                            ' Index 0 selects configuration rows, 1 calibration rows and 2 all
                            ' rows. ImportStoreSetN tests these values with a bitwise And.
                            Select Case FrmLoadParmMode.Cbx_LoadTypeSet.SelectedIndex
                                Case 0
                                    loadedTabId = en_CfgTabID.FRM_TAB_TP_CFG
                                Case 1
                                    loadedTabId = en_CfgTabID.FRM_TAB_TP_CALIB
                                Case 2
                                    loadedTabId = en_CfgTabID.FRM_TAB_TP_ALL
                            End Select
                            LoadByFileName = ImportStoreSetN(pa, LocalStoreSet.Param.ParmList, loadedFileType, loadedTabId, True)

                        Else
                            ' Cancelling the mode dialog reports FILENOTFOUD even though the file
                            ' was read; pa is left untouched in this case.
                            LoadByFileName = eFileResult.FILENOTFOUD
                        End If
                        ' Disposing the default form instance means the next access creates a new
                        ' form.
                        FrmLoadParmMode.Dispose()
                    Else
                        LoadByFileName = ImportStoreSetN(pa, LocalStoreSet.Param.ParmList, eImportType.ByName, en_CfgTabID.FRM_TAB_TP_CFG, True)
                    End If
                Else 'Monitor
                    ' Monitor rows are matched by name on the monitor tab with no report dialog,
                    ' so this path returns OK however many rows went unmatched.
                    LoadByFileName = ImportStoreSetN(pa, LocalStoreSet.Param.ParmList, eImportType.ByName, en_CfgTabID.FRM_TAB_TP_MON, False)
                End If
            End If
            ' This is recorded for every load that gets here, FILENOTCOMPATIBLE and a cancelled
            ' mode dialog included. FILEERROR returns before this line.
            LocalStoreApp.LastFullCfgName = filename
        Catch ex As Exception
            LoadByFileName = eFileResult.FILENOTFOUD
        End Try
    End Function
    ''' <summary>
    ''' Copies a matched file row over the board's row but keeps one board field: Idx when matching
    ''' ByIndex, Name when matching ByName. With ByName the names are already equal, so every other
    ''' field, Idx included, comes from the file.
    ''' </summary>
    Private Sub CopyParameterRow(ByVal type As eImportType, _
                                 ByRef destination As Stc_ParRow, ByRef source As Stc_ParRow)
        ' Both fields are saved first because the whole-row assignment below overwrites them.
        Dim saveIdx As Integer = destination.Idx
        Dim saveName As String = destination.Name

        destination = source
        If type = eImportType.ByIndex Then
            destination.Idx = saveIdx
        Else
            destination.Name = saveName
        End If
    End Sub
    ''' <summary>
    ''' Matches over the whole arrays by Name or Idx. Board rows with no file row go to notFound and
    ''' file rows with no board row go to notLoaded. A matched row is copied only when its board
    ''' TabType shares a bit with tabType. Any mismatch gives FILENOTCOMPATIBLE, whatever the user
    ''' does in the dialog.
    ''' </summary>
    Private Function ImportStoreSet(ByRef destination() As Stc_ParRow, ByRef source() As Stc_ParRow, _
                                   ByVal type As eImportType, ByVal tabType As en_CfgTabID, ByVal verbose As Boolean) As eFileResult
        Dim notFound As New List(Of Stc_ParRow)
        Dim notLoaded As New List(Of Stc_ParRow)
        Dim msg_1 As String
        Dim msg_2 As String
        Dim par As Stc_ParRow
        Dim resMsg As LoadReaultMsgBox
        Dim i As Integer
        Dim j As Integer

        ImportStoreSet = eFileResult.OK
        ' When the inner loop ends without Exit For, VB leaves j equal to source.Length, and that
        ' value marks a board row with no counterpart. With an empty source, every destination row
        ' is reported.
        For i = 0 To destination.Length - 1
            For j = 0 To source.Length - 1
                If type = eImportType.ByName Then
                    If destination(i).Name = source(j).Name Then Exit For
                Else
                    If destination(i).Idx = source(j).Idx Then Exit For
                End If
            Next
            If j = source.Length Then
                notFound.Add(destination(i))
            End If
        Next

        For i = 0 To source.Length - 1
            For j = 0 To destination.Length - 1
                If type = eImportType.ByName Then
                    If destination(j).Name = source(i).Name Then
                        ' This is a bitwise test, and a nonzero result counts as True. A row on a
                        ' tab outside tabType is matched but neither copied nor reported.
                        If (destination(j).TabType And tabType) Then
                            CopyParameterRow(type, destination(j), source(i))
                        End If
                        Exit For
                    End If
                Else
                    If destination(j).Idx = source(i).Idx Then
                        If (destination(j).TabType And tabType) Then
                            CopyParameterRow(type, destination(j), source(i))
                        End If
                        Exit For
                    End If
                End If
            Next
            If j = destination.Length Then
                notLoaded.Add(source(i))
            End If
        Next
        msg_1 = ""
        msg_2 = ""
        If notFound.Count <> 0 Then
            msg_1 = "Parameters not present on the file:" & vbCrLf
            For Each par In notFound
                msg_1 &= par.Idx.ToString & " - " & par.Name & vbCrLf
            Next
            msg_1 &= vbCrLf
        End If
        If notLoaded.Count <> 0 Then
            msg_2 = "Parameters not present on the board:" & vbCrLf
            For Each par In notLoaded
                msg_2 &= par.Idx.ToString & " - " & par.Name & vbCrLf
            Next
        End If
        If (Not String.IsNullOrEmpty(msg_1) Or Not String.IsNullOrEmpty(msg_2)) And verbose Then
            resMsg = New LoadReaultMsgBox
            resMsg.Txb_lost.Text = msg_1
            resMsg.Txb_new.Text = msg_2
            resMsg.ShowDialog()
        End If
        ImportStoreSet = IIf(Not String.IsNullOrEmpty(msg_1) Or Not String.IsNullOrEmpty(msg_2), _
                                eFileResult.FILENOTCOMPATIBLE, _
                                eFileResult.OK)
    End Function
    ''' <summary>
    ''' Works like ImportStoreSet, but each array is split into a leading block of FRM_TAB_TP_CFG
    ''' rows and the rest, and rows are matched only within the same block. The CFG blocks are
    ''' compared when tabType has the CFG bit, the remaining blocks when it has the CALIB bit.
    ''' ByIndex matches on ID_str. Copies into destination are made before the report is shown.
    ''' </summary>
    Private Function ImportStoreSetN(ByRef destination() As Stc_ParRow, ByRef source() As Stc_ParRow, _
                                    ByVal type As eImportType, ByVal tabType As en_CfgTabID, ByVal verbose As Boolean) As eFileResult
        Dim notFound As New List(Of Stc_ParRow)
        Dim notLoaded As New List(Of Stc_ParRow)
        Dim msg_1 As String
        Dim msg_2 As String
        Dim par As Stc_ParRow
        Dim resMsg As LoadReaultMsgBox
        Dim idx_lastCfg_destination As Integer
        Dim idx_firstCfg_destination As Integer
        Dim idx_lastCfg_source As Integer
        Dim idx_firstCfg_source As Integer
        Dim len_destination As Integer
        Dim len_source As Integer
        Dim notFound_Cal As New List(Of Stc_ParRow)
        Dim notLoaded_Cal As New List(Of Stc_ParRow)
        Dim idx_lastCal_destination As Integer
        Dim idx_lastCal_source As Integer
        Dim i As Integer
        Dim j As Integer

        ' Finds the first row whose TabType is not exactly FRM_TAB_TP_CFG. The CFG rows must come
        ' first, since a CFG row after that point is treated as part of the second block. Example:
        ' CFG, CFG, CALIB, CALIB gives i = 2, and an all-CFG array gives i = Length.
        For i = 0 To destination.Length - 1
            If Not (destination(i).TabType = en_CfgTabID.FRM_TAB_TP_CFG) Then Exit For 'search for idx_FirstCal_destination
        Next

        For j = 0 To source.Length - 1
            If Not (source(j).TabType = en_CfgTabID.FRM_TAB_TP_CFG) Then Exit For 'search for idx_FirstCal_source
        Next

        idx_lastCal_destination = 0
        idx_lastCal_source = 0
        ' idx_firstCfg_* and idx_lastCfg_* both hold the index where the CFG block ends and the
        ' second block begins.
        idx_firstCfg_destination = i
        idx_firstCfg_source = j
        idx_lastCfg_destination = idx_firstCfg_destination
        idx_lastCfg_source = idx_firstCfg_source
        len_destination = destination.Length - idx_firstCfg_destination
        len_source = source.Length - idx_firstCfg_source

        If type = eImportType.ByName Then
            If (tabType And en_CfgTabID.FRM_TAB_TP_CFG) Then
                ' A board CFG row with no same-named CFG row in the file goes to notFound. If the
                ' file has no CFG rows, idx_lastCfg_source is 0, the inner loop never runs and j
                ' stays 0, so every board CFG row is reported.
                For i = 0 To idx_lastCfg_destination - 1
                    For j = 0 To idx_lastCfg_source - 1
                        If destination(i).Name = source(j).Name Then Exit For
                    Next
                    If j = idx_lastCfg_source Then
                        notFound.Add(destination(i)) 'Add cfg par not load 
                    End If
                Next
            End If

            ' The second block runs from the first non-CFG row to the end and holds every tab
            ' type, not only calibration rows. A board row there counts as found only if the
            ' file's second block has the same name.
            If (tabType And en_CfgTabID.FRM_TAB_TP_CALIB) Then
                'little waste of time, but more logical
                For i = idx_firstCfg_destination To destination.Length - 1
                    For j = idx_firstCfg_source To source.Length - 1
                        If destination(i).Name = source(j).Name Then Exit For
                    Next
                    ' In this block the inner loop ends at source.Length, so that value is the
                    ' not-found marker.
                    If j = source.Length Then
                        notFound.Add(destination(i))
                    End If
                Next
            End If

            If (tabType And en_CfgTabID.FRM_TAB_TP_CFG) Then
                For i = 0 To idx_lastCfg_source - 1
                    For j = 0 To idx_lastCfg_destination - 1
                        If destination(j).Name = source(i).Name Then
                            ' As in ImportStoreSet, a matched row on a tab outside tabType is
                            ' neither copied nor reported.
                            If (destination(j).TabType And tabType) Then
                                CopyParameterRow(type, destination(j), source(i))
                            End If
                            Exit For
                        End If
                    Next
                    If j = idx_lastCfg_destination Then
                        notLoaded.Add(source(i)) 'Add not used cfg par 
                    End If
                Next
            End If

            If (tabType And en_CfgTabID.FRM_TAB_TP_CALIB) Then
                'little waste of time, but more logical
                For i = idx_firstCfg_source To source.Length - 1
                    For j = idx_firstCfg_destination To destination.Length - 1
                        If destination(j).Name = source(i).Name Then
                            If (destination(j).TabType And tabType) Then
                                CopyParameterRow(type, destination(j), source(i))
                            End If
                            Exit For
                        End If
                    Next
                    If j = destination.Length Then
                        notLoaded.Add(source(i))
                    End If
                Next
            End If
        Else    'ByIndex
            ' Follows the ByName path but keys on ID_str. CopyParameterRow then keeps the board
            ' row's Idx.
            If (tabType And en_CfgTabID.FRM_TAB_TP_CFG) Then
                For i = 0 To idx_lastCfg_destination - 1
                    For j = 0 To idx_lastCfg_source - 1
                        If destination(i).ID_str = source(j).ID_str Then Exit For
                    Next
                    If j = idx_lastCfg_source Then
                        notFound.Add(destination(i)) 'Add cfg par not load 
                    End If
                Next
            End If

            If (tabType And en_CfgTabID.FRM_TAB_TP_CALIB) Then
                'little waste of time, but more logical
                For i = idx_firstCfg_destination To destination.Length - 1
                    For j = idx_firstCfg_source To source.Length - 1
                        If destination(i).ID_str = source(j).ID_str Then Exit For
                    Next
                    If j = source.Length Then
                        notFound.Add(destination(i))
                    End If
                Next
            End If

            If (tabType And en_CfgTabID.FRM_TAB_TP_CFG) Then
                For i = 0 To idx_lastCfg_source - 1
                    For j = 0 To idx_lastCfg_destination - 1
                        If destination(j).ID_str = source(i).ID_str Then
                            If (destination(j).TabType And tabType) Then
                                CopyParameterRow(type, destination(j), source(i))
                            End If
                            Exit For
                        End If
                    Next
                    If j = idx_lastCfg_destination Then
                        notLoaded.Add(source(i)) 'Add not used cfg par 
                    End If
                Next
            End If

            If (tabType And en_CfgTabID.FRM_TAB_TP_CALIB) Then
                'little waste of time, but more logical
                For i = idx_firstCfg_source To source.Length - 1
                    For j = idx_firstCfg_destination To destination.Length - 1
                        If destination(j).ID_str = source(i).ID_str Then
                            If (destination(j).TabType And tabType) Then
                                CopyParameterRow(type, destination(j), source(i))
                            End If
                            Exit For
                        End If
                    Next
                    If j = destination.Length Then
                        notLoaded.Add(source(i))
                    End If
                Next
            End If
        End If

        msg_1 = ""
        msg_2 = ""
        ' The report lines list ID_str and Name, where ImportStoreSet lists Idx.
        If notFound.Count <> 0 Then
            msg_1 = "Parameters not present on the file:" & vbCrLf
            For Each par In notFound
                msg_1 &= par.ID_str & " - " & par.Name & vbCrLf
            Next
            msg_1 &= vbCrLf
        End If

        If notLoaded.Count <> 0 Then
            msg_2 = "Parameters not present on the board:" & vbCrLf
            For Each par In notLoaded
                msg_2 &= par.ID_str & " - " & par.Name & vbCrLf
            Next
        End If
        ' Txb_lost shows board rows missing from the file, and Txb_new shows file rows missing
        ' from the board.
        If (Not String.IsNullOrEmpty(msg_1) Or Not String.IsNullOrEmpty(msg_2)) And verbose Then
            resMsg = New LoadReaultMsgBox
            resMsg.Txb_lost.Text = msg_1
            resMsg.Txb_new.Text = msg_2
            resMsg.ShowDialog()

            ' Only OK in the report dialog gives OK; any other close gives FILENOTCOMPATIBLE.
            ' Either way, rows already copied into destination stay copied.
            ImportStoreSetN = IIf(Not resMsg.DialogResult = DialogResult.OK, eFileResult.FILENOTCOMPATIBLE, eFileResult.OK)
        Else
            ' This is also reached with verbose False, which returns OK even when rows went
            ' unmatched.
            ImportStoreSetN = eFileResult.OK
        End If
    End Function
    ''' <summary>
    ''' Asks for a target .amt path, starting in the current set's folder, and writes pa there
    ''' through StoreByFileName. The Boolean result is not passed on.
    ''' </summary>
    Public Sub Store(ByVal sfd_save As SaveFileDialog, ByRef pa() As Stc_ParRow)
        sfd_save.AddExtension = True
        If LocalStoreSet.Name <> "" Then
            sfd_save.InitialDirectory = Path.GetDirectoryName(LocalStoreSet.Name)
        End If
        sfd_save.FileName = Path.GetFileName(LocalStoreSet.Name)
        sfd_save.Filter = "File SOLVETRO Parameters (*.amt)|*.amt"
        sfd_save.CreatePrompt = False
        sfd_save.Title = "Save SolneBex Set"
        If sfd_save.ShowDialog() = DialogResult.OK Then
            StoreByFileName(sfd_save.FileName, pa)
        End If
    End Sub
    ''' <summary>
    ''' Saves pa as the current set: LocalStoreSet's Name and row list are replaced, then the whole
    ''' object is serialized. Returns True only when the file was written, and only then does
    ''' LastFullCfgName change.
    ''' </summary>
    Public Function StoreByFileName(ByVal filename As String, ByRef pa() As Stc_ParRow) As Boolean
        StoreByFileName = False
        Try
            With LocalStoreSet
                Dim name As String
                Dim fs As Stream
                Dim formatter As New BinaryFormatter()

                ' Name and ParmList are updated before the write, so they keep the new values even
                ' if the write fails.
                .Name = filename
                name = Path.GetFileNameWithoutExtension(.Name)

                ReDim .Param.ParmList(pa.Length - 1)
                ' Clone makes a separate array, so resizing pa later does not change the stored
                ' set.
                .Param.ParmList = CType(pa.Clone, Stc_ParRow())

                Try
                    ' Create makes or truncates the file. If the open fails, for example on a bad
                    ' path or missing access, the method returns False.
                    fs = File.Open(.Name, FileMode.Create)
                    Try
                        formatter.Serialize(fs, LocalStoreSet)
                    Catch ex As Exception
                        Dim errormessage As String = ex.Message
                        fs.Close()
                        Return False
                    End Try
                    fs.Close()
                    fs.Dispose()
                Catch ex As Exception
                    Dim errormessage As String = ex.Message
                    Return False
                End Try
                LocalStoreApp.LastFullCfgName = filename
                StoreByFileName = True
            End With
        Catch ex As Exception
            Dim errormessage As String = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' LoadByFileName also returns FILENOTFOUD for a cancelled mode dialog and for any unexpected
    ''' exception.
    ''' </summary>
    Public Enum eFileResult
        OK
        FILEERROR
        FILENOTFOUD
        FILENOTCOMPATIBLE
    End Enum
    ''' <summary>
    ''' ByIndex matches rows on Idx in ImportStoreSet but on ID_str in ImportStoreSetN.
    ''' </summary>
    Private Enum eImportType
        ByName
        ByIndex
    End Enum

End Class
''' <summary>
''' A parameter set file may come from elsewhere: it may name only this program's own types, so
''' reading it builds no other object. Its files hold only these.
''' </summary>
Friend Class ClsStoreSetBinder
    Inherits System.Runtime.Serialization.SerializationBinder
    ''' <summary>
    ''' Called for each type the stream names. Only the simple assembly name is compared; version,
    ''' culture and public key token are ignored. The type is then looked up in this assembly with
    ''' throwOnError True, so an unknown type name throws instead of returning Nothing. Any other
    ''' assembly is rejected with a SerializationException carrying the type name.
    ''' </summary>
    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        If New Reflection.AssemblyName(assemblyName).Name = GetType(ClsStoreSet).Assembly.GetName().Name Then Return GetType(ClsStoreSet).Assembly.GetType(typeName, True)
        Throw New System.Runtime.Serialization.SerializationException(typeName)
    End Function
End Class
