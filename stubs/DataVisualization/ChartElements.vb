' Stand-in for System.Windows.Forms.DataVisualization under Mono, whose copy of that library only
' throws NotImplementedException. It holds just the types and members the program calls, taken
' from its callers; Chart.vb draws them.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        FastPoint
        Line
    End Enum

    Public Enum MarkerStyle
        None
        Cross
        Circle
        Diamond
    End Enum

    Public Enum ChartDashStyle
        Solid
        Dash
    End Enum

    ''' <summary>Tick marks are always drawn across the axis line.</summary>
    Public Enum TickMarkStyle
        AcrossAxis
    End Enum

    ''' <summary>Only the primary axes (AxisX, AxisY) are drawn, whatever this says.</summary>
    Public Enum AxisEnabled
        Auto
        [True]
        [False]
    End Enum

    ''' <summary>Intervals are plain numbers here, whatever this says.</summary>
    Public Enum DateTimeIntervalType
        Auto
        Number
    End Enum

    ''' <summary>The automatic interval always gives about five divisions, whatever this says.</summary>
    Public Enum IntervalAutoMode
        FixedCount
        VariableCount
    End Enum

    Public Enum Docking
        Top
        Bottom
    End Enum

    Public Enum ChartElementType
        [Nothing]
        DataPoint
    End Enum

    ''' <summary>
    ''' A named part of a chart. The collection it is added to tells it its chart, so a change that
    ''' shows repaints that chart.
    ''' </summary>
    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
        Friend Chart As Chart

        Protected Sub Changed()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' The chart's areas, series and titles, reached by position or by name.
    ''' </summary>
    Public Class ChartElementCollection(Of T As ChartNamedElement)
        Inherits ObjectModel.Collection(Of T)
        Private ReadOnly owner As Chart

        Friend Sub New(ByVal owner As Chart)
            Me.owner = owner
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                For Each element As T In Me
                    If element.Name = name Then Return element
                Next
                Throw New ArgumentException("The chart has no element named '" & name & "'.")
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.Chart = owner
            MyBase.InsertItem(index, item)
            owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            owner.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' A plotting rectangle with its two axes; AxisX2 and AxisY2 are kept but never drawn.
    ''' </summary>
    Public Class ChartArea
        Inherits ChartNamedElement
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property AxisX2 As New Axis
        Public ReadOnly Property AxisY2 As New Axis
        ''' <summary>Where the last layout put the area and its axes' rectangle.</summary>
        Friend Bounds, PlotRect As RectangleF

        Friend Function ToPixel(ByVal point As DataPoint) As PointF
            Return New PointF(CSng(PlotRect.Left + PlotRect.Width * AxisX.Fraction(point.XValue)),
                              CSng(PlotRect.Bottom - PlotRect.Height * AxisY.Fraction(point.YValues(0))))
        End Function
    End Class

    ''' <summary>
    ''' An axis: Minimum, Maximum and Interval when set, otherwise taken from the data. Labels, grid
    ''' lines and major tick marks sit at IntervalOffset plus whole multiples of the interval.
    ''' </summary>
    Public Class Axis
        Public Property Title As String = ""
        Public Property TitleAlignment As StringAlignment = StringAlignment.Center
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        ''' <summary>0 means automatic.</summary>
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property IntervalAutoMode As IntervalAutoMode
        Public Property Enabled As AxisEnabled
        ''' <summary>Labels are never shrunk or turned; one that would overlap the last is left out.</summary>
        Public Property IsLabelAutoFit As Boolean = True
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property MinorTickMark As New TickMark With {.Enabled = False}
        ''' <summary>The scale of the last layout.</summary>
        Friend ScaleMin, ScaleMax, ScaleInterval As Double

        ''' <summary>
        ''' Sets the scale from the values plotted on this axis: an automatic interval is 1, 2 or 5
        ''' times a power of ten giving about five divisions, and automatic ends are rounded out to it.
        ''' </summary>
        Friend Sub Fit(ByVal values As List(Of Double))
            Dim low As Double = If(Double.IsNaN(Minimum), If(values.Count > 0, values.Min(), 0), Minimum)
            Dim high As Double = If(Double.IsNaN(Maximum), If(values.Count > 0, values.Max(), low + 1), Maximum)
            Dim raw, power As Double
            If high <= low Then
                If Double.IsNaN(Maximum) Then high = low + 1 Else low = high - 1
            End If
            ScaleInterval = Interval
            If ScaleInterval <= 0 Then
                raw = (high - low) / 5
                power = 10 ^ Math.Floor(Math.Log10(raw))
                ScaleInterval = If(raw <= power, power, If(raw <= 2 * power, 2 * power, If(raw <= 5 * power, 5 * power, 10 * power)))
            End If
            If Double.IsNaN(Minimum) Then low = Math.Floor(low / ScaleInterval) * ScaleInterval
            If Double.IsNaN(Maximum) Then high = Math.Ceiling(high / ScaleInterval) * ScaleInterval
            ScaleMin = low
            ScaleMax = high
        End Sub

        ''' <summary>Where value lies from ScaleMin (0) to ScaleMax (1).</summary>
        Friend Function Fraction(ByVal value As Double) As Double
            Return (value - ScaleMin) / (ScaleMax - ScaleMin)
        End Function

        ''' <summary>The values offset + k * spacing within the scale, for any whole k.</summary>
        Friend Function Marks(ByVal spacing As Double, ByVal offset As Double) As List(Of Double)
            Dim result As New List(Of Double)
            Dim first As Double = Math.Ceiling((ScaleMin - offset) / spacing - 0.000000001) * spacing + offset
            Dim k As Integer = 0
            Do While first + k * spacing <= ScaleMax + spacing * 0.000000001
                ' Rounded, so sums such as 0.1 + 0.2 read as 0.3 in the labels.
                result.Add(Math.Round(first + k * spacing, 10))
                k = k + 1
            Loop
            Return result
        End Function

        ''' <summary>The values that get a label, and a grid line when the grid is on.</summary>
        Friend Function LabelMarks() As List(Of Double)
            Return Marks(ScaleInterval, IntervalOffset)
        End Function

        ''' <summary>The tick marks of one kind: at its own interval when set, else at the labels.</summary>
        Friend Function TickMarks(ByVal ticks As TickMark) As List(Of Double)
            If Not ticks.Enabled Then Return New List(Of Double)
            If ticks.Interval > 0 Then Return Marks(ticks.Interval, ticks.IntervalOffset)
            Return LabelMarks()
        End Function
    End Class

    Public Class LabelStyle
        Public Property Font As Font = Chart.PlainFont
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
    End Class

    Public Class TickMark
        Public Property Enabled As Boolean = True
        ''' <summary>0 means at the axis labels.</summary>
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property TickMarkStyle As TickMarkStyle
    End Class

    ''' <summary>
    ''' A row of data points drawn in the chart area named by ChartArea (the first area when empty):
    ''' joined by a line for Line, and with a marker at each point where MarkerStyle is set.
    ''' </summary>
    Public Class Series
        Inherits ChartNamedElement
        Private lineColor As Color
        Private lineWidth As Integer = 1

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub

        Public ReadOnly Property Points As DataPointCollection
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType
        ''' <summary>The line's colour, and the markers' where MarkerColor is not set; black when unset.</summary>
        Public Property Color As Color
            Get
                Return lineColor
            End Get
            Set(ByVal value As Color)
                lineColor = value
                Changed()
            End Set
        End Property
        Public Property BorderWidth As Integer
            Get
                Return lineWidth
            End Get
            Set(ByVal value As Integer)
                lineWidth = value
                Changed()
            End Set
        End Property
        Public Property BorderDashStyle As ChartDashStyle
        Public Property MarkerStyle As MarkerStyle
        Public Property MarkerSize As Integer = 5
        Public Property MarkerColor As Color
        ''' <summary>The marker's outline, drawn only when MarkerBorderWidth is above 0.</summary>
        Public Property MarkerBorderColor As Color
        Public Property MarkerBorderWidth As Integer = 1
        ''' <summary>Kept only: AddXY gives each point the one Y value it is passed.</summary>
        Public Property YValuesPerPoint As Integer = 1

        Friend Sub PointsChanged()
            Changed()
        End Sub
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()

        Public Sub New(ByVal x As Double, ByVal y As Double)
            XValue = x
            YValues = {y}
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits ObjectModel.Collection(Of DataPoint)
        Private ReadOnly owner As Series

        Friend Sub New(ByVal owner As Series)
            Me.owner = owner
        End Sub

        ''' <summary>Adds a point and returns its index.</summary>
        Public Function AddXY(ByVal x As Double, ByVal y As Double) As Integer
            Add(New DataPoint(x, y))
            Return Count - 1
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DataPoint)
            MyBase.InsertItem(index, item)
            owner.PointsChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            owner.PointsChanged()
        End Sub
    End Class

    ''' <summary>
    ''' A line of text above (Docking Top) or below the chart areas, placed left, centre or right
    ''' by the horizontal part of Alignment. Titles without text take no room.
    ''' </summary>
    Public Class Title
        Inherits ChartNamedElement
        Private caption As String = ""
        Private shown As Boolean = True

        Public Property Text As String
            Get
                Return caption
            End Get
            Set(ByVal value As String)
                caption = value
                Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(ByVal value As Boolean)
                shown = value
                Changed()
            End Set
        End Property
        Public Property Docking As Docking
        Public Property Alignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property Font As Font = Chart.PlainFont
        ''' <summary>Where the last layout put the title.</summary>
        Friend Bounds As RectangleF
    End Class

    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType
        Public Property Series As Series
        Public Property PointIndex As Integer = -1
        ''' <summary>The DataPoint that was hit.</summary>
        Public Property [Object] As Object
    End Class

    Public Class PrintingManager
        Private ReadOnly owner As Chart

        Friend Sub New(ByVal owner As Chart)
            Me.owner = owner
        End Sub

        ''' <summary>Kept for the caller; the chart itself prints only through PrintPaint.</summary>
        Public Property PrintDocument As New Drawing.Printing.PrintDocument

        ''' <summary>
        ''' Draws the chart as on screen into position on a printed page, given in the page unit:
        ''' hundredths of an inch (Display, the default) or points. Mono's printer Graphics puts text
        ''' in points whatever the page unit, so the chart is drawn in points.
        ''' </summary>
        Public Sub PrintPaint(ByVal graphics As Graphics, ByVal position As Rectangle)
            Dim unit As GraphicsUnit = graphics.PageUnit
            Dim scale As Single = If(unit = GraphicsUnit.Display, 0.72!, 1)
            graphics.PageUnit = GraphicsUnit.Point
            owner.Draw(graphics, Rectangle.Round(New RectangleF(position.X * scale, position.Y * scale, position.Width * scale, position.Height * scale)))
            graphics.PageUnit = unit
        End Sub
    End Class
End Namespace
