Imports System.Drawing.Drawing2D


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ValveSequenceForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so the component container
            ' is left alone and only the base class cleans up.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on both the disposing and finalizing paths, after the component container has
            ' been handled.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls with Handles clauses. Friend members can
    ''' be reached from elsewhere in the assembly, while Private ones stay inside this form.
    ''' </summary>
    Friend WithEvents ValveNumberBox As System.Windows.Forms.TextBox
    Private WithEvents SolutionLabel As System.Windows.Forms.Label
    Private WithEvents lblALTimage As System.Windows.Forms.Label
    Private WithEvents lblALTimageB As System.Windows.Forms.Label
    ''' <summary>
    ''' A Friend ImageList, so code elsewhere in the assembly can reach its images through this
    ''' form.
    ''' </summary>
    Friend WithEvents AltImageList As System.Windows.Forms.ImageList
    Friend WithEvents rtbNotes As System.Windows.Forms.RichTextBox
    Private WithEvents LoopBox As System.Windows.Forms.GroupBox
    Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents txtLEnd As System.Windows.Forms.TextBox
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents txtLC As System.Windows.Forms.TextBox
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents txtLStart As System.Windows.Forms.TextBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents StatusLabel As System.Windows.Forms.Label
    Private WithEvents StepContextMenu As System.Windows.Forms.ContextMenuStrip
    Private WithEvents mnuEditLoop As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAddLoop As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRemoveLoop As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ClearRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ClearColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents UnitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents PressureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents TimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents pnlR As System.Windows.Forms.Panel
    Private WithEvents lblPauseKeyInput As System.Windows.Forms.Label
    Private WithEvents lblPauseInput As System.Windows.Forms.Label
    Private WithEvents lblPauseKey As System.Windows.Forms.Label
    Private WithEvents lblPauseTime As System.Windows.Forms.Label
    Private WithEvents pnlL As System.Windows.Forms.Panel
    Private WithEvents lblAlt4 As System.Windows.Forms.Label
    Private WithEvents lblAlt3 As System.Windows.Forms.Label
    Private WithEvents lblAlt2 As System.Windows.Forms.Label
    Private WithEvents lblAlt1 As System.Windows.Forms.Label
    Private WithEvents lblFlush As System.Windows.Forms.Label
    Private WithEvents ttp1 As System.Windows.Forms.ToolTip
    Private WithEvents mnuMMHG As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuKPA As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuMBAR As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuPSI As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuMS As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSEC As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuMIN As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents lblAddValve As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuSetRows As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents lblS5A As System.Windows.Forms.Label
    ''' <summary>
    ''' The grid columns are Friend, unlike most of the controls, so other code in the assembly can
    ''' refer to them directly. SYNC and FLUSH are button columns and ALT is an image column; the
    ''' rest hold text.
    ''' </summary>
    Friend WithEvents colStep As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSYNC As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colValve As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSolution As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPressure As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFlow As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSpikeVolt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSpikeTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFLUSH As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colALT As System.Windows.Forms.DataGridViewImageColumn
    Private WithEvents txtFlow As System.Windows.Forms.TextBox
    Friend WithEvents mnuInsertRow As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmbVP As System.Windows.Forms.ComboBox
    Private WithEvents Label5 As System.Windows.Forms.Label

    ''' <summary>
    ''' Holds the arguments of a mouse event so they can be read after that event has finished; it
    ''' stays Nothing until one is stored.
    ''' </summary>
    Private _lastMouseArgs As System.Windows.Forms.MouseEventArgs
    ' Sequence data
    Public unitsTime As String
    ''' <summary>
    ''' Like unitsTime, the pressure and flow unit strings start as Nothing until they are assigned.
    ''' </summary>
    Public unitsPress As String
    Public unitsFlow As String
    Public tubingSize As Integer
    Public solution0 As String
    ''' <summary>
    ''' Each form instance creates its own SequenceData when the form is constructed.
    ''' </summary>
    Public seqData As New SequenceData

    ''' <summary>
    ''' In Visual Basic the 32 is the upper bound, so the array has 33 slots, indexed 0 to 32.
    ''' </summary>
    Public valves(32) As Valve
    ''' <summary>
    ''' A Byte, so it can only hold values from 0 to 255.
    ''' </summary>
    Public valvesALT As Byte

    ''' <summary>
    ''' Starts at the origin (0, 0) until a drag sets it.
    ''' </summary>
    Public DragOffset As New Point(0, 0)

    ''' <summary>
    ''' False by default.
    ''' </summary>
    Private PropertyBox_Drag As Boolean

    ''' <summary>
    ''' The gradient runs diagonally across a 1000 by 1000 square and repeats beyond it, so larger
    ''' areas show the pattern again rather than staying one colour.
    ''' </summary>
    Private _gradientBrush As New LinearGradientBrush(New Point(0, 0), New Point(1000, 1000), Color.White, Color.AliceBlue)
    ''' <summary>
    ''' Fully opaque, because the alpha is 255, and a medium gray with all three channels at 100.
    ''' </summary>
    Private _grayBrush As New SolidBrush(Color.FromArgb(255, 100, 100, 100))
    Private _mainLabelFont As New Font("Arial", 12)
    ''' <summary>
    ''' An alpha of 100 out of 255 makes this fill partly transparent, so whatever was drawn
    ''' underneath still shows through.
    ''' </summary>
    Private brhFluid As New SolidBrush(Color.FromArgb(100, 80, 200, 255))
    ''' <summary>
    ''' Uses the same partial alpha of 100 as brhFluid but a different colour, so it is also
    ''' see-through.
    ''' </summary>
    Private brhFluid1 As New SolidBrush(Color.FromArgb(100, 80, 200, 50))
    ''' <summary>
    ''' Nothing until a bitmap is assigned.
    ''' </summary>
    Private _psBitmap As Bitmap
    ''' <summary>
    ''' Both Graphics fields are declared on one line and both start as Nothing.
    ''' </summary>
    Private _psGraphics, _psGraphicsBuffer As Graphics
    ''' <summary>
    ''' Opaque, with blue at 254 instead of 255, so this colour is not equal to Color.White even
    ''' though it looks the same.
    ''' </summary>
    Private _whiteBrush As New SolidBrush(Color.FromArgb(255, 255, 255, 254))
    Private _valveNumberFont As New Font("Arial Black", 20)
    ''' <summary>
    ''' A private Byte that starts at 0 and is separate from the public valvesALT field.
    ''' </summary>
    Private altValves As Byte = 0
    ''' <summary>
    ''' Valve0, valve1 and valve2 are each created when the form is constructed, apart from the
    ''' valves array.
    ''' </summary>
    Private valve0 As New Valve
    Private valve1 As New Valve
    Private valve2 As New Valve

    ''' <summary>
    ''' Holds the string "none" from the start, not Nothing.
    ''' </summary>
    Private rowInsert As String = "none"
    ''' <summary>
    ''' A Dim at class level is Private, the same as the fields around it.
    ''' </summary>
    Dim dgvActiveRow As Integer
    ''' <summary>
    ''' Public and False until something sets it.
    ''' </summary>
    Public loadDone As Boolean = False
    Private dgvActiveCol As Integer
    Private dgvActiveRow0 As Integer
    Private dgvActiveCol0 As Integer
    ''' <summary>
    ''' An array of grid cells that stays Nothing until it is assigned.
    ''' </summary>
    Private rightClickSelection As DataGridViewCell()
    ''' <summary>
    ''' Starts at 100, while _valveNumberOffsetMargin starts at 0.
    ''' </summary>
    Private _valveNumberOffset As Integer = 100
    Private _valveNumberLeft As Integer
    Private _valveNumberTop As Integer
    ''' <summary>
    ''' Integer, so it starts at 0.
    ''' </summary>
    Private vnPOS As Integer
    ''' <summary>
    ''' Fixed starting value of 40.
    ''' </summary>
    Private vnSPACE As Integer = 40
    Private _valveNumberOffsetMargin As Integer = 0
    ''' <summary>
    ''' Fixed starting value of 20.
    ''' </summary>
    Private vnTOP As Integer = 20
    ''' <summary>
    ''' False at start.
    ''' </summary>
    Private dgvCellEditing As Boolean = False

    '======================================================================================
    ' This constant is the number of rows users can add to PM to edit and run
    '======================================================================================

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
