' Two helpers track the person chosen in the main form's person combo box by its GUID: one stores
' the selected item's GUID in shared state, the other checks whether the item at a given position
' has that stored GUID. So the comparison only reflects a new selection after the store runs. The
' export function builds a one-event calendar from appointment fields in shared state, writes it
' to a temporary .vcs file and opens that file.
Imports System.Environment
Imports System.IO
Imports System.Windows.Forms.Form

Module modOFFSTRICT

    Public Sub UPDATE_SELECTED_PERSON()
        ' Throws if nothing is selected, because SelectedItem is then Nothing.
        modVAR.sV.CUR_GUID.SELECTED_PERSON_GUID = frmMAIN.cboPERSON.SelectedItem.GUID
    End Sub

    Public Function SELECTED_PERSON_SAMEAS(intPOS As Integer) As Boolean
        ' An intPOS outside the item range throws rather than returning False.
        If CType(frmMAIN.cboPERSON.Items(intPOS).GUID(), Guid) = modVAR.sV.CUR_GUID.SELECTED_PERSON_GUID Then Return True
        Return False
    End Function

#Region "CALENDAR EXPORT TO OUTLOOK"
    'http://stackoverflow.com/questions/332412/create-outlook-meeting-request-with-c-sharp

    Public Function CreateVCALfile() As Boolean
        Try

            'target .vcs file (this can be opened in Outlook which will launch a default review screen which can be saved
            Dim oCalendar As New clsVCalendar
            Dim oEvent As New clsVCalendar.vEvent
            oEvent.IsPrivate = True
            oEvent.Location = modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.LOCATION
            oEvent.Summary = modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.SUBJECT
            oEvent.Description = modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.BODY
            oEvent.DTStart = modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPSTART
            oEvent.DTEnd = modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.APPEND
            If modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.REMINDER = True Then
                ' TimeSpan(days, hours, minutes, seconds), so a value of 15 sets the alarm 15
                ' minutes before the start.
                Dim oAlarm As New clsVCalendar.vAlarm(New TimeSpan(0, 0, modVAR.sV.CUR_OTHER.ENTRY_APPTO_OUTLOOK.REMINDERBEFOREMIN, 0), "DISPLAY", "Reminder")
                oEvent.Alarms.Add(oAlarm)
                oAlarm = Nothing
            End If

            oCalendar.Events.Add(oEvent)

            ' The file name is fixed, and the False append flag below means each export overwrites
            ' the previous file.
            Dim strResultFile As String = Path.GetTempPath & "MedRec1.vcs"

            Dim objTextStream As New IO.StreamWriter(strResultFile, False, System.Text.Encoding.Default)
            objTextStream.Write(oCalendar.ToString)
            objTextStream.Close()
            objTextStream.Dispose()

            objTextStream = Nothing
            oEvent = Nothing
            oCalendar = Nothing

            ShellOpen(strResultFile)

            Return True
        Catch ex As Exception
            ' Any failure is shown with its source and the failing method's name, and the caller
            ' gets False.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function


#End Region


End Module
