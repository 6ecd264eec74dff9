<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlStatusBar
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
        Me.WaitProgressBar = New SolneBex.MSVistaProgressBar
        Me.SuspendLayout()
        '
        'WaitProgressBar
        '
        Me.WaitProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.WaitProgressBar.Animate = False
        Me.WaitProgressBar.BackColor = System.Drawing.Color.Transparent
        Me.WaitProgressBar.BlockSize = 10
        Me.WaitProgressBar.BlockSpacing = 10
        Me.WaitProgressBar.DisplayText = "text"
        Me.WaitProgressBar.DisplayTextColor = System.Drawing.SystemColors.Desktop
        Me.WaitProgressBar.DisplayTextFont = New System.Drawing.Font("Arial", 8.0!)
        Me.WaitProgressBar.EndColor = System.Drawing.Color.Lime
        Me.WaitProgressBar.GradiantStyle = SolneBex.MSVistaProgressBar.BackGradiant.None
        Me.WaitProgressBar.Location = New System.Drawing.Point(4, 4)
        Me.WaitProgressBar.Name = "WaitProgressBar"
        Me.WaitProgressBar.ShowText = True
        Me.WaitProgressBar.Size = New System.Drawing.Size(376, 26)
        Me.WaitProgressBar.StartColor = System.Drawing.Color.Lime
        Me.WaitProgressBar.TabIndex = 0
        Me.WaitProgressBar.Value = 50
        '
        'CtrlStatusBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.WaitProgressBar)
        Me.Name = "CtrlStatusBar"
        Me.Size = New System.Drawing.Size(383, 33)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WaitProgressBar As SolneBex.MSVistaProgressBar

End Class
