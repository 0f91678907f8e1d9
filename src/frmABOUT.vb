''' <summary>
''' Shows the application's about window. On load it fills the labels, the window caption and a
''' credits text box. Some of this comes from My.Application.Info, and some comes from passing
''' designer text or literals through pDisplayText with a numeric argument. Links in the credits box
''' and the website link label are handed to ShellOpen. The update button creates a clsAppUpdate,
''' asks it for the newest version and compares that with the running assembly's version. Escape,
''' Enter and the OK button all close the window, and a Paint handler draws a border on the form
''' around the credits box.
''' </summary>
Public Class frmABOUT

#Region "Form"


#End Region

    'about window
    '---------------------------------------------------------------------------------------------------

#Region "Subs"

    ''' <summary>
    ''' KeyPreview is True in the designer, so Escape reaches this handler even when a child control
    ''' has focus.
    ''' </summary>
    Private Sub frmABOUT_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Close ends the form however it was shown. If it was opened with ShowDialog and nothing
        ' set a DialogResult first, the caller receives Cancel rather than the OK that btnOK
        ' returns.
        If (e.KeyCode = Keys.Escape) Then Me.Close()
    End Sub

    ''' <summary>
    ''' Every text on the form is rebuilt each time the form loads, because nothing is kept between
    ''' openings. Two texts, lblVER_cap and the window caption, are derived from their designer
    ''' values, so running this handler again on the same instance would process already-processed
    ''' text.
    ''' </summary>
    Private Sub frmABOUT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The designer caption goes through pDisplayText with 506, and the result replaces it. The
        ' update handler later passes this already-processed caption, with 506 again, as its
        ' message box title.
        btnAppUpdate.Text = pDisplayText(btnAppUpdate.Text, 506)
        'set icon
        Me.picICO.Image = frmMAIN.picINFO.Image
        'set app.name
        Me.lblAPP.Text = My.Application.Info.ProductName
        'set program note
        Me.lblD.Text = pDisplayText(My.Application.Info.Description, 234)
        'set text
        Me.lblL.Text = pDisplayText("This software is freeware. Use at your own risk.", 240)
        'set text
        Me.txtDIS.Text = pDisplayText(Me.txtDIS.Text, 241)
        'set version
        Me.lblVER.Text = My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString
        'set program copyright
        Me.lblPROG.Text = pDisplayText(My.Application.Info.Copyright, 239)
        'set text
        Me.lblC.Text = "Made in The Netherlands, European Union (EU)."
        ' With AcceptButton set, Enter presses btnOK wherever the focus is. Because btnOK carries
        ' DialogResult.OK, a click closes a modal instance and reports OK to the ShowDialog caller
        ' without needing a Click handler.
        Me.AcceptButton = Me.btnOK
        Me.btnOK.DialogResult = Windows.Forms.DialogResult.OK
        ' The credits are built by one assignment followed by appends. The first assignment
        ' replaces any designer text in txtINFO, and each later piece starts with vbCrLf, so every
        ' entry sits on its own line. Addresses that the box shows as links are routed to
        ' txtINFO_LinkClicked.
        Me.txtINFO.Text = "This application was written in VB.Net Express 2013 (by Microsoft):" + vbCrLf
        Me.txtINFO.Text = Me.txtINFO.Text + "http://www.microsoft.com/visualstudio/eng/products/visual-studio-express-products" + vbCrLf
        ' Each icon credit is one line holding a source name, an address and a license. The
        ' numbers are part of the literal strings, so adding or removing an entry means editing
        ' the numbers of the following strings by hand.
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "This application uses icons from:"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "1.  Pixel Fern (http://pixelfern.example) License: Free for commercial use"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "2.  Hana Moriya (http://hanamoriya.example/) License: Creative Commons (Attribution 3.0 Unported)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "3.  Icojam (http://www.icojam.com) License: Free for commercial use"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "4.  Double-J designs (http://www.doublejdesign.co.uk/) License: Creative Commons (Attribution 3.0 Unported)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "5.  Smoothedge Studio (http://smoothedge.example) License: Creative Commons (Attribution-Noncommercial 3.0 Unported)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "6.  Iconshock (http://www.iconshock.com) License: Free for personal use"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "7.  Daniel Verano (http://danielverano.example/) License: LGPL"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "8.  Tropic Palette (http://tropicpalette.example) License: Attribution-Non-Commercial 3.0 Netherlands"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "9.  Custom Icon Design (http://www.customicondesign.com) License: Free for non commercial use"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "10. Jonas Carr (http://www.doublejdesign.co.uk/) License: Free for commercial use"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "11. Evan Cortez (http://evancortez.example/) License: LGPL"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "12. Gnome Project (http://art.gnome.org/themes/icon) License: GPL"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "13. FatCow Web Hosting (http://www.fatcow.com/) License: Creative Commons (Attribution 3.0 United States)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "14. Custom Icon Design (http://www.customicondesign.com) License: Free for personal use"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "15. Brightfold (http://brightfold.example) License: Creative Commons (Attribution-Noncommercial-Share Alike 3.0 Unported)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "16. Icons Land (http://www.icons-land.com) License: Free for commercial use"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "17. Eli Marsh (http://www.elimarsh.example/) License: Free for commercial use"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "18. Oxygen Team (http://www.oxygen-icons.org/) License: Creative Commons (Attribution-NonCommercial-NoDerivs 2.5 Generic)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "19. Momenticons (http://momentumdesignlab.com) License: Creative Commons (Attribution 3.0 Unported)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "20. Reed Chapman (http://www.reedchapman.example) License: Creative Commons (Attribution 3.0 Unported)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "21. Visual Pharm (http://icons8.com/) License: Creative Commons Attribution-No Derivative Works 3.0 Unported"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "22. Simon Hale (http://simonhale.example/) License: Creative Commons (Attribution 3.0 Unported)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "22. Miles Jarvis (http://www.milesjarvis.example/about/) License: Creative Commons (Attribution 2.5 Generic)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "22. Adrian Moss (http://adrianmoss.example/) License: GPL"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "23. Interactivemania (http://www.interactivemania.com) License: Creative Commons Attribution-No Derivative Works 3.0 Unported"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "24. Jordan Sage (http://sagedesign.example) License: Free for commercial use"
        ' The two vbCrLf leave one blank line between the icon credits and the sample-code
        ' credits, the same gap used before the theory section.
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + vbCrLf + "This application uses sample code of:"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "1.  Salted password hashing with PBKDF2-SHA1 by jdoe AT mail.example (http://crackstation.net/hashing-security.htm)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "2.  DataGridViewPrinter Class By Samir Haddad (http://www.codeproject.com/Articles/13678/The-DataGridViewPrinter-Class)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "3.  Number-of-months-between-two-datetimes (http://stackoverflow.com/questions/12690926/get-the-number-of-months-between-two-datetimes)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "4.  Listview Watermark by codewright (http://www.planet-source-code.com/vb/scripts/ShowCode.asp?txtCodeId=7394&lngWId=10)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "5.  ListView Group Sorter By Peter Lund (http://www.codeproject.com/Articles/39041/ListView-Group-Sorter)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "6.  Drag and Drop ListView row reordering By Dennis Bright (http://www.codeproject.com/Articles/4576/Drag-and-Drop-ListView-row-reordering)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "7.  Mousewheel Scrollable Print Preview Control (http://www.wdonline.com/downloads/print-preview-control/)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "8.  How to detect a touch screen on Windows (http://blogs.msdn.com/b/netcfteam/archive/2006/10/02/platform-detection-iii_3a00_-how-to-detect-a-touch-screen-on-windows-ce-in-.net-cf.aspx)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "9.  Create and maintain vCalendar information By quietdev (http://www.codeproject.com/Articles/3634/NET-class-to-create-and-maintain-vCalendar-inform)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "10. Disable close button in Windows forms (http://social.msdn.microsoft.com/Forums/vstudio/en-US/eba7b0a1-4455-4bea-b5ec-f9d5731e1449/how-to-disable-the-close-button-in-vbnet-windows-form?forum=vbgeneral)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "11. SQL Injection Attacks and Some Tips on How to Prevent Them By Connor Reid (http://www.codeproject.com/Articles/9378/SQL-Injection-Attacks-and-Some-Tips-on-How-to-Prev)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "12. Column sorter (http://www.sortnotes.example/2009/05/vbnet-how-to-sort-listview-by-clicked.html)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "13. Save Win Size/Pos (http://winnotes.example/2012/02/vbnet-remember-application-window-size.html)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "14. Parts of Statistical Calculator v2.1 By Nathan Crowley (http://www.planetsourcecode.com/vb/scripts/showcode.asp?lngWId=1&txtCodeId=48446)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "15. Linear Interpolation by Oliver Grant (http://www.codekeep.net/snippets/6a3c60ac-a058-497d-85a4-7307ae070b78.aspx)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "16. MSChart standart deviation (http://social.msdn.microsoft.com/Forums/vstudio/en-US/50d833a2-502e-4cbb-ab38-bd0f81838149/mschart-standart-deviation)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "17. GetSlope and GetIntercept (http://pastebin.com/x0pLSTrs)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "18. Calculate Regressions for Least Squares Method by Ramon Ortega (http://www.a1vbcode.com/app-3220.asp)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "19. Choosing the best trendline for your data (http://office.microsoft.com/en-gb/help/choosing-the-best-trendline-for-your-data-HP005262321.aspx)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "20. Print charts (http://social.msdn.microsoft.com/Forums/vstudio/en-US/1067cc1f-0834-433e-8763-89f228f00c70/printed-chart-looks-different-to-that-on-screen?forum=MSWinWebChart)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "21. The PageSetupDialog Control (http://visualbasic.w3computing.com/vb2008/16/4.pagesetupdialog.php)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "22. String Encryption by Kevin Hollis (http://www.devarticles.com/c/a/VB.Net/String-Encryption-With-Visual-Basic-.NET/)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "23. Sort a DataTable (http://www.daniweb.com/software-development/vbnet/threads/215317/how-to-sort-a-datatable)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "24. File Icons and List view (http://stackoverflow.com/questions/2086243/file-icons-and-list-view)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "25. Convert a byte array to an Image (http://imagebytes.example/2008/08/convert-image-to-byte-array-and-vice.html)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "26. Delete items from an array (http://stackoverflow.com/questions/3448103/how-can-i-delete-an-item-from-an-array-in-vb-net)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "27. Export datatable to CSV format By arun mehta (http://www.codeproject.com/Tips/591034/Simplest-code-to-export-a-datatable-into-csv-forma)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "28. Save and Load Objects from XML Files by Quillon (http://www.planet-source-code.com/vb/scripts/showcode.asp?lngWId=10&txtCodeId=6479)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "29. DataGridView to CSV File by Lucas Brandt (http://stackoverflow.com/questions/6686852/datagridview-to-csv-file)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "30. Check for update feature (http://updatetips.example/2008/05/adding-check-for-update-option-in-csharp/)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "31. EnsureVisible for ListViewSubItem (http://www.codeproject.com/Articles/29796/EnsureVisible-for-ListViewSubItem)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "32. How to validate GUID in .NET by Trevor Lind (http://stackoverflow.com/questions/2370689/how-to-validate-guid-in-net)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "33. Creating vCard by Henrik Vale (http://weblogs.asp.net/henrikvale/archive/2009/08/09/creating-vcard-with-image-in-net.aspx)"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "34. VCard reader/writer by Weiming (http://www.codeproject.com/Articles/17393/vCard-Reader-with-Lightweight-Approach)"
        ' This section follows the same pattern: a blank line, a heading, then one numbered line
        ' per entry.
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + vbCrLf + "This application uses theory and graphics of:"
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf + "1. Scatter Plots and Models by Laura Bennett (http://www.regentsprep.org/regents/math/algtrig/ATS4/ScatterTrends.htm)"
        ' The closing vbCrLf leaves an empty last line after the final entry.
        Me.txtINFO.Text = Me.txtINFO.Text + vbCrLf
        'fix caption
        Me.lblVER_cap.Text = StrConv(pDisplayText(Me.lblVER_cap.Text, 182), VbStrConv.ProperCase) + ":"
        'set text
        Me.Text = pDisplayText(Me.Text, 74) + " " + My.Application.Info.ProductName
    End Sub

    ''' <summary>
    ''' e.LinkText is the link as it appears in the text. ShellOpen hands it to the desktop, which
    ''' opens http addresses in the default browser.
    ''' </summary>
    Private Sub txtINFO_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles txtINFO.LinkClicked
        ShellOpen(e.LinkText)
    End Sub

    Private Sub frmABOUT_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' The Graphics object belongs to this paint event, so the border is drawn again on every
        ' repaint, for example after the form is uncovered or resized.
        Dim g As Graphics = e.Graphics
        ' A 2-pixel pen is centred on the rectangle's edge. About one pixel falls outside
        ' txtINFO's bounds and stays visible, while the inner pixel lies under the child control
        ' and is hidden by it.
        Dim gPen As New Pen(SystemColors.ControlDark, 2)
        ' The rectangle is built from txtINFO's Location and Size, so the frame follows the box
        ' when it is moved or resized in the designer, as long as the box sits directly on the
        ' form.
        g.DrawRectangle(gPen, New Rectangle(Me.txtINFO.Location, Me.txtINFO.Size))
        ' A new pen is created on every paint, so it is disposed here before the handler returns.
        gPen.Dispose()
        gPen = Nothing
        g.Dispose()
        g = Nothing
    End Sub

    ''' <summary>
    ''' Opens a fixed project address written into the code, not a link stored in the link label
    ''' itself.
    ''' </summary>
    Private Sub lnkWWW_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWWW.LinkClicked
        Try
            ShellOpen("http://projects.example/medrec/")
        Catch ex As Exception
            ' Failures are reported, not rethrown. The caption joins the form's Name with this
            ' method's name, read through reflection. The message adds the exception's Source and
            ' the name of the method that threw, in square brackets.
            MessageBox.Show(ex.Message + Environment.NewLine + Environment.NewLine + "[" + ex.Source + "/" + ex.TargetSite.Name + "]", Me.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Checks for a newer release. clsAppUpdate is created and asked for the latest online version,
    ''' which is then compared with the version of the running assembly. Only two outcomes show
    ''' anything: a Yes/No prompt that opens UpdateURL on Yes, or an information box saying this
    ''' version is current.
    ''' </summary>
    Private Sub btnAppUpdate_Click(sender As Object, e As EventArgs) Handles btnAppUpdate.Click
        Dim AppUpdate As clsAppUpdate = New clsAppUpdate
        Dim thisVersion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Try
            ' Nothing is compared until this call returns. Any exception it raises skips straight
            ' to the Catch block below.
            AppUpdate.CheckForUpdate(False)
            ' If no online version was obtained, the handler ends silently, with neither the
            ' prompt nor the up-to-date message.
            If AppUpdate.LatestVersionOnline IsNot Nothing Then
                If (thisVersion.CompareTo(AppUpdate.LatestVersionOnline) < 0) Then
                    'Ask the user if they would like to update
                    If DialogResult.Yes = MessageBox.Show(pDisplayText("Download the new version (opens MedRec website)?", 503), pDisplayText("A new version of MedRec is available.", 502), MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then
                        'Open the browser
                        ShellOpen(AppUpdate.UpdateURL)
                    End If
                Else
                    'Current version running
                    MessageBox.Show(pDisplayText("You are currently running the latest version of MedRec.", 507), pDisplayText(btnAppUpdate.Text, 506), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            ' The reference is cleared only on the success path. When an exception occurs, the
            ' local variable simply goes out of scope.
            AppUpdate = Nothing
        Catch ex As Exception
            ' The caption uses the declaring type's name, frmABOUT, rather than the form's Name
            ' property that lnkWWW_LinkClicked uses. The two captions differ only if Name is
            ' changed.
            MessageBox.Show(ex.Message + Environment.NewLine + Environment.NewLine + "[" + ex.Source + "/" + ex.TargetSite.Name + "]", System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
