<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ctlr_Userlevel
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Ckb_Prod = New System.Windows.Forms.CheckBox()
        Me.Ckb_Developer = New System.Windows.Forms.CheckBox()
        Me.Ckb_Factory = New System.Windows.Forms.CheckBox()
        Me.Ckb_User = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Ckb_Prod)
        Me.GroupBox2.Controls.Add(Me.Ckb_Developer)
        Me.GroupBox2.Controls.Add(Me.Ckb_Factory)
        Me.GroupBox2.Controls.Add(Me.Ckb_User)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(275, 41)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Login Level"
        '
        'Ckb_Prod
        '
        Me.Ckb_Prod.AutoSize = True
        Me.Ckb_Prod.Checked = True
        Me.Ckb_Prod.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Prod.Location = New System.Drawing.Point(65, 16)
        Me.Ckb_Prod.Name = "Ckb_Prod"
        Me.Ckb_Prod.Size = New System.Drawing.Size(48, 17)
        Me.Ckb_Prod.TabIndex = 22
        Me.Ckb_Prod.Text = "Prod"
        Me.Ckb_Prod.UseVisualStyleBackColor = False
        '
        'Ckb_Developer
        '
        Me.Ckb_Developer.AutoSize = True
        Me.Ckb_Developer.Checked = True
        Me.Ckb_Developer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Developer.Location = New System.Drawing.Point(192, 16)
        Me.Ckb_Developer.Name = "Ckb_Developer"
        Me.Ckb_Developer.Size = New System.Drawing.Size(75, 17)
        Me.Ckb_Developer.TabIndex = 20
        Me.Ckb_Developer.Text = "Developer"
        Me.Ckb_Developer.UseVisualStyleBackColor = True
        '
        'Ckb_Factory
        '
        Me.Ckb_Factory.AutoSize = True
        Me.Ckb_Factory.Checked = True
        Me.Ckb_Factory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Factory.Location = New System.Drawing.Point(125, 16)
        Me.Ckb_Factory.Name = "Ckb_Factory"
        Me.Ckb_Factory.Size = New System.Drawing.Size(61, 17)
        Me.Ckb_Factory.TabIndex = 19
        Me.Ckb_Factory.Text = "Factory"
        Me.Ckb_Factory.UseVisualStyleBackColor = True
        '
        'Ckb_User
        '
        Me.Ckb_User.AutoSize = True
        Me.Ckb_User.Checked = True
        Me.Ckb_User.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_User.Location = New System.Drawing.Point(11, 16)
        Me.Ckb_User.Name = "Ckb_User"
        Me.Ckb_User.Size = New System.Drawing.Size(48, 17)
        Me.Ckb_User.TabIndex = 14
        Me.Ckb_User.Text = "User"
        Me.Ckb_User.UseVisualStyleBackColor = False
        '
        'Ctlr_Userlevel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Ctlr_Userlevel"
        Me.Size = New System.Drawing.Size(278, 50)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Ckb_Developer As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Factory As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_User As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Prod As System.Windows.Forms.CheckBox

End Class
