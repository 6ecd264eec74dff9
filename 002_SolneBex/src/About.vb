''' <summary>
''' Splash screen at start (My.Application.SplashScreen) and the Help dialog: the program's name and
''' version.
''' </summary>
Public Class About
    Inherits Form

    Friend WithEvents Lbl_Product As New Label With {.AutoSize = True, .Location = New Point(20, 20), .Font = New Font("Microsoft Sans Serif", 14.0!, FontStyle.Bold)}
    Friend WithEvents Lbl_Version As New Label With {.AutoSize = True, .Location = New Point(20, 60)}
    ''' <summary>
    ''' Because DialogResult is OK, a click closes the dialog when it is shown modally, and
    ''' AcceptButton makes Enter do the same.
    ''' </summary>
    Friend WithEvents Btn_OK As New Button With {.Text = "OK", .Location = New Point(270, 100), .DialogResult = DialogResult.OK}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(360, 140)
        AcceptButton = Btn_OK
        ' The controls are created as field initializers and appear only once they are added here.
        Controls.AddRange(New Control() {Lbl_Product, Lbl_Version, Btn_OK})
    End Sub

    Private Sub About_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = "About " & My.Application.Info.Title
        Lbl_Product.Text = My.Application.Info.ProductName
        Lbl_Version.Text = "Version " & My.Application.Info.Version.ToString
    End Sub
End Class
