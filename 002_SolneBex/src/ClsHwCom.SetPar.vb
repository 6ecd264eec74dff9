' Sends one configuration parameter to the device over the serial port and waits for the device's
' reply. Cmd_SetPar turns the parameter's value into a payload of low-byte-first fields, laid out
' according to its variable type. It wraps the payload in a frame made of header, address, length,
' message type, four ID bytes, the payload and two fixed trailer bytes, and hands the frame to
' LinReadyToSend_MsgToBeSend. It then reads from _Cport: first the echo of its own frame when
' _TxRxEcho is set, then a reply whose total length comes from the reply's third byte. On both the
' normal path and the read-error path, LinReadyToSend_MsgReceived is called after the send, while
' demo mode leaves before anything is built or sent.
Option Explicit On
Imports System.Text
Imports System.Threading.Thread

Partial Public Class ClsHwCom

#Region "Membres de type Sub utilisés pour les commandes de configuration"

    '-------------------------------------------------------------------------------------------------
    ' METHODE Cmd_SetPar
    '-------------------------------------------------------------------------------------------------
    Sub Cmd_SetPar(ByVal paa As Stc_ParRow)
        '---------------------------------------------------------------------------------------------
        '   Réalise l'envoi d'une requete de type MSG_CFG_PAR_SET_REQ et attend la réponse
        '
        '   <--- Msg --->                             
        '   HEADER (3 bytes) | MSG_TYPE (2bytes) | MSG_LEN (1byte) | INDEX_TAB (1 byte) |col(1 byte) | CHKSUM (2 bytes)                             
        '---------------------------------------------------------------------------------------------
        Dim stcTx As stc_LIN_Msg
        Dim stcRx As stc_LIN_Msg
        ' Running count of bytes received into rx_byte, used both as the next write offset for
        ' _Cport.Read and as the loop test against the expected length.
        Dim rx_rows As Integer
        Dim mycmd As stc_CFG_Msg
        Dim rsp As stc_CFG_Msg
        ' Number of payload bytes that go into the frame; every Select branch sets it, and it then
        ' drives mycmd.msgLen, the trailer positions and the Array.Copy length.
        Dim datalen As Integer
        Dim req As stc_CfgParDataReq
        Dim st As String

        ' Total byte count of the outgoing frame, 12 + datalen; it is both the send length and the
        ' number of echoed bytes drained when _TxRxEcho is set.
        Dim STARTPAR_POS As Integer
        Dim STOPPAR_POS As Integer
        Dim i, j, k, l As Integer
        Dim msg_byte(200) As Byte
        ' Receives the echoed frame first, then is overwritten from index 0 by the reply, because
        ' rx_rows is reset before the reply is read.
        Dim rx_byte(200) As Byte

        ' Demo mode jumps out before any frame is built and before LinReadyToSend_MsgToBeSend is
        ' called, so no port traffic happens at all.
        If _Demo Then GoTo lbl_Exit

        stcTx.data = New Byte(5) {}
        mycmd.data = New Byte(1) {}

        req.value = New Byte(4) {}

        ' Each branch sets datalen, the message type and msgLen = 7 + datalen, and fills req.value
        ' with each field low byte first. ReDim req.value(datalen) gives datalen + 1 zeroed bytes,
        ' while only the first datalen bytes are copied into the frame. Every branch except Case
        ' Else uses MSG_CFG_PAR_STC_SET_REQ.
        Select Case paa.VarType
            Case en_CfgVarType.FRM_VAR_TP_SCALE
                datalen = 6
                mycmd.msgType = en_CFG_MsgType.MSG_CFG_PAR_STC_SET_REQ
                ' CByte throws OverflowException once 7 + datalen passes 255; that happens before
                ' LinReadyToSend_MsgToBeSend, so nothing is sent. Here the value is 13.
                mycmd.msgLen = CByte(4 + datalen + 3) ' hdr lenb typed csb2 csb1
                ReDim req.value(datalen)
                ' Shift then mask takes one byte at a time: InType = 300 (&H012C) gives 44 then 1.
                ' For a signed field, >> keeps the sign, so -2 gives &HFE then &HFF, the two's
                ' complement low word.
                req.value(0) = (paa.Val_Var_Scal.InType >> 0) And &HFF
                req.value(1) = (paa.Val_Var_Scal.InType >> 8) And &HFF
                req.value(2) = (paa.Val_Var_Scal.coeff >> 0) And &HFF
                req.value(3) = (paa.Val_Var_Scal.coeff >> 8) And &HFF
                req.value(4) = (paa.Val_Var_Scal.off >> 0) And &HFF
                req.value(5) = (paa.Val_Var_Scal.off >> 8) And &HFF

            Case en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                ' Layout of the 42 bytes written here (indices 0-41): Active and Type as single
                ' bytes, then Ncoef's five Coef values, Ncoef's five Shf values, Pcoef's five Coef
                ' values and Pcoef's five Shf values, two bytes each. Index 41 exists only if
                ' stc_Frm_Var_LinFnc_SIZE is at least 41.
                datalen = stc_Frm_Var_LinFnc_SIZE
                mycmd.msgType = en_CFG_MsgType.MSG_CFG_PAR_STC_SET_REQ
                mycmd.msgLen = CByte(4 + datalen + 3) ' hdr lenb typed csb2 csb1
                ReDim req.value(datalen)
                ' Active and Type are sent as one byte each, so any bits above the low eight are
                ' dropped.
                req.value(0) = (paa.Val_Var_LinFnc.Active >> 0) And &HFF
                req.value(1) = (paa.Val_Var_LinFnc.Type >> 0) And &HFF
                req.value(2) = (paa.Val_Var_LinFnc.Ncoef.a0.Coef >> 0) And &HFF
                req.value(3) = (paa.Val_Var_LinFnc.Ncoef.a0.Coef >> 8) And &HFF
                req.value(4) = (paa.Val_Var_LinFnc.Ncoef.a1.Coef >> 0) And &HFF
                req.value(5) = (paa.Val_Var_LinFnc.Ncoef.a1.Coef >> 8) And &HFF
                req.value(6) = (paa.Val_Var_LinFnc.Ncoef.a2.Coef >> 0) And &HFF
                req.value(7) = (paa.Val_Var_LinFnc.Ncoef.a2.Coef >> 8) And &HFF
                req.value(8) = (paa.Val_Var_LinFnc.Ncoef.a3.Coef >> 0) And &HFF
                req.value(9) = (paa.Val_Var_LinFnc.Ncoef.a3.Coef >> 8) And &HFF
                req.value(10) = (paa.Val_Var_LinFnc.Ncoef.a4.Coef >> 0) And &HFF
                req.value(11) = (paa.Val_Var_LinFnc.Ncoef.a4.Coef >> 8) And &HFF
                ' The Shf values follow all five Coef values rather than being interleaved with
                ' them, so a0.Shf sits at offset 12.
                req.value(12) = (paa.Val_Var_LinFnc.Ncoef.a0.Shf >> 0) And &HFF
                req.value(13) = (paa.Val_Var_LinFnc.Ncoef.a0.Shf >> 8) And &HFF
                req.value(14) = (paa.Val_Var_LinFnc.Ncoef.a1.Shf >> 0) And &HFF
                req.value(15) = (paa.Val_Var_LinFnc.Ncoef.a1.Shf >> 8) And &HFF
                req.value(16) = (paa.Val_Var_LinFnc.Ncoef.a2.Shf >> 0) And &HFF
                req.value(17) = (paa.Val_Var_LinFnc.Ncoef.a2.Shf >> 8) And &HFF
                req.value(18) = (paa.Val_Var_LinFnc.Ncoef.a3.Shf >> 0) And &HFF
                req.value(19) = (paa.Val_Var_LinFnc.Ncoef.a3.Shf >> 8) And &HFF
                req.value(20) = (paa.Val_Var_LinFnc.Ncoef.a4.Shf >> 0) And &HFF
                req.value(21) = (paa.Val_Var_LinFnc.Ncoef.a4.Shf >> 8) And &HFF
                ' Pcoef repeats the Ncoef pattern 20 bytes later: Coef values at 22-31, Shf values
                ' at 32-41.
                req.value(22) = (paa.Val_Var_LinFnc.Pcoef.a0.Coef >> 0) And &HFF
                req.value(23) = (paa.Val_Var_LinFnc.Pcoef.a0.Coef >> 8) And &HFF
                req.value(24) = (paa.Val_Var_LinFnc.Pcoef.a1.Coef >> 0) And &HFF
                req.value(25) = (paa.Val_Var_LinFnc.Pcoef.a1.Coef >> 8) And &HFF
                req.value(26) = (paa.Val_Var_LinFnc.Pcoef.a2.Coef >> 0) And &HFF
                req.value(27) = (paa.Val_Var_LinFnc.Pcoef.a2.Coef >> 8) And &HFF
                req.value(28) = (paa.Val_Var_LinFnc.Pcoef.a3.Coef >> 0) And &HFF
                req.value(29) = (paa.Val_Var_LinFnc.Pcoef.a3.Coef >> 8) And &HFF
                req.value(30) = (paa.Val_Var_LinFnc.Pcoef.a4.Coef >> 0) And &HFF
                req.value(31) = (paa.Val_Var_LinFnc.Pcoef.a4.Coef >> 8) And &HFF
                req.value(32) = (paa.Val_Var_LinFnc.Pcoef.a0.Shf >> 0) And &HFF
                req.value(33) = (paa.Val_Var_LinFnc.Pcoef.a0.Shf >> 8) And &HFF
                req.value(34) = (paa.Val_Var_LinFnc.Pcoef.a1.Shf >> 0) And &HFF
                req.value(35) = (paa.Val_Var_LinFnc.Pcoef.a1.Shf >> 8) And &HFF
                req.value(36) = (paa.Val_Var_LinFnc.Pcoef.a2.Shf >> 0) And &HFF
                req.value(37) = (paa.Val_Var_LinFnc.Pcoef.a2.Shf >> 8) And &HFF
                req.value(38) = (paa.Val_Var_LinFnc.Pcoef.a3.Shf >> 0) And &HFF
                req.value(39) = (paa.Val_Var_LinFnc.Pcoef.a3.Shf >> 8) And &HFF
                req.value(40) = (paa.Val_Var_LinFnc.Pcoef.a4.Shf >> 0) And &HFF
                req.value(41) = (paa.Val_Var_LinFnc.Pcoef.a4.Shf >> 8) And &HFF
                '----------------------------
                '--- Version B
            Case en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                ' The size is fixed at 54 whatever the point counts. After the three 16-bit counts
                ' come the xp block, the yp block, the xn block and the yn block, two bytes per
                ' point. Example: Npts_p = 3, Npts_n = 2 puts xp at 6-11, yp at 12-17, xn at 18-21
                ' and yn at 22-25, while bytes 26-53 stay zero and are still sent. The writes end
                ' at 6 + 4 * (Npts_p + Npts_n), so a sum of 12 fills exactly the 54 bytes sent.
                datalen = 54
                mycmd.msgType = en_CFG_MsgType.MSG_CFG_PAR_STC_SET_REQ
                mycmd.msgLen = CByte(4 + datalen + 3) ' hdr lenb typed csb2 csb1
                ReDim req.value(datalen)
                req.value(0) = (paa.Val_Var_LinTFnc.Type >> 0) And &HFF
                req.value(1) = (paa.Val_Var_LinTFnc.Type >> 8) And &HFF
                req.value(2) = (paa.Val_Var_LinTFnc.Npts_p >> 0) And &HFF
                req.value(3) = (paa.Val_Var_LinTFnc.Npts_p >> 8) And &HFF
                req.value(4) = (paa.Val_Var_LinTFnc.Npts_n >> 0) And &HFF
                req.value(5) = (paa.Val_Var_LinTFnc.Npts_n >> 8) And &HFF
                j = 6
                ' A count of 0 makes the range 0 To -1, so the loop body never runs and j stays
                ' where it was.
                For i = 0 To paa.Val_Var_LinTFnc.Npts_p - 1
                    req.value(j + 0) = (paa.Val_Var_LinTFnc.xp(i) >> 0) And &HFF
                    req.value(j + 1) = (paa.Val_Var_LinTFnc.xp(i) >> 8) And &HFF
                    j = j + 2
                Next
                For i = 0 To paa.Val_Var_LinTFnc.Npts_p - 1
                    req.value(j + 0) = (paa.Val_Var_LinTFnc.yp(i) >> 0) And &HFF
                    req.value(j + 1) = (paa.Val_Var_LinTFnc.yp(i) >> 8) And &HFF
                    j = j + 2
                Next
                For i = 0 To paa.Val_Var_LinTFnc.Npts_n - 1
                    req.value(j + 0) = (paa.Val_Var_LinTFnc.xn(i) >> 0) And &HFF
                    req.value(j + 1) = (paa.Val_Var_LinTFnc.xn(i) >> 8) And &HFF
                    j = j + 2
                Next
                For i = 0 To paa.Val_Var_LinTFnc.Npts_n - 1
                    req.value(j + 0) = (paa.Val_Var_LinTFnc.yn(i) >> 0) And &HFF
                    req.value(j + 1) = (paa.Val_Var_LinTFnc.yn(i) >> 8) And &HFF
                    j = j + 2
                Next

            ' Layout: CurvType at 0-1, six converted values at 2-13, Ncoef at 14-33 (five Coef
            ' then five Shf) and Pcoef at 34-53, which fills exactly the 54 bytes sent.
            Case en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                datalen = 54
                mycmd.msgType = en_CFG_MsgType.MSG_CFG_PAR_STC_SET_REQ
                mycmd.msgLen = CByte(4 + datalen + 3) ' hdr lenb typed csb2 csb1
                ReDim req.value(datalen)
                req.value(0) = (paa.Val_Var_VarGain.CurvType >> 0) And &HFF
                req.value(1) = (paa.Val_Var_VarGain.CurvType >> 8) And &HFF
                ' CLng turns the value into a Long before the shift. If the field holds a
                ' fraction, CLng rounds to the nearest whole number with halves going to the even
                ' one, so 2.5 sends 2 and 3.5 sends 4. Only the low 16 bits of the result reach
                ' the frame.
                req.value(2) = (CLng(paa.Val_Var_VarGain.GUpperVal) >> 0) And &HFF
                req.value(3) = (CLng(paa.Val_Var_VarGain.GUpperVal) >> 8) And &HFF
                req.value(4) = (CLng(paa.Val_Var_VarGain.GLowerPVal) >> 0) And &HFF
                req.value(5) = (CLng(paa.Val_Var_VarGain.GLowerPVal) >> 8) And &HFF
                req.value(6) = (CLng(paa.Val_Var_VarGain.GLowerNVal) >> 0) And &HFF
                req.value(7) = (CLng(paa.Val_Var_VarGain.GLowerNVal) >> 8) And &HFF
                req.value(8) = (CLng(paa.Val_Var_VarGain.ERange) >> 0) And &HFF
                req.value(9) = (CLng(paa.Val_Var_VarGain.ERange) >> 8) And &HFF
                req.value(10) = (CLng(paa.Val_Var_VarGain.PVpoint) >> 0) And &HFF
                req.value(11) = (CLng(paa.Val_Var_VarGain.PVpoint) >> 8) And &HFF
                req.value(12) = (CLng(paa.Val_Var_VarGain.NVpoint) >> 0) And &HFF
                req.value(13) = (CLng(paa.Val_Var_VarGain.NVpoint) >> 8) And &HFF
                req.value(14) = (paa.Val_Var_VarGain.Ncoef.a0.Coef >> 0) And &HFF
                req.value(15) = (paa.Val_Var_VarGain.Ncoef.a0.Coef >> 8) And &HFF
                req.value(16) = (paa.Val_Var_VarGain.Ncoef.a1.Coef >> 0) And &HFF
                req.value(17) = (paa.Val_Var_VarGain.Ncoef.a1.Coef >> 8) And &HFF
                req.value(18) = (paa.Val_Var_VarGain.Ncoef.a2.Coef >> 0) And &HFF
                req.value(19) = (paa.Val_Var_VarGain.Ncoef.a2.Coef >> 8) And &HFF
                req.value(20) = (paa.Val_Var_VarGain.Ncoef.a3.Coef >> 0) And &HFF
                req.value(21) = (paa.Val_Var_VarGain.Ncoef.a3.Coef >> 8) And &HFF
                req.value(22) = (paa.Val_Var_VarGain.Ncoef.a4.Coef >> 0) And &HFF
                req.value(23) = (paa.Val_Var_VarGain.Ncoef.a4.Coef >> 8) And &HFF
                req.value(24) = (paa.Val_Var_VarGain.Ncoef.a0.Shf >> 0) And &HFF
                req.value(25) = (paa.Val_Var_VarGain.Ncoef.a0.Shf >> 8) And &HFF
                req.value(26) = (paa.Val_Var_VarGain.Ncoef.a1.Shf >> 0) And &HFF
                req.value(27) = (paa.Val_Var_VarGain.Ncoef.a1.Shf >> 8) And &HFF
                req.value(28) = (paa.Val_Var_VarGain.Ncoef.a2.Shf >> 0) And &HFF
                req.value(29) = (paa.Val_Var_VarGain.Ncoef.a2.Shf >> 8) And &HFF
                req.value(30) = (paa.Val_Var_VarGain.Ncoef.a3.Shf >> 0) And &HFF
                req.value(31) = (paa.Val_Var_VarGain.Ncoef.a3.Shf >> 8) And &HFF
                req.value(32) = (paa.Val_Var_VarGain.Ncoef.a4.Shf >> 0) And &HFF
                req.value(33) = (paa.Val_Var_VarGain.Ncoef.a4.Shf >> 8) And &HFF
                req.value(34) = (paa.Val_Var_VarGain.Pcoef.a0.Coef >> 0) And &HFF
                req.value(35) = (paa.Val_Var_VarGain.Pcoef.a0.Coef >> 8) And &HFF
                req.value(36) = (paa.Val_Var_VarGain.Pcoef.a1.Coef >> 0) And &HFF
                req.value(37) = (paa.Val_Var_VarGain.Pcoef.a1.Coef >> 8) And &HFF
                req.value(38) = (paa.Val_Var_VarGain.Pcoef.a2.Coef >> 0) And &HFF
                req.value(39) = (paa.Val_Var_VarGain.Pcoef.a2.Coef >> 8) And &HFF
                req.value(40) = (paa.Val_Var_VarGain.Pcoef.a3.Coef >> 0) And &HFF
                req.value(41) = (paa.Val_Var_VarGain.Pcoef.a3.Coef >> 8) And &HFF
                req.value(42) = (paa.Val_Var_VarGain.Pcoef.a4.Coef >> 0) And &HFF
                req.value(43) = (paa.Val_Var_VarGain.Pcoef.a4.Coef >> 8) And &HFF
                req.value(44) = (paa.Val_Var_VarGain.Pcoef.a0.Shf >> 0) And &HFF
                req.value(45) = (paa.Val_Var_VarGain.Pcoef.a0.Shf >> 8) And &HFF
                req.value(46) = (paa.Val_Var_VarGain.Pcoef.a1.Shf >> 0) And &HFF
                req.value(47) = (paa.Val_Var_VarGain.Pcoef.a1.Shf >> 8) And &HFF
                req.value(48) = (paa.Val_Var_VarGain.Pcoef.a2.Shf >> 0) And &HFF
                req.value(49) = (paa.Val_Var_VarGain.Pcoef.a2.Shf >> 8) And &HFF
                req.value(50) = (paa.Val_Var_VarGain.Pcoef.a3.Shf >> 0) And &HFF
                req.value(51) = (paa.Val_Var_VarGain.Pcoef.a3.Shf >> 8) And &HFF
                req.value(52) = (paa.Val_Var_VarGain.Pcoef.a4.Shf >> 0) And &HFF
                req.value(53) = (paa.Val_Var_VarGain.Pcoef.a4.Shf >> 8) And &HFF
                '---------------------
            Case en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                ' Layout of the 80 bytes written here (indices 0-79): six converted reference and
                ' gain values at 0-11, then NSide at 12-45 and PSide at 46-79. Each side takes 34
                ' bytes: CurvType, x(0..2), y(0..2), five Coef and five Shf. Index 79 exists only
                ' if stc_Frm_Var_VarGainN_SIZE is at least 79.
                datalen = stc_Frm_Var_VarGainN_SIZE
                mycmd.msgType = en_CFG_MsgType.MSG_CFG_PAR_STC_SET_REQ
                mycmd.msgLen = CByte(4 + datalen + 3) ' hdr lenb typed csb2 csb1
                ReDim req.value(datalen)
                ' Same rounding as the FRM_VAR_TP_VAR_GAIN fields.
                req.value(0) = (CLng(paa.Val_Var_VarGainN.GLowerRef) >> 0) And &HFF
                req.value(1) = (CLng(paa.Val_Var_VarGainN.GLowerRef) >> 8) And &HFF
                req.value(2) = (CLng(paa.Val_Var_VarGainN.GLowerGain) >> 0) And &HFF
                req.value(3) = (CLng(paa.Val_Var_VarGainN.GLowerGain) >> 8) And &HFF
                req.value(4) = (CLng(paa.Val_Var_VarGainN.GIntermRef) >> 0) And &HFF
                req.value(5) = (CLng(paa.Val_Var_VarGainN.GIntermRef) >> 8) And &HFF
                req.value(6) = (CLng(paa.Val_Var_VarGainN.GIntermGain) >> 0) And &HFF
                req.value(7) = (CLng(paa.Val_Var_VarGainN.GIntermGain) >> 8) And &HFF
                req.value(8) = (CLng(paa.Val_Var_VarGainN.GUpperRef) >> 0) And &HFF
                req.value(9) = (CLng(paa.Val_Var_VarGainN.GUpperRef) >> 8) And &HFF
                req.value(10) = (CLng(paa.Val_Var_VarGainN.GUpperGain) >> 0) And &HFF
                req.value(11) = (CLng(paa.Val_Var_VarGainN.GUpperGain) >> 8) And &HFF
                req.value(12) = (paa.Val_Var_VarGainN.NSide.CurvType >> 0) And &HFF
                req.value(13) = (paa.Val_Var_VarGainN.NSide.CurvType >> 8) And &HFF
                req.value(14) = (paa.Val_Var_VarGainN.NSide.x(0) >> 0) And &HFF
                req.value(15) = (paa.Val_Var_VarGainN.NSide.x(0) >> 8) And &HFF
                req.value(16) = (paa.Val_Var_VarGainN.NSide.x(1) >> 0) And &HFF
                req.value(17) = (paa.Val_Var_VarGainN.NSide.x(1) >> 8) And &HFF
                req.value(18) = (paa.Val_Var_VarGainN.NSide.x(2) >> 0) And &HFF
                req.value(19) = (paa.Val_Var_VarGainN.NSide.x(2) >> 8) And &HFF
                req.value(20) = (paa.Val_Var_VarGainN.NSide.y(0) >> 0) And &HFF
                req.value(21) = (paa.Val_Var_VarGainN.NSide.y(0) >> 8) And &HFF
                req.value(22) = (paa.Val_Var_VarGainN.NSide.y(1) >> 0) And &HFF
                req.value(23) = (paa.Val_Var_VarGainN.NSide.y(1) >> 8) And &HFF
                req.value(24) = (paa.Val_Var_VarGainN.NSide.y(2) >> 0) And &HFF
                req.value(25) = (paa.Val_Var_VarGainN.NSide.y(2) >> 8) And &HFF
                req.value(26) = (paa.Val_Var_VarGainN.NSide.Scoef.a0.Coef >> 0) And &HFF
                req.value(27) = (paa.Val_Var_VarGainN.NSide.Scoef.a0.Coef >> 8) And &HFF
                req.value(28) = (paa.Val_Var_VarGainN.NSide.Scoef.a1.Coef >> 0) And &HFF
                req.value(29) = (paa.Val_Var_VarGainN.NSide.Scoef.a1.Coef >> 8) And &HFF
                req.value(30) = (paa.Val_Var_VarGainN.NSide.Scoef.a2.Coef >> 0) And &HFF
                req.value(31) = (paa.Val_Var_VarGainN.NSide.Scoef.a2.Coef >> 8) And &HFF
                req.value(32) = (paa.Val_Var_VarGainN.NSide.Scoef.a3.Coef >> 0) And &HFF
                req.value(33) = (paa.Val_Var_VarGainN.NSide.Scoef.a3.Coef >> 8) And &HFF
                req.value(34) = (paa.Val_Var_VarGainN.NSide.Scoef.a4.Coef >> 0) And &HFF
                req.value(35) = (paa.Val_Var_VarGainN.NSide.Scoef.a4.Coef >> 8) And &HFF
                req.value(36) = (paa.Val_Var_VarGainN.NSide.Scoef.a0.Shf >> 0) And &HFF
                req.value(37) = (paa.Val_Var_VarGainN.NSide.Scoef.a0.Shf >> 8) And &HFF
                req.value(38) = (paa.Val_Var_VarGainN.NSide.Scoef.a1.Shf >> 0) And &HFF
                req.value(39) = (paa.Val_Var_VarGainN.NSide.Scoef.a1.Shf >> 8) And &HFF
                req.value(40) = (paa.Val_Var_VarGainN.NSide.Scoef.a2.Shf >> 0) And &HFF
                req.value(41) = (paa.Val_Var_VarGainN.NSide.Scoef.a2.Shf >> 8) And &HFF
                req.value(42) = (paa.Val_Var_VarGainN.NSide.Scoef.a3.Shf >> 0) And &HFF
                req.value(43) = (paa.Val_Var_VarGainN.NSide.Scoef.a3.Shf >> 8) And &HFF
                req.value(44) = (paa.Val_Var_VarGainN.NSide.Scoef.a4.Shf >> 0) And &HFF
                req.value(45) = (paa.Val_Var_VarGainN.NSide.Scoef.a4.Shf >> 8) And &HFF
                ' PSide uses exactly the NSide layout, shifted by 34 bytes.
                req.value(46) = (paa.Val_Var_VarGainN.PSide.CurvType >> 0) And &HFF
                req.value(47) = (paa.Val_Var_VarGainN.PSide.CurvType >> 8) And &HFF
                req.value(48) = (paa.Val_Var_VarGainN.PSide.x(0) >> 0) And &HFF
                req.value(49) = (paa.Val_Var_VarGainN.PSide.x(0) >> 8) And &HFF
                req.value(50) = (paa.Val_Var_VarGainN.PSide.x(1) >> 0) And &HFF
                req.value(51) = (paa.Val_Var_VarGainN.PSide.x(1) >> 8) And &HFF
                req.value(52) = (paa.Val_Var_VarGainN.PSide.x(2) >> 0) And &HFF
                req.value(53) = (paa.Val_Var_VarGainN.PSide.x(2) >> 8) And &HFF
                req.value(54) = (paa.Val_Var_VarGainN.PSide.y(0) >> 0) And &HFF
                req.value(55) = (paa.Val_Var_VarGainN.PSide.y(0) >> 8) And &HFF
                req.value(56) = (paa.Val_Var_VarGainN.PSide.y(1) >> 0) And &HFF
                req.value(57) = (paa.Val_Var_VarGainN.PSide.y(1) >> 8) And &HFF
                req.value(58) = (paa.Val_Var_VarGainN.PSide.y(2) >> 0) And &HFF
                req.value(59) = (paa.Val_Var_VarGainN.PSide.y(2) >> 8) And &HFF
                req.value(60) = (paa.Val_Var_VarGainN.PSide.Scoef.a0.Coef >> 0) And &HFF
                req.value(61) = (paa.Val_Var_VarGainN.PSide.Scoef.a0.Coef >> 8) And &HFF
                req.value(62) = (paa.Val_Var_VarGainN.PSide.Scoef.a1.Coef >> 0) And &HFF
                req.value(63) = (paa.Val_Var_VarGainN.PSide.Scoef.a1.Coef >> 8) And &HFF
                req.value(64) = (paa.Val_Var_VarGainN.PSide.Scoef.a2.Coef >> 0) And &HFF
                req.value(65) = (paa.Val_Var_VarGainN.PSide.Scoef.a2.Coef >> 8) And &HFF
                req.value(66) = (paa.Val_Var_VarGainN.PSide.Scoef.a3.Coef >> 0) And &HFF
                req.value(67) = (paa.Val_Var_VarGainN.PSide.Scoef.a3.Coef >> 8) And &HFF
                req.value(68) = (paa.Val_Var_VarGainN.PSide.Scoef.a4.Coef >> 0) And &HFF
                req.value(69) = (paa.Val_Var_VarGainN.PSide.Scoef.a4.Coef >> 8) And &HFF
                req.value(70) = (paa.Val_Var_VarGainN.PSide.Scoef.a0.Shf >> 0) And &HFF
                req.value(71) = (paa.Val_Var_VarGainN.PSide.Scoef.a0.Shf >> 8) And &HFF
                req.value(72) = (paa.Val_Var_VarGainN.PSide.Scoef.a1.Shf >> 0) And &HFF
                req.value(73) = (paa.Val_Var_VarGainN.PSide.Scoef.a1.Shf >> 8) And &HFF
                req.value(74) = (paa.Val_Var_VarGainN.PSide.Scoef.a2.Shf >> 0) And &HFF
                req.value(75) = (paa.Val_Var_VarGainN.PSide.Scoef.a2.Shf >> 8) And &HFF
                req.value(76) = (paa.Val_Var_VarGainN.PSide.Scoef.a3.Shf >> 0) And &HFF
                req.value(77) = (paa.Val_Var_VarGainN.PSide.Scoef.a3.Shf >> 8) And &HFF
                req.value(78) = (paa.Val_Var_VarGainN.PSide.Scoef.a4.Shf >> 0) And &HFF
                req.value(79) = (paa.Val_Var_VarGainN.PSide.Scoef.a4.Shf >> 8) And &HFF
                '--------------------------------
            Case en_CfgVarType.STB_CMD
                ' No payload: the frame is 12 bytes carrying only the ID, msg_byte(2) becomes 9,
                ' and the Array.Copy below copies nothing.
                datalen = 0
                mycmd.msgType = en_CFG_MsgType.MSG_CFG_PAR_STC_SET_REQ
                mycmd.msgLen = CByte(4 + datalen + 3) ' hdr lenb typed csb2 csb1
                ReDim req.value(datalen)
                '--- Chaine de caractère
            Case en_CfgVarType.FRM_VAR_TP_STRING
                ' One extra byte holds the terminating zero. For "AB", datalen is 3, msgLen is 10
                ' and the payload is 65, 66, 0; an empty string sends a lone 0. Encoding.ASCII
                ' replaces characters outside 0-127 with "?".
                datalen = paa.Val_Var_String.Length + 1
                mycmd.msgType = en_CFG_MsgType.MSG_CFG_PAR_STC_SET_REQ
                mycmd.msgLen = CByte(4 + datalen + 3) ' hdr lenb typed csb2 csb1
                req.value = (System.Text.Encoding.ASCII.GetBytes(paa.Val_Var_String))
                ' Grows the GetBytes result by one element, keeping the characters, so the zero
                ' can go last; here req.value has exactly datalen elements.
                ReDim Preserve req.value(datalen - 1)
                req.value(datalen - 1) = 0    '' Partant du principe qu'une chaine de carractère se termine par 0
            Case Else
                ' Plain 32-bit value sent with MSG_CFG_PAR_SET_REQ. Its bytes go low first, so
                ' &H01020304 is sent as 4, 3, 2, 1 and -1 as four &HFF bytes.
                datalen = 4
                ReDim req.value(datalen)
                mycmd.msgType = en_CFG_MsgType.MSG_CFG_PAR_SET_REQ
                mycmd.msgLen = CByte(4 + datalen + 3) ' hdr lenb typed csb2 csb1
                req.value(0) = (paa.Val >> 0) And &HFF
                req.value(1) = (paa.Val >> 8) And &HFF
                req.value(2) = (paa.Val >> 16) And &HFF
                req.value(3) = (paa.Val >> 24) And &HFF
        End Select

        ' These ID fields go to frame bytes 6-9. parIdx and tabIdx take one byte each, so they are
        ' sent as single bytes.
        req.ID.en_CfgVarType = paa.VarType
        req.ID.parIdx = paa.ID
        req.ID.tabIdx = paa.TabType

        stcTx.head.msgHeader = LIN_MSG_HEADER
        stcTx.head.msgAddr = LIN_MSG_ADDR  'LIN
        ' The whole frame is 12 + datalen bytes: three header bytes, type (2), mycmd.msgLen (1),
        ' ID (4), the data and two trailer bytes. For FRM_VAR_TP_SCALE (datalen 6) that is 18.
        ' msg_byte holds 201 bytes, so datalen must not exceed 189.
        stcTx.head.msgLen = 3 + mycmd.msgLen + 2  'LIN

        msg_byte(0) = stcTx.head.msgHeader
        msg_byte(1) = stcTx.head.msgAddr
        ' Counts the bytes after this one, 9 + datalen, which is 15 for FRM_VAR_TP_SCALE. The reply is
        ' read by the same rule at rx_byte(2).
        msg_byte(2) = stcTx.head.msgLen - 3
        ' The message type is written low byte first, the same order as the payload fields.
        msg_byte(3) = (mycmd.msgType >> 0) And &HFF
        msg_byte(4) = (mycmd.msgType >> 8) And &HFF
        ' mycmd.msgLen is 7 + datalen. It counts from this byte through the trailer: itself, the
        ' four ID bytes, the data and the two trailer bytes. For FRM_VAR_TP_SCALE that is 13.
        msg_byte(5) = mycmd.msgLen

        ' In Visual Basic, >> binds tighter than And, so this reads as (x >> 0) And &HFF, like the
        ' payload lines.
        msg_byte(6) = req.ID.en_CfgVarType >> 0 And &HFF
        msg_byte(7) = req.ID.en_CfgVarType >> 8 And &HFF
        msg_byte(8) = req.ID.parIdx
        msg_byte(9) = req.ID.tabIdx

        ' The payload starts at offset 10, right after the ID. req.value always holds at least
        ' datalen bytes, so the copy stays within it.
        System.Array.Copy(req.value, 0, msg_byte, 10, datalen)
        ' The two fixed trailer bytes sit right after the payload; for FRM_VAR_TP_SCALE they land
        ' at 16 and 17, the last two of 18 bytes.
        msg_byte(10 + datalen) = 67
        msg_byte(11 + datalen) = 82

        STARTPAR_POS = stcTx.head.msgLen

        ' Hands over the frame and its length; after this call, every way out of the method also
        ' calls LinReadyToSend_MsgReceived.
        LinReadyToSend_MsgToBeSend(msg_byte, STARTPAR_POS, 100)

        Try
            ' When the port hears its own transmission, exactly the sent byte count is drained
            ' first, so the reply read below starts with the device's first byte. The loop is
            ' needed because each Read may return fewer bytes than asked for.
            If _TxRxEcho Then
                rx_rows = 0
                While (rx_rows < STARTPAR_POS)
                    rx_rows += _Cport.Read(rx_byte, rx_rows, STARTPAR_POS - rx_rows)
                End While
                ' The trace shows the frame as built in msg_byte, not the echoed bytes in rx_byte.
                If _MsgEcho Then _MsgForm.msgTxEcho(msg_byte, STARTPAR_POS)
            End If
            'Waiting Answer
            rx_rows = 0
            ' Reads the three header bytes first, because the third one gives the number of bytes
            ' still to come.
            rx_rows += _Cport.Read(rx_byte, rx_rows, 3)
            ' Keeps reading until rx_byte(2) + 3 bytes are in. Each call asks only for the
            ' remainder, so no bytes past the reply are consumed; with rx_byte(2) = 6, nine bytes
            ' are read in all.
            While (rx_rows < (Convert.ToInt16(rx_byte(2)) + 3))
                rx_rows += _Cport.Read(rx_byte, rx_rows, Convert.ToInt16(rx_byte(2)) - rx_rows + 3)
            End While

            If _MsgEcho Then _MsgForm.msgRx(rx_byte, rx_rows)
            Try
                ' The header is decoded only when the count matches exactly. The type comes low
                ' byte first: bytes &H05 and &H01 give &H0105, since << binds before Or.
                If rx_rows = (Convert.ToInt16(rx_byte(2)) + 3) Then
                    stcRx.head.msgHeader = Convert.ToByte(rx_byte(0))
                    stcRx.head.msgAddr = Convert.ToByte(rx_byte(1))
                    stcRx.head.msgLen = Convert.ToByte(rx_byte(2))
                    rsp.msgType = Convert.ToUInt16(rx_byte(3)) Or Convert.ToUInt16(rx_byte(4)) << 8
                    rsp.msgLen = Convert.ToByte(rx_byte(5))
                Else
                End If
            Catch ex As System.Exception
                ' A decode failure is only traced; it is swallowed here, so control still reaches
                ' LinReadyToSend_MsgReceived below.
                If (_MsgEcho) Then _MsgForm.msgRxBadContents(rx_byte, rx_rows) 'Message reçu mais pas conforme
            End Try

        Catch ex As System.Exception
            'On error -> Com port closed --> Abort
            If (_MsgEcho) Then _MsgForm.msgRxBad(rx_byte, rx_rows) 'Pas de réponse du périphérique
            ' A read failure releases the pending send first, and Throw then passes the same
            ' exception on with its original stack trace.
            LinReadyToSend_MsgReceived()
            Throw
        End Try


        ' Reached after a received reply, decoded or not, so each LinReadyToSend_MsgToBeSend is
        ' matched by this call; a read failure makes the same call in its catch before passing
        ' the error on. Only the demo jump bypasses both.
        LinReadyToSend_MsgReceived()

lbl_Exit:
lbl_Exit2:
    End Sub

#End Region

End Class
