' Writes a parameter text file that starts with a versioned header line and continues with
' label-and-value lines, and checks that header when reading. A writer opened by the constructor
' or by ExportParameters is shared by the WriteFormattedString overloads. These overloads pad each
' label with FormatString to the column width, so that values line up. ExportParameters needs a
' path, reopens the writer, writes the header and a blank line, then closes the file.
' CheckFileTipe reads the first line from the reader field, which must already be open, and
' compares the version in that line with the constant.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO      ' Richiamo la libreria di FileIO

''' <summary>
''' ''' Classe per la gestione del file di Parametri: import / export
''' </summary>
''' <remarks></remarks>
Public Class clsParmsFileMng

    ''' <summary>
    ''' Version written into the export header and required by CheckFileTipe when reading.
    ''' </summary>
    Const MV_PFM_VER As String = "1.0"

    ''' <summary>
    ''' OK is 0, and the error codes follow in order from 1 to 4.
    ''' </summary>
    Public Enum ePFM_Result
        PFM_OK = 0
        PFM_NOPATH
        PFM_ERFILE
        PFM_ERRVER
        PFM_ERRPAR
    End Enum

    Structure stc_V10_Par
        Dim i As Integer
    End Structure


    Private m_sPath As String
    Private m_SW As StreamWriter
    Private m_SR As StreamReader
    ''' <summary>
    ''' Label width used by the formatted writers. Both constructors set it to 42, and NumColumns
    ''' can change it.
    ''' </summary>
    Private m_iCol As Int16


    Private uAP As stc_V10_Par

    Friend Sub New()
        m_sPath = String.Empty
        m_SW = Nothing
        m_iCol = 42
    End Sub

    ''' <summary>
    ''' Opens the writer at once with append off, so an existing file at sPath is emptied.
    ''' </summary>
    Friend Sub New(ByVal sPath As String)
        m_sPath = sPath
        m_SW = FileIO.FileSystem.OpenTextFileWriter(m_sPath, False)
        m_iCol = 42
    End Sub

    ' --- GESTIONE PARAMETRI ---
    Friend Property FilePath()
        Get
            Return m_sPath
        End Get
        Set(ByVal value)
            m_sPath = value
            If Not m_SW Is Nothing Then
                m_SW.Close()
                m_SW.Dispose()
            End If
        End Set
    End Property

    Friend Property NumColumns()
        Get
            Return m_iCol
        End Get
        Set(ByVal value)
            m_iCol = value
        End Set
    End Property

    ''' <summary>
    ''' Pads or cuts a label to a fixed width so that the ": value" text starts in the same column
    ''' on every line.
    ''' </summary>
    Private Function FormatString(ByVal sMsg As String, ByVal iLen As Int16, _
                         Optional ByVal sChr As String = "_") As String
        ' A label as long as the width or longer is cut to width minus one. With width 42, a
        ' 50-character label becomes 41 characters.
        If sMsg.Length >= iLen Then
            Return sMsg.Substring(0, iLen - 1)
        End If

        ' With width 42, PAR_A plus a space is 6 characters, followed by 36 fill characters, for
        ' 42 in total.
        sMsg = sMsg & Chr(32)
        Return sMsg & New String(sChr, iLen - sMsg.Length)
    End Function

    Friend Sub WriteFormattedString(ByVal sMsg As String)
        m_SW.WriteLine(sMsg)
    End Sub

    Friend Sub WriteFormattedString(ByVal sMsg As String, ByVal iVal As Int16)
        sMsg = FormatString(sMsg, m_iCol)
        sMsg = sMsg & ": " & iVal.ToString
        m_SW.WriteLine(sMsg)
    End Sub

    Friend Sub WriteFormattedString(ByVal sMsg As String, ByVal iVal As Integer)
        sMsg = FormatString(sMsg, m_iCol)
        sMsg = sMsg & ": " & iVal.ToString
        m_SW.WriteLine(sMsg)
    End Sub

    Friend Sub WriteFormattedString(ByVal sMsg As String, ByVal fVal As Single)
        sMsg = FormatString(sMsg, m_iCol)
        ' One to six decimals: 2 is written as 2.0, and 1.25 as 1.25.
        sMsg = sMsg & ": " & Format(fVal, "0.0#####")
        m_SW.WriteLine(sMsg)
    End Sub

    Friend Sub WriteFormattedString(ByVal sMsg As String, ByVal fVal As Boolean)
        sMsg = FormatString(sMsg, m_iCol)
        If fVal Then
            sMsg = sMsg & ": " & "TRUE"
            m_SW.WriteLine(sMsg)
        Else
            sMsg = sMsg & ": " & "FALSE"
            m_SW.WriteLine(sMsg)
        End If
    End Sub


    Private Sub DbgExportParmsAX()


    End Sub

    Private Sub ExportParmsV10(ByRef str As stc_V10_Par)

    End Sub

    ''' <summary>
    ''' Returns PFM_NOPATH without touching any file when no path is set. Otherwise it returns
    ''' PFM_OK after closing the file.
    ''' </summary>
    Friend Function ExportParameters(ByRef str As stc_V10_Par) As ePFM_Result
        If m_sPath = String.Empty Then
            Return ePFM_Result.PFM_NOPATH
        End If

        If Not m_SW Is Nothing Then
            m_SW.Close()
        End If
        ' Append is off, so each export replaces the file's contents.
        m_SW = FileIO.FileSystem.OpenTextFileWriter(m_sPath, False)
        ' scrivo il dialetto: versione
        Dim sMsg As String = "~!~ " & "OBE 10 Configuration File" & " -- Ver: " & MV_PFM_VER
        WriteFormattedString(sMsg)
        WriteFormattedString(String.Empty)

        ' scrivo i parametri: ognuno nella forma PAR_name : val
        ExportParmsV10(str)

        ' fine scrittura
        m_SW.Close()
        Return ePFM_Result.PFM_OK
    End Function

    ''' <summary>
    ''' Returns PFM_ERFILE when the first line lacks the ~!~ marker, and PFM_ERRVER when the version
    ''' differs from the constant.
    ''' </summary>
    Private Function CheckFileTipe() As ePFM_Result

        Dim iStart As Int16
        Dim iLen As Int16
        Dim sMsg As String
        Dim sLine As String = m_SR.ReadLine

        If sLine.Substring(0, 3) = "~!~" Then
            '======================================================================================================================
            iStart = sLine.IndexOf(":") + 1
            iLen = sLine.Length - iStart
            sMsg = sLine.Substring(iStart, iLen)
            sMsg = sMsg.Trim
            If sMsg <> MV_PFM_VER Then
                Return ePFM_Result.PFM_ERRVER
            End If

            Return ePFM_Result.PFM_OK
        Else
            '======================================================================================================================

            Return ePFM_Result.PFM_ERFILE
        End If

    End Function

    Private Function ImportParmsV10(ByVal sVer As String, ByVal sNum As String, ByRef str As stc_V10_Par) As ePFM_Result


    End Function

    Friend Function ImportParameters(ByRef str As stc_V10_Par) As ePFM_Result
    End Function


End Class
