' Stand-in for MS Chart (System.Windows.Forms.DataVisualization), which Mono lacks: series and data points.
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    ' A series of data points drawn in one chart area as a line or as markers.
    Public Class Series
        Friend Chart As Chart
        Public Property Name As String = ""
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property Color As Color
        Public Property Legend As String = ""
        Public Property LegendText As String = ""
        Public Property MarkerStyle As MarkerStyle
        Public Property MarkerColor As Color
        Public Property BorderDashStyle As ChartDashStyle
        Public Property BorderWidth As Integer = 1
        Public Property Enabled As Boolean = True
        Public ReadOnly Property Points As New DataPointCollection

        Public Sub New()
            Points.Changed = Sub(p) Chart?.Redraw()
        End Sub

        ' As in MS Chart, a series whose X values are all 0 is drawn at X = 1, 2, 3...
        Friend Function Indexed() As Boolean
            Return Points.All(Function(p) p.XValue = 0)
        End Function
    End Class

    ' One point: an X value and its Y values (the first one is drawn).
    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()
        Public Property BorderWidth As Integer = 1
        Public Property MarkerStyle As MarkerStyle

        Public Sub New(xValue As Double, yValue As Double)
            Me.XValue = xValue
            YValues = {yValue}
        End Sub
    End Class

    ' The points of a series.
    Public Class DataPointCollection
        Inherits ChartElementCollection(Of DataPoint)

        ' Adds a point with X = 0 (so the series is drawn by index) and the given Y values.
        Public Overloads Function Add(ParamArray y As Double()) As DataPoint
            Dim p As New DataPoint(0, 0) With {.YValues = y}
            Add(p)
            Return p
        End Function

        Public Function AddXY(xValue As Double, yValue As Double) As Integer
            Add(New DataPoint(xValue, yValue))
            Return Count - 1
        End Function
    End Class

End Namespace
