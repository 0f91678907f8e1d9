Module modLWsubICO

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
Friend Structure LVITEM
        Friend mask As Integer
        ''One of the LVIF_* values
        Friend iItem As Integer
        ' index of the item to which the subitem is being assigned
        Friend subItem As Integer
        ' index of the subitem
        Friend state As Integer
        ''NOT USED; never been
        Friend stateMask As Integer
        ''indicating which bits of the state member are valid; never been
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPTStr)> Friend lpszText As String
        ''Pointer to a null-terminated string containing the new item text if the structure specifies item attributes. Otherwise, this member is the address of a buffer to receive the item text.
        Friend cchTextMax As Integer
        ''Size of the buffer pointed to by the pszText member; never been
        Friend iImage As Integer
        ' Index of the list view item's icon
        Friend lParam As IntPtr
        ''application-defined item data
        Friend iIndent As Integer
        ' NOT USED; Number of image widths to indent the item.
    End Structure

    <System.Runtime.InteropServices.DllImport("User32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Function SendMessage(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As LVITEM) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("User32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Function SendMessage(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    End Function

    Friend Const LVM_FIRST As Integer = &H1000
    ' List messages
    Friend Const LVM_SETEXTENDEDLISTVIEWSTYLE = LVM_FIRST + 54
    Friend Const LVS_EX_SUBITEMIMAGES As Integer = &H2

    Friend Const LVIF_IMAGE As Integer = &H2
    ' The iImage member is valid.
    Friend Const LVM_SETITEMA As Integer = 4102
    Friend Const LVM_SETITEMW As Integer = 4172
    Friend ReadOnly LVM_SETITEM As Integer = IIf(System.Runtime.InteropServices.Marshal.SystemDefaultCharSize = 1, LVM_SETITEMA, LVM_SETITEMW)

    ''' <summary>
    ''' Set items properties of a list view (use for extended styles).
    ''' </summary>
    ''' <param name="hwnd">Handle of ListView</param>
    ''' <param name="lvi">the LVITEM structure that contains the new item attributes.</param>
    ''' <returns>If the message succeeds, it returns TRUE otherwise it returns FALSE</returns>
    Friend Function ListView_SetItem(ByVal hwnd As IntPtr, ByRef lvi As LVITEM) As Boolean
        Return (SendMessage(hwnd, LVM_SETITEM, IntPtr.Zero, lvi) <> 0)
    End Function

    ''' <summary>
    ''' Change the image index of a subitem in a list view without change item image.
    ''' </summary>
    ''' <param name="hwnd">Handle of ListView</param>
    ''' <param name="index">Index of item</param>
    ''' <param name="subItemIndex">Index of subitem</param>
    ''' <param name="imageIndex">New subitem image index</param>
    Friend Sub ListView_SetSubItemImageIndex(ByVal hwnd As IntPtr, ByVal index As Integer, ByVal subItemIndex As Integer, ByVal imageIndex As Integer)
        Dim lvi As New LVITEM
        lvi.iItem = index
        lvi.subItem = subItemIndex
        lvi.iImage = imageIndex
        lvi.mask = LVIF_IMAGE
        ListView_SetItem(hwnd, lvi)
    End Sub

    Public Sub LWsubICO_INIT(ByVal LW As ListView)
        SendMessage(LW.Handle, LVM_SETEXTENDEDLISTVIEWSTYLE, LVS_EX_SUBITEMIMAGES, LVS_EX_SUBITEMIMAGES)
    End Sub

End Module
