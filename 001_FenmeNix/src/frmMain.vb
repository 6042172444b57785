' Designer-side partial class of the main window: it declares the form's controls (toolbars,
' database combo boxes, a grid of timing columns, a colored log box and a waveform chart) and the
' state the rest of the form shares. Field initializers run before the constructor body, so the IR
' device file, UDP link, CCF form, Crestron driver and port-watcher thread all exist before
' InitializeComponent builds the controls. The TextStyle fields are the log box's palettes.
' Dispose releases the designer's component container before the base form.
Imports System.IO
Imports System.Threading
Imports Newtonsoft.Json
Imports System.Management
Imports FastColoredTextBoxNS

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in this class bind to these controls with Handles
    ''' clauses. The instances are assigned when InitializeComponent runs in the constructor.
    ''' </summary>
    Friend WithEvents btnCleanup As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveSelected As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDisableTooltips As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopyCCF As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDatabaseSend As System.Windows.Forms.Button
    Friend WithEvents cboCommand As System.Windows.Forms.ComboBox
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents cboCodeSet As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboManufacturer As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboDeviceType As System.Windows.Forms.ComboBox
    Friend WithEvents lblDeviceType As System.Windows.Forms.Label
    Friend WithEvents dlgOpenDatabase As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tabImages As System.Windows.Forms.ImageList
    Friend WithEvents lblDBCommand As System.Windows.Forms.Label
    Friend WithEvents txtDBCommand As System.Windows.Forms.TextBox
    Friend WithEvents btnDBCopyCommand As System.Windows.Forms.Button
    Friend WithEvents btnDBTest As System.Windows.Forms.Button
    Friend WithEvents cboDBCommand As System.Windows.Forms.ComboBox
    Friend WithEvents lblDBCommandName As System.Windows.Forms.Label
    Friend WithEvents cboDBModel As System.Windows.Forms.ComboBox
    Friend WithEvents lblDBModel As System.Windows.Forms.Label
    Friend WithEvents cboDBManufacturer As System.Windows.Forms.ComboBox
    Friend WithEvents lbDBManufacturer As System.Windows.Forms.Label
    Friend WithEvents cboDBType As System.Windows.Forms.ComboBox
    Friend WithEvents lblDBType As System.Windows.Forms.Label
    Friend WithEvents btnDBBrowse As System.Windows.Forms.Button
    Friend WithEvents btnDBAddSingle As System.Windows.Forms.Button
    Friend WithEvents btnDBAddAll As System.Windows.Forms.Button
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnToolbarAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnToolbarLearn As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnToolbarSort As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Because colTest is a DataGridViewButtonColumn, clicks on its cells arrive as grid cell
    ''' events, not as a Button.Click.
    ''' </summary>
    Friend WithEvents colTest As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colFunctionID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMinRepeats As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHeaderLength As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRepeaterLength As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCarrier As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colObject As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The log is a FastColoredTextBox, which is why its coloring is done with the TextStyle
    ''' objects declared below.
    ''' </summary>
    Friend WithEvents txtLog As FastColoredTextBoxNS.FastColoredTextBox
    Friend WithEvents cmnuLog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuClearLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoToEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyCFLinkCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnToolbarDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents tabWave As System.Windows.Forms.TabPage
    Friend WithEvents chartWave As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents cmnuMultipleIRFunctions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMultipleRepeat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportCrestron As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAsCrestron As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultipleDelete As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' An untyped ArrayList holds Object items, so code reading from it must cast each entry.
    ''' </summary>
    Public AutoCompleteMatches As New ArrayList
    ''' <summary>
    ''' The path is built by plain concatenation onto the application's install folder, so the file
    ''' is expected beside the executable.
    ''' </summary>
    Private m_AutoCompleteFile As String = My.Application.Info.DirectoryPath + "\autocomplete.csv"
    ''' <summary>
    ''' Declaring these with WithEvents means that assigning a new instance moves any Handles-bound
    ''' event handlers to the new object automatically.
    ''' </summary>
    Public WithEvents IRFile As New IRDeviceFile()
    ''' <summary>
    ''' Constructing the Thread does not start it; Start must be called exactly once, because a
    ''' finished Thread cannot be restarted.
    ''' </summary>
    Private comWatcher As New Thread(AddressOf WatchComPort)
    Private AppClosing As Boolean = False
    Private m_PortCount As Integer = 0
    Private m_ByteFields As New List(Of ByteBox)
    Private m_CCF As String
    Private m_CellStyleLearnt As DataGridViewCellStyle
    Public FormCCF As New frmCCF
    Private _crestronDriver As New CrestronIRDriver
    Private WithEvents UDP As New UDPComms

    ''' <summary>
    ''' The event starts unsignaled, so the first WaitOne blocks until Set is called. Each Set
    ''' releases a single waiter and then resets, so one acknowledgement satisfies one wait.
    ''' </summary>
    Public AckWait As New AutoResetEvent(False)

    ' Define output window coloring rules
    Private dateStyle As New TextStyle(Brushes.White, Brushes.DimGray, FontStyle.Bold)
    ''' <summary>
    ''' A Nothing background brush draws no fill, so the line's own background shows through behind
    ''' the text.
    ''' </summary>
    Private labelStyle As New TextStyle(Brushes.Black, Nothing, FontStyle.Bold)
    ''' <summary>
    ''' An alpha of 100 out of 255 gives a translucent white highlight over whatever is already
    ''' painted beneath.
    ''' </summary>
    Private dataseparatorStyle As New TextStyle(Brushes.Gray, New SolidBrush(Color.FromArgb(100, 255, 255, 255)), FontStyle.Bold)
    Private portSeparatorStyle As New TextStyle(Brushes.IndianRed, New SolidBrush(Color.FromArgb(100, 255, 255, 255)), FontStyle.Bold)
    ''' <summary>
    ''' moduleSeparatorStyle and hexByteStyle use the same brushes and font, but they are separate
    ''' instances, so either can be restyled without affecting the other.
    ''' </summary>
    Private moduleSeparatorStyle As New TextStyle(Brushes.BlueViolet, New SolidBrush(Color.FromArgb(50, 202, 19, 255)), FontStyle.Regular)
    Private hexByteStyle As New TextStyle(Brushes.BlueViolet, New SolidBrush(Color.FromArgb(50, 202, 19, 255)), FontStyle.Regular)
    Private errorStyle As New TextStyle(Brushes.Red, Nothing, FontStyle.Bold)
    Private commandStyleR As New TextStyle(New SolidBrush(Color.FromArgb(255, 7, 83, 13)), Nothing, FontStyle.Bold)
    Private commandStyleQTC As New TextStyle(Brushes.Blue, Nothing, FontStyle.Bold)
    Private commandStyleRDEV As New TextStyle(New SolidBrush(Color.FromArgb(255, 84, 158, 12)), Nothing, FontStyle.Bold)
    Private commandStyleQTCCMD As New TextStyle(New SolidBrush(Color.FromArgb(255, 0, 170, 255)), Nothing, FontStyle.Bold)
    Private commandStyleQTCDEV As New TextStyle(New SolidBrush(Color.FromArgb(255, 21, 100, 139)), Nothing, FontStyle.Bold)
    Private commandStyleRCMD As New TextStyle(New SolidBrush(Color.FromArgb(255, 11, 171, 49)), Nothing, FontStyle.Bold)
    ''' <summary>
    ''' CFLinkStyle and CFLinkStyleFF differ only in foreground, white versus yellow, over the same
    ''' 150-alpha black background.
    ''' </summary>
    Private CFLinkStyle As New TextStyle(Brushes.White, New SolidBrush(Color.FromArgb(150, 0, 0, 0)), FontStyle.Bold)
    Private CFLinkStyleFF As New TextStyle(Brushes.Yellow, New SolidBrush(Color.FromArgb(150, 0, 0, 0)), FontStyle.Bold)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the call comes from the finalizer, where managed objects must
        ' not be touched. components is Nothing when the designer created no container-owned
        ' components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the window handle and child controls are released
        ' even when there is no component container.
        MyBase.Dispose(disposing)
    End Sub

End Class
