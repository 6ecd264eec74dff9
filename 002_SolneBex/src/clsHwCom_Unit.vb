''' <summary>
''' Converts a configuration variable's raw values for display in one of three modes selected by
''' Conversion: raw, scaled as (raw − bias) × K with a unit, or normalized to a percentage of the
''' larger of |min| and |max|. The constructor parses the unit, K and bias from frmm, but only for
''' variable types that support units; every other type gets the identity scaling. Val, Unit and
''' ValFormatted all dispatch on the one mConversion field, which defaults to Raw until Conversion
''' is set.
''' </summary>
<System.SerializableAttribute()> Public Class clsHwCom_Unit
    Private _K As Single = 1
    Private _Bias As Single = 0
    Private _Unit As String = ""
    Private _Dec As Integer = 0

    Public Sub New(ByVal CfgVarType As ClsHwCom.en_CfgVarType, ByVal frmm As String, ByVal dec As Integer, ByVal min As Integer, ByVal max As Integer)
        Dim mUnitsSupported As Boolean = False
        Select Case CfgVarType
            Case ClsHwCom.en_CfgVarType.BIT, ClsHwCom.en_CfgVarType.SBYTE, ClsHwCom.en_CfgVarType.FRM_VAR_TP_INT
                mUnitsSupported = False
            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_UCHAR, ClsHwCom.en_CfgVarType.FRM_VAR_TP_UINT, ClsHwCom.en_CfgVarType.FRM_VAR_TP_ULONG, ClsHwCom.en_CfgVarType.FRM_VAR_TP_LONG
                mUnitsSupported = False
            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT
                mUnitsSupported = True
            Case ClsHwCom.en_CfgVarType.UWORD_UNIT
                mUnitsSupported = True
            Case ClsHwCom.en_CfgVarType.SWORD_UNIT
                mUnitsSupported = True
            Case ClsHwCom.en_CfgVarType.UBYTE_UNIT, ClsHwCom.en_CfgVarType.SBYTE_UNIT, ClsHwCom.en_CfgVarType.ULONG_UNIT
                mUnitsSupported = True
            Case ClsHwCom.en_CfgVarType.FRM_VAR_TP_STRING
                mUnitsSupported = False
        End Select
        _Dec = dec
        ' Example: min −50, max 200 gives an end scale of 200 and a factor of 0.5, so a raw 100
        ' normalizes to 50 %.
        If (Math.Abs(min) > Math.Abs(max)) Then _NomralizationEndScale = Math.Abs(min) Else _NomralizationEndScale = Math.Abs(max)
        ' A zero range falls back to 1, avoiding division by zero, which makes the factor 100.
        If (_NomralizationEndScale = 0) Then _NomralizationEndScale = 1
        _NomralizationFactor = 100 / _NomralizationEndScale
        Try
            If mUnitsSupported Then
                ' Two-field form "V;0.5,10" sets unit V, K 0.5, bias 10; legacy form "V;0.5;10"
                ' gives the same values.
                Dim tmp() As String = frmm.Split(";")
                Dim tmp2() As String
                _Unit = tmp(0)
                ' A lone unit "V" takes this branch too and keeps K = 1, bias = 0.
                If Not (tmp.Length = 2) Then 'old version before 20.02.12
                    If tmp.Length > 1 Then _K = Single.Parse(tmp(1), Globalization.CultureInfo.InvariantCulture)
                    If tmp.Length > 2 Then _Bias = Single.Parse(tmp(2), Globalization.CultureInfo.InvariantCulture)
                Else
                    tmp2 = tmp(1).Split(",")
                    If tmp.Length > 1 Then _K = Single.Parse(tmp2(0), Globalization.CultureInfo.InvariantCulture)
                    If tmp2.Length > 1 Then _Bias = Single.Parse(tmp2(1), Globalization.CultureInfo.InvariantCulture)
                End If
            Else
                _Unit = ""
                _K = 1
                _Bias = 0
            End If
        Catch ex As Exception
            ' Any parse failure resets all three values, discarding any K already parsed.
            _Unit = ""
            _K = 1
            _Bias = 0
        End Try
    End Sub

    Public Property Conversion As DataConversion
        Get
            Return mConversion
        End Get
        Set(ByVal value As DataConversion)
            mConversion = value
        End Set
    End Property

    Enum DataConversion
        Raw
        Scaled
        Normalized
    End Enum

    Public Function Unit() As String
        Select Case mConversion
            Case DataConversion.Scaled
                Unit = _Unit
            Case DataConversion.Normalized
                Unit = "%"
            Case Else
                ' Raw mode reports a single space, not an empty string.
                Unit = " "
        End Select
    End Function

    Public Function Val(ByVal Oval As Single) As Single
        Select Case mConversion
            Case DataConversion.Scaled
                Val = ValScaled(Oval)
            Case DataConversion.Normalized
                Val = ValNormalized(Oval)
            Case Else
                Val = ValRow(Oval)
        End Select
    End Function

    Public Function ValScaled(ByVal Oval As Single) As Single
        ' Example: raw 30, bias 10, K 0.5 gives (30 − 10) × 0.5 = 10.
        Return (Oval - _Bias) * _K
    End Function

    Public Function ValRow(ByVal Oval As Single) As Single
        Return (Oval)
    End Function

    Public Function ValNormalized(ByVal Oval As Single) As Single
        Return Oval * _NomralizationFactor
    End Function

    Public Function ValFormatted(ByVal Oval As Single) As String
        Select Case mConversion
            Case DataConversion.Scaled
                ' Rounds to _Dec decimals using current-culture digit grouping.
                Return FormatNumber(Val(Oval), _Dec)
            Case Else
                ' Raw and normalized values are rounded to the nearest integer (halves to even)
                ' and returned as text, so 2.5 becomes "2".
                Return Convert.ToInt32(Val(Oval))
        End Select
    End Function

    ''' <summary>
    ''' Set only by the constructor and read by ValNormalized.
    ''' </summary>
    Private _NomralizationFactor As Single
    Private _NomralizationEndScale As Single
    Private mConversion As DataConversion

End Class
