' Declares the main window's form class: its constructor, its disposal, the controls it holds, and
' private state used by its other members. Construction runs InitializeComponent. Disposal
' releases the components container before handing off to the base Form. Every control is a Friend
' WithEvents field, so handlers declared with Handles clauses on that field attach whenever the
' field is assigned and detach when it is reassigned. The private fields fall into two groups:
' physician entry state, and overview and print-preview state. Both groups persist across event
' handlers for the life of the form.
Imports System.Data.SqlServerCe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Put any extra setup after InitializeComponent. The control fields below are declared without
    ''' New, so they stay Nothing until something assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose still runs if disposing the container throws,
        ' so the base Form's own cleanup is never skipped.
        Try
            ' disposing is False when the call comes from the finalizer, where other managed
            ' objects must not be touched. The Nothing check guards against a container that was
            ' never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because each control is a WithEvents field, replacing the object it points to moves every
    ''' Handles-bound event handler to the new object.
    ''' </summary>
    Friend WithEvents tst_MAN_MEDICINE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuENTRY_ADDAPO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COL_TWO As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_THREE As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgOVERVIEW As System.Windows.Forms.ImageList
    Friend WithEvents chkOUTLOOK As System.Windows.Forms.CheckBox
    Friend WithEvents pnlUSERS As System.Windows.Forms.Panel
    Friend WithEvents picUSERS As System.Windows.Forms.PictureBox
    Friend WithEvents lnkUSERS As System.Windows.Forms.LinkLabel
    Friend WithEvents tst_MAN_Sep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuENTRY_COND_COPY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dtENTRY As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtENTRY_TIME As System.Windows.Forms.DateTimePicker
    Friend WithEvents tst_MAN_OVERVIEWS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlSEARCH As System.Windows.Forms.Panel
    Friend WithEvents lstSEARCH As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpSEARCH As System.Windows.Forms.GroupBox
    Friend WithEvents btnSEARCH As System.Windows.Forms.Button
    Friend WithEvents txtSEARCH As System.Windows.Forms.TextBox
    Friend WithEvents picSEARCHICO As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSEARCH As System.Windows.Forms.Label
    Friend WithEvents tst_MAN_SEARCH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COL_COND_ITEMS_ITEM2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuENTRY_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCHILDREN_OPENFILE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COL_EXTRA As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuCHILDREN_OPENREC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCHILDREN_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlSEARCH2 As System.Windows.Forms.Panel
    Friend WithEvents picSEARCH As System.Windows.Forms.PictureBox
    Friend WithEvents lnkSEARCH As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlVPO As System.Windows.Forms.Panel
    Friend WithEvents picVPO As System.Windows.Forms.PictureBox
    Friend WithEvents lnkVPO As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlENTRY As System.Windows.Forms.Panel
    Friend WithEvents lblENTRYNAME As System.Windows.Forms.Label
    Friend WithEvents btnPRT As System.Windows.Forms.Button
    Friend WithEvents pnlOVERPRT As System.Windows.Forms.Panel
    Friend WithEvents pnlOP_TEMPLATES As System.Windows.Forms.Panel
    Friend WithEvents lnkADV As System.Windows.Forms.LinkLabel
    Friend WithEvents picB4 As System.Windows.Forms.PictureBox
    Friend WithEvents lnkPH As System.Windows.Forms.LinkLabel
    Friend WithEvents picB3 As System.Windows.Forms.PictureBox
    Friend WithEvents lnkTH As System.Windows.Forms.LinkLabel
    Friend WithEvents picB2 As System.Windows.Forms.PictureBox
    Friend WithEvents picB1 As System.Windows.Forms.PictureBox
    Friend WithEvents lnkMUH As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkCMU As System.Windows.Forms.LinkLabel
    Friend WithEvents picB0 As System.Windows.Forms.PictureBox
    Friend WithEvents picOVERPRT_INFO As System.Windows.Forms.PictureBox
    Friend WithEvents pnlOVERPRT_TITLE As System.Windows.Forms.Panel
    Friend WithEvents lblVPO As System.Windows.Forms.Label
    Friend WithEvents pnlOP_ADV As System.Windows.Forms.Panel
    Friend WithEvents pnlADV_CTRLS As System.Windows.Forms.Panel
    Friend WithEvents trvOVERVIEW_p3 As System.Windows.Forms.TreeView
    Friend WithEvents trvOVERVIEW_p2 As System.Windows.Forms.TreeView
    Friend WithEvents trvOVERVIEW_p1 As System.Windows.Forms.TreeView
    Friend WithEvents trvOVERVIEW As System.Windows.Forms.TreeView
    Friend WithEvents tstOP_ADV As System.Windows.Forms.ToolStrip
    Friend WithEvents tst_OV_TEMPLATES As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_OV_Sep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_OV_PP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_OV_PRINT As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_OV_PS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_OV_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_PV_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_OV_EXP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_OV_CC As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_OV_KEYS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_OV_RECS As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' Being WithEvents, any Handles-bound grid handlers stop firing for the old grid as soon as
    ''' this field is pointed at another DataGridView.
    ''' </summary>
    Friend WithEvents dgvOVERVIEW As System.Windows.Forms.DataGridView
    Friend WithEvents lblADV As System.Windows.Forms.Label
    Friend WithEvents lblPH As System.Windows.Forms.Label
    Friend WithEvents lblTH As System.Windows.Forms.Label
    Friend WithEvents lblMUH As System.Windows.Forms.Label
    Friend WithEvents lblCMU As System.Windows.Forms.Label
    Friend WithEvents tst_OV_COLS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstCOND As System.Windows.Forms.ToolStrip
    Friend WithEvents tstCOND_ADD As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstCOND_DEL As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstCOND_Sep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstCOND_ITEMS As System.Windows.Forms.ToolStrip
    Friend WithEvents tstCOND_ITEM_ADD As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstCOND_ITEM_Sep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstCOND_ITEM_DEL As System.Windows.Forms.ToolStripButton
    Friend WithEvents picINFO As System.Windows.Forms.PictureBox
    Friend WithEvents picLOGO As System.Windows.Forms.PictureBox
    Friend WithEvents lblMOTTO As System.Windows.Forms.Label
    Friend WithEvents picWM As System.Windows.Forms.PictureBox
    Friend WithEvents imgLWITEMSIZE As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A BackgroundWorker runs its DoWork handler on a thread-pool thread. Its ProgressChanged and
    ''' RunWorkerCompleted handlers are raised back on the UI context, so only those two may touch
    ''' the form's controls.
    ''' </summary>
    Friend WithEvents bwAppUpdate As System.ComponentModel.BackgroundWorker

#Region " Variables: Physician Entries"
    'Other
    Private WithEvents lstCONDITIONS As New clsLVdd
    ''' <summary>
    ''' These Boolean flags start False, since Visual Basic zero-initialises fields. They keep state
    ''' between event handlers, not per call, so a flag set in one handler stays set until some
    ''' handler clears it.
    ''' </summary>
    Private bLOADING_RECS As Boolean
    Private bLOADING_RECS_PHYSICIAN As Boolean
    Private bAPP_START As Boolean
    ''' <summary>
    ''' Starts at the enum's default value of 0, which need not match any named member until code
    ''' assigns it.
    ''' </summary>
    Private ENTRYCHILDREN_FILES_CALLER As modVAR.eFILES_MNU_CALLER
    Private bENTRY_CHANGEDBYUSER As Boolean
#End Region

#Region " Variables: OVERVIEW/ OVERVIEW_PRINT PREVIEW"
    ''' <summary>
    ''' Starts False, like the other flags. It stays set between calls until some member resets it.
    ''' </summary>
    Private OP_ADV_BUSY As Boolean

    'Print
    Private WithEvents OP_ADV_MyPrintDocument As New System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Also created at construction and shared for the form's lifetime. Page settings chosen in it
    ''' therefore remain available to later print or preview calls.
    ''' </summary>
    Private WithEvents OP_ADV_PgStpDlg As New PageSetupDialog

    'Colors, Selection
    Private OP_ADV_SHOWGUIDKEYS As Boolean
    ''' <summary>
    ''' Starts as Nothing, not an empty string, so any comparison against it must allow for the
    ''' unset case.
    ''' </summary>
    Private OP_ADV_LASTCHECKEDNODE As String

    'OverView Printing
    Private OP_ADV_MyDataGridViewPrinter As clsDataGridViewPrinter
    ''' <summary>
    ''' Starts False and keeps its value across calls.
    ''' </summary>
    Private CONDITION_ITEM_LABEL_EDIT As Boolean
#End Region

End Class
