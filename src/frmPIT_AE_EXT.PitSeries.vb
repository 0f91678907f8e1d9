' Builds line series on chartPIT from the entries of one item and fits least-squares trend curves
' to the chart's first series. pLOAD_PIT_SERIE reads the entry rows, then plots them in one of
' three ways, chosen by whichever view button is checked: monthly averages, yearly averages, or
' every raw dated value. InterpolateF reads its points back from chartPIT.Series(0), so a series
' must be loaded before it is called. Ln supplies the natural logarithm that its logarithmic,
' exponential and power fits use. Both the loader and the fitter show any exception in a message
' box instead of rethrowing it.
Imports System.Data.SqlServerCe
Imports System.Reflection
Partial Public Class frmPIT_AE_EXT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one new series named SERIE_NAME for the entries of PIT_GUID. Month and year views
    ''' average the values into buckets held in myPIT_YEAR_AVG, while the all view plots each row
    ''' directly.
    ''' </summary>
    Private Sub pLOAD_PIT_SERIE(ByVal PIT_GUID As System.Guid, ByVal SERIE_NAME As String)
        Dim IsBounded As Boolean, IsComputed As Boolean, j As Integer, m As Integer, ix As Integer, ValueToPlot As Double, z As Integer, XLabel As String
        Dim tds As DataTable = Nothing, DataP As System.Windows.Forms.DataVisualization.Charting.DataPoint
        Dim myPIT_YEAR_AVG As New List(Of clsPIT_YEAR_AVG), PIT_VALUE_DATETIME As DateTime, DATE_VALUE As DateTime

        Try
            ' Rows are limited by CUSTOM_DATERANGE and must carry PIT_VALUE_DATETIME and PIT_VALUE
            ' columns; when Nothing comes back, no series is added at all.
            tds = dbPIT_ENTRY_GetAll_Bind(PIT_GUID, CUSTOM_DATERANGE)
            If Not tds Is Nothing Then
                ' Series names must be unique in the chart collection, so loading the same
                ' SERIE_NAME twice throws here and ends up in the Catch below.
                chartPIT.Series.Add(SERIE_NAME)
                Me.chartPIT.Series(SERIE_NAME).BorderWidth = 3
                Me.chartPIT.Series(SERIE_NAME).YValueType = DataVisualization.Charting.ChartValueType.Double
                Me.chartPIT.Series(SERIE_NAME).ChartType = DataVisualization.Charting.SeriesChartType.Line
                If tst_EPIT_VIEW_VAL.Checked = True Then
                    Me.chartPIT.Series(SERIE_NAME).IsValueShownAsLabel = True
                Else
                    Me.chartPIT.Series(SERIE_NAME).IsValueShownAsLabel = False
                End If
                Me.chartPIT.Series(SERIE_NAME).MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle
                Me.chartPIT.Series(SERIE_NAME).ChartArea = "Default"
                Me.chartPIT.Series(SERIE_NAME).SmartLabelStyle.Enabled = False

                ' If none of the three view buttons is checked, the series stays configured but
                ' holds no points.
                If tst_EPIT_VIEW_MONTH.Checked = True Then
                    Me.chartPIT.Series(SERIE_NAME).XValueType = DataVisualization.Charting.ChartValueType.String
                    ' Each row is placed by its calendar year and then by its month inside that
                    ' year, so the buckets keep the order in which years and months first appear
                    ' in tds.
                    For Each r As DataRow In tds.Rows
                        IsBounded = False
                        For j = 0 To myPIT_YEAR_AVG.Count - 1
                            PIT_VALUE_DATETIME = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                            If PIT_VALUE_DATETIME.Year = myPIT_YEAR_AVG.Item(j).YEARvar Then
                                IsBounded = True
                                Exit For
                            End If
                        Next j
                        ' The first row seen for a year creates its year bucket; the month-level
                        ' record is found or created in the loop that follows.
                        If IsBounded = False Then
                            PIT_VALUE_DATETIME = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                            DATE_VALUE = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                            myPIT_YEAR_AVG.Add(New clsPIT_YEAR_AVG(PIT_VALUE_DATETIME.Year, DATE_VALUE.Month))
                        End If
                        ' Finds the row's year bucket, then adds PIT_VALUE to the matching month's
                        ' running sum and count. If no month matches, a month record starting at 0
                        ' is appended and the second loop adds the value to it.
                        For j = 0 To myPIT_YEAR_AVG.Count - 1
                            DATE_VALUE = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                            If DATE_VALUE.Year = myPIT_YEAR_AVG.Item(j).YEARvar Then
                                IsComputed = False
                                For m = 0 To myPIT_YEAR_AVG.Item(j).MONTHRECvar.Count - 1
                                    DATE_VALUE = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                                    If DATE_VALUE.Month = myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).MONTHvar Then
                                        IsComputed = True
                                        myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).VALUEvar += Convert.ToDouble(r.Item("PIT_VALUE"))
                                        myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).TOTALADDSvar += 1
                                    End If
                                Next m
                                If IsComputed = True Then Exit For
                                DATE_VALUE = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                                myPIT_YEAR_AVG.Item(j).MONTHRECvar.Add(New clsPIT_MONTH_AVG(DATE_VALUE.Month, 0))
                                IsComputed = False
                                For m = 0 To myPIT_YEAR_AVG.Item(j).MONTHRECvar.Count - 1
                                    DATE_VALUE = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                                    If DATE_VALUE.Month = myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).MONTHvar Then
                                        IsComputed = True
                                        myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).VALUEvar += Convert.ToDouble(r.Item("PIT_VALUE"))
                                        myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).TOTALADDSvar += 1
                                        Exit For
                                    End If
                                Next m
                                Exit For
                            End If
                        Next j
                    Next r
                    ' Plots one point per (year, month) bucket as sum divided by count. For
                    ' example, 10.25 and 10.35 in the same month give 20.6 / 2 = 10.3.
                    For j = 0 To myPIT_YEAR_AVG.Count - 1
                        For m = 0 To myPIT_YEAR_AVG.Item(j).MONTHRECvar.Count - 1
                            ValueToPlot = myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).VALUEvar / myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).TOTALADDSvar
                            ' Banker's rounding to one decimal, so 12.25 becomes 12.2, not 12.3.
                            ValueToPlot = Math.Round(ValueToPlot, 1, MidpointRounding.ToEven)
                            ' The X value is a text label in month-year form, such as "3-2021".
                            ' Because XValueType is String, points are spaced by order rather than
                            ' by date.
                            XLabel = myPIT_YEAR_AVG.Item(j).MONTHRECvar.Item(m).MONTHvar & "-" & myPIT_YEAR_AVG.Item(j).YEARvar
                            DataP = New System.Windows.Forms.DataVisualization.Charting.DataPoint
                            DataP.SetValueXY(XLabel, ValueToPlot)
                            DataP.Tag = Convert.ToDateTime(XLabel)
                            ' The unit text always comes from the first row of PIT_ADVVIEW_DTS,
                            ' whichever series is being loaded.
                            DataP.ToolTip = pDisplayText("Date", 44) & ": " & XLabel & vbNewLine & ValueToPlot.ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT
                            chartPIT.Series(SERIE_NAME).Points.Add(DataP)
                            DataP = Nothing
                        Next m
                    Next j
                    myPIT_YEAR_AVG = Nothing
                ElseIf tst_EPIT_VIEW_YEAR.Checked = True Then
                    Me.chartPIT.Series(SERIE_NAME).XValueType = DataVisualization.Charting.ChartValueType.String
                    For Each r As DataRow In tds.Rows
                        IsBounded = False
                        For j = 0 To myPIT_YEAR_AVG.Count - 1
                            DATE_VALUE = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                            If DATE_VALUE.Year = myPIT_YEAR_AVG.Item(j).YEARvar Then
                                IsBounded = True
                                Exit For
                            End If
                        Next j
                        If IsBounded = False Then
                            DATE_VALUE = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                            PIT_VALUE_DATETIME = System.DateTime.Parse(DATE_VALUE.ToString)
                            myPIT_YEAR_AVG.Add(New clsPIT_YEAR_AVG(DATE_VALUE.Year, PIT_VALUE_DATETIME.Month))
                        End If
                        ' Once the row's year bucket is found, the inner loop adds the row's value
                        ' and a count to that bucket on each pass over it.
                        For j = 0 To myPIT_YEAR_AVG.Count - 1
                            DATE_VALUE = System.DateTime.Parse(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString).ToString)
                            If DATE_VALUE.Year = myPIT_YEAR_AVG.Item(j).YEARvar Then
                                IsComputed = False
                                For m = 0 To myPIT_YEAR_AVG.Count - 1
                                    DATE_VALUE = Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString)
                                    PIT_VALUE_DATETIME = System.DateTime.Parse(DATE_VALUE.ToString)
                                    If PIT_VALUE_DATETIME.Year = myPIT_YEAR_AVG.Item(j).YEARvar Then
                                        IsComputed = True
                                        myPIT_YEAR_AVG.Item(j).YEAR_VALUEvar += Convert.ToDouble(r.Item("PIT_VALUE"))
                                        myPIT_YEAR_AVG.Item(j).YEARLY_TOTALADDSvar += 1
                                    End If
                                Next m
                                If IsComputed = True Then Exit For
                                DATE_VALUE = Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString)
                                PIT_VALUE_DATETIME = System.DateTime.Parse(DATE_VALUE.ToString)
                                myPIT_YEAR_AVG.Item(j).MONTHRECvar.Add(New clsPIT_MONTH_AVG(PIT_VALUE_DATETIME.Month, 0))
                                IsComputed = False
                                For m = 0 To myPIT_YEAR_AVG.Item(j).MONTHRECvar.Count - 1
                                    DATE_VALUE = Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString)
                                    PIT_VALUE_DATETIME = System.DateTime.Parse(DATE_VALUE.ToString)
                                    If PIT_VALUE_DATETIME.Year = myPIT_YEAR_AVG.Item(j).YEARvar Then
                                        IsComputed = True
                                        myPIT_YEAR_AVG.Item(j).YEAR_VALUEvar += Convert.ToDouble(r.Item("PIT_VALUE"))
                                        myPIT_YEAR_AVG.Item(j).YEARLY_TOTALADDSvar += 1
                                        Exit For
                                    End If
                                Next m
                                Exit For
                            End If
                        Next j
                    Next r
                    ' One point per year, plotted as YEAR_VALUEvar / YEARLY_TOTALADDSvar and
                    ' rounded like the monthly view; the year text serves as both label and Tag.
                    For j = 0 To myPIT_YEAR_AVG.Count - 1
                        ValueToPlot = myPIT_YEAR_AVG.Item(j).YEAR_VALUEvar / myPIT_YEAR_AVG.Item(j).YEARLY_TOTALADDSvar
                        ValueToPlot = Math.Round(ValueToPlot, 1, MidpointRounding.ToEven)
                        XLabel = myPIT_YEAR_AVG.Item(j).YEARvar.ToString
                        DataP = New System.Windows.Forms.DataVisualization.Charting.DataPoint
                        DataP.SetValueXY(XLabel, ValueToPlot)
                        DataP.Tag = XLabel.ToString
                        DataP.ToolTip = pDisplayText("Date", 44) & ": " & XLabel & vbNewLine & ValueToPlot.ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT
                        chartPIT.Series(SERIE_NAME).Points.Add(DataP)
                        DataP = Nothing
                    Next j
                    myPIT_YEAR_AVG = Nothing
                ElseIf tst_EPIT_VIEW_ALL.Checked = True Then
                    ' Raw view keeps real dates on the X axis, so gaps between entries appear as
                    ' distance along the axis.
                    Me.chartPIT.Series(SERIE_NAME).XValueType = DataVisualization.Charting.ChartValueType.Date
                    For Each r As DataRow In tds.Rows
                        DataP = New System.Windows.Forms.DataVisualization.Charting.DataPoint
                        ' No averaging or rounding here: each row becomes exactly one point
                        ' carrying its stored value.
                        DataP.SetValueXY(Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME").ToString), Convert.ToDouble(r.Item("PIT_VALUE")))
                        DataP.Tag = Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME"))
                        DataP.ToolTip = pDisplayText("Date", 44) & ": " & Convert.ToDateTime(r.Item("PIT_VALUE_DATETIME")) & vbNewLine & r.Item("PIT_VALUE").ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT
                        chartPIT.Series(SERIE_NAME).Points.Add(DataP)
                        DataP = Nothing
                    Next r
                End If
            End If
            ' Reached whether or not rows were returned; the chart keeps whatever series and
            ' points were added.
            tds = Nothing
        Catch ex As Exception
            ' Any error, including a duplicate series name or an unparsable date or value, is
            ' shown with its source and method instead of being passed to the caller.
            MessageBox.Show(ex.Message + vbNewLine & vbNewLine & "[" & ex.Source + "/" + ex.TargetSite.Name() & "]", Me.Name & "." & MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Natural logarithm from the series ln(n) = 2·Σ tx^k/k over odd k, where tx = (n-1)/(n+1).
    ''' With k from 1 to 9999 that is 5000 terms. For n = 3, tx = 0.5 and the sum is about 0.5493,
    ''' giving 1.0986. n must be positive; as n nears 0 or grows large, tx nears -1 or 1 and the
    ''' series converges slowly, so a fixed term count loses accuracy.
    ''' </summary>
    Public Function Ln(ByVal n As Double) As Double
        Dim sum As Double
        Dim index As Long
        Dim quit As Long
        Dim tx As Double
        quit = 9999
        tx = (n - 1) / (n + 1)
        sum = 0
        For index = 1 To quit Step 2
            sum += (1 / index) * (tx ^ index)
        Next index
        Ln = 2 * sum
    End Function
    ''' <summary>
    ''' Fits y = A + B·x, A + B·ln x, A·e^(Bx) or A·x^B to every point of Series(0) by least
    ''' squares, then evaluates the fitted curve at xValue.
    ''' </summary>
    Private Function InterpolateF(ByVal xValue As Double, ByVal pFUNC As eSTATF) As Double
        Dim N As Integer, NP As Integer, X() As Double, Y() As Double, SUM(15) As Double, A As Double, B As Double, SIGMAY As Double, SIGMAX As Double, SIGMA As Double
        Dim ZLR() As Double, Z() As Double, W() As Double
        Dim YCALC As Double, ZCALC As Double, ZMIN As Integer, ZMINP As Double, K As Double, Y1 As Double
        Try
            ' An empty series gives NP = -1 and empty arrays. Every sum stays 0, and the Double
            ' divisions below then produce NaN rather than raising an error.
            NP = chartPIT.Series(0).Points.Count - 1
            ReDim X(0 To NP)
            ReDim Y(0 To NP)
            ReDim W(0 To NP)
            For N = 0 To NP
                X(N) = chartPIT.Series(0).Points.Item(N).XValue
                Y(N) = chartPIT.Series(0).Points.Item(N).YValues(0)
                ' Every weight is 1, so each K loop runs once and each point counts once.
                W(N) = 1
            Next N
            ' SUM(1) counts the points. SUM(2) to SUM(6) hold Σx', Σy', Σx'², Σy'² and Σx'y',
            ' where x' and y' are x and y, or their logarithms, depending on the model.
            Select Case pFUNC
                Case eSTATF.LINEAR
                    For N = 0 To NP
                        If W(N) > 0 Then
                            SUM(1) = SUM(1) + W(N)
                            For K = 1 To W(N)
                                SUM(2) = SUM(2) + X(N)
                                SUM(3) = SUM(3) + Y(N)
                                SUM(4) = SUM(4) + X(N) ^ 2
                                SUM(5) = SUM(5) + Y(N) ^ 2
                                SUM(6) = SUM(6) + X(N) * Y(N)
                            Next K
                        End If
                    Next N
                ' Logs are taken of x only, so every X value must be positive for this fit.
                Case eSTATF.LOGARITHMIC
                    For N = 0 To NP
                        If W(N) > 0 Then
                            SUM(1) = SUM(1) + W(N)
                            For K = 1 To W(N)
                                SUM(2) = SUM(2) + Ln(X(N))
                                SUM(3) = SUM(3) + Y(N)
                                SUM(4) = SUM(4) + Ln(X(N)) ^ 2
                                SUM(5) = SUM(5) + Y(N) ^ 2
                                SUM(6) = SUM(6) + Ln(X(N)) * Y(N)
                            Next K
                        End If
                    Next N
                ' Logs are taken of y only, which turns y = A·e^(Bx) into ln y = ln A + Bx; every
                ' Y value must be positive.
                Case eSTATF.EXPONENTIAL
                    For N = 0 To NP
                        If W(N) > 0 Then
                            SUM(1) = SUM(1) + W(N)
                            For K = 1 To W(N)
                                SUM(2) = SUM(2) + X(N)
                                SUM(3) = SUM(3) + Ln(Y(N))
                                SUM(4) = SUM(4) + X(N) ^ 2
                                SUM(5) = SUM(5) + Ln(Y(N)) ^ 2
                                SUM(6) = SUM(6) + X(N) * Ln(Y(N))
                            Next K
                        End If
                    Next N
                ' Both axes are logged, which linearises y = A·x^B into ln y = ln A + B·ln x.
                Case eSTATF.POWER
                    For N = 0 To NP
                        If W(N) > 0 Then
                            SUM(1) = SUM(1) + W(N)
                            For K = 1 To W(N)
                                SUM(2) = SUM(2) + Ln(X(N))
                                SUM(3) = SUM(3) + Ln(Y(N))
                                SUM(4) = SUM(4) + Ln(X(N)) ^ 2
                                SUM(5) = SUM(5) + Ln(Y(N)) ^ 2
                                SUM(6) = SUM(6) + Ln(X(N)) * Ln(Y(N))
                            Next K
                        End If
                    Next N
            End Select
            ' SUM(7) and SUM(8) are the means of x' and y'. SUM(9) to SUM(12) are population and
            ' sample standard deviations; the sample forms divide by n(n-1), so they are NaN with
            ' one point.
            SUM(7) = SUM(2) / SUM(1)
            SUM(8) = SUM(3) / SUM(1)
            SIGMAY = SUM(1) * SUM(6) - SUM(2) * SUM(3)
            SIGMAX = SUM(1) * SUM(4) - SUM(2) ^ 2
            SIGMA = SUM(1) * SUM(5) - SUM(3) ^ 2
            SUM(9) = Math.Sqrt(SIGMAX / SUM(1) ^ 2)
            SUM(10) = Math.Sqrt(SIGMA / SUM(1) ^ 2)
            SUM(11) = Math.Sqrt(SIGMAX / (SUM(1) * (SUM(1) - 1)))
            SUM(12) = Math.Sqrt(SIGMA / (SUM(1) * (SUM(1) - 1)))
            ' Slope B = (nΣx'y' − Σx'Σy') / (nΣx'² − (Σx')²). For points (1,2), (2,4), (3,6) this
            ' is (84 − 72) / (42 − 36) = 2. A single point or identical x' values make the
            ' denominator 0.
            SUM(14) = SIGMAY / SIGMAX
            ' Intercept A = (Σy' − BΣx') / n, which is 0 in the example. For exponential and power
            ' fits it is raised back out of log space with Exp.
            If pFUNC = eSTATF.LINEAR Or pFUNC = eSTATF.LOGARITHMIC Then
                SUM(13) = (SUM(3) - SUM(14) * SUM(2)) / SUM(1)
            Else
                SUM(13) = Math.Exp((SUM(3) - SUM(14) * SUM(2)) / SUM(1))
            End If
            ' SUM(15) is the correlation coefficient r of x' and y'. Only A and B feed the
            ' returned value.
            SUM(15) = SIGMAY / Math.Sqrt(SIGMAX * SIGMA)
            A = SUM(13)
            B = SUM(14)
            ' With the example fit, a linear call for xValue 4 returns 0 + 2·4 = 8.
            Select Case pFUNC
                Case eSTATF.LINEAR
                    InterpolateF = A + B * xValue
                Case eSTATF.LOGARITHMIC
                    InterpolateF = A + B * Ln(xValue)
                Case eSTATF.EXPONENTIAL
                    InterpolateF = A * Math.Exp(B * xValue)
                Case eSTATF.POWER
                    InterpolateF = A * (xValue ^ B)
                ' Any other eSTATF value leaves the sums at 0 and returns 0.
                Case Else
                    InterpolateF = 0
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message + vbNewLine & vbNewLine & "[" & ex.Source + "/" + ex.TargetSite.Name() & "]", Me.Name & "." & MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' After reporting the error, for example when the chart has no series, the function
            ' returns 0.
            InterpolateF = 0
        End Try
    End Function
    ''' <summary>
    ''' Straight-line interpolation between (LowerX, LowerY) and (UpperX, UpperY). For (0, 10) and
    ''' (10, 20), xValue 2.5 gives 0.25·10 + 10 = 12.5. Values outside the range extrapolate along
    ''' the same line, and equal X bounds give a Double division by zero.
    ''' </summary>
    Public Shared Function Interpolate(ByVal UpperX As Double, ByVal UpperY As Double, ByVal LowerX As Double, ByVal LowerY As Double, ByVal xValue As Double) As Double
        Return ((xValue - LowerX) / (UpperX - LowerX)) * (UpperY - LowerY) + LowerY
    End Function
End Class
