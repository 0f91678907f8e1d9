' Runs a three-step wizard that exports the selected person's rows from the chosen tables to CSV
' files in a chosen folder. SELECTED_PANEL, moved by Next and Previous, tells pUPDATE_PANELS which
' panel to show and which buttons to enable, and reaching step three starts BackGW. EXPORTLST is
' the shared state: Load fills it, the check handler keeps its eCHECKED flags in step with the
' table list by row index, the worker records each table's outcome in it, and the completion
' handler copies those outcomes into the result list. Closing the form while the worker runs asks
' the worker to cancel and keeps the form open.
Option Explicit On

Public Class frmDB_EXPORT
    ''' <summary>
    ''' Current wizard step, 1 to 3. The Next and Previous handlers keep it inside that range.
    ''' </summary>
    Private SELECTED_PANEL As Integer

    ''' <summary>
    ''' One entry per exportable table, in the same order as the rows of lstTABLES and lstT_EXP.
    ''' List index i, row index i and the row Tag all refer to the same table.
    ''' </summary>
    Private EXPORTLST As New List(Of clsEXPORT_OBJ)

    ''' <summary>
    ''' Hides every panel and resets the navigation buttons first, so each step sets only what it
    ''' needs. Step 1 enables Next only if some table is checked, step 2 only if a folder path is
    ''' typed, and step 3 starts the export.
    ''' </summary>
    Private Sub pUPDATE_PANELS()
        Dim i As Integer, eCHECK As Boolean = False
        pnl1.Visible = False
        pnl2.Visible = False
        pnl3.Visible = False
        btnPREV.Visible = False
        btnNEXT.Visible = False
        btnCANCEL.Enabled = False

        If SELECTED_PANEL = 1 Then
            pnl1.Visible = True
            btnNEXT.Visible = True
            'check if at least one item is checked
            For i = 0 To lstTABLES.Items.Count - 1 Step +1
                If lstTABLES.Items(i).Checked Then
                    eCHECK = True
                    Exit For
                End If
            Next
            If eCHECK Then
                btnNEXT.Enabled = True
            Else
                btnNEXT.Enabled = False
            End If
        ElseIf SELECTED_PANEL = 2 Then
            pnl2.Visible = True
            btnPREV.Visible = True
            btnNEXT.Visible = True
            If String.IsNullOrEmpty(txtPATH.Text) Then
                btnNEXT.Enabled = False
            Else
                btnNEXT.Enabled = True
            End If
        ElseIf SELECTED_PANEL = 3 Then
            pnl3.Visible = True
            btnPREV.Visible = True
            ' Previous stays disabled until RunWorkerCompleted enables it again, so the user
            ' cannot leave step 3 while the export runs.
            btnPREV.Enabled = False
            btnNEXT.Visible = False
            btnCANCEL.Enabled = True
            BackGW.WorkerSupportsCancellation = True
            Cursor = Cursors.WaitCursor
            'reset the export related data
            For i = 0 To EXPORTLST.Count - 1 Step +1
                If EXPORTLST(i).eCHECKED Then
                    EXPORTLST(i).eEXPORTED = False
                    EXPORTLST(i).eEXPORTEDOK = False
                    EXPORTLST(i).eERROR_MSG = String.Empty
                End If
            Next
            lblEXP_STATUS.Text = pDisplayText("Exporting, one moment please...", 271)
            ' Lets the status label repaint before the worker starts.
            Application.DoEvents()
            ' The folder is handed to the worker, which touches no control.
            BackGW.RunWorkerAsync(txtPATH.Text)
        End If
    End Sub

    ''' <summary>
    ''' Fills the source list with one row per EXPORTLST entry. It then copies those rows into the
    ''' result list, adding two empty cells to each row for status and message.
    ''' </summary>
    Private Sub pSETUP_COLS()
        Dim i As Integer, lstITEM As ListViewItem, lstCOLITEMS(0) As ListViewItem, lstITEM2 As ListViewItem

        'SOURCE LISTVIEW SETUP
        lstTABLES.Columns.Clear()
        lstTABLES.Columns.Add("Table")

        ' The array starts with one empty slot and grows only once slot 0 is filled. With 3
        ' entries its size goes 1, 2, 3, and each new item lands in the last slot. With no
        ' entries, slot 0 stays Nothing and no rows are added.
        For i = 0 To EXPORTLST.Count - 1 Step +1
            'create new row if required
            If lstCOLITEMS(0) Is Nothing = False Then
                ReDim Preserve lstCOLITEMS(UBound(lstCOLITEMS) + 1)
            End If
            lstITEM = New ListViewItem(EXPORTLST(i).eNAME.ToArray)
            'store list index on row TAG
            lstITEM.Tag = i.ToString
            'add to row(s) array
            lstCOLITEMS(UBound(lstCOLITEMS)) = lstITEM
            lstITEM = Nothing
        Next
        'add rows to listview
        If lstCOLITEMS(0) Is Nothing = False Then
            lstTABLES.Items.AddRange(lstCOLITEMS)
        End If
        lstCOLITEMS = Nothing
        lstTABLES.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        'DESTINATION LISTVIEW SETUP
        lstT_EXP.Columns.Clear()
        lstT_EXP.Columns.Add("Table")
        lstT_EXP.Columns.Add("Exported")
        lstT_EXP.Columns.Add("Message")
        lstT_EXP.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        'HERE WE COPY THE SOURCE LISTVIEW ITEMS TO THE DESTINATION LISTVIEW
        For Each lstITEM2 In lstTABLES.Items
            ' Clones keep the same order, so row i in the result view still matches EXPORTLST(i).
            lstT_EXP.Items.Add(CType(lstITEM2.Clone(), ListViewItem))
        Next
        'add two more columns...
        For i = 0 To lstT_EXP.Items.Count - 1 Step +1
            ' Creates SubItems(1) and SubItems(2) so the completion handler can write into the
            ' Exported and Message columns.
            lstT_EXP.Items(i).SubItems.Add(String.Empty)
            lstT_EXP.Items(i).SubItems.Add(String.Empty)
        Next
        lstT_EXP.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    ''' <summary>
    ''' Closing while the worker is busy only requests cancellation and keeps the form open. The
    ''' user must close again once the worker has stopped.
    ''' </summary>
    Private Sub frmDB_EXPORT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'backgroundworker still busy?
        If BackGW.IsBusy Then
            BackGW.CancelAsync()
            e.Cancel = True
        Else
            EXPORTLST = Nothing
        End If
    End Sub

    Private Sub frmDB_EXPORT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape goes through the same FormClosing check as any other close.
        If e.KeyCode = Keys.Escape Then Call Me.Close()
    End Sub

    ''' <summary>
    ''' Builds EXPORTLST. Each entry pairs a display name with a table name, and the order of the
    ''' entries here fixes the order of the rows.
    ''' </summary>
    Private Sub frmDB_EXPORT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim oEXP_OBJ As clsEXPORT_OBJ
        'select first screen
        SELECTED_PANEL = 1
        ' Runs before the list is filled, so Next starts disabled on step 1; it is disabled again
        ' at the end of Load.
        Call pUPDATE_PANELS()


        ' The first argument is the display name, which also goes into the CSV file name. The
        ' second is the table name, which is placed straight into the query text.
        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Entries", 12), "ENTRIES")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Files (ref. only; NO DATA!)", 522), "FILES")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Medicine", 6), "MEDICINE")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        ' The two display texts are joined with " - " to form one name.
        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Medicine", 6) & " - " & pDisplayText("Entries", 12), "MEDICINE_ENTRIES")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Physicians", 5), "PHYSICIANS")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Points In Time", 54), "PIT")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Points In Time", 54) & " - " & pDisplayText("Entries", 12), "PIT_ENTRIES")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Topics", 8), "CONDITIONS")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        oEXP_OBJ = New clsEXPORT_OBJ(pDisplayText("Topics", 8) & " - " & pDisplayText("Groups", 272), "TOPIC_GROUPS")
        EXPORTLST.Add(oEXP_OBJ)
        oEXP_OBJ = Nothing

        'Set up listview item imagelist
        Call LWsubICO_INIT(lstT_EXP)
        Call pSETUP_COLS()

        'set default path...
        txtPATH.Text = GetValidFolder(My.Settings.LastOpenFilePath)
        lblINFO.Text = pDisplayText(lblINFO.Text, 267)
        lblINFO1.Text = pDisplayText(lblINFO1.Text, 268)
        lblEXP_INFO.Text = pDisplayText(lblEXP_INFO.Text, 269)
        lblTBL.Text = pDisplayText(lblTBL.Text, 270)
        btnSEL_INV.Text = pDisplayText(btnSEL_INV.Text, 206)
        btnSEL_NONE.Text = pDisplayText(btnSEL_NONE.Text, 207)
        btnSEL_ALL.Text = pDisplayText(btnSEL_ALL.Text, 208)
        btnCANCEL.Text = pDisplayText(btnCANCEL.Text, 97)
        btnNEXT.Enabled = False
    End Sub

    Private Sub btnNEXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEXT.Click
        ' Next is hidden on step 3, so the upper limit of 3 is only a guard.
        If SELECTED_PANEL < 3 Then SELECTED_PANEL += 1
        Call pUPDATE_PANELS()
    End Sub

    Private Sub btnPREV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPREV.Click
        If SELECTED_PANEL > 1 Then SELECTED_PANEL -= 1
        Call pUPDATE_PANELS()
    End Sub

    ''' <summary>
    ''' Rebuilds every eCHECKED flag from the list on each change, relying on row i matching
    ''' EXPORTLST(i). Next becomes enabled as soon as any row is found checked.
    ''' </summary>
    Private Sub lstTABLES_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstTABLES.ItemChecked
        Dim i As Integer

        btnNEXT.Enabled = False

        For i = 0 To lstTABLES.Items.Count - 1 Step +1
            If lstTABLES.Items(i).Checked Then
                EXPORTLST(i).eCHECKED = True
                If btnNEXT.Enabled = False Then btnNEXT.Enabled = True
            Else
                EXPORTLST(i).eCHECKED = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each change to Checked raises ItemChecked, which keeps EXPORTLST and the Next button in
    ''' step.
    ''' </summary>
    Private Sub btnSEL_INV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSEL_INV.Click
        Dim i As Integer
        For i = 0 To lstTABLES.Items.Count - 1 Step +1
            If lstTABLES.Items(i).Checked Then
                lstTABLES.Items(i).Checked = False
            Else
                lstTABLES.Items(i).Checked = True
            End If
        Next
    End Sub

    Private Sub btnSEL_NONE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSEL_NONE.Click
        Dim i As Integer
        For i = 0 To lstTABLES.Items.Count - 1 Step +1
            lstTABLES.Items(i).Checked = False
        Next
    End Sub

    Private Sub btnSEL_ALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSEL_ALL.Click
        Dim i As Integer
        For i = 0 To lstTABLES.Items.Count - 1 Step +1
            lstTABLES.Items(i).Checked = True
        Next
    End Sub

    Private Sub btnSELFOLDER_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSELFOLDER.Click
        Dim eBROWSE As FolderBrowserDialog = New FolderBrowserDialog

        eBROWSE.RootFolder = Environment.SpecialFolder.Desktop
        eBROWSE.SelectedPath = GetValidFolder(My.Settings.LastOpenFilePath)
        eBROWSE.Description = pDisplayText("Select the folder where the exported data will be saved.", 268)

        eBROWSE.ShowNewFolderButton = True
        If eBROWSE.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPATH.Text = eBROWSE.SelectedPath
            ' Saved in settings so the dialog and Load start from this folder next time.
            My.Settings.LastOpenFilePath = eBROWSE.SelectedPath
        End If
        eBROWSE.Dispose()
        eBROWSE = Nothing
    End Sub

    ''' <summary>
    ''' Also fires when Load sets the default path, so step 2 starts with Next matching the path.
    ''' </summary>
    Private Sub txtPATH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPATH.TextChanged
        If String.IsNullOrEmpty(txtPATH.Text) Then
            btnNEXT.Enabled = False
        Else
            btnNEXT.Enabled = True
        End If
    End Sub

#Region "BACKWORKER"

    ''' <summary>
    ''' For each checked table, reads the rows whose PERSON_GUID is the selected person and writes
    ''' them to a CSV file. Results are stored in EXPORTLST flags rather than in controls, and
    ''' RunWorkerCompleted displays them.
    ''' </summary>
    Private Sub BackGW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackGW.DoWork
        Dim EXPORT_PATH As String, i As Integer
        Try
            Dim eCMD As New SqlServerCe.SqlCeCommand, ePERSON As sPERSON_TYPE, eString() As String, eSQL As String = String.Empty
            'Prepare command object and parameter
            With eCMD
                .Connection = sV.DATA.DBCONN
                .Parameters.Clear()
                ' One parameter serves every table, because each query filters on PERSON_GUID.
                .Parameters.Add("@GUID", SqlDbType.UniqueIdentifier).Value = sV.CUR_GUID.SELECTED_PERSON_GUID
            End With


            For i = 0 To EXPORTLST.Count - 1 Step +1


                If EXPORTLST(i).eCHECKED Then
                    ' Marked as attempted before the query runs, so the completion handler shows a
                    ' row for this table even if the export fails.
                    EXPORTLST(i).eEXPORTED = True
                    'build SQL statement...
                    If EXPORTLST(i).eTABLE_NAME = "FILES" Then
                        'HERE WE CREATE A CUSTOM QUERY, BUT WE DO NOT DO THIS FOR ANY OTHER TABLE, BECAUSE WE WANT TO EXPORT 
                        'ALL THE COLUMNS EXCEPT FOR THE [DATA] COLUMN...
                        eCMD.CommandText = "SELECT GUID,PERSON_GUID,FILENAME,FILESIZE,FILEDATE FROM " & EXPORTLST(i).eTABLE_NAME & " WHERE PERSON_GUID=@GUID"

                    Else
                        ' Every other table exports all of its columns.
                        eCMD.CommandText = "SELECT * FROM " & EXPORTLST(i).eTABLE_NAME & " WHERE PERSON_GUID=@GUID"
                    End If
                    sV.DATA.DB_Reader = eCMD.ExecuteReader()

                    'selected cancel?
                    If BackGW.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    End If

                    ' For a folder D, person name A and display name Medicine, the path is
                    ' D\A.Medicine.csv.
                    EXPORT_PATH = CStr(e.Argument) & "\" & dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID).NAME & "." & EXPORTLST(i).eNAME & ".csv"

                    'Check if file exists 
                    If DoesFileExists(EXPORT_PATH) Then
                        EXPORTLST(i).eERROR_MSG = pDisplayText("File already exists.", 273)
                    ElseIf ExportDataTableToCSV(EXPORT_PATH, ConvertDecryptDataReader2DataTable(sV.DATA.DB_Reader), True, False) = True Then
                        EXPORTLST(i).eEXPORTEDOK = True
                    Else
                        EXPORTLST(i).eEXPORTEDOK = False
                        EXPORTLST(i).eERROR_MSG = pDisplayText("Export error.", 274)
                    End If

                    'selected cancel?
                    If BackGW.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    End If
                End If
            Next

            eCMD.Dispose()
            eCMD = Nothing

        Catch ex As Exception
            ' An exception ends the whole loop, so tables after the failing one are not exported.
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the worker ends, whether cancelled or not. Row i gets image 0 and the success
    ''' text, or image 1 and the stored error message. Tables that were never attempted keep empty
    ''' cells.
    ''' </summary>
    Private Sub BackGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackGW.RunWorkerCompleted
        Dim i As Integer

        For i = 0 To EXPORTLST.Count - 1 Step +1
            If EXPORTLST(i).eEXPORTED Then
                If EXPORTLST(i).eEXPORTEDOK Then
                    Call ListView_SetSubItemImageIndex(lstT_EXP.Handle, i, lstT_EXP.Columns(1).Index, 0)
                    lstT_EXP.Items(i).SubItems(2).Text = pDisplayText("Export success.", 275)
                Else
                    Call ListView_SetSubItemImageIndex(lstT_EXP.Handle, i, lstT_EXP.Columns(1).Index, 1)
                    lstT_EXP.Items(i).SubItems(2).Text = EXPORTLST(i).eERROR_MSG
                End If
            End If
        Next

        ' Previous is enabled again so the user can go back and run another export.
        btnPREV.Enabled = True
        btnCANCEL.Enabled = False
        lstT_EXP.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        lblEXP_STATUS.Text = pDisplayText("Export finished.", 275)
        Cursor = Cursors.Default

        MessageBox.Show(pDisplayText("Export finished.", 275), "MedRec", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        ' Only sets a request flag; the worker stops at its next cancellation check.
        BackGW.CancelAsync()
    End Sub

#End Region

End Class
