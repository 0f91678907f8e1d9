Module modSHELL

    ''' <summary>
    ''' Opens a file, folder, web or mailto address with the program the desktop has for it, as
    ''' Process.Start(target) does on Windows. Mono no longer hands such a start on to xdg-open, so
    ''' on other systems xdg-open is started by name.
    ''' </summary>
    Public Sub ShellOpen(ByVal strTARGET As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & strTARGET & """")
        Else
            Process.Start(strTARGET)
        End If
    End Sub

End Module
