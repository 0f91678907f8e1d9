' Drives the advanced overview on the main form: checking a node in trvOVERVIEW selects one
' category, pOP_ADV_LOAD_OVERVIEW puts its data into dgvOVERVIEW, and the three side trees are
' cleared. A label click toggles a node's check. AfterCheck then keeps one active choice under the
' OP_ADV_BUSY guard and ends by calling pOP_ADV_UPDATE_CTRLS, which sets the toolbar items from
' the grid's rows and selection. Supporting routines show or hide grid columns from the selected
' person's stored flags, turn a SQL Server Compact reader into a sortable DataView with byte
' columns decrypted to text, and prepare a print document and grid printer after the print dialog.
' OP_ADV_BUSY and OP_ADV_LASTCHECKEDNODE are the state shared between the two tree handlers.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Security.AccessControl
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Xml.Serialization

#End Region

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region " Controls "

#End Region

#Region " Advanced - Properties "

#End Region

#Region " Advanced - Subs/Functions "

#Region " Advanced - ListView Specific "


#End Region

#Region " Advanced - TreeView Specific "

    ''' <summary>
    ''' Keeps a single active selection across the overview trees, then loads or clears the grid,
    ''' but only when pAuthenticate returns True for the selected person. Setting Checked on a
    ''' trvOVERVIEW node inside this handler raises AfterCheck again. The OP_ADV_BUSY flag makes
    ''' those nested calls do nothing, so every exit path, including the Catch, must reset it to
    ''' False or later checks are ignored.
    ''' </summary>
    Private Sub trvOVERVIEW_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles trvOVERVIEW.AfterCheck

        'only allow one checked tab to be active and display it's contents in the listview

        Try
            ' This test is the reentrancy guard: the nested AfterCheck events raised by the
            ' unchecking below fall straight through it.
            If Not OP_ADV_BUSY Then
                OP_ADV_BUSY = True
                trvOVERVIEW.Enabled = False
                trvOVERVIEW_p1.Enabled = False
                trvOVERVIEW_p2.Enabled = False
                trvOVERVIEW_p3.Enabled = False
                ' DoEvents lets the disabled trees paint before the longer work starts.
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor

                'uncheck previous
                If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                    ' The three side trees are fully cleared, roots and their direct children, so
                    ' no selection remains in them. Only two levels are visited, and deeper nodes
                    ' are not touched.
                    For Each p1t As TreeNode In trvOVERVIEW_p1.Nodes
                        If p1t.Checked Then p1t.Checked = False
                        For Each p2t As TreeNode In p1t.Nodes
                            If p2t.Checked Then p2t.Checked = False
                        Next p2t
                    Next p1t

                    For Each p1t As TreeNode In trvOVERVIEW_p2.Nodes
                        If p1t.Checked Then p1t.Checked = False
                        For Each p2t As TreeNode In p1t.Nodes
                            If p2t.Checked Then p2t.Checked = False
                        Next p2t
                    Next p1t


                    For Each p1t As TreeNode In trvOVERVIEW_p3.Nodes
                        If p1t.Checked Then p1t.Checked = False
                        For Each p2t As TreeNode In p1t.Nodes
                            If p2t.Checked Then p2t.Checked = False
                        Next p2t
                    Next p1t


                    'if parentnode -> uncheck all childnodes, or vice versa - check only one childnode in a parent
                    If e.Node.Parent Is Nothing Then
                        ' For a root node, its children are cleared whether the root was just
                        ' checked or unchecked, so a root never keeps a checked child from an
                        ' earlier pick.
                        If e.Node.Checked Then
                            For x As Int32 = 0 To e.Node.Nodes.Count - 1
                                If e.Node.Nodes(x).Checked Then e.Node.Nodes(x).Checked = False
                            Next
                        Else
                            For x As Int32 = 0 To e.Node.Nodes.Count - 1
                                If e.Node.Nodes(x).Checked Then e.Node.Nodes(x).Checked = False
                            Next
                        End If
                    Else
                        If e.Node.Checked Then
                            ' For a checked child, every other root and all of that root's
                            ' children are cleared. The child's own parent is skipped, so the
                            ' other children under the same parent are left as they are.
                            For x As Int32 = 0 To trvOVERVIEW.Nodes.Count - 1
                                If trvOVERVIEW.Nodes(x) IsNot e.Node And trvOVERVIEW.Nodes(x) IsNot e.Node.Parent Then
                                    If trvOVERVIEW.Nodes(x).Checked Then trvOVERVIEW.Nodes(x).Checked = False
                                    If trvOVERVIEW.Nodes(x).Nodes.Count > 0 Then
                                        For Each nood As TreeNode In trvOVERVIEW.Nodes(x).Nodes
                                            If nood IsNot e.Node Then
                                                If nood.Checked Then nood.Checked = False
                                            End If
                                        Next nood
                                    End If
                                End If
                            Next
                            ' Checking the parent keeps the rule that a checked child has a
                            ' checked root, which the root-only scan below relies on. The
                            ' AfterCheck this raises is ignored by the busy guard.
                            If Not e.Node.Parent.Checked Then
                                e.Node.Parent.Checked = True
                            End If
                        End If
                    End If

                    ' Only root nodes are scanned, which is enough because a checked child forces
                    ' its parent checked above.
                    Dim SOMETHING_IS_CHECKED As Boolean = False
                    For Each P1n As TreeNode In trvOVERVIEW.Nodes
                        If P1n.Checked Then
                            SOMETHING_IS_CHECKED = True
                            Exit For
                        End If
                    Next

                    ' pOP_ADV_LOAD_OVERVIEW receives the node that raised the event, not the root
                    ' found checked in the scan.
                    If SOMETHING_IS_CHECKED Then
                        pOP_ADV_LOAD_OVERVIEW(e.Node)
                    Else
                        'THIS TO PREVENT ERRORS VIA GRID LOADING IF UNTICK AND NO ITEM IS TICKED ANYMORE
                        dgvOVERVIEW.DataSource = Nothing
                        tst_OV_RECS.Text = pDisplayText("No records found", 307)
                    End If

                    ' Pending messages are handled while the trees are still disabled, before the
                    ' busy flag is cleared.
                    Application.DoEvents()
                    trvOVERVIEW.Enabled = True
                    trvOVERVIEW_p1.Enabled = True
                    trvOVERVIEW_p2.Enabled = True
                    trvOVERVIEW_p3.Enabled = True
                    OP_ADV_BUSY = False
                    Me.Cursor = Cursors.Default
                    dgvOVERVIEW.Focus()
                Else
                    ' Reached when pAuthenticate returns False: every root check is cleared and
                    ' the grid emptied, so no data stays visible.
                    For Each Node As TreeNode In trvOVERVIEW.Nodes
                        If Node.Checked Then Node.Checked = False
                    Next
                    'THIS TO PREVENT ERRORS VIA GRID LOADING IF UNTICK AND NO ITEM IS TICKED ANYMORE
                    dgvOVERVIEW.DataSource = Nothing
                    tst_OV_RECS.Text = pDisplayText("No records found", 307)
                    Application.DoEvents()
                    trvOVERVIEW.Enabled = True
                    trvOVERVIEW_p1.Enabled = True
                    trvOVERVIEW_p2.Enabled = True
                    trvOVERVIEW_p3.Enabled = True
                    OP_ADV_BUSY = False
                    Me.Cursor = Cursors.Default
                End If

                'RESTORE HELPERS
                OP_ADV_LASTCHECKEDNODE = e.Node.Tag.ToString
                ' By here OP_ADV_LASTCHECKEDNODE holds the Tag text of e.Node in both branches,
                ' and NodeMouseClick compares against it. A node whose Tag is Nothing makes
                ' ToString throw and lands in the Catch. The toolbar state is then recomputed from
                ' the grid.
                pOP_ADV_UPDATE_CTRLS()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine &
                    "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                    System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & _
                    "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Restores the toolbar, cursor, trees and busy flag so a failed load does not leave
            ' the overview locked; OP_ADV_LASTCHECKEDNODE is not updated on this path.
            pOP_ADV_UPDATE_CTRLS()
            Me.Cursor = Cursors.Default
            trvOVERVIEW.Enabled = True
            trvOVERVIEW_p1.Enabled = True
            trvOVERVIEW_p2.Enabled = True
            trvOVERVIEW_p3.Enabled = True
            OP_ADV_BUSY = False
        End Try


    End Sub
    ''' <summary>
    ''' A click on a node toggles its check box, which then runs AfterCheck. Clicks are ignored
    ''' while the tree is disabled or busy, and when the node's Tag text equals the last one handled
    ''' by AfterCheck.
    ''' </summary>
    Private Sub trvOVERVIEW_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvOVERVIEW.NodeMouseClick
        Application.DoEvents()
        If trvOVERVIEW.Enabled AndAlso Not OP_ADV_BUSY Then
            If e.Node.Tag.ToString <> OP_ADV_LASTCHECKEDNODE Then
                If e.Node.Checked Then
                    e.Node.Checked = False
                Else
                    e.Node.Checked = True
                End If
            End If
        End If
    End Sub

#End Region

#Region " Advanced - DataGridView Specific "

#End Region

#Region " Advanced - Listing - Printing, PageSettings, PrintPreview "

#End Region

#Region " Advanced - Handlers "

    ''' <summary>
    ''' Shows or hides grid columns from the person's ADVVIEW_COLS string: comma-separated flags in
    ''' a fixed order, one per known column. An empty setting, or any count other than exactly 25
    ''' entries, leaves every column's visibility unchanged. Example: "1,0,..." makes the column
    ''' named by pDisplayText("Topic", 81) visible and the Entry column hidden. Any flag other than
    ''' exactly "1", such as "0" or " 1", hides the column.
    ''' </summary>
    Private Sub pOP_ADV_LOAD_OVERVIEW_PROCESSCOLUMNS()
        'This processes the column layout, taking the optional columns into account
        'get settings from db

        Dim ThisSettings As sPERSON_TYPE = dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)
        If Not String.IsNullOrEmpty(ThisSettings.ADVVIEW_COLS) Then

            'split based on comma
            Dim SplitData() As String = dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID).ADVVIEW_COLS.Split(","c)

            'this must equal 25 since we are passing the actual columns not the overview specials
            If SplitData.GetUpperBound(0) = 24 Then

                ' Columns are matched by Name against the display texts, so a column whose Name
                ' equals none of them keeps its current visibility. "Medicine" and "Medicine #"
                ' are distinct cases because of the suffix.
                For x As Int32 = 0 To dgvOVERVIEW.ColumnCount - 1
                    Select Case dgvOVERVIEW.Columns(x).Name
                        Case pDisplayText("Topic", 81) : If SplitData(0) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Entry", 51) : If SplitData(1) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Medicine", 86) : If SplitData(2) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Date", 44) : If SplitData(3) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Physician", 45) : If SplitData(4) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False

                        Case pDisplayText("Medicine", 86) & " #" : If SplitData(5) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Files", 13) & " #" : If SplitData(6) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("PITs", 428) & " #" : If SplitData(7) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Content", 95) : If SplitData(8) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Type", 88) : If SplitData(9) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Class", 128) : If SplitData(10) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Start date", 90) : If SplitData(11) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("In use", 429) : If SplitData(12) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Quantity", 93) : If SplitData(13) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Unit", 127) : If SplitData(14) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Schedule", 94) : If SplitData(15) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Entry date", 499) : If SplitData(16) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Comments", 431) : If SplitData(17) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False

                        Case pDisplayText("Specialization", 149) : If SplitData(18) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Med. institution", 147) : If SplitData(19) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Address", 325) : If SplitData(20) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Tel.", 326) : If SplitData(21) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("E-mail", 327) : If SplitData(22) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Filename", 112) : If SplitData(23) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False
                        Case pDisplayText("Size", 115) : If SplitData(24) = "1" Then dgvOVERVIEW.Columns(x).Visible = True Else dgvOVERVIEW.Columns(x).Visible = False

                    End Select
                Next
            End If

            SplitData = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Loads all rows from the reader and returns a view over a copy in which every byte-array
    ''' column becomes a String column. Its cells hold the Decrypt output with each CR+LF pair
    ''' turned into ", ". Example: a cell decrypting to the two lines "A" and "B" becomes "A, B".
    ''' Other columns keep their type and values, and nulls stay DBNull. On any failure a message
    ''' box is shown and Nothing is returned, so callers must test the result.
    ''' </summary>
    Private Function ConvertDataTableToDataView(ByVal dTable As System.Data.SqlServerCe.SqlCeDataReader, Optional ByVal ColumnName As String = Nothing, Optional ByVal OrderByAsc As Boolean = True) As DataView

        Dim DataT As New DataTable
        Dim DataTD As New DataTable

        Try

            DataT.Load(dTable)

            ' The copy's columns follow the source's order, so index x addresses the same column
            ' in both tables in the row loop.
            For x As Int32 = 0 To DataT.Columns.Count - 1
                If DataT.Columns(x).DataType Is System.Type.GetType("System.Byte[]") Then
                    DataTD.Columns.Add(DataT.Columns(x).ColumnName, GetType(String))
                Else
                    DataTD.Columns.Add(DataT.Columns(x).ColumnName, DataT.Columns(x).DataType)
                End If
            Next

            For y As Int32 = 0 To DataT.Rows.Count - 1
                Dim oRow As DataRow = DataT.Rows(y)
                Dim NRow As DataRow = DataTD.NewRow
                For x As Integer = 0 To DataT.Columns.Count - 1
                    If oRow(x) IsNot DBNull.Value Then
                        If DataT.Columns(x).DataType Is System.Type.GetType("System.Byte[]") Then
                            ' Replace swaps only the exact CR+LF pair; a lone line feed in the
                            ' decrypted text stays as it is.
                            NRow(x) = Replace(Decrypt(oRow(x)), ControlChars.NewLine, ", ")
                        Else
                            NRow(x) = oRow(x)
                        End If
                    Else
                        NRow(x) = DBNull.Value
                    End If
                Next
                DataTD.Rows.Add(NRow)
                NRow = Nothing
                oRow = Nothing
            Next
            DataT = Nothing

            Dim RVal As New DataView(DataTD)
            DataTD = Nothing
            ' With no ColumnName the view keeps load order. Otherwise the name goes into the Sort
            ' expression as written, ascending unless OrderByAsc is False, so it must name a
            ' column of the result.
            If ColumnName IsNot Nothing Then
                If OrderByAsc Then
                    RVal.Sort = ColumnName & " ASC"
                Else
                    RVal.Sort = ColumnName & " DESC"
                End If
            End If

            Return RVal

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine &
                         "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                         Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Enables tst_OV_EXP, tst_OV_PP, tst_OV_PRINT and tst_OV_PS when the grid has rows, and
    ''' disables them together with tst_OV_CC when it is empty. tst_OV_CC is enabled only when at
    ''' least one cell is selected; with rows but no selection it keeps whatever state it had.
    ''' </summary>
    Private Sub pOP_ADV_UPDATE_CTRLS()
        If dgvOVERVIEW.Rows.Count > 0 Then
            If Not tst_OV_EXP.Enabled Then tst_OV_EXP.Enabled = True
            If Not tst_OV_PP.Enabled Then tst_OV_PP.Enabled = True
            If Not tst_OV_PRINT.Enabled Then tst_OV_PRINT.Enabled = True
            If Not tst_OV_PS.Enabled Then tst_OV_PS.Enabled = True
            If dgvOVERVIEW.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
                If Not tst_OV_CC.Enabled Then tst_OV_CC.Enabled = True
            End If
        Else
            If tst_OV_EXP.Enabled Then tst_OV_EXP.Enabled = False
            If tst_OV_CC.Enabled Then tst_OV_CC.Enabled = False
            If tst_OV_PP.Enabled Then tst_OV_PP.Enabled = False
            If tst_OV_PRINT.Enabled Then tst_OV_PRINT.Enabled = False
            If tst_OV_PS.Enabled Then tst_OV_PS.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the print dialog and, on OK, prepares OP_ADV_MyPrintDocument and a grid printer for
    ''' dgvOVERVIEW, returning True only in that case and False on cancel or error. Only
    ''' whole-document printing is offered, since current page, selection, page ranges and
    ''' print-to-file are switched off.
    ''' </summary>
    Private Function OP_ADV_SetupThePrinting() As Boolean

        Dim MyPrintDialog As PrintDialog = New PrintDialog()

        Try
            MyPrintDialog.AllowCurrentPage = False
            MyPrintDialog.AllowPrintToFile = False
            MyPrintDialog.AllowSelection = False
            MyPrintDialog.AllowSomePages = False
            MyPrintDialog.PrintToFile = False
            MyPrintDialog.ShowHelp = False
            MyPrintDialog.ShowNetwork = True

            ' The dialog is handed the document's own PrinterSettings object, so setting
            ' PrinterName below also changes the document's settings, even if the dialog is then
            ' cancelled.
            MyPrintDialog.PrinterSettings = OP_ADV_MyPrintDocument.PrinterSettings

            ' The saved printer name is applied only if it is still among the installed printers;
            ' otherwise the dialog keeps the document's current printer.
            If My.Settings.PrintPrinterName <> String.Empty Then
                Dim HasPrinter As Boolean
                For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                    If strPrinter = My.Settings.PrintPrinterName Then
                        HasPrinter = True
                        Exit For
                    End If
                Next
                If HasPrinter Then MyPrintDialog.PrinterSettings.PrinterName = My.Settings.PrintPrinterName
            End If

            ' On cancel the method returns before anything is saved. On OK the chosen printer name
            ' is stored in My.Settings for the next call.
            If MyPrintDialog.ShowDialog() <> DialogResult.OK Then
                MyPrintDialog.Dispose()
                MyPrintDialog = Nothing
                Return False
            End If

            'end - here we need to switch to a specific portion of the code [print, pp, print targets of grid...)
            My.Settings.PrintPrinterName = MyPrintDialog.PrinterSettings.PrinterName

            OP_ADV_MyPrintDocument.DocumentName = "MedRec " & pDisplayText("overview", 195)
            OP_ADV_MyPrintDocument.PrinterSettings = MyPrintDialog.PrinterSettings
            ' Page settings come from OP_ADV_PgStpDlg, so that dialog's PageSettings must be set
            ' up before this runs.
            OP_ADV_MyPrintDocument.DefaultPageSettings = OP_ADV_PgStpDlg.PageSettings

            ' A new clsDataGridViewPrinter is built on every successful call, replacing any
            ' earlier instance, over dgvOVERVIEW and the document just configured.
            OP_ADV_MyDataGridViewPrinter = New clsDataGridViewPrinter(dgvOVERVIEW, OP_ADV_MyPrintDocument, True, True, "MedRec " & pDisplayText("overview", 195), New Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Point), Color.Black, True)

            MyPrintDialog.Dispose()
            MyPrintDialog = Nothing

            Return True

        Catch ex As Exception
            ' The dialog is disposed on the error path too, since an exception can occur after it
            ' was created.
            If MyPrintDialog IsNot Nothing Then
                MyPrintDialog.Dispose()
                MyPrintDialog = Nothing
            End If
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine &
                         "[" & ex.Source & "/" & ex.TargetSite.Name & "]", _
                         Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

#End Region

#End Region

End Class
