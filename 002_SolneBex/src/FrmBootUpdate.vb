' Form that updates device firmware through a bootloader, using the shared ClsHwCom object in
' vCom, which must be assigned before the form loads. The hex file path lives in
' FrmMain.FileMan.LocalStoreApp.LastFullHexName; it is set by the file dialog or by
' AutomatedDownload and read when sending. A full update runs in order: start boot mode (command,
' 500 ms pause, read ID), send the hex file, then reset and exit. Send errors are written to
' Rich_MsgList and recorded in Flg_UpdateFailed, which AutomatedDownload turns into its return
' value.
Imports System
Imports System.IO
Imports System.Threading

Public Class FrmBootUpdate
    Public vCom As ClsHwCom
    Private Flg_abort As Boolean
    ''' <summary>
    ''' Cleared at the start of each update and set True only when sending or resetting throws, so
    ''' it reflects the latest run only.
    ''' </summary>
    Private Flg_UpdateFailed As Boolean
    Private Sub FrmBootUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flg_abort = False
        Rich_MsgList.Clear()
        ' Btl_Init is handed the message box, so vCom must already be set when the form is shown.
        Call vCom.Btl_Init(Rich_MsgList)
        Tbx_HexFile.Text = FrmMain.FileMan.LocalStoreApp.LastFullHexName
    End Sub

    Private Sub Btn_UpdateFw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_UpdateFw.Click
        Flg_abort = False
        Flg_UpdateFailed = False
        ' An empty stored path skips the update without a message and leaves Flg_UpdateFailed
        ' False.
        If FrmMain.FileMan.LocalStoreApp.LastFullHexName <> "" Then

            Dim sr As StreamReader = Nothing
            Try
                sr = New StreamReader(FrmMain.FileMan.LocalStoreApp.LastFullHexName)
                vCom.Btl_SendHexFile(sr)
                ' Reached only if the whole file was sent without an exception; a failed send
                ' skips the reset.
                vCom.Btl_RstAndExit()
            Catch ex As Exception 'All exceptions of type Exception will be caught by this block.
                Flg_UpdateFailed = True
                Rich_MsgList.AppendText("Firmware update failed: " & ex.Message & Environment.NewLine)
            Finally
                ' Runs on success and failure alike, so the hex file is always closed.
                If sr IsNot Nothing Then sr.Dispose()
            End Try
        End If
    End Sub

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        Flg_abort = True
        Close()
    End Sub

    Private Sub Btn_BootModeStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_BootModeStart.Click
        Flg_abort = False
        vCom.Cmd_BootLoaderStart()
        ' The pause separates the bootloader start command from the ID read.
        Thread.Sleep(500)
        vCom.Btl_ReadID()
    End Sub

    Private Sub Btn_BootModeExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_BootModeExit.Click
        Flg_abort = False
        vCom.Btl_RstAndExit()
    End Sub

    Private Sub Btn_SeletFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SeletFile.Click
        ofd_load.AddExtension = True
        If (FrmMain.FileMan.LocalStoreApp.LastFullHexName <> "") Then
            ' Opens the dialog in the folder of the last chosen file, only when one is stored.
            ofd_load.InitialDirectory = System.IO.Path.GetDirectoryName(FrmMain.FileMan.LocalStoreApp.LastFullHexName)
        End If
        ofd_load.FileName = FrmMain.FileMan.LocalStoreApp.LastFullHexName
        ofd_load.Multiselect = False
        ofd_load.Filter = "File OBE FW Dratemex (*.Hex)|*.Hex;*.hex"
        If ofd_load.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FrmMain.FileMan.LocalStoreApp.LastFullHexName = ofd_load.FileName
            Tbx_HexFile.Text = FrmMain.FileMan.LocalStoreApp.LastFullHexName
            Dim FileStream As System.IO.Stream

            Try
                ' Opens the file for reading and closes it at once; any error is ignored, so the
                ' new path stays selected even if the file cannot be opened.
                FileStream = System.IO.File.Open(FrmMain.FileMan.LocalStoreApp.LastFullHexName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                FileStream.Close()
                FileStream.Dispose()
            Catch 'All exceptions of type Exception will be caught by this block.
                ' Do nothing
            End Try

        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        vCom.Btl_ReadID()
    End Sub

    Private Sub Btn_ClearMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ClearMonitor.Click
        Rich_MsgList.Clear()
    End Sub

#Region "CallBack"


    Private Delegate Function AutomatedDownload_CallBack(ByVal FileName As String) As Boolean
    ''' <summary>
    ''' Runs on the UI thread, marshalling the call when needed. It returns False when the hex file
    ''' could not be sent.
    ''' </summary>
    Public Function AutomatedDownload(ByVal Filename As String) As Boolean
        Dim Result As Boolean
        ' From a worker thread, the method calls itself again on the UI thread through Invoke,
        ' which waits for the result and returns it boxed, hence CBool.
        If (Me.InvokeRequired) Then
            Dim d As New AutomatedDownload_CallBack(AddressOf AutomatedDownload)
            Result = CBool(Me.Invoke(d, New Object() {Filename}))
        Else
            Flg_abort = False

            Tbx_HexFile.Text = Filename
            FrmMain.FileMan.LocalStoreApp.LastFullHexName = Filename
            Dim MyEventArgs As New EventArgs

            ' The button handlers are called directly in boot-then-update order; exceptions from
            ' the boot start are not caught here and reach the caller.
            Btn_BootModeStart_Click(Me, MyEventArgs)
            Btn_UpdateFw_Click(Me, MyEventArgs)
            ' For example, if sending throws, Flg_UpdateFailed is True and the function returns
            ' False.
            Result = Not Flg_UpdateFailed
        End If
        Return Result
    End Function
#End Region

    Private Sub Btn_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Stop.Click
        Me.Flg_abort = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            ' An erase error is shown in the message list instead of propagating.
            vCom.Btl_EraseEEData()
        Catch ex As Exception
            Rich_MsgList.AppendText("EE data erase failed: " & ex.Message & Environment.NewLine)
        End Try
    End Sub
End Class
