' Runs a four-step wizard that imports CSV files from a chosen folder into the application's
' tables. Step 1 scans the folder. Step 2 lets the user check files and assign each one a
' destination table through a combo box laid over the list. Step 3 confirms the count. Step 4
' turns the checked rows into clsIMPORT_OBJ entries and hands them to a BackgroundWorker. The
' worker imports them one file at a time through clsIMPORT, in the table order of arrTABLES. The
' localized table names in arrTABLES are the shared key that links list rows, import objects and
' the worker's loop, so their texts and order must stay consistent across all of these methods.
Imports System.ComponentModel
Imports System.IO

Public Class frmDB_IMPORT

    ''' <summary>
    ''' Used to marshal a report index to pUpdateUI; the index travels through ReportProgress's
    ''' percentage argument.
    ''' </summary>
    Private Delegate Sub pUpdateUIInvoker(ByVal IDX As Integer)

    ''' <summary>
    ''' Current wizard step, kept between 1 and 4 by btnNEXT_Click and btnPREV_Click; pUPDATE_PANELS
    ''' acts on it.
    ''' </summary>
    Private SELECTED_PANEL As Integer
    ''' <summary>
    ''' Fore color of a normal destination cell, captured in SeekFiles so pALLOW_NEXT_TBLS_CTRL can
    ''' undo the red highlight.
    ''' </summary>
    Private COLOR_DEFAULT As Color
    ''' <summary>
    ''' True while SeekFiles fills the list, so ItemChecked events reaching pALLOW_NEXT_TBLS_CTRL
    ''' are ignored during the fill.
    ''' </summary>
    Private bLOADING As Boolean
    ''' <summary>
    ''' File list for step 2; column 0 is the file name, column 1 the destination table text, and
    ''' each item's Tag holds the full file path.
    ''' </summary>
    Private WithEvents lstTABLES As New clsLV_CBox

    ''' <summary>
    ''' Localized table names; index 0 is the "Select table" placeholder and indexes 1 to 8 give
    ''' both the combo box entries and the order in which tables are imported.
    ''' </summary>
    Private arrTABLES() As String
    ''' <summary>
    ''' Import jobs built by pSETUP_COLS from the checked rows, in arrTABLES order.
    ''' </summary>
    Private IMPORTCOL() As clsIMPORT_OBJ

    ''' <summary>
    ''' Per-file results filled by the worker and read by pUpdateUI by index; cleared when the
    ''' worker completes.
    ''' </summary>
    Private sIMP_RPT_STRUC() As sIMPORT_REPORT_STRUC

    ''' <summary>
    ''' Copy of one file's import outcome plus the file path, so the UI thread can show it after the
    ''' worker moves on.
    ''' </summary>
    Public Structure sIMPORT_REPORT_STRUC
        Dim ROWS_BAD As Integer
        Dim ROWS_BAD_CREATE As Integer
        Dim ROWS_IMPORTED As Integer
        Dim ERR As Boolean
        Dim ERR_MSG As String
        Dim FILE As String
    End Structure


    ''' <summary>
    ''' Destination tables as this form knows them; pCONV_TABLE_TO_TEXT maps each one back to its
    ''' arrTABLES text.
    ''' </summary>
    Public Enum eTOTABLE
        ENTRIES
        MEDICINE
        MEDICINE_ENTRIES
        PHYSICIANS
        PIT
        PIT_ENTRIES
        TOPICS
        TOPIC_GROUPS
    End Enum


    ''' <summary>
    ''' Shows the panel for SELECTED_PANEL and sets the navigation buttons; each step decides for
    ''' itself when Next becomes enabled.
    ''' </summary>
    Private Sub pUPDATE_PANELS()

        Dim ct, x As Integer, bCNT As Boolean = True

        ' Hide everything first, so only the panel chosen below ends up visible.
        pnl1.Visible = False
        pnl2.Visible = False
        pnl4.Visible = False

        btnPREV.Visible = False
        btnNEXT.Visible = False

        ' Cancel only makes sense while the import of step 4 runs.
        btnCANCEL.Enabled = False

        pnl1.Visible = False
        pnl2.Visible = False
        pnl3.Visible = False
        pnl4.Visible = False

        If SELECTED_PANEL = 1 Then

            'DATA TO IMPORT

            pnl1.Visible = True
            ' Next stays disabled unless the folder holds at least one CSV file.
            btnNEXT.Visible = True
            btnNEXT.Enabled = False

            If txtPATH.Text.Length <> 0 Then

                ' Returning to step 1 rescans the folder, which clears the list and discards
                ' earlier checks and table choices.
                ct = SeekFiles(txtPATH.Text)
                If ct > 0 Then
                    lblFILEN.Text = ct.ToString
                    btnNEXT.Enabled = True
                End If
            End If

        ElseIf SELECTED_PANEL = 2 Then

            'LOOKUP TABLES

            pnl2.Visible = True

            btnPREV.Visible = True
            btnNEXT.Visible = True

            ' Next in step 2 depends on every checked file having a table.
            pALLOW_NEXT_TBLS_CTRL()

        ElseIf SELECTED_PANEL = 3 Then

            'VALUES TO ENTER using mouse

            For x = 0 To lstTABLES.Items.Count - 1
                ' Count only checked files, the ones pSETUP_COLS will turn into import jobs.
                If lstTABLES.Items(x).Checked Then
                    ct += 1
                End If
            Next
            lbl_1.Text = ct.ToString
            ' Shows the name of the currently selected person.
            lblP.Text = dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID).NAME

            pnl3.Visible = True
            btnNEXT.Visible = True
            btnNEXT.Enabled = True
            btnPREV.Visible = True
            btnPREV.Enabled = True

        ElseIf SELECTED_PANEL = 4 Then

            'IMPORT START

            pnl4.Visible = True
            btnPREV.Visible = True
            ' Going back is blocked until BackGW_RunWorkerCompleted re-enables it.
            btnPREV.Enabled = False
            btnNEXT.Visible = False

            lstT_IMP.Items.Clear()
            btnCANCEL.Enabled = True

            ' Pumps messages so the panel and wait cursor paint before the import starts.
            Application.DoEvents()
            Cursor = Cursors.WaitCursor

            lblIMP_STATUS.Text = pDisplayText("Importing, one moment please...", 529)
            Application.DoEvents()

            ' The import list must be complete before the worker starts, because DoWork reads
            ' IMPORTCOL without locking.
            pSETUP_COLS()
            ' These flags are needed for btnCANCEL_Click and for per-file ReportProgress calls to
            ' work.
            BackGW.WorkerSupportsCancellation = True
            BackGW.WorkerReportsProgress = True
            Application.DoEvents()

            BackGW.RunWorkerAsync()

        End If

    End Sub
    Private Sub frmDB_IMPORT_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A running import is cancelled and the form stays open until the worker has ended.
        If BackGW.IsBusy Then
            BackGW.CancelAsync()
            e.Cancel = True
        Else
            ' Releases the import jobs once no worker can still be reading them.
            IMPORTCOL = Nothing
        End If

    End Sub
    Private Sub frmDB_IMPORT_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form; while an import runs, FormClosing turns this into a cancel
        ' request.
        If e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Localizes the captions, builds the table list and the combo box entries, restores the last
    ''' folder and opens step 1.
    ''' </summary>
    Private Sub frmDB_IMPORT_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim x As Integer

        LWsubICO_INIT(lstT_IMP)

        ' The checkbox list is created in code and placed below the step 2 header.
        pnl2.Controls.Add(lstTABLES)
        With lstTABLES
            .Location = New Point(0, 40)
            .Size = New Size(420, 189)
        End With

        lblINFO.Text = pDisplayText(lblINFO.Text, 509)
        lblINFO1.Text = pDisplayText(lblINFO1.Text, 508)
        lblEXP_INFO.Text = pDisplayText(lblEXP_INFO.Text, 510) & ":"
        lblFILEN.Text = "0"

        lblTBL.Text = pDisplayText(lblTBL.Text, 511)

        btnCANCEL.Text = pDisplayText(btnCANCEL.Text, 97)

        lbl1.Text = pDisplayText(lbl1.Text, 514) & ":"
        lbl2.Text = pDisplayText(lbl2.Text, 515) & ":"
        chkKEEPGUID.Text = pDisplayText(chkKEEPGUID.Text, 516)
        lblWARN.Text = pDisplayText(lblWARN.Text, 517)

        lblREADY.Text = pDisplayText(lblREADY.Text, 521)

        btnSEL_INV.Text = pDisplayText(btnSEL_INV.Text, 206)
        btnSEL_NONE.Text = pDisplayText(btnSEL_NONE.Text, 207)
        btnSEL_ALL.Text = pDisplayText(btnSEL_ALL.Text, 208)

        ' For non-English languages the notes text gets a translated prefix; the table names are
        ' appended after that in every case.
        If sV.MEDREC_LANG.LANGUAGE_NON_ENGLISH Then

            txtNOTES.Text = pDisplayText(String.Empty, 518) & ": "
            txtNOTES.Text &= pDisplayText(String.Empty, 519) & " "
            txtNOTES.Text &= pDisplayText(String.Empty, 520) & ":" & ControlChars.CrLf

        End If

        With lstT_IMP
            .Columns(0).Text = pDisplayText(lstT_IMP.Columns(0).Text, 308)
            .Columns(1).Text = pDisplayText(lstT_IMP.Columns(1).Text, 525)
            .Columns(2).Text = pDisplayText(lstT_IMP.Columns(2).Text, 20)
            .Columns(3).Text = pDisplayText(lstT_IMP.Columns(3).Text, 526)
            .Columns(4).Text = pDisplayText(lstT_IMP.Columns(4).Text, 527)
        End With

        With lstTABLES
            .View = View.Details
            .FullRowSelect = True
            .CheckBoxes = True
            .Columns.Add(pDisplayText("File", 308))
            .Columns.Add(pDisplayText("To table", 513))
        End With

        lstT_IMP.SmallImageList = imgICO

        ' Index 0 is the placeholder; the order of indexes 1 to 8 is also the import order in
        ' BackGW_DoWork.
        ReDim arrTABLES(8)
        arrTABLES(0) = pDisplayText("Select table", 512)
        arrTABLES(1) = pDisplayText("Topics", 8) & " - " & pDisplayText("Groups", 272)
        arrTABLES(2) = pDisplayText("Topics", 8)
        arrTABLES(3) = pDisplayText("Physicians", 5)
        arrTABLES(4) = pDisplayText("Entries", 12)
        arrTABLES(5) = pDisplayText("Medicine", 6)
        arrTABLES(6) = pDisplayText("Medicine", 6) & " - " & pDisplayText("Entries", 12)
        arrTABLES(7) = pDisplayText("Points In Time", 54)
        arrTABLES(8) = pDisplayText("Points In Time", 54) & " - " & pDisplayText("Entries", 12)


        For x = 0 To arrTABLES.GetUpperBound(0)
            cboTABLE.Items.Add(arrTABLES(x))
        Next

        ' Names four of the tables in the notes text: entries, medicine entries, points in time
        ' and points-in-time entries.
        txtNOTES.Text = txtNOTES.Text & arrTABLES(4) & ", " & arrTABLES(6) & ", " & arrTABLES(7) & ", " _
            & arrTABLES(8) & "."

        ' Starts the combo box on the "Select table" placeholder.
        cboTABLE.SelectedIndex = 0

        ' Restores the folder saved by btnSELFOLDER_Click.
        txtPATH.Text = GetValidFolder(My.Settings.LastOpenFilePath)

        SELECTED_PANEL = 1
        pUPDATE_PANELS()

    End Sub
    ''' <summary>
    ''' Builds IMPORTCOL from the checked list rows by matching each row's destination text against
    ''' arrTABLES, table by table.
    ''' </summary>
    Private Sub pSETUP_COLS()

        Dim LVOBJ As clsIMPORT_OBJ, x, y As Integer

        Try

            ' A one-slot array whose empty slot 0 marks "no job yet".
            ReDim IMPORTCOL(0)

            ' The outer loop over tables, starting at 1 to skip the placeholder, puts jobs in
            ' table order. For example, a checked Entries file found before a Topics file still
            ' lands after it.
            For y = 1 To arrTABLES.GetUpperBound(0)
                For x = 0 To lstTABLES.Items.Count - 1
                    If lstTABLES.Items(x).SubItems(1).Text = arrTABLES(y) _
                        AndAlso lstTABLES.Items(x).Checked Then

                        ' The constructor's table argument is a placeholder; eTBL is set from the
                        ' row's text below.
                        LVOBJ = New clsIMPORT_OBJ(String.Empty, _
                                                  clsIMPORT_OBJ.eTOTABLE.TOPIC_GROUPS, _
                                                  False)

                        ' The row Tag holds the full path set in SeekFiles.
                        LVOBJ.eFILEPATH = lstTABLES.Items(x).Tag.ToString
                        LVOBJ.eKEEP_GUID_IF_POSSIBLE = chkKEEPGUID.Checked

                        ' Each branch rebuilds the same text used to fill arrTABLES in
                        ' frmDB_IMPORT_Load, so the comparison holds in any language.
                        If arrTABLES(y) = pDisplayText("Topics", 8) & " - " & pDisplayText("Groups", 272) Then
                            LVOBJ.eTBL = clsIMPORT_OBJ.eTOTABLE.TOPIC_GROUPS
                        ElseIf arrTABLES(y) = pDisplayText("Topics", 8) Then
                            LVOBJ.eTBL = clsIMPORT_OBJ.eTOTABLE.TOPICS
                        ElseIf arrTABLES(y) = pDisplayText("Physicians", 5) Then
                            LVOBJ.eTBL = clsIMPORT_OBJ.eTOTABLE.PHYSICIANS
                        ElseIf arrTABLES(y) = pDisplayText("Entries", 12) Then
                            LVOBJ.eTBL = clsIMPORT_OBJ.eTOTABLE.ENTRIES
                        ElseIf arrTABLES(y) = pDisplayText("Medicine", 6) Then
                            LVOBJ.eTBL = clsIMPORT_OBJ.eTOTABLE.MEDICINE
                        ElseIf arrTABLES(y) = pDisplayText("Medicine", 6) & " - " & pDisplayText("Entries", 12) _
                        Then
                            LVOBJ.eTBL = clsIMPORT_OBJ.eTOTABLE.MEDICINE_ENTRIES
                        ElseIf arrTABLES(y) = pDisplayText("Points In Time", 54) Then
                            LVOBJ.eTBL = clsIMPORT_OBJ.eTOTABLE.PIT
                        ElseIf arrTABLES(y) = pDisplayText("Points In Time", 54) & " - " & pDisplayText("Entries", 12) Then
                            LVOBJ.eTBL = clsIMPORT_OBJ.eTOTABLE.PIT_ENTRIES
                        Else
                            Throw New Exception("unknown table destination")
                        End If

                        ' The array grows only once slot 0 is used, so the first job fills the
                        ' initial slot.
                        If Not IMPORTCOL(0) Is Nothing Then
                            ReDim Preserve IMPORTCOL(IMPORTCOL.GetUpperBound(0) + 1)
                        End If

                        IMPORTCOL(IMPORTCOL.GetUpperBound(0)) = LVOBJ
                        LVOBJ = Nothing

                    End If
                Next
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                            & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                            Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." _
                            & Reflection.MethodInfo.GetCurrentMethod.Name, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub
    ''' <summary>
    ''' Lets the user pick a folder, stores it for later sessions and rescans it.
    ''' </summary>
    Private Sub btnSELFOLDER_Click(sender As System.Object, e As System.EventArgs) Handles btnSELFOLDER.Click
        Dim dirDIALOG As New FolderBrowserDialog
        Dim ct As Integer

        dirDIALOG.RootFolder = Environment.SpecialFolder.Desktop
        dirDIALOG.SelectedPath = GetValidFolder(My.Settings.LastOpenFilePath)
        dirDIALOG.Description = pDisplayText("Select the folder where the files are located.", 508)
        dirDIALOG.ShowNewFolderButton = False
        If dirDIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtPATH.Text = dirDIALOG.SelectedPath
            My.Settings.LastOpenFilePath = dirDIALOG.SelectedPath
        End If
        dirDIALOG.Dispose()
        dirDIALOG = Nothing

        Application.DoEvents()

        ' The scan uses the saved setting, so after a cancelled dialog the previously saved folder
        ' is scanned again.
        ct = SeekFiles(My.Settings.LastOpenFilePath)
        If ct > 0 Then
            lblFILEN.Text = ct.ToString
            btnNEXT.Enabled = True
        Else
            lblFILEN.Text = "0"
            btnNEXT.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Finds which table a file name refers to by splitting it on "." and looking for a part equal
    ''' to one arrTABLES entry. For example, if the localized name is "Topics", then "Topics.csv"
    ''' gives the parts "Topics" and "csv" and returns 2. The first matching part wins. Without a
    ''' match, or on error, it returns -1.
    ''' </summary>
    Private Function SeekTableNamesFileMatch(strSEARCHWRD As String) As Integer

        Dim X As Integer = -1
        Dim strSPLIT() As String
        Dim y As Integer

        Try
            strSPLIT = strSEARCHWRD.Split(CChar("."))
            If Not strSPLIT Is Nothing Then
                For y = 0 To strSPLIT.GetUpperBound(0)
                    X = -1
                    ' Array.IndexOf compares whole strings, so case and spacing must match
                    ' exactly.
                    X = Array.IndexOf(arrTABLES, strSPLIT(y))
                    If Not X = -1 Then
                        Exit For
                    End If
                Next
            End If
            strSPLIT = Nothing

            Return X

        Catch ex As Exception
            Return -1
        End Try


    End Function
    ''' <summary>
    ''' Fills the step 2 list with the folder's CSV files, pre-assigns a table where the file name
    ''' matches one, sizes the destination column and returns the number of CSV files found; it
    ''' returns 0 after an error.
    ''' </summary>
    Private Function SeekFiles(ByVal PATH As String) As Integer

        'SEEK ALL FILES IN SELECTED PATH
        'note: THE ONLY FILES LOOKED UP ARE CSV FILES

        Dim EXT As String
        Dim arrFILELIST() As String = Nothing
        Dim GRF As Graphics
        Dim MAXLEN_STR As Integer = 0

        Try
            Cursor = Cursors.WaitCursor
            ' Suppresses pALLOW_NEXT_TBLS_CTRL while items are added.
            bLOADING = True
            arrFILELIST = Directory.GetFiles(PATH)

            Dim LVITM As ListViewItem
            Dim LVITMRRAY(0) As ListViewItem
            Dim ct As Integer = 0, X As Integer, y As Integer
            Dim SIZE As System.Drawing.SizeF

            lstTABLES.Items.Clear()

            For Each EXT In arrFILELIST

                ' Only the lower-cased extension is compared, so ".CSV" files are included too.
                If GetFileExtension(EXT).ToLower = ".csv" Then

                    ct += 1

                    ' Same grow-after-first-use pattern as IMPORTCOL, so all items can be added
                    ' with one AddRange.
                    If Not LVITMRRAY(0) Is Nothing Then
                        ReDim Preserve LVITMRRAY(LVITMRRAY.GetUpperBound(0) + 1)
                    End If

                    LVITM = New ListViewItem(DoRemovePathRetFileName(EXT).ToArray)
                    ' The full path is kept for the import; the visible text is only the file
                    ' name.
                    LVITM.Tag = EXT

                    X = SeekTableNamesFileMatch(DoRemovePathRetFileName(EXT))

                    If X = -1 Then
                        ' The subitem Tag records the assignment state: "SEL_TABLE" means no table
                        ' yet, and pALLOW_NEXT_TBLS_CTRL and the Leave handler read it.
                        LVITM.SubItems.Add(String.Empty).Tag = "SEL_TABLE"
                    Else
                        LVITM.SubItems.Add(arrTABLES(X)).Tag = "USR_CHANGED"
                    End If

                    ' Needed so the destination cell can get its own color, such as the red
                    ' highlight.
                    LVITM.UseItemStyleForSubItems = False
                    LVITMRRAY(LVITMRRAY.GetUpperBound(0)) = LVITM
                    LVITM = Nothing

                End If

            Next

            If Not LVITMRRAY(0) Is Nothing Then
                lstTABLES.Items.AddRange(LVITMRRAY)
            End If

            If lstTABLES.Items.Count > 0 Then
                ' Remembers the normal cell color before any cell is turned red.
                COLOR_DEFAULT = lstTABLES.Items(0).SubItems(1).ForeColor
            End If

            LVITMRRAY = Nothing
            arrFILELIST = Nothing
            lstTABLES.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

            MAXLEN_STR = 0
            ' Measures each combo entry so the destination column is wide enough for the longest
            ' name. For example, a widest text of 200 pixels gives a column of 220.
            GRF = CreateGraphics()

            For y = 0 To cboTABLE.Items.Count - 1
                SIZE = GRF.MeasureString(Convert.ToString(cboTABLE.Items(y)), _
                                         cboTABLE.Font)

                If SIZE.Width > MAXLEN_STR Then
                    MAXLEN_STR = CInt(SIZE.Width)
                End If

            Next
            GRF.Dispose()
            GRF = Nothing
            SIZE = Nothing

            lstTABLES.Columns(1).Width = CInt(MAXLEN_STR * 1.1)

            bLOADING = False
            Cursor = Cursors.Default

            Return ct

        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                             & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                             Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." _
                             & Reflection.MethodInfo.GetCurrentMethod.Name, _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Moves forward one step, never past 4, and redraws the wizard.
    ''' </summary>
    Private Sub btnNEXT_Click(sender As System.Object, e As System.EventArgs) Handles btnNEXT.Click

        If SELECTED_PANEL < 4 Then SELECTED_PANEL += 1

        pUPDATE_PANELS()
    End Sub
    ''' <summary>
    ''' Moves back one step, never below 1; going back to step 1 rescans the folder.
    ''' </summary>
    Private Sub btnPREV_Click(sender As System.Object, e As System.EventArgs) Handles btnPREV.Click

        If SELECTED_PANEL > 1 Then SELECTED_PANEL -= 1

        pUPDATE_PANELS()
    End Sub
    ''' <summary>
    ''' Enter applies the combo text to the selected rows and hides the combo; the subitem Tag and
    ''' the Next state are updated in cboTABLE_Leave.
    ''' </summary>
    Private Sub cboTABLE_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboTABLE.KeyPress
        Dim y As Integer

        Select Case e.KeyChar

            Case ControlChars.Cr

                For y = 0 To lstTABLES.Items.Count - 1
                    If lstTABLES.Items(y).Selected Then
                        lstTABLES.Items(y).SubItems(1).Text = cboTABLE.Text
                    End If
                Next

                cboTABLE.Visible = False

        End Select

    End Sub
    ''' <summary>
    ''' Enables Next only when at least one file is checked and every checked file has a table. A
    ''' checked file without a table gets red "Select table" text, and the loop stops there, so rows
    ''' after it are not recolored. For example, with row 0 checked and assigned and row 1 checked
    ''' and unassigned, Next is disabled. With nothing checked, Next is also disabled.
    ''' </summary>
    Private Sub pALLOW_NEXT_TBLS_CTRL()

        Dim X As Integer, bALLOW_IMPORT As Boolean = False

        If bLOADING Then Exit Sub

        For X = 0 To lstTABLES.Items.Count - 1
            If lstTABLES.Items(X).Checked Then
                If Not lstTABLES.Items(X).SubItems(1).Tag.ToString = "SEL_TABLE" Then
                    lstTABLES.Items(X).SubItems(1).ForeColor = COLOR_DEFAULT
                    bALLOW_IMPORT = True
                Else
                    lstTABLES.Items(X).SubItems(1).Text = pDisplayText("Select table", 512)
                    lstTABLES.Items(X).SubItems(1).ForeColor = Color.Red
                    bALLOW_IMPORT = False
                    Exit For
                End If
            Else
                ' Unchecked rows lose any earlier red highlight, since they no longer block the
                ' import.
                If lstTABLES.Items(X).SubItems(1).ForeColor = Color.Red Then
                    lstTABLES.Items(X).SubItems(1).ForeColor = COLOR_DEFAULT
                End If
            End If
        Next X

        If bALLOW_IMPORT Then
            btnNEXT.Enabled = True
        Else
            btnNEXT.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Commits the combo choice to the selected rows and records through the Tag whether a real
    ''' table or the placeholder was chosen, then rechecks whether Next is allowed.
    ''' </summary>
    Private Sub cboTABLE_Leave(sender As Object, e As System.EventArgs) Handles cboTABLE.Leave
        Dim y As Integer

        For y = 0 To lstTABLES.Items.Count - 1
            If lstTABLES.Items(y).Selected Then

                lstTABLES.Items(y).SubItems(1).Text = cboTABLE.Text

                If cboTABLE.Text = pDisplayText("Select table", 512) Then
                    lstTABLES.Items(y).SubItems(1).Tag = "SEL_TABLE"
                Else
                    lstTABLES.Items(y).SubItems(1).Tag = "USR_CHANGED"
                End If

            End If
        Next

        cboTABLE.Visible = False
        pALLOW_NEXT_TBLS_CTRL()
    End Sub
    ''' <summary>
    ''' Checking or unchecking a file can change whether the import may proceed.
    ''' </summary>
    Private Sub lstTABLES_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstTABLES.ItemChecked
        pALLOW_NEXT_TBLS_CTRL()
    End Sub
    ''' <summary>
    ''' Opens the table combo box over the destination cell of the clicked row. Unmatched rows have
    ''' an empty cell until they are checked and pALLOW_NEXT_TBLS_CTRL writes "Select table" into
    ''' it, so only then can their table be chosen.
    ''' </summary>
    Private Sub lstTABLES_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstTABLES.MouseUp

        Dim LVIT As ListViewItem = lstTABLES.GetItemAt(e.X, e.Y), r As Rectangle, intCOL As Integer

        If Not LVIT Is Nothing Then

            With lstTABLES.HitTest(e.Location)
                ' Finds which column was clicked; only column 1 is editable.
                intCOL = .Item.SubItems.IndexOf(.SubItem)
            End With

            If intCOL = 1 Then

                If LVIT.SubItems(1).Text <> String.Empty Then

                    ' Next stays disabled while a choice is open; cboTABLE_Leave decides again.
                    btnNEXT.Enabled = False

                    lstTABLES.EnsureVisibleSubItem(LVIT, 1)

                    r = LVIT.SubItems(1).Bounds

                    ' Fits the combo to the visible part of the cell. A cell scrolled fully out of
                    ' view to the left is skipped, a partly hidden one is shortened, and nothing
                    ' is made wider than the list.
                    If r.Left + lstTABLES.Columns(1).Width < 0 Then

                        Exit Sub

                    ElseIf r.Left < 0 Then

                        If r.Left + lstTABLES.Columns(1).Width > lstTABLES.Width Then
                            r.Width = lstTABLES.Width
                        Else
                            r.Width = lstTABLES.Columns(1).Width + r.Left
                        End If

                    Else

                        If lstTABLES.Columns(1).Width > lstTABLES.Width Then
                            r.Width = lstTABLES.Width
                        Else
                            r.Width = lstTABLES.Columns(1).Width
                        End If

                    End If

                    ' The cell bounds are relative to the list; adding the list's position lines
                    ' the combo up with the cell in the list's container.
                    r.Y += lstTABLES.Top
                    r.X += lstTABLES.Left

                    cboTABLE.Bounds = r
                    cboTABLE.Text = LVIT.SubItems(1).Text
                    cboTABLE.Visible = True
                    cboTABLE.BringToFront()
                    cboTABLE.Focus()
                    cboTABLE.DroppedDown = True
                    r = Nothing

                End If

            End If

        End If
        LVIT = Nothing
    End Sub
    ''' <summary>
    ''' Inverts the check of every row; each change raises ItemChecked and so rechecks the Next
    ''' state.
    ''' </summary>
    Private Sub btnSEL_INV_Click(sender As System.Object, e As System.EventArgs) Handles btnSEL_INV.Click
        Dim x As Integer

        For x = 0 To lstTABLES.Items.Count - 1
            If lstTABLES.Items(x).Checked Then
                lstTABLES.Items(x).Checked = False
            Else
                lstTABLES.Items(x).Checked = True
            End If
        Next

    End Sub
    Private Sub btnSEL_NONE_Click(sender As System.Object, e As System.EventArgs) Handles btnSEL_NONE.Click
        Dim x As Integer
        For x = 0 To lstTABLES.Items.Count - 1
            lstTABLES.Items(x).Checked = False
        Next
    End Sub

    Private Sub btnSEL_ALL_Click(sender As System.Object, e As System.EventArgs) Handles btnSEL_ALL.Click
        Dim x As Integer
        For x = 0 To lstTABLES.Items.Count - 1
            lstTABLES.Items(x).Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Gives the same localized text as the matching arrTABLES entry, so the worker can group jobs
    ''' by table. An unlisted value returns Nothing, which matches no entry.
    ''' </summary>
    Private Function pCONV_TABLE_TO_TEXT(ByVal eTBL As eTOTABLE) As String

        Select Case eTBL

            Case eTOTABLE.TOPIC_GROUPS

                Return pDisplayText("Topics", 8) & " - " & pDisplayText("Groups", 272)

            Case eTOTABLE.TOPICS

                Return pDisplayText("Topics", 8)

            Case eTOTABLE.PHYSICIANS

                Return pDisplayText("Physicians", 5)

            Case eTOTABLE.ENTRIES

                Return pDisplayText("Entries", 12)

            Case eTOTABLE.MEDICINE

                Return pDisplayText("Medicine", 6)

            Case eTOTABLE.MEDICINE_ENTRIES

                Return pDisplayText("Medicine", 6) & " - " & pDisplayText("Entries", 12)

            Case eTOTABLE.PIT

                Return pDisplayText("Points In Time", 54)

            Case eTOTABLE.PIT_ENTRIES

                Return pDisplayText("Points In Time", 54) & " - " & pDisplayText("Entries", 12)

            Case Else

                Return Nothing

        End Select

    End Function
    ''' <summary>
    ''' Runs on the worker thread. For each table in arrTABLES order, it imports every job for that
    ''' table through one shared clsIMPORT instance, copies that file's report into sIMP_RPT_STRUC
    ''' and reports the new entry's index. For example, two Topics files and one Entries file are
    ''' imported as Topics, Topics, then Entries.
    ''' </summary>
    Private Sub BackGW_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackGW.DoWork

        Dim X As Integer, y As Integer, tmpIMPORT As clsIMPORT
        Dim sRPT As clsIMPORT.sIMPORT_REPORT

        Try
            tmpIMPORT = New clsIMPORT
            ReDim sIMP_RPT_STRUC(0)

            For y = 1 To arrTABLES.Length - 1
                For X = 0 To IMPORTCOL.Length - 1
                    If pCONV_TABLE_TO_TEXT(IMPORTCOL(X).eTBL) = arrTABLES(y) Then

                        tmpIMPORT.CSVimport(IMPORTCOL(X).eFILEPATH, _
                                            IMPORTCOL(X).eTBL, _
                                            IMPORTCOL(X).eKEEP_GUID_IF_POSSIBLE)

                        ' ReportImport is read right after each CSVimport, before the shared
                        ' importer runs the next file.
                        sRPT = tmpIMPORT.ReportImport

                        If Not IsNothing(sIMP_RPT_STRUC(0)) Then
                            ReDim Preserve sIMP_RPT_STRUC(sIMP_RPT_STRUC.GetUpperBound(0) + 1)
                        End If

                        sIMP_RPT_STRUC(sIMP_RPT_STRUC.GetUpperBound(0)).ERR = sRPT.ERR
                        sIMP_RPT_STRUC(sIMP_RPT_STRUC.GetUpperBound(0)).ERR_MSG = sRPT.ERR_MSG
                        sIMP_RPT_STRUC(sIMP_RPT_STRUC.GetUpperBound(0)).ROWS_BAD = sRPT.ROWS_BAD
                        sIMP_RPT_STRUC(sIMP_RPT_STRUC.GetUpperBound(0)).ROWS_BAD_CREATE = sRPT.ROWS_BAD_CREATE
                        sIMP_RPT_STRUC(sIMP_RPT_STRUC.GetUpperBound(0)).ROWS_IMPORTED = sRPT.ROWS_IMPORTED
                        sIMP_RPT_STRUC(sIMP_RPT_STRUC.GetUpperBound(0)).FILE = IMPORTCOL(X).eFILEPATH

                        ' The progress value is an array index, not a percentage.
                        BackGW.ReportProgress(sIMP_RPT_STRUC.GetUpperBound(0))

                    End If

                    ' Cancellation is checked only between files, so a file already being imported
                    ' runs to its end; the outer check leaves the table loop as well.
                    If BackGW.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    End If

                Next

                If BackGW.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If
            Next

            sRPT = Nothing
            tmpIMPORT = Nothing

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                             & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                             Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." _
                             & Reflection.MethodInfo.GetCurrentMethod.Name, _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub
    ''' <summary>
    ''' Passes the report index on to pUpdateUI.
    ''' </summary>
    Private Sub BackGW_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackGW.ProgressChanged

        Invoke(New pUpdateUIInvoker(AddressOf pUpdateUI), e.ProgressPercentage)

    End Sub
    ''' <summary>
    ''' Adds one result row for the file: name, rows imported, bad rows, bad creates and the error
    ''' message. Entries without a file path are skipped.
    ''' </summary>
    Private Sub pUpdateUI(ByVal IDX As Integer)

        Dim LVI As ListViewItem
        Dim bIMPORT_SUCCESS As Boolean = False

        Try
            If IsNothing(sIMP_RPT_STRUC(IDX).FILE) Then Exit Sub

            LVI = New ListViewItem(DoRemovePathRetFileName(sIMP_RPT_STRUC(IDX).FILE).ToArray)
            LVI.SubItems.Add(sIMP_RPT_STRUC(IDX).ROWS_IMPORTED.ToString)

            If sIMP_RPT_STRUC(IDX).ROWS_IMPORTED > 0 Then
                bIMPORT_SUCCESS = True

                ' Any imported row flags the application's data for a refresh.
                sV.DATA.DATA_REFRESH = True

            End If

            LVI.SubItems.Add(sIMP_RPT_STRUC(IDX).ROWS_BAD.ToString)
            ' Success means at least one row imported and no bad or failed rows. For example, 10
            ' imported with 1 bad gets icon 1, and 0 imported with 0 bad also gets icon 1.
            If sIMP_RPT_STRUC(IDX).ROWS_BAD > 0 Then bIMPORT_SUCCESS = False

            LVI.SubItems.Add(sIMP_RPT_STRUC(IDX).ROWS_BAD_CREATE.ToString)
            If sIMP_RPT_STRUC(IDX).ROWS_BAD_CREATE > 0 Then bIMPORT_SUCCESS = False

            If sIMP_RPT_STRUC(IDX).ERR Then
                LVI.SubItems.Add(sIMP_RPT_STRUC(IDX).ERR_MSG)
            Else
                LVI.SubItems.Add(String.Empty)
            End If

            If bIMPORT_SUCCESS Then
                LVI.ImageIndex = 0
            Else
                LVI.ImageIndex = 1
            End If

            lstT_IMP.Items.Add(LVI)
            LVI = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                             & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                             Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & "." _
                             & Reflection.MethodInfo.GetCurrentMethod.Name, _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    ''' <summary>
    ''' Runs after the worker ends, whether it finished or was cancelled, and restores the controls
    ''' that step 4 locked.
    ''' </summary>
    Private Sub BackGW_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackGW.RunWorkerCompleted
        sIMP_RPT_STRUC = Nothing
        btnPREV.Enabled = True
        btnCANCEL.Enabled = False
        lstT_IMP.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        lblIMP_STATUS.Text = pDisplayText("Import finished.", 528)
        Cursor = Cursors.Default
        MessageBox.Show(pDisplayText("Import finished.", 528), "MedRec", _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Only requests cancellation; the worker stops after its current file, and RunWorkerCompleted
    ''' then resets the form.
    ''' </summary>
    Private Sub btnCANCEL_Click(sender As System.Object, e As System.EventArgs) Handles btnCANCEL.Click
        BackGW.CancelAsync()
    End Sub
End Class
