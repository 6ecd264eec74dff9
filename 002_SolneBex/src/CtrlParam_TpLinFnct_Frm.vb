' Borrows a parameter editor control, shows it enlarged inside this form, and gives it back when
' the form closes. Link must be called first: it records the editor's layout, moves it into this
' form and stretches it. Closing, including through Cancel, re-enables preview, restores the
' editor's layout, hides its chart and reading widgets, switches it off, detaches it and disposes
' the form.
Imports System.Windows.Forms

Public Class CtrlParam_TpLinFnct_Frm

    Private Const SPACER As Integer = 10
    Private _Height As Integer
    Private _Width As Integer
    Private _Top As Integer
    Private _Left As Integer
    Private _Anchor As AnchorStyles
    Private _Ct As CtrlParam_TpLinFnct
    Private _CtP As CtrlParam_TpLinFnct
    Private _CtT As CtrlParam_TpLinTFnct

    Public Sub Link(ByRef Ct As CtrlParam_Tp)
        ' Only these two exact types are taken; any other type, including a derived one, leaves
        ' _Ct as it was.
        If Ct.GetType Is GetType(CtrlParam_TpLinFnct) Then
            _Ct = Ct
        End If
        If Ct.GetType Is GetType(CtrlParam_TpLinTFnct) Then
            _Ct = Ct
        End If

        ' Saved so releaseCtrl can restore the editor's size, position and anchor.
        _Height = _Ct.Height
        _Width = _Ct.Width
        _Left = _Ct.Left
        _Top = _Ct.Top
        _Anchor = _Ct.Anchor

        Me.Controls.Add(_Ct)
        _Ct.Height = Me.Height - 87
        _Ct.Width = Me.Width - 15
        ' 15 is Top, Bottom, Left and Right (1+2+4+8), so the editor resizes with the form.
        _Ct.Anchor = 15
        _Ct.Top = 0
        _Ct.Left = 0
    End Sub

    Private Sub CtrlParam_TpLinFnct_Frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        _Ct.SetPreview(True)
        releaseCtrl()
        Me.Dispose()
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub releaseCtrl()
        _Ct.Height = _Height
        _Ct.Width = _Width
        _Ct.Top = _Top
        _Ct.Left = _Left
        _Ct.Anchor = _Anchor
        _Ct.Cht_Curve.Visible = False
        _Ct.CrlMonitorElm_X.Visible = False
        _Ct.CrlMonitorElm_Y.Visible = False
        _Ct.Lbl_Xvalue.Visible = False
        _Ct.Lbl_YValue.Visible = False
        _Ct.Btn_AutomaticRead.Visible = False
        _Ct.Btn_ReadSingle.Visible = False
        _Ct.Cbx_Conversion.Visible = False
        _Ct.Lbl_Conversion.Visible = False

        _Ct.ForceOff()

        ' Removing the editor before the form's Dispose keeps the borrowed control from being
        ' disposed along with the form.
        Me.Controls.Remove(_Ct)
        _Ct = Nothing
    End Sub

End Class
