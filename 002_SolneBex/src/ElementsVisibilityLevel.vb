''' <summary>
''' Decides whether a monitor row or a trace row is shown, using the row's name and prefix rules
''' keyed by the valve type and loop settings in FrmMain.CrlComm.vCom. The two VerifyVisibility
''' overloads are built the same way: the type picks a family of prefix lists, the loop picks one
''' list, and the private CheckString tests the name against it. For both solenoid types, a trailing
''' "_B" also hides the row. No state is kept between calls, and an exception hides the row.
''' </summary>
Public Class ElementsVisibilityLevel
    ''' <summary>
    ''' Returns False when name starts with any entry of array, True when none matches or array is
    ''' empty. Only the first itm.Length characters of name are compared, case-sensitively, so "CB_"
    ''' hides "CB_Open" but not "cb_Open". A name shorter than an entry never matches it.
    ''' </summary>
    Private Shared Function CheckString(ByRef name As String, ByRef array() As String) As Boolean
        ' Each entry's own length sets how many characters are compared, so entries of different
        ' lengths can share one list. The loop returns at the first hit, so the order of entries
        ' does not change the result.
        For Each itm As String In array
            ' This overload compares with the current culture. For example, with name "Temp1" and
            ' itm "Temp", the first four characters of each ("Temp" and "Temp") are compared, the
            ' result is 0, and the row is hidden. "BoxTemp" needs its own entry because "Temp" is
            ' not compared against "BoxTemp".
            If String.Compare(name, 0, itm, 0, itm.Length) = 0 Then Return False
        Next
        ' Reached only when no entry matched, which includes an array with no entries.
        Return True
    End Function

    ''' <summary>
    ''' Returns True when the monitor row should be shown. The result starts as True, so any path
    ''' that sets nothing leaves the row visible.
    ''' </summary>
    Public Shared Function VerifyVisibility(ByRef obj As ClsHwCom.Stc_MonRow) As Boolean
        ' Assigning to the function name sets the return value early. A valve type or loop value
        ' with no matching Case therefore leaves the row visible.
        VerifyVisibility = True
        Try

            ' This condition is always True, so every monitor row is reported visible.
            If True Then
                VerifyVisibility = True
            Else

                ' Both settings are read from the shared vCom object on every call, so changing
                ' them affects the results of later calls without any refresh step.
                Select Case FrmMain.CrlComm.vCom.TypeVlvType
                    Case ClsHwCom.enTypeVlvType.SolenoidCM1
                        Select Case FrmMain.CrlComm.vCom.TypeVlvLoop
                            Case ClsHwCom.enTypeVlvLoop.Open_Port_L1
                                ' For example, under this list "CB_Open" is hidden and "Flow1"
                                ' stays visible.
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "J_", "F1_", "F2_", "JJ_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Rsrv_Port_L2
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "R2_", "F2_", "JJ_"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Close_Port_L3
                                ' This list has fewer prefixes than the Open_Port_L1 list, so
                                ' names starting "J_", "F1_", "F2_" or "JJ_" are not hidden by it.
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "R2_"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)
                        End Select

                        ' This check comes after the list check and overrides it. It also runs
                        ' when TypeVlvLoop matched no Case, so "Press_B" gives False either way.
                        If obj.Mon.Name.EndsWith("_B") Then VerifyVisibility = False

                    Case ClsHwCom.enTypeVlvType.SolenoidKDL
                        Select Case FrmMain.CrlComm.vCom.TypeVlvLoop
                            Case ClsHwCom.enTypeVlvLoop.Open_Port_L1
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "J_", "F1_", "F2_", "JJ_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Rsrv_Port_L2
                                ' Unlike the SolenoidCM1 list for this loop, this list has "PWMDu"
                                ' and no "R2_", so names starting "R2_" are not hidden here.
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "F2_", "JJ_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Close_Port_L3
                                ' Compared with the SolenoidCM1 close list, "PWMDu" replaces
                                ' "R2_".
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)
                        End Select
                        If obj.Mon.Name.EndsWith("_B") Then VerifyVisibility = False

                    ' The ValveNL lists have no "CB_" entry, and no "_B" suffix check follows
                    ' them, so only prefixes decide the result for this type.
                    Case ClsHwCom.enTypeVlvType.ValveNL
                        Select Case FrmMain.CrlComm.vCom.TypeVlvLoop
                            Case ClsHwCom.enTypeVlvLoop.Open_Port_L1
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "J_", "F1_", "F2_", "JJ_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Rsrv_Port_L2
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "JJ_", "F2_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Close_Port_L3
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Mon.Name, x)
                        End Select
                End Select
            End If

        Catch ex As Exception
            ' Any exception hides the row instead of passing the error to the caller.
            VerifyVisibility = False
        End Try
    End Function
    ''' <summary>
    ''' Trace-row counterpart of the monitor overload. It reads obj.Trace.Name in place of
    ''' obj.Mon.Name and keeps the same True default.
    ''' </summary>
    Public Shared Function VerifyVisibility(ByRef obj As ClsHwCom.Stc_TraceRow) As Boolean
        ' As with the monitor row, a valve type or loop value with no matching Case leaves the
        ' trace row visible.
        VerifyVisibility = True
        Try

            ' This condition is always True, so every trace row is reported visible.
            If True Then
                VerifyVisibility = True
            Else
                Select Case FrmMain.CrlComm.vCom.TypeVlvType
                    Case ClsHwCom.enTypeVlvType.SolenoidCM1
                        Select Case FrmMain.CrlComm.vCom.TypeVlvLoop
                            Case ClsHwCom.enTypeVlvLoop.Open_Port_L1
                                ' The same lists are used here as in the monitor overload. A
                                ' change to one list must be made in both overloads, or the
                                ' monitor and trace views will disagree.
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "J_", "F1_", "F2_", "JJ_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Trace.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Rsrv_Port_L2
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "R2_", "F2_", "JJ_"}
                                VerifyVisibility = CheckString(obj.Trace.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Close_Port_L3
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "R2_"}
                                VerifyVisibility = CheckString(obj.Trace.Name, x)
                        End Select

                        ' The suffix rule follows the list check and overrides its result,
                        ' matching the monitor overload's order.
                        If obj.Trace.Name.EndsWith("_B") Then VerifyVisibility = False

                    Case ClsHwCom.enTypeVlvType.SolenoidKDL
                        Select Case FrmMain.CrlComm.vCom.TypeVlvLoop
                            Case ClsHwCom.enTypeVlvLoop.Open_Port_L1
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "J_", "F1_", "F2_", "JJ_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Trace.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Rsrv_Port_L2
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "F2_", "JJ_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Trace.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Close_Port_L3
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "CB_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Trace.Name, x)
                        End Select
                        ' As in the monitor overload, this suffix check also applies when no loop
                        ' Case matched.
                        If obj.Trace.Name.EndsWith("_B") Then VerifyVisibility = False

                    Case ClsHwCom.enTypeVlvType.ValveNL
                        Select Case FrmMain.CrlComm.vCom.TypeVlvLoop
                            Case ClsHwCom.enTypeVlvLoop.Open_Port_L1
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "J_", "F1_", "F2_", "JJ_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Trace.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Rsrv_Port_L2
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "JJ_", "F2_", "PWMDu"}
                                VerifyVisibility = CheckString(obj.Trace.Name, x)

                            Case ClsHwCom.enTypeVlvLoop.Close_Port_L3
                                Dim x As String() = {"24V", "Temp", "BoxTemp", "PWMDu"}
                                ' Each list ends at "PWMDu" or earlier, so a trace name outside
                                ' every list keeps the True result.
                                VerifyVisibility = CheckString(obj.Trace.Name, x)
                        End Select
                End Select
            End If
        Catch ex As Exception
            ' An exception hides the trace row, as in the monitor overload.
            VerifyVisibility = False
        End Try
    End Function
End Class
