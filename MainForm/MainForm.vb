' Holds the main window's controls and shared state: toolbar buttons and menu items for file,
' view, selection, display and design commands, and fields for language resources, two 3D child
' forms with their view modes and perspective flags, the current story and selection, and the
' model database and connection design status. Field initializers create the child, options, about
' and stress distribution forms and two cultures when a MainForm is built, before the
' constructor's InitializeComponent call. Option Compare Text makes every string comparison in
' this file case-insensitive, including = and <> between strings and Like. Disposal releases the
' components container and then the base form.
Option Compare Text

Imports System.Threading
Imports System.Globalization
Imports System.Resources
Imports System.Management
Imports System.Drawing
Imports System.Data.OleDb

Imports System.Windows.Forms.DialogResult
Imports System.Windows.Forms.FormWindowState

Imports ArrayList = System.Collections.ArrayList

Imports ZalneLix
Imports ECPraxis3JForEtabs
Imports ModelDB

Imports myOpenGl = openglFramework.Classes
Imports LicenseValidatorNamespace

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in this class attach through Handles clauses. Assigning a
    ''' new object to one of these fields detaches those handlers from the old object and attaches
    ''' them to the new one.
    ''' </summary>
    Friend WithEvents mnuItemRemoveCompBeam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAutoConnDesign As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDesignResults As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectedConnDesign As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbItemCompBeamDesign As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbBeamForm As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuItemCompositeBeams As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemCompBeamDesign As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemCompBeamResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemPrintCompBeam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbCompBeamPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLockModel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbZoom As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPan As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRotate As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbZoomFit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomWindow As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbIsometric As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFrontView As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSideView As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTopView As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbWireFrame As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbShaded As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbShadedEdges As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbParallel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPerspective As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectNode As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSelectLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSelectArea As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbClearSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbInvertSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbStory As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbElev As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb3D As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbChangeColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbReloadDrawing As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuActions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemDesignLocs1Member As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemDesignLocsAllMembers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemUserManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReferenceComposite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTechNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSteelConnectionDesignReference As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuItemEC3Design As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemDesignAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemBeam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemBrace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemColumn As System.Windows.Forms.ToolStripMenuItem

#Region " VARIABLES "

    'DEMO VERSION SETTINGS
    Public Demo_4B As Boolean = True
    ''' <summary>
    ''' Both flags start True on every new MainForm. Nothing in this file changes them.
    ''' </summary>
    Public Demo_3J As Boolean = True

    'Language settings & resources
    Public resMan As ResourceManager
    ''' <summary>
    ''' Neutral cultures with no region, created once per form. The public language field stays
    ''' Nothing until something assigns it, and so does resMan.
    ''' </summary>
    Dim en As New CultureInfo("en")
    Dim el As New CultureInfo("el")
    Public language As CultureInfo

    ''' <summary>
    ''' WithEvents with New creates each form during field initialization, so it exists before
    ''' InitializeComponent runs. Its events can be handled here with Handles clauses. frmAbout is
    ''' not WithEvents, so its events can only be hooked with AddHandler.
    ''' </summary>
    Private WithEvents Form1 As New Form1
    Private WithEvents Form2 As New Form2
    Private WithEvents frmOptions As New frmOptions
    Private frmAbout As New frmAbout

    'Current form
    Public ActiveForm As Integer = 1
    Public story As Integer
    ''' <summary>
    ''' Starts as Nothing, unlike SelectedObjects, which is created here. Code must assign this list
    ''' before adding to it or counting it.
    ''' </summary>
    Public entities As ArrayList
    Private max As Integer
    ''' <summary>
    ''' Holds a boxed Integer 0 at first. Because it is typed Object, comparisons and arithmetic on
    ''' it are resolved at run time.
    ''' </summary>
    Private id As Object = 0

    'Current mode of each 3D form
    Public Form1Mode As Integer
    Public Form2Mode As Integer

    ''' <summary>
    ''' Each flag starts False and belongs to one of the two 3D forms, matching Form1Mode and
    ''' Form2Mode.
    ''' </summary>
    Private perspectiveMode1 As Boolean
    Private perspectiveMode2 As Boolean

    Public dbPath As String

    Public zmax As Single

    Private mode As Integer

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is dimensioned with ReDim or
    ''' assigned.
    ''' </summary>
    Public sel() As Boolean

    Public CompositeLibraryInstalled As Boolean

    Private ECPraxisVersion As String = "v" + CStr(My.Application.Info.Version.Major) + "." + CStr(My.Application.Info.Version.Minor)

    Private ECPraxis3JLibraryInstalled As Boolean

#Region " VARIABLES - MODULES "

    'Current analysis state
    Private params As DesignParameters

#Region " CONNECTIONS "

    'DATABASE OPEN STATE
    Private dbOpened As Boolean

    'CONNECTIONS DESIGN STATE
    Public SelectedObjects As New System.Collections.ArrayList
    ''' <summary>
    ''' These track the currently open files and whether the model has unsaved changes. Both flags
    ''' start False on each new form.
    ''' </summary>
    Private CurrentMDBFileName As String = ""
    Private CurrentECPFileName As String = ""
    Private ECPFileChanged As Boolean = False
    Private ConnectionAnalysisPerformed As Boolean = False
    ''' <summary>
    ''' Created eagerly with the main form, so the same instance is reused every time it is shown,
    ''' rather than being recreated.
    ''' </summary>
    Private stressDistForm As New frmStressDist

#End Region

#End Region

    Private ECPraxis3JFolder As String = ""

#End Region

    ''' <summary>
    ''' Field initializers above run before this body. The child forms, cultures and version string
    ''' therefore already exist when the designer controls are set up.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the call comes from finalization, and the managed components
        ' must not be touched. Only an explicit Dispose releases them. The Nothing check covers
        ' forms whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so the base form always releases its own window handle and resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
