''' <summary>
''' Orders ListView groups by their Header text, ascending or descending.
''' </summary>
Public Class clsLstVwGrpSrtHdr
    Implements IComparer(Of ListViewGroup)
    Private bASC As Boolean

    Public Sub New(ByVal ascending As Boolean)
        bASC = ascending
    End Sub

    Public Function Compare(ByVal x As ListViewGroup, ByVal y As ListViewGroup) As Integer Implements IComparer(Of ListViewGroup).Compare
        If bASC Then Return String.Compare(x.Header, y.Header)
        Return String.Compare(y.Header, x.Header)
    End Function
End Class
