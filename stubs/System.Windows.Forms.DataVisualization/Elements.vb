' Stand-in for System.Windows.Forms.DataVisualization.Charting (Microsoft Chart Controls):
' the chart elements, collections, enums and DataManipulator the forms use.
Imports System.Collections.ObjectModel
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Only four of the library's chart types are defined in this stub, so a form can choose from
    ''' far fewer types than the public SeriesChartType enum offers.
    ''' </summary>
    Public Enum SeriesChartType
        Line
        Point
        Range
        StackedBar100
    End Enum
    Public Enum ChartValueType
        Auto
        [Double]
        [String]
        DateTime
        [Date]
    End Enum
    Public Enum MarkerStyle
        None
        Square
        Circle
    End Enum
    Public Enum AxisEnabled
        Auto
        [True]
        [False]
    End Enum
    Public Enum Docking
        Top
        Right
        Bottom
        Left
    End Enum
    Public Enum ChartColorPalette
        None
    End Enum
    Public Enum ChartDashStyle
        Solid
        Dash
        DashDot
    End Enum
    Public Enum GradientStyle
        None
    End Enum
    Public Enum ChartElementType
        [Nothing]
        DataPoint
    End Enum
    Public Enum FinancialFormula
        MovingAverage
        Forecasting
    End Enum

    ''' <summary>Base of all elements; Host is the owning element or Chart, used to repaint on change.</summary>
    Public MustInherit Class ChartElement
        Friend Host As Object
        Public Property Name As String = ""
        Public Property Tag As Object
        Friend Shared ReadOnly DefaultFont As New Font("Microsoft Sans Serif", 8)
        Friend Shared Sub Touch(h As Object)
            If TypeOf h Is Chart Then
                DirectCast(h, Chart).Invalidate()
            ElseIf TypeOf h Is ChartElement Then
                Touch(DirectCast(h, ChartElement).Host)
            End If
        End Sub
    End Class

    Public Class ElementCollection(Of T As ChartElement)
        Inherits Collection(Of T)
        Friend Host As Object
        Friend Sub New(host As Object)
            Me.Host = host
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            item.Host = Host
            MyBase.InsertItem(index, item)
            ChartElement.Touch(Host)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            ChartElement.Touch(Host)
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            ChartElement.Touch(Host)
        End Sub
    End Class

    ''' <summary>Elements with unique names, reachable by name as well as by index.</summary>
    Public Class NamedCollection(Of T As ChartElement)
        Inherits ElementCollection(Of T)
        Friend Sub New(host As Object)
            MyBase.New(host)
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                Dim i = IndexOf(name)
                If i < 0 Then Throw New ArgumentException("A chart element with the name '" & name & "' could not be found.")
                Return Me(i)
            End Get
        End Property
        Public Overloads Function IndexOf(name As String) As Integer
            For i = 0 To Count - 1
                If Me(i).Name = name Then Return i
            Next
            Return -1
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            If item.Name = "" Then
                Dim n = Count + 1
                Do While IndexOf(GetType(T).Name & n) >= 0 : n += 1 : Loop
                item.Name = GetType(T).Name & n
            End If
            If IndexOf(item.Name) >= 0 Then Throw New ArgumentException("A chart element with the name '" & item.Name & "' already exists.")
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits NamedCollection(Of Series)
        Friend Sub New(host As Object)
            MyBase.New(host)
        End Sub
        Public Overloads Function Add(name As String) As Series
            Dim s As New Series(name)
            Add(s)
            Return s
        End Function
    End Class

    Public Class LegendCollection
        Inherits NamedCollection(Of Legend)
        Friend Sub New(host As Object)
            MyBase.New(host)
        End Sub
        Public Overloads Function Add(name As String) As Legend
            Dim l As New Legend With {.Name = name}
            Add(l)
            Return l
        End Function
    End Class

    Public Class DataPointCollection
        Inherits ElementCollection(Of DataPoint)
        Friend Sub New(host As Object)
            MyBase.New(host)
        End Sub
        Public Function AddY(yValue As Double) As Integer
            Add(New DataPoint(0, yValue))
            Return Count - 1
        End Function
    End Class

    Public Class DataPoint
        Inherits ChartElement
        Private mSize As Integer?, mColor As Color = Color.Empty, mFont As Font
        Public Property XValue As Double
        Public Property YValues As Double() = {0.0}
        Public Property AxisLabel As String = ""
        Public Property Label As String = ""
        Public Property ToolTip As String = ""
        Public Property IsValueShownAsLabel As Boolean
        Public Sub New()
        End Sub
        Public Sub New(xValue As Double, yValue As Double)
            Me.XValue = xValue
            YValues = {yValue}
        End Sub
        ''' <summary>A Date X is stored as an OLE Automation date; a String X gives X 0 and becomes the axis label.</summary>
        Public Sub SetValueXY(xValue As Object, ParamArray yValue As Object())
            If TypeOf xValue Is String Then
                Me.XValue = 0
                AxisLabel = CStr(xValue)
            Else
                Me.XValue = ToDouble(xValue)
            End If
            YValues = yValue.Select(AddressOf ToDouble).ToArray()
        End Sub
        Private Shared Function ToDouble(v As Object) As Double
            If TypeOf v Is DateTime Then Return DirectCast(v, DateTime).ToOADate()
            Return Convert.ToDouble(v)
        End Function
        ''' <summary>Unless set on the point, the size of its series.</summary>
        Public Property MarkerSize As Integer
            Get
                If mSize.HasValue Then Return mSize.Value
                Return If(TypeOf Host Is Series, DirectCast(Host, Series).MarkerSize, 5)
            End Get
            Set(value As Integer)
                mSize = value
                Touch(Host)
            End Set
        End Property
        ''' <summary>
        ''' MarkerColor stays Color.Empty unless it is set on the point itself, unlike the library,
        ''' where a point property left unset returns the value of its series; MarkerSize and Font
        ''' in this stub do fall back to the series.
        ''' </summary>
        Public Property MarkerColor As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                mColor = value
                Touch(Host)
            End Set
        End Property
        Public Property Font As Font
            Get
                Return If(mFont, If(TypeOf Host Is Series, DirectCast(Host, Series).Font, DefaultFont))
            End Get
            Set(value As Font)
                mFont = value
                Touch(Host)
            End Set
        End Property
        ''' <summary>
        ''' Dispose does nothing in this stub, whereas the library's chart elements release their
        ''' resources when disposed.
        ''' </summary>
        Public Sub Dispose()
        End Sub
    End Class

    Public Class SmartLabelStyle
        Public Property Enabled As Boolean = True
    End Class

    Public Class Series
        Inherits ChartElement
        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
        Public Sub New(name As String)
            Me.New()
            Me.Name = name
        End Sub
        Public ReadOnly Property Points As DataPointCollection
        ''' <summary>
        ''' Setting ChartType, Color or any other plain auto-property of a series here does not call
        ''' Touch, so the chart is not repainted, while the library invalidates the chart when a
        ''' series property changes.
        ''' </summary>
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property ChartArea As String = ""
        Public Property Color As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property MarkerStyle As MarkerStyle
        Public Property MarkerSize As Integer = 5
        Public Property XValueType As ChartValueType
        Public Property YValueType As ChartValueType
        Public Property IsValueShownAsLabel As Boolean
        Public Property Font As Font = DefaultFont
        Public Property Legend As String = ""
        Public Property IsVisibleInLegend As Boolean = True
        Public Property CustomProperties As String = ""
        Public Property Enabled As Boolean = True
        Public ReadOnly Property SmartLabelStyle As New SmartLabelStyle
        ''' <summary>A series whose X values are all 0 is plotted by point number (1, 2, ...).</summary>
        Friend ReadOnly Property IsIndexed As Boolean
            Get
                Return Points.All(Function(p) p.XValue = 0)
            End Get
        End Property
        Friend Function X(i As Integer) As Double
            Return If(Points(i).XValue = 0 AndAlso IsIndexed, i + 1, Points(i).XValue)
        End Function
    End Class

    Public Class Legend
        Inherits ChartElement
        Public Property Docking As Docking = Docking.Right
    End Class

    Public Class Grid
        Inherits ChartElement
        Private mOn As Boolean = True
        Public Property Enabled As Boolean
            Get
                Return mOn
            End Get
            Set(value As Boolean)
                mOn = value
                Touch(Host)
            End Set
        End Property
    End Class

    Public Class StripLine
        Inherits ChartElement
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property StripWidth As Double
        Public Property BorderDashStyle As ChartDashStyle
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property BackColor As Color = Color.Empty
        Public Property BackSecondaryColor As Color = Color.Empty
        Public Property BackGradientStyle As GradientStyle
        Public Property ForeColor As Color = Color.Black
        Public Property Font As Font = DefaultFont
        Public Property Text As String = ""
        Public Property ToolTip As String = ""
        Public Property TextAlignment As StringAlignment = StringAlignment.Far
        Public Property TextLineAlignment As StringAlignment = StringAlignment.Near
    End Class

    Public Class Axis
        Inherits ChartElement
        Private mZero As Boolean = True
        ' Last drawn scale: value vMin at pixel pMin, vMax at pMax.
        Friend vMin, vMax, pMin, pMax As Double
        Public Sub New()
            MajorGrid = New Grid With {.Host = Me}
            StripLines = New ElementCollection(Of StripLine)(Me)
        End Sub
        Public Property Enabled As AxisEnabled
        Public ReadOnly Property MajorGrid As Grid
        Public ReadOnly Property StripLines As ElementCollection(Of StripLine)
        Public Property MaximumAutoSize As Single = 75
        Public Property IsMarginVisible As Boolean = True
        Public Property Title As String = ""
        Public Property IsStartedFromZero As Boolean
            Get
                Return mZero
            End Get
            Set(value As Boolean)
                mZero = value
                Touch(Host)
            End Set
        End Property
        Public Function PixelPositionToValue(position As Double) As Double
            Return vMin + (position - pMin) / (pMax - pMin) * (vMax - vMin)
        End Function
        Friend Function ToPixel(v As Double) As Single
            Return CSng(pMin + (v - vMin) / (vMax - vMin) * (pMax - pMin))
        End Function
    End Class

    Public Class Cursor
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
    End Class

    Public Class ChartArea
        Inherits ChartElement
        Public Sub New()
            AxisX = New Axis With {.Host = Me}
            AxisY = New Axis With {.Host = Me}
            AxisX2 = New Axis With {.Host = Me}
            AxisY2 = New Axis With {.Host = Me}
        End Sub
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property AxisX2 As Axis
        Public ReadOnly Property AxisY2 As Axis
        Public ReadOnly Property CursorX As New Cursor
        Public ReadOnly Property CursorY As New Cursor
    End Class

    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType
        Public Property Series As Series
        Public Property PointIndex As Integer = -1
    End Class

    Public Class StatisticFormula
        Private ReadOnly chart As Chart
        Friend Sub New(c As Chart)
            chart = c
        End Sub
        Private Function Values(name As String) As Double()
            Dim y As Integer, s = DataManipulator.Find(chart, name, y)
            Return s.Points.Select(Function(p) p.YValues(y)).ToArray()
        End Function
        Public Function Mean(inputSeriesName As String) As Double
            Return Values(inputSeriesName).Average()
        End Function
        Public Function Variance(inputSeriesName As String, sampleVariance As Boolean) As Double
            Dim v = Values(inputSeriesName), m = v.Average()
            Return v.Sum(Function(a) (a - m) ^ 2) / (v.Length - If(sampleVariance, 1, 0))
        End Function
    End Class

    Public Class DataManipulator
        Private ReadOnly chart As Chart
        Friend Sub New(c As Chart)
            chart = c
            Statistics = New StatisticFormula(c)
        End Sub
        Public ReadOnly Property Statistics As StatisticFormula
        Public Property IsStartFromFirst As Boolean

        ''' <summary>"Name:Y2" -> series Name and Y index 1; a plain name means Y.</summary>
        Friend Shared Function Find(c As Chart, spec As String, ByRef y As Integer) As Series
            Dim s = spec.Trim(), k = s.LastIndexOf(":"c)
            y = 0
            If k > 0 AndAlso s.Substring(k + 1).Trim().StartsWith("Y", StringComparison.OrdinalIgnoreCase) Then
                Dim t = s.Substring(k + 2).Trim()
                If t <> "" Then y = CInt(t) - 1
                s = s.Substring(0, k)
            End If
            Return c.Series(s)
        End Function

        ''' <summary>
        ''' MovingAverage: parameters = period; output from point period-1 on, or from the first point
        ''' (averaging the points so far) with IsStartFromFirst.
        ''' Forecasting: parameters = "type,period,approximationError,forecastError" with type Linear,
        ''' Exponential, Logarithmic or Power; outputs = forecast, upper bound, lower bound over the input
        ''' X values extended by period steps of the mean X spacing.
        ''' </summary>
        Public Sub FinancialFormula(formulaName As Global.System.Windows.Forms.DataVisualization.Charting.FinancialFormula, parameters As String, inputSeries As String, outputSeries As String)
            Dim yi As Integer, src = Find(chart, inputSeries, yi), n = src.Points.Count
            Dim xs(n - 1) As Double, ys(n - 1) As Double
            For i = 0 To n - 1
                xs(i) = src.X(i)
                ys(i) = src.Points(i).YValues(yi)
            Next
            Dim p = parameters.Split(","c), ox As New List(Of Double), res As New List(Of Double())
            If formulaName = Charting.FinancialFormula.MovingAverage Then
                Dim period = CInt(Val(p(0)))
                For i = 0 To n - 1
                    If i >= period - 1 OrElse IsStartFromFirst Then
                        Dim a = Math.Max(0, i - period + 1)
                        ox.Add(xs(i))
                        res.Add({ys.Skip(a).Take(i - a + 1).Average()})
                    End If
                Next
            Else
                ' A polynomial degree given as the type, such as "2", matches none of the names
                ' here and is fitted as a straight line, while the library fits a polynomial of
                ' that degree.
                Dim kind = p(0).Trim().ToLowerInvariant(), period = If(p.Length > 1, CInt(Val(p(1))), 0)
                Dim appErr = p.Length > 2 AndAlso Boolean.Parse(p(2).Trim()), fcErr = p.Length > 3 AndAlso Boolean.Parse(p(3).Trim())
                Dim lx = kind = "logarithmic" OrElse kind = "power", ly = kind = "exponential" OrElse kind = "power"
                Dim Tx = Function(x As Double) If(lx, Math.Log(x), x - xs(0))
                Dim u(n - 1) As Double, v(n - 1) As Double
                For i = 0 To n - 1
                    u(i) = Tx(xs(i))
                    v(i) = If(ly, Math.Log(ys(i)), ys(i))
                Next
                ' Least squares v = a + b*u in the transformed space.
                Dim mu = u.Average(), mv = v.Average(), suu = 0.0, suv = 0.0, sse = 0.0
                For i = 0 To n - 1
                    suu += (u(i) - mu) ^ 2
                    suv += (u(i) - mu) * (v(i) - mv)
                Next
                Dim b = suv / suu, a = mv - b * mu
                For i = 0 To n - 1
                    sse += (v(i) - a - b * u(i)) ^ 2
                Next
                Dim se = If(n > 2, Math.Sqrt(sse / (n - 2)), 0), stp = If(n > 1, (xs(n - 1) - xs(0)) / (n - 1), 1)
                For i = 0 To n - 1 + period
                    Dim x = If(i < n, xs(i), xs(n - 1) + stp * (i - n + 1)), ux = Tx(x), f = a + b * ux
                    Dim e = If(i < n, If(appErr, se, 0), If(fcErr, se * Math.Sqrt(1 + 1 / n + (ux - mu) ^ 2 / suu), 0))
                    ox.Add(x)
                    res.Add(If(ly, {Math.Exp(f), Math.Exp(f + e), Math.Exp(f - e)}, {f, f + e, f - e}))
                Next
            End If
            Dim specs = outputSeries.Split(","c), tgt(specs.Length - 1) As Series, idx(specs.Length - 1) As Integer
            For k = 0 To specs.Length - 1
                tgt(k) = Find(chart, specs(k), idx(k))
                tgt(k).Points.Clear()
            Next
            For i = 0 To ox.Count - 1
                For k = 0 To Math.Min(specs.Length, res(i).Length) - 1
                    Dim s = tgt(k)
                    If s.Points.Count <= i Then
                        Dim w = Enumerable.Range(0, specs.Length).Where(Function(j) tgt(j) Is s).Max(Function(j) idx(j)) + 1
                        s.Points.Add(New DataPoint With {.XValue = ox(i), .YValues = New Double(w - 1) {}})
                    End If
                    s.Points(i).YValues(idx(k)) = res(i)(k)
                Next
            Next
        End Sub
    End Class

End Namespace
