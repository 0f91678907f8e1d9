Imports System.Drawing.Imaging

''' <summary>
''' Faint (alpha-blended) copies of an image: as the background of a ListView behind its rows, or
''' in a PictureBox. Alpha runs from 0 (invisible) to 255 (opaque).
''' </summary>
Public Class clsLSTV_WM
    Private iALPHA As Integer

    Public Sub New(ByVal lv As ListView, ByVal alpha As Integer)
        iALPHA = alpha
    End Sub

    ''' <summary>
    ''' The image is blended onto the list's BackColor, so the background stays opaque.
    ''' </summary>
    Public WriteOnly Property WatermarkImage(ByVal lv As ListView) As Bitmap
        Set(value As Bitmap)
            If value Is Nothing Then Exit Property
            lv.BackgroundImage = pFADE(value, iALPHA, lv.BackColor)
        End Set
    End Property

    Public Sub AlphaOnDemand(ByVal img As Image, ByVal pic As PictureBox, ByVal alpha As Integer)
        If img Is Nothing Then Exit Sub
        pic.Image = pFADE(img, alpha, Color.Transparent)
    End Sub

    Private Function pFADE(ByVal img As Image, ByVal alpha As Integer, ByVal back As Color) As Bitmap
        Dim bmp As New Bitmap(img.Width, img.Height)
        Dim cm As New ColorMatrix
        cm.Matrix33 = CSng(alpha / 255)
        Using g As Graphics = Graphics.FromImage(bmp), ia As New ImageAttributes
            ia.SetColorMatrix(cm)
            g.Clear(back)
            g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, ia)
        End Using
        Return bmp
    End Function
End Class
