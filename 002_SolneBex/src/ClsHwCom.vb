' Drives a framed serial exchange with a device, where each frame is a three-byte link header
' (header byte, address, length of the rest) followed by a two-byte little-endian message type, a
' length byte and a payload. Every transmission goes through LinReadyToSend_MsgToBeSend, which
' waits on LinReadyToSend; LinReadyToSend_MsgReceived clears that flag after each exchange and
' arms the TmLastRx timer, which sets it again 50 ms later, so frames are spaced apart. OpenCom
' must hand over the port before any command, and with demo set, commands skip the port and fill
' placeholder values instead. Cmd_QueryVers fills the version fields and decides _HeaderNameLen
' from the firmware major number, while Cmd_QueryPar empties the parameter array and passes it to
' Msg_QueryXxx for the configuration and calibration tables. Set_Val_Converted builds the display
' text of one parameter row, and when the message form is open, sent, echoed and received bytes
' are copied to it.
Partial Public Class ClsHwCom

    Private Const TIMEOUT_RX As Integer = 100 'ms
    Private Const TIMEOUT_RXLONG As Integer = 2500 'ms
    Public Event ErrorEvent As EventHandler

    'Parole di Configurazione
    Private Const LIN_MSG_HEADER As Integer = 36 '0x24
    ''' <summary>
    ''' Sent as the second byte of every frame, right after LIN_MSG_HEADER.
    ''' </summary>
    Private Const LIN_MSG_ADDR As Integer = 64 '0x40
    ''' <summary>
    ''' The three header bytes are not counted in the frame's length byte, so the whole frame is
    ''' always length byte plus this value.
    ''' </summary>
    Private Const STC_LIN_HEAD_SIZE As Integer = 3
    Private Const STC_LIN_CRC_SIZE As Integer = 2

    'range dei messaggi
    Private Const MSG_PASS_RANGE As Integer = &H100
    Private Const MSG_VERS_RANGE As Integer = &H200
    Private Const MSG_SAVE_RANGE As Integer = &H400
    Private Const MSG_CFG_RANGE As Integer = &H800
    Private Const MSG_MON_RANGE As Integer = &H1000
    Private Const MSG_TRACE_RANGE As Integer = &H2000
    Private Const MSG_BOOT_RANGE As Integer = &H4000

    'lunghezza delle stringhe trasmesse
    Private Const PAR_NAME_NCHAR_MAX As Integer = 10
    ''' <summary>
    ''' Cmd_QueryVers decodes this many reply bytes, from offset 6, as the firmware version text.
    ''' </summary>
    Private Const PAR_FMT_NCHAR_MAX As Integer = 24
    Private Const PAR_BYTE_BUFFER As Integer = 16
    Private Const PAR_STR_NCHAR_MAX As Integer = 16

    'Struttura dei messaggi
    '------------------STC_CFG_MsgHead--------------------
    Private Const stc_CFG_MsgHead_SIZE As Integer = 3
    '-------------------------------------------------

    '------------------STC_CFG_ACK_NACK --------------------
    Private Const STC_CFG_ACK_NACK_SIZE As Integer = 4
    '-------------------------------------------------

    '------------------STC_PARIDREQ_T--------------------
    Private Const STC_PARIDREQ_SIZE As Integer = 4
    '-------------------------------------------------

    '------------------stc_CfgParData_T------------------
    Private Const stc_CfgParData_SIZE As Integer = 8
    '-------------------------------------------------

    '------------------STC_CFG_DevCmd_T--------------------
    Private Const stc_CFG_DevCmd_SIZE As Integer = 20
    Private Const CFG_DEV_CMD_NPAR_MAX As Integer = 5
    '-------------------------------------------------

    '------------------Trace------------------
    Private Const NUM_MONITOR_PAR_MAX As Integer = 10
    Private Const NUM_TRACE_PAR_MAX As Integer = 4
    '-------------------------------------------------
    '------------------stc_CfgTraceVal_t------------------
    Private Const stc_CfgTraceVal_SIZE As Integer = 8
    '-------------------------------------------------

    '------------------stc_Frm_Plain_T--------------------------
    Private Const stc_Frm_Plain_SIZE As Integer = 4
    '    FrmId                   As en_FrmPar_ID  '1
    '    FrmNum                  As en_Frm_Type   '1
    '    Select Case FrmNum
    '     Case FRM_TYP_PLAIN, FRM_TYP_STR,
    '          FRM_TYP_UNSIGNED_DIV, FRM_TYP_UNSIGNED_INT8, FRM_TYP_UNSIGNED_INT32,
    '          FRM_TYP_FLAGS, FRM_TYP_DIAG, FRM_TYP_WR_UNLOCK
    '     ValMin                AS int16 '0
    '     ValMax                AS int16 '0
    '     Res                    AS int16 '0
    '    End Select
    '-------------------------------------------------
    '------------------stc_Frm_Var_Scal_T--------------------------
    Private Const stc_Frm_Var_Scal_SIZE As Integer = 6
    Private Const stc_Frm_Var_LinFnc_SIZE As Integer = 42
    Private Const stc_Frm_Var_LinTFnc_SIZE As Integer = 54

    'Parola aggiuntiva  che descrive le modifiche introdotte con il supporto di SternScaleOfs
    Private Const stc_Frm_Var_VarGain_NGPOINTS As Integer = 3
    Private Const stc_Frm_Var_VarGain_SIZE As Integer = 54
    Private Const stc_Frm_Var_VarGainN_SIZE As Integer = 80

    '-------------------------------------------------

    'Dati di configurazione
    Private arrPar As Collection

    Private _VersHw As String
    ''' <summary>
    ''' Holds the parsed reply text, or "?? Bad Length" / "?? No Respose" after a failed query, or
    ''' "0" in demo mode.
    ''' </summary>
    Private _VersFw As String
    ''' <summary>
    ''' Compared against 1 to choose _HeaderNameLen after a version query.
    ''' </summary>
    Private _VersFw_Maj As Integer  'parte maggiore
    Private _VersFw_Min As Integer  'parte minore
    Private _VersFw_Var As String 'Variante

    Private _VersPr As String
    Private _VersValve As String
    Private _Valve_Type As String = ""
    Private _Valve_SN As String = ""
    Private _HW_type As String = ""
    Private _HW_SN As String = ""
    Private _Production As String = ""
    Private _SpecialCode As String = ""
    Private _Pressure As String = ""
    Private _Flow As String = ""

    Private _TypeVlvType As enTypeVlvType
    Private _TypeVlvLoop As enTypeVlvLoop
    Private _TypeAlgStdPrf As enTypeVlvAlgo

    Private _Cport As IO.Ports.SerialPort
    Private _MsgForm As FrmComMsg
    Private _Demo As Boolean
    Private _MsgEcho As Boolean
    Private _TxRxEcho As Boolean
    ''' <summary>
    ''' Starts equal to PAR_NAME_NCHAR_MAX; Cmd_QueryVers sets it to 10 for firmware major 1 or
    ''' lower and to 20 otherwise.
    ''' </summary>
    Private _HeaderNameLen As Integer = 10

    ''' <summary>
    ''' Built with only a callback, so it stays idle until LinReadyToSend_MsgReceived calls Change;
    ''' its callback runs on a thread-pool thread.
    ''' </summary>
    Private TmLastRx As New Threading.Timer(AddressOf TmLastRx_event)
    ''' <summary>
    ''' Starts True so the first send after construction does not wait for the timer.
    ''' </summary>
    Private LinReadyToSend As Boolean = True
    ' Parametri per la trasmissione
    Private _abort As Boolean

    ''' <summary>
    ''' On timeouts Cmd_QueryVers tries up to this many times; without retry its counter starts at
    ''' 99, giving one attempt.
    ''' </summary>
    Private Const NUM_MAX_RETRY As Integer = 100

    ' Definition of the ASCII control characters that will be used
    ' We need XON and XOFF to know when we can proceed with flashing
    Private Const ASCII_XON As Integer = &H11
    Private Const ASCII_XOFF As Integer = &H13

    Private Const BUFFER_SIZE As Integer = 4096
    'timeout di lettura della porta a 1 secondo
    Private Const READ_BUFFER_TIMEOUT As Integer = 1000

    ' Program memory block sizes for PIC30F, PIC33F and PIC33E
    Private Const PM30F_ROW_SIZE As Integer = 32
    Private Const PM33F_ROW_SIZE As Integer = 512
    Private Const PM33E_ROW_SIZE As Integer = 1024

    ' EEPROM memory block sizes for PIC30F
    Private Const EE30F_ROW_SIZE As Integer = 16

    ' PIC commands
    Private Const COMMAND_NACK As Integer = 0
    Private Const COMMAND_ACK As Integer = 1
    Private Const COMMAND_READ_PM As Integer = 2
    Private Const COMMAND_WRITE_PM As Integer = 3
    Private Const COMMAND_READ_EE As Integer = 4
    Private Const COMMAND_WRITE_EE As Integer = 5
    Private Const COMMAND_READ_CM As Integer = 6
    Private Const COMMAND_WRITE_CM As Integer = 7
    Private Const COMMAND_RESET As Integer = 8
    Private Const COMMAND_READ_ID As Integer = 9

    Private Device As New Collection
    Private SelectDevice As sDevice
    Private _MsgRich As RichTextBox 'Per visualizzare i messaggi sulla Rich

#Region " Public Property "

    Public ReadOnly Property VersHw() As String
        Get
            VersHw = _VersHw
        End Get
    End Property
    Public ReadOnly Property VersFw() As String
        Get
            VersFw = _VersFw
        End Get
    End Property
    Public ReadOnly Property VersValve() As String
        Get
            VersValve = _VersValve
        End Get
    End Property

    Public ReadOnly Property Valve_Type() As String
        Get
            Valve_Type = _Valve_Type
        End Get
    End Property
    Public ReadOnly Property Valve_SN() As String
        Get
            Valve_SN = _Valve_SN
        End Get
    End Property
    Public ReadOnly Property HW_type() As String
        Get
            HW_type = _HW_type
        End Get
    End Property
    Public ReadOnly Property HW_SN() As String
        Get
            HW_SN = _HW_SN
        End Get
    End Property
    Public ReadOnly Property Production() As String
        Get
            Production = _Production
        End Get
    End Property
    Public ReadOnly Property SpecialCode() As String
        Get
            SpecialCode = _SpecialCode
        End Get
    End Property
    Public ReadOnly Property Pressure() As String
        Get
            Pressure = _Pressure
        End Get
    End Property
    Public ReadOnly Property Flow() As String
        Get
            Flow = _Flow
        End Get
    End Property
    Public ReadOnly Property TypeVlvType() As enTypeVlvType
        Get
            TypeVlvType = _TypeVlvType
        End Get
    End Property
    Public ReadOnly Property TypeVlvLoop() As enTypeVlvLoop
        Get
            TypeVlvLoop = _TypeVlvLoop
        End Get
    End Property
    Public ReadOnly Property TypeAlgStdPrf() As enTypeVlvAlgo
        Get
            TypeAlgStdPrf = _TypeAlgStdPrf
        End Get
    End Property

    Public ReadOnly Property VersPr() As String
        Get
            VersPr = _VersPr
        End Get
    End Property
#End Region

    Public Sub AbortSeq()
        _abort = True
    End Sub
    ''' <summary>
    ''' Non-numeric kinds get fixed placeholder text; integer kinds treat Val as scaled by 10^Dec; a
    ''' selection kind picks one comma-separated label from Format; any VarType not listed leaves
    ''' Val_Converted untouched.
    ''' </summary>
    Public Sub Set_Val_Converted(ByRef Parm As Stc_ParRow)
        Select Case Parm.VarType
            Case en_CfgVarType.VAR_TYP_PLAIN
                Parm.Val_Converted = "---"
            Case en_CfgVarType.VAR_TYP_BITS
                Parm.Val_Converted = "---"
            Case en_CfgVarType.VAR_TYP_STR
                Parm.Val_Converted = "---"

            Case en_CfgVarType.VAR_TYP_DEF
                Parm.Val_Converted = "---"
            Case en_CfgVarType.VAR_TYP_CURVE
                Parm.Val_Converted = "---"

            Case en_CfgVarType.VAR_TYP_NCR_UNL
                Parm.Val_Converted = "???"

            Case en_CfgVarType.FRM_VAR_TP_STRING
                Parm.Val_Converted = Parm.Val_Var_String

            Case en_CfgVarType.FRM_VAR_TP_FLOAT
                ' A float value is already in real units, so Dec only sets how many decimals are
                ' shown.
                Parm.Val_Converted = FormatNumber(Parm.Val, Parm.Dec, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Case en_CfgVarType.FRM_VAR_TP_UINT
                ' Val 1234 with Dec 2 gives 1234 / 100 = 12.34, shown with two decimals.
                Parm.Val_Converted = FormatNumber(Parm.Val / (10 ^ Parm.Dec), Parm.Dec, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Case en_CfgVarType.FRM_VAR_TP_INT
                Parm.Val_Converted = FormatNumber(Parm.Val / (10 ^ Parm.Dec), Parm.Dec, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Case en_CfgVarType.FRM_VAR_TP_LONG, en_CfgVarType.FRM_VAR_TP_ULONG, en_CfgVarType.FRM_VAR_TP_UCHAR
                Parm.Val_Converted = FormatNumber(Parm.Val / (10 ^ Parm.Dec), Parm.Dec, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

            Case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                If Not String.IsNullOrEmpty(Parm.Format) Then
                    Try
                        ' Format "Off,On" with Val 1 gives "On"; an index past the last label, or
                        ' a Val that cannot convert, is caught and leaves the previous text.
                        Parm.Val_Converted = Parm.Format.Split(","c)(CInt(Parm.Val))
                    Catch ex As Exception
                        'Potrei inserire un Trace
                    End Try
                End If
        End Select
    End Sub

    Public Sub ComList()
    End Sub

    ''' <summary>
    ''' Only stores the port and the mode; the port is not opened here, and echo is switched on so
    ''' each command reads back its own transmitted bytes before the reply.
    ''' </summary>
    Public Sub OpenCom(ccom As IO.Ports.SerialPort, demo As Boolean)
        _Cport = ccom
        _Demo = demo
        _TxRxEcho = True
    End Sub

    ''' <summary>
    ''' The form must really be a FrmComMsg, or the cast throws; closing it switches the copying of
    ''' traffic off through CloseMsgForm.
    ''' </summary>
    Public Sub OpenMsgForm(frm As Form)
        _MsgForm = CType(frm, FrmComMsg)
        _MsgForm.Show()
        AddHandler _MsgForm.FormClosing, AddressOf CloseMsgForm
        _MsgEcho = True
    End Sub
    Public Sub CloseMsgForm(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler _MsgForm.FormClosing, AddressOf CloseMsgForm
        _MsgEcho = False
    End Sub
    ''' <summary>
    ''' True only when a port has been supplied and demo mode is off; whether the port is open is
    ''' not checked.
    ''' </summary>
    Public Function CommIsConnect() As Boolean
        CommIsConnect = CBool(IIf(_Cport Is Nothing, False, True))
        CommIsConnect = CommIsConnect And Not _Demo
    End Function

    Private Sub TmLastRx_event()
        LinReadyToSend = True
    End Sub
    ''' <summary>
    ''' Spins with Sleep(0) until the 50 ms gap after the previous reply ends; stale input is
    ''' discarded so the reads that follow see only this exchange, and the timeout set here applies
    ''' to them. With no port or a closed port nothing is sent.
    ''' </summary>
    Private Sub LinReadyToSend_MsgToBeSend(ByRef TxBuf() As Byte, TxLen As Integer, RxTimeOut As Integer)
        Do Until LinReadyToSend
            Threading.Thread.Sleep(0)
        Loop
        If _Cport Is Nothing Then Exit Sub
        If _Cport.IsOpen Then
            _Cport.DiscardInBuffer()
            _Cport.Write(TxBuf, 0, TxLen)
            _Cport.ReadTimeout = RxTimeOut
            If _MsgEcho Then
                _MsgForm.msgTx(TxBuf, TxLen)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Must run after every exchange, good or failed; the timer fires once (infinite period) and
    ''' reopens sending 50 ms later.
    ''' </summary>
    Private Sub LinReadyToSend_MsgReceived()
        LinReadyToSend = False
        TmLastRx.Change(50, Threading.Timeout.Infinite) '50 ms
    End Sub
    'Comandi di controllo 
    Public Function Cmd_QueryVers(WithRetry As Boolean) As Boolean
        Dim TxStc_LIN As stc_LIN_Msg
        Dim TxStc_CFG As stc_CFG_Msg
        Dim RxStc_LIN As stc_LIN_Msg
        Dim RxStc_CFG As stc_CFG_Msg
        Dim StcLen As Integer
        Dim TxBuf(100) As Byte, RxBuf(100) As Byte
        Dim IpbRecived As Integer

        If Not _Demo Then
            'Preparazione dei Messaggi IN
            StcLen = STC_LIN_HEAD_SIZE
            ReDim TxStc_LIN.data(StcLen + 2)
            ReDim TxStc_CFG.data(1)
            TxStc_LIN.head.msgHeader = LIN_MSG_HEADER
            TxStc_LIN.head.msgAddr = LIN_MSG_ADDR
            ' Five bytes follow the header, so TotLen below is 5 + 3 = 8.
            TxStc_LIN.head.msgLen = CByte(StcLen + 2)

            'Preparazione Messaggi IN
            TxStc_CFG.msgType = en_CFG_MsgType.MSG_VERS_FW_REQ
            TxStc_CFG.msgLen = 0

            'Preparazione Messaggio Composito in Rx
            TxBuf(0) = TxStc_LIN.head.msgHeader
            TxBuf(1) = TxStc_LIN.head.msgAddr
            TxBuf(2) = TxStc_LIN.head.msgLen
            ' The message type goes low byte first.
            TxBuf(3) = CByte((TxStc_CFG.msgType >> 0) And &HFF)
            TxBuf(4) = CByte((TxStc_CFG.msgType >> 8) And &HFF)
            TxBuf(5) = TxStc_CFG.msgLen
            TxBuf(6) = 0
            TxBuf(7) = 67
            TxBuf(8) = 82
            ' With TotLen 8, TxBuf(0) to TxBuf(7) are written to the port; TxBuf(8) lies past the
            ' sent range.
            Dim TotLen As Integer = TxStc_LIN.head.msgLen + STC_LIN_HEAD_SIZE
            Dim cnt As Integer = IIf(WithRetry, 0, (NUM_MAX_RETRY - 1))
            Do While cnt < NUM_MAX_RETRY
                ' This pause comes before every attempt, on top of the 50 ms gate inside the send.
                System.Threading.Thread.Sleep(50)

                LinReadyToSend_MsgToBeSend(TxBuf, TotLen, 50)

                Try
                    If _TxRxEcho Then
                        IpbRecived = 0
                        ' A Read may return fewer bytes than asked, so the echo of the own frame
                        ' is gathered until all TotLen bytes are in.
                        Do While IpbRecived < TotLen
                            IpbRecived += _Cport.Read(RxBuf, IpbRecived, TotLen - IpbRecived)
                        Loop
                        If _MsgEcho Then _MsgForm.msgTxEcho(TxBuf, TotLen)
                    End If

                    IpbRecived = 0
                    ' The header is read first because its third byte gives the rest of the
                    ' length; for example a length byte of 27 means the loop gathers 30 bytes in
                    ' all.
                    IpbRecived += _Cport.Read(RxBuf, IpbRecived, 3)
                    Do While IpbRecived < (CShort(RxBuf(2)) + STC_LIN_HEAD_SIZE)
                        IpbRecived += _Cport.Read(RxBuf, IpbRecived, CShort(RxBuf(2)) - IpbRecived + 3)
                    Loop
                    If _MsgEcho Then _MsgForm.msgRx(RxBuf, IpbRecived)

                    If IpbRecived = (CShort(RxBuf(2)) + STC_LIN_HEAD_SIZE) Then
                        RxStc_LIN.head.msgHeader = CByte(RxBuf(0))
                        RxStc_LIN.head.msgAddr = CByte(RxBuf(1))
                        RxStc_LIN.head.msgLen = CByte(RxBuf(2))

                        ' The reply type is rebuilt low byte first, as it was sent.
                        RxStc_CFG.msgType = CUShort(RxBuf(3)) Or (CUShort(RxBuf(4)) << 8)
                        RxStc_CFG.msgLen = CByte(RxBuf(5))
                        'Ricava della versione del Firmware
                        _VersFw = System.Text.Encoding.UTF8.GetString(RxBuf, 6, PAR_FMT_NCHAR_MAX)
                        ' The text ends at the first NUL; if there is none, IndexOf returns -1,
                        ' Substring throws, and the general handler below ends the attempts.
                        _VersFw = _VersFw.Substring(0, _VersFw.IndexOf(ControlChars.NullChar))
                        'L'aggiunta dei valori sfora i 16 caratteri
                        Dim indFw As Integer = -1
                        indFw = Math.Max(indFw, _VersFw.IndexOf("v"c))
                        indFw = Math.Max(indFw, _VersFw.IndexOf("V"c))
                        indFw = Math.Max(indFw, _VersFw.IndexOf(" "c))
                        indFw += 1
                        Dim TmpVfw() As String = _VersFw.Substring(indFw).Split("."c)
                        Dim i As Integer
                        For i = 0 To TmpVfw.Length - 1
                            TmpVfw(i) = TmpVfw(i).Trim(" "c)
                        Next
                        ' The parts are converted to Integer implicitly; a non-numeric part or
                        ' fewer than three parts throws and also ends the attempts.
                        _VersFw_Maj = TmpVfw(0)
                        _VersFw_Min = TmpVfw(1)
                        _VersFw_Var = TmpVfw(2)
                        'la lunghezza del campo gutaago era diverso tra 1.x e 2.x
                        If _VersFw_Maj <= 1 Then
                            _HeaderNameLen = PAR_NAME_NCHAR_MAX
                        Else
                            _HeaderNameLen = stc_CFG_DevCmd_SIZE
                        End If
                    Else
                        _VersFw = "?? Bad Length"
                    End If
                    ' The gate is re-armed and True returned even when the length check failed.
                    LinReadyToSend_MsgReceived()
                    Return True 'va bene 

                Catch toms As TimeoutException
                    'trace di monitoraggio degli errori
                    cnt += 1
                Catch sPort As Exception
                    Exit Do  'esce subito perchè un errore
                End Try
            Loop
            ' Reached when retries run out or after any other exception.
            _VersFw = "?? No Respose"
            LinReadyToSend_MsgReceived()
            Return False 'nessuna risposta
        Else
            ' Demo mode assigns 0 to the version strings (giving "0") and builds a four-byte
            ' sample frame that only goes to the message form, never to the port.
            _VersFw = 0
            _VersHw = 0
            _VersPr = 0

            TxBuf(0) = 0 ' msgType lsb
            TxBuf(1) = &HC  'msgType msb
            TxBuf(2) = &H2F 'msgLen
            TxBuf(3) = &H61

            If _MsgEcho Then _MsgForm.msgTx(TxBuf, 4)
            Return True
        End If
    End Function

    'Richiede la lista di tutti parametri
    Public Sub Cmd_QueryPar(ByRef pa() As Stc_ParRow)
        ' Starts from an empty array so no rows from an earlier call remain; the configuration
        ' table is queried before the calibration table.
        ReDim pa(-1)

        Msg_QueryXxx(pa, en_CfgTabID.FRM_TAB_TP_CFG)
        Msg_QueryXxx(pa, en_CfgTabID.FRM_TAB_TP_CALIB)

    End Sub

End Class
