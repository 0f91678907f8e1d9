' Builds and drives the main window's lists. At load it picks a translation file, sizes list rows
' for touch or mouse input and lays out the panels. It then opens a database chosen by first run,
' by the command line or by default, and loads persons, topics and the overview. The person combo
' cboPERSON feeds the topic list lstCONDITIONS. Selecting a topic sets
' sV.CUR_GUID.SELECTED_CONDITION_GUID and fills the entry and file list lstCOND_ITEMS, and
' selecting a row there opens an entry or image in the panel that pSHOWPROFILE picks. State is
' shared through the sV module GUIDs and the flags bAPP_START, bLOADING_RECS and
' bENTRY_CHANGEDBYUSER, and the selection handlers return early while bLOADING_RECS is set.
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms.VisualStyles
Imports System.Data.SqlServerCe
Imports System.Reflection

Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Registers .sdf files to open with this program. The .sdf key's default value names the
    ''' MedRecDB class, and that class's Shell\Open\Command default holds the quoted executable path
    ''' followed by "%1". Nothing is written unless the user is in the Administrators role. Any
    ''' registry error is shown in a message box and not rethrown. frmMAIN_Load calls it after
    ''' opening the sample database on first run.
    ''' </summary>
    Private Sub SetFileAssociations()
        'requires elevated privileges
        Try
            ' Under User Account Control, IsInRole reports Administrator only for an elevated
            ' process, so on a normal start this method writes nothing.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Dim regKEY As Microsoft.Win32.RegistryKey
                Dim oReg As Microsoft.Win32.RegistryKey
                oReg = My.Computer.Registry.ClassesRoot.CreateSubKey(".sdf")
                oReg.SetValue("", "MedRecDB", Microsoft.Win32.RegistryValueKind.String)
                oReg.Close()
                regKEY = My.Computer.Registry.ClassesRoot.CreateSubKey("MedRecDB\Shell\Open\Command")
                ' Example: with the executable at C:\Apps\App.exe the command becomes
                ' "C:\Apps\App.exe" "%1". The shell replaces %1 with the opened file, which
                ' frmMAIN_Load then reads as the first command-line argument.
                regKEY.SetValue("", String.Format("""{0}"" ""%1""", System.Windows.Forms.Application.ExecutablePath), RegistryValueKind.String)
                regKEY.Close()
            End If
        Catch ex As Exception
            ' The caption joins Me.Name, a dot and the current method's name; every Catch in this
            ' file builds its message box the same way.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The translation file is loaded before pUPDATE_LANGUAGE and the
    ''' pDisplayText calls, the row-height image list is sized before the lists take it, and the
    ''' database is opened before persons and topics are read from it. bAPP_START stays True for the
    ''' whole run and is reset both at the end and in the Catch.
    ''' </summary>
    Private Sub frmMAIN_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' ListView and DataGridView keep DoubleBuffered non-public, so it is fetched by reflection
        ' and switched on below to reduce flicker when the lists repaint.
        Dim pLSTV_DB As PropertyInfo = GetType(ListView).GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim pDGV_DB As PropertyInfo = GetType(DataGridView).GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim CMDLN_args As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        Dim XMLFILENAME As String = String.Empty

        Try
            ' bLOADING_RECS starts False so the selection handlers are not blocked before any load
            ' sets it.
            bAPP_START = True
            bLOADING_RECS = False

            spltSUBTOPIC.Panel1.Controls.Add(lstCONDITIONS)
            lstCONDITIONS.Columns.Add("Topics").Name = "COL_CONDITIONS"
            lstCONDITIONS.AllowColumnReorder = True

            ' Defaults to English; only a translation file that exists and loads successfully
            ' switches this on.
            modVAR.sV.MEDREC_LANG.LANGUAGE_NON_ENGLISH = False
            If Not String.IsNullOrEmpty(System.Globalization.CultureInfo.CurrentCulture.ThreeLetterISOLanguageName) Then
                ' The file sits next to the executable and is named after the assembly plus the
                ' culture's three-letter language code. For example, App.exe under a French
                ' culture looks for App.fra.xml in the base directory.
                XMLFILENAME = (System.AppDomain.CurrentDomain.BaseDirectory & Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetExecutingAssembly.Location) & "." & System.Globalization.CultureInfo.CurrentCulture.ThreeLetterISOLanguageName.ToLower & ".xml")
                If DoesFileExists(XMLFILENAME) Then
                    modVAR.sV.MEDREC_LANG.XMLfileFullPath = XMLFILENAME
                    If pLoadXML_File() Then modVAR.sV.MEDREC_LANG.LANGUAGE_NON_ENGLISH = True
                End If
            End If
            ' Lets pending window messages run before startup continues.
            Application.DoEvents()

            'LOAD ALL OTHER TEXT BASED ON LANGUAGE
            pUPDATE_LANGUAGE()

            'ACTIVATE TOUCHSCREEN MODE IF APPLICABLE
            Dim oTOUCH As New clsTOUCH
            ' ListView rows are at least as tall as their small images. A 1-pixel-wide image list
            ' 22 high for touch or pen, or 18 high for mouse, therefore sets the row height of
            ' every list given imgLWITEMSIZE as SmallImageList below.
            If oTOUCH.IsTouchScreen Then
                modVAR.sV.INPUT_DEVICE = eINPUTDEVICE.TOUCHSCREEN_OR_PEN
                imgLWITEMSIZE.ImageSize = New Drawing.Size(1, 22)
            Else
                modVAR.sV.INPUT_DEVICE = eINPUTDEVICE.MOUSEKEYBOARD
                imgLWITEMSIZE.ImageSize = New Drawing.Size(1, 18)
            End If
            oTOUCH = Nothing

            'SEND TOS TO BACK
            tstCOND.SendToBack()

            'INITIALIZE LIST OF CONDITIONS
            lstCONDITIONS.BorderStyle = BorderStyle.None
            lstCONDITIONS.HeaderStyle = ColumnHeaderStyle.Nonclickable
            lstCONDITIONS.Dock = DockStyle.Fill
            lstCONDITIONS.View = View.Details
            lstCONDITIONS.AllowDrop = True
            lstCONDITIONS.LabelEdit = True
            lstCONDITIONS.FullRowSelect = True
            lstCONDITIONS.MultiSelect = False
            ' This replaces the True set when the column was added above; this is the value that
            ' stays.
            lstCONDITIONS.AllowColumnReorder = False
            lstCONDITIONS.HideSelection = False
            lstCONDITIONS.SmallImageList = imgLWITEMSIZE

            'INITIALIZE LIST FOR CONDITION ITEMS
            lstCOND_ITEMS.BorderStyle = BorderStyle.None
            lstCOND_ITEMS.View = View.Details
            lstCOND_ITEMS.FullRowSelect = True
            lstCOND_ITEMS.MultiSelect = False
            lstCOND_ITEMS.AllowColumnReorder = False
            lstCOND_ITEMS.SmallImageList = imgLWITEMSIZE

            lstENTRYCHILDREN.ShowItemToolTips = False
            LWsubICO_INIT(lstENTRYCHILDREN)
            lstENTRYCHILDREN.BorderStyle = BorderStyle.None
            lstSEARCH.BorderStyle = BorderStyle.None
            Me.Text = My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & pDisplayText(My.Application.Info.Description, 234)
            LoadWindowPosition()
            lblENTRYNAME.Text = ""

            ' The panel starts as NONE so the welcome fallback at the end of this method can tell
            ' whether anything later chose a panel.
            pSHOWPROFILE(ePANEL_PROFILE.NONE)
            spltSUBTOPIC.BackColor = SystemColors.Window
            lstMAIN.BorderStyle = BorderStyle.None

            lstMAIN.Dock = DockStyle.Fill
            picIMAGE.Dock = DockStyle.Fill

            ' The reflected property is set on each ListView instance; the DataGridView gets its
            ' own property below.
            pLSTV_DB.SetValue(lstSEARCH, True, Nothing)
            pLSTV_DB.SetValue(lstMAIN, True, Nothing)
            pLSTV_DB.SetValue(lstCONDITIONS, True, Nothing)
            pLSTV_DB.SetValue(lstCOND_ITEMS, True, Nothing)
            pLSTV_DB.SetValue(lstENTRYCHILDREN, True, Nothing)

            tstCOND_ITEMS.Visible = False
            tstCOND.Visible = False
            Dim oLWwm As New clsLSTV_WM(lstMAIN, 200)
            oLWwm.WatermarkImage(lstMAIN) = CType(picWM.Image, Bitmap)
            oLWwm.AlphaOnDemand(picWM.Image, picLOGO, 200)
            oLWwm = Nothing
            pDGV_DB.SetValue(dgvOVERVIEW, True, Nothing)
            dgvOVERVIEW.BorderStyle = BorderStyle.None
            trvOVERVIEW.BorderStyle = BorderStyle.None
            trvOVERVIEW_p1.BorderStyle = BorderStyle.None
            trvOVERVIEW_p2.BorderStyle = BorderStyle.None
            trvOVERVIEW_p3.BorderStyle = BorderStyle.None

            dgvOVERVIEW.Dock = DockStyle.Fill
            OP_ADV_SHOWGUIDKEYS = False
            tstOP_ADV.SendToBack()
            pnlADV_CTRLS.SendToBack()
            ' WinForms lays out docked controls from the highest child index down. With the grid
            ' at index 0 it is laid out last, and its Fill takes only the space the toolbar and
            ' the control panel leave.
            pnlOP_ADV.Controls.SetChildIndex(tstOP_ADV, 2)
            pnlOP_ADV.Controls.SetChildIndex(pnlADV_CTRLS, 1)
            pnlOP_ADV.Controls.SetChildIndex(dgvOVERVIEW, 0)

            ' The dialog gets fresh page and printer settings, with metric units following the
            ' region. LoadLastPrinterSettings runs before the print document takes its default
            ' page settings from the dialog.
            OP_ADV_PgStpDlg.PageSettings = New System.Drawing.Printing.PageSettings
            OP_ADV_PgStpDlg.EnableMetric = System.Globalization.RegionInfo.CurrentRegion.IsMetric
            OP_ADV_PgStpDlg.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            LoadLastPrinterSettings()
            OP_ADV_MyPrintDocument.DefaultPageSettings = OP_ADV_PgStpDlg.PageSettings

            ' The person controls stay disabled until a person has been loaded into cboPERSON
            ' further down.
            tst_MANAGE.Enabled = False
            cboPERSON.Enabled = False

            ' Both values are set before either open path below runs.
            sV.DATA.DB_REQUIRED_VERSION = 1
            sSTAT_p1.Text = pDisplayText("Opening database, one moment please...", 14)
            sV.DATA.DBPWD = "<DB_PASSWORD>"

            ' The database is chosen in this order: first run (sample or new), then a .sdf path
            ' given as the first command-line argument, then pInitializeDB. FirstRun is cleared on
            ' both first-run paths, so once the setting is saved, later starts skip this branch.
            If My.Settings.FirstRun Then

                If DoesFileExists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "MedRecDB Sample Database.sdf") Then
                    Dim usrRESPONSE As DialogResult
                    ' Yes opens the sample file and registers the file association; No creates a
                    ' new empty database through pInitializeDB.
                    usrRESPONSE = MessageBox.Show(pDisplayText("Do you wish to open the sample database (located in 'My Documents' folder)? Click 'No' to create a new empty database.", 500), pDisplayText("Welcome to MedRec", 0), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If usrRESPONSE = Windows.Forms.DialogResult.Yes Then
                        pDB_OPENDB_OPENNEWCONN(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "MedRecDB Sample Database.sdf")
                        SetFileAssociations()
                    Else
                        pInitializeDB()
                    End If
                    My.Settings.FirstRun = False
                Else
                    My.Settings.FirstRun = False
                    pInitializeDB()
                End If
            ElseIf CMDLN_args IsNot Nothing Then
                If CMDLN_args.Count > 0 Then
                    ' The extension is the text after the last dot, lowercased.
                    ' "D:\Data\Family.SDF" gives "sdf" and is opened, while "D:\Data\notes.txt" or
                    ' a path without a dot falls through to pInitializeDB.
                    Dim vFILENAMEXTN As String() = CMDLN_args(0).Split("."c)
                    Dim vFILEXTN As String = vFILENAMEXTN(vFILENAMEXTN.GetUpperBound(0))
                    vFILEXTN = vFILEXTN.ToLower
                    If vFILEXTN = "sdf" Then
                        pDB_OPENDB_OPENNEWCONN(CMDLN_args(0))
                    Else
                        pInitializeDB()
                    End If
                Else
                    pInitializeDB()
                End If
            Else
                pInitializeDB()
            End If

            Application.DoEvents()

            ' There are three outcomes: no connection object (status text only), a connection that
            ' did not open (status text plus an error box), or an open connection whose file path
            ' is shown in the status bar.
            If sV.DATA.DBCONN IsNot Nothing Then
                If sV.DATA.DBCONN.State <> ConnectionState.Open Then
                    sSTAT_p1.Text = pDisplayText("Unable to open database.", 15)
                    MessageBox.Show(sSTAT_p1.Text, pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    sSTAT_p1.Text = pDisplayText("Ready. Reading from database file: % (keep this file safe and backed up.)", 16).Replace(P, sV.DATA.DBFULLPATH)
                End If
            Else
                sSTAT_p1.Text = pDisplayText("Unable to open database.", 15)
            End If

            ' Persons load whatever the database step did. A non-empty cboPERSON text enables the
            ' person controls and makes that person current.
            pPERSONS_LOAD()

            If cboPERSON.Text <> "" Then
                tst_MANAGE.Enabled = True
                cboPERSON.Enabled = True
                UPDATE_SELECTED_PERSON()
            End If

            ' With a current person, the topic selection is cleared and topics load only after
            ' pAuthenticate succeeds. Without one, the topic toolbar tstCOND is shown when there
            ' are no topics, and its Add button is enabled only when cboPERSON names a person.
            If sV.CUR_GUID.SELECTED_PERSON_GUID <> Guid.Empty Then
                sV.CUR_GUID.SELECTED_CONDITION_GUID = Guid.Empty
                If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                    pTOPICS_LOAD()
                    pSHOWPROFILE(ePANEL_PROFILE.OVERVIEW)
                End If
            Else
                If lstCONDITIONS.Items.Count > 0 Then
                    If tstCOND.Visible Then tstCOND.Visible = False
                Else
                    If Not tstCOND.Visible Then
                        If cboPERSON.Text = "" Then
                            tstCOND_ADD.Enabled = False
                        Else
                            tstCOND_ADD.Enabled = True
                        End If
                        tstCOND_DEL.Enabled = False
                        tstCOND.Visible = True
                    End If
                End If
            End If

            'ENSURE THE WELCOME SCREEN IS BROUGHT BACK IF ALL ELSE FAILS
            If sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.NONE Then
                pSHOWPROFILE(ePANEL_PROFILE.WELCOME)
            End If

            ' Startup ends here; the Catch below clears the flag too, so a failed load does not
            ' leave it set.
            bAPP_START = False

            'CHECK FOR UPDATE IF NOT IN VS .NET IDE
            If System.Diagnostics.Debugger.IsAttached Then
            Else
                ' The update check runs on a background worker, and only when no debugger is
                ' attached.
                bwAppUpdate.RunWorkerAsync()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            bAPP_START = False
        End Try
    End Sub

    ''' <summary>
    ''' In image preview, every selected row is deselected and only the highest-index one is
    ''' selected again. With rows 1 and 3 selected, row 3 ends up as the only selection. Outside
    ''' preview nothing changes.
    ''' </summary>
    Private Sub lstCOND_ITEMS_Click(sender As Object, e As System.EventArgs) Handles lstCOND_ITEMS.Click
        'MULTIPLE SELECTION ENABLED SO CAN MOVE ITEMS AROUND IF NEEDED SO IF CURRENTLY IN PREVIEW MODE, OVERRIDE THIS. 
        Dim vSELECTED_ITEM As Integer = -1
        If sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.PREVIEWIMAGE Then
            For c As Integer = 0 To lstCOND_ITEMS.Items.Count - 1
                If lstCOND_ITEMS.Items.Item(c).Selected Then
                    vSELECTED_ITEM = c
                    lstCOND_ITEMS.Items.Item(c).Selected = False
                End If
            Next
        End If
        If vSELECTED_ITEM <> -1 Then
            lstCOND_ITEMS.Items.Item(vSELECTED_ITEM).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Records the selected topic and lists its entries and files, or empties the list when no
    ''' topic is selected. An entry still open in the detail panel belongs to the previous topic,
    ''' so the overview takes its place.
    ''' </summary>
    Private Sub lstCONDITIONS_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstCONDITIONS.SelectedIndexChanged
        ' Selection changes caused by reloading the list or by renaming a topic in place are
        ' ignored.
        If bLOADING_RECS Or CONDITION_ITEM_LABEL_EDIT Then Exit Sub
        Try
            ' The open entry always belongs to the old topic, so it is cleared whichever branch
            ' runs.
            sV.CUR_GUID.SELECTED_ENTRY_GUID = Guid.Empty
            If lstCONDITIONS.SelectedItems.Count = 0 Then
                sV.CUR_GUID.SELECTED_CONDITION_GUID = Guid.Empty
                lstCOND_ITEMS.Items.Clear()
                lblENTRYNAME.Text = ""
                tstCOND_DEL.Enabled = False
                tstCOND_ITEMS.Visible = False
            Else
                ' Each topic row carries its GUID as text in Tag; a Tag that is not a GUID throws
                ' and ends in the error box.
                sV.CUR_GUID.SELECTED_CONDITION_GUID = New Guid(lstCONDITIONS.SelectedItems(0).Tag.ToString)
                lblENTRYNAME.Text = lstCONDITIONS.SelectedItems(0).Text
                pENTRIES_LOAD()
                tstCOND_DEL.Enabled = True
                ' A topic without entries gets the quick toolbar to add its first one.
                If lstCOND_ITEMS.Items.Count = 0 Then
                    tstCOND_ITEM_ADD.Enabled = True
                    tstCOND_ITEMS.Visible = True
                Else
                    tstCOND_ITEMS.Visible = False
                End If
            End If
            ' Only the panels that show one entry or file are replaced; the overview and welcome
            ' panels stay.
            If sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.READWRITE Or sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.CREATENEW Or sV.CUR_OTHER.SELECTED_ENTRY_PANEL = ePANEL_PROFILE.PREVIEWIMAGE Then
                pSHOWPROFILE(ePANEL_PROFILE.OVERVIEW)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' An entry row opens in the detail panel. A file row of an image type shows the image; other
    ''' files open on a double click (lstCOND_ITEMS_MouseDown).
    ''' </summary>
    Private Sub lstCOND_ITEMS_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstCOND_ITEMS.SelectedIndexChanged
        If bLOADING_RECS Then Exit Sub
        Try
            ' With no selection only the delete button is disabled; the detail panel keeps what it
            ' shows.
            If lstCOND_ITEMS.SelectedItems.Count = 0 Then
                tstCOND_ITEM_DEL.Enabled = False
                Exit Sub
            End If
            ' Only the first selected row is acted on.
            Dim LV_ITEM As ListViewItem = lstCOND_ITEMS.SelectedItems(0)
            tstCOND_ITEM_DEL.Enabled = True
            ' Rows are told apart by group: GRP_FILES holds files, and any other group holds
            ' entries.
            If LV_ITEM.Group Is lstCOND_ITEMS.Groups("GRP_FILES") Then
                ' The image types are those the file dialog offers under "Image Files".
                Select Case GetFileExtension(LV_ITEM.SubItems(1).Text).ToLower
                    Case ".jpg", ".gif", ".png", ".bmp"
                        LOAD_IMAGEDB(New Guid(LV_ITEM.Tag.ToString))
                End Select
            Else
                ' The entry GUID is stored before pENTRIES_LOAD_ITEM, which takes no argument.
                ' lblCOND copies the topic name that lstCONDITIONS_SelectedIndexChanged put in
                ' lblENTRYNAME.
                sV.CUR_GUID.SELECTED_ENTRY_GUID = New Guid(LV_ITEM.Tag.ToString)
                pENTRIES_LOAD_ITEM()
                lblCOND.Text = lblENTRYNAME.Text
                lblENTRY.Text = LV_ITEM.Text
                pSHOWPROFILE(ePANEL_PROFILE.READWRITE)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Right click: a file row gets the file menu, acting on lstCOND_ITEMS; an entry row or empty
    ''' space gets the entry menu, whose entry commands need a row under the pointer. The row is
    ''' selected first, because the menu commands act on the selection. Double click opens a file.
    ''' </summary>
    Private Sub lstCOND_ITEMS_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstCOND_ITEMS.MouseDown
        Try
            Dim LV_ITEM As ListViewItem = lstCOND_ITEMS.GetItemAt(e.X, e.Y)
            ' This is True only for a row under the pointer that sits in GRP_FILES; empty space
            ' counts as not a file.
            Dim bFILE As Boolean = LV_ITEM IsNot Nothing AndAlso LV_ITEM.Group Is lstCOND_ITEMS.Groups("GRP_FILES")

            ' A double click on an entry row does nothing here; only file rows are opened.
            If e.Clicks = 2 Then
                If bFILE Then pWAIT_MOUSEUP(lstCOND_ITEMS) : pFILES_OPENFILE(New Guid(LV_ITEM.Tag.ToString))
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                If LV_ITEM IsNot Nothing Then LV_ITEM.Selected = True
                If bFILE Then
                    mnuCHILDREN_DEL.Visible = True
                    mnuCHILDREN_EDIT.Visible = True
                    mnuCHILDREN_Sep0.Visible = True
                    mnuCHILDREN_OPENREC.Visible = True
                    mnuCHILDREN_Sep1.Visible = True
                    mnuCHILDREN_OPENFILE.Visible = True
                    mnuCHILDREN_SAVEFILE.Visible = True
                    ' Tells the shared file menu it was opened from this list; pENTRY_DELETE sets
                    ' the same value before calling pCHILDITEM_DELETE.
                    ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTCOND_ITEMS
                    mnu_ENTRYCHILDREN.Show(lstCOND_ITEMS, New System.Drawing.Point(e.X, e.Y))
                Else
                    ' Add needs a selected topic. The other entry commands need a row under the
                    ' pointer, and move and copy also need at least one target in their
                    ' drop-downs.
                    mnuENTRY_ADD.Enabled = lstCONDITIONS.SelectedItems.Count > 0
                    mnuENTRY_DEL.Enabled = LV_ITEM IsNot Nothing
                    mnuENTRY_COND_MOVE.Enabled = LV_ITEM IsNot Nothing AndAlso mnuENTRY_COND_MOVE.DropDownItems.Count > 0
                    mnuENTRY_COND_COPY.Enabled = LV_ITEM IsNot Nothing AndAlso mnuENTRY_COND_COPY.DropDownItems.Count > 0
                    mnuENTRY_DUP.Enabled = LV_ITEM IsNot Nothing
                    mnuENTRY_ADDAPO.Enabled = LV_ITEM IsNot Nothing
                    mnu_ENTRIES.Show(lstCOND_ITEMS, New System.Drawing.Point(e.X, e.Y))
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' clsLVdd raises DragDrop only after it has moved a topic into another group of the list; the
    ''' new group (its GUID in the group's Tag, no group = none) is stored for that topic.
    ''' </summary>
    Private Sub lstCONDITIONS_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lstCONDITIONS.DragDrop
        Try
            ' The dragged item comes back from the data object, and its Group is already the new
            ' one.
            Dim LV_ITEM As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
            Dim gGROUP As Guid = Guid.Empty
            ' The group's Tag holds the group GUID as text; an item outside every group is saved
            ' with Guid.Empty.
            If LV_ITEM.Group IsNot Nothing Then gGROUP = New Guid(LV_ITEM.Group.Tag.ToString)
            dbCondition_ChangeGroup(New Guid(LV_ITEM.Tag.ToString), gGROUP)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub spltSUBTOPIC_MouseHover(sender As Object, e As System.EventArgs) Handles spltSUBTOPIC.MouseHover
        ' Highlights the splitter while the pointer rests on it; MouseLeave restores the Window
        ' color set at load.
        spltSUBTOPIC.BackColor = SystemColors.MenuHighlight
    End Sub

    Private Sub spltSUBTOPIC_MouseLeave(sender As Object, e As System.EventArgs) Handles spltSUBTOPIC.MouseLeave
        spltSUBTOPIC.BackColor = SystemColors.Window
    End Sub

    Private Sub cboPERSON_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboPERSON.KeyPress
        'intercept enter keypress which can cause beep.
        If (e.KeyChar = ChrW(Keys.Return)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Reacts to a person chosen by the user, not to loads. The person is made current first, the
    ''' search is cleared, and then topics reload. The previously selected topic is selected again
    ''' if the new person has a topic with the same GUID; otherwise it is cleared. Example:
    ''' switching to a person whose topics lack that GUID clears SELECTED_CONDITION_GUID and empties
    ''' lstCOND_ITEMS.
    ''' </summary>
    Private Sub cboPERSON_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboPERSON.SelectedIndexChanged

        Dim vGUID As Guid
        Dim bDID_MATCH As Boolean = False

        If bLOADING_RECS = False Then
            UPDATE_SELECTED_PERSON()
            lstSEARCH.Items.Clear()
            txtSEARCH.Text = ""
            ' If pTOPICS_LOAD returns False, both lists and the topic name are cleared and the
            ' welcome panel is shown.
            If pTOPICS_LOAD() Then
                pSHOWPROFILE(ePANEL_PROFILE.OVERVIEW)
                ' If topics loaded but there are none, the entries are cleared and the welcome
                ' panel replaces the overview just shown.
                If lstCONDITIONS.Items.Count > 0 Then
                    For i As Integer = 0 To lstCONDITIONS.Items.Count - 1
                        vGUID = New Guid(lstCONDITIONS.Items(i).Tag.ToString)
                        If vGUID = sV.CUR_GUID.SELECTED_CONDITION_GUID Then
                            lstCONDITIONS.Items(i).Selected = True
                            bDID_MATCH = True
                        End If
                    Next
                    If Not bDID_MATCH Then
                        sV.CUR_GUID.SELECTED_CONDITION_GUID = Guid.Empty
                    End If
                    If sV.CUR_GUID.SELECTED_CONDITION_GUID <> Guid.Empty Then
                        pENTRIES_LOAD()
                    Else
                        lstCOND_ITEMS.Items.Clear()
                    End If
                Else
                    lstCOND_ITEMS.Items.Clear()
                    pSHOWPROFILE(ePANEL_PROFILE.WELCOME)
                End If
            Else
                lstCONDITIONS.Items.Clear()
                lstCOND_ITEMS.Items.Clear()
                lblENTRYNAME.Text = ""
                pSHOWPROFILE(ePANEL_PROFILE.WELCOME)
            End If
        End If
    End Sub

    ''' <summary>
    ''' frmCONDITION is shown modally only after pAuthenticate succeeds. The topics are then
    ''' reloaded and the row whose GUID equals sV.CUR_OTHER.CONDITION_NEW_GUID is selected. Through
    ''' lstCONDITIONS_SelectedIndexChanged, that makes it the current topic and lists its entries.
    ''' </summary>
    Private Sub pTOPICS_NEW()
        Dim oNewCOND As frmCONDITION

        Dim i As Integer
        Dim vCONDITION_GUID As Guid

        'REQUIRE AUTHENTICATION
        oNewCOND = New frmCONDITION
        If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
            oNewCOND.ShowDialog(Me)
            If Not oNewCOND.IsDisposed Then oNewCOND.Dispose()
            pTOPICS_LOAD()
            'FIND THE NEW CONDITION AND HIGHLIGHT.. (THERE SHOULD BE ONLY AND ALWAYS ONE ITEM..)
            If lstCONDITIONS.Items.Count > 0 Then
                For i = 0 To lstCONDITIONS.Items.Count - 1
                    vCONDITION_GUID = New Guid(lstCONDITIONS.Items(i).Tag.ToString)
                    If vCONDITION_GUID = sV.CUR_OTHER.CONDITION_NEW_GUID Then
                        lstCONDITIONS.Items(i).Selected = True
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub mnuCOND_ADD_Click(sender As Object, e As System.EventArgs) Handles mnuCOND_ADD.Click
        pTOPICS_NEW()
    End Sub

    ''' <summary>
    ''' Starts in-place renaming of the selected topic; LabelEdit was enabled at load and
    ''' MultiSelect is off, so at most one row is edited.
    ''' </summary>
    Private Sub mnuCOND_EDIT_Click(sender As Object, e As System.EventArgs) Handles mnuCOND_EDIT.Click
        For i As Integer = 0 To lstCONDITIONS.Items.Count - 1
            If lstCONDITIONS.Items(i).Selected Then
                lstCONDITIONS.Items(i).BeginEdit()
            End If
        Next
    End Sub

    Private Sub mnuCOND_DEL_Click(sender As Object, e As System.EventArgs) Handles mnuCOND_DEL.Click
        pCONDITION_DELETE()
    End Sub

    Private Sub mnuENTRY_ADD_Click(sender As Object, e As System.EventArgs) Handles mnuENTRY_ADD.Click
        pENTRY_NEW()
    End Sub

    Private Sub btnADD_Click(sender As Object, e As System.EventArgs) Handles btnADD.Click
        pADD_SAVE_ENTRY()
    End Sub

    ''' <summary>
    ''' btnADD needs a non-empty title. The change flag is set by any change, including text set by
    ''' code, which is why pENTRY_NEW and pADD_SAVE_ENTRY reset it afterwards.
    ''' </summary>
    Private Sub txtENTRY_TextChanged(sender As Object, e As System.EventArgs) Handles txtENTRY.TextChanged
        If txtENTRY.Text.Length = 0 Then
            btnADD.Enabled = False
        Else
            btnADD.Enabled = True
        End If
        bENTRY_CHANGEDBYUSER = True
    End Sub

    ''' <summary>
    ''' Recomputes the entry toolbar on every mouse move over the entries list. Both buttons start
    ''' disabled; Add is enabled when a topic is selected and Delete when an entry row is selected.
    ''' </summary>
    Private Sub lstCOND_ITEMS_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstCOND_ITEMS.MouseMove
        Dim x As Integer
        Dim bCONDITION_ISSELECTED As Boolean = False
        Dim bENTRY_ISSELECTED As Boolean = False

        tstCOND_ITEM_ADD.Enabled = False
        tstCOND_ITEM_DEL.Enabled = False

        If lstCONDITIONS.Items.Count > 0 Then   'ENABLE ADD ENTRY IF CONDITION IS SELECTED AND THERE ARE CONDITIONS
            For x = 0 To lstCONDITIONS.Items.Count - 1
                If lstCONDITIONS.Items(x).Selected Then
                    bCONDITION_ISSELECTED = True
                    Exit For
                End If
            Next
            If bCONDITION_ISSELECTED Then
                tstCOND_ITEM_ADD.Enabled = True
            Else
                tstCOND_ITEM_ADD.Enabled = False
            End If
        End If

        If lstCOND_ITEMS.Items.Count > 0 Then   'ENABLE DELETE ENTRY IF ENTRY IS SELECTED AND THERE ARE ENTRIES
            For x = 0 To lstCOND_ITEMS.Items.Count - 1
                If lstCOND_ITEMS.Items(x).Selected Then
                    bENTRY_ISSELECTED = True
                    Exit For
                End If
            Next
            If bENTRY_ISSELECTED Then
                tstCOND_ITEM_DEL.Enabled = True
            End If
        End If

        ' The pointer is converted to the client coordinates of the toolbar's parent to compare
        ' with its Bounds. Over the toolbar, it appears only when cboPERSON names a person.
        If tstCOND_ITEMS.Bounds.Contains(tstCOND_ITEMS.Parent.PointToClient(MousePosition)) Then
            If Not tstCOND_ITEMS.Visible Then
                If cboPERSON.Text <> "" Then
                    tstCOND_ITEMS.Visible = True
                Else
                    tstCOND_ITEMS.Visible = False
                End If
            End If
        Else    'MOUSE IS ELSEWHERE..
            ' Away from the toolbar, it stays shown only for a selected topic with no entries, the
            ' same rule lstCONDITIONS_SelectedIndexChanged applies.
            If bCONDITION_ISSELECTED Then   'A CONDITION IS CURRENTLY BEING SELECTED..
                If lstCOND_ITEMS.Items.Count = 0 Then
                    tstCOND_ITEMS.Visible = True
                Else
                    tstCOND_ITEMS.Visible = False
                End If
            Else    'NO CONDITION IS SELECTED
                If tstCOND_ITEMS.Visible Then
                    tstCOND_ITEMS.Visible = False
                End If
            End If
        End If

        ' Layout is recalculated after the visibility changes above.
        pRESIZE_CONTROLS()
    End Sub

    ''' <summary>
    ''' Deletes the first selected row of lstCOND_ITEMS. File rows are handed to pCHILDITEM_DELETE.
    ''' Entry rows need a Yes to the warning, since No and Cancel both keep the entry, and
    ''' dbEntry_Delete must return 1 before the overview is shown and the entries are reloaded. The
    ''' toolbar state is then recomputed from the current selections.
    ''' </summary>
    Private Sub pENTRY_DELETE()

        Dim k As Integer = 0
        Dim vENTRY_DELETE_ROW As Integer = -1
        Dim bENTRY_ISSELECTED As Boolean = False
        Dim bCONDITION_ISSELECTED As Boolean = False

        Dim i As Integer
        Dim usrRESPONSE As DialogResult
        Dim vRetVal As Integer

        Try

            'GET ROW WITH ENTRY TO BE DELETED
            If lstCOND_ITEMS.Items.Count > 0 Then
                For k = 0 To lstCOND_ITEMS.Items.Count - 1
                    If lstCOND_ITEMS.Items(k).Selected Then
                        vENTRY_DELETE_ROW = k
                        Exit For
                    End If
                Next
            End If

            If vENTRY_DELETE_ROW <> -1 Then
                'DETERMINE IF ITS A FILE OR ENTRY.  CAN'T DELETE A FILE FROM BELOW, HAS TO BE ACTIONED FROM 'DETAILS' VIEW.. 22MAR2010
                If lstCOND_ITEMS.Items(vENTRY_DELETE_ROW).Group Is lstCOND_ITEMS.Groups("GRP_FILES") Then
                    'ITS A FILE, SO DELETE THE LINKED FILE THROUGH THE CHILD ITEM ROUTINE.. 24MAR2010
                    ENTRYCHILDREN_FILES_CALLER = eFILES_MNU_CALLER.eLSTCOND_ITEMS
                    pCHILDITEM_DELETE()
                Else
                    ' The entry name in the warning comes from the row's second column and
                    ' replaces the % placeholder in the translated text.
                    usrRESPONSE = MessageBox.Show(pDisplayText("Are you sure you want to remove the entry '%' from the database?", 209).Replace("%", lstCOND_ITEMS.Items(vENTRY_DELETE_ROW).SubItems(1).Text) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 109), pDisplayText("Warning", 110), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                    If usrRESPONSE = Windows.Forms.DialogResult.Yes Then
                        Dim vENTRY_GUID As Guid = New Guid(lstCOND_ITEMS.Items(vENTRY_DELETE_ROW).Tag.ToString)
                        vRetVal = dbEntry_Delete(vENTRY_GUID)
                        If vRetVal = 1 Then
                            pSHOWPROFILE(ePANEL_PROFILE.OVERVIEW)
                            pENTRIES_LOAD()
                        End If
                    End If
                End If
            End If

            ' Delete is enabled again only if a row is still selected after the reload.
            tstCOND_ITEM_DEL.Enabled = False
            'DETERMINE IF ANY TOOLSTRIP  BUTTONS HAVE TO BE ENABLED OR DISABLED, THEN EXIT.. IF ENTRY ON NO ENTRIES DO NOTHING..
            If lstCOND_ITEMS.Items.Count > 0 Then
                For i = 0 To lstCOND_ITEMS.Items.Count - 1
                    If lstCOND_ITEMS.Items(i).Selected Then
                        bENTRY_ISSELECTED = True
                        Exit For
                    End If
                Next
                If bENTRY_ISSELECTED Then
                    tstCOND_ITEM_DEL.Enabled = True
                End If
                'ENABLE ENTRY DELETE IF ENTRY IS AVAILABLE/SELECTED
            Else
                ' With the list empty, the quick-add toolbar is shown when a topic is selected,
                ' the same rule the MouseMove handler uses.
                For i = 0 To lstCONDITIONS.Items.Count - 1
                    If lstCONDITIONS.Items(i).Selected Then
                        bCONDITION_ISSELECTED = True
                        Exit For
                    End If
                Next
                If bCONDITION_ISSELECTED Then
                    If lstCOND_ITEMS.Items.Count = 0 Then
                        tstCOND_ITEM_ADD.Enabled = True
                        tstCOND_ITEMS.Visible = True
                    Else
                        tstCOND_ITEMS.Visible = False
                    End If
                Else
                    If tstCOND_ITEMS.Visible Then
                        tstCOND_ITEMS.Visible = False
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens an empty detail panel for a new entry in the selected topic.
    ''' </summary>
    Private Sub pENTRY_NEW()
        Try
            ' Without a selected topic there is nothing to add the entry to.
            If lstCONDITIONS.SelectedItems.Count = 0 Then Exit Sub
            If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) Then
                ' No entry is open while a new one is drafted, and the old row loses its
                ' selection.
                sV.CUR_GUID.SELECTED_ENTRY_GUID = Guid.Empty
                lstCOND_ITEMS.SelectedItems.Clear()
                pSHOWPROFILE(ePANEL_PROFILE.CREATENEW)
                ' Clearing the fields above counts as a change; the new entry starts unchanged.
                bENTRY_CHANGEDBYUSER = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes, deletes the selected topic with its entries, files, medicine and points in
    ''' time, then reloads the topics and the overview.
    ''' </summary>
    Private Sub pCONDITION_DELETE()
        Dim usrRESPONSE As DialogResult
        Try
            If lstCONDITIONS.SelectedItems.Count = 0 Then Exit Sub
            usrRESPONSE = MessageBox.Show(pDisplayText("Are you sure you want to remove '%' and delete all the connected records from the database?", 316).Replace("%", lstCONDITIONS.SelectedItems(0).Text) & vbCrLf & vbCrLf & pDisplayText("Please note that this action cannot be undone!", 109), pDisplayText("Warning", 110), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
            If usrRESPONSE = Windows.Forms.DialogResult.Yes Then
                ' A return of 1 counts as success; anything else leaves the lists and the
                ' selection as they were.
                If dbCondition_Delete(New Guid(lstCONDITIONS.SelectedItems(0).Tag.ToString)) = 1 Then
                    sV.CUR_GUID.SELECTED_CONDITION_GUID = Guid.Empty
                    sV.CUR_GUID.SELECTED_ENTRY_GUID = Guid.Empty
                    lstCOND_ITEMS.Items.Clear()
                    pTOPICS_LOAD()
                    tstCOND_DEL.Enabled = False
                    tstCOND_ITEMS.Visible = False
                    ' The overview may list records of the deleted topic.
                    sV.CUR_OTHER.MAINOVERVIEW_REFRESH = True
                    pSHOWPROFILE(ePANEL_PROFILE.OVERVIEW)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the detail panel as a new entry of the selected topic or as the changed open entry,
    ''' as the caption of btnADD says. The saved entry is then selected again, which reopens it, and
    ''' with "add appointment to agenda" ticked it goes on to the agenda dialog.
    ''' </summary>
    Private Sub pADD_SAVE_ENTRY()
        Dim rENTRY As sENTRY_TYPE = Nothing
        ' The tick is read before saving, so the value at save time decides the agenda step even
        ' though the reselection below reopens the entry in the panel.
        Dim bAGENDA As Boolean = chkOUTLOOK.Checked
        ' This is the fixed key of the physician combo's create-new row.
        Dim gCREATENEW As New Guid("{291b769f-18c6-4596-956b-dd96743ae8de}")
        Try
            ' An entry needs a real physician: on the create-new row the physician dialog is offered
            ' as selecting that row does, and without a new physician the entry stays unsaved.
            If New Guid(cboPHYSICIAN.SelectedValue.ToString) = gCREATENEW Then pPHYSICIAN_CREATENEW()
            If New Guid(cboPHYSICIAN.SelectedValue.ToString) = gCREATENEW Then Exit Sub
            rENTRY.PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
            rENTRY.CONDITION_GUID = sV.CUR_GUID.SELECTED_CONDITION_GUID
            rENTRY.PHYSICIAN_GUID = New Guid(cboPHYSICIAN.SelectedValue.ToString)
            rENTRY.TITLE = txtENTRY.Text
            ' Combines the date part of dtENTRY with the time of day of dtENTRY_TIME. A date
            ' picker showing 09:00 and a time picker at 14:30 give that day at 14:30.
            rENTRY.eDATE = dtENTRY.Value.Date.Add(dtENTRY_TIME.Value.TimeOfDay)
            rENTRY.CONTENT = txtCONTENT.Text

            ' New or update is chosen by comparing btnADD's caption with the same translated text,
            ' so the code that sets the caption must call pDisplayText with the same arguments.
            If btnADD.Text = pDisplayText("&Add new entry", 47) Then
                ' Guid.Empty: not added, e.g. the topic already has an entry with this title and date.
                rENTRY.GUID = dbEntry_Create(rENTRY, True)
                If rENTRY.GUID = Guid.Empty Then
                    MessageBox.Show(pDisplayText("Create new record failed.", 331) & vbCrLf & vbCrLf & pDisplayText("Please adapt record and try again.", 332), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                sV.CUR_GUID.SELECTED_ENTRY_GUID = rENTRY.GUID
            Else
                ' The update goes through the dbEntry property setter, and success is read from
                ' sV.ENTRY_EVENTS.ENTRY_UPDATE_SUCCESS right after.
                dbEntry(sV.CUR_GUID.SELECTED_ENTRY_GUID) = rENTRY
                If Not sV.ENTRY_EVENTS.ENTRY_UPDATE_SUCCESS Then
                    MessageBox.Show(pDisplayText("Error occured updating record. Please adapt record and try again.", 89), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            ' The entry is saved, so the panel no longer holds unsaved changes.
            bENTRY_CHANGEDBYUSER = False

            pENTRIES_LOAD()
            For Each LV_ITEM As ListViewItem In lstCOND_ITEMS.Items
                ' Tags are compared as text, so a Tag must hold the GUID in the form Guid.ToString
                ' gives. Selecting the row reopens the saved entry through
                ' lstCOND_ITEMS_SelectedIndexChanged.
                If LV_ITEM.Tag.ToString = sV.CUR_GUID.SELECTED_ENTRY_GUID.ToString Then LV_ITEM.Selected = True
            Next

            ' The menu handler is called directly with btnADD as sender, after the saved entry is
            ' selected.
            If bAGENDA Then mnuENTRY_ADDAPO_Click(btnADD, EventArgs.Empty)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuENTRY_DEL_Click(sender As Object, e As System.EventArgs) Handles mnuENTRY_DEL.Click
        pENTRY_DELETE()
    End Sub

    Private Sub frmMAIN_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        pRESIZE_CONTROLS()
    End Sub

    ''' <summary>
    ''' Returns a file name, without its folder, that is not yet taken in strFILEPATH's folder. A
    ''' file that does not exist keeps its name; an existing one gets a counter before its last
    ''' extension. For an existing "C:\In\scan.v2.pdf", "scan.v2.1.pdf" is tried, then
    ''' "scan.v2.2.pdf", and so on. A name with no dot is returned unchanged even when it exists.
    ''' </summary>
    Private Function pGet_UNIQUE_FILENAME(strFILEPATH As String) As String
        Dim bDONE As Boolean
        Dim z As Integer
        Dim MAX_TRIES As Integer = 528
        Dim s As Integer
        Dim vSTRARR As String()
        Dim vNEW_FILE_NAME As String = String.Empty

        z = 1
        If DoesFileExists(strFILEPATH) Then
            vSTRARR = DoRemovePathRetFileName(strFILEPATH).Split("."c)
            If vSTRARR.Length < 2 Then
                vSTRARR = Nothing
                Return DoRemovePathRetFileName(strFILEPATH)
            End If
            bDONE = False
            Do Until bDONE = True
                vNEW_FILE_NAME = String.Empty
                ' Rebuilds every part except the last, each followed by a dot, so only the final
                ' extension moves after the counter.
                For s = 0 To vSTRARR.Length - 2
                    vNEW_FILE_NAME += vSTRARR(s) & "."
                Next
                vNEW_FILE_NAME += z.ToString & "." & vSTRARR(vSTRARR.GetUpperBound(0))
                If DoesFileExists(DoRemoveFilenameRetPath(strFILEPATH) & "\" & vNEW_FILE_NAME) Then
                    z += 1
                Else
                    bDONE = True
                End If
                ' The loop also stops once z reaches MAX_TRIES, and the name returned is then the
                ' last one tried.
                If z = MAX_TRIES Then
                    bDONE = True
                End If
            Loop
            vSTRARR = Nothing
            Return vNEW_FILE_NAME
        Else
            Return DoRemovePathRetFileName(strFILEPATH)
        End If
    End Function

End Class
