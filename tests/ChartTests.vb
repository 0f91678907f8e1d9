Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>The charts of the database dialog and of a point in time, on data made by the program's modules.</summary>
Public Class ChartTests

    ''' <summary>
    ''' Shows a new T, runs test on it, closes it; returns the message boxes seen. Its Load is the one
    ''' ShowDialog runs; a driver answering the modal form would run inside Load's DoEvents, before the chart is built.
    ''' </summary>
    Private Shared Function Open(Of T As {Form, New})(test As Action(Of T)) As List(Of String)
        ' The driver exists before Show, so every message box raised by Load or by the test is
        ' recorded. Show returns after Load has built the chart, and Finally closes the form even
        ' when an assertion in test throws.
        Using d As New DialogDriver
            Dim f As New T
            f.Show()
            Try
                test(f)
            Finally
                f.Close()
            End Try
            ' Seen is read after Close, so messages raised while closing are included.
            Return d.Seen
        End Using
    End Function

    ''' <summary>A point in time "Weight" in kg of Ann's entry with the given values, set for editing as frmMAIN.pPIT_SELECT_EDIT does.</summary>
    Private Shared Sub NewPit(ParamArray values As Tuple(Of Date, Double)())
        ' Builds the chain each value needs: person, condition, entry, then the PIT definition
        ' that every value points to through the same GUIDs.
        NewDatabase()
        Dim p As Guid = NewPerson("Ann")
        Dim c As Guid = dbCondition_Create(New sTOPIC_TYPE With {.PERSON_GUID = p, .CONDITION_NAME = "Asthma"}, True)
        Dim e As Guid = dbEntry_Create(New sENTRY_TYPE With {.PERSON_GUID = p, .CONDITION_GUID = c, .TITLE = "Visit", .eDATE = Date.Today}, True)
        Dim pit As Guid = dbPIT_Create(New sPIT_TYPE With {.PERSON_GUID = p, .CONDITION_GUID = c, .ENTRY_GUID = e, .PIT_NAME = "Weight", .PIT_UNIT = "kg", .PIT_ACTIVE = True}, True)
        For Each v In values
            ' A create that returns Guid.Empty is treated as a failure.
            Assert.NotEqual(Guid.Empty, dbPIT_ENTRY_Create(New sPIT_ENTRY_TYPE With {.PIT_GUID = pit, .PERSON_GUID = p, .CONDITION_GUID = c, .ENTRY_GUID = e, .PIT_DATETIME = v.Item1, .PIT_VALUE = v.Item2}, True))
        Next
        ' These shared fields select this PIT and its entry for editing, so frmPIT_AE and
        ' frmPIT_AE_EXT open on these values.
        sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.EDIT
        sV.PIT_EVENTS.PIT_CUR_GUID = pit
        sV.PIT_EVENTS.PIT_PARENT_ENTRY_GUID = e
    End Sub

    Private Shared Function Points(s As Series) As String
        ' Each point prints as "label=value", or as the bare value when AxisLabel is empty,
        ' rounded to 4 places. Example: label "1-2023" with 5 prints "1-2023=5"; an unlabelled 6.2
        ' prints "6.2".
        Return String.Join(" ", s.Points.Select(Function(p) If(p.AxisLabel = "", "", p.AxisLabel & "=") & Math.Round(p.YValues(0), 4)))
    End Function

    <Fact>
    Public Sub DatabaseDialog_ShowsTheUsageBar()
        OnUI(Sub()
                 NewDatabase()
                 Dim used As String = "", free As String = ""
                 Dim seen = Open(Of frmDB)(Sub(f)
                                               used = f.chartDB.Series("used").Points(0).Label
                                               free = f.chartDB.Series("free").Points(0).Label
                                           End Sub)
                 Assert.Empty(seen)
                 ' A new, empty database occupies well under one percent of its space, so the used
                 ' bar reads "<1%" and the free bar ">99% free".
                 Assert.Equal("<1%", used)
                 Assert.Equal(">99% free", free)
             End Sub)
    End Sub

    <Fact>
    Public Sub PitChart_ShowsEachValue_ThenMonthlyAverages()
        OnUI(Sub()
                 ' m is the first of the month three months back, so all three values fall in two
                 ' whole, past months.
                 Dim m As Date = New Date(Date.Today.Year, Date.Today.Month, 1).AddMonths(-3)
                 NewPit(Tuple.Create(m, 4.0), Tuple.Create(m.AddDays(14), 6.5), Tuple.Create(m.AddMonths(1), 8.0))
                 Dim all As String = "", month As String = ""
                 Dim seen = Open(Of frmPIT_AE)(Sub(f)
                                                   all = Points(f.chartPIT.Series("Weight"))
                                                   f.tst_PIT_MO.PerformClick()
                                                   month = Points(f.chartPIT.Series("Weight"))
                                               End Sub)
                 Assert.Empty(seen)
                 Assert.Equal(m.ToShortDateString & "=4 " & m.AddDays(14).ToShortDateString & "=6.5 " & m.AddMonths(1).ToShortDateString & "=8", all)
                 ' Monthly view: the first month's 4 and 6.5 average 5.25, which the chart shows
                 ' as 5.2; the next month holds only 8. Labels are year-month without zero
                 ' padding.
                 Assert.Equal(m.Year & "-" & m.Month & "=5.2 " & m.AddMonths(1).Year & "-" & m.AddMonths(1).Month & "=8", month)
             End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedView_ShowsMeanDeviationTrendAndMovingAverage()
        OnUI(Sub()
                 Dim d0 As New Date(2023, 1, 1)
                 ' Four values 20 days apart (days 0, 20, 40 and 60), which give the round figures
                 ' worked out in the comment below.
                 NewPit(Tuple.Create(d0, 4.0), Tuple.Create(d0.AddDays(20), 6.0), Tuple.Create(d0.AddDays(40), 8.0), Tuple.Create(d0.AddDays(60), 12.0))
                 With MedRec.My.Settings
                     .PITAdvShowAverage = True : .PITAdvShowSDev = True : .PITAdvShowSDevType = 1
                     .PITAdvShowTrendline = True : .PITAdvShowTrendlineType = 0 : .PITAdvShowTrendlineForecast = 1 : .PITAdvShowTrendlineErrorRange = False
                     .PITAdvShowMAverage = True : .PITAdvShowMAveragePeriod = 2 : .PITAdvSavePreset = False
                 End With
                 Dim out As New List(Of String)
                 out.AddRange(Open(Of frmPIT_AE_EXT)(Sub(x)
                                                         ' The strip lines are STDEV at 7.5 − 3.4157 = 4.0843
                                                         ' and at 7.5 + 3.4157 = 10.9157, plus MEAN at 7.5.
                                                         ' The deviations −3.5, −1.5, 0.5 and 4.5 square to a
                                                         ' sum of 35; 35 / 3 gives 11.667, whose root is
                                                         ' 3.4157.
                                                         For Each sl In x.chartPIT.ChartAreas(0).AxisY.StripLines
                                                             out.Add(sl.Tag & "=" & Math.Round(sl.IntervalOffset, 4))
                                                         Next
                                                         ' Series come in this order: data, then the trend
                                                         ' line with one extra forecast point (3.6 + 0.13 ×
                                                         ' 80 = 14), then the period-2 moving average (4,
                                                         ' then (4+6)/2 = 5, (6+8)/2 = 7, (8+12)/2 = 10).
                                                         For Each s In x.chartPIT.Series
                                                             out.Add(s.Name & ":" & Points(s))
                                                         Next
                                                         out.Add(Math.Round(CDbl(x.lblSLOPE.Text), 4).ToString)
                                                         ' Month view: January 1 and 21 average (4+6)/2 = 5,
                                                         ' day 40 is February 10 with 8, and day 60 is March
                                                         ' 2 with 12. Year view: all four values fall in
                                                         ' 2023, averaging 7.5.
                                                         x.tst_EPIT_VIEW_MONTH.PerformClick()
                                                         out.Add(Points(x.chartPIT.Series(0)))
                                                         x.tst_EPIT_VIEW_YEAR.PerformClick()
                                                         out.Add(Points(x.chartPIT.Series(0)))
                                                     End Sub))
                 ' Mean 7.5, sample deviation 3.4157; least squares over days 0, 20, 40, 60 gives 3.6 + 0.13 a day, forecast one step on.
                 Assert.Equal("STDEV=4.0843|STDEV=10.9157|MEAN=7.5|Weight (Ann):4 6 8 12|Weight (Ann) trend line:3.6 6.2 8.8 11.4 14|" &
                              "Weight (Ann) moving average:4 5 7 10|0.13|1-2023=5 2-2023=8 3-2023=12|2023=7.5", String.Join("|", out))
             End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedView_ClickOnAPoint_SelectsIt()
        OnUI(Sub()
                 Dim d0 As New Date(2023, 1, 1)
                 NewPit(Tuple.Create(d0, 4.0), Tuple.Create(d0.AddDays(20), 6.0), Tuple.Create(d0.AddDays(40), 8.0))
                 MedRec.My.Settings.PITAdvShowTrendline = False
                 MedRec.My.Settings.PITAdvShowMAverage = False
                 Dim pick As String = ""
                 Dim seen = Open(Of frmPIT_AE_EXT)(Sub(x)
                                                       Dim c = x.chartPIT, ax = c.ChartAreas(0).AxisX, ay = c.ChartAreas(0).AxisY
                                                       ' Refresh forces a draw so the axes have a pixel
                                                       ' scale before PixelPositionToValue is asked for it.
                                                       c.Refresh()
                                                       ' The pixel of a value, from the scale the chart drew.
                                                       Dim Px = Function(a As Axis, v As Double) CInt((v - a.PixelPositionToValue(0)) / (a.PixelPositionToValue(1) - a.PixelPositionToValue(0)))
                                                       ' Px divides the value distance from pixel 0 by the
                                                       ' value per pixel. Example: if pixel 0 reads 10 and
                                                       ' pixel 1 reads 10.5, then 12 maps to pixel 4. The
                                                       ' click aims at the second point, the 21st of
                                                       ' January at 6.
                                                       Dim e As New MouseEventArgs(MouseButtons.Left, 1, Px(ax, d0.AddDays(20).ToOADate), Px(ay, 6.0), 0)
                                                       ' OnMouseClick is protected, so it is invoked by
                                                       ' reflection to deliver the click the way the chart
                                                       ' would receive it.
                                                       c.GetType.GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
                                                       pick = x.ssPOSCLICK.Text
                                                       ' The clicked point, index 1, turns red, and the
                                                       ' status strip names its date, value and series.
                                                       Assert.Equal(Color.Red, c.Series(0).Points(1).MarkerColor)
                                                   End Sub)
                 Assert.Empty(seen)
                 Assert.Equal("Selected: " & d0.AddDays(20).ToShortDateString & " / 6 Weight (Ann)", pick)
             End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedView_Printed_GoesToThePrinter_AndKeepsItsLinesOnScreen()
        OnUI(Sub()
                 NewPit(Tuple.Create(New Date(2023, 1, 1), 4.0), Tuple.Create(New Date(2023, 2, 1), 6.0))
                 Dim widths As String = ""
                 ' As tst_EPIT_PRT does once the print dialog is confirmed.
                 Dim seen = Open(Of frmPIT_AE_EXT)(Sub(x)
                                                       x.chartPIT.Printing.PrintDocument.Print()
                                                       ' Border widths are read after printing; the first
                                                       ' series must still start with 3, the width it has
                                                       ' on screen.
                                                       widths = String.Join(",", x.chartPIT.Series.Select(Function(s) s.BorderWidth))
                                                   End Sub)
                 Assert.Empty(seen)
                 Assert.StartsWith("3", widths)
             End Sub)
    End Sub
End Class
