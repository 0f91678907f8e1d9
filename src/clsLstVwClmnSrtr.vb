''' <summary>
''' ListViewItemSorter for one column. Texts that both read as numbers or both as dates are
''' compared as such (values, dates, times); anything else by text.
''' </summary>
Public Class clsLstVwClmnSrtr
    Implements IComparer
    Private iCOL As Integer
    Private eORDER As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        iCOL = column
        eORDER = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim s1 As String = pTEXT(CType(x, ListViewItem)), s2 As String = pTEXT(CType(y, ListViewItem))
        Dim d1, d2 As Double, t1, t2 As Date, iRES As Integer

        If Double.TryParse(s1, d1) AndAlso Double.TryParse(s2, d2) Then
            iRES = d1.CompareTo(d2)
        ElseIf Date.TryParse(s1, t1) AndAlso Date.TryParse(s2, t2) Then
            iRES = t1.CompareTo(t2)
        Else
            iRES = String.Compare(s1, s2)
        End If

        If eORDER = SortOrder.Descending Then Return -iRES
        Return iRES
    End Function

    ' A row with fewer sub-items than the column sorts as empty text.
    Private Function pTEXT(ByVal itm As ListViewItem) As String
        If iCOL < itm.SubItems.Count Then Return itm.SubItems(iCOL).Text
        Return String.Empty
    End Function
End Class
