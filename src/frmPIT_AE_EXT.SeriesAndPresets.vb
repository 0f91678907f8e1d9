' Fills the chart with one series per data set held in sV.PIT_ENTRIES_EVENTS, optionally adds
' overlays for each series (standard deviation, mean line, trend line, moving average), and in
' views other than month and year also adds the event series. It also builds a context menu with
' one checked item per chart series. pSAVE_PRESETS and pLOAD_PRESETS store and restore the
' PIT_ADVVIEW_DTS and PIT_ADVVIEW_EVENTS arrays through the dbPIT_ENTRY_PRESET routines, and
' pLOAD_SERIES reads those same arrays. On closing, the form saves its presets before setting both
' arrays to Nothing, and it writes its window bounds to My.Settings so that LoadWindowPosition can
' restore them.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmPIT_AE_EXT
    Inherits System.Windows.Forms.Form

    'PIT_EVENTS - cSerie

    'CHART CONTROL EXTENSIVE

    Private Sub GRAPH_MEAN_APPLYTO(ByVal SERIENAME As String)
        ' Adds a dashed horizontal strip line to the Y axis at the arithmetic mean of the named
        ' series. It exits early when the series is missing or has no points, so Statistics.Mean
        ' never runs on an empty series.
        Dim MEAN_VALUE  As Double

        ' Series are keyed by "PIT_NAME (OWNER_NAME)", the same string that pLOAD_SERIES builds
        ' and passes in. IndexOf returns -1 when no series has that name.
        If chartPIT.Series.IndexOf(SERIENAME) = -1 Then Exit Sub

        Dim MEAN        As StripLine = New StripLine
        With chartPIT

            If .Series(SERIENAME).Points.Count <= 0 Then Exit Sub

            If My.Settings.PITAdvShowAverage = True Then
                    MEAN_VALUE                      = .DataManipulator.Statistics.Mean(SERIENAME)
                    ' With StripWidth and Interval both 0, the strip is drawn once, as a line at
                    ' IntervalOffset. For example, points 2, 4 and 9 give a mean of 5 and a single
                    ' line at Y = 5.
                    MEAN.IntervalOffset             = MEAN_VALUE
                    MEAN.StripWidth                 = 0.0
                    MEAN.BorderDashStyle            = ChartDashStyle.DashDot
                    MEAN.BorderColor                = Color.DarkSeaGreen
                    MEAN.BorderWidth                = 2
                    ' The value is rounded half away from zero, so 2.125 is shown as 2.13. The
                    ' unit is always read from the first data set, whichever series is passed in.
                    MEAN.ToolTip                    = pDisplayText("Mean", 382) & ": " & Math.Round(MEAN_VALUE, 2, MidpointRounding.AwayFromZero).ToString & " " & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_UNIT
                    MEAN.Interval                   = 0.0
                    MEAN.BackColor                  = Color.White
                    MEAN.ForeColor                  = Color.DarkSeaGreen
                    MEAN.BackSecondaryColor         = Color.Purple
                    MEAN.BackGradientStyle          = GradientStyle.None

                    MEAN.Tag                        = "MEAN"
                    ' The label drawn on the chart reuses the tooltip text. The Tag "MEAN" marks
                    ' this strip line among any others on the axis.
                    MEAN.Text                       = MEAN.ToolTip
                    MEAN.Font                       = New Font(MEAN.Font.FontFamily.Name, 8)

                    MEAN.TextLineAlignment          = StringAlignment.Near
                    MEAN.TextAlignment              = StringAlignment.Far
                    .ChartAreas(0).AxisY.StripLines.Add(MEAN)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the whole chart from scratch. Clearing the series, legends and strip lines first
    ''' keeps repeated calls from stacking duplicate overlays.
    ''' </summary>
    Private Sub pLOAD_SERIES()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            chartPIT.Series.Clear()
            chartPIT.Legends.Clear()
            chartPIT.ChartAreas(0).AxisY.StripLines.Clear()
            ' Lets the cleared chart and the wait cursor repaint before the possibly long load
            ' starts.
            Application.DoEvents()

            Dim f As Integer
            For f = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
                Call pLOAD_PIT_SERIE(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_GUID, sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PERSON_OWNER_NAME & ")")

                ' A legend is added per data set only when there are two or more data sets. A lone
                ' data set gets no legend.
                If sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count > 1 Then
                    chartPIT.Legends.Add(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PERSON_OWNER_NAME & ")").Docking = Docking.Bottom
                Else
                    chartPIT.Legends.Clear()
                End If

                If My.Settings.PITAdvShowSDev = True Then GRAPH_STDEV_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PERSON_OWNER_NAME & ")")
                If My.Settings.PITAdvShowAverage = True Then GRAPH_MEAN_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PERSON_OWNER_NAME & ")")
                If My.Settings.PITAdvShowTrendline = True Then GRAPH_TRENDLINE_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PERSON_OWNER_NAME & ")")

                ' LOADING is True only while GRAPH_MOVINGAVERAGE_SETMAX runs, and it is reset
                ' before the moving average itself is applied.
                LOADING = True
                Call GRAPH_MOVINGAVERAGE_SETMAX()
                LOADING = False
                If My.Settings.PITAdvShowMAverage = True Then Call GRAPH_MOVINGAVERAGE_APPLYTO(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PERSON_OWNER_NAME & ")")
            Next

            ' Event series are added only when neither the month view nor the year view is
            ' checked. Each event also gets its own legend, named by its condition.
            If tst_EPIT_VIEW_MONTH.Checked = False And tst_EPIT_VIEW_YEAR.Checked = False Then
                If Not sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS Is Nothing Then
                    For f = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS.Count - 1
                        Call pLOAD_EVENT_SERIE(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS(f).oTOPIC)
                        chartPIT.Legends.Add(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS(f).oTOPIC.CONDITION_NAME).Docking = Docking.Bottom
                    Next
                End If
            End If

            ' True when at least one data set exists.
            If sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1 >= 0 Then
                If chartPIT.Series.IndexOf(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PIT_NAME & " (" & sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(0).PERSON_OWNER_NAME & ")") <> -1 Then
                    ' Unless the user has set a custom range, the range is taken from the first
                    ' and last points of chart series 0. In month view the dates come from each
                    ' point's Tag string instead of its X value.
                    If chartPIT.Series(0).Points.Count > 0 AndAlso CUSTOM_DATERANGE.ENABLED = False Then
                        If tst_EPIT_VIEW_MONTH.Checked = True Then
                            CUSTOM_DATERANGE.DATE1 = CDate(chartPIT.Series(0).Points(0).Tag.ToString)
                            CUSTOM_DATERANGE.DATE2 = CDate(chartPIT.Series(0).Points(chartPIT.Series(0).Points.Count - 1).Tag.ToString)
                        Else
                            CUSTOM_DATERANGE.DATE1 = Date.FromOADate(chartPIT.Series(0).Points(0).XValue)
                            CUSTOM_DATERANGE.DATE2 = Date.FromOADate(chartPIT.Series(0).Points(chartPIT.Series(0).Points.Count - 1).XValue)
                        End If
                    End If
                End If
            End If

            ' Makes the chart recompute its automatic axis values for the newly loaded series.
            Call chartPIT.ResetAutoValues()

            If ENABLEUSERSELECTION = True Then
                mnuADVVIEW.Items.Clear()
                ' The array starts with one empty slot. It grows only after slot 0 has been
                ' filled, so n series give exactly n items. For three series: the first pass fills
                ' slot 0, the second grows the array to 2 slots and fills slot 1, and the third
                ' grows it to 3 and fills slot 2.
                Dim mnuSUB() As ToolStripMenuItem = New ToolStripMenuItem(0) {}
                Dim mnuITEM As ToolStripMenuItem
                Dim FUNCTION_TYPE As Integer
                For FUNCTION_TYPE = 0 To chartPIT.Series.Count - 1
                    If Not mnuSUB(0) Is Nothing Then ReDim Preserve mnuSUB(mnuSUB.GetUpperBound(0) + 1)
                    mnuITEM = New ToolStripMenuItem(chartPIT.Series(FUNCTION_TYPE).Name.ToArray)
                    ' Tag holds the series index, which lets mnuNODE_Click match the item to its
                    ' series. Every item starts checked.
                    mnuITEM.Tag = FUNCTION_TYPE
                    mnuITEM.Checked = True
                    mnuSUB(mnuSUB.GetUpperBound(0)) = mnuITEM
                    AddHandler mnuITEM.Click, AddressOf mnuNODE_Click
                    mnuITEM = Nothing
                Next
                ' With no series, slot 0 stays Nothing and the menu is left empty.
                If Not mnuSUB(0) Is Nothing Then mnuADVVIEW.Items.AddRange(mnuSUB)
                mnuSUB = Nothing
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default

        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' The cursor is reset here as well so a failed load does not leave the wait cursor
            ' showing. The title names the form and this method.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Presets must be saved before the arrays are set to Nothing below, because pSAVE_PRESETS
    ''' reads them.
    ''' </summary>
    Private Sub frmPIT_AE_EXT_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'PRESET
        If My.Settings.PITAdvSavePreset = True Then Call pSAVE_PRESETS()

        'FORM POSITION
        If Me.WindowState = FormWindowState.Normal Then
            ' Bounds are stored only in the normal state, so the restore bounds are not
            ' overwritten by maximized or minimized sizes.
            My.Settings.PITAdvWinPos = Me.Location
            My.Settings.PITAdvWinSize = Me.Size
        End If
        ' Stored as an integer. Maximized is 2, which is the value LoadWindowPosition tests for.
        My.Settings.PITAdvWinState = CInt(Me.WindowState)

        'EMPTY DATASETS
        sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS = Nothing
        sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS = Nothing
    End Sub

    'Keys
    Private Sub frmPIT_AE_EXT_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Closing through Escape passes through FormClosing, so presets and window bounds are
        ' saved here as well.
        If e.KeyCode = Keys.Escape Then Close()
    End Sub

    ''' <summary>
    ''' Creates the three statistics check boxes in their group boxes and fills the trend type list.
    ''' </summary>
    Private Sub pAddCheckBoxes()
        ' The Graphics object is used only to measure the label text, and it is disposed once all
        ' three boxes are sized.
        Dim objGraph                As Graphics             = Me.CreateGraphics

        m_STAT_MA                   = New CheckBox
        m_STAT_MA.Location          = New Point(8, 0)
        m_STAT_MA.BackColor         = SystemColors.Window
        m_STAT_MA.FlatStyle         = FlatStyle.Flat
        m_STAT_MA.Text              = pDisplayText("Display moving average", 390)
        m_STAT_MA.TabIndex          = 0

        Dim m_ySize                 As SizeF        = objGraph.MeasureString(m_STAT_MA.Text, m_STAT_MA.Font)
        ' The measured text width plus 18 leaves room for the check glyph, and 3 is added to the
        ' height. A label measuring 120 by 13 gives a box of 138 by 16.
        m_STAT_MA.Size              = New Size(CInt(m_ySize.Width + 18), CInt(m_ySize.Height + 3))

        Call grpSTAT_MA.Controls.Add(m_STAT_MA)

        m_STAT_TREND                = New CheckBox
        m_STAT_TREND.Location       = New Point(8, 0)
        m_STAT_TREND.BackColor      = SystemColors.Window
        m_STAT_TREND.FlatStyle      = FlatStyle.Flat
        m_STAT_TREND.TabIndex       = 0
        m_STAT_TREND.Text           = pDisplayText("Display trend line", 391)

        m_ySize                     = objGraph.MeasureString(m_STAT_TREND.Text, m_STAT_TREND.Font)
        m_STAT_TREND.Size           = New Size(CInt(m_ySize.Width + 18), CInt(m_ySize.Height + 3))

        Call grpTREND.Controls.Add(m_STAT_TREND)

        m_STAT_STDEV                = New CheckBox
        m_STAT_STDEV.Location       = New Point(8, 0)
        m_STAT_STDEV.BackColor      = SystemColors.Window
        m_STAT_STDEV.FlatStyle      = FlatStyle.Flat
        m_STAT_STDEV.Text           = pDisplayText("Display standard deviation", 392)
        m_STAT_STDEV.TabIndex       = 0

        m_ySize                     = objGraph.MeasureString(m_STAT_STDEV.Text, m_STAT_STDEV.Font)
        m_STAT_STDEV.Size           = New Size(CInt(m_ySize.Width + 18), CInt(m_ySize.Height + 3))

        Call grpSTDEV.Controls.Add(m_STAT_STDEV)

        'DISPOSE
        Call objGraph.Dispose()
        objGraph                    = Nothing
        m_ySize                     = Nothing

        cboTREND.Items.Add(pDisplayText("Linear", 385))
        cboTREND.Items.Add(pDisplayText("Exponential", 386))
        cboTREND.Items.Add(pDisplayText("Logarithmic", 387))
        cboTREND.Items.Add(pDisplayText("Power", 388))
        ' Index 0 selects Linear, the first item added.
        cboTREND.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Replaces every stored preset of the current PIT. Each data set other than the current PIT
    ''' becomes a row with CHILD_PIT_GUID set, and each event becomes a row with CHILD_ENTRY_GUID
    ''' set. In each row the other child GUID is left empty, and pLOAD_PRESETS uses that to tell the
    ''' row kinds apart.
    ''' </summary>
    Private Sub pSAVE_PRESETS()
        ' One structure is reused for every row. Each field is assigned again before every Create
        ' call.
        Dim PIT_ENTRIES As sPIT_ENTRIES_PRESETS_TYPE = Nothing

        Try
            If My.Settings.PITAdvSavePreset = True Then
                Call dbPIT_ENTRY_PRESET_DeleteByPITGUID(sV.PIT_EVENTS.PIT_CUR_GUID)

                Dim f As Integer
                For f = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
                    ' The current PIT is skipped because it is the preset's own PIT_GUID.
                    If sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_GUID <> sV.PIT_EVENTS.PIT_CUR_GUID Then
                        PIT_ENTRIES.PIT_GUID = sV.PIT_EVENTS.PIT_CUR_GUID
                        ' For data set rows, the person, entry and condition GUIDs come from the
                        ' child PIT's record. Event rows instead take them from the current PIT.
                        PIT_ENTRIES.PERSON_GUID = dbPIT(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_GUID).PERSON_GUID
                        PIT_ENTRIES.ENTRY_GUID = dbPIT(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_GUID).ENTRY_GUID
                        PIT_ENTRIES.CONDITION_GUID = dbPIT(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_GUID).CONDITION_GUID
                        PIT_ENTRIES.CHILD_PIT_GUID = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(f).PIT_GUID
                        PIT_ENTRIES.CHILD_ENTRY_GUID = System.Guid.Empty

                        ' Create returning Guid.Empty counts as a failure. A message is shown, but
                        ' the loop still goes on to the remaining rows.
                        If dbPIT_ENTRY_PRESETS_Create(PIT_ENTRIES) = System.Guid.Empty Then MsgBox(pDisplayText("Save presets failed", 393) & " [PIT_SERIE].", MsgBoxStyle.Exclamation, pDisplayText("Save presets", 365))
                    End If
                Next

                If Not sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS Is Nothing Then
                    For f = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS.Count - 1
                        PIT_ENTRIES.PIT_GUID = sV.PIT_EVENTS.PIT_CUR_GUID
                        PIT_ENTRIES.PERSON_GUID = dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID).PERSON_GUID
                        PIT_ENTRIES.ENTRY_GUID = dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID).ENTRY_GUID
                        PIT_ENTRIES.CONDITION_GUID = dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID).CONDITION_GUID
                        PIT_ENTRIES.CHILD_PIT_GUID = System.Guid.Empty
                        PIT_ENTRIES.CHILD_ENTRY_GUID = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_EVENTS(f).oTOPIC.GUID

                        If dbPIT_ENTRY_PRESETS_Create(PIT_ENTRIES) = System.Guid.Empty Then MsgBox(pDisplayText("Save presets failed", 393) & " [PIT_SERIE].", MsgBoxStyle.Exclamation, pDisplayText("Save presets", 365))
                    Next
                End If
            End If

            PIT_ENTRIES = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of pSAVE_PRESETS: appends the saved data sets and events of the current PIT to
    ''' the view.
    ''' </summary>
    Private Sub pLOAD_PRESETS()
        Dim gCHILD As Guid
        Dim oPIT As sPIT_TYPE

        Try
            If My.Settings.PITAdvSavePreset = False Then Exit Sub

            ' GetAll leaves its result in sV.DATA.DB_Reader. When that reader is Nothing, there is
            ' nothing to load.
            dbPIT_ENTRY_PRESET_GetAll(sV.PIT_EVENTS.PIT_CUR_GUID)
            If sV.DATA.DB_Reader Is Nothing Then Exit Sub
            With sV.PIT_ENTRIES_EVENTS
                ' Events are rebuilt from scratch, but the data sets are appended to whatever
                ' PIT_ADVVIEW_DTS already holds.
                .PIT_ADVVIEW_EVENTS = Nothing
                Do While sV.DATA.DB_Reader.Read
                    ' Each row is tested for both kinds of child GUID. An empty GUID means the row
                    ' is not of that kind.
                    gCHILD = New Guid(sV.DATA.DB_Reader("CHILD_PIT_GUID").ToString)
                    If gCHILD <> Guid.Empty Then
                        oPIT = dbPIT(gCHILD)
                        ' Growing the array to its old Length adds exactly one slot at the end,
                        ' and this relies on PIT_ADVVIEW_DTS not being Nothing.
                        ReDim Preserve .PIT_ADVVIEW_DTS(.PIT_ADVVIEW_DTS.Length)
                        .PIT_ADVVIEW_DTS(.PIT_ADVVIEW_DTS.Length - 1) = New sPIT_DATASETS With {.PIT_GUID = gCHILD, .PIT_NAME = oPIT.PIT_NAME, .PIT_UNIT = oPIT.PIT_UNIT, .PERSON_OWNER_GUID = oPIT.PERSON_GUID, .PERSON_OWNER_NAME = dbPerson(oPIT.PERSON_GUID).NAME}
                    End If
                    gCHILD = New Guid(sV.DATA.DB_Reader("CHILD_ENTRY_GUID").ToString)
                    If gCHILD <> Guid.Empty Then
                        ' The events array was set to Nothing above, so the first event creates a
                        ' one-slot array and each later event adds one more slot.
                        If .PIT_ADVVIEW_EVENTS Is Nothing Then ReDim .PIT_ADVVIEW_EVENTS(0) Else ReDim Preserve .PIT_ADVVIEW_EVENTS(.PIT_ADVVIEW_EVENTS.GetUpperBound(0) + 1)
                        .PIT_ADVVIEW_EVENTS(.PIT_ADVVIEW_EVENTS.GetUpperBound(0)).oTOPIC = dbCondition(gCHILD)
                    End If
                Loop
            End With
            ' The shared reader is closed and cleared so it is not reused.
            sV.DATA.DB_Reader.Close()
            sV.DATA.DB_Reader = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LoadWindowPosition()
        Try
            Dim WP As Point = My.Settings.PITAdvWinPos
            Dim HasPosition As Boolean
            Dim WS As Screen
            ' (-1, -1) means no position has been saved, so the form keeps its default placement.
            If WP.X = -1 And WP.Y = -1 Then Exit Sub

            'CHECK THAT THE PREVIOUS SAVED POSITION BELONGS TO A SCREEN ONLINE (USES SYSTEM.WINDOWS.FORMS)
            HasPosition = False
            ' The saved top-left corner must lie inside one of the connected screens. A position
            ' saved as (2000, 100) with only one screen 1920 pixels wide is rejected.
            For Each WS In Screen.AllScreens
                If WS.Bounds.Contains(WP) Then
                    HasPosition = True
                    Exit For
                End If
            Next

            'LOAD DEFAULTS IF NO SCREEN WAS FOUND (DOCKED OFFLINE)
            If Not HasPosition Then
                ' Even when the saved position is rejected, a saved maximized state is still
                ' applied.
                If My.Settings.PITAdvWinState <> -1 AndAlso My.Settings.PITAdvWinState = 2 Then Me.WindowState = FormWindowState.Maximized
                Exit Sub
            End If

            'NOW SET THE FORM TO THE SAVED POSITION
            Me.StartPosition = FormStartPosition.Manual
            ' StartPosition is set to Manual so the form uses this Location instead of its default
            ' start position.
            Me.Location = WP
            Me.Size = My.Settings.PITAdvWinSize

            If My.Settings.PITAdvWinState <> -1 AndAlso My.Settings.PITAdvWinState = 2 Then Me.WindowState = FormWindowState.Maximized

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
