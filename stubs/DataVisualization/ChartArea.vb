' Stand-in for MS Chart (System.Windows.Forms.DataVisualization), which Mono lacks: chart area, axes and cursors.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    ' A plot area with four axes and two cursors; it draws its axes, series and cursors.
    Public Class ChartArea
        Friend Chart As Chart
        Public Property Name As String = ""
        Public ReadOnly Property AxisX As New Axis(Me, True, False)
        Public ReadOnly Property AxisY As New Axis(Me, False, False)
        Public ReadOnly Property AxisX2 As New Axis(Me, True, True)
        Public ReadOnly Property AxisY2 As New Axis(Me, False, True)
        Public ReadOnly Property CursorX As New Cursor(AxisX)
        Public ReadOnly Property CursorY As New Cursor(AxisY)
        Public ReadOnly Property InnerPlotPosition As New ElementPosition

        Private ReadOnly Property Axes As Axis()
            Get
                Return {AxisX, AxisY, AxisX2, AxisY2}
            End Get
        End Property

        Public Sub RecalculateAxesScale()
            For Each a In Axes
                a.Scale()
            Next
            Chart?.Redraw()
        End Sub

        Friend Function SeriesHere() As IEnumerable(Of Series)
            If Chart Is Nothing Then Return New Series() {}
            Return Chart.Series.Where(Function(s) s.Enabled AndAlso s.ChartArea = Name)
        End Function

        ' The plot rectangle in pixels; the area fills the chart but for the legend on the right.
        Friend Function PlotRect() As RectangleF
            If Chart Is Nothing Then Return New RectangleF(0, 0, 1, 1)
            Dim r As New RectangleF(0, 0, Chart.ClientSize.Width - Chart.LegendWidth(), Chart.ClientSize.Height)
            Dim p = InnerPlotPosition
            If Not p.Auto Then Return New RectangleF(r.X + r.Width * p.X / 100, r.Y, Math.Max(1, r.Width * p.Width / 100), Math.Max(1, r.Height * p.Height / 100))
            Dim right = If(AxisY2.Visible AndAlso AxisY2.LabelStyle.Enabled, 50, 15)
            Return New RectangleF(r.X + 50, r.Y + 12, Math.Max(1, r.Width - 50 - right), Math.Max(1, r.Height - 37))
        End Function

        Friend Sub Draw(g As Graphics)
            For Each a In Axes
                a.Scale()
            Next
            Dim r = PlotRect()
            For Each a In Axes
                a.Draw(g, r, Chart.Font)
            Next
            g.SetClip(RectangleF.Inflate(r, 1, 1))
            For Each s In SeriesHere()
                Dim ix = s.Indexed(), col = Chart.ColorOf(s)
                Dim pts = s.Points.Select(Function(p, i) New PointF(Clip(AxisX.Px(If(ix, i + 1, p.XValue), r)), Clip(AxisY.Px(p.YValues(0), r)))).ToArray()
                If s.ChartType = SeriesChartType.Line AndAlso pts.Length > 1 Then
                    Using pen As New Pen(col, s.BorderWidth) With {.DashStyle = CType(s.BorderDashStyle, DashStyle)}
                        g.DrawLines(pen, pts)
                    End Using
                End If
                Using b As New SolidBrush(If(s.MarkerColor.IsEmpty, col, s.MarkerColor))
                    For i = 0 To pts.Length - 1
                        Dim m = If(s.Points(i).MarkerStyle <> MarkerStyle.None, s.Points(i).MarkerStyle, s.MarkerStyle)
                        If m = MarkerStyle.None AndAlso s.ChartType = SeriesChartType.Point Then m = MarkerStyle.Circle
                        DrawMarker(g, b, m, pts(i))
                    Next
                End Using
            Next
            For Each c In {CursorX, CursorY}
                If c.LineWidth > 0 AndAlso Not Double.IsNaN(c.Position) Then
                    Using pen As New Pen(c.LineColor, c.LineWidth) With {.DashStyle = CType(c.LineDashStyle, DashStyle)}
                        c.Axis.Across(g, pen, c.Position, r)
                    End Using
                End If
            Next
            g.ResetClip()
        End Sub

        ' Keeps far-off values within what GDI+ can draw.
        Private Shared Function Clip(v As Double) As Single
            Return CSng(Math.Max(-100000.0, Math.Min(100000.0, v)))
        End Function

        Private Shared Sub DrawMarker(g As Graphics, b As Brush, m As MarkerStyle, c As PointF)
            Select Case m
                Case MarkerStyle.Circle
                    g.FillEllipse(b, c.X - 3, c.Y - 3, 7, 7)
                Case MarkerStyle.Square
                    g.FillRectangle(b, c.X - 3, c.Y - 3, 7, 7)
                Case MarkerStyle.Star5
                    g.FillPolygon(b, Enumerable.Range(0, 10).Select(Function(k) New PointF(
                        CSng(c.X + If(k Mod 2 = 0, 6, 2.5) * Math.Sin(k * Math.PI / 5)),
                        CSng(c.Y - If(k Mod 2 = 0, 6, 2.5) * Math.Cos(k * Math.PI / 5)))).ToArray())
            End Select
        End Sub
    End Class

    ' Position of the plot inside its area (from its top), in percent of the area; Auto leaves room for labels.
    Public Class ElementPosition
        Public Property Auto As Boolean = True
        Public Property X As Single
        Public Property Width As Single
        Public Property Height As Single
    End Class

    ' An axis: scale (set or taken from the data), grid, tick marks, labels and pixel conversions.
    Public Class Axis
        Friend ReadOnly Area As ChartArea, Horizontal As Boolean, Secondary As Boolean
        Friend Lo, Hi, St As Double
        Private mMin As Double = Double.NaN, mMax As Double = Double.NaN

        Public Property Enabled As AxisEnabled
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property LineColor As Color = Color.Black
        ''' <summary>
        ''' This stub only stores IsLabelAutoFit and LabelAutoFitMinFontSize: Draw always writes
        ''' labels in the chart's own font. MS Chart instead shrinks label fonts to fit, down to
        ''' that minimum size, when IsLabelAutoFit is set.
        ''' </summary>
        Public Property IsLabelAutoFit As Boolean = True
        Public Property LabelAutoFitMinFontSize As Integer = 6
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MinorGrid As New Grid With {.Enabled = False}
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property CustomLabels As New CustomLabelsCollection
        Public ReadOnly Property ScaleView As New AxisScaleView

        Friend Sub New(area As ChartArea, horizontal As Boolean, secondary As Boolean)
            Me.Area = area : Me.Horizontal = horizontal : Me.Secondary = secondary
            CustomLabels.Changed = Sub(c) area.Chart?.Redraw()
        End Sub

        ' NaN means automatic: the getter then gives the scale worked out from the data.
        Public Property Minimum As Double
            Get
                If Double.IsNaN(mMin) Then Scale() : Return Lo
                Return mMin
            End Get
            Set(value As Double)
                mMin = value
            End Set
        End Property

        Public Property Maximum As Double
            Get
                If Double.IsNaN(mMax) Then Scale() : Return Hi
                Return mMax
            End Get
            Set(value As Double)
                mMax = value
            End Set
        End Property

        Friend ReadOnly Property Visible As Boolean
            Get
                Return Enabled = AxisEnabled.True OrElse Enabled = AxisEnabled.Auto AndAlso Not Secondary
            End Get
        End Property

        ' Works out Lo, Hi and the label step St. A secondary axis on auto follows its primary one;
        ' a primary Y axis on auto starts from zero, and auto ends are rounded to a tenth-step.
        Friend Sub Scale()
            Dim a = 0.0, b = 100.0
            If Secondary Then
                Dim p = If(Horizontal, Area.AxisX, Area.AxisY)
                p.Scale() : a = p.Lo : b = p.Hi
            Else
                Dim l = Double.MaxValue, h = Double.MinValue
                For Each s In Area.SeriesHere()
                    Dim ix = s.Indexed()
                    For i = 0 To s.Points.Count - 1
                        Dim v = If(Horizontal, If(ix, i + 1, s.Points(i).XValue), s.Points(i).YValues(0))
                        l = Math.Min(l, v) : h = Math.Max(h, v)
                    Next
                Next
                If l <= h Then a = If(Horizontal, l, Math.Min(l, 0)) : b = If(Horizontal, h, Math.Max(h, 0))
            End If
            Lo = If(Double.IsNaN(mMin), a, mMin) : Hi = If(Double.IsNaN(mMax), b, mMax)
            If Hi <= Lo Then
                If Double.IsNaN(mMax) Then Hi = Lo + 1 Else Lo = Hi - 1
            End If
            If Not Secondary Then
                Dim n = Nice((Hi - Lo) / 10)
                If Double.IsNaN(mMin) Then Lo = Math.Floor(Lo / n) * n
                If Double.IsNaN(mMax) Then Hi = Math.Ceiling(Hi / n) * n
            End If
            St = If(Interval > 0 AndAlso (Hi - Lo) / Interval <= 100, Interval, Nice((Hi - Lo) / 5))
        End Sub

        Private Shared Function Nice(x As Double) As Double
            Dim p = Math.Pow(10, Math.Floor(Math.Log10(x))), f = x / p
            Return p * If(f <= 1, 1, If(f <= 2, 2, If(f <= 5, 5, 10)))
        End Function

        ' Values from Lo + IntervalOffset up to Hi, step st (none if there would be too many).
        Private Iterator Function Steps(st As Double) As IEnumerable(Of Double)
            If st <= 0 OrElse (Hi - Lo) / st > 200 Then Return
            Dim v0 = Lo + IntervalOffset
            For k = 0 To CInt(Math.Floor((Hi - v0) / st + 0.000001))
                Yield v0 + k * st
            Next
        End Function

        Friend Function Px(v As Double, r As RectangleF) As Double
            Dim f = (v - Lo) / (Hi - Lo)
            Return If(Horizontal, r.Left + f * r.Width, r.Bottom - f * r.Height)
        End Function

        Public Function ValueToPixelPosition(axisValue As Double) As Double
            Scale()
            Return Px(axisValue, Area.PlotRect())
        End Function

        Public Function PixelPositionToValue(position As Double) As Double
            Scale()
            Dim r = Area.PlotRect()
            Return Lo + (Hi - Lo) * If(Horizontal, (position - r.Left) / r.Width, (r.Bottom - position) / r.Height)
        End Function

        ' A line across the plot at value v: vertical for a horizontal axis, horizontal otherwise.
        Friend Sub Across(g As Graphics, p As Pen, v As Double, r As RectangleF)
            Dim x = CSng(Px(v, r))
            If Horizontal Then g.DrawLine(p, x, r.Top, x, r.Bottom) Else g.DrawLine(p, r.Left, x, r.Right, x)
        End Sub

        Friend Sub Draw(g As Graphics, r As RectangleF, f As Font)
            If Not Visible Then Return
            If MajorGrid.Enabled Then
                Using p As New Pen(MajorGrid.LineColor)
                    For Each v In Steps(If(MajorGrid.Interval > 0, MajorGrid.Interval, St))
                        Across(g, p, v, r)
                    Next
                End Using
            End If
            ' The axis line lies on the plot edge; "out" points away from the plot.
            Dim at = If(Horizontal, If(Secondary, r.Top, r.Bottom), If(Secondary, r.Right, r.Left))
            Dim out = If(Horizontal Xor Secondary, 5, -5)
            Using p As New Pen(LineColor)
                If Horizontal Then g.DrawLine(p, r.Left, at, r.Right, at) Else g.DrawLine(p, at, r.Top, at, r.Bottom)
            End Using
            If MajorTickMark.Enabled Then
                Dim a = If(MajorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis, at - out, at)
                Using p As New Pen(MajorTickMark.LineColor)
                    For Each v In Steps(St)
                        Dim x = CSng(Px(v, r))
                        If Horizontal Then g.DrawLine(p, x, a, x, at + out) Else g.DrawLine(p, a, x, at + out, x)
                    Next
                End Using
            End If
            If Not LabelStyle.Enabled Then Return
            Dim sf As New StringFormat, side = If(out > 0, StringAlignment.Near, StringAlignment.Far)
            If Horizontal Then sf.Alignment = StringAlignment.Center : sf.LineAlignment = side Else sf.Alignment = side : sf.LineAlignment = StringAlignment.Center
            Dim labels = If(CustomLabels.Count > 0,
                CustomLabels.Select(Function(c) Tuple.Create((c.FromPosition + c.ToPosition) / 2, c.Text)),
                Steps(St).Select(Function(v) Tuple.Create(v, Math.Round(v, 9).ToString(LabelStyle.Format))))
            For Each l In labels.Where(Function(t) t.Item1 >= Lo AndAlso t.Item1 <= Hi)
                Dim x = CSng(Px(l.Item1, r))
                g.DrawString(l.Item2, f, Brushes.Black, If(Horizontal, New PointF(x, at + out), New PointF(at + out, x)), sf)
            Next
        End Sub
    End Class

    ' Grid lines of an axis; Interval 0 means the axis interval.
    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property Interval As Double
        Public Property LineColor As Color = Color.Black
    End Class

    ' Tick marks of an axis, at the label positions.
    Public Class TickMark
        Inherits Grid
        Public Property TickMarkStyle As TickMarkStyle
    End Class

    ' Axis labels: shown or not, and the number format.
    Public Class LabelStyle
        Public Property Enabled As Boolean = True
        Public Property Format As String = ""
    End Class

    ' A label drawn at the middle of FromPosition..ToPosition instead of the automatic ones.
    Public Class CustomLabel
        Public Property FromPosition As Double
        Public Property ToPosition As Double
        Public Property Text As String = ""
    End Class

    ' The custom labels of an axis.
    Public Class CustomLabelsCollection
        Inherits ChartElementCollection(Of CustomLabel)

        Public Overloads Function Add(fromPosition As Double, toPosition As Double, text As String) As CustomLabel
            Dim c As New CustomLabel With {.FromPosition = fromPosition, .ToPosition = toPosition, .Text = text}
            Add(c)
            Return c
        End Function
    End Class

    ' Zoom settings of an axis (kept, no zooming here).
    Public Class AxisScaleView
        Public Property MinSize As Double = Double.NaN
    End Class

    ' A cursor line on one axis, set from a pixel position; Position is rounded to 1, as MS Chart's default interval does.
    Public Class Cursor
        Friend ReadOnly Axis As Axis
        Public Property IsUserEnabled As Boolean
        Public Property LineColor As Color = Color.Red
        Public Property LineDashStyle As ChartDashStyle
        Public Property IntervalType As DateTimeIntervalType
        ''' <summary>
        ''' Position is read-only in this stub, so only SetCursorPixelPosition can change it, and it
        ''' stays NaN (no cursor line drawn) until then. In MS Chart, Cursor.Position can also be
        ''' set directly by code.
        ''' </summary>
        Public ReadOnly Property Position As Double = Double.NaN

        Friend Sub New(axis As Axis)
            Me.Axis = axis
        End Sub

        Private mWidth As Integer = 1
        Public Property LineWidth As Integer
            Get
                Return mWidth
            End Get
            Set(value As Integer)
                mWidth = value
                Axis.Area.Chart?.Redraw()
            End Set
        End Property

        ' Outside the plot the position stays as it was, unless roundToBoundary brings it to the edge.
        Public Sub SetCursorPixelPosition(point As PointF, roundToBoundary As Boolean)
            Dim r = Axis.Area.PlotRect()
            If Not roundToBoundary AndAlso (point.X < r.Left OrElse point.X > r.Right OrElse point.Y < r.Top OrElse point.Y > r.Bottom) Then Return
            Dim p = If(Axis.Horizontal, Math.Max(r.Left, Math.Min(r.Right, point.X)), Math.Max(r.Top, Math.Min(r.Bottom, point.Y)))
            _Position = Math.Round(Axis.PixelPositionToValue(p))
            Axis.Area.Chart?.Redraw()
        End Sub
    End Class

End Namespace
