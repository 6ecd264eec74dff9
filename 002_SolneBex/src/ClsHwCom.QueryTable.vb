' Fetches one configuration parameter table, chosen by MsgType, and appends one decoded row per
' parameter to the caller's pa array. Outside demo mode it sends one request frame over the serial
' port _Cport and may first drain the echo of its own bytes. It then reads a reply whose byte 6
' gives the parameter count, that many parameter frames, and one closing frame, all into the
' shared RxBuf. Each parameter frame is decoded with a moving cursor into common fields plus a
' type-specific payload, and some parameter names also update class-level fields. In demo mode
' fixed sample rows are appended with no port traffic.
Imports VB = Microsoft.VisualBasic
Imports System.IO.Ports
Imports System.Math

Partial Public Class ClsHwCom

    '*************************************************************************************************************************
    '*  frame management for valve configuration

    Private Sub Msg_QueryXxx(ByRef pa() As Stc_ParRow, ByVal MsgType As en_CfgTabID)

        'tx buffer
        Dim tx As stc_LIN_Msg
        ' idx counts the bytes received so far into RxBuf for the frame being read. It is reset to
        ' 0 before each frame, so every frame is parsed from offset 0.
        Dim idx, r As Integer
        'rx buffer
        Dim rx As stc_LIN_Msg
        ' msgC and rx receive the decoded header of every received frame. They are overwritten
        ' frame by frame and nothing in this method checks them.
        Dim msgC As stc_CFG_Msg
        Dim CfgParInfo As stc_CfgParInfo

        ' Both buffers hold 1001 bytes. A received frame is at most 255 + 3 = 258 bytes because
        ' its length is a single byte, so any frame fits.
        Dim TxBuf(1000) As Byte
        Dim RxBuf(1000) As Byte

        Dim ms As stc_CFG_Msg
        Dim ldParTabReq As stc_CfgParN
        ' p is the read cursor inside the current parameter frame. It starts at 6, after the
        ' 3-byte link header (header, address, length) and the 3-byte message header (type low,
        ' type high, length).
        Dim p As Integer
        Dim txLen As Integer

        Dim nByte, i As Integer
        ' Np is the index of the first row this call appends. Rows below Np are never touched, so
        ' several tables can be accumulated in one array by calling this method once per table.
        Dim Np As Integer

        Dim par_str As String
        Dim vers() As String

        'set the length of LIN messages

        If Not _Demo Then

            tx.data = New Byte(6 - 1) {}
            ms.data = New Byte(2 - 1) {}

            ' The link header copies fixed header and address constants, then the payload length
            ' that follows them.
            tx.head.msgHeader = LIN_MSG_HEADER
            tx.head.msgAddr = LIN_MSG_ADDR
            ' The 6 payload bytes are the 16-bit message type (2 bytes), the message length (1),
            ' the table id (1) and two closing characters (2). With the 3 header bytes this gives
            ' the 9-byte frame sent below.
            tx.head.msgLen = 6

            ms.msgType = en_CFG_MsgType.MSG_CFG_PAR_TAB_REQ
            ' A message length of 1 means one data byte follows, the table id taken from MsgType.
            ms.msgLen = 1

            ' The table id byte tells the device which parameter table to return. The same MsgType
            ' is later stored as TabType on every row.
            ms.data(0) = CByte(MsgType)

            '-----------------------------------------------------------------------------------------------------------
            'preparing TX message to send 
            TxBuf(0) = tx.head.msgHeader
            TxBuf(1) = tx.head.msgAddr
            TxBuf(2) = tx.head.msgLen

            ' The message type is written little-endian, low byte first. Received frames decode
            ' their type at offsets 3 and 4 in the same order.
            TxBuf(3) = ms.msgType And &HFF
            TxBuf(4) = (ms.msgType >> 8) And &HFF
            TxBuf(5) = ms.msgLen

            TxBuf(6) = ms.data(0)

            ' The two ASCII letters fill offsets 7 and 8 and are counted in the payload length of
            ' 6.
            TxBuf(7) = Asc("C")
            TxBuf(8) = Asc("R")

            '-----------------------------------------------------------------------------------------------------------
            'sending data
            txLen = tx.head.msgLen + 3
            ' txLen = 6 + 3 = 9, covering offsets 0 through 8. LinReadyToSend_MsgReceived is
            ' called after the Try/Catch below, so it follows this call whether the reception
            ' succeeds or fails.
            LinReadyToSend_MsgToBeSend(TxBuf, txLen, TIMEOUT_RXLONG)

            ' Every read from here to the closing frame is inside this Try. A read that exceeds
            ' the port's ReadTimeout throws, which ends the whole exchange. Rows already decoded
            ' stay in pa, and rows added by the ReDim but not reached keep their default contents.
            Try
                '-----------------------------------------------------------------------------------------------------------
                'check  TX Echo 

                If _TxRxEcho Then
                    ' When _TxRxEcho is set, the link returns the transmitted bytes before the
                    ' reply. Exactly txLen bytes are read so the reply is parsed from its first
                    ' byte. The loop is needed because SerialPort.Read can return fewer bytes than
                    ' requested.
                    idx = 0
                    Do While idx < txLen
                        idx += _Cport.Read(RxBuf, idx, (txLen - idx))
                    Loop
                    If _MsgEcho Then _MsgForm.msgTxEcho(TxBuf, txLen)

                    If idx > txLen Then
                        idx = 0         ' bad TX echo. the slave should be broken!!
                    End If
                End If

                '-----------------------------------------------------------------------------------------------------------

                'reading TAB info
                idx = 0

                ' The first read asks only for the 3-byte link header, because the frame's total
                ' length is not known until the length byte at offset 2 has arrived.
                idx += _Cport.Read(RxBuf, idx, 3)

                If RxBuf(0) <> LIN_MSG_HEADER Then nByte = 0

                ' A frame totals its length byte + 3. The requested count (length - idx) + 3
                ' equals the bytes still missing. Example: length 4 and idx 3 after the first read
                ' gives a request of 4 - 3 + 3 = 4, ending at idx 7.
                Do While idx < (System.Convert.ToInt16(RxBuf(2)) + 3)
                    idx += _Cport.Read(RxBuf, idx, (System.Convert.ToInt16(RxBuf(2)) - idx) + 3)
                Loop

                ' The received frame is passed to the message form for display only; nothing here
                ' depends on it.
                If _MsgEcho Then _MsgForm.msgRx(RxBuf, idx)

                rx.head.msgHeader = RxBuf(0)
                rx.head.msgAddr = RxBuf(1)
                rx.head.msgLen = RxBuf(2)

                ' The first reply's type and length are decoded but not compared with what was
                ' requested.
                msgC.msgType = System.Convert.ToUInt16(RxBuf(3)) Or System.Convert.ToUInt16(RxBuf(4)) << 8
                msgC.msgLen = RxBuf(5)
                ' Byte 6 of the first reply is the number of parameter frames that follow, from 0
                ' to 255. With 0, the loop below does not run and only the closing frame is read.
                ldParTabReq.Npar = RxBuf(6)

                'adding a new line in the table 
                If pa.Length <> 0 Then
                    ' Both branches leave Np equal to the current row count of pa.
                    Np = (pa.Length)
                Else
                    Np = 0
                End If

                ' The array grows by Npar before any parameter frame is read, keeping existing
                ' rows. Example: 5 rows and Npar 3 give length 8, and rows 5, 6 and 7 are filled
                ' through Np + Nreq_idx.
                ReDim Preserve pa(pa.Length + ldParTabReq.Npar - 1)

                'pa setting 

                CfgParInfo.par.value = New Byte(4 - 1) {}

                ' The value and name buffers are allocated once and reused for every parameter.
                ' Each frame overwrites all of the name, but the 4 value bytes are only rewritten
                ' for scalar types in the first Select.
                CfgParInfo.name = New Byte(_HeaderNameLen - 1) {}

                ' **************************************************************************************************************
                'compose the parameter  and set  'pa()'  'ParTab'
                For Nreq_idx As Integer = 0 To (ldParTabReq.Npar - 1)

                    'reading TAB info
                    _Cport.ReadTimeout = TIMEOUT_RXLONG ' time to recive message

                    ' Each parameter arrives as its own frame and is read exactly like the count
                    ' frame: header first, then the rest by the length byte.
                    idx = 0

                    idx += _Cport.Read(RxBuf, idx, 3)

                    Do While idx < (System.Convert.ToInt16(RxBuf(2)) + 3)
                        idx += _Cport.Read(RxBuf, idx, (System.Convert.ToInt16(RxBuf(2)) - idx) + 3)
                    Loop

                    If _MsgEcho Then _MsgForm.msgRx(RxBuf, idx)

                    ' The inner Try isolates one parameter frame. An exception while decoding it
                    ' is reported through msgRxBadContents and the loop moves on to the next
                    ' frame. The row keeps whatever was written before the failure.
                    Try

                        rx.head.msgHeader = RxBuf(0)
                        rx.head.msgAddr = RxBuf(1)
                        rx.head.msgLen = RxBuf(2)

                        msgC.msgType = System.Convert.ToUInt16(RxBuf(3)) Or System.Convert.ToUInt16(RxBuf(4)) << 8
                        msgC.msgLen = RxBuf(5)

                        ' Layout from offset 6: variable type (2 bytes, little-endian), parameter
                        ' index (1), access type (1), a 4-byte value slot, the name
                        ' (_HeaderNameLen bytes), min (4), max (4), decimals (1), a
                        ' length-prefixed format string, a length-prefixed description, then any
                        ' type-specific payload.
                        p = 6

                        CfgParInfo.par.ID.en_CfgVarType = System.Convert.ToUInt16(RxBuf(p + 0)) << 0 _
                                                          Or System.Convert.ToUInt16(RxBuf(p + 1)) << 8
                        p = p + 2

                        CfgParInfo.par.ID.parIdx = System.Convert.ToByte(RxBuf(p))
                        p = p + 1

                        CfgParInfo.par.ID.accessType = System.Convert.ToByte(RxBuf(p))
                        p = p + 1

                        ' This first Select only decides whether the 4-byte value slot holds the
                        ' value. For compound types the slot is skipped, and their data is read
                        ' from the payload after the description.
                        Select Case CfgParInfo.par.ID.en_CfgVarType

                            Case en_CfgVarType.FRM_VAR_TP_SCALE
                                r = 6

                            Case en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                                r = stc_Frm_Var_LinFnc_SIZE

                            Case en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                                r = 54

                            Case en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                                r = 54

                            Case en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                                r = stc_Frm_Var_VarGainN_SIZE

                            Case en_CfgVarType.FRM_VAR_TP_VAR_PID_001
                                r = 12

                            Case en_CfgVarType.FRM_VAR_TP_STRING
                                r = 16

                            Case Else                            ' all the other parameters

                                ' Scalar and selection types copy the raw 4 bytes here. The second
                                ' Select interprets them according to the variable type.
                                CfgParInfo.par.value(0) = System.Convert.ToByte(RxBuf(p + 0))
                                CfgParInfo.par.value(1) = System.Convert.ToByte(RxBuf(p + 1))
                                CfgParInfo.par.value(2) = System.Convert.ToByte(RxBuf(p + 2))
                                CfgParInfo.par.value(3) = System.Convert.ToByte(RxBuf(p + 3))
                                r = 0

                        End Select

                        ' The value slot is 4 bytes wide whatever the type, so the cursor skips it
                        ' on every path.
                        p = p + 4

                        ' The name field has a fixed width. Shorter names are padded, and the text
                        ' is cut at the first NUL when the row is filled.
                        For i = 0 To (_HeaderNameLen - 1)
                            CfgParInfo.name(i) = System.Convert.ToByte(RxBuf(p + i))
                        Next

                        p = p + _HeaderNameLen
                        ' Min and max are little-endian signed 32-bit values. Integer shifts
                        ' discard overflow, so a top byte of &H80 or more makes the result
                        ' negative. Example: bytes EC FF FF FF give -20.
                        CfgParInfo.min = System.Convert.ToInt32(RxBuf(p + 0)) << 0 Or System.Convert.ToInt32(RxBuf(p + 1)) << 8 _
                                         Or System.Convert.ToInt32(RxBuf(p + 2)) << 16 Or System.Convert.ToInt32(RxBuf(p + 3)) << 24

                        p = p + 4 'sizeof(int)

                        CfgParInfo.max = System.Convert.ToInt32(RxBuf(p + 0)) << 0 Or System.Convert.ToInt32(RxBuf(p + 1)) << 8 _
                                         Or System.Convert.ToInt32(RxBuf(p + 2)) << 16 Or System.Convert.ToInt32(RxBuf(p + 3)) << 24

                        p = p + 4 'sizeof(int)

                        CfgParInfo.dec = System.Convert.ToByte(RxBuf(p))

                        p = p + 1

                        ' A non-zero length n makes the field take n + 2 bytes: the length byte, n
                        ' characters and one following byte. A zero length takes only its length
                        ' byte. Example: "Sec" has n = 3, so p advances by 5.
                        nByte = RxBuf(p)
                        If nByte <> 0 Then
                            CfgParInfo.pBuffer = Text.Encoding.ASCII.GetString(RxBuf, p + 1, nByte)
                            p = p + (nByte + 2)
                        Else
                            ' An empty format becomes "" rather than Nothing, so the SEL_UCHAR
                            ' check and the unit constructor always receive a string.
                            CfgParInfo.pBuffer = ""
                            p = p + 1

                        End If

                        '-----------------------------------------------------------------------------------------------------------
                        nByte = RxBuf(p)
                        If nByte <> 0 Then
                            CfgParInfo.pDesc = Text.Encoding.ASCII.GetString(RxBuf, p + 1, nByte)
                            p = p + (nByte + 2)
                        Else
                            ' An empty description stays Nothing, which makes the fallback text
                            ' apply when Descr is set below.
                            CfgParInfo.pDesc = Nothing
                            p = p + 1
                        End If

                        ' Idx is the row's position in the whole array, including rows from
                        ' earlier tables. ID_str is built by GetTypeDefinitioTypeChar from the
                        ' table type and the parameter index.
                        pa(Np + Nreq_idx).Idx = (Np + Nreq_idx)
                        pa(Np + Nreq_idx).ID = CfgParInfo.par.ID.parIdx
                        pa(Np + Nreq_idx).ID_str = GetTypeDefinitioTypeChar(MsgType, pa(Np + Nreq_idx).ID)
                        pa(Np + Nreq_idx).TabType = MsgType
                        pa(Np + Nreq_idx).Atrib = CfgParInfo.par.ID.accessType
                        pa(Np + Nreq_idx).VarType = CfgParInfo.par.ID.en_CfgVarType
                        ' The name is decoded up to the first NUL. If the fixed-width field has no
                        ' NUL, IndexOf returns -1 and GetString throws. The inner Catch then
                        ' handles it, and the remaining fields of the row stay unset.
                        pa(Np + Nreq_idx).Name = Text.Encoding.ASCII.GetString(CfgParInfo.name, 0, Text.Encoding.ASCII.GetString(CfgParInfo.name).IndexOf(ControlChars.NullChar))
                        pa(Np + Nreq_idx).Dec = CfgParInfo.dec
                        pa(Np + Nreq_idx).Min = CfgParInfo.min
                        pa(Np + Nreq_idx).Max = CfgParInfo.max
                        pa(Np + Nreq_idx).Format = CfgParInfo.pBuffer

                        Dim dec_sc As Integer = Math.Pow(10, pa(Np + Nreq_idx).Dec)

                        '----------------------------------------------------------------------------------------------------------------

                        Select Case CfgParInfo.par.ID.en_CfgVarType

                            ' Compound payloads start with one byte read into nByte, which plays
                            ' no part in bounds; the fields then sit at fixed offsets from p + 1.
                            ' Each 16-bit field is little-endian two's complement, because a Short
                            ' shift discards high bits. Example: 18 FC gives -1000. The scale
                            ' payload is three words, 6 bytes.
                            Case en_CfgVarType.FRM_VAR_TP_SCALE
                                Dim p_Val_Var_Scal As stc_Frm_Var_Scal = New stc_Frm_Var_Scal()

                                nByte = RxBuf(p)

                                p = p + 1           'next byte

                                p_Val_Var_Scal.InType = System.Convert.ToInt16(RxBuf(p + 0)) << 0 Or System.Convert.ToInt16(RxBuf(p + 1)) << 8
                                p_Val_Var_Scal.coeff = System.Convert.ToInt16(RxBuf(p + 2)) << 0 Or System.Convert.ToInt16(RxBuf(p + 3)) << 8
                                p_Val_Var_Scal.off = System.Convert.ToInt16(RxBuf(p + 4)) << 0 Or System.Convert.ToInt16(RxBuf(p + 5)) << 8

                                pa(Np + Nreq_idx).Val_Var_Scal = p_Val_Var_Scal

                            ' The linear-function payload is 42 bytes: Active and Type (1 byte
                            ' each), then the five N-side coefficients, the five N-side shifts,
                            ' the five P-side coefficients and the five P-side shifts, 10 bytes
                            ' per group.
                            Case en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                                ' *************************************************************************************************************
                                Dim p_Val_Var_LinFnc As stc_Frm_Var_LinFnc = New stc_Frm_Var_LinFnc()
                                nByte = RxBuf(p)

                                p = p + 1 ' next byte
                                p_Val_Var_LinFnc.Active = System.Convert.ToInt16(RxBuf(p + 0)) << 0
                                p_Val_Var_LinFnc.Type = System.Convert.ToInt16(RxBuf(p + 1)) << 0

                                p_Val_Var_LinFnc.Ncoef.a0.Coef = System.Convert.ToInt16(RxBuf(p + 2)) << 0 Or System.Convert.ToInt16(RxBuf(p + 3)) << 8
                                p_Val_Var_LinFnc.Ncoef.a1.Coef = System.Convert.ToInt16(RxBuf(p + 4)) << 0 Or System.Convert.ToInt16(RxBuf(p + 5)) << 8
                                p_Val_Var_LinFnc.Ncoef.a2.Coef = System.Convert.ToInt16(RxBuf(p + 6)) << 0 Or System.Convert.ToInt16(RxBuf(p + 7)) << 8
                                p_Val_Var_LinFnc.Ncoef.a3.Coef = System.Convert.ToInt16(RxBuf(p + 8)) << 0 Or System.Convert.ToInt16(RxBuf(p + 9)) << 8
                                p_Val_Var_LinFnc.Ncoef.a4.Coef = System.Convert.ToInt16(RxBuf(p + 10)) << 0 Or System.Convert.ToInt16(RxBuf(p + 11)) << 8

                                p_Val_Var_LinFnc.Ncoef.a0.Shf = System.Convert.ToInt16(RxBuf(p + 12)) << 0 Or System.Convert.ToInt16(RxBuf(p + 13)) << 8
                                p_Val_Var_LinFnc.Ncoef.a1.Shf = System.Convert.ToInt16(RxBuf(p + 14)) << 0 Or System.Convert.ToInt16(RxBuf(p + 15)) << 8
                                p_Val_Var_LinFnc.Ncoef.a2.Shf = System.Convert.ToInt16(RxBuf(p + 16)) << 0 Or System.Convert.ToInt16(RxBuf(p + 17)) << 8
                                p_Val_Var_LinFnc.Ncoef.a3.Shf = System.Convert.ToInt16(RxBuf(p + 18)) << 0 Or System.Convert.ToInt16(RxBuf(p + 19)) << 8
                                p_Val_Var_LinFnc.Ncoef.a4.Shf = System.Convert.ToInt16(RxBuf(p + 20)) << 0 Or System.Convert.ToInt16(RxBuf(p + 21)) << 8

                                p_Val_Var_LinFnc.Pcoef.a0.Coef = System.Convert.ToInt16(RxBuf(p + 22)) << 0 Or System.Convert.ToInt16(RxBuf(p + 23)) << 8
                                p_Val_Var_LinFnc.Pcoef.a1.Coef = System.Convert.ToInt16(RxBuf(p + 24)) << 0 Or System.Convert.ToInt16(RxBuf(p + 25)) << 8
                                p_Val_Var_LinFnc.Pcoef.a2.Coef = System.Convert.ToInt16(RxBuf(p + 26)) << 0 Or System.Convert.ToInt16(RxBuf(p + 27)) << 8
                                p_Val_Var_LinFnc.Pcoef.a3.Coef = System.Convert.ToInt16(RxBuf(p + 28)) << 0 Or System.Convert.ToInt16(RxBuf(p + 29)) << 8
                                p_Val_Var_LinFnc.Pcoef.a4.Coef = System.Convert.ToInt16(RxBuf(p + 30)) << 0 Or System.Convert.ToInt16(RxBuf(p + 31)) << 8

                                p_Val_Var_LinFnc.Pcoef.a0.Shf = System.Convert.ToInt16(RxBuf(p + 32)) << 0 Or System.Convert.ToInt16(RxBuf(p + 33)) << 8
                                p_Val_Var_LinFnc.Pcoef.a1.Shf = System.Convert.ToInt16(RxBuf(p + 34)) << 0 Or System.Convert.ToInt16(RxBuf(p + 35)) << 8
                                p_Val_Var_LinFnc.Pcoef.a2.Shf = System.Convert.ToInt16(RxBuf(p + 36)) << 0 Or System.Convert.ToInt16(RxBuf(p + 37)) << 8
                                p_Val_Var_LinFnc.Pcoef.a3.Shf = System.Convert.ToInt16(RxBuf(p + 38)) << 0 Or System.Convert.ToInt16(RxBuf(p + 39)) << 8
                                p_Val_Var_LinFnc.Pcoef.a4.Shf = System.Convert.ToInt16(RxBuf(p + 40)) << 0 Or System.Convert.ToInt16(RxBuf(p + 41)) << 8

                                pa(Np + Nreq_idx).Val_Var_LinFnc = p_Val_Var_LinFnc

                            ' The table-function payload has a 6-byte head (type, positive point
                            ' count, negative point count) followed by the xp, yp, xn and yn
                            ' arrays of 16-bit points.
                            Case en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                                ' *************************************************************************************************************
                                Dim Val_Var_LinTFnc As stc_Frm_Var_LinTFnc = New stc_Frm_Var_LinTFnc()

                                nByte = RxBuf(p)
                                p = p + 1           'next byte

                                Val_Var_LinTFnc.Type = System.Convert.ToInt16(RxBuf(p + 0)) << 0 Or System.Convert.ToInt16(RxBuf(p + 1)) << 8

                                Val_Var_LinTFnc.Npts_p = (System.Convert.ToInt16(RxBuf(p + 2)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 3)) << 8)
                                Val_Var_LinTFnc.Npts_n = (System.Convert.ToInt16(RxBuf(p + 4)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 5)) << 8)

                                ' Each array is sized count - 1, so a count of 0 yields an empty
                                ' array and its read loop is skipped.
                                ReDim Val_Var_LinTFnc.xp(Val_Var_LinTFnc.Npts_p - 1)
                                ReDim Val_Var_LinTFnc.yp(Val_Var_LinTFnc.Npts_p - 1)

                                ReDim Val_Var_LinTFnc.xn(Val_Var_LinTFnc.Npts_n - 1)
                                ReDim Val_Var_LinTFnc.yn(Val_Var_LinTFnc.Npts_n - 1)

                                ' nByte is reused as a running offset from p that starts after the
                                ' 6-byte head. Example: Npts_p 11 and Npts_n 1 give 6 + 2 × (11 +
                                ' 11 + 1 + 1) = 54 bytes, at offsets 0 to 53.
                                nByte = 6

                                For i_array As Integer = 0 To (Val_Var_LinTFnc.Npts_p - 1)

                                    Val_Var_LinTFnc.xp(i_array) = (System.Convert.ToInt16(RxBuf(p + nByte + 0)) << 0) Or (System.Convert.ToInt16(RxBuf(p + nByte + 1)) << 8)
                                    nByte = nByte + 2

                                Next
                                For i_array As Integer = 0 To (Val_Var_LinTFnc.Npts_p - 1)

                                    Val_Var_LinTFnc.yp(i_array) = (System.Convert.ToInt16(RxBuf(p + nByte + 0)) << 0) Or (System.Convert.ToInt16(RxBuf(p + nByte + 1)) << 8)
                                    nByte = nByte + 2

                                Next

                                For i_array As Integer = 0 To (Val_Var_LinTFnc.Npts_n - 1)

                                    Val_Var_LinTFnc.xn(i_array) = (System.Convert.ToInt16(RxBuf(p + nByte + 0)) << 0) Or (System.Convert.ToInt16(RxBuf(p + nByte + 1)) << 8)
                                    nByte = nByte + 2

                                Next
                                For i_array As Integer = 0 To (Val_Var_LinTFnc.Npts_n - 1)

                                    Val_Var_LinTFnc.yn(i_array) = (System.Convert.ToInt16(RxBuf(p + nByte + 0)) << 0) Or (System.Convert.ToInt16(RxBuf(p + nByte + 1)) << 8)
                                    nByte = nByte + 2

                                Next

                                pa(Np + Nreq_idx).Val_Var_LinTFnc = Val_Var_LinTFnc

                            ' The variable-gain payload is 54 bytes: seven words for curve type,
                            ' gain limits, error range and the two points (14 bytes), then N
                            ' coefficients, N shifts, P coefficients and P shifts, 10 bytes each.
                            Case en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                                ' *************************************************************************************************************
                                Dim Val_Var_VarGain As stc_Frm_Var_VarGain = New stc_Frm_Var_VarGain()

                                nByte = RxBuf(p)
                                p = p + 1           'next byte

                                Val_Var_VarGain.CurvType = System.Convert.ToInt16(RxBuf(p + 0)) << 0 Or System.Convert.ToInt16(RxBuf(p + 1)) << 8

                                Val_Var_VarGain.GUpperVal = (System.Convert.ToInt16(RxBuf(p + 2)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 3)) << 8)
                                Val_Var_VarGain.GLowerPVal = (System.Convert.ToInt16(RxBuf(p + 4)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 5)) << 8)
                                Val_Var_VarGain.GLowerNVal = (System.Convert.ToInt16(RxBuf(p + 6)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 7)) << 8)
                                Val_Var_VarGain.ERange = (System.Convert.ToInt16(RxBuf(p + 8)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 9)) << 8)
                                Val_Var_VarGain.PVpoint = (System.Convert.ToInt16(RxBuf(p + 10)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 11)) << 8)
                                Val_Var_VarGain.NVpoint = (System.Convert.ToInt16(RxBuf(p + 12)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 13)) << 8)

                                Val_Var_VarGain.Ncoef.a0.Coef = (System.Convert.ToInt16(RxBuf(p + 14)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 15)) << 8)
                                Val_Var_VarGain.Ncoef.a1.Coef = (System.Convert.ToInt16(RxBuf(p + 16)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 17)) << 8)
                                Val_Var_VarGain.Ncoef.a2.Coef = (System.Convert.ToInt16(RxBuf(p + 18)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 19)) << 8)
                                Val_Var_VarGain.Ncoef.a3.Coef = (System.Convert.ToInt16(RxBuf(p + 20)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 21)) << 8)
                                Val_Var_VarGain.Ncoef.a4.Coef = (System.Convert.ToInt16(RxBuf(p + 22)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 23)) << 8)

                                Val_Var_VarGain.Ncoef.a0.Shf = (System.Convert.ToInt16(RxBuf(p + 24)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 25)) << 8)
                                Val_Var_VarGain.Ncoef.a1.Shf = (System.Convert.ToInt16(RxBuf(p + 26)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 27)) << 8)
                                Val_Var_VarGain.Ncoef.a2.Shf = (System.Convert.ToInt16(RxBuf(p + 28)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 29)) << 8)
                                Val_Var_VarGain.Ncoef.a3.Shf = (System.Convert.ToInt16(RxBuf(p + 30)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 31)) << 8)
                                Val_Var_VarGain.Ncoef.a4.Shf = (System.Convert.ToInt16(RxBuf(p + 32)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 33)) << 8)

                                Val_Var_VarGain.Pcoef.a0.Coef = (System.Convert.ToInt16(RxBuf(p + 34)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 35)) << 8)
                                Val_Var_VarGain.Pcoef.a1.Coef = (System.Convert.ToInt16(RxBuf(p + 36)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 37)) << 8)
                                Val_Var_VarGain.Pcoef.a2.Coef = (System.Convert.ToInt16(RxBuf(p + 38)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 39)) << 8)
                                Val_Var_VarGain.Pcoef.a3.Coef = (System.Convert.ToInt16(RxBuf(p + 40)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 41)) << 8)
                                Val_Var_VarGain.Pcoef.a4.Coef = (System.Convert.ToInt16(RxBuf(p + 42)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 43)) << 8)

                                Val_Var_VarGain.Pcoef.a0.Shf = (System.Convert.ToInt16(RxBuf(p + 44)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 45)) << 8)
                                Val_Var_VarGain.Pcoef.a1.Shf = (System.Convert.ToInt16(RxBuf(p + 46)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 47)) << 8)
                                Val_Var_VarGain.Pcoef.a2.Shf = (System.Convert.ToInt16(RxBuf(p + 48)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 49)) << 8)
                                Val_Var_VarGain.Pcoef.a3.Shf = (System.Convert.ToInt16(RxBuf(p + 50)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 51)) << 8)
                                Val_Var_VarGain.Pcoef.a4.Shf = (System.Convert.ToInt16(RxBuf(p + 52)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 53)) << 8)

                                pa(Np + Nreq_idx).Val_Var_VarGain = Val_Var_VarGain

                            ' The N-variable-gain payload is 80 bytes: six reference/gain words
                            ' (12 bytes), then the N side at offset 12 and the P side at offset
                            ' 46. Each side is 34 bytes: curve type, x0 to x2, y0 to y2, five
                            ' coefficients and five shifts.
                            Case en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                                ' *************************************************************************************************************
                                Dim Val_Var_NVarGain As stc_Frm_Var_VarGainN = New stc_Frm_Var_VarGainN()

                                nByte = RxBuf(p)
                                p = p + 1           'next byte

                                Val_Var_NVarGain.GLowerRef = (System.Convert.ToInt16(RxBuf(p + 0)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 1)) << 8)
                                Val_Var_NVarGain.GLowerGain = (System.Convert.ToInt16(RxBuf(p + 2)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 3)) << 8)
                                Val_Var_NVarGain.GIntermRef = (System.Convert.ToInt16(RxBuf(p + 4)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 5)) << 8)
                                Val_Var_NVarGain.GIntermGain = (System.Convert.ToInt16(RxBuf(p + 6)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 7)) << 8)
                                Val_Var_NVarGain.GUpperRef = (System.Convert.ToInt16(RxBuf(p + 8)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 9)) << 8)
                                Val_Var_NVarGain.GUpperGain = (System.Convert.ToInt16(RxBuf(p + 10)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 11)) << 8)

                                'set the Npoints on 3 for Active Trim function
                                ReDim Val_Var_NVarGain.NSide.x(2)
                                ReDim Val_Var_NVarGain.NSide.y(2)

                                ' Each side always holds exactly three points, because x(2) and
                                ' y(2) give three elements regardless of the frame.
                                Val_Var_NVarGain.NSide.CurvType = (System.Convert.ToInt16(RxBuf(p + 12)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 13)) << 8)
                                Val_Var_NVarGain.NSide.x(0) = (System.Convert.ToInt16(RxBuf(p + 14)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 15)) << 8)
                                Val_Var_NVarGain.NSide.x(1) = (System.Convert.ToInt16(RxBuf(p + 16)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 17)) << 8)
                                Val_Var_NVarGain.NSide.x(2) = (System.Convert.ToInt16(RxBuf(p + 18)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 19)) << 8)
                                Val_Var_NVarGain.NSide.y(0) = (System.Convert.ToInt16(RxBuf(p + 20)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 21)) << 8)
                                Val_Var_NVarGain.NSide.y(1) = (System.Convert.ToInt16(RxBuf(p + 22)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 23)) << 8)
                                Val_Var_NVarGain.NSide.y(2) = (System.Convert.ToInt16(RxBuf(p + 24)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 25)) << 8)

                                Val_Var_NVarGain.NSide.Scoef.a0.Coef = (System.Convert.ToInt16(RxBuf(p + 26)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 27)) << 8)
                                Val_Var_NVarGain.NSide.Scoef.a1.Coef = (System.Convert.ToInt16(RxBuf(p + 28)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 29)) << 8)
                                Val_Var_NVarGain.NSide.Scoef.a2.Coef = (System.Convert.ToInt16(RxBuf(p + 30)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 31)) << 8)
                                Val_Var_NVarGain.NSide.Scoef.a3.Coef = (System.Convert.ToInt16(RxBuf(p + 32)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 33)) << 8)
                                Val_Var_NVarGain.NSide.Scoef.a4.Coef = (System.Convert.ToInt16(RxBuf(p + 34)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 35)) << 8)

                                Val_Var_NVarGain.NSide.Scoef.a0.Shf = (System.Convert.ToInt16(RxBuf(p + 36)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 37)) << 8)
                                Val_Var_NVarGain.NSide.Scoef.a1.Shf = (System.Convert.ToInt16(RxBuf(p + 38)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 39)) << 8)
                                Val_Var_NVarGain.NSide.Scoef.a2.Shf = (System.Convert.ToInt16(RxBuf(p + 40)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 41)) << 8)
                                Val_Var_NVarGain.NSide.Scoef.a3.Shf = (System.Convert.ToInt16(RxBuf(p + 42)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 43)) << 8)
                                Val_Var_NVarGain.NSide.Scoef.a4.Shf = (System.Convert.ToInt16(RxBuf(p + 44)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 45)) << 8)

                                'set the Npoints on 3 for Active Trim function
                                ReDim Val_Var_NVarGain.PSide.x(2)
                                ReDim Val_Var_NVarGain.PSide.y(2)

                                Val_Var_NVarGain.PSide.CurvType = (System.Convert.ToInt16(RxBuf(p + 46)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 47)) << 8)
                                Val_Var_NVarGain.PSide.x(0) = (System.Convert.ToInt16(RxBuf(p + 48)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 49)) << 8)
                                Val_Var_NVarGain.PSide.x(1) = (System.Convert.ToInt16(RxBuf(p + 50)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 51)) << 8)
                                Val_Var_NVarGain.PSide.x(2) = (System.Convert.ToInt16(RxBuf(p + 52)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 53)) << 8)
                                Val_Var_NVarGain.PSide.y(0) = (System.Convert.ToInt16(RxBuf(p + 54)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 55)) << 8)
                                Val_Var_NVarGain.PSide.y(1) = (System.Convert.ToInt16(RxBuf(p + 56)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 57)) << 8)
                                Val_Var_NVarGain.PSide.y(2) = (System.Convert.ToInt16(RxBuf(p + 58)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 59)) << 8)

                                Val_Var_NVarGain.PSide.Scoef.a0.Coef = (System.Convert.ToInt16(RxBuf(p + 60)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 61)) << 8)
                                Val_Var_NVarGain.PSide.Scoef.a1.Coef = (System.Convert.ToInt16(RxBuf(p + 62)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 63)) << 8)
                                Val_Var_NVarGain.PSide.Scoef.a2.Coef = (System.Convert.ToInt16(RxBuf(p + 64)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 65)) << 8)
                                Val_Var_NVarGain.PSide.Scoef.a3.Coef = (System.Convert.ToInt16(RxBuf(p + 66)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 67)) << 8)
                                Val_Var_NVarGain.PSide.Scoef.a4.Coef = (System.Convert.ToInt16(RxBuf(p + 68)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 69)) << 8)

                                Val_Var_NVarGain.PSide.Scoef.a0.Shf = (System.Convert.ToInt16(RxBuf(p + 70)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 71)) << 8)
                                Val_Var_NVarGain.PSide.Scoef.a1.Shf = (System.Convert.ToInt16(RxBuf(p + 72)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 73)) << 8)
                                Val_Var_NVarGain.PSide.Scoef.a2.Shf = (System.Convert.ToInt16(RxBuf(p + 74)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 75)) << 8)
                                Val_Var_NVarGain.PSide.Scoef.a3.Shf = (System.Convert.ToInt16(RxBuf(p + 76)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 77)) << 8)
                                Val_Var_NVarGain.PSide.Scoef.a4.Shf = (System.Convert.ToInt16(RxBuf(p + 78)) << 0) Or (System.Convert.ToInt16(RxBuf(p + 79)) << 8)

                                pa(Np + Nreq_idx).Val_Var_VarGainN = Val_Var_NVarGain

                            ' The PID payload is not decoded here, so such a row keeps only the
                            ' common fields.
                            Case en_CfgVarType.FRM_VAR_TP_VAR_PID_001

                            Case en_CfgVarType.FRM_VAR_TP_STRING
                                ' For strings, the length byte is read at p itself, with no
                                ' leading byte skipped as in the compound types. The same rule
                                ' applies: n + 2 bytes for a non-empty string, 1 byte for an empty
                                ' one.
                                nByte = RxBuf(p)
                                If nByte <> 0 Then
                                    par_str = Text.Encoding.ASCII.GetString(RxBuf, p + 1, nByte)
                                    p = p + (nByte + 2)
                                Else
                                    par_str = ""
                                    p = p + 1              ' 1 stop Byte
                                End If
                                pa(Np + Nreq_idx).Val_Var_String = par_str

                            Case en_CfgVarType.FRM_VAR_TP_FLOAT
                                ' Each byte passes through Single and back to Long with its value
                                ' unchanged, so Val receives the raw 32-bit pattern as a
                                ' non-negative Long. Example: 00 00 80 3F gives 1065353216. No
                                ' reinterpretation as a floating value happens here.
                                pa(Np + Nreq_idx).Val = (CLng(System.Convert.ToSingle(CfgParInfo.par.value(0))) << 0) Or (CLng(System.Convert.ToSingle(CfgParInfo.par.value(1))) << 8) _
                                                        Or (CLng(System.Convert.ToSingle(CfgParInfo.par.value(2))) << 16) Or (CLng(System.Convert.ToSingle(CfgParInfo.par.value(3))) << 24)

                            Case en_CfgVarType.FRM_VAR_TP_SHORT
                                ' Only the two low bytes are used, as a signed 16-bit value.
                                ' Example: FF FF gives -1, and the upper two bytes are ignored.
                                pa(Np + Nreq_idx).Val = System.Convert.ToInt16(CfgParInfo.par.value(0)) << 0 Or System.Convert.ToInt16(CfgParInfo.par.value(1)) << 8

                            Case en_CfgVarType.FRM_VAR_TP_INT
                                ' All four bytes form a signed 32-bit value. Example: FF FF FF FF
                                ' gives -1.
                                pa(Np + Nreq_idx).Val = System.Convert.ToInt32(CfgParInfo.par.value(0)) << 0 Or System.Convert.ToInt32(CfgParInfo.par.value(1)) << 8 _
                                                        Or System.Convert.ToInt32(CfgParInfo.par.value(2)) << 16 Or System.Convert.ToInt32(CfgParInfo.par.value(3)) << 24

                            Case en_CfgVarType.FRM_VAR_TP_UCHAR, en_CfgVarType.FRM_VAR_TP_USHORT, en_CfgVarType.FRM_VAR_TP_UINT
                                ' The three unsigned types share one decode of all four bytes as
                                ' UInteger, so a wider pattern is not masked to the type's width.
                                ' Example: FF 00 00 00 gives 255.
                                pa(Np + Nreq_idx).Val = System.Convert.ToUInt32(CfgParInfo.par.value(0)) << 0 Or System.Convert.ToUInt32(CfgParInfo.par.value(1)) << 8 _
                                                        Or System.Convert.ToUInt32(CfgParInfo.par.value(2)) << 16 Or System.Convert.ToUInt32(CfgParInfo.par.value(3)) << 24

                            Case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR

                                pa(Np + Nreq_idx).Val = System.Convert.ToUInt32(CfgParInfo.par.value(0)) << 0 Or System.Convert.ToUInt32(CfgParInfo.par.value(1)) << 8 _
                                                        Or System.Convert.ToUInt32(CfgParInfo.par.value(2)) << 16 Or System.Convert.ToUInt32(CfgParInfo.par.value(3)) << 24

                                ' Val is an index into the comma-separated Format. Example:
                                ' "OFF,EN,AB" with Val 1 gives "EN". An index past the list
                                ' throws, and the Catch then forces Val to 0 and takes the first
                                ' entry. An empty Format leaves Val_Converted unset here.
                                If Not String.IsNullOrEmpty(pa(Np + Nreq_idx).Format) Then
                                    Try

                                        pa(Np + Nreq_idx).Val_Converted = pa(Np + Nreq_idx).Format.Split(CChar(","))(pa(Np + Nreq_idx).Val)
                                    Catch ex As Exception

                                        pa(Np + Nreq_idx).Val = 0
                                        pa(Np + Nreq_idx).Val_Converted = pa(Np + Nreq_idx).Format.Split(CChar(","))(pa(Np + Nreq_idx).Val)

                                    End Try
                                End If

                        End Select
                        ' The two-argument If returns pDesc when it is not Nothing, otherwise
                        ' "descr -> " followed by the name.
                        pa(Np + Nreq_idx).Descr = If(CfgParInfo.pDesc, "descr -> " & pa(Np + Nreq_idx).Name)

                        ' Set_Val_Converted is called only after Val and the type-specific fields
                        ' are set, so it sees the row's final values.
                        Set_Val_Converted(pa(Np + Nreq_idx))

                        ' The unit object is built from the raw format string, the decimals and
                        ' the limits just decoded.
                        pa(Np + Nreq_idx).Units = New clsHwCom_Unit(pa(Np + Nreq_idx).VarType, CfgParInfo.pBuffer, CfgParInfo.dec, CfgParInfo.min, CfgParInfo.max)

                        ' Rows with these exact names copy values into class fields as they
                        ' arrive. If a name appears twice, the last frame wins. The string fields
                        ' read Val_Var_String, which only the string decode sets.
                        If pa(Np + Nreq_idx).Name = "Valve_Type" Then
                            _Valve_Type = pa(Np + Nreq_idx).Val_Var_String
                            ' The version is the text before the first '-' in the converted value.
                            ' Example: "V2-01" gives "V2", and a value without '-' is taken whole.
                            ' If Val_Converted is Nothing, ToString throws and the inner Catch
                            ' handles it.
                            vers = pa(Np + Nreq_idx).Val_Converted.ToString.Split(CChar("-"))
                            If vers(0) IsNot Nothing Then
                                _VersValve = vers(0)
                            Else
                                _VersValve = ""
                            End If
                        End If
                        If pa(Np + Nreq_idx).Name = "Valve_S/N" Then _Valve_SN = pa(Np + Nreq_idx).Val_Var_String

                        If pa(Np + Nreq_idx).Name = "HW_type" Then _HW_type = pa(Np + Nreq_idx).Val_Var_String
                        If pa(Np + Nreq_idx).Name = "HW_S/N" Then _HW_SN = pa(Np + Nreq_idx).Val_Var_String

                        If pa(Np + Nreq_idx).Name = "Production" Then _Production = pa(Np + Nreq_idx).Val_Var_String
                        If pa(Np + Nreq_idx).Name = "SpecialCode" Then _SpecialCode = pa(Np + Nreq_idx).Val_Var_String
                        If pa(Np + Nreq_idx).Name = "Pressure" Then _Pressure = pa(Np + Nreq_idx).Val_Var_String
                        If pa(Np + Nreq_idx).Name = "Flow" Then _Flow = pa(Np + Nreq_idx).Val_Var_String

                        ' These names take the numeric Val rather than a string.
                        If pa(Np + Nreq_idx).Name = "Type" Then _TypeVlvType = pa(Np + Nreq_idx).Val

                        If (pa(Np + Nreq_idx).Name = "Feedback") Or (pa(Np + Nreq_idx).Name = "Loop") Then _TypeVlvLoop = pa(Np + Nreq_idx).Val

                        'throughputs, setpoint...
                        If pa(Np + Nreq_idx).Name = "Performance" Then _TypeAlgStdPrf = pa(Np + Nreq_idx).Val

                    Catch ex As Exception
                        ' The whole frame received so far is reported, and the loop continues with
                        ' the next parameter.
                        If _MsgEcho Then _MsgForm.msgRxBadContents(RxBuf, idx)
                    End Try

                Next

                ' After the parameter frames, one closing frame is read. Reading it removes it
                ' from the port's input buffer, so the next exchange does not start on leftover
                ' bytes. Its header is decoded but not checked.
                _Cport.ReadTimeout = TIMEOUT_RXLONG

                idx = 0

                idx += _Cport.Read(RxBuf, idx, 3)

                Do While idx < (System.Convert.ToInt16(RxBuf(2)) + 3)
                    idx += _Cport.Read(RxBuf, idx, (System.Convert.ToInt16(RxBuf(2)) - idx) + 3)
                Loop

                If _MsgEcho Then _MsgForm.msgRx(RxBuf, idx)

                rx.head.msgHeader = RxBuf(0)
                rx.head.msgAddr = RxBuf(1)
                rx.head.msgLen = RxBuf(2)

                msgC.msgType = System.Convert.ToUInt16(RxBuf(3)) << 0 Or System.Convert.ToUInt16(RxBuf(4)) << 8
                msgC.msgLen = RxBuf(5)

            Catch ex As Exception
                ' Reaching here skips the closing frame, and the report shows the idx bytes
                ' received before the failure.
                If _MsgEcho Then _MsgForm.msgRxBad(RxBuf, idx)
            End Try

            ' This sits after the Try/Catch, so it runs after both a complete and an aborted
            ' reception.
            LinReadyToSend_MsgReceived()

        Else
            '-----------------------------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------------------------
            '----------------------------------------------------DEMO--------------------------------------------------------
            '-----------------------------------------------------------------------------------------------------------------

            'adding a new line in the table 
            If pa.Length <> 0 Then
                ' As in the device path, Np is the current row count, and new demo rows are
                ' appended after existing ones.
                Np = (pa.Length)
            Else
                Np = 0
            End If

            ' Only the three table ids below add rows. Any other MsgType leaves pa unchanged in
            ' demo mode.
            Select Case MsgType

                Case en_CfgTabID.FRM_TAB_TP_CFG

                    'MleState Standard
                    ReDim Preserve pa(pa.Length + 8 - 1)

                    'declare the stc_Frm_VLV_Var_X ,(knowing the type, extract the mach)

                    Dim Val_Var_LinFnc As New stc_Frm_Var_LinFnc
                    Dim Val_Var_LinTFnc As New stc_Frm_Var_LinTFnc
                    Dim Val_Var_Scal As New stc_Frm_Var_Scal
                    Dim Val_Var_GgainV As New stc_Frm_Var_VarGain
                    Dim Val_Var_VGainNV As New stc_Frm_Var_VarGainN

                    ' The first demo row sets every common field. Each later row in the batch
                    ' starts from it and overrides only what differs.
                    pa(Np).Idx = Np
                    pa(Np).ID = 1
                    pa(Np).ID_str = "C" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).TabType = MsgType

                    '------------------------------------------------------------------------------------------
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_INT
                    pa(Np).Val = 9
                    pa(Np).Descr = "test"
                    pa(Np).Dec = 1
                    pa(Np).Max = 10
                    pa(Np).Min = 0
                    pa(Np).Format = "Sec"

                    pa(Np).Atrib = 20

                    Set_Val_Converted(pa(Np))

                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------

                    Np += 1
                    ' The source index Np - k grows with k, so every later row is assigned from
                    ' the batch's first row. The ID is the previous row's ID + 1. Example: with an
                    ' empty pa the rows are 0 to 7 with IDs 1 to 8.
                    pa(Np) = pa(Np - 1)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "C" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                    ' The local Val_Var_LinFnc is set again for a later row, where Pcoef is
                    ' written on top of the Ncoef values set here.
                    Val_Var_LinFnc.Active = 1
                    Val_Var_LinFnc.Ncoef.a0.Coef = 1001
                    Val_Var_LinFnc.Ncoef.a0.Shf = 501
                    pa(Np).Val_Var_LinFnc = Val_Var_LinFnc

                    pa(Np).Atrib = 20
                    pa(Np).Format = "a,b,c"
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    pa(Np) = pa(Np - 2)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "C" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                    Val_Var_LinTFnc.Type = en_Frm_Var_LinType.LININT
                    ' Only the point counts are set for the demo table function; no point values
                    ' are given.
                    Val_Var_LinTFnc.Npts_p = 11
                    Val_Var_LinTFnc.Npts_n = 1
                    pa(Np).Val_Var_LinTFnc = Val_Var_LinTFnc

                    pa(Np).Atrib = 20
                    pa(Np).Format = "a,b,c"
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    pa(Np) = pa(Np - 3)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "C" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_SCALE
                    Val_Var_Scal.InType = en_Frm_var_type.SEL_TYPE_0_5_10V
                    Val_Var_Scal.coeff = 1001
                    Val_Var_Scal.off = 501
                    pa(Np).Val_Var_Scal = Val_Var_Scal

                    pa(Np).Atrib = 20
                    pa(Np).Format = "a,b,c"
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    pa(Np) = pa(Np - 4)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "C" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                    Val_Var_GgainV.CurvType = en_Frm_var_NoGainType.CONSTANT
                    pa(Np).Val_Var_VarGain = Val_Var_GgainV

                    pa(Np).Atrib = 20
                    pa(Np).Format = "x,y,z"
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    pa(Np) = pa(Np - 5)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "C" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                    Val_Var_VGainNV.NSide.CurvType = en_Frm_var_NoGainType.CONSTANT
                    Val_Var_VGainNV.PSide.CurvType = en_Frm_var_NoGainType.CONSTANT
                    pa(Np).Val_Var_VarGainN = Val_Var_VGainNV

                    pa(Np).Atrib = 20
                    pa(Np).Format = "x,y,z"
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    pa(Np) = pa(Np - 6)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "C" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                    Val_Var_LinFnc.Active = 1
                    Val_Var_LinFnc.Pcoef.a0.Coef = 1001
                    Val_Var_LinFnc.Pcoef.a0.Shf = 501
                    pa(Np).Val_Var_LinFnc = Val_Var_LinFnc

                    pa(Np).Atrib = 20
                    pa(Np).Format = "e,f,g"
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    pa(Np) = pa(Np - 7)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "C" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                    ' The same local Val_Var_GgainV is reused, with its curve type switched to
                    ' LINEAR for this row.
                    Val_Var_GgainV.CurvType = en_Frm_var_NoGainType.LINEAR
                    pa(Np).Val_Var_VarGain = Val_Var_GgainV

                    pa(Np).Atrib = 20
                    pa(Np).Format = "X,Y,Z"
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)


                ' The calibration table adds 3 rows with IDs 1 to 3 and prefix "P". Rows 2 and 3
                ' are selection types with Val 0, pointing at the first entry of their comma
                ' lists.
                Case en_CfgTabID.FRM_TAB_TP_CALIB
                    'ParAppl
                    ReDim Preserve pa(pa.Length + 3 - 1)

                    pa(Np).Idx = Np
                    pa(Np).ID = 1
                    pa(Np).ID_str = "P" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).TabType = MsgType

                    '------------------------------------------------------------------------------------------
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_INT
                    pa(Np).Val = 10
                    pa(Np).Descr = "test"
                    pa(Np).Dec = 1
                    pa(Np).Max = 10
                    pa(Np).Min = 0
                    pa(Np).Format = "Amp"

                    ' Set_Val_Converted runs here before Atrib is assigned, while the other demo
                    ' rows of this table set Atrib first.
                    Set_Val_Converted(pa(Np))
                    pa(Np).Atrib = 33
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------

                    Np += 1
                    pa(Np) = pa(Np - 1)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "P" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).Val = 0
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                    pa(Np).Atrib = 40
                    pa(Np).Format = "OFF,EN,AB"
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    pa(Np) = pa(Np - 2)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "P" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                    pa(Np).Atrib = 36
                    pa(Np).Format = "A,-,B"
                    pa(Np).Val = 0
                    Set_Val_Converted(pa(Np))
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)



                ' The monitor table adds 3 rows with prefix "M".
                Case en_CfgTabID.FRM_TAB_TP_MON

                    'MonitorAppl

                    ReDim Preserve pa(pa.Length + 3 - 1)

                    pa(Np).Idx = Np
                    ' Here the ID starts from Np rather than 1. Example: with 11 rows already in
                    ' pa, the IDs are 11, 12 and 13, giving "M11" to "M13".
                    pa(Np).ID = Np
                    pa(Np).ID_str = "M" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).TabType = MsgType

                    '------------------------------------------------------------------------------------------
                    pa(Np).VarType = en_CfgVarType.FRM_VAR_TP_INT
                    pa(Np).Val = 8
                    pa(Np).Descr = "test"
                    pa(Np).Dec = 1
                    pa(Np).Max = 10
                    pa(Np).Min = 0
                    pa(Np).Format = "Volt"

                    Set_Val_Converted(pa(Np))
                    pa(Np).Atrib = 1
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    ' Rows 2 and 3 inherit the integer type, Val 8, Descr and TabType from the
                    ' batch's first row, and override Dec, Min, Max and Format.
                    pa(Np) = pa(Np - 1)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "M" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).Dec = 2
                    pa(Np).Max = 70
                    pa(Np).Min = -20
                    ' This format is separated by semicolons rather than commas and is passed
                    ' unchanged to Set_Val_Converted and clsHwCom_Unit.
                    pa(Np).Format = "A;1.0;100"

                    Set_Val_Converted(pa(Np))
                    pa(Np).Atrib = 8
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

                    '------------------------------------------------------------------------------------------
                    Np += 1
                    pa(Np) = pa(Np - 2)
                    pa(Np).Idx = Np
                    pa(Np).ID = pa(Np - 1).ID + 1
                    pa(Np).ID_str = "M" & pa(Np).ID.ToString
                    pa(Np).Name = (pa(Np).ID.ToString)
                    pa(Np).Dec = 3
                    pa(Np).Max = 10000
                    pa(Np).Min = -10000
                    pa(Np).Format = "ms;2.0;0"

                    Set_Val_Converted(pa(Np))
                    pa(Np).Atrib = 4
                    pa(Np).Units = New clsHwCom_Unit(pa(Np).VarType, pa(Np).Format, pa(Np).Dec, pa(Np).Min, pa(Np).Max)

            End Select

        End If

    End Sub

End Class
