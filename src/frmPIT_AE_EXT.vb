' Declares the controls and a few state fields of a Windows Forms window built around a chart, a
' toolbar with view menu items, a statistics panel and a status strip. Each control field is
' declared WithEvents, so handler methods in other parts of this partial class can attach with
' Handles clauses. The constructor calls InitializeComponent before anything else can touch these
' fields. Dispose releases the designer's component container and then always hands off to the
' base Form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPIT_AE_EXT
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Being WithEvents, assigning a new object to any of these fields moves the Handles-bound
    ''' handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents tstEPIT As System.Windows.Forms.ToolStrip
    Friend WithEvents tstEPIT_PITDS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstEPIT_Sep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_EPIT_VIEW As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tst_EPIT_PRT As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_EPIT_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_EPIT_VIEW_ALL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tst_EPIT_VIEW_MONTH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tst_EPIT_VIEW_YEAR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tst_EPIT_ZIN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_EPIT_ZO As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_EPIT_COPY As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_EPIT_SAVE As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_EPIT_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstEPIT_EVENTS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tst_EPIT_VIEW_Sep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_EPIT_VIEW_VAL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tst_EPIT_VIEW_GL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tst_EPIT_VIEW_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_EPIT_VIEW_SAVEVIEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tst_EPIT_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tst_EPIT_VIEW_SETDATERANGE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tst_EPIT_VIEW_Sep2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Chart control from the System.Windows.Forms.DataVisualization.Charting library.
    ''' </summary>
    Friend WithEvents chartPIT As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents pnlSTAT As System.Windows.Forms.Panel
    Friend WithEvents chkAVE As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grpTREND As System.Windows.Forms.GroupBox
    Friend WithEvents chkTREND_DER As System.Windows.Forms.CheckBox
    Friend WithEvents numTREND As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFC As System.Windows.Forms.Label
    Friend WithEvents lblTYPE As System.Windows.Forms.Label
    Friend WithEvents cboTREND As System.Windows.Forms.ComboBox
    Friend WithEvents grpSTAT_MA As System.Windows.Forms.GroupBox
    Friend WithEvents numMA As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMA_P As System.Windows.Forms.Label
    Friend WithEvents grpSTDEV As System.Windows.Forms.GroupBox
    Friend WithEvents rdbST_3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbST_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbST_1 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSTAT As System.Windows.Forms.Label
    Friend WithEvents lblSLOPE As System.Windows.Forms.Label
    Friend WithEvents lblSLOPE_I As System.Windows.Forms.Label
    Friend WithEvents tstEPIT_STAT As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHLP As System.Windows.Forms.Button
    Friend WithEvents tst_EPIT_VIEW_RESETDATERANGE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ssPOS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssPOSCLICK As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssSPRING As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' These fields use short type names, so they depend on System.Windows.Forms being imported at
    ''' project level.
    ''' </summary>
    Friend WithEvents mnuADVVIEW As ContextMenuStrip
    Friend WithEvents mnuCOPYTOUSR As ToolStripMenuItem
    Friend WithEvents mnuDUP As ToolStripMenuItem

#Region "user-defined enum and class and variable"
    ''' <summary>
    ''' Class-level Dim fields are Private and start as False, Nothing or a default structure until
    ''' code sets them.
    ''' </summary>
    Dim LOADING As Boolean
    ''' <summary>
    ''' Holds a value of the modVAR.sCUSTOMDATERANGE type; as a form field it lives as long as the
    ''' form instance.
    ''' </summary>
    Dim CUSTOM_DATERANGE As modVAR.sCUSTOMDATERANGE
    'TO STORE XAXIS DATETIME AND UNIT STRING. REQUIRED FOR CHART TITLE AND XAXIS LABEL
    Dim DATE_TEXT As String
    Dim UNIT_TEXT As String

    ''' <summary>
    ''' Starts False, so any behaviour gated on this flag is off until code turns it on.
    ''' </summary>
    Dim ENABLEUSERSELECTION As Boolean
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents fields hold live controls before any
    ''' other code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally ensures MyBase.Dispose still runs even if disposing the component container
        ' throws.
        Try
            ' The disposing flag is False on the finalizer path, where managed objects must not be
            ' touched. The Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing the same flag along lets the base Form release its own handles and child
            ' controls in the same way.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
