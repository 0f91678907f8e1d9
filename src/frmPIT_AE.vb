' Adds or edits one point-in-time record and its timed values, taking mode and record GUID from
' shared sV.PIT_EVENTS state. On load the user is authenticated, fields are filled, and
' pLOAD_VALUES and LOAD_GRAPH read rows through the shared sV.DATA.DB_Reader, closing and clearing
' it afterwards. A new record must be created by pADD_NEW_PIT before the values tabs can be used;
' that call switches the mode to EDIT so later saves update instead. Values are edited in
' frmPIT_ENTRIES_AE through sV.PIT_ENTRIES_EVENTS, after which the list is reloaded and the item
' reselected. Values export to CSV or Excel XML and import from CSV.
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Windows.Forms.DataVisualization.Charting

#Region "FORMS - POINT IN TIME (PIT_AE)"
Public Class frmPIT_AE

#Region "MEMBER VARIABLES"
    ''' <summary>
    ''' Gates LOAD_GRAPH: the chart is rebuilt only while this is True. It is set on load and again
    ''' after pADD_NEW_PIT creates the record.
    ''' </summary>
    Dim bREDRAWGRAPH As Boolean
    ''' <summary>
    ''' Starts False in ADD mode and stays at its default in EDIT mode; read by btnCANCEL_Click,
    ''' frmPIT_AE_KeyDown and tabPIT_SelectedIndexChanged.
    ''' </summary>
    Dim bADDNEW_RECWASSAVED As Boolean
#End Region

#Region "FORMS - PIT EVENT DATA LOAD"
    ''' <summary>
    ''' Rebuilds lstVALUES from every entry of the current record, newest first, collecting the
    ''' items in an array and adding them in one AddRange call. It runs after load, add, edit,
    ''' delete and import so the list mirrors the database; callers that need a selection restore it
    ''' afterwards by matching Tag GUIDs.
    ''' </summary>
    Private Sub pLOAD_VALUES()
        'PURPOSE: This function loads value events for current PIT
        Dim bNEXTREC As Boolean = True
        ' Starts with one empty slot; the Nothing test on slot 0 below is how the loop tells the
        ' first row from later ones.
        Dim arr(0) As ListViewItem
        Dim arrSUBI As ListViewItem
        Dim i As Integer
        Dim dtDATE As Date
        Dim sDATE As Date

        Try
            ' Descending order puts the newest value at the top of the list.
            dbPIT_ENTRY_GetAll(sV.PIT_EVENTS.PIT_CUR_GUID, eORDER.DESCENDING, False)

            ' If no reader came back, the old list contents stay on screen and pUPDATE_CONTROLS is
            ' not run.
            If sV.DATA.DB_Reader IsNot Nothing Then
                lstVALUES.Items.Clear()

                With sV.DATA.DB_Reader
                    ' The outer loop walks every result set the reader holds; NextResult at the
                    ' bottom ends it.
                    Do While bNEXTREC
                        Do While sV.DATA.DB_Reader.Read
                            ' Growth trace: row 1 fills slot 0 without resizing; row 2 finds slot
                            ' 0 taken, grows the array to 2 slots and writes index 1, and so on,
                            ' so the upper bound is always the slot to fill.
                            If arr(0) IsNot Nothing Then
                                ReDim Preserve arr(arr.GetUpperBound(0) + 1)
                            End If

                            ' The item text, SubItems(0), is the stored value as text; ExportToXML
                            ' and the CSV export read the value back from here.
                            arrSUBI = New ListViewItem(sV.DATA.DB_Reader.Item("PIT_VALUE").ToString.ToArray)
                            arrSUBI.Name = "VALUE"

                            With sV.DATA.DB_Reader
                                ' The entry GUID kept in Tag is how DELETE_VALUES, VALUE_UPDATE
                                ' and btnVALUE_ADD_Click map a row back to its record, through New
                                ' Guid(Tag.ToString).
                                arrSUBI.Tag = .Item("GUID")
                                ' The unit comes from the form's text box, not the row. Subitem
                                ' positions are fixed: 1 unit, 2 date, 3 time, 4 weekday; both
                                ' export routines index them by number, so adding or reordering
                                ' subitems changes the exports.
                                arrSUBI.SubItems.Add(txtUNIT.Text).Name = "PITUNIT"
                                ' Date and time text follow the current culture's short-date and
                                ' long-time formats.
                                dtDATE = Convert.ToDateTime(.Item("PIT_VALUE_DATETIME"))
                                arrSUBI.SubItems.Add(dtDATE.ToShortDateString.ToString).Name = "PITDATE"
                                arrSUBI.SubItems.Add(dtDATE.ToLongTimeString.ToString).Name = "PITTIME"
                                ' "ddd" gives the culture's abbreviated day name, such as "Mon"
                                ' under en-US.
                                arrSUBI.SubItems.Add(dtDATE.ToString("ddd")).Name = "PITDWEEK"
                            End With

                            arr(arr.GetUpperBound(0)) = arrSUBI
                            arrSUBI = Nothing
                        Loop
                        bNEXTREC = sV.DATA.DB_Reader.NextResult
                    Loop
                End With

                ' With no rows, slot 0 is still Nothing, so nothing is added and the list stays
                ' empty after the Clear above.
                If arr(0) IsNot Nothing Then lstVALUES.Items.AddRange(arr)
                arr = Nothing
                lstVALUES.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
                ' dbPIT_ENTRY_GetAll leaves its reader in the shared sV.DATA.DB_Reader. It is
                ' closed and cleared here once read.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing

                'UPDATE CONTROLS ON 'VALUE' TAB PAGE
                pUPDATE_CONTROLS()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "FORMS - PIT UPDATE CONTROLS"
    ''' <summary>
    ''' Maps the selection count to button states: one item enables edit and delete; several enable
    ''' delete only, because VALUE_UPDATE edits just the first selected item; none disables both.
    ''' Export follows whether the list has any item at all. Called from pLOAD_VALUES and on each
    ''' selection change.
    ''' </summary>
    Private Sub pUPDATE_CONTROLS()
        'PURPOSE: This function enables/disables the value buttons according to the value list (selection)
        If lstVALUES.SelectedItems.Count = 1 Then
            If btnVALUE_EDIT.Enabled = False Then btnVALUE_EDIT.Enabled = True
            If btnVALUE_DEL.Enabled = False Then btnVALUE_DEL.Enabled = True
        ElseIf lstVALUES.SelectedItems.Count > 1 Then
            If btnVALUE_EDIT.Enabled = True Then btnVALUE_EDIT.Enabled = False
            If btnVALUE_DEL.Enabled = False Then btnVALUE_DEL.Enabled = True
        ElseIf lstVALUES.SelectedItems.Count = 0 Then
            If btnVALUE_EDIT.Enabled = True Then btnVALUE_EDIT.Enabled = False
            If btnVALUE_DEL.Enabled = True Then btnVALUE_DEL.Enabled = False
        End If

        'ENABLE/DISABLE EXPORT BUTTON
        If lstVALUES.Items.Count = 0 Then
            btnEXP.Enabled = False
        Else
            btnEXP.Enabled = True
        End If
    End Sub
#End Region

#Region "FORMS - PIT EVENT KEY DOWN"
    ''' <summary>
    ''' Escape closes the form the same way btnCANCEL_Click does; Delete runs the same confirmed
    ''' delete as the delete button.
    ''' </summary>
    Private Sub frmPIT_AE_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            If bADDNEW_RECWASSAVED = True Then
                DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.Cancel
            End If
            Dispose()
        ElseIf e.KeyCode = Keys.Delete Then
            DELETE_VALUES()
        End If
    End Sub
#End Region

#Region "FORMS - PIT EVENT GRAPHIC DATA LOAD"
    ''' <summary>
    ''' Rebuilds the chart series from the database, either one point per stored value or one point
    ''' per calendar month holding that month's average. Both branches read through
    ''' sV.DATA.DB_Reader, then close and clear it, and apply the same label, grid and axis settings
    ''' based on the point count. Does nothing while bREDRAWGRAPH is False.
    ''' </summary>
    Private Sub LOAD_GRAPH(ByVal MonthOverview As Boolean)
        'PURPOSE: This function populates the graph (chart control) with value data for this PIT 
        '         or, when the flag = true, the monthly average of the PIT values

        Dim iI As Integer             'Generic counter
        Dim dblValue As Double
        Dim bFound As Boolean
        Dim dpPOINT As DataPoint
        Dim bNEXTREC As Boolean = True
        Dim i As Integer
        Dim arrYEAR_MONAVG As New List(Of clsPIT_YEAR_AVG)

        Try
            If bREDRAWGRAPH = True Then
                'CLEAR THE DAT SERIES
                chartPIT.Series.Clear()

                'CREATE NEW DATA SERIES
                chartPIT.Series.Add(txtNAME.Text)
                ' The series is keyed by the record name as typed now. Every later lookup through
                ' chartPIT.Series(txtNAME.Text), including the check in tst_PIT_ADV_Click, finds
                ' it only while the name text is unchanged since this draw.
                chartPIT.Series(txtNAME.Text).BorderWidth = 3
                chartPIT.Series(txtNAME.Text).SmartLabelStyle.Enabled = False

                ' Monthly mode: rows are grouped by year, then by month inside each year, summing
                ' values and counting rows, before any point is added.
                If MonthOverview Then
                    'FIRST SUMMARIZE VALUES IN YEAR / MONTH ORGANIZED ARRAY
                    dbPIT_ENTRY_GetAll(sV.PIT_EVENTS.PIT_CUR_GUID, eORDER.DESCENDING, True)

                    If sV.DATA.DB_Reader IsNot Nothing Then
                        'FIRST READ VALUES, SUM AND ADD-COUNT PER MONTH
                        Dim sDATE As String
                        Dim iRECS As Integer

                        Do While bNEXTREC
                            Do While sV.DATA.DB_Reader.Read
                                bFound = False
                                sDATE = sV.DATA.DB_Reader.Item("PIT_VALUE_DATETIME").ToString

                                'CHECK IF CURRENT YEAR IS ALREADY LISTED, IF NOT ADD THE YEAR + CURRENT MONTH VALUES
                                'If the year isn't listed yet, then also this must be the same 1st adding month
                                For iI = 0 To arrYEAR_MONAVG.Count - 1
                                    If Date.Parse(sDATE).Year = arrYEAR_MONAVG.Item(iI).YEARvar Then
                                        bFound = True
                                        Exit For
                                    End If
                                Next

                                ' A year seen for the first time gets a new record built from this
                                ' row's year and month.
                                If bFound = False Then arrYEAR_MONAVG.Add(New clsPIT_YEAR_AVG(Date.Parse(sDATE).Year, Date.Parse(sDATE).Month))

                                ' The second pass finds the row's year and adds the value to its
                                ' month, creating the month record when the year has none for it
                                ' yet.
                                For iI = 0 To arrYEAR_MONAVG.Count - 1
                                    If Date.Parse(sDATE).Year = arrYEAR_MONAVG.Item(iI).YEARvar Then

                                        'REVERSE, NEWEST MONTH IS GENERALLY ENTERED FIRST (WHEN VIEWING THE LISTPIT_AE PIT)
                                        bFound = False
                                        ' If the month already exists in this year, the value is
                                        ' added to its running sum and one more row is counted.
                                        For iRECS = 0 To arrYEAR_MONAVG.Item(iI).MONTHRECvar.Count - 1
                                            If Date.Parse(sDATE).Month = arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(iRECS).MONTHvar Then
                                                bFound = True
                                                'SUMMARIZE MONTHLY VALUES & TOTAL ADDS
                                                arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(iRECS).VALUEvar += Convert.ToDouble(sV.DATA.DB_Reader.Item("PIT_VALUE"))
                                                arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(iRECS).TOTALADDSvar += 1
                                            End If
                                        Next
                                        If bFound = True Then
                                            Exit For
                                        Else
                                            ' If the month is not present yet, a record with a
                                            ' zero sum is appended; the loop below then finds it
                                            ' and adds this row, so the new month starts with one
                                            ' counted value.
                                            arrYEAR_MONAVG.Item(iI).MONTHRECvar.Add(New clsPIT_MONTH_AVG(Date.Parse(sDATE).Month, 0))

                                            'ADD AT MONTH LIST STARTING POSITION
                                            bFound = False
                                            For iRECS = 0 To arrYEAR_MONAVG.Item(iI).MONTHRECvar.Count - 1
                                                If Date.Parse(sDATE).Month = arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(iRECS).MONTHvar Then
                                                    bFound = True
                                                    arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(iRECS).VALUEvar += Convert.ToDouble(sV.DATA.DB_Reader.Item("PIT_VALUE"))
                                                    arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(iRECS).TOTALADDSvar += 1
                                                    Exit For
                                                End If
                                            Next
                                            ' Stops the year loop once this row is stored, so no
                                            ' other year record is touched.
                                            Exit For
                                        End If
                                    End If
                                Next
                            Loop
                            bNEXTREC = sV.DATA.DB_Reader.NextResult
                        Loop
                    End If

                    'THIRD WE CLOSE AND RELEASE THE DB DATASET
                    If sV.DATA.DB_Reader IsNot Nothing Then sV.DATA.DB_Reader.Close()
                    sV.DATA.DB_Reader = Nothing

                    'FOURTH REVERSE NOW THAT THE YEAR AND MONTHLIES ARE WELL ORDERED
                    arrYEAR_MONAVG.Reverse()

                    For iI = 0 To arrYEAR_MONAVG.Count - 1
                        arrYEAR_MONAVG.Item(iI).MONTHRECvar.Reverse()

                        For i = 0 To arrYEAR_MONAVG.Item(iI).MONTHRECvar.Count - 1
                            ' The average is the month's sum divided by its row count, rounded to
                            ' one decimal with banker's rounding. Values 5.0 and 5.5 give 10.5 / 2
                            ' = 5.25, which rounds to 5.2 because the digit before the tie is
                            ' even.
                            dblValue = arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(i).VALUEvar / arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(i).TOTALADDSvar
                            dblValue = Math.Round(dblValue, 1, MidpointRounding.ToEven)

                            dpPOINT = New DataPoint()
                            ' X is plain "year-month" text with no zero padding, such as "2024-3",
                            ' and the series is typed as string below, so points sit in insertion
                            ' order rather than on a time scale.
                            dpPOINT.SetValueXY(arrYEAR_MONAVG.Item(iI).YEARvar & "-" & arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(i).MONTHvar, dblValue)
                            dpPOINT.Tag = arrYEAR_MONAVG.Item(iI).YEARvar & "-" & arrYEAR_MONAVG.Item(iI).MONTHRECvar.Item(i).MONTHvar
                            ' Tag and tooltip carry the same label; the tooltip adds the rounded
                            ' average and the unit from the form.
                            dpPOINT.ToolTip = pDisplayText("Date", 44) & ": " & dpPOINT.Tag.ToString & vbCrLf & dblValue.ToString & " " & txtUNIT.Text
                            chartPIT.Series(txtNAME.Text).Points.Add(dpPOINT)
                            dpPOINT = Nothing
                        Next
                    Next
                    arrYEAR_MONAVG = Nothing

                    chartPIT.Series(txtNAME.Text).IsValueShownAsLabel = True
                    ' More than 30 points turns value labels off and major grid lines on; 30 or
                    ' fewer turns labels on and the grid off. For example, 31 months show no
                    ' labels. The raw branch applies the same rule.
                    If chartPIT.Series(txtNAME.Text).Points.Count > 30 Then
                        chartPIT.Series(txtNAME.Text).IsValueShownAsLabel = False
                        chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = True
                        chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = True
                    Else
                        chartPIT.Series(txtNAME.Text).IsValueShownAsLabel = True
                        chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = False
                        chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = False
                    End If

                    ' The status strip shows how many points were drawn; 12 months give a count of
                    ' 12.
                    tst_lblCOUNT.Text = pDisplayText("Points counted", 354) & ": " & chartPIT.Series(txtNAME.Text).Points.Count.ToString
                    chartPIT.Series(txtNAME.Text).XValueType = DataVisualization.Charting.ChartValueType.String
                    chartPIT.Series(txtNAME.Text).YValueType = DataVisualization.Charting.ChartValueType.Double
                    chartPIT.Series(txtNAME.Text).ChartType = DataVisualization.Charting.SeriesChartType.Line
                    chartPIT.ChartAreas("Default").AxisX.IsMarginVisible = True
                    ' The Y axis is not forced to start at zero, so it spans the data's own range.
                    chartPIT.ChartAreas("Default").AxisY.IsStartedFromZero = False
                    chartPIT.Series(txtNAME.Text).MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle
                Else
                    ' Raw mode draws one point per stored value, in ascending order so the line
                    ' runs from oldest to newest, left to right.
                    dbPIT_ENTRY_GetAll(sV.PIT_EVENTS.PIT_CUR_GUID, eORDER.ASCENDING, False)

                    If sV.DATA.DB_Reader IsNot Nothing Then
                        With sV.DATA.DB_Reader
                            Do While bNEXTREC
                                Do While sV.DATA.DB_Reader.Read
                                    i = lstVALUES.Items.Count - 1 - iI

                                    dpPOINT = New DataPoint()
                                    ' X is the short-date text of the entry, not a DateTime, so
                                    ' two entries on the same day get the same X label.
                                    dpPOINT.SetValueXY(FormatDateTime(Convert.ToDateTime(sV.DATA.DB_Reader.Item("PIT_VALUE_DATETIME").ToString), DateFormat.ShortDate), _
                                                         Convert.ToDouble(sV.DATA.DB_Reader.Item("PIT_VALUE")))
                                    dpPOINT.Tag = FormatDateTime(Convert.ToDateTime(sV.DATA.DB_Reader.Item("PIT_VALUE_DATETIME").ToString), DateFormat.ShortDate)
                                    dpPOINT.ToolTip = pDisplayText("Date", 44) & ": " & FormatDateTime(Convert.ToDateTime(sV.DATA.DB_Reader.Item("PIT_VALUE_DATETIME").ToString), DateFormat.ShortDate).ToString() & vbCrLf & Convert.ToDouble(sV.DATA.DB_Reader.Item("PIT_VALUE")).ToString & " " & txtUNIT.Text
                                    chartPIT.Series(txtNAME.Text).Points.Add(dpPOINT)
                                    dpPOINT = Nothing
                                Loop
                                bNEXTREC = sV.DATA.DB_Reader.NextResult
                            Loop
                        End With
                    End If

                    'THIRD WE CLOSE AND RELEASE THE DB DATASET!!!!!
                    If sV.DATA.DB_Reader IsNot Nothing Then sV.DATA.DB_Reader.Close()
                    sV.DATA.DB_Reader = Nothing

                    chartPIT.Series(txtNAME.Text).XValueType = DataVisualization.Charting.ChartValueType.DateTime
                    chartPIT.Series(txtNAME.Text).YValueType = DataVisualization.Charting.ChartValueType.Double
                    chartPIT.Series(txtNAME.Text).ChartType = DataVisualization.Charting.SeriesChartType.Line

                    ' Same 30-point label and grid rule as the monthly branch.
                    If chartPIT.Series(txtNAME.Text).Points.Count > 30 Then
                        chartPIT.Series(txtNAME.Text).IsValueShownAsLabel = False
                        chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = True
                        chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = True
                    Else
                        chartPIT.Series(txtNAME.Text).IsValueShownAsLabel = True
                        chartPIT.ChartAreas("Default").AxisX.MajorGrid.Enabled = False
                        chartPIT.ChartAreas("Default").AxisY.MajorGrid.Enabled = False
                    End If

                    tst_lblCOUNT.Text = pDisplayText("Points counted", 354) & ": " & chartPIT.Series(txtNAME.Text).Points.Count.ToString
                    chartPIT.ChartAreas("Default").AxisX.IsMarginVisible = True
                    chartPIT.ChartAreas("Default").AxisY.IsStartedFromZero = False
                    chartPIT.Series(txtNAME.Text).MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle

                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "FORMS - PIT EVENT FORM LOAD"
    ''' <summary>
    ''' Sets up the dialog for the mode in sV.PIT_EVENTS.PIT_EVENT. It translates the captions,
    ''' checks access for the selected person, then either prepares an empty record or loads the
    ''' existing one with its values and graph. When access is refused the form closes with Cancel
    ''' and no record data is read.
    ''' </summary>
    Private Sub frmPIT_AE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'PURPOSE: This function handles the form load event
        '1) FORM CONTROLS ARE LOCALIZED WITH NATIVE LANGUAGE TERMS (IN CASE A DIFFERING THAN THE ENGLISH LANGUAGE IS SET IN PREFERENCES)
        '2) VALUE LISTVIEW ICONS ARE SETUP SIMILAR TO FORMAIN
        '3) HOOK INTO THE SHELL CLASS TOOLSTRIP AND ADJUST IT'S COLORS

        Dim s_PIT As sPIT_TYPE = Nothing

        ' Allows the first graph draw.
        bREDRAWGRAPH = True

        ' Row icons come from the image list owned by frmMAIN, so both forms show the same icons.
        lstVALUES.SmallImageList = frmMAIN.imgLWITEMSIZE

        '1) Localize 'THIS' form content
        Me.Text = pDisplayText(Me.Text, 54) 'Point in time
        lblNAME.Text = pDisplayText(lblNAME.Text, 317) & ":"
        lblUNIT.Text = pDisplayText(lblUNIT.Text, 127) & ":"
        lblCOM.Text = pDisplayText(lblCOM.Text, 95) & ":"

        tabPIT.TabPages(0).Text = pDisplayText(tabPIT.TabPages(0).Text, 333)
        tabPIT.TabPages(1).Text = pDisplayText(tabPIT.TabPages(1).Text, 334)
        tabPIT.TabPages(2).Text = pDisplayText(tabPIT.TabPages(2).Text, 335)

        chkPITACTIVE.Text = pDisplayText(chkPITACTIVE.Text, 336)
        btnVALUE_ADD.Text = pDisplayText(btnVALUE_ADD.Text, 337)
        btnVALUE_EDIT.Text = pDisplayText(btnVALUE_EDIT.Text, 338)
        btnVALUE_DEL.Text = pDisplayText(btnVALUE_DEL.Text, 339)
        btnIMP.Text = pDisplayText(btnIMP.Text, 340)
        btnEXP.Text = pDisplayText(btnEXP.Text, 341)

        ' Column captions are translated here; lstVALUES_ColumnClick later prefixes the sorted one
        ' with "> " or "< ", which ExportToXML strips again.
        lstVALUES.Columns(0).Text = pDisplayText(lstVALUES.Columns(0).Text, 342)
        lstVALUES.Columns(1).Text = pDisplayText(lstVALUES.Columns(1).Text, 127)
        lstVALUES.Columns(2).Text = pDisplayText(lstVALUES.Columns(2).Text, 44)
        lstVALUES.Columns(3).Text = pDisplayText(lstVALUES.Columns(3).Text, 343)
        lstVALUES.Columns(4).Text = pDisplayText(lstVALUES.Columns(4).Text, 344)

        tst_PIT_MO.Text = pDisplayText(tst_PIT_MO.Text, 345)
        tst_PIT_ADV.Text = pDisplayText(tst_PIT_ADV.Text, 346)

        '3) Hook into the Shell Class - of ToolStripManager.Renderer - which I've created in a seperate Class file [clsTS_OVERRIDE]
        '   This is done to adjust the hightlight color [MouseOverBackgroundBegin & MouseOverBackgroundEnd] and [PressedBackgroundBegin & PressedBackgroundEnd]
        '   of the toolstip item for event hander [frm_PIT_AE] toolstrip [tstPIT]
        tstPIT.Renderer = New clsTS_OVERRIDE

        ' Access is checked for the selected person before any record data is read or shown.
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then
            If sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.ADD Then     'ADD NEW POINT IN TIME
                btnADDUPDATE.Text = pDisplayText("&Add", 47)
                lbl1.Text = pDisplayText("Add new point in time", 337)
                lbl2.Text = ""
                chkPITACTIVE.Checked = True
                lstVALUES.Items.Clear()

                bADDNEW_RECWASSAVED = False
                ' The form is shown and pending messages are processed before Focus, since a
                ' control can only take focus once it is visible.
                Me.Show()
                Application.DoEvents()
                txtNAME.Focus()
            ElseIf sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.EDIT Then     'EDIT POINT IN TIME
                btnADDUPDATE.Text = pDisplayText("&Save", 49)
                lbl1.Text = pDisplayText("Edit point in time", 338)

                ' dbPIT reads the record by the current GUID; its fields seed the text boxes and
                ' the heading in lbl2.
                s_PIT = dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID)
                txtNAME.Text = s_PIT.PIT_NAME
                txtUNIT.Text = s_PIT.PIT_UNIT.ToString
                txtCOMMENTS.Text = s_PIT.PIT_COMMENTS
                chkPITACTIVE.Checked = s_PIT.PIT_ACTIVE
                lbl2.Text = s_PIT.PIT_NAME & " (" & pDisplayText("in", 31) & " " & s_PIT.PIT_UNIT & ")"

                ' Values load before LOAD_GRAPH and the tab switch; the tab change handler redraws
                ' only when lstVALUES already holds items.
                pLOAD_VALUES()
                LOAD_GRAPH(False)
                tabPIT.SelectedIndex = 1

                Me.Show()
                Application.DoEvents()
            End If
            ' Button states are set once here for whichever mode ran.
            pUPDATE_CONTROLS()
        Else
            s_PIT = Nothing
            DialogResult = DialogResult.Cancel
            Close()
        End If
        s_PIT = Nothing
    End Sub
#End Region

#Region "FORMS - ADD / DELETE / UPDATE PIT EVENT"
    ''' <summary>
    ''' Uses the same result rule as Escape in frmPIT_AE_KeyDown.
    ''' </summary>
    Private Sub btnCANCEL_Click(sender As System.Object, e As System.EventArgs) Handles btnCANCEL.Click
        If bADDNEW_RECWASSAVED = True Then
            DialogResult = DialogResult.OK
        Else
            DialogResult = DialogResult.Cancel
        End If
        Dispose()
    End Sub

    ''' <summary>
    ''' Validates the name and unit, creates the record through dbPIT_Create and, on success, moves
    ''' the form into EDIT mode. When validation or creation fails, it shows a message, moves to the
    ''' first tab where the fields are, and returns False. Used by btnADDUPDATE_Click, and by
    ''' tabPIT_SelectedIndexChanged when the user leaves the first tab of an unsaved record.
    ''' </summary>
    Private Function pADD_NEW_PIT() As Boolean
        Dim b_RetVal As Boolean
        Dim s_PIT As New sPIT_TYPE

        Try
            ' The name needs at least 2 characters: "A" is refused and "BP" accepted. The unit
            ' only has to be non-empty.
            If txtNAME.Text.Length < 2 Then
                MessageBox.Show(pDisplayText("Minimum PIT name length is 2 characters", 320), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                s_PIT = Nothing
                ' Switching back to tab 0 matters when called from a tab change, since the fields
                ' being complained about live there.
                If tabPIT.SelectedIndex <> 0 Then tabPIT.SelectedIndex = 0
                Return False
            End If
            If txtUNIT.Text.Length = 0 Then
                MessageBox.Show(pDisplayText("Please input unit.", 347), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                s_PIT = Nothing
                If tabPIT.SelectedIndex <> 0 Then tabPIT.SelectedIndex = 0
                Return False
            End If

            'ADD DB REC CLASS(S) TO FUNCTION CALL
            s_PIT.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
            s_PIT.ENTRY_GUID = sV.PIT_EVENTS.PIT_PARENT_ENTRY_GUID
            s_PIT.CONDITION_GUID = sV.CUR_GUID.SELECTED_CONDITION_GUID
            s_PIT.PIT_NAME = txtNAME.Text
            s_PIT.PIT_UNIT = txtUNIT.Text
            s_PIT.PIT_ACTIVE = chkPITACTIVE.Checked
            s_PIT.PIT_COMMENTS = txtCOMMENTS.Text

            ' The new GUID goes straight into PIT_CUR_GUID, which later value adds use as their
            ' parent.
            sV.PIT_EVENTS.PIT_CUR_GUID = dbPIT_Create(s_PIT, True)

            ' A result equal to Nothing counts as a failed create. PIT_CUR_GUID then holds that
            ' result and the form stays in ADD mode, so another save tries creating again.
            If sV.PIT_EVENTS.PIT_CUR_GUID = Nothing Then
                MessageBox.Show(pDisplayText("Create new record failed.", 331) & vbNewLine & vbNewLine & pDisplayText("Please adapt record and try again.", 332), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                s_PIT = Nothing
                If tabPIT.SelectedIndex <> 0 Then tabPIT.SelectedIndex = 0
                Return False
            End If

            s_PIT = Nothing

            ' From here on, Cancel and Escape return OK. Switching to EDIT below makes the next
            ' save call dbPIT instead of creating a second record. It also stops the save
            ' prompt on tab change.
            bADDNEW_RECWASSAVED = True

            'MAKE SURE WE DO ON LEAVING TAB THE FLOWING EVENT
            sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.EDIT
            bREDRAWGRAPH = True

            'UPDATE UPDATEBUTTON & HEADING (LABELS)
            btnADDUPDATE.Text = pDisplayText("&Save", 49)
            lbl1.Text = pDisplayText("Edit point in time", 338)
            ' The heading reads like "Weight (in kg)", built from the typed name and unit around
            ' the translated "in".
            lbl2.Text = txtNAME.Text & " (" & pDisplayText("in", 31) & " " & txtUNIT.Text & ")"

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves and closes. In ADD mode it delegates to pADD_NEW_PIT; in EDIT mode it writes the
    ''' fields through dbPIT. A failed create or update keeps the form open; otherwise the form
    ''' closes with OK.
    ''' </summary>
    Private Sub btnADDUPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDUPDATE.Click
        Dim s_PIT As New sPIT_TYPE

        Try
            ' These checks repeat those in pADD_NEW_PIT so that EDIT saves are validated too; here
            ' the tab is not changed.
            If txtNAME.Text.Length < 2 Then
                MessageBox.Show(pDisplayText("Minimum PIT name length is 2 characters", 320), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                s_PIT = Nothing
                Exit Sub
            End If
            If txtUNIT.Text.Length = 0 Then
                MessageBox.Show(pDisplayText("Please input unit.", 347), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                s_PIT = Nothing
                Exit Sub
            End If

            ' In ADD mode the create itself is the save; on failure pADD_NEW_PIT has already shown
            ' its message.
            If sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.ADD Then
                If pADD_NEW_PIT() = False Then
                    s_PIT = Nothing
                    Exit Sub
                End If
            ElseIf sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.EDIT Then
                'ADD DB REC CLASS(S) TO FUNCTION CALL
                s_PIT.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
                s_PIT.ENTRY_GUID = sV.PIT_EVENTS.PIT_PARENT_ENTRY_GUID
                s_PIT.CONDITION_GUID = sV.CUR_GUID.SELECTED_CONDITION_GUID
                s_PIT.PIT_NAME = txtNAME.Text
                s_PIT.PIT_UNIT = txtUNIT.Text
                s_PIT.PIT_ACTIVE = chkPITACTIVE.Checked
                s_PIT.PIT_COMMENTS = txtCOMMENTS.Text

                ' The record sent is filled entirely from the controls and the shared GUIDs above.
                dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID) = s_PIT
                ' dbPIT reports its result through sV.PIT_EVENTS.PIT_UPDATE_SUCCESS, not
                ' through a return value.
                If sV.PIT_EVENTS.PIT_UPDATE_SUCCESS = False Then
                    s_PIT = Nothing
                    Exit Sub
                End If
            End If
            s_PIT = Nothing
            ' OK followed by Dispose ends the dialog after a successful save in either mode.
            DialogResult = DialogResult.OK
            Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "FORMS - TABCONTROL TABPAGES"
    ''' <summary>
    ''' Leaving the first tab of an unsaved new record asks to save it first; declining, or a failed
    ''' save, sends the user back to tab 0. Then, if there are values and the graph may be redrawn,
    ''' the raw graph is drawn and the monthly toggle is cleared to match it.
    ''' </summary>
    Private Sub tabPIT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabPIT.SelectedIndexChanged
        'ON SELECTING INDEX 1 (TAB VALUES) OR INDEX 2 (TAB GRAPH)
        If tabPIT.SelectedIndex <> 0 Then
            If sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.ADD Then
                'CHECK IF RECORD WAS SAVED BEFORE TRYING TO ADD VALUES
                If bADDNEW_RECWASSAVED = False Then
                    Dim Result As DialogResult = MessageBox.Show(pDisplayText("To add new values, this new point in time must first be saved. Proceed?", 348), pDisplayText("Add new point in time", 337) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If Result = System.Windows.Forms.DialogResult.Yes Then
                        If pADD_NEW_PIT() = False Then
                            ' Setting index 0 raises this handler again, but the index 0 case
                            ' skips everything, so there is no loop.
                            tabPIT.SelectedIndex = 0
                        End If
                    ElseIf Result = System.Windows.Forms.DialogResult.No Then
                        tabPIT.SelectedIndex = 0
                    End If
                End If
            End If

            ' A freshly created record has no values, so no graph is drawn right after the save
            ' prompt.
            If lstVALUES.Items.Count > 0 Then
                If bREDRAWGRAPH = True Then
                    tst_PIT_MO.Checked = False
                    LOAD_GRAPH(False)
                End If
            End If
        End If
    End Sub
#End Region

#Region "FORMS - PIT EVENT VALUE LIST FUNCTIONS"
    ''' <summary>
    ''' Opens frmPIT_ENTRIES_AE modally to add one value for this record, passing mode, parent GUID
    ''' and unit through sV.PIT_ENTRIES_EVENTS. If the child reports a created value, the list is
    ''' reloaded and the new value is selected by GUID.
    ''' </summary>
    Private Sub btnVALUE_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVALUE_ADD.Click
        'PURPOSE: This event opens a new entry values form [frmPIT_ENTRIES_AE]
        'MUST SET PIT PARENT GUID!!!!!, The guid used to identify/populate the PIT_VALUE entry
        Dim i As Integer
        Dim result As DialogResult
        Dim guidCUR As Guid

        Dim f_PIT_ENTRIES_AE As New frmPIT_ENTRIES_AE

        Try
            'SET ADD MODE AND VALUES FOR [frmPIT_ENTRIES_AE]
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.ADD
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_PARENT_PIT_GUID = sV.PIT_EVENTS.PIT_CUR_GUID
            sV.PIT_ENTRIES_EVENTS.PIT_UNIT = txtUNIT.Text
            ' Cleared before the dialog, so only a value created in this dialog session triggers
            ' the reload.
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_NEWVALUE_WASCREATED = False

            result = f_PIT_ENTRIES_AE.ShowDialog(Me)

            ' The child may already have disposed itself, as this form does on close, so Dispose
            ' runs only if it has not.
            If Not f_PIT_ENTRIES_AE.IsDisposed Then f_PIT_ENTRIES_AE.Dispose()

            If sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_NEWVALUE_WASCREATED = True Then
                'GET THE PIT UNIT TYPE / VALUE ...... THEN SET THE PIT_ENTRY_EVENT TO ADD
                guidCUR = sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID
                'LIST VIEW SHOULD BE REFRESHED!!!!!! WITH SELECTION
                If guidCUR.ToString Is Nothing Then Exit Sub
                ' The list is reloaded first, then the new GUID is looked up among the freshly
                ' built items; DoEvents processes pending messages before the search.
                pLOAD_VALUES()
                Application.DoEvents()
                If lstVALUES.Items.Count > 0 Then
                    For i = 0 To lstVALUES.Items.Count - 1
                        Dim guidLST As New Guid(lstVALUES.Items(i).Tag.ToString)
                        If guidLST = guidCUR Then
                            ' Selecting raises lstVALUES_SelectedIndexChanged, which enables edit
                            ' and delete for the single selection.
                            lstVALUES.Items(i).Selected = True
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnVALUE_DEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVALUE_DEL.Click
        DELETE_VALUES()
    End Sub

    ''' <summary>
    ''' Deletes every selected value after one confirmation, calling dbPIT_ENTRY_Delete per row,
    ''' then reloads the list. Shared by the delete button and the Delete key.
    ''' </summary>
    Private Sub DELETE_VALUES()
        'PURPOSE: This function deletes the selected PIT_VALUE entries
        '         The work is done in the common function [dbPIT_ENTRY_Delete]
        '         Lastly it refreshes the value list. [pLOAD_VALUES]

        Dim iI As Integer
        Dim result As DialogResult

        Try
            'HANLDE TO SELECTED PIT_ENTERY LIST VIEW ITEM
            If lstVALUES.SelectedItems.Count > 0 Then    'EXISTING WORKING RECORD
                ' The "%" placeholder becomes the selection count: with 3 rows selected, the
                ' prompt speaks of deleting 3 PIT value(s).
                result = MessageBox.Show(pDisplayText("You are about to delete % PIT value(s). Proceed?", 238).Replace("%", lstVALUES.SelectedItems.Count.ToString) _
                                         & vbNewLine & vbNewLine & _
                                         pDisplayText("Please note that this action cannot be undone!", 109), _
                                         pDisplayText("Warning", 110), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                ' Only Yes deletes; No and Cancel both leave everything as it was.
                If result = System.Windows.Forms.DialogResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor
                    ' Items are walked by index while only the database changes, so the indexes
                    ' stay valid; the list itself is rebuilt afterwards by pLOAD_VALUES.
                    For iI = 0 To lstVALUES.Items.Count - 1
                        If lstVALUES.Items(iI).Selected = True Then
                            Dim guidDEL As New Guid(lstVALUES.Items(iI).Tag.ToString)
                            dbPIT_ENTRY_Delete(guidDEL)
                        End If
                    Next
                    'RELOAD PIT_ENTRIES (VALUES TAB PAGE)
                    pLOAD_VALUES()
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            ' Restores the cursor if a delete or the reload throws.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmPIT_ENTRIES_AE in EDIT mode for the first selected value, passing its GUID and the
    ''' unit through sV.PIT_ENTRIES_EVENTS. Unless the child returns Cancel, the list is reloaded
    ''' and that value is selected again. Reached from the edit button and from a double-click.
    ''' </summary>
    Private Sub VALUE_UPDATE()
        'PURPOSE: This event opens a edit entry values form [frmPIT_ENTRIES_AE]
        'MUST SET PIT PARENT GUID!!!!!, The guid used to identify/populate the PIT_VALUE entry
        Dim iI As Integer
        Dim result As DialogResult
        Dim guidSEL As Guid
        Dim f_PIT_ENTRIES_AE As New frmPIT_ENTRIES_AE

        Try
            'SEE IF THERE IS AN ITEM SELECTED IN THE VALUE LOG
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_EVENT = eEVENT_TYPE.EDIT
            ' Takes the first selected row. The edit button and the double-click path are enabled
            ' only for a single selection, so this is the row the user picked.
            For iI = 0 To lstVALUES.Items.Count - 1
                If lstVALUES.Items.Item(iI).Selected = True Then
                    'THE GUID OF THE SELECTED LISTVIEW ITEM!
                    guidSEL = New Guid(lstVALUES.Items(iI).Tag.ToString)
                    Exit For
                End If
            Next
            sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID = guidSEL
            sV.PIT_ENTRIES_EVENTS.PIT_UNIT = txtUNIT.Text
            result = f_PIT_ENTRIES_AE.ShowDialog(Me)

            If Not f_PIT_ENTRIES_AE.IsDisposed Then f_PIT_ENTRIES_AE.Dispose()
            f_PIT_ENTRIES_AE = Nothing

            ' Unlike the add path, success is judged by the child's DialogResult, not by a flag in
            ' shared state.
            If result <> System.Windows.Forms.DialogResult.Cancel Then
                pLOAD_VALUES()
                Application.DoEvents()

                'Reselect the item after reload
                If lstVALUES.Items.Count > 0 Then
                    ' The edited value is reselected by matching each row's Tag GUID to it.
                    For iI = 0 To lstVALUES.Items.Count - 1
                        Dim guidLST As New Guid(lstVALUES.Items(iI).Tag.ToString)
                        If guidLST = guidSEL Then
                            lstVALUES.Items(iI).Selected = True
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnVALUE_EDIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVALUE_EDIT.Click
        VALUE_UPDATE()
    End Sub

    ''' <summary>
    ''' Asks for a target file and exports the current list rows, in list order, as CSV or as an
    ''' Excel XML sheet depending on the chosen extension. It then reports the outcome and remembers
    ''' the folder.
    ''' </summary>
    Private Sub btnEXP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXP.Click
        'PURPOSE: This function exports the listview contents.
        Dim dt As DataTable
        Dim dr As DataRow
        Dim iI As Integer
        Dim sData As String
        Dim b As Boolean
        Dim sfd As New SaveFileDialog
        Dim s() As String
        Dim sFileExt As String

        With sfd
            ' Filter index 1 is CSV and 2 is XML, but the branch below goes by the final file
            ' name, not by the filter chosen.
            .Filter = "CSV " & pDisplayText("File", 308) & "|*.csv|" & _
                      "XML " & pDisplayText("File", 308) & "|*.xml"
            .InitialDirectory = GetValidFolder(My.Settings.LastOpenFilePath)
            .FileName = txtNAME.Text
            If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The extension is the text after the last dot, lower-cased, so "weight.CSV" gives
                ' "csv". A name without a dot yields text that is not "csv".
                s = sfd.FileName.Split("."c)
                sFileExt = s(s.GetUpperBound(0))
                sFileExt = sFileExt.ToLower

                ' Every extension other than "csv" is written as XML.
                If sFileExt = "csv" Then
                    dt = New DataTable
                    dt.Columns.Add("DATETIME")
                    dt.Columns.Add("VALUE")

                    For iI = 0 To lstVALUES.Items.Count - 1
                        dr = dt.NewRow
                        ' The CSV has two columns: the date and time subitems joined with a space,
                        ' and the value text. Unit and weekday are not exported here.
                        dr.Item("DATETIME") = lstVALUES.Items(iI).SubItems(2).Text & " " & lstVALUES.Items(iI).SubItems(3).Text
                        dr.Item("VALUE") = lstVALUES.Items(iI).Text

                        dt.Rows.Add(dr)
                    Next
                    dr = Nothing
                    b = ExportDataTableToCSV(sfd.FileName, dt, True, True)
                    dt.Dispose()
                    dt = Nothing
                Else
                    b = ExportToXML(sfd.FileName)
                End If

                If b = True Then
                    MessageBox.Show(pDisplayText("The data was exported successfully.", 275), "MedRec - " & pDisplayText("data export", 266), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(pDisplayText("Export data failed.", 274), "MedRec - " & pDisplayText("data export", 266), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                ' The folder is remembered whether the export succeeded or failed.
                My.Settings.LastOpenFilePath = DoRemoveFilenameRetPath(sfd.FileName)
            End If
            sfd.Dispose()
            sfd = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Writes the list as an Excel 2003 XML spreadsheet to FILEPATH, with a bold header row
    ''' followed by one row per list item, then opens the file. Returns True once the file is
    ''' written and launched; any exception is shown and gives False.
    ''' </summary>
    Private Function ExportToXML(ByVal FILEPATH As String) As Boolean
        Dim iR, iC As Integer
        Dim sR, sExcelPath As String
        Dim sw As IO.StreamWriter

        Try
            ' Looks up Excel's folder under the App Paths key; "ERROR" is the fallback marker
            ' tested after writing.
            sExcelPath = Microsoft.Win32.Registry.GetValue( _
             "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\excel.exe", "Path", "ERROR").ToString

            ' False overwrites an existing file rather than appending.
            sw = New IO.StreamWriter(FILEPATH, False, System.Text.Encoding.UTF8)

            'WRITE HEADER CODE
            sw.WriteLine("<?xml version=""1.0"" encoding=""UTF8""?>")
            ' This processing instruction marks the XML as an Excel workbook, so Office opens it
            ' in Excel.
            sw.WriteLine("<?mso-application progid=""Excel.Sheet""?>")
            sw.WriteLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet""")
            sw.WriteLine("xmlns:o=""urn:schemas-microsoft-com:office:office""")
            sw.WriteLine("xmlns:x=""urn:schemas-microsoft-com:office:excel""")
            sw.WriteLine("xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
            sw.WriteLine(" <Styles>")
            ' Style ID 1 makes the font bold; only the header row refers to it.
            sw.WriteLine("  <Style ss:ID=""1"">")
            sw.WriteLine("   <Font ss:Bold=""1""/>")
            sw.WriteLine("  </Style>")
            sw.WriteLine(" </Styles>")
            ' The sheet takes the record name, with characters that are invalid in XML removed.
            sw.WriteLine("<Worksheet ss:Name=""" & CleanInvalidXmlChars(txtNAME.Text) & """>")
            sw.WriteLine(" <Table>")

            'WRITE HEADERS LINE
            sw.WriteLine("  <Row ss:StyleID=""1"">")
            For iR = 0 To lstVALUES.Columns.Count - 1
                sw.WriteLine("   <Cell>")
                ' Angle brackets are removed because the sorted column carries a "> " or "< "
                ' prefix from lstVALUES_ColumnClick, so "> Date" is written as " Date".
                sw.WriteLine("    <Data ss:Type=""String"">" & CleanInvalidXmlChars(lstVALUES.Columns(iR).Text.Replace("<", "").Replace(">", "")) & "</Data>")
                sw.WriteLine("   </Cell>")
            Next
            sw.WriteLine("  </Row>")

            'WRITE DATA LINES
            For iR = 0 To lstVALUES.Items.Count - 1
                sw.WriteLine("  <Row>")

                'Value
                sw.WriteLine("   <Cell>")
                ' Number cells need a dot as the decimal mark, so a comma becomes a dot: "12,5" is
                ' written as 12.5.
                sw.WriteLine("    <Data ss:Type=""Number"">" & lstVALUES.Items(iR).Text.Replace(",", ".") & "</Data>")
                sw.WriteLine("   </Cell>")
                'Unit
                sw.WriteLine("   <Cell>")
                ' Only the unit passes through CleanInvalidXmlChars; date, time and weekday text
                ' go in unchanged.
                sw.WriteLine("    <Data ss:Type=""String"">" & CleanInvalidXmlChars(lstVALUES.Items(iR).SubItems(1).Text) & "</Data>")
                sw.WriteLine("   </Cell>")
                'Date
                sw.WriteLine("   <Cell>")
                sw.WriteLine("    <Data ss:Type=""String"">" & lstVALUES.Items(iR).SubItems(2).Text & "</Data>")
                sw.WriteLine("   </Cell>")
                'Time
                sw.WriteLine("   <Cell>")
                sw.WriteLine("    <Data ss:Type=""String"">" & lstVALUES.Items(iR).SubItems(3).Text & "</Data>")
                sw.WriteLine("   </Cell>")
                'Day
                sw.WriteLine("   <Cell>")
                sw.WriteLine("    <Data ss:Type=""String"">" & lstVALUES.Items(iR).SubItems(4).Text & "</Data>")
                sw.WriteLine("   </Cell>")

                sw.WriteLine("  </Row>")
            Next

            'WRITE ENDTAGS
            sw.WriteLine(" </Table>")
            sw.WriteLine("</Worksheet>")
            sw.WriteLine("</Workbook>")

            sw.Close()
            sw = Nothing

            ' Without an Excel path, the file opens through ShellOpen; otherwise excel.exe from
            ' that folder is started directly.
            If sExcelPath = "ERROR" Then
                ShellOpen(FILEPATH)
            Else
                Dim proc As New Process
                proc.StartInfo.FileName = sExcelPath & "excel.exe"
                ' The path is wrapped in quotes so that a path containing spaces reaches Excel as
                ' one argument.
                proc.StartInfo.Arguments = """" & FILEPATH & """"
                proc.Start()
                Application.DoEvents()
                proc.Dispose()
                proc = Nothing
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens frmPIT_AE_EXT modally, but only when the chart has a series under the current name
    ''' holding at least one point.
    ''' </summary>
    Private Sub tst_PIT_ADV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_PIT_ADV.Click
        'PURPOSE: This click event shows the advanced PIT graph/'over view' window. [frmPIT_AE_EXT].
        If chartPIT.Series.IndexOf(txtNAME.Text) = -1 OrElse chartPIT.Series(txtNAME.Text).Points.Count = 0 Then
            MessageBox.Show(pDisplayText("Please add at least 1 data-point before opening advanced view.", 349), "MedRec", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim pit As New frmPIT_AE_EXT
        pit.ShowDialog(Me)
        If Not pit.IsDisposed Then pit.Dispose()
        pit = Nothing
    End Sub

    ''' <summary>
    ''' The toolstrip toggle picks the graph: checked draws monthly averages, unchecked draws the
    ''' raw values.
    ''' </summary>
    Private Sub tst_PIT_MO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_PIT_MO.Click
        If tst_PIT_MO.Checked = True Then
            LOAD_GRAPH(True)
        Else
            LOAD_GRAPH(False)
        End If
    End Sub
#End Region

#Region "FORMS - PIT EVENT VALUE LIST SORT & MOUSE ACTIONS"
    ''' <summary>
    ''' Header of the column sorted last, or Nothing before the first click. Its text carries a
    ''' two-character "&gt; " or "&lt; " prefix that must be stripped before another header is
    ''' marked.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

    ''' <summary>
    ''' Sorts lstVALUES by the clicked column, toggling direction on repeated clicks and moving the
    ''' direction marker to the clicked header. The marker lives in the header text itself, so the
    ''' old prefix is removed before a new one is added.
    ''' </summary>
    Private Sub lstVALUES_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstVALUES.ColumnClick
        'PURPOSE: This sub click event on a column will sort the list view by the clicked column 
        '         & drops/adds the '>' sign for descending.
        '         This function preceeds the side effect caused by clclmnSRT(class) which keeps '>' signs in the column heading(s) on sorting.
        Dim sOrder As SortOrder

        Try
            Dim newSortingColumn As ColumnHeader = lstVALUES.Columns(e.Column)

            '1)Check if 'newSortingColumn' was clicked before           -> it turns '>' or '<' after click
            If m_SortingColumn Is Nothing Then
                'Set sort order on new column
                sOrder = SortOrder.Ascending
            Else
                'Decide sort order based on the last
                If newSortingColumn.Equals(m_SortingColumn) Then
                    ' Trace on the Date column: the first click gives "> Date", ascending. The
                    ' second click sees "> ", sorts descending and shows "< Date". The third sees
                    ' no "> " and goes back to ascending.
                    If m_SortingColumn.Text.StartsWith("> ") Then
                        sOrder = SortOrder.Descending
                    Else
                        sOrder = SortOrder.Ascending
                    End If
                Else
                    ' A different column always starts ascending.
                    sOrder = SortOrder.Ascending
                End If
                'Remove arrow from old column header text
                m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
            End If

            '2)Prepare the headers (customized title header text in this case)
            'Show the correct arrow in the header!
            m_SortingColumn = newSortingColumn
            ' The Substring(2) above relies on the old header having a two-character prefix, which
            ' only this handler adds; m_SortingColumn is assigned nowhere else.
            If sOrder = SortOrder.Ascending Then
                m_SortingColumn.Text = "> " + m_SortingColumn.Text
            Else
                m_SortingColumn.Text = "< " + m_SortingColumn.Text
            End If

            '3)Apply new sorting (to prepared listview) by setting ListViewItemSorter, which causes a .Sort
            ' operation automatically
            lstVALUES.ListViewItemSorter = New clsLstVwClmnSrtr(e.Column, sOrder)
            ' clsLstVwClmnSrtr receives the column index and direction; Sort then reorders the
            ' items.
            lstVALUES.Sort() 'LAST BUT NOT LEAST!!!
            lstVALUES.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on a row opens the edit dialog for it, with the same single-selection rule as
    ''' the edit button.
    ''' </summary>
    Private Sub lstVALUES_MouseDown(ByVal sender As System.Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstVALUES.MouseDown
        Dim lstVWitem As ListViewItem

        Try
            'GET THE POINTED LISTVIEW ITEM
            lstVWitem = lstVALUES.GetItemAt(e.X, e.Y)

            ' e.Clicks is 2 on the second press of a double-click; single presses only select.
            If e.Clicks = 2 Then
                'CHECK IF THERE IS ONE ITEM SELECTED IN THE LIST
                If lstVALUES.Items.Count > 0 Then
                    If lstVALUES.SelectedItems.Count = 1 Then
                        If lstVALUES.FocusedItem IsNot Nothing Then
                            ' GetItemAt returns Nothing for empty space, so a double-click below
                            ' the last row opens nothing.
                            If lstVWitem IsNot Nothing Then
                                'MAKE SURE WE'RE HITTING A ROW!!!
                                pWAIT_MOUSEUP(lstVALUES)
                                VALUE_UPDATE()
                            End If
                        End If
                    End If
                End If
            End If

            lstVWitem = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Every selection change refreshes the edit, delete and export buttons.
    ''' </summary>
    Private Sub lstVALUES_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstVALUES.SelectedIndexChanged
        pUPDATE_CONTROLS()
    End Sub
#End Region

#Region "FORMS - PIT EVENT CSV VALUE IMPORT"
    ''' <summary>
    ''' Appends values from a CSV file to the current record. After a confirmation and a file
    ''' choice, each line after the first becomes one new entry through dbPIT_ENTRY_Create, with the
    ''' list separator and decimal mark taken from the current culture. The list is reloaded at the
    ''' end.
    ''' </summary>
    Private Sub btnIMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIMP.Click
        Dim sRow() As String
        Dim bSKIP As Boolean
        Dim result As DialogResult
        Dim nfi As System.Globalization.NumberFormatInfo
        Dim ofd As OpenFileDialog
        Dim s_PIT As sPIT_TYPE
        Dim s_PIT_ENTRY As sPIT_ENTRY_TYPE
        Dim sNumberString As String
        Dim sCSVListSeparator As String

        Try
            'LETS FIRST GET SOLID INFO ABOUT NUMBER HANDELING IN THE LOCAL CULTURE!!!!!
            ofd = New OpenFileDialog
            s_PIT = Nothing
            s_PIT_ENTRY = Nothing
            ' Built with useUserOverride False, so this holds the culture's default number format,
            ' not any user customization; the decimal mark below is read from it.
            nfi = New CultureInfo(CultureInfo.CurrentCulture.Name, False).NumberFormat
            ' True means the next parsed line is the header and is skipped.
            bSKIP = True

            ' The field delimiter is the culture's list separator, for example "," under en-US and
            ' ";" under de-DE.
            sCSVListSeparator = CultureInfo.CurrentCulture.TextInfo.ListSeparator

            result = MessageBox.Show(pDisplayText("The import function will -append- data to the current data set.", 350) & vbCrLf & vbCrLf &
                                         pDisplayText("The supported CSV format is delimeted with the list separator sign '%'.", 351).Replace("%", sCSVListSeparator) & vbCrLf &
                                         pDisplayText("Each line containing 2 columns: column 1 holding the date/time; column 2 to hold the value. First row will hold the headers. Proceed?", 352),
                                         pDisplayText("Import values", 340),
                                         MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            ' Only Yes continues; No and Cancel end the import before a file is chosen.
            If result <> System.Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            With ofd
                .Filter = "CSV " & pDisplayText("Files", 13) & " (" & pDisplayText("delimeted with list separator sign '%'", 353).Replace("%", sCSVListSeparator) & ")|*.csv|" & _
                          pDisplayText("All Files", 117) & "|*.*"
                .InitialDirectory = GetValidFolder(My.Settings.LastOpenFilePath)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The folder is remembered as soon as a file is picked, before anything is
                    ' read.
                    My.Settings.LastOpenFilePath = DoRemoveFilenameRetPath(ofd.FileName)
                    'GET THE PIT GUID!!!, IF SOMETHING GOES WRONG, REVERT TO A BLANK PIT_ENTRY (emptied CLASS)
                    s_PIT = dbPIT(sV.PIT_EVENTS.PIT_CUR_GUID)
                    s_PIT_ENTRY.PERSON_GUID = s_PIT.PERSON_GUID
                    s_PIT_ENTRY.CONDITION_GUID = s_PIT.CONDITION_GUID
                    s_PIT_ENTRY.ENTRY_GUID = s_PIT.ENTRY_GUID
                    s_PIT_ENTRY.PIT_GUID = s_PIT.GUID
                    ' A zero GUID means dbPIT found no record, and nothing is imported.
                    If s_PIT.GUID = Nothing Then
                        s_PIT = Nothing
                        s_PIT_ENTRY = Nothing
                        ofd.Dispose()
                        ofd = Nothing
                        Exit Sub
                    End If

                    ' Using disposes the parser even if a row throws; the explicit Close and
                    ' Dispose at the end come in addition.
                    Using tfp As New TextFieldParser(ofd.FileName)
                    With tfp
                        .TextFieldType = FieldType.Delimited
                        .SetDelimiters(sCSVListSeparator)
                        s_PIT = Nothing

                        Do While Not .EndOfData
                            ' Only MalformedLineException is caught per line; such a line is
                            ' skipped and reading continues.
                            Try
                                sRow = .ReadFields()

                                ' The first line that parses is treated as the header. A malformed
                                ' first line throws before bSKIP is cleared, so the next line
                                ' becomes the header and is skipped instead.
                                If bSKIP = False Then    'Skip the header row
                                    'First lets treat the number conversion matter:
                                    '1)CSV comma separation is in foreign source sign (dot of CSV sign)
                                    'This value is now converted into local culture number settings
                                    If sRow(1).IndexOf(".") <> -1 Then
                                        If Not nfi.NumberDecimalSeparator = "." Then
                                            sNumberString = sRow(1).Replace(".", ",")
                                        Else
                                            sNumberString = sRow(1)
                                        End If
                                    ElseIf sRow(1).IndexOf(",") <> -1 Then
                                        If Not nfi.NumberDecimalSeparator = "," Then
                                            sNumberString = sRow(1).Replace(",", ".")
                                        Else
                                            sNumberString = sRow(1)
                                        End If
                                    Else
                                        sNumberString = sRow(1)
                                    End If
                                    ' CDbl and CDate parse with the current culture. A value or
                                    ' date they reject, or a line with fewer than two fields, is
                                    ' not a MalformedLineException, so it ends the whole import in
                                    ' the outer handler and the list is not reloaded.
                                    s_PIT_ENTRY.PIT_VALUE = CDbl(sNumberString)
                                    s_PIT_ENTRY.PIT_DATETIME = CDate(sRow(0))
                                    ' Each row is written at once, so rows imported before an
                                    ' error stay stored; PIT_ENTRY_CUR_GUID ends up holding the
                                    ' GUID of the last row written.
                                    sV.PIT_ENTRIES_EVENTS.PIT_ENTRY_CUR_GUID = dbPIT_ENTRY_Create(s_PIT_ENTRY, True)
                                Else
                                    bSKIP = False
                                End If
                            Catch ex As MalformedLineException
                            End Try
                        Loop
                        .Close()
                        .Dispose()
                    End With
                    End Using

                    s_PIT = Nothing
                    s_PIT_ENTRY = Nothing
                End If
                ofd.Dispose()
                ofd = Nothing
                nfi = Nothing

                ' The list is reloaded even when the file dialog was cancelled; the graph is not
                ' redrawn here.
                pLOAD_VALUES()
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source &
                            "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
#End Region
