Imports Xunit
Imports SolneBex

' Rules the parameter, monitor and curve-editor jobs rest on.
Public Class UnitConversionTests
    ''' <summary>
    ''' The expected values fit (raw − bias) × scale with unit, scale and bias taken from the three
    ''' fields of the format: (30 − 10) × 0.5 = 10 bar, while Raw returns the input unchanged.
    ''' </summary>
    <Fact>
    Public Sub FloatReadsUnitScaleAndBiasFromFormat()
        Dim u As New clsHwCom_Unit(ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT, "bar;0.5;10", 1, -200, 100)
        u.Conversion = clsHwCom_Unit.DataConversion.Scaled
        Assert.Equal("bar", u.Unit())
        Assert.Equal(10.0!, u.Val(30))
        ' The decimal comma is replaced so the check holds under a culture that formats 10.0 as
        ' "10,0".
        Assert.Equal("10.0", u.ValFormatted(30).Replace(",", "."))
        u.Conversion = clsHwCom_Unit.DataConversion.Normalized
        Assert.Equal("%", u.Unit())
        ' With these limits, raw 50 reads as 25 percent, and the unit switches to "%" in
        ' Normalized mode.
        Assert.Equal(25.0!, u.Val(50))
        u.Conversion = clsHwCom_Unit.DataConversion.Raw
        Assert.Equal(30.0!, u.Val(30))
    End Sub

    <Fact>
    Public Sub TwoFieldFormatHoldsScaleAndBiasInSecondField()
        Dim u As New clsHwCom_Unit(ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT, "mm;2,1", 0, 0, 10)
        u.Conversion = clsHwCom_Unit.DataConversion.Scaled
        ' With "2,1", scale is 2 and bias is 1, so (5 − 1) × 2 = 8.
        Assert.Equal(8.0!, u.Val(5))
    End Sub

    <Fact>
    Public Sub IntegerTypesKeepIdentityAndNoUnit()
        ' For unsigned, signed and string types, the format is ignored: no unit, and Scaled gives
        ' back the raw value.
        For Each t In {ClsHwCom.en_CfgVarType.FRM_VAR_TP_UINT, ClsHwCom.en_CfgVarType.FRM_VAR_TP_INT, ClsHwCom.en_CfgVarType.FRM_VAR_TP_STRING}
            Dim u As New clsHwCom_Unit(t, "bar;0.5;10", 0, 0, 0)
            u.Conversion = clsHwCom_Unit.DataConversion.Scaled
            Assert.Equal("", u.Unit())
            Assert.Equal(30.0!, u.Val(30))
            ' A zero range falls back to 1, so percent is raw * 100.
            u.Conversion = clsHwCom_Unit.DataConversion.Normalized
            Assert.Equal(300.0!, u.Val(3))
        Next
    End Sub

    <Fact>
    Public Sub BadFormatFallsBackToIdentity()
        ' The second field "abc" is not a number, so the unit is dropped as well and the value
        ' passes through unchanged.
        Dim u As New clsHwCom_Unit(ClsHwCom.en_CfgVarType.FRM_VAR_TP_FLOAT, "V;abc", 0, 0, 10)
        u.Conversion = clsHwCom_Unit.DataConversion.Scaled
        Assert.Equal("", u.Unit())
        Assert.Equal(7.0!, u.Val(7))
    End Sub
End Class

Public Class PolyFitTests
    <Fact>
    Public Sub RecoversCubicFromExactPoints()
        Dim x As Double() = {-1, -0.5, 0, 0.4, 0.8, 1.2, 2}
        ' The y values lie exactly on 2 − 3x + 0.5x² + 1.25x³, so a cubic fit must return these
        ' coefficients to nine decimals.
        Dim y = x.Select(Function(v) 2 - 3 * v + 0.5 * v * v + 1.25 * v ^ 3).ToArray()
        Dim coef(3) As Double
        ' The length of coef sets the degree: four elements give a cubic, with the constant term
        ' first.
        Call New clsMLMath.ClsMLMath().Poli_LLS_coef(x, y, coef)
        Dim expected = {2, -3, 0.5, 1.25}
        For i = 0 To 3
            Assert.Equal(expected(i), coef(i), 9)
        Next
    End Sub

    <Fact>
    Public Sub LowerDegreeGivesLeastSquaresLine()
        ' Points of y = x^2 on -1, 0, 1 fitted by a line: the best line is y = 2/3.
        Dim coef(1) As Double
        ' coef has two elements, so a straight line is fitted. On points symmetric about 0 the
        ' slope is 0 and the intercept is the mean of y, (1 + 0 + 1) / 3.
        Call New clsMLMath.ClsMLMath().Poli_LLS_coef({-1.0, 0, 1}, {1.0, 0, 1}, coef)
        Assert.Equal(2 / 3, coef(0), 9)
        Assert.Equal(0, coef(1), 9)
    End Sub
End Class
