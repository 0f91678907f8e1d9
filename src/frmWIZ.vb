''' <summary>
''' A three-step setup wizard that shows the groups grp1, grp2 and grp3 in turn, moving forward only
''' when a step succeeds. Step one opens frmPerson_AE, which passes the name and password back
''' through the shared sV.PERSON_EVENTS. It then creates the person, makes them the default and
''' selected person, and adds them to the authentication cache. Step two authenticates that selected
''' person before opening frmCONDITION, and reads the new topic's GUID from sV.CUR_OTHER. The topic
''' step therefore depends on step one having set sV.CUR_GUID.SELECTED_PERSON_GUID.
''' </summary>
Public Class frmWIZ
    Private SELECTED_PANEL As Integer
    Private Sub frmWIZ_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form without setting sV.CUR_OTHER.WIZARD_CANCELLED, so in this form
        ' only the Finished button marks the wizard as completed.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub pPERSON_NEW()

        Dim S As DialogResult
        Dim iNewPersonGuid As Guid
        Dim FRM As New frmPerson_AE
        Dim X As sPERSON_TYPE = Nothing

        Try

            'clear previous used variables
            sV.PERSON_EVENTS.IO_NAME = ""
            sV.PERSON_EVENTS.IO_PWD = ""
            ' The dialog reads and writes these shared fields, so they are reset first to keep
            ' values from an earlier use from leaking in; ADD selects the add mode.
            sV.PERSON_EVENTS.PERSON_EVENT = eEVENT_TYPE.ADD
            S = FRM.ShowDialog(Me)

            ' The dialog result is already stored in S, so the form can be released before it is
            ' evaluated.
            If FRM.IsDisposed = False Then
                FRM.Dispose()
            End If

            ' Any result except Cancel, such as OK, leads to creating the person.
            If S <> Windows.Forms.DialogResult.Cancel Then

                'create person
                iNewPersonGuid = dbPerson_Create(sV.PERSON_EVENTS.IO_NAME, sV.PERSON_EVENTS.IO_PWD, "1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1")

                'got an id that's not an empty guid?
                If iNewPersonGuid <> System.Guid.Empty Then

                    'set new personid
                    sV.CUR_GUID.SELECTED_PERSON_GUID = iNewPersonGuid

                    'set default person
                    dbPerson_SetDefault(iNewPersonGuid)

                    'get the new person
                    X = dbPerson(iNewPersonGuid)


                    'extend cache
                    If sV.AUTHENTICATION.AUTH_CACHE Is Nothing = False Then
                        ' ReDim Preserve keeps the cached entries and adds one slot. For example,
                        ' bounds 0..2 become 0..3, and the new person is written at index 3.
                        ReDim Preserve sV.AUTHENTICATION.AUTH_CACHE(sV.AUTHENTICATION.AUTH_CACHE.GetUpperBound(0) + 1)
                    Else
                        ' When nothing is cached yet, a one-element array is created and the new
                        ' person fills index 0.
                        ReDim sV.AUTHENTICATION.AUTH_CACHE(0)
                    End If

                    'add to cache
                    sV.AUTHENTICATION.AUTH_CACHE(sV.AUTHENTICATION.AUTH_CACHE.GetUpperBound(0)).PERSON_GUID = iNewPersonGuid
                    ' The hashed password comes from the freshly read record X, not from the plain
                    ' password entered in the dialog.
                    sV.AUTHENTICATION.AUTH_CACHE(sV.AUTHENTICATION.AUTH_CACHE.GetUpperBound(0)).PERSON_HASHPWD = X.HASHEDPWD

                    MessageBox.Show(pDisplayText("A new person named '%' was created!", 457).Replace("%", X.NAME) & vbNewLine & vbNewLine & pDisplayText("Moving now to step 2: Create a topic!", 458), "MedRec", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' Step one is done, so the person group is hidden and the topic group shown.
                    grp1.Visible = False
                    grp2.Visible = True
                    Me.Invalidate()

                Else
                    'Display error
                    MessageBox.Show(pDisplayText("Create new person failed.", 314) & " " & pDisplayText("Please try again.", 424), "MedRec - " & pDisplayText("warning", 110), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Leaving here keeps the wizard on step one so the user can retry.
                    Exit Sub
                End If

            End If


            'clear previous used variables
            X = Nothing
            'clear
            FRM = Nothing
            S = DialogResult.OK

        Catch ex As Exception
            ' The caption names this form and method, and the body adds the exception source and
            ' failing member.
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub btnPERSON_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPERSON_ADD.Click
        pPERSON_NEW()
    End Sub


    ''' <summary>
    ''' Translates text and shows the first step
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmWIZ_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        grp1.Visible = True
        ' Each control's designer text is passed with its numeric text id to pDisplayText, and the
        ' result replaces the text.
        Me.Text = pDisplayText(Me.Text, 432)

        'add person
        lblINFO.Text = pDisplayText(lblINFO.Text, 433)
        lblANP.Text = pDisplayText(lblANP.Text, 434)
        lblFENP.Text = pDisplayText(lblFENP.Text, 435)
        lblAU.Text = pDisplayText(lblAU.Text, 436)
        lblPA.Text = pDisplayText(lblPA.Text, 437)
        lblEOG.Text = pDisplayText(lblEOG.Text, 438)
        lblPWDO.Text = pDisplayText(lblPWDO.Text, 439)
        btnPERSON_ADD.Text = pDisplayText(btnPERSON_ADD.Text, 440)
        'add topic
        lblANT.Text = pDisplayText(lblANT.Text, 441)
        lblEXTOP.Text = pDisplayText(lblEXTOP.Text, 442)
        lblMC.Text = pDisplayText(lblMC.Text, 443)
        lblCMPB.Text = pDisplayText(lblCMPB.Text, 444)
        lblCMEFP.Text = pDisplayText(lblCMEFP.Text, 445)
        lblRECV.Text = pDisplayText(lblRECV.Text, 446)
        lblRGMNL.Text = pDisplayText(lblRGMNL.Text, 447)
        btnTOPIC_ADD.Text = pDisplayText(btnTOPIC_ADD.Text, 448)
        'finished
        lblCONG.Text = pDisplayText(lblCONG.Text, 449)
        lblTIPS.Text = pDisplayText(lblTIPS.Text, 450)
        lblWSPT.Text = pDisplayText(lblWSPT.Text, 451)
        lblMDB.Text = pDisplayText(lblMDB.Text, 452)
        lblPRTO.Text = pDisplayText(lblPRTO.Text, 453)
        lblUPLP.Text = pDisplayText(lblUPLP.Text, 454)
        lblAV.Text = pDisplayText(lblAV.Text, 455)
        btnFINISHED.Text = pDisplayText(btnFINISHED.Text, 456)

    End Sub

    Private Sub btnTOPIC_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTOPIC_ADD.Click
        pTOPICS_NEW()
    End Sub

    Private Sub pTOPICS_NEW()

        Dim FRM As New frmCONDITION

        ' If the person selected in step one fails authentication, the wizard stays on step two.
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = False Then Exit Sub

        ' The GUID is cleared first so that a non-empty value afterwards can only mean
        ' frmCONDITION created a condition during this call.
        sV.CUR_OTHER.CONDITION_NEW_GUID = Guid.Empty
        FRM.ShowDialog(Me)
        'dispose 
        If FRM.IsDisposed = False Then
            FRM.Dispose()
        End If

        'get new condition
        If sV.CUR_OTHER.CONDITION_NEW_GUID <> Guid.Empty Then
            ' The topic name is read back from the database by its new GUID before the wizard
            ' advances to the final group.
            MessageBox.Show(pDisplayText("A new topic named '%' was created!", 459).Replace("%", dbCondition(sV.CUR_OTHER.CONDITION_NEW_GUID).CONDITION_NAME), "MedRec", MessageBoxButtons.OK, MessageBoxIcon.Information)
            grp2.Visible = False
            grp3.Visible = True
            Me.Invalidate()
        End If

    End Sub

    Private Sub btnFINISHED_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFINISHED.Click
        ' Clearing the flag tells other code that the wizard ran to its end.
        sV.CUR_OTHER.WIZARD_CANCELLED = False
        Me.Close()
    End Sub
End Class
