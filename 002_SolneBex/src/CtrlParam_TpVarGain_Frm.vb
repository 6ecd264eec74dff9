''' <summary>
''' Shows a CtrlParam_TpVarGain enlarged in this window; Link must be called before showing, and
''' closing puts the saved size and position back.
''' </summary>
Public Class CtrlParam_TpVarGain_Frm
  'Para maximizar el control
  Dim _Height, _Width, _Top, _Left As Integer
  ''' <summary>
  ''' Link stores its CtrlParam_Tp argument here, so it must be a CtrlParam_TpVarGain or the
  ''' conversion throws.
  ''' </summary>
  Dim _Ct As CtrlParam_TpVarGain

  '================================================================================

  Public Sub Link(ByRef Ct As CtrlParam_Tp)
    '-------------------------------------------------------------------
    ' Guardar la posicion del control, volverlo a su estado inicial.
    '-------------------------------------------------------------------

    _Ct = Ct
    'Salvar la posicion del control
    _Height = _Ct.Height
    _Width = _Ct.Width
    _Left = _Ct.Left
    _Top = _Ct.Top
    'Poner el control en la ventana
    Me.Controls.Add(_Ct)
    ' Adding to this form takes the control out of its previous container, so its bounds are saved
    ' first; 87 leaves room below for the Collapse button.
    _Ct.Height = Me.Height - 87
    _Ct.Width = Me.Width
    _Ct.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left _
        + AnchorStyles.Right
    _Ct.Top = 0
    _Ct.Left = 0
  End Sub

  Private Sub CtrlParam_TpVarGain_Frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Must run before releaseCtrl, which clears _Ct.
    Me._Ct.SetPreview(True)
    releaseCtrl()
    ' Disposing the form disposes its child controls, so releaseCtrl has to remove the panel
    ' first.
    Me.Dispose()

  End Sub

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    '------------------------------------
    ' Set dialog result, close the form
    '------------------------------------
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  '==============================================================================
  ' Cancel
  '==============================================================================
  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    '-------------------------------------------------------
    ' Set dialog result and close form (thus discarding objects)
    '-------------------------------------------------------
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  '==================================================================================
  'Dejar el control en el estado original de la aplicacion
  Private Sub releaseCtrl()
    '-------------------------------------------------------------------------
    'Volver el control contenido a su posion original en la ventana padre
    'La ventana seguira conteniendo el objeto. 
    '-------------------------------------------------------------------------
    _Ct.Height = _Height
    _Ct.Width = _Width
    _Ct.Top = _Top
    _Ct.Left = _Left
    Me.Controls.Remove(_Ct)
    _Ct = Nothing
  End Sub

End Class
