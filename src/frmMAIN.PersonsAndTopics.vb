' Fills the main form's person picker and its conditions list from the open database.
' pPERSONS_LOAD binds the person combo box to the list that dbPerson_GetAll fills. pTOPICS_LOAD
' first runs pAuthenticate for the selected person, then reads that person's conditions from the
' shared reader in sV.DATA and decrypts each name and group name. It builds list-view groups as
' rows arrive, then sorts the groups through SortGroups and sets a column sorter for the items.
' The shared reader is closed and set to Nothing after a normal read and also after an error.
Imports System.Security.Cryptography
Imports System.Data.Sql
Imports System.Data.SqlClient

Imports Microsoft.Win32
Imports MedRec.modVAR
Imports MedRec.modCALC
Imports MedRec.modDB_CNFG
Imports MedRec.modDB_COND
Imports MedRec.modDB_HX
Imports MedRec.modDB_ENTRIES
Imports MedRec.modDB_ENTRY_ITEMS
Imports MedRec.modDB_PERSON
Imports MedRec.modDB_RCHV
Imports MedRec.modDB_RX
Imports MedRec.modFUNC
Imports MedRec.modCRYPT
Imports MedRec.modMOUSE
Imports MedRec.modENUM
Imports MedRec.modTIMEOUT
Imports MedRec.clsFMT
Imports System.Reflection
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports MedRec.clsDataGridView_PRINT
Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing, and shows no message, unless a connection object exists and is open.
    ''' </summary>
    Private Sub pPERSONS_LOAD()
        Try
            If Not sV.DATA.DBCONN Is Nothing Then
                If sV.DATA.DBCONN.State = ConnectionState.Open Then
                    ' The flag is raised across both the binding and the default selection, and
                    ' the error path also lowers it, so a failure never leaves it set.
                    bLOADING_RECS = True

                    Application.DoEvents()

                    'Load Persons
                    dbPerson_GetAll()

                    ' The combo box shows each person's NAME and carries their GUID as its value.
                    Me.cboPERSON.ComboBox.DataSource = sV.PERSONS
                    Me.cboPERSON.ComboBox.DisplayMember = "NAME"
                    Me.cboPERSON.ComboBox.ValueMember = "GUID"

                    ' Only the first person marked ISDEFAULT is selected; if there is none, the
                    ' combo box keeps the selection that the binding gave it.
                    For c As Integer = 0 To sV.PERSONS.Count - 1
                        If sV.PERSONS(c).ISDEFAULT = True Then
                            Me.cboPERSON.SelectedIndex = c
                            Exit For
                        End If
                    Next c

                    bLOADING_RECS = False
                End If
            End If
        Catch ex As Exception
            bLOADING_RECS = False
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the groups out, clears them, sorts the copy with clsLstVwGrpSrtHdr and adds them
    ''' back. BeginUpdate and EndUpdate keep the list from redrawing in between.
    ''' </summary>
    Sub SortGroups(ByRef lstview As clsLVdd, ByVal ascending As Boolean)
        Dim myList As New List(Of ListViewGroup)
        lstview.BeginUpdate()
        For Each group As ListViewGroup In lstview.Groups
            myList.Add(group)
        Next
        lstview.Groups.Clear()
        myList.Sort(New clsLstVwGrpSrtHdr(ascending))
        lstview.Groups.AddRange(myList.ToArray)
        lstview.EndUpdate()
        myList = Nothing
    End Sub
    ''' <summary>
    ''' Returns True once authentication succeeds, even if no reader came back. Returns False when
    ''' authentication fails or an exception is caught.
    ''' </summary>
    Private Function pTOPICS_LOAD() As Boolean
        Dim flg As Boolean = True
        Dim cnt As Integer
        Dim itm As ListViewItem

        Dim itmARY() As ListViewItem
        Try
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                Me.lstCONDITIONS.Items.Clear()
                ' The groups are made again for the shown person, each with that person's group GUID.
                Me.lstCONDITIONS.Groups.Clear()
                lblENTRYNAME.Text = ""

                dbCondition_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID)

                If Not sV.DATA.DB_Reader Is Nothing Then
                    Dim blnGRP_EXISTS As Boolean

                    ' The array starts with one empty slot, and a Nothing slot 0 means no rows
                    ' yet. The first row fills slot 0 without growing the array, and each later
                    ' row grows it by one, so three rows give sizes 1, 1, 2, 3.
                    ReDim itmARY(0)

                    ' The outer loop goes through every result set of the reader and stops when
                    ' NextResult returns False.
                    While flg
                        While sV.DATA.DB_Reader.Read()
                            If Not itmARY(0) Is Nothing Then
                                ReDim Preserve itmARY(itmARY.GetUpperBound(0) + 1)
                            End If

                            itm = New ListViewItem(Decrypt(sV.DATA.DB_Reader("CONDITION")))
                            itm.Name = "CONDITION"
                            itm.Tag = sV.DATA.DB_Reader("GUID")
                            ' Rows whose group GUID is null or Guid.Empty stay outside any group.
                            If Not sV.DATA.DB_Reader("GROUP_GUID") Is DBNull.Value Then
                                Dim GRP_GUID As Guid = New Guid(sV.DATA.DB_Reader("GROUP_GUID").ToString())

                                If GRP_GUID <> Guid.Empty Then
                                    blnGRP_EXISTS = False

                                    ' Groups are matched by decrypted header text, not by GUID, so
                                    ' two groups with the same name share one group. On a match,
                                    ' Exit For leaves cnt at that group's index.
                                    For cnt = 0 To lstCONDITIONS.Groups.Count - 1
                                        If lstCONDITIONS.Groups(cnt).Header = Decrypt(sV.DATA.DB_Reader("GROUP_NAME")) Then
                                            blnGRP_EXISTS = True
                                            Exit For
                                        End If
                                    Next

                                    If blnGRP_EXISTS = True Then
                                        itm.Group = lstCONDITIONS.Groups(cnt)
                                    Else
                                        Dim lstCOND_GRP = New ListViewGroup(Decrypt(sV.DATA.DB_Reader("GROUP_NAME")))
                                        ' A new group keeps the row's group GUID as a string in
                                        ' its Tag.
                                        lstCOND_GRP.Tag = sV.DATA.DB_Reader("GROUP_GUID").ToString()

                                        lstCONDITIONS.Groups.Add(lstCOND_GRP)
                                        itm.Group = lstCOND_GRP
                                        lstCOND_GRP = Nothing
                                    End If
                                End If

                            End If

                            ' The item always goes into the last slot, which is the one just
                            ' added, or slot 0 for the first row.
                            itmARY(itmARY.GetUpperBound(0)) = itm

                            itm = Nothing
                        End While

                        flg = sV.DATA.DB_Reader.NextResult()
                    End While

                    ' AddRange runs only when at least one row was read.
                    If Not itmARY(0) Is Nothing Then
                        lstCONDITIONS.Items.AddRange(itmARY)
                    End If
                    itmARY = Nothing

                    ' Subtracting the scrollbar width lets the single column fill the list without
                    ' a horizontal scrollbar.
                    lstCONDITIONS.Columns(0).Width = lstCONDITIONS.Width - SystemInformation.VerticalScrollBarWidth

                    sV.DATA.DB_Reader.Close()
                    sV.DATA.DB_Reader = Nothing

                    SortGroups(lstCONDITIONS, True)

                    ' Items are then kept in ascending order of their first column.
                    lstCONDITIONS.ListViewItemSorter = New clsLstVwClmnSrtr(0, SortOrder.Ascending)
                End If

                ' The tstCOND toolbar shows only when the list is empty. Add is enabled only if a
                ' person name is shown, and Delete stays off because there is nothing to remove.
                If lstCONDITIONS.Items.Count > 0 Then
                    If tstCOND.Visible = True Then
                        tstCOND.Visible = False
                    End If
                Else
                    If tstCOND.Visible = False Then
                        If cboPERSON.Text = "" Then
                            tstCOND_ADD.Enabled = False
                        Else
                            tstCOND_ADD.Enabled = True
                        End If

                        tstCOND_DEL.Enabled = False

                        tstCOND.Visible = True
                    End If
                End If

                Return True
            End If

            Return False
        Catch ex As Exception
            ' Closes and clears the shared reader here too, so a failed load does not leave it
            ' open for the next query.
            If Not sV.DATA.DB_Reader Is Nothing Then
                sV.DATA.DB_Reader.Close()
                sV.DATA.DB_Reader = Nothing
            End If
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

End Class
