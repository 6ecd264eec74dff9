' Builds framed configuration commands, sends them to a device and reads one reply for each. Every
' frame starts with LIN_MSG_HEADER, LIN_MSG_ADDR and a length byte that counts the bytes after
' those three. Next come a little-endian message type, a cfg length byte, an optional payload and
' a closing 'C','R' pair. Four methods send through LinReadyToSend_MsgToBeSend, read the reply
' straight from _Cport and end with LinReadyToSend_MsgReceived; Cmd_Device uses MsgTxRx instead,
' and the enable and force helpers go through it. Cmd_ReqMon assigns reply values by position to
' the active entries of the list, so that list's order and Active flags must match what Cmd_SetMon
' sent. When _Demo is set no I/O happens.
Partial Public Class ClsHwCom






    ''' <summary>
    ''' Sends an MSG_CFG_UPD_REQ with no payload and reads one reply; the decoded reply stays in
    ''' locals, so the caller gets no result and failures show only through _MsgForm when _MsgEcho
    ''' is set.
    ''' </summary>
    Public Sub Cmd_UpdateParAll()
        Dim linMsg As New stc_LIN_Msg
        Dim linMsgRet As stc_LIN_Msg
        Dim cfgMsgRet As stc_CFG_Msg
        Dim cfgMsgHead As stc_CFG_Msg
        Dim cfgMsgData As New stc_CfgParDataReq
        Dim msgTxLEN As Integer
        Dim msgLen As Integer
        Dim CntByte As Integer
        Dim BuffTx(100) As Byte
        Dim BuffRx(100) As Byte


        If _Demo = False Then

            'Init data msg
            ReDim linMsg.data(5)
            ReDim cfgMsgHead.data(1)
            ReDim cfgMsgData.value(5 - 1)

            ' msgTxLEN counts the two type bytes and the cfg length byte; adding 2 for the 'C','R'
            ' trailer puts 5 in byte 2, the count of bytes after the three-byte header.
            msgTxLEN = 3

            ''Fill monitor request message
            'CMD request data cfg
            linMsg.head.msgHeader = LIN_MSG_HEADER
            linMsg.head.msgAddr = LIN_MSG_ADDR
            linMsg.head.msgLen = msgTxLEN + 2

            'cfg hdr
            cfgMsgHead.msgType = en_CFG_MsgType.MSG_CFG_UPD_REQ
            cfgMsgHead.msgLen = 0

            'LIN Transmission
            BuffTx(0) = linMsg.head.msgHeader
            BuffTx(1) = linMsg.head.msgAddr
            BuffTx(2) = linMsg.head.msgLen

            ' Shift binds tighter than And, so each byte is (msgType >> n) And 255, low byte
            ' first.
            BuffTx(3) = cfgMsgHead.msgType >> (8 * 0) And 255
            BuffTx(4) = cfgMsgHead.msgType >> (8 * 1) And 255
            BuffTx(5) = cfgMsgHead.msgLen

            BuffTx(6) = Asc("C")
            BuffTx(7) = Asc("R")

            ' The frame is the 3 header bytes plus the 5 counted in byte 2, i.e. 8 bytes, indices
            ' 0 to 7 ending with the trailer.
            msgLen = linMsg.head.msgLen + 3
            ' Every read below sits inside a Try whose Catch blocks swallow all exceptions, so a
            ' failed read still reaches LinReadyToSend_MsgReceived after this call.
            LinReadyToSend_MsgToBeSend(BuffTx, msgLen, 100)

            Try


                ' - TX
                If _TxRxEcho = True Then

                    ' When the line returns our own bytes, exactly msgLen of them are consumed
                    ' first so the reply header lands at BuffRx(0); those echo bytes are then
                    ' overwritten.
                    CntByte = 0
                    Do While CntByte < msgLen
                        ' Read can return fewer bytes than asked, so both offset and remaining
                        ' count advance by what it returned.
                        CntByte = CntByte + _Cport.Read(BuffRx, CntByte, msgLen - CntByte)
                    Loop
                    If _MsgEcho Then _MsgForm.msgTxEcho(BuffTx, msgLen)
                End If

                ' - hdr
                CntByte = 0
                ' Asks for the three header bytes; byte 2 then tells how many more bytes follow.
                CntByte = CntByte + _Cport.Read(BuffRx, CntByte, 3)

                ' - variable
                Do While (CntByte < System.Convert.ToInt16(BuffRx(2)) + 3)
                    ' Reads until BuffRx(2)+3 bytes are in; e.g. byte 2 = 5 means 8 bytes in
                    ' total, and after a first read of 3 the call asks for 5.
                    CntByte = CntByte + _Cport.Read(BuffRx, CntByte, System.Convert.ToInt16(BuffRx(2)) - CntByte + 3)
                Loop

                If _MsgEcho Then _MsgForm.msgRx(BuffRx, CntByte)
                ' - Data
                Try
                    ' The header is decoded only when the byte count equals the length byte plus
                    ' 3; on a mismatch nothing is decoded and no error is shown.
                    If CntByte = System.Convert.ToInt16(BuffRx(2)) + 3 Then

                        linMsgRet.head.msgHeader = System.Convert.ToByte(BuffRx(0))
                        linMsgRet.head.msgAddr = System.Convert.ToByte(BuffRx(1))
                        linMsgRet.head.msgLen = System.Convert.ToByte(BuffRx(2))

                        ' Type is rebuilt low byte first: bytes 3 and 4 of 10 and 1 give 10 + 256
                        ' = 266.
                        cfgMsgRet.msgType = (System.Convert.ToUInt16(BuffRx(3)) + (System.Convert.ToUInt16(BuffRx(4)) << 8))
                        cfgMsgRet.msgLen = System.Convert.ToByte(BuffRx(5))

                    Else
                    End If
                Catch ex As Exception
                    ' Conversion failures are reported as bad contents, apart from read failures,
                    ' which land in the outer Catch.
                    If _MsgEcho Then _MsgForm.msgRxBadContents(BuffRx, CntByte)
                End Try


            Catch ex As Exception
                If _MsgEcho Then _MsgForm.msgRxBad(BuffRx, CntByte)
            End Try

            ' Ends the exchange begun by LinReadyToSend_MsgToBeSend, after success and after
            ' either caught error alike.
            LinReadyToSend_MsgReceived()

        Else
            'Demo: Nothing to do
        End If
    End Sub

    ''' <summary>
    ''' Sends the DRIVER device command with Par1 set to 1 or 0, Par2 and Par3 zero and Par4 -1; the
    ''' value Cmd_Device returns is discarded.
    ''' </summary>
    Public Sub Cmd_DrvEnable(ByVal Enb As Boolean)

        If Enb = True Then
            Cmd_Device(en_CMD_DEVICE.DRIVER, 1, 0, 0, -1)
        Else
            Cmd_Device(en_CMD_DEVICE.DRIVER, 0, 0, 0, -1)
        End If


    End Sub

    ''' <summary>
    ''' CInt raises OverflowException for val or time outside the Integer range, before any frame is
    ''' built; Enb only chooses Par1, while sel, val and time are sent either way.
    ''' </summary>
    Public Sub Cmd_ForceRef(ByVal Enb As Boolean, ByVal sel As Integer, ByVal val As Long, ByVal time As Long)

        If Enb = True Then
            Cmd_Device(en_CMD_DEVICE.FORCE, 1, sel, CInt(val), CInt(time))
        Else
            Cmd_Device(en_CMD_DEVICE.FORCE, 0, sel, CInt(val), CInt(time))
        End If

    End Sub

    ''' <summary>
    ''' Sends a command code plus four integer parameters and returns the 32-bit value from reply
    ''' bytes 6 to 9; returns 0 in demo mode and the untouched initial retParam when the reply
    ''' length does not match.
    ''' </summary>
    Public Function Cmd_Device(ByVal cmd As en_CMD_DEVICE, ByVal Par1 As Integer, ByVal Par2 As Integer, ByVal Par3 As Integer, ByVal Par4 As Integer) As Integer
        Dim linMsg As New stc_LIN_Msg
        Dim cfgMsgData As stc_CFG_DevCmd
        Dim cfgMsgDataRet As New stc_CFG_DevCmd_Ret
        Dim msgTxLEN As Integer
        Dim msgRxLEN As Integer
        Dim cfgMsgHead As stc_CFG_Msg
        Dim cfgMsgHeadRet As stc_CFG_Msg
        Dim linMsgRet As stc_LIN_Msg
        Dim BuffTx() As Byte
        Dim BuffRx() As Byte


        If _Demo = False Then
            'Init data msg
            ReDim BuffTx(100)
            ReDim BuffRx(100)

            ReDim linMsg.data(5)
            ReDim cfgMsgHead.data(-1)

            ReDim cfgMsgData.param(4)

            ' Byte 2 gets msgTxLEN+2 and msgTxLEN+5 bytes are sent, so stc_CFG_DevCmd_SIZE must
            ' count the bytes from index 3 through 25 for the trailer at 26 and 27 to go out.
            msgTxLEN = stc_CFG_DevCmd_SIZE

            ''Fill monitor request message
            'CMD request data cfg
            linMsg.head.msgHeader = LIN_MSG_HEADER
            linMsg.head.msgAddr = LIN_MSG_ADDR
            linMsg.head.msgLen = msgTxLEN + 2

            'cfg hdr
            cfgMsgHead.msgType = en_CFG_MsgType.MSG_CFG_DEV_COMMAND_REQ
            cfgMsgHead.msgLen = stc_CFG_DevCmd_SIZE

            'cfg data
            cfgMsgData.param(0) = cmd
            cfgMsgData.param(1) = Par1
            cfgMsgData.param(2) = Par2
            cfgMsgData.param(3) = Par3
            cfgMsgData.param(4) = Par4

            'LIN Transmission
            BuffTx(0) = linMsg.head.msgHeader
            BuffTx(1) = linMsg.head.msgAddr
            BuffTx(2) = linMsg.head.msgLen

            BuffTx(3) = cfgMsgHead.msgType >> (8 * 0) And 255
            BuffTx(4) = cfgMsgHead.msgType >> (8 * 1) And 255
            BuffTx(5) = cfgMsgHead.msgLen

            ' Each parameter takes 4 bytes, low first; arithmetic shift plus the mask give two's
            ' complement, so Par4 = -1 puts 255 in bytes 22 to 25 and 300 gives 44, 1, 0, 0.
            BuffTx(6) = cfgMsgData.param(0) >> (8 * 0) And 255
            BuffTx(7) = cfgMsgData.param(0) >> (8 * 1) And 255
            BuffTx(8) = cfgMsgData.param(0) >> (8 * 2) And 255
            BuffTx(9) = cfgMsgData.param(0) >> (8 * 3) And 255

            BuffTx(10) = cfgMsgData.param(1) >> (8 * 0) And 255
            BuffTx(11) = cfgMsgData.param(1) >> (8 * 1) And 255
            BuffTx(12) = cfgMsgData.param(1) >> (8 * 2) And 255
            BuffTx(13) = cfgMsgData.param(1) >> (8 * 3) And 255

            BuffTx(14) = cfgMsgData.param(2) >> (8 * 0) And 255
            BuffTx(15) = cfgMsgData.param(2) >> (8 * 1) And 255
            BuffTx(16) = cfgMsgData.param(2) >> (8 * 2) And 255
            BuffTx(17) = cfgMsgData.param(2) >> (8 * 3) And 255

            BuffTx(18) = cfgMsgData.param(3) >> (8 * 0) And 255
            BuffTx(19) = cfgMsgData.param(3) >> (8 * 1) And 255
            BuffTx(20) = cfgMsgData.param(3) >> (8 * 2) And 255
            BuffTx(21) = cfgMsgData.param(3) >> (8 * 3) And 255

            BuffTx(22) = cfgMsgData.param(4) >> (8 * 0) And 255
            BuffTx(23) = cfgMsgData.param(4) >> (8 * 1) And 255
            BuffTx(24) = cfgMsgData.param(4) >> (8 * 2) And 255
            BuffTx(25) = cfgMsgData.param(4) >> (8 * 3) And 255

            BuffTx(26) = Asc("C")
            BuffTx(27) = Asc("R")

            msgTxLEN = linMsg.head.msgLen + 3

            Try

                ' MsgTxRx does the send and receive here; its result is taken as the received byte
                ' count and checked against the reply's length byte below.
                msgRxLEN = MsgTxRx(BuffTx, msgTxLEN, BuffRx, BuffRx.Length, en_TxRxMode.TXRX_LIN_PROTO, 0, 500)

                ''convert answer
                ' - Data
                If msgRxLEN = System.Convert.ToInt16(BuffRx(2)) + 3 Then

                    linMsgRet.head.msgHeader = System.Convert.ToByte(BuffRx(0))
                    linMsgRet.head.msgAddr = System.Convert.ToByte(BuffRx(1))
                    linMsgRet.head.msgLen = System.Convert.ToByte(BuffRx(2))

                    cfgMsgHeadRet.msgType = (System.Convert.ToUInt16(BuffRx(3)) + (System.Convert.ToUInt16(BuffRx(4)) << 8))
                    cfgMsgHeadRet.msgLen = System.Convert.ToByte(BuffRx(5))

                    ' Bytes 6 to 9 are assembled low first: 16, 1, 0, 0 gives 272, and byte 9 of
                    ' 128 or more lands in the sign bit, giving a negative result.
                    cfgMsgDataRet.retParam = (System.Convert.ToInt32(BuffRx(6)) + (System.Convert.ToInt32(BuffRx(7)) << 8) + (System.Convert.ToInt32(BuffRx(8)) << 16) + (System.Convert.ToInt32(BuffRx(9)) << 24))
                Else
                End If
            Catch ex As Exception
                ' If MsgTxRx threw, msgRxLEN still holds its default 0, so the report shows no
                ' bytes.
                If _MsgEcho Then _MsgForm.msgRxBadContents(BuffRx, msgRxLEN)
            End Try
            Return cfgMsgDataRet.retParam
        Else
            Return 0
        End If

    End Function


    ''' <summary>
    ''' Fetches table FRM_TAB_TP_MON through Msg_QueryXxx into pa2 and wraps each row in a
    ''' Stc_MonRow; if pa2 stays empty, the caller gets a zero-length array.
    ''' </summary>
    Public Sub Cmd_QueryMon(ByRef pa() As Stc_MonRow)
        Dim pa2(-1) As Stc_ParRow
        Dim ci As Integer

        Msg_QueryXxx(pa2, en_CfgTabID.FRM_TAB_TP_MON)

        ' ReDim without Preserve drops whatever the caller's array held.
        ReDim pa(pa2.Length - 1)
        For ci = 0 To pa2.Length - 1
            pa(ci).Mon = pa2(ci)
        Next

    End Sub


    ''' <summary>
    ''' Tells the device which parameters to monitor: every entry whose MonRowReq.Active is set, in
    ''' list order; the reply is decoded only into locals.
    ''' </summary>
    Public Sub Cmd_SetMon(ByRef pm As List(Of CrlMonitorElm))
        Dim linMsg As New stc_LIN_Msg
        Dim linMsgReply As stc_LIN_Msg
        Dim cfgMsgData As New stc_CfgMonReq
        Dim cfgMsgHead As stc_CFG_Msg
        Dim cfgMsgHeadRet As stc_CFG_Msg
        Dim CntByte As Integer
        Dim CntPar As Integer
        Dim BuffTx(100) As Byte
        Dim BuffRx(100) As Byte
        Dim msgTxLen As Integer
        Dim element As CrlMonitorElm

        If _Demo = False Then
            'Init data msg
            ReDim linMsg.data(3)
            ReDim cfgMsgHead.data(0)

            'Fill monitor request message
            'CMD request data cfg
            cfgMsgHead.msgType = en_CFG_MsgType.MSG_MON_PAR_CFG_REQ
            ' The starting 4 covers the two type bytes, the cfg length byte and the count byte;
            ' each active entry adds 4 below.
            cfgMsgHead.msgLen = 4

            ''Fill monitor request message
            CntPar = 0
            ' The first pass counts active entries to size ID, and the second fills ID under the
            ' same Active test, so both passes must agree; with none active, ID is empty and
            ' nParam is 0.
            For Each element In pm
                If element.MonRowReq.Active Then
                    'add one to the counter
                    CntPar += 1
                End If
            Next

            ReDim cfgMsgData.ID(CntPar - 1)
            cfgMsgData.nParam = CntPar

            CntPar = 0
            For Each element In pm
                If element.MonRowReq.Active Then
                    cfgMsgData.ID(CntPar).en_CfgVarType = element.MonRowReq.Mon.VarType
                    cfgMsgData.ID(CntPar).parIdx = element.MonRowReq.Mon.ID
                    cfgMsgData.ID(CntPar).tabIdx = element.MonRowReq.Mon.TabType
                    cfgMsgHead.msgLen += 4

                    CntPar += 1
                End If
            Next


            'CMD request data cfg
            linMsg.head.msgHeader = LIN_MSG_HEADER
            linMsg.head.msgAddr = LIN_MSG_ADDR
            ' Here head.msgLen is the whole frame, 3 header bytes plus cfg length plus 2 trailer
            ' bytes; e.g. 2 active entries give 12, then 17, and byte 2 gets 14.
            linMsg.head.msgLen = 3 + cfgMsgHead.msgLen + 2

            'LIN Transmission
            BuffTx(0) = linMsg.head.msgHeader
            BuffTx(1) = linMsg.head.msgAddr
            BuffTx(2) = linMsg.head.msgLen - 3

            BuffTx(3) = cfgMsgHead.msgType >> (8 * 0) And 255
            BuffTx(4) = cfgMsgHead.msgType >> (8 * 1) And 255
            BuffTx(5) = cfgMsgHead.msgLen

            BuffTx(6) = cfgMsgData.nParam
            ' Entry k fills bytes 7+4k to 10+4k: type low, type high, parIdx, tabIdx.
            For CntPar = 0 To cfgMsgData.nParam - 1
                BuffTx(6 + 1 + CntPar * 4) = cfgMsgData.ID(CntPar).en_CfgVarType >> (8 * 0) And 255
                BuffTx(6 + 2 + CntPar * 4) = cfgMsgData.ID(CntPar).en_CfgVarType >> (8 * 1) And 255
                BuffTx(6 + 3 + CntPar * 4) = cfgMsgData.ID(CntPar).parIdx
                BuffTx(6 + 4 + CntPar * 4) = cfgMsgData.ID(CntPar).tabIdx
            Next
            msgTxLen = cfgMsgData.nParam * 4

            ' The trailer follows the last entry; the frame is 9+4n bytes, so the 101-byte buffer
            ' holds at most 23 active entries.
            BuffTx(6 + 1 + msgTxLen) = Asc("C")
            BuffTx(6 + 2 + msgTxLen) = Asc("R")


            ' Unlike Cmd_UpdateParAll, head.msgLen already includes the header, so it is the send
            ' length as it stands.
            msgTxLen = linMsg.head.msgLen
            LinReadyToSend_MsgToBeSend(BuffTx, msgTxLen, 100)

            Try


                ' - TX
                If _TxRxEcho = True Then

                    CntByte = 0
                    ' Consumes the echoed frame as in Cmd_UpdateParAll so the reply starts at
                    ' BuffRx(0).
                    Do Until CntByte >= msgTxLen
                        CntByte = CntByte + _Cport.Read(BuffRx, CntByte, msgTxLen - CntByte)
                    Loop
                    If _MsgEcho Then _MsgForm.msgTxEcho(BuffTx, msgTxLen)
                End If

                ' - hdr
                CntByte = 0
                CntByte = CntByte + _Cport.Read(BuffRx, CntByte, 3)

                ' - variable
                Do While (CntByte < System.Convert.ToInt16(BuffRx(2)) + 3)
                    CntByte = CntByte + _Cport.Read(BuffRx, CntByte, System.Convert.ToInt16(BuffRx(2)) - CntByte + 3)
                Loop
                If _MsgEcho Then _MsgForm.msgRx(BuffRx, CntByte)
                ' - Data
                Try
                    ' Same length check as in Cmd_UpdateParAll; on a mismatch nothing is decoded
                    ' and nothing is reported.
                    If CntByte = System.Convert.ToInt16(BuffRx(2)) + 3 Then

                        linMsgReply.head.msgHeader = System.Convert.ToByte(BuffRx(0))
                        linMsgReply.head.msgAddr = System.Convert.ToByte(BuffRx(1))
                        linMsgReply.head.msgLen = System.Convert.ToByte(BuffRx(2))

                        cfgMsgHeadRet.msgType = (System.Convert.ToUInt16(BuffRx(3)) + (System.Convert.ToUInt16(BuffRx(4)) << 8))
                        cfgMsgHeadRet.msgLen = System.Convert.ToByte(BuffRx(5))

                    Else
                    End If
                Catch ex As Exception
                    If _MsgEcho Then _MsgForm.msgRxBadContents(BuffRx, CntByte)
                End Try


            Catch ex As Exception
                If _MsgEcho Then _MsgForm.msgRxBad(BuffRx, CntByte)
            End Try

            ' Ends the exchange on every path except an exception thrown while the frame was
            ' built.
            LinReadyToSend_MsgReceived()

        Else
            'Demo: Nothing to do
        End If

    End Sub

    ''' <summary>
    ''' Requests the current monitor values and feeds each one to an active list entry through
    ''' Sample; returns CommERR when a read or decode threw, and CommOK otherwise, even when the
    ''' reply length did not match and nothing was sampled.
    ''' </summary>
    Public Function Cmd_ReqMon(ByRef pm As List(Of CrlMonitorElm)) As en_CommErr
        Dim linMsg As New stc_LIN_Msg
        Dim linMsgReply As stc_LIN_Msg
        Dim cfgMsgReq As stc_CFG_Msg
        Dim cfgMsgReqRet As stc_CFG_Msg
        Dim cfgMsgData As New stc_CfgMonReply
        Dim idxMonData As Integer
        Dim CntByte As Integer
        Dim CntPar As Integer
        Dim BuffTx(MSG_PASS_RANGE - 1) As Byte
        Dim BuffRx(MSG_PASS_RANGE - 1) As Byte
        Dim msgLen As Integer
        Dim enumerate As CrlMonitorElm
        Dim returnValue As en_CommErr = en_CommErr.CommOK


        If _Demo = False Then
            'Init data msg
            ReDim linMsg.data(3)
            ReDim cfgMsgReq.data(0)

            'Fill monitor request message
            'CMD request data cfg
            cfgMsgReq.msgType = en_CFG_MsgType.MSG_MON_PAR_GET_REQ
            ' 3 covers only the type and cfg length bytes, so the request is 8 bytes with 5 in
            ' byte 2, the same layout as Cmd_UpdateParAll.
            cfgMsgReq.msgLen = 3

            ''Fill monitor request message
            'CMD request data cfg
            linMsg.head.msgHeader = LIN_MSG_HEADER
            linMsg.head.msgAddr = LIN_MSG_ADDR
            linMsg.head.msgLen = 3 + cfgMsgReq.msgLen + 2

            'LIN Transmission
            BuffTx(0) = linMsg.head.msgHeader
            BuffTx(1) = linMsg.head.msgAddr
            BuffTx(2) = linMsg.head.msgLen - 3

            BuffTx(3) = cfgMsgReq.msgType >> (8 * 0) And 255
            BuffTx(4) = cfgMsgReq.msgType >> (8 * 1) And 255
            BuffTx(5) = cfgMsgReq.msgLen

            BuffTx(6) = Asc("C")
            BuffTx(7) = Asc("R")

            msgLen = linMsg.head.msgLen
            LinReadyToSend_MsgToBeSend(BuffTx, msgLen, 100)

            Try


                ' - TX
                If _TxRxEcho = True Then

                    CntByte = 0
                    Do While CntByte < msgLen
                        CntByte = CntByte + _Cport.Read(BuffRx, CntByte, msgLen - CntByte)
                    Loop
                    If _MsgEcho Then _MsgForm.msgTxEcho(BuffTx, msgLen)
                End If

                ' - hdr
                CntByte = 0
                CntByte = CntByte + _Cport.Read(BuffRx, CntByte, 3)

                ' - variable
                Do While (CntByte < System.Convert.ToInt16(BuffRx(2)) + 3)
                    CntByte = CntByte + _Cport.Read(BuffRx, CntByte, System.Convert.ToInt16(BuffRx(2)) - CntByte + 3)
                Loop

                If _MsgEcho Then _MsgForm.msgRx(BuffRx, CntByte)
                ' - Data
                Try
                    If CntByte = System.Convert.ToInt16(BuffRx(2)) + 3 Then

                        linMsgReply.head.msgHeader = System.Convert.ToByte(BuffRx(0))
                        linMsgReply.head.msgAddr = System.Convert.ToByte(BuffRx(1))
                        linMsgReply.head.msgLen = System.Convert.ToByte(BuffRx(2))

                        cfgMsgReqRet.msgType = (System.Convert.ToUInt16(BuffRx(3)) + (System.Convert.ToUInt16(BuffRx(4)) << 8))
                        cfgMsgReqRet.msgLen = System.Convert.ToByte(BuffRx(5))

                        ' The value count comes from byte 6; 0 gives an empty par array and no
                        ' samples.
                        cfgMsgData.nParam = System.Convert.ToByte(BuffRx(6))
                        ReDim cfgMsgData.par(cfgMsgData.nParam - 1)

                        ' Entry k starts at 7+8k: two type bytes, parIdx, tabIdx, then the value
                        ' from offset 4; e.g. the second entry has its type at 15 and 16 and its
                        ' value starting at 19.
                        idxMonData = 7
                        For CntPar = 0 To cfgMsgData.nParam - 1
                            cfgMsgData.par(CntPar).ID.en_CfgVarType = (System.Convert.ToUInt16(BuffRx(0 + idxMonData)) << (8 * 0)) + (System.Convert.ToUInt16(BuffRx(1 + idxMonData)) << (8 * 1))
                            cfgMsgData.par(CntPar).ID.parIdx = System.Convert.ToByte(BuffRx(2 + idxMonData))
                            cfgMsgData.par(CntPar).ID.tabIdx = System.Convert.ToByte(BuffRx(3 + idxMonData))

                            ' The listed types skip VarConvert and keep the value a new element
                            ' starts with, but they still take a slot, so later values keep their
                            ' positions.
                            Select Case cfgMsgData.par(CntPar).ID.en_CfgVarType
                                Case en_CfgVarType.VAR_LOCKID_PHASE_WDETACH
                                Case en_CfgVarType.VAR_LOCKID_DIR_WDETACH
                                Case en_CfgVarType.VAR_MTQSYNC_THRESHOLD
                                Case en_CfgVarType.VAR_PATTERN_THRESHOLD
                                Case en_CfgVarType.VAR_LOCKID_THRESHOLD
                                Case en_CfgVarType.VAR_V_THRESHOLD
                                Case en_CfgVarType.VAR_QUEUE_CLIP
                                Case en_CfgVarType.VAR_FWUD_Q_CLIP

                                Case Else

                                    cfgMsgData.par(CntPar).value = VarConvert(cfgMsgData.par(CntPar).ID.en_CfgVarType, BuffRx, 4 + idxMonData)

                            End Select

                            idxMonData += 8
                        Next

                        'cnt the eement not seach the par is -1 offset with correct par order
                        idxMonData = 0
                        For Each enumerate In pm
                            If enumerate.MonRowReq.Active And (cfgMsgData.par.Length > idxMonData) Then
                                enumerate.Sample(cfgMsgData.par(idxMonData).value)
                                idxMonData += 1
                            End If
                        Next
                    Else
                    End If
                Catch ex As Exception
                    If _MsgEcho Then _MsgForm.msgRxBadContents(BuffRx, CntByte)
                    ' Exceptions from Sample also land here, since it runs inside this inner Try.
                    returnValue = en_CommErr.CommERR
                End Try
            Catch ex As Exception
                If _MsgEcho Then _MsgForm.msgRxBad(BuffRx, CntByte)
                returnValue = en_CommErr.CommERR
            End Try

            LinReadyToSend_MsgReceived()


        Else
            ' Demo mode: each active entry gets its list index plus Rnd()*2, so index 3 yields a
            ' value from 3 up to but not including 5.
            For CntPar = 0 To pm.Count - 1
                If pm(CntPar).MonRowReq.Active Then
                    pm(CntPar).Sample(CntPar + Rnd() * 2)
                End If
            Next

        End If
        Return returnValue
    End Function


    ''' <summary>
    ''' Queries the same table ID, FRM_TAB_TP_MON, as Cmd_QueryMon, but wraps each row in a
    ''' Stc_TraceRow.
    ''' </summary>
    Public Sub Cmd_QueryTrace(ByRef pa() As Stc_TraceRow)
        Dim pa2(-1) As Stc_ParRow
        Dim ci As Integer

        Msg_QueryXxx(pa2, en_CfgTabID.FRM_TAB_TP_MON)

        ReDim pa(pa2.Length - 1)
        For ci = 0 To pa2.Length - 1
            pa(ci).Trace = pa2(ci)
        Next


    End Sub

    ''' <summary>
    ''' Sends the sample period and every entry whose TraceRowReq.Active is set. activeTraces must
    ''' equal that count: fewer throws IndexOutOfRangeException while ID is filled, outside the Try,
    ''' and more sends trailing entries at their default values.
    ''' </summary>
    Public Sub Cmd_SetTrace(ByRef pm As List(Of CrlMonitorElm), ByVal activeTraces As Integer, ByVal SampleTime As Integer)
        Dim linMsg As New stc_LIN_Msg
        Dim linMsgReply As stc_LIN_Msg
        Dim cfgMsgData As New stc_CfgTraceReq
        Dim cfgMsgHead As stc_CFG_Msg
        Dim cfgMsgHeadRet As stc_CFG_Msg
        Dim CntByte As Integer
        Dim CntPar As Integer
        Dim BuffTx(100) As Byte
        Dim BuffRx(100) As Byte
        Dim msgTxLen As Integer
        Dim element As CrlMonitorElm

        If _Demo = False Then
            'Init data msg
            ReDim linMsg.data(3)
            ReDim cfgMsgHead.data(0)

            'Fill monitor request message
            'CMD request data cfg
            cfgMsgHead.msgType = en_CFG_MsgType.MSG_TRACE_PAR_REQ
            ' The starting 6 covers two type bytes, the cfg length byte, two period bytes and the
            ' count byte; each active entry adds 4.
            cfgMsgHead.msgLen = 6

            ''Fill monitor request message
            ReDim cfgMsgData.ID(activeTraces - 1)
            cfgMsgData.mSecPeriod = SampleTime
            cfgMsgData.nParam = activeTraces

            CntPar = 0
            For Each element In pm
                If element.TraceRowReq.Active Then
                    cfgMsgData.ID(CntPar).en_CfgVarType = element.TraceRowReq.Trace.VarType
                    cfgMsgData.ID(CntPar).parIdx = element.TraceRowReq.Trace.ID
                    cfgMsgData.ID(CntPar).tabIdx = element.TraceRowReq.Trace.TabType
                    cfgMsgHead.msgLen += 4

                    CntPar += 1
                End If
            Next

            'CMD request data cfg
            linMsg.head.msgHeader = LIN_MSG_HEADER
            linMsg.head.msgAddr = LIN_MSG_ADDR
            ' E.g. 3 active entries give cfg length 18, head.msgLen 23 and 20 in byte 2.
            linMsg.head.msgLen = 3 + cfgMsgHead.msgLen + 2


            'LIN Transmission
            BuffTx(0) = linMsg.head.msgHeader
            BuffTx(1) = linMsg.head.msgAddr
            BuffTx(2) = linMsg.head.msgLen - 3

            BuffTx(3) = cfgMsgHead.msgType >> (8 * 0) And 255
            BuffTx(4) = cfgMsgHead.msgType >> (8 * 1) And 255
            BuffTx(5) = cfgMsgHead.msgLen

            ' Only the low 16 bits of SampleTime go out, low byte first: 1000 becomes 232, 3.
            BuffTx(6) = cfgMsgData.mSecPeriod >> (8 * 0) And 255
            BuffTx(7) = cfgMsgData.mSecPeriod >> (8 * 1) And 255

            BuffTx(8) = cfgMsgData.nParam
            ' Entry k fills bytes 9+4k to 12+4k in the same four-byte layout as Cmd_SetMon.
            For CntPar = 0 To cfgMsgData.nParam - 1
                BuffTx(8 + 1 + CntPar * 4) = cfgMsgData.ID(CntPar).en_CfgVarType >> (8 * 0) And 255
                BuffTx(8 + 2 + CntPar * 4) = cfgMsgData.ID(CntPar).en_CfgVarType >> (8 * 1) And 255
                BuffTx(8 + 3 + CntPar * 4) = cfgMsgData.ID(CntPar).parIdx
                BuffTx(8 + 4 + CntPar * 4) = cfgMsgData.ID(CntPar).tabIdx
            Next
            msgTxLen = cfgMsgData.nParam * 4

            ' The frame is 11+4n bytes, so the 101-byte buffer holds at most 22 entries.
            BuffTx(8 + 1 + msgTxLen) = Asc("C")
            BuffTx(8 + 2 + msgTxLen) = Asc("R")


            ' head.msgLen already spans the whole frame, header and trailer included.
            msgTxLen = linMsg.head.msgLen
            LinReadyToSend_MsgToBeSend(BuffTx, msgTxLen, 100)

            Try


                ' - TX
                If _TxRxEcho = True Then

                    CntByte = 0
                    ' Consumes the echoed frame so the reply header starts at BuffRx(0).
                    Do Until CntByte >= msgTxLen
                        CntByte = CntByte + _Cport.Read(BuffRx, CntByte, msgTxLen - CntByte)
                    Loop
                    If _MsgEcho Then _MsgForm.msgTxEcho(BuffTx, msgTxLen)
                End If

                ' - hdr
                CntByte = 0
                CntByte = CntByte + _Cport.Read(BuffRx, CntByte, 3)

                ' - variable
                Do While (CntByte < System.Convert.ToInt16(BuffRx(2)) + 3)
                    CntByte = CntByte + _Cport.Read(BuffRx, CntByte, System.Convert.ToInt16(BuffRx(2)) - CntByte + 3)
                Loop
                If _MsgEcho Then _MsgForm.msgRx(BuffRx, CntByte)
                ' - Data
                Try
                    ' The header is decoded only into locals, and only when the count matches the
                    ' length byte plus 3.
                    If CntByte = System.Convert.ToInt16(BuffRx(2)) + 3 Then

                        linMsgReply.head.msgHeader = System.Convert.ToByte(BuffRx(0))
                        linMsgReply.head.msgAddr = System.Convert.ToByte(BuffRx(1))
                        linMsgReply.head.msgLen = System.Convert.ToByte(BuffRx(2))

                        cfgMsgHeadRet.msgType = (System.Convert.ToUInt16(BuffRx(3)) + (System.Convert.ToUInt16(BuffRx(4)) << 8))
                        cfgMsgHeadRet.msgLen = System.Convert.ToByte(BuffRx(5))

                    Else
                    End If
                Catch ex As Exception
                    If _MsgEcho Then _MsgForm.msgRxBadContents(BuffRx, CntByte)
                End Try


            Catch ex As Exception
                If _MsgEcho Then _MsgForm.msgRxBad(BuffRx, CntByte)
            End Try

            ' Ends the exchange after success and after either caught error.
            LinReadyToSend_MsgReceived()
        Else
            'Demo: Nothing to do
        End If

    End Sub

End Class
