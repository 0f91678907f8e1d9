' Exports, copies and prints the overview grid, starts the history print reports, and handles
' several toolbar and mouse events on the main form. The export button asks for a file name and
' picks the format from its extension: it writes CSV itself or hands off to ExportToXML, which
' writes a SpreadsheetML workbook and then opens it. The three history links share selection state
' in sV.OVERVIEW. Each one sets a table type, shows the date-selection dialog one or two times,
' and prints only while the DTSEL_TBL_CANCEL flag stays False. Page-setup choices are saved to
' My.Settings by tst_OV_PS_Click and applied again by LoadLastPrinterSettings. Side-button
' (XButton1) presses on several controls navigate back to the main or welcome panel.
Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the visible columns and every grid row into strFILEPATH as a SpreadsheetML workbook,
    ''' then opens it, with Excel if the registry lists it and by shell association otherwise.
    ''' Returns True on success. On any exception it shows the error and returns False, so the
    ''' caller can choose its success or failure message.
    ''' </summary>
    Private Function ExportToXML(ByVal strFILEPATH As String) As Boolean
        ' Declared outside the Try so the Finally block can still dispose the writer when an
        ' exception happens partway through writing.
        Dim sw As IO.StreamWriter = Nothing
        Try
            'locate Excel App in the Registry
            Dim ExcelAppPath As String = _
           If(Microsoft.Win32.Registry.GetValue( _
               "HKEY_LOCAL_MACHINE" & _
               "\SOFTWARE\Microsoft" & _
               "\Windows\CurrentVersion" & _
               "\App Paths\excel.exe", _
                   "Path", _
                   "ERROR"), "ERROR").ToString

            ' False overwrites any existing file instead of appending, so a re-export never leaves
            ' rows from an earlier export in the file.
            sw = New IO.StreamWriter(strFILEPATH, False, System.Text.Encoding.UTF8)
            sw.WriteLine("<?xml version=""1.0"" encoding=""UTF8""?>")
            sw.WriteLine("<?mso-application progid=""Excel.Sheet""?>")
            sw.WriteLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet""")
            sw.WriteLine("xmlns:o=""urn:schemas-microsoft-com:office:office""")
            sw.WriteLine("xmlns:x=""urn:schemas-microsoft-com:office:excel""")
            sw.WriteLine("xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
            sw.WriteLine(" <Styles>")
            ' Style ID 1 sets a bold font. Only the header row below refers to it, so column
            ' titles appear bold and data cells use the default style.
            sw.WriteLine("  <Style ss:ID=""1"">")
            sw.WriteLine("   <Font ss:Bold=""1""/>")
            sw.WriteLine("  </Style>")
            sw.WriteLine(" </Styles>")
            sw.WriteLine("<Worksheet ss:Name=""MedRec Overview"">")
            sw.WriteLine(" <Table>")
            sw.WriteLine("  <Row ss:StyleID=""1"">")
            ' Only visible columns are written, so columns hidden through the column chooser are
            ' left out of the XML export. The CSV branch in tst_OV_EXP_Click writes all columns.
            For i As Integer = 0 To dgvOVERVIEW.Columns.Count - 1
                If dgvOVERVIEW.Columns(i).Visible = True Then
                    sw.WriteLine("   <Cell>")
                    ' Header text passes through CleanInvalidXmlChars before it is placed in the
                    ' markup, so unusual characters in a title do not make the workbook fail to
                    ' load.
                    sw.WriteLine("    <Data ss:Type=""String"">" & modFUNC.CleanInvalidXmlChars(dgvOVERVIEW.Columns(i).HeaderText) & "</Data>")
                    sw.WriteLine("   </Cell>")
                End If
            Next
            sw.WriteLine("  </Row>")
            ' Loops over every row in Rows.Count. Each row gets a Row element even if all its
            ' cells are empty.
            For j As Integer = 0 To dgvOVERVIEW.Rows.Count - 1
                sw.WriteLine("  <Row>")
                For k As Integer = 0 To dgvOVERVIEW.Columns.Count - 1
                    If dgvOVERVIEW.Columns(k).Visible = True Then
                        sw.WriteLine("   <Cell>")
                        ' Item takes the column index first and the row index second.
                        ' Convert.ToString turns a Nothing or DBNull cell value into an empty
                        ' string, so an empty cell gives an empty Data element. Every value is
                        ' typed as String, so numbers and dates reach the spreadsheet as text.
                        sw.WriteLine("    <Data ss:Type=""String"">" & modFUNC.CleanInvalidXmlChars(Convert.ToString(dgvOVERVIEW.Item(k, j).Value)) & "</Data>")
                        sw.WriteLine("   </Cell>")
                    End If
                Next
                sw.WriteLine("  </Row>")
            Next
            sw.WriteLine(" </Table>")
            sw.WriteLine("</Worksheet>")
            sw.WriteLine("</Workbook>")
            ' The writer must be closed and flushed before the file is opened below. Otherwise
            ' Excel could read a partial file or find it locked. Setting sw to Nothing also keeps
            ' the Finally block from disposing it a second time.
            sw.Close()
            sw.Dispose()
            sw = Nothing
            ' "ERROR" is the fallback from the registry lookup above. It covers both a missing key
            ' (GetValue returns Nothing, which the If operator replaces) and a missing Path value.
            If ExcelAppPath = "ERROR" Then
                ShellOpen(strFILEPATH)
            Else
                Dim objProcess As New Process()
                ' The Path value is joined straight to "excel.exe", so the result is right only
                ' when the stored folder ends with a separator.
                objProcess.StartInfo.FileName = ExcelAppPath & "excel.exe"
                ' The file path is wrapped in quotes so a path with spaces reaches Excel as one
                ' argument.
                objProcess.StartInfo.Arguments = """" & strFILEPATH & """"
                objProcess.Start()
                ' Lets pending window messages run once after the launch. Disposing the Process
                ' object only releases this handle and does not close Excel.
                System.Windows.Forms.Application.DoEvents()
                objProcess.Dispose()
                objProcess = Nothing
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Return False
        Finally
            ' sw is still set here only when an exception happened before the normal close above,
            ' so the file handle is released on the error path as well.
            If sw IsNot Nothing Then
                sw.Dispose()
                sw = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Export button handler. It shows a save dialog offering CSV and XML, exports the grid in the
    ''' format matching the chosen extension, reports the result, and remembers the folder for next
    ''' time.
    ''' </summary>
    Private Sub tst_OV_EXP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_OV_EXP.Click
        Dim dlgSAVE As New SaveFileDialog
        With dlgSAVE
            ' Filter entries alternate between a label and a pattern. The label word comes from
            ' pDisplayText, so it follows the interface language.
            .Filter = "CSV " & modFUNC.pDisplayText("File", 308) & "|*.csv|XML " & modFUNC.pDisplayText("File", 308) & "|*.xml"
            ' GetValidFolder is given the last used folder, so the dialog starts where the user
            ' last saved or opened a file.
            .InitialDirectory = GetValidFolder(My.Settings.LastOpenFilePath)
            .FileName = "MedRec " & modFUNC.pDisplayText("overview", 195)
        End With
        If dlgSAVE.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The extension is the text after the last dot. For example, "MedRec.v2.CSV" splits
            ' into "MedRec", "v2" and "CSV", which lowercases to "csv". A name with no dot yields
            ' the whole name, which then falls to the XML branch.
            Dim mySplit() As String = dlgSAVE.FileName.Split(New Char() {"."c})
            Dim strEXTENSION As String = mySplit(mySplit.GetUpperBound(0))
            strEXTENSION = strEXTENSION.ToLower
            Dim bol_EXPORTED As Boolean
            ' Only "csv" selects the CSV writer. Any other extension, including "xml" and anything
            ' the user typed, goes to ExportToXML.
            If strEXTENSION = "csv" Then
                Dim columnNames() As String

                ' Unlike the XML export, this takes every column's header, hidden ones included,
                ' so header and data arrays stay the same length.
                columnNames = (From dc As DataGridViewColumn In dgvOVERVIEW.Columns.Cast(Of DataGridViewColumn)()
                  Select dc.HeaderText).ToArray()
                ' Skips the grid's placeholder new row. The query is deferred and runs while the
                ' loop below enumerates it, producing one string array per row with one value per
                ' cell.
                Dim rows = From row As DataGridViewRow In dgvOVERVIEW.Rows.Cast(Of DataGridViewRow)()
                           Where row.IsNewRow = False
                           Select (From cell As DataGridViewCell In row.Cells.Cast(Of DataGridViewCell)()
                                    Select Convert.ToString(cell.Value)).ToArray()

                ' Using closes the file even if a write throws. The writer uses StreamWriter's
                ' default encoding, not the explicit UTF-8 of the XML path.
                Using textWriter As New System.IO.StreamWriter(dlgSAVE.FileName)
                    ' The separator is the current culture's list separator, for example "," under
                    ' en-US or ";" in many European cultures. This lets a spreadsheet program
                    ' opened in the same culture split the columns. Each field is escaped by
                    ' pCSV_FIELD against that same separator.
                    textWriter.WriteLine(String.Join(Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator, columnNames.Select(Function(s) pCSV_FIELD(s)).ToArray()))
                    For Each rowArray In rows
                        textWriter.WriteLine(String.Join(Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator, rowArray.Select(Function(s) pCSV_FIELD(s)).ToArray()))
                    Next
                End Using
                rows = Nothing
                columnNames = Nothing
                bol_EXPORTED = True
            Else
                ' ExportToXML shows its own error details, so the message box below only needs to
                ' state success or failure.
                bol_EXPORTED = ExportToXML(dlgSAVE.FileName)
            End If
            If bol_EXPORTED = True Then
                MessageBox.Show(modFUNC.pDisplayText("The data was exported successfully.", 275), "MedRec - " & modFUNC.pDisplayText("data export", 266), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(modFUNC.pDisplayText("Export data failed.", 274), "MedRec - " & modFUNC.pDisplayText("data export", 266), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' The folder is saved whether the export succeeded or failed, so the next dialog opens
            ' in the same place.
            My.Settings.LastOpenFilePath = modFUNC.DoRemoveFilenameRetPath(dlgSAVE.FileName)
        End If
        ' The dialog is disposed on both OK and cancel paths, since it was created locally.
        dlgSAVE.Dispose()
        dlgSAVE = Nothing
    End Sub

    ''' <summary>
    ''' Escapes one CSV field. Nothing becomes an empty field. A value containing the current list
    ''' separator, a double quote, CR or LF is wrapped in quotes with its inner quotes doubled. Any
    ''' other value is returned unchanged.
    ''' </summary>
    Private Function pCSV_FIELD(ByVal strVALUE As String) As String
        Dim strSEP As String = Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
        If strVALUE Is Nothing Then Return String.Empty
        If strVALUE.Contains(strSEP) OrElse strVALUE.Contains("""") OrElse strVALUE.Contains(vbCr) OrElse strVALUE.Contains(vbLf) Then
            ' Example: the text He said "hi" becomes "He said ""hi""", so a reader sees one field
            ' with the original quotes restored.
            Return """" & strVALUE.Replace("""", """""") & """"
        End If
        Return strVALUE
    End Function

    Private Sub tst_OV_CC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_OV_CC.Click
        Try
            ' Copy to clipboard without headers
            dgvOVERVIEW.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText

            ' With no selected cells, the clipboard is left unchanged rather than being cleared.
            If dgvOVERVIEW.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
                ' Add the selection to the clipboard.
                Clipboard.SetDataObject(dgvOVERVIEW.GetClipboardContent())
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the button's checked state into OP_ADV_SHOWGUIDKEYS, so the flag is True exactly
    ''' while the toolbar button is checked.
    ''' </summary>
    Private Sub tst_OV_KEYS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_OV_KEYS.Click
        If tst_OV_KEYS.Checked = True Then
            OP_ADV_SHOWGUIDKEYS = True
        Else
            OP_ADV_SHOWGUIDKEYS = False
        End If
    End Sub

    ''' <summary>
    ''' Runs once per printed page. OP_ADV_MyDataGridViewPrinter keeps its own position, so each
    ''' call continues where the previous page ended.
    ''' </summary>
    Private Sub OP_ADV_MyPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles OP_ADV_MyPrintDocument.PrintPage
        Try
            ' Display the next page
            ' It will return true while there are still more pages
            Dim hasMorePages As Boolean = OP_ADV_MyDataGridViewPrinter.DrawDataGridView(e.Graphics)

            ' HasMorePages starts as False for every page, so only the True case needs setting.
            ' Printing stops on the first page for which DrawDataGridView returns False.
            If hasMorePages = True Then
                e.HasMorePages = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Medicine-use history report. Runs only for a left click and an authenticated selected
    ''' person. It asks for a medicine first, then for a date range, then opens the print form with
    ''' the MEDICINE_USE_HISTORY profile.
    ''' </summary>
    Private Sub lnkMUH_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMUH.LinkClicked
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                Dim frmPRINT As New frmPRINT
                ' The dialog reads DTSEL_TBL to decide which list to show, so the table type must
                ' be set before each ShowDialog call.
                sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_MEDICINE
                frmOVERVIEW_DTSEL.ShowDialog(Me)
                If sV.OVERVIEW.DTSEL_TBL_CANCEL = False Then
                    ' The second, date-based dialog is shown only when the first dialog produced a
                    ' medicine selection. If it did not, the cancel flag is forced to True so
                    ' nothing is printed.
                    If Not sV.OVERVIEW.DTSEL_TBL_SELECTION_MEDICINE Is Nothing Then
                        sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE
                        ' The date dialog is given BY_DATE_ENDING as its selection type and the
                        ' current time as both dates before it opens.
                        sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING
                        sV.OVERVIEW.DTSEL_DATE1 = Date.Now
                        sV.OVERVIEW.DTSEL_DATE2 = Date.Now
                        frmOVERVIEW_DTSEL.ShowDialog(Me)
                    Else
                        sV.OVERVIEW.DTSEL_TBL_CANCEL = True
                    End If
                End If
                ' The dialog is reached through the form name itself and is disposed after use, so
                ' the next ShowDialog call starts from a fresh state.
                If frmOVERVIEW_DTSEL.IsDisposed = False Then
                    frmOVERVIEW_DTSEL.Dispose()
                End If
                ' The cancel flag at this point reflects whichever dialog closed last, or the
                ' forced True set above.
                If sV.OVERVIEW.DTSEL_TBL_CANCEL = False Then
                    sV.PRINT_EVENTS.PRINT_PROFILE = ePRINT_PROFILE.MEDICINE_USE_HISTORY
                    frmPRINT.ShowDialog(Me)
                    If frmPRINT.IsDisposed = False Then
                        frmPRINT.Dispose()
                    End If
                End If
                frmPRINT = Nothing
            Else
                ' A failed authentication shows the login hint only when no person is selected at
                ' all. In other failure cases no message is shown here.
                If sV.CUR_GUID.SELECTED_PERSON_GUID = Nothing Then
                    MsgBox(modFUNC.pDisplayText("No user is currently logged-in. Please login or create a new user and try again.", 265), MsgBoxStyle.Exclamation)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Topic history report. It uses a single condition-selection dialog with no date step, then
    ''' prints with the TOPIC_HISTORY profile if the dialog was not cancelled.
    ''' </summary>
    Private Sub lnkTH_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTH.LinkClicked
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                Dim frmPRINT As New frmPRINT
                sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_CONDITION
                frmOVERVIEW_DTSEL.ShowDialog(Me)
                If frmOVERVIEW_DTSEL.IsDisposed = False Then
                    frmOVERVIEW_DTSEL.Dispose()
                End If
                If sV.OVERVIEW.DTSEL_TBL_CANCEL = False Then
                    sV.PRINT_EVENTS.PRINT_PROFILE = ePRINT_PROFILE.TOPIC_HISTORY
                    frmPRINT.ShowDialog(Me)
                    If frmPRINT.IsDisposed = False Then
                        frmPRINT.Dispose()
                    End If
                End If
                frmPRINT = Nothing
            Else
                If sV.CUR_GUID.SELECTED_PERSON_GUID = Nothing Then
                    MsgBox(modFUNC.pDisplayText("No user is currently logged-in. Please login or create a new user and try again.", 265), MsgBoxStyle.Exclamation)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Physician history report. It follows the same two-dialog sequence as lnkMUH_LinkClicked, but
    ''' selects physicians first and prints with the PHYSICAN_HISTORY profile.
    ''' </summary>
    Private Sub lnkPH_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPH.LinkClicked
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                Dim frmPRINT As New frmPRINT
                sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_PHYSICIAN
                frmOVERVIEW_DTSEL.ShowDialog(Me)
                If sV.OVERVIEW.DTSEL_TBL_CANCEL = False Then
                    ' A missing physician selection is treated like a cancel, so the print step
                    ' below is skipped.
                    If Not sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS Is Nothing Then
                        sV.OVERVIEW.DTSEL_TBL = eTABLETYPE_GUIDS.BY_DATE
                        sV.OVERVIEW.DTSEL_DATESELTYPE = eEVENT_DATESELECTIONTYPE.BY_DATE_ENDING
                        sV.OVERVIEW.DTSEL_DATE1 = Date.Now
                        sV.OVERVIEW.DTSEL_DATE2 = Date.Now
                        frmOVERVIEW_DTSEL.ShowDialog(Me)
                    Else
                        sV.OVERVIEW.DTSEL_TBL_CANCEL = True
                    End If
                End If
                If frmOVERVIEW_DTSEL.IsDisposed = False Then
                    frmOVERVIEW_DTSEL.Dispose()
                End If
                If sV.OVERVIEW.DTSEL_TBL_CANCEL = False Then
                    sV.PRINT_EVENTS.PRINT_PROFILE = ePRINT_PROFILE.PHYSICAN_HISTORY
                    frmPRINT.ShowDialog(Me)
                    If frmPRINT.IsDisposed = False Then
                        frmPRINT.Dispose()
                    End If
                End If
                frmPRINT = Nothing
            Else
                If sV.CUR_GUID.SELECTED_PERSON_GUID = Nothing Then
                    MsgBox(modFUNC.pDisplayText("No user is currently logged-in. Please login or create a new user and try again.", 265), MsgBoxStyle.Exclamation)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the column chooser for the overview grid, for an authenticated person only. Columns
    ''' are rebuilt only when the chooser returns OK.
    ''' </summary>
    Private Sub pADV_VIEW_CUSTOM_COLS()
        Dim frmSELCOLUMN As New frmSELCOLUMN
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
            Dim dlgRESULT As DialogResult = frmSELCOLUMN.ShowDialog(Me)
            If dlgRESULT = Windows.Forms.DialogResult.OK Then
                'rebuild here - special case; unique to overview table
                pOP_ADV_LOAD_OVERVIEW_PROCESSCOLUMNS()
            End If
        End If
        ' The chooser is created before the authentication check, so it is disposed here on every
        ' path, including when authentication fails.
        If frmSELCOLUMN.IsDisposed = False Then
            frmSELCOLUMN.Dispose()
        End If
        frmSELCOLUMN = Nothing
    End Sub

    ''' <summary>
    ''' A right click on any column header opens the same column chooser as the toolbar button.
    ''' </summary>
    Private Sub dgvOVERVIEW_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvOVERVIEW.ColumnHeaderMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            pADV_VIEW_CUSTOM_COLS()
        End If
    End Sub

    ''' <summary>
    ''' XButton1 is the mouse's first side button. Here and in the handlers below, it returns to the
    ''' main operations panel.
    ''' </summary>
    Private Sub dgvOVERVIEW_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvOVERVIEW.MouseDown
        If e.Button = Windows.Forms.MouseButtons.XButton1 Then
            pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.MAIN)
        End If
    End Sub

    Private Sub trvOVERVIEW_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvOVERVIEW.MouseDown
        If e.Button = Windows.Forms.MouseButtons.XButton1 Then
            pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.MAIN)
        End If
    End Sub

    Private Sub trvOVERVIEW_p1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvOVERVIEW_p1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.XButton1 Then
            pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.MAIN)
        End If
    End Sub

    Private Sub trvOVERVIEW_p2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvOVERVIEW_p2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.XButton1 Then
            pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.MAIN)
        End If
    End Sub

    Private Sub trvOVERVIEW_p3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvOVERVIEW_p3.MouseDown
        If e.Button = Windows.Forms.MouseButtons.XButton1 Then
            pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.MAIN)
        End If
    End Sub

    Private Sub tstOP_ADV_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tstOP_ADV.MouseDown
        If e.Button = Windows.Forms.MouseButtons.XButton1 Then
            pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.MAIN)
        End If
    End Sub

    ''' <summary>
    ''' A side-button press on the image reopens the entry the image belongs to in the read-write
    ''' profile view, with the condition and entry labels set from the current list selections.
    ''' </summary>
    Private Sub picIMAGE_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picIMAGE.MouseDown
        Dim intENTRYGROUP As Integer = -1
        Dim intENTRY As Integer = -1
        Try
            If e.Button = Windows.Forms.MouseButtons.XButton1 Then
                ' Finds the first selected entry. Without one there is nothing to label, so the
                ' handler exits before touching the image tag.
                For i As Integer = 0 To lstCOND_ITEMS.Items.Count - 1
                    If lstCOND_ITEMS.Items(i).Selected = True Then
                        intENTRYGROUP = i
                        Exit For
                    End If
                Next
                If intENTRYGROUP = -1 Then
                    Exit Sub
                End If
                ' The condition selection is optional. intENTRY stays -1 when none is selected,
                ' and lblCOND is then left as it is.
                For i As Integer = 0 To lstCONDITIONS.Items.Count - 1
                    If lstCONDITIONS.Items(i).Selected = True Then
                        intENTRY = i
                        Exit For
                    End If
                Next
                ' The image Tag must hold a file GUID as text. An empty, malformed or missing tag
                ' makes the Guid constructor or ToString throw, which the Catch below reports.
                Dim dbFILEINFO As sFILE_TYPE = modDB_FILES.dbFile(New System.Guid(picIMAGE.Tag.ToString))
                ' The selected entry GUID is taken from the file record, not from the list.
                ' pENTRIES_LOAD_ITEM, called next, depends on this value being set first.
                sV.CUR_GUID.SELECTED_ENTRY_GUID = dbFILEINFO.ENTRY_GUID

                pENTRIES_LOAD_ITEM()
                If intENTRY <> -1 Then
                    lblCOND.Text = lstCONDITIONS.Items(intENTRY).Text
                End If
                lblENTRY.Text = lstCOND_ITEMS.Items(intENTRYGROUP).Text
                pSHOWPROFILE(ePANEL_PROFILE.READWRITE)

                dbFILEINFO = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A side-button press on the templates panel returns to the welcome profile rather than the
    ''' main panel.
    ''' </summary>
    Private Sub pnlOP_TEMPLATES_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlOP_TEMPLATES.MouseDown
        If e.Button = Windows.Forms.MouseButtons.XButton1 Then
            pSHOWPROFILE(ePANEL_PROFILE.WELCOME)
        End If
    End Sub

    Private Sub tst_OV_COLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_OV_COLS.Click
        pADV_VIEW_CUSTOM_COLS()
    End Sub

    ''' <summary>
    ''' Page setup. On OK the chosen orientation, margins and printer are stored in My.Settings and
    ''' applied to the overview print document. Cancel changes nothing.
    ''' </summary>
    Private Sub tst_OV_PS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_OV_PS.Click
        Dim DIALOG_RESULT As DialogResult = OP_ADV_PgStpDlg.ShowDialog
        If DIALOG_RESULT = Windows.Forms.DialogResult.OK Then
            ' PrintMarginCustom marks the saved values as set. LoadLastPrinterSettings applies
            ' them only when this flag is True.
            My.Settings.PrintMarginCustom = True
            My.Settings.PrintLandscape = OP_ADV_PgStpDlg.PageSettings.Landscape
            My.Settings.PrintMarginTop = OP_ADV_PgStpDlg.PageSettings.Margins.Top
            My.Settings.PrintMarginBottom = OP_ADV_PgStpDlg.PageSettings.Margins.Bottom
            My.Settings.PrintMarginLeft = OP_ADV_PgStpDlg.PageSettings.Margins.Left
            My.Settings.PrintMarginRight = OP_ADV_PgStpDlg.PageSettings.Margins.Right
            My.Settings.PrintPrinterName = OP_ADV_PgStpDlg.PrinterSettings.PrinterName
            OP_ADV_MyPrintDocument.DefaultPageSettings = OP_ADV_PgStpDlg.PageSettings
        End If
    End Sub

    ''' <summary>
    ''' Restores the saved orientation, margins and printer into the page-setup dialog. Margins are
    ''' in hundredths of an inch, as System.Drawing.Printing uses.
    ''' </summary>
    Private Sub LoadLastPrinterSettings()
        Dim PRNT_EXISTS As Boolean = False
        Try
            If My.Settings.PrintMarginCustom = True Then
                OP_ADV_PgStpDlg.PageSettings.Landscape = My.Settings.PrintLandscape
                OP_ADV_PgStpDlg.PageSettings.Margins.Top = My.Settings.PrintMarginTop
                OP_ADV_PgStpDlg.PageSettings.Margins.Bottom = My.Settings.PrintMarginBottom
                OP_ADV_PgStpDlg.PageSettings.Margins.Left = My.Settings.PrintMarginLeft
                OP_ADV_PgStpDlg.PageSettings.Margins.Right = My.Settings.PrintMarginRight
                If My.Settings.PrintPrinterName <> String.Empty Then
                    ' The saved printer is applied only if a printer with exactly that name is
                    ' still installed. Otherwise the dialog keeps its current printer.
                    For Each PRINTER As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        If PRINTER = My.Settings.PrintPrinterName Then
                            PRNT_EXISTS = True
                            Exit For
                        End If
                    Next
                    If PRNT_EXISTS = True Then
                        OP_ADV_PgStpDlg.PrinterSettings.PrinterName = My.Settings.PrintPrinterName
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub tstCOND_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstCOND_ADD.Click
        pTOPICS_NEW()
    End Sub

    Private Sub tstCOND_DEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstCOND_DEL.Click
        pCONDITION_DELETE()
    End Sub

    ''' <summary>
    ''' Refreshes the condition toolbar when the mouse leaves it. Add depends on a person being
    ''' chosen and delete on a selected condition. The toolbar stays visible only while the
    ''' condition list is empty.
    ''' </summary>
    Private Sub tstCOND_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstCOND.MouseLeave
        Dim bolCOND_SELECTED As Boolean = False
        If cboPERSON.Text = "" Then
            tstCOND_ADD.Enabled = False
            tstCOND_DEL.Enabled = False
        Else
            tstCOND_ADD.Enabled = True
        End If
        ' When the list has items, this block sets delete from the selection alone. A selected
        ' condition therefore enables delete even when no person is chosen, overriding the line
        ' above.
        If lstCONDITIONS.Items.Count > 0 Then
            For i As Integer = 0 To lstCONDITIONS.Items.Count - 1
                If lstCONDITIONS.Items(i).Selected = True Then
                    bolCOND_SELECTED = True
                    Exit For
                End If
            Next
            If bolCOND_SELECTED = True Then
                tstCOND_DEL.Enabled = True
            Else
                tstCOND_DEL.Enabled = False
            End If
            ' Visibility changes alter the layout, so pRESIZE_CONTROLS runs last to reflow the
            ' other controls.
            tstCOND.Visible = False
        Else
            tstCOND.Visible = True
        End If
        pRESIZE_CONTROLS()
    End Sub

    Private Sub tstCOND_ITEM_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstCOND_ITEM_ADD.Click
        pENTRY_NEW()
    End Sub

    Private Sub tstCOND_ITEM_DEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstCOND_ITEM_DEL.Click
        pENTRY_DELETE()
    End Sub

    ''' <summary>
    ''' Refreshes the entry toolbar when the mouse leaves it. Both buttons start disabled. Add is
    ''' enabled only with a selected condition, and delete only with a selected entry.
    ''' </summary>
    Private Sub tstCOND_ITEMS_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstCOND_ITEMS.MouseLeave
        Dim bolENTRY_SELECTED As Boolean
        Dim bolCOND_SELECTED As Boolean = False
        bolENTRY_SELECTED = False
        tstCOND_ITEM_ADD.Enabled = False
        tstCOND_ITEM_DEL.Enabled = False
        If lstCONDITIONS.Items.Count > 0 Then
            For i As Integer = 0 To lstCONDITIONS.Items.Count - 1
                If lstCONDITIONS.Items(i).Selected = True Then
                    bolCOND_SELECTED = True
                    Exit For
                End If
            Next
            If bolCOND_SELECTED = True Then
                tstCOND_ITEM_ADD.Enabled = True
            Else
                tstCOND_ITEM_ADD.Enabled = False
            End If
        End If
        If lstCOND_ITEMS.Items.Count > 0 Then
            For i As Integer = 0 To lstCOND_ITEMS.Items.Count - 1
                If lstCOND_ITEMS.Items(i).Selected = True Then
                    bolENTRY_SELECTED = True
                    Exit For
                End If
            Next
            If bolENTRY_SELECTED = True Then
                tstCOND_ITEM_DEL.Enabled = True
            End If
        End If
        ' The toolbar is shown only when a condition is selected and it has no entries yet. In
        ' every other case it ends up hidden.
        If bolCOND_SELECTED = True Then
            If lstCOND_ITEMS.Items.Count = 0 Then
                tstCOND_ITEMS.Visible = True
            Else
                tstCOND_ITEMS.Visible = False
            End If
        ElseIf tstCOND_ITEMS.Visible = True Then
            tstCOND_ITEMS.Visible = False
        End If
        pRESIZE_CONTROLS()
    End Sub

End Class
