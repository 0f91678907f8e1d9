' Draws analysis overlays on the chartPIT chart: event markers placed on the measurement curve,
' dashed standard-deviation lines, a forecasting trend line with an optional error band, and a
' moving-average line. Each overlay has an APPLYTO routine that works on a named source series and
' a REMOVEALL routine that finds its own items again by a Tag string ("STDEV", "TRENDLINE",
' "MAVERAGE", "MEAN"), so callers can clear an overlay and rebuild it whenever settings change.
' The APPLYTO routines do nothing while LOADING is set, when the series is absent, or when it has
' fewer than two points. Settings in My.Settings choose whether each overlay is drawn and which
' variant is used. Most routines catch errors and show them in a message box titled with the form
' name and the method name.
Partial Public Class frmPIT_AE_EXT
    Inherits System.Windows.Forms.Form

#Region "GRAPH TIME EVENTS"
    ''' <summary>
    ''' Reads the selected person's events for one topic and adds them as a square-marker point
    ''' series named after the topic's condition. Each event's Y value is estimated from Series(0),
    ''' which must already hold the measurement points with their dates in each point's Tag.
    ''' </summary>
    Private Sub pLOAD_EVENT_SERIE(ByVal oTOPIC As sTOPIC_TYPE)
        Dim oDATA As DataTable = Nothing
        Try


            ' A Nothing result skips all drawing, but the cleanup at the end still runs.
            oDATA = modDB_Entries.dbEntry_GetAll_Bind(sV.CUR_GUID.SELECTED_PERSON_GUID, oTOPIC.GUID)

            If oDATA IsNot Nothing Then
                ' Series names must be unique in the chart, so adding a topic that is already
                ' drawn throws and ends in the error box below.
                chartPIT.Series.Add(oTOPIC.CONDITION_NAME)
                chartPIT.Series(oTOPIC.CONDITION_NAME).BorderWidth = 3
                chartPIT.Series(oTOPIC.CONDITION_NAME).YValueType = DataVisualization.Charting.ChartValueType.Double
                chartPIT.Series(oTOPIC.CONDITION_NAME).XValueType = DataVisualization.Charting.ChartValueType.Date
                chartPIT.Series(oTOPIC.CONDITION_NAME).ChartType = DataVisualization.Charting.SeriesChartType.Point
                chartPIT.Series(oTOPIC.CONDITION_NAME).IsValueShownAsLabel = False
                chartPIT.Series(oTOPIC.CONDITION_NAME).MarkerStyle = DataVisualization.Charting.MarkerStyle.Square
                chartPIT.Series(oTOPIC.CONDITION_NAME).MarkerSize = 6
                ' Requires a chart area named "Default" to exist.
                chartPIT.Series(oTOPIC.CONDITION_NAME).ChartArea = "Default"
                chartPIT.Series(oTOPIC.CONDITION_NAME).SmartLabelStyle.Enabled = False

                Dim I As Integer
                Dim bISBETWEEN As Boolean

                Dim oNEWPIT As DataVisualization.Charting.DataPoint
                Dim oVALUE As Double

                For Each R As DataRow In oDATA.Rows
                    bISBETWEEN = False
                    ' Searches for the first measurement point dated strictly before the event
                    ' whose next point is on or after it. With measurement dates 1, 10 and 20 Jan,
                    ' an event on 10 Jan stops at I = 0, between the first two points. Events on 1
                    ' Jan or 25 Jan find no such pair and fall through to the extrapolation
                    ' branch.
                    For I = 0 To chartPIT.Series(0).Points.Count - 1
                        If CDate(chartPIT.Series(0).Points(I).Tag) < CDate(R("DATE")) Then

                            If I + 1 <= chartPIT.Series(0).Points.Count - 1 AndAlso CDate(chartPIT.Series(0).Points(I + 1).Tag) >= CDate(R("DATE")) Then
                                'value is between two value dates
                                bISBETWEEN = True
                                Exit For
                            End If

                        End If
                    Next

                    oNEWPIT = New DataVisualization.Charting.DataPoint

                    If bISBETWEEN Then
                        ' Sets the X value first so that oNEWPIT.XValue holds the event date as a
                        ' chart number before it is passed to the estimators.
                        oNEWPIT.SetValueXY(CDate(R("DATE")), 0)

                        ' Setting 0 estimates from the two neighbouring measurement points only.
                        ' Settings 1 to 3 pass just the event X to InterpolateF with a curve type.
                        ' Any other setting leaves oVALUE as it was before.
                        Select Case My.Settings.PITEVENT_INTERPOLATETYPE
                            Case 0
                                oVALUE = Interpolate(chartPIT.Series(0).Points(I).XValue, chartPIT.Series(0).Points(I).YValues(0), chartPIT.Series(0).Points(I + 1).XValue, chartPIT.Series(0).Points(I + 1).YValues(0), oNEWPIT.XValue)

                            Case 1
                                oVALUE = InterpolateF(oNEWPIT.XValue, eSTATF.LOGARITHMIC)

                            Case 2
                                oVALUE = InterpolateF(oNEWPIT.XValue, eSTATF.EXPONENTIAL)

                            Case 3
                                oVALUE = InterpolateF(oNEWPIT.XValue, eSTATF.POWER)


                        End Select

                        ' Writes the estimated Y back onto the same date.
                        oNEWPIT.SetValueXY(CDate(R("DATE")), oVALUE)
                    Else
                        ' Events outside the measured range get a point only when extrapolation is
                        ' enabled. Note that setting 0 here means a linear fit, while setting 0
                        ' for interpolation uses the two neighbours.
                        If My.Settings.PITEVENT_EXTRAPOLATE Then
                            oNEWPIT.SetValueXY(CDate(R("DATE")), 0)

                            Select Case My.Settings.PITEVENT_EXTRAPOLATETYPE
                                Case 0
                                    oVALUE = InterpolateF(oNEWPIT.XValue, eSTATF.LINEAR)

                                Case 1
                                    oVALUE = InterpolateF(oNEWPIT.XValue, eSTATF.LOGARITHMIC)

                                Case 2
                                    oVALUE = InterpolateF(oNEWPIT.XValue, eSTATF.EXPONENTIAL)

                                Case 3
                                    oVALUE = InterpolateF(oNEWPIT.XValue, eSTATF.POWER)


                            End Select

                            ' A non-finite estimate is turned into 0. The point keeps Y = 0, and
                            ' the check at the add step then leaves it off the chart.
                            If Double.IsInfinity(oVALUE) Or Double.IsNegativeInfinity(oVALUE) Or Double.IsNaN(oVALUE) Then
                                oVALUE = 0
                            Else
                                oNEWPIT.SetValueXY(CDate(R("DATE")), oVALUE)
                            End If
                        End If
                    End If


                    If bISBETWEEN Then
                        ' Event titles are stored encrypted and are decrypted only for display.
                        oNEWPIT.Label = Decrypt(R("TITLE"))
                        ' The tooltip shows the unit of the first advanced-view data set, the
                        ' estimated value, the event date and the title.
                        oNEWPIT.ToolTip = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT & ": " & oNEWPIT.YValues(0).ToString & " (estimate) " & vbNewLine & "Event date: " & CDate(R("DATE")).ToString & vbNewLine & "Event: " & Decrypt(R("TITLE"))

                        chartPIT.Series(oTOPIC.CONDITION_NAME).Points.Add(oNEWPIT)

                    Else
                        'Extrapolated

                        If My.Settings.PITEVENT_EXTRAPOLATE AndAlso oVALUE <> 0 Then
                            ' Only extrapolated events with a non-zero estimate reach this step,
                            ' so an estimate that is exactly 0 is also never shown.
                            oNEWPIT.Label = Decrypt(R("TITLE"))
                            oNEWPIT.ToolTip = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT & ": " & oNEWPIT.YValues(0).ToString & " (estimate) " & vbNewLine & "Event date: " & CDate(R("DATE")).ToString & vbNewLine & "Event: " & Decrypt(R("TITLE"))

                            chartPIT.Series(oTOPIC.CONDITION_NAME).Points.Add(oNEWPIT)

                        End If
                    End If

                    ' Runs for every event, including events that were not added to the series.
                    oNEWPIT.Dispose()
                    oNEWPIT = Nothing
                Next


            End If

            ' Frees the event table on the normal path. It does not run if an exception was raised
            ' first.
            If oDATA IsNot Nothing Then oDATA.Dispose()
            oDATA = Nothing

        Catch ex As Exception
            ' Shows the exception message together with its source and failing method, under a
            ' title of the form FormName.MethodName.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region
#Region "GRAPH STD DEVIATION"

    ''' <summary>
    ''' Deletes every Y-axis strip line tagged "STDEV". Removing an item shifts the indexes and
    ''' changes the count the For loop already captured, so after each removal it jumps back and
    ''' scans again from index 0. For example, three tagged lines cause three restarts, and the
    ''' fourth pass finds nothing and ends.
    ''' </summary>
    Private Sub GRAPH_STDEV_REMOVEALL()
REPEAT:
        For I As Integer = 0 To chartPIT.ChartAreas(0).AxisY.StripLines.Count - 1
            If chartPIT.ChartAreas(0).AxisY.StripLines(I).Tag IsNot Nothing Then
                If chartPIT.ChartAreas(0).AxisY.StripLines(I).Tag.ToString = "STDEV" Then
                    chartPIT.ChartAreas(0).AxisY.StripLines.RemoveAt(I)
                    GoTo REPEAT
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds two dashed horizontal lines at mean ± k·σ of the named series, with k taken from
    ''' settings and both lines tagged "STDEV" so GRAPH_STDEV_REMOVEALL can find them.
    ''' </summary>
    Private Sub GRAPH_STDEV_APPLYTO(ByVal SERIENAME As String)
        Dim iDEV As Short
        Dim nDEV As Double
        Dim nAVG As Double
        Dim nMIN As Double
        Dim nMAX As Double
        Dim oStrip1 As New DataVisualization.Charting.StripLine
        Dim oStrip2 As New DataVisualization.Charting.StripLine

        Try

            If LOADING Then Exit Sub
            If chartPIT.Series.IndexOf(SERIENAME) = -1 Then Exit Sub
            ' At least two points are needed because the sample variance below divides by n − 1.
            If chartPIT.Series(SERIENAME).Points.Count <= 1 Then Exit Sub

            If My.Settings.PITAdvShowSDev Then
                nAVG = chartPIT.DataManipulator.Statistics.Mean(SERIENAME)
                ' True requests the sample variance (n − 1 divisor). For values 10, 12 and 14 the
                ' mean is 12, the variance is (4 + 0 + 4) / 2 = 4 and σ is 2. With a multiplier of
                ' 2 the lines fall at 8 and 16.
                Dim nVARIANCE As Double = chartPIT.DataManipulator.Statistics.Variance(SERIENAME, True)
                nDEV = Math.Sqrt(nVARIANCE)

                ' Only 1, 2 and 3 are accepted as multipliers. Any other stored value falls back
                ' to 1.
                Select Case My.Settings.PITAdvShowSDevType
                    Case 1
                        iDEV = 1
                    Case 2
                        iDEV = 2
                    Case 3
                        iDEV = 3
                    Case Else
                        iDEV = 1
                End Select

                nMAX = nAVG + (nDEV * iDEV)
                nMIN = nAVG - (nDEV * iDEV)

                ' With StripWidth 0 and Interval 0 the strip is drawn once, as a single border
                ' line at this Y value, rather than repeated along the axis.
                oStrip1.IntervalOffset = nAVG - (nDEV * iDEV)
                oStrip1.StripWidth = 0
                oStrip1.BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
                oStrip1.BorderColor = Color.IndianRed
                oStrip1.BorderWidth = 1
                ' Both lines carry the same tooltip: the band half-width, the min–max range and
                ' the mean, each rounded to 2 decimals away from zero. For example, 12.125 shows
                ' as 12.13, where default banker's rounding would give 12.12.
                oStrip1.ToolTip = pDisplayText("Standard deviation", 380) & ": " & Math.Round(nDEV * iDEV, 2, MidpointRounding.AwayFromZero).ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT & " " & pDisplayText("range", 381) & ": " & Math.Round(nMIN, 2, MidpointRounding.AwayFromZero).ToString & "-" & Math.Round(nMAX, 2, MidpointRounding.AwayFromZero).ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT & vbNewLine & pDisplayText("Average", 382) & ": " & Math.Round(nAVG, 2, MidpointRounding.AwayFromZero).ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT

                oStrip1.Tag = "STDEV"
                oStrip1.Interval = 0

                oStrip1.BackColor = Color.White
                oStrip1.ForeColor = Color.White

                oStrip1.Text = pDisplayText("Standard deviation", 380)
                oStrip1.TextLineAlignment = StringAlignment.Far
                chartPIT.ChartAreas(0).AxisY.StripLines.Add(oStrip1)

                ' The upper line mirrors the lower one at the mean plus k·σ.
                oStrip2.IntervalOffset = nAVG + (nDEV * iDEV)
                oStrip2.StripWidth = 0
                oStrip2.BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
                oStrip2.BorderColor = Color.IndianRed
                oStrip2.BorderWidth = 1
                oStrip2.ToolTip = pDisplayText("Standard deviation", 380) & ": " & Math.Round(nDEV * iDEV, 2, MidpointRounding.AwayFromZero).ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT & " " & pDisplayText("range", 381) & ": " & Math.Round(nMIN, 2, MidpointRounding.AwayFromZero).ToString & "-" & Math.Round(nMAX, 2, MidpointRounding.AwayFromZero).ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT & vbNewLine & pDisplayText("Average", 382) & ": " & Math.Round(nAVG, 2, MidpointRounding.AwayFromZero).ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT

                oStrip2.Tag = "STDEV"
                oStrip2.Interval = 0

                oStrip2.BackColor = Color.White
                oStrip2.ForeColor = Color.White

                oStrip2.Text = pDisplayText("Standard deviation", 380)
                oStrip2.TextLineAlignment = StringAlignment.Far
                chartPIT.ChartAreas(0).AxisY.StripLines.Add(oStrip2)

            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region
#Region "GRAPH TRENDLINE"
    'Create by the Slope-Intercept Equation (y = mx + b):
    Public Shared Function GetSlope(ByVal pt1 As DataVisualization.Charting.DataPoint, ByVal pt2 As DataVisualization.Charting.DataPoint) As Double
        ' Reads the X and the first Y of each point. For date axes the X is the date as an OLE
        ' Automation day number, so the slope is in units per day.
        Return GetSlope(pt1.XValue, pt1.YValues(0), pt2.XValue, pt2.YValues(0))
    End Function
    Public Shared Function GetSlope(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' Two points with equal X give a zero divisor, which for Double produces Infinity or NaN
        ' rather than an exception.
        Return (y2 - y1) / (x2 - x1)
    End Function
    Public Shared Function GetIntercept(ByVal pt1 As DataVisualization.Charting.DataPoint, ByVal pt2 As DataVisualization.Charting.DataPoint) As Double
        ' Solves y = mx + b for b at the first point. For (45000, 10) and (45010, 15), m is 0.5
        ' and b is 10 − 0.5 × 45000 = −22490.
        Return pt1.YValues(0) - GetSlope(pt1, pt2) * pt1.XValue
    End Function

    ''' <summary>
    ''' Removes every series tagged "TRENDLINE", restarting the scan after each removal for the same
    ''' index-shift reason as GRAPH_STDEV_REMOVEALL. Legends tagged "TRENDLINE" are not removed
    ''' here.
    ''' </summary>
    Private Sub GRAPH_TRENDLINE_REMOVEALL()
        Try

REPEAT:
            For I As Integer = 0 To chartPIT.Series.Count - 1
                If chartPIT.Series(I).Tag IsNot Nothing Then
                    If chartPIT.Series(I).Tag.ToString = "TRENDLINE" Then
                        chartPIT.Series.RemoveAt(I)
                        GoTo REPEAT
                    End If
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the trend line (and, when enabled, the error band) for the named series using the
    ''' chart's Forecasting formula, then shows the slope of the first two trend points in lblSLOPE.
    ''' It has no error handler, so exceptions reach the caller.
    ''' </summary>
    Private Sub GRAPH_TRENDLINE_APPLYTO(ByVal SERIENAME As String)
        Dim V_TRENDTYPE As String
        Dim V_TRENDPERIOD As String
        Dim V_TRENDERROR As String
        Dim V_TRENDERRORRANGE As String
        Dim I As Integer
        Dim bEXISTS As Boolean
        Dim cLEGEND As DataVisualization.Charting.Legend
        Dim cPARAMETERS As String
        ' The overlay series names are the source name plus localized suffixes. They must not
        ' already exist in the chart, or the Series.Add calls throw.
        Dim SERIE_TRENDLINERANGE As String = SERIENAME & " " & pDisplayText("trend line range", 383).ToLower
        Dim SERIE_TRENDLINE As String = SERIENAME & " " & pDisplayText("trend line", 384).ToLower

        If LOADING Then Exit Sub
        If chartPIT.Series.IndexOf(SERIENAME) = -1 Then Exit Sub
        If chartPIT.Series(SERIENAME).Points.Count <= 1 Then Exit Sub

        If My.Settings.PITAdvShowTrendline Then
            If My.Settings.PITAdvShowTrendlineErrorRange Then
                chartPIT.Series.Add(SERIE_TRENDLINERANGE)
                chartPIT.Series(SERIE_TRENDLINERANGE).ChartType = DataVisualization.Charting.SeriesChartType.Range
                chartPIT.Series(SERIE_TRENDLINERANGE).BorderWidth = 2
                chartPIT.Series(SERIE_TRENDLINERANGE).BorderColor = Color.Gray
                ' A fully transparent fill leaves only the gray border of the range visible, so
                ' the band shows as two outlines.
                chartPIT.Series(SERIE_TRENDLINERANGE).Color = Color.FromArgb(0, 0, 0, 0)
                chartPIT.Series(SERIE_TRENDLINERANGE).XValueType = DataVisualization.Charting.ChartValueType.Date
                chartPIT.Series(SERIE_TRENDLINERANGE).Tag = "TRENDLINE"
            End If

            chartPIT.Series.Add(SERIE_TRENDLINE)
            chartPIT.Series(SERIE_TRENDLINE).ChartType = DataVisualization.Charting.SeriesChartType.Line
            chartPIT.Series(SERIE_TRENDLINE).BorderWidth = 3
            chartPIT.Series(SERIE_TRENDLINE).Color = Color.Black
            chartPIT.Series(SERIE_TRENDLINE).XValueType = DataVisualization.Charting.ChartValueType.Date
            chartPIT.Series(SERIE_TRENDLINE).Tag = "TRENDLINE"

            ' The order here (1 = Exponential, 2 = Logarithmic) differs from the event
            ' interpolation settings, where 1 is logarithmic and 2 is exponential.
            Select Case My.Settings.PITAdvShowTrendlineType
                Case 0
                    V_TRENDTYPE = "Linear"
                Case 1
                    V_TRENDTYPE = "Exponential"
                Case 2
                    V_TRENDTYPE = "Logarithmic"
                Case 3
                    V_TRENDTYPE = "Power"
                Case Else
                    V_TRENDTYPE = "Linear"
            End Select

            V_TRENDPERIOD = numTREND.Value.ToString
            V_TRENDERRORRANGE = My.Settings.PITAdvShowTrendlineErrorRange.ToString
            V_TRENDERROR = My.Settings.PITAdvShowTrendlineErrorRange.ToString

            ' Forecasting parameters are regression type, period, approximation error and forecast
            ' error, for example "Linear,5,True,True".
            cPARAMETERS = V_TRENDTYPE & "," & V_TRENDPERIOD & "," & V_TRENDERRORRANGE & "," & V_TRENDERROR

            chartPIT.DataManipulator.IsStartFromFirst = False

            If My.Settings.PITAdvShowTrendlineErrorRange Then
                ' The third output receives the forecast itself, then the lower and upper error
                ' bounds, into the range series' Y and Y2.
                chartPIT.DataManipulator.FinancialFormula(DataVisualization.Charting.FinancialFormula.Forecasting, cPARAMETERS, SERIENAME & ":Y", SERIE_TRENDLINE & ":Y," & SERIE_TRENDLINERANGE & ":Y," & SERIE_TRENDLINERANGE & ":Y2")
            Else
                chartPIT.DataManipulator.FinancialFormula(DataVisualization.Charting.FinancialFormula.Forecasting, cPARAMETERS, SERIENAME & ":Y", SERIE_TRENDLINE & ":Y")
            End If

            ' Needs at least two points in the trend series. For a linear trend this is the
            ' constant slope, in units per day.
            lblSLOPE.Text = (GetSlope(chartPIT.Series(SERIE_TRENDLINE).Points(0), chartPIT.Series(SERIE_TRENDLINE).Points(1))).ToString

            bEXISTS = False
            ' Adds a legend only if none with this name exists yet, because the REMOVEALL routine
            ' leaves legends in place.
            For I = 0 To chartPIT.Legends.Count - 1
                If chartPIT.Legends(I).Name = SERIE_TRENDLINE Then
                    bEXISTS = True
                    Exit For
                End If
            Next
            If bEXISTS = False Then
                cLEGEND = New DataVisualization.Charting.Legend
                cLEGEND.Name = SERIE_TRENDLINE
                cLEGEND.Docking = DataVisualization.Charting.Docking.Bottom
                cLEGEND.Tag = "TRENDLINE"
                chartPIT.Legends.Add(cLEGEND)
            End If
        End If
    End Sub

#End Region
#Region "GRAPH MOVING AVERAGE"


    ''' <summary>
    ''' Removes every series tagged "MAVERAGE", using the same restart-after-removal scan as the
    ''' other REMOVEALL routines.
    ''' </summary>
    Private Sub GRAPH_MOVINGAVERAGE_REMOVEALL()
        Try

REPEAT:
            For I As Integer = 0 To chartPIT.Series.Count - 1
                If chartPIT.Series(I).Tag IsNot Nothing Then
                    If chartPIT.Series(I).Tag.ToString = "MAVERAGE" Then
                        chartPIT.Series.RemoveAt(I)
                        GoTo REPEAT
                    End If
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a line series holding the moving average of the named series over numMA points, tagged
    ''' "MAVERAGE", and adds a bottom legend for it once.
    ''' </summary>
    Private Sub GRAPH_MOVINGAVERAGE_APPLYTO(ByVal SERIENAME As String)
        Dim SERIEMAVERAGE As String = SERIENAME & " " & pDisplayText("moving average", 389).ToLower
        Dim bEXISTS As Boolean
        Dim cLEGEND As DataVisualization.Charting.Legend
        Dim I As Integer

        Try

            If LOADING Then Exit Sub
            If chartPIT.Series.IndexOf(SERIENAME) = -1 Then Exit Sub
            If chartPIT.Series(SERIENAME).Points.Count <= 1 Then Exit Sub

            If My.Settings.PITAdvShowMAverage Then
                chartPIT.Series.Add(SERIEMAVERAGE)
                chartPIT.Series(SERIEMAVERAGE).ChartType = DataVisualization.Charting.SeriesChartType.Line
                chartPIT.Series(SERIEMAVERAGE).BorderWidth = 3
                chartPIT.Series(SERIEMAVERAGE).XValueType = DataVisualization.Charting.ChartValueType.Date
                chartPIT.Series(SERIEMAVERAGE).Tag = "MAVERAGE"

                ' Makes the averaged series begin at the first input point rather than being
                ' shortened by the averaging period.
                chartPIT.DataManipulator.IsStartFromFirst = True
                ' Each output value is the mean of a window of numMA Y values. With a period of 3,
                ' the inputs 10, 12 and 14 give 12.
                chartPIT.DataManipulator.FinancialFormula(DataVisualization.Charting.FinancialFormula.MovingAverage, numMA.Value.ToString, SERIENAME & ":Y", SERIEMAVERAGE & ":Y")

                bEXISTS = False
                For I = 0 To chartPIT.Legends.Count - 1
                    If chartPIT.Legends(I).Name = SERIEMAVERAGE Then
                        bEXISTS = True
                        Exit For
                    End If
                Next
                If bEXISTS = False Then
                    cLEGEND = New DataVisualization.Charting.Legend
                    cLEGEND.Name = SERIEMAVERAGE
                    cLEGEND.Docking = DataVisualization.Charting.Docking.Bottom
                    cLEGEND.Tag = "MAVERAGE"
                    chartPIT.Legends.Add(cLEGEND)
                End If

            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


#End Region
#Region "GRAPH AVERAGE MEAN"

    ''' <summary>
    ''' Removes Y-axis strip lines tagged "MEAN", rescanning from the start after each removal so
    ''' the shifted indexes are rechecked.
    ''' </summary>
    Private Sub GRAPH_MEAN_REMOVEALL()
REPEAT:
        For I As Integer = 0 To chartPIT.ChartAreas(0).AxisY.StripLines.Count - 1
            If chartPIT.ChartAreas(0).AxisY.StripLines(I).Tag IsNot Nothing Then
                If chartPIT.ChartAreas(0).AxisY.StripLines(I).Tag.ToString = "MEAN" Then
                    chartPIT.ChartAreas(0).AxisY.StripLines.RemoveAt(I)
                    GoTo REPEAT
                End If
            End If
        Next
    End Sub

#End Region
End Class
