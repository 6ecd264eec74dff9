Imports System.IO.Ports

Partial Public Class ClsHwCom

#Region "Variable Definition"

    <Serializable()> _
    Public Structure Stc_MonRow
        Dim Mon As Stc_ParRow
        Dim sample As Single
        Dim Active As Boolean
    End Structure
    <Serializable()> _
    Public Structure Stc_ParRow
        Dim Idx As Integer
        Dim ID As Integer
        Dim ID_str As String
        Dim Name As String
        Dim VarType As en_CfgVarType
        Dim Val As Long
        Dim Val_Var_Scal As stc_Frm_Var_Scal
        Dim Val_Var_String As String
        Dim Val_Var_VarGain As stc_Frm_Var_VarGain
        Dim Val_Var_VarGainN As stc_Frm_Var_VarGainN
        Dim Val_Var_LinFnc As stc_Frm_Var_LinFnc
        Dim Val_Var_LinTFnc As stc_Frm_Var_LinTFnc
        Dim Min As Long
        Dim Max As Long
        Dim Dec As UShort
        Dim Descr As String
        Dim Format As String
        Dim TabType As en_CfgTabID
        Dim Atrib As Integer
        Dim Units As clsHwCom_Unit
        Dim Val_Converted As String
    End Structure
    ''' <summary>
    ''' Unlike Stc_ParRow, ID is a String here, and ID_str, Units and Val_Converted are absent.
    ''' Copying between the two must convert ID.
    ''' </summary>
    <Serializable()> _
    Public Structure Stc_ParRowStoreXml
        Dim Idx As Integer
        Dim ID As String
        Dim Name As String
        Dim VarType As en_CfgVarType
        Dim Val As Long
        Dim Val_Var_Scal As stc_Frm_Var_Scal
        Dim Val_Var_String As String
        Dim Val_Var_VarGain As stc_Frm_Var_VarGain
        Dim Val_Var_VarGainN As stc_Frm_Var_VarGainN
        Dim Val_Var_LinFnc As stc_Frm_Var_LinFnc
        Dim Val_Var_LinTFnc As stc_Frm_Var_LinTFnc
        Dim Min As Long
        Dim Max As Long
        Dim Dec As UShort
        Dim Descr As String
        Dim Format As String
        Dim TabType As en_CfgTabID
        Dim Atrib As Integer
    End Structure
    <Serializable()> _
    Public Structure Stc_TraceRow
        Dim ID As Integer
        Dim Name As String
        Dim TraceType As Integer
        Dim Trace As Stc_ParRow
        Dim Nsample As Integer
        Dim TraceSamples() As Single
        Dim Active As Boolean
    End Structure

#Region "Follow code must be synched with FW Code"
    Public Enum en_CommErr
        CommOK
        CommERR
    End Enum
    ''' <summary>
    ''' Members without an explicit value take the previous value plus one, so inserting or
    ''' reordering a member shifts every later code. The codes must match the firmware's table.
    ''' </summary>
    Private Enum en_CFG_MsgType As UInt16
        'Only BOOTLOADER
        MSG_NACK = &H30
        ''' <summary>
        ''' For example, MSG_PASS_LEV1_REPLY is &amp;H101, MSG_PASS_LEV2_REQ is &amp;H102 and
        ''' MSG_PASS_LEV2_REPLY is &amp;H103.
        ''' </summary>
        MSG_PASS_LEV1_REQ = &H100
        MSG_PASS_LEV1_REPLY

        MSG_PASS_LEV2_REQ
        MSG_PASS_LEV2_REPLY

        MSG_VERS_FW_REQ = &H200
        MSG_VERS_FW_REPLY

        MSG_VERS_HW_REQ
        MSG_VERS_HW_REPLY

        ''' <summary>
        ''' This run counts up from &amp;H400 and ends with MSG_REST_ROMCFG_PAR_ACK at &amp;H40F.
        ''' </summary>
        MSG_SAVE_USR_PAR_REQ = &H400
        MSG_SAVE_USR_PAR_ACK

        MSG_REST_USR_PAR_REQ
        MSG_REST_USR_PAR_ACK

        MSG_SAVE_FCTY_PAR_REQ
        MSG_SAVE_FCTY_PAR_ACK

        MSG_REST_FCTY_PAR_REQ
        MSG_REST_FCTY_PAR_ACK

        MSG_SAVE_CALIB_PAR_REQ
        MSG_SAVE_CALIB_PAR_ACK

        MSG_REST_CALIB_PAR_REQ
        MSG_REST_CALIB_PAR_ACK

        MSG_REST_ROMCAL_PAR_REQ
        MSG_REST_ROMCAL_PAR_ACK
        MSG_REST_ROMCFG_PAR_REQ
        MSG_REST_ROMCFG_PAR_ACK
        ''' <summary>
        ''' MSG_CFG_PAR_SET_REQ is &amp;H6D, but the members after the ACK continue from &amp;H61.
        ''' They run &amp;H62 to &amp;H6B, so MSG_CFG_UPD_ACK is &amp;H6B.
        ''' </summary>
        MSG_CFG_PAR_SET_REQ = &H6D
        MSG_CFG_PAR_SET_ACK = &H61
        MSG_CFG_PAR_GRP_SET_REQ
        MSG_CFG_PAR_GRP_SET_ACK
        MSG_CFG_PAR_STC_SET_REQ
        MSG_CFG_PAR_STC_SET_ACK
        MSG_CFG_PAR_GET_REQ
        MSG_CFG_PAR_GET_REPLY
        MSG_CFG_PAR_GRP_GET_REQ
        MSG_CFG_PAR_GRP_GET_REPLY
        MSG_CFG_UPD_REQ
        MSG_CFG_UPD_ACK
        'Config Msg
        MSG_CFG_PAR_REQ = &H71
        MSG_CFG_PAR_REPLY = &H72
        'Trace Cfg Msg
        MSG_CFG_PAR_TAB_REQ = &H51
        MSG_CFG_PAR_TAB_REPLY_START = &H53
        MSG_CFG_PAR_TAB_REPLY_END = &H45

        MSG_CFG_PAR_GLOB_TAB_REQ = &H46
        MSG_CFG_PAR_GLOB_TAB_REPLY_START = &H47
        MSG_CFG_PAR_GLOB_TAB_REPLY_END = &H48

        'Msg for dev. command
        MSG_CFG_DEV_COMMAND_REQ = &H49
        MSG_CFG_DEV_COMMAND_ACK = &H4A

        'Msg for Mon data
        MSG_MON_PAR_CFG_REQ = &H1000
        MSG_MON_PAR_CFG_REPLY
        MSG_MON_PAR_GET_REQ
        MSG_MON_PAR_GET_REPLY

        'Msg for Trace data
        MSG_TRACE_PAR_REQ = &H2000
        MSG_TRACE_PAR_REPLY
        MSG_TRACE_PAR_GET

        'Msg for Bootloader
        MSG_BOOT_MODE_CFG_REQ = &H4000
        MSG_BOOT_MODE_CFG_REPLY

        'End Value
        MSG_EN_MAX
    End Enum
    Public Enum en_CfgVarType
        FRM_VAR_TP_NULL         '/* VAR TYPE = 0, no value */
        FRM_VAR_TP_UCHAR        '/* VAR TYPE = 1, uint8  */
        FRM_VAR_TP_SEL_UCHAR    '/* VAR TYPE = 2, uint8  */
        FRM_VAR_TP_INT          '/* VAR TYPE = 3, int16  */
        FRM_VAR_TP_UINT         '/* VAR TYPE = 4, uint16  */
        FRM_VAR_TP_LONG         '/* VAR TYPE = 5, int32  */
        FRM_VAR_TP_ULONG        '/* VAR TYPE = 6, uint32  */
        FRM_VAR_TP_FLOAT        '/* VAR TYPE = 7, float  */
        ''' <summary>
        ''' The members after STRUCT count up from 16: SCALE is 17, LIN_FNCT 18, VAR_GAIN 19,
        ''' VAR_PID_001 20, STRING 21, LINT_FNCT 22 and VAR_GAINN 23.
        ''' </summary>
        FRM_VAR_TP_STRUCT = 16  '/* VAR TYPE = 16  */
        FRM_VAR_TP_SCALE        '/* struct stc_Frm_Var_Scal */
        FRM_VAR_TP_LIN_FNCT     '/* struct stc_Frm_Var_LinFnc */
        FRM_VAR_TP_VAR_GAIN     '/* struct stc_Frm_Var_VarGain */
        FRM_VAR_TP_VAR_PID_001  '/* struct stc_Frm_Var_VarGain */
        FRM_VAR_TP_STRING       '/* uchar[150]  */
        FRM_VAR_TP_LINT_FNCT    '/* struct stc_Frm_Var_LinFnc */
        FRM_VAR_TP_VAR_GAINN    '/* struct stc_Frm_Var_VarGainN */
        FRM_VAR_TP_SHORT = 8    '/* int16 in the low two bytes of the value */
        FRM_VAR_TP_USHORT = 9   '/* uint16 */
        ''' <summary>
        ''' Names the host's code tests but no firmware table sends; their values lie outside the
        ''' firmware's 16-bit type codes so they never match a received type.
        ''' </summary>
        STB_CMD = &H10000       '/* command without data (Cmd_SetPar) */
        E_CFG_UINT32_MIN_MAX
        VAR_TYP_PLAIN
        VAR_TYP_BITS
        VAR_TYP_STR
        VAR_TYP_DEF
        VAR_TYP_CURVE
        VAR_TYP_NCR_UNL
        VAR_LOCKID_PHASE_WDETACH
        VAR_LOCKID_DIR_WDETACH
        VAR_MTQSYNC_THRESHOLD
        VAR_PATTERN_THRESHOLD
        VAR_LOCKID_THRESHOLD
        VAR_V_THRESHOLD
        VAR_QUEUE_CLIP
        VAR_FWUD_Q_CLIP
        typeFLOAT
        typeFLOATc
        typeFLOATp
        typeSINT
        typeSINTc
        typeSINTp
        typeCHAR
        typeCHARc
        typeCHARp
        BIT
        [SBYTE]
        UBYTE_UNIT
        SBYTE_UNIT
        UWORD_UNIT
        SWORD_UNIT
        ULONG_UNIT
    End Enum
    Public Enum en_CfgTabID
        FRM_TAB_TP_NULL
        FRM_TAB_TP_CALIB
        FRM_TAB_TP_CFG
        FRM_TAB_TP_MON
        FRM_TAB_TP_TRACE
        FRM_TAB_TP_STIM
        FRM_TAB_TP_ALL = &HFF   ' mask: every table
    End Enum
    ''' <summary>
    ''' Filter mask of CrlParam: the low nibble selects access levels (the row's Atrib bits), the
    ''' high nibble the tables (the row's TabType shifted left by 4).
    ''' </summary>
    Public Enum Cfg_Par_TabType
        USER = en_FRM_VAR_PWD_TP.FRM_VAR_PWD_TP_USER
        PROD = en_FRM_VAR_PWD_TP.FRM_VAR_PWD_TP_PROD
        FACTORY = en_FRM_VAR_PWD_TP.FRM_VAR_PWD_TP_SERV
        DEVELOPER = en_FRM_VAR_PWD_TP.FRM_VAR_PWD_TP_PROG
        CALIB = en_CfgTabID.FRM_TAB_TP_CALIB << 4
        CONFIG = en_CfgTabID.FRM_TAB_TP_CFG << 4
    End Enum
    ''' <summary>
    ''' These are bit masks. ALL (&amp;H1F) also covers bits &amp;H04 and &amp;H08, which have no
    ''' member of their own. ROM_ALL (&amp;HE0) also covers &amp;H20 besides ROM_CFG and ROM_CAL.
    ''' </summary>
    Public Enum en_ReLoad
        enRELOAD_USER = 1
        enRELOAD_FACTORY = 1 << 1
        enRELOAD_CALIB = 1 << 4
        enRELOAD_ALL = &H1F
        enRELOAD_ROM_CFG = &H40
        enRELOAD_ROM_CAL = &H80
        enRELOAD_ROM_ALL = &HE0
    End Enum
    Public Enum en_Store
        enSTORE_USER = 1
        enSTORE_FACTORY = 1 << 1
        enSTORE_CALIB = 1 << 4
        enSTORE_ALL = &H1F
    End Enum
    Public Enum en_CMD_DEVICE
        DRIVER = 1
        FORCE = 2
    End Enum
    Public Enum en_CMD_DEVICE_DRIVER
        DISABLE
        ENABLE
    End Enum
    Public Enum en_CMD_DEVICE_SELECTION
        Cref0
        Monitor0
        Outputs
        Cref1
        Monitor1
    End Enum
    Private Enum enLIN_MsgErr
        LIN_MSG_OK
        LIN_MSG_ERR = -1
        LIN_MSG_ERR_NACK = -2
    End Enum
    Public Enum enTypeVlvLoop
        TEST
        G
        J
        JJ
        Open_Port_L1
        Rsrv_Port_L2
        Close_Port_L3
    End Enum
    Public Enum enTypeVlvAlgo
        STANDARD
        PERFORMANCE
    End Enum
    Public Enum enTypeVlvType
        HSPEED
        SOL1
        SOL2
        SolenoidCM1
        SolenoidKDL
        ValveNL
    End Enum
    ''' <summary>
    ''' Each access level is a single bit, so levels can be combined by Or into one byte.
    ''' </summary>
    Public Enum en_FRM_VAR_PWD_TP As Byte
        FRM_VAR_PWD_TP_NULL     '/* VAR TYPE = 0, no value */
        FRM_VAR_PWD_TP_USER = 1
        FRM_VAR_PWD_TP_PROD = 2
        FRM_VAR_PWD_TP_SERV = 4
        FRM_VAR_PWD_TP_PROG = 8
        FRM_VAR_PWD_TP_TCAL = 16
        FRM_VAR_PWD_TP_TCFG = 32
    End Enum

    Public Enum en_Frm_var_type As Short
        SEL_TYPE_0_10V
        SEL_TYPE_0_5_10V
        SEL_TYPE_10_10V
        SEL_TYPE_4_20MA
        SEL_TYPE_4_12_20MA
        SEL_TYPE_10_10MA
        SEL_TYPE_USER_V
        SEL_TYPE_USER_I
    End Enum
    Public Enum en_Frm_var_NoGainType As Short
        CONSTANT
        LINEAR
        EXPP
        EXPN
        S
        SS
    End Enum
    <Serializable()> _
    Public Enum en_Frm_Var_LinType As Short
        DIS
        LININT
        SPLINE
    End Enum
    <Serializable()> _
    Public Structure stc_Frm_Var_poli_cf
        Dim Coef As Int16  '/* variable coefficent */
        Dim Shf As Int16   '/* variable shift */
    End Structure
    <Serializable()> _
    Public Structure stc_Frm_Var_poli
        Dim a0 As stc_Frm_Var_poli_cf    '/* Polynomial coefficent at degree n */
        Dim a1 As stc_Frm_Var_poli_cf    '/* Polynomial coefficent at degree n-1 */
        Dim a2 As stc_Frm_Var_poli_cf    '/* Polynomial coefficent at degree n-2 */
        Dim a3 As stc_Frm_Var_poli_cf    '/* Polynomial coefficent at degree n-3 */
        Dim a4 As stc_Frm_Var_poli_cf    '/* Polynomial coefficent at degree n-4 */
        Dim a5 As stc_Frm_Var_poli_cf    '/* Polynomial coefficent at degree 0 */
    End Structure
    <Serializable()> _
    Public Structure stc_Frm_Var_Lpoli_cf
        Dim Coef As Int16  '/* variable coefficent */
        Dim Shf As Int16   '/* variable shift */
    End Structure
    <Serializable()> _
    Public Structure stc_Frm_Var_Lpoli
        Dim a0 As stc_Frm_Var_Lpoli_cf    '/* Polynomial coefficent at degree n*/
        Dim a1 As stc_Frm_Var_Lpoli_cf    '/* Polynomial coefficent at degree n-1 */
        Dim a2 As stc_Frm_Var_Lpoli_cf    '/* Polynomial coefficent at degree n-2 */
        Dim a3 As stc_Frm_Var_Lpoli_cf    '/* Polynomial coefficent at degree n-3 */
        Dim a4 As stc_Frm_Var_Lpoli_cf    '/* Polynomial coefficent at degree n-4 */
    End Structure
    '/*********************************************
    '* Linear Function Structures   
    '*********************************************/
    <Serializable()> _
    Public Structure stc_Frm_Var_LinFnc
        Dim Active As Byte                  '/* Indicate the Linear function cross correction enable status */
        Dim Type As Byte                    '/* Indicate the type of linear function */
        Dim Pcoef As stc_Frm_Var_Lpoli      '/* Polynomial coefficent for positive section */
        Dim Ncoef As stc_Frm_Var_Lpoli      '/* Polynomial coefficent for negative section */

    End Structure
    '/*********************************************
    '* Linear Function Table Structures   
    '*********************************************/
    <Serializable()> _
    Public Structure stc_Frm_Var_LinTFnc
        Dim Type As en_Frm_Var_LinType
        Dim Npts_p As Int32     '/* Points present in positive field */
        Dim Npts_n As Int32     '/* Points present in negative field */
        Dim xp() As Int32        '/* X positive pts vector */
        Dim yp() As Int32        '/* Y positive pts vector */
        Dim xn() As Int32        '/* X negative pts vector */
        Dim yn() As Int32        '/* Y negative pts vector */
    End Structure
    '/*********************************************
    '* scaling structures    
    '*********************************************/
    <Serializable()> _
    Public Structure stc_Frm_Var_Scal
        Dim InType As en_Frm_var_type     '/* Set Of Available Typical Input Types */
        Dim coeff As Int16                '/* Scale coefficent */
        Dim off As Int16                  '/* Scale Offset */
    End Structure
    '/*********************************************
    '* Variable gain structures    
    '*********************************************/
    <Serializable()> _
    Public Structure stc_Frm_Var_VarGain
        Dim CurvType As en_Frm_var_NoGainType  '/* Set of available interpolating curve */
        Dim GUpperVal As Single                '/* Gain value at the upper boundary */
        Dim GLowerNVal As Single               '/* Gain value at the lower N boundary */
        Dim GLowerPVal As Single               '/* Gain value at the lower P boundary */
        Dim NVpoint As Single                  '/* Central Negative Gain Value*/
        Dim PVpoint As Single                  '/* Central Positive Gain Value */
        Dim ERange As Single                   '/* Error Range Value: central part of deadband */
        Dim Pcoef As stc_Frm_Var_poli          '/* Polynomial coefficent for positive section */
        Dim Ncoef As stc_Frm_Var_poli          '/* Polynomial coefficent for negative section */
    End Structure
    <Serializable()> _
    Public Structure stc_Frm_Var_Gside
        Dim CurvType As en_Frm_var_NoGainType '/* Set of available interpolating curve */
        Dim x() As Int16
        Dim y() As Int16
        Dim Scoef As stc_Frm_Var_poli         '/* Polynomial coefficent */
    End Structure
    <Serializable()> _
    Public Structure stc_Frm_Var_VarGainN
        Dim GIntermGain As Single      '/* Gain value at the intermediete boundary */
        Dim GUpperRef As Single        '/* Reference value at the upper boundary */
        Dim GLowerGain As Single       '/* Gain value at the lower boundary */
        Dim GLowerRef As Single        '/* Reference value at the lower boundary */
        Dim GUpperGain As Single       '/* Gain value at the upper boundary */
        Dim GIntermRef As Single       '/* Reference value at the intermediete boundary */
        Dim PSide As stc_Frm_Var_Gside   '/* Positive Side below GIntermGain--GUpperGain line*/
        Dim NSide As stc_Frm_Var_Gside   '/* Negative Side below GlowerGain--GIntermGain line */
    End Structure

#End Region

    Public Enum eFamily
        NONE
        dsPIC30F
        dsPIC33F
        PIC24H
        PIC24F
        dsPIC33E
    End Enum

    'per convenzione std, le variabili di classe 
    ' aventi lunghezza >= 2 iniziano con la lettera Maiuscola 

#End Region

#Region "CFG Msg Management"

#Region "Structure for CFG message managmenet"


    '/* Header structure for CFG Messages */
    Private Structure stc_CFG_MsgHead
        Dim msgType As en_CFG_MsgType
        Dim msgLen As Byte
    End Structure
    '/* Message structure for CFG Messages  */
    Private Structure stc_CFG_Msg
        Dim msgType As en_CFG_MsgType
        Dim msgLen As Byte
        Dim data() As Byte
    End Structure
    '/* Ack code for CFG Messages  */
    Private Structure stc_CFG_ACK
        Dim msgType As en_CFG_MsgType
    End Structure
    '/* Nack code for CFG Messages   */
    Private Structure stc_CFG_ACK_NACK
        Dim status As UInt64
    End Structure
    ' DEBUG >>
    Private Structure un_CfgStructParData
        Dim msgHead As stc_CFG_MsgHead
        Dim parData As stc_CfgStructParData
    End Structure
    ' << DEBUG 


#End Region

#Region "CFG Struct for Var: struct Msg Management"
    '/* Par num struct for CFG Struct Msg Management */
    Private Structure stc_CfgParN
        Dim Npar As Byte
    End Structure
    '/* Par ID control for CFG Struct Msg Management*/
    Private Structure stc_ParIDinfo
        Dim en_CfgVarType As en_CfgVarType
        Dim parIdx As Byte
        Dim accessType As en_FRM_VAR_PWD_TP
    End Structure
    '/* Par ID request for CFG Msg Management */
    Private Structure stc_ParIDreq
        Dim en_CfgVarType As en_CfgVarType
        Dim parIdx As Byte
        Dim tabIdx As Byte
    End Structure
    '/* Par data for CFG struct Msg Management */
    Private Structure stc_CfgParDataRep  '/* Reply format */
        Dim ID As stc_ParIDinfo
        Dim value() As Byte
    End Structure
    '/* Request format */
    Private Structure stc_CfgParDataReq
        Dim ID As stc_ParIDreq
        Dim value() As Byte
    End Structure
    '/* Par data for CFG Msg Management */
    Private Structure stc_CfgParData
        Dim ID As stc_ParIDreq
        Dim value As Integer
    End Structure
    Private Structure stc_CfgParInfo
        Dim par As stc_CfgParDataRep
        Dim name() As Byte
        Dim min As Integer
        Dim max As Integer
        Dim dec As Byte
        Dim pBuffer As String
        Dim pDesc As String
    End Structure
    Private Structure stc_CfgGrpParData
        Dim nParam As Byte
        Dim parList() As stc_CfgParDataRep
    End Structure
    Private Structure stc_CfgStructParData
        Dim ID As stc_ParIDreq
        Dim stcParam() As Byte
    End Structure


#End Region

#Region "CFG Struct Trace: Trace Msg Management"
    '/* Par data for trace trace Msg Management */
    Private Structure stc_CfgTraceVal
        Dim ID As stc_ParIDreq
        Dim Nsample As UInt16
        Dim value() As Integer
    End Structure
    Private Structure stc_CfgTraceReq
        Dim mSecPeriod As UInt16
        Dim nParam As Byte
        Dim ID() As stc_ParIDreq
    End Structure
    Private Structure stc_CfgTraceGet
        Dim nTrace As Byte
        Dim sampleOffset As UInt16
    End Structure
    Private Structure stc_CfgTraceReply
        Dim head As stc_LIN_Head
        Dim nTrace As Byte
        Dim par As stc_CfgTraceVal
    End Structure
    Private Structure stc_CfgMonReq
        Dim nParam As Byte
        Dim ID() As stc_ParIDreq
    End Structure
    Private Structure stc_CfgMonReply
        Dim nParam As Byte
        Dim par() As stc_CfgParData
    End Structure

#End Region


#Region " LIN Comm "

    Private Structure sDevice
        Dim pName As String
        Dim Id As UInt16
        Dim ProcessId As UInt16
        Dim Family As eFamily
    End Structure

    Private Structure stc_LIN_Head
        Dim msgHeader As Byte
        Dim msgAddr As Byte
        Dim msgLen As Byte
    End Structure
    Private Structure stc_LIN_Msg
        Dim head As stc_LIN_Head
        Dim data() As Byte
    End Structure
    Private Structure stc_CFG_DevCmd
        Dim param() As Integer
    End Structure
    '/* Return values for device commands   */
    Private Structure stc_CFG_DevCmd_Ret
        Dim retParam As Integer
    End Structure
    Public Enum en_TxRxMode
        TX_ONLY                 ''' solo tx (reply minimale)
        RX_NO_PROTO_FIXLEN      ''' rx senza protocollo LIN, lunghezza di RX fissat dalla tabella
        RX_NO_PROTO_XXLEN       ''' rx senza protocollo LIN, senza conoscere lunghezza per default da tabella
        TXRX_LIN_PROTO          ''' rx/tx con delimitatori
    End Enum

#End Region


#End Region

#Region "Bootloader"

    ''' <summary>
    ''' Reads two 16-byte lines from address 4096 and appends them to the message box. Each line is
    ''' the decimal address, a space, then the 16 byte values in decimal with no separator.
    ''' </summary>
    Public Sub Btl_ReadEE()
        Dim i As Integer
        Dim addr As UShort
        Dim rowSize As Integer
        Dim rxBuf() As Byte
        Dim ret As Integer
        Dim txBuf(100) As Byte
        rxBuf = New Byte(100) {}
        rowSize = 16
        addr = 4096
        ' Rounds the address down to a multiple of rowSize * 2 (32). 4096 is already a multiple,
        ' so it stays 4096, and 4100 would become 4096.
        addr = CUShort(addr - addr Mod (rowSize * 2))
        txBuf(0) = 2
        txBuf(1) = CByte(addr And 255)
        txBuf(2) = CByte((addr >> 8) And 255)
        txBuf(3) = CByte((addr >> 0) And 255)
        Dim txLen As Integer = 4
        ' Asks for rowSize * 2 = 32 reply bytes into the 101-byte rxBuf, so every index the loop
        ' reads below is in range.
        ret = MsgTxRx(txBuf, txLen, rxBuf, rowSize * 2, en_TxRxMode.RX_NO_PROTO_FIXLEN, 100, 2000)
        If ret < rowSize * 2 Then
            _MsgRich.AppendText("Read EE error " & CStr(ret) & vbCrLf)
            Exit Sub
        End If
        ' Any exception while formatting is reported in the box after whatever partial dump was
        ' already written.
        Try
            ' The body advances i fifteen times and Next adds one more, so each pass consumes 16
            ' bytes. Over 0..31 that gives two lines, and addr steps by 16 per line.
            For i = 0 To rowSize * 2 - 1
                _MsgRich.AppendText(CStr(addr) & " ")
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                i += 1
                _MsgRich.AppendText(CStr(Convert.ToByte(rxBuf(i))))
                _MsgRich.AppendText(vbCrLf)
                addr = CUShort(addr + 16)
            Next
            _MsgRich.ScrollToCaret()
        Catch ex As Exception
            _MsgRich.AppendText("Read EE error: " & ex.Message & vbCrLf)
        End Try
    End Sub

#End Region

End Class
''' <summary>
''' One memory row: hex-record words are collected into it, packed into the byte layout the
''' bootloader expects, then sent with retries until acknowledged.
''' </summary>
Public Class clsHwCom_Mem_cMemRow
#Region "Variabili Locali"
    Public Enum eType
        Program
        EEProm
        Configuration
    End Enum
    ''' <summary>
    ''' Row sizes are counted in 16-bit address steps (words), not bytes.
    ''' </summary>
    Const PM30F_ROW_SIZE As Integer = 32
    Const PM33F_ROW_SIZE As Integer = 512
    Const PM33E_ROW_SIZE As Integer = 1024
    Const EE30F_ROW_SIZE As Integer = 16
    Const PM_MAX_ROW_SIZE As Integer = 1024

    ' Commands
    Const COMMAND_NACK As Integer = 0
    Const COMMAND_ACK As Integer = 1
    Const COMMAND_READ_PM As Integer = 2
    Const COMMAND_WRITE_PM As Integer = 3
    Const COMMAND_READ_EE As Integer = 4
    Const COMMAND_WRITE_EE As Integer = 5
    Const COMMAND_READ_CM As Integer = 6
    Const COMMAND_WRITE_CM As Integer = 7
    Const COMMAND_RESET As Integer = 8
    Const COMMAND_READ_ID As Integer = 9

    ' Variabili
    Dim m_RowNumber As Integer
    Dim m_eFamily As ClsHwCom.eFamily
    Dim m_eType As eType
    Dim m_bEmpty As Boolean
    Dim m_RowSize As Integer
    Dim m_Address As UInteger
    Dim m_Buffer As Byte()
    ''' <summary>
    ''' 2048 slots covers the largest row, a dsPIC33E program row addressed over 1024 * 2 = 2048
    ''' word offsets (index 0..2047).
    ''' </summary>
    Dim m_Data As UShort() = New UShort(2047) {} ' PM33F_ROW_SIZE * 4

#End Region
#Region "Costruttore"
    Public Sub New(Type As eType, StartAddr As UInteger, RowNumber As Integer, Family As ClsHwCom.eFamily)

        ' Init
        m_RowNumber = RowNumber
        m_eFamily = Family
        m_eType = Type
        m_bEmpty = True

        '  Create and store printable string
        Dim data_size As Integer
        Dim i As Integer

        ' dsPIC30F uses 32 and dsPIC33E uses 1024. Every other family, including NONE, falls to
        ' 512. EEPROM and configuration rows always use 16, whatever the family.
        If m_eType = eType.Program Then
            Select Case m_eFamily
                Case ClsHwCom.eFamily.dsPIC30F
                    m_RowSize = PM30F_ROW_SIZE
                Case ClsHwCom.eFamily.dsPIC33E
                    m_RowSize = PM33E_ROW_SIZE
                    Exit Select
                Case Else
                    m_RowSize = PM33F_ROW_SIZE
                    Exit Select
            End Select
        Else
            m_RowSize = EE30F_ROW_SIZE
        End If

        ' A program instruction spans two address steps and packs into 3 bytes. For example, a
        ' dsPIC33F row 3 from start 0 sits at 3 * 512 * 2 = 3072, and its buffer is 1536 bytes.
        If m_eType = eType.Program Then
            'rimappatura su ram deldato in base all'implementazione del compito
            data_size = (m_RowSize * 3)
            m_Address = CType(StartAddr + RowNumber * m_RowSize * 2, UInteger)
        End If

        ' EEPROM rows hold 2 bytes per word. Row 2 from start 0 sits at 2 * 16 * 2 = 64, and its
        ' buffer is 32 bytes.
        If m_eType = eType.EEProm Then
            data_size = (m_RowSize * 2)
            m_Address = CType(StartAddr + RowNumber * m_RowSize * 2, UInteger)
        End If

        ' A configuration row is one word, two address steps apart from the next. Its buffer is 3
        ' bytes even though only the first two are sent.
        If m_eType = eType.Configuration Then
            data_size = 3
            m_Address = CType(StartAddr + RowNumber * 2, UInteger)
        End If


        ' Alloc local memory
        m_Buffer = New Byte(data_size - 1) {}

        ' Every slot starts as &HFFFF, so any address never supplied by InsertData is sent as
        ' all-ones bytes.
        i = 0
        For Each data As UShort In m_Data
            m_Data(i) = 65535 '0xFFFF
            i += 1
        Next
    End Sub
#End Region

    Public Function RecordAddress() As Integer
        Return m_Address
    End Function
    ''' <summary>
    ''' Stores one 16-bit value at its word offset inside this row. It returns False, leaving the
    ''' row untouched, when the address belongs to another row.
    ''' </summary>
    Public Function InsertData(Address As UInteger, pData As String) As Boolean

        ' Check addresses:
        If Address < m_Address Then
            Return False
        End If

        ' Program and EEPROM rows accept offsets 0 to rowSize * 2 - 1. A configuration row accepts
        ' only offsets 0 and 1.
        If m_eType = eType.Program And Address >= m_Address + m_RowSize * 2 Then Return False
        If m_eType = eType.EEProm And Address >= m_Address + m_RowSize * 2 Then Return False
        If m_eType = eType.Configuration And Address >= m_Address + 2 Then Return False

        ' The row is marked non-empty before parsing. Only the first four characters of pData are
        ' read as hex, so a shorter or non-hex string throws with the flag already set.
        m_bEmpty = False

        ' Save data at specified offset
        m_Data(CInt((Address - m_Address))) = UShort.Parse(pData(0) & pData(1) & pData(2) & pData(3), System.Globalization.NumberStyles.HexNumber)
        Return True
    End Function
    ''' <summary>
    ''' Empty rows are left as allocated (all zero bytes) because of the early exit.
    ''' </summary>
    Public Sub FormatData()
        Dim i, j, end_add As Integer
        If m_bEmpty Then
            Exit Sub
        End If
        ' Each instruction takes both bytes of the even slot and only the high byte of the odd
        ' slot. For example, slots &H1234 and &H5600 become bytes 12 34 56, and the odd slot's low
        ' byte is dropped.
        If m_eType = eType.Program Then

            end_add = m_RowSize - 1
            For i = 0 To end_add
                m_Buffer(0 + i * 3) = CByte(((m_Data(i * 2)) >> 8) And 255)
                m_Buffer(1 + i * 3) = CByte(((m_Data(i * 2)) >> 0) And 255)

                m_Buffer(2 + i * 3) = CByte(((m_Data(i * 2 + 1)) >> 8) And 255)
            Next
        ElseIf m_eType = eType.Configuration Then
            ' Configuration data uses the same 3-byte packing for its single word pair.
            m_Buffer(0) = CByte(((m_Data(0)) >> 8) And 255)
            m_Buffer(1) = CByte(((m_Data(0)) >> 0) And 255)
            m_Buffer(2) = CByte(((m_Data(1)) >> 8) And 255)
        Else
            ' EEPROM reads only even slots, since word addresses step by 2. Sixteen words give 32
            ' bytes in high-then-low order.
            end_add = m_RowSize - 1
            For j = 0 To end_add
                m_Buffer(0 + j * 2) = CByte(((m_Data(j * 2)) >> 8) And 255)
                m_Buffer(1 + j * 2) = CByte(((m_Data(j * 2)) >> 0) And 255)
            Next
        End If
    End Sub
    ''' <summary>
    ''' FormatData must run first, because m_Buffer is what gets transmitted. Returns False only for
    ''' empty program or EEPROM rows, and True once the device acknowledges; a row still not
    ''' acknowledged after three sends throws, so the update stops and reports it.
    ''' </summary>
    Public Function SendData(ByVal hwcom As ClsHwCom) As Boolean
        Dim cmd() As Byte = New Byte(4) {}
        Dim rdata() As Byte = New Byte(4096) {}

        ' Empty configuration rows are still sent, carrying the &HFF flag instead of data.
        If (m_bEmpty = True) And (m_eType <> eType.Configuration) Then
            Return False
        End If

        rdata(0) = 0
        Dim tries As Integer = 0
        ' The whole command and data are resent until the first reply byte is 1, the COMMAND_ACK
        ' value, at most three times.
        While rdata(0) <> 1
            tries += 1
            If tries > 3 Then Throw New TimeoutException("Row " & m_RowNumber & " not acknowledged")
            If m_eType = eType.Program Then
                cmd(0) = COMMAND_WRITE_PM
                ' The address goes out as 3 bytes, low byte first, so bits above 23 are not sent.
                ' For example, &H012340 is sent as 40 23 01.
                cmd(1) = CByte(m_Address And &HFF)
                cmd(2) = CByte(((m_Address >> 8)) And &HFF)
                cmd(3) = CByte(((m_Address >> 16)) And &HFF)
                ' The command is sent alone with no reply expected. The row data follows as a
                ' separate transfer whose 1-byte reply carries the ACK.
                hwcom.MsgTxRx(cmd, 4, rdata, 0, ClsHwCom.en_TxRxMode.TX_ONLY, 0, 500)
                hwcom.MsgTxRx(m_Buffer, m_RowSize * 3, rdata, 1, ClsHwCom.en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)
            ElseIf m_eType = eType.EEProm Then
                cmd(0) = COMMAND_WRITE_EE
                cmd(1) = CByte(m_Address And &HFF)
                cmd(2) = CByte(((m_Address >> 8)) And &HFF)
                cmd(3) = CByte(((m_Address >> 16)) And &HFF)
                hwcom.MsgTxRx(cmd, 4, rdata, 0, ClsHwCom.en_TxRxMode.TX_ONLY, 0, 500)
                hwcom.MsgTxRx(m_Buffer, m_RowSize * 2, rdata, 1, ClsHwCom.en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)
            ElseIf (m_eType = eType.Configuration) And (m_RowNumber = 0) Then
                ' Only configuration row 0 sends COMMAND_WRITE_CM. Later configuration rows send
                ' just flag and data, so they depend on row 0 having opened the sequence.
                cmd(0) = COMMAND_WRITE_CM
                ' &HFF marks the row as empty and 0 marks it as holding data. The two data bytes
                ' follow, and the third packed byte is not sent.
                cmd(1) = CByte(IIf(m_bEmpty, &HFF, 0))
                cmd(2) = m_Buffer(0)
                cmd(3) = m_Buffer(1)
                hwcom.MsgTxRx(cmd, 4, rdata, 1, ClsHwCom.en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)
            ElseIf (m_eType = eType.Configuration) And (m_RowNumber <> 0) Then
                ' On dsPIC30F, configuration row 7 is never transmitted and counts as success.
                If (m_eFamily = ClsHwCom.eFamily.dsPIC30F) And (m_RowNumber = 7) Then
                    Return True
                Else
                    cmd(0) = CByte(IIf(m_bEmpty, &HFF, 0))
                    cmd(1) = m_Buffer(0)
                    cmd(2) = m_Buffer(1)
                    hwcom.MsgTxRx(cmd, 3, rdata, 1, ClsHwCom.en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)

                End If

            Else
                rdata(0) = 0
            End If
        End While
        Return True
    End Function
    ''' <summary>
    ''' Marks the row empty, so SendData returns False for program and EEPROM rows. Configuration
    ''' rows still go out, flagged &amp;HFF.
    ''' </summary>
    Public Sub reserve(add As UInteger, size As UInteger)
        m_bEmpty = True
    End Sub
End Class
