<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.BtnSend = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Txb_IPaddress = New System.Windows.Forms.TextBox()
        Me.Btn_ToClient = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelConn = New System.Windows.Forms.Label()
        Me.GrpBox_Monitor = New System.Windows.Forms.GroupBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Cbx_Mon_List = New System.Windows.Forms.ComboBox()
        Me.Btn_Mon_Write = New System.Windows.Forms.Button()
        Me.Btn_Mon_Read = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.GrpBox_Monitor.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSend
        '
        Me.BtnSend.Location = New System.Drawing.Point(29, 72)
        Me.BtnSend.Name = "BtnSend"
        Me.BtnSend.Size = New System.Drawing.Size(74, 31)
        Me.BtnSend.TabIndex = 0
        Me.BtnSend.Text = "Send String"
        Me.BtnSend.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(129, 78)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(557, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "test"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(129, 104)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(557, 20)
        Me.TextBox2.TabIndex = 2
        '
        'Txb_IPaddress
        '
        Me.Txb_IPaddress.Location = New System.Drawing.Point(238, 24)
        Me.Txb_IPaddress.Name = "Txb_IPaddress"
        Me.Txb_IPaddress.Size = New System.Drawing.Size(101, 20)
        Me.Txb_IPaddress.TabIndex = 7
        Me.Txb_IPaddress.Text = "192.168.20.196"
        '
        'Btn_ToClient
        '
        Me.Btn_ToClient.Location = New System.Drawing.Point(29, 23)
        Me.Btn_ToClient.Name = "Btn_ToClient"
        Me.Btn_ToClient.Size = New System.Drawing.Size(149, 21)
        Me.Btn_ToClient.TabIndex = 6
        Me.Btn_ToClient.Text = "Connect To  Client"
        Me.Btn_ToClient.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(355, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Port 11100"
        '
        'LabelConn
        '
        Me.LabelConn.AutoSize = True
        Me.LabelConn.Location = New System.Drawing.Point(29, 47)
        Me.LabelConn.Name = "LabelConn"
        Me.LabelConn.Size = New System.Drawing.Size(16, 13)
        Me.LabelConn.TabIndex = 9
        Me.LabelConn.Text = "---"
        '
        'GrpBox_Monitor
        '
        Me.GrpBox_Monitor.Controls.Add(Me.ComboBox2)
        Me.GrpBox_Monitor.Controls.Add(Me.Cbx_Mon_List)
        Me.GrpBox_Monitor.Controls.Add(Me.Btn_Mon_Write)
        Me.GrpBox_Monitor.Controls.Add(Me.Btn_Mon_Read)
        Me.GrpBox_Monitor.Location = New System.Drawing.Point(29, 226)
        Me.GrpBox_Monitor.Name = "GrpBox_Monitor"
        Me.GrpBox_Monitor.Size = New System.Drawing.Size(307, 113)
        Me.GrpBox_Monitor.TabIndex = 10
        Me.GrpBox_Monitor.TabStop = False
        Me.GrpBox_Monitor.Text = "Monitor"
        Me.GrpBox_Monitor.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(101, 66)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(175, 21)
        Me.ComboBox2.TabIndex = 4
        '
        'Cbx_Mon_List
        '
        Me.Cbx_Mon_List.FormattingEnabled = True
        Me.Cbx_Mon_List.Location = New System.Drawing.Point(100, 22)
        Me.Cbx_Mon_List.Name = "Cbx_Mon_List"
        Me.Cbx_Mon_List.Size = New System.Drawing.Size(175, 21)
        Me.Cbx_Mon_List.TabIndex = 3
        '
        'Btn_Mon_Write
        '
        Me.Btn_Mon_Write.Location = New System.Drawing.Point(6, 56)
        Me.Btn_Mon_Write.Name = "Btn_Mon_Write"
        Me.Btn_Mon_Write.Size = New System.Drawing.Size(65, 31)
        Me.Btn_Mon_Write.TabIndex = 2
        Me.Btn_Mon_Write.Text = "Write"
        Me.Btn_Mon_Write.UseVisualStyleBackColor = True
        '
        'Btn_Mon_Read
        '
        Me.Btn_Mon_Read.Location = New System.Drawing.Point(6, 19)
        Me.Btn_Mon_Read.Name = "Btn_Mon_Read"
        Me.Btn_Mon_Read.Size = New System.Drawing.Size(65, 31)
        Me.Btn_Mon_Read.TabIndex = 1
        Me.Btn_Mon_Read.Text = "Read"
        Me.Btn_Mon_Read.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Respose"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(129, 148)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(557, 72)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cmd Examples"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"CONNECT_TO_OBE_CONFIG", "VALVE_CONNECT", "VALVE_DISCONNECT", "Get_Hw_Rev", "GET_FW_REV", "GET_BOOT_REV", "GET_SWCONF_REV", "GET_PROTOCOL_REV", "Write_Output : 2 = 1", "Write_Output : DO_1_CMD = 1", "Write_Output : DO_1_CMD = 0", "Write_Output : GenOutput_1 = 1", "Write_Output : GenOutput_2 = 1", "Write_Output : FaultCMD = 1", "Read_Input :  0", "Read_Input :  Enable", "READ_MONITOR : CRef0Mean ; RAW", "READ_MONITOR : CRef1Mean ; RAW", "READ_MONITOR : DiagErr.ShortCircuit_A ; RAW", "WRITE_PARAMETER : HW_type = ""1.0""", "WRITE_PARAMETER : CRef0Pmin= 500; RAW", "WRITE_PARAMETER : CRef0Pmin= 400; RAW;", "WRITE_PARAMETER : CRef0Pmin= 450 ; RAW;", "Read_Parameter : CRef0Pmin; RAW", "Read_Parameter : HW_type ", "CMD : Reference.Cmd0 = 50; 2000", "CMD : Reference.Cmd0 = 50; -1", "CMD : Reference.Cmd0 = 50; -1", "CMD : Reference.Cmd0.Type = V", "CMD : Reference.Cmd0.Type = I", "CMD : Reference.Monitor0 = -10; 2000", "CMD : Reference.Monitor1 = 10; 2000", "PROG_UPDATE : PROGRAM = ""D:\Dat\z_data\_Arch\ML\Clienti\Dratemex\Work\Pr" & _
            "j2013\_swhmi\OBE10_FW\Hw11_226\dist\dsPIC33EP256MC506\production\Hw11_226.productio" & _
            "n.hex""", "PROG_UPDATE : PROGRAM = ""..\..\DATA\FW_rev217c.hex""", "PARAM_LOAD : ALL = ""D:\Dat\z_data\_Arch\ML\Clienti\Dratemex\Work\Prj2013\_swhmi\conf_obe" & _
            "\98\HMI_ValveCtl\Data\Test Hmi rev2.amtx""", "PARAM_LOAD : ALL = ""..\..\Data\Test Hmi rev2.amt""", "PARAM_LOAD : ALL = ""..\..\Data\Test Hmi rev33.amt""", "PARAM_SAVE : ALL = ""..\..\Data\Test Hmi rev33.amt""", "PARAM_WRITE : ALL", "PARAM_WRITE : CALIB", "Set_Calibration : CRef0V =100,100,0,0,-100,-100", "Set_Calibration : CRef0V =5000,-10,16000,0,30000,10", "CMD : Reference.Monitor0.Type = SELECT", "CMD : Reference.Monitor0.Type = V", "CMD : Reference.Monitor0 = -100; 9000", "CMD : Reference.Monitor0 = 100; 9000", "CMD : Reference.Monitor0 = 0; 9000", "Set_Calibration : OM0V =-10,-10,10,10.2,0,0.1", "CMD : Reference.Monitor0.Type = SELECT", "CMD : Reference.Monitor0.Type = I", "CMD : Reference.Monitor0 = -100; 9000", "CMD : Reference.Monitor0 = 100; 9000", "CMD : Reference.Monitor0 = 0; 9000", "Set_Calibration : OM0I =4,4.2,12,12.1,20,20.1"})
        Me.ComboBox1.Location = New System.Drawing.Point(0, 19)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(536, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(716, 368)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GrpBox_Monitor)
        Me.Controls.Add(Me.LabelConn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Txb_IPaddress)
        Me.Controls.Add(Me.Btn_ToClient)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.BtnSend)
        Me.Name = "Form1"
        Me.Text = "Form Eth Ctrl HMI Vale"
        Me.GrpBox_Monitor.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSend As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Txb_IPaddress As System.Windows.Forms.TextBox
    Friend WithEvents Btn_ToClient As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelConn As System.Windows.Forms.Label
    Friend WithEvents GrpBox_Monitor As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Mon_Write As System.Windows.Forms.Button
    Friend WithEvents Btn_Mon_Read As System.Windows.Forms.Button
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Cbx_Mon_List As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

End Class
