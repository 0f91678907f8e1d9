''' <summary>
''' A vCalendar 1.0 (.vcs) document; ToString gives its text, with times in UTC.
''' </summary>
Public Class clsVCalendar
    Public Events As List(Of vEvent)

    Public Class vEvent
        Public IsPrivate As Boolean
        Public Location, Summary, Description As String
        Public DTStart, DTEnd As Date
        Public Alarms As List(Of vAlarm)

        Sub New()
            Alarms = New List(Of vAlarm)
        End Sub
    End Class

    ''' <summary>
    ''' A reminder the trigger time before the event's start. The action DISPLAY gives a DALARM
    ''' showing the description; every alarm also gives an AALARM, the one Outlook reads.
    ''' </summary>
    Public Class vAlarm
        Public Trigger As TimeSpan
        Public Action, Description As String

        Sub New(ByVal trigger As TimeSpan, ByVal action As String, ByVal description As String)
            Me.Trigger = trigger
            Me.Action = action
            Me.Description = description
        End Sub
    End Class

    Sub New()
        Events = New List(Of vEvent)
    End Sub

    Public Overrides Function ToString() As String
        Dim sVCS As String = "BEGIN:VCALENDAR" & vbCrLf & "VERSION:1.0" & vbCrLf
        For Each oEVENT As vEvent In Events
            sVCS &= "BEGIN:VEVENT" & vbCrLf &
                    "CLASS:" & If(oEVENT.IsPrivate, "PRIVATE", "PUBLIC") & vbCrLf &
                    "DTSTART:" & pUTC(oEVENT.DTStart) & vbCrLf &
                    "DTEND:" & pUTC(oEVENT.DTEnd) & vbCrLf &
                    pTEXT("LOCATION", oEVENT.Location) &
                    pTEXT("SUMMARY", oEVENT.Summary) &
                    pTEXT("DESCRIPTION", oEVENT.Description)
            For Each oALARM As vAlarm In oEVENT.Alarms
                If String.Equals(oALARM.Action, "DISPLAY", StringComparison.OrdinalIgnoreCase) Then
                    sVCS &= "DALARM:" & pUTC(oEVENT.DTStart - oALARM.Trigger) & ";;;" & oALARM.Description & vbCrLf
                End If
                sVCS &= "AALARM:" & pUTC(oEVENT.DTStart - oALARM.Trigger) & vbCrLf
            Next
            sVCS &= "END:VEVENT" & vbCrLf
        Next
        Return sVCS & "END:VCALENDAR" & vbCrLf
    End Function

    Private Function pUTC(ByVal dDATE As Date) As String
        Return dDATE.ToUniversalTime.ToString("yyyyMMdd\THHmmss\Z", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' A text property on one line; line breaks (and "=") are written quoted-printable.
    ''' </summary>
    Private Function pTEXT(ByVal sNAME As String, ByVal sVALUE As String) As String
        If sVALUE Is Nothing Then sVALUE = String.Empty
        If sVALUE.Contains(vbCr) OrElse sVALUE.Contains(vbLf) Then
            Return sNAME & ";ENCODING=QUOTED-PRINTABLE:" & sVALUE.Replace("=", "=3D").Replace(vbCr, "=0D").Replace(vbLf, "=0A") & vbCrLf
        End If
        Return sNAME & ":" & sVALUE & vbCrLf
    End Function
End Class
