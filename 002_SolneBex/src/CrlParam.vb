' Shows a list of device parameter rows in a grid, filters them by access-level checkboxes and the
' current user level, and opens a type-specific editor control below the grid for the selected
' row. ListClear and then ListAddPar fill the grid and keep the same rows in _ParRowList, so grid
' row i and array element i describe the same parameter. Edits come back from the editor through
' Ctrl_TPevt, or are typed into the grid and handled in DGW_Param_CellValueChanged. Both paths
' update _ParRowList and the grid and raise ParmSend for the owner. ValueParam and ValueParamSet
' let other threads read and write a parameter by name by marshalling onto the UI thread. The
' GetMessage* functions turn rows into plain-text dumps.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>
''' User control that owns the parameter grid, the current editor (Ctrl_TP) and the parameter array.
''' _EditableCelRun gates grid-change handling. The editor's location (a) and size (s) are
''' recomputed on load and resize.
''' </summary>
Public Class CrlParam


    Const SPACER As Integer = 15
    ''' <summary>
    ''' Separators used by the text dumps: cParSeparator joins paired values such as x and y, and
    ''' cParSpaceBig indents and spaces fields.
    ''' </summary>
    Const cParSeparator As String = ", "
    Const cParSpace As String = " "
    Const cParSpaceBig As String = "     "


    ''' <summary>
    ''' Column indexes of the grid, in the order the cells are filled in ListAddPar. IDX_NELEM comes
    ''' last and equals the column count (14), so it sizes the row array and must stay after every
    ''' real column.
    ''' </summary>
    Public enum dgw_fields_types As Integer
        IDX_ID = CInt(0)
        IDX_ID_STR
        IDX_NAME
        IDX_VARTYPE
        IDX_VAL_RAW
        IDX_VAL_CONV
        IDX_VAL_UNIT
        IDX_MIN
        IDX_MAX
        IDX_DEC
        IDX_DESC
        IDX_FORM
        IDX_TABTYPE
        IDX_ATRIB
        ' Always theese
        IDX_NELEM
    End Enum

    ''' <summary>
    ''' Local copy of the variable type codes, compared against the grid's VARTYPE cell, which holds
    ''' ClsHwCom.en_CfgVarType values. The comparisons in this class work only while both enums keep
    ''' the same numeric codes.
    ''' </summary>
    Public Enum enFrm_Var_type As Integer
        FRM_VAR_TP_NULL = 0
        FRM_VAR_TP_UCHAR = 1
        FRM_VAR_TP_SEL_UCHAR = 2
        FRM_VAR_TP_INT = 3
        FRM_VAR_TP_UINT = 4
        FRM_VAR_TP_LONG = 5
        FRM_VAR_TP_ULONG = 6
        FRM_VAR_TP_FLOAT = 7
        ''' <summary>
        ''' FRM_VAR_TP_STRUCT (16) is the dividing line used in this class. Codes below it (0 to 7)
        ''' are treated as scalars that the grid itself validates. Codes above it are structured
        ''' values whose edits are forwarded from Ctrl_TPevt. Code 16 itself falls into neither
        ''' path.
        ''' </summary>
        FRM_VAR_TP_STRUCT = 16
        FRM_VAR_TP_SCALE = 17
        FRM_VAR_TP_LIN_FNCT = 18
        FRM_VAR_TP_VAR_GAIN = 19
        FRM_VAR_TP_VAR_PID_001 = 20
        FRM_VAR_TP_STRING = 21
        FRM_VAR_TP_LINT_FNCT = 22
        FRM_VAR_TP_VAR_GAINN = 23
    End Enum


    ''' <summary>
    ''' Raised when a parameter change should go to the owner. The args are a SendEventArgsParm
    ''' carrying the row and the AutoUpdate checkbox state. For relayed editor events, the editor's
    ''' own args are passed on unchanged.
    ''' </summary>
    Public Event ParmSend As EventHandler
    ''' <summary>
    ''' Relayed unchanged from the curve editors' ForceRef event through Ctrl_ForceReferece.
    ''' </summary>
    Public Event ForceRef As EventHandler

    ''' <summary>
    ''' The editor currently shown under the grid, created in DGW_Param_SelectionChanged for the
    ''' selected row's type. It is Nothing when no row is selected, and it is disposed and replaced
    ''' on every selection change.
    ''' </summary>
    Public WithEvents Ctrl_TP As Control


    ''' <summary>
    ''' Parameter rows in grid-row order. The code indexes it by grid row (CurrentCellAddress.Y,
    ''' e.RowIndex) and by each row's Idx field, so those three must agree.
    ''' </summary>
    Dim _ParRowList() As ClsHwCom.Stc_ParRow
    ''' <summary>
    ''' False while the grid is being cleared or filled, so DGW_Param_CellValueChanged ignores those
    ''' writes. It is True once ListAddPar has finished.
    ''' </summary>
    Dim _EditableCelRun As Boolean

    ''' <summary>
    ''' Delegate types matching ValueParamSet and ValueParam, used to re-call them through
    ''' Control.Invoke on the UI thread.
    ''' </summary>
    Public Delegate Function ValueParamSet_CallBack(ParName As String, ByRef val As Object) As Boolean
    Public Delegate Function ValueParam_CallBack(ParName As String) As Object

    ''' <summary>
    ''' Settings of the CtrlParam_TpLinTFnct editor, kept here because that editor is recreated on
    ''' every selection. They are read back from the outgoing editor, handed to the next one, and
    ''' saved and restored through AppSetting and AppSettingUpdate.
    ''' </summary>
    Private Prm_TpLinTFnct_MonY As Integer
    Private Prm_TpLinTFnct_MonX As Integer


    ''' <summary>
    ''' Turns off grid-change handling before removing rows, so the clear is not taken as user
    ''' edits. It stays off until the next ListAddPar finishes.
    ''' </summary>
    Public Sub ListClear()
        _EditableCelRun = False
        ' Clear DGW
        DGW_Param.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Fills the grid with one row per parameter, in argument order, and keeps the same array as
    ''' _ParRowList. The grid must be empty first (ListClear), or grid row numbers will no longer
    ''' match array indexes. Afterwards it applies the checkbox filter and enables grid-change
    ''' handling.
    ''' </summary>
    Public Sub ListAddPar(ParamArray ParRow() As ClsHwCom.Stc_ParRow)
        Dim i As Integer

        ' A single 14-element buffer (indexes 0 to 13) reused for every row. DataGridView copies
        ' the values out when Rows.Add is called with an object array.
        Dim Row_object(dgw_fields_types.IDX_NELEM - 1) As Object


        ' The array is kept by reference. Later writes through _ParRowList(index) change the
        ' elements of this same array.
        _ParRowList = ParRow

        ' Each element is a copy of the structure. Its Units conversion is set to Scaled before
        ' Val_Converted and the unit text are read into the row.
        For Each e As ClsHwCom.Stc_ParRow In ParRow

            ' Forcing Scaing value 
            e.Units.Conversion = clsHwCom_Unit.DataConversion.Scaled

            ' Convert Datain CrlParam 
            Row_object(dgw_fields_types.IDX_ID) = e.ID
            Row_object(dgw_fields_types.IDX_ID_STR) = e.ID_str
            Row_object(dgw_fields_types.IDX_NAME) = e.Name
            Row_object(dgw_fields_types.IDX_VARTYPE) = e.VarType
            Row_object(dgw_fields_types.IDX_VAL_CONV) = e.Val_Converted
            Row_object(dgw_fields_types.IDX_VAL_UNIT) = e.Units.Unit()
            ' The raw-value column shows the part of the structure that belongs to the type: Val
            ' for plain numbers, or the matching sub-structure or string for structured types.
            ' Types not listed fall to Val.
            Select Case e.VarType
                Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT
                    Row_object(dgw_fields_types.IDX_VAL_RAW) = e.Val
                Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_STRING
                    Row_object(dgw_fields_types.IDX_VAL_RAW) = e.Val_Var_String
                Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                    Row_object(dgw_fields_types.IDX_VAL_RAW) = e.Val_Var_LinFnc
                Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                    Row_object(dgw_fields_types.IDX_VAL_RAW) = e.Val_Var_LinTFnc
                Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                    Row_object(dgw_fields_types.IDX_VAL_RAW) = e.Val_Var_VarGain
                Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                    Row_object(dgw_fields_types.IDX_VAL_RAW) = e.Val_Var_VarGainN
                Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SCALE
                    Row_object(dgw_fields_types.IDX_VAL_RAW) = e.Val_Var_Scal
                ' No value is written for this type, so the raw cell keeps what the shared buffer
                ' already holds.
                Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_PID_001
                    ' VarType = Type External
                Case Else
                    Row_object(dgw_fields_types.IDX_VAL_RAW) = e.Val
            End Select
            Row_object(dgw_fields_types.IDX_MIN) = e.Min
            Row_object(dgw_fields_types.IDX_MAX) = e.Max
            Row_object(dgw_fields_types.IDX_DEC) = e.Dec
            Row_object(dgw_fields_types.IDX_DESC) = e.Descr
            Row_object(dgw_fields_types.IDX_FORM) = e.Format
            Row_object(dgw_fields_types.IDX_TABTYPE) = e.TabType
            Row_object(dgw_fields_types.IDX_ATRIB) = e.Atrib

            ' Nothing is raised here even though cells change, because _EditableCelRun is still
            ' False.
            DGW_Param.Rows.Add(Row_object)
        Next


        ' Builds the visibility mask from the checkboxes. A higher level also sets every lower
        ' level's flag, so Developer alone yields USER, PROD, FACTORY and DEVELOPER. CONFIG and
        ' CALIB are independent additions. filter splits the result into its low four bits and the
        ' rest.
        i = 0

        If Ckb_User.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.USER
        If Ckb_Prod.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.USER Or clsHwCom.Cfg_Par_TabType.PROD
        If Ckb_Factory.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.USER Or clsHwCom.Cfg_Par_TabType.PROD Or clsHwCom.Cfg_Par_TabType.FACTORY
        If Ckb_Developer.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.USER Or clsHwCom.Cfg_Par_TabType.PROD Or clsHwCom.Cfg_Par_TabType.FACTORY Or clsHwCom.Cfg_Par_TabType.DEVELOPER
        If Ckb_Conf.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.CONFIG
        If Ckb_Calib.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.CALIB

        ' Hides the rows that fail the mask and the user-level rules before handling is enabled,
        ' so the visibility changes cause no parameter sends.
        filter(DGW_Param, i)
        _EditableCelRun = True
    End Sub

    ''' <summary>
    ''' Case-insensitive linear search by name. The first match wins when names repeat. No match
    ''' gives an empty Nullable (HasValue False). ListAddPar must have run first, and name must not
    ''' be Nothing, because ToUpper is called on it.
    ''' </summary>
    Public Function SearchParam(name As String) As Nullable(Of ClsHwCom.Stc_ParRow)

        For Each e As ClsHwCom.Stc_ParRow In _ParRowList
            ' Returns a copy of the structure, so changing the result does not change _ParRowList.
            If e.Name.ToUpper = name.ToUpper Then Return e
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the value part that fits the parameter's type: Val for numeric types, the string for
    ''' STRING, or the sub-structure for curve, gain and scale types. It returns Nothing for an
    ''' unknown name or an unlisted type such as NULL or STRUCT. It may be called from any thread.
    ''' </summary>
    Public Function ValueParam(ParName As String) As Object

        ' When called off the UI thread, the call is repeated on the UI thread through Invoke and
        ' that result is returned, so the array and grid are only touched on the UI thread.
        If Me.InvokeRequired Then
            Dim d As New ValueParam_CallBack(AddressOf ValueParam)
            Return Me.Invoke(d, New Object() {ParName})
        Else

            Dim x As Nullable(Of ClsHwCom.Stc_ParRow) = SearchParam(ParName)

            If x.HasValue Then
                Dim param As ClsHwCom.Stc_ParRow = x.Value

                ' PID_001 returns the LinFnc sub-structure, the same field that ValueParamSet
                ' writes for this type.
                Select Case param.VarType
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT
                        Return x.Value.Val
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_INT
                        Return x.Value.Val
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                        Return x.Value.Val_Var_LinFnc
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                        Return x.Value.Val_Var_LinTFnc
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LONG
                        Return x.Value.Val
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SCALE
                        Return x.Value.Val_Var_Scal
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                        Return x.Value.Val
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_STRING
                        Return x.Value.Val_Var_String
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_UCHAR
                        Return x.Value.Val
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_UINT
                        Return x.Value.Val
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_ULONG
                        Return x.Value.Val
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                        Return x.Value.Val_Var_VarGain
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                        Return x.Value.Val_Var_VarGainN
                    Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_PID_001
                        Return x.Value.Val_Var_LinFnc


                End Select

            End If

            ' Reached for an unknown name and for type codes without a case above.
            Return Nothing

        End If


    End Function

    ''' <summary>
    ''' Writes a value by parameter name into _ParRowList and into the grid's raw cell, then sends
    ''' it to the device through FrmMain.CrlComm.vCom. It returns True when the name was found, and
    ''' False when it was not found or any step threw, because the Catch falls through to the end of
    ''' the function.
    ''' </summary>
    Public Function ValueParamSet(ParName As String, ByRef val As Object) As Boolean

        Dim ParSearched As Nullable(Of ClsHwCom.Stc_ParRow)
        Dim _ret As Boolean = False

        ' Re-runs on the UI thread through Invoke and converts the boxed result back to Boolean.
        If Me.InvokeRequired Then
            Dim d As New ValueParamSet_CallBack(AddressOf ValueParamSet)
            Return CBool(Me.Invoke(d, New Object() {ParName, val}))
        Else

            ' Set 
            Try

                ' The found copy is used only for its VarType and Idx. The write goes to
                ' _ParRowList at position Idx, which must equal the row's place in the array and
                ' in the grid.
                ParSearched = SearchParam(ParName)

                If ParSearched.HasValue Then

                    Dim param As ClsHwCom.Stc_ParRow = ParSearched.Value

                    ' Numeric types are stored through CLng, so a Single such as 2.6 becomes 3 and
                    ' 2.5 becomes 2, because CLng rounds to nearest even. Structured types take
                    ' val as is, and STRING takes CStr(val).
                    Select Case param.VarType
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT
                            _ParRowList(ParSearched.Value.Idx).Val = CLng(val)
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_INT
                            _ParRowList(ParSearched.Value.Idx).Val = CLng(val)
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                            _ParRowList(ParSearched.Value.Idx).Val_Var_LinFnc = val
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                            _ParRowList(ParSearched.Value.Idx).Val_Var_LinTFnc = val
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LONG
                            _ParRowList(ParSearched.Value.Idx).Val = CLng(val)
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SCALE
                            _ParRowList(ParSearched.Value.Idx).Val_Var_Scal = val
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                            _ParRowList(ParSearched.Value.Idx).Val = CLng(val)
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_STRING
                            _ParRowList(ParSearched.Value.Idx).Val_Var_String = CStr(val)
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_UCHAR
                            _ParRowList(ParSearched.Value.Idx).Val = CLng(val)
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_UINT
                            _ParRowList(ParSearched.Value.Idx).Val = CLng(val)
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_ULONG
                            _ParRowList(ParSearched.Value.Idx).Val = CLng(val)
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                            _ParRowList(ParSearched.Value.Idx).Val_Var_VarGain = val
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                            _ParRowList(ParSearched.Value.Idx).Val_Var_VarGainN = val
                        Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_PID_001
                            _ParRowList(ParSearched.Value.Idx).Val_Var_LinFnc = val

                    End Select

                    ' Writing the raw cell raises DGW_Param_CellValueChanged. For scalar types,
                    ' that re-parses the cell, checks Min and Max, and raises ParmSend. Selecting
                    ' the cell moves the grid selection, which rebuilds the editor through
                    ' SelectionChanged.
                    DGW_Param.Rows(ParSearched.Value.Idx).Cells(CInt(CrlParam.dgw_fields_types.IDX_VAL_RAW)).Value = val
                    DGW_Param.Rows(ParSearched.Value.Idx).Cells(CInt(CrlParam.dgw_fields_types.IDX_VAL_RAW)).Selected = True

                    ' Sends the stored row, not the local copy, so the value converted above is
                    ' what goes out. The update command follows the set command.
                    FrmMain.CrlComm.vCom.Cmd_SetPar(_ParRowList(ParSearched.Value.Idx))
                    FrmMain.CrlComm.vCom.Cmd_UpdateParAll()

                    Return True

                Else
                    Return False
                End If


            Catch ex As Exception

            End Try

        End If


    End Function


    ''' <summary>
    ''' Dump of several rows: a header line with the version, then each row's GetMessagePrint block,
    ''' in argument order.
    ''' </summary>
    Public Function GetMessagesPrint(ver As String, ParamArray ParRow() As ClsHwCom.Stc_ParRow) As String
        Dim p As ClsHwCom.Stc_ParRow
        GetMessagesPrint = "OBE 10 - Ver. " & ver & vbCrLf


        For Each p In ParRow
            GetMessagesPrint = GetMessagesPrint & GetMessagePrint(p)
        Next

        Return GetMessagesPrint

    End Function

    ''' <summary>
    ''' Same as GetMessagesPrint but with each row's one-line-per-field GetMessagePrintSemplified
    ''' form.
    ''' </summary>
    Public Function GetMessagesPrintSemplified(ver As String, ParamArray ParRow() As ClsHwCom.Stc_ParRow) As String
        Dim p As ClsHwCom.Stc_ParRow
        GetMessagesPrintSemplified = "OBE 10 - Ver. " & ver & vbCrLf


        For Each p In ParRow
            GetMessagesPrintSemplified = GetMessagesPrintSemplified & GetMessagePrintSemplified(p)
        Next

        Return GetMessagesPrintSemplified

    End Function


    ''' <summary>
    ''' Multi-line dump of one row: a separator, identification, limits, description, format, table
    ''' type and attribute, then a type-specific value section. Unknown type codes print the code
    ''' and Val.
    ''' </summary>
    Public Function GetMessagePrint(pr As ClsHwCom.Stc_ParRow) As String
        Dim i As Integer
        GetMessagePrint = ""

        GetMessagePrint = GetMessagePrint & vbCrLf
        GetMessagePrint = GetMessagePrint & "---------------------------------------------------------" & vbCrLf & vbCrLf

        GetMessagePrint = GetMessagePrint & "Identification" & vbCrLf
        GetMessagePrint = GetMessagePrint & "ID = " & pr.ID.ToString & " - ID String = " & pr.ID_str & " - Nome = " & pr.Name & vbCrLf

        GetMessagePrint = GetMessagePrint & "General data" & vbCrLf
        GetMessagePrint = GetMessagePrint & "Min = " & pr.Min.ToString & " - Max = " & pr.Max.ToString & " - Decimal places = " & pr.Dec.ToString & vbCrLf
        GetMessagePrint = GetMessagePrint & "Description = " & pr.Descr & vbCrLf
        GetMessagePrint = GetMessagePrint & "Format <" & pr.Format & "> TabType = " & pr.TabType.ToString & " - Attrib <" & pr.Atrib.ToString & ">" & vbCrLf


        ' SEL_UCHAR prints both Val and the scale sub-structure's InType. Curve types print every
        ' coefficient as the pair Coef,Shf for a0 to a4 on the negative and positive sides.
        Select Case pr.VarType
            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_SEL_UCHAR " & vbCrLf
                GetMessagePrint = GetMessagePrint & "VALUE = " & pr.Val.ToString & cParSeparator & pr.Val_Var_Scal.InType.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_INT
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_INT " & vbCrLf
                GetMessagePrint = GetMessagePrint & "VALUE = " & pr.Val.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LONG
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_LONG " & vbCrLf
                GetMessagePrint = GetMessagePrint & "VALUE = " & pr.Val.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_FLOAT " & vbCrLf
                GetMessagePrint = GetMessagePrint & "VALUE = " & pr.Val.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_LIN_FNCT " & vbCrLf
                GetMessagePrint = GetMessagePrint & "Active = " & If(pr.Val_Var_LinFnc.Active <> 0, "True", "False") & vbCrLf
                GetMessagePrint = GetMessagePrint & "     Type = " & pr.Val_Var_LinFnc.Type.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Negative coeff :  - a0 = " & pr.Val_Var_LinFnc.Ncoef.a0.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_LinFnc.Ncoef.a1.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_LinFnc.Ncoef.a2.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_LinFnc.Ncoef.a3.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_LinFnc.Ncoef.a4.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a4.Shf.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Positive coeff :  - a0 = " & pr.Val_Var_LinFnc.Pcoef.a0.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_LinFnc.Pcoef.a1.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_LinFnc.Pcoef.a2.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_LinFnc.Pcoef.a3.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_LinFnc.Pcoef.a4.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a4.Shf.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_LINT_FNCT " & vbCrLf
                GetMessagePrint = GetMessagePrint & "Type = " & pr.Val_Var_LinTFnc.Type.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "X,Y Points P,N(" & pr.Val_Var_LinTFnc.Npts_p.ToString & cParSeparator & pr.Val_Var_LinTFnc.Npts_n.ToString & ") :" & vbCrLf

                ' Prints Npts_p positive points and then Npts_n negative points. Both counts must
                ' stay within the xp, yp, xn and yn array lengths.
                For i = 0 To pr.Val_Var_LinTFnc.Npts_p - 1
                    ' FormatNumber's second argument is the number of decimal places, so "00"
                    ' converts to 0 and the index prints without decimals, as 3 rather than 03.
                    GetMessagePrint = GetMessagePrint & cParSpaceBig & " PXY(" & FormatNumber(i, "00") & " = " & pr.Val_Var_LinTFnc.xp(i).ToString & cParSeparator & pr.Val_Var_LinTFnc.yp(i).ToString & vbCrLf
                Next

                For i = 0 To pr.Val_Var_LinTFnc.Npts_n - 1
                    GetMessagePrint = GetMessagePrint & cParSpaceBig & " NXY(" & FormatNumber(i, "00") & " = " & pr.Val_Var_LinTFnc.xn(i).ToString & cParSeparator & pr.Val_Var_LinTFnc.yn(i).ToString & vbCrLf
                Next

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAIN

                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_VAR_GAIN " & vbCrLf
                GetMessagePrint = GetMessagePrint & "Gain Mode = " & pr.Val_Var_VarGain.CurvType.ToString & vbCrLf

                GetMessagePrint = GetMessagePrint & "Lower Negative = " & pr.Val_Var_VarGain.GLowerNVal.ToString & ", Gains : Upper = " & pr.Val_Var_VarGain.GUpperVal.ToString & ", Lower Positive = " & pr.Val_Var_VarGain.GLowerPVal.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Midpoints Negative = " & pr.Val_Var_VarGain.NVpoint.ToString & ",Positive = " & pr.Val_Var_VarGain.PVpoint.ToString & vbCrLf

                GetMessagePrint = GetMessagePrint & "Negative coeff :  - a0 = " & pr.Val_Var_VarGain.Ncoef.a0.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_VarGain.Ncoef.a1.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_VarGain.Ncoef.a2.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_VarGain.Ncoef.a3.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_VarGain.Ncoef.a4.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a4.Shf.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Positive coeff :  - a0 = " & pr.Val_Var_VarGain.Pcoef.a0.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_VarGain.Pcoef.a1.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_VarGain.Pcoef.a2.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_VarGain.Pcoef.a3.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_VarGain.Pcoef.a4.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a4.Shf.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Error range = " & pr.Val_Var_VarGain.ERange.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_VAR_GAINN " & vbCrLf

                GetMessagePrint = GetMessagePrint & "(Ref,Gain) Lower  = " & pr.Val_Var_VarGainN.GLowerRef.ToString & "; " & pr.Val_Var_VarGainN.GLowerGain.ToString & ", Intermedie = " & pr.Val_Var_VarGainN.GIntermRef.ToString & "; " & pr.Val_Var_VarGainN.GIntermGain.ToString & ", Upper = " & pr.Val_Var_VarGainN.GUpperRef.ToString & "; " & pr.Val_Var_VarGainN.GUpperGain.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Gain Mode N = " & pr.Val_Var_VarGainN.NSide.CurvType.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Midpoints N = " & pr.Val_Var_VarGainN.NSide.x(0).ToString & "; " & pr.Val_Var_VarGainN.NSide.y(0).ToString & cParSpaceBig & pr.Val_Var_VarGainN.NSide.x(1).ToString & "; " & pr.Val_Var_VarGainN.NSide.y(1).ToString & cParSpaceBig & pr.Val_Var_VarGainN.NSide.x(2).ToString & "; " & pr.Val_Var_VarGainN.NSide.y(2).ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "N coeff :  - a0 = " & pr.Val_Var_VarGainN.NSide.Scoef.a0.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_VarGainN.NSide.Scoef.a1.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_VarGainN.NSide.Scoef.a2.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_VarGainN.NSide.Scoef.a3.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_VarGainN.NSide.Scoef.a4.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a4.Shf.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Gain Mode P = " & pr.Val_Var_VarGainN.PSide.CurvType.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Midpoints P = " & pr.Val_Var_VarGainN.PSide.x(0).ToString & "; " & pr.Val_Var_VarGainN.PSide.y(0).ToString & cParSpaceBig & pr.Val_Var_VarGainN.PSide.x(1).ToString & "; " & pr.Val_Var_VarGainN.PSide.y(1).ToString & cParSpaceBig & pr.Val_Var_VarGainN.PSide.x(2).ToString & "; " & pr.Val_Var_VarGainN.PSide.y(2).ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "P coeff :  - a0 = " & pr.Val_Var_VarGainN.PSide.Scoef.a0.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_VarGainN.PSide.Scoef.a1.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_VarGainN.PSide.Scoef.a2.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_VarGainN.PSide.Scoef.a3.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_VarGainN.PSide.Scoef.a4.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a4.Shf.ToString & vbCrLf


            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SCALE
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_SCALE " & vbCrLf
                GetMessagePrint = GetMessagePrint & "InType = " & pr.Val_Var_Scal.InType.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Coeff = " & pr.Val_Var_Scal.coeff.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "Off = " & pr.Val_Var_Scal.off.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_PID_001
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_VAR_PID_001 " & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_STRING
                GetMessagePrint = GetMessagePrint & "Type = FRM_VAR_TP_STRING " & pr.VarType.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "VALUE = " & pr.Val_Var_String.ToString & vbCrLf

            Case Else
                GetMessagePrint = GetMessagePrint & "Type = UNKONWN Cod: " & pr.VarType.ToString & vbCrLf
                GetMessagePrint = GetMessagePrint & "VALUE = " & pr.Val.ToString & vbCrLf

        End Select

        Return GetMessagePrint

    End Function

    ''' <summary>
    ''' Compact dump of one row: ID string, name padded to 20, description padded to 40, then the
    ''' value in the form that fits the type. Padding only widens, so longer names and descriptions
    ''' keep their full length and shift the columns.
    ''' </summary>
    Public Function GetMessagePrintSemplified(pr As ClsHwCom.Stc_ParRow) As String
        Dim i As Integer
        Dim iFormat() As String
        GetMessagePrintSemplified = ""


        GetMessagePrintSemplified = GetMessagePrintSemplified & pr.ID_str & " - " & pr.Name.PadRight(20) & " " & pr.Descr.PadRight(40) & " "


        Select Case pr.VarType
            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                ' For a selection, Format holds comma-separated option labels and Val is the index
                ' of the chosen one. For example, Format "Off,On,Auto" with Val 1 prints "On". Val
                ' 3 or more prints nothing after "Value = ". Val is assumed not to be negative.
                iFormat = pr.Format.Split(",")
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Value = "
                If pr.Val >= iFormat.Length Then
                    GetMessagePrintSemplified = GetMessagePrintSemplified & vbCrLf
                Else
                    GetMessagePrintSemplified += iFormat.GetValue(pr.Val) + vbCrLf
                End If

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_INT
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Value = " & pr.Val.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LONG
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Value = " & pr.Val.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Value = " & pr.Val.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                GetMessagePrintSemplified = GetMessagePrintSemplified & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Active = " & If(pr.Val_Var_LinFnc.Active <> 0, "True", "False") & cParSpaceBig
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Type = " & pr.Val_Var_LinFnc.Type.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Negative coeff:  a0 = " & pr.Val_Var_LinFnc.Ncoef.a0.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_LinFnc.Ncoef.a1.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_LinFnc.Ncoef.a2.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_LinFnc.Ncoef.a3.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_LinFnc.Ncoef.a4.Coef.ToString & "," & pr.Val_Var_LinFnc.Ncoef.a4.Shf.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Positive coeff:  a0 = " & pr.Val_Var_LinFnc.Pcoef.a0.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_LinFnc.Pcoef.a1.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_LinFnc.Pcoef.a2.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_LinFnc.Pcoef.a3.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_LinFnc.Pcoef.a4.Coef.ToString & "," & pr.Val_Var_LinFnc.Pcoef.a4.Shf.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                GetMessagePrintSemplified = GetMessagePrintSemplified & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Type = " & pr.Val_Var_LinTFnc.Type.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "X,Y Points P,N(" & pr.Val_Var_LinTFnc.Npts_p.ToString & cParSeparator & pr.Val_Var_LinTFnc.Npts_n.ToString & ") :" & vbCrLf

                For i = 0 To pr.Val_Var_LinTFnc.Npts_p - 1
                    GetMessagePrintSemplified = GetMessagePrintSemplified & cParSpaceBig & " PXY(" & FormatNumber(i, "00") & " = " & pr.Val_Var_LinTFnc.xp(i).ToString & cParSeparator & pr.Val_Var_LinTFnc.yp(i).ToString & vbCrLf
                Next

                For i = 0 To pr.Val_Var_LinTFnc.Npts_n - 1
                    GetMessagePrintSemplified = GetMessagePrintSemplified & cParSpaceBig & " NXY(" & FormatNumber(i, "00") & " = " & pr.Val_Var_LinTFnc.xn(i).ToString & cParSeparator & pr.Val_Var_LinTFnc.yn(i).ToString & vbCrLf
                Next

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                GetMessagePrintSemplified = GetMessagePrintSemplified & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Mode = " & pr.Val_Var_VarGain.CurvType.ToString & "     Gains: Lower Negative = " & pr.Val_Var_VarGain.GLowerNVal.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Upper Gain = " & pr.Val_Var_VarGain.GUpperVal.ToString & "     Lower Positive = " & pr.Val_Var_VarGain.GLowerPVal.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Points: Negative = " & pr.Val_Var_VarGain.NVpoint.ToString & "     Positive = " & pr.Val_Var_VarGain.PVpoint.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Negative coeff:  a0 = " & pr.Val_Var_VarGain.Ncoef.a0.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_VarGain.Ncoef.a1.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_VarGain.Ncoef.a2.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_VarGain.Ncoef.a3.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_VarGain.Ncoef.a4.Coef.ToString & "," & pr.Val_Var_VarGain.Ncoef.a4.Shf.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Positive coeff:  a0 = " & pr.Val_Var_VarGain.Pcoef.a0.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_VarGain.Pcoef.a1.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_VarGain.Pcoef.a2.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_VarGain.Pcoef.a3.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_VarGain.Pcoef.a4.Coef.ToString & "," & pr.Val_Var_VarGain.Pcoef.a4.Shf.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Type = FRM_VAR_TP_VAR_GAINN " & vbCrLf

                GetMessagePrintSemplified = GetMessagePrintSemplified & "(Ref,Gain) Lower  = " & pr.Val_Var_VarGainN.GLowerRef.ToString & "; " & pr.Val_Var_VarGainN.GLowerGain.ToString & ", Intermedie = " & pr.Val_Var_VarGainN.GIntermRef.ToString & "; " & pr.Val_Var_VarGainN.GIntermGain.ToString & ", Upper = " & pr.Val_Var_VarGainN.GUpperRef.ToString & "; " & pr.Val_Var_VarGainN.GUpperGain.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Gain Mode N = " & pr.Val_Var_VarGainN.NSide.CurvType.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Midpoints N = " & pr.Val_Var_VarGainN.NSide.x(0).ToString & "; " & pr.Val_Var_VarGainN.NSide.y(0).ToString & cParSpaceBig & pr.Val_Var_VarGainN.NSide.x(1).ToString & "; " & pr.Val_Var_VarGainN.NSide.y(1).ToString & cParSpaceBig & pr.Val_Var_VarGainN.NSide.x(2).ToString & "; " & pr.Val_Var_VarGainN.NSide.y(2).ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "N coeff :  - a0 = " & pr.Val_Var_VarGainN.NSide.Scoef.a0.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_VarGainN.NSide.Scoef.a1.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_VarGainN.NSide.Scoef.a2.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_VarGainN.NSide.Scoef.a3.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_VarGainN.NSide.Scoef.a4.Coef.ToString & "," & pr.Val_Var_VarGainN.NSide.Scoef.a4.Shf.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Gain Mode P = " & pr.Val_Var_VarGainN.PSide.CurvType.ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Midpoints P = " & pr.Val_Var_VarGainN.PSide.x(0).ToString & "; " & pr.Val_Var_VarGainN.PSide.y(0).ToString & cParSpaceBig & pr.Val_Var_VarGainN.PSide.x(1).ToString & "; " & pr.Val_Var_VarGainN.PSide.y(1).ToString & cParSpaceBig & pr.Val_Var_VarGainN.PSide.x(2).ToString & "; " & pr.Val_Var_VarGainN.PSide.y(2).ToString & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "P coeff :  - a0 = " & pr.Val_Var_VarGainN.PSide.Scoef.a0.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a0.Shf.ToString & " - a1 = " & pr.Val_Var_VarGainN.PSide.Scoef.a1.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a1.Shf.ToString & " - a2 = " & pr.Val_Var_VarGainN.PSide.Scoef.a2.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a2.Shf.ToString & " - a3 = " & pr.Val_Var_VarGainN.PSide.Scoef.a3.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a3.Shf.ToString & " - a4 = " & pr.Val_Var_VarGainN.PSide.Scoef.a4.Coef.ToString & "," & pr.Val_Var_VarGainN.PSide.Scoef.a4.Shf.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_SCALE
                GetMessagePrintSemplified = GetMessagePrintSemplified & vbCrLf
                GetMessagePrintSemplified = GetMessagePrintSemplified & "       Type = " & pr.Val_Var_Scal.InType.ToString & cParSpaceBig
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Coeff = " & pr.Val_Var_Scal.coeff.ToString & cParSpaceBig
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Off = " & pr.Val_Var_Scal.off.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_VAR_PID_001

                GetMessagePrintSemplified = GetMessagePrintSemplified & "Value = " & pr.Val.ToString & vbCrLf

            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_STRING

                GetMessagePrintSemplified = GetMessagePrintSemplified & "Value = " & pr.Val_Var_String.ToString & vbCrLf

            Case Else
                GetMessagePrintSemplified = GetMessagePrintSemplified & vbCrLf & "       Type = UNKONWN Cod. " & pr.VarType.ToString & " "
                GetMessagePrintSemplified = GetMessagePrintSemplified & "Value = " & pr.Val.ToString & vbCrLf

        End Select
        Return GetMessagePrintSemplified

    End Function


    ' Return only if Row idx is visible 
    Public Function GetMessagesPrintFilter(idx As Integer) As Boolean

        ' Reports whether grid row idx is currently shown by the filter. An index outside the grid
        ' makes the row lookup throw, and that case returns False.
        Try
            Return DGW_Param.Rows.Item(idx).Visible
        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Swaps the editor under the grid whenever the selection changes. The old editor is removed
    ''' and disposed. If a cell is selected, a new editor of the matching type is built for the
    ''' current row, wired to the relay handlers and placed at the bottom-left.
    ''' </summary>
    Private Sub DGW_Param_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGW_Param.SelectionChanged
        Dim i, j, k As Integer
        Dim dgr As DataGridView

        dgr = sender


        i = dgr.SelectedRows.Count
        j = dgr.SelectedColumns.Count
        k = dgr.SelectedCells.Count

        ' CtrlParam_Tp is hidden because the real editor is added in its place at run time.
        Me.CtrlParam_Tp.Visible = False
        Me.Controls.Remove(Ctrl_TP)

        ' Before the LinTFnct editor is disposed, its monitor settings are copied into the fields
        ' so the next LinTFnct editor, or AppSettingUpdate, gets them.
        If Not Ctrl_TP Is Nothing Then

            If TypeOf Ctrl_TP Is CtrlParam_TpLinTFnct Then
                Prm_TpLinTFnct_MonX = DirectCast(Ctrl_TP, CtrlParam_TpLinTFnct).Prm_TpLinTFnct_MonX
                Prm_TpLinTFnct_MonY = DirectCast(Ctrl_TP, CtrlParam_TpLinTFnct).Prm_TpLinTFnct_MonY
            End If

            Ctrl_TP.Dispose()
            Ctrl_TP = Nothing
        End If

        ' An empty selection, for example after filter calls ClearSelection, leaves no editor at
        ' all.
        If dgr.SelectedCells.Count <> 0 Then

            ' The value cells are made read-only so the row is changed only through the editor.
            ' The row index is CurrentCellAddress.Y, which is also used as the _ParRowList index.
            dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_RAW).ReadOnly = True
            dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).ReadOnly = True

            ' The cell holds an en_CfgVarType value, matched here by its numeric code against
            ' enFrm_Var_type. Codes without a case, such as INT or LONG, get the numeric editor.
            ' Writing the converted cell for a scalar row raises CellValueChanged.
            Select Case dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VARTYPE).Value
                Case enFrm_Var_type.FRM_VAR_TP_FLOAT
                    Ctrl_TP = New CtrlParam_TpNum()
                    DirectCast(Ctrl_TP, CtrlParam_TpNum).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpNum).ValChange, AddressOf Ctrl_TPevt
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = DirectCast(Ctrl_TP, CtrlParam_TpNum).Ppar.Val_Converted
                    Btn_Zoom.Visible = False

                ' Curve and gain types show "---" in the converted column and enable Btn_Zoom.
                ' Only the two curve editors also forward ForceRef and ParamSend from the editor.
                Case enFrm_Var_type.FRM_VAR_TP_LIN_FNCT
                    Ctrl_TP = New CtrlParam_TpLinFnct()
                    DirectCast(Ctrl_TP, CtrlParam_TpLinFnct).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpLinFnct).ValChange, AddressOf Ctrl_TPevt
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpLinFnct).ForceRef, AddressOf Ctrl_ForceReferece
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpLinFnct).ParamSend, AddressOf Ctrl_ParamSend
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = "---"
                    Btn_Zoom.Visible = True

                Case enFrm_Var_type.FRM_VAR_TP_LINT_FNCT
                    Ctrl_TP = New CtrlParam_TpLinTFnct()
                    DirectCast(Ctrl_TP, CtrlParam_TpLinTFnct).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    DirectCast(Ctrl_TP, CtrlParam_TpLinTFnct).Prm_TpLinTFnct_MonX = Prm_TpLinTFnct_MonX
                    DirectCast(Ctrl_TP, CtrlParam_TpLinTFnct).Prm_TpLinTFnct_MonY = Prm_TpLinTFnct_MonY
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpLinTFnct).ValChange, AddressOf Ctrl_TPevt
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpLinTFnct).ForceRef, AddressOf Ctrl_ForceReferece
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpLinTFnct).ParamSend, AddressOf Ctrl_ParamSend
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = "---"
                    Btn_Zoom.Visible = True

                Case enFrm_Var_type.FRM_VAR_TP_VAR_GAIN
                    Ctrl_TP = New CtrlParam_TpVarGain()
                    DirectCast(Ctrl_TP, CtrlParam_TpVarGain).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpVarGain).ValChange, AddressOf Ctrl_TPevt
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = "---"
                    Btn_Zoom.Visible = True

                Case enFrm_Var_type.FRM_VAR_TP_VAR_GAINN
                    Ctrl_TP = New CtrlParam_TpVarGainN()
                    DirectCast(Ctrl_TP, CtrlParam_TpVarGainN).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpVarGainN).ValChange, AddressOf Ctrl_TPevt
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = "---"
                    Btn_Zoom.Visible = True

                Case enFrm_Var_type.FRM_VAR_TP_SCALE
                    Ctrl_TP = New CtrlParam_TpScale()
                    DirectCast(Ctrl_TP, CtrlParam_TpScale).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpScale).ValChange, AddressOf Ctrl_TPevt
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = DirectCast(Ctrl_TP, CtrlParam_TpScale).Ppar.Val_Converted
                    Btn_Zoom.Visible = False

                Case enFrm_Var_type.FRM_VAR_TP_SEL_UCHAR

                    Ctrl_TP = New CtrlParam_TpSelect()
                    DirectCast(Ctrl_TP, CtrlParam_TpSelect).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpSelect).ValChange, AddressOf Ctrl_TPevt
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = DirectCast(Ctrl_TP, CtrlParam_TpSelect).Ppar.Val_Converted
                    Btn_Zoom.Visible = False

                Case enFrm_Var_type.FRM_VAR_TP_STRING
                    Ctrl_TP = New CtrlParam_TpString()
                    DirectCast(Ctrl_TP, CtrlParam_TpString).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpString).ValChange, AddressOf Ctrl_TPevt
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = DirectCast(Ctrl_TP, CtrlParam_TpString).Ppar.Val_Converted
                    Btn_Zoom.Visible = False

                Case Else
                    Ctrl_TP = New CtrlParam_TpNum()
                    DirectCast(Ctrl_TP, CtrlParam_TpNum).Ppar = _ParRowList(dgr.CurrentCellAddress.Y)
                    AddHandler DirectCast(Ctrl_TP, CtrlParam_TpNum).ValChange, AddressOf Ctrl_TPevt
                    dgr.Rows(dgr.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = DirectCast(Ctrl_TP, CtrlParam_TpNum).Ppar.Val_Converted
                    Btn_Zoom.Visible = False

            End Select

            ' The editor is placed at Y 400 with a fixed 637 by 130 size, anchored bottom-left.
            ' DGW_Param is then set to 256 high; CrlParam_Resize later recomputes a.Y and the grid
            ' height from the control's height.
            a.X = 3 : a.Y = 400 : Ctrl_TP.Location = a
            s.Height = 130
            s.Width = 637
            Ctrl_TP.Size = s : Ctrl_TP.Anchor = (AnchorStyles.Bottom Or AnchorStyles.Left)

            Me.Controls.Add(Ctrl_TP)
            ' The curve editors hide their measuring controls only once they have this size: under
            ' Mono a hidden anchored control does not follow a resize, and would sit past the
            ' zoom dialog's edge.
            If TypeOf Ctrl_TP Is CtrlParam_TpLinFnct OrElse TypeOf Ctrl_TP Is CtrlParam_TpLinTFnct OrElse TypeOf Ctrl_TP Is CtrlParam_TpVarGain OrElse TypeOf Ctrl_TP Is CtrlParam_TpVarGainN Then CType(Ctrl_TP, Object).SetPreview(True)

            DGW_Param.Height = 256
        End If



    End Sub

    ''' <summary>
    ''' a and s hold the editor's location and size. a1, s1 and s2 hold the grid location, grid size
    ''' and control size recorded at load.
    ''' </summary>
    Private a, a1 As Point
    Private s, s1, s2 As Size


    ''' <summary>
    ''' Handles ValChange from the current editor. The edited row is stored back at the current grid
    ''' row, and its raw and converted cells are refreshed. For structured types, a ParmSend
    ''' carrying the AutoUpdate state is raised. The args must be a SendEventArgsParm, or the casts
    ''' throw.
    ''' </summary>
    Public Sub Ctrl_TPevt(sender As Object, e As EventArgs)
        Dim ev As SendEventArgsParm

        ' The editor works on the row that was current when it was created. The current row must
        ' not have moved in between, or the data would land on another row.
        _ParRowList(DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Index()) = CType(e, SendEventArgsParm).par

        ' The raw cell shows the type's own part of the row, as ListAddPar does. For scalar rows,
        ' these cell writes raise CellValueChanged, which checks Min and Max and sends, so
        ' ParmSend is raised only below for structured types.
        Select Case DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VARTYPE).Value
            Case enFrm_Var_type.FRM_VAR_TP_LIN_FNCT
                DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_RAW).Value = CType(e, SendEventArgsParm).par.Val_Var_LinFnc
            Case enFrm_Var_type.FRM_VAR_TP_LINT_FNCT
                DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_RAW).Value = CType(e, SendEventArgsParm).par.Val_Var_LinTFnc
            Case enFrm_Var_type.FRM_VAR_TP_VAR_GAIN
                DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_RAW).Value = CType(e, SendEventArgsParm).par.Val_Var_VarGain
            Case enFrm_Var_type.FRM_VAR_TP_VAR_GAINN
                DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_RAW).Value = CType(e, SendEventArgsParm).par.Val_Var_VarGainN
            Case enFrm_Var_type.FRM_VAR_TP_SCALE
                DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_RAW).Value = CType(e, SendEventArgsParm).par.Val_Var_Scal
            Case enFrm_Var_type.FRM_VAR_TP_STRING
                DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_RAW).Value = CType(e, SendEventArgsParm).par.Val_Var_String
            Case enFrm_Var_type.FRM_VAR_TP_SEL_UCHAR
                DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_RAW).Value = CType(e, SendEventArgsParm).par.Val
            Case Else
                DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(CInt(dgw_fields_types.IDX_VAL_RAW)).Value = CType(e, SendEventArgsParm).par.Val
        End Select

        DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VAL_CONV).Value = CType(e, SendEventArgsParm).par.Val_Converted

        ' Event ----------------------
        If DGW_Param.Rows(DGW_Param.CurrentCellAddress.Y).Cells(dgw_fields_types.IDX_VARTYPE).Value > enFrm_Var_type.FRM_VAR_TP_STRUCT Then

            ' A new args object is built so the owner gets the AutoUpdate checkbox state together
            ' with the row.
            ev = New SendEventArgsParm(CType(e, SendEventArgsParm).par, Ckb_AutoUpdate.Checked)

            RaiseEvent ParmSend(sender, ev)

            Debug.WriteLine("Parameter sent")
        End If

    End Sub

    ''' <summary>
    ''' Handles a change to any access checkbox. Checking a higher level also checks the lower ones,
    ''' Developer → Factory → Prod → User, and then reapplies the filter. Each Checked assignment
    ''' here raises this handler again, so the filter may run several times. The last run sees the
    ''' final, consistent states.
    ''' </summary>
    Private Sub Ckb_XXXX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_User.CheckedChanged, Ckb_Conf.CheckedChanged, Ckb_Calib.CheckedChanged, Ckb_Factory.CheckedChanged, Ckb_Developer.CheckedChanged, Ckb_Prod.CheckedChanged

        Dim i As Integer

        ' Because of this cascade, unchecking User while Prod is checked turns User back on at
        ' once.
        If Ckb_Developer.Checked Then Ckb_Factory.Checked = True
        If Ckb_Factory.Checked Then Ckb_Prod.Checked = True
        If Ckb_Prod.Checked Then Ckb_User.Checked = True

        i = 0

        ' Same mask rule as in ListAddPar: each level adds every lower level's flag, and CONFIG
        ' and CALIB are added on their own.
        If Ckb_User.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.USER
        If Ckb_Prod.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.USER Or clsHwCom.Cfg_Par_TabType.PROD
        If Ckb_Factory.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.USER Or clsHwCom.Cfg_Par_TabType.PROD Or clsHwCom.Cfg_Par_TabType.FACTORY
        If Ckb_Developer.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.USER Or clsHwCom.Cfg_Par_TabType.PROD Or clsHwCom.Cfg_Par_TabType.FACTORY Or clsHwCom.Cfg_Par_TabType.DEVELOPER
        If Ckb_Conf.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.CONFIG
        If Ckb_Calib.Checked Then i = i Or clsHwCom.Cfg_Par_TabType.CALIB

        filter(DGW_Param, i)
    End Sub

    ''' <summary>
    ''' True when name starts with any entry of the array, compared case-sensitively over the
    ''' entry's length. For example, "Enable_2" matches "Enable". A name shorter than the entry does
    ''' not match. An empty array gives False.
    ''' </summary>
    Private Function CheckStringExact(ByRef name As String, ByRef array() As String) As Boolean
        Dim i As String

        For Each i In array
            If String.Compare(name, 0, i, 0, i.Length) = 0 Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' True when any entry occurs anywhere in name, case-sensitively. "Spring_pX" contains
    ''' "Spring_p", but "Spring_P_" is a different entry.
    ''' </summary>
    Private Function CheckStringPart(ByRef name As String, ByRef array() As String) As Boolean
        Dim i As String

        For Each i In array
            If name.Contains(i) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Sets each row's visibility. A row is shown when its attribute shares a bit with the low four
    ''' bits of the mask and its table type shares a bit with the remaining bits shifted down by
    ''' four. USER-level sessions also see rows whose names start with fixed prefixes.
    ''' Non-developers lose rows whose names contain the fragments chosen by the device's algorithm
    ''' type.
    ''' </summary>
    Private Sub filter(ByVal DGD As DataGridView, ByVal mask As Integer)

        Dim userMask As Integer

        ' Example: mask &H23 gives userMask 3 and table mask 2. A row with ATRIB 1 and TABTYPE 2
        ' passes both tests, while ATRIB 4 fails.
        userMask = mask And &HF
        mask = mask >> 4

        Dim SessionFilter As Boolean = False

        ' Clearing the selection first runs SelectionChanged with no cell selected, which disposes
        ' the editor before rows change visibility.
        DGD.ClearSelection()

        Dim row As DataGridViewRow
        For Each row In DGW_Param.Rows
            SessionFilter = False

            ' At USER level, names starting with these prefixes are shown whatever their attribute
            ' and table type, through the Or below.
            If FrmMain.Ctlr_Userlevel_Main.UserLevel = Ctlr_Userlevel.enUI_Level.USER Then
                Dim xArray() As String = {"R1_Scale", "CRef0Scal", "Enable"}
                SessionFilter = CheckStringExact(row.Cells(CInt(dgw_fields_types.IDX_NAME)).Value, xArray)
            End If

            ' VB And and Or on these Booleans evaluate both sides. The cell values are combined
            ' with the masks as integers before the comparison with zero.
            If (((row.Cells(CInt(dgw_fields_types.IDX_ATRIB)).Value And userMask) <> 0) And ((row.Cells(CInt(dgw_fields_types.IDX_TABTYPE)).Value And mask) <> 0)) Or SessionFilter Then

                SessionFilter = True

                ' Parameters excluded for all users except the developer

                If FrmMain.Ctlr_Userlevel_Main.UserLevel <> Ctlr_Userlevel.enUI_Level.DEVELOPER Then


                    ' Which names are hidden depends on the algorithm type reported by vCom.
                    ' STANDARD hides the first set of fragments, and any other type hides the
                    ' second set. DEVELOPER level skips this and keeps every row that passed the
                    ' masks.
                    If FrmMain.CrlComm.vCom.TypeAlgStdPrf = ClsHwCom.enTypeVlvAlgo.STANDARD Then
                        Dim xArray() As String = {"Spring_P_", "JP_"}
                        SessionFilter = SessionFilter And (CheckStringPart(row.Cells(CInt(dgw_fields_types.IDX_NAME)).Value, xArray) = False)
                    Else
                        Dim xArray() As String = {"Spring_SC_", "Spring_p", "Spring_n", "J_"}
                        SessionFilter = SessionFilter And (CheckStringPart(row.Cells(CInt(dgw_fields_types.IDX_NAME)).Value, xArray) = False)
                    End If

                End If

                row.Visible = SessionFilter

            Else
                row.Visible = False
            End If
        Next

    End Sub

    Private Sub DGW_Param_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGW_Param.CellEndEdit

        Dim i, j, k As Integer
        Dim dgr As DataGridView

        dgr = sender


        i = dgr.SelectedRows.Count
        j = dgr.SelectedColumns.Count
        k = dgr.SelectedCells.Count

    End Sub

    ''' <summary>
    ''' Handles changes to grid cells once ListAddPar has finished. Only scalar rows (type below 16)
    ''' are handled here. The raw cell is parsed as Single and checked against Min and Max. An
    ''' in-range value is stored, and a ParmSend is raised for the row in either case.
    ''' </summary>
    Private Sub DGW_Param_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGW_Param.CellValueChanged

        Dim _dgw As DataGridView = sender


        ' This also runs for writes made by code (editor callbacks, ValueParamSet,
        ' SelectionChanged), not only for typed edits. It acts on the row of the changed cell.
        If _EditableCelRun Then


            If DGW_Param.Rows(e.RowIndex).Cells(dgw_fields_types.IDX_VARTYPE).Value < enFrm_Var_type.FRM_VAR_TP_STRUCT Then
                ' The raw cell is read even when another cell of the row changed. Text that is not
                ' numeric makes Convert.ToSingle throw.
                Dim param As Single = Convert.ToSingle(DGW_Param.Rows(e.RowIndex).Cells(dgw_fields_types.IDX_VAL_RAW).Value)
                Dim vmin As Single = Convert.ToSingle(_ParRowList(_dgw.Rows(e.RowIndex).Index()).Min)
                Dim vMax As Single = Convert.ToSingle(_ParRowList(_dgw.Rows(e.RowIndex).Index()).Max)

                ' Bounds are inclusive. With Min 0 and Max 100, 100 is stored, while 150 puts the
                ' stored Val back into the cell.
                If param >= vmin And param <= vMax Then
                    _ParRowList(_dgw.Rows(e.RowIndex).Index()).Val = param
                Else
                    ' This write back raises this handler again. That pass finds the stored value
                    ' in range, so a second ParmSend follows.
                    DGW_Param.Rows(e.RowIndex).Cells(dgw_fields_types.IDX_VAL_RAW).Value = _ParRowList(_dgw.Rows(e.RowIndex).Index()).Val
                End If
                ' The row sent is the stored one, so an out-of-range entry sends the previous
                ' value.
                Dim Ev As New SendEventArgsParm(_ParRowList(_dgw.Rows(e.RowIndex).Index), Ckb_AutoUpdate.Checked)

                RaiseEvent ParmSend(sender, Ev)

                Debug.WriteLine("Parameter sent")
            End If

        End If

    End Sub


    ''' <summary>
    ''' Restores checkbox states and LinTFnct editor settings from saved application settings. Each
    ''' checkbox that changes raises its CheckedChanged handler, so the cascade and filter run, and
    ''' the simplified view is applied as the settings are loaded.
    ''' </summary>
    Public Sub AppSetting(AppSet As ClsStoreApp_Prm)

        ' Order matters because of the cascade. If Developer is restored True while Factory was
        ' saved False, the Developer handler turns Factory, Prod and User on.
        Me.Ckb_User.Checked = AppSet.Ckb_User
        Me.Ckb_Prod.Checked = AppSet.Ckb_Prod
        Me.Ckb_Factory.Checked = AppSet.Ckb_Factory
        Me.Ckb_Developer.Checked = AppSet.Ckb_Developer
        Me.Ckb_Conf.Checked = AppSet.Ckb_Conf
        Me.Ckb_Calib.Checked = AppSet.Ckb_Calib

        Me.Ckb_SemplifiedView.Checked = AppSet.Ckb_SemplifiedView
        Me.Ckb_AutoUpdate.Checked = AppSet.Ckb_AutoUpdate

        ' These take effect when the next LinTFnct editor is created in SelectionChanged.
        Prm_TpLinTFnct_MonY = AppSet.Prm_TpLinTFnct_MonY
        Prm_TpLinTFnct_MonX = AppSet.Prm_TpLinTFnct_MonX

    End Sub

    ''' <summary>
    ''' Copies the current checkbox states and the stored LinTFnct settings into the settings
    ''' object. An open LinTFnct editor's settings are read into the fields only when
    ''' SelectionChanged disposes it.
    ''' </summary>
    Public Sub AppSettingUpdate(AppSet As ClsStoreApp_Prm)
        AppSet.Ckb_User = Me.Ckb_User.Checked
        AppSet.Ckb_Prod = Me.Ckb_Prod.Checked
        AppSet.Ckb_Factory = Me.Ckb_Factory.Checked
        AppSet.Ckb_Developer = Me.Ckb_Developer.Checked
        AppSet.Ckb_Conf = Me.Ckb_Conf.Checked
        AppSet.Ckb_Calib = Me.Ckb_Calib.Checked
        AppSet.Ckb_SemplifiedView = Me.Ckb_SemplifiedView.Checked

        AppSet.Ckb_AutoUpdate = Me.Ckb_AutoUpdate.Checked

        AppSet.Prm_TpLinTFnct_MonY = Prm_TpLinTFnct_MonY
        AppSet.Prm_TpLinTFnct_MonX = Prm_TpLinTFnct_MonX

    End Sub

    ''' <summary>
    ''' Moves the current curve or gain editor into its own dialog form, shows it modally, then puts
    ''' it back under the grid. Each type test uses exact type equality, so at most one branch runs.
    ''' Other editor types do nothing.
    ''' </summary>
    Private Sub Btn_Zoom_Click(sender As Object, e As EventArgs) Handles Btn_Zoom.Click

        If Ctrl_TP Is Nothing Then Exit Sub

        If Ctrl_TP.GetType Is GetType(CtrlParam_TpLinFnct) Then

            Me.Controls.Remove(Ctrl_TP)
            ' The editor is taken out of this control first, because a control has only one
            ' parent. Its height becomes 80% of the primary screen, for example 864 on a
            ' 1080-pixel screen.
            Ctrl_TP.Height = CInt(Screen.PrimaryScreen.Bounds.Height * 0.8)

            ' Link hands the editor to the dialog, which is sized to the same height.
            ' SetPreview(False) switches the editor to its full view before the dialog opens.
            CtrlParam_TpLinFnct_Frm.Link(Ctrl_TP)
            CtrlParam_TpLinFnct_Frm.Height = CInt(Screen.PrimaryScreen.Bounds.Height * 0.8)

            CType(Ctrl_TP, CtrlParam_TpLinFnct).SetPreview(False)

            CtrlParam_TpLinFnct_Frm.ShowDialog()

            ' ShowDialog blocks until the dialog closes, so the editor is re-added only after
            ' that. The main form is then brought to the front and this control redrawn.
            Me.Controls.Add(Ctrl_TP)
            FrmMain.BringToFront()
            Me.Refresh()
        End If

        If Ctrl_TP.GetType Is GetType(CtrlParam_TpLinTFnct) Then

            Me.Controls.Remove(Ctrl_TP)
            Ctrl_TP.Height = CInt(Screen.PrimaryScreen.Bounds.Height * 0.8)

            CtrlParam_TpLinTFnct_Frm.Link(Ctrl_TP)
            CtrlParam_TpLinTFnct_Frm.Height = CInt(Screen.PrimaryScreen.Bounds.Height * 0.8)

            CType(Ctrl_TP, CtrlParam_TpLinTFnct).SetPreview(False)

            CtrlParam_TpLinTFnct_Frm.ShowDialog()

            Me.Controls.Add(Ctrl_TP)
            FrmMain.BringToFront()
            Me.Refresh()

        End If
        If Ctrl_TP.GetType Is GetType(CtrlParam_TpVarGain) Then

            Me.Controls.Remove(Ctrl_TP)

            ' Gain dialogs are half the screen width and 80% of its height, for example 960 by 864
            ' on a 1920 by 1080 screen.
            CtrlParam_TpVarGain_Frm.Width = CInt(Screen.PrimaryScreen.Bounds.Width / 2)
            CtrlParam_TpVarGain_Frm.Height = CInt(Screen.PrimaryScreen.Bounds.Height * 0.8)

            CtrlParam_TpVarGain_Frm.Link(Ctrl_TP)
            CType(Ctrl_TP, CtrlParam_TpVarGain).SetPreview(False)
            CtrlParam_TpVarGain_Frm.ShowDialog()

            Me.Controls.Add(Ctrl_TP)
            FrmMain.BringToFront()
            Me.Refresh()
        End If
        If Ctrl_TP.GetType Is GetType(CtrlParam_TpVarGainN) Then

            Me.Controls.Remove(Ctrl_TP)

            CtrlParam_TpVarGainN_Frm.Width = CInt(Screen.PrimaryScreen.Bounds.Width / 2)
            CtrlParam_TpVarGainN_Frm.Height = CInt(Screen.PrimaryScreen.Bounds.Height * 0.8)

            CtrlParam_TpVarGainN_Frm.Link(Ctrl_TP)
            CType(Ctrl_TP, CtrlParam_TpVarGainN).SetPreview(False)
            CtrlParam_TpVarGainN_Frm.ShowDialog()

            Me.Controls.Add(Ctrl_TP)
            FrmMain.BringToFront()
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Relays ForceRef from the curve editors to the owner, keeping the editor as sender.
    ''' </summary>
    Public Sub Ctrl_ForceReferece(sender As Object, e As EventArgs)
        RaiseEvent ForceRef(sender, e)
    End Sub


    ''' <summary>
    ''' Relays the curve editors' own ParamSend to the owner unchanged, unlike Ctrl_TPevt, which
    ''' builds new args.
    ''' </summary>
    Public Sub Ctrl_ParamSend(sender As Object, e As EventArgs)
        RaiseEvent ParmSend(sender, e)
    End Sub

    ''' <summary>
    ''' Simplified view shows only the ID string, variable, converted value, unit and description
    ''' columns. Full view shows every column except "ID". Columns are matched by their Name
    ''' property, so renaming a grid column changes this.
    ''' </summary>
    Private Sub Cbx_SemplifiedView_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_SemplifiedView.CheckedChanged

        For Each column In DGW_Param.Columns

            If Ckb_SemplifiedView.Checked Then

                If column.Name.Equals("ID_str") Or column.Name.Equals("Var") Or column.Name.Equals("ValueConv") Or column.Name.Equals("Unit") Or column.Name.Equals("Description") Then
                    column.visible = True
                Else
                    column.Visible = False
                End If
            Else
                If column.Name.Equals("ID") Then
                    column.visible = False
                Else
                    column.Visible = True

                End If
            End If

        Next

    End Sub


    ''' <summary>
    ''' Places the editor slot 10 pixels above the bottom edge and stretches the grid down to 10
    ''' pixels above it. Example: a control 560 high gives a.Y 420, and a grid at top 30 becomes 380
    ''' high.
    ''' </summary>
    Private Sub CrlParam_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        s.Height = 130
        s.Width = 637
        ' a.Y is height minus editor height (130) minus a 10-pixel margin. It is later replaced by
        ' the fixed 400 when an editor is placed, until the next resize.
        a.X = 3 : a.Y = Me.Height - s.Height - 10

        a1 = Me.DGW_Param.Location
        s1 = Me.DGW_Param.Size
        s2 = Me.Size


        DGW_Param.Height = a.Y - Me.DGW_Param.Top - 10

    End Sub

    ''' <summary>
    ''' Repeats the load-time layout so the grid keeps its bottom edge above the editor slot
    ''' whenever the control is resized.
    ''' </summary>
    Private Sub CrlParam_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        a.X = 3 : a.Y = Me.Height - s.Height - 10
        DGW_Param.Height = a.Y - Me.DGW_Param.Top - 10
    End Sub

End Class
