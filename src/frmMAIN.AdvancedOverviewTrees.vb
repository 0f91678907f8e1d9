' Drives the three filter trees of the advanced overview and its two print buttons. A check change
' in trvOVERVIEW_p1, _p2 or _p3 clears the checks in the other three trees, including trvOVERVIEW.
' It then applies root and child rules within its own tree. Finally it either reloads the grid
' through pOP_ADV_LOAD_OVERVIEW with the changed node or empties the grid. The shared flag
' OP_ADV_BUSY, together with disabling all four trees, stops the handlers from reacting to the
' check changes they make themselves. OP_ADV_LASTCHECKEDNODE carries the tag of the last handled
' node from the AfterCheck handlers to the click handlers, and both print buttons need
' OP_ADV_SetupThePrinting to prepare OP_ADV_MyPrintDocument first.
Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

#Region "OVERVIEW_AUSWERTUNGEN ADV VARIABLEN"

#End Region

#Region "OVERVIEW_AUSWERTUNGEN ADV EVENTS"

    ''' <summary>
    ''' Runs for every check change in trvOVERVIEW_p1, whether it comes from the user or from code,
    ''' so it is also raised by each Checked assignment this handler makes.
    ''' </summary>
    Private Sub trvOVERVIEW_p1_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvOVERVIEW_p1.AfterCheck
        Try
            ' The flag is set before any Checked assignment because setting Checked in code raises
            ' AfterCheck again; without it each cleared node would re-enter this handler and start
            ' another load.
            If OP_ADV_BUSY = False Then
                OP_ADV_BUSY = True
                ' All four trees are disabled so no check can change while the load runs; every
                ' exit path, the Catch included, enables them again.
                trvOVERVIEW_p1.Enabled = False
                trvOVERVIEW.Enabled = False
                trvOVERVIEW_p2.Enabled = False
                trvOVERVIEW_p3.Enabled = False
                ' Pumps messages so the disabled trees repaint before authentication and loading
                ' begin.
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor

                ' The selected person's GUID and this form go to pAuthenticate; on False the Else
                ' branch empties this tree's root checks and the grid instead of loading.
                If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then
                    ' Clears the other three trees so that only one tree drives the grid; only
                    ' roots and their direct children are visited, so deeper nodes keep their
                    ' state.
                    For Each tNode As TreeNode In trvOVERVIEW.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    For Each tNode As TreeNode In trvOVERVIEW_p2.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    For Each tNode As TreeNode In trvOVERVIEW_p3.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    ' For a root node, whether it was just checked or unchecked, its children end
                    ' up unchecked, so a root selection never carries child selections with it.
                    If e.Node.Parent Is Nothing Then
                        If e.Node.Checked = True Then
                            For index As Integer = 0 To e.Node.Nodes.Count - 1
                                If e.Node.Nodes(index).Checked = True Then e.Node.Nodes(index).Checked = False
                            Next
                        Else
                            For index As Integer = 0 To e.Node.Nodes.Count - 1
                                If e.Node.Nodes(index).Checked = True Then e.Node.Nodes(index).Checked = False
                            Next
                        End If
                    Else
                        ' When a child is checked, every other root in this tree and that root's
                        ' children are unchecked. The child's own root is skipped, so siblings
                        ' under it keep their checks, and that root is then checked. Example: with
                        ' roots A (A1, A2) and B (B1, B2), checking B1 unchecks A, A1 and A2,
                        ' leaves B2 as it was, and checks B.
                        If e.Node.Checked = True Then
                            For index As Integer = 0 To trvOVERVIEW_p1.Nodes.Count - 1
                                If trvOVERVIEW_p1.Nodes(index) IsNot e.Node And trvOVERVIEW_p1.Nodes(index) IsNot e.Node.Parent Then
                                    If trvOVERVIEW_p1.Nodes(index).Checked = True Then trvOVERVIEW_p1.Nodes(index).Checked = False
                                    If trvOVERVIEW_p1.Nodes(index).Nodes.Count > 0 Then
                                        For Each SubNode As TreeNode In trvOVERVIEW_p1.Nodes(index).Nodes
                                            If SubNode IsNot e.Node Then
                                                If SubNode.Checked = True Then SubNode.Checked = False
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                            ' Checking the parent here raises AfterCheck again, but that call sees
                            ' OP_ADV_BUSY and returns, so the parent does not get the root
                            ' treatment above.
                            If e.Node.Parent.Checked = False Then e.Node.Parent.Checked = True
                        End If
                    End If

                    ' A load happens only while some root in this tree is checked. A checked child
                    ' always has its root checked by the step above, so roots alone decide. The
                    ' node passed on is the one whose check changed, and it may be a child that
                    ' was just unchecked while its root stays checked.
                    Dim loadDB As Boolean = False
                    For Each mainNode As TreeNode In trvOVERVIEW_p1.Nodes
                        If mainNode.Checked = True Then
                            loadDB = True
                            Exit For
                        End If
                    Next
                    If loadDB = True Then
                        pOP_ADV_LOAD_OVERVIEW(e.Node)
                    Else
                        ' With no checked root the grid is unbound and the status strip shows the
                        ' empty message.
                        dgvOVERVIEW.DataSource = Nothing
                        tst_OV_RECS.Text = "No records found"
                    End If
                    ' Messages queued during the load are pumped while the trees are still
                    ' disabled and the flag is still set, so any clicks or check events they raise
                    ' are ignored rather than starting a second load.
                    Application.DoEvents()
                    trvOVERVIEW_p1.Enabled = True
                    trvOVERVIEW.Enabled = True
                    trvOVERVIEW_p2.Enabled = True
                    trvOVERVIEW_p3.Enabled = True
                    OP_ADV_BUSY = False
                    Me.Cursor = Cursors.Default
                    ' Focus moves to the grid only after a successful authentication; the failure
                    ' path leaves focus where it was.
                    dgvOVERVIEW.Focus()
                Else
                    ' On failed authentication only the root checks of this tree are cleared,
                    ' while OP_ADV_BUSY is still set, so these assignments do not re-enter.
                    ' Children and the other trees keep their checks.
                    For Each tNode As TreeNode In trvOVERVIEW_p1.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                    Next
                    dgvOVERVIEW.DataSource = Nothing
                    tst_OV_RECS.Text = pDisplayText("No records found", 307)
                    Application.DoEvents()
                    trvOVERVIEW_p1.Enabled = True
                    trvOVERVIEW.Enabled = True
                    trvOVERVIEW_p2.Enabled = True
                    trvOVERVIEW_p3.Enabled = True
                    OP_ADV_BUSY = False
                    Me.Cursor = Cursors.Default
                End If
                ' Recorded on both paths. The click handlers compare against it so that a click on
                ' the node just handled does not toggle its check a second time, which relies on
                ' each node carrying a Tag.
                OP_ADV_LASTCHECKEDNODE = e.Node.Tag.ToString
                ' Runs after every handled change whether authentication passed or not, and again
                ' from the Catch.
                Call pOP_ADV_UPDATE_CTRLS()
            End If
        Catch ex As Exception
            ' The caption names the class and method through reflection. Afterwards the busy flag,
            ' cursor and tree enablement are restored so the form is not left locked after an
            ' error.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            pOP_ADV_UPDATE_CTRLS()
            Me.Cursor = Cursors.Default
            trvOVERVIEW_p1.Enabled = True
            trvOVERVIEW.Enabled = True
            trvOVERVIEW_p2.Enabled = True
            trvOVERVIEW_p3.Enabled = True
            OP_ADV_BUSY = False
        End Try
    End Sub

    ''' <summary>
    ''' Lets a click anywhere on a node in trvOVERVIEW_p1 toggle its check, which in turn runs the
    ''' AfterCheck handler above.
    ''' </summary>
    Private Sub trvOVERVIEW_p1_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvOVERVIEW_p1.NodeMouseClick
        ' Queued messages are processed before OP_ADV_BUSY and OP_ADV_LASTCHECKEDNODE are read.
        Application.DoEvents()
        If trvOVERVIEW_p1.Enabled = True Then
            If OP_ADV_BUSY = False Then
                ' The node handled last is not toggled, which leaves its check as the AfterCheck
                ' handler set it.
                If e.Node.Tag.ToString <> OP_ADV_LASTCHECKEDNODE Then
                    If e.Node.Checked = True Then
                        e.Node.Checked = False
                    Else
                        e.Node.Checked = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the p1 handler, for trvOVERVIEW_p2 and trvOVERVIEW_p3.
    ''' </summary>
    Private Sub trvOVERVIEW_p2_p3_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvOVERVIEW_p2.NodeMouseClick, trvOVERVIEW_p3.NodeMouseClick
        Application.DoEvents()
        ' e.Node.TreeView is whichever of the two trees raised the event, so one handler serves
        ' both; AndAlso skips the busy test when that tree is disabled.
        If e.Node.TreeView.Enabled = True AndAlso OP_ADV_BUSY = False Then
            ' Not flips the check in one step, the same toggle the p1 handler writes as an
            ' If/Else.
            If e.Node.Tag.ToString <> OP_ADV_LASTCHECKEDNODE Then e.Node.Checked = Not e.Node.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the p1 AfterCheck handler with the trees' roles exchanged: trvOVERVIEW_p2
    ''' applies the root and child rules and drives the load, while trvOVERVIEW, p1 and p3 are
    ''' cleared.
    ''' </summary>
    Private Sub trvOVERVIEW_p2_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvOVERVIEW_p2.AfterCheck
        Try
            If OP_ADV_BUSY = False Then
                OP_ADV_BUSY = True
                trvOVERVIEW_p1.enabled = False
                trvOVERVIEW.enabled = False
                trvOVERVIEW_p2.enabled = False
                trvOVERVIEW_p3.enabled = False
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor

                If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then
                    For Each tNode As TreeNode In trvOVERVIEW.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    For Each tNode As TreeNode In trvOVERVIEW_p1.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    For Each tNode As TreeNode In trvOVERVIEW_p3.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    ' A root of trvOVERVIEW_p2 ends with no checked children whether it was
                    ' checked or unchecked.
                    If e.Node.Parent Is Nothing Then
                        If e.Node.Checked = True Then
                            For index As Integer = 0 To e.Node.Nodes.Count - 1
                                If e.Node.Nodes(index).Checked = True Then e.Node.Nodes(index).Checked = False
                            Next
                        Else
                            For index As Integer = 0 To e.Node.Nodes.Count - 1
                                If e.Node.Nodes(index).Checked = True Then e.Node.Nodes(index).Checked = False
                            Next
                        End If
                    Else
                        ' Same child rule as in p1: other roots of trvOVERVIEW_p2 and their
                        ' children are unchecked, siblings under the child's own root are left
                        ' alone, and that root is checked while the busy flag swallows the nested
                        ' AfterCheck.
                        If e.Node.Checked = True Then
                            For index As Integer = 0 To trvOVERVIEW_p2.Nodes.Count - 1
                                If trvOVERVIEW_p2.Nodes(index) IsNot e.Node And trvOVERVIEW_p2.Nodes(index) IsNot e.Node.Parent Then
                                    If trvOVERVIEW_p2.Nodes(index).Checked = True Then trvOVERVIEW_p2.Nodes(index).Checked = False
                                    If trvOVERVIEW_p2.Nodes(index).Nodes.Count > 0 Then
                                        For Each SubNode As TreeNode In trvOVERVIEW_p2.Nodes(index).Nodes
                                            If SubNode IsNot e.Node Then
                                                If SubNode.Checked = True Then SubNode.Checked = False
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                            If e.Node.Parent.Checked = False Then e.Node.Parent.Checked = True
                        End If
                    End If

                    ' Only the roots of trvOVERVIEW_p2 decide whether pOP_ADV_LOAD_OVERVIEW runs
                    ' with the changed node.
                    Dim loadDB As Boolean = False
                    For Each mainNode As TreeNode In trvOVERVIEW_p2.Nodes
                        If mainNode.Checked = True Then
                            loadDB = True
                            Exit For
                        End If
                    Next
                    If loadDB = True Then
                        pOP_ADV_LOAD_OVERVIEW(e.Node)
                    Else
                        dgvOVERVIEW.DataSource = Nothing
                        tst_OV_RECS.Text = pDisplayText("No records found", 307)
                    End If

                    ' Pending messages are handled before the flag clears, so events they raise
                    ' are ignored.
                    Application.DoEvents()
                    trvOVERVIEW_p1.Enabled = True
                    trvOVERVIEW.Enabled = True
                    trvOVERVIEW_p2.Enabled = True
                    trvOVERVIEW_p3.Enabled = True
                    OP_ADV_BUSY = False
                    Me.Cursor = Cursors.Default
                    dgvOVERVIEW.Focus()
                Else
                    ' On failed authentication only the root checks of trvOVERVIEW_p2 are cleared,
                    ' while OP_ADV_BUSY is still set.
                    For Each tNode As TreeNode In trvOVERVIEW_p2.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                    Next
                    dgvOVERVIEW.DataSource = Nothing
                    tst_OV_RECS.Text = pDisplayText("No records found", 307)
                    Application.DoEvents()
                    trvOVERVIEW_p1.Enabled = True
                    trvOVERVIEW.Enabled = True
                    trvOVERVIEW_p2.Enabled = True
                    trvOVERVIEW_p3.Enabled = True
                    OP_ADV_BUSY = False
                    Me.Cursor = Cursors.Default
                End If
                ' Read by the shared p2/p3 click handler to leave this node's check untouched on
                ' the next click.
                OP_ADV_LASTCHECKEDNODE = e.Node.Tag.ToString
                pOP_ADV_UPDATE_CTRLS()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            pOP_ADV_UPDATE_CTRLS()
            Me.Cursor = Cursors.Default
            trvOVERVIEW_p1.Enabled = True
            trvOVERVIEW.Enabled = True
            trvOVERVIEW_p2.Enabled = True
            trvOVERVIEW_p3.Enabled = True
            OP_ADV_BUSY = False
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the p2 handler for trvOVERVIEW_p3: it clears trvOVERVIEW, p1 and p2 and applies
    ''' the root and child rules to its own nodes.
    ''' </summary>
    Private Sub trvOVERVIEW_p3_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvOVERVIEW_p3.AfterCheck
        Try
            If OP_ADV_BUSY = False Then
                OP_ADV_BUSY = True
                trvOVERVIEW_p1.enabled = False
                trvOVERVIEW.enabled = False
                trvOVERVIEW_p2.enabled = False
                trvOVERVIEW_p3.enabled = False
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor
                If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then
                    For Each tNode As TreeNode In trvOVERVIEW.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    For Each tNode As TreeNode In trvOVERVIEW_p1.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    For Each tNode As TreeNode In trvOVERVIEW_p2.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                        For Each tSubNode As TreeNode In tNode.Nodes
                            If tSubNode.Checked = True Then tSubNode.Checked = False
                        Next
                    Next
                    If e.Node.Parent Is Nothing Then
                        If e.Node.Checked = True Then
                            For index As Integer = 0 To e.Node.Nodes.Count - 1
                                If e.Node.Nodes(index).Checked = True Then e.Node.Nodes(index).Checked = False
                            Next
                        Else
                            For index As Integer = 0 To e.Node.Nodes.Count - 1
                                If e.Node.Nodes(index).Checked = True Then e.Node.Nodes(index).Checked = False
                            Next
                        End If
                    Else
                        If e.Node.Checked = True Then
                            ' A checked child unchecks every other root of trvOVERVIEW_p3 and its
                            ' children, then checks its own root.
                            For index As Integer = 0 To trvOVERVIEW_p3.Nodes.Count - 1
                                If trvOVERVIEW_p3.Nodes(index) IsNot e.Node And trvOVERVIEW_p3.Nodes(index) IsNot e.Node.Parent Then
                                    If trvOVERVIEW_p3.Nodes(index).Checked = True Then trvOVERVIEW_p3.Nodes(index).Checked = False
                                    If trvOVERVIEW_p3.Nodes(index).Nodes.Count > 0 Then
                                        For Each SubNode As TreeNode In trvOVERVIEW_p3.Nodes(index).Nodes
                                            If SubNode IsNot e.Node Then
                                                If SubNode.Checked = True Then SubNode.Checked = False
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                            If e.Node.Parent.Checked = False Then e.Node.Parent.Checked = True
                        End If
                    End If

                    Dim loadDB As Boolean = False
                    ' Any checked root in trvOVERVIEW_p3 triggers a load for the node that
                    ' changed; otherwise the grid is cleared.
                    For Each mainNode As TreeNode In trvOVERVIEW_p3.Nodes
                        If mainNode.Checked = True Then
                            loadDB = True
                            Exit For
                        End If
                    Next
                    If loadDB = True Then
                        pOP_ADV_LOAD_OVERVIEW(e.Node)
                    Else
                        dgvOVERVIEW.DataSource = Nothing
                        tst_OV_RECS.Text = pDisplayText("No records found", 307)
                    End If
                    Application.DoEvents()
                    trvOVERVIEW_p1.Enabled = True
                    trvOVERVIEW.Enabled = True
                    trvOVERVIEW_p2.Enabled = True
                    trvOVERVIEW_p3.Enabled = True
                    OP_ADV_BUSY = False
                    Me.Cursor = Cursors.Default
                    dgvOVERVIEW.Focus()
                Else
                    ' On failed authentication only the root checks of trvOVERVIEW_p3 are cleared.
                    For Each tNode As TreeNode In trvOVERVIEW_p3.Nodes
                        If tNode.Checked = True Then tNode.Checked = False
                    Next
                    dgvOVERVIEW.DataSource = Nothing
                    tst_OV_RECS.Text = pDisplayText("No records found", 307)
                    Application.DoEvents()
                    trvOVERVIEW_p1.Enabled = True
                    trvOVERVIEW.Enabled = True
                    trvOVERVIEW_p2.Enabled = True
                    trvOVERVIEW_p3.Enabled = True
                    OP_ADV_BUSY = False
                    Me.Cursor = Cursors.Default
                End If
                ' Stored so the click handler skips toggling this same node.
                OP_ADV_LASTCHECKEDNODE = e.Node.Tag.ToString
                Call pOP_ADV_UPDATE_CTRLS()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            pOP_ADV_UPDATE_CTRLS()
            Me.Cursor = Cursors.Default
            trvOVERVIEW_p1.Enabled = True
            trvOVERVIEW.Enabled = True
            trvOVERVIEW_p2.Enabled = True
            trvOVERVIEW_p3.Enabled = True
            OP_ADV_BUSY = False
        End Try
    End Sub

    ''' <summary>
    ''' Shows a print preview only when OP_ADV_SetupThePrinting returns True; on False no dialog
    ''' appears and no message is shown.
    ''' </summary>
    Private Sub tst_OV_PP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_OV_PP.Click
        ' The dialog is created outside the Try so the Catch can still reach the variable.
        Dim PREV As New PrintPreviewDialog
        Try
            If OP_ADV_SetupThePrinting() = True Then
                PREV.ShowIcon = False
                ' The preview renders the same document object the print button uses, so both
                ' depend on the setup call just made.
                PREV.Document = OP_ADV_MyPrintDocument
                ' ShowDialog blocks until the preview is closed, so the dispose that follows runs
                ' only after the user is done with it.
                PREV.ShowDialog()
            End If
            PREV.Dispose()
            PREV = Nothing
        Catch ex As Exception
            If PREV IsNot Nothing Then PREV = Nothing
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Prints without a preview after the same setup step the preview button uses.
    ''' </summary>
    Private Sub tst_OV_PRINT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tst_OV_PRINT.Click
        Try
            ' If setup returns False, nothing is printed and no message appears.
            If OP_ADV_SetupThePrinting() = True Then
                ' A preview leaves Mono's preview controller on the document; this one prints.
                OP_ADV_MyPrintDocument.PrintController = New clsPrintAsImage
                ' A new controller instance is assigned before each print, so repeated prints
                ' never share one controller.
                OP_ADV_MyPrintDocument.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
