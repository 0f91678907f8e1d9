' Loads the selected entry into the main form's detail area. pENTRIES_LOAD_ITEM fills the title,
' date, time and content controls, calls pLOAD_PHYSICIANS to bind and select the physician, and
' then calls pENTRY_LOADCHILDREN to rebuild the list of files, medicines and points in time. Each
' child query leaves its rows in the shared sV.DATA.DB_Reader, which is read through every result
' set and then closed and set to Nothing before the next query runs. The selected person and entry
' GUIDs in sV.CUR_GUID drive the loading queries, and errors are shown in a message box captioned
' with the form and method name instead of being rethrown.
Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds lstENTRYCHILDREN. It gathers one ListViewItem per file, medicine and point-in-time
    ''' row into the array LI, appends one "add" item for each of the three groups, adds everything
    ''' in a single AddRange, then places the comment icons and sizes the columns.
    ''' </summary>
    Private Sub pENTRY_LOADCHILDREN()

        ' Drives the outer loop over result sets. Each later section sets it back to True, because
        ' the previous section's loop always ends with it False.
        Dim bHAS_RECS As Boolean = True

        Dim bHAS_ONGOING_PRESCRIPTION As Boolean = False

        Try

            ' The rows are read afterwards from sV.DATA.DB_Reader, not from a return value.
            modDB_FILES.dbFile_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_ENTRY, sV.CUR_GUID.SELECTED_ENTRY_GUID)

            lstENTRYCHILDREN.Items.Clear()

            ' LI starts with one empty slot. The slot grows only when LI(0) is already filled, so
            ' the first row goes into slot 0 and each later row appends one slot. After three rows
            ' the upper bound is 2.
            Dim LI(0) As ListViewItem

            'FILES
            Dim sProgID As String = ""
            If sV.DATA.DB_Reader IsNot Nothing Then
                ' The outer loop moves through every result set with NextResult, and the inner
                ' loop reads every row of the current set.
                While bHAS_RECS = True
                    While sV.DATA.DB_Reader.Read

                        If LI(0) IsNot Nothing Then
                            ReDim Preserve LI(LI.GetUpperBound(0) + 1)
                        End If

                        ' The extension is the text after the last dot, in lower case, so
                        ' "Scan.PDF" gives "pdf". Split returns the whole name when there is no
                        ' dot, so the length check always passes, and a name without a dot is used
                        ' whole as the extension.
                        Dim sFILENAME As String = Decrypt(sV.DATA.DB_Reader.Item("FILENAME")).ToString
                        Dim sEx() As String
                        Dim filName As String

                        sEx = sFILENAME.Split("."c)
                        If sEx.Length > 0 Then
                            filName = sEx(sEx.Length - 1).ToLower

                            ' sProgID is both the key in imgICONS and the item's image key. The
                            ' GoTo skips adding an icon whose key is already in imgICONS, so each
                            ' key is added once.
                            sProgID = GetAssociatedProgram(filName)
                            If sProgID IsNot Nothing Then
                                If imgICONS.Images.ContainsKey(sProgID) = True Then GoTo skip_addimg
                                Dim aICON As System.Drawing.Icon = GetAssociatedIcon(sProgID)
                                If aICON IsNot Nothing Then
                                    imgICONS.Images.Add(sProgID, aICON)
                                    aICON.Dispose()
                                    aICON = Nothing
                                End If

                            End If
                        End If
skip_addimg:
                        sEx = Nothing

                        LI(LI.GetUpperBound(0)) = New ListViewItem(Decrypt(sV.DATA.DB_Reader.Item("FILENAME")), sProgID)
                        LI(LI.GetUpperBound(0)).Name = "FILENAME"
                        LI(LI.GetUpperBound(0)).Group = lstENTRYCHILDREN.Groups("GRP_FILES")
                        ' Tag carries the row's GUID as a string. It is the only link from the
                        ' list item back to its database record.
                        LI(LI.GetUpperBound(0)).Tag = sV.DATA.DB_Reader.Item("GUID").ToString

                        ' Subitem 1 holds the formatted size. Convert.ToInt32 throws
                        ' OverflowException for a value above Int32.MaxValue; the Catch then shows
                        ' it, and the list is left empty because AddRange has not run.
                        LI(LI.GetUpperBound(0)).SubItems.Add(FormatFileSize(Convert.ToInt32(sV.DATA.DB_Reader.Item("FILESIZE")))).Name = "FILESIZE"

                        ' A non-empty comment puts "{N}" in subitem 2's Tag and the text in the
                        ' item's tooltip. Every branch adds two subitems, so each file item has
                        ' subitems 0 to 3, as the icon loop expects.
                        If sV.DATA.DB_Reader.Item("COMMENTS") IsNot DBNull.Value Then
                            If Decrypt(sV.DATA.DB_Reader.Item("COMMENTS")) <> String.Empty Then
                                LI(LI.GetUpperBound(0)).SubItems.Add("").Tag = "{N}"
                                LI(LI.GetUpperBound(0)).ToolTipText = Decrypt(sV.DATA.DB_Reader.Item("COMMENTS"))
                                LI(LI.GetUpperBound(0)).SubItems.Add("")
                            Else
                                LI(LI.GetUpperBound(0)).SubItems.Add("").Tag = ""
                                LI(LI.GetUpperBound(0)).SubItems.Add("")
                            End If
                        Else
                            LI(LI.GetUpperBound(0)).SubItems.Add("").Tag = ""
                            LI(LI.GetUpperBound(0)).SubItems.Add("")
                        End If

                    End While
                    bHAS_RECS = sV.DATA.DB_Reader.NextResult
                End While

                ' The reader is closed and cleared before the next query, which stores its own
                ' reader in the same sV.DATA.DB_Reader.
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If

            'MEDICINES
            modDB_MEDICINE_ENTRY.dbMedicineEntry_GetAllByEntry(sV.CUR_GUID.SELECTED_PERSON_GUID, sV.CUR_GUID.SELECTED_ENTRY_GUID)
            If sV.DATA.DB_Reader IsNot Nothing Then
                bHAS_RECS = True
                While bHAS_RECS = True
                    While sV.DATA.DB_Reader.Read

                        If LI(0) IsNot Nothing Then
                            ReDim Preserve LI(LI.GetUpperBound(0) + 1)
                        End If

                        ' Medicine items use the fixed image key "CurMedICO". Their Tag holds the
                        ' row GUID, as for files.
                        LI(LI.GetUpperBound(0)) = New ListViewItem(Decrypt(sV.DATA.DB_Reader.Item("NAME")), "CurMedICO")
                        LI(LI.GetUpperBound(0)).Name = "MEDICINENAME"
                        LI(LI.GetUpperBound(0)).Group = lstENTRYCHILDREN.Groups("GRP_MEDICINE")
                        LI(LI.GetUpperBound(0)).Tag = sV.DATA.DB_Reader.Item("GUID").ToString

                        LI(LI.GetUpperBound(0)).SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("CONCENTRATION"))).Name = "CONCENTRATION"
                        Dim sQUANTITY As String = ""
                        Dim intCheckDate As Integer

                        ' The unit is appended only when it is not null: QUANTITY "2" with UNIT
                        ' "tablets" shows "2 tablets".
                        If sV.DATA.DB_Reader.Item("UNIT") IsNot DBNull.Value Then
                            sQUANTITY = Decrypt(sV.DATA.DB_Reader.Item("QUANTITY")) & " " & Decrypt(sV.DATA.DB_Reader.Item("UNIT"))
                        Else
                            sQUANTITY = Decrypt(sV.DATA.DB_Reader.Item("QUANTITY"))
                        End If
                        LI(LI.GetUpperBound(0)).SubItems.Add(sQUANTITY).Name = "QUANT"


                        Dim dStartDate As Date

                        'Check start date first, if it is after the current date, then everything is different.
                        intCheckDate = Date.Compare(Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE")), Date.Now)
                        ' A start date later than now shows only the start date, in the pattern
                        ' "dddd, dd MMMM yyyy", and the end date is not examined.
                        If intCheckDate > 0 Then

                            dStartDate = Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE"))
                            LI(LI.GetUpperBound(0)).SubItems.Add(pDisplayText("Prescription start date", 28) & ": " & dStartDate.ToString("dddd, dd MMMM yyyy")).Name = "STARTDATE"

                        Else

                            ' NO_END_DATE equal to 1 marks the prescription as ongoing, and
                            ' END_DATE is not read.
                            If Convert.ToByte(sV.DATA.DB_Reader.Item("NO_END_DATE")) = 1 Then
                                LI(LI.GetUpperBound(0)).SubItems.Add(pDisplayText("Prescription is ongoing.", 55)).Name = "ENDDATE"
                            Else

                                ' Rebuilds the end date from its year, month and day, which drops
                                ' the time part. Month and day are not zero-padded, so month 3 and
                                ' day 7 end in "-3-7". The same string is shown in the "ongoing
                                ' until" text.
                                Dim sDate As String = Date.Parse(sV.DATA.DB_Reader.Item("END_DATE").ToString.Trim).Year & "-" & Date.Parse(sV.DATA.DB_Reader.Item("END_DATE").ToString.Trim).Month & "-" & Date.Parse(sV.DATA.DB_Reader.Item("END_DATE").ToString.Trim).Day
                                ' The rebuilt date means midnight, so an end date of today already
                                ' compares as earlier than Date.Now and takes the "finished"
                                ' branch.
                                intCheckDate = Date.Compare(Convert.ToDateTime(sDate), Date.Now)

                                'END DATE IS EARLIER THAN THE CURRENT DATE
                                If intCheckDate < 0 Then

                                    bHAS_ONGOING_PRESCRIPTION = False

                                    LI(LI.GetUpperBound(0)).SubItems.Add(pDisplayText("Prescription has finished.", 56)).Name = "ENDDATE"

                                    'END DATE IS BEYOND TODAY'S DATE
                                ElseIf intCheckDate > 1 Then

                                    LI(LI.GetUpperBound(0)).SubItems.Add(pDisplayText("Prescription is ongoing.", 55)).Name = "ENDDATE"

                                Else
                                    bHAS_ONGOING_PRESCRIPTION = True
                                    LI(LI.GetUpperBound(0)).SubItems.Add(pDisplayText("Prescription is ongoing until", 57) & " " & sDate).Name = "ENDDATE"
                                End If
                            End If
                        End If

                    End While
                    bHAS_RECS = sV.DATA.DB_Reader.NextResult
                End While

                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If

            'PIT
            modDB_PIT.dbPIT_GetAll(sV.CUR_GUID.SELECTED_ENTRY_GUID)
            ' Points in time are fetched by entry GUID alone, unlike files and medicines, which
            ' also pass the person GUID.
            If sV.DATA.DB_Reader IsNot Nothing Then
                bHAS_RECS = True
                While bHAS_RECS = True
                    While sV.DATA.DB_Reader.Read

                        If LI(0) IsNot Nothing Then
                            ReDim Preserve LI(LI.GetUpperBound(0) + 1)
                        End If

                        LI(LI.GetUpperBound(0)) = New ListViewItem(Decrypt(sV.DATA.DB_Reader.Item("PIT_NAME")), "PITICO")
                        LI(LI.GetUpperBound(0)).Name = "PITNAME"
                        LI(LI.GetUpperBound(0)).Group = lstENTRYCHILDREN.Groups("GRP_PTIME")
                        LI(LI.GetUpperBound(0)).Tag = sV.DATA.DB_Reader.Item("GUID").ToString

                        ' A null unit still adds an empty subitem, so the active and comment
                        ' subitems keep their positions 2 and 3.
                        If sV.DATA.DB_Reader.Item("PIT_UNIT") IsNot DBNull.Value Then
                            LI(LI.GetUpperBound(0)).SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("PIT_UNIT"))).Name = "PITUNIT"
                        Else
                            LI(LI.GetUpperBound(0)).SubItems.Add("").Name = "PITUNIT"
                        End If

                        If Convert.ToBoolean(sV.DATA.DB_Reader.Item("PIT_ACTIVE")) = True Then
                            LI(LI.GetUpperBound(0)).SubItems.Add(pDisplayText("Active", 58)).Name = "PITACTIVE"
                        Else
                            LI(LI.GetUpperBound(0)).SubItems.Add(pDisplayText("Not active", 59)).Name = "PITACTIVE"
                        End If


                        ' Point-in-time items keep the "{N}" marker on subitem 3, one place later
                        ' than for files, because the unit and active columns come first.
                        If sV.DATA.DB_Reader.Item("PIT_COMMENTS") IsNot DBNull.Value Then
                            If Decrypt(sV.DATA.DB_Reader.Item("PIT_COMMENTS")) <> String.Empty Then
                                LI(LI.GetUpperBound(0)).SubItems.Add("").Tag = "{N}"
                                LI(LI.GetUpperBound(0)).SubItems.Add("")
                                LI(LI.GetUpperBound(0)).ToolTipText = Decrypt(sV.DATA.DB_Reader.Item("PIT_COMMENTS"))
                            Else
                                LI(LI.GetUpperBound(0)).SubItems.Add("").Tag = ""
                            End If
                        Else
                            LI(LI.GetUpperBound(0)).SubItems.Add("").Tag = ""
                        End If

                    End While
                    bHAS_RECS = sV.DATA.DB_Reader.NextResult
                End While

                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If


            ' One "add" item is appended for each group. These items carry no Tag and no subitems,
            ' only a fixed Name.
            If LI(0) IsNot Nothing Then
                ReDim Preserve LI(LI.GetUpperBound(0) + 1)
            End If

            ' Replace strips any "&" characters from the display text before it is used as the
            ' item label.
            LI(LI.GetUpperBound(0)) = New ListViewItem(pDisplayText("Add medicine", 60).Replace("&", ""), "AddNewICO")
            LI(LI.GetUpperBound(0)).Name = "RCTAFM0001"
            LI(LI.GetUpperBound(0)).Group = lstENTRYCHILDREN.Groups("GRP_MEDICINE")

            If LI(0) IsNot Nothing Then
                ReDim Preserve LI(LI.GetUpperBound(0) + 1)
            End If


            LI(LI.GetUpperBound(0)) = New ListViewItem(pDisplayText("Add new file", 61).Replace("&", ""), "AddNewICO")
            LI(LI.GetUpperBound(0)).Name = "RCTAF0001"
            LI(LI.GetUpperBound(0)).Group = lstENTRYCHILDREN.Groups("GRP_FILES")

            If LI(0) IsNot Nothing Then
                ReDim Preserve LI(LI.GetUpperBound(0) + 1)
            End If


            LI(LI.GetUpperBound(0)) = New ListViewItem(pDisplayText("Add new point in time", 62).Replace("&", ""), "AddNewICO")
            LI(LI.GetUpperBound(0)).Name = "RCTAPT0001"
            LI(LI.GetUpperBound(0)).Group = lstENTRYCHILDREN.Groups("GRP_PTIME")

            ' After the add items, LI(0) is always filled, so AddRange always runs.
            If LI(0) IsNot Nothing Then
                lstENTRYCHILDREN.Items.AddRange(LI)
            End If

            LI = Nothing

            'Fix the icons for the "dynamic" entries that expand or collapse to show further info
            Dim iLoop As Integer
            ' Puts image index 3 on column 3 of each file or point-in-time item whose marker
            ' subitem holds "{N}", by its row index, through the control's window handle. It runs
            ' after AddRange because the rows must already exist. AndAlso checks Name first, so
            ' the add items, which have no subitems, are never indexed.
            For iLoop = 0 To lstENTRYCHILDREN.Items.Count - 1
                If lstENTRYCHILDREN.Items(iLoop).Name = "FILENAME" AndAlso lstENTRYCHILDREN.Items(iLoop).SubItems(2).Tag.ToString = "{N}" Then
                    ListView_SetSubItemImageIndex(lstENTRYCHILDREN.Handle, iLoop, lstENTRYCHILDREN.Columns(3).Index, 3)
                End If
                If lstENTRYCHILDREN.Items(iLoop).Name = "PITNAME" AndAlso lstENTRYCHILDREN.Items(iLoop).SubItems(3).Tag.ToString = "{N}" Then
                    ListView_SetSubItemImageIndex(lstENTRYCHILDREN.Handle, iLoop, lstENTRYCHILDREN.Columns(3).Index, 3)
                End If
            Next

            ' Sizes the columns to their content when there are rows, and otherwise to their
            ' headers.
            If lstENTRYCHILDREN.Items.Count > 0 Then
                lstENTRYCHILDREN.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            Else
                lstENTRYCHILDREN.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            End If

        Catch ex As Exception
            ' Shows the message, source and target-site name, captioned with the form name and the
            ' current method's name.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the edit controls from the entry record for the selected entry GUID, then loads the
    ''' physician selection and the child list.
    ''' </summary>
    Private Sub pENTRIES_LOAD_ITEM()

        Dim rENTRY As sENTRY_TYPE = Nothing

        Try
            rENTRY = dbEntry(sV.CUR_GUID.SELECTED_ENTRY_GUID)

            ' Only a record whose GUID is not Guid.Empty is shown; otherwise the controls keep
            ' their previous contents.
            If rENTRY.GUID <> Guid.Empty Then

                ' Layout stays suspended while all controls are filled. The Catch also calls
                ' ResumeLayout, so an error does not leave it suspended.
                Me.SuspendLayout()

                'Set screen data
                txtENTRY.Text = rENTRY.TITLE
                ' The same date and time value feeds both the date picker and the time picker.
                dtENTRY.Value = rENTRY.eDATE
                dtENTRY_TIME.Value = rENTRY.eDATE
                txtCONTENT.Text = rENTRY.CONTENT
                chkOUTLOOK.Checked = False


                ' Must be set before pLOAD_PHYSICIANS, which selects the combo item matching this
                ' GUID.
                sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID = rENTRY.PHYSICIAN_GUID
                pLOAD_PHYSICIANS()

                ' Sets the institute label again from the entry's own physician GUID, but only
                ' when a physician is selected.
                If Not cboPHYSICIAN.SelectedItem Is Nothing Then
                    lblMEDINST.Text = dbPhysician(rENTRY.PHYSICIAN_GUID).MEDINSTITUTE
                End If

                'Load the entriy children
                pENTRY_LOADCHILDREN()

                ' Reset only after every control and the child list are filled, so any value the
                ' loading steps set is discarded.
                bENTRY_CHANGEDBYUSER = False

                Application.DoEvents()

                Me.ResumeLayout()

            End If

            rENTRY = Nothing

        Catch ex As Exception
            Me.ResumeLayout()
            rENTRY = Nothing
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Binds cboPHYSICIAN to the selected person's physicians and selects the one in
    ''' sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID. bLOADING_RECS_PHYSICIAN is True while this runs.
    ''' </summary>
    Private Sub pLOAD_PHYSICIANS()

        Dim iLoop As Integer
        Dim drSelPhysician As DataRowView

        Try

            bLOADING_RECS_PHYSICIAN = True

            ' DisplayMember and ValueMember name the NAME and GUID columns of the bound rows.
            cboPHYSICIAN.DataSource = dbPhysician_GetAll_Bind(sV.CUR_GUID.SELECTED_PERSON_GUID, True)
            cboPHYSICIAN.DisplayMember = "NAME"
            cboPHYSICIAN.ValueMember = "GUID"

            Application.DoEvents()

            ' Linear search over the bound DataRowView items. Both sides are parsed to Guid, so
            ' the text format of the stored GUID does not affect the match.
            For iLoop = 0 To cboPHYSICIAN.Items.Count - 1
                drSelPhysician = cboPHYSICIAN.Items(iLoop)
                If New Guid(drSelPhysician("GUID").ToString) = New Guid(sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID.ToString) Then
                    cboPHYSICIAN.SelectedItem = cboPHYSICIAN.Items(iLoop)
                    Exit For
                End If
            Next

            ' Uses the selected physician's GUID to look up the institute. With no match, whatever
            ' item the binding selected is used; with an empty list SelectedValue is Nothing, and
            ' the resulting exception is shown by the Catch.
            lblMEDINST.Text = dbPhysician(New Guid(cboPHYSICIAN.SelectedValue.ToString)).MEDINSTITUTE

            bLOADING_RECS_PHYSICIAN = False

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
