''' <summary>
''' CrlParam's editor for STRING parameters: Enter, or leaving the box after a change, writes the
''' text into Val_Var_String and raises ValChange.
''' </summary>
Public Class CtrlParam_TpString
    Inherits CtrlParam_Tp

    Public Event ValChange As EventHandler

    Friend WithEvents Txt_Value As New TextBox With {.Location = New Point(44, 23), .Size = New Size(300, 26), .Font = New Font("Microsoft Sans Serif", 12.0!)}
    Friend WithEvents Lbl_Value As New Label With {.AutoSize = True, .Location = New Point(3, 30), .Text = "Value"}
    ' Modification flag
    Private modrun As Boolean

    Public Sub New()
        Controls.Add(Lbl_Value)
        Controls.Add(Txt_Value)
    End Sub

    Public Overrides Property Ppar() As ClsHwCom.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(ByVal value As ClsHwCom.Stc_ParRow)
            value.Val_Converted = value.Val_Var_String
            MyBase.Ppar = value
            Txt_Value.Text = value.Val_Var_String
            ' Setting Txt_Value.Text above fires TextChanged, which sets modrun. Clearing it here
            ' keeps a value loaded from code from counting as an edit that the next focus loss
            ' would send back through ValChange.
            modrun = False
        End Set
    End Property

    Private Sub Txt_Value_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Txt_Value.LostFocus
        If modrun Then
            ' The flag is cleared before raising, so pressing Enter and then leaving the box sends
            ' one ValChange, not two, unless the text changed in between.
            modrun = False
            _par.Val_Var_String = Txt_Value.Text
            _par.Val_Converted = Txt_Value.Text
            RaiseEvent ValChange(sender, New SendEventArgsParm(_par))
        End If
    End Sub

    Private Sub Txt_Value_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Txt_Value.TextChanged
        modrun = True
    End Sub

    Private Sub Txt_Value_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Txt_Value.KeyDown
        ' Enter commits the text without moving focus. The handler is passed the KeyEventArgs,
        ' which it ignores.
        If e.KeyValue = Keys.Enter Then Txt_Value_Leave(sender, e)
    End Sub
End Class
