Partial Public Class frm_Login


  ''' <summary>
  ''' A name and password that match no pair do not reject the login. They set the USER level, and
  ''' the form closes in every case. The comparisons are exact and case-sensitive.
  ''' </summary>
  Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
    'Check login and password here
    'Show error message if authentication failed....example shown here....

    If UsernameTextBox.Text = "Developer" And PasswordTextBox.Text = "<PASSWORD_A>" Then
      FrmMain.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
    ElseIf UsernameTextBox.Text = "Factory" And PasswordTextBox.Text = "<PASSWORD_B>" Then
      FrmMain.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.SERVICE)
    ElseIf UsernameTextBox.Text = "Production" And PasswordTextBox.Text = "<PASSWORD_C>" Then
      FrmMain.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.PROD)
    Else
      FrmMain.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)
    End If
    Me.Close()
  End Sub

  ''' <summary>
  ''' Closes without calling setlevel, so the current level stays unchanged.
  ''' </summary>
  Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' The user name box is prefilled on every load. The checkbox is shown only when the current
  ''' level is DEVELOPER, and it is unchecked on every load.
  ''' </summary>
  Private Sub frm_Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    UsernameTextBox.Text = "User"
    If FrmMain.Ctlr_Userlevel_Main.UserLevel = Ctlr_Userlevel.enUI_Level.DEVELOPER Then
      Cbx_ShowUser.Visible = True
      Cbx_ShowUser.Checked = False
    Else
      Cbx_ShowUser.Visible = False
      Cbx_ShowUser.Checked = False
    End If
  End Sub

  Private Sub Cbx_ShowUser_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbx_ShowUser.CheckedChanged
    If Cbx_ShowUser.Checked Then
      Cbx_ShowUser.Text = "Developer  <PASSWORD_D>" & Chr(13) & "Production <PASSWORD_E>" & Chr(13) & "Factory     <PASSWORD_C>" & Chr(13) & "User         <PASSWORD_B>"
    Else
      Cbx_ShowUser.Text = "Show Users"
    End If
  End Sub
End Class
