' Declares the controls and state fields of a partial Windows Forms window that shows an
' AFTDiagram. The window also has a time-step slider with step buttons, a DevExpress bar manager
' with toolbar and status bars, and a background worker with a screen recorder for pipe animation.
' The constructor builds the controls through InitializeComponent before touching any form state,
' and Dispose releases the designer's component container before handing off to the base Form.
' Option Strict Off lets the code in this class rely on late binding and implicit narrowing
' conversions, which only fail at run time.
#Region "Namespaces"
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports AFTModule.GlobalDeclarations
#End Region

#Region "VisualReport_Form"
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class VisualReport_Form
    Inherits System.Windows.Forms.Form

#Region " Controls "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' The time-step controls are Public WithEvents, so other code can reach them directly and the
    ''' form's handlers can attach to their events with Handles clauses.
    ''' </summary>
    Public WithEvents SLD_TimeStep As System.Windows.Forms.TrackBar
    Public WithEvents LBL_TimeStep As System.Windows.Forms.Label
    Public WithEvents PIC_TimeStep As System.Windows.Forms.Panel
    Public WithEvents LBL_Directions As System.Windows.Forms.Label
    ''' <summary>
    ''' Friend WithEvents keeps the diagram and panel visible only inside this assembly while still
    ''' letting Handles clauses wire their events.
    ''' </summary>
    Friend WithEvents DiagramVR As AFTDiagram
    Friend WithEvents AftPanel1 As AFTPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_TimeStep_BackOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_ToEnd As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_ToBeginning As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_ForwardOne As System.Windows.Forms.Button
    ''' <summary>
    ''' The DevExpress bars and BarItems here are owned by BarManager1. Each BarEditItem draws its
    ''' in-place editor from one of the RepositoryItem fields below.
    ''' </summary>
    Friend WithEvents barAnimate As DevExpress.XtraBars.Bar
    Friend WithEvents BTN_Play As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_Record As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_Stop As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_Pause As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TXT_Time As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents TXT_Step As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit5 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemZoomTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents TB_Speed As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemZoomTrackBar2 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents RepositoryItemMarqueeProgressBar1 As DevExpress.XtraEditors.Repository.RepositoryItemMarqueeProgressBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents RepositoryItemColorPickEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorPickEdit
    Friend WithEvents RepositoryItemColorPickEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemColorPickEdit
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemComboBox2 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemTextEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents TB_Step As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemZoomTrackBar3 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    ''' <summary>
    ''' DoWork on a BackgroundWorker runs on a thread-pool thread, so controls on this form may only
    ''' be updated from ProgressChanged or RunWorkerCompleted, which run back on the UI thread.
    ''' </summary>
    Friend WithEvents PipeAnimationBackgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    ''' <summary>
    ''' SBR is a second bar whose static items carry text such as pipe and junction information.
    ''' </summary>
    Friend WithEvents SBR As DevExpress.XtraBars.Bar
    Friend WithEvents AftLabelPoweredBy1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BTN_AlertText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tb_ZoomFit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tb_Zoom100 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tb_ZoomGlobalTrack As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemZoomTrackBar4 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents SB_PipeInfo As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents SBR_Text As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents SB_JunctionInfo As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarListItem1 As DevExpress.XtraBars.BarListItem
    Friend WithEvents BarStaticItem5 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemHyperLinkEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents LinkLBL_VRLayers As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLBL_ViewBaseLayer As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLBL_HideVisualReport As System.Windows.Forms.LinkLabel
#End Region

#Region " Variables "
    ''' <summary>
    ''' Created as an empty list when the form is built, so code can add labels without a Nothing
    ''' check unless the field is later reassigned.
    ''' </summary>
    Friend LBL_ObjText As List(Of AFTDiagramLabel) = New List(Of AFTDiagramLabel)
    Friend LBL_Title As New GoAFTText
    Friend PIC_Legend As New GoAFTLegend
    Dim DragX As Single 'This is the X coordinate of any mouse drags that occur before the picturebox is set to the height and width of the background.
    Dim DragY As Single 'This is the Y coordinate of any mouse drags that occur before the picturebox is set to the height and width of the background.
    Friend ActiveObject As Integer
    Dim OtherObject As Integer
    Dim AnnotationObject As Integer
    ''' <summary>
    ''' Zoom starts at 0 and ReadyToUpdate at False until some other code assigns them.
    ''' </summary>
    Friend Zoom As Single, ReadyToUpdate As Boolean
    ''' <summary>
    ''' The page and print settings are plain Integer fields, including on/off values such as AllBW,
    ''' so code that reads them compares numbers rather than Booleans.
    ''' </summary>
    Friend MarginLeft As Integer, MarginRight As Integer, MarginTop As Integer, MarginBottom As Integer, Orientation As Integer, PaperSize As Integer, PaperBin As Integer, DeviceName As String, AllBW As Integer, PrintBWIcons As Integer
    Friend FitToPage As Integer, HCenter As Integer, VCenter As Integer, PrintBackgroundPicture As Integer, PrintGrid As Integer
    Dim mvarContentExists As Boolean
    Friend MaxImageControlIndex As Integer
    'These variables are used in mouse moves to unselect text objects so that they are out of focus before
    'deciding whether or not to let the text object be moved.
    Dim AnchorX As Single
    Dim AnchorY As Single
    Dim OldDeltaX As Single
    Dim OldDeltaY As Single
    Dim HandleAnchorX As Single
    Dim HandleAnchorY As Single
    ''' <summary>
    ''' FirstGraphic and EscapeKeyPressed both start as False on every new form instance.
    ''' </summary>
    Dim FirstGraphic As Boolean
    Dim EscapeKeyPressed As Boolean
    'This is the visual report mode (Set at the program creation screen, which tells the program whether or not the user is creating a graphical set
    'of reports or not and then goes to work appropriately.
    Private mvarVisualReportMode As visualReportModeEnum

    Private mvarAnnotationCreationEnabled As Boolean

    ''' <summary>
    ''' CurrentStep is an Integer, while mPipeAnimationCurrentStep is a Long. Under Option Strict
    ''' Off, copying the Long into the Integer narrows silently and throws OverflowException once
    ''' the value exceeds Integer.MaxValue.
    ''' </summary>
    Friend CurrentStep As Integer
    Friend CurrentTime As Single

    Private SliderSetupActive As Boolean

    Private SelectedGoObject As Northwoods.Go.GoObject 'Holds the current selected GoObject
    ''' <summary>
    ''' Starts as an empty list so junctions can be collected without first creating it.
    ''' </summary>
    Private TempJunctions As New List(Of AFTView_Junction)

    Private StartPoint As System.Drawing.PointF
    Private GoCurrentAnnotation As AFTView_Annotation
#End Region

#Region "Pipe Animation Variables"
    ''' <summary>
    ''' Set explicitly to AnimationModeNotUsed so a new form begins with no animation mode, whatever
    ''' the enum's zero value is.
    ''' </summary>
    Private mPipeAnimationMode As AnimationModeEnum = AnimationModeEnum.AnimationModeNotUsed
    Private mPipeAnimationCurrentTime As Single
    Private mPipeAnimationCurrentStep As Long
    ''' <summary>
    ''' One recorder is created per form instance, together with the form, whether or not recording
    ''' is ever started. PipeAnimationIsRecording below starts False.
    ''' </summary>
    Private PipeAnimationRecorder As New AFTScreenRecorder
    Private PipeAnimationIsRecording As Boolean = False
    Private CurrentOutput As PipeAnimationBackgroundWorkerOutput
    ''' <summary>
    ''' Starts False, so the step track bar is treated as not held down until a mouse-down sets it.
    ''' </summary>
    Private TBStepMousedown As Boolean = False
    Private ManualEdit As Boolean
#End Region

#Region " Construction And Disposal "
    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this designer-style constructor.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' Runs only after InitializeComponent has created every control, so ContentExists is set
        ' on a fully built form. New windows therefore start marked as having no content.
        ContentExists = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True when Dispose is called from code, and False when it is called from the
        ' finalizer. In the finalizer case managed objects must not be touched, so only the base
        ' call runs.
        If Disposing Then
            ' components stays Nothing when the form holds no designer components that need it, so
            ' it is disposed only if it was created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Called in both cases so the base Form can release its window handle and child controls.
        MyBase.Dispose(Disposing)
    End Sub
#End Region

End Class
#End Region
