' Runs request/reply exchanges with a device over the serial port _Cport: reading sample traces
' for monitored entries, asking the device to store or reload parameter sets, and formatting table
' IDs as short labels. Every exchange follows the same order. First a frame is built from header,
' address, length byte, little-endian message type, payload and two fixed trailing bytes, and
' LinReadyToSend_MsgToBeSend is called. When _TxRxEcho is set, the echoed frame is read back and
' dropped; then the reply header is read and reading continues until the length in byte 2 is
' satisfied, the reply is decoded, and LinReadyToSend_MsgReceived closes the exchange. A MSG_NACK
' reply makes the trace read return CommERR, while the store and reload commands raise ErrorEvent
' with its 32-bit status. When _Demo is set there is no port traffic.
Imports System.IO.Ports
Imports SolneBex.ClsHwCom

Partial Public Class ClsHwCom

#Region " LIN COMMAND "
#Region " DEBUG_TRACE  "
    ''' <summary>
    ''' Returns CommOK unless any exchange fails; once set to CommERR the result is never reset, but
    ''' the loops still go on to the remaining entries and chunks. Samples are fetched in chunks of
    ''' 16, with one request per active entry in each chunk.
    ''' </summary>
    Public Function Cmd_GetTrace(ByRef pm As List(Of CrlMonitorElm)) As en_CommErr
        Dim TxMsgPtr As stc_LIN_Msg
        Dim nsample As Integer
        Dim i As Integer
        Dim j As Integer
        Dim kk As Integer
        Dim dataOffset As Integer
        Dim reply As stc_CfgTraceReply
        Dim CfgMsg As stc_CFG_Msg
        Dim RxMsgPtr As stc_LIN_Msg

        Dim TxMsg() As Byte
        Dim RxMsg() As Byte

        Dim TxLen As Integer
        Dim nTrace As Integer

        Dim TraceReq As stc_CfgTraceGet

        ReDim TxMsg(100)
        ReDim RxMsg(100)


        Cmd_GetTrace = en_CommErr.CommOK
        For Each k As CrlMonitorElm In pm
            If k.TraceRowReq.Active Then
                nsample += 1
            End If
        Next

        If Not _Demo Then

            ' Offsets step by 16 up to the first entry's Nsample, which serves as the total for
            ' every entry. Nsample 40 gives offsets 0, 16 and 32; Nsample 0 sends nothing.
            For kk = 0 To pm(0).TraceRowReq.Nsample - 1 Step 16
                ' nTrace restarts at 0 for each chunk and counts only active entries, because
                ' Continue For skips the increment. The third active entry is therefore trace 2
                ' whatever inactive entries precede it.
                nTrace = 0
                For Each k As CrlMonitorElm In pm
                    If Not k.TraceRowReq.Active Then
                        Continue For
                    End If
                    ' Emptying the array on the first chunk lets later chunks grow it with ReDim
                    ' Preserve; any earlier trace data is discarded.
                    If kk = 0 Then
                        ReDim k.TraceRowReq.TraceSamples(-1)
                    End If

                    ReDim TxMsgPtr.data(3)
                    ReDim CfgMsg.data(0)
                    CfgMsg.msgType = en_CFG_MsgType.MSG_TRACE_PAR_GET
                    ' Payload length 6 covers the two type bytes, this length byte, nTrace and the
                    ' two offset bytes.
                    CfgMsg.msgLen = 6

                    TraceReq.nTrace = nTrace
                    TraceReq.sampleOffset = kk

                    TxMsgPtr.head.msgHeader = LIN_MSG_HEADER
                    TxMsgPtr.head.msgAddr = LIN_MSG_ADDR
                    ' Total frame length is the header field sizes plus the payload plus the two
                    ' trailing bytes.
                    TxMsgPtr.head.msgLen = Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen) + CfgMsg.msgLen + 2


                    TxMsg(0) = TxMsgPtr.head.msgHeader
                    TxMsg(1) = TxMsgPtr.head.msgAddr
                    ' Byte 2 counts only the bytes after the header, so it equals CfgMsg.msgLen +
                    ' 2 = 8 whatever the header field sizes are.
                    TxMsg(2) = TxMsgPtr.head.msgLen - Len(TxMsgPtr.head.msgHeader) - Len(TxMsgPtr.head.msgAddr) - Len(TxMsgPtr.head.msgLen)


                    ' Payload positions are offsets from the header's combined size; the message
                    ' type goes low byte first.
                    TxMsg(0 + Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen)) = CType(CfgMsg.msgType And &HFF, Byte)
                    TxMsg(1 + Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen)) = CType((CfgMsg.msgType >> 8) And &HFF, Byte)

                    TxMsg(2 + Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen)) = CfgMsg.msgLen

                    TxMsg(3 + Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen)) = TraceReq.nTrace
                    ' The offset is sent little-endian: kk 32 gives 0x20 then 0x00.
                    TxMsg(4 + Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen)) = CType(TraceReq.sampleOffset And &HFF, Byte)
                    TxMsg(5 + Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen)) = CType((TraceReq.sampleOffset >> 8) And &HFF, Byte)

                    'Calcola Checksum
                    TxMsg(6 + Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen)) = &H43
                    TxMsg(7 + Len(TxMsgPtr.head.msgHeader) + Len(TxMsgPtr.head.msgAddr) + Len(TxMsgPtr.head.msgLen)) = &H52

                    TxLen = TxMsgPtr.head.msgLen

                    ' Each send is matched by LinReadyToSend_MsgReceived below, which runs on
                    ' success and after either Catch.
                    LinReadyToSend_MsgToBeSend(TxMsg, TxLen, 100)

                    Try
                        ' The first TxLen bytes received are the echo of the frame just sent. They
                        ' are read into RxMsg and then overwritten, so reply decoding starts at
                        ' index 0.
                        If _TxRxEcho Then 'Pulisci ECHO
                            i = 0
                            While i < TxLen
                                ' SerialPort.Read may return fewer bytes than asked, so the count
                                ' accumulates until TxLen is reached; a read timeout throws into
                                ' the outer Catch.
                                i = i + _Cport.Read(RxMsg, i, TxLen - i)
                            End While
                            If _MsgEcho Then
                                _MsgForm.msgTxEcho(TxMsg, TxLen)
                            End If
                        End If

                        'Ricevi Risposta
                        i = 0
                        ' The header is read first, then reading continues until byte 2 plus the
                        ' header size is buffered. With a three-byte header, byte 2 = 10 means 13
                        ' bytes in all.
                        i = i + _Cport.Read(RxMsg, i, Len(reply.head.msgHeader) + Len(reply.head.msgAddr) + Len(reply.head.msgLen))
                        While i < Convert.ToInt16(RxMsg(2)) + (Len(reply.head.msgHeader) + Len(reply.head.msgAddr) + Len(reply.head.msgLen))
                            i = i + _Cport.Read(RxMsg, i, Convert.ToInt16(RxMsg(2)) - i + (Len(reply.head.msgHeader) + Len(reply.head.msgAddr) + Len(reply.head.msgLen)))
                        End While

                        If _MsgEcho Then
                            _MsgForm.msgRx(RxMsg, i)
                        End If


                        'Analizza Risposta
                        Try

                            ' Decoding uses fixed positions: type at 3-4, inner length 5, trace
                            ' index 6, variable type 7-8, parIdx 9, tabIdx 10, sample count 11-12
                            ' and values from 13.
                            If i = Convert.ToInt16(RxMsg(2)) + (Len(reply.head.msgHeader) + Len(reply.head.msgAddr) + Len(reply.head.msgLen)) Then
                                With RxMsgPtr.head
                                    .msgHeader = Convert.ToByte(RxMsg(0))
                                    .msgAddr = Convert.ToByte(RxMsg(1))
                                    .msgLen = Convert.ToByte(RxMsg(2))
                                End With

                                With CfgMsg
                                    .msgType = CType(Convert.ToUInt16(RxMsg(3)) Or (Convert.ToUInt16(RxMsg(4)) << 8), en_CFG_MsgType)
                                    .msgLen = Convert.ToByte(RxMsg(5))
                                End With

                                ' Any type other than MSG_NACK is decoded as trace data. A NACK
                                ' only sets CommERR and leaves this entry's samples unchanged.
                                If CfgMsg.msgType <> en_CFG_MsgType.MSG_NACK Then
                                    reply.nTrace = Convert.ToByte(RxMsg(6))

                                    With reply.par
                                        With .ID
                                            .en_CfgVarType = CType((Convert.ToUInt16(RxMsg(7)) << 0) Or (Convert.ToUInt16(RxMsg(8)) << 8), en_CfgVarType)
                                            .parIdx = Convert.ToByte(RxMsg(9))
                                            .tabIdx = Convert.ToByte(RxMsg(10))
                                        End With

                                        .Nsample = (Convert.ToUInt16(RxMsg(11)) << 0) Or (Convert.ToUInt16(RxMsg(12)) << 8)

                                        ' The value buffer is sized from the device's count before
                                        ' the clamp below; a count of 0 gives an empty array.
                                        ReDim .value(0 To .Nsample - 1)
                                        dataOffset = 13

                                        ' The clamp keeps an entry from exceeding the first
                                        ' entry's Nsample. For example, with 32 samples stored, a
                                        ' total of 40 and a reply of 16, only 8 are kept and the
                                        ' array grows to 40.
                                        If (k.TraceRowReq.TraceSamples.Length + reply.par.Nsample) > pm(0).TraceRowReq.Nsample Then
                                            reply.par.Nsample = pm(0).TraceRowReq.Nsample - k.TraceRowReq.TraceSamples.Length
                                        End If

                                        ReDim Preserve k.TraceRowReq.TraceSamples(0 To k.TraceRowReq.TraceSamples.Length + reply.par.Nsample - 1)

                                        ' Each sample occupies 4 bytes, so sample j is decoded by
                                        ' VarConvert from offset 13 + 4j; every Case branch makes
                                        ' the same call.
                                        For j = 0 To reply.par.Nsample - 1
                                            Select Case reply.par.ID.en_CfgVarType
                                                Case en_CfgVarType.typeFLOAT, en_CfgVarType.typeFLOATc, en_CfgVarType.typeFLOATp
                                                    reply.par.value(j) = VarConvert(reply.par.ID.en_CfgVarType, RxMsg, 0 + dataOffset)
                                                Case en_CfgVarType.typeSINT, en_CfgVarType.typeSINTc, en_CfgVarType.typeSINTp
                                                    reply.par.value(j) = VarConvert(reply.par.ID.en_CfgVarType, RxMsg, 0 + dataOffset)
                                                Case en_CfgVarType.typeCHAR, en_CfgVarType.typeCHARc, en_CfgVarType.typeCHARp
                                                    reply.par.value(j) = VarConvert(reply.par.ID.en_CfgVarType, RxMsg, 0 + dataOffset)
                                                Case Else
                                                    reply.par.value(j) = VarConvert(reply.par.ID.en_CfgVarType, RxMsg, 0 + dataOffset)
                                            End Select
                                            ' Samples are stored at j plus the requested offset,
                                            ' so the chunk at offset 16 fills indices 16 to 31.
                                            k.TraceRowReq.TraceSamples(j + TraceReq.sampleOffset) = reply.par.value(j)
                                            dataOffset = dataOffset + 4
                                        Next

                                    End With

                                Else
                                    Cmd_GetTrace = en_CommErr.CommERR
                                End If

                            Else
                                'nemmeno per sbaglio
                            End If

                        Catch ex As Exception
                            ' Decoding exceptions are reported as bad contents with the i bytes
                            ' received and set CommERR, then the loop moves to the next entry.
                            If _MsgEcho Then
                                _MsgForm.msgRxBadContents(RxMsg, i)
                            End If
                            Cmd_GetTrace = en_CommErr.CommERR
                        End Try

                    Catch ex As Exception
                        ' Read failures, including port timeouts, are reported as a bad frame
                        ' holding the i bytes received so far.
                        If _MsgEcho Then
                            _MsgForm.msgRxBad(RxMsg, i)
                        End If
                        Cmd_GetTrace = en_CommErr.CommERR
                    End Try

                    LinReadyToSend_MsgReceived()

                    nTrace += 1
                Next
            Next
        Else 'demo mode

            ' Demo mode fills each active entry with a ramp sized from its own Nsample rather than
            ' the first entry's: Nsample 4 gives 0, 1, 2, 3.
            For Each k As CrlMonitorElm In pm
                If Not k.TraceRowReq.Active Then
                    Continue For
                End If
                ReDim k.TraceRowReq.TraceSamples(0 To k.TraceRowReq.Nsample - 1)
                For j = 0 To k.TraceRowReq.Nsample - 1
                    k.TraceRowReq.TraceSamples(j) = j
                Next
            Next
        End If

    End Function
#End Region

    ''' <summary>
    ''' Asks the device to save the parameter set chosen by typeStore. Only a NACK reaches the
    ''' caller, through ErrorEvent; port and decoding exceptions are shown on _MsgForm when _MsgEcho
    ''' is set and are otherwise swallowed. Demo mode sends nothing.
    ''' </summary>
    Public Sub Cmd_EEStore(ByVal typeStore As en_Store)
        Dim TxMsgPtr As stc_LIN_Msg
        Dim CfgMsg As stc_CFG_Msg
        Dim i As Integer
        Dim ParReq As stc_CfgParDataReq
        Dim RxCfgMsg As stc_CFG_Msg
        Dim RxMsgPtr As stc_LIN_Msg
        Dim nByte As Integer
        Dim RxMsg() As Byte
        Dim AckNack As stc_CFG_ACK_NACK
        Dim TxMsg() As Byte
        Dim TxLen As Integer

        If Not _Demo Then
            ReDim TxMsg(100)
            ReDim RxMsg(100)

            ' A typeStore outside these three cases leaves msgType at its default value.
            Select Case typeStore
                Case en_Store.enSTORE_USER
                    CfgMsg.msgType = en_CFG_MsgType.MSG_SAVE_USR_PAR_REQ
                Case en_Store.enSTORE_CALIB
                    CfgMsg.msgType = en_CFG_MsgType.MSG_SAVE_CALIB_PAR_REQ
                Case en_Store.enSTORE_FACTORY
                    CfgMsg.msgType = en_CFG_MsgType.MSG_SAVE_FCTY_PAR_REQ
            End Select

            ReDim TxMsgPtr.data(5)
            ReDim CfgMsg.data(1)
            ReDim ParReq.value(4)
            nByte = 3

            TxMsgPtr.head.msgHeader = LIN_MSG_HEADER
            TxMsgPtr.head.msgAddr = LIN_MSG_ADDR
            ' Byte 2 = nByte + 2 = 5, covering two type bytes, the zero payload-length byte and
            ' the two trailing bytes.
            TxMsgPtr.head.msgLen = nByte + 2
            CfgMsg.msgLen = 0

            TxMsg(0) = TxMsgPtr.head.msgHeader
            TxMsg(1) = TxMsgPtr.head.msgAddr
            TxMsg(2) = TxMsgPtr.head.msgLen
            TxMsg(3) = CType((CfgMsg.msgType >> 0) And &HFF, Byte)
            TxMsg(4) = CType((CfgMsg.msgType >> 8) And &HFF, Byte)
            TxMsg(5) = CfgMsg.msgLen

            'Calcola Checksum
            TxMsg(6) = &H43
            TxMsg(7) = &H52

            ' Adding the three header bytes gives an 8-byte frame.
            TxLen = TxMsgPtr.head.msgLen + 3

            ' TIMEOUT_RXLONG is passed here, where the other requests pass 100.
            LinReadyToSend_MsgToBeSend(TxMsg, TxLen, TIMEOUT_RXLONG)

            Try
                If _TxRxEcho Then 'Pulisci ECHO
                    i = 0
                    While i < TxLen
                        i = i + _Cport.Read(RxMsg, i, TxLen - i)
                    End While
                    If _MsgEcho Then
                        _MsgForm.msgTxEcho(TxMsg, TxLen)
                    End If
                End If

                'Ricevi Risposta
                i = 0
                ' The reply length is byte 2 plus the three header bytes, read in as many calls as
                ' the port needs.
                i = i + _Cport.Read(RxMsg, i, 3)
                While i < Convert.ToInt16(RxMsg(2)) + 3
                    i = i + _Cport.Read(RxMsg, i, Convert.ToInt16(RxMsg(2)) - i + 3)
                End While

                If _MsgEcho Then
                    _MsgForm.msgRx(RxMsg, i)
                End If

                'Analizza Risposta
                If i = Convert.ToInt16(RxMsg(2)) + 3 Then
                    With RxMsgPtr.head
                        .msgHeader = Convert.ToByte(RxMsg(0))
                        .msgAddr = Convert.ToByte(RxMsg(1))
                        .msgLen = Convert.ToByte(RxMsg(2))
                    End With

                    With RxCfgMsg
                        .msgType = CType(Convert.ToUInt16(RxMsg(3)) Or (Convert.ToUInt16(RxMsg(4)) << 8), en_CFG_MsgType)
                        .msgLen = Convert.ToByte(RxMsg(5))
                    End With

                    ' A NACK carries a 32-bit status, little-endian in bytes 6 to 9: bytes 01 02
                    ' 00 00 give 0x0201 = 513. An ACK produces no event.
                    If RxCfgMsg.msgType = en_CFG_MsgType.MSG_NACK Then
                        AckNack.status = Convert.ToUInt32(RxMsg(6)) Or (Convert.ToUInt32(RxMsg(7)) << 8) Or (Convert.ToUInt32(RxMsg(8)) << 16) Or (Convert.ToUInt32(RxMsg(9)) << 24)
                        RaiseEvent ErrorEvent(Me, New ClsHwComErr_EventArgs(CUInt(AckNack.status)))
                    End If
                Else
                End If

            Catch ex As Exception
                ' The exception ends here after the optional display, so the caller gets no signal
                ' of a failed exchange.
                If _MsgEcho Then
                    _MsgForm.msgRxBad(RxMsg, i)
                End If
            End Try

            ' Runs after every exchange, whether it succeeded or failed, closing the pairing with
            ' LinReadyToSend_MsgToBeSend.
            LinReadyToSend_MsgReceived()
        Else
        End If
    End Sub

    ''' <summary>
    ''' Asks the device to restore the parameter set chosen by typeReload. Frame layout, reply
    ''' reading and ErrorEvent reporting on NACK are the same as in Cmd_EEStore; it differs in its
    ''' five message types and in passing 100 to LinReadyToSend_MsgToBeSend.
    ''' </summary>
    Public Sub Cmd_EELoadBase(ByVal typeReload As en_ReLoad)
        Dim TxMsgPtr As stc_LIN_Msg
        Dim CfgMsg As stc_CFG_Msg
        Dim i As Integer
        Dim ParReq As stc_CfgParDataReq
        Dim RxCfgMsg As stc_CFG_Msg
        Dim RxMsgPtr As stc_LIN_Msg
        Dim nByte As Integer
        Dim RxMsg() As Byte
        Dim AckNack As stc_CFG_ACK_NACK
        Dim TxMsg() As Byte
        Dim TxLen As Integer

        If Not _Demo Then
            ReDim TxMsg(100)
            ReDim RxMsg(100)

            ' A typeReload outside these five cases leaves msgType at its default value.
            Select Case typeReload
                Case en_ReLoad.enRELOAD_USER
                    CfgMsg.msgType = en_CFG_MsgType.MSG_REST_USR_PAR_REQ
                Case en_ReLoad.enRELOAD_FACTORY
                    CfgMsg.msgType = en_CFG_MsgType.MSG_REST_FCTY_PAR_REQ
                Case en_ReLoad.enRELOAD_CALIB
                    CfgMsg.msgType = en_CFG_MsgType.MSG_REST_CALIB_PAR_REQ
                Case en_ReLoad.enRELOAD_ROM_CFG
                    CfgMsg.msgType = en_CFG_MsgType.MSG_REST_ROMCFG_PAR_REQ
                Case en_ReLoad.enRELOAD_ROM_CAL
                    CfgMsg.msgType = en_CFG_MsgType.MSG_REST_ROMCAL_PAR_REQ
            End Select

            ReDim TxMsgPtr.data(5)
            ReDim CfgMsg.data(1)
            ReDim ParReq.value(4)
            nByte = 3

            TxMsgPtr.head.msgHeader = LIN_MSG_HEADER
            TxMsgPtr.head.msgAddr = LIN_MSG_ADDR
            TxMsgPtr.head.msgLen = nByte + 2
            CfgMsg.msgLen = 0

            TxMsg(0) = TxMsgPtr.head.msgHeader
            TxMsg(1) = TxMsgPtr.head.msgAddr
            TxMsg(2) = TxMsgPtr.head.msgLen
            TxMsg(3) = CType((CfgMsg.msgType >> 0) And &HFF, Byte)
            TxMsg(4) = CType((CfgMsg.msgType >> 8) And &HFF, Byte)
            TxMsg(5) = CfgMsg.msgLen

            'Calcola Checksum
            TxMsg(6) = &H43
            TxMsg(7) = &H52

            ' 5 + 3 = 8 bytes are sent.
            TxLen = TxMsgPtr.head.msgLen + 3

            LinReadyToSend_MsgToBeSend(TxMsg, TxLen, 100)

            Try
                If _TxRxEcho Then 'Pulisci ECHO
                    i = 0
                    While i < TxLen
                        i = i + _Cport.Read(RxMsg, i, TxLen - i)
                    End While
                    If _MsgEcho Then
                        _MsgForm.msgTxEcho(TxMsg, TxLen)
                    End If
                End If

                'Ricevi Risposta
                i = 0
                i = i + _Cport.Read(RxMsg, i, 3)
                While i < Convert.ToInt16(RxMsg(2)) + 3
                    i = i + _Cport.Read(RxMsg, i, Convert.ToInt16(RxMsg(2)) - i + 3)
                End While

                If _MsgEcho Then
                    _MsgForm.msgRx(RxMsg, i)
                End If

                'Analizza Risposta
                If i = Convert.ToInt16(RxMsg(2)) + 3 Then
                    With RxMsgPtr.head
                        .msgHeader = Convert.ToByte(RxMsg(0))
                        .msgAddr = Convert.ToByte(RxMsg(1))
                        .msgLen = Convert.ToByte(RxMsg(2))
                    End With

                    With RxCfgMsg
                        .msgType = CType(Convert.ToUInt16(RxMsg(3)) Or (Convert.ToUInt16(RxMsg(4)) << 8), en_CFG_MsgType)
                        .msgLen = Convert.ToByte(RxMsg(5))
                    End With

                    ' The NACK status is assembled little-endian from bytes 6 to 9, as in
                    ' Cmd_EEStore.
                    If RxCfgMsg.msgType = en_CFG_MsgType.MSG_NACK Then
                        AckNack.status = Convert.ToUInt32(RxMsg(6)) Or (Convert.ToUInt32(RxMsg(7)) << 8) Or (Convert.ToUInt32(RxMsg(8)) << 16) Or (Convert.ToUInt32(RxMsg(9)) << 24)
                        RaiseEvent ErrorEvent(Me, New ClsHwComErr_EventArgs(CUInt(AckNack.status)))
                    End If
                Else
                End If

            Catch ex As Exception
                ' Failures are swallowed after the optional display, and
                ' LinReadyToSend_MsgReceived still runs below.
                If _MsgEcho Then
                    _MsgForm.msgRxBad(RxMsg, i)
                End If
            End Try

            LinReadyToSend_MsgReceived()
        Else
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds a label from a prefix letter (C for calibration tables, P for configuration tables, x
    ''' otherwise) and the ID padded to at least three digits. ID 7 in a calibration table gives
    ''' C007; ID 1234 gives C1234.
    ''' </summary>
    Public Function GetTypeDefinitioTypeChar(ByVal msgType As en_CfgTabID, ByVal ID As Integer) As String
        If msgType = en_CfgTabID.FRM_TAB_TP_CALIB Then
            Return "C" & Format(ID, "000")
        ElseIf msgType = en_CfgTabID.FRM_TAB_TP_CFG Then
            Return "P" & Format(ID, "000")
        Else
            Return "x" & Format(ID, "000")
        End If
    End Function

End Class
