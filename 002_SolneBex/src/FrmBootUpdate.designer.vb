<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBootUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Btn_BootModeStart = New System.Windows.Forms.Button()
        Me.Btn_BootModeExit = New System.Windows.Forms.Button()
        Me.Btn_UpdateFw = New System.Windows.Forms.Button()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Rich_MsgList = New System.Windows.Forms.RichTextBox()
        Me.ofd_load = New System.Windows.Forms.OpenFileDialog()
        Me.Tbx_HexFile = New System.Windows.Forms.TextBox()
        Me.Btn_SeletFile = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Btn_Stop = New System.Windows.Forms.Button()
        Me.Txt_EE_len = New System.Windows.Forms.TextBox()
        Me.Txt_EE_StartAdd = New System.Windows.Forms.TextBox()
        Me.Cbx_PresEEData = New System.Windows.Forms.CheckBox()
        Me.Lbl_EE_StartAdd = New System.Windows.Forms.Label()
        Me.Lbl_EE_len = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Cbx_PresBootArea = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Cbx_PresRegister = New System.Windows.Forms.CheckBox()
        Me.Btn_ClearMonitor = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_BootModeStart
        '
        Me.Btn_BootModeStart.Location = New System.Drawing.Point(25, 22)
        Me.Btn_BootModeStart.Name = "Btn_BootModeStart"
        Me.Btn_BootModeStart.Size = New System.Drawing.Size(115, 26)
        Me.Btn_BootModeStart.TabIndex = 0
        Me.Btn_BootModeStart.Text = "Boot Mode Start"
        Me.Btn_BootModeStart.UseVisualStyleBackColor = True
        '
        'Btn_BootModeExit
        '
        Me.Btn_BootModeExit.Location = New System.Drawing.Point(25, 54)
        Me.Btn_BootModeExit.Name = "Btn_BootModeExit"
        Me.Btn_BootModeExit.Size = New System.Drawing.Size(115, 26)
        Me.Btn_BootModeExit.TabIndex = 1
        Me.Btn_BootModeExit.Text = "Boot Mode Exit"
        Me.Btn_BootModeExit.UseVisualStyleBackColor = True
        '
        'Btn_UpdateFw
        '
        Me.Btn_UpdateFw.Location = New System.Drawing.Point(424, 54)
        Me.Btn_UpdateFw.Name = "Btn_UpdateFw"
        Me.Btn_UpdateFw.Size = New System.Drawing.Size(115, 26)
        Me.Btn_UpdateFw.TabIndex = 2
        Me.Btn_UpdateFw.Text = "Update Firmare"
        Me.Btn_UpdateFw.UseVisualStyleBackColor = True
        '
        'Btn_Close
        '
        Me.Btn_Close.Location = New System.Drawing.Point(461, 260)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(78, 54)
        Me.Btn_Close.TabIndex = 3
        Me.Btn_Close.Text = "Close"
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Rich_MsgList
        '
        Me.Rich_MsgList.Location = New System.Drawing.Point(25, 191)
        Me.Rich_MsgList.Name = "Rich_MsgList"
        Me.Rich_MsgList.Size = New System.Drawing.Size(430, 123)
        Me.Rich_MsgList.TabIndex = 4
        Me.Rich_MsgList.Text = ""
        '
        'ofd_load
        '
        Me.ofd_load.FileName = "OBE10.s19"
        '
        'Tbx_HexFile
        '
        Me.Tbx_HexFile.Location = New System.Drawing.Point(156, 28)
        Me.Tbx_HexFile.Name = "Tbx_HexFile"
        Me.Tbx_HexFile.Size = New System.Drawing.Size(326, 20)
        Me.Tbx_HexFile.TabIndex = 5
        '
        'Btn_SeletFile
        '
        Me.Btn_SeletFile.Location = New System.Drawing.Point(488, 28)
        Me.Btn_SeletFile.Name = "Btn_SeletFile"
        Me.Btn_SeletFile.Size = New System.Drawing.Size(43, 22)
        Me.Btn_SeletFile.TabIndex = 6
        Me.Btn_SeletFile.Text = "...."
        Me.Btn_SeletFile.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 175)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Message List"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(153, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Selected File"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(156, 54)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(115, 26)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Read Id"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Btn_Stop
        '
        Me.Btn_Stop.Location = New System.Drawing.Point(460, 222)
        Me.Btn_Stop.Name = "Btn_Stop"
        Me.Btn_Stop.Size = New System.Drawing.Size(78, 32)
        Me.Btn_Stop.TabIndex = 10
        Me.Btn_Stop.Text = "Stop"
        Me.Btn_Stop.UseVisualStyleBackColor = True
        Me.Btn_Stop.Visible = False
        '
        'Txt_EE_len
        '
        Me.Txt_EE_len.Location = New System.Drawing.Point(216, 29)
        Me.Txt_EE_len.Name = "Txt_EE_len"
        Me.Txt_EE_len.Size = New System.Drawing.Size(100, 20)
        Me.Txt_EE_len.TabIndex = 11
        Me.Txt_EE_len.Text = "0x4000"
        Me.Txt_EE_len.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txt_EE_StartAdd
        '
        Me.Txt_EE_StartAdd.Location = New System.Drawing.Point(110, 29)
        Me.Txt_EE_StartAdd.Name = "Txt_EE_StartAdd"
        Me.Txt_EE_StartAdd.Size = New System.Drawing.Size(100, 20)
        Me.Txt_EE_StartAdd.TabIndex = 12
        Me.Txt_EE_StartAdd.Text = "0x00008000"
        Me.Txt_EE_StartAdd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Cbx_PresEEData
        '
        Me.Cbx_PresEEData.AutoSize = True
        Me.Cbx_PresEEData.Checked = True
        Me.Cbx_PresEEData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_PresEEData.Location = New System.Drawing.Point(9, 32)
        Me.Cbx_PresEEData.Name = "Cbx_PresEEData"
        Me.Cbx_PresEEData.Size = New System.Drawing.Size(94, 17)
        Me.Cbx_PresEEData.TabIndex = 13
        Me.Cbx_PresEEData.Text = "Preserve Data"
        Me.Cbx_PresEEData.UseVisualStyleBackColor = True
        '
        'Lbl_EE_StartAdd
        '
        Me.Lbl_EE_StartAdd.AutoSize = True
        Me.Lbl_EE_StartAdd.Location = New System.Drawing.Point(112, 13)
        Me.Lbl_EE_StartAdd.Name = "Lbl_EE_StartAdd"
        Me.Lbl_EE_StartAdd.Size = New System.Drawing.Size(97, 13)
        Me.Lbl_EE_StartAdd.TabIndex = 14
        Me.Lbl_EE_StartAdd.Text = "EE Data Start Addr"
        '
        'Lbl_EE_len
        '
        Me.Lbl_EE_len.AutoSize = True
        Me.Lbl_EE_len.Location = New System.Drawing.Point(226, 13)
        Me.Lbl_EE_len.Name = "Lbl_EE_len"
        Me.Lbl_EE_len.Size = New System.Drawing.Size(83, 13)
        Me.Lbl_EE_len.TabIndex = 15
        Me.Lbl_EE_len.Text = "EE Data Lenght"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Lbl_EE_len)
        Me.GroupBox1.Controls.Add(Me.Lbl_EE_StartAdd)
        Me.GroupBox1.Controls.Add(Me.Cbx_PresEEData)
        Me.GroupBox1.Controls.Add(Me.Txt_EE_StartAdd)
        Me.GroupBox1.Controls.Add(Me.Txt_EE_len)
        Me.GroupBox1.Location = New System.Drawing.Point(217, 111)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(321, 54)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Board EE Data"
        '
        'Cbx_PresBootArea
        '
        Me.Cbx_PresBootArea.AutoSize = True
        Me.Cbx_PresBootArea.Checked = True
        Me.Cbx_PresBootArea.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_PresBootArea.Location = New System.Drawing.Point(6, 19)
        Me.Cbx_PresBootArea.Name = "Cbx_PresBootArea"
        Me.Cbx_PresBootArea.Size = New System.Drawing.Size(149, 17)
        Me.Cbx_PresBootArea.TabIndex = 17
        Me.Cbx_PresBootArea.Text = "Reserve 0x0-0x0FFF Area"
        Me.Cbx_PresBootArea.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Cbx_PresRegister)
        Me.GroupBox2.Controls.Add(Me.Cbx_PresBootArea)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 111)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(185, 54)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Boot Loader Area"
        '
        'Cbx_PresRegister
        '
        Me.Cbx_PresRegister.AutoSize = True
        Me.Cbx_PresRegister.Checked = True
        Me.Cbx_PresRegister.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_PresRegister.Location = New System.Drawing.Point(6, 35)
        Me.Cbx_PresRegister.Name = "Cbx_PresRegister"
        Me.Cbx_PresRegister.Size = New System.Drawing.Size(148, 17)
        Me.Cbx_PresRegister.TabIndex = 18
        Me.Cbx_PresRegister.Text = "Reserve Register      Area"
        Me.Cbx_PresRegister.UseVisualStyleBackColor = True
        '
        'Btn_ClearMonitor
        '
        Me.Btn_ClearMonitor.Location = New System.Drawing.Point(460, 191)
        Me.Btn_ClearMonitor.Name = "Btn_ClearMonitor"
        Me.Btn_ClearMonitor.Size = New System.Drawing.Size(78, 23)
        Me.Btn_ClearMonitor.TabIndex = 19
        Me.Btn_ClearMonitor.Text = "Clear monitor"
        Me.Btn_ClearMonitor.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(424, 86)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(115, 26)
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "Erase EE Data"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'FrmBootUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 330)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Btn_ClearMonitor)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Btn_Stop)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_SeletFile)
        Me.Controls.Add(Me.Tbx_HexFile)
        Me.Controls.Add(Me.Rich_MsgList)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_UpdateFw)
        Me.Controls.Add(Me.Btn_BootModeExit)
        Me.Controls.Add(Me.Btn_BootModeStart)
        Me.Name = "FrmBootUpdate"
        Me.Text = "Boot & Update Firmware"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_BootModeStart As System.Windows.Forms.Button
    Friend WithEvents Btn_BootModeExit As System.Windows.Forms.Button
    Friend WithEvents Btn_UpdateFw As System.Windows.Forms.Button
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents Rich_MsgList As System.Windows.Forms.RichTextBox
    Friend WithEvents ofd_load As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Tbx_HexFile As System.Windows.Forms.TextBox
    Friend WithEvents Btn_SeletFile As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Btn_Stop As System.Windows.Forms.Button
    Friend WithEvents Txt_EE_len As System.Windows.Forms.TextBox
    Friend WithEvents Txt_EE_StartAdd As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_PresEEData As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_EE_StartAdd As System.Windows.Forms.Label
    Friend WithEvents Lbl_EE_len As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Cbx_PresBootArea As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_ClearMonitor As System.Windows.Forms.Button
    Friend WithEvents Cbx_PresRegister As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
