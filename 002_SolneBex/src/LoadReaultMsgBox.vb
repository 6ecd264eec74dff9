''' <summary>
''' Message form whose Btn_Ok returns DialogResult.OK and whose Btn_No returns DialogResult.No,
''' closing the form in either case.
''' </summary>
Public Class LoadReaultMsgBox

    Private Sub Btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Ok.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Btn_No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_No.Click
        DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

End Class
