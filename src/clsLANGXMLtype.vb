' Pairs an IDX integer with a pWORD string; the empty constructor leaves 0 and Nothing.
Option Strict On
Option Explicit On


Public Class clsLANGXMLtype
    Public IDX As Integer
    Public pWORD As String
    Public Sub New(IDX As Integer, pWORD As String)
        Me.IDX = IDX
        Me.pWORD = pWORD
    End Sub
    Public Sub New()
    End Sub
End Class
