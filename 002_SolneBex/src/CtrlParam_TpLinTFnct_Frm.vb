''' <summary>
''' Temporarily hosts a parameter control inside this form. Link saves the control's size, position
''' and anchor, adds it to the form and stretches it to fill the form. Closing the form, whether
''' from the cancel button or any other way, puts the control back into preview, restores the saved
''' layout, hides its chart and reading controls, forces it off, removes it and disposes the form.
''' Link must run before the form closes, because the closing path uses _Ct.
''' </summary>
Public Class CtrlParam_TpLinTFnct_Frm
    Private Const SPACER As Integer = 10

    Private _Height As Integer
    Private _Width As Integer
    Private _Top As Integer
    Private _Left As Integer
    Private _Anchor As AnchorStyles

    Private _Ct As CtrlParam_TpLinTFnct

    Public Sub Link(ByRef Ct As CtrlParam_Tp)

        ' The parameter is declared as the base type, so this assignment converts it implicitly
        ' and fails at run time if the object is not a CtrlParam_TpLinTFnct.
        _Ct = Ct

        'Save size and pos of graphs object
        _Height = _Ct.Height
        _Width = _Ct.Width
        _Left = _Ct.Left
        _Top = _Ct.Top
        _Anchor = _Ct.Anchor
        'Add graphs object 
        Me.Controls.Add(_Ct)
        ' The full anchor set below keeps this 87 by 15 pixel margin as the form is resized.
        _Ct.Height = Me.Height - 87
        _Ct.Width = Me.Width - 15
        _Ct.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        _Ct.Top = 0
        _Ct.Left = 0

        'End add
    End Sub

    Private Sub CtrlParam_TpLinTFnct_Frm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        _Ct.SetPreview(True)
        releaseCtrl()
        Me.Dispose()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Undoes Link using the saved fields, then drops the reference, so a second call would fail on
    ''' Nothing.
    ''' </summary>
    Private Sub releaseCtrl()

        ' set  graphs object to the initial size
        _Ct.Height = _Height
        _Ct.Width = _Width
        _Ct.Top = _Top
        _Ct.Left = _Left
        _Ct.Anchor = _Anchor

        ' Set visible false
        _Ct.Cht_Curve.Visible = False
        _Ct.CrlMonitorElm_X.Visible = False
        _Ct.CrlMonitorElm_Y.Visible = False
        _Ct.Lbl_Xvalue.Visible = False
        _Ct.Lbl_YValue.Visible = False
        _Ct.Btn_AutomaticRead.Visible = False
        _Ct.Btn_ReadSingle.Visible = False
        _Ct.Cbx_Conversion.Visible = False
        _Ct.Lbl_Conversion.Visible = False
        ' Remove object
        _Ct.ForceOff()
        Me.Controls.Remove(_Ct)
        _Ct = Nothing
    End Sub

End Class
