' Stand-in for System.Windows.Forms.DataVisualization under Mono, whose copy of that library only
' throws NotImplementedException. The chart draws its titles, areas, axes and series plainly, on
' screen and through Printing.PrintPaint, and HitTest finds the data point under a pixel.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Friend Shared ReadOnly PlainFont As New Font("Microsoft Sans Serif", 8.25!)

        Public ReadOnly Property ChartAreas As ChartElementCollection(Of ChartArea)
        Public ReadOnly Property Series As ChartElementCollection(Of Series)
        Public ReadOnly Property Titles As ChartElementCollection(Of Title)
        Public ReadOnly Property Printing As PrintingManager

        Public Sub New()
            ChartAreas = New ChartElementCollection(Of ChartArea)(Me)
            Series = New ChartElementCollection(Of Series)(Me)
            Titles = New ChartElementCollection(Of Title)(Me)
            Printing = New PrintingManager(Me)
            BackColor = Color.White
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Draw(e.Graphics, ClientRectangle)
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>
        ''' The data point whose marker (first) or line (then) is within a few pixels of (x, y) as
        ''' the chart is drawn on screen; of two series the later, drawn on top, wins.
        ''' </summary>
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
            Dim result As New HitTestResult
            Dim p As New PointF(x, y)
            Dim best, d As Double
            Dim area As ChartArea
            Dim pts As List(Of PointF)
            Dim index As List(Of Integer)
            Using g As Graphics = CreateGraphics()
                Arrange(g, ClientRectangle)
            End Using
            For Each markers As Boolean In {True, False}
                best = Double.MaxValue
                For i As Integer = Series.Count - 1 To 0 Step -1
                    Dim s As Series = Series(i)
                    area = AreaOf(s)
                    If area Is Nothing OrElse Not RectangleF.Inflate(area.PlotRect, 4, 4).Contains(p) Then Continue For
                    index = Plotted(s)
                    pts = index.Select(Function(k) area.ToPixel(s.Points(k))).ToList()
                    For k As Integer = 0 To pts.Count - 1
                        If markers And s.MarkerStyle <> MarkerStyle.None Then
                            d = Distance(p, pts(k), pts(k))
                            If d <= s.MarkerSize / 2 + 3 And d < best Then
                                best = d
                                result.Series = s
                                result.PointIndex = index(k)
                            End If
                        ElseIf Not markers And s.ChartType = SeriesChartType.Line And k > 0 Then
                            d = Distance(p, pts(k - 1), pts(k))
                            If d <= s.BorderWidth / 2 + 3 And d < best Then
                                best = d
                                result.Series = s
                                ' The end of the segment nearer the click.
                                result.PointIndex = If(Distance(p, pts(k - 1), pts(k - 1)) <= Distance(p, pts(k), pts(k)), index(k - 1), index(k))
                            End If
                        End If
                    Next
                Next
                If result.Series IsNot Nothing Then
                    result.ChartElementType = ChartElementType.DataPoint
                    result.Object = result.Series.Points(result.PointIndex)
                    Return result
                End If
            Next
            Return result
        End Function

        ''' <summary>The distance from p to the segment a-b.</summary>
        Private Shared Function Distance(ByVal p As PointF, ByVal a As PointF, ByVal b As PointF) As Double
            Dim dx As Double = b.X - a.X
            Dim dy As Double = b.Y - a.Y
            Dim t As Double = 0
            If dx <> 0 Or dy <> 0 Then t = Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy)))
            Return Math.Sqrt((a.X + t * dx - p.X) ^ 2 + (a.Y + t * dy - p.Y) ^ 2)
        End Function

        Private Function AreaOf(ByVal s As Series) As ChartArea
            For Each area As ChartArea In ChartAreas
                If area.Name = s.ChartArea Or s.ChartArea = "" Then Return area
            Next
            Return Nothing
        End Function

        ''' <summary>The indexes of the series' points whose values are finite numbers.</summary>
        Private Shared Function Plotted(ByVal s As Series) As List(Of Integer)
            Return Enumerable.Range(0, s.Points.Count).Where(Function(k) Finite(s.Points(k).XValue) And Finite(s.Points(k).YValues(0))).ToList()
        End Function

        Private Shared Function Finite(ByVal v As Double) As Boolean
            Return Not (Double.IsNaN(v) Or Double.IsInfinity(v))
        End Function

        Private Shared Function Label(ByVal v As Double) As String
            Return (v + 0).ToString("G10")
        End Function

        ''' <summary>
        ''' Lays the chart out in bounds: the titles at the top and bottom, the areas one below the
        ''' other between them, each area's scales from its series and its axes' rectangle inside it,
        ''' leaving room for the labels and axis titles.
        ''' </summary>
        Private Sub Arrange(ByVal g As Graphics, ByVal bounds As Rectangle)
            Dim top As Single = bounds.Top + 4
            Dim bottom As Single = bounds.Bottom - 4
            Dim h, left, right, labelHeight As Single
            Dim slice As RectangleF
            Dim xs, ys As List(Of Double)
            For Each t As Title In Titles
                If t.Visible And t.Text <> "" Then
                    h = g.MeasureString(t.Text, t.Font).Height
                    ' Only Top docking is honoured in this stub: a title docked Left or Right goes
                    ' to the bottom here, whereas the library's Chart places it along that side.
                    If t.Docking = Docking.Top Then
                        t.Bounds = New RectangleF(bounds.Left, top, bounds.Width, h)
                        top = top + h
                    Else
                        bottom = bottom - h
                        t.Bounds = New RectangleF(bounds.Left, bottom, bounds.Width, h)
                    End If
                End If
            Next
            For i As Integer = 0 To ChartAreas.Count - 1
                Dim area As ChartArea = ChartAreas(i)
                slice = New RectangleF(bounds.Left, top + (bottom - top) * i / ChartAreas.Count, bounds.Width, (bottom - top) / ChartAreas.Count)
                xs = New List(Of Double)
                ys = New List(Of Double)
                For Each s As Series In Series
                    If AreaOf(s) Is area Then
                        For Each k As Integer In Plotted(s)
                            xs.Add(s.Points(k).XValue)
                            ys.Add(s.Points(k).YValues(0))
                        Next
                    End If
                Next
                area.AxisX.Fit(xs)
                area.AxisY.Fit(ys)
                labelHeight = g.MeasureString("0", area.AxisX.LabelStyle.Font).Height
                left = 0
                For Each v As Double In area.AxisY.LabelMarks()
                    left = Math.Max(left, g.MeasureString(Label(v), area.AxisY.LabelStyle.Font).Width)
                Next
                area.Bounds = slice
                left = slice.Left + 4 + left + 6
                If area.AxisY.Title <> "" Then left = left + g.MeasureString(area.AxisY.Title, PlainFont).Height
                right = slice.Right - Math.Max(10, g.MeasureString(Label(area.AxisX.ScaleMax), area.AxisX.LabelStyle.Font).Width / 2)
                h = labelHeight + 8
                If area.AxisX.Title <> "" Then h = h + g.MeasureString(area.AxisX.Title, PlainFont).Height
                area.PlotRect = RectangleF.FromLTRB(left, slice.Top + g.MeasureString("0", area.AxisY.LabelStyle.Font).Height / 2 + 4, right, slice.Bottom - h)
            Next
        End Sub

        ''' <summary>
        ''' Draws the chart into bounds on g, on screen or on a printed page.
        ''' </summary>
        Friend Sub Draw(ByVal g As Graphics, ByVal bounds As Rectangle)
            Dim look As New StringFormat
            Using back As New SolidBrush(BackColor)
                g.FillRectangle(back, bounds)
            End Using
            Arrange(g, bounds)
            For Each t As Title In Titles
                If t.Visible And t.Text <> "" Then
                    Select Case t.Alignment
                        Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                            look.Alignment = StringAlignment.Near
                        Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                            look.Alignment = StringAlignment.Far
                        Case Else
                            look.Alignment = StringAlignment.Center
                    End Select
                    g.DrawString(t.Text, t.Font, Brushes.Black, RectangleF.Inflate(t.Bounds, -4, 0), look)
                End If
            Next
            For Each area As ChartArea In ChartAreas
                If area.PlotRect.Width > 1 And area.PlotRect.Height > 1 Then DrawArea(g, area)
            Next
        End Sub

        Private Sub DrawArea(ByVal g As Graphics, ByVal area As ChartArea)
            Dim r As RectangleF = area.PlotRect
            Dim x, y As Single
            Dim size As SizeF
            Dim lastEdge As Single
            Dim text As String
            Dim pts As List(Of PointF)
            Dim colour As Color
            Dim clip As Region

            ' Grid lines, then the axis lines with their tick marks (minor ones half as long).
            For Each v As Double In If(area.AxisY.MajorGrid.Enabled, area.AxisY.LabelMarks(), New List(Of Double))
                y = r.Bottom - r.Height * area.AxisY.Fraction(v)
                g.DrawLine(Pens.LightGray, r.Left, y, r.Right, y)
            Next
            For Each v As Double In If(area.AxisX.MajorGrid.Enabled, area.AxisX.LabelMarks(), New List(Of Double))
                x = r.Left + r.Width * area.AxisX.Fraction(v)
                g.DrawLine(Pens.LightGray, x, r.Top, x, r.Bottom)
            Next
            g.DrawLine(Pens.Black, r.Left, r.Top, r.Left, r.Bottom)
            g.DrawLine(Pens.Black, r.Left, r.Bottom, r.Right, r.Bottom)
            For Each ticks As TickMark In {area.AxisX.MajorTickMark, area.AxisX.MinorTickMark}
                For Each v As Double In area.AxisX.TickMarks(ticks)
                    x = r.Left + r.Width * area.AxisX.Fraction(v)
                    g.DrawLine(Pens.Black, x, r.Bottom - If(ticks Is area.AxisX.MajorTickMark, 4, 2), x, r.Bottom + If(ticks Is area.AxisX.MajorTickMark, 4, 2))
                Next
            Next
            For Each ticks As TickMark In {area.AxisY.MajorTickMark, area.AxisY.MinorTickMark}
                For Each v As Double In area.AxisY.TickMarks(ticks)
                    y = r.Bottom - r.Height * area.AxisY.Fraction(v)
                    g.DrawLine(Pens.Black, r.Left - If(ticks Is area.AxisY.MajorTickMark, 4, 2), y, r.Left + If(ticks Is area.AxisY.MajorTickMark, 4, 2), y)
                Next
            Next

            ' Labels; one that would run into the last one drawn is left out.
            lastEdge = Single.MinValue
            For Each v As Double In area.AxisX.LabelMarks()
                text = Label(v)
                size = g.MeasureString(text, area.AxisX.LabelStyle.Font)
                x = r.Left + r.Width * area.AxisX.Fraction(v) - size.Width / 2
                If x > lastEdge Then
                    g.DrawString(text, area.AxisX.LabelStyle.Font, Brushes.Black, x, r.Bottom + 6)
                    lastEdge = x + size.Width
                End If
            Next
            lastEdge = Single.MaxValue
            For Each v As Double In area.AxisY.LabelMarks()
                text = Label(v)
                size = g.MeasureString(text, area.AxisY.LabelStyle.Font)
                y = r.Bottom - r.Height * area.AxisY.Fraction(v) - size.Height / 2
                If y + size.Height < lastEdge Then
                    g.DrawString(text, area.AxisY.LabelStyle.Font, Brushes.Black, r.Left - 6 - size.Width, y)
                    lastEdge = y
                End If
            Next

            ' Axis titles: X below its labels, Y turned to read upwards at the left edge, each
            ' placed along its axis by TitleAlignment.
            If area.AxisX.Title <> "" Then
                size = g.MeasureString(area.AxisX.Title, PlainFont)
                x = Along(area.AxisX.TitleAlignment, r.Left, r.Right - size.Width)
                g.DrawString(area.AxisX.Title, PlainFont, Brushes.Black, x, r.Bottom + 8 + g.MeasureString("0", area.AxisX.LabelStyle.Font).Height)
            End If
            If area.AxisY.Title <> "" Then
                size = g.MeasureString(area.AxisY.Title, PlainFont)
                Dim state As GraphicsState = g.Save()
                g.TranslateTransform(area.Bounds.Left + 4, Along(area.AxisY.TitleAlignment, r.Bottom, r.Top + size.Width))
                g.RotateTransform(-90)
                g.DrawString(area.AxisY.Title, PlainFont, Brushes.Black, 0, 0)
                g.Restore(state)
            End If

            ' The series, inside the axes' rectangle (and lines along its edges).
            clip = g.Clip
            g.SetClip(RectangleF.Inflate(r, 2, 2), CombineMode.Intersect)
            For Each s As Series In Series
                If AreaOf(s) Is area Then
                    pts = Plotted(s).Select(Function(k) area.ToPixel(s.Points(k))).ToList()
                    ' A series with no colour set is drawn black in this stub, whereas the
                    ' library's Chart gives it the next colour of its palette.
                    colour = If(s.Color.IsEmpty, Color.Black, s.Color)
                    ' Only the Line type is drawn as a line here. Other chart types, such as
                    ' Column or Area, which the library draws in their own shapes, show at most
                    ' their markers in this stub.
                    If s.ChartType = SeriesChartType.Line And pts.Count > 1 Then
                        Using pen As New Pen(colour, s.BorderWidth)
                            ' Of the dash styles only Dash is honoured in this stub. Dot, DashDot
                            ' and DashDotDot draw as solid lines here, unlike in the library.
                            If s.BorderDashStyle = ChartDashStyle.Dash Then pen.DashStyle = DashStyle.Dash
                            g.DrawLines(pen, pts.ToArray())
                        End Using
                    End If
                    If s.MarkerStyle <> MarkerStyle.None Then
                        For Each p As PointF In pts
                            DrawMarker(g, s, If(s.MarkerColor.IsEmpty, colour, s.MarkerColor), p)
                        Next
                    End If
                End If
            Next
            g.Clip = clip
        End Sub

        ''' <summary>Where a title of the given alignment starts between the near and far ends of its axis.</summary>
        Private Shared Function Along(ByVal alignment As StringAlignment, ByVal near As Single, ByVal far As Single) As Single
            Select Case alignment
                Case StringAlignment.Near
                    Return near
                Case StringAlignment.Far
                    Return far
                Case Else
                    Return (near + far) / 2
            End Select
        End Function

        Private Shared Sub DrawMarker(ByVal g As Graphics, ByVal s As Series, ByVal colour As Color, ByVal p As PointF)
            Dim half As Single = s.MarkerSize / 2.0!
            Dim bar As Single = Math.Max(1, s.MarkerSize / 3.0!)
            Using shape As New GraphicsPath(FillMode.Winding)
                ' Only Cross, Circle and Diamond have a shape in this stub. Square, Triangle and
                ' the Star styles, which the library draws, leave the path empty, so no marker
                ' shows, though HitTest still finds the point.
                Select Case s.MarkerStyle
                    Case MarkerStyle.Cross
                        shape.AddRectangle(New RectangleF(p.X - half, p.Y - bar / 2, s.MarkerSize, bar))
                        shape.AddRectangle(New RectangleF(p.X - bar / 2, p.Y - half, bar, s.MarkerSize))
                    Case MarkerStyle.Circle
                        shape.AddEllipse(p.X - half, p.Y - half, s.MarkerSize, s.MarkerSize)
                    Case MarkerStyle.Diamond
                        shape.AddPolygon({New PointF(p.X, p.Y - half), New PointF(p.X + half, p.Y), New PointF(p.X, p.Y + half), New PointF(p.X - half, p.Y)})
                End Select
                Using fill As New SolidBrush(colour)
                    g.FillPath(fill, shape)
                End Using
                If s.MarkerBorderWidth > 0 And Not s.MarkerBorderColor.IsEmpty Then
                    Using pen As New Pen(s.MarkerBorderColor, s.MarkerBorderWidth)
                        g.DrawPath(pen, shape)
                    End Using
                End If
            End Using
        End Sub
    End Class
End Namespace
