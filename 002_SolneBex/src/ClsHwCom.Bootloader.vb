' Drives a serial bootloader on the target through MsgTxRx and logs progress to a RichTextBox.
' Btl_Init must run first, because it stores that text box and fills the Device table. Btl_ReadID
' then looks the target's reported ID up in that table and stores the match in SelectDevice. Its
' Family decides the row size and the memory map used by Btl_SendHexFile, Btl_EraseEEData and
' Btl_ReadPM. Hex data and erase patterns are collected into clsHwCom_Mem_cMemRow rows, which are
' reserved, formatted and then sent one by one. Btl_RstAndExit sends the single reset command, and
' Cmd_BootLoaderStart sends a framed boot-mode request.
Imports System.Threading
Imports System.IO

Partial Public Class ClsHwCom
#Region "Classe MSG"


    ''' <summary>
    ''' Builds a LIN-framed MSG_BOOT_MODE_CFG_REQ request and exchanges it through MsgTxRx with a
    ''' 500 timeout; in demo mode nothing is sent at all, and the decoded reply stays in locals, so
    ''' callers get no result.
    ''' </summary>
    Public Sub Cmd_BootLoaderStart()
        Dim MsgHeader As stc_LIN_Msg '''<summary> Msg structure Header </summary>
        Dim MsgCFG As stc_CFG_Msg '''<summary> Msg structure Device </summary>
        Dim retv As Integer '''<summary> return  value </summary>
        Dim MsgDataBoot As stc_CfgParDataReq '''<summary> Msg structure Value </summary>
        Dim Dim_TxBuff() As Byte '''<summary> Send Buffer </summary> 
        Dim Dim_RxBuff() As Byte '''<summary> Recive Buffer </summary> 
        Dim tmpCfgMsg As stc_CFG_Msg
        Dim tmpHeaderMsg As stc_LIN_Msg
        If _Demo = False Then

            ReDim Dim_TxBuff(100)
            ReDim Dim_RxBuff(100)

            'prepare transmission buffer

            MsgCFG.msgType = en_CFG_MsgType.MSG_BOOT_MODE_CFG_REQ
            ReDim MsgHeader.data(5)
            ReDim MsgCFG.data(-1)  'per ogni blocco e x risparmio di memoria devo allocare la memoria da 

            '1 Blocco Memoria List Value 
            ReDim MsgDataBoot.value(4)
            Dim MsgDataLen As Integer = 1 + 2

            MsgHeader.head.msgHeader = LIN_MSG_HEADER
            MsgHeader.head.msgAddr = LIN_MSG_ADDR
            ' The length byte is MsgDataLen + 2 = 5, so DimTx below is 5 + 2 + 1 = 8, exactly the
            ' bytes written at indices 0 to 7.
            MsgHeader.head.msgLen = CType(MsgDataLen + 2, Byte)


            MsgCFG.msgLen = 0


            Dim_TxBuff(0) = MsgHeader.head.msgHeader
            Dim_TxBuff(1) = MsgHeader.head.msgAddr
            Dim_TxBuff(2) = MsgHeader.head.msgLen

            ' The 16-bit message type goes out low byte first, then high byte.
            Dim_TxBuff(3) = (MsgCFG.msgType >> 0) And &HFF
            Dim_TxBuff(4) = (MsgCFG.msgType >> 8) And &HFF
            Dim_TxBuff(5) = MsgCFG.msgLen

            ' Two fixed payload bytes follow the CFG length byte, which is 0.
            Dim_TxBuff(6) = 67
            Dim_TxBuff(7) = 82

            ''''''''''''''''''''''''''''
            Dim DimTx As Integer = MsgHeader.head.msgLen + 2 + 1

            Try
                ' Dim_RxBuff.Length is 101 here, because ReDim with upper bound 100 allocates 101
                ' elements.
                retv = MsgTxRx(Dim_TxBuff, DimTx, Dim_RxBuff, Dim_RxBuff.Length, en_TxRxMode.TXRX_LIN_PROTO, 0, 500)

                ' A reply counts as complete only when the returned count equals its own length
                ' byte plus the three header bytes; for example, a length byte of 5 needs 8 bytes.
                If retv = Convert.ToInt16(Dim_RxBuff(2)) + 3 Then
                    tmpHeaderMsg.head.msgHeader = Convert.ToByte(Dim_RxBuff(0))
                    tmpHeaderMsg.head.msgAddr = Convert.ToByte(Dim_RxBuff(1))
                    tmpHeaderMsg.head.msgLen = Convert.ToByte(Dim_RxBuff(2))

                    ' Reassembles the reply's message type from the two little-endian bytes,
                    ' mirroring how it was sent.
                    tmpCfgMsg.msgType = Convert.ToUInt16(Dim_RxBuff(3)) Or (Convert.ToUInt16(Dim_RxBuff(4)) << 8)
                    tmpCfgMsg.msgLen = Convert.ToByte(Dim_RxBuff(5))
                Else

                End If
            Catch ex As Exception
                ' Exceptions are shown on the echo form only when _MsgEcho is set and are
                ' otherwise swallowed.
                If _MsgEcho Then
                    _MsgForm.msgRxBad(Dim_RxBuff, retv)
                End If

            End Try
        Else
        End If
    End Sub
#End Region '/Classe MSG
#Region "Calsse BootLoader"

    ''' <summary>
    ''' Keeps the text box that every other Btl_ method writes to and rebuilds the table that
    ''' Btl_ReadID searches; one Dev variable can be reused because sDevice is a value type (its
    ''' fields are set without New), so each Add stores a copy.
    ''' </summary>
    Public Sub Btl_Init(ByRef MsgRich As RichTextBox)
        Dim Dev As sDevice

        _MsgRich = MsgRich

        ' Clearing first keeps repeated calls from appending duplicate entries.
        Device.Clear()

        Dev.pName = "dsPIC30F2010"
        Dev.Id = &H40
        Dev.ProcessId = 1
        Dev.Family = eFamily.dsPIC30F
        Device.Add(Dev)

        Dev.pName = "dsPIC30F2011"
        Dev.Id = &HC0
        Dev.ProcessId = 1
        Dev.Family = eFamily.dsPIC30F
        Device.Add(Dev)

        Dev.pName = "dsPIC30F2012"
        Dev.Id = &HC2
        Dev.ProcessId = 1
        Dev.Family = eFamily.dsPIC30F
        Device.Add(Dev)

        Dev.pName = "dsPIC30F2012"
        Dev.Id = &H241
        Dev.ProcessId = 1
        Dev.Family = eFamily.dsPIC30F
        Device.Add(Dev)

        Dev.pName = "dsPIC30F3010"
        Dev.Id = &H1C0
        Dev.ProcessId = 1
        Dev.Family = eFamily.dsPIC30F
        Device.Add(Dev)

        Dev.pName = "dsPIC30F3011"
        Dev.Id = &H1C1
        Dev.ProcessId = 1
        Dev.Family = eFamily.dsPIC30F
        Device.Add(Dev)

        Dev.pName = "dsPIC30F3012"
        Dev.Id = &HC1
        Dev.ProcessId = 1
        Dev.Family = eFamily.dsPIC30F
        Device.Add(Dev)

        Dev.pName = "dsPIC30F3013"
        Dev.Id = &HC3
        Dev.ProcessId = 1
        Dev.Family = eFamily.dsPIC30F
        Device.Add(Dev)

        ' Id &HC1 also belongs to the dsPIC30F3012 entry; the two are told apart only by
        ' ProcessId, 1 versus 3, since Btl_ReadID matches on both fields.
        Dev.pName = "dsPIC33FJ64GP206"
        Dev.Id = &HC1
        Dev.ProcessId = 3
        Dev.Family = eFamily.dsPIC33F
        Device.Add(Dev)

        Dev.pName = "dsPIC33FJ64GP306"
        Dev.Id = &HCD
        Dev.ProcessId = 3
        Dev.Family = eFamily.dsPIC33F
        Device.Add(Dev)

        'process 4 id 

        Dev.pName = "PIC33EP256MC506"
        ' ProcessId 4 entries carry full 16-bit IDs, which is why Btl_ReadID builds Id from two
        ' bytes.
        Dev.Id = &H1F67
        Dev.ProcessId = 4
        Dev.Family = eFamily.dsPIC33E
        Device.Add(Dev)

        Dev.pName = "PIC33EP512MC506"
        Dev.Id = &H1787
        Dev.ProcessId = 4
        Dev.Family = eFamily.dsPIC33E
        Device.Add(Dev)

        Dev.pName = "PIC33EP256MC206"
        Dev.Id = &H1F63
        Dev.ProcessId = 4
        Dev.Family = eFamily.dsPIC33E
        Device.Add(Dev)

        _MsgRich.AppendText("Devices List Createted" & vbCrLf)
        _MsgRich.ScrollToCaret()
    End Sub

    ''' <summary> Read Boot Version the device Family and device Id of the Target </summary>
    ''' <returns name="ID_dev">eFamily type  </returns>  
    Public Function Btl_ReadID() As eFamily
        Dim Boot_Vertion As String
        Dim Id As UInt16 = &H0
        Dim ProcessId As UInt16 = &H0
        Dim lg As Integer

        Boot_Vertion = ""

        Dim Dim_TxBuff(100) As Byte '''<summary> Send Buffer </summary>
        Dim Dim_RxBuff(100) As Byte '''<summary> Recive Buffer </summary> 
        Dim tmpMsgPar As sDevice '''<summary> Log Device Parameter </summary> 

        'invio codice di read ID

        Dim_TxBuff(0) = &H9

        ' Only the command byte is sent, and the reply is read as a raw fixed-length frame of 12
        ' bytes.
        Dim CmdLen As Integer = 1 'inserire il numero 1 il comando

        'invio e ricezione Msg

        lg = MsgTxRx(Dim_TxBuff, CmdLen, Dim_RxBuff, 12, en_TxRxMode.RX_NO_PROTO_FIXLEN, 100, 2000)


        Try
            ' Any other length leaves Id and ProcessId at 0 and the version empty; no table entry
            ' has Id 0, so the lookup then yields NONE.
            If lg = 12 Then
                ' Shift binds tighter than Or, so Id is byte0 + byte1 * 256, and ProcessId is the
                ' upper nibble of byte 5; for example, bytes &H67, &H1F and byte 5 = &H40 give Id
                ' &H1F67 and ProcessId 4, which is PIC33EP256MC506.
                Id = Convert.ToUInt16(Dim_RxBuff(0)) Or Convert.ToUInt16(Dim_RxBuff(1)) << 8
                ProcessId = Convert.ToUInt16(Dim_RxBuff(5)) >> 4

                ' Four characters from offset 8 are formatted as X.YY.Z, so "1234" becomes
                ' "1.23.4"; the fifth byte of stmp is never used by the substrings.
                Dim stmp As Byte() = New Byte(4) {}
                Array.Copy(Dim_RxBuff, 8, stmp, 0, 4)
                Boot_Vertion = System.Text.Encoding.Default.GetString(stmp).Substring(0, 1) & "."
                Boot_Vertion &= System.Text.Encoding.Default.GetString(stmp).Substring(1, 2) & "."
                Boot_Vertion &= System.Text.Encoding.Default.GetString(stmp).Substring(3, 1)

            End If

        Catch ex As Exception
            If _MsgEcho Then
                ' The echo form always gets a length of 8, whatever was received.
                _MsgForm.msgRxBad(Dim_RxBuff, 8)
            End If

        End Try

        ' SelectDevice is reset before the search so that a failed read never leaves the previous
        ' device selected.
        SelectDevice.pName = ""
        SelectDevice.Id = 0
        SelectDevice.Family = eFamily.NONE
        SelectDevice.ProcessId = 0

        For Each tmpMsgPar In Device
            ' The first entry matching both Id and ProcessId wins.
            If tmpMsgPar.Id = Id And tmpMsgPar.ProcessId = ProcessId Then
                SelectDevice = tmpMsgPar
                Exit For
            End If
        Next

        _MsgRich.AppendText("Devices Read : " & Id & " - " & ProcessId & vbCrLf)
        If SelectDevice.Family = eFamily.NONE Then
            ' The not-found line is written while the colour is red, and black is restored
            ' afterwards.
            _MsgRich.ForeColor = Color.Red
            _MsgRich.AppendText("Devices Not Found in List" & vbCrLf)
            _MsgRich.ForeColor = Color.Black
        Else
            _MsgRich.AppendText("Devices Know : " & SelectDevice.pName & " - " & SelectDevice.Id & " - " & SelectDevice.ProcessId & " - " & SelectDevice.Family & vbCrLf)

            _MsgRich.AppendText("Boot version:" & Boot_Vertion & vbCrLf)
            _MsgRich.AppendText("Boot mode Active" & vbCrLf)

        End If
        _MsgRich.ScrollToCaret()

        ' Returns eFamily.NONE when no device matched, so callers can test the result before
        ' programming.
        Return SelectDevice.Family

    End Function

    ''' <summary>
    ''' Parses Intel HEX lines into a 1672-row memory map, then patches row 0 with the target's
    ''' first words. It applies the reservations chosen on FrmBootUpdate, formats every row and
    ''' sends them in index order, logging each row as Write or Empty.
    ''' </summary>
    Public Sub Btl_SendHexFile(stream As StreamReader)
        ' apro File hex 

        Dim Sline As String
        Dim LineIndex As Integer
        Dim ByLen, page, rec_type As Integer
        Dim CurrentBaseAddress As Integer = 0

        Dim ByAddr As ULong = 0
        Dim EELen As ULong = 0
        Dim EEIndex As Decimal

        Dim Buffer(4096) As Byte
        Dim RxBuffer(4096) As Byte

        'carico il prefisso specifico del device

        Dim CodeDeviceForm As eFamily = SelectDevice.Family

        _abort = False
        ''segnala caricamento programma
        'selezione Programma in base alla presenza recovery o application
        Dim MemoryMap(1671) As clsHwCom_Mem_cMemRow
        ' Rows 0 to 1535 are program memory from base 0, each built with its own index and the
        ' selected family.
        For LineIndex = 0 To 1535
            MemoryMap(LineIndex) = New clsHwCom_Mem_cMemRow(clsHwCom_Mem_cMemRow.eType.Program, 0, LineIndex, CodeDeviceForm)
        Next
        For LineIndex = 0 To 127
            ' Rows 1536 to 1663 map the EEPROM region based at &H7FC000.
            MemoryMap(LineIndex + 1536) = New clsHwCom_Mem_cMemRow(clsHwCom_Mem_cMemRow.eType.EEProm, &H7FC000, LineIndex, CodeDeviceForm)
        Next
        For LineIndex = 0 To 7
            ' Rows 1664 to 1671 map the configuration region at &HF80000.
            MemoryMap(LineIndex + 1536 + 128) = New clsHwCom_Mem_cMemRow(clsHwCom_Mem_cMemRow.eType.Configuration, &HF80000, LineIndex, CodeDeviceForm)
        Next

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'gestione Mem Reserved
        ByAddr = CType("&h" & FrmBootUpdate.Txt_EE_StartAdd.Text.Remove(0, 2), ULong)
        ' Both text boxes must begin with a two-character prefix such as "0x"; the rest is
        ' converted as VB hex, so "0x1000" gives 4096, and text that is not hex throws here before
        ' anything is sent.
        EELen = CType("&h" & FrmBootUpdate.Txt_EE_len.Text.Remove(0, 2), ULong)


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        'caricamento file intel diviso in 
        _MsgRich.AppendText("Reading HexFile" & vbCrLf)
        Sline = stream.ReadLine()
        ' ReadLine returns Nothing at end of stream, which VB compares as equal to "", so the loop
        ' ends at end of file or at the first blank line.
        Do Until Sline = ""

            ' Intel HEX layout: characters 1-2 hold the byte count, 3-6 the 16-bit offset and 7-8
            ' the record type, with data starting at character 9.
            ByLen = Integer.Parse(Sline.Chars(1) & Sline.Chars(2), Globalization.NumberStyles.HexNumber)
            LineIndex = Integer.Parse(Sline.Chars(3) & Sline.Chars(4) & Sline.Chars(5) & Sline.Chars(6), Globalization.NumberStyles.HexNumber)
            rec_type = Integer.Parse(Sline.Chars(7) & Sline.Chars(8), Globalization.NumberStyles.HexNumber)

            Select Case rec_type
                Case 0
                    ' The byte address, offset plus extended base, is halved into a word index;
                    ' for example, base &H10000 and offset &H0100 give &H8080.
                    LineIndex = (LineIndex + CurrentBaseAddress) / 2
                    ' page walks the data field four hex characters, one 16-bit word, at a time; a
                    ' ByLen of 16 means 32 characters and 8 words.
                    For page = 0 To ByLen * 2 - 1 Step 4
                        Dim TmpRet As Boolean = False
                        ' Each word is offered to the rows in order until one InsertData accepts
                        ' it; if none does, the method stops before any programming.
                        For RowNr As Integer = 0 To 1671
                            TmpRet = MemoryMap(RowNr).InsertData(LineIndex, Sline.Substring(9 + page, 4))
                            If TmpRet Then Exit For
                        Next
                        If TmpRet = False Then
                            _MsgRich.AppendText("Bad Hex file: 0x" & LineIndex.ToString("X8") & " Address out of range" & vbCrLf)
                            Exit Sub
                        End If
                        LineIndex += 1
                    Next
                ' The end-of-file record needs no action; reading simply continues until the loop
                ' condition ends it.
                Case 1
                    ' conteggio variable


                Case 4
                    ' An extended linear address record supplies the upper 16 bits of later
                    ' addresses, so "0001" sets the base to &H10000.
                    CurrentBaseAddress = Integer.Parse(Sline.Chars(9) & Sline.Chars(10) & Sline.Chars(11) & Sline.Chars(12), Globalization.NumberStyles.HexNumber)
                    CurrentBaseAddress <<= 16

                ' Any other record type aborts before the target is touched.
                Case Else
                    _MsgRich.AppendText("Unknown hex record type " & vbCrLf)
                    Exit Sub

            End Select
            'read next line
            Sline = stream.ReadLine

        Loop

        ' osservo write in flash

        _MsgRich.ScrollToCaret()
        ' page is reused as the family's row size; the first-row read below asks for page * 3
        ' bytes, for example 1024 * 3 = 3072, which fits the 4097-byte buffer.
        Select Case CodeDeviceForm
            Case eFamily.dsPIC30F
                page = PM30F_ROW_SIZE
            Case eFamily.dsPIC33E
                page = 1024
            Case eFamily.dsPIC33F
                page = 512
            Case Else
                page = 512
        End Select

        Dim vs As String
        'leggo la prima riga programma e inserisco nella prima riga di memoria quella dispositivo
        _MsgRich.AppendText("Reading Target " & vbCrLf)

        ' Command &H2 with a zero three-byte address reads the target's first row; a reply shorter
        ' than 6 bytes aborts.
        Buffer(0) = &H2
        Buffer(1) = &H0
        Buffer(2) = &H0
        Buffer(3) = &H0

        If MsgTxRx(Buffer, 4, RxBuffer, (page * 3), en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500) < 6 Then
            _MsgRich.AppendText("Target not responding " & vbCrLf)
            Exit Sub
        End If

        ' The first two 3-byte groups are reversed and padded with "00" into four words that
        ' overwrite addresses 0 to 3 of row 0; reply bytes 11 22 33 44 55 66 become "3322",
        ' "1100", "6655" and "4400".
        vs = RxBuffer(2).ToString("X2")
        vs &= RxBuffer(1).ToString("X2")
        vs &= RxBuffer(0).ToString("X2")
        vs &= "00"
        vs &= RxBuffer(5).ToString("X2")
        vs &= RxBuffer(4).ToString("X2")
        vs &= RxBuffer(3).ToString("X2")
        vs &= "00"

        MemoryMap(0).InsertData(0, vs.Substring(0, 4))
        MemoryMap(0).InsertData(1, vs.Substring(4, 4))
        MemoryMap(0).InsertData(2, vs.Substring(8, 4))
        MemoryMap(0).InsertData(3, vs.Substring(12, 4))

        Dim index As Integer

        If FrmBootUpdate.Cbx_PresBootArea.Checked = True Then
            ' Rows 0 and 1 cover addresses 0 to &HFFF, 2048 each, matching the log line.
            MemoryMap(0).reserve(&H0, (2048 - 1))
            MemoryMap(1).reserve(&H800, (2048 - 1))
            _MsgRich.AppendText("Preserve Boot Area 0x0 to 0xFFF " & vbCrLf)

        End If

        If FrmBootUpdate.Cbx_PresRegister.Checked Then

            ' A row index is the address divided by 2048: 85 * 2048 = &H2A800 and 170 * 2048 =
            ' &H55000.
            MemoryMap(85).reserve(&H2A800, (2048 - 1))
            MemoryMap(170).reserve(&H55000, (2048 - 1))
            _MsgRich.AppendText("Preserve Register Area 0x2A800 to 0x2AFFF " & vbCrLf)
            _MsgRich.AppendText("Preserve Register Area 0x55000 to 0x557FF " & vbCrLf)
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''

        If FrmBootUpdate.Cbx_PresEEData.Checked Then
            ' One reservation per 2048-address row; a start of &H10000 with length &H1000 reserves
            ' rows 32 and 33.
            For EEIndex = ByAddr To ByAddr + EELen - 1 Step 2048
                MemoryMap(EEIndex \ 2048).reserve(EEIndex, (2048 - 1))
            Next
            _MsgRich.AppendText("Preserve EE Data Area" & Format(ByAddr, "X") & " to " & Format(ByAddr + EELen, "X") & vbCrLf)

        End If

        ' Every insert and reservation is finished before any row is formatted, and every row is
        ' formatted before the first one is sent.
        For index = 0 To 1671
            MemoryMap(index).FormatData()
        Next

        ' Pauses two seconds before the first row is sent.
        Thread.Sleep(2000)
        _MsgRich.AppendText("Programming Device " & vbCrLf)

        For index = 0 To 1671
            ' Each row receives this instance for sending; True is logged as Write and False as
            ' Empty.
            Dim retval As Boolean = MemoryMap(index).SendData(Me)


            _MsgRich.AppendText("Programming Device : " & index & " - " & MemoryMap(index).RecordAddress.ToString("X8") & " - " & IIf(retval, "Write", "Empty") & vbCrLf)
            _MsgRich.ScrollToCaret()
        Next

    End Sub

    ''' <summary> Cancella il contenuto della memoria EEPROM </summary>
    Public Sub Btl_EraseEEData()
        ' Fills the configured address range with "FFFF" words in a program-only memory map and
        ' sends every row to the target.
        Dim I As Long

        Dim ByAddr As ULong = 0
        Dim ByLen As ULong = 0
        Dim EEIndex As Decimal

        Dim ret As Boolean
        Dim index As Integer = 0
        Dim Buffer(4096) As Byte
        Dim RxBuffer(4096) As Byte
        Dim via_reti As Integer
        Dim CodeDeviceForm As eFamily = SelectDevice.Family
        'Carico le variabili Calcolate dove caricare il codice.
        'codice di Programma Selezionato
        If FrmBootUpdate.Cbx_PresEEData.Checked Then
            ' With data preservation on, the method refuses to run and sends nothing.
            _MsgRich.AppendText("Preserve Data Flags Active : EE data Write Protected" & vbCrLf)
            Exit Sub
        End If

        _abort = False
        ''segnala caricamento programma
        'selezione Programma in base alla presenza recovery o application
        Dim MemoryMap(1535) As clsHwCom_Mem_cMemRow
        ' Only the 1536 program rows exist here, so the erase range must fall inside them.
        For index = 0 To 1535
            MemoryMap(index) = New clsHwCom_Mem_cMemRow(clsHwCom_Mem_cMemRow.eType.Program, 0, index, CodeDeviceForm)
        Next

        'gestione Mem Reserved
        ByAddr = CType("&h" & FrmBootUpdate.Txt_EE_StartAdd.Text.Remove(0, 2), ULong)
        ByLen = CType("&h" & FrmBootUpdate.Txt_EE_len.Text.Remove(0, 2), ULong)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            _MsgRich.AppendText("Erase EE Data Areafrom " & FrmBootUpdate.Txt_EE_StartAdd.Text & _
                                " length " & FrmBootUpdate.Txt_EE_len.Text & vbCrLf)

            For I = ByAddr To (ByAddr + ByLen) - 1 Step 2
                ' One "FFFF" word is inserted per two addresses, in row I \ 2048; start &H1000
                ' with length &H100 puts 128 words into row 2.
                ret = MemoryMap(CType(I \ 2048, Integer)).InsertData(I, "FFFF")
            Next
            _MsgRich.ScrollToCaret()
            ' osservo write in flash
            Select Case CodeDeviceForm
                Case eFamily.dsPIC30F
                    via_reti = PM30F_ROW_SIZE
                Case eFamily.dsPIC33E
                    via_reti = 1024
                Case eFamily.dsPIC33F
                    via_reti = 512
                Case Else
                    via_reti = 512
            End Select

            Dim vs As String
            'leggo la prima riga programma e inserisco nella prima riga di memoria quella dispositivo
            _MsgRich.AppendText("Reading Target " & vbCrLf)

            Buffer(0) = &H2
            Buffer(1) = &H0
            Buffer(2) = &H0
            Buffer(3) = &H0

            ' The same first-row read as in Btl_SendHexFile, but here the reply length is not
            ' checked.
            MsgTxRx(Buffer, 4, RxBuffer, (via_reti * 3), en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)

            vs = RxBuffer(2).ToString("X2")
            vs &= RxBuffer(1).ToString("X2")
            vs &= RxBuffer(0).ToString("X2")
            vs &= "00"
            vs &= RxBuffer(5).ToString("X2")
            vs &= RxBuffer(4).ToString("X2")
            vs &= RxBuffer(3).ToString("X2")
            vs &= "00"

            If FrmBootUpdate.Cbx_PresEEData.Checked Then
                For EEIndex = ByAddr To ByAddr + ByLen - 1 Step 2048
                    MemoryMap(EEIndex \ 2048).reserve(EEIndex, (2048 - 1))
                Next
                _MsgRich.AppendText("Preserve EE Data Area" & Format(ByAddr, "X") & " to " & Format(ByAddr + ByLen, "X") & vbCrLf)

        End If
        ' Every program row is formatted and then sent, including rows the erase range never
        ' touched.
        For index = 0 To MemoryMap.Length - 1
            MemoryMap(index).FormatData()
        Next

        Thread.Sleep(2000)
        _MsgRich.AppendText("Programming Device " & vbCrLf)

        For index = 0 To MemoryMap.Length - 1
            ret = MemoryMap(index).SendData(Me)
            _MsgRich.AppendText("Programming Device : " & index & " - " & MemoryMap(index).RecordAddress.ToString("X8") & " - " & IIf(ret, "Write", "Empty") & vbCrLf)
            _MsgRich.ScrollToCaret()
        Next

    End Sub
    ''' <summary> Definisce una area da non modificare con determinate beahvior </summary>
    ''' <name="add">Indirizzo di memoria </name>
    ''' <name="size"> Dimensione in BYTE dell'area</name>
    ''' <remarks>// Segnale di area write protected  </remarks>
    Public Sub Btl_Reserve(add As UInteger, size As UInteger)

    End Sub

    ''' <summary> Reset and exit from bootloader mod and execute the Programm reset  </summary>
    Public Sub Btl_RstAndExit()
        ' Sends the single reset command &H8 in TX_ONLY mode, with receive length 0, so no reply
        ' is awaited.
        Dim B_Buffer(4) As Byte
        Dim B_ReadBuff(4) As Byte
        Dim LenCmd As Integer
        B_Buffer(0) = &H8
        LenCmd = 1
        MsgTxRx(B_Buffer, LenCmd, B_ReadBuff, 0, en_TxRxMode.TX_ONLY, 0, 500)
        _MsgRich.AppendText("Reset Targhet " & vbCrLf)
        _MsgRich.AppendText("Go On Application. " & vbCrLf)

        _MsgRich.ScrollToCaret()

    End Sub
    ''' <summary>
    ''' Requests one row of program memory with command &amp;H2 and prints it to the text box in
    ''' lines of 16 decimal byte values, each preceded by a running address.
    ''' </summary>
    Public Sub Btl_ReadPM()
        Dim i, k As Integer
        Dim tmp As UShort
        Dim DimPage As Integer
        Dim Buffer(100) As Byte
        Dim Rd(4096) As Byte


        Select Case SelectDevice.Family
            Case eFamily.dsPIC30F
                DimPage = PM30F_ROW_SIZE
            Case eFamily.dsPIC33E
                DimPage = 1024
            Case eFamily.dsPIC33F
                DimPage = 512
            Case Else
                DimPage = 512
        End Select

        ' tmp is rounded down to a multiple of twice the row size; for 512 or 1024 this leaves
        ' 4096 unchanged, because 4096 is divisible by 1024 and by 2048.
        tmp = 4096
        tmp = tmp - (tmp Mod (DimPage * 2))

        Buffer(0) = &H2
        ' Bytes 1 and 3 both receive the low byte of tmp and byte 2 its high byte, so 4096 is sent
        ' as 00 10 00.
        Buffer(1) = CType(tmp And &HFF, Byte)
        Buffer(2) = CType((tmp >> 8) And &HFF, Byte)
        Buffer(3) = CType((tmp >> 0) And &HFF, Byte)

        Dim CmdLen As Integer = 4 'comando e tre byte di indirizzo

        'invio e ricezione Msg


        k = MsgTxRx(Buffer, CmdLen, Rd, DimPage * 3, en_TxRxMode.RX_NO_PROTO_FIXLEN, 100, 2000)
        ' Any exception during printing is swallowed silently.
        Try
            ' Each pass prints the address and 16 bytes, with i advanced inside the body as well
            ' as by Next.
            For i = 0 To DimPage * 3 - 1
                ' The address and the bytes are written as decimal numbers with no separators
                ' between the bytes.
                _MsgRich.AppendText(CType(tmp, String) & " ")
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String)) : i += 1
                _MsgRich.AppendText(CType(Rd(i), String))
                _MsgRich.AppendText(vbCrLf)
                ' The printed address advances by 8 for each line of 16 bytes.
                tmp += 4 * 2
            Next
            _MsgRich.ScrollToCaret()
        Catch ex As Exception

        End Try

    End Sub


#End Region

End Class
