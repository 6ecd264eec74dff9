' Decodes configuration values from received byte buffers and runs one serial request and reply
' exchange for ClsHwCom. MsgTxRx hands the outgoing frame to LinReadyToSend_MsgToBeSend and
' optionally waits. It then drains the local echo of the sent bytes, reads a reply into the
' caller's RxBuf by one of three framing modes, and finally calls LinReadyToSend_MsgReceived.
' VarConvert turns the bytes at a given offset of such a buffer into a typed value chosen by an
' en_CfgVarType code. Crc_Chk and Crc_Calc work on the length byte at index 2 and on a fixed
' two-byte trailer. State shared with the rest of the class is the port _Cport, the flags _Demo,
' _TxRxEcho and _MsgEcho, and the log form _MsgForm.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO.Ports

Partial Public Class ClsHwCom


    ''' <summary>
    ''' Accepts a frame when its byte at index 2 equals len plus LIN_MSG_HEADER; no other byte is
    ''' looked at. Buf must have at least three elements or indexing throws.
    ''' </summary>
    Private Function Crc_Chk(ByVal Buf() As Byte, ByVal len As Integer) As Boolean
        If Buf(2) = (len + LIN_MSG_HEADER) Then
            Crc_Chk = True
        Else
            Crc_Chk = False
        End If
    End Function

    ''' <summary>
    ''' Writes ASCII 'O' and 'K' into the last two of the first len bytes, overwriting what was
    ''' there, and always returns 0; with len 10 they land in Buf(8) and Buf(9). The caller sees the
    ''' change because the array itself is shared. A len below 2 gives a negative index and throws.
    ''' </summary>
    Private Function Crc_Calc(ByVal Buf() As Byte, ByVal len As Integer) As UShort
        Buf(len - 2) = CByte(Asc("O"))
        Buf(len - 1) = CByte(Asc("K"))
        Crc_Calc = 0
    End Function

    ''' <summary>
    ''' Returns a boxed value whose type depends on CfgVar: a structure for the composite kinds,
    ''' otherwise a String, a Single or an Integer. Multi-byte integers are little-endian, low byte
    ''' first. Each 16-bit pair is built as a Short, so a high byte of 0x80 or more gives a negative
    ''' value: bytes 0x34, 0x12 give 0x1234 = 4660, and 0xFF, 0xFF give -1. No length is checked, so
    ''' the buffer must hold the whole value from offset or an IndexOutOfRangeException is thrown.
    ''' </summary>
    Private Function VarConvert(ByVal CfgVar As en_CfgVarType, ByVal RxBuf() As Byte, ByVal offset As Integer) As Object
        Dim Val2 As Integer
        Dim Val2Scal As stc_Frm_Var_Scal
        Dim Val2LinFnc As stc_Frm_Var_LinFnc
        Dim Val2LinTfnc As stc_Frm_Var_LinTFnc
        Dim Val2VarGain As stc_Frm_Var_VarGain
        Dim Val2VarGainN As stc_Frm_Var_VarGainN
        Dim Val4Int As Integer
        Dim Val4Flt As Single
        Dim Val16Str As String
        Dim j As Integer

        Dim i As Integer
        i = offset
        Select Case CfgVar
            Case en_CfgVarType.FRM_VAR_TP_SCALE
                ' Composite kinds carry one leading byte at offset, which is read and stepped
                ' over. Their 16-bit fields start at offset + 1, so a scale value spans 7 bytes in
                ' all.
                Val2 = RxBuf(i)
                i = i + 1
                Val2Scal.InType = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                Val2Scal.coeff = Convert.ToInt16(RxBuf(i + 2)) << 0 Or Convert.ToInt16(RxBuf(i + 3)) << 8
                Val2Scal.off = Convert.ToInt16(RxBuf(i + 4)) << 0 Or Convert.ToInt16(RxBuf(i + 5)) << 8
                VarConvert = Val2Scal
            Case en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                Val2 = RxBuf(i)
                i = i + 1
                ' Reads 21 consecutive 16-bit words, 43 bytes counting the lead byte. The order is
                ' Active, then the five N coefficients, the five N shifts, the five P coefficients
                ' and the five P shifts.
                Val2LinFnc.Active = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                Val2LinFnc.Ncoef.a0.Coef = Convert.ToInt16(RxBuf(i + 2)) << 0 Or Convert.ToInt16(RxBuf(i + 3)) << 8
                Val2LinFnc.Ncoef.a1.Coef = Convert.ToInt16(RxBuf(i + 4)) << 0 Or Convert.ToInt16(RxBuf(i + 5)) << 8
                Val2LinFnc.Ncoef.a2.Coef = Convert.ToInt16(RxBuf(i + 6)) << 0 Or Convert.ToInt16(RxBuf(i + 7)) << 8
                Val2LinFnc.Ncoef.a3.Coef = Convert.ToInt16(RxBuf(i + 8)) << 0 Or Convert.ToInt16(RxBuf(i + 9)) << 8
                Val2LinFnc.Ncoef.a4.Coef = Convert.ToInt16(RxBuf(i + 10)) << 0 Or Convert.ToInt16(RxBuf(i + 11)) << 8
                Val2LinFnc.Ncoef.a0.Shf = Convert.ToInt16(RxBuf(i + 12)) << 0 Or Convert.ToInt16(RxBuf(i + 13)) << 8
                Val2LinFnc.Ncoef.a1.Shf = Convert.ToInt16(RxBuf(i + 14)) << 0 Or Convert.ToInt16(RxBuf(i + 15)) << 8
                Val2LinFnc.Ncoef.a2.Shf = Convert.ToInt16(RxBuf(i + 16)) << 0 Or Convert.ToInt16(RxBuf(i + 17)) << 8
                Val2LinFnc.Ncoef.a3.Shf = Convert.ToInt16(RxBuf(i + 18)) << 0 Or Convert.ToInt16(RxBuf(i + 19)) << 8
                Val2LinFnc.Ncoef.a4.Shf = Convert.ToInt16(RxBuf(i + 20)) << 0 Or Convert.ToInt16(RxBuf(i + 21)) << 8
                Val2LinFnc.Pcoef.a0.Coef = Convert.ToInt16(RxBuf(i + 22)) << 0 Or Convert.ToInt16(RxBuf(i + 23)) << 8
                Val2LinFnc.Pcoef.a1.Coef = Convert.ToInt16(RxBuf(i + 24)) << 0 Or Convert.ToInt16(RxBuf(i + 25)) << 8
                Val2LinFnc.Pcoef.a2.Coef = Convert.ToInt16(RxBuf(i + 26)) << 0 Or Convert.ToInt16(RxBuf(i + 27)) << 8
                Val2LinFnc.Pcoef.a3.Coef = Convert.ToInt16(RxBuf(i + 28)) << 0 Or Convert.ToInt16(RxBuf(i + 29)) << 8
                Val2LinFnc.Pcoef.a4.Coef = Convert.ToInt16(RxBuf(i + 30)) << 0 Or Convert.ToInt16(RxBuf(i + 31)) << 8
                Val2LinFnc.Pcoef.a0.Shf = Convert.ToInt16(RxBuf(i + 32)) << 0 Or Convert.ToInt16(RxBuf(i + 33)) << 8
                Val2LinFnc.Pcoef.a1.Shf = Convert.ToInt16(RxBuf(i + 34)) << 0 Or Convert.ToInt16(RxBuf(i + 35)) << 8
                Val2LinFnc.Pcoef.a2.Shf = Convert.ToInt16(RxBuf(i + 36)) << 0 Or Convert.ToInt16(RxBuf(i + 37)) << 8
                Val2LinFnc.Pcoef.a3.Shf = Convert.ToInt16(RxBuf(i + 38)) << 0 Or Convert.ToInt16(RxBuf(i + 39)) << 8
                Val2LinFnc.Pcoef.a4.Shf = Convert.ToInt16(RxBuf(i + 40)) << 0 Or Convert.ToInt16(RxBuf(i + 41)) << 8
                VarConvert = Val2LinFnc
            Case en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                Val2 = RxBuf(i)
                i = i + 1
                ' Three header words give the type and the two point counts that size the arrays
                ' read below.
                Val2LinTfnc.Type = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                Val2LinTfnc.Npts_p = Convert.ToInt16(RxBuf(i + 2)) << 0 Or Convert.ToInt16(RxBuf(i + 3)) << 8
                Val2LinTfnc.Npts_n = Convert.ToInt16(RxBuf(i + 4)) << 0 Or Convert.ToInt16(RxBuf(i + 5)) << 8
                ' ReDim to count minus one gives count elements. A count of 0 gives empty arrays,
                ' and the matching loops below read nothing.
                ReDim Val2LinTfnc.xp(Val2LinTfnc.Npts_p - 1)
                ReDim Val2LinTfnc.yp(Val2LinTfnc.Npts_p - 1)
                ReDim Val2LinTfnc.xn(Val2LinTfnc.Npts_n - 1)
                ReDim Val2LinTfnc.yn(Val2LinTfnc.Npts_n - 1)
                ' The four point arrays follow the header back to back: the positive-side x
                ' values, then their y values, then the negative-side x and y. With Npts_p 2 and
                ' Npts_n 1, xp sits at offset+7 and +9, yp at +11 and +13, xn at +15 and yn at
                ' +17, so the value ends at offset+19.
                i = i + 6
                For j = 0 To Val2LinTfnc.Npts_p - 1
                    Val2LinTfnc.xp(j) = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                    i = i + 2
                Next
                For j = 0 To Val2LinTfnc.Npts_p - 1
                    Val2LinTfnc.yp(j) = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                    i = i + 2
                Next
                For j = 0 To Val2LinTfnc.Npts_n - 1
                    Val2LinTfnc.xn(j) = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                    i = i + 2
                Next
                For j = 0 To Val2LinTfnc.Npts_n - 1
                    Val2LinTfnc.yn(j) = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                    i = i + 2
                Next
                VarConvert = Val2LinTfnc
            Case en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                Val2 = RxBuf(i)
                i = i + 1
                ' Twenty-seven words follow the lead byte, 55 bytes in all. First come seven gain
                ' and range fields, then five each of N coefficients, N shifts, P coefficients and
                ' P shifts.
                Val2VarGain.CurvType = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                Val2VarGain.GUpperVal = Convert.ToInt16(RxBuf(i + 2)) << 0 Or Convert.ToInt16(RxBuf(i + 3)) << 8
                Val2VarGain.GLowerPVal = Convert.ToInt16(RxBuf(i + 4)) << 0 Or Convert.ToInt16(RxBuf(i + 5)) << 8
                Val2VarGain.GLowerNVal = Convert.ToInt16(RxBuf(i + 6)) << 0 Or Convert.ToInt16(RxBuf(i + 7)) << 8
                Val2VarGain.ERange = Convert.ToInt16(RxBuf(i + 8)) << 0 Or Convert.ToInt16(RxBuf(i + 9)) << 8
                Val2VarGain.PVpoint = Convert.ToInt16(RxBuf(i + 10)) << 0 Or Convert.ToInt16(RxBuf(i + 11)) << 8
                Val2VarGain.NVpoint = Convert.ToInt16(RxBuf(i + 12)) << 0 Or Convert.ToInt16(RxBuf(i + 13)) << 8
                Val2VarGain.Ncoef.a0.Coef = Convert.ToInt16(RxBuf(i + 14)) << 0 Or Convert.ToInt16(RxBuf(i + 15)) << 8
                Val2VarGain.Ncoef.a1.Coef = Convert.ToInt16(RxBuf(i + 16)) << 0 Or Convert.ToInt16(RxBuf(i + 17)) << 8
                Val2VarGain.Ncoef.a2.Coef = Convert.ToInt16(RxBuf(i + 18)) << 0 Or Convert.ToInt16(RxBuf(i + 19)) << 8
                Val2VarGain.Ncoef.a3.Coef = Convert.ToInt16(RxBuf(i + 20)) << 0 Or Convert.ToInt16(RxBuf(i + 21)) << 8
                Val2VarGain.Ncoef.a4.Coef = Convert.ToInt16(RxBuf(i + 22)) << 0 Or Convert.ToInt16(RxBuf(i + 23)) << 8
                Val2VarGain.Ncoef.a0.Shf = Convert.ToInt16(RxBuf(i + 24)) << 0 Or Convert.ToInt16(RxBuf(i + 25)) << 8
                Val2VarGain.Ncoef.a1.Shf = Convert.ToInt16(RxBuf(i + 26)) << 0 Or Convert.ToInt16(RxBuf(i + 27)) << 8
                Val2VarGain.Ncoef.a2.Shf = Convert.ToInt16(RxBuf(i + 28)) << 0 Or Convert.ToInt16(RxBuf(i + 29)) << 8
                Val2VarGain.Ncoef.a3.Shf = Convert.ToInt16(RxBuf(i + 30)) << 0 Or Convert.ToInt16(RxBuf(i + 31)) << 8
                Val2VarGain.Ncoef.a4.Shf = Convert.ToInt16(RxBuf(i + 32)) << 0 Or Convert.ToInt16(RxBuf(i + 33)) << 8
                Val2VarGain.Pcoef.a0.Coef = Convert.ToInt16(RxBuf(i + 34)) << 0 Or Convert.ToInt16(RxBuf(i + 35)) << 8
                Val2VarGain.Pcoef.a1.Coef = Convert.ToInt16(RxBuf(i + 36)) << 0 Or Convert.ToInt16(RxBuf(i + 37)) << 8
                Val2VarGain.Pcoef.a2.Coef = Convert.ToInt16(RxBuf(i + 38)) << 0 Or Convert.ToInt16(RxBuf(i + 39)) << 8
                Val2VarGain.Pcoef.a3.Coef = Convert.ToInt16(RxBuf(i + 40)) << 0 Or Convert.ToInt16(RxBuf(i + 41)) << 8
                Val2VarGain.Pcoef.a4.Coef = Convert.ToInt16(RxBuf(i + 42)) << 0 Or Convert.ToInt16(RxBuf(i + 43)) << 8
                Val2VarGain.Pcoef.a0.Shf = Convert.ToInt16(RxBuf(i + 44)) << 0 Or Convert.ToInt16(RxBuf(i + 45)) << 8
                Val2VarGain.Pcoef.a1.Shf = Convert.ToInt16(RxBuf(i + 46)) << 0 Or Convert.ToInt16(RxBuf(i + 47)) << 8
                Val2VarGain.Pcoef.a2.Shf = Convert.ToInt16(RxBuf(i + 48)) << 0 Or Convert.ToInt16(RxBuf(i + 49)) << 8
                Val2VarGain.Pcoef.a3.Shf = Convert.ToInt16(RxBuf(i + 50)) << 0 Or Convert.ToInt16(RxBuf(i + 51)) << 8
                Val2VarGain.Pcoef.a4.Shf = Convert.ToInt16(RxBuf(i + 52)) << 0 Or Convert.ToInt16(RxBuf(i + 53)) << 8
                VarConvert = Val2VarGain
            Case en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                Val2 = RxBuf(i)
                i = i + 1
                ' Six reference and gain words come first, followed by the N side and then the P
                ' side. Each side is 17 words: curve type, three x, three y, five coefficients and
                ' five shifts. The whole value spans 81 bytes from offset.
                Val2VarGainN.GLowerRef = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                Val2VarGainN.GLowerGain = Convert.ToInt16(RxBuf(i + 2)) << 0 Or Convert.ToInt16(RxBuf(i + 3)) << 8
                Val2VarGainN.GIntermRef = Convert.ToInt16(RxBuf(i + 4)) << 0 Or Convert.ToInt16(RxBuf(i + 5)) << 8
                Val2VarGainN.GIntermGain = Convert.ToInt16(RxBuf(i + 6)) << 0 Or Convert.ToInt16(RxBuf(i + 7)) << 8
                Val2VarGainN.GUpperRef = Convert.ToInt16(RxBuf(i + 8)) << 0 Or Convert.ToInt16(RxBuf(i + 9)) << 8
                Val2VarGainN.GUpperGain = Convert.ToInt16(RxBuf(i + 10)) << 0 Or Convert.ToInt16(RxBuf(i + 11)) << 8
                ' The x and y arrays must be created with three elements each before filling,
                ' since a freshly declared structure holds no arrays.
                ReDim Val2VarGainN.NSide.x(2)
                ReDim Val2VarGainN.NSide.y(2)
                Val2VarGainN.NSide.CurvType = Convert.ToInt16(RxBuf(i + 12)) << 0 Or Convert.ToInt16(RxBuf(i + 13)) << 8
                Val2VarGainN.NSide.x(0) = Convert.ToInt16(RxBuf(i + 14)) << 0 Or Convert.ToInt16(RxBuf(i + 15)) << 8
                Val2VarGainN.NSide.x(1) = Convert.ToInt16(RxBuf(i + 16)) << 0 Or Convert.ToInt16(RxBuf(i + 17)) << 8
                Val2VarGainN.NSide.x(2) = Convert.ToInt16(RxBuf(i + 18)) << 0 Or Convert.ToInt16(RxBuf(i + 19)) << 8
                Val2VarGainN.NSide.y(0) = Convert.ToInt16(RxBuf(i + 20)) << 0 Or Convert.ToInt16(RxBuf(i + 21)) << 8
                Val2VarGainN.NSide.y(1) = Convert.ToInt16(RxBuf(i + 22)) << 0 Or Convert.ToInt16(RxBuf(i + 23)) << 8
                Val2VarGainN.NSide.y(2) = Convert.ToInt16(RxBuf(i + 24)) << 0 Or Convert.ToInt16(RxBuf(i + 25)) << 8
                Val2VarGainN.NSide.Scoef.a0.Coef = Convert.ToInt16(RxBuf(i + 26)) << 0 Or Convert.ToInt16(RxBuf(i + 27)) << 8
                Val2VarGainN.NSide.Scoef.a1.Coef = Convert.ToInt16(RxBuf(i + 28)) << 0 Or Convert.ToInt16(RxBuf(i + 29)) << 8
                Val2VarGainN.NSide.Scoef.a2.Coef = Convert.ToInt16(RxBuf(i + 30)) << 0 Or Convert.ToInt16(RxBuf(i + 31)) << 8
                Val2VarGainN.NSide.Scoef.a3.Coef = Convert.ToInt16(RxBuf(i + 32)) << 0 Or Convert.ToInt16(RxBuf(i + 33)) << 8
                Val2VarGainN.NSide.Scoef.a4.Coef = Convert.ToInt16(RxBuf(i + 34)) << 0 Or Convert.ToInt16(RxBuf(i + 35)) << 8
                Val2VarGainN.NSide.Scoef.a0.Shf = Convert.ToInt16(RxBuf(i + 36)) << 0 Or Convert.ToInt16(RxBuf(i + 37)) << 8
                Val2VarGainN.NSide.Scoef.a1.Shf = Convert.ToInt16(RxBuf(i + 38)) << 0 Or Convert.ToInt16(RxBuf(i + 39)) << 8
                Val2VarGainN.NSide.Scoef.a2.Shf = Convert.ToInt16(RxBuf(i + 40)) << 0 Or Convert.ToInt16(RxBuf(i + 41)) << 8
                Val2VarGainN.NSide.Scoef.a3.Shf = Convert.ToInt16(RxBuf(i + 42)) << 0 Or Convert.ToInt16(RxBuf(i + 43)) << 8
                Val2VarGainN.NSide.Scoef.a4.Shf = Convert.ToInt16(RxBuf(i + 44)) << 0 Or Convert.ToInt16(RxBuf(i + 45)) << 8
                ReDim Val2VarGainN.PSide.x(2)
                ReDim Val2VarGainN.PSide.y(2)
                ' The P side has the same layout as the N side, 34 bytes further on.
                Val2VarGainN.PSide.CurvType = Convert.ToInt16(RxBuf(i + 46)) << 0 Or Convert.ToInt16(RxBuf(i + 47)) << 8
                Val2VarGainN.PSide.x(0) = Convert.ToInt16(RxBuf(i + 48)) << 0 Or Convert.ToInt16(RxBuf(i + 49)) << 8
                Val2VarGainN.PSide.x(1) = Convert.ToInt16(RxBuf(i + 50)) << 0 Or Convert.ToInt16(RxBuf(i + 51)) << 8
                Val2VarGainN.PSide.x(2) = Convert.ToInt16(RxBuf(i + 52)) << 0 Or Convert.ToInt16(RxBuf(i + 53)) << 8
                Val2VarGainN.PSide.y(0) = Convert.ToInt16(RxBuf(i + 54)) << 0 Or Convert.ToInt16(RxBuf(i + 55)) << 8
                Val2VarGainN.PSide.y(1) = Convert.ToInt16(RxBuf(i + 56)) << 0 Or Convert.ToInt16(RxBuf(i + 57)) << 8
                Val2VarGainN.PSide.y(2) = Convert.ToInt16(RxBuf(i + 58)) << 0 Or Convert.ToInt16(RxBuf(i + 59)) << 8
                Val2VarGainN.PSide.Scoef.a0.Coef = Convert.ToInt16(RxBuf(i + 60)) << 0 Or Convert.ToInt16(RxBuf(i + 61)) << 8
                Val2VarGainN.PSide.Scoef.a1.Coef = Convert.ToInt16(RxBuf(i + 62)) << 0 Or Convert.ToInt16(RxBuf(i + 63)) << 8
                Val2VarGainN.PSide.Scoef.a2.Coef = Convert.ToInt16(RxBuf(i + 64)) << 0 Or Convert.ToInt16(RxBuf(i + 65)) << 8
                Val2VarGainN.PSide.Scoef.a3.Coef = Convert.ToInt16(RxBuf(i + 66)) << 0 Or Convert.ToInt16(RxBuf(i + 67)) << 8
                Val2VarGainN.PSide.Scoef.a4.Coef = Convert.ToInt16(RxBuf(i + 68)) << 0 Or Convert.ToInt16(RxBuf(i + 69)) << 8
                Val2VarGainN.PSide.Scoef.a0.Shf = Convert.ToInt16(RxBuf(i + 70)) << 0 Or Convert.ToInt16(RxBuf(i + 71)) << 8
                Val2VarGainN.PSide.Scoef.a1.Shf = Convert.ToInt16(RxBuf(i + 72)) << 0 Or Convert.ToInt16(RxBuf(i + 73)) << 8
                Val2VarGainN.PSide.Scoef.a2.Shf = Convert.ToInt16(RxBuf(i + 74)) << 0 Or Convert.ToInt16(RxBuf(i + 75)) << 8
                Val2VarGainN.PSide.Scoef.a3.Shf = Convert.ToInt16(RxBuf(i + 76)) << 0 Or Convert.ToInt16(RxBuf(i + 77)) << 8
                Val2VarGainN.PSide.Scoef.a4.Shf = Convert.ToInt16(RxBuf(i + 78)) << 0 Or Convert.ToInt16(RxBuf(i + 79)) << 8
                VarConvert = Val2VarGainN
            Case en_CfgVarType.FRM_VAR_TP_NULL
                ' No bytes are read; the caller gets a scale structure with every field at its
                ' default value.
                VarConvert = Val2Scal
            Case en_CfgVarType.FRM_VAR_TP_STRING
                ' A string is a length byte followed by that many ASCII bytes, so 3, 'A', 'B', 'C'
                ' gives "ABC" and a length of 0 gives an empty string. Bytes above 0x7F decode as
                ' '?' under ASCII encoding.
                Val2 = RxBuf(i)
                If Val2 <> 0 Then
                    Val16Str = System.Text.Encoding.ASCII.GetString(RxBuf, i + 1, Val2)
                    i = i + Val2 + 2
                Else
                    Val16Str = ""
                    i = i + 1
                End If
                VarConvert = Val16Str
            Case en_CfgVarType.FRM_VAR_TP_FLOAT
                ' Takes four bytes from offset in the platform's byte order, which matches the
                ' other fields on little-endian hosts.
                Val4Flt = System.BitConverter.ToSingle(RxBuf, i)
                VarConvert = Val4Flt
            Case en_CfgVarType.FRM_VAR_TP_INT
                ' Only two bytes are read. The signed 16-bit result is widened to Integer keeping
                ' its sign, so 0xFF, 0xFF returns -1, not 65535.
                Val4Int = Convert.ToInt16(RxBuf(i + 0)) << 0 Or Convert.ToInt16(RxBuf(i + 1)) << 8
                VarConvert = Val4Int
            Case en_CfgVarType.FRM_VAR_TP_LONG
                ' Reads four bytes, low byte first. 01 00 00 00 gives 1, and 00 00 00 80 gives
                ' Integer.MinValue because the top byte shifted by 24 fills the sign bit.
                Val4Int = Convert.ToInt32(RxBuf(i + 0) << 0) Or Convert.ToInt32(RxBuf(i + 1)) << 8 Or Convert.ToInt32(RxBuf(i + 2)) << 16 Or Convert.ToInt32(RxBuf(i + 3)) << 24
                VarConvert = Val4Int
            Case en_CfgVarType.FRM_VAR_TP_UCHAR, en_CfgVarType.FRM_VAR_TP_UINT, en_CfgVarType.FRM_VAR_TP_ULONG, en_CfgVarType.E_CFG_UINT32_MIN_MAX
                ' All four unsigned types always read four bytes, so the buffer must hold four
                ' bytes from offset even for UINT8. The 32 bits are kept as they are in the Integer
                ' the monitor and trace values are held in, so 0x80000000 or more reads negative.
                Val4Int = Convert.ToInt32(RxBuf(i + 0)) << 0 Or Convert.ToInt32(RxBuf(i + 1)) << 8 Or Convert.ToInt32(RxBuf(i + 2)) << 16 Or Convert.ToInt32(RxBuf(i + 3)) << 24
                VarConvert = Val4Int
            Case Else
                ' Any other code reads nothing and returns the same default scale structure as the
                ' null type.
                VarConvert = Val2Scal
        End Select
    End Function

    ''' <summary>
    ''' Returns the number of reply bytes placed in RxBuf from index 0. It returns 0 when RxLen is 0
    ''' or when the echo read failed. RxBuf must be large enough for both the TxLen echo bytes and
    ''' the reply; a read past its end throws and is handled like any other read failure. Pause is a
    ''' wait in milliseconds between handing off the frame and reading.
    ''' </summary>
    Public Function MsgTxRx(ByVal TxBuf() As Byte, ByVal TxLen As Integer, ByVal RxBuf() As Byte _
                 , ByVal RxLen As Integer, ByVal TxRxMode As en_TxRxMode _
                 , ByVal Pause As Integer, ByVal timeout As Integer) As Integer
        Dim Nrx As Integer
        ' In demo mode nothing is sent or read, and the function returns its default of 0 without
        ' calling LinReadyToSend_MsgReceived.
        If _Demo = True Then
            Exit Function
        End If
        ' The frame is handed to LinReadyToSend_MsgToBeSend before any read. The pair is closed by
        ' LinReadyToSend_MsgReceived at the end, which every path past the demo check reaches
        ' because all read errors are caught.
        LinReadyToSend_MsgToBeSend(TxBuf, TxLen, 100)
        If Pause <> 0 Then
            System.Threading.Thread.Sleep(Pause)
        End If
        ' When the line echoes what is sent, those TxLen bytes arrive first. They must be drained
        ' into RxBuf before the reply, or the reply would be read starting with them; the reply
        ' later overwrites them from index 0.
        If _TxRxEcho = True Then
            Try
                'Remove TxEcho
                Nrx = 0
                Do Until Nrx >= TxLen
                    ' Read returns at least one byte and at most the count asked for, so the loop
                    ' repeats until all TxLen are in; msgTxEcho is called after every pass.
                    Nrx = Nrx + _Cport.Read(RxBuf, Nrx, (TxLen - Nrx))
                    If _MsgEcho Then _MsgForm.msgTxEcho(RxBuf, TxLen)
                Loop
            Catch ex As Exception
                If _MsgEcho Then _MsgForm.msgRxBad(RxBuf, Nrx)
                ' A failed echo read sets RxLen to 0, which skips the reply read below and makes
                ' the function return 0.
                RxLen = 0
            End Try
        End If
        If RxLen <> 0 Then
            Try
                Select Case TxRxMode
                    Case en_TxRxMode.TXRX_LIN_PROTO
                        Nrx = 0
                        ' The first three bytes come in before anything else, because byte 2 holds
                        ' the count of bytes that follow. The whole frame is RxBuf(2) + 3 bytes,
                        ' so a count of 5 gives 8 bytes and the largest, 255, gives 258. The RxLen
                        ' passed in only needs to be nonzero in this mode.
                        Do Until Nrx >= 3
                            Nrx = Nrx + _Cport.Read(RxBuf, Nrx, (3 - Nrx))
                        Loop
                        Do Until Nrx >= (RxBuf(2) + 3)
                            Nrx = Nrx + _Cport.Read(RxBuf, Nrx, (RxBuf(2) - Nrx + 3))
                        Loop
                        If _MsgEcho Then _MsgForm.msgRx(RxBuf, Nrx)
                        ' This is only reached when reading succeeds. After an exception, the
                        ' caller gets the count read so far.
                        RxLen = Nrx
                    Case en_TxRxMode.RX_NO_PROTO_FIXLEN
                        ' Reads exactly RxLen bytes, looping over partial reads.
                        Nrx = 0
                        Do Until Nrx >= RxLen
                            Nrx = Nrx + _Cport.Read(RxBuf, Nrx, (RxLen - Nrx))
                        Loop
                        RxLen = Nrx
                    Case Else
                        ' A single Read returns whatever is available, at least one byte and at
                        ' most RxLen, so getting fewer than asked is normal here.
                        Nrx = _Cport.Read(RxBuf, 0, RxLen)
                        RxLen = Nrx
                End Select
            Catch ex As Exception
                ' Any exception, including a read timeout raised by the port, ends the current
                ' mode's loop, and msgRxBad logs the bytes gathered so far.
                If _MsgEcho Then _MsgForm.msgRxBad(RxBuf, Nrx)
                RxLen = Nrx
            End Try
        End If
        LinReadyToSend_MsgReceived()
        MsgTxRx = RxLen
    End Function

End Class
