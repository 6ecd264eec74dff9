Partial Public Class frm_Login


  ''' <summary>
  ''' A name and password that match no pair do not reject the login. They set the USER level, and
  ''' the form closes in every case. The comparisons are exact and case-sensitive; the passwords
  ''' are kept only as SHA-256 hashes in the settings.
  ''' </summary>
  Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
    'Check login and password here
    'Show error message if authentication failed....example shown here....

    Dim given As String = Hash(PasswordTextBox.Text)
    If UsernameTextBox.Text = "Developer" And given = My.Settings.DeveloperPasswordHash Then
      FrmMain.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
    ElseIf UsernameTextBox.Text = "Factory" And given = My.Settings.FactoryPasswordHash Then
      FrmMain.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.SERVICE)
    ElseIf UsernameTextBox.Text = "Production" And given = My.Settings.ProductionPasswordHash Then
      FrmMain.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.PROD)
    Else
      FrmMain.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)
    End If
    Me.Close()
  End Sub

  Private Function Hash(ByVal password As String) As String
    Using sha As New System.Security.Cryptography.SHA256Managed
      Return BitConverter.ToString(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(password))).Replace("-", "")
    End Using
  End Function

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
      Cbx_ShowUser.Text = "Developer" & Chr(13) & "Production" & Chr(13) & "Factory" & Chr(13) & "User"
    Else
      Cbx_ShowUser.Text = "Show Users"
    End If
  End Sub
End Class
