<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrlComm
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label_fw = New System.Windows.Forms.Label
        Me.lblUSBGateway = New System.Windows.Forms.Label
        Me.cboCOM = New System.Windows.Forms.ComboBox
        Me.Button_Connect = New System.Windows.Forms.Button
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Cbk_Demo = New System.Windows.Forms.CheckBox
        Me.Btn_MsgWin = New System.Windows.Forms.Button
        Me.Button_UnConnect = New System.Windows.Forms.Button
        Me.Bar_ProcessMsg = New System.Windows.Forms.ProgressBar
        Me.Chk_Autoconnect = New System.Windows.Forms.CheckBox
        Me.TimerConnection = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label_fw
        '
        Me.Label_fw.AutoSize = True
        Me.Label_fw.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_fw.Location = New System.Drawing.Point(144, 48)
        Me.Label_fw.Name = "Label_fw"
        Me.Label_fw.Size = New System.Drawing.Size(19, 13)
        Me.Label_fw.TabIndex = 15
        Me.Label_fw.Text = "??"
        '
        'lblUSBGateway
        '
        Me.lblUSBGateway.AutoSize = True
        Me.lblUSBGateway.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUSBGateway.Location = New System.Drawing.Point(144, 3)
        Me.lblUSBGateway.Name = "lblUSBGateway"
        Me.lblUSBGateway.Size = New System.Drawing.Size(125, 13)
        Me.lblUSBGateway.TabIndex = 14
        Me.lblUSBGateway.Text = "Serial Port USB Gateway"
        '
        'cboCOM
        '
        Me.cboCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCOM.FormattingEnabled = True
        Me.cboCOM.IntegralHeight = False
        Me.cboCOM.Location = New System.Drawing.Point(147, 19)
        Me.cboCOM.Name = "cboCOM"
        Me.cboCOM.Size = New System.Drawing.Size(282, 21)
        Me.cboCOM.Sorted = True
        Me.cboCOM.TabIndex = 13
        '
        'Button_Connect
        '
        Me.Button_Connect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Connect.Location = New System.Drawing.Point(3, 3)
        Me.Button_Connect.Name = "Button_Connect"
        Me.Button_Connect.Size = New System.Drawing.Size(135, 37)
        Me.Button_Connect.TabIndex = 12
        Me.Button_Connect.Text = "Connect"
        Me.Button_Connect.UseVisualStyleBackColor = True
        '
        'SerialPort1
        '
        '
        'Cbk_Demo
        '
        Me.Cbk_Demo.AutoSize = True
        Me.Cbk_Demo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Cbk_Demo.Location = New System.Drawing.Point(342, 2)
        Me.Cbk_Demo.Name = "Cbk_Demo"
        Me.Cbk_Demo.Size = New System.Drawing.Size(86, 17)
        Me.Cbk_Demo.TabIndex = 17
        Me.Cbk_Demo.Text = "Offline Mode"
        Me.Cbk_Demo.UseVisualStyleBackColor = True
        '
        'Btn_MsgWin
        '
        Me.Btn_MsgWin.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_MsgWin.Location = New System.Drawing.Point(361, 44)
        Me.Btn_MsgWin.Name = "Btn_MsgWin"
        Me.Btn_MsgWin.Size = New System.Drawing.Size(68, 20)
        Me.Btn_MsgWin.TabIndex = 18
        Me.Btn_MsgWin.Text = "Msg Win"
        Me.Btn_MsgWin.UseVisualStyleBackColor = True
        '
        'Button_UnConnect
        '
        Me.Button_UnConnect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_UnConnect.Location = New System.Drawing.Point(3, 39)
        Me.Button_UnConnect.Name = "Button_UnConnect"
        Me.Button_UnConnect.Size = New System.Drawing.Size(135, 22)
        Me.Button_UnConnect.TabIndex = 19
        Me.Button_UnConnect.Text = "Disconnect"
        Me.Button_UnConnect.UseVisualStyleBackColor = True
        '
        'Bar_ProcessMsg
        '
        Me.Bar_ProcessMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bar_ProcessMsg.ForeColor = System.Drawing.Color.Yellow
        Me.Bar_ProcessMsg.Location = New System.Drawing.Point(147, 39)
        Me.Bar_ProcessMsg.MarqueeAnimationSpeed = 20
        Me.Bar_ProcessMsg.Name = "Bar_ProcessMsg"
        Me.Bar_ProcessMsg.Size = New System.Drawing.Size(282, 5)
        Me.Bar_ProcessMsg.Step = 1
        Me.Bar_ProcessMsg.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.Bar_ProcessMsg.TabIndex = 20
        Me.Bar_ProcessMsg.Value = 100
        Me.Bar_ProcessMsg.Visible = False
        '
        'Chk_Autoconnect
        '
        Me.Chk_Autoconnect.AutoSize = True
        Me.Chk_Autoconnect.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Chk_Autoconnect.Location = New System.Drawing.Point(269, 2)
        Me.Chk_Autoconnect.Name = "Chk_Autoconnect"
        Me.Chk_Autoconnect.Size = New System.Drawing.Size(73, 17)
        Me.Chk_Autoconnect.TabIndex = 21
        Me.Chk_Autoconnect.Text = "AutoConn"
        Me.Chk_Autoconnect.UseVisualStyleBackColor = True
        '
        'TimerConnection
        '
        Me.TimerConnection.Enabled = True
        Me.TimerConnection.Interval = 200
        '
        'CrlComm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Chk_Autoconnect)
        Me.Controls.Add(Me.Bar_ProcessMsg)
        Me.Controls.Add(Me.Button_UnConnect)
        Me.Controls.Add(Me.Btn_MsgWin)
        Me.Controls.Add(Me.Cbk_Demo)
        Me.Controls.Add(Me.Label_fw)
        Me.Controls.Add(Me.lblUSBGateway)
        Me.Controls.Add(Me.cboCOM)
        Me.Controls.Add(Me.Button_Connect)
        Me.Name = "CrlComm"
        Me.Size = New System.Drawing.Size(441, 66)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_fw As System.Windows.Forms.Label
    Friend WithEvents lblUSBGateway As System.Windows.Forms.Label
    Friend WithEvents cboCOM As System.Windows.Forms.ComboBox
    Friend WithEvents Button_Connect As System.Windows.Forms.Button
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Cbk_Demo As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_MsgWin As System.Windows.Forms.Button
    Friend WithEvents Button_UnConnect As System.Windows.Forms.Button
    Friend WithEvents Bar_ProcessMsg As System.Windows.Forms.ProgressBar
    Friend WithEvents Chk_Autoconnect As System.Windows.Forms.CheckBox
    Friend WithEvents TimerConnection As System.Windows.Forms.Timer

End Class
