' Stand-in for MS Chart (System.Windows.Forms.DataVisualization), which Mono lacks: the chart control, drawn simply.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    ' A control that keeps chart areas, series and legends and draws them with System.Drawing.
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        ' First colours of the BrightPastel palette, for series with no colour of their own.
        Private Shared ReadOnly Pal As Integer() = {&HFF418CF0, &HFFFCB441, &HFFE0400A, &HFF056492, &HFFBFBFBF, &HFF1A3B69}

        Public ReadOnly Property ChartAreas As New ChartElementCollection(Of ChartArea)
        Public ReadOnly Property Series As New ChartElementCollection(Of Charting.Series)
        Public ReadOnly Property Legends As New ChartElementCollection(Of Legend)
        ''' <summary>
        ''' Palette is stored but never read: ColorOf always cycles the six colours in Pal, whereas
        ''' in MS Chart this property chooses the palette that series without a colour of their own
        ''' take their colours from.
        ''' </summary>
        Public Property Palette As ChartColorPalette

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            ChartAreas.Changed = Sub(a)
                                     If a IsNot Nothing Then a.Chart = Me
                                     Redraw()
                                 End Sub
            ' A series whose name is already taken is still added here, while MS Chart rejects a
            ' duplicate series name with an ArgumentException.
            Series.Changed = Sub(s)
                                 If s IsNot Nothing Then
                                     s.Chart = Me
                                     Dim n = 1
                                     While Series.Any(Function(x) x.Name = "Series" & n) : n += 1 : End While
                                     If s.Name = "" Then s.Name = "Series" & n
                                     If s.ChartArea = "" AndAlso ChartAreas.Count > 0 Then s.ChartArea = ChartAreas(0).Name
                                     If s.Legend = "" AndAlso Legends.Count > 0 Then s.Legend = Legends(0).Name
                                 End If
                                 Redraw()
                             End Sub
            Legends.Changed = Sub(l) Redraw()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Sub Redraw()
            If Not InvokeRequired Then Invalidate()
        End Sub

        Friend Function ColorOf(s As Charting.Series) As Color
            Return If(s.Color.IsEmpty, Color.FromArgb(Pal(Math.Max(0, Series.IndexOf(s)) Mod Pal.Length)), s.Color)
        End Function

        ' Enabled series named by an enabled legend, listed at the right of the chart.
        Private Function LegendItems() As List(Of Charting.Series)
            Return Series.Where(Function(s) s.Enabled AndAlso Legends.Any(Function(l) l.Enabled AndAlso l.Name = s.Legend)).ToList()
        End Function

        Private Shared Function LegendLabel(s As Charting.Series) As String
            Return If(s.LegendText = "", s.Name, s.LegendText)
        End Function

        Friend Function LegendWidth() As Integer
            Dim items = LegendItems()
            Return If(items.Count = 0, 0, items.Max(Function(s) TextRenderer.MeasureText(LegendLabel(s), Font).Width) + 30)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each a In ChartAreas
                a.Draw(e.Graphics)
            Next
            Dim items = LegendItems(), x = ClientSize.Width - LegendWidth() + 5
            For k = 0 To items.Count - 1
                Dim y = 10 + k * 16
                Using p As New Pen(ColorOf(items(k)), 2)
                    e.Graphics.DrawLine(p, x, y + 7, x + 16, y + 7)
                End Using
                e.Graphics.DrawString(LegendLabel(items(k)), Font, Brushes.Black, x + 20, y)
            Next
        End Sub

        ' Cursors with IsUserEnabled follow a click, and a drag with the left button, inside the plot.
        Private Sub MoveCursors(e As MouseEventArgs)
            For Each a In ChartAreas
                For Each c In {a.CursorX, a.CursorY}
                    If c.IsUserEnabled Then c.SetCursorPixelPosition(e.Location, False)
                Next
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MoveCursors(e)
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then MoveCursors(e)
            MyBase.OnMouseMove(e)
        End Sub
    End Class

    ' A list that reports additions and removals to its owner, which redraws the chart.
    Public Class ChartElementCollection(Of T)
        Inherits Collection(Of T)

        Friend Changed As Action(Of T)

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            Changed?.Invoke(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Changed?.Invoke(Nothing)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed?.Invoke(Nothing)
        End Sub
    End Class

    ' A legend: series whose Legend names it are listed with their LegendText.
    Public Class Legend
        Public Property Name As String = ""
        Public Property Enabled As Boolean = True
    End Class

End Namespace
