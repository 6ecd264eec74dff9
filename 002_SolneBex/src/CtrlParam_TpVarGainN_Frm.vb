' Shows a CtrlParam_TpVarGainN in this form at a larger size and hands it back when the form
' closes. Link saves the control's original size and position, adds it and stretches it. On
' FormClosing, the control gets SetPreview(True), goes back to its saved bounds and is removed,
' and then the form disposes itself. Link has to run before the form closes, because the closing
' code uses _Ct.
Option Strict On

Public Class CtrlParam_TpVarGainN_Frm

    ''' <summary>
    ''' These four fields hold the original geometry that Link saves and releaseCtrl restores.
    ''' </summary>
    Private _Height As Integer
    Private _Width As Integer
    Private _Top As Integer
    Private _Left As Integer
    Private _Ct As CtrlParam_TpVarGainN

    Public Sub Link(ByRef Ct As CtrlParam_Tp)

        ' CType throws InvalidCastException if Ct is some other CtrlParam_Tp.
        _Ct = CType(Ct, CtrlParam_TpVarGainN)

        _Height = _Ct.Height
        _Width = _Ct.Width
        _Left = _Ct.Left
        _Top = _Ct.Top

        Me.Controls.Add(_Ct)
        ' Leaves 87 pixels free under the control, and the anchors keep that gap when the form is
        ' resized.
        _Ct.Height = Me.Height - 87
        _Ct.Width = Me.Width
        _Ct.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        _Ct.Top = 0
        _Ct.Left = 0
    End Sub

    Private Sub CtrlParam_TpVarGainN_Frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        _Ct.SetPreview(True)
        releaseCtrl()
        Me.Dispose()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub releaseCtrl()
        _Ct.Height = _Height
        _Ct.Width = _Width
        _Ct.Top = _Top
        _Ct.Left = _Left
        ' The control is removed before Me.Dispose, so disposing the form does not dispose it too.
        Me.Controls.Remove(_Ct)
        _Ct = Nothing
    End Sub
End Class
