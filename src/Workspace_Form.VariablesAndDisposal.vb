Imports System.Collections.Generic
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Threading
Imports MatLibImpulse10V

Imports EGIS.ShapeFileLib

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Northwoods.Go
Imports DevExpress.Utils.Menu
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports System.Drawing.Drawing2D

Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.UI
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraSpreadsheet.Commands
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.Office.Model
Imports NationalInstruments.Analysis.Integration
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Monitoring
Imports NationalInstruments.Analysis.SignalGeneration
Imports DevExpress.XtraRichEdit


Imports DevExpress.XtraBars
Imports System.Windows.Forms.DataVisualization.Charting

Partial Friend Class Workspace_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public WithEvents PIC_FillCorner As System.Windows.Forms.PictureBox
    Public WithEvents IMG_Optimize As System.Windows.Forms.PictureBox
    Public WithEvents IMG_OptimizeConstraint As System.Windows.Forms.PictureBox
    Public WithEvents IMG_Constraint As System.Windows.Forms.PictureBox
    Public WithEvents IMG_Cost As System.Windows.Forms.PictureBox
    Public WithEvents IMG_CostConstraint As System.Windows.Forms.PictureBox
    Public WithEvents IMG_ComboUp As System.Windows.Forms.PictureBox
    Public WithEvents IMG_FingerJct As System.Windows.Forms.PictureBox
    Public WithEvents IMG_FingerPipe As System.Windows.Forms.PictureBox
    Public WithEvents IMG_HandPan As System.Windows.Forms.PictureBox
    Public WithEvents IMG_Transient As System.Windows.Forms.PictureBox
    Public WithEvents IMG_Optional As System.Windows.Forms.PictureBox
    Public WithEvents IMG_Clip As System.Windows.Forms.PictureBox
    Public WithEvents _IMG_HiddenJctIcon_0 As System.Windows.Forms.PictureBox

#Region "Variables"

    Friend Property BackgroundPicture As AFTView_BackgroundImage = New AFTView_BackgroundImage

    ''' <summary>
    ''' The VB upper bound is 29, so this holds 30 toolbox items indexed 0 to 29.
    ''' </summary>
    Public IMG_Toolbox(29) As System.Windows.Forms.ToolStripItem

    ''' <summary>
    ''' Starting with no button and zero coordinates gives a neutral value to code that reads
    ''' this before the first real mouse event, instead of Nothing.
    ''' </summary>
    Private GMouseEventArgs As MouseEventArgs = New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0)
    Dim JunctionWasMoved As Boolean = False 'tracks whether the junction position changes when mouse is clicked and released on the workspace pic control
    ''' <summary>
    ''' These have six elements each, indexed 0 to 5. The Y array must stay the same length as
    ''' the X array.
    ''' </summary>
    Dim mvarOrthogonalXVertex(5) As Single  'shared with the Landmark subs to avoid repeated instancing when a mouse move event is being generated
    Dim mvarOrthogonalYVertex(5) As Single

    Friend Property ShowLockState As ShowLockStateEnum = ShowLockStateEnum.None

    Friend Property ToolboxInitialized As Boolean = False 'used to prevent mode-dependent events in the tool panels from being processed before initialization

    Friend Property ISOPointIndex As Integer = -1 'used to determine if we are adding a point to an isolation tool (which will set it to the threshold value). -1 if we are not.

    Dim TempJunctions As List(Of AFTView_Junction) = New List(Of AFTView_Junction)

    ''' <summary>
    ''' This starts at form construction time, not at the first pan.
    ''' </summary>
    Dim LastPan As DateTime = Now

    Dim PreventMiddleMouseUpRevertToSelectionMode As Boolean = False

    'Saving/unsaving handled in FileBinaryChangeFlag and If tb_ZoomGlobalTrackEnable is true, changing zoom, pan, selection does not lead to a change of file status in Binaryhandler, save button is only activated when an action that causes change to the save file is made
    Friend Property tb_ZoomGlobalTrackEnable As Boolean = True

    Dim TBStepMousedown As Boolean = False

    Dim FullAnimPlayed As Boolean = False

    Dim PipeAnimationRecorder As New AFTScreenRecorder

    ''' <summary>
    ''' This starts empty and holds at most one name per PaperKind.
    ''' </summary>
    Dim papersizes As New Dictionary(Of PaperKind, String)
#End Region

    ''' <summary>
    ''' Field initializers such as LastPan, papersizes and BackgroundPicture run before this
    ''' body, so they are already set when InitializeComponent runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

End Class
