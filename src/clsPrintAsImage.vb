''' <summary>
''' Prints each page as a picture of it, drawn as the preview draws it: on a bitmap of the page at
''' 100 dpi, which is then put on the printer's page. Mono's drawing library places text on a
''' printer's page in points instead of hundredths of an inch, so text drawn straight onto the
''' printer lands in the wrong place or is clipped away.
''' </summary>
Public Class clsPrintAsImage
    Inherits Printing.StandardPrintController

    Private gPRINTER As Graphics
    Private bmpPAGE As Bitmap

    Public Overrides Function OnStartPage(ByVal document As Printing.PrintDocument, ByVal e As Printing.PrintPageEventArgs) As Graphics
        gPRINTER = MyBase.OnStartPage(document, e)
        ' One pixel a hundredth of an inch, unscaled as in the preview: under a scale Mono makes
        ' a blank line too short (a third of its height at 3x), and the reports' lines overprint.
        bmpPAGE = New Bitmap(e.PageBounds.Width, e.PageBounds.Height)
        bmpPAGE.SetResolution(100, 100)
        Dim g As Graphics = Graphics.FromImage(bmpPAGE)
        g.Clear(Color.White)
        Return g
    End Function

    Public Overrides Sub OnEndPage(ByVal document As Printing.PrintDocument, ByVal e As Printing.PrintPageEventArgs)
        e.Graphics.Dispose()
        gPRINTER.DrawImage(bmpPAGE, New Rectangle(0, 0, e.PageBounds.Width, e.PageBounds.Height))
        bmpPAGE.Dispose()
        MyBase.OnEndPage(document, e)
    End Sub
End Class
