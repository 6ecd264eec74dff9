<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_TpNum
    Inherits CtrlParam_Tp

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
        Me.GrpMinMax = New System.Windows.Forms.GroupBox
        Me.Txt_Max = New System.Windows.Forms.Label
        Me.Txt_Min = New System.Windows.Forms.Label
        Me.Lbl_Max = New System.Windows.Forms.Label
        Me.Lbl_Min = New System.Windows.Forms.Label
        Me.Txt_Value = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Lbl_Unit = New System.Windows.Forms.Label
        Me.GrpMinMax.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpMinMax
        '
        Me.GrpMinMax.Controls.Add(Me.Txt_Max)
        Me.GrpMinMax.Controls.Add(Me.Txt_Min)
        Me.GrpMinMax.Controls.Add(Me.Lbl_Max)
        Me.GrpMinMax.Controls.Add(Me.Lbl_Min)
        Me.GrpMinMax.Location = New System.Drawing.Point(251, 14)
        Me.GrpMinMax.Name = "GrpMinMax"
        Me.GrpMinMax.Size = New System.Drawing.Size(197, 39)
        Me.GrpMinMax.TabIndex = 18
        Me.GrpMinMax.TabStop = False
        Me.GrpMinMax.Text = "Input Range"
        '
        'Txt_Max
        '
        Me.Txt_Max.Location = New System.Drawing.Point(130, 16)
        Me.Txt_Max.Name = "Txt_Max"
        Me.Txt_Max.Size = New System.Drawing.Size(53, 13)
        Me.Txt_Max.TabIndex = 3
        Me.Txt_Max.Text = "val"
        '
        'Txt_Min
        '
        Me.Txt_Min.Location = New System.Drawing.Point(38, 16)
        Me.Txt_Min.Name = "Txt_Min"
        Me.Txt_Min.Size = New System.Drawing.Size(53, 13)
        Me.Txt_Min.TabIndex = 2
        Me.Txt_Min.Text = "val"
        '
        'Lbl_Max
        '
        Me.Lbl_Max.AutoSize = True
        Me.Lbl_Max.Location = New System.Drawing.Point(97, 16)
        Me.Lbl_Max.Name = "Lbl_Max"
        Me.Lbl_Max.Size = New System.Drawing.Size(27, 13)
        Me.Lbl_Max.TabIndex = 1
        Me.Lbl_Max.Text = "Max"
        '
        'Lbl_Min
        '
        Me.Lbl_Min.AutoSize = True
        Me.Lbl_Min.Location = New System.Drawing.Point(11, 16)
        Me.Lbl_Min.Name = "Lbl_Min"
        Me.Lbl_Min.Size = New System.Drawing.Size(24, 13)
        Me.Lbl_Min.TabIndex = 0
        Me.Lbl_Min.Text = "Min"
        '
        'Txt_Value
        '
        Me.Txt_Value.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Value.Location = New System.Drawing.Point(44, 23)
        Me.Txt_Value.Name = "Txt_Value"
        Me.Txt_Value.Size = New System.Drawing.Size(140, 26)
        Me.Txt_Value.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Value"
        '
        'Lbl_Unit
        '
        Me.Lbl_Unit.AutoSize = True
        Me.Lbl_Unit.Location = New System.Drawing.Point(190, 30)
        Me.Lbl_Unit.Name = "Lbl_Unit"
        Me.Lbl_Unit.Size = New System.Drawing.Size(26, 13)
        Me.Lbl_Unit.TabIndex = 32
        Me.Lbl_Unit.Text = "Unit"
        Me.Lbl_Unit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CtrlParam_TpNum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(Me.Lbl_Unit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Txt_Value)
        Me.Controls.Add(Me.GrpMinMax)
        Me.Name = "CtrlParam_TpNum"
        Me.Size = New System.Drawing.Size(539, 144)
        Me.Controls.SetChildIndex(Me.GrpMinMax, 0)
        Me.Controls.SetChildIndex(Me.Txt_Value, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Unit, 0)
        Me.GrpMinMax.ResumeLayout(False)
        Me.GrpMinMax.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrpMinMax As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_Max As System.Windows.Forms.Label
    Friend WithEvents Txt_Min As System.Windows.Forms.Label
    Friend WithEvents Lbl_Max As System.Windows.Forms.Label
    Friend WithEvents Lbl_Min As System.Windows.Forms.Label
    Friend WithEvents Txt_Value As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Unit As System.Windows.Forms.Label

End Class
