''' <summary>
''' ListView whose rows can be dragged to another place or group of the same list. After a drop
''' that puts the item into another group, the DragDrop event is raised; the moved
''' ListViewItem is in e.Data.GetData(GetType(ListViewItem)) and its Group is already the new one
''' (Nothing = no group).
''' </summary>
Public Class clsLVdd
    Inherits ListView

    Protected Overrides Sub OnItemDrag(ByVal e As ItemDragEventArgs)
        MyBase.OnItemDrag(e)
        If e.Button = MouseButtons.Left Then DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
        MyBase.OnDragEnter(e)
        e.Effect = pEFFECT(e)
    End Sub

    Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
        MyBase.OnDragOver(e)
        e.Effect = pEFFECT(e)
    End Sub

    ''' <summary>
    ''' Dropped on an item: the item takes that item's group and place. Dropped elsewhere: the
    ''' group of the nearest item below the point (a group header sits above its first item), or
    ''' of the last item above it at the end of the list.
    ''' </summary>
    Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
        If pEFFECT(e) = DragDropEffects.None Then Exit Sub
        Dim itm As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
        Dim pt As Point = PointToClient(New Point(e.X, e.Y))
        Dim itmTO As ListViewItem = GetItemAt(pt.X, pt.Y)
        Dim grpOLD As ListViewGroup = itm.Group, bON As Boolean = itmTO IsNot Nothing

        If itmTO Is itm Then Exit Sub
        If Not bON Then
            Dim itmBELOW As ListViewItem = Nothing, itmABOVE As ListViewItem = Nothing
            For Each li As ListViewItem In Items
                If li IsNot itm Then
                    If li.Bounds.Top >= pt.Y Then
                        If itmBELOW Is Nothing OrElse li.Bounds.Top < itmBELOW.Bounds.Top Then itmBELOW = li
                    ElseIf itmABOVE Is Nothing OrElse li.Bounds.Top > itmABOVE.Bounds.Top Then
                        itmABOVE = li
                    End If
                End If
            Next
            itmTO = If(itmBELOW, itmABOVE)
            If itmTO Is Nothing Then Exit Sub
        End If

        BeginUpdate()
        If bON Then
            Items.Remove(itm)
            Items.Insert(itmTO.Index, itm)
        End If
        itm.Group = itmTO.Group
        EndUpdate()
        itm.Selected = True
        itm.Focused = True
        itm.EnsureVisible()

        If itm.Group IsNot grpOLD Then MyBase.OnDragDrop(e)
    End Sub

    ' Only an item of this list can be dropped here.
    Private Function pEFFECT(ByVal e As DragEventArgs) As DragDropEffects
        Dim itm As ListViewItem = TryCast(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
        If itm IsNot Nothing AndAlso itm.ListView Is Me Then Return DragDropEffects.Move
        Return DragDropEffects.None
    End Function
End Class
