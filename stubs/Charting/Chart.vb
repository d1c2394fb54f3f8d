' Stand-in for System.Windows.Forms.DataVisualization.Charting, written for this project because
' Mono's copy of that assembly does not work: ChartAreas.Add throws NotImplementedException, and
' TitleCollection.Add(String) and Chart.ResetAutoValues() are missing.
' This file: the Chart control and its drawing, done plainly with GDI+: titles at the top, legends
' at the right, the chart areas below the titles with axes, tick labels and axis titles, each
' series as columns side by side, a line or points, value labels where switched on.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    ' The chart control; BeginInit ... EndInit hold back repaints.
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize
        Private _initializing As Integer
        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Legends As LegendCollection
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Titles As TitleCollection
        Public Sub New()
            ChartAreas = New ChartAreaCollection(Me) : Legends = New LegendCollection(Me)
            Series = New SeriesCollection(Me) : Titles = New TitleCollection(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing += 1
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = Math.Max(0, _initializing - 1) : ElementChanged()
        End Sub
        ' Lets the automatic axis ranges be computed anew from the data. They are computed at
        ' every paint, so this only asks for the next one.
        Public Sub ResetAutoValues()
            ElementChanged()
        End Sub
        Friend Sub ElementChanged()
            If _initializing = 0 Then Invalidate()
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ChartPainter.Paint(Me, e.Graphics, New Rectangle(Point.Empty, ClientSize))
        End Sub
    End Class

    ' Draws a Chart.
    Friend NotInheritable Class ChartPainter
        ' The framework's default palette ("BrightPastel"), by the series' place in the chart.
        Private Shared ReadOnly Palette As Color() = {
            Color.FromArgb(65, 140, 240), Color.FromArgb(252, 180, 65), Color.FromArgb(224, 64, 10),
            Color.FromArgb(5, 100, 146), Color.FromArgb(191, 191, 191), Color.FromArgb(26, 59, 105),
            Color.FromArgb(255, 227, 130), Color.FromArgb(18, 156, 221), Color.FromArgb(202, 107, 75),
            Color.FromArgb(0, 92, 219), Color.FromArgb(243, 210, 136), Color.FromArgb(80, 99, 129)}
        Private Structure Range
            Public Lo, Hi, [Step] As Double
        End Structure
        Friend Shared Function SeriesColor(chart As Chart, s As Series) As Color
            Return Palette(Math.Max(0, chart.Series.IndexOf(s)) Mod Palette.Length)
        End Function
        Friend Shared Sub Paint(chart As Chart, g As Graphics, bounds As Rectangle)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using back As New SolidBrush(chart.BackColor)
                g.FillRectangle(back, bounds)
            End Using
            Dim r As RectangleF = bounds
            r.Inflate(-6, -4)
            For Each t In chart.Titles ' only the horizontal part of Alignment counts
                If t.Text = "" Then Continue For
                Dim a = CInt(t.Alignment) ' Left: &H111, Right: &H444 in ContentAlignment
                Dim h = g.MeasureString(t.Text, t.Font, CInt(Math.Max(1, r.Width))).Height
                Using sf As New StringFormat With {.Alignment = If((a And &H111) <> 0, StringAlignment.Near, If((a And &H444) <> 0, StringAlignment.Far, StringAlignment.Center))}
                    g.DrawString(t.Text, t.Font, Brushes.Black, New RectangleF(r.X, r.Y, r.Width, h), sf)
                End Using
                r.Y += h + 2 : r.Height -= h + 2
            Next
            For Each lg In chart.Legends
                r.Width -= DrawLegend(chart, lg, g, chart.Font, r)
            Next
            Dim areas = chart.ChartAreas.Count
            For i = 0 To areas - 1
                Dim h = r.Height / areas
                DrawArea(chart, chart.ChartAreas(i), g, chart.Font, New RectangleF(r.X, r.Y + i * h, r.Width, h))
            Next
        End Sub
        Private Shared Function InArea(chart As Chart, s As Series, area As ChartArea) As Boolean
            Return s.ChartArea = area.Name OrElse (s.ChartArea = "" AndAlso chart.ChartAreas.IndexOf(area) = 0)
        End Function
        ' Draws the legend at the top right of r and returns the width it takes (0 if empty).
        Private Shared Function DrawLegend(chart As Chart, lg As Legend, g As Graphics, font As Font, r As RectangleF) As Single
            Dim items As New List(Of Series)
            For Each s In chart.Series
                If s.Legend = lg.Name OrElse (s.Legend = "" AndAlso chart.Legends.IndexOf(lg) = 0) Then items.Add(s)
            Next
            If items.Count = 0 Then Return 0
            Dim lineH = font.GetHeight(g) + 4, textW = 0.0F
            For Each s In items
                textW = Math.Max(textW, g.MeasureString(s.Name, font).Width)
            Next
            Dim box As New RectangleF(r.Right - textW - 34, r.Y + 4, textW + 34, lineH * items.Count + 6)
            g.DrawRectangle(Pens.Gray, box.X, box.Y, box.Width, box.Height)
            For i = 0 To items.Count - 1
                Dim s = items(i), y = box.Y + 3 + i * lineH
                Dim sw As New RectangleF(box.X + 5, y + lineH / 2 - 4, 20, 8)
                Using b As New SolidBrush(SeriesColor(chart, s)), p As New Pen(SeriesColor(chart, s), 2)
                    Select Case s.ChartType
                        Case SeriesChartType.Line : g.DrawLine(p, sw.Left, sw.Top + 4, sw.Right, sw.Top + 4)
                        Case SeriesChartType.Point : g.FillEllipse(b, sw.X + 7, sw.Y + 1, 6, 6)
                        Case Else : g.FillRectangle(b, sw)
                    End Select
                End Using
                g.DrawString(s.Name, font, Brushes.Black, box.X + 29, y + 2)
            Next
            Return box.Width + 6
        End Function
        ' A series whose points all have X = 0 is drawn by index: X = 1, 2, 3 ...
        Private Shared Function IsIndexed(s As Series) As Boolean
            For Each p In s.Points
                If p.XValue <> 0 Then Return False
            Next
            Return True
        End Function
        Private Shared Function Y(p As DataPoint) As Double
            Return If(p.YValues Is Nothing OrElse p.YValues.Length = 0, Double.NaN, p.YValues(0))
        End Function
        Private Shared Function Finite(v As Double) As Boolean
            Return Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)
        End Function
        ' 1, 2 or 5 times a power of ten, at least raw.
        Private Shared Function NiceStep(raw As Double) As Double
            If Not Finite(raw) OrElse raw <= 0 Then Return 1
            Dim mag = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim f = raw / mag
            Return If(f <= 1.000001, 1, If(f <= 2.000001, 2, If(f <= 5.000001, 5, 10))) * mag
        End Function
        ' The axis range: the data's range widened to whole steps (for columns: whole-number
        ' steps, exact ends), unless Minimum or Maximum fix an end (NaN means automatic).
        Private Shared Function MakeRange(lo As Double, hi As Double, ax As Axis, ticks As Integer, columns As Boolean) As Range
            Dim fixLo = Finite(ax.Minimum), fixHi = Finite(ax.Maximum)
            If fixLo Then lo = ax.Minimum
            If fixHi Then hi = ax.Maximum
            If Not hi > lo Then
                If fixHi AndAlso Not fixLo Then lo = hi - 1 Else hi = lo + 1
            End If
            Dim st = NiceStep((hi - lo) / ticks)
            If columns Then st = Math.Max(1, Math.Round(st))
            If Not fixLo AndAlso Not columns Then lo = Math.Floor(lo / st + 0.000000001) * st
            If Not fixHi AndAlso Not columns Then hi = Math.Ceiling(hi / st - 0.000000001) * st
            Return New Range With {.Lo = lo, .Hi = hi, .Step = st}
        End Function
        Private Shared Function TickValues(rg As Range) As List(Of Double)
            Dim list As New List(Of Double)
            For k = Math.Ceiling(rg.Lo / rg.Step - 0.000000001) To Math.Floor(rg.Hi / rg.Step + 0.000000001)
                list.Add(Math.Round(k * rg.Step, 10))
            Next
            Return list
        End Function
        Private Shared Sub DrawArea(chart As Chart, area As ChartArea, g As Graphics, font As Font, r As RectangleF)
            Dim all As New List(Of Series), columns As New List(Of Series), hasData = False
            Dim xMin = Double.MaxValue, xMax = Double.MinValue, yMin = 0.0, yMax = 0.0
            For Each s In chart.Series
                If Not InArea(chart, s, area) Then Continue For
                all.Add(s)
                If s.ChartType = SeriesChartType.Column Then columns.Add(s)
                Dim indexed = IsIndexed(s)
                For i = 0 To s.Points.Count - 1
                    Dim x = If(indexed, i + 1, s.Points(i).XValue), v = Y(s.Points(i))
                    If Not Finite(x) OrElse Not Finite(v) Then Continue For
                    hasData = True
                    xMin = Math.Min(xMin, x) : xMax = Math.Max(xMax, x)
                    yMin = Math.Min(yMin, v) : yMax = Math.Max(yMax, v)
                Next
            Next
            If Not hasData Then xMin = 0 : xMax = 1
            ' Columns get half a slot of room at either end; other types start X at 0 or below.
            Dim rx = If(columns.Count > 0,
                        MakeRange(xMin - 1, xMax + 1, area.AxisX, 10, True),
                        MakeRange(Math.Min(0, xMin), xMax, area.AxisX, 8, False))
            Dim ry = MakeRange(yMin, yMax, area.AxisY, 6, False)
            Dim xTicks = TickValues(rx), yTicks = TickValues(ry)
            Dim showTicks = hasData OrElse Finite(area.AxisY.Minimum) OrElse Finite(area.AxisY.Maximum)
            ' Room for tick labels and axis titles.
            Dim fh = font.GetHeight(g), yLabelW = 0.0F
            If showTicks Then
                For Each v In yTicks
                    yLabelW = Math.Max(yLabelW, g.MeasureString(v.ToString("G10"), font).Width)
                Next
            End If
            Dim left = r.X + 4 + If(area.AxisY.Title = "", 0, fh + 4) + yLabelW + 4
            Dim bottom = r.Bottom - 4 - If(area.AxisX.Title = "", 0, fh + 4) - fh - 4
            Dim plot As New RectangleF(left, r.Y + fh + 4, Math.Max(1, r.Right - 12 - left), Math.Max(1, bottom - r.Y - fh - 4))
            Dim px = Function(x As Double) CSng(plot.Left + (x - rx.Lo) / (rx.Hi - rx.Lo) * plot.Width)
            Dim py = Function(v As Double) CSng(plot.Bottom - (v - ry.Lo) / (ry.Hi - ry.Lo) * plot.Height)
            ' Grid, axes, tick labels and axis titles.
            Using grid As New Pen(Color.FromArgb(220, 220, 220)), sfC As New StringFormat With {.Alignment = StringAlignment.Center},
                  sfR As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
                If showTicks Then
                    For Each v In yTicks
                        g.DrawLine(grid, plot.Left, py(v), plot.Right, py(v))
                        g.DrawString(v.ToString("G10"), font, Brushes.Black, plot.Left - 3, py(v), sfR)
                    Next
                    ' X tick labels are drawn at full size and upright at every tick, so they can
                    ' overlap on a narrow plot, where the framework's label auto-fit would shrink
                    ' or turn them.
                    For Each v In xTicks
                        g.DrawLine(grid, px(v), plot.Top, px(v), plot.Bottom)
                        g.DrawString(v.ToString("G10"), font, Brushes.Black, px(v), plot.Bottom + 3, sfC)
                    Next
                End If
                g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom)
                g.DrawLine(Pens.Black, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
                If area.AxisX.Title <> "" Then
                    g.DrawString(area.AxisX.Title, font, Brushes.Black, plot.Left + plot.Width / 2, plot.Bottom + fh + 6, sfC)
                End If
                If area.AxisY.Title <> "" Then
                    Dim state = g.Save()
                    g.TranslateTransform(r.X + 4, plot.Top + plot.Height / 2)
                    g.RotateTransform(-90)
                    g.DrawString(area.AxisY.Title, font, Brushes.Black, 0, 0, sfC)
                    g.Restore(state)
                End If
            End Using
            If Not hasData Then Return
            ' The series, clipped to the plot; then the value labels.
            Dim slot = Math.Abs(px(1) - px(0)) * 0.8F
            Dim baseY = py(Math.Max(ry.Lo, Math.Min(ry.Hi, 0)))
            Dim labels As New List(Of KeyValuePair(Of PointF, String))
            Dim oldClip = g.Clip
            g.SetClip(RectangleF.Inflate(plot, 3, 3))
            For Each s In all
                Dim indexed = IsIndexed(s), col = SeriesColor(chart, s), line As New List(Of PointF)
                Using b As New SolidBrush(col), pen As New Pen(col, 2)
                    For i = 0 To s.Points.Count - 1
                        Dim x = If(indexed, i + 1, s.Points(i).XValue), v = Y(s.Points(i))
                        If Not Finite(x) OrElse Not Finite(v) Then DrawLine(g, pen, line) : Continue For
                        Dim pt As New PointF(px(x), py(v))
                        Select Case s.ChartType
                            Case SeriesChartType.Line : line.Add(pt)
                            Case SeriesChartType.Point : g.FillEllipse(b, pt.X - 3, pt.Y - 3, 6, 6)
                            ' Every type other than Line and Point reaches this branch and is
                            ' drawn as bars rising from the zero line, whereas the framework draws
                            ' Bar, Area, Pie, Spline and the other types each in its own form.
                            Case Else
                                Dim w = slot / columns.Count
                                Dim cx = pt.X - slot / 2 + columns.IndexOf(s) * w
                                g.FillRectangle(b, cx, Math.Min(pt.Y, baseY), Math.Max(1, w - 1), Math.Abs(baseY - pt.Y))
                                pt.X = cx + w / 2
                        End Select
                        If s.IsValueShownAsLabel AndAlso x >= rx.Lo AndAlso x <= rx.Hi AndAlso v >= ry.Lo AndAlso v <= ry.Hi Then
                            labels.Add(New KeyValuePair(Of PointF, String)(pt, If(s.LabelFormat = "", v.ToString(), v.ToString(s.LabelFormat))))
                        End If
                    Next
                    DrawLine(g, pen, line)
                End Using
            Next
            g.Clip = oldClip
            Using sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Far}
                For Each l In labels
                    g.DrawString(l.Value, font, Brushes.Black, l.Key.X, l.Key.Y - 2, sf)
                Next
            End Using
        End Sub
        ' Draws the collected points of a line and empties the list.
        Private Shared Sub DrawLine(g As Graphics, pen As Pen, pts As List(Of PointF))
            If pts.Count = 1 Then g.DrawEllipse(pen, pts(0).X - 1, pts(0).Y - 1, 2, 2)
            If pts.Count > 1 Then g.DrawLines(pen, pts.ToArray())
            pts.Clear()
        End Sub
    End Class

End Namespace
