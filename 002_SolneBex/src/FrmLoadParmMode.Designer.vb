<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLoadParmMode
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Cbx_LoadMode = New System.Windows.Forms.ComboBox
        Me.Lb_LoadMode = New System.Windows.Forms.Label
        Me.Lb_LoadTypeSet = New System.Windows.Forms.Label
        Me.Cbx_LoadTypeSet = New System.Windows.Forms.ComboBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 135)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Cbx_LoadMode
        '
        Me.Cbx_LoadMode.DisplayMember = "0"
        Me.Cbx_LoadMode.FormattingEnabled = True
        Me.Cbx_LoadMode.Items.AddRange(New Object() {"By Name", "By Index"})
        Me.Cbx_LoadMode.Location = New System.Drawing.Point(48, 26)
        Me.Cbx_LoadMode.Name = "Cbx_LoadMode"
        Me.Cbx_LoadMode.Size = New System.Drawing.Size(299, 21)
        Me.Cbx_LoadMode.TabIndex = 1
        Me.Cbx_LoadMode.Text = "By Name"
        Me.Cbx_LoadMode.ValueMember = "0"
        '
        'Lb_LoadMode
        '
        Me.Lb_LoadMode.AutoSize = True
        Me.Lb_LoadMode.Location = New System.Drawing.Point(48, 10)
        Me.Lb_LoadMode.Name = "Lb_LoadMode"
        Me.Lb_LoadMode.Size = New System.Drawing.Size(143, 13)
        Me.Lb_LoadMode.TabIndex = 2
        Me.Lb_LoadMode.Text = "Load Data Parameters Mode"
        '
        'Lb_LoadTypeSet
        '
        Me.Lb_LoadTypeSet.AutoSize = True
        Me.Lb_LoadTypeSet.Location = New System.Drawing.Point(48, 66)
        Me.Lb_LoadTypeSet.Name = "Lb_LoadTypeSet"
        Me.Lb_LoadTypeSet.Size = New System.Drawing.Size(170, 13)
        Me.Lb_LoadTypeSet.TabIndex = 4
        Me.Lb_LoadTypeSet.Text = "Type Of Data Parameters To Load"
        '
        'Cbx_LoadTypeSet
        '
        Me.Cbx_LoadTypeSet.DisplayMember = "0"
        Me.Cbx_LoadTypeSet.FormattingEnabled = True
        Me.Cbx_LoadTypeSet.Items.AddRange(New Object() {"Application Data Only", "Calibration  Data Only", "Both Application & Calibration Data"})
        Me.Cbx_LoadTypeSet.Location = New System.Drawing.Point(48, 82)
        Me.Cbx_LoadTypeSet.Name = "Cbx_LoadTypeSet"
        Me.Cbx_LoadTypeSet.Size = New System.Drawing.Size(299, 21)
        Me.Cbx_LoadTypeSet.TabIndex = 3
        Me.Cbx_LoadTypeSet.Text = "Application Data Only"
        Me.Cbx_LoadTypeSet.ValueMember = "0"
        '
        'FrmLoadParmMode
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 176)
        Me.Controls.Add(Me.Lb_LoadTypeSet)
        Me.Controls.Add(Me.Cbx_LoadTypeSet)
        Me.Controls.Add(Me.Lb_LoadMode)
        Me.Controls.Add(Me.Cbx_LoadMode)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLoadParmMode"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form Parameters Load "
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Cbx_LoadMode As System.Windows.Forms.ComboBox
    Friend WithEvents Lb_LoadMode As System.Windows.Forms.Label
    Friend WithEvents Lb_LoadTypeSet As System.Windows.Forms.Label
    Friend WithEvents Cbx_LoadTypeSet As System.Windows.Forms.ComboBox

End Class
