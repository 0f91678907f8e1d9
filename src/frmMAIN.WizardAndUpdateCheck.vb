' Runs a setup wizard the first time no person exists, and checks for a newer application version
' on a background worker. pRUNWIZARD proceeds only when the database connection is open, the
' person list is empty and the wizard has not already been shown. It then reloads persons and sets
' the toolbars and panels for either the new person or the welcome screen. bwAppUpdate_DoWork
' reads and writes date strings in My.Settings so that the online check runs at most once a day,
' or once a week after the user postpones, and offers to open the download page.
Imports System.Data.SqlServerCe
Imports System.ComponentModel

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

    Public Sub pRUNWIZARD()
        Try
            'OPEN PROGRAM WIZARD
            If Not sV.DATA.DBCONN Is Nothing Then
                If sV.DATA.DBCONN.State = ConnectionState.Open Then
                    If cboPERSON.Items.Count = 0 Then
                        If sV.CUR_OTHER.WIZARD_CANCELLED = False Then
                            ' The flag is set before the dialog opens, so later calls skip the
                            ' wizard even if it is closed without adding anyone or an error
                            ' follows.
                            sV.CUR_OTHER.WIZARD_CANCELLED = True

                            Dim frm As New frmWIZ
                            frm.ShowDialog(Me)
                            ' A form shown with ShowDialog is not disposed when it closes, so it
                            ' is released here.
                            If frm.IsDisposed = False Then frm.Dispose()
                            frm = Nothing

                            'IF ADDED FILL SLICERS AND TOPICS FROM THE USER COMMENCES FROM THERE
                            pPERSONS_LOAD() 'Load persons
                            ' If the wizard created a person, that person is selected and its
                            ' topics loaded. Otherwise the condition lists and entry name are
                            ' cleared and the welcome profile is shown.
                            If cboPERSON.Items.Count > 0 Then
                                Call UPDATE_SELECTED_PERSON()

                                Call pTOPICS_LOAD()

                                tst_MANAGE.Enabled = True
                                cboPERSON.Enabled = True
                            Else
                                lstCONDITIONS.Items.Clear()
                                lstCOND_ITEMS.Items.Clear()
                                lblENTRYNAME.Text = ""
                                tst_MANAGE.Enabled = False
                                cboPERSON.Enabled = False
                                pSHOWPROFILE(ePANEL_PROFILE.WELCOME)
                            End If

                            'QUICKSTART TOOLSTRIP DISABLE STATUS
                            If lstCONDITIONS.Items.Count > 0 Then
                                'HIDE
                                If tstCOND.Visible = True Then tstCOND.Visible = False
                            Else
                                'SHOW (USER FOCUS)
                                If cboPERSON.Text = "" Then
                                    ' Adding stays disabled while no person name is shown in the
                                    ' combo box.
                                    tstCOND_ADD.Enabled = False
                                Else
                                    tstCOND_ADD.Enabled = True
                                End If
                                ' Delete is disabled because the quickstart bar is shown only when
                                ' the condition list is empty.
                                tstCOND_DEL.Enabled = False
                                tstCOND.Visible = True 'QUICKSTART
                            End If

                            ' Called after the quickstart toolstrip may have changed visibility.
                            pRESIZE_CONTROLS()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' The caption names this class and method, and the body adds the exception source and
            ' failing method.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "EVENTS"
    Private Sub bwAppUpdate_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwAppUpdate.DoWork
        Dim clsAU As New clsAppUpdate
        Dim objversion As Version
        objversion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Dim dostep_Start As Boolean = True
        ' From here any runtime error moves on to the next statement, so a bad setting or failed
        ' online check does not stop the worker.
        On Error Resume Next

        'determine if days after last step have passed before step-call again
        'If postponed then see if a week has passed before active-check again
        'otherwise always update check date and perform active check
        Dim datToday_str As String = Date.Today.ToString
        Dim tsLastCheck As TimeSpan
        Dim tsPostpone As TimeSpan
        If String.IsNullOrEmpty(My.Settings.AutoUpdateLastCheckDate) Then  'No threshold, run this
            dostep_Start = True
        Else
            If IsDate(My.Settings.AutoUpdateLastCheckDate.ToString) Then    'Threshold date is valid
                If My.Settings.AutoUpdatePostponeActive = False Then        'Not postponed so last date across the threshold
                    ' Stored date minus today: last check yesterday gives -1 days, so the check
                    ' runs. The same date gives 0, so it is skipped.
                    tsLastCheck = Convert.ToDateTime(My.Settings.AutoUpdateLastCheckDate).Subtract(Convert.ToDateTime(datToday_str))
                    If tsLastCheck.Days = 0 Then
                        dostep_Start = False
                    Else
                        dostep_Start = True
                    End If
                Else                                                        'Postponed so a week past the threshold
                    If String.IsNullOrEmpty(My.Settings.AutoUpdatePostponeFromDate) Then
                        dostep_Start = True
                    ElseIf IsDate(My.Settings.AutoUpdatePostponeFromDate) = False Then  'Invalid threshold
                        dostep_Start = True
                    Else
                    ' Either sign of 7 or more days counts, so a postponement from 3 days ago (-3)
                    ' is skipped, while one from 7 days ago (-7) or a date a week ahead runs the
                    ' check.
                    tsPostpone = Convert.ToDateTime(My.Settings.AutoUpdatePostponeFromDate).Subtract(Convert.ToDateTime(datToday_str))
                    If tsPostpone.Days >= 7 Or
                            tsPostpone.Days <= -7 Then
                        dostep_Start = True
                    Else
                        dostep_Start = False
                    End If
                    End If
                End If
            Else                                                        'Threshold date not valid so run anyway
                ' A stored last-check value that is not a date is treated as no threshold.
                dostep_Start = True
            End If
        End If

        'see if update is available
        If dostep_Start = True Then
            clsAU.CheckForUpdate(True)
            If Not clsAU.LatestVersionOnline Is Nothing Then
                ' A negative result means the running assembly version is older than the version
                ' reported online.
                If objversion.CompareTo(clsAU.LatestVersionOnline) < 0 Then
                    If Windows.Forms.DialogResult.Yes = MessageBox.Show(pDisplayText("Download the new version (opens MedRec website)?", 503), pDisplayText("A new version of MedRec is available.", 502), MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then
                        ShellOpen(clsAU.UpdateURL)
                        ' Accepting clears the postponement, so the next day's check runs on the
                        ' daily rule again.
                        My.Settings.AutoUpdatePostponeActive = False                            'No longer postponed
                    Else
                        ' Declining starts a one-week postponement counted from today.
                        My.Settings.AutoUpdatePostponeActive = True                             'Postponed until start-week threshold is passed
                        My.Settings.AutoUpdatePostponeFromDate = Date.Today.ToString
                    End If
                End If
            End If
            ' Written only when the check actually ran, so a skipped day leaves the threshold
            ' unchanged.
            My.Settings.AutoUpdateLastCheckDate = Date.Today.ToString                           'Threshold active date for active step check
        End If
        clsAU = Nothing
    End Sub

    Private Sub sSTAT_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles sSTAT.DoubleClick
        ' Double-clicking the status strip opens the current database screen.
        oOpenDBScreen() 'Open current database screen
    End Sub

    Private Sub dgvOVERVIEW_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOVERVIEW.CellContentClick
    End Sub

    Private Sub lstENTRYCHILDREN_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstENTRYCHILDREN.SelectedIndexChanged
    End Sub

    Private Sub trvOVERVIEW_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvOVERVIEW.AfterSelect
    End Sub
#End Region

End Class
