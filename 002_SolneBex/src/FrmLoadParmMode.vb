''' <summary>
''' Dialog whose OK and Cancel buttons set the matching DialogResult and close the form; its enums
''' offer Config, Calib and ConfigCalib filters and ByName or ByIndex load types.
''' </summary>
Public Class FrmLoadParmMode
    Public Enum enLoadFilter
        Config
        Calib
        ConfigCalib
    End Enum
    Public Enum enLoadType
        ByName
        ByIndex
    End Enum
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
