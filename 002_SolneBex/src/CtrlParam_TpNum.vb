''' <summary>
''' Edits one numeric parameter row. Setting Ppar copies the name, description, decimals, limits and
''' unit, then shows the value: float rows are taken as they are, while other rows are integers
''' scaled by 10^Dec. _Min, _Max and _Val always hold unscaled values; PlimMin and PlimMax convert
''' to and from the scaled integer form. Typing sets modrun. Losing focus, a click or Enter then
''' parses the text, rounds it to _Dec places and checks it against the limits. Accepted input is
''' written into _par and raised through ValChange; rejected or unparsable input is dropped and the
''' box reverts to _Val.
''' </summary>
Public Class CtrlParam_TpNum
    Inherits CtrlParam_Tp

    Public Event ValChange As EventHandler

    Public Overrides Property Ppar() As ClsHwCom.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(ByVal value As ClsHwCom.Stc_ParRow)
            MyBase.Ppar = value
            Pname = value.Name
            Pdescr = value.Descr
            ' _Dec must be set before the limits, because PlimMin and PlimMax divide by 10^_Dec.
            _Dec = value.Dec
            PlimMin = value.Min
            PlimMax = value.Max
            Punit = value.Format
            If value.VarType = ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT Then
                PValS(value.Val)
            Else
                PValL(value.Val)
            End If
            value.Val_Converted = FormatNumber(_Val, _Dec)
            ' Stored again so the base keeps the row with Val_Converted filled in.
            MyBase.Ppar = value
        End Set
    End Property

    Private _Unit As String
    Private _Min As Double
    Private _Max As Double
    Private _Val As Double
    Private _Dec As Int32
    ' Modification flag
    Private modrun As Boolean

    Public Property Punit() As String
        Get
            Return _Unit
        End Get
        Set(ByVal value As String)
            _Unit = value
            If Not _Unit Is Nothing Then
                Lbl_Unit.Text = _Unit.Split(";"c)(0)
            End If
        End Set
    End Property


    ''' <summary>
    ''' With _Dec = 2, setting 1500 stores _Min = 15.0 and reading gives back 1500.
    ''' </summary>
    Public Property PlimMin() As Int64
        Get
            Return _Min * 10 ^ _Dec
        End Get
        Set(ByVal val As Int64)
            _Min = val / 10 ^ _Dec
        End Set
    End Property

    Public Property PlimMax() As Int64
        Get
            Return _Max * 10 ^ _Dec
        End Get
        Set(ByVal val As Int64)
            _Max = val / 10 ^ _Dec
        End Set
    End Property

    Public Function PValL(ByVal Val As Int64) As Int64

        _Val = Val / 10 ^ _Dec
        Txt_Value.Text = FormatNumber(_Val, _Dec)
        Txt_Min.Text = FormatNumber(_Min, _Dec)
        Txt_Max.Text = FormatNumber(_Max, _Dec)
        ' Writing Txt_Value.Text raises TextChanged, which sets modrun; clearing it here keeps a
        ' value set by code from counting as a user edit.
        modrun = False
    End Function
    ''' <summary>
    ''' Float values need no scaling, so _Val takes Val directly.
    ''' </summary>
    Public Function PValS(ByVal Val As Single) As Single

        Txt_Value.Text = FormatNumber(Val, _Dec)
        Txt_Min.Text = FormatNumber(_Min, _Dec)
        Txt_Max.Text = FormatNumber(_Max, _Dec)
        _Val = Val
        modrun = False
    End Function
    Public Function ToConverted() As String

        Return FormatNumber(_Val, _Dec)

    End Function


#Region " Value Control "
    ''' <summary>
    ''' Also runs on a click, so clicking the box after typing commits the edit.
    ''' </summary>
    Private Sub txb_Value_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_Value.LostFocus _
                                                                                           , Txt_Value.Click _
                                                                                           , Txt_Value.MouseClick
        If modrun Then
            Try
                Dim tmp As Double
                tmp = Convert.ToDouble(Txt_Value.Text)
                ' With _Dec = 1, the entry 2.25 rounds to even and becomes 2.2.
                tmp = Math.Round(tmp, _Dec, MidpointRounding.ToEven)
                If tmp <= _Max And tmp >= _Min Then
                    _Val = tmp
                    If _par.VarType = ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT Then
                        _par.Val = _Val
                    Else
                        ' Non-float rows store the scaled integer, so 2.2 with _Dec = 1 becomes
                        ' 22.
                        _par.Val = _Val * 10 ^ _Dec
                    End If
                    _par.Val_Converted = FormatNumber(_Val, _Dec)
                    Dim e1 As New SendEventArgsParm(_par)
                    RaiseEvent ValChange(sender, e1)
                End If
            Catch ex As Exception
            End Try

            ' Reset the value
            Txt_Value.Text = FormatNumber(_Val, _Dec)
            _par.Val_Converted = Txt_Value.Text
            modrun = False
        End If
    End Sub

    Private Sub Txt_Value_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_Value.TextChanged
        ' Set modification flag
        modrun = True

    End Sub

    Private Sub Txt_Value_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Value.KeyDown
        ' Enter commits the edit without leaving the box.
        If e.KeyValue = Keys.Enter Then
            txb_Value_Leave(sender, e)
        End If

    End Sub
#End Region

End Class
