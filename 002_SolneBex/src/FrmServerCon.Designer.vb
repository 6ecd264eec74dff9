<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmServerCon
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbxClient = New System.Windows.Forms.ListBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Button1 = New System.Windows.Forms.Button
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Ckb_enb = New System.Windows.Forms.CheckBox
        Me.Btn_clear = New System.Windows.Forms.Button
        Me.Txb_TCPstatus = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LbxClient
        '
        Me.LbxClient.FormattingEnabled = True
        Me.LbxClient.Location = New System.Drawing.Point(461, 38)
        Me.LbxClient.Name = "LbxClient"
        Me.LbxClient.Size = New System.Drawing.Size(134, 134)
        Me.LbxClient.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(12, 90)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(298, 71)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(290, 45)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(288, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(51, 19)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(12, 178)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(581, 82)
        Me.RichTextBox1.TabIndex = 3
        Me.RichTextBox1.Text = ""
        '
        'Ckb_enb
        '
        Me.Ckb_enb.AutoSize = True
        Me.Ckb_enb.Checked = True
        Me.Ckb_enb.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_enb.Location = New System.Drawing.Point(334, 150)
        Me.Ckb_enb.Name = "Ckb_enb"
        Me.Ckb_enb.Size = New System.Drawing.Size(85, 17)
        Me.Ckb_enb.TabIndex = 4
        Me.Ckb_enb.Text = "enable trace"
        Me.Ckb_enb.UseVisualStyleBackColor = True
        '
        'Btn_clear
        '
        Me.Btn_clear.Location = New System.Drawing.Point(334, 112)
        Me.Btn_clear.Name = "Btn_clear"
        Me.Btn_clear.Size = New System.Drawing.Size(121, 32)
        Me.Btn_clear.TabIndex = 5
        Me.Btn_clear.Text = "Clear"
        Me.Btn_clear.UseVisualStyleBackColor = True
        '
        'Txb_TCPstatus
        '
        Me.Txb_TCPstatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Txb_TCPstatus.Enabled = False
        Me.Txb_TCPstatus.Location = New System.Drawing.Point(465, 12)
        Me.Txb_TCPstatus.Name = "Txb_TCPstatus"
        Me.Txb_TCPstatus.Size = New System.Drawing.Size(127, 20)
        Me.Txb_TCPstatus.TabIndex = 6
        Me.Txb_TCPstatus.Text = "TCP Connection Run"
        Me.Txb_TCPstatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FrmServerCon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(607, 278)
        Me.Controls.Add(Me.Txb_TCPstatus)
        Me.Controls.Add(Me.Btn_clear)
        Me.Controls.Add(Me.Ckb_enb)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.LbxClient)
        Me.Name = "FrmServerCon"
        Me.Text = "FrmServerCon"
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LbxClient As System.Windows.Forms.ListBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Ckb_enb As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_clear As System.Windows.Forms.Button
    Friend WithEvents Txb_TCPstatus As System.Windows.Forms.TextBox
End Class
