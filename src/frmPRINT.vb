''' <summary>
''' Shows a print preview of the report chosen by sV.PRINT_EVENTS.PRINT_PROFILE and splits that
''' report into printer pages with a PrintDocument. Load adds the toolbar page counter, restores the
''' saved page, printer and zoom settings, creates the fonts and measures a line height for each,
''' then calls doPrintPreview. doPrintPreview turns the page settings into the geometry fields,
''' resets the progress flags in sPRINT and assigns PrtDOC to the preview control. Whenever PrtDOC
''' prints, for the preview or the printer, it raises BeginPrint, then PrintPage once per page while
''' HasMorePages is True, then EndPrint. PrintPage draws as much as fits and carries its position to
''' the next call in form fields (currentChar, StrTODRAWCACHE, sPRINT) and in Static locals. The
''' print button clears the same sPRINT flags before printing, and the zoom, page setup and printer
''' handlers store their choices in My.Settings through SavePrinterSettings.
''' </summary>
Public Class frmPRINT

    ''' <summary>
    ''' Preview surface that Load docks to fill the form. doPrintPreview assigns PrtDOC to its
    ''' Document, its Zoom and AutoZoom are restored from and saved to My.Settings, and its
    ''' StartPageChanged event keeps the toolbar page box and the status text in step.
    ''' </summary>
    Private WithEvents prtPREVCTRL As New clsPPCscw
    ''' <summary>
    ''' The document that every report page is drawn on, through the PrintPage handler. At load its
    ''' DefaultPageSettings and PrinterSettings are set to the objects held by PgStpDlg, and the
    ''' page setup and printer handlers replace them after their dialogs return OK.
    ''' </summary>
    Private WithEvents PrtDOC As New Printing.PrintDocument
    ''' <summary>
    ''' Holds the page and printer settings that LoadLastPrinterSettings fills from My.Settings and
    ''' SavePrinterSettings writes back. Its printer name is also the one the status label tss1
    ''' shows.
    ''' </summary>
    Private WithEvents PgStpDlg As New PageSetupDialog
    ''' <summary>
    ''' Printer selection dialog. It is given PrtDOC.PrinterSettings each time before it is shown.
    ''' </summary>
    Private WithEvents prtDIALOG As New PrintDialog
    ''' <summary>
    ''' Label placed beside the page number box in the toolbar. It is created in Load.
    ''' </summary>
    Private ToolStripPageLabel As ToolStripLabel
    ''' <summary>
    ''' Page selector shown in the toolbar through a ToolStripControlHost. It is 1-based and
    ''' read-only with a Minimum of 1, and PrintPage raises its Maximum to totalPages after each
    ''' page so that every rendered page can be chosen.
    ''' </summary>
    Private WithEvents ctlPAGENUM As New NumericUpDown

    ''' <summary>
    ''' Progress flags for each report profile. PrintPage runs once per page, so whatever must be
    ''' remembered from one page to the next (what was already drawn, how many records were printed)
    ''' lives here rather than in locals.
    ''' </summary>
    Private Structure sPRT
        Public SINGLE_APPOINTMENT_EVENTS As sSINGLE_APPOINTMENT_EVENTS
        Public CURRENT_MEDICINE_USAGE_EVENTS As sCURRENT_MEDICINE_USAGE_EVENTS
        Public TOPIC_HISTORY_EVENTS As sTOPIC_HISTORY_EVENTS
        Public PHYSICIAN_HISTORY_EVENTS As sPHYSICIAN_HISTORY_EVENTS
    End Structure
    ''' <summary>
    ''' Cleared field by field in doPrintPreview, and again in the print button handler before a new
    ''' rendering starts.
    ''' </summary>
    Private sPRINT As sPRT
    ''' <summary>
    ''' Used by the single appointment profile. A HASRECORDS flag turns True as soon as its query
    ''' yields a row. A WASDRAWED flag turns True once its section fits on a page, so later pages
    ''' skip the medicine and file sections already drawn.
    ''' </summary>
    Private Structure sSINGLE_APPOINTMENT_EVENTS
        Public MEDICINE_HASRECORDS As Boolean
        Public MEDICINE_WASDRAWED As Boolean
        Public FILES_HASRECORDS As Boolean
        Public FILES_WASDRAWED As Boolean
        Public PIT_HASRECORDS As Boolean
        Public PIT_WASDRAWED As Boolean
    End Structure
    ''' <summary>
    ''' HEADER_DRAWED stops the title block from repeating after the first page. CURRENT_MED_NUMBER
    ''' counts the medicine records already drawn, and the next page skips that many rows of the
    ''' re-run query. Both medicine profiles share this one structure.
    ''' </summary>
    Private Structure sCURRENT_MEDICINE_USAGE_EVENTS
        Public HEADER_DRAWED As Boolean
        Public CURRENT_MED_NUMBER As Integer
    End Structure
    ''' <summary>
    ''' HEADER_DRAWED marks the report title as drawn. SUBHEADER_DRAWED marks the heading of the
    ''' topic being listed. MEDICINELIST holds the medicine text of the entry being drawn.
    ''' </summary>
    Private Structure sTOPIC_HISTORY_EVENTS
        Public HEADER_DRAWED As Boolean
        Public SUBHEADER_DRAWED As Boolean
        Public MEDICINELIST As String
    End Structure
    ''' <summary>
    ''' These fields play the same roles as the topic history flags, for the physician history
    ''' profile: the report title, the heading of the current physician, and the medicine text of
    ''' the current entry.
    ''' </summary>
    Private Structure sPHYSICIAN_HISTORY_EVENTS
        Public HEADER_DRAWED As Boolean
        Public SUBHEADER_DRAWED As Boolean
        Public MEDICINELIST As String
    End Structure

    ''' <summary>
    ''' The entry being drawn. The single appointment profile loads it on the first page and keeps
    ''' it until its content is finished; the other profiles load it and release it for each record.
    ''' </summary>
    Private oENTRY As New sENTRY_TYPE
    Private oTOPIC_REC As New sTOPIC_TYPE
    Private oPHYSICIAN_REC As New sPHYSICIAN_TYPE
    ''' <summary>
    ''' Drives the loops over a reader's result sets. It takes the value of NextResult, so every
    ''' result set a query returns is read before the reader is closed.
    ''' </summary>
    Private fNextResult As Boolean = True
    ''' <summary>
    ''' Scratch text: each block is assembled here, then measured and drawn.
    ''' </summary>
    Private StrInterim As String
    ''' <summary>
    ''' Text left over from an entry that was cut at the bottom of a page in the topic or physician
    ''' history profiles. The next page draws it first, above everything else, and then empties it.
    ''' </summary>
    Private StrTODRAWCACHE As String
    ''' <summary>
    ''' Holds the result of Date.Compare (negative, zero or positive), used to classify a
    ''' prescription's start date and end date.
    ''' </summary>
    Private intDATE_COMP As Integer
    Private strDATE As String
    ''' <summary>
    ''' Holds the start date or end date of the medicine row being formatted.
    ''' </summary>
    Private sDATE As Date
    Private bDATE_FUTURE As Boolean = False
    ''' <summary>
    ''' Created in Load with StringFormatFlags.LineLimit, so MeasureString and DrawString lay out
    ''' only whole lines inside the given rectangle. The line and character counts used for page
    ''' breaks depend on this.
    ''' </summary>
    Private fmt As Drawing.StringFormat
    ''' <summary>
    ''' These receive the outputs of MeasureString. lines is the number of lines laid out, and chars
    ''' is the number of characters of entry content that fit, which becomes the page's advance
    ''' through that content.
    ''' </summary>
    Private lines As Integer
    Private chars As Integer
    ''' <summary>
    ''' Receives the character count when a measurement needs only its line count, so chars is not
    ''' overwritten.
    ''' </summary>
    Private charsother As Integer
    ''' <summary>
    ''' Running number put in front of each row of a list (1., 2., ...). It is reset to 0 before
    ''' each list.
    ''' </summary>
    Private counter As Integer
    'the different sizes of the different test-styles
    Private sizeOfRegularNonBold As New SizeF
    Private sizeOfRegularNonBoldItalic As New SizeF
    Private sizeOfSubTitleFont As New SizeF
    Private sizeOfRegularBold As New SizeF
    'the different fonttypes and -styles
    Private SubTitleFont As Drawing.Font
    Private RegularNonBold As Drawing.Font
    Private RegularNonBoldItalic As Drawing.Font
    Private RegularBold As Drawing.Font
    Private SmallCredits As Drawing.Font
    ''' <summary>
    ''' Left edge of all text, set to pageMarginLeft in doPrintPreview.
    ''' </summary>
    Private X1 As Integer
    ''' <summary>
    ''' Vertical drawing position. Each PrintPage call starts it at pageMarginTop and moves it down
    ''' as blocks are drawn.
    ''' </summary>
    Private Y As Integer
    ''' <summary>
    ''' Printable width and height inside the margins. doPrintPreview fills them with the
    ''' orientation already applied.
    ''' </summary>
    Private pageWidth As Integer
    Private pageHeight As Integer
    Private pageMarginTop As Integer
    Private pageMarginBottom As Integer
    Private pageMarginLeft As Integer
    Private pageMarginRight As Integer
    ''' <summary>
    ''' Full paper width and height with the orientation applied. They place the footer relative to
    ''' the page's right and bottom edges.
    ''' </summary>
    Private pageFullWidth As Integer
    Private pageFullHeight As Integer
    ''' <summary>
    ''' Page number drawn in the footer. It is reset in BeginPrint.
    ''' </summary>
    Private CurrentPageNumber As Integer = 0
    ''' <summary>
    ''' Set during a page when a block does not fit. It becomes e.HasMorePages, so another PrintPage
    ''' call follows.
    ''' </summary>
    Private bGOTONEXTPAGE As Boolean
    ''' <summary>
    ''' True only on the page where the single appointment header was drawn. One extra line is then
    ''' left between the header and the content.
    ''' </summary>
    Private bDRAWEDHEADER As Boolean
    ''' <summary>
    ''' Offset into oENTRY.CONTENT of the first character not yet drawn. It carries the single
    ''' appointment profile across pages and is reset in BeginPrint.
    ''' </summary>
    Private currentChar As Integer
    ''' <summary>
    ''' Count of pages rendered so far. It is shown in the status bar and used as the page box
    ''' maximum.
    ''' </summary>
    Private totalPages As Integer
    Private strINTIME As String
    ''' <summary>
    ''' Position of the current row in a medicine query, compared with CURRENT_MED_NUMBER to skip
    ''' the rows drawn on earlier pages.
    ''' </summary>
    Private intCURRENTREC As Integer
    ''' <summary>
    ''' First line of a medicine block or entry block, drawn in RegularBold above its details.
    ''' </summary>
    Private MEDTITLE As String
    ''' <summary>
    ''' When True, the finished group table is cleared and the selection index moves on. It is set
    ''' False when an entry's content runs past the bottom of a page.
    ''' </summary>
    Private bCLEARCACHE As Boolean
    ''' <summary>
    ''' Entry number shown as "n of total", counted down from the table's row count.
    ''' </summary>
    Private intCURRENT_ENTRY As Integer
    ''' <summary>
    ''' Footer text built once, when the form is created, from localized wording, the application's
    ''' product name and its major and minor version numbers.
    ''' </summary>
    Private CREDITSLINE As String = modFUNC.pDisplayText("This report was printed using", 181) & " " & My.Application.Info.ProductName & " " & modFUNC.pDisplayText("version", 182) & " " & _
        My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & " (freeware & open-source)"
    ''' <summary>
    ''' Duration text for a medicine block. It is either a time span from
    ''' modFUNC.CalculateTimeSpanBetween2dates or a not-yet-active notice.
    ''' </summary>
    Private strDURATION As String
    Public Enum ePRINT_PROFILE As Integer
        OVERVIEW_UNSPECIFIED
        SINGLE_APPOINTMENT
    End Enum

    'Constructor.
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Releases the drawing and printing objects this form created. The fonts and the string format
    ''' are disposed only when they exist, because Load may not have created them. Assigning Nothing
    ''' to the SizeF fields sets them back to an empty size.
    ''' </summary>
    Private Sub frmPRINT_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles MyBase.FormClosing
        If fmt IsNot Nothing Then fmt.Dispose()
        fmt = Nothing
        If SubTitleFont IsNot Nothing Then SubTitleFont.Dispose()
        SubTitleFont = Nothing
        If RegularBold IsNot Nothing Then RegularBold.Dispose()
        RegularBold = Nothing
        If RegularNonBold IsNot Nothing Then RegularNonBold.Dispose()
        RegularNonBold = Nothing
        If RegularNonBoldItalic IsNot Nothing Then RegularNonBoldItalic.Dispose()
        RegularNonBoldItalic = Nothing
        If SmallCredits IsNot Nothing Then SmallCredits.Dispose()
        SmallCredits = Nothing
        sizeOfRegularNonBold = Nothing
        sizeOfRegularNonBoldItalic = Nothing
        sizeOfSubTitleFont = Nothing
        sizeOfRegularBold = Nothing
        PrtDOC.Dispose()
        PrtDOC = Nothing
        PgStpDlg.Dispose()
        PgStpDlg = Nothing
        prtDIALOG.Dispose()
        prtDIALOG = Nothing

        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Restores the orientation, margins, printer and preview zoom saved by SavePrinterSettings.
    ''' Nothing is applied until PrintMarginCustom is set, which SavePrinterSettings does on its
    ''' first run. The zoom menu is refreshed in both cases, and errors are shown without stopping
    ''' the load.
    ''' </summary>
    Private Sub LoadLastPrinterSettings()
        Dim PrinterValidName As Boolean = False
        Try
            If My.Settings.PrintMarginCustom Then
                PgStpDlg.PageSettings.Landscape = My.Settings.PrintLandscape
                PgStpDlg.PageSettings.Margins.Top = My.Settings.PrintMarginTop
                PgStpDlg.PageSettings.Margins.Bottom = My.Settings.PrintMarginBottom
                PgStpDlg.PageSettings.Margins.Left = My.Settings.PrintMarginLeft
                PgStpDlg.PageSettings.Margins.Right = My.Settings.PrintMarginRight
                ' A saved printer name is applied only if it still appears among the installed
                ' printers, so a removed printer leaves the default printer in place.
                If My.Settings.PrintPrinterName <> String.Empty Then
                    'check if the name still exists..
                    For Each sPrinter As String In Printing.PrinterSettings.InstalledPrinters
                        If (sPrinter = My.Settings.PrintPrinterName) Then
                            PrinterValidName = True
                            Exit For
                        End If
                    Next
                    If PrinterValidName Then
                        PgStpDlg.PrinterSettings.PrinterName = My.Settings.PrintPrinterName
                    End If
                End If
                ' A stored zoom of 0 means automatic zoom; any other value is applied as the zoom
                ' factor.
                If My.Settings.PrintPreviewZoom = 0 Then
                    prtPREVCTRL.AutoZoom = True
                Else
                    prtPREVCTRL.Zoom = CDbl(My.Settings.PrintPreviewZoom)
                End If
            End If
            UPDATE_ZOOMMNUDISPLAY()
        Catch ex As System.Exception
            ' Errors are reported in a message box that names the exception, its source and the
            ' failing method, titled with this class and method.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the current page settings, printer name and preview zoom to My.Settings, and sets
    ''' PrintMarginCustom so that LoadLastPrinterSettings applies them next time. Select Case True
    ''' takes the first case that holds, so AutoZoom wins over any Zoom value. A Zoom equal to none
    ''' of the menu steps leaves the stored zoom unchanged.
    ''' </summary>
    Private Sub SavePrinterSettings()
        Try
            My.Settings.PrintMarginCustom = True
            My.Settings.PrintLandscape = PgStpDlg.PageSettings.Landscape
            My.Settings.PrintMarginTop = PgStpDlg.PageSettings.Margins.Top
            My.Settings.PrintMarginBottom = PgStpDlg.PageSettings.Margins.Bottom
            My.Settings.PrintMarginLeft = PgStpDlg.PageSettings.Margins.Left
            My.Settings.PrintMarginRight = PgStpDlg.PageSettings.Margins.Right
            My.Settings.PrintPrinterName = PgStpDlg.PrinterSettings.PrinterName
            Select Case True
                Case prtPREVCTRL.AutoZoom
                    My.Settings.PrintPreviewZoom = 0
                Case prtPREVCTRL.Zoom = 2.0
                    My.Settings.PrintPreviewZoom = 2
                Case prtPREVCTRL.Zoom = 1.0
                    My.Settings.PrintPreviewZoom = 1
                Case prtPREVCTRL.Zoom = 0.75
                    My.Settings.PrintPreviewZoom = 0.75
                Case prtPREVCTRL.Zoom = 0.5
                    My.Settings.PrintPreviewZoom = 0.5
                Case prtPREVCTRL.Zoom = 0.25
                    My.Settings.PrintPreviewZoom = 0.25
                Case prtPREVCTRL.Zoom = 0.1
                    My.Settings.PrintPreviewZoom = 0.1
            End Select
        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Clears every zoom menu check, then checks the item that matches the preview's current zoom
    ''' and copies its text onto the zoom drop-down. If the zoom matches none of the steps, no item
    ''' is checked and the drop-down text stays as it was.
    ''' </summary>
    Private Sub UPDATE_ZOOMMNUDISPLAY()
        Me.tstZ_AF.Checked = False
        Me.tstZ_200.Checked = False
        Me.tstZ_100.Checked = False
        Me.tstZ_75.Checked = False
        Me.tstZ_50.Checked = False
        Me.tstZ_25.Checked = False
        Me.tstZ_10.Checked = False
        Select Case True
            Case prtPREVCTRL.AutoZoom
                Me.tstPRT_ZOOM.Text = Me.tstZ_AF.Text
                Me.tstZ_AF.Checked = True
            Case prtPREVCTRL.Zoom = 2.0
                Me.tstPRT_ZOOM.Text = Me.tstZ_200.Text
                Me.tstZ_200.Checked = True
            Case prtPREVCTRL.Zoom = 1.0
                Me.tstPRT_ZOOM.Text = Me.tstZ_100.Text
                Me.tstZ_100.Checked = True
            Case prtPREVCTRL.Zoom = 0.75
                Me.tstPRT_ZOOM.Text = Me.tstZ_75.Text
                Me.tstZ_75.Checked = True
            Case prtPREVCTRL.Zoom = 0.5
                Me.tstPRT_ZOOM.Text = Me.tstZ_50.Text
                Me.tstZ_50.Checked = True
            Case prtPREVCTRL.Zoom = 0.25
                Me.tstPRT_ZOOM.Text = Me.tstZ_25.Text
                Me.tstZ_25.Checked = True
            Case prtPREVCTRL.Zoom = 0.1
                Me.tstPRT_ZOOM.Text = Me.tstZ_10.Text
                Me.tstZ_10.Checked = True
        End Select
    End Sub
    ''' <summary>
    ''' Builds the toolbar page controls, loads the page and printer settings into PrtDOC, and
    ''' creates the fonts and line heights that PrintPage draws with. It then starts the preview,
    ''' after all of these are ready.
    ''' </summary>
    Private Sub frmPRINT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'toolstrip and statusstrip - top & bottom
        Me.Controls.Add(prtPREVCTRL)
        prtPREVCTRL.Dock = DockStyle.Fill
        ' Docked controls at the back of the z-order are laid out first. Sending both strips to
        ' the back lets them take the top and bottom edges before the filling preview control
        ' takes the remaining space.
        Me.tstPRT.SendToBack()
        Me.ssSTATUS.SendToBack()

        'other control that links the page number
        'ToolStripPageLabel
        Me.ToolStripPageLabel = New ToolStripLabel
        Me.ToolStripPageLabel.Text = modFUNC.pDisplayText("Page", 183)
        Me.ToolStripPageLabel.Alignment = ToolStripItemAlignment.Right
        Me.tstPRT.Items.Add(New ToolStripControlHost(Me.ctlPAGENUM))
        ' Index 7 is expected to be the control host just added; adding or removing designer items
        ' on tstPRT shifts it.
        Me.tstPRT.Items(7).Alignment = ToolStripItemAlignment.Right
        ' Right-aligned items are placed from the right edge in collection order, so the label
        ' added after the host ends up to the left of the page box.
        Me.tstPRT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripPageLabel})
        'ctlPAGENUM
        Me.ctlPAGENUM.Minimum = 1
        Me.ctlPAGENUM.Value = 1
        Me.ctlPAGENUM.ReadOnly = True
        Me.ctlPAGENUM.AutoSize = False
        ' Processes pending window messages so that the toolbar changes are laid out before the
        ' settings are loaded.
        Application.DoEvents()

        ' Fresh settings objects for the dialog. PrtDOC is pointed at these same objects below.
        PgStpDlg.PageSettings = New Drawing.Printing.PageSettings
        ' In a metric region, margins shown in millimetres in the dialog are converted to and from
        ' the hundredths of an inch that PageSettings stores.
        PgStpDlg.EnableMetric = Globalization.RegionInfo.CurrentRegion.IsMetric
        PgStpDlg.PrinterSettings = New Drawing.Printing.PrinterSettings
        'load again the last settings
        LoadLastPrinterSettings()
        PrtDOC.DefaultPageSettings = PgStpDlg.PageSettings
        PrtDOC.PrinterSettings = PgStpDlg.PrinterSettings

        tss1.Text = modFUNC.pDisplayText("Selected printer", 194) & ": " & PgStpDlg.PrinterSettings.PrinterName.ToString

        fmt = New Drawing.StringFormat(Drawing.StringFormatFlags.LineLimit)

        'set-up the different fonts/styles
        SubTitleFont = New Drawing.Font("Calibri", 12, FontStyle.Bold)
        RegularBold = New Drawing.Font("Calibri", 11, FontStyle.Bold)
        RegularNonBold = New Drawing.Font("Calibri", 11, FontStyle.Regular)
        RegularNonBoldItalic = New System.Drawing.Font("Calibri", 11, FontStyle.Italic)
        SmallCredits = New Drawing.Font("Calibri", 9, FontStyle.Regular)

        ' Line heights are measured on a Graphics from frmMAIN, which is then disposed. Every page
        ' reuses these heights.
        Dim frm As Drawing.Graphics = frmMAIN.CreateGraphics
        sizeOfRegularNonBold = frm.MeasureString("A", RegularNonBold)
        sizeOfRegularNonBoldItalic = frm.MeasureString("A", RegularNonBoldItalic)
        sizeOfSubTitleFont = frm.MeasureString("A", SubTitleFont)
        sizeOfRegularBold = frm.MeasureString("A", RegularBold)
        frm.Dispose()
        frm = Nothing

        'others
        prtPREVCTRL.UseAntiAlias = True

        Me.Text = My.Application.Info.ProductName & " " & modFUNC.pDisplayText("print preview", 188)
        Me.tstPRT_PRINT.Text = modFUNC.pDisplayText(Me.tstPRT_PRINT.Text, 189)
        Me.tstPRT_PRINT.ToolTipText = modFUNC.pDisplayText(Me.tstPRT_PRINT.ToolTipText, 193)
        Me.tstPRT_PRINTSETTINGS.Text = modFUNC.pDisplayText(Me.tstPRT_PRINTSETTINGS.Text, 190)
        Me.tstPRT_PRINTSETTINGS.ToolTipText = modFUNC.pDisplayText(Me.tstPRT_PRINTSETTINGS.ToolTipText, 190)
        Me.tstPRT_PAGESETUP.Text = modFUNC.pDisplayText(Me.tstPRT_PAGESETUP.Text, 191)
        Me.tstPRT_PAGESETUP.ToolTipText = modFUNC.pDisplayText(Me.tstPRT_PAGESETUP.ToolTipText, 191)
        Me.tstZ_AF.Text = modFUNC.pDisplayText(Me.tstZ_AF.Text, 192)


        'lLast - make sure notice changes and resize
        Application.DoEvents()
        doPrintPreview()

    End Sub
    ''' <summary>
    ''' Prepares the page geometry and the progress flags, then assigns PrtDOC to the preview
    ''' control. A single appointment report with an empty entry GUID throws before anything
    ''' changes; the exception is caught and shown, so the preview keeps the document it had. Called
    ''' at load and after page setup returns OK.
    ''' </summary>
    Public Sub doPrintPreview()
        Try
            If sV.PRINT_EVENTS.PRINT_PROFILE = modVAR.ePRINT_PROFILE.SINGLE_APPOINTMENT AndAlso _
            sV.PRINT_EVENTS.PRINT_ENTRY_GUID = System.Guid.Empty Then
                Throw New Exception("Entry GUID is empty.")
            End If

            Dim oPageSettings As Drawing.Printing.PageSettings
            oPageSettings = PrtDOC.DefaultPageSettings
            'set rows and columns
            If oPageSettings.Landscape = False Then
                pageWidth = oPageSettings.PaperSize.Width - oPageSettings.Margins.Left - oPageSettings.Margins.Right
                pageHeight = oPageSettings.PaperSize.Height - oPageSettings.Margins.Top - oPageSettings.Margins.Bottom
                pageMarginTop = oPageSettings.Margins.Top
                pageMarginBottom = oPageSettings.Margins.Bottom
                pageMarginLeft = oPageSettings.Margins.Left
                pageMarginRight = oPageSettings.Margins.Right
                pageFullWidth = oPageSettings.PaperSize.Width
                pageFullHeight = oPageSettings.PaperSize.Height
            Else
                ' In landscape the paper's height becomes the drawn width and the margins rotate.
                ' Example: paper 850 x 1100 with margins 50 left, 60 right, 70 top and 80 bottom
                ' gives pageWidth 1100-70-80 = 950 and pageHeight 850-50-60 = 740.
                pageWidth = oPageSettings.PaperSize.Height - oPageSettings.Margins.Top - oPageSettings.Margins.Bottom
                pageHeight = oPageSettings.PaperSize.Width - oPageSettings.Margins.Left - oPageSettings.Margins.Right
                pageMarginTop = oPageSettings.Margins.Left 'the inverse of landscape
                pageMarginBottom = oPageSettings.Margins.Right 'the inverse of landscape
                pageMarginLeft = oPageSettings.Margins.Bottom 'the inverse of landscape
                pageMarginRight = oPageSettings.Margins.Top 'the inverse of landscape
                pageFullWidth = oPageSettings.PaperSize.Height
                pageFullHeight = oPageSettings.PaperSize.Width
            End If
            oPageSettings = Nothing

            'reset
            X1 = pageMarginLeft
            ' The WASDRAWED flags are cleared so that sections are drawn again in a fresh
            ' rendering; each query recomputes the HASRECORDS flags.
            sPRINT.SINGLE_APPOINTMENT_EVENTS.MEDICINE_WASDRAWED = False
            sPRINT.SINGLE_APPOINTMENT_EVENTS.FILES_WASDRAWED = False
            sPRINT.SINGLE_APPOINTMENT_EVENTS.PIT_WASDRAWED = False
            sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.HEADER_DRAWED = False
            sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.CURRENT_MED_NUMBER = 0
            sPRINT.TOPIC_HISTORY_EVENTS.HEADER_DRAWED = False
            sPRINT.TOPIC_HISTORY_EVENTS.SUBHEADER_DRAWED = False
            sPRINT.TOPIC_HISTORY_EVENTS.MEDICINELIST = String.Empty
            sPRINT.PHYSICIAN_HISTORY_EVENTS.HEADER_DRAWED = False
            sPRINT.PHYSICIAN_HISTORY_EVENTS.SUBHEADER_DRAWED = False
            sPRINT.PHYSICIAN_HISTORY_EVENTS.MEDICINELIST = String.Empty

            'do preview
            prtPREVCTRL.Document = PrtDOC

        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the content offset and the page counters at the start of every rendering, for the
    ''' preview or the printer, and shows a wait cursor until EndPrint.
    ''' </summary>
    Private Sub PrtDOC_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
    Handles PrtDOC.BeginPrint
        currentChar = 0
        totalPages = 0
        CurrentPageNumber = 0
        Me.Cursor = Cursors.WaitCursor
    End Sub
    ''' <summary>
    ''' Restores the cursor and writes "Page current/total" to the status bar once all pages exist.
    ''' </summary>
    Private Sub PrtDOC_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
    Handles PrtDOC.EndPrint
        Me.Cursor = Cursors.Default
        tss2.Text = modFUNC.pDisplayText("Page", 183) & " " & ctlPAGENUM.Value.ToString & "/" & totalPages.ToString
    End Sub

    ''' <summary>
    ''' Draws one page of the active report profile and sets e.HasMorePages to decide whether
    ''' another call follows. Each branch works the same way: it draws a title block once, draws
    ''' blocks while they fit between Y and pageHeight, and sets bGOTONEXTPAGE when one does not. It
    ''' then draws the credits line and the page number at the bottom. The form fields and the
    ''' Static locals below carry progress from one call to the next.
    ''' </summary>
    Private Sub PrtDOC_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
    Handles PrtDOC.PrintPage

        'required workflow for all of the prints.
        Static intSELECTION_IDX As Integer
        Static dtGroup As New DataTable
        Static intROW_IDX As Integer
        Try
            ' Per-page resets: Y returns to the top margin and both page flags are cleared.
            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Y = pageMarginTop
            bGOTONEXTPAGE = False
            bDRAWEDHEADER = False

            ' In the single appointment profile, the entry's topic, title and visit line are drawn
            ' on the first page. Its content then continues over as many pages as it needs, and
            ' the medicine, file and point-in-time sections follow once there is room.
            If sV.PRINT_EVENTS.PRINT_PROFILE = modVAR.ePRINT_PROFILE.SINGLE_APPOINTMENT Then
                ' currentChar is 0 before the first page of the entry, because BeginPrint and the
                ' end of this branch reset it, so the header block is drawn on that page.
                If currentChar = 0 Then 'first prints the topic/condition/title/physician
                    'get values
                    oENTRY = dbEntry(sV.PRINT_EVENTS.PRINT_ENTRY_GUID)
                    StrInterim = dbCondition(oENTRY.CONDITION_GUID).CONDITION_NAME
                    'draw the topic
                    e.Graphics.MeasureString(StrInterim, SubTitleFont, New SizeF(pageWidth, pageFullHeight - (Y + _
                        sizeOfSubTitleFont.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfSubTitleFont.Height)
                    e.Graphics.DrawString(StrInterim, SubTitleFont, Brushes.Black, r, fmt)
                    r = Nothing
                    'calculate the new Y
                    Y = Y + (lines * SubTitleFont.Height) + 5
                    'draw the entry-title
                    StrInterim = oENTRY.TITLE
                    e.Graphics.MeasureString(StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + _
                        sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    r = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularBold.Height)
                    e.Graphics.DrawString(StrInterim, RegularBold, Brushes.Black, r, fmt)
                    r = Nothing
                    'draw the physicians name and precise time with title information.
                    Dim oPHYSICIAN As sPHYSICIAN_TYPE = dbPhysician(oENTRY.PHYSICIAN_GUID)
                    ' The specialization is added in parentheses only when the physician has one.
                    If oPHYSICIAN.SPECIALIZATION = "" Then
                        StrInterim = oENTRY.eDATE.ToLongDateString.ToString & " " & _
                        oENTRY.eDATE.ToShortTimeString.ToString & " - " & _
                        dbPhysician(oENTRY.PHYSICIAN_GUID).MEDINSTITUTE & " - " & _
                        dbPhysician(oENTRY.PHYSICIAN_GUID).NAME
                    Else
                        StrInterim = oENTRY.eDATE.ToLongDateString.ToString & " " & _
                        oENTRY.eDATE.ToShortTimeString.ToString & " - " & _
                        dbPhysician(oENTRY.PHYSICIAN_GUID).MEDINSTITUTE & " - " & _
                        dbPhysician(oENTRY.PHYSICIAN_GUID).NAME & " (" & _
                        dbPhysician(oENTRY.PHYSICIAN_GUID).SPECIALIZATION & ")"
                    End If
                    'calculate the new y
                    Y = Y + (lines * RegularBold.Height) + 5

                    e.Graphics.MeasureString(StrInterim, RegularNonBoldItalic, New SizeF(pageWidth, pageFullHeight - (Y + _
                        sizeOfRegularNonBoldItalic.Height + pageMarginBottom)), fmt, charsother, lines)
                    r = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularNonBoldItalic.Height)
                    e.Graphics.DrawString(StrInterim, RegularNonBoldItalic, Brushes.Black, r, fmt)
                    Y = Y + lines * RegularNonBoldItalic.Height
                    r = Nothing
                    'END draw the physicians name and precise time with title information.

                    'mark as drawed
                    bDRAWEDHEADER = True
                End If
                'now draws the paragraps
                'better with characters...
                If bDRAWEDHEADER = True Then
                    ' Mid is 1-based, so currentChar + 1 starts at the first undrawn character. On
                    ' the header page one more line is reserved, matching the extra line added to
                    ' Y before the content is drawn below.
                    e.Graphics.MeasureString(Mid(oENTRY.CONTENT, currentChar + 1), RegularNonBold, New SizeF(pageWidth, pageFullHeight - (Y + _
                        sizeOfRegularNonBold.Height + pageMarginBottom)), fmt, chars, lines)
                Else
                    e.Graphics.MeasureString(Mid(oENTRY.CONTENT, currentChar + 1), RegularNonBold, New SizeF(pageWidth, pageFullHeight - (Y + _
                        pageMarginBottom)), fmt, chars, lines)
                End If
                'to avoid any "long-creep" part (a word that fits in the middle of ongoing text across pages) we 
                'adjust the 'chars' variable for the full string to disp[lay
                If currentChar + chars < oENTRY.CONTENT.Length Then
                    If oENTRY.CONTENT.Substring(currentChar + chars, 1) <> " " And oENTRY.CONTENT.Substring(currentChar + chars, 1) <> vbLf Then
                        Do Until chars <= 0
                            If oENTRY.CONTENT.Substring(currentChar + chars, 1) = " " Or oENTRY.CONTENT.Substring(currentChar + chars, 1) = vbLf Then Exit Do
                            chars -= 1
                        Loop
                        chars += 1 'continues with the next word
                    End If
                End If

                ' When nothing fits, no text is drawn and currentChar does not advance on this
                ' page.
                If chars > 0 Then 'prints only if something must be printed there (length > 0)
                    If bDRAWEDHEADER = True Then Y += RegularNonBold.Height
                    Dim r As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                    e.Graphics.DrawString(oENTRY.CONTENT.Substring(currentChar, chars), RegularNonBold, Brushes.Black, r, fmt)
                    r = Nothing
                    Y = Y + (lines * CInt(sizeOfRegularNonBold.Height))
                End If

                ' Content that ran past the printable height pushes the medicine, file and
                ' point-in-time sections to a later page.
                If Y > pageHeight Then bGOTONEXTPAGE = True 'draw the medicine list next page

                If Not bGOTONEXTPAGE Then
                    'MEDICINE
                    If sPRINT.SINGLE_APPOINTMENT_EVENTS.MEDICINE_WASDRAWED = False Then
                        ' The query leaves its reader in sV.DATA.DB_Reader. Every result set is
                        ' read through NextResult, and rows are numbered 1., 2., ... across all of
                        ' them.
                        dbMedicineEntry_GetAllByEntry(sV.CUR_GUID.SELECTED_PERSON_GUID, oENTRY.GUID)
                        sPRINT.SINGLE_APPOINTMENT_EVENTS.MEDICINE_HASRECORDS = False
                        If sV.DATA.DB_Reader IsNot Nothing Then
                            fNextResult = True
                            StrInterim = String.Empty
                            counter = 0
                            Do While fNextResult = True
                                Do While sV.DATA.DB_Reader.Read = True
                                    If StrInterim <> String.Empty Then StrInterim = StrInterim & vbCrLf
                                    counter += 1
                                    StrInterim = StrInterim & counter.ToString & ". " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("NAME")) & " " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("CONCENTRATION"))
                                    If Not sV.DATA.DB_Reader.Item("UNIT") Is DBNull.Value Then
                                        StrInterim = StrInterim & " (" & Decrypt(sV.DATA.DB_Reader.Item("QUANTITY")) & " " & Decrypt(sV.DATA.DB_Reader.Item("UNIT"))
                                    Else
                                        StrInterim = StrInterim & " (" & Decrypt(sV.DATA.DB_Reader.Item("QUANTITY"))
                                    End If
                                    'START_DATE
                                    StrInterim = StrInterim & " -"
                                    ' A start date later than now shows that start date. Otherwise
                                    ' the row is called ongoing when NO_END_DATE is 1, or is
                                    ' described by comparing its end date with now.
                                    intDATE_COMP = Date.Compare(Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE")), Date.Now)
                                    If intDATE_COMP > 0 Then
                                        sDATE = Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE"))
                                        StrInterim = StrInterim & " " & modFUNC.pDisplayText("Prescription start date", 28) & _
                                    ": " & sDATE.ToLongDateString.ToString
                                    Else
                                        If Convert.ToByte(sV.DATA.DB_Reader.Item("NO_END_DATE")) = 1 Then
                                            StrInterim = StrInterim & " " & modFUNC.pDisplayText("Prescription is ongoing.", 55)
                                        Else
                                            'END_DATE
                                            strDATE = CStr(DateTime.Parse(sV.DATA.DB_Reader.Item("END_DATE").ToString.Trim).Year) & "-" & _
                                                          CStr(DateTime.Parse(sV.DATA.DB_Reader.Item("END_DATE").ToString.Trim).Month) & "-" & _
                                                          CStr(DateTime.Parse(sV.DATA.DB_Reader.Item("END_DATE").ToString.Trim).Day)
                                            intDATE_COMP = Date.Compare(Convert.ToDateTime(strDATE), Date.Now)
                                            If intDATE_COMP < 0 Then
                                                bDATE_FUTURE = False
                                                StrInterim = StrInterim & " " & modFUNC.pDisplayText("Prescription has finished.", 56)
                                            ElseIf intDATE_COMP > 1 Then
                                                StrInterim = StrInterim & " " & modFUNC.pDisplayText("Prescription is ongoing.", 55)
                                            Else
                                                bDATE_FUTURE = True
                                                StrInterim = StrInterim & " " & modFUNC.pDisplayText("Prescription is ongoing until", 57) & _
                                                " " & Convert.ToDateTime(strDATE).ToLongDateString
                                            End If
                                        End If
                                    End If
                                    StrInterim = StrInterim & ")"
                                    sPRINT.SINGLE_APPOINTMENT_EVENTS.MEDICINE_HASRECORDS = True
                                Loop
                                fNextResult = sV.DATA.DB_Reader.NextResult
                            Loop
                            ' The reader is closed and cleared before the next section's query
                            ' runs.
                            sV.DATA.DB_Reader.Close()
                            sV.DATA.DB_Reader = Nothing
                            If sPRINT.SINGLE_APPOINTMENT_EVENTS.MEDICINE_HASRECORDS Then
                                'get the length of the string with milliGraphics.MeasureString(string, font, size)
                                e.Graphics.MeasureString(StrInterim, RegularNonBold, New SizeF(pageWidth, pageHeight - Y), fmt, charsother, lines)
                                ' The heading line plus the measured list must fit above
                                ' pageHeight. Otherwise the page ends here and the jump skips the
                                ' file and point-in-time sections, which then wait for the next
                                ' page.
                                If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                                    bGOTONEXTPAGE = True
                                    GoTo next_section
                                Else
                                    Y = Y + RegularBold.Height
                                    e.Graphics.DrawString(modFUNC.pDisplayText("Medicine", 6) & ":", RegularBold, Brushes.Black, X1, Y) ' Y Incremented in this sub
                                    Y = Y + RegularBold.Height + 5
                                    Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularNonBold.Height)
                                    e.Graphics.DrawString(StrInterim, RegularNonBold, Brushes.Black, r2, fmt)
                                    Y = Y + (lines * RegularNonBold.Height)
                                    r2 = Nothing
                                    sPRINT.SINGLE_APPOINTMENT_EVENTS.MEDICINE_WASDRAWED = True
                                End If
                            End If
                        End If
                    End If
                    'FILES
                    If sPRINT.SINGLE_APPOINTMENT_EVENTS.FILES_WASDRAWED = False Then
                        ' File names are gathered like the medicine rows, as one numbered line per
                        ' row across all result sets.
                        dbFile_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_ENTRY, oENTRY.GUID)
                        sPRINT.SINGLE_APPOINTMENT_EVENTS.FILES_HASRECORDS = False
                        If sV.DATA.DB_Reader IsNot Nothing Then
                            fNextResult = True
                            StrInterim = String.Empty
                            counter = 0
                            Do While fNextResult = True
                                Do While sV.DATA.DB_Reader.Read = True
                                    If StrInterim <> String.Empty Then StrInterim = StrInterim & vbCrLf
                                    counter += 1
                                    StrInterim = StrInterim & counter.ToString & ". " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("FILENAME"))
                                    sPRINT.SINGLE_APPOINTMENT_EVENTS.FILES_HASRECORDS = True
                                Loop
                                fNextResult = sV.DATA.DB_Reader.NextResult
                            Loop
                            sV.DATA.DB_Reader.Close()
                            sV.DATA.DB_Reader = Nothing
                            If sPRINT.SINGLE_APPOINTMENT_EVENTS.FILES_HASRECORDS Then
                                'get the length of the string with milliGraphics.MeasureString(string, font, size)
                                e.Graphics.MeasureString(StrInterim, RegularNonBold, New SizeF(pageWidth, pageHeight - Y), fmt, charsother, lines)
                                ' If the heading and the list do not fit, the page ends and the
                                ' point-in-time section is skipped on this page.
                                If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                                    bGOTONEXTPAGE = True
                                    GoTo next_section
                                Else
                                    Y = Y + RegularBold.Height
                                    e.Graphics.DrawString(modFUNC.pDisplayText("Files", 13) & ":", RegularBold, Brushes.Black, X1, Y) ' Y Incremented in this sub
                                    Y = Y + RegularBold.Height + 5
                                    Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, PrtDOC.DefaultPageSettings.PaperSize.Width - PrtDOC.DefaultPageSettings.Margins.Left - PrtDOC.DefaultPageSettings.Margins.Right, lines * sizeOfRegularNonBold.Height)
                                    e.Graphics.DrawString(StrInterim, RegularNonBold, Brushes.Black, r2, fmt)
                                    Y = Y + (lines * RegularNonBold.Height)
                                    r2 = Nothing
                                    sPRINT.SINGLE_APPOINTMENT_EVENTS.FILES_WASDRAWED = True
                                End If
                            End If
                        End If
                    End If
                    'PIT
                    dbPIT_GetAll(oENTRY.GUID)
                    sPRINT.SINGLE_APPOINTMENT_EVENTS.PIT_HASRECORDS = False
                    If sV.DATA.DB_Reader IsNot Nothing Then
                        fNextResult = True
                        StrInterim = String.Empty
                        counter = 0
                        Do While fNextResult = True
                            fNextResult = True
                            Do While sV.DATA.DB_Reader.Read = True
                                If StrInterim <> String.Empty Then StrInterim = StrInterim & vbCrLf
                                counter += 1
                                StrInterim = StrInterim & counter.ToString & ". " & _
                                Decrypt(sV.DATA.DB_Reader.Item("PIT_NAME"))
                                sPRINT.SINGLE_APPOINTMENT_EVENTS.PIT_HASRECORDS = True
                            Loop
                            fNextResult = sV.DATA.DB_Reader.NextResult
                        Loop
                        sV.DATA.DB_Reader.Close()
                        sV.DATA.DB_Reader = Nothing
                        If sPRINT.SINGLE_APPOINTMENT_EVENTS.PIT_HASRECORDS Then
                            'get the length of the string with milliGraphics.MeasureString(string, font, size)
                            e.Graphics.MeasureString(StrInterim, RegularNonBold, New SizeF(pageWidth, pageHeight - Y), fmt, charsother, lines)
                            If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                                bGOTONEXTPAGE = True
                            Else
                                Y = Y + RegularBold.Height
                                e.Graphics.DrawString(modFUNC.pDisplayText("Point in time", 54) & ":", RegularBold, Brushes.Black, X1, Y) ' Y Incremented in this sub
                                Y = Y + RegularBold.Height + 5
                                Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, PrtDOC.DefaultPageSettings.PaperSize.Width - PrtDOC.DefaultPageSettings.Margins.Left - PrtDOC.DefaultPageSettings.Margins.Right, lines * sizeOfRegularNonBold.Height)
                                e.Graphics.DrawString(StrInterim, RegularNonBold, Brushes.Black, r2, fmt)
                                Y = Y + (lines * RegularNonBold.Height)
                                r2 = Nothing
                            End If
                        End If
                    End If
                End If
' Reached after the sections, or by a jump when a section did not fit. The characters drawn on
' this page are added to currentChar here.
next_section:
                CurrentPageNumber += 1
                currentChar += chars
                ' The footer below sits at fixed offsets from the paper edges: the credits start
                ' 50 units from the left, the page number 100 units from the right, and both are
                ' 65 units above the bottom edge.
                totalPages += 1
                'prints the bottom margin note
                e.Graphics.DrawString(CREDITSLINE, SmallCredits, Brushes.Black, 50, pageFullHeight - 65)
                'prints the page-cound at the bottom
                e.Graphics.DrawString(modFUNC.pDisplayText("Page", 183) & " " & CurrentPageNumber.ToString, RegularNonBold, Brushes.Black, _
                                                      pageFullWidth - 100, pageFullHeight - 65)
                'prints only if the length of the stringposition is lower than the length of the string
                If currentChar < oENTRY.CONTENT.Length Or bGOTONEXTPAGE = True Then
                    ' More pages follow while content remains or a section was postponed.
                    e.HasMorePages = True
                Else
                    e.HasMorePages = False
                    ' After the last page, currentChar returns to 0 and oENTRY is released, so a
                    ' new rendering draws the header again and reloads the entry.
                    currentChar = 0
                    oENTRY = Nothing
                End If
                ' Maximum grows with each page, so the page box can reach every page rendered so
                ' far.
                ctlPAGENUM.Maximum = totalPages


            ElseIf sV.PRINT_EVENTS.PRINT_PROFILE = modVAR.ePRINT_PROFILE.CURRENT_MEDICINE_USE Then
                ' In the current medicine use profile, the title, print date and person name are
                ' drawn on the first page only; HEADER_DRAWED then stays set for the rest of the
                ' rendering.
                If sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.HEADER_DRAWED = False Then
                    StrInterim = modFUNC.pDisplayText("Current medicine use", 168)
                    e.Graphics.MeasureString(StrInterim, SubTitleFont, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfSubTitleFont.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfSubTitleFont.Height)
                    e.Graphics.DrawString(StrInterim, SubTitleFont, Drawing.Brushes.Black, r, fmt)
                    r = Nothing
                    'Recalculate Y
                    Y = Y + (lines * SubTitleFont.Height) + 15
                    StrInterim = modFUNC.pDisplayText("Print date", 179) & ": " & Date.Now.ToLongDateString & " " & Date.Now.ToShortTimeString
                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("For person", 180) & ": " & _
                    dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID).NAME
                    e.Graphics.MeasureString(StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularBold.Height)
                    e.Graphics.DrawString(StrInterim, RegularBold, Drawing.Brushes.Black, r2, fmt)
                    r2 = Nothing
                    'Recalculate Y
                    Y = Y + (lines * RegularBold.Height) + 15
                    'mark as draw
                    sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.HEADER_DRAWED = True
                End If
                'DO CONTINUED OF THE CONTINUED
                dbMedicineEntries_GetAllCurMedByPerson(sV.CUR_GUID.SELECTED_PERSON_GUID)
                'reset
                intCURRENTREC = 0

                ' The query runs again on every page, with rows counted from 1, and the rows up to
                ' CURRENT_MED_NUMBER were drawn on earlier pages and are skipped. Example: page 1
                ' drew 4 records, so page 2 skips rows 1 to 4 and starts drawing at row 5. This
                ' relies on the query returning its rows in the same order each time.
                If Not sV.DATA.DB_Reader Is Nothing Then
                    Do While sV.DATA.DB_Reader.Read = True
                        If bGOTONEXTPAGE = False Then
                            intCURRENTREC += 1
                            If intCURRENTREC > sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.CURRENT_MED_NUMBER Then
                                MEDTITLE = Decrypt(sV.DATA.DB_Reader.Item("NAME")) & " " & _
                                Decrypt(sV.DATA.DB_Reader.Item("CONCENTRATION"))
                                If Not sV.DATA.DB_Reader.Item("MEDTYPE") Is DBNull.Value Then
                                    If Not String.IsNullOrEmpty(Decrypt(sV.DATA.DB_Reader.Item("MEDTYPE"))) Then
                                        MEDTITLE = MEDTITLE & " (" & Decrypt(sV.DATA.DB_Reader.Item("MEDTYPE")) & ")"
                                    End If
                                End If
                                ' The details text begins with a line break. Drawn in a rectangle
                                ' that starts at the title's Y, its first line stays blank and the
                                ' details appear under the bold title.
                                StrInterim = ""
                                'START_DATE
                                sDATE = Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE"))
                                ' A prescription that starts in the future is described as not
                                ' active yet. Otherwise the duration runs from the start date to
                                ' now.
                                If Date.Compare(sDATE, Date.Now) > 0 Then
                                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Prescription will start on date", 184) & _
                                    ": " & sDATE.ToLongDateString
                                    strDURATION = modFUNC.pDisplayText("Prescription is not active yet.", 544)
                                Else
                                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Prescription started on date", 185) & _
                                    ": " & sDATE.ToLongDateString
                                    strDURATION = modFUNC.CalculateTimeSpanBetween2dates(Date.Now, sDATE)
                                End If
                                'END_DATE
                                If Not sV.DATA.DB_Reader.Item("NO_END_DATE") Then
                                    sDATE = Convert.ToDateTime(sV.DATA.DB_Reader.Item("END_DATE"))
                                    StrInterim = StrInterim & " " & modFUNC.pDisplayText("until", 186) & " " & sDATE.ToLongDateString
                                    strDURATION = modFUNC.CalculateTimeSpanBetween2dates(Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE")), Convert.ToDateTime(sV.DATA.DB_Reader.Item("END_DATE")))
                                End If
                                StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Prescription duration", 545) & ": " & strDURATION
                                If Not sV.DATA.DB_Reader.Item("COMMENTS") Is DBNull.Value Then
                                    If Not String.IsNullOrEmpty(Decrypt(sV.DATA.DB_Reader.Item("COMMENTS"))) Then
                                        StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Comments", 95) & ": " & Decrypt(sV.DATA.DB_Reader.Item("COMMENTS"))
                                    End If
                                End If
                                If Not sV.DATA.DB_Reader.Item("UNIT") Is DBNull.Value Then
                                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Schedule", 94) & ": " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("QUANTITY")) & " " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("UNIT")) & " - " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("SCHEDULE"))
                                Else
                                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Schedule", 94) & ": " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("QUANTITY")) & " - " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("SCHEDULE"))
                                End If
                                ' The topic, entry and prescribing physician are looked up through
                                ' the row's CONDITION_GUID and ENTRY_GUID, and each record is
                                ' released right after use.
                                oTOPIC_REC = dbCondition(New System.Guid(sV.DATA.DB_Reader.Item("CONDITION_GUID").ToString))
                                StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Topic", 81) & ": " & oTOPIC_REC.CONDITION_NAME
                                oTOPIC_REC = Nothing
                                oENTRY = dbEntry(New System.Guid(sV.DATA.DB_Reader.Item("ENTRY_GUID").ToString))
                                StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Entry", 51) & ": [" & oENTRY.eDATE.ToShortDateString & "] " & oENTRY.TITLE
                                oPHYSICIAN_REC = dbPhysician(oENTRY.PHYSICIAN_GUID)
                                oENTRY = Nothing
                                StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Prescribed by", 187) & ": " & oPHYSICIAN_REC.NAME
                                If Not oPHYSICIAN_REC.SPECIALIZATION Is DBNull.Value Then
                                    If Not String.IsNullOrEmpty(oPHYSICIAN_REC.SPECIALIZATION) Then
                                        StrInterim = StrInterim & " (" & oPHYSICIAN_REC.SPECIALIZATION & ")"
                                    End If
                                End If
                                If Not oPHYSICIAN_REC.MEDINSTITUTE Is DBNull.Value Then
                                    If Not String.IsNullOrEmpty(oPHYSICIAN_REC.MEDINSTITUTE) Then
                                        StrInterim = StrInterim & " (" & oPHYSICIAN_REC.MEDINSTITUTE & ")"
                                    End If
                                End If
                                oPHYSICIAN_REC = Nothing
                                'get the length of the string with milliGraphics.MeasureString(string, font, size)
                                e.Graphics.MeasureString(MEDTITLE & ControlChars.NewLine & StrInterim, RegularNonBold, New SizeF(pageWidth, pageHeight - Y), fmt, charsother, lines)
                                ' A block that does not fit ends the page. The loop is left with
                                ' the remaining rows unread, and the reader is closed below.
                                If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                                    bGOTONEXTPAGE = True
                                    Exit Do
                                Else
                                    e.Graphics.DrawString(MEDTITLE, RegularBold, Brushes.Black, X1, Y)
                                    'Recalculate Y
                                    Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, PrtDOC.DefaultPageSettings.PaperSize.Width - PrtDOC.DefaultPageSettings.Margins.Left - PrtDOC.DefaultPageSettings.Margins.Right, lines * sizeOfRegularNonBold.Height)
                                    e.Graphics.DrawString(StrInterim, RegularNonBold, Brushes.Black, r2, fmt)
                                    ' One extra unit separates consecutive blocks.
                                    Y = Y + 1 + (lines * RegularNonBold.Height)
                                    r2 = Nothing
                                    ' Counts the drawn records so the next page can skip them.
                                    sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.CURRENT_MED_NUMBER += 1
                                End If
                            End If
                        End If
                    Loop
                    ' Reached after the rows run out or after a block did not fit.
                    sV.DATA.DB_Reader.Close()
                    sV.DATA.DB_Reader = Nothing
                End If
                CurrentPageNumber += 1
                totalPages += 1
                'prints the bottom margin note
                e.Graphics.DrawString(CREDITSLINE, SmallCredits, Brushes.Black, 50, pageFullHeight - 65)
                'prints the page-cound at the bottom
                e.Graphics.DrawString(modFUNC.pDisplayText("Page", 183) & " " & CurrentPageNumber.ToString, RegularNonBold, Brushes.Black, _
                            pageFullWidth - 100, pageFullHeight - 65)
                'set as continued or not
                If bGOTONEXTPAGE = True Then
                    ' HasMorePages follows bGOTONEXTPAGE: a page that fitted every remaining
                    ' record ends the report.
                    e.HasMorePages = True
                Else
                    e.HasMorePages = False
                End If
                ctlPAGENUM.Maximum = totalPages
            ElseIf sV.PRINT_EVENTS.PRINT_PROFILE = modVAR.ePRINT_PROFILE.MEDICINE_USE_HISTORY Then
                ' The medicine use history profile works like the current medicine use profile,
                ' with a different title and query. It shares CURRENT_MEDICINE_USAGE_EVENTS for
                ' both its header flag and its count of drawn records.
                If sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.HEADER_DRAWED = False Then
                    StrInterim = modFUNC.pDisplayText("Medicine use history", 171)
                    e.Graphics.MeasureString(StrInterim, SubTitleFont, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfSubTitleFont.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfSubTitleFont.Height)
                    e.Graphics.DrawString(StrInterim, SubTitleFont, Drawing.Brushes.Black, r, fmt)
                    r = Nothing
                    'Recalculate Y
                    Y = Y + (lines * SubTitleFont.Height) + 15
                    StrInterim = modFUNC.pDisplayText("Print date", 179) & ": " & Date.Now.ToLongDateString & " " & Date.Now.ToShortTimeString
                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("For person", 180) & ": " & _
                    dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID).NAME
                    e.Graphics.MeasureString(StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularBold.Height)
                    e.Graphics.DrawString(StrInterim, RegularBold, Drawing.Brushes.Black, r2, fmt)
                    r2 = Nothing
                    'Recalculate Y
                    Y = Y + (lines * RegularBold.Height) + 15
                    'mark as draw
                    sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.HEADER_DRAWED = True
                End If
                'DO CONTINUED OF THE CONTINUED
                dbMedicineEntries_GetMedicineUseHistory(sV.CUR_GUID.SELECTED_PERSON_GUID)
                'reset
                intCURRENTREC = 0
                ' Pages resume the same way here: rows up to CURRENT_MED_NUMBER are skipped on
                ' later pages.
                If Not sV.DATA.DB_Reader Is Nothing Then
                    Do While sV.DATA.DB_Reader.Read = True
                        If bGOTONEXTPAGE = False Then
                            intCURRENTREC += 1
                            If intCURRENTREC > sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.CURRENT_MED_NUMBER Then
                                MEDTITLE = Decrypt(sV.DATA.DB_Reader.Item("NAME")) & " " & _
                                Decrypt(sV.DATA.DB_Reader.Item("CONCENTRATION"))
                                If Not sV.DATA.DB_Reader.Item("MEDTYPE") Is DBNull.Value Then
                                    If Not String.IsNullOrEmpty(Decrypt(sV.DATA.DB_Reader.Item("MEDTYPE"))) Then
                                        MEDTITLE = MEDTITLE & " (" & Decrypt(sV.DATA.DB_Reader.Item("MEDTYPE")) & ")"
                                    End If
                                End If
                                ' As in the current medicine profile, the leading line break keeps
                                ' the details under the bold title.
                                StrInterim = ""
                                'START_DATE
                                sDATE = Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE"))
                                If Date.Compare(sDATE, Date.Now) > 0 Then
                                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Prescription will start on date", 184) & _
                                    ": " & sDATE.ToLongDateString
                                    strDURATION = modFUNC.pDisplayText("Prescription is not active yet.", 544)
                                Else
                                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Prescription started on date", 185) & _
                                    ": " & sDATE.ToLongDateString
                                    strDURATION = modFUNC.CalculateTimeSpanBetween2dates(Date.Now, sDATE)
                                End If
                                'END_DATE
                                If Not sV.DATA.DB_Reader.Item("NO_END_DATE") Then
                                    sDATE = Convert.ToDateTime(sV.DATA.DB_Reader.Item("END_DATE"))
                                    StrInterim = StrInterim & " " & modFUNC.pDisplayText("until", 186) & " " & sDATE.ToLongDateString
                                    strDURATION = modFUNC.CalculateTimeSpanBetween2dates(Convert.ToDateTime(sV.DATA.DB_Reader.Item("START_DATE")), Convert.ToDateTime(sV.DATA.DB_Reader.Item("END_DATE")))
                                End If
                                StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Prescription duration", 545) & ": " & strDURATION
                                If Not sV.DATA.DB_Reader.Item("COMMENTS") Is DBNull.Value Then
                                    If Not String.IsNullOrEmpty(Decrypt(sV.DATA.DB_Reader.Item("COMMENTS"))) Then
                                        StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Comments", 95) & ": " & Decrypt(sV.DATA.DB_Reader.Item("COMMENTS"))
                                    End If
                                End If
                                If Not sV.DATA.DB_Reader.Item("UNIT") Is DBNull.Value Then
                                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Schedule", 94) & ": " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("QUANTITY")) & " " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("UNIT")) & " - " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("SCHEDULE"))
                                Else
                                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Schedule", 94) & ": " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("QUANTITY")) & " - " & _
                                    Decrypt(sV.DATA.DB_Reader.Item("SCHEDULE"))
                                End If
                                oTOPIC_REC = dbCondition(New System.Guid(sV.DATA.DB_Reader.Item("CONDITION_GUID").ToString))
                                StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Topic", 81) & ": " & oTOPIC_REC.CONDITION_NAME
                                oTOPIC_REC = Nothing
                                oENTRY = dbEntry(New System.Guid(sV.DATA.DB_Reader.Item("ENTRY_GUID").ToString))
                                StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Entry", 51) & ": [" & oENTRY.eDATE.ToShortDateString & "] " & oENTRY.TITLE
                                oPHYSICIAN_REC = dbPhysician(oENTRY.PHYSICIAN_GUID)
                                oENTRY = Nothing
                                StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Prescribed by", 187) & ": " & oPHYSICIAN_REC.NAME
                                If Not oPHYSICIAN_REC.SPECIALIZATION Is DBNull.Value Then
                                    If Not String.IsNullOrEmpty(oPHYSICIAN_REC.SPECIALIZATION) Then
                                        StrInterim = StrInterim & " (" & oPHYSICIAN_REC.SPECIALIZATION & ")"
                                    End If
                                End If
                                If Not oPHYSICIAN_REC.MEDINSTITUTE Is DBNull.Value Then
                                    If Not String.IsNullOrEmpty(oPHYSICIAN_REC.MEDINSTITUTE) Then
                                        StrInterim = StrInterim & " (" & oPHYSICIAN_REC.MEDINSTITUTE & ")"
                                    End If
                                End If
                                oPHYSICIAN_REC = Nothing
                                'get the length of the string with milliGraphics.MeasureString(string, font, size)
                                e.Graphics.MeasureString(MEDTITLE & ControlChars.NewLine & StrInterim, RegularNonBold, New SizeF(pageWidth, pageHeight - Y), fmt, charsother, lines)
                                ' A block that does not fit ends the page, and the rest of the
                                ' rows wait for the next call.
                                If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                                    bGOTONEXTPAGE = True
                                    Exit Do
                                Else
                                    e.Graphics.DrawString(MEDTITLE, RegularBold, Brushes.Black, X1, Y)
                                    'Recalculate Y
                                    Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, PrtDOC.DefaultPageSettings.PaperSize.Width - PrtDOC.DefaultPageSettings.Margins.Left - PrtDOC.DefaultPageSettings.Margins.Right, lines * sizeOfRegularNonBold.Height)
                                    e.Graphics.DrawString(StrInterim, RegularNonBold, Brushes.Black, r2, fmt)
                                    Y = Y + 1 + (lines * RegularNonBold.Height)
                                    r2 = Nothing
                                    sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.CURRENT_MED_NUMBER += 1
                                End If
                            End If
                        End If
                    Loop
                    sV.DATA.DB_Reader.Close()
                    sV.DATA.DB_Reader = Nothing
                End If
                CurrentPageNumber += 1
                totalPages += 1
                'prints the bottom margin note
                e.Graphics.DrawString(CREDITSLINE, SmallCredits, Brushes.Black, 50, pageFullHeight - 65)
                'prints the page-cound at the bottom
                e.Graphics.DrawString(modFUNC.pDisplayText("Page", 183) & " " & CurrentPageNumber.ToString, RegularNonBold, Brushes.Black, _
                            pageFullWidth - 100, pageFullHeight - 65)
                'set as continued or not
                If bGOTONEXTPAGE = True Then
                    e.HasMorePages = True
                Else
                    e.HasMorePages = False
                End If
                ctlPAGENUM.Maximum = totalPages
            ElseIf sV.PRINT_EVENTS.PRINT_PROFILE = modVAR.ePRINT_PROFILE.TOPIC_HISTORY Then
                ' In the topic history profile, text cut off at the bottom of the previous page is
                ' drawn first at the top of this one, then cleared so it appears only once.
                If Not String.IsNullOrEmpty(StrTODRAWCACHE) Then
                    e.Graphics.MeasureString(StrTODRAWCACHE, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r3 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                    e.Graphics.DrawString(StrTODRAWCACHE, RegularNonBold, Brushes.Black, r3, fmt)
                    r3 = Nothing
                    Y = Y + 1 + (lines * RegularNonBold.Height) + 15
                    StrTODRAWCACHE = String.Empty
                End If
                ' The report title block is drawn once. Drawing it also resets the Static topic
                ' index to 0, which is how a new rendering starts from the first selected topic.
                If sPRINT.TOPIC_HISTORY_EVENTS.HEADER_DRAWED = False Then
                    StrInterim = modFUNC.pDisplayText("Topic history", 173)
                    e.Graphics.MeasureString(StrInterim, SubTitleFont, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfSubTitleFont.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfSubTitleFont.Height)
                    e.Graphics.DrawString(StrInterim, SubTitleFont, Drawing.Brushes.Black, r, fmt)
                    r = Nothing
                    'Recalculate Y
                    Y = Y + (lines * SubTitleFont.Height) + 15
                    StrInterim = modFUNC.pDisplayText("Print date", 179) & ": " & Date.Now.ToLongDateString & " " & Date.Now.ToShortTimeString
                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("For person", 180) & ": " & _
                    dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID).NAME
                    e.Graphics.MeasureString(StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r3 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularBold.Height)
                    e.Graphics.DrawString(StrInterim, RegularBold, Drawing.Brushes.Black, r3, fmt)
                    r3 = Nothing
                    'Recalculate Y
                    Y = Y + (lines * RegularBold.Height) + 15
                    'mark as draw
                    sPRINT.TOPIC_HISTORY_EVENTS.HEADER_DRAWED = True
                    intSELECTION_IDX = 0
                End If
                ' Jumps to the loop test at topic_history_next, so an empty selection draws no
                ' topic. The labels form a loop: topic_history_continued draws one topic's
                ' entries, endloop7 moves to the next topic, topic_history_next tests the index,
                ' and bsender ends the page.
                GoTo topic_history_next
                'DO CONTINUED OF THE CONTINUED
topic_history_continued:
                ' An empty dtGroup means a new topic starts: its entries are loaded into the
                ' table, the reader is closed, the row index is reset and the topic heading is
                ' marked undrawn. A page that broke inside a topic leaves the table filled, so the
                ' next page resumes at intROW_IDX.
                If dtGroup.Rows.Count = 0 Then
                    dbEntry_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_CONDITION, sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(intSELECTION_IDX))
                    dtGroup.Load(sV.DATA.DB_Reader)
                    sV.DATA.DB_Reader.Close()
                    sV.DATA.DB_Reader = Nothing
                    'reset
                    intROW_IDX = 0
                    sPRINT.TOPIC_HISTORY_EVENTS.SUBHEADER_DRAWED = False
                End If
                ' The topic heading is drawn once per topic. If it does not fit, the page ends and
                ' the next page tries it again.
                If sPRINT.TOPIC_HISTORY_EVENTS.SUBHEADER_DRAWED = False Then
                    StrInterim = modFUNC.pDisplayText("Topic", 81) & ": " & dbCondition(sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS(intSELECTION_IDX)).CONDITION_NAME
                    e.Graphics.MeasureString(StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                        bGOTONEXTPAGE = True
                        GoTo bsender
                    Else
                        Dim r2 As New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularBold.Height)
                        e.Graphics.DrawString(StrInterim, RegularBold, Brushes.Black, r2, fmt)
                        r2 = Nothing
                        'Recalculate Y
                        Y = Y + (lines * RegularBold.Height) + 15
                        Dim linePEN As New Drawing.Pen(Drawing.Color.Black, 1)
                        ' Y has already moved 15 units past the heading, so Y - 14 puts the rule
                        ' one unit below the heading text.
                        e.Graphics.DrawLine(linePEN, X1, Y - 14, X1 + pageWidth, Y - 14)
                        linePEN.Dispose()
                        linePEN = Nothing
                        sPRINT.TOPIC_HISTORY_EVENTS.SUBHEADER_DRAWED = True
                    End If
                End If
                ' A topic whose query returned no rows skips this loop and is cleared and passed
                ' over below.
                While intROW_IDX <= dtGroup.Rows.Count - 1
                    bCLEARCACHE = True
                    If bGOTONEXTPAGE = True Then GoTo endloop7
                    oENTRY = dbEntry(New System.Guid(dtGroup.Rows(intROW_IDX).Item("GUID").ToString))
                    ' Entries are numbered downwards: with 5 rows, row 0 shows "Entry 5 of 5" and
                    ' row 4 shows "Entry 1 of 5".
                    intCURRENT_ENTRY = (dtGroup.Rows.Count - intROW_IDX)
                    MEDTITLE = modFUNC.pDisplayText("Entry", 51) & " " & intCURRENT_ENTRY & " " & modFUNC.pDisplayText("of", 166) & " " & dtGroup.Rows.Count & ": [" & oENTRY.eDATE.ToShortDateString & "] " & oENTRY.TITLE
                    StrInterim = ""
                    'PHYSICIAN
                    oPHYSICIAN_REC = dbPhysician(oENTRY.PHYSICIAN_GUID)
                    ' The details text starts with a line break, which places the physician line
                    ' under the bold entry title.
                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("Physician", 45) & ": " & oPHYSICIAN_REC.NAME
                    If Not oPHYSICIAN_REC.SPECIALIZATION Is DBNull.Value Then
                        If Not String.IsNullOrEmpty(oPHYSICIAN_REC.SPECIALIZATION) Then
                            StrInterim = StrInterim & " (" & oPHYSICIAN_REC.SPECIALIZATION & ")"
                        End If
                    End If
                    If Not oPHYSICIAN_REC.MEDINSTITUTE Is DBNull.Value Then
                        If Not String.IsNullOrEmpty(oPHYSICIAN_REC.MEDINSTITUTE) Then
                            StrInterim = StrInterim & " (" & oPHYSICIAN_REC.MEDINSTITUTE & ")"
                        End If
                    End If
                    oPHYSICIAN_REC = Nothing
                    e.Graphics.MeasureString(MEDTITLE & ControlChars.NewLine & StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    ' The title and the physician line must fit. Otherwise the page ends with this
                    ' entry not drawn and intROW_IDX unchanged, so the next page starts with it.
                    If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                        bGOTONEXTPAGE = True
                        GoTo bsender
                    Else
                        e.Graphics.DrawString(MEDTITLE, RegularBold, Brushes.Black, X1, Y)
                        Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * RegularBold.Height)
                        e.Graphics.DrawString(StrInterim, RegularNonBold, Brushes.Black, r2, fmt)
                        Y = Y + 1 + (lines * RegularNonBold.Height)
                        r2 = Nothing
                    End If
                    'ADD MEDICINE LINE=CONTENT
                    sPRINT.TOPIC_HISTORY_EVENTS.MEDICINELIST = dbMedicineEntry_GetAllByEntryReturnList(sV.CUR_GUID.SELECTED_PERSON_GUID, oENTRY.GUID)
                    If Not sPRINT.TOPIC_HISTORY_EVENTS.MEDICINELIST = String.Empty Then
                        e.Graphics.MeasureString(sPRINT.TOPIC_HISTORY_EVENTS.MEDICINELIST, RegularNonBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                        If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                            bGOTONEXTPAGE = True
                            GoTo bsender
                        Else
                            Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                            e.Graphics.DrawString(sPRINT.TOPIC_HISTORY_EVENTS.MEDICINELIST, RegularNonBold, Brushes.Black, r2, fmt)
                            Y = Y + 1 + (lines * RegularNonBold.Height)
                            r2 = Nothing
                        End If
                    End If
                    e.Graphics.MeasureString(Mid(oENTRY.CONTENT, currentChar + 1), RegularNonBold, New SizeF(pageWidth, pageFullHeight - Y - pageMarginBottom), fmt, chars, lines)
                    'Print the part of string to chars variable
                    If currentChar + chars < oENTRY.CONTENT.Length Then
                        If oENTRY.CONTENT.Substring(currentChar + chars, 1) <> " " And oENTRY.CONTENT.Substring(currentChar + chars, 1) <> vbLf Then
                            Do Until chars <= 0
                                If oENTRY.CONTENT.Substring(currentChar + chars, 1) = " " Or oENTRY.CONTENT.Substring(currentChar + chars, 1) = vbLf Then Exit Do
                                chars -= 1
                            Loop
                            chars += 1
                        End If
                        If chars > 0 Then 'will not print anything if there's no space
                            Dim r1 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                            e.Graphics.DrawString(oENTRY.CONTENT.Substring(currentChar, chars), RegularNonBold, Brushes.Black, r1, fmt)
                            r1 = Nothing
                            Y = Y + (lines * CInt(sizeOfRegularNonBold.Height))
                            StrTODRAWCACHE = oENTRY.CONTENT.Substring(chars)
                            chars = 0
                        End If
                        'do the remaining lines
                        If Y > pageHeight Then
                            bGOTONEXTPAGE = True
                            'marker
                            bCLEARCACHE = False
                            intROW_IDX += 1
                            GoTo bsender
                        Else
                            GoTo endloop6
                        End If
                    Else
                        'do the remaining lines
                        'draw the timemark and the continued content.
                        Dim r1 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                        ' Content that fits in full is drawn whole, followed by a 15-unit gap.
                        e.Graphics.DrawString(oENTRY.CONTENT, RegularNonBold, Brushes.Black, r1, fmt)
                        r1 = Nothing
                        Y = Y + 1 + (lines * RegularNonBold.Height) + 15
                    End If
' Both the cut and the complete case end here, releasing the entry and moving to the next row.
endloop6:
                    oENTRY = Nothing
                    intROW_IDX += 1
                End While
                ' Reached when the topic's rows are exhausted, so its table can be cleared.
                bCLEARCACHE = True
endloop7:
                ' Clears the finished topic's table and moves to the next topic. The page-break
                ' jumps go straight to bsender and bypass this, which keeps dtGroup and intROW_IDX
                ' for the next page.
                If bCLEARCACHE = True Then dtGroup.Clear() : intSELECTION_IDX += 1
topic_history_next:
                ' GetUpperBound(0) is the last index of the selection array, so topics 0 through
                ' that index are listed. An array with no elements gives -1, and no topic is
                ' drawn.
                If intSELECTION_IDX <= sV.OVERVIEW.DTSEL_TBL_SELECTION_TOPICS.GetUpperBound(0) Then GoTo topic_history_continued
' Reached when every topic is listed or when a block did not fit. bGOTONEXTPAGE tells which, and
' becomes HasMorePages below.
bsender:
                CurrentPageNumber += 1
                totalPages += 1
                'prints the bottom margin note
                e.Graphics.DrawString(CREDITSLINE, SmallCredits, Brushes.Black, 50, pageFullHeight - 65)
                'prints the page-cound at the bottom
                e.Graphics.DrawString(modFUNC.pDisplayText("Page", 183) & " " & CurrentPageNumber.ToString, RegularNonBold, Brushes.Black, _
                            pageFullWidth - 100, pageFullHeight - 65)
                'set as continued or not
                If bGOTONEXTPAGE = True Then
                    e.HasMorePages = True
                Else
                    e.HasMorePages = False
                End If
                ctlPAGENUM.Maximum = totalPages
            ElseIf sV.PRINT_EVENTS.PRINT_PROFILE = modVAR.ePRINT_PROFILE.PHYSICAN_HISTORY Then
                ' In the physician history profile, text carried over from an entry cut at the
                ' bottom of the previous page is drawn first, as in the topic history.
                If Not String.IsNullOrEmpty(StrTODRAWCACHE) Then
                    e.Graphics.MeasureString(StrTODRAWCACHE, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r3 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                    e.Graphics.DrawString(StrTODRAWCACHE, RegularNonBold, Brushes.Black, r3, fmt)
                    r3 = Nothing
                    Y = Y + 1 + (lines * RegularNonBold.Height) + 15
                    StrTODRAWCACHE = String.Empty
                End If
                ' The report title block is drawn once and resets the Static selection index, so
                ' the first selected physician is listed first.
                If sPRINT.PHYSICIAN_HISTORY_EVENTS.HEADER_DRAWED = False Then
                    StrInterim = modFUNC.pDisplayText("Physician history", 231)
                    e.Graphics.MeasureString(StrInterim, SubTitleFont, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfSubTitleFont.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfSubTitleFont.Height)
                    e.Graphics.DrawString(StrInterim, SubTitleFont, Drawing.Brushes.Black, r, fmt)
                    r = Nothing
                    'Recalculate Y
                    Y = Y + (lines * SubTitleFont.Height) + 15
                    StrInterim = modFUNC.pDisplayText("Print date", 179) & ": " & Date.Now.ToLongDateString & " " & Date.Now.ToShortTimeString
                    StrInterim = StrInterim & vbCrLf & modFUNC.pDisplayText("For person", 180) & ": " & _
                    dbPerson(sV.CUR_GUID.SELECTED_PERSON_GUID).NAME
                    e.Graphics.MeasureString(StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    Dim r3 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularBold.Height)
                    e.Graphics.DrawString(StrInterim, RegularBold, Drawing.Brushes.Black, r3, fmt)
                    r3 = Nothing
                    'Recalculate Y
                    Y = Y + (lines * RegularBold.Height) + 15
                    'mark as draw
                    sPRINT.PHYSICIAN_HISTORY_EVENTS.HEADER_DRAWED = True
                    intSELECTION_IDX = 0
                End If
                ' This uses the same label loop as the topic history: physician_history_continued
                ' lists one physician's entries, f_endloop7 moves on, physician_history_next tests
                ' the index, and bsender2 ends the page.
                GoTo physician_history_next
                'DO CONTINUED OF THE CONTINUED
physician_history_continued:
                ' A new physician's entries are loaded through the date-range query into dtGroup,
                ' and the row index and heading flag are reset.
                If dtGroup.Rows.Count = 0 Then
                    dbEntry_GetAllWithDateRange(sV.CUR_GUID.SELECTED_PERSON_GUID, eTABLETYPE_GUIDS.BY_PHYSICIAN, sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(intSELECTION_IDX))
                    dtGroup.Load(sV.DATA.DB_Reader)
                    sV.DATA.DB_Reader.Close()
                    sV.DATA.DB_Reader = Nothing
                    'reset
                    intROW_IDX = 0
                    sPRINT.PHYSICIAN_HISTORY_EVENTS.SUBHEADER_DRAWED = False
                End If
                If sPRINT.PHYSICIAN_HISTORY_EVENTS.SUBHEADER_DRAWED = False Then
                    ' Unlike the topic history, the heading is drawn only when the physician has
                    ' entries, so a physician with none adds nothing to the report. The
                    ' specialization follows the name in parentheses, and the institute goes on
                    ' its own line.
                    If intROW_IDX <= dtGroup.Rows.Count - 1 Then
                        StrInterim = modFUNC.pDisplayText("Physician", 45) & ": " & dbPhysician(sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(intSELECTION_IDX)).NAME
                        If Not String.IsNullOrEmpty(dbPhysician(sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(intSELECTION_IDX)).SPECIALIZATION) Then
                            StrInterim = StrInterim & " (" & dbPhysician(sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(intSELECTION_IDX)).SPECIALIZATION & ")"
                        End If
                        If Not String.IsNullOrEmpty(dbPhysician(sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(intSELECTION_IDX)).MEDINSTITUTE) Then
                            StrInterim = StrInterim & vbCrLf & dbPhysician(sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS(intSELECTION_IDX)).MEDINSTITUTE
                        End If
                        e.Graphics.MeasureString(StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                        If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                            bGOTONEXTPAGE = True
                            GoTo bsender2
                        Else
                            Dim r2 As New Drawing.RectangleF(X1, Y, pageWidth, lines * sizeOfRegularBold.Height)
                            e.Graphics.DrawString(StrInterim, RegularBold, Brushes.Black, r2, fmt)
                            r2 = Nothing
                            'Recalculate Y
                            Y = Y + (lines * RegularBold.Height) + 15
                            ' The rule is drawn one unit below the heading text, as in the topic
                            ' history.
                            Dim linePEN As New Drawing.Pen(Drawing.Color.Black, 1)
                            e.Graphics.DrawLine(linePEN, X1, Y - 14, X1 + pageWidth, Y - 14)
                            linePEN.Dispose()
                            linePEN = Nothing
                            sPRINT.PHYSICIAN_HISTORY_EVENTS.SUBHEADER_DRAWED = True
                        End If
                    End If
                End If
                While intROW_IDX <= dtGroup.Rows.Count - 1
                    bCLEARCACHE = True
                    If bGOTONEXTPAGE = True Then GoTo f_endloop7
                    oENTRY = dbEntry(New System.Guid(dtGroup.Rows(intROW_IDX).Item("GUID").ToString))
                    intCURRENT_ENTRY = (dtGroup.Rows.Count - intROW_IDX)
                    MEDTITLE = modFUNC.pDisplayText("Entry", 51) & " " & intCURRENT_ENTRY & " " & modFUNC.pDisplayText("of", 166) & " " & dtGroup.Rows.Count & ": [" & oENTRY.eDATE.ToShortDateString & "] " & oENTRY.TITLE
                    StrInterim = ""
                    'TOPIC
                    StrInterim = vbCrLf & modFUNC.pDisplayText("Topic", 81) & ": " & dbCondition(oENTRY.CONDITION_GUID).CONDITION_NAME
                    e.Graphics.MeasureString(MEDTITLE & ControlChars.NewLine & StrInterim, RegularBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                    ' If the title and topic do not fit, the page ends before this entry and
                    ' intROW_IDX is unchanged, so the next page starts with it.
                    If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                        bGOTONEXTPAGE = True
                        GoTo bsender2
                    Else
                        e.Graphics.DrawString(MEDTITLE, RegularBold, Brushes.Black, X1, Y)
                        Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * RegularBold.Height)
                        e.Graphics.DrawString(StrInterim, RegularNonBold, Brushes.Black, r2, fmt)
                        Y = Y + 1 + (lines * RegularNonBold.Height)
                        r2 = Nothing
                    End If
                    'ADD MEDICINE LINE=CONTENT
                    sPRINT.PHYSICIAN_HISTORY_EVENTS.MEDICINELIST = dbMedicineEntry_GetAllByEntryReturnList(sV.CUR_GUID.SELECTED_PERSON_GUID, oENTRY.GUID)
                    If Not sPRINT.PHYSICIAN_HISTORY_EVENTS.MEDICINELIST = String.Empty Then
                        e.Graphics.MeasureString(sPRINT.PHYSICIAN_HISTORY_EVENTS.MEDICINELIST, RegularNonBold, New SizeF(pageWidth, pageFullHeight - (Y + sizeOfRegularBold.Height + pageMarginBottom)), fmt, charsother, lines)
                        If (Y + RegularBold.Height) + (lines * sizeOfRegularNonBold.Height) > pageHeight Then
                            bGOTONEXTPAGE = True
                            GoTo bsender2
                        Else
                            Dim r2 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                            e.Graphics.DrawString(sPRINT.PHYSICIAN_HISTORY_EVENTS.MEDICINELIST, RegularNonBold, Brushes.Black, r2, fmt)
                            Y = Y + 1 + (lines * RegularNonBold.Height)
                            r2 = Nothing
                        End If
                    End If
                    ' Content is measured against the space left above the bottom margin. An entry
                    ' that does not fit is cut at a word boundary, and the text from index chars
                    ' onward goes to StrTODRAWCACHE.
                    e.Graphics.MeasureString(Mid(oENTRY.CONTENT, currentChar + 1), RegularNonBold, New SizeF(pageWidth, pageFullHeight - Y - pageMarginBottom), fmt, chars, lines)
                    'Print the part of string to chars variable
                    If currentChar + chars < oENTRY.CONTENT.Length Then
                        If oENTRY.CONTENT.Substring(currentChar + chars, 1) <> " " And oENTRY.CONTENT.Substring(currentChar + chars, 1) <> vbLf Then
                            Do Until chars <= 0
                                If oENTRY.CONTENT.Substring(currentChar + chars, 1) = " " Or oENTRY.CONTENT.Substring(currentChar + chars, 1) = vbLf Then Exit Do
                                chars -= 1
                            Loop
                            chars += 1
                        End If
                        If chars > 0 Then 'will not print anything if there's no space
                            Dim r1 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                            e.Graphics.DrawString(oENTRY.CONTENT.Substring(currentChar, chars), RegularNonBold, Brushes.Black, r1, fmt)
                            r1 = Nothing
                            Y = Y + (lines * CInt(sizeOfRegularNonBold.Height))
                            StrTODRAWCACHE = oENTRY.CONTENT.Substring(chars)
                            chars = 0
                        End If
                        'do the remaining lines
                        If Y > pageHeight Then
                            ' Past the bottom, the page ends and the row index moves on, since the
                            ' rest of this entry waits in StrTODRAWCACHE.
                            bGOTONEXTPAGE = True
                            'marker
                            bCLEARCACHE = False
                            intROW_IDX += 1
                            GoTo bsender2
                        Else
                            GoTo f_endloop6
                        End If
                    Else
                        'do the remaining lines
                        'draw the timemark and the continued content.
                        Dim r1 As Drawing.RectangleF = New Drawing.RectangleF(X1, Y, pageWidth, lines * CInt(sizeOfRegularNonBold.Height))
                        ' Content that fits in full is drawn whole, followed by a 15-unit gap.
                        e.Graphics.DrawString(oENTRY.CONTENT, RegularNonBold, Brushes.Black, r1, fmt)
                        r1 = Nothing
                        Y = Y + 1 + (lines * RegularNonBold.Height) + 15
                    End If
f_endloop6:
                    oENTRY = Nothing
                    intROW_IDX += 1
                End While
                bCLEARCACHE = True
f_endloop7:
                ' Moves to the next physician once the table's rows are done. The page-break jumps
                ' skip this, which keeps the table for the next page.
                If bCLEARCACHE = True Then dtGroup.Clear() : intSELECTION_IDX += 1
physician_history_next:
                ' Physicians 0 through the array's upper bound are listed; an empty selection
                ' gives -1, and none is listed.
                If intSELECTION_IDX <= sV.OVERVIEW.DTSEL_TBL_SELECTION_PHYSICIANS.GetUpperBound(0) Then GoTo physician_history_continued
bsender2:
                CurrentPageNumber += 1
                totalPages += 1
                'prints the bottom margin note
                e.Graphics.DrawString(CREDITSLINE, SmallCredits, Brushes.Black, 50, pageFullHeight - 65)
                'prints the page-cound at the bottom
                e.Graphics.DrawString(modFUNC.pDisplayText("Page", 183) & " " & CurrentPageNumber.ToString, RegularNonBold, Brushes.Black, _
                            pageFullWidth - 100, pageFullHeight - 65)
                'set as continued or not
                If bGOTONEXTPAGE = True Then
                    e.HasMorePages = True
                Else
                    e.HasMorePages = False
                End If
                ctlPAGENUM.Maximum = totalPages
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "controls"
    ''' <summary>
    ''' Focus on the page box is passed straight to the preview control, so the box does not keep
    ''' the keyboard focus.
    ''' </summary>
    Private Sub ctlPAGENUM_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlPAGENUM.GotFocus
        prtPREVCTRL.Focus()
    End Sub
    ''' <summary>
    ''' Moves the preview to the chosen page. The equality test prevents a loop: setting StartPage
    ''' can raise StartPageChanged, which calls UPDATE_PAGENUMBERCONTROLS, which sets this Value
    ''' again.
    ''' </summary>
    Private Sub ctlPAGENUM_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlPAGENUM.ValueChanged
        If Not ctlPAGENUM.Value = prtPREVCTRL.StartPage + 1 Then 'value is 1 based, pageposition is 0 based.
            prtPREVCTRL.StartPage = CInt(ctlPAGENUM.Value) - 1
        End If
    End Sub
    ''' <summary>
    ''' Keeps the page box and the status text in step with the preview's StartPage. A StartPage of
    ''' -1 leaves the box alone, but the status text is still written, with 0 as the page.
    ''' </summary>
    Private Sub UPDATE_PAGENUMBERCONTROLS()
        If prtPREVCTRL.StartPage > -1 Then
            If Not ctlPAGENUM.Value = prtPREVCTRL.StartPage + 1 Then 'value is 1 based, pageposition is 0 based.
                ctlPAGENUM.Value = prtPREVCTRL.StartPage + 1
            End If
        End If
        ' Example: StartPage 2 is shown as "Page 3/total".
        Dim iPageNum As Integer = prtPREVCTRL.StartPage + 1
        tss2.Text = modFUNC.pDisplayText("Page", 183) & " " & iPageNum.ToString & "/" & totalPages.ToString
    End Sub

    ''' <summary>
    ''' Prints the report on the selected printer. The sPRINT flags are cleared first so that
    ''' headers and sections are drawn again. Print then raises BeginPrint, which resets currentChar
    ''' and the page counters.
    ''' </summary>
    Private Sub tstPRT_PRINT_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles tstPRT_PRINT.Click
        Try
            ' The job name is the product name directly followed by the localized word for report.
            prtPREVCTRL.Document.DocumentName = My.Application.Info.ProductName & modFUNC.pDisplayText("report", 195)
            'reset
            sPRINT.SINGLE_APPOINTMENT_EVENTS.MEDICINE_WASDRAWED = False
            sPRINT.SINGLE_APPOINTMENT_EVENTS.FILES_WASDRAWED = False
            sPRINT.SINGLE_APPOINTMENT_EVENTS.PIT_WASDRAWED = False
            sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.HEADER_DRAWED = False
            sPRINT.CURRENT_MEDICINE_USAGE_EVENTS.CURRENT_MED_NUMBER = 0
            sPRINT.TOPIC_HISTORY_EVENTS.HEADER_DRAWED = False
            sPRINT.TOPIC_HISTORY_EVENTS.SUBHEADER_DRAWED = False
            sPRINT.TOPIC_HISTORY_EVENTS.MEDICINELIST = String.Empty
            sPRINT.PHYSICIAN_HISTORY_EVENTS.HEADER_DRAWED = False
            sPRINT.PHYSICIAN_HISTORY_EVENTS.SUBHEADER_DRAWED = False
            sPRINT.PHYSICIAN_HISTORY_EVENTS.MEDICINELIST = String.Empty
            'print
            ' The preview leaves Mono's preview controller on the document; this one prints.
            prtPREVCTRL.Document.PrintController = New clsPrintAsImage
            prtPREVCTRL.Document.Print()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the printer dialog over the document's current printer settings. On OK, the settings
    ''' are saved and assigned to PrtDOC. The status label is refreshed from PgStpDlg's printer name
    ''' whether or not OK was chosen.
    ''' </summary>
    Private Sub tstPRT_PRINTSETTINGS_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles tstPRT_PRINTSETTINGS.Click
        Dim DiagResult As Windows.Forms.DialogResult
        prtDIALOG.PrinterSettings = PrtDOC.PrinterSettings

        DiagResult = prtDIALOG.ShowDialog
        If DiagResult = Windows.Forms.DialogResult.OK Then
            'assign    
            SavePrinterSettings()
            PrtDOC.PrinterSettings = prtDIALOG.PrinterSettings
        End If
        tss1.Text = modFUNC.pDisplayText("Selected printer", 194) & ": " & PgStpDlg.PrinterSettings.PrinterName.ToString
    End Sub
    ''' <summary>
    ''' Shows page setup over the document's current page settings. On OK they are saved and
    ''' assigned to PrtDOC, and doPrintPreview recomputes the page geometry and reassigns the
    ''' document to the preview; Cancel changes nothing.
    ''' </summary>
    Private Sub tstPRT_PAGESETUP_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles tstPRT_PAGESETUP.Click
        Dim DiagResult As Windows.Forms.DialogResult
        PgStpDlg.PageSettings = PrtDOC.DefaultPageSettings
        DiagResult = PgStpDlg.ShowDialog
        If DiagResult = Windows.Forms.DialogResult.OK Then
            'assign
            SavePrinterSettings()
            PrtDOC.DefaultPageSettings = PgStpDlg.PageSettings
            doPrintPreview()
        End If
    End Sub
    ''' <summary>
    ''' Each zoom button sets the preview zoom, stores the matching value, refreshes the menu checks
    ''' and then saves all printer settings. SavePrinterSettings maps the new zoom back to the same
    ''' stored value.
    ''' </summary>
    Private Sub tstZ_100_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstZ_100.Click
        prtPREVCTRL.Zoom = 1.0
        My.Settings.PrintPreviewZoom = 1
        UPDATE_ZOOMMNUDISPLAY()
        SavePrinterSettings()
    End Sub
    Private Sub tstZ_200_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstZ_200.Click
        prtPREVCTRL.Zoom = 2.0
        My.Settings.PrintPreviewZoom = 2
        UPDATE_ZOOMMNUDISPLAY()
        SavePrinterSettings()
    End Sub
    ''' <summary>
    ''' Automatic zoom is stored as 0, which LoadLastPrinterSettings reads back as AutoZoom.
    ''' </summary>
    Private Sub tstZ_AF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstZ_AF.Click
        prtPREVCTRL.AutoZoom = True
        My.Settings.PrintPreviewZoom = 0
        UPDATE_ZOOMMNUDISPLAY()
        SavePrinterSettings()
    End Sub
    Private Sub tstZ_75_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstZ_75.Click
        prtPREVCTRL.Zoom = 0.75
        My.Settings.PrintPreviewZoom = 0.75
        UPDATE_ZOOMMNUDISPLAY()
        SavePrinterSettings()
    End Sub
    Private Sub tstZ_50_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstZ_50.Click
        prtPREVCTRL.Zoom = 0.5
        My.Settings.PrintPreviewZoom = 0.5
        UPDATE_ZOOMMNUDISPLAY()
        SavePrinterSettings()
    End Sub
    Private Sub tstZ_25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstZ_25.Click
        prtPREVCTRL.Zoom = 0.25
        My.Settings.PrintPreviewZoom = 0.25
        UPDATE_ZOOMMNUDISPLAY()
        SavePrinterSettings()
    End Sub
    Private Sub tstZ_10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstZ_10.Click
        prtPREVCTRL.Zoom = 0.1
        My.Settings.PrintPreviewZoom = 0.1
        UPDATE_ZOOMMNUDISPLAY()
        SavePrinterSettings()
    End Sub
    ''' <summary>
    ''' The preview changed page, by scrolling or through the page box, so the box and the status
    ''' text are brought in step.
    ''' </summary>
    Private Sub prtPREVCTRL_StartPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles prtPREVCTRL.StartPageChanged
        UPDATE_PAGENUMBERCONTROLS()
    End Sub
#End Region
End Class
