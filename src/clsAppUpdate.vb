''' <summary>
''' Looks up the newest released version in the plain text document at My.Settings.UpdateCheckURL:
''' its first non-empty line is the version (e.g. 1.2.0.0), an optional next line the page to open
''' for the download.
''' </summary>
Public Class clsAppUpdate
    Private vLATEST As Version
    Private sURL As String

    Sub New()
        sURL = "http://projects.example/medrec/"
    End Sub

    ''' <summary>
    ''' On failure LatestVersionOnline stays Nothing. The error is shown only when bSILENT is False,
    ''' because the automatic check runs in the background.
    ''' </summary>
    Sub CheckForUpdate(ByVal bSILENT As Boolean)
        Dim arrLINES() As String
        vLATEST = Nothing
        Try
            Using wc As New Net.WebClient
                arrLINES = wc.DownloadString(My.Settings.UpdateCheckURL).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            End Using
            vLATEST = New Version(arrLINES(0).Trim)
            If arrLINES.Length > 1 AndAlso arrLINES(1).Trim.Length > 0 Then sURL = arrLINES(1).Trim
        Catch ex As Exception
            vLATEST = Nothing
            If Not bSILENT Then
                MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    ReadOnly Property LatestVersionOnline As Version
        Get
            Return vLATEST
        End Get
    End Property

    ReadOnly Property UpdateURL As String
        Get
            Return sURL
        End Get
    End Property
End Class
