' The form's controls are declared here: filter combo boxes with labels, view and cancel buttons,
' an auto-refresh check box with a numeric interval, nested split containers holding the dealer,
' portfolio and position grids, and context menus for copy, colour and font items. Fields beside
' them keep per-form state: a timer, the chosen table, last row and column per grid, sort column
' and order per grid, up and down colours, and the whrstr string fields. The constructor builds
' the controls, and Dispose releases the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDeltaView
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblTable As System.Windows.Forms.Label
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents lblDealer As System.Windows.Forms.Label
    Friend WithEvents comboTable As System.Windows.Forms.ComboBox
    Friend WithEvents buttonView As System.Windows.Forms.Button
    Friend WithEvents comboSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents comboDealer As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvPosition As System.Windows.Forms.DataGridView
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents ContextMenuPortfolio As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuDealer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuDealerCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvDealers As System.Windows.Forms.DataGridView
    Friend WithEvents dgvPortfolio As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuPosition As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents comboExchange As System.Windows.Forms.ComboBox
    Friend WithEvents lblExchange As System.Windows.Forms.Label
    Friend WithEvents comboSegment As System.Windows.Forms.ComboBox
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Friend WithEvents comboFO As System.Windows.Forms.ComboBox
    Friend WithEvents lblFO As System.Windows.Forms.Label
    Friend WithEvents BackColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForeColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents comboQty As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents comboExpiry As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutoRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents comboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents numAutoRefreshInterval As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' This is a Windows Forms timer, so its Tick event runs on the UI thread. It is created by the
    ''' field initializer, before the constructor calls InitializeComponent.
    ''' </summary>
    Dim otimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' The table selection starts as ePosTable.eNet until other code changes it.
    ''' </summary>
    Dim table As ePosTable = ePosTable.eNet

    ''' <summary>
    ''' Each numbered row and column pair starts at 0, the default for Integer.
    ''' </summary>
    Dim lastr1, lastr2, lastr3, lastr4 As Integer
    Dim lastc1, lastc2, lastc3, lastc4 As Integer
    ''' <summary>
    ''' The sort columns are Nothing until assigned. Each SortOrder starts at its default of 0,
    ''' which is SortOrder.None.
    ''' </summary>
    Dim dgvSortColDealer, dgvSortColPortfolio, dgvSortColPosition As DataGridViewColumn
    Dim dgvSortAscDescDealer, dgvSortAscDescPortfolio, dgvSortAscDescPosition As SortOrder


    ''' <summary>
    ''' Without an As clause, these public fields are typed Object and hold boxed Color values. The
    ''' up colour is a light green and the down colour a light red.
    ''' </summary>
    Public Upcolor = Color.FromArgb(128, 255, 128)
    Public Downcolor = Color.FromArgb(255, 128, 128)

    ''' <summary>
    ''' These strings start empty rather than Nothing and belong to each form instance.
    ''' </summary>
    Dim whrstrExchange As String = ""
    Dim whrstrSegment As String = ""
    Dim whrstrFO As String = ""
    Dim whrstrSymbol As String = ""
    Dim whrstrExpiry As String = ""
    Dim whrstrGroup As String = ""
    Dim whrstrDealer As String = ""
    Dim whrstrQty As String = ""
    Dim boolGroup As Boolean = False

    Dim whrstrMargin As String = ""
    Dim whrstrPosDealers As String = ""
    Dim whrstrPosPortfolio As String = ""
    Dim whrstrPosPosition As String = ""

    ''' <summary>
    ''' Field initializers run before this body, so every control field is Nothing until
    ''' InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base form dispose even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from finalization, so managed components are
            ' left alone. The components container may also be Nothing if the designer never
            ' created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
