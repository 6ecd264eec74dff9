Namespace clsMLMath
    ''' <summary>
    ''' Math helpers of the curve editors.
    ''' </summary>
    Public Class ClsMLMath
        ''' <summary>
        ''' Least-squares polynomial fit of the points (x(i), y(i)). The degree is coef.Length - 1;
        ''' coef receives a0..an in ascending order, so y = a0 + a1*x + ... + an*x^n.
        ''' </summary>
        Public Sub Poli_LLS_coef(ByVal x As Double(), ByVal y As Double(), ByRef coef As Double())
            Dim n As Integer = coef.Length
            Dim np As Integer = Math.Min(x.Length, y.Length)
            ' Normal equations A * c = b, with A(r, k) = sum x^(r+k) and b(r) = sum y * x^r.
            Dim a(n - 1, n) As Double
            For i As Integer = 0 To np - 1
                Dim p(2 * n) As Double
                p(0) = 1
                For k As Integer = 1 To 2 * n
                    p(k) = p(k - 1) * x(i)
                Next
                For r As Integer = 0 To n - 1
                    For k As Integer = 0 To n - 1
                        a(r, k) += p(r + k)
                    Next
                    a(r, n) += y(i) * p(r)
                Next
            Next
            ' Gaussian elimination with partial pivoting.
            For col As Integer = 0 To n - 1
                Dim piv As Integer = col
                For r As Integer = col + 1 To n - 1
                    If Math.Abs(a(r, col)) > Math.Abs(a(piv, col)) Then piv = r
                Next
                For k As Integer = 0 To n
                    Dim t As Double = a(col, k)
                    a(col, k) = a(piv, k)
                    a(piv, k) = t
                Next
                If a(col, col) = 0 Then Continue For
                For r As Integer = 0 To n - 1
                    If r <> col Then
                        Dim f As Double = a(r, col) / a(col, col)
                        For k As Integer = col To n
                            a(r, k) -= f * a(col, k)
                        Next
                    End If
                Next
            Next
            For r As Integer = 0 To n - 1
                coef(r) = If(a(r, r) = 0, 0, a(r, n) / a(r, r))
            Next
        End Sub
    End Class
End Namespace
