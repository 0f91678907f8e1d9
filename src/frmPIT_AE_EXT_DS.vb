''' <summary>
''' Lets the user choose which PIT data sets are shown in the view held in
''' sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS. On load the person combo is bound and set to the current
''' person, the current list is filled from PIT_ADVVIEW_DTS, and the available list is filled with
''' that person's sets through the shared database reader. The add and remove buttons move sets
''' between the two lists, and each button is enabled only while its source list has a selection. OK
''' filters and extends PIT_ADVVIEW_DTS to match the current list, calls dbPITDATA_GETMIN once for
''' each newly added set, and returns DialogResult.OK; Escape just closes.
''' </summary>
Public Class frmPIT_AE_EXT_DS
    ''' <summary>
    ''' True while Load binds and preselects the combo, so cboPERSON_SelectedIndexChanged returns at
    ''' once instead of asking for authentication and reloading the available list.
    ''' </summary>
    Dim bLOADINGRECS As Boolean
    '-------------------------------------------------------------------------------------------------------------/FUNCTIONS, SUBROUTINES
#Region "FUNCTIONS AND SUBROUTINES"
    ''' <summary>
    ''' Does nothing unless the shared connection exists and is open, so the combo then stays
    ''' unbound.
    ''' </summary>
    Private Sub pPERSONS_LOAD()
        Try
            If sV.DATA.DBCONN IsNot Nothing Then
                If sV.DATA.DBCONN.State = ConnectionState.Open Then
                    Application.DoEvents()
                    dbPerson_GetAll()
                    cboPERSON.DataSource = sV.PERSONS
                    cboPERSON.DisplayMember = "NAME"
                    cboPERSON.ValueMember = "GUID"
                    ' GUIDs are compared as strings and the first match wins; if no person
                    ' matches, the selection stays wherever data binding left it.
                    For iCNT As Integer = 0 To sV.PERSONS.Count - 1
                        If sV.PERSONS(iCNT).GUID.ToString = sV.CUR_GUID.SELECTED_PERSON_GUID.ToString Then
                            cboPERSON.SelectedIndex = iCNT
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Each item's Tag holds the set's PIT_GUID, and btnADD and btnOK match sets by comparing those
    ''' tags as strings.
    ''' </summary>
    Private Sub pLOAD_curSERIES()
        Try
            Dim lviTEMP() As ListViewItem = Nothing
            Dim lvi As ListViewItem
            lstPITDS.Items.Clear()
            ' The array starts with one empty slot and grows only once slot 0 is filled, so 3 sets
            ' give sizes 1, 1→2, 2→3 with no spare slot.
            ReDim lviTEMP(0)
            For iCNT As Integer = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
                If lviTEMP(0) IsNot Nothing Then ReDim Preserve lviTEMP(lviTEMP.GetUpperBound(0) + 1)
                lvi = New ListViewItem(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(iCNT).PIT_NAME)
                lvi.Tag = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(iCNT).PIT_GUID
                lvi.SubItems.Add(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(iCNT).PIT_UNIT)
                lvi.SubItems.Add(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(iCNT).PERSON_OWNER_NAME)
                lviTEMP(lviTEMP.GetUpperBound(0)) = lvi
                lvi = Nothing
            Next
            ' With no sets slot 0 stays Nothing, and AddRange is skipped so no empty item is
            ' added.
            If lviTEMP(0) IsNot Nothing Then lstPITDS.Items.AddRange(lviTEMP)
            lviTEMP = Nothing

            ' Sorts by the first column (the set name) in ascending order.
            lstPITDS.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)
            lstPITDS.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Runs dbPIT_GetAllByPerson(pGUID), then reads its rows from the shared sV.DATA.DB_Reader into
    ''' the available list; if no reader is set the list is left as it was.
    ''' </summary>
    Private Sub pLOAD_PIT_ALL(ByVal pGUID As Guid)
        Dim bCONT_READ As Boolean = True
        Try
            dbPIT_GetAllByPerson(pGUID)
            If sV.DATA.DB_Reader IsNot Nothing Then
                Dim lviTEMP() As ListViewItem = Nothing
                Dim lvi As ListViewItem
                ReDim lviTEMP(0)

                lstPITDS_ALL.Items.Clear()
                ' The outer loop walks every result set: NextResult returns False after the last
                ' one and ends it.
                Do While bCONT_READ = True
                    Do While sV.DATA.DB_Reader.Read()
                        If lviTEMP(0) IsNot Nothing Then ReDim Preserve lviTEMP(lviTEMP.GetUpperBound(0) + 1)
                        ' Name and unit are stored encrypted and are decrypted for display, while
                        ' PIT_ACTIVE is shown as its raw text.
                        lvi = New ListViewItem(New String(Decrypt(sV.DATA.DB_Reader("PIT_NAME")).ToArray))
                        lvi.Tag = sV.DATA.DB_Reader("GUID")
                        lvi.SubItems.Add(Decrypt(sV.DATA.DB_Reader("PIT_UNIT")))
                        lvi.SubItems.Add(sV.DATA.DB_Reader("PIT_ACTIVE").ToString)
                        lviTEMP(lviTEMP.GetUpperBound(0)) = lvi
                        lvi = Nothing
                    Loop
                    bCONT_READ = sV.DATA.DB_Reader.NextResult()
                Loop
                If lviTEMP(0) IsNot Nothing Then lstPITDS_ALL.Items.AddRange(lviTEMP)
                lviTEMP = Nothing

                lstPITDS_ALL.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)
                lstPITDS_ALL.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                ' The shared reader is closed and cleared so that later queries start without an
                ' open reader.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
    '-------------------------------------------------------------------------------------------------------------/EVENTS
#Region "EVENTS"
    Private Sub frmPIT_AE_EXT_DS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    Private Sub frmPIT_AE_EXT_DS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'handle the listview image assignments
        lstPITDS.SmallImageList = frmMAIN.imgLWITEMSIZE
        lstPITDS_ALL.SmallImageList = frmMAIN.imgLWITEMSIZE

        ' Set before the combo is bound, because binding and setting SelectedIndex both raise
        ' SelectedIndexChanged.
        bLOADINGRECS = True
        'place controls into the proper display mode
        Me.Text = pDisplayText(Me.Text, 395) 'Select data sets
        lblSP.Text = pDisplayText(lblSP.Text, 394) & ":"
        grpCDS.Text = pDisplayText(grpCDS.Text, 396) 'Current data-sets
        grpADS.Text = pDisplayText(grpADS.Text, 397) 'Available data-sets
        btnADD.Text = pDisplayText(btnADD.Text, 47) & " <"
        btnREM.Text = pDisplayText(btnREM.Text, 65) & " >"

        ' Must come before pLOAD_PIT_ALL below, which reads the person GUID from the combo's
        ' SelectedValue.
        pPERSONS_LOAD()

        lstPITDS.Columns.Add("PIT")
        lstPITDS.Columns.Add("Unit")
        lstPITDS.Columns.Add("Person")

        lstPITDS_ALL.Columns.Add("PIT")
        lstPITDS_ALL.Columns.Add("Unit")
        lstPITDS_ALL.Columns.Add("Active")

        btnCANCEL.Text = pDisplayText(btnCANCEL.Text, 97)
        btnOK.Text = pDisplayText(btnOK.Text, 96)

        pLOAD_curSERIES()
        btnREM.Enabled = False
        ' The first load of the person's sets does not go through pAuthenticate; only later combo
        ' changes do.
        pLOAD_PIT_ALL(New Guid(cboPERSON.SelectedValue.ToString))
        btnADD.Enabled = False
        bLOADINGRECS = False

    End Sub
    Private Sub cboPERSON_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPERSON.SelectedIndexChanged
        ' Ignores the changes raised while Load binds the combo.
        If bLOADINGRECS = True Then Exit Sub
        ' A newly chosen person's sets are listed only if pAuthenticate returns True; otherwise
        ' the available list is emptied.
        If pAuthenticate(New Guid(cboPERSON.SelectedValue.ToString), Me) = True Then
            pLOAD_PIT_ALL(New Guid(cboPERSON.SelectedValue.ToString))
        Else
            lstPITDS_ALL.Items.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Draws a 2-pixel border in the ControlDark color around each combo box that sits directly on
    ''' the form; controls inside group boxes are not visited.
    ''' </summary>
    Private Sub frmPIT_AE_EXT_DS_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        With e.Graphics
            Dim gPen As New Pen(SystemColors.ControlDark, 2)
            For Each ctl As Control In Me.Controls
                If TypeOf ctl Is ComboBox Then
                    .DrawRectangle(gPen, New Rectangle(ctl.Location, ctl.Size))
                End If
            Next
            gPen.Dispose()
            gPen = Nothing
        End With
    End Sub
    Private Sub lstPITDS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPITDS.SelectedIndexChanged
        Dim bSomethingIsSelected As Boolean = False
        ' The loop stops at the first selected item, because any one selected item enables the
        ' button.
        For iCNT As Integer = 0 To lstPITDS.Items.Count - 1
            If lstPITDS.Items(iCNT).Selected = True Then
                bSomethingIsSelected = True
                Exit For
            End If
        Next
        If bSomethingIsSelected = True Then
            btnREM.Enabled = True
        Else
            btnREM.Enabled = False
        End If
    End Sub
    Private Sub lstPITDS_ALL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPITDS_ALL.SelectedIndexChanged
        Dim bSomethingIsSelected As Boolean = False
        For iCNT As Integer = 0 To lstPITDS_ALL.Items.Count - 1
            If lstPITDS_ALL.Items(iCNT).Selected = True Then
                bSomethingIsSelected = True
                Exit For
            End If
        Next
        If bSomethingIsSelected = True Then
            btnADD.Enabled = True
        Else
            btnADD.Enabled = False
        End If
    End Sub

    Private Sub btnREM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnREM.Click
        Dim bSomethingIsSelected As Boolean = False
        Dim iCNT As Integer
        For iCNT = 0 To lstPITDS.Items.Count - 1
            If lstPITDS.Items(iCNT).Selected = True Then
                bSomethingIsSelected = True
                Exit For
            End If
        Next
        ' A list with a single set is never emptied; the user is warned and nothing is removed.
        If lstPITDS.Items.Count = 1 Then
            MessageBox.Show(pDisplayText("Unable to remove the selected data-set. At least one data-set is required for this operation.", 398), pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' iCNT is the index where the loop above stopped, so only the first selected item is
            ' removed.
            lstPITDS.Items(iCNT).Remove()
        End If

    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        Dim bSomethingIsSelected As Boolean = False
        Dim iCNT As Integer
        ' After this loop iCNT points at the first selected available item, and the steps below
        ' use that index.
        For iCNT = 0 To lstPITDS_ALL.Items.Count - 1
            If lstPITDS_ALL.Items(iCNT).Selected = True Then
                bSomethingIsSelected = True
                Exit For
            End If
        Next
        ' The flag is reused to mean that the chosen set is already in the current list.
        bSomethingIsSelected = False

        For iCNT2 As Integer = 0 To lstPITDS.Items.Count - 1
            ' Sets are matched by their GUID tags, so the same set cannot be added twice even from
            ' another person's list.
            If lstPITDS.Items(iCNT2).Tag.ToString = lstPITDS_ALL.Items(iCNT).Tag.ToString Then
                bSomethingIsSelected = True
            End If
        Next

        If bSomethingIsSelected = True Then
            MessageBox.Show(pDisplayText("Unable to add the selected data-set. The data-set is already present in the current data-set selection.", 399), pDisplayText("Warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' The new current-list item copies the name, tag and unit of the available item; the
            ' Active column is not carried over.
            Dim lvi As New ListViewItem(lstPITDS_ALL.Items(iCNT).Text)
            lvi.Tag = lstPITDS_ALL.Items(iCNT).Tag
            lvi.SubItems.Add(lstPITDS_ALL.Items(iCNT).SubItems(1).Text)
            ' The person column shows the person selected when the set is added, and the
            ' item's Name keeps that person's GUID for OK.
            lvi.SubItems.Add(cboPERSON.Text)
            lvi.Name = cboPERSON.SelectedValue.ToString
            lstPITDS.Items.Add(lvi)
            lvi = Nothing

            ' Sets the sorter again so the new item takes its place in name order.
            lstPITDS.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)
            lstPITDS.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If

    End Sub

#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'add the pit series (currently ALL) to the current series of this series being displayed
        'add the pit series to the graph series being displayed
        Dim bREC_ALREADY_EXISTS As Boolean
        ' Sets removed from the list leave the view first.
        sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Where(Function(d) lstPITDS.Items.Cast(Of ListViewItem).Any(Function(i) i.Tag.ToString = d.PIT_GUID.ToString)).ToArray
        'add any selected samples to the grid
        For iCNT As Integer = 0 To lstPITDS.Items.Count - 1
            'see if the pit series is already in the current list of pit series list in eval (if so dont duplicate records)
            bREC_ALREADY_EXISTS = False

            ' Sets already in the view are skipped. Items loaded from the view in pLOAD_curSERIES
            ' always match here, so only items added through btnADD, which keep the owner GUID in
            ' Name, reach the steps below.
            For iCNT2 As Integer = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
                If lstPITDS.Items(iCNT).Tag.ToString = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(iCNT2).PIT_GUID.ToString() Then
                    bREC_ALREADY_EXISTS = True
                    Exit For
                End If
            Next
            If bREC_ALREADY_EXISTS = True Then Continue For

            Dim sTbs(-1) As sPIT_DATASETS
            ' The copy gets one slot more than the view, e.g. 3 entries give indices 0 to 3, and
            ' the new set takes the last slot.
            ReDim Preserve sTbs(sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count)
            For iCNT3 As Integer = 0 To sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS.Count - 1
                sTbs(iCNT3) = sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS(iCNT3)
            Next

            'add this PIT series to the EVAL_INFO file
            Dim sTMP As New sPIT_DATASETS
            sTMP.PIT_GUID = New Guid(lstPITDS.Items(iCNT).Tag.ToString)
            sTMP.PIT_NAME = lstPITDS.Items(iCNT).SubItems(0).Text
            sTMP.PIT_UNIT = lstPITDS.Items(iCNT).SubItems(1).Text
            ' The owner GUID and name are those of the person selected when the set was added.
            sTMP.PERSON_OWNER_GUID = New Guid(lstPITDS.Items(iCNT).Name)
            sTMP.PERSON_OWNER_NAME = lstPITDS.Items(iCNT).SubItems(2).Text
            ' sTbs.Count - 1 is the spare slot left by the ReDim above.
            sTbs(sTbs.Count - 1) = sTMP
            sTMP = Nothing

            ' The view is replaced on each pass, so the check above also sees sets added earlier
            ' in this loop, and a tag listed twice is only added once.
            sV.PIT_ENTRIES_EVENTS.PIT_ADVVIEW_DTS = sTbs
            sTbs = Nothing
            ' Called once for each set that is newly added to the view.
            dbPITDATA_GETMIN()
        Next

        ' OK makes the caller reload the chart.
        Me.DialogResult = DialogResult.OK
        ' Dispose comes after DialogResult is set, so the caller still gets OK.
        Me.Dispose()
    End Sub
End Class
