' Stand-in for MS Chart (System.Windows.Forms.DataVisualization), which Mono lacks: the enumerations SolneBex uses.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum AxisEnabled
        Auto
        [True]
        [False]
    End Enum

    ' Values match System.Drawing.Drawing2D.DashStyle, so a pen takes them directly.
    Public Enum ChartDashStyle
        Solid = 0
        Dash = 1
        Dot = 2
        DashDot = 3
    End Enum

    Public Enum ChartColorPalette
        BrightPastel
        None
    End Enum

    Public Enum DateTimeIntervalType
        Auto
        Number
        Seconds
        Milliseconds
    End Enum

    Public Enum MarkerStyle
        None
        Square
        Circle
        Star5
    End Enum

    Public Enum SeriesChartType
        Point
        Line
    End Enum

    Public Enum TickMarkStyle
        OutsideArea
        AcrossAxis
    End Enum

End Namespace
