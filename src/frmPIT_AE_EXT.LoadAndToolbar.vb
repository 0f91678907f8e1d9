' Runs the load and the toolbar handlers of a chart window that plots point-in-time series. Load
' translates captions, prepares the chart area and puts the current PIT with its owner's name into
' the shared sV state. It then restores display options from My.Settings while LOADING is True,
' clears LOADING, and calls pUPDATE_CONTROLS and pLOAD_SERIES. Later handlers write each choice
' back to My.Settings. They then reload every series, or remove one overlay kind and re-apply it
' to each entry of PIT_ADVVIEW_DTS by the series name "PIT_NAME (PERSON_OWNER_NAME)".
Imports System.IO
Imports System.Data.SqlServerCe
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmPIT_AE_EXT
    Inherits System.Windows.Forms.Form

#Region "Routines"

    ''' <summary>
    ''' The order matters: captions and chart setup come first, then the view entry, then the saved
    ''' options, and only after LOADING is cleared are the controls updated and the series drawn.
    ''' </summary>
    Private Sub frmPIT_AE_EXT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oPIT_EVENTS As sPIT_TYPE = Nothing
        ' A fresh instance, assigned over oPIT_EVENTS once the needed fields have been copied, so
        ' the loaded record is no longer held.
        Dim oPIT_EVENTS_EMPTY As New sPIT_TYPE
        Dim oPERS As sPERSON_TYPE = Nothing

        ' Most option handlers below test LOADING and exit, so restoring checkboxes and radio
        ' buttons from settings neither redraws nor writes settings back; chkAVE_CheckedChanged
        ' has no such test.
        LOADING = True

        'set window position
        LoadWindowPosition()

        'Language 
        Me.Text = pDisplayText(Me.Text, 346)
        ' Each caption goes through pDisplayText with its design-time text and a numeric text id.
        Me.tst_EPIT_PRT.ToolTipText = pDisplayText(Me.tst_EPIT_PRT.ToolTipText, 355)
        Me.tst_EPIT_COPY.ToolTipText = pDisplayText(Me.tst_EPIT_COPY.ToolTipText, 356)
        Me.tst_EPIT_SAVE.ToolTipText = pDisplayText(Me.tst_EPIT_SAVE.ToolTipText, 357)
        Me.tst_EPIT_VIEW.Text = pDisplayText(Me.tst_EPIT_VIEW.Text, 358)
        Me.tst_EPIT_VIEW_ALL.Text = pDisplayText(Me.tst_EPIT_VIEW_ALL.Text, 359)
        Me.tst_EPIT_VIEW_MONTH.Text = pDisplayText(Me.tst_EPIT_VIEW_MONTH.Text, 345)
        Me.tst_EPIT_VIEW_YEAR.Text = pDisplayText(Me.tst_EPIT_VIEW_YEAR.Text, 360)
        Me.tst_EPIT_VIEW_SETDATERANGE.Text = pDisplayText(Me.tst_EPIT_VIEW_SETDATERANGE.Text, 361)
        Me.tst_EPIT_VIEW_RESETDATERANGE.Text = pDisplayText(Me.tst_EPIT_VIEW_RESETDATERANGE.Text, 362)
        Me.tst_EPIT_VIEW_VAL.Text = pDisplayText(Me.tst_EPIT_VIEW_VAL.Text, 363)
        Me.tst_EPIT_VIEW_GL.Text = pDisplayText(Me.tst_EPIT_VIEW_GL.Text, 364)
        Me.tst_EPIT_VIEW_SAVEVIEW.Text = pDisplayText(Me.tst_EPIT_VIEW_SAVEVIEW.Text, 365)
        Me.tstEPIT_STAT.Text = pDisplayText(Me.tstEPIT_STAT.Text, 366)
        Me.tstEPIT_STAT.ToolTipText = pDisplayText(Me.tstEPIT_STAT.ToolTipText, 367)

        Me.tst_EPIT_ZIN.ToolTipText = pDisplayText(Me.tst_EPIT_ZIN.ToolTipText, 368)
        Me.tst_EPIT_ZO.ToolTipText = pDisplayText(Me.tst_EPIT_ZO.ToolTipText, 369)
        Me.tstEPIT_PITDS.Text = pDisplayText(Me.tstEPIT_PITDS.Text, 370)
        Me.tstEPIT_PITDS.ToolTipText = pDisplayText(Me.tstEPIT_PITDS.ToolTipText, 371)
        Me.tstEPIT_EVENTS.Text = pDisplayText(Me.tstEPIT_EVENTS.Text, 372)
        Me.tstEPIT_EVENTS.ToolTipText = pDisplayText(Me.tstEPIT_EVENTS.ToolTipText, 373)

        ' The labels get a colon appended after translation, so the id's text itself carries none.
        Me.lblSTAT.Text = pDisplayText(Me.lblSTAT.Text, 366) 'statistics
        Me.chkAVE.Text = pDisplayText(Me.chkAVE.Text, 374) 'average

        Me.lblMA_P.Text = pDisplayText(Me.lblMA_P.Text, 375) & ":" 'period
        Me.lblTYPE.Text = pDisplayText(Me.lblTYPE.Text, 376) & ":"  'type
        Me.lblFC.Text = pDisplayText(Me.lblFC.Text, 377) & ":"  'forecast
        Me.chkTREND_DER.Text = pDisplayText(Me.chkTREND_DER.Text, 378)  'show error range
        Me.lblSLOPE_I.Text = pDisplayText(Me.lblSLOPE_I.Text, 379) & ":"  'slope/intercept

        Me.tstEPIT.Renderer = New clsTS_OVERRIDE

        ' Defaults only; the zoom and grid states are set again from My.Settings further down.
        tst_EPIT_ZIN.Checked = False
        tst_EPIT_ZO.Checked = True

        ' The three view buttons are kept mutually exclusive by hand; pUPDATE_CONTROLS reads which
        ' one is checked.
        tst_EPIT_VIEW_ALL.Checked = True
        tst_EPIT_VIEW_MONTH.Checked = False
        tst_EPIT_VIEW_YEAR.Checked = False

        'Set general attributes
        Me.chartPIT.ChartAreas("Default").AxisX.IsMarginVisible = True
        Me.chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = False
        Me.chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = False

        ' Designer series and legends are removed so pLOAD_SERIES starts from an empty chart.
        Me.chartPIT.Series.Clear()
        Me.chartPIT.Legends.Clear()
        ' Hooked once per form instance in Load, so every chart printout goes through PrintPage
        ' below.
        AddHandler Me.chartPIT.Printing.PrintDocument.PrintPage, AddressOf PrintPage

        'get associated PIT
        oPIT_EVENTS = dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID)

        'set the view
        ReDim sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0)
        ' The ReDim leaves a single entry, dropping any earlier view list, and entry 0 becomes the
        ' PIT selected in sV.PIT_EVENTS.
        sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_GUID = oPIT_EVENTS.GUID
        sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_NAME = oPIT_EVENTS.PIT_NAME
        sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT = oPIT_EVENTS.PIT_UNIT

        ' The owner's name becomes part of every series name, "PIT_NAME (PERSON_OWNER_NAME)",
        ' which the overlay handlers use to find series.
        oPERS = dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)
        sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PERSON_OWNER_NAME = oPERS.NAME
        oPERS = Nothing

        oPIT_EVENTS = oPIT_EVENTS_EMPTY

        ' Replaces the translated window caption set earlier with the PIT name.
        Me.Text = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_NAME

        Me.pLOAD_PRESETS()

        ' The Y axis title shows the unit of the first view entry.
        Me.chartPIT.ChartAreas("Default").AxisY.Title = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT

        pAddCheckBoxes()

        'zoom level
        Me.chartPIT.ChartAreas("Default").AxisY.IsStartedFromZero = Not (My.Settings.PITAdvZoomIn)
        ' Zoom in means the Y axis is not forced to start at zero, so it spans the data range;
        ' zoom out keeps zero on the axis.
        If My.Settings.PITAdvZoomIn Then
            tst_EPIT_ZIN.Checked = True
            tst_EPIT_ZO.Checked = False
        Else
            tst_EPIT_ZIN.Checked = False
            tst_EPIT_ZO.Checked = True
        End If

        'statistic selections
        Me.tstEPIT_STAT.Checked = My.Settings.PITAdvShowStatistics

        Me.chkAVE.Checked = My.Settings.PITAdvShowAverage
        Me.tst_EPIT_VIEW_VAL.Checked = My.Settings.PITAdvShowPointAsValue

        ' Stored types 1, 2 and 3 select the matching radio button, and any other value falls back
        ' to rdbST_1; with LOADING set, their handlers do not redraw here.
        Me.m_STAT_STDEV.Checked = My.Settings.PITAdvShowSDev
        Select Case My.Settings.PITAdvShowSDevType
            Case 1
                Me.rdbST_1.Checked = True
            Case 2
                Me.rdbST_2.Checked = True
            Case 3
                Me.rdbST_3.Checked = True
            Case Else
                Me.rdbST_1.Checked = True
        End Select
        'enable or disable
        If My.Settings.PITAdvShowSDev Then
            Me.rdbST_1.Enabled = True
            Me.rdbST_2.Enabled = True
            Me.rdbST_3.Enabled = True
        Else
            Me.rdbST_1.Enabled = False
            Me.rdbST_2.Enabled = False
            Me.rdbST_3.Enabled = False
        End If

        'moving average
        Me.m_STAT_MA.Checked = My.Settings.PITAdvShowMAverage
        ' NumericUpDown throws if Value lies outside its current Minimum..Maximum, so the stored
        ' period must fit the designer range; raising Minimum to 1 afterwards lifts a lower value
        ' to 1.
        Me.numMA.Value = My.Settings.PITAdvShowMAveragePeriod
        Me.numMA.Minimum = 1
        'trendline
        Me.m_STAT_TREND.Checked = My.Settings.PITAdvShowTrendline
        ' The trend controls follow the trendline setting so they cannot be changed while no
        ' trendline is shown.
        If My.Settings.PITAdvShowTrendline Then
            Me.cboTREND.Enabled = True
            Me.numTREND.Enabled = True
            Me.chkTREND_DER.Enabled = True
            Me.btnHLP.Enabled = True
        Else
            Me.cboTREND.Enabled = False
            Me.numTREND.Enabled = False
            Me.chkTREND_DER.Enabled = False
            Me.btnHLP.Enabled = False
        End If
        ' SelectedIndex must be -1 or a valid item index, or the combo throws.
        Me.cboTREND.SelectedIndex = My.Settings.PITAdvShowTrendlineType
        Me.numTREND.Value = My.Settings.PITAdvShowTrendlineForecast
        Me.chkTREND_DER.Checked = My.Settings.PITAdvShowTrendlineErrorRange

        Me.tst_EPIT_VIEW_GL.Checked = My.Settings.PITAdvShowGridLines
        ' Grid lines follow the restored toolbar state, overriding the disabled default set above.
        If tst_EPIT_VIEW_GL.Checked Then
            Me.chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = True
            Me.chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = True
        Else
            Me.chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = False
            Me.chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = False
        End If

        tst_EPIT_VIEW_SAVEVIEW.Checked = My.Settings.PITAdvSavePreset

        ' A custom date range never carries over between openings of the window.
        CUSTOM_DATERANGE.ENABLED = False

        If Debugger.IsAttached Then
            ENABLEUSERSELECTION = True
        Else
            ENABLEUSERSELECTION = False
        End If
        ' This assignment comes after the debugger test, so ENABLEUSERSELECTION is False either
        ' way and the Else branch disables cursor selection.
        ENABLEUSERSELECTION = False
        If ENABLEUSERSELECTION Then
            'selection
            Me.chartPIT.ChartAreas("Default").CursorX.IsUserEnabled = True
            Me.chartPIT.ChartAreas("Default").CursorX.IsUserSelectionEnabled = True
        Else
            'selection
            Me.chartPIT.ChartAreas("Default").CursorX.IsUserEnabled = False
            Me.chartPIT.ChartAreas("Default").CursorX.IsUserSelectionEnabled = False
        End If

        DATE_TEXT = pDisplayText("Date", 44)
        UNIT_TEXT = pDisplayText("Unit", 127)

        ' Cleared before the calls below so they, and the handlers they trigger, do their full
        ' work.
        LOADING = False

        Me.pUPDATE_CONTROLS()
        Me.pLOAD_SERIES()

    End Sub

    ''' <summary>
    ''' Zoom in and zoom out act as a pair: the clicked one is checked, the other unchecked, and the
    ''' choice is saved for the next opening.
    ''' </summary>
    Private Sub tst_EPIT_ZIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_EPIT_ZIN.Click
        If LOADING Then Exit Sub
        Me.chartPIT.ChartAreas("Default").AxisY.IsStartedFromZero = False
        tst_EPIT_ZIN.Checked = True
        tst_EPIT_ZO.Checked = False
        My.Settings.PITAdvZoomIn = tst_EPIT_ZIN.Checked
    End Sub

    Private Sub tst_EPIT_ZO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_EPIT_ZO.Click
        If LOADING Then Exit Sub
        Me.chartPIT.ChartAreas("Default").AxisY.IsStartedFromZero = True
        tst_EPIT_ZIN.Checked = False
        tst_EPIT_ZO.Checked = True
        My.Settings.PITAdvZoomIn = tst_EPIT_ZIN.Checked
    End Sub

    ''' <summary>
    ''' The chart is rendered as BMP into memory and rebuilt as a Bitmap, which is then placed on
    ''' the clipboard.
    ''' </summary>
    Private Sub tst_EPIT_COPY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_EPIT_COPY.Click
        Dim mstream As New MemoryStream
        Dim bm As Bitmap = Nothing

        Try
            'save chart to memory stream
            chartPIT.SaveImage(mstream, _
                               Imaging.ImageFormat.Bmp)

            'create new bitmap from ms
            bm = New Bitmap(mstream)

            'put image object into clipboard
            Clipboard.SetImage(bm)

            'clean up
            mstream = Nothing
            bm = Nothing
        Catch ex As Exception
            mstream = Nothing
            bm = Nothing
            ' The message shows the exception text, a blank line, then "[source/method]", with
            ' "form.method" as the caption; the same format is used by the other handlers.
            MessageBox.Show( _
                        ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                        Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the chart as JPEG only when the dialog returns OK; the suggested name is "PIT " plus
    ''' today's date as yyyy-MM-dd, in a folder derived from the database path.
    ''' </summary>
    Private Sub tst_EPIT_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_EPIT_SAVE.Click

        Dim dialog As SaveFileDialog = New SaveFileDialog

        Try
            dialog.Filter = "JPG Image|*.jpg"
            dialog.InitialDirectory = GetValidFolder(sV.DATA.DBFULLPATH)
            dialog.FileName = "PIT " & Date.Today.ToString("yyyy-MM-dd")
            dialog.OverwritePrompt = True

            If (dialog.ShowDialog = Windows.Forms.DialogResult.OK) Then
                chartPIT.SaveImage(dialog.FileName, Imaging.ImageFormat.Jpeg)
            End If

            dialog = Nothing
        Catch ex As Exception
            If dialog IsNot Nothing Then dialog = Nothing
            MessageBox.Show( _
                        ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                        Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The view handlers do not test LOADING; each sets the one checked view, updates the dependent
    ''' controls and reloads every series.
    ''' </summary>
    Private Sub tst_EPIT_VIEW_ALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_EPIT_VIEW_ALL.Click
        tst_EPIT_VIEW_ALL.Checked = True
        tst_EPIT_VIEW_MONTH.Checked = False
        tst_EPIT_VIEW_YEAR.Checked = False
        pUPDATE_CONTROLS()
        pLOAD_SERIES()
    End Sub

    Private Sub tst_EPIT_VIEW_MONTH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_EPIT_VIEW_MONTH.Click
        tst_EPIT_VIEW_ALL.Checked = False
        tst_EPIT_VIEW_MONTH.Checked = True
        tst_EPIT_VIEW_YEAR.Checked = False
        pUPDATE_CONTROLS()
        pLOAD_SERIES()
    End Sub

    Private Sub tst_EPIT_VIEW_YEAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_EPIT_VIEW_YEAR.Click
        tst_EPIT_VIEW_ALL.Checked = False
        tst_EPIT_VIEW_MONTH.Checked = False
        tst_EPIT_VIEW_YEAR.Checked = True
        pUPDATE_CONTROLS()
        pLOAD_SERIES()
    End Sub

    ''' <summary>
    ''' Any dialog result other than Cancel reloads the series, since the data-series dialog may
    ''' have changed the view list.
    ''' </summary>
    Private Sub tstEPIT_PITDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstEPIT_PITDS.Click
        Dim xWindow As frmPIT_AE_EXT_DS = Nothing
        Dim xResults As System.Windows.Forms.DialogResult

        xWindow = New frmPIT_AE_EXT_DS
        xResults = xWindow.ShowDialog(Me)
        If xResults <> Windows.Forms.DialogResult.Cancel Then
            Me.pLOAD_SERIES()
        End If
        If xWindow.IsDisposed = False Then xWindow.Dispose()
        xWindow = Nothing
    End Sub

    Private Sub tst_EPIT_PRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_EPIT_PRT.Click
        ' The printed document is named "MedRec ", the translated "point in time", then the first
        ' entry's PIT name; Print(True) shows the print dialog first.
        Me.chartPIT.Printing.PrintDocument.DocumentName = "MedRec " & pDisplayText("point in time", 54) & ": " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_NAME
        Me.chartPIT.Printing.Print(True)
    End Sub

    ''' <summary>
    ''' The events button is enabled only in the All view; if none of the three views is checked it
    ''' keeps its state. The statistics panel follows tstEPIT_STAT.
    ''' </summary>
    Private Sub pUPDATE_CONTROLS()
        If tst_EPIT_VIEW_MONTH.Checked = True Then
            tstEPIT_EVENTS.Enabled = False
        ElseIf tst_EPIT_VIEW_YEAR.Checked = True Then
            tstEPIT_EVENTS.Enabled = False
        ElseIf tst_EPIT_VIEW_ALL.Checked = True Then
            tstEPIT_EVENTS.Enabled = True
        End If

        If tstEPIT_STAT.Checked = True Then
            Me.pnlSTAT.Visible = True
        Else
            Me.pnlSTAT.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' The chart is serialized to memory before printing and restored from it afterwards, so the
    ''' scaling below never stays on the on-screen chart.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs)
        Using stream As New MemoryStream
            Dim state As Drawing2D.GraphicsState
            Dim scale As Rectangle
            Dim position As Rectangle

            ' Save chart in memory stream. 
            chartPIT.Serializer.Save(stream)

            ' Saves the Graphics object. 
            state = ev.Graphics.Save()
            Try
                ' Calculate destination rectangle. 
                scale = ev.MarginBounds
                ' The chart keeps its on-screen pixel size and is placed at the top-left of the
                ' page margins.
                position = New Rectangle(scale.X, ev.MarginBounds.Y, chartPIT.Width, chartPIT.Height)
                If ev.Graphics.PageUnit = GraphicsUnit.Display Then
                    ' The display resolution is set to 100%, so we need to scale the chart bounds to device units 
                    ev.Graphics.PageUnit = GraphicsUnit.Pixel
                    ' With Display units (1/100 inch), the chart switches to pixels and each value
                    ' is multiplied by CInt(dpi / 100): a 400x300 chart at margin (100,100) on a
                    ' 600 dpi printer becomes 2400x1800 at (600,600). CInt rounds, so 250 dpi
                    ' gives a factor of 2.
                    position.Width *= CInt(ev.Graphics.DpiX / 100.0F)
                    position.Height *= CInt(ev.Graphics.DpiY / 100.0F)
                    position.X *= CInt(ev.Graphics.DpiX / 100.0F)
                    position.Y *= CInt(ev.Graphics.DpiY / 100.0F)

                    'The chart elements are scaled based on document resolution,
                    'so the chart's BorderWidth should also be scaled.
                    For Each s As Series In chartPIT.Series
                        ' Line widths get the same factor so series lines do not print thin; the
                        ' Serializer.Load in Finally restores them.
                        s.BorderWidth *= CInt(ev.Graphics.DpiX / 100.0F)
                    Next s
                End If

                chartPIT.Printing.PrintPaint(ev.Graphics, position)
            Finally
                ' Restoring the graphics state also restores the PageUnit changed above.
                ev.Graphics.Restore(state)
                ' The stream is rewound because Save left it at the end, and Load reads from the
                ' current position.
                stream.Position = 0
                chartPIT.Serializer.Load(stream)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Event topics are chosen in two dialogs that report back through sV.OVERVIEW rather than
    ''' return values. A cancelled first dialog changes nothing; an empty selection clears the
    ''' events and reloads. Cancelling the second dialog keeps the previous events.
    ''' </summary>
    Private Sub tstEPIT_EVENTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstEPIT_EVENTS.Click
        Dim xWindow As frmOVERVIEW_DTSEL = Nothing
        Dim xResults As System.Windows.Forms.DialogResult
        Dim x As Integer = 0
        Dim xWindowP As frmPIT_AE_EXT_EVENT

        Try
            xWindow = New frmOVERVIEW_DTSEL
            ' Tells the selection dialog to list conditions before it is shown.
            sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION
            xWindow.ShowDialog(Me)
            If xWindow.IsDisposed = False Then xWindow.Dispose()
            xWindow = Nothing

            If sV.OVERVIEW.DTSEL_TBL_CANCEL = True Then Exit Sub
            If sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS Is Nothing Then
                sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS = Nothing
                pLOAD_SERIES()
                Exit Sub
            End If

            'create a window
            xWindowP = New frmPIT_AE_EXT_EVENT

            xResults = xWindowP.ShowDialog(Me)
            If xWindowP.IsDisposed = False Then xWindowP.Dispose()
            xWindowP = Nothing

            ' The events are cleared only after the second dialog is confirmed.
            If xResults = Windows.Forms.DialogResult.Cancel Then Exit Sub

            'refresh
            sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS = Nothing

            If sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS Is Nothing Then pLOAD_SERIES() : Exit Sub
            ' Only the first selection entry is tested; if it is Guid.Empty the chart reloads
            ' without events.
            If sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(0) = Guid.Empty Then pLOAD_SERIES() : Exit Sub

            'redefine
            ReDim sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS(sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0))
            For x = 0 To sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0)
                With sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS(x)
                    ' Each selection value is turned into a Guid through its string form and
                    ' loaded with dbCondition, giving one event entry per selected topic, indexed
                    ' as in the selection.
                    Dim tmpGUID As Guid = New Guid(sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(x).ToString)
                    .oTOPIC = dbCondition(tmpGUID)
                End With
            Next

            pLOAD_SERIES()

        Catch ex As Exception
            MessageBox.Show( _
                        ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                        Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads Checked as it stands when Click fires, saves it, and reloads every series.
    ''' </summary>
    Private Sub tst_EPIT_VIEW_VAL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tst_EPIT_VIEW_VAL.Click
        My.Settings.PITAdvShowPointAsValue = tst_EPIT_VIEW_VAL.Checked
        pLOAD_SERIES()
    End Sub

    ''' <summary>
    ''' Only the axis grids change here; no series are reloaded.
    ''' </summary>
    Private Sub tst_EPIT_VIEW_GL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tst_EPIT_VIEW_GL.Click

        My.Settings.PITAdvShowGridLines = tst_EPIT_VIEW_GL.Checked

        If tst_EPIT_VIEW_GL.Checked Then
            Me.chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = True
            Me.chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = True
        Else
            Me.chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = False
            Me.chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Draws a 2-pixel frame over cboTREND's bounds; Location is relative to cboTREND's parent, so
    ''' the frame surrounds the combo when that parent is grpTREND.
    ''' </summary>
    Private Sub grpTREND_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grpTREND.Paint
        Dim dc As Graphics = e.Graphics
        ' The pen is disposed right after drawing, since a new one is made on every paint.
        Dim pen As New Pen(SystemColors.ControlDark, 2)

        dc.DrawRectangle(pen, New Rectangle(Me.cboTREND.Location, Me.cboTREND.Size))

        'clean up
        pen.Dispose()
        pen = Nothing
    End Sub

    ''' <summary>
    ''' This handler does not test LOADING, so a change of chkAVE.Checked during Load already
    ''' redraws the average lines.
    ''' </summary>
    Private Sub chkAVE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAVE.CheckedChanged
        Dim x As Integer = 0

        My.Settings.PITAdvShowAverage = chkAVE.Checked

        'first remove all instances of average
        GRAPH_MEAN_REMOVEALL()
        ' The overlay is applied by series name: PIT_NAME "Weight" with owner "A" gives "Weight
        ' (A)", which must match the name pLOAD_SERIES gives that series.
        For x = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_MEAN_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PERSON_OWNER_NAME & ")")
        Next


    End Sub

    ''' <summary>
    ''' Turning deviation on or off redraws it for every series and enables the three type buttons
    ''' only while it is shown.
    ''' </summary>
    Private Sub m_STAT_STDEV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_STAT_STDEV.CheckedChanged
        Dim x As Integer = 0

        If LOADING Then Exit Sub
        My.Settings.PITAdvShowSDev = m_STAT_STDEV.Checked

        'first remove all instances of standard deviation
        GRAPH_STDEV_REMOVEALL()
        For x = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_STDEV_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PERSON_OWNER_NAME & ")")
        Next

        'enable or disable
        If My.Settings.PITAdvShowSDev Then
            Me.rdbST_1.Enabled = True
            Me.rdbST_2.Enabled = True
            Me.rdbST_3.Enabled = True
        Else
            Me.rdbST_1.Enabled = False
            Me.rdbST_2.Enabled = False
            Me.rdbST_3.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on the button being unchecked, and these handlers do not test
    ''' Checked, so switching type runs two of them, each saving its type and redrawing.
    ''' </summary>
    Private Sub rdbST_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbST_1.CheckedChanged
        Dim x As Integer = 0
        If LOADING Then Exit Sub
        My.Settings.PITAdvShowSDevType = 1
        'first remove all instances of standard deviation
        GRAPH_STDEV_REMOVEALL()
        For x = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_STDEV_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PERSON_OWNER_NAME & ")")
        Next
    End Sub

    ''' <summary>
    ''' Same as rdbST_1 with stored type 2.
    ''' </summary>
    Private Sub rdbST_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbST_2.CheckedChanged
        Dim x As Integer = 0
        If LOADING Then Exit Sub
        My.Settings.PITAdvShowSDevType = 2
        'first remove all instances of standard deviation
        GRAPH_STDEV_REMOVEALL()
        For x = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_STDEV_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PERSON_OWNER_NAME & ")")
        Next
    End Sub

    ''' <summary>
    ''' Same as rdbST_1 with stored type 3.
    ''' </summary>
    Private Sub rdbST_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbST_3.CheckedChanged
        Dim x As Integer = 0
        If LOADING Then Exit Sub
        My.Settings.PITAdvShowSDevType = 3
        'first remove all instances of standard deviation
        GRAPH_STDEV_REMOVEALL()
        For x = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_STDEV_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PERSON_OWNER_NAME & ")")
        Next
    End Sub

    ''' <summary>
    ''' The period box numMA is enabled only while the moving average is shown.
    ''' </summary>
    Private Sub m_STAT_MA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_STAT_MA.CheckedChanged
        Dim x As Integer = 0
        If LOADING Then Exit Sub
        My.Settings.PITAdvShowMAverage = m_STAT_MA.Checked
        'first remove all instances of moving average
        GRAPH_MOVINGAVERAGE_REMOVEALL()
        For x = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
            GRAPH_MOVINGAVERAGE_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(x).PERSON_OWNER_NAME & ")")
        Next

        'enable or disable
        If My.Settings.PITAdvShowMAverage Then
            Me.numMA.Enabled = True
        Else
            Me.numMA.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sets the largest allowed moving-average period to half the longest series, measured as its
    ''' point count minus one and rounded away from zero. With 11 points, 10 gives 5; with 8 points,
    ''' 7 gives 4. With no series, or no series over 3 points, the start value 2 gives 1.
    ''' </summary>
    Private Sub GRAPH_MOVINGAVERAGE_SETMAX()
        Dim xCount As Integer, sCount As Double
        sCount = 2

        For xCount = 0 To chartPIT.Series.Count - 1
            If CType(chartPIT.Series(xCount).Points.Count - 1, Double) > sCount Then sCount = CType(chartPIT.Series(xCount).Points.Count - 1, Double)
        Next
        If sCount < 1 Then
            sCount = 1
        Else
            sCount = Math.Round(sCount / 2, 0, MidpointRounding.AwayFromZero)
        End If
        ' If the new Maximum is below numMA's current value, NumericUpDown lowers the value to it.
        Me.numMA.Maximum = sCount
    End Sub

#End Region

End Class
