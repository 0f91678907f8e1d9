' Copies a stored file's bytes into the temp directory under the file's own name, opens that copy
' with its associated program, and keeps the form open until the copy is deleted. Load greys out
' the window's Close command, reads the file record and calls pWRTTO_TMPFILE. strTMP_FILENAME
' holds the temp path, which is shared by the writer, the delete and cancel buttons, and the
' closing handler. blnFILESDEL tells the closing handler whether it can close quietly or must warn
' that the copy still exists.
Imports System.Windows.Forms.Form
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Reflection

Public Class frmFILE_OPEN
    'disable close form X option 
    Private Declare Function GetSystemMenu Lib "user32" (ByVal hwnd As Integer, ByVal revert As Integer) As Integer
    Private Declare Function EnableMenuItem Lib "user32" (ByVal menu As Integer, ByVal ideEnableItem As Integer, ByVal enable As Integer) As Integer
    ''' <summary>
    ''' Greying this system-menu command also greys the title-bar X, so the form is normally closed
    ''' through its buttons or by code.
    ''' </summary>
    Private Const SC_CLOSE As Integer = &HF060
    Private Const MF_BYCOMMAND = 0
    Private Const MF_GRAYED = 1
    Private Const MF_ENABLED = 0

    ''' <summary>
    ''' GetSystemMenu with revert 0 returns the current menu instead of resetting it. EnableMenuItem
    ''' returns the item's previous state: 0 or 1 is accepted silently, and -1 means there is no
    ''' Close item, which raises an exception.
    ''' </summary>
    Public Shared Sub Disable(ByVal form As Form)

        Select Case EnableMenuItem(GetSystemMenu(form.Handle.ToInt32(), 0), SC_CLOSE, (MF_BYCOMMAND Or MF_GRAYED))
            Case MF_ENABLED
            Case MF_GRAYED

            Case -1
                Throw New Exception("The Close menu item does not exist.")
        End Select

    End Sub

    ''' <summary>
    ''' Full path of the temp copy, set by pWRTTO_TMPFILE. Until then it is Nothing, and File.Exists
    ''' returns False for it, so the buttons treat the copy as already gone.
    ''' </summary>
    Private strTMP_FILENAME As String
    ''' <summary>
    ''' True means the closing handler lets the form close without warning. It is set after a
    ''' successful delete, or when no copy was written by this form.
    ''' </summary>
    Private blnFILESDEL As Boolean

    ''' <summary>
    ''' Deletes permanently, bypassing the recycle bin. Errors are shown but not rethrown, so
    ''' callers recheck File.Exists afterwards.
    ''' </summary>
    Private Sub pDELETE_TMPFILE()

        Try
            If System.IO.File.Exists(strTMP_FILENAME) Then
                My.Computer.FileSystem.DeleteFile(strTMP_FILENAME, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the copy was written and handed to ShellOpen. A False result follows
    ''' an invalid name, the user declining, or a leftover file that could not be removed.
    ''' </summary>
    Public Function pWRTTO_TMPFILE(ByVal strFILENAME As String) As Boolean

        Dim blnCNCL As Boolean = False

        Try
            If CheckValidFileName(strFILENAME) Then
                ' GetTempPath ends with a separator, so concatenation places the file directly in
                ' the temp directory. For example, a temp path of C:\Temp\ and a name of a.pdf
                ' give C:\Temp\a.pdf.
                strTMP_FILENAME = System.IO.Path.GetTempPath & strFILENAME
                'check to see if tmpfile exists
                If System.IO.File.Exists(strTMP_FILENAME) Then
                    ' A copy with the same name, from an earlier run, must be removed before
                    ' writing. Declining closes the form and writes nothing.
                    Dim msgRESP As DialogResult = MessageBox.Show(pDisplayText("Temporary file '%' already exists. This file must be deleted, proceed?", 278).Replace("%", strTMP_FILENAME), pDisplayText("Error", 20), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If msgRESP = Windows.Forms.DialogResult.Yes Then
                        My.Computer.FileSystem.DeleteFile(strTMP_FILENAME, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
                    Else
                        blnCNCL = True
                        ' Set so that Close does not warn about a file this form did not create.
                        blnFILESDEL = True
                        Me.Close()
                    End If
                End If
                If Not blnCNCL Then
                    'make sure tmp file dosent exist
                    If System.IO.File.Exists(strTMP_FILENAME) Then
                        MessageBox.Show(pDisplayText("Unable to delete file.", 279), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        blnCNCL = True
                        blnFILESDEL = True
                        Me.Close()
                    Else
                        ' The bytes come from the record of the currently selected file.
                        ' WriteAllBytes creates the file at the temp path.
                        Dim bytFILEDATA() As Byte = dbFile_OpenBINDATA(sV.CUR_GUID.SELECTED_FILE_GUID)
                        System.IO.File.WriteAllBytes(strTMP_FILENAME, bytFILEDATA)
                        bytFILEDATA = Nothing

                        ' The path is shown so the user can see where the copy lives.
                        txtFILE.Text = strTMP_FILENAME

                        ' Lets the label and text box repaint before the external program starts.
                        Application.DoEvents()
                        ShellOpen(strTMP_FILENAME)
                    End If
                End If
                ' False is returned when the user declined or the old file stayed; Close has
                ' already been called in those cases.
                Return Not blnCNCL
            Else
                MessageBox.Show(pDisplayText("The filename is invalid or cannot contain any of the following characters: %", 555).Replace("%", "\ / : * ? """" < > |") & vbCrLf & vbCrLf & pDisplayText("Please change the filename and try again.", 556), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any partly written copy is removed before returning.
            pDELETE_TMPFILE()
            Return System.IO.File.Exists(strTMP_FILENAME)
        End Try

    End Function

    ''' <summary>
    ''' While blnFILESDEL is False, every close attempt asks for confirmation. No is the default
    ''' button and cancels the close, while Yes closes and leaves the copy on disk.
    ''' </summary>
    Private Sub frmFILE_OPEN_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not blnFILESDEL Then
            Dim msgRESP As DialogResult = MessageBox.Show(pDisplayText("Please close this dialog window using the '%' button.", 280).Replace("%", btnDEL.Text.Replace("&", "")) & vbCrLf & vbCrLf & _
            pDisplayText("MedRec created a temporary file and needs to remove it. The file still exists in this computer's harddrive temporary directory. Leaving this file there could compromise your privacy. Are you absolutely sure you wish to close this dialog window without deleting this file?!", 281) & vbCrLf & vbCrLf & _
            pDisplayText("Press 'Yes' to ignore this warning. If you press 'Yes' no further warnings will be made. Press 'No' to return (recommended).", 282), _
            pDisplayText("Temporary file not deleted", 283) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            If msgRESP = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub frmFILE_OPEN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim uFL As New sFILE_TYPE
        Try
            ' Run here and again on Resize, so the Close command stays greyed.
            Disable(Me) 'disable close form X option
            Me.Cursor = Cursors.WaitCursor 'change cursor to hourglass

            Me.Text = pDisplayText(Me.Text, 276)
            btnC.Text = pDisplayText(btnC.Text, 97)
            btnDEL.Text = pDisplayText(btnDEL.Text, 277)

            lblFILE.Text = pDisplayText(lblFILE.Text, 63)

            ' The cancel button stays hidden until a delete attempt fails, leaving the delete
            ' button as the first way out.
            btnC.Visible = False

            uFL = dbFile(sV.CUR_GUID.SELECTED_FILE_GUID)
            lblFILE.Text = pDisplayText("Opening file", 63) & ": '" & uFL.FILENAME & "'"

            Application.DoEvents()

            ' On False, Close may already have been called inside pWRTTO_TMPFILE. The flag is
            ' still set here before the second Close.
            If pWRTTO_TMPFILE(uFL.FILENAME) Then
                blnFILESDEL = False
                Me.Cursor = Cursors.Default
            Else
                ' Set before Close so the closing handler does not ask about a temporary file.
                blnFILESDEL = True
                Me.Cursor = Cursors.Default
                Me.Close()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default

            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        uFL = Nothing

    End Sub

    ''' <summary>
    ''' Repeats delete-then-check until the copy is gone or the user picks Cancel. Success sets the
    ''' flag and closes. Cancel drops out of the loop and reveals the cancel button.
    ''' </summary>
    Private Sub btnDEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDEL.Click
        Try
            Dim msgRESP As DialogResult
            Do
                If System.IO.File.Exists(strTMP_FILENAME) Then
                    pDELETE_TMPFILE()
                End If
                ' Processes pending messages between the delete and the recheck.
                Application.DoEvents()
                If Not System.IO.File.Exists(strTMP_FILENAME) Then
                    blnFILESDEL = True
                    Me.Close()
                    Exit Sub
                Else
                    msgRESP = MessageBox.Show(pDisplayText("Unable to delete the temporary file. Please close the application locking this file.", 284), pDisplayText("Error", 20), MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning)
                End If
            Loop While msgRESP = DialogResult.Retry
            btnC.Visible = True

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' If the copy still exists, the user confirms first. The close then still passes through
    ''' FormClosing, which warns again because blnFILESDEL is False.
    ''' </summary>
    Private Sub btnC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnC.Click
        Try
            If System.IO.File.Exists(strTMP_FILENAME) Then
                Dim msgRESP As DialogResult = MessageBox.Show(pDisplayText("The temporary file was not deleted. Are you sure you wish to cancel?", 285), pDisplayText("Warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If msgRESP = Windows.Forms.DialogResult.Yes Then
                    Me.Close()
                End If
            Else
                Me.Close()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub frmFILE_OPEN_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Reapplied after size changes as well as at load.
        Disable(Me) 'disable close form X option
    End Sub

End Class
