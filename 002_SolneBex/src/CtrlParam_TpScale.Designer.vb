<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_TpScale
    Inherits SolneBex.CtrlParam_Tp

    'UserControl overrides dispose to clean up the component list.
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
        Me.Cbx_Type = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_Gain = New System.Windows.Forms.TextBox()
        Me.Txt_Offset = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Cbx_Type
        '
        Me.Cbx_Type.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_Type.FormattingEnabled = True
        Me.Cbx_Type.Items.AddRange(New Object() {"SEL _TYPE_0_10V", "SEL_TYPE_0_5_10V", "SEL_TYPE_10_10V ", "SEL_TYPE_4_20MA ", "SEL_TYPE_4_12_20MA ", "SEL_TYPE_10_10MA", "SEL_TYPE_USER_V", "SEL_TYPE_USER_I "})
        Me.Cbx_Type.Location = New System.Drawing.Point(202, 41)
        Me.Cbx_Type.Name = "Cbx_Type"
        Me.Cbx_Type.Size = New System.Drawing.Size(155, 21)
        Me.Cbx_Type.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Value"
        '
        'Txt_Gain
        '
        Me.Txt_Gain.Location = New System.Drawing.Point(49, 41)
        Me.Txt_Gain.Name = "Txt_Gain"
        Me.Txt_Gain.Size = New System.Drawing.Size(55, 20)
        Me.Txt_Gain.TabIndex = 22
        Me.Txt_Gain.Text = "Gain"
        '
        'Txt_Offset
        '
        Me.Txt_Offset.Location = New System.Drawing.Point(129, 41)
        Me.Txt_Offset.Name = "Txt_Offset"
        Me.Txt_Offset.Size = New System.Drawing.Size(55, 20)
        Me.Txt_Offset.TabIndex = 23
        Me.Txt_Offset.Text = "Offset"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(46, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Gain"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(126, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Offset"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(199, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Type"
        '
        'CtrlParam_TpScale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Txt_Offset)
        Me.Controls.Add(Me.Txt_Gain)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cbx_Type)
        Me.Name = "CtrlParam_TpScale"
        Me.Size = New System.Drawing.Size(399, 79)
        Me.Controls.SetChildIndex(Me.Cbx_Type, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Txt_Gain, 0)
        Me.Controls.SetChildIndex(Me.Txt_Offset, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cbx_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Txt_Gain As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Offset As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
