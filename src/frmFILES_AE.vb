' Lets the user attach a file record to the currently selected person, condition and entry, or
' edit an existing record's name, date and comments. The caller picks ADD or EDIT by setting
' sV.FILE_EVENTS.FILE_EVENT, and for EDIT it sets FILE_CUR_GUID, before showing the form. Load
' fills the fields for that mode, and the text-change handlers call pUPDATE_CONTROLS to keep the
' Add/Save button in step with the inputs. Saving goes through dbFile_Create or the dbFile
' property and reports the outcome to the caller through DialogResult and FILE_CUR_GUID. The batch
' button imports several files at once, with default dates and no comments.
Option Strict On
Option Explicit On

Imports MedRec.modDB_FILES
Imports MedRec.modVAR

Public Class frmFILES_AE

    Private Sub frmFILES_AE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'allow escape key to close the form
        If e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Enables the Add/Save button only when its inputs are present. An empty name disables it and
    ''' returns at once. In ADD mode an empty path then disables it again. In EDIT mode the path is
    ''' never checked, because that box is hidden.
    ''' </summary>
    Private Sub pUPDATE_CONTROLS()
        'NAME textbox
        If txtNAME.Text.Length = 0 Then
            If btnADDUPDATE.Enabled = True Then
                btnADDUPDATE.Enabled = False
            End If
            Exit Sub
        Else
            If btnADDUPDATE.Enabled = False Then btnADDUPDATE.Enabled = True
        End If

        ' In EDIT mode the method ends here, so a non-empty name alone enables the button.
        If sV.FILE_EVENTS.FILE_EVENT = eEVENT_TYPE.ADD Then
            'PATH textbox
            If txtPATH.Text.Length = 0 Then
                If btnADDUPDATE.Enabled = True Then
                    btnADDUPDATE.Enabled = False
                    Exit Sub
                End If
            Else
                If btnADDUPDATE.Enabled = False Then btnADDUPDATE.Enabled = True
            End If
        End If
    End Sub

    Private Sub frmFILES_AE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sREC As sFILE_TYPE = Nothing
        sREC = New sFILE_TYPE

        ' Each caption keeps its designer text as the fallback that pDisplayText receives, and a
        ' colon is appended after the translated text.
        lblNAME.Text = pDisplayText(lblNAME.Text, 112) & ":"
        lblDATE.Text = pDisplayText(lblDATE.Text, 113) & ":"
        lblFILEPATH.Text = pDisplayText(lblFILEPATH.Text, 114) & ":"
        lblFILESIZE.Text = pDisplayText(lblFILESIZE.Text, 115) & ":"
        lblCOM.Text = pDisplayText(lblCOM.Text, 95) & ":"

        btnCANCEL.Text = pDisplayText(btnCANCEL.Text, 97)
        btnBATCH.Text = pDisplayText(btnBATCH.Text, 530)

        ' Loading is gated on pAuthenticate. If it fails, the form reports Cancel and is closed
        ' while still loading.
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then
            ' ADD shows the path box, the browse button and the batch button, and starts with
            ' empty fields. EDIT hides all three and loads the stored record.
            If sV.FILE_EVENTS.FILE_EVENT = eEVENT_TYPE.ADD Then
                btnBATCH.Visible = True
                btnADDUPDATE.Text = pDisplayText("&Add", 47)
                lblINFO.Text = pDisplayText("Add new file", 61)
                txtNAME.Text = ""
                txtPATH.Text = ""
                txtFILESIZE.Text = ""
                txtCOMMENTS.Text = ""

                txtPATH.Visible = True
                lblFILEPATH.Visible = True
                btnOPEN.Visible = True

            ElseIf sV.FILE_EVENTS.FILE_EVENT = eEVENT_TYPE.EDIT Then
                btnBATCH.Visible = False
                btnADDUPDATE.Text = pDisplayText("&Save", 49)
                lblINFO.Text = pDisplayText("Edit file details", 116)

                ' The record comes from the dbFile property, keyed by the GUID the caller placed
                ' in FILE_CUR_GUID.
                sREC = dbFile(sV.FILE_EVENTS.FILE_CUR_GUID)
                txtNAME.Text = sREC.FILENAME
                dtFILE.Value = sREC.FILEDATE

                txtPATH.Visible = False
                lblFILEPATH.Visible = False
                btnOPEN.Visible = False

                ' The size box is only for display. btnADDUPDATE_Click never copies it back into
                ' the record.
                txtFILESIZE.Text = FormatFileSize(sREC.FILESIZE)
                txtCOMMENTS.Text = sREC.COMMENTS
            End If

            ' Runs after the fields are filled, so the button state matches the loaded values, for
            ' example enabled when EDIT loads a non-empty name.
            pUPDATE_CONTROLS()
        Else
            sREC = Nothing
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        End If

        sREC = Nothing
    End Sub

    Private Sub btnOPEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOPEN.Click
        Dim MfileDLG As OpenFileDialog = New OpenFileDialog

        Try
            With MfileDLG
                .Filter = pDisplayText("All Files", 117) & "|*.*|" & _
                            pDisplayText("PDF Files", 118) & "|*.pdf|" & _
                            pDisplayText("Image Files", 119) & "|*.jpg;*.gif;*.png;*.bmp"
                ' GetValidFolder receives the folder saved from the last pick. The browse and
                ' batch handlers both read and write this same setting.
                .InitialDirectory = GetValidFolder(My.Settings.LastOpenFilePath)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    txtPATH.Text = .FileName
                    ' Keeps the part after the last folder separator, e.g. "C:\scans\xray.png"
                    ' gives "xray.png". With no separator, LastIndexOf is -1 and the whole string
                    ' is kept.
                    txtNAME.Text = .FileName.Substring(.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                    ' The size is read from the chosen file on disk and is only shown here.
                    txtFILESIZE.Text = FormatFileSize(GetFileSize(.FileName))
                    ' DoRemoveFilenameRetPath gets the folder from the full name, and that folder
                    ' becomes the next dialog's starting point.
                    My.Settings.LastOpenFilePath = DoRemoveFilenameRetPath(.FileName)
                End If
            End With

            MfileDLG = Nothing

        Catch ex As Exception
            ' Any failure is shown with its source and method name. The form stays open.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Dispose()
    End Sub

    Private Sub btnADDUPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADDUPDATE.Click
        Dim DIALOG_RESPONSE As System.Windows.Forms.DialogResult
        Dim sREC As sFILE_TYPE = Nothing
        sREC = New sFILE_TYPE
        Dim sASSOC_APPLICATION As String = ""
        Dim VALID_EXTENSIONS() As String
        Dim FILE_EXTENSION As String

        Try
            ' Names shorter than 2 characters, for example "a", are rejected before any other
            ' check, and "%" in the message becomes "2".
            If Me.txtNAME.Text.Length < 2 Then
                MessageBox.Show(pDisplayText("Minimum filename length is % characters", 111).Replace("%", "2"), "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            ElseIf Not (CheckValidFileName(txtNAME.Text)) Then
                MessageBox.Show(pDisplayText("The filename is invalid or cannot contain any of the following characters: %", 555).Replace("%", "\ / : * ? "" < > |") & vbCrLf & vbCrLf & pDisplayText("Please change the filename and try again.", 556), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Splits on every dot, so "scan.final.PDF" gives three parts and the extension
                ' "pdf". "report" gives one part and leads to the no-extension warning instead.
                VALID_EXTENSIONS = txtNAME.Text.Split(CChar("."))

                If VALID_EXTENSIONS.Length > 1 Then
                    FILE_EXTENSION = VALID_EXTENSIONS(VALID_EXTENSIONS.Length - 1).ToLower
                    sASSOC_APPLICATION = GetAssociatedProgram(FILE_EXTENSION)

                    ' Only a Nothing result from GetAssociatedProgram triggers the warning.
                    ' Answering Yes goes on to save.
                    If sASSOC_APPLICATION Is Nothing Then
                        DIALOG_RESPONSE = MessageBox.Show(pDisplayText("There is no program associated with this file (extension). This can cause problems when opening the file. Continue?", 120), pDisplayText("Warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                        If DIALOG_RESPONSE = Windows.Forms.DialogResult.No Then
                            VALID_EXTENSIONS = Nothing
                            Exit Sub
                        End If
                    End If
                Else
                    DIALOG_RESPONSE = MessageBox.Show(pDisplayText("No file extension was found in the filename. This can cause problems when opening the file. Continue?", 121), pDisplayText("Warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If DIALOG_RESPONSE = Windows.Forms.DialogResult.No Then
                        VALID_EXTENSIONS = Nothing
                        Exit Sub
                    End If
                End If
                VALID_EXTENSIONS = Nothing

                ' In EDIT mode the path box is hidden and Load does not fill it.
                sREC.FULLFILEPATH = txtPATH.Text
                sREC.ENTRY_GUID = sV.CUR_GUID.SELECTED_ENTRY_GUID
                sREC.CONDITION_GUID = sV.CUR_GUID.SELECTED_CONDITION_GUID
                sREC.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
                sREC.FILENAME = txtNAME.Text
                sREC.FILEDATE = dtFILE.Value
                sREC.COMMENTS = txtCOMMENTS.Text

                If sV.FILE_EVENTS.FILE_EVENT = eEVENT_TYPE.ADD Then
                    ' A Guid.Empty return counts as failure. The form stays open with its values,
                    ' so the user can change them and retry.
                    sV.FILE_EVENTS.FILE_CUR_GUID = dbFile_Create(sREC)

                    If sV.FILE_EVENTS.FILE_CUR_GUID = Guid.Empty Then
                        MessageBox.Show(pDisplayText("An error has occurred. Please adapt record and try again.", 89), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        sREC = Nothing
                        Exit Sub
                    End If

                ElseIf sV.FILE_EVENTS.FILE_EVENT = eEVENT_TYPE.EDIT Then
                    ' The update goes through the dbFile property setter. Right after the
                    ' assignment, the code reads FILE_UPDATE_SUCCESS to decide whether to close.
                    dbFile(sV.FILE_EVENTS.FILE_CUR_GUID) = sREC

                    If sV.FILE_EVENTS.FILE_UPDATE_SUCCESS = False Then
                        sREC = Nothing
                        Exit Sub
                    End If
                End If

                sREC = Nothing
                ' OK tells the caller that the record was stored. After ADD, FILE_CUR_GUID holds
                ' the new record's GUID.
                DialogResult = Windows.Forms.DialogResult.OK
                Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each edit of the name or path re-runs pUPDATE_CONTROLS, so the button follows the current
    ''' input.
    ''' </summary>
    Private Sub txtNAME_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNAME.TextChanged
        pUPDATE_CONTROLS()
    End Sub

    Private Sub txtPATH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPATH.TextChanged
        pUPDATE_CONTROLS()
    End Sub

    Private Sub btnBATCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBATCH.Click
        Dim MfileDLG As OpenFileDialog = New OpenFileDialog
        Dim sFILE As String
        Dim sREC As sFILE_TYPE = Nothing
        Dim iFAIL_COUNT As Integer
        Dim iSUCCESS_COUNT As Integer
        Dim sMSG As String
        Dim sFIRST_GUID As Guid

        Try
            With MfileDLG
                .Filter = pDisplayText("All Files", 117) & "|*.*|" & _
                            pDisplayText("PDF Files", 118) & "|*.pdf|" & _
                            pDisplayText("Image Files", 119) & "|*.jpg;*.gif;*.png;*.bmp"
                .InitialDirectory = GetValidFolder(My.Settings.LastOpenFilePath)
                ' Allows several files to be picked. Each one becomes its own record.
                .Multiselect = True

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.Cursor = Cursors.WaitCursor
                    iFAIL_COUNT = 0
                    iSUCCESS_COUNT = 0

                    ' Each file is created independently. A failed create only raises iFAIL_COUNT
                    ' and the loop goes on to the next file.
                    For Each sFILE In .FileNames
                        sREC = New sFILE_TYPE

                        sREC.FULLFILEPATH = sFILE
                        sREC.ENTRY_GUID = sV.CUR_GUID.SELECTED_ENTRY_GUID
                        sREC.CONDITION_GUID = sV.CUR_GUID.SELECTED_CONDITION_GUID
                        sREC.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
                        sREC.FILENAME = sFILE.Substring(.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                        ' Batch records always get the current time as their date and empty
                        ' comments. The date and comment fields on the form are not used.
                        sREC.FILEDATE = Date.Now
                        sREC.COMMENTS = String.Empty

                        ' sFIRST_GUID is overwritten on every pass, so after the loop it holds the
                        ' result for the last file in the selection.
                        sFIRST_GUID = dbFile_Create(sREC)

                        sREC = Nothing
                        If sFIRST_GUID = Guid.Empty Then
                            iFAIL_COUNT += 1
                        Else
                            iSUCCESS_COUNT += 1
                        End If
                    Next

                    ' FILE_CUR_GUID changes only when the last file's create succeeded. Otherwise
                    ' it keeps its earlier value.
                    If sFIRST_GUID <> Guid.Empty Then sV.FILE_EVENTS.FILE_CUR_GUID = sFIRST_GUID

                    sMSG = pDisplayText("Number of files successfully imported", 531) & ": " & _
                        iSUCCESS_COUNT.ToString & vbNewLine & _
                        pDisplayText("Number of files that failed to import", 532) & ": " & _
                        iFAIL_COUNT.ToString

                    ' The summary is shown whatever the counts are, for example "3" succeeded and
                    ' "1" failed.
                    MsgBox(sMSG, MsgBoxStyle.Exclamation)

                    ' With multiple selection, FileName is the first selected file, and its folder
                    ' is saved for the next dialog.
                    My.Settings.LastOpenFilePath = DoRemoveFilenameRetPath(.FileName)

                    Me.Cursor = Cursors.Default

                    ' The form closes with OK only when the last create succeeded. Otherwise it
                    ' stays open, even if earlier files in the batch were stored.
                    If sFIRST_GUID <> Guid.Empty Then
                        DialogResult = Windows.Forms.DialogResult.OK
                        Dispose()
                    End If
                End If
            End With

            MfileDLG = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Restores the cursor here as well, because an exception can skip the reset inside the
            ' Try block.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
