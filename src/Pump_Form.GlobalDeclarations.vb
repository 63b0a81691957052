' Holds the per-instance state of the pump editing form and builds the form. The state includes a
' snapshot of the model's saved flag, two four-quadrant data sets, animation step counters and
' direction flags, hover flags for diagram hot spots, and bitmaps copied from resources for
' diagrams, graphs, tips and animation buttons. All field initializers run after the base Form
' constructor and before InitializeComponent, so every bitmap is loaded by the time the designer
' controls are created. Dispose marks termination and releases the designer component container
' before deferring to the base form.
Imports System.Drawing.Drawing2D
Imports Junction_Mod

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iCommonJunctionTransientform

#Region "Global Declarations"
    ''' <summary>
    ''' Captured once, when the instance is constructed, so later changes to ModelSavedFlag while
    ''' the form is open do not change this value.
    ''' </summary>
    Private ModelSavedStateAfterClose As Boolean = ModelSavedFlag
    ''' <summary>
    ''' At class level Dim means Private, so this set is as private as the one below it; both start
    ''' as empty sets owned by this form instance.
    ''' </summary>
    Dim temp4QData As New RawDataSet
    Private previous4QData As New RawDataSet

    ''' <summary>
    ''' Starts False for every new form and is not set by the declarations here.
    ''' </summary>
    Private FourQuadSSOPOnEntry As Boolean = False
    Private SetTrackbarToSSOP As Boolean = True 'Flag to prevent trackbar changed event from firing when setting it inside this form.
    ''' <summary>
    ''' A fresh object per form, so entry information never carries over from a previous instance.
    ''' </summary>
    Private fourQuadEntryParams As New FourQuadEntryInfo

    ''' <summary>
    ''' The form opens with no transient type selected until something assigns another enum member.
    ''' </summary>
    Private currentTransientType As pumpformTransientTypeEnum = pumpformTransientTypeEnum.transientTypeNone

    ''' <summary>
    ''' Starts False, so nothing here starts animation rendering when the form is built.
    ''' </summary>
    Private renderAnim As Boolean = False
    Private _4qIsAsc As Boolean = True
    Private _4qHiliteCycles As Integer = 0
    Private _4qRedBoxHilite As Integer = 0
    Private _4qRecentOptionChange As Boolean = True

    Private animCycles As Integer = 0
    Private animStepTranslate As Integer = 0
    ''' <summary>
    ''' Unlike the other arrow counters, this one starts at 250 rather than zero.
    ''' </summary>
    Private animStepArrowFade As Integer = 250
    Private animDurArrowShowHide As Integer = 0
    ''' <summary>
    ''' The direction flags all start True, so arrow and rotation sequences begin ascending and
    ''' forward.
    ''' </summary>
    Private isAscArr As Boolean = True
    Private isArrForward As Boolean = True

    Private animStepRot As Integer = 0
    ''' <summary>
    ''' The rotation fade counter likewise starts nonzero, at 70, while its sibling counters start
    ''' at zero.
    ''' </summary>
    Private animStepRotFade As Integer = 70
    Private animDurRotShowHide As Integer = 0
    Private isAscRot As Boolean = True
    Private isRotForward As Boolean = True

    ''' <summary>
    ''' These four counters all start at zero with the form.
    ''' </summary>
    Private animStepSlowRot As Integer = 0
    Private animStepRotTranslate As Integer = 0
    Private animStepSubRotFade As Integer = 0
    Private animStepSubShaftRot As Integer = 0

    'Are about to make these buttons go to annoying flash
    Private hoverTank As Boolean = False
    Private hoverValve As Boolean = False
    Private hoverImpeller As Boolean = False

    ' NPSH
    Private hoverSubPress As Boolean = False
    Private hoverSubDepth As Boolean = False

    ''' <summary>
    ''' One arrow object per form, created with its parameterless constructor.
    ''' </summary>
    Private arrow As New GraphicsArrow()

    ''' <summary>
    ''' Each Bitmap(Image) constructor builds a new bitmap from the resource image, so every form
    ''' instance holds its own copies and loads all of them during construction.
    ''' </summary>
    Private pumpImage As New Bitmap(My.Resources.pmpfrm_diagramPump)
    Private pumpCover As New Bitmap(My.Resources.pmpfrm_diagramPumpCover)
    Private pumpSub As New Bitmap(My.Resources.pmpfrm_diagramSubmerged)
    Private SubCover As New Bitmap(My.Resources.pmpfrm_diagramSubmergedCover)
    Private SubGauge As New Bitmap(My.Resources.pmpfrm_diagramSubGauge)
    Private SubGaugeActive As New Bitmap(My.Resources.pmpfrm_diagramSubGaugeActive)
    Private SubGaugeSurf As New Bitmap(My.Resources.pmpfrm_diagramSubGaugeSurface)
    Private SubGaugeSurfActive As New Bitmap(My.Resources.pmpfrm_diagramSubGaugeSurfaceActive)
    Private SubHGL As New Bitmap(My.Resources.pmpfrm_diagramSubHead)
    Private SubValve As New Bitmap(My.Resources.pmpfrm_diagramSubValve)
    Private SubValveDash As New Bitmap(My.Resources.pmpfrm_diagramSubValveDash)
    Private SubShaft As New Bitmap(My.Resources.pmpfrm_diagramSubShaft)
    Private SubShaftRot As New Bitmap(My.Resources.pmpfrm_diagramSubShaftRot)
    Private valve As New Bitmap(My.Resources.pmpfrm_diagramValve)
    Private valveDash As New Bitmap(My.Resources.pmpfrm_diagram_ValveDash)
    Private tank As New Bitmap(My.Resources.pmpfrm_diagramTank)
    Private tankDash As New Bitmap(My.Resources.pmpfrm_diagramTankDash)
    Private impeller As New Bitmap(My.Resources.pmpfrm_diagram_impellerTrimDash)
    Private impellerDash As New Bitmap(My.Resources.pmpfrm_diagram_impellerTrim)
    Private impellerFull As New Bitmap(My.Resources.pmpfrm_diagram_impellerFull)

    ''' <summary>
    ''' The reference datum and arrow bitmaps come in pairs, a plain image and an Active image.
    ''' </summary>
    Private reference As New Bitmap(My.Resources.pmpfrm_diagramReferenceDatum)
    Private arrowRef As New Bitmap(My.Resources.pmpfrm_diagramRef)
    Private arrowRefActive As New Bitmap(My.Resources.pmpfrm_diagramRefActive)

    Private hoverInletElev As Boolean = False
    Private hoverOutletElev As Boolean = False

    Private refUpperHead As New Bitmap(My.Resources.pmpfrm_diagramRefUpperHead)
    Private refUpperHeadActive As New Bitmap(My.Resources.pmpfrm_diagramRefUpperHeadActive)

    Private refUpperIn As New Bitmap(My.Resources.pmpfrm_diagramRefUpperInlet)
    Private refUpperInActive As New Bitmap(My.Resources.pmpfrm_diagramRefUpperInletActive)
    Private refUpperSubIn As New Bitmap(My.Resources.pmpfrm_diagramRefUpperInletSub)
    Private refUpperSubInActive As New Bitmap(My.Resources.pmpfrm_diagramRefUpperInletSubActive)
    Private refUpperOut As New Bitmap(My.Resources.pmpfrm_diagramRefUpperOutlet)
    Private refUpperOutActive As New Bitmap(My.Resources.pmpfrm_diagramRefUpperOutletActive)
    ''' <summary>
    ''' A fixed rectangle at the origin, 100 pixels wide and 110 high.
    ''' </summary>
    Private cropRectDepth As New Rectangle(0, 0, 100, 110)

    ''' <summary>
    ''' Graph images for the curve types are loaded up front with the diagrams, not when a type is
    ''' chosen.
    ''' </summary>
    Private manuCurveGraph As New Bitmap(My.Resources.pmpfrm_graphMCDeadhead)
    Private manuCurveNoExtrapGraph As New Bitmap(My.Resources.pmpfrm_graphMC)
    Private FourQuadGraph As New Bitmap(My.Resources.pmpfrm_graph4Q)
    Private PATCurveGraph As New Bitmap(My.Resources.pmpfrm_graphPAT)

    Private ImpellerRatio As New Bitmap(My.Resources.pmpfrm_tipImpellerRatio)
    Private ImpellerDiam As New Bitmap(My.Resources.pmpfrm_tipImpellerDiameter)
    Private subPress As New Bitmap(My.Resources.pmpfrm_tipSubmergedPressure)
    Private subHead As New Bitmap(My.Resources.pmpfrm_tipSubmergedHead)
    Private valveTip As New Bitmap(My.Resources.pmpfrm_tipValve)

    Private FlowReverseYes As New Bitmap(My.Resources.pmpfrm_tipReverseFlowYes)
    Private FlowReverseNo As New Bitmap(My.Resources.pmpfrm_tipReverseFlowNo)
    Private RotReverse As New Bitmap(My.Resources.pmpfrm_tipReverseRotation)
    Private impTip As New Bitmap(My.Resources.pmpfrm_tipImpeller)
    Private subTip As New Bitmap(My.Resources.pmpfrm_tipSubmerged)

    ''' <summary>
    ''' The start and pause images are both loaded at construction.
    ''' </summary>
    Private animStart As New Bitmap(My.Resources.pmpfrm_animStart)
    Private animPause As New Bitmap(My.Resources.pmpfrm_animStop)

#End Region

#Disable Warning CA2213 ' Disposable fields should be disposed
    Public WithEvents TIM_ButtonFlash As System.Windows.Forms.Timer
#Enable Warning CA2213 ' Disposable fields should be disposed
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new instance to a
    ''' field moves the handlers to it automatically.
    ''' </summary>
    Public WithEvents TXT_NPSHRefElevation As System.Windows.Forms.TextBox
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Public WithEvents CMB_ElevationUnits As AFTUnitComboBox
    Public WithEvents TXT_ElevationOut As System.Windows.Forms.TextBox
    Public WithEvents CHK_ElevationSame As System.Windows.Forms.CheckBox
    Public WithEvents LBL_NPSHElevation As System.Windows.Forms.Label
    Public WithEvents LBL_ElevationIn As System.Windows.Forms.Label
    Public WithEvents LBL_ElevationOut As System.Windows.Forms.Label
    Public WithEvents FRM_Elevation As System.Windows.Forms.GroupBox
    Public WithEvents LBL_ConnectedPipe_Downstream As System.Windows.Forms.Label
    Public WithEvents LBL_ConnectedPipe_Upstream As System.Windows.Forms.Label
    Public WithEvents LBL_DownstreamPipe As System.Windows.Forms.Label
    Public WithEvents LBL_UpstreamPipe As System.Windows.Forms.Label
    Public WithEvents FRM_Pipes As System.Windows.Forms.GroupBox
    Public WithEvents CHK_PreventBackRotation As System.Windows.Forms.CheckBox
    Public WithEvents TXT_SubmergedPressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_SubmergedPressureUnits As AFTUnitComboBox
    Public WithEvents OPT_SubmergedPressureType_Head As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SubmergedPressureType_Pressure As System.Windows.Forms.RadioButton
    Public WithEvents LBL_SubmergedPressure As System.Windows.Forms.Label
    Public WithEvents FRM_SubmergedPump As AFTCheckedGroupBox
    Public WithEvents OPT_Stagnation_Stagnation As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Stagnation_Static As System.Windows.Forms.RadioButton
    Public WithEvents FRM_Stagnation As System.Windows.Forms.GroupBox
    Public WithEvents BTN_PumpConfig As System.Windows.Forms.Button
    Public WithEvents OPT_Type_PressureRiseFixed As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Type_HeadRiseFixed As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Type_PumpCurve As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Type_VolumetricFlowFixed As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Type_MassFlowFixed As System.Windows.Forms.RadioButton

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Field initializers, including every bitmap above, run right after this call and before
        ' InitializeComponent.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Comes after InitializeComponent, so the form passed in already has its designer
        ' controls.
        InitListControls(Me)
        ' Set last, so 868 by 737 overrides whatever size the designer code assigned.
        Me.Size = New System.Drawing.Size(868, 737)

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' fTerminateCalled and components are touched only when Disposing is True, meaning a call from code
        ' rather than from finalization. After this block fTerminateCalled is always True.
        If Disposing Then
            If Not fTerminateCalled Then
                fTerminateCalled = True
            End If
            ' components stays Nothing when the designer created no components, so the test keeps
            ' Dispose from being called on a null reference.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs for both finalization and explicit disposal, so the base Form always gets to
        ' release its own resources.
        MyBase.Dispose(Disposing)
    End Sub

End Class
