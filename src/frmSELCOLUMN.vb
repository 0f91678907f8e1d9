''' <summary>
''' Lets the user choose which of 25 fixed columns are switched on for the selected person, keeping
''' the choice as a comma-separated string of "1"/"0" flags in that person's ADVVIEW_COLS value. On
''' load, pSETUP_COLS fills lstCOLS with one checkable item per column, tagged with its index.
''' pLOAD_COLS then ticks items from the stored string, so it must run after the list exists. OK
''' writes the flags back through pSAVE_COLS only when chkSAVE is ticked. The bulk-selection buttons
''' change the ticks, and header clicks re-sort the list using m_SortingColumn to track direction.
''' </summary>
Public Class frmSELCOLUMN

#Region "Constants"

#End Region

#Region "Enumerations"

#End Region

#Region "Structures"

#End Region

#Region "Variables / Classes"

    ''' <summary>
    ''' Header currently carrying a "&gt; " or "&lt; " direction prefix; stays Nothing until the
    ''' first header click, so the initial sort shows no prefix.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

#End Region

#Region "Functions / Methods"

    Private Sub frmSELCOLUMN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the list of selectable columns; the array position of each caption becomes the item's
    ''' Tag and is the column's fixed index in the stored flag string.
    ''' </summary>
    Private Sub pSETUP_COLS()
        ' Upper bound 24 gives 25 captions, and it must match strAr(24) in pSAVE_COLS, which
        ' expects one item tagged with each index from 0 to 24.
        Dim strINCL_COLS(24) As String
        Dim I As Integer
        Dim objLV As ListViewItem
        Dim oLIST(0) As ListViewItem

        ' pDisplayText receives fallback text and a numeric id; the trailing comments count
        ' positions from 1 while the array counts from 0.
        strINCL_COLS(00) = pDisplayText("Topic", 81)                    '01
        strINCL_COLS(01) = pDisplayText("Entry", 51)                    '02
        strINCL_COLS(02) = pDisplayText("Medicine", 86)                 '03
        strINCL_COLS(03) = pDisplayText("Date", 44)                     '04
        strINCL_COLS(04) = pDisplayText("Physician", 45)                '05
        strINCL_COLS(05) = pDisplayText("Medicine", 86) & " #"          '06
        strINCL_COLS(06) = pDisplayText("Files", 13) & " #"             '07
        strINCL_COLS(07) = pDisplayText("PITs", 428) & " #"             '08
        strINCL_COLS(08) = pDisplayText("Content", 95)                  '09
        strINCL_COLS(09) = pDisplayText("Type", 88)                     '10
        strINCL_COLS(10) = pDisplayText("Class", 128)                   '11
        strINCL_COLS(11) = pDisplayText("Start date", 90)               '12
        strINCL_COLS(12) = pDisplayText("In use", 429)                  '13
        strINCL_COLS(13) = pDisplayText("Quantity", 93)                 '14
        strINCL_COLS(14) = pDisplayText("Unit", 127)                    '15
        strINCL_COLS(15) = pDisplayText("Schedule", 94)                 '16
        strINCL_COLS(16) = pDisplayText("Entry date", 499)              '17
        strINCL_COLS(17) = pDisplayText("Comments", 431)                '18
        strINCL_COLS(18) = pDisplayText("Specialization", 149)          '19
        strINCL_COLS(19) = pDisplayText("Med. Institution", 147)        '20
        strINCL_COLS(20) = pDisplayText("Address", 325)                 '21
        strINCL_COLS(21) = pDisplayText("Tel.", 326)                    '22
        strINCL_COLS(22) = pDisplayText("E-mail", 327)                  '23
        strINCL_COLS(23) = pDisplayText("Filename", 112)                '24
        strINCL_COLS(24) = pDisplayText("Size", 115)                    '25

        ' Clearing first leaves a single header, so repeated setup cannot pile up columns.
        lstCOLS.Columns.Clear()
        lstCOLS.Columns.Add("Column")

        For I = 0 To strINCL_COLS.Count - 1
            ' oLIST starts with one empty slot and only grows once slot 0 is filled: at I=0 slot 0
            ' is filled, at I=1 it grows to two slots and fills slot 1, ending with exactly 25
            ' slots.
            If oLIST(0) IsNot Nothing Then
                ReDim Preserve oLIST(oLIST.GetUpperBound(0) + 1)
            End If
            objLV = New ListViewItem(strINCL_COLS(I))
            ' Storing the index in Tag lets load and save find each column by identity, because
            ' sorting reorders the items.
            objLV.Tag = I.ToString
            oLIST(oLIST.GetUpperBound(0)) = objLV
            objLV = Nothing
        Next
        If oLIST(0) IsNot Nothing Then
            lstCOLS.Items.AddRange(oLIST)
        End If
        oLIST = Nothing

        ' The list is first sorted ascending on its only column.
        lstCOLS.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)
        lstCOLS.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    Private Sub pLOAD_COLS()
        Dim indx1 As Integer, indx2 As Integer
        Dim strAr() As String
        Dim fnd As Boolean
        Dim strINCLUDED As String
        Try
            ' Position n in this string holds the flag for the item tagged n.
            strINCLUDED = modDB_PERSON.dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID).ADVVIEW_COLS
            If Not String.IsNullOrEmpty(strINCLUDED) Then
                ' For example "1,0,1" ticks tags 0 and 2 and unticks tag 1; items past the end of
                ' a shorter string keep their default unchecked state.
                strAr = strINCLUDED.Split(",")
                For indx2 = 0 To strAr.Count - 1
                    fnd = False
                    For indx1 = 0 To Me.lstCOLS.Items.Count - 1
                        If indx2.ToString = lstCOLS.Items(indx1).Tag.ToString Then
                            fnd = True
                            Exit For
                        End If
                    Next

                    If fnd Then
                        ' Any value other than exactly "1", including blanks, leaves the item
                        ' unchecked.
                        If strAr(indx2).ToString = "1" Then
                            lstCOLS.Items(indx1).Checked = True
                        Else
                            lstCOLS.Items(indx1).Checked = False
                        End If

                    Else
                        ' Reached when the string has more than 25 entries; items already set
                        ' before the throw keep their new state.
                        Throw New Exception("Missing column element.")
                    End If

                Next
            End If
            strAr = Nothing

        Catch ex As Exception
            ' Errors only produce a message box, so the dialog stays open with whatever ticks were
            ' applied.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub pSAVE_COLS()
        Dim strAr(24) As String
        Dim fnd As Boolean
        Dim indx1 As Integer, indx2 As Integer
        Dim strSAVE As String
        Try
            strSAVE = ""
            ' strAr is used only for its upper bound, so exactly 25 flags are written, in tag
            ' order rather than display order.
            For indx1 = 0 To strAr.GetUpperBound(0)
                fnd = False
                For indx2 = 0 To lstCOLS.Items.Count - 1
                    If lstCOLS.Items.Item(indx2).Tag.ToString = indx1.ToString Then
                        fnd = True
                        Exit For
                    End If
                Next
                If fnd Then
                    If lstCOLS.Items(indx2).Checked Then
                        strSAVE &= "1" & ","
                    Else
                        strSAVE &= "0" & ","
                    End If
                Else
                    Throw New Exception("Missing column element.")
                End If
            Next
            ' The loop always appends at least one flag, so strSAVE is never empty here and the
            ' trailing comma can be cut safely.
            If strSAVE.Substring(strSAVE.Length - 1, 1) = "," Then
                strSAVE = strSAVE.Substring(0, strSAVE.Length - 1)
            End If
            modDB_PERSON.dbPerson_SetAdvViewCols(sV.CUR_GUID.SELECTED_PERSON_GUID, strSAVE)
            strAr = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Form Functions / Methods"

    Private Sub frmSELCOLUMN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lstCOLS.SmallImageList = frmMAIN.imgLWITEMSIZE

        ' Each caption is passed through pDisplayText with its current designer text as the
        ' fallback.
        Me.Text = pDisplayText(Me.Text, 425)
        Me.lblINFO.Text = pDisplayText(Me.lblINFO.Text, 426)
        Me.chkSAVE.Text = pDisplayText(Me.chkSAVE.Text, 427)
        Me.btnCANCEL.Text = pDisplayText(Me.btnCANCEL.Text, 97)
        Me.btnOK.Text = pDisplayText(Me.btnOK.Text, 96)
        Me.btnSEL_INV.Text = pDisplayText(Me.btnSEL_INV.Text, 206)
        Me.btnSEL_NONE.Text = pDisplayText(Me.btnSEL_NONE.Text, 207)
        Me.btnSEL_ALL.Text = pDisplayText(Me.btnSEL_ALL.Text, 208)

        ' Setup must precede loading, since pLOAD_COLS looks items up by the tags created here.
        pSETUP_COLS()
        pLOAD_COLS()
        ' Saving is re-enabled every time the dialog opens, whatever was chosen last time.
        Me.chkSAVE.Checked = True
    End Sub

    Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
        ' DialogResult is set before Dispose so the caller can still read the result after the
        ' form is gone.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Clicking the column already shown ascending switches it to descending; any other click,
    ''' including a new column, sorts ascending.
    ''' </summary>
    Private Sub lstCOLS_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstCOLS.ColumnClick
        Dim new_sorting_column As ColumnHeader
        Dim sort_order As SortOrder

        Try
            new_sorting_column = lstCOLS.Columns(e.Column)

            If (m_SortingColumn Is Nothing) Then
                sort_order = SortOrder.Ascending

            Else
                If (new_sorting_column.Equals(m_SortingColumn)) Then
                    If (m_SortingColumn.Text.StartsWith("> ")) Then
                        sort_order = SortOrder.Descending
                    Else
                        sort_order = SortOrder.Ascending
                    End If

                Else
                    sort_order = SortOrder.Ascending
                End If


                ' The two-character prefix is removed from the previous header, even when it is
                ' the same column, so prefixes never stack.
                m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
            End If

            m_SortingColumn = new_sorting_column

            If (sort_order = SortOrder.Ascending) Then
                m_SortingColumn.Text = "> " & m_SortingColumn.Text
            Else
                m_SortingColumn.Text = "< " & m_SortingColumn.Text
            End If

            lstCOLS.ListViewItemSorter = New clsLstVwClmnSrtr(e.Column, sort_order)
            lstCOLS.Sort()

            ' Resizing is needed because the added prefix changes the header text width.
            lstCOLS.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' When chkSAVE is unticked nothing is stored, but the dialog still returns OK.
        If Me.chkSAVE.Checked Then
            pSAVE_COLS()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Dispose()
    End Sub


#End Region

#Region "Buttons"

    ''' <summary>
    ''' Flips every item's tick, whatever its sort position.
    ''' </summary>
    Private Sub btnSEL_INV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSEL_INV.Click
        Dim I As Integer

        For I = 0 To lstCOLS.Items.Count - 1
            If lstCOLS.Items(I).Checked Then
                lstCOLS.Items(I).Checked = False
            Else
                lstCOLS.Items(I).Checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears every tick; the change is stored only if OK is pressed with chkSAVE ticked.
    ''' </summary>
    Private Sub btnSEL_NONE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSEL_NONE.Click
        Dim I As Integer

        For I = 0 To lstCOLS.Items.Count - 1
            lstCOLS.Items(I).Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Ticks every item.
    ''' </summary>
    Private Sub btnSEL_ALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSEL_ALL.Click
        Dim I As Integer

        For I = 0 To lstCOLS.Items.Count - 1
            lstCOLS.Items(I).Checked = True
        Next
    End Sub

#End Region

End Class
