''' <summary>
''' Keeps the list of person accounts in lstPERSONS and lets the user add, edit, delete and mark a
''' default person. pLOAD_PERSONS calls dbPerson_GetAll, reads sV.PERSONS and builds one row per
''' person, with the GUID as a string in the row's Tag. Every action later reads the GUID back from
''' the Tag of the first selected row. Add and edit pass values to and from frmPerson_AE through the
''' shared sV.PERSON_EVENTS fields, and delete hands the person to frmPWD through sV.AUTHENTICATION.
''' After a change the list is reloaded and the affected row is selected again, and the Update and
''' Delete buttons follow whether any row is selected.
''' </summary>
Public Class frmPerson
    Private pSEL_IDX As Integer


    Private Sub frmPerson_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form, and Delete, F2 and F4 run the same delete, edit and add paths as
        ' the buttons.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Delete Then
            pPERSON_DELETE()
        ElseIf e.KeyCode = Keys.F2 Then
            pPERSON_EDIT()
        ElseIf e.KeyCode = Keys.F4 Then
            pPERSON_NEW()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every row from scratch. Column 0 holds empty text and is kept at zero width, column
    ''' 1 shows the name, and column 2 carries a "{N}" tag when a password value is stored. The
    ''' default person is drawn in bold.
    ''' </summary>
    Private Sub pLOAD_PERSONS()
        Dim tSTR_TEXT As String = String.Empty
        Dim iLoop As Integer
        Dim PRSN As ListViewItem
        Dim tLstVWItems() As ListViewItem
        Dim iLOOP_ITEMS As Integer
        Try

            Call dbPerson_GetAll()

            ' If sV.PERSONS is Nothing, the method does nothing and the old rows stay on screen.
            If sV.PERSONS Is Nothing = False Then

                ' The array starts with one empty slot and grows by one only after slot 0 is
                ' filled. With 3 persons the upper bound goes 0, 1, 2, and each row lands at the
                ' current upper bound.
                ReDim tLstVWItems(0)
                lstPERSONS.Items.Clear()

                For iLoop = 0 To sV.PERSONS.Count - 1
                    If tLstVWItems(0) Is Nothing = False Then
                        ReDim Preserve tLstVWItems(tLstVWItems.GetUpperBound(0) + 1)
                    End If


                    PRSN = New ListViewItem(New String(tSTR_TEXT.ToArray))
                    PRSN.SubItems.Add(sV.PERSONS(iLoop).NAME)
                    PRSN.Name = "NAME"
                    PRSN.Tag = sV.PERSONS(iLoop).GUID.ToString

                    If sV.PERSONS(iLoop).ISDEFAULT Then
                        PRSN.Font = New Drawing.Font(lstPERSONS.Font, Drawing.FontStyle.Bold)
                    End If

                    ' A DBNull password marks a person with no password. Any other value, even an
                    ' empty string, gets the "{N}" tag and so the icon.
                    If sV.PERSONS(iLoop).PWD Is System.DBNull.Value = False Then
                        PRSN.SubItems.Add("").Tag = "{N}"
                    Else
                        PRSN.SubItems.Add("").Tag = ""
                    End If

                    tLstVWItems(tLstVWItems.GetUpperBound(0)) = PRSN
                    PRSN = Nothing
                Next
                ' When there are no persons, slot 0 stays Nothing and AddRange is skipped, so the
                ' list stays empty after the Clear above.
                If tLstVWItems(0) Is Nothing = False Then lstPERSONS.Items.AddRange(tLstVWItems)
                tLstVWItems = Nothing


                ' Icons are set through the control handle by row index, so this pass runs only
                ' after AddRange has created the rows. Sub-item 2 is the column that got the "" or
                ' "{N}" tag.
                For iLOOP_ITEMS = 0 To lstPERSONS.Items.Count - 1
                    If lstPERSONS.Items(iLOOP_ITEMS).SubItems.Item(2).Tag.ToString = "{N}" Then
                        Call ListView_SetSubItemImageIndex(lstPERSONS.Handle, iLOOP_ITEMS, lstPERSONS.Columns(2).Index, 0)
                    End If
                Next

                lstPERSONS.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)

                lstPERSONS.Columns(0).Width = 0
                ' The name column takes the space left over. For example, a 300-pixel list with a
                ' 17-pixel scroll bar and a 20-pixel icon column gives a name column of 263.
                lstPERSONS.Columns(1).Width = lstPERSONS.Width - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - lstPERSONS.Columns(2).Width

            End If

        Catch ex As Exception
            ' Every handler in this form reports errors the same way: the message, then the
            ' exception source and method, with the form and method name as the title.
            Call MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                 "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, _
                 MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Enables Delete and Update only when at least one row is selected.
    ''' </summary>
    Private Sub pUPDATE_CONTROLS()
        Dim bENABLE_CTRL As Boolean = False
        Dim iLoop As Integer

        For iLoop = 0 To lstPERSONS.Items.Count - 1
            If lstPERSONS.Items(iLoop).Selected Then
                bENABLE_CTRL = True
                Exit For
            End If
        Next

        If bENABLE_CTRL Then
            btnDEL.Enabled = True
            btnUPDATE.Enabled = True
        Else
            btnDEL.Enabled = False
            btnUPDATE.Enabled = False
        End If
    End Sub

    Private Sub frmPerson_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The sub-item icon support has to be set up before pLOAD_PERSONS assigns icons to column
        ' 2.
        Call LWsubICO_INIT(lstPERSONS)
        lstPERSONS.AllowColumnReorder = False

        ' Each caption is passed with its current text and a numeric id, so pDisplayText can
        ' return display text for the same label.
        Me.Text = pDisplayText(Me.Text, 2)
        lstPERSONS.Columns(1).Text = pDisplayText(lstPERSONS.Columns(1).Text, 309)


        btnADD.Text = pDisplayText(btnADD.Text, 310)
        btnUPDATE.Text = pDisplayText(btnUPDATE.Text, 311)
        btnDEL.Text = pDisplayText(btnDEL.Text, 312)

        mnuPER_SETDEF.Text = pDisplayText(mnuPER_SETDEF.Text, 313)


        pLOAD_PERSONS()

        ' The first row is selected at start so that Update and Delete can be used right away.
        If lstPERSONS.Items.Count > 0 Then
            lstPERSONS.Items(0).Selected = True
            pSEL_IDX = 0
        End If

        pUPDATE_CONTROLS()
    End Sub

    Private Sub btnUPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUPDATE.Click
        pPERSON_EDIT()
    End Sub

    ''' <summary>
    ''' Adds a person. The fields in sV.PERSON_EVENTS are cleared and set to ADD first, so the
    ''' dialog never shows values left over from an earlier edit.
    ''' </summary>
    Private Sub pPERSON_NEW()
        Dim dlgRESULT As DialogResult
        Dim iLoop As Integer
        Dim PERSON_GUID_NEW As Guid
        Dim tAE_FORM As New frmPerson_AE

        Try
            sV.PERSON_EVENTS.IO_NAME = ""
            sV.PERSON_EVENTS.IO_PWD = ""
            sV.PERSON_EVENTS.PERSON_EVENT = eEVENT_TYPE.ADD

            ' The dialog result is kept before the form is disposed, and the Cancel check comes
            ' after disposal, so the form is released on both paths.
            dlgRESULT = tAE_FORM.ShowDialog(Me)

            If tAE_FORM.IsDisposed = False Then
                tAE_FORM.Dispose()
            End If

            If dlgRESULT = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            ' A new person always gets the same fixed list of 25 ones as its third argument.
            PERSON_GUID_NEW = dbPerson_Create(sV.PERSON_EVENTS.IO_NAME, sV.PERSON_EVENTS.IO_PWD, _
                                              "1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1")

            ' Guid.Empty means creation failed, and the user is asked to change the input and try
            ' again.
            If PERSON_GUID_NEW <> Guid.Empty Then
                'update account view
                Call pLOAD_PERSONS()

                ' After the reload, the row whose Tag matches the new GUID is selected.
                Call Application.DoEvents()

                If lstPERSONS.Items.Count > 0 Then
                    For iLoop = 0 To lstPERSONS.Items.Count - 1
                        Dim iGd As New Guid(lstPERSONS.Items(iLoop).Tag.ToString)

                        If iGd = PERSON_GUID_NEW Then
                            lstPERSONS.Items(iLoop).Selected = True
                        End If
                    Next
                End If
            Else
                MessageBox.Show(pDisplayText("Create new person failed.", 314) & vbNewLine & vbNewLine & _
                                    pDisplayText("Please adapt record and try again.", 315), _
                                    pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If


        Catch ex As Exception
            Call MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                 "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, _
                 MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Renames the first selected person and sets, changes or removes the password.
    ''' </summary>
    Private Sub pPERSON_EDIT()
        Dim dlgRESULT As DialogResult
        Dim iLoop As Integer
        Dim sPERSON As sPERSON_TYPE
        Dim tAE_FORM As New frmPerson_AE

        Try
            ' If nothing is selected, the loop runs to the end and iLoop equals Count, which ends
            ' the edit.
            For iLoop = 0 To lstPERSONS.Items.Count - 1
                If lstPERSONS.Items(iLoop).Selected Then Exit For
            Next
            If iLoop = lstPERSONS.Items.Count Then Exit Sub

            Dim PERSON_GUID As New Guid(lstPERSONS.Items(iLoop).Tag.ToString)
            ' The person's authentication must succeed before the edit dialog opens.
            If pAuthenticate(PERSON_GUID, Me) = False Then Exit Sub

            ' The stored hash only tells the dialog that a password is set.
            sPERSON = dbPerson(PERSON_GUID)
            sV.PERSON_EVENTS.IO_NAME = sPERSON.NAME
            sV.PERSON_EVENTS.IO_PWD = sPERSON.HASHEDPWD
            sV.PERSON_EVENTS.PERSON_EVENT = eEVENT_TYPE.EDIT

            dlgRESULT = tAE_FORM.ShowDialog(Me)
            If tAE_FORM.IsDisposed = False Then
                tAE_FORM.Dispose()
            End If

            If dlgRESULT = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            ' The password is touched only when the dialog reports a change. Without that flag the
            ' stored hash is written back as it was.
            sPERSON.NAME = sV.PERSON_EVENTS.IO_NAME
            ' An empty new password removes the protection.
            If sV.PERSON_EVENTS.IO_PWD_NEW_CHANGE Then
                If sV.PERSON_EVENTS.IO_PWD_NEW = "" Then
                    sPERSON.HASHEDPWD = ""
                Else
                    sPERSON.HASHEDPWD = New clsCRYPT_P().CreateHash(sV.PERSON_EVENTS.IO_PWD_NEW)
                End If
            End If

            ' The record is written back through the dbPerson property. The list is reloaded only
            ' when sV.PERSON_EVENTS.PERSON_UPDATE_SUCCESS is set.
            dbPerson(PERSON_GUID) = sPERSON

            If sV.PERSON_EVENTS.PERSON_UPDATE_SUCCESS Then
                Call pLOAD_PERSONS()
                Call Application.DoEvents()

                For iLoop = 0 To lstPERSONS.Items.Count - 1
                    If New Guid(lstPERSONS.Items(iLoop).Tag.ToString) = PERSON_GUID Then
                        lstPERSONS.Items(iLoop).Selected = True
                    End If
                Next
            End If

        Catch ex As Exception
            Call MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                 "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, _
                 MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        pPERSON_NEW()
    End Sub

    Private Sub txtPERSON_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pUPDATE_CONTROLS()
    End Sub

    ''' <summary>
    ''' Deletes the first selected person after a Yes/No confirmation and, when a password hash is
    ''' stored, after frmPWD succeeds.
    ''' </summary>
    Private Sub pPERSON_DELETE()
        Dim bRECORD_SELECTED As Boolean
        Dim bAUTH_OK As Boolean = False
        Dim iLoop As Integer
        Dim iPersons_Affected As Integer
        Dim dlgRESULT As DialogResult
        Dim sPERSON As New sPERSON_TYPE
        Dim frmPWD As New frmPWD

        Try
            bRECORD_SELECTED = False

            For iLoop = 0 To lstPERSONS.Items.Count - 1
                If lstPERSONS.Items(iLoop).Selected Then
                    bRECORD_SELECTED = True
                    Exit For
                End If
            Next

            ' After the Exit For above, iLoop still holds the index of the first selected row, and
            ' the rest of the method uses it.
            If bRECORD_SELECTED = False Then Exit Sub

            ' The % in the text is replaced with the row's name from column 1.
            dlgRESULT = MessageBox.Show(pDisplayText("Are you sure you want to remove '%' and delete all the connected records from the database?", 316).Replace("%", lstPERSONS.Items.Item(iLoop).SubItems(1).Text) & vbNewLine & vbNewLine & _
                pDisplayText("Please note that this action cannot be undone!", 299), _
                pDisplayText("Remove person from database", 312) & " - " & pDisplayText("warning", 110), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            If dlgRESULT = Windows.Forms.DialogResult.Yes Then
                Dim PERSON_GUID As New Guid(lstPERSONS.Items.Item(iLoop).Tag.ToString)
                sPERSON = dbPerson(PERSON_GUID)

                ' An empty or missing hash means the person has no password, so no authentication
                ' is asked for.
                If String.IsNullOrEmpty(sPERSON.HASHEDPWD) = False Then
                    'authenticate the person first
                    sV.AUTHENTICATION.PERSON_GUID = sPERSON.GUID
                    dlgRESULT = frmPWD.ShowDialog(Me)

                    If frmPWD.IsDisposed = False Then
                        frmPWD.Dispose()
                    End If

                    If sV.AUTHENTICATION.AUTHENTICATION_SUCCESS Then
                        bAUTH_OK = True
                    End If
                Else
                    bAUTH_OK = True
                End If

                If bAUTH_OK = True Then
                    PERSON_GUID = New Guid(lstPERSONS.Items(iLoop).Tag.ToString)
                    ' Only exactly one affected record counts as success. Any other count leaves
                    ' the list and the cache unchanged.
                    iPersons_Affected = dbPerson_Delete(PERSON_GUID)
                    If iPersons_Affected = 1 Then '1 person account affected
                        'SUCCESS
                        PERSON_GUID = New Guid(lstPERSONS.Items(iLoop).Tag.ToString)
                        ' The deleted person's cached authentication is dropped. If that person
                        ' was the active one, the active selection is cleared to Guid.Empty.
                        Call pAuthenticateCacheRemoveID(PERSON_GUID)

                        If sV.CUR_GUID.SELECTED_PERSON_GUID = PERSON_GUID Then
                            'the removed person is the active one
                            sV.CUR_GUID.SELECTED_PERSON_GUID = Guid.Empty
                        End If

                        Call pUPDATE_CONTROLS()
                        'update account view
                        Call pLOAD_PERSONS()
                        Call Application.DoEvents()
                    End If
                    Call pUPDATE_CONTROLS()

                End If


            End If
        Catch ex As Exception
            Call MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click
        pPERSON_DELETE()
    End Sub

    ''' <summary>
    ''' Makes the first selected person the default, then reloads the list so the bold marking moves
    ''' to the new default.
    ''' </summary>
    Private Sub mnuPER_SETDEF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPER_SETDEF.Click
        Dim iLoop As Integer

        Try

            For iLoop = 0 To lstPERSONS.Items.Count - 1
                If lstPERSONS.Items(iLoop).Selected Then
                    Dim PERSON_GUID As New Guid(lstPERSONS.Items(iLoop).Tag.ToString)
                    dbPerson_SetDefault(PERSON_GUID)
                    Exit For
                End If
            Next

            Call pLOAD_PERSONS()
        Catch ex As Exception
            Call MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
            "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub lstPERSONS_ColumnWidthChanging(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lstPERSONS.ColumnWidthChanging
        ' Any attempt to resize column 0 is cancelled, so it stays hidden at zero width.
        If e.ColumnIndex = 0 Then
            e.Cancel = True
            e.NewWidth = lstPERSONS.Columns(0).Width
        End If
    End Sub

    Private Sub lstPERSONS_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstPERSONS.MouseDown
        Dim iSelected_Index As Integer = -1
        Dim tLSTVW_ITEM As ListViewItem
        Try
            tLSTVW_ITEM = lstPERSONS.GetItemAt(e.X, e.Y)

            ' A double-click edits the person only when it lands on a row and a row has focus.
            ' pWAIT_MOUSEUP is called before the edit starts.
            If e.Clicks = 2 Then
                If lstPERSONS.Items.Count > 0 Then
                    If lstPERSONS.FocusedItem Is Nothing = False Then
                        If tLSTVW_ITEM Is Nothing = False Then
                            'edit person
                            pWAIT_MOUSEUP(lstPERSONS)
                            pPERSON_EDIT()
                        End If
                    End If
                End If
            End If

            ' On a right-click, the set-default item is enabled only when the list has rows, one
            ' has focus and the click hit a row. The context menu opens at the click position.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If lstPERSONS.Items.Count > 0 Then
                    If lstPERSONS.FocusedItem Is Nothing = False Then
                        If tLSTVW_ITEM Is Nothing Then
                            mnuPER_SETDEF.Enabled = False
                        Else
                            mnuPER_SETDEF.Enabled = True
                        End If
                    Else
                        mnuPER_SETDEF.Enabled = False
                    End If
                Else
                    mnuPER_SETDEF.Enabled = False
                End If

                Call Application.DoEvents()
                mnuPERSONS.Show(lstPERSONS, New Drawing.Point(e.X, e.Y))
            End If

            tLSTVW_ITEM = Nothing
        Catch ex As Exception
            Call MessageBox.Show(ex.Message & vbNewLine & vbNewLine & _
                "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same rule as pUPDATE_CONTROLS: Update and Delete are enabled only while at least
    ''' one row is selected.
    ''' </summary>
    Private Sub lstPERSONS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPERSONS.SelectedIndexChanged
        Dim iLoop As Integer
        Dim bENABLE_CTRL As Boolean = False

        For iLoop = 0 To lstPERSONS.Items.Count - 1
            If lstPERSONS.Items(iLoop).Selected Then
                bENABLE_CTRL = True
                Exit For
            End If
        Next

        If bENABLE_CTRL Then
            btnDEL.Enabled = True
            btnUPDATE.Enabled = True
        Else
            btnDEL.Enabled = False
            btnUPDATE.Enabled = False
        End If
    End Sub
End Class
