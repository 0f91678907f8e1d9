''' <summary>
''' Help dialog that closes as cancelled when Escape is pressed, opens a web page from its link
''' label, and runs the label's text through pDisplayText when loaded.
''' </summary>
Public Class frmPIT_AE_EXT_EVENT_HLP

    Private Sub frmPIT_AE_EXT_EVENT_HLP_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            With Me
                ' Setting Cancel before disposing lets a caller using ShowDialog see the dialog as
                ' cancelled.
                .DialogResult = Windows.Forms.DialogResult.Cancel
                .Dispose()
            End With
        End If
    End Sub

    Private Sub lnkWWW_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWWW.LinkClicked
        Try
            ShellOpen("http://www.regentsprep.org/regents/math/algtrig/ATS4/ScatterTrends.htm")
        Catch ex As Exception
            ' A failure opening the page is shown rather than thrown, with the failing source and
            ' method in brackets and this form and handler as caption.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" &
                            ex.TargetSite.Name & "]",
                            Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmPIT_AE_EXT_EVENT_HLP_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        lnkWWW.Text = pDisplayText(lnkWWW.Text, 405)
    End Sub
End Class
