<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrlMonitor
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Lbl_title = New System.Windows.Forms.Label()
        Me.Ckb_Cyclic = New System.Windows.Forms.CheckBox()
        Me.Tmr_Monitor = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipMon = New System.Windows.Forms.ToolTip(Me.components)
        Me.Cbx_Conversion = New System.Windows.Forms.ComboBox()
        Me.DataConversionBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Ckb_Logs = New System.Windows.Forms.CheckBox()
        CType(Me.DataConversionBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_title
        '
        Me.Lbl_title.AutoSize = True
        Me.Lbl_title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_title.Location = New System.Drawing.Point(3, 0)
        Me.Lbl_title.Name = "Lbl_title"
        Me.Lbl_title.Size = New System.Drawing.Size(56, 15)
        Me.Lbl_title.TabIndex = 7
        Me.Lbl_title.Text = "Monitor"
        '
        'Ckb_Cyclic
        '
        Me.Ckb_Cyclic.AutoSize = True
        Me.Ckb_Cyclic.Location = New System.Drawing.Point(321, 5)
        Me.Ckb_Cyclic.Name = "Ckb_Cyclic"
        Me.Ckb_Cyclic.Size = New System.Drawing.Size(83, 17)
        Me.Ckb_Cyclic.TabIndex = 12
        Me.Ckb_Cyclic.Text = "Read Ciclyc"
        Me.Ckb_Cyclic.UseVisualStyleBackColor = True
        '
        'Tmr_Monitor
        '
        Me.Tmr_Monitor.Interval = 300
        '
        'Cbx_Conversion
        '
        Me.Cbx_Conversion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cbx_Conversion.DataSource = Me.DataConversionBindingSource
        Me.Cbx_Conversion.FormattingEnabled = True
        Me.Cbx_Conversion.Location = New System.Drawing.Point(410, 3)
        Me.Cbx_Conversion.Name = "Cbx_Conversion"
        Me.Cbx_Conversion.Size = New System.Drawing.Size(121, 21)
        Me.Cbx_Conversion.TabIndex = 13
        '
        'Ckb_Logs
        '
        Me.Ckb_Logs.AutoSize = True
        Me.Ckb_Logs.Location = New System.Drawing.Point(87, 5)
        Me.Ckb_Logs.Name = "Ckb_Logs"
        Me.Ckb_Logs.Size = New System.Drawing.Size(118, 17)
        Me.Ckb_Logs.TabIndex = 14
        Me.Ckb_Logs.Text = "Log Monitor On File"
        Me.Ckb_Logs.UseVisualStyleBackColor = True
        '
        'CrlMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Ckb_Logs)
        Me.Controls.Add(Me.Cbx_Conversion)
        Me.Controls.Add(Me.Ckb_Cyclic)
        Me.Controls.Add(Me.Lbl_title)
        Me.Name = "CrlMonitor"
        Me.Size = New System.Drawing.Size(534, 183)
        CType(Me.DataConversionBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_title As System.Windows.Forms.Label
    Friend WithEvents Ckb_Cyclic As System.Windows.Forms.CheckBox
    Friend WithEvents Tmr_Monitor As System.Windows.Forms.Timer
    Friend WithEvents ToolTipMon As System.Windows.Forms.ToolTip
    Friend WithEvents Cbx_Conversion As System.Windows.Forms.ComboBox
    Friend WithEvents DataConversionBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Ckb_Logs As System.Windows.Forms.CheckBox

End Class
