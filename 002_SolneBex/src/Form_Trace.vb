' Temporarily hosts a CltTraceGph in this form. Link saves the control's size, position and
' anchoring, moves it here and stretches it to fill the form, disables its zoom button and moves
' its seconds label. On closing, releaseCtrl puts the saved layout back, re-enables zoom and
' removes the control before the form is disposed. Link must therefore run before the form closes,
' because releaseCtrl reads _Ct.
Imports System.Windows.Forms.Form

Public Class Form_Trace
    '----------------------------------------------------------------------------------------------------------------------------------
    Private _Height, _Width, _Top, _Left As Integer
    Private _Anchor As AnchorStyles
    Private _Ct As CltTraceGph
    '----------------------------------------------------------------------------------------------------------------------------------
    Public Sub Link(ByRef Ct As CltTraceGph)
        _Ct = Ct
        ' memorise le format de la carte
        _Height = _Ct.Height : _Width = _Ct.Width
        _Left = _Ct.Left : _Top = _Ct.Top : _Anchor = _Ct.Anchor
        ' ajoute la carte
        Me.Controls.Add(_Ct)
        ' modifie la grandeur du client
        _Ct.Height = Me.Height - 87 : _Ct.Width = Me.Width - 15
        ' Anchored on all four sides, the control then resizes with the form.
        _Ct.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        _Ct.Top = 0 : _Ct.Left = 0
        _Ct.Btn_Zoom.Enabled = False
        ' The label sits at 88.7% of the chart height and 83% of its width here, while releaseCtrl
        ' uses 89.5% and 78%.
        _Ct.Lbl_Sec.Top = _Ct.Cht_Sample.Top + _Ct.Cht_Sample.Height * (0.887)
        _Ct.Lbl_Sec.Left = _Ct.Cht_Sample.Left + _Ct.Cht_Sample.Width * (0.83)
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Form_Trace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The control must be restored and removed before Dispose, or it would be disposed along
        ' with this form's child controls.
        Call releaseCtrl()
        Me.Dispose()
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------
    Private Sub releaseCtrl()
        ' restaure le format de la carte
        _Ct.Height = _Height : _Ct.Width = _Width : _Ct.Top = _Top : _Ct.Left = _Left : _Ct.Anchor = _Anchor
        _Ct.Btn_Zoom.Enabled = True
        _Ct.Lbl_Sec.Top = _Ct.Cht_Sample.Top + _Ct.Cht_Sample.Height * (0.895)
        _Ct.Lbl_Sec.Left = _Ct.Cht_Sample.Left + _Ct.Cht_Sample.Width * (0.78)
        ' retire la carte
        Me.Controls.Remove(_Ct) : _Ct = Nothing
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------
End Class
