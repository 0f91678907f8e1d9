''' <summary>
''' ListView that brings a sub-item into view before a combo box is placed over it.
''' </summary>
Public Class clsLV_CBox
    Inherits ListView

    ''' <summary>
    ''' Only the row is scrolled into view (no window messages here). The caller clips the combo to
    ''' the part of the column that shows.
    ''' </summary>
    Public Sub EnsureVisibleSubItem(ByVal item As ListViewItem, ByVal subItemIndex As Integer)
        item.EnsureVisible()
    End Sub
End Class
