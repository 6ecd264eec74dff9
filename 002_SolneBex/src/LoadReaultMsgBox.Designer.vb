<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadReaultMsgBox
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.Gb_Lost = New System.Windows.Forms.GroupBox
        Me.Txb_lost = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Txb_new = New System.Windows.Forms.TextBox
        Me.Btn_Ok = New System.Windows.Forms.Button
        Me.Btn_No = New System.Windows.Forms.Button
        Me.Gb_Lost.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Gb_Lost
        '
        Me.Gb_Lost.Controls.Add(Me.Txb_lost)
        Me.Gb_Lost.Location = New System.Drawing.Point(2, 6)
        Me.Gb_Lost.Name = "Gb_Lost"
        Me.Gb_Lost.Size = New System.Drawing.Size(258, 416)
        Me.Gb_Lost.TabIndex = 0
        Me.Gb_Lost.TabStop = False
        Me.Gb_Lost.Text = "Parameters not present on the file"
        '
        'Txb_lost
        '
        Me.Txb_lost.Location = New System.Drawing.Point(6, 19)
        Me.Txb_lost.Multiline = True
        Me.Txb_lost.Name = "Txb_lost"
        Me.Txb_lost.ReadOnly = True
        Me.Txb_lost.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txb_lost.Size = New System.Drawing.Size(246, 391)
        Me.Txb_lost.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Txb_new)
        Me.GroupBox2.Location = New System.Drawing.Point(262, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(258, 416)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Parameters not present on the board"
        '
        'Txb_new
        '
        Me.Txb_new.Location = New System.Drawing.Point(6, 19)
        Me.Txb_new.Multiline = True
        Me.Txb_new.Name = "Txb_new"
        Me.Txb_new.ReadOnly = True
        Me.Txb_new.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txb_new.Size = New System.Drawing.Size(246, 391)
        Me.Txb_new.TabIndex = 1
        '
        'Btn_Ok
        '
        Me.Btn_Ok.Location = New System.Drawing.Point(113, 428)
        Me.Btn_Ok.Name = "Btn_Ok"
        Me.Btn_Ok.Size = New System.Drawing.Size(110, 23)
        Me.Btn_Ok.TabIndex = 1
        Me.Btn_Ok.Text = "Confirm Load"
        Me.Btn_Ok.UseVisualStyleBackColor = True
        '
        'Btn_No
        '
        Me.Btn_No.Location = New System.Drawing.Point(268, 428)
        Me.Btn_No.Name = "Btn_No"
        Me.Btn_No.Size = New System.Drawing.Size(202, 23)
        Me.Btn_No.TabIndex = 2
        Me.Btn_No.Text = "Abort Load"
        Me.Btn_No.UseVisualStyleBackColor = True
        '
        'LoadReaultMsgBox
        '
        Me.AcceptButton = Me.Btn_Ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 459)
        Me.Controls.Add(Me.Btn_No)
        Me.Controls.Add(Me.Btn_Ok)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Gb_Lost)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "LoadReaultMsgBox"
        Me.Text = "Load Result"
        Me.Gb_Lost.ResumeLayout(False)
        Me.Gb_Lost.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Gb_Lost As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Ok As System.Windows.Forms.Button
    Friend WithEvents Txb_lost As System.Windows.Forms.TextBox
    Friend WithEvents Txb_new As System.Windows.Forms.TextBox
    Friend WithEvents Btn_No As System.Windows.Forms.Button
End Class
