Imports System.Drawing.Drawing2D

''' <summary>
''' CtrlStatusBar's progress bar: a bar filled from StartColor to EndColor up to Value (clamped to
''' 0..MaxValue), with DisplayText drawn over it when ShowText is set.
''' </summary>
Public Class MSVistaProgressBar
    Inherits Control

    Public Enum BackGradiant
        None
        Horizontal
        Vertical
    End Enum

    Private _Value As Integer
    Private _MaxValue As Integer = 100
    Private _StartColor As Color = Color.Lime
    Private _EndColor As Color = Color.Lime
    Private _ShowText As Boolean
    Private _DisplayText As String = ""

    Public Property Animate As Boolean
    Public Property BlockSize As Integer
    Public Property BlockSpacing As Integer
    ''' <summary>
    ''' OnPaint reads this and DisplayTextFont only when ShowText is set; changing either does not
    ''' invalidate, so the change shows at the next repaint.
    ''' </summary>
    Public Property DisplayTextColor As Color = SystemColors.ControlText
    Public Property DisplayTextFont As Font = SystemFonts.DefaultFont
    Public Property GradiantStyle As BackGradiant

    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint leaves all drawing to OnPaint, double buffering
        ' avoids flicker, and ResizeRedraw repaints on resize so the fill width follows the
        ' control's width.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Value As Integer
        Get
            Return _Value
        End Get
        Set(ByVal v As Integer)
            ' Clamped to 0..MaxValue: with MaxValue 100, setting 150 stores 100 and setting -5
            ' stores 0.
            _Value = Math.Max(0, Math.Min(v, _MaxValue))
            Invalidate()
        End Set
    End Property

    Public Property MaxValue As Integer
        Get
            Return _MaxValue
        End Get
        Set(ByVal v As Integer)
            ' MaxValue is at least 1, so OnPaint never divides by zero; re-setting Value re-clamps
            ' it and repaints, e.g. Value 80 then MaxValue 50 leaves Value 50.
            _MaxValue = Math.Max(1, v)
            Value = _Value
        End Set
    End Property

    Public Property StartColor As Color
        Get
            Return _StartColor
        End Get
        Set(ByVal v As Color)
            _StartColor = v
            Invalidate()
        End Set
    End Property

    Public Property EndColor As Color
        Get
            Return _EndColor
        End Get
        Set(ByVal v As Color)
            _EndColor = v
            Invalidate()
        End Set
    End Property

    Public Property ShowText As Boolean
        Get
            Return _ShowText
        End Get
        Set(ByVal v As Boolean)
            _ShowText = v
            Invalidate()
        End Set
    End Property

    Public Property DisplayText As String
        Get
            Return _DisplayText
        End Get
        Set(ByVal v As String)
            _DisplayText = v
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim r As Rectangle = ClientRectangle
        ' One pixel off so DrawRectangle, whose right and bottom edges fall on Width and Height,
        ' stays inside the client area.
        r.Width -= 1
        r.Height -= 1
        ' The fill width is proportional: a 201-pixel-wide control gives r.Width 200, and Value 25
        ' of 100 fills 50 pixels.
        Dim w As Integer = CInt(r.Width * CDbl(_Value) / _MaxValue)
        If w > 0 AndAlso r.Height > 0 Then
            ' The gradient spans the whole bar, not just the fill, so a pixel's colour does not
            ' shift as Value changes; Math.Max keeps the brush rectangle non-empty.
            Using b As New LinearGradientBrush(New Rectangle(0, 0, Math.Max(1, r.Width), Math.Max(1, r.Height)), _StartColor, _EndColor, LinearGradientMode.Horizontal)
                e.Graphics.FillRectangle(b, 0, 0, w, r.Height)
            End Using
        End If
        e.Graphics.DrawRectangle(SystemPens.ControlDark, r)
        ' The text is drawn last, centred over the full client area, so it sits on top of both
        ' fill and border.
        If _ShowText Then
            TextRenderer.DrawText(e.Graphics, _DisplayText, DisplayTextFont, ClientRectangle, DisplayTextColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
    End Sub
End Class
