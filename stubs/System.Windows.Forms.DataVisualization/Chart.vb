' Stand-in for System.Windows.Forms.DataVisualization.Charting.Chart (Microsoft Chart Controls), with
' its PrintingManager and ChartSerializer: a plain System.Drawing renderer of the first chart area.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Pal As Color() = {Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.Crimson,
            Color.MediumPurple, Color.Goldenrod, Color.Teal, Color.SlateGray}
        Private ReadOnly hits As New List(Of Tuple(Of RectangleF, Series, Integer))
        Private ReadOnly tip As New ToolTip
        Private tipText As String = ""

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            ChartAreas = New NamedCollection(Of ChartArea)(Me)
            Series = New SeriesCollection(Me)
            Legends = New LegendCollection(Me)
            DataManipulator = New DataManipulator(Me)
            Printing = New PrintingManager(Me)
            Serializer = New ChartSerializer(Me)
        End Sub

        Public ReadOnly Property ChartAreas As NamedCollection(Of ChartArea)
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Legends As LegendCollection
        Public ReadOnly Property DataManipulator As DataManipulator
        Public ReadOnly Property Printing As PrintingManager
        Public ReadOnly Property Serializer As ChartSerializer
        ''' <summary>
        ''' Stored but never read: default series colours always come from the fixed Pal list,
        ''' whereas the real chart takes them from the chosen palette.
        ''' </summary>
        Public Property Palette As ChartColorPalette

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub
        ''' <summary>Scales and colours are worked out on every paint, so this only repaints.</summary>
        Public Sub ResetAutoValues()
            Invalidate()
        End Sub

        ''' <summary>
        ''' Only data points are found, from the rectangles kept by the last on-screen paint; the
        ''' real HitTest also reports axes, gridlines, legend and plot area, which give the empty
        ''' result here.
        ''' </summary>
        Public Function HitTest(x As Integer, y As Integer) As HitTestResult
            For i = hits.Count - 1 To 0 Step -1
                If hits(i).Item1.Contains(x, y) AndAlso Series.Contains(hits(i).Item2) AndAlso hits(i).Item3 < hits(i).Item2.Points.Count Then Return New HitTestResult With {.ChartElementType = ChartElementType.DataPoint, .Series = hits(i).Item2, .PointIndex = hits(i).Item3}
            Next
            Return New HitTestResult
        End Function

        Public Sub SaveImage(imageStream As Stream, format As ImageFormat)
            Using b = Snapshot()
                b.Save(imageStream, format)
            End Using
        End Sub
        Public Sub SaveImage(imageFileName As String, format As ImageFormat)
            Using b = Snapshot()
                b.Save(imageFileName, format)
            End Using
        End Sub
        Private Function Snapshot() As Bitmap
            Dim b As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            Using g = Graphics.FromImage(b)
                Draw(g, New Rectangle(0, 0, b.Width, b.Height), False)
            End Using
            Return b
        End Function
        ''' <summary>Draws into a printer page in Display or Pixel units; text then goes as paths, see upi.</summary>
        Friend Sub Render(g As Graphics, r As Rectangle)
            upi = If(g.PageUnit = GraphicsUnit.Pixel, g.DpiX, 100)
            Try
                Draw(g, r, False)
            Finally
                upi = 0
            End Try
        End Sub

        ' Page units an inch while printing, else 0. Mono's libgdiplus places and measures DrawString text
        ' wrongly on printer pages, so there text is filled as a path of the font's size in page units.
        Private upi As Single
        Private Function EmSize(f As Font) As Single
            Return f.SizeInPoints * upi / 72
        End Function
        Private Function LineHeight(g As Graphics, f As Font) As Single
            If upi = 0 Then Return f.GetHeight(g)
            Return EmSize(f) * f.FontFamily.GetLineSpacing(f.Style) / f.FontFamily.GetEmHeight(f.Style)
        End Function
        Private Function Measure(g As Graphics, t As String, f As Font) As SizeF
            If upi = 0 Then Return g.MeasureString(t, f)
            Using p As New GraphicsPath
                p.AddString(t, f.FontFamily, f.Style, EmSize(f), PointF.Empty, StringFormat.GenericDefault)
                Return New SizeF(p.GetBounds().Right + EmSize(f) / 6, LineHeight(g, f))
            End Using
        End Function
        Private Sub DrawText(g As Graphics, t As String, f As Font, b As Brush, x As Single, y As Single, Optional fmt As StringFormat = Nothing)
            If upi = 0 Then
                If fmt Is Nothing Then g.DrawString(t, f, b, x, y) Else g.DrawString(t, f, b, x, y, fmt)
                Return
            End If
            Using p As New GraphicsPath
                p.AddString(t, f.FontFamily, f.Style, EmSize(f), New PointF(x, y), If(fmt, StringFormat.GenericDefault))
                g.FillPath(b, p)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Draw(e.Graphics, ClientRectangle, True)
            MyBase.OnPaint(e)
        End Sub
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim h = HitTest(e.X, e.Y)
            Dim t = If(h.Series Is Nothing, "", h.Series.Points(h.PointIndex).ToolTip)
            If t <> tipText Then
                tipText = t
                tip.SetToolTip(Me, t)
            End If
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Private Function ColorOf(s As Series) As Color
            Return If(s.Color.IsEmpty, Pal(Math.Max(0, Series.IndexOf(s)) Mod Pal.Length), s.Color)
        End Function
        Private Shared Function LabelOf(s As Series, p As DataPoint) As String
            If p.Label <> "" Then Return p.Label
            Return If(s.IsValueShownAsLabel OrElse p.IsValueShownAsLabel, p.YValues(0).ToString(), "")
        End Function
        Private Shared Function NiceStep(span As Double) As Double
            Dim m = Math.Pow(10, Math.Floor(Math.Log10(span)))
            For Each f In {1, 2, 5}
                If f * m >= span Then Return f * m
            Next
            Return 10 * m
        End Function

        ''' <summary>Draws the whole chart into r; keep records the scales and point areas for HitTest.</summary>
        Private Sub Draw(g As Graphics, r As Rectangle, keep As Boolean)
            Dim st = g.Save()
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using bg As New SolidBrush(BackColor)
                g.FillRectangle(bg, r)
            End Using
            If keep Then hits.Clear()
            Dim shown = Series.Where(Function(s) s.Enabled).ToList()
            Dim items = shown.Where(Function(s) s.IsVisibleInLegend).ToList()
            ' The legend is always laid out along the bottom, whereas the real legend honours its
            ' Docking setting, which defaults to the right side.
            If Legends.Count > 0 AndAlso items.Count > 0 Then r = DrawLegend(g, r, items)
            If ChartAreas.Count > 0 Then
                ' As soon as one shown series is StackedBar100, every other series is left out,
                ' and only ChartAreas(0) is ever drawn; the real chart draws each series in the
                ' area named by its ChartArea.
                If shown.Any(Function(s) s.ChartType = SeriesChartType.StackedBar100) Then
                    DrawBars(g, r, shown.Where(Function(s) s.ChartType = SeriesChartType.StackedBar100).ToList(), keep)
                Else
                    DrawXY(g, r, ChartAreas(0), shown.Where(Function(s) s.Points.Count > 0).ToList(), keep)
                End If
            End If
            g.Restore(st)
        End Sub

        ''' <summary>One box along the bottom listing every shown series; returns what is left above it.</summary>
        Private Function DrawLegend(g As Graphics, r As Rectangle, items As List(Of Series)) As Rectangle
            Dim fh = LineHeight(g, Font), rows As New List(Of List(Of Series)) From {New List(Of Series)}, x = 0.0F
            For Each s In items
                Dim w = 22 + Measure(g, If(s.Name, ""), Font).Width
                If x > 0 AndAlso x + w > r.Width - 16 Then rows.Add(New List(Of Series)) : x = 0
                rows.Last().Add(s)
                x += w
            Next
            Dim h = rows.Count * (fh + 4) + 6, y = r.Bottom - h + 3
            For Each row In rows
                x = r.X + 8
                For Each s In row
                    Dim c = If(s.ChartType = SeriesChartType.Range AndAlso ColorOf(s).A = 0, s.BorderColor, ColorOf(s))
                    Using b As New SolidBrush(c)
                        g.FillRectangle(b, x, y + fh / 2 - 4, 14, 8)
                    End Using
                    DrawText(g, s.Name, Font, Brushes.Black, x + 18, y)
                    x += 22 + Measure(g, If(s.Name, ""), Font).Width
                Next
                y += fh + 4
            Next
            Return New Rectangle(r.X, r.Y, r.Width, CInt(r.Height - h))
        End Function

        ''' <summary>Horizontal 100% stacked bars, one bar per point index.</summary>
        Private Sub DrawBars(g As Graphics, r As Rectangle, bars As List(Of Series), keep As Boolean)
            Dim cats = bars.Max(Function(s) s.Points.Count)
            If cats = 0 Then Return
            Dim pr = Rectangle.Inflate(r, -6, -6), bh = pr.Height / cats
            Dim fmt As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Dim labels As New List(Of Action)
            For c = 0 To cats - 1
                Dim cc = c, total = bars.Where(Function(s) cc < s.Points.Count).Sum(Function(s) Math.Abs(s.Points(cc).YValues(0)))
                Dim x = CSng(pr.Left)
                For Each s In bars.Where(Function(z) cc < z.Points.Count)
                    Dim p = s.Points(c), w = If(total > 0, CSng(pr.Width * Math.Abs(p.YValues(0)) / total), 0)
                    Dim rc As New RectangleF(x, CSng(pr.Bottom - (c + 0.85) * bh), w, CSng(bh * 0.7))
                    Using b As New SolidBrush(ColorOf(s))
                        g.FillRectangle(b, rc)
                    End Using
                    ' Labels go on top of all bars; one wider than its bar is centred on it but kept inside the plot.
                    Dim t = LabelOf(s, p), tw = Measure(g, t, p.Font).Width
                    labels.Add(Sub() DrawText(g, t, p.Font, Brushes.Black, Math.Max(rc.X + rc.Width / 2, pr.Left + tw / 2), rc.Y + rc.Height / 2, fmt))
                    If keep Then hits.Add(Tuple.Create(rc, s, c))
                    x += w
                Next
            Next
            labels.ForEach(Sub(a) a())
        End Sub

        Private Sub DrawXY(g As Graphics, r As Rectangle, area As ChartArea, xy As List(Of Series), keep As Boolean)
            Dim ax = area.AxisX, ay = area.AxisY
            Dim xmin = Double.MaxValue, xmax = Double.MinValue, ymin = Double.MaxValue, ymax = Double.MinValue
            For Each s In xy
                For i = 0 To s.Points.Count - 1
                    xmin = Math.Min(xmin, s.X(i)) : xmax = Math.Max(xmax, s.X(i))
                    For Each v In s.Points(i).YValues.Where(Function(d) Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d))
                        ymin = Math.Min(ymin, v) : ymax = Math.Max(ymax, v)
                    Next
                Next
            Next
            If xmin > xmax Then xmin = 0 : xmax = 1
            If ymin > ymax Then ymin = 0 : ymax = 1
            Dim cat = xy.FirstOrDefault(Function(s) s.IsIndexed)
            Dim dates = xy.Any(Function(s) Not s.IsIndexed AndAlso (s.XValueType = ChartValueType.Date OrElse s.XValueType = ChartValueType.DateTime))
            If ax.IsMarginVisible OrElse xmax = xmin Then
                Dim pad = If(xmax > xmin, (xmax - xmin) * 0.05, 1)
                xmin -= pad : xmax += pad
            End If
            If ay.IsStartedFromZero Then ymin = Math.Min(ymin, 0) : ymax = Math.Max(ymax, 0)
            If ymax = ymin Then ymin -= 1 : ymax += 1
            Dim ys = NiceStep((ymax - ymin) / 5)
            ymin = Math.Floor(ymin / ys) * ys : ymax = Math.Ceiling(ymax / ys) * ys
            Dim xs = If(cat IsNot Nothing, 1, NiceStep((xmax - xmin) / 5))
            If dates AndAlso xs < 1 AndAlso xmax - xmin > 2 Then xs = 1

            Dim XText = Function(v As Double) As String
                            If cat IsNot Nothing Then
                                Dim i = CInt(v) - 1
                                Return If(i >= 0 AndAlso i < cat.Points.Count, cat.Points(i).AxisLabel, "")
                            End If
                            If dates AndAlso v > -657435 AndAlso v < 2958465 Then Return DateTime.FromOADate(v).ToShortDateString()
                            Return Math.Round(v, 10).ToString()
                        End Function
            Dim fh = LineHeight(g, Font), yOn = ay.Enabled <> AxisEnabled.False, xOn = ax.Enabled <> AxisEnabled.False
            Dim lw = 0.0F
            For k = CLng(Math.Ceiling(ymin / ys)) To CLng(Math.Floor(ymax / ys))
                lw = Math.Max(lw, Measure(g, Math.Round(k * ys, 10).ToString(), Font).Width)
            Next
            Dim left = r.Left + 6 + If(yOn, lw + 4 + If(ay.Title <> "", fh + 2, 0), 0)
            Dim pr As New RectangleF(left, r.Top + fh + 4, r.Right - 14 - left, r.Bottom - 10 - If(xOn, fh + 4, 0) - r.Top - fh - 4)
            If pr.Width < 10 OrElse pr.Height < 10 Then Return
            Dim hx As New Axis With {.vMin = xmin, .vMax = xmax, .pMin = pr.Left, .pMax = pr.Right}
            Dim hy As New Axis With {.vMin = ymin, .vMax = ymax, .pMin = pr.Bottom, .pMax = pr.Top}
            If keep Then
                ax.vMin = xmin : ax.vMax = xmax : ax.pMin = pr.Left : ax.pMax = pr.Right
                ay.vMin = ymin : ay.vMax = ymax : ay.pMin = pr.Bottom : ay.pMax = pr.Top
            End If

            ' Grid, ticks and labels.
            Dim fc As New StringFormat With {.Alignment = StringAlignment.Center}
            Dim fr As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            For k = CLng(Math.Ceiling(ymin / ys)) To CLng(Math.Floor(ymax / ys))
                Dim py = hy.ToPixel(k * ys)
                If ay.MajorGrid.Enabled Then g.DrawLine(Pens.LightGray, pr.Left, py, pr.Right, py)
                If yOn Then DrawText(g, Math.Round(k * ys, 10).ToString(), Font, Brushes.Black, pr.Left - 2, py, fr)
            Next
            Dim lastRight = Single.MinValue
            For k = CLng(Math.Ceiling(xmin / xs)) To CLng(Math.Floor(xmax / xs))
                Dim px = hx.ToPixel(k * xs), t = XText(k * xs), w = Measure(g, t, Font).Width
                If ax.MajorGrid.Enabled Then g.DrawLine(Pens.LightGray, px, pr.Top, px, pr.Bottom)
                If xOn AndAlso px - w / 2 > lastRight + 4 AndAlso px + w / 2 <= r.Right Then
                    DrawText(g, t, Font, Brushes.Black, px, pr.Bottom + 2, fc)
                    lastRight = px + w / 2
                End If
            Next
            If yOn Then g.DrawLine(Pens.Black, pr.Left, pr.Top, pr.Left, pr.Bottom)
            If xOn Then g.DrawLine(Pens.Black, pr.Left, pr.Bottom, pr.Right, pr.Bottom)
            If yOn AndAlso ay.Title <> "" Then
                Dim st = g.Save()
                g.TranslateTransform(r.Left + 4, pr.Top + pr.Height / 2)
                g.RotateTransform(-90)
                DrawText(g, ay.Title, Font, Brushes.Black, 0, 0, fc)
                g.Restore(st)
            End If

            ' Strip lines: a band of StripWidth from IntervalOffset, or a line there when the width is 0.
            For Each sl In ay.StripLines
                ' Interval is never read, so each strip is drawn once at IntervalOffset, whereas
                ' the real chart repeats a strip every Interval when that is nonzero; a strip
                ' reaching past the Y range is skipped instead of clipped, and X axis strips are
                ' ignored.
                If sl.IntervalOffset < ymin OrElse sl.IntervalOffset + sl.StripWidth > ymax Then Continue For
                Dim y0 = hy.ToPixel(sl.IntervalOffset), y1 = hy.ToPixel(sl.IntervalOffset + sl.StripWidth)
                If sl.StripWidth > 0 Then
                    Using b As New SolidBrush(sl.BackColor)
                        g.FillRectangle(b, pr.Left, y1, pr.Width, y0 - y1)
                    End Using
                End If
                If sl.BorderWidth > 0 AndAlso Not sl.BorderColor.IsEmpty Then
                    Using pen As New Pen(sl.BorderColor, sl.BorderWidth) With {.DashStyle = {DashStyle.Solid, DashStyle.Dash, DashStyle.DashDot}(sl.BorderDashStyle)}
                        g.DrawLine(pen, pr.Left, y0, pr.Right, y0)
                        If sl.StripWidth > 0 Then g.DrawLine(pen, pr.Left, y1, pr.Right, y1)
                    End Using
                End If
                If sl.Text <> "" Then
                    Dim sz = Measure(g, sl.Text, sl.Font)
                    Dim tx = If(sl.TextAlignment = StringAlignment.Near, pr.Left + 2, If(sl.TextAlignment = StringAlignment.Center, pr.Left + (pr.Width - sz.Width) / 2, pr.Right - sz.Width - 2))
                    Dim ty = If(sl.TextLineAlignment = StringAlignment.Near, y1 - sz.Height, If(sl.TextLineAlignment = StringAlignment.Center, (y0 + y1 - sz.Height) / 2, y0))
                    Using b As New SolidBrush(sl.ForeColor)
                        DrawText(g, sl.Text, sl.Font, b, tx, ty)
                    End Using
                End If
            Next

            ' Series.
            Dim Ok = Function(v As Double) Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)
            For Each s In xy
                Dim col = ColorOf(s), n = s.Points.Count
                Dim pt = Function(i As Integer, k As Integer) New PointF(hx.ToPixel(s.X(i)), hy.ToPixel(s.Points(i).YValues(Math.Min(k, s.Points(i).YValues.Length - 1))))
                Dim good = Enumerable.Range(0, n).Where(Function(i) Ok(s.Points(i).YValues.Last()) AndAlso Ok(s.Points(i).YValues(0))).ToList()
                If s.ChartType = SeriesChartType.Range Then
                    Dim top = good.Select(Function(i) pt(i, 0)).ToArray(), bot = good.Select(Function(i) pt(i, 1)).ToArray()
                    If top.Length > 1 Then
                        If col.A > 0 Then
                            Using b As New SolidBrush(col)
                                g.FillPolygon(b, top.Concat(bot.Reverse()).ToArray())
                            End Using
                        End If
                        Using pen As New Pen(If(s.BorderColor.IsEmpty, col, s.BorderColor), s.BorderWidth)
                            g.DrawLines(pen, top)
                            g.DrawLines(pen, bot)
                        End Using
                    End If
                    Continue For
                End If
                ' Only Line joins its points; any type other than Range and Line gets at most
                ' markers and labels here, where the real chart draws columns, areas, splines and
                ' so on.
                If s.ChartType = SeriesChartType.Line AndAlso good.Count > 1 Then
                    Using pen As New Pen(col, s.BorderWidth)
                        g.DrawLines(pen, good.Select(Function(i) pt(i, 0)).ToArray())
                    End Using
                End If
                Dim ms = If(s.MarkerStyle = MarkerStyle.None AndAlso s.ChartType = SeriesChartType.Point, MarkerStyle.Circle, s.MarkerStyle)
                For Each i In good
                    Dim p = s.Points(i), c = pt(i, 0), sz = p.MarkerSize, h = Math.Max(sz / 2.0F, 3) + 2
                    If ms <> MarkerStyle.None Then
                        Using b As New SolidBrush(If(p.MarkerColor.IsEmpty, col, p.MarkerColor))
                            ' Every marker style other than Circle is filled as a square, whereas
                            ' the real chart draws diamonds, triangles, crosses and stars as such.
                            If ms = MarkerStyle.Circle Then g.FillEllipse(b, c.X - sz / 2.0F, c.Y - sz / 2.0F, sz, sz) Else g.FillRectangle(b, c.X - sz / 2.0F, c.Y - sz / 2.0F, sz, sz)
                        End Using
                    End If
                    Dim t = LabelOf(s, p)
                    If t <> "" Then DrawText(g, t, p.Font, Brushes.Black, c.X, c.Y - sz / 2.0F - LineHeight(g, p.Font) - 1, fc)
                    If keep Then hits.Add(Tuple.Create(New RectangleF(c.X - h, c.Y - h, 2 * h, 2 * h), s, i))
                Next
            Next
        End Sub
    End Class

    Public Class PrintingManager
        Private ReadOnly chart As Chart
        Friend Sub New(c As Chart)
            chart = c
        End Sub
        ''' <summary>The caller's PrintPage handler draws the page with PrintPaint.</summary>
        Public ReadOnly Property PrintDocument As New Global.System.Drawing.Printing.PrintDocument
        Public Sub PrintPaint(graphics As Graphics, position As Rectangle)
            chart.Render(graphics, position)
        End Sub
        Public Sub Print(showPrintDialog As Boolean)
            If showPrintDialog Then
                Using d As New PrintDialog With {.Document = PrintDocument, .UseEXDialog = True}
                    If d.ShowDialog() <> DialogResult.OK Then Return
                End Using
            End If
            ' No PrintPage handler is attached here, so a page shows the chart only when the
            ' caller draws it through PrintPaint; the real manager prints the chart by itself.
            PrintDocument.Print()
        End Sub
    End Class

    ''' <summary>Saves and restores the appearance of the series and Y strip lines (colours, widths, markers).</summary>
    Public Class ChartSerializer
        Private ReadOnly chart As Chart
        Friend Sub New(c As Chart)
            chart = c
        End Sub
        Public Sub Save(stream As Stream)
            ' Writes its own binary layout of a few appearance values rather than the XML the real
            ' serializer produces, so Load reads only what this Save wrote.
            Using w As New BinaryWriter(stream, Global.System.Text.Encoding.UTF8, True)
                Dim col = Sub(c As Color)
                              w.Write(c.IsEmpty)
                              w.Write(c.ToArgb())
                          End Sub
                w.Write(chart.Series.Count)
                For Each s In chart.Series
                    w.Write(s.Name) : col(s.Color) : col(s.BorderColor) : w.Write(s.BorderWidth)
                    w.Write(s.MarkerSize) : w.Write(CInt(s.MarkerStyle)) : w.Write(s.Enabled)
                Next
                For Each a In chart.ChartAreas
                    w.Write(a.AxisY.StripLines.Count)
                    For Each sl In a.AxisY.StripLines
                        col(sl.BorderColor) : w.Write(sl.BorderWidth) : col(sl.BackColor) : col(sl.ForeColor)
                    Next
                Next
            End Using
        End Sub
        Public Sub Load(stream As Stream)
            Using r As New BinaryReader(stream, Global.System.Text.Encoding.UTF8, True)
                Dim col = Function() As Color
                              Dim e = r.ReadBoolean(), v = r.ReadInt32()
                              Return If(e, Color.Empty, Color.FromArgb(v))
                          End Function
                For i = 1 To r.ReadInt32()
                    Dim name = r.ReadString(), k = chart.Series.IndexOf(name)
                    Dim s = If(k >= 0, chart.Series(k), New Series)
                    s.Color = col() : s.BorderColor = col() : s.BorderWidth = r.ReadInt32()
                    s.MarkerSize = r.ReadInt32() : s.MarkerStyle = CType(r.ReadInt32(), MarkerStyle) : s.Enabled = r.ReadBoolean()
                Next
                For Each a In chart.ChartAreas
                    For i = 0 To r.ReadInt32() - 1
                        Dim sl = If(i < a.AxisY.StripLines.Count, a.AxisY.StripLines(i), New StripLine)
                        sl.BorderColor = col() : sl.BorderWidth = r.ReadInt32() : sl.BackColor = col() : sl.ForeColor = col()
                    Next
                Next
            End Using
            chart.Invalidate()
        End Sub
    End Class

End Namespace
