' Switches the form's content area between mutually exclusive full-window panels and runs the
' small workflows that open them: previewing a stored image, saving or opening a stored file, and
' launching add dialogs for physicians, files, child items and medicines. pSHOWPROFILE is the
' entry point; it calls pSHOWPROFILE_UI to dock one panel to Fill and hide the rest, prepares that
' panel's controls, then records the profile and selected person in sV.CUR_OTHER before resizing.
' The add dialogs share one pattern: write an event type and any parent GUID into shared sV state,
' show the dialog modally, dispose it, and reload the affected list unless the result is Cancel.
' The dialogs take their mode from sV, so those fields must be set before ShowDialog.
Imports System.Data.SqlServerCe
Imports System.Math
Imports MedRec_Tools

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form


#Region "PANEL_SUPPORT"

    ''' <summary>
    ''' Each branch undocks and hides every panel except its target, then docks the target to Fill
    ''' and shows it. A property is written only when it differs from the wanted value, so a panel
    ''' already in the right state is left alone. CREATENEW and READWRITE share pnlDETAIL, NONE
    ''' hides all six panels, and a value matched by no branch leaves the layout unchanged.
    ''' </summary>
    Private Sub pSHOWPROFILE_UI(ByVal ePROFILE As ePANEL_PROFILE)
        If ePROFILE = ePANEL_PROFILE.CREATENEW Or ePROFILE = ePANEL_PROFILE.READWRITE Then
            If pnlPIC.Dock <> DockStyle.None Then pnlPIC.Dock = DockStyle.None
            If pnlPIC.Visible = True Then pnlPIC.Visible = False
            If pnlOVERPRT.Dock <> DockStyle.None Then pnlOVERPRT.Dock = DockStyle.None
            If pnlOVERPRT.Visible = True Then pnlOVERPRT.Visible = False
            If pnlMAIN.Dock <> DockStyle.None Then pnlMAIN.Dock = DockStyle.None
            If pnlMAIN.Visible = True Then pnlMAIN.Visible = False
            If pnlWELCOME.Dock <> DockStyle.None Then pnlWELCOME.Dock = DockStyle.None
            If pnlWELCOME.Visible = True Then pnlWELCOME.Visible = False
            If pnlSEARCH.Dock <> DockStyle.None Then pnlSEARCH.Dock = DockStyle.None
            If pnlSEARCH.Visible = True Then pnlSEARCH.Visible = False
            ' The target is docked and shown only after the other panels are set to None and
            ' hidden, so at most one visible panel claims Fill.
            If pnlDETAIL.Dock <> DockStyle.Fill Then pnlDETAIL.Dock = DockStyle.Fill
            If pnlDETAIL.Visible = False Then pnlDETAIL.Visible = True
        ElseIf ePROFILE = ePANEL_PROFILE.PREVIEWIMAGE Then
            If pnlDETAIL.Dock <> DockStyle.None Then pnlDETAIL.Dock = DockStyle.None
            If pnlDETAIL.Visible = True Then pnlDETAIL.Visible = False
            If pnlOVERPRT.Dock <> DockStyle.None Then pnlOVERPRT.Dock = DockStyle.None
            If pnlOVERPRT.Visible = True Then pnlOVERPRT.Visible = False
            If pnlMAIN.Dock <> DockStyle.None Then pnlMAIN.Dock = DockStyle.None
            If pnlMAIN.Visible = True Then pnlMAIN.Visible = False
            If pnlWELCOME.Dock <> DockStyle.None Then pnlWELCOME.Dock = DockStyle.None
            If pnlWELCOME.Visible = True Then pnlWELCOME.Visible = False
            If pnlSEARCH.Dock <> DockStyle.None Then pnlSEARCH.Dock = DockStyle.None
            If pnlSEARCH.Visible = True Then pnlSEARCH.Visible = False
            If pnlPIC.Dock <> DockStyle.Fill Then pnlPIC.Dock = DockStyle.Fill
            If pnlPIC.Visible = False Then pnlPIC.Visible = True
        ElseIf ePROFILE = ePANEL_PROFILE.OVERVIEW Then
            If pnlDETAIL.Dock <> DockStyle.None Then pnlDETAIL.Dock = DockStyle.None
            If pnlDETAIL.Visible = True Then pnlDETAIL.Visible = False
            If pnlOVERPRT.Dock <> DockStyle.None Then pnlOVERPRT.Dock = DockStyle.None
            If pnlOVERPRT.Visible = True Then pnlOVERPRT.Visible = False
            If pnlWELCOME.Dock <> DockStyle.None Then pnlWELCOME.Dock = DockStyle.None
            If pnlWELCOME.Visible = True Then pnlWELCOME.Visible = False
            If pnlPIC.Dock <> DockStyle.None Then pnlPIC.Dock = DockStyle.None
            If pnlPIC.Visible = True Then pnlPIC.Visible = False
            If pnlSEARCH.Dock <> DockStyle.None Then pnlSEARCH.Dock = DockStyle.None
            If pnlSEARCH.Visible = True Then pnlSEARCH.Visible = False
            If pnlMAIN.Dock <> DockStyle.Fill Then pnlMAIN.Dock = DockStyle.Fill
            If pnlMAIN.Visible = False Then pnlMAIN.Visible = True
        ElseIf ePROFILE = ePANEL_PROFILE.SEARCH Then
            If pnlDETAIL.Dock <> DockStyle.None Then pnlDETAIL.Dock = DockStyle.None
            If pnlDETAIL.Visible = True Then pnlDETAIL.Visible = False
            If pnlOVERPRT.Dock <> DockStyle.None Then pnlOVERPRT.Dock = DockStyle.None
            If pnlOVERPRT.Visible = True Then pnlOVERPRT.Visible = False
            If pnlWELCOME.Dock <> DockStyle.None Then pnlWELCOME.Dock = DockStyle.None
            If pnlWELCOME.Visible = True Then pnlWELCOME.Visible = False
            If pnlPIC.Dock <> DockStyle.None Then pnlPIC.Dock = DockStyle.None
            If pnlPIC.Visible = True Then pnlPIC.Visible = False
            If pnlMAIN.Dock <> DockStyle.None Then pnlMAIN.Dock = DockStyle.None
            If pnlMAIN.Visible = True Then pnlMAIN.Visible = False
            If pnlSEARCH.Dock <> DockStyle.Fill Then pnlSEARCH.Dock = DockStyle.Fill
            If pnlSEARCH.Visible = False Then pnlSEARCH.Visible = True
        ElseIf ePROFILE = ePANEL_PROFILE.WELCOME Then
            If pnlDETAIL.Dock <> DockStyle.None Then pnlDETAIL.Dock = DockStyle.None
            If pnlDETAIL.Visible = True Then pnlDETAIL.Visible = False
            If pnlOVERPRT.Dock <> DockStyle.None Then pnlOVERPRT.Dock = DockStyle.None
            If pnlOVERPRT.Visible = True Then pnlOVERPRT.Visible = False
            If pnlPIC.Dock <> DockStyle.None Then pnlPIC.Dock = DockStyle.None
            If pnlPIC.Visible = True Then pnlPIC.Visible = False
            If pnlMAIN.Dock <> DockStyle.None Then pnlMAIN.Dock = DockStyle.None
            If pnlMAIN.Visible = True Then pnlMAIN.Visible = False
            If pnlSEARCH.Dock <> DockStyle.None Then pnlSEARCH.Dock = DockStyle.None
            If pnlSEARCH.Visible = True Then pnlSEARCH.Visible = False
            If pnlWELCOME.Dock <> DockStyle.Fill Then pnlWELCOME.Dock = DockStyle.Fill
            If pnlWELCOME.Visible = False Then pnlWELCOME.Visible = True
        ElseIf ePROFILE = ePANEL_PROFILE.OVERPRT Then
            If pnlDETAIL.Dock <> DockStyle.None Then pnlDETAIL.Dock = DockStyle.None
            If pnlDETAIL.Visible = True Then pnlDETAIL.Visible = False
            If pnlPIC.Dock <> DockStyle.None Then pnlPIC.Dock = DockStyle.None
            If pnlPIC.Visible = True Then pnlPIC.Visible = False
            If pnlMAIN.Dock <> DockStyle.None Then pnlMAIN.Dock = DockStyle.None
            If pnlMAIN.Visible = True Then pnlMAIN.Visible = False
            If pnlSEARCH.Dock <> DockStyle.None Then pnlSEARCH.Dock = DockStyle.None
            If pnlSEARCH.Visible = True Then pnlSEARCH.Visible = False
            If pnlWELCOME.Dock <> DockStyle.None Then pnlWELCOME.Dock = DockStyle.None
            If pnlWELCOME.Visible = True Then pnlWELCOME.Visible = False
            If pnlOVERPRT.Dock <> DockStyle.Fill Then pnlOVERPRT.Dock = DockStyle.Fill
            If pnlOVERPRT.Visible = False Then pnlOVERPRT.Visible = True
        ElseIf ePROFILE = ePANEL_PROFILE.NONE Then
            If pnlDETAIL.Dock <> DockStyle.None Then pnlDETAIL.Dock = DockStyle.None
            If pnlDETAIL.Visible = True Then pnlDETAIL.Visible = False
            If pnlOVERPRT.Dock <> DockStyle.None Then pnlOVERPRT.Dock = DockStyle.None
            If pnlOVERPRT.Visible = True Then pnlOVERPRT.Visible = False
            If pnlPIC.Dock <> DockStyle.None Then pnlPIC.Dock = DockStyle.None
            If pnlPIC.Visible = True Then pnlPIC.Visible = False
            If pnlMAIN.Dock <> DockStyle.None Then pnlMAIN.Dock = DockStyle.None
            If pnlMAIN.Visible = True Then pnlMAIN.Visible = False
            If pnlSEARCH.Dock <> DockStyle.None Then pnlSEARCH.Dock = DockStyle.None
            If pnlSEARCH.Visible = True Then pnlSEARCH.Visible = False
            If pnlWELCOME.Dock <> DockStyle.None Then pnlWELCOME.Dock = DockStyle.None
            If pnlWELCOME.Visible = True Then pnlWELCOME.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Same show-one-hide-the-rest pattern for the two panels inside the OVERPRT view: MAIN shows
    ''' pnlOP_TEMPLATES, ADVANCED shows pnlOP_ADV, NONE hides both.
    ''' </summary>
    Private Sub pSHOW_OP_PNL_UI(ByVal ePANEL As ePANEL_OP_PANELS)
        If ePANEL = ePANEL_OP_PANELS.NONE Then
            If pnlOP_ADV.Dock <> DockStyle.None Then pnlOP_ADV.Dock = DockStyle.None
            If pnlOP_ADV.Visible = True Then pnlOP_ADV.Visible = False
            If pnlOP_TEMPLATES.Dock <> DockStyle.None Then pnlOP_TEMPLATES.Dock = DockStyle.None
            If pnlOP_TEMPLATES.Visible = True Then pnlOP_TEMPLATES.Visible = False
        ElseIf ePANEL = ePANEL_OP_PANELS.MAIN Then
            If pnlOP_ADV.Dock <> DockStyle.None Then pnlOP_ADV.Dock = DockStyle.None
            If pnlOP_ADV.Visible = True Then pnlOP_ADV.Visible = False
            If pnlOP_TEMPLATES.Dock <> DockStyle.Fill Then pnlOP_TEMPLATES.Dock = DockStyle.Fill
            If pnlOP_TEMPLATES.Visible = False Then pnlOP_TEMPLATES.Visible = True
            ' Focus moves only in the MAIN case; ADVANCED leaves focus where it was.
            pnlOP_TEMPLATES.Focus()
        ElseIf ePANEL = ePANEL_OP_PANELS.ADVANCED Then
            If pnlOP_TEMPLATES.Dock <> DockStyle.None Then pnlOP_TEMPLATES.Dock = DockStyle.None
            If pnlOP_TEMPLATES.Visible = True Then pnlOP_TEMPLATES.Visible = False
            If pnlOP_ADV.Dock <> DockStyle.Fill Then pnlOP_ADV.Dock = DockStyle.Fill
            If pnlOP_ADV.Visible = False Then pnlOP_ADV.Visible = True
        End If
    End Sub

    Private Sub pSHOWPROFILE(ByVal ePROFILE As ePANEL_PROFILE)

        Dim I As Integer
        ' The localized captions are fetched up front because the button text is compared against
        ' them to tell which mode the detail panel is already in.
        Dim sADD_NEW_ENTRY As String = pDisplayText("&Add new entry", 47)
        Dim sUPDATE_ENTRY As String = pDisplayText("&Update entry", 49)
        Dim sNEW_ENTRY As String = pDisplayText("New entry", 50)
        Dim sENTRY As String = pDisplayText("Entry", 51)


        ' Any exception is shown with its source and failing method; the state recording and
        ' resize at the end are then skipped.
        Try
            'DECIDE: WHICH REGION TO DISPLAY

            If ePROFILE = ePANEL_PROFILE.CREATENEW Then
                Call pSHOWPROFILE_UI(ePROFILE)

                'Reset controls
                Me.txtENTRY.Text = ""
                Me.txtCONTENT.Text = ""
                Me.chkOUTLOOK.Text = pDisplayText("Add appointment to agenda", 48)

                ' A new entry starts with both pickers set to the current date and time.
                dtENTRY.Value = Date.Now()
                dtENTRY_TIME.Value = Date.Now()

                'Fill with selected
                For I = 0 To lstCONDITIONS.Items.Count - 1
                    If lstCONDITIONS.Items(I).Selected = True Then Exit For
                Next

                'Set condition URI
                If I < lstCONDITIONS.Items.Count Then lblCOND.Text = lstCONDITIONS.Items(I).Text Else lblCOND.Text = ""
                ' A new entry has no children yet, so the list is emptied and hidden; resizing
                ' columns to content resets widths left from a previous entry.
                lstENTRYCHILDREN.Items.Clear()
                lstENTRYCHILDREN.Visible = False
                lstENTRYCHILDREN.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

                ' The caption and label change only when coming from update mode; the localized
                ' button text itself is the mode marker.
                If btnADD.Text <> sADD_NEW_ENTRY Then
                    btnADD.Text = sADD_NEW_ENTRY
                    lblENTRY.Text = sNEW_ENTRY
                End If

                ' The physician list is reloaded each time create mode opens.
                Call pLOAD_PHYSICIANS()

                Me.txtENTRY.Focus()
            ElseIf ePROFILE = ePANEL_PROFILE.READWRITE Then
                Call pSHOWPROFILE_UI(ePROFILE)

                ' The children list is made visible only when the caption is switched here; if the
                ' button already reads the update caption, the list's visibility is left as it
                ' was.
                If btnADD.Text <> sUPDATE_ENTRY Then
                    btnADD.Text = sUPDATE_ENTRY
                    lstENTRYCHILDREN.Visible = True
                End If

                Me.chkOUTLOOK.Text = pDisplayText("(re-)Add appointment to agenda", 52)
                Me.txtENTRY.Focus()
            ElseIf ePROFILE = ePANEL_PROFILE.PREVIEWIMAGE Then
                Call pSHOWPROFILE_UI(ePROFILE)
            ElseIf ePROFILE = ePANEL_PROFILE.OVERVIEW Then
                Call pSHOWPROFILE_UI(ePROFILE)
                ' The overview data is loaded after its panel is shown.
                Call pOVERVIEW_LOAD()
            ElseIf ePROFILE = ePANEL_PROFILE.WELCOME Then
                Call pSHOWPROFILE_UI(ePROFILE)
                ' State is recorded and the layout resized before the wizard runs, so the wizard
                ' starts with the welcome profile already stored; the same writes repeat at the
                ' end of the method.
                sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePROFILE
                sV.CUR_OTHER.SELECTED_ENTRY_PANEL_PERSON = sV.CUR_GUID.SELECTED_PERSON_GUID
                Call pRESIZE_CONTROLS()

                Call pRUNWIZARD()
            ElseIf ePROFILE = ePANEL_PROFILE.SEARCH Then
                Call pSHOWPROFILE_UI(ePROFILE)
                ' The form is shown first because focusing a control on a hidden form does
                ' nothing.
                Me.Show()
                Me.txtSEARCH.Focus()
            ElseIf ePROFILE = ePANEL_PROFILE.OVERPRT Then
                Call pSHOWPROFILE_UI(ePROFILE)
                ' The OVERPRT view always opens on its template sub-panel.
                Call pSHOW_OP_PNL_UI(ePANEL_OP_PANELS.MAIN)
            ElseIf ePROFILE = ePANEL_PROFILE.NONE Then
                Call pSHOWPROFILE_UI(ePROFILE)
            End If

            ' Every branch that completes ends here, storing which profile is shown and for which
            ' person, then recalculating control sizes for the new layout.
            sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePROFILE
            sV.CUR_OTHER.SELECTED_ENTRY_PANEL_PERSON = sV.CUR_GUID.SELECTED_PERSON_GUID
            Call pRESIZE_CONTROLS()

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                                        Me.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region


#Region "PHYSICIANS"

    ''' <summary>
    ''' Puts the physician dialog into add mode through shared state, shows it, and reloads the
    ''' physician list when it was not cancelled.
    ''' </summary>
    Private Sub pPHYSICIAN_CREATENEW()
        Dim frmSERVICE As New frmPHYSICIAN_AE
        Dim dResult As DialogResult
        Dim sGUID As Guid

        Try
            sV.PHYSICIAN_EVENTS.PHYSICIAN_EVENT = eEVENT_TYPE.ADD

            dResult = frmSERVICE.ShowDialog(Me)
            ' The result is kept in dResult, so disposing the dialog before testing it is fine.
            If frmSERVICE.IsDisposed = False Then frmSERVICE.Dispose()

            If dResult <> System.Windows.Forms.DialogResult.Cancel Then
                'reload 
                sGUID = sV.PHYSICIAN_EVENTS.PHYSICIAN_CUR_GUID
                ' A Guid always converts to a non-Nothing string, Guid.Empty included, so this
                ' test passes whenever the dialog was not cancelled.
                If sGUID.ToString IsNot Nothing Then
                    Call pLOAD_PHYSICIANS()
                    ' DoEvents lets the reloaded list repaint before control returns.
                    Application.DoEvents()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Switches to the preview panel, fetches the image bytes by GUID, converts them into picIMAGE,
    ''' scales the result to the box and tags the box with the GUID string. A missing buffer raises
    ''' a localized error that the catch shows; the wait cursor is reset on both paths.
    ''' </summary>
    Private Sub LOAD_IMAGEDB(ByVal GUID As Guid)
        Dim sBUFFER As Byte()

        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' The panel is shown before loading so picIMAGE has its filled size when AutosizeImage
            ' measures it.
            Call pSHOWPROFILE(ePANEL_PROFILE.PREVIEWIMAGE)


            sBUFFER = dbFile_OpenBINDATA(GUID)
            If sBUFFER Is Nothing Then Throw New Exception(pDisplayText("Error occured retrieving image data from database.", 287))

            'LOAD BUFFER
            With Me.picIMAGE
                ' Byte2Image turns the raw buffer into the picture box's image.
                Byte2Image(.Image, sBUFFER)
            End With

            ' Scaling must follow loading because AutosizeImage reads picIMAGE.Image.
            Call Me.AutosizeImage(Me.picIMAGE)

            'SET CURRENTLY DISPLAYED IMAGE_GUID
            Me.picIMAGE.Tag = GUID.ToString

            sBUFFER = Nothing

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            'HANDLE ERROR

            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                                        Me.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            sBUFFER = Nothing
            ' On failure the preview panel stays visible, since it was shown first; only the
            ' layout is recalculated.
            Call pRESIZE_CONTROLS()
        End Try

    End Sub


    ''' <summary>
    ''' Redraws the box's image into a new bitmap, shrunk by the larger of the width and height
    ''' ratios when either exceeds 1, otherwise copied at its own size; images are never enlarged.
    ''' CenterImage mode then centres the result.
    ''' </summary>
    Public Sub AutosizeImage(ByRef picBOX As PictureBox)
        Dim iA, iR_x, iR_y As Double  'Aspect ratio
        Dim qGraphic As Graphics
        Dim bmOLD As Bitmap
        Dim bmNEW As Bitmap

        Try
            picBOX.SizeMode = PictureBoxSizeMode.CenterImage

            ' Works on a copy; an empty box makes this constructor throw and the catch reports it.
            bmOLD = New Bitmap(picBOX.Image)
            iR_x = bmOLD.Width / picBOX.Width
            iR_y = bmOLD.Height / picBOX.Height

            ' Example: a 1600x900 image in an 800x600 box gives iR_x = 2 and iR_y = 1.5, so iA = 2
            ' and the new bitmap is 800x450, filling the width. A 400x300 image gives ratios 0.5
            ' and 0.5 and takes the copy branch.
            If iR_x > 1 Or iR_y > 1 Then
                'Shrink image to fit into picbox

                If iR_x > iR_y Then
                    'Width is dominating factor
                    iA = iR_x
                Else
                    ' Using the larger ratio keeps the aspect ratio and guarantees both sides fit;
                    ' on a tie either ratio gives the same result.
                    iA = iR_y
                End If

                bmNEW = New Bitmap(CInt(bmOLD.Width / iA), CInt(bmOLD.Height / iA))
                ' The source DPI is carried over to the new bitmap.
                bmNEW.SetResolution(picBOX.Image.HorizontalResolution, picBOX.Image.VerticalResolution)
                qGraphic = Graphics.FromImage(bmNEW)
                qGraphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                qGraphic.DrawImage(bmOLD, New System.Drawing.Rectangle(0, 0, CInt(bmOLD.Width / iA), CInt(bmOLD.Height / iA)), 0, 0, bmOLD.Width, bmOLD.Height, GraphicsUnit.Pixel)
                qGraphic.Dispose()
            Else
                bmNEW = New Bitmap(bmOLD.Width, bmOLD.Height)
                bmNEW.SetResolution(picBOX.Image.HorizontalResolution, picBOX.Image.VerticalResolution)
                qGraphic = Graphics.FromImage(bmNEW)
                qGraphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                qGraphic.DrawImage(bmOLD, New System.Drawing.Rectangle(0, 0, bmOLD.Width, bmOLD.Height), 0, 0, bmOLD.Width, bmOLD.Height, GraphicsUnit.Pixel)
                qGraphic.Dispose()
            End If

            ' The copy is no longer needed once drawn into bmNEW.
            bmOLD.Dispose()

            ' The old image is disposed only after the box holds the new one, so the box never
            ' points at a disposed image.
            Dim imgPREV As Image = picBOX.Image
            picBOX.Image = bmNEW
            If imgPREV IsNot Nothing Then imgPREV.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]",
                            Me.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


#Region "FILE HANDLE"

    ''' <summary>
    ''' Opens the file dialog in add mode with no current file, then reloads the entries and
    ''' reselects the item whose Tag GUID equals SELECTED_ENTRY_GUID. This method has no Try, so
    ''' errors reach its caller.
    ''' </summary>
    Private Sub pFILES_ADDNEW()
        Dim frmSERVICE As New frmFILES_AE
        Dim dResult As DialogResult

        sV.FILE_EVENTS.FILE_EVENT = eEVENT_TYPE.ADD
        sV.FILE_EVENTS.FILE_CUR_GUID = Guid.Empty

        dResult = frmSERVICE.ShowDialog(Me)
        If frmSERVICE.IsDisposed = False Then frmSERVICE.Dispose()

        If dResult <> System.Windows.Forms.DialogResult.Cancel Then
            'reload 
            Call pENTRIES_LOAD()

            For I As Integer = 0 To lstCOND_ITEMS.Items.Count - 1
                ' Each item's Tag must hold GUID text; any other value makes the Guid constructor
                ' throw.
                Dim sGUID As Guid = New Guid(lstCOND_ITEMS.Items(I).Tag.ToString)
                If sGUID = sV.CUR_GUID.SELECTED_ENTRY_GUID Then
                    lstCOND_ITEMS.Items(I).Selected = True
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The parent entry GUID is passed to the dialog through sV before it opens; the child list is
    ''' reloaded unless the dialog was cancelled.
    ''' </summary>
    Private Sub pPIT_ADDNEW(ByVal meGUID As Guid)
        Dim frmSERVICE As New frmPIT_AE
        Dim dResult As DialogResult

        sV.PIT_EVENTS.PIT_EVENT = eEVENT_TYPE.ADD
        sV.PIT_EVENTS.PIT_PARENT_ENTRY_GUID = meGUID

        dResult = frmSERVICE.ShowDialog(Me)
        If frmSERVICE.IsDisposed = False Then frmSERVICE.Dispose()

        If dResult <> System.Windows.Forms.DialogResult.Cancel Then
            'reload 
            Call pENTRY_LOADCHILDREN()
        End If
    End Sub


    ''' <summary>
    ''' Reads the stored file's metadata to suggest its name and a filter built from its extension,
    ''' starting in the last used folder. The file bytes are fetched only after the user confirms a
    ''' path, and that folder is then remembered.
    ''' </summary>
    Private Sub pFILES_SAVE_DB_TOFILE(ByVal fGUID As Guid)
        Dim sBUFFER As Byte()
        Dim oSAVE As New SaveFileDialog
        Dim sFT As sFILE_TYPE = Nothing
        Dim sExt As String

        Try
            sFT = dbFile(fGUID)


            sExt = GetFileExtension(sFT.FILENAME)

            With oSAVE
                ' The first filter pair matches names ending in sExt; the second allows any file.
                .Filter = pDisplayText("File Type", 288) & "|*" & sExt & "|" & pDisplayText("All Files", 117) & "|*.*"
                .InitialDirectory = GetValidFolder(My.Settings.LastSaveFilePath)
                .FileName = sFT.FILENAME

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    sBUFFER = dbFile_OpenBINDATA(fGUID)
                    ' WriteAllBytes replaces an existing file; SaveFileDialog asks before
                    ' overwriting by default.
                    System.IO.File.WriteAllBytes(.FileName, sBUFFER)
                    MessageBox.Show(pDisplayText("File downloaded from the database successfully.", 289) & Environment.NewLine & Environment.NewLine & pDisplayText("File saved at", 290) & ": '" & .FileName & "'",
                                    pDisplayText("File saved", 291),
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The folder is remembered only after the write and the message have
                    ' succeeded.
                    My.Settings.LastSaveFilePath = DoRemoveFilenameRetPath(.FileName)
                End If
            End With
            oSAVE = Nothing
            sFT = Nothing

            sBUFFER = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' The file GUID reaches the open dialog through SELECTED_FILE_GUID; its result is not used.
    ''' </summary>
    Private Sub pFILES_OPENFILE(ByVal fGUID As Guid)
        Dim frmSERVICE As New frmFILE_OPEN
        sV.CUR_GUID.SELECTED_FILE_GUID = fGUID
        Call frmSERVICE.ShowDialog(Me)
        If frmSERVICE.IsDisposed = False Then frmSERVICE.Dispose()
    End Sub

#End Region

#Region "MEDICINE"

    ''' <summary>
    ''' Same add pattern as the other dialogs: add mode and parent entry GUID go into sV, and the
    ''' child list is reloaded unless the dialog was cancelled.
    ''' </summary>
    Private Sub pMEDICINE_SELECT(ByVal meGUID As Guid)
        Dim frmSERVICE As New frmMEDICINE_ENTRIES_AE
        Dim dResult As DialogResult

        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.ADD
        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_ENTRY_GUID = meGUID

        dResult = frmSERVICE.ShowDialog(Me)
        If frmSERVICE.IsDisposed = False Then frmSERVICE.Dispose()

        If dResult <> System.Windows.Forms.DialogResult.Cancel Then
            'reload 
            Call pENTRY_LOADCHILDREN()
        End If

    End Sub

#End Region

End Class
