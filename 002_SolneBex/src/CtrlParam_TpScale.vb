''' <summary>
''' Edits a scaling parameter through three inputs: a type combo box, a gain text box and an offset
''' text box. Assigning Ppar copies the parameter's scaling structure into _Val and shows it, with
''' gain stored in thousandths and offset in hundredths. Typing only sets a pending flag. The value
''' is parsed and range-checked when the box is clicked, loses focus or gets Enter. A valid value is
''' then written back into _par and announced through ValChange. The text is always rewritten from
''' _Val, so rejected input reverts on screen.
''' </summary>
Public Class CtrlParam_TpScale
    Inherits CtrlParam_Tp
    Public Event ValChange As EventHandler
    Private _Frmt As String
    Private _Val As ClsHwCom.stc_Frm_Var_Scal
    Public Overrides Property Ppar() As ClsHwCom.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(ByVal value As ClsHwCom.Stc_ParRow)
            MyBase.Ppar = value
            _Val = value.Val_Var_Scal

            ' Runs PValScal with the structure just stored in the base parameter, so the combo box
            ' and text boxes show the loaded values.
            PValScal = Me.Ppar.Val_Var_Scal
            MyBase.Ppar = value
        End Set
    End Property
#Region "Properties"
    ''' <summary>
    ''' Setting the combo index here also runs Cbx_Type_SelectedIndexChanged, so loading a parameter
    ''' can itself raise ValChange.
    ''' </summary>
    Private Property PValScal() As ClsHwCom.stc_Frm_Var_Scal
        Get
            Return _Val
        End Get
        Set(ByVal Val As ClsHwCom.stc_Frm_Var_Scal)
            _Val = Val

            If Cbx_Type.Items.Count > Val.InType Then
                Cbx_Type.SelectedIndex = Val.InType
            End If

            Txt_Gain.Text = FormatNumber(_Val.coeff / 1000, 3)
            Txt_Offset.Text = FormatNumber(_Val.off / 100, 2)

            _par.Val_Converted = FormatNumber(_Val.coeff / 1000, 3)
            ' Writing the text boxes above fires their TextChanged handlers, which set these
            ' flags; clearing them afterwards keeps the load from being treated as a user edit.
            modrunCoef = False
            modrunOff = False
        End Set
    End Property
#End Region
   
    ''' <summary>
    ''' Does nothing unless text changed since the last commit, so repeated clicks or focus changes
    ''' do not re-parse or raise events.
    ''' </summary>
    Private Sub Txt_Gain_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Gain.Click, Txt_Gain.MouseClick, Txt_Gain.LostFocus
        Dim Res As Double
        If modrunCoef Then
            Try
                Res = Convert.ToDouble(Txt_Gain.Text)
                Res = Math.Round(Res, 3, MidpointRounding.ToEven)
                ' Example: "2.5" is stored as coeff 2500 and shown as "2.500". "25" is out of
                ' range and leaves coeff unchanged. Text that cannot be parsed throws, and the
                ' empty Catch also leaves coeff unchanged.
                If Res <= 20 And Res >= -20 Then
                    _Val.coeff = Res * 1000
                    _par.Val_Var_Scal = _Val
                    _par.Val_Converted = FormatNumber(_Val.coeff / 1000, 3)
                    Dim E2 As SendEventArgsParm = New SendEventArgsParm(_par)
                    RaiseEvent ValChange(sender, E2)
                End If
            Catch ex As Exception
            End Try
            ' Shows either the newly accepted gain or the previous one if the input was rejected.
            Txt_Gain.Text = FormatNumber(_Val.coeff / 1000, 3)
            _par.Val_Converted = Txt_Gain.Text
            ' Cleared after the rewrite above, because that rewrite raises TextChanged and sets
            ' the flag again.
            modrunCoef = False
        End If

    End Sub
    ''' <summary>
    ''' True between a gain text edit and its commit in Txt_Gain_Leave.
    ''' </summary>
    Dim modrunCoef As Boolean
    Private Sub Txt_Gain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Gain.TextChanged
        modrunCoef = True
    End Sub
    Private Sub Txt_Gain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Gain.KeyDown
        If e.KeyValue = Keys.Enter Then
            Txt_Gain_Leave(sender, e)
        End If
    End Sub
    Dim modrunOff As Boolean
    ''' <summary>
    ''' Same flow as the gain box, except the range is -100 to 100 and the value is stored times
    ''' 100. Input is rounded to three decimals but shown with two.
    ''' </summary>
    Private Sub Txt_Offset_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Offset.Click, Txt_Offset.MouseClick, Txt_Offset.LostFocus
        Dim Res As Double
        If modrunOff Then
            Try
                Res = Convert.ToDouble(Txt_Offset.Text)
                Res = Math.Round(Res, 3, MidpointRounding.ToEven)
                If Res <= 100 And Res >= -100 Then
                    _Val.off = Res * 100
                    _par.Val_Var_Scal = _Val
                    Dim E2 As SendEventArgsParm = New SendEventArgsParm(_par)
                    RaiseEvent ValChange(sender, E2)
                End If
            Catch ex As Exception
            End Try
            Txt_Offset.Text = FormatNumber(_Val.off / 100, 2)
            modrunOff = False
        End If

    End Sub
#Region " Inpt text Modify"
    Private Sub Txt_Offset_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Offset.TextChanged
        modrunOff = True
    End Sub
    Private Sub Txt_Offset_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Offset.KeyDown
        If e.KeyValue = Keys.Enter Then
            Txt_Offset_Leave(sender, e)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sends the new type as soon as the selection changes, with no pending flag or range check.
    ''' </summary>
    Private Sub Cbx_Type_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbx_Type.SelectedIndexChanged
        _Val.InType = Cbx_Type.SelectedIndex
        _par.Val_Var_Scal = _Val
        Dim E2 As SendEventArgsParm = New SendEventArgsParm(_par)
        RaiseEvent ValChange(sender, E2)
    End Sub
End Class
