Imports System.Windows
Imports Northwoods.Go
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing

Imports System.Runtime.InteropServices

Imports System.Threading.Timer

Imports EGIS.ShapeFileLib
Imports EGIS.Projections


Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Utility
Imports DevExpress.XtraEditors

Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors.Repository

Imports NationalInstruments.Analysis
Imports NationalInstruments.Analysis.Core
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Monitoring
Imports NationalInstruments.Analysis.SignalGeneration
Imports NationalInstruments.Common

Imports System.ServiceModel
Imports System.ServiceModel.Description

Imports System.Web.HttpUtility
Imports System.Threading
Imports System.Security.Cryptography.X509Certificates
Imports DevExpress.Utils.Paint

Imports System.Runtime.CompilerServices
Imports CodeBase.CBRibbonCommands

Imports C1.Win.C1FlexGrid.C1FlexGridBase


Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports System.ComponentModel.Composition

Imports DevExpress.Internal
Imports MatLibImpulse10V
Imports DevExpress.XtraGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Workspace_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Handles clauses are bound to whatever object this WithEvents field holds. Assigning a new
    ''' diagram moves them to it, and assigning Nothing detaches them, so events of a diagram held
    ''' only elsewhere are not handled here.
    ''' </summary>
    Friend WithEvents DiagramWS As AFTDiagram
    Friend WithEvents panelAlign As System.Windows.Forms.Panel
    Friend WithEvents OPT_JctLabLoc_TopRight As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_JctLabLoc_BottomRight As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_JctLabLoc_Bottom As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_JctLabLoc_BottomLeft As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_JctLabLoc_Left As System.Windows.Forms.RadioButton
    Friend WithEvents IMG_JctLab As System.Windows.Forms.PictureBox
    Friend WithEvents OPT_JctLabLoc_Top As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_JctLabLoc_Right As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_JctLabLoc_TopLeft As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents PanelZoomCustom As System.Windows.Forms.Panel
    Friend WithEvents txtZoom As System.Windows.Forms.TextBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    ''' <summary>
    ''' The same TrackBar rule holds here: a Value outside Minimum..Maximum throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents tbZoom As System.Windows.Forms.TrackBar
    Friend WithEvents TooltipTools As AFTTooltipHTML2
    Friend WithEvents IMGToolbox01 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox02 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox03 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox04 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox05 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox06 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox07 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox08 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox09 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox20 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox21 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox22 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox23 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox24 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox25 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox26 As System.Windows.Forms.ToolStripButton
    Friend WithEvents IMGToolbox27 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TooltipLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolboxPipe As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolboxAnnotation As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly. It fires only while the message loop runs, never while another handler is still
    ''' blocking that loop.
    ''' </summary>
    Friend WithEvents TimerRightMouseDown As System.Windows.Forms.Timer
    Friend WithEvents cmDock As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmToolbar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SetAsDefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UserDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FathomDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbsepColor As ToolStripSeparator
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents mShapeRoundedRectangle As ToolStripMenuItem
    Friend WithEvents mShapeEllipse As ToolStripMenuItem
    Friend WithEvents mShapePentagon As ToolStripMenuItem
    Friend WithEvents mShapeRectangle As ToolStripMenuItem
    Friend WithEvents mShapeOctagon As ToolStripMenuItem
    Friend WithEvents mShapeLine As ToolStripMenuItem
    Friend WithEvents mShapeDiamond As ToolStripMenuItem
    Friend WithEvents mShapeHexagon As ToolStripMenuItem
    Friend WithEvents mShapeCloud As ToolStripMenuItem
    Friend WithEvents BAR_Animation As DevExpress.XtraBars.Bar
    Friend WithEvents StandaloneBarDockControl2 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents StandaloneBarDockControl3 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents BTN_Play As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents IMGCollection_Animation As DevExpress.Utils.ImageCollection
    Friend WithEvents BTN_Stop As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_Pause As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TXT_Time As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents TXT_Step As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents TB_Step As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemZoomTrackBar2 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents TB_Speed As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemZoomTrackBar3 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    ''' <summary>
    ''' DoWork of this worker runs on a thread-pool thread, so it must not touch any control on this
    ''' form. Results belong in ReportProgress or RunWorkerCompleted, which are raised on the UI
    ''' thread. Calling RunWorkerAsync while IsBusy is True throws InvalidOperationException.
    ''' CancelAsync only sets CancellationPending, which DoWork has to poll itself.
    ''' </summary>
    Friend WithEvents WSAnimationWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents mShapeTriangle As ToolStripMenuItem
    Friend WithEvents tb_PrinterPageSetup As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemPopupContainerEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Friend WithEvents pnl_PrinterPageSetup As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents opt_PrinterLandscape As RadioButton
    Friend WithEvents opt_PrinterPortrait As RadioButton
    Friend WithEvents chk_PrinterShowPageLines As CheckBox
    Friend WithEvents lbl_PrinterPageOrientation As Label
    Friend WithEvents pnl_PrinterOrientation As Panel
    Friend WithEvents cmb_PrinterPaperSize As ComboBox
    Friend WithEvents lbl_PrinterPaperSize As Label
    Friend WithEvents btn_PrinterPageSetupClose As Button
    Friend WithEvents lbl_PrinterHorizontalPageFit As Label
    Friend WithEvents tb_PrinterScale As DevExpress.XtraEditors.ZoomTrackBarControl
    Friend WithEvents btn_PrinterScale As Button
    Friend WithEvents AftPanel1 As AFTPanel
    Friend WithEvents lbl_PrinterPageBorders As Label
    Friend WithEvents AftPanel2 As AFTPanel
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Label1 As Label
    Friend WithEvents lbl_AutoPrintArea As Label
    Friend WithEvents chk_PrinterUserDefinedPrintArea As CheckBox


#Region "Update, WS Edit Mode, constants"

    Private PipeVertex As Integer
    Private PipeAnchor1 As Integer
    Private CursorHandOpen As System.Windows.Forms.Cursor
    Private CursorHandGrab As System.Windows.Forms.Cursor
    Private CursorRenumberJct As System.Windows.Forms.Cursor
    Private CursorRenumberPipe As System.Windows.Forms.Cursor
    Private CursorMove As System.Windows.Forms.Cursor
    Private CursorEmpty As System.Windows.Forms.Cursor
    Private PipeAnchor2 As Integer
    Private OldDeltaX As Single
    Private OldDeltaY As Single
    Private AnchorX As Single
    Private AnchorY As Single

    Private PipeIndex As Integer
    Private DroppedOnJunction As Boolean
    Private jct As Integer 'Temporary local variable, shouldn't be used for value storage
    Private JctSize As Single 'Temporary local variable, shouldn't be used for value storage
    Private JctIndex As Integer

    Private msg As String 'Temporary local variable, shouldn't be used for value storage
    Private TempSize As Integer

    Private NewTag As Integer


    Private CurrentPipe As Integer 'Used in the context of right clicking PIPEs on the workspace
    Private CurrentJct As Integer 'Used in the context of right clicking JCTs on the workspace
    Private CurrentAnnotation As Integer 'Used when right clicking an annotation for modifying the style/weight/dash/color
    Private HandleAnchorX As Single 'to passto custom resize functions
    Private HandleAnchorY As Single 'to pass to custom resize functions
    Friend Zoom As Single 'Zoom factor
    Private FirstGraphic As Boolean 'First graphic being selected after a pipe is selected, used to not change the object to the same pipe when re-selected.
    Friend ReadyToUpdate As Boolean 'Control variable to control update.vb execution frequency

    Private DoNotMovePipeOnResize As Boolean 'Should pipe change when a junction's size is changed
    Private DoNotMovePipeOnClose As Boolean 'puts a pipe on the workspace when a junction shifts to accomidate open/closed states. 

    Friend WorkspacePipeIndex As Integer
    Friend WorkspaceJctIndex As Integer
    'Set to the pipe currently being clicked on in the workspace, used for all alterations to pipes. Should be set at time of click, not time of selection. 

    Private mSaveLastViewFlag As Boolean
    Private XOffset As Double
    Private YOffset As Double
    Private WorkspaceScalingFactor As Double


    ''' <summary>
    ''' Like DataConversionErrorString below, this array is Nothing until assigned.
    ''' </summary>
    Private JunctionMovedNotificationString() As String
    Private DataConversionErrorString() As String


    Friend CurrentStep As Integer
    ''' <summary>
    ''' Single keeps about seven significant digits, so times that are added up step by step drift.
    ''' Near 1000 s, adjacent Single values are 2^-14 (about 6.1e-5 s) apart, and comparing two such
    ''' times with = can fail.
    ''' </summary>
    Friend CurrentTime As Single
    ''' <summary>
    ''' This step counter is a Long while CurrentStep is an Integer. With overflow checks on,
    ''' copying a value above 2,147,483,647 into an Integer throws OverflowException.
    ''' </summary>
    Friend CurrentAnimStep As Long
    ''' <summary>
    ''' The same Single precision limit as CurrentTime applies to this animation time.
    ''' </summary>
    Friend CurrentAnimTime As Single
    Private PipeAnimationIsRecording As Boolean

#End Region


#Region "Undo/Redo"

    Friend UndoString As String 'Text displayed for redo/undo options

    Private mUndoFlag As GlobalDeclarations.editEnum 'controls whether ata is kept for undo or ignored 'end editing ony for pipe and junctions
    '1 = delete
    '2 = drop on background - decides posibilities
    '3 = junction and pipe being merged into new junction
    '4 = new junction that will be a base for a new branch - combination branch
    '5 = a button that was released but didn't drop the junction and pipe on the screen
    '6 = Moving Nodes in Go
    '7 = updates that need to be undone

#End Region


#Region "Workspace Editing modes and internal variables"

    Private mvarMaxWorkspaceWidth As Single 'Max size of the workspace
    Private mvarMaxWorkspaceHeight As Single

    'Page Setup and Print Variables. 
    Friend MarginLeft As Integer
    Friend MarginRight As Integer
    Friend MarginTop As Integer
    Friend MarginBottom As Integer
    Friend Orientation As Integer
    Friend PaperSize As Integer
    Friend PaperBin As Integer
    ''' <summary>
    ''' Starts as Nothing. Len and String.IsNullOrEmpty treat that as empty, but calling .Length or
    ''' .Trim on it throws NullReferenceException.
    ''' </summary>
    Friend DeviceName As String
    Friend AllBW As Integer
    Friend PrintBWIcons As Integer
    Friend FitToPage As Integer 'may not be needed
    Friend HCenter As Integer 'may not be needed
    Friend VCenter As Integer 'may not be needed
    Friend PrintBackgroundPicture As Integer 'may not be needed
    Friend PrintGrid As Integer 'may not be needed

    'Variables to determine how movement occures for an object on the workspace
    Private LabelDragX As Single
    Private LabelDragY As Single
    Private ActiveLabelObjectTag As Integer

    Friend MaxNumHandles As Integer 'Max number of junction objects allowed (for try catch statement only)


#End Region

#Region "variable to track editing mode on wrksoace"

    Private mvarWorkspaceMode As GlobalDeclarations.wsTBBtnStateEnum
    Private DebugCounter As Integer
    Private MouseDownOccurred As Boolean

#End Region

#Region "Toolbox Toolstrip and CSS"

    Friend OpeningSpecWindow As Boolean
    Friend PopupFlag As Boolean 'Raised when a tooltip is open (don't register as a mouse click)
    Private LabelSource As Boolean 'Double click on a label, not on the junction icon

#End Region


#Region "Toolbox Icon Workspace Movement"

    Private mvarToolboxState As Integer
    Private ResizingToolbox As Boolean
    Private mvarToolboxDefaultWidthSmall As Integer
    Private mvarToolboxDefaultWidthLarge As Integer

#End Region

#Region "Orthogonal Pipes Varible"
    Private mvarDrawOldLine As Boolean

    Private ThreeVerticesInARow As Boolean
    Private IsIntermediateVertex As Boolean

    Private WorkspaceDoubleClickFlag As Boolean

    Private NewPipeDrawnFromJctIndex As Integer 'Used to reset the StartNewPipeDrawButton state
#End Region


    ''' <summary>
    ''' An icon handle created by the program has to be released with this call exactly once, and
    ''' only after no Icon or Cursor still draws from it. Freeing it too early leaves those objects
    ''' on a dead handle, and never freeing it leaks a GDI handle. A zero return means the handle
    ''' was not freed.
    ''' </summary>
    Public Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As IntPtr

#Region "Background Picture and Grid" '3

    Private mvarbackgroundPicturePath As String

#End Region

    Private tbLoaded As Boolean


#Region "Cursor"
    Private crDrag As System.Windows.Forms.Cursor
    ''' <summary>
    ''' The same Dispose rule holds for this Bitmap and for the Icon and Cursor built for dragging;
    ''' each holds an unmanaged handle.
    ''' </summary>
    Private bmpDrag As Bitmap
    Private icoDrag As Icon
#End Region


    Friend GoCurrentPipe As AFTView_Pipe
    Friend GoCurrentAnnotation As AFTView_Annotation

    Friend GoCurrentJunction As AFTView_Junction
    Friend StartPoint As PointF

    Private selArray() As Go.GoObject

    Private MouseDownPoint As PointF

    Friend SelectionMoved As Boolean
    Friend ToolTipPropertiesShown As Boolean
    Private onTitle As Boolean

    Private controlHost As ToolStripControlHost

    Private dropDown As ToolStripDropDown

    Private HoldWorkspaceState As Boolean

#Region "MSG Boxes"

    Private JunctionMovedNotificationBox As AFTMsg
    Private ObjectNotConnectedMessage As AFTMsg
    Private DataConversionErrorMessage As AFTMsg


#End Region

#Region "Multiple Junction Adder"

    Private currentMultiJct As GlobalDeclarations.JunctionTypeEnum
    Private currentMultiJctButton As System.Windows.Forms.ToolStripButton

#End Region


#Region "Animation"

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private declarations around it.
    ''' </summary>
    Dim currentmapinfo As Graphics.ColorMapInfo
    Dim currentaniminfo As Graphics.AnimationSettings

    Private PreventTextUpdate As Boolean

    Private CurrentOutput As WSAnimationBackgroundWorkerOutput

#End Region

#Region "Screen Recording"
#End Region

#Region "Printing"

    Private PrinterSettingsLoading As Boolean

#Region "Page Size Enum"

#End Region


#End Region



End Class
