''' <summary>
''' Print preview that pages with the mouse wheel: one page back per notch up, one on per notch
''' down. It takes the focus when the mouse enters or clicks, so the wheel reaches it.
''' </summary>
Public Class clsPPCscw
    Inherits PrintPreviewControl

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If e.Delta > 0 Then
            If StartPage > 0 Then StartPage -= 1
        ElseIf e.Delta < 0 Then
            StartPage += 1
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        Focus()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()
    End Sub
End Class
