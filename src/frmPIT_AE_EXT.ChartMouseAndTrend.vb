' Event handlers for a chart form that redraw trend and moving-average overlays, pick a date
' range, highlight points under the mouse and toggle series from a menu. Each overlay handler
' saves its control value to My.Settings and rebuilds the overlay by removing it from all series,
' then applying it again to each entry in sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS. Date-range
' handlers pass dates through the shared sV.OVERVIEW fields to a dialog and reload the series
' afterwards. Marker size 6 means normal, 12 means highlighted, and a red marker marks the clicked
' point.
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class frmPIT_AE_EXT
    Inherits System.Windows.Forms.Form

#Region "Trend line control"

#Region "Moving average"
	Private Sub numMA_ValueChanged(sender As System.Object, e As System.EventArgs) Handles numMA.ValueChanged
		' While LOADING is set, value changes made by code neither redraw the chart nor overwrite
		' the saved settings.
		If LOADING Then Return
		GRAPH_MOVINGAVERAGE_REMOVEALL()
        ' Each series key is PIT_NAME followed by the owner name in parentheses, so name X and
        ' owner Y give "X (Y)". Every trend handler here builds the key the same way.
        For i = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_MOVINGAVERAGE_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PERSON_OWNER_NAME & ")")
        Next
		' Convert.ToInt32 rounds a Decimal to the nearest integer, with ties going to the even
		' number, so 2.5 is stored as 2.
		My.Settings.PITAdvShowMAveragePeriod = Convert.ToInt32(numMA.Value)
	End Sub
#End Region
#Region "Trendline/Stats"
	
	Private Sub m_STAT_TREND_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles m_STAT_TREND.CheckedChanged
        If LOADING Then Return
        My.Settings.PITAdvShowTrendline = m_STAT_TREND.Checked

		GRAPH_TRENDLINE_REMOVEALL()
		' The slope label is cleared before the trend lines are reapplied, so no value from the
		' previous pass stays on screen.
		lblSLOPE.Text = ""

        For i = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_TRENDLINE_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PERSON_OWNER_NAME & ")")
        Next
		
		' The trend type, forecast, error-range and help controls are usable only while trend
		' lines are switched on.
		If My.Settings.PITAdvShowTrendline = True Then
			Me.cboTREND.Enabled 		= True
			Me.numTREND.Enabled 		= True
			Me.chkTREND_DER.Enabled 	= True 
			Me.btnHLP.Enabled			= True
		Else
			Me.cboTREND.Enabled 		= False
			Me.numTREND.Enabled 		= False
			Me.chkTREND_DER.Enabled 	= False
			Me.btnHLP.Enabled			= False
		End If
	End Sub
	
	Private Sub cboTREND_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboTREND.SelectedIndexChanged
		If LOADING Then Return
		' SelectedIndex is -1 when nothing is selected, and that value is stored as it is.
		My.Settings.PITAdvShowTrendlineType = CShort(cboTREND.SelectedIndex)

		GRAPH_TRENDLINE_REMOVEALL()
        For i = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_TRENDLINE_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PERSON_OWNER_NAME & ")")
        Next
	End Sub
	
	Private Sub numTREND_ValueChanged(sender As System.Object, e As System.EventArgs) Handles numTREND.ValueChanged
		If LOADING Then Return
		GRAPH_TRENDLINE_REMOVEALL()
        For i = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_TRENDLINE_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PERSON_OWNER_NAME & ")")
        Next
		My.Settings.PITAdvShowTrendlineForecast = Convert.ToInt32(numTREND.Value)
	End Sub
	
	Private Sub chkTREND_DER_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTREND_DER.CheckedChanged
        If LOADING Then Return
        My.Settings.PITAdvShowTrendlineErrorRange = chkTREND_DER.Checked
        GRAPH_TRENDLINE_REMOVEALL()
        For i = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_TRENDLINE_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(i).PERSON_OWNER_NAME & ")")
        Next
    End Sub
	
	Private Sub tstEPIT_STAT_Click(sender As System.Object, e As System.EventArgs) Handles tstEPIT_STAT.Click
		If LOADING Then Return
		If tstEPIT_STAT.Checked = True Then
			pnlSTAT.Visible = True
		Else
			pnlSTAT.Visible = False
		End If
		My.Settings.PITAdvShowStatistics = tstEPIT_STAT.Checked
	End Sub
	
	Private Sub btnHLP_Click(sender As System.Object, e As System.EventArgs) Handles btnHLP.Click
		ShowHLP()
	End Sub
	
	Private Sub ShowHLP()
		Dim myHelp As New frmPIT_AE_EXT_EVENT_HLP
		myHelp.ShowDialog(Me)
		' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
		If myHelp.IsDisposed = False Then myHelp.Dispose()
		myHelp = Nothing
	End Sub
#End Region
#End Region	

#Region "Customize view"
	Private Sub tst_EPIT_VIEW_SETDATERANGE_Click(sender As System.Object, e As System.EventArgs) Handles tst_EPIT_VIEW_SETDATERANGE.Click
		' With no custom range active, the dialog opens preset to the stored dates as a
		' start-to-end range.
		If Me.CUSTOM_DATERANGE.ENABLED = False Then
			sV.OVERVIEW.DTSEL_DATE1 	= CUSTOM_DATERANGE.DATE1
			sV.OVERVIEW.DTSEL_DATE2 	= CUSTOM_DATERANGE.DATE2
			sV.OVERVIEW.DTSEL_DATESELTYPE	= eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE
		End If

		sV.OVERVIEW.DTSEL_TBL 		= eTABLETYPE_GUIDS.BY_DATE

		frmOVERVIEW_DTSEL.ShowDialog(Me)
		If frmOVERVIEW_DTSEL.IsDisposed = False Then frmOVERVIEW_DTSEL.Dispose()
		
		' A cancelled dialog leaves the current range and the chart unchanged.
		If sV.OVERVIEW.DTSEL_TBL_CANCEL = False Then
			CUSTOM_DATERANGE.ENABLED = True
			
			' The selection type is stored even when no branch below matches. In that case both
			' stored dates keep their old values.
			CUSTOM_DATERANGE.m_TYPE = sV.OVERVIEW.DTSEL_DATESELTYPE
			
			' The starting, ending and single-date types use only DATE1, so DATE2 keeps its
			' previous value.
			If sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_STARTING Then
				CUSTOM_DATERANGE.DATE1 = sV.OVERVIEW.DTSEL_DATE1
				
			ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING Then
				CUSTOM_DATERANGE.DATE1 = sV.OVERVIEW.DTSEL_DATE1
				
			ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ONLY Then
				CUSTOM_DATERANGE.DATE1 = sV.OVERVIEW.DTSEL_DATE1
				
			ElseIf sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_RANGE Then
				CUSTOM_DATERANGE.DATE1 = sV.OVERVIEW.DTSEL_DATE1
				CUSTOM_DATERANGE.DATE2 = sV.OVERVIEW.DTSEL_DATE2
				
			End If

            ' Any accepted selection reloads the series, so the new range takes effect at once.
            pLOAD_SERIES()
		End If
	End Sub
	
	Private Sub tst_EPIT_VIEW_RESETDATERANGE_Click(sender As System.Object, e As System.EventArgs) Handles tst_EPIT_VIEW_RESETDATERANGE.Click
		' Disabling the custom range keeps its dates for the next time the dialog is opened.
		CUSTOM_DATERANGE.ENABLED = False	
        pLOAD_SERIES()
	End Sub
	
	Private Sub tst_EPIT_VIEW_SAVEVIEW_Click(sender As System.Object, e As System.EventArgs) Handles tst_EPIT_VIEW_SAVEVIEW.Click
		My.Settings.PITAdvSavePreset = tst_EPIT_VIEW_SAVEVIEW.Checked
	End Sub

#End Region

#Region "Chart Mouse events"
    Private Sub chartPIT_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chartPIT.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim ht As HitTestResult = chartPIT.HitTest(e.X, e.Y)
                If ht.ChartElementType = ChartElementType.DataPoint Then
                    ' Clearing every red marker first means only one point stays selected: it goes
                    ' back to its series color, size 6 and a regular font.
                    For Each m_series As Series In chartPIT.Series
                        For Each dp As DataPoint In m_series.Points
                            If dp.MarkerColor = Drawing.Color.Red Then
                                dp.MarkerColor 	= m_series.Color
                                dp.MarkerSize 	= 6
                                dp.Font = New Drawing.Font(dp.Font.Name, dp.Font.Size, Drawing.FontStyle.Regular)
                            End If
                        Next
                    Next
                    Dim selPoint 	= chartPIT.Series(ht.Series.Name).Points(ht.PointIndex)
                    selPoint.MarkerColor 	= Drawing.Color.Red
                    selPoint.MarkerSize 	= 12

                    ' The X value is converted from an OLE Automation date for display. Any
                    ' failure here clears the status text instead of raising an error.
                    ssPOSCLICK.Text 	= pDisplayText("Selected", 501) & ": " & _
                               							Date.FromOADate(selPoint.XValue).ToShortDateString & " / " & _
                               							selPoint.YValues(0).ToString & " " & _
                               							ht.Series.Name
                End If
            End If
        Catch ex As Exception
            ssPOSCLICK.Text = String.Empty
        End Try
    End Sub

    Private Sub chartPIT_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chartPIT.MouseMove
        Try
            ' Hovering does nothing while there are no series or the first series has no points.
            If chartPIT.Series.Count = 0 Then Exit Sub
            If chartPIT.Series(0).Points.Count = 0 Then Exit Sub
	
	        For Each m_series As Series In chartPIT.Series
	            For Each DataPoint As DataPoint In m_series.Points
	                ' Points at size 6 and the red selected point are skipped. Any other point is
	                ' the one enlarged by an earlier hover, and it goes back to normal.
	                If DataPoint.MarkerSize = 6 OrElse DataPoint.MarkerColor = Drawing.Color.Red Then
	                Else
	                    DataPoint.MarkerSize = 6
                        Dim oldFont As Drawing.Font = DataPoint.Font
                        DataPoint.Font = New Drawing.Font(oldFont.Name, oldFont.Size, Drawing.FontStyle.Regular)
                        ' The replaced font is disposed unless it is the series font object, which
                        ' other points may still use.
                        If oldFont IsNot m_series.Font Then oldFont.Dispose()

                    End If
	            Next
	        Next
            ' The point under the cursor is enlarged to 12 and made bold. The next mouse move
            ' undoes this unless the point is still under the cursor.
            Dim ht As HitTestResult = chartPit.HitTest(e.X, e.Y)
            If ht.ChartElementType = ChartElementType.DataPoint Then
                Dim DPt As DataPoint = Me.chartPIT.Series(ht.Series.Name).Points(ht.PointIndex)
                DPt.MarkerSize = 12
                Dim oldDPtFont As Drawing.Font = DPt.Font
                DPt.Font = New Drawing.Font(oldDPtFont.Name, oldDPtFont.Size, Drawing.FontStyle.Bold)
                If oldDPtFont IsNot ht.Series.Font Then oldDPtFont.Dispose()
            End If
            ' Pixel coordinates are turned into axis values of the "Default" chart area, so the
            ' status line shows the date and value under the cursor even between points.
            ssPOS.Text = DATE_TEXT & ": " & _
                         Date.FromOADate(chartPIT.ChartAreas("Default").AxisX.PixelPositionToValue(e.X)).ToShortDateString & " " & _
                         UNIT_TEXT & ": " & _
                         chartPIT.ChartAreas("Default").AxisY.PixelPositionToValue(e.Y).ToString
        Catch ex As Exception
            ssPOS.Text = String.Empty
        End Try
    End Sub

#End Region

    Private Sub chartPIT_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles chartPIT.MouseDown
        ' The dataset menu opens only on a right click and only when ENABLEUSERSELECTION is set.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso Me.ENABLEUSERSELECTION = True Then
            mnuADVVIEW.Show(chartPIT, New Drawing.Point(e.X, e.Y))
        End If
    End Sub

#Region "Chart Dataset Menu Options"
    ''' <summary>
    ''' Each menu item's Tag holds a series index. Clicking flips that series' Enabled flag and the
    ''' item's check mark together, so the two stay in step.
    ''' </summary>
    Private Sub mnuNODE_Click(sender As System.Object, e As System.EventArgs)
        Dim c_mnuNODE As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        Try
            If c_mnuNODE IsNot Nothing Then
                If c_mnuNODE.Checked = True Then
                    chartPIT.Series(CInt(c_mnuNODE.Tag)).Enabled = False
                    c_mnuNODE.Checked = False
                Else
                    chartPIT.Series(CInt(c_mnuNODE.Tag)).Enabled = True
                    c_mnuNODE.Checked = True
                End If
                chartPIT.Update()
                ' ResetAutoValues makes the axes recompute their automatic ranges from the series
                ' that are still enabled.
                chartPIT.ResetAutoValues()
            End If
        Catch ex As Exception
            ' An invalid Tag or series index is reported in a message box that names the exception
            ' source, the failing method and this handler.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region
End Class
