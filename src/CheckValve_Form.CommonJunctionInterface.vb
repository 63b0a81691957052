' Exposes the check valve form's controls and state fields to shared junction-editing code through
' three interfaces, so common routines can set up, read and write this form without knowing its
' concrete type. Nearly every member is a pass-through property that returns, or assigns, the
' field of the same name without the c prefix, so callers work directly on the live controls. A
' few mappings are not one-to-one: the specs tab resolves to the notes tab, the special-condition
' alternatives map to closed and open options, and two option properties return placeholders
' instead of form controls. Controls are disposed as the form closes.
Imports DevExpress.XtraCharts

Partial Class CheckValve_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iSpecWinOptimization, iSpecWinCurveData
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Declared WithEvents so handler methods in the class can bind to these controls' events with
    ''' Handles clauses instead of wiring them up by hand.
    ''' </summary>
    Public WithEvents TXT_LengthToCG As System.Windows.Forms.TextBox
    Public WithEvents LBL_DiskWeight As System.Windows.Forms.Label
    Public WithEvents LBL_LengthToCG As System.Windows.Forms.Label
    Public WithEvents LBL_FullyOpenAngle As System.Windows.Forms.Label
    Public WithEvents OPT_PerfData_Dim As System.Windows.Forms.RadioButton
    Public WithEvents OPT_PerfData_User As System.Windows.Forms.RadioButton
    Public WithEvents OPT_PerfData_NonDim As System.Windows.Forms.RadioButton
    Public WithEvents CMB_DynPerformance As AFTComboBox
    Public WithEvents LBL_ValveType As System.Windows.Forms.Label
    Public WithEvents BTN_ValvePerformanceHelp As System.Windows.Forms.Button
    Public WithEvents BTN_UserPerfData As System.Windows.Forms.Button
    Public WithEvents TIM_ButtonFlash2 As System.Windows.Forms.Timer
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents CMB_MinFullOpenVelocityUnits As AFTUnitComboBox
    Public WithEvents LBL_MinFullOpenVelocity As System.Windows.Forms.Label
    Public WithEvents TXT_MinFullOpenVelocity As System.Windows.Forms.TextBox
    Public WithEvents BTN_ForceBalanceData As System.Windows.Forms.Button
    Public WithEvents TIM_ButtonFlash3_DefineInertiaModel As System.Windows.Forms.Timer

#End Region

    ''' <summary>
    ''' Runs as the form closes and releases its controls through the shared disposal helper; the
    ''' empty Catch means a failure during disposal is ignored and never stops the form from
    ''' closing.
    ''' </summary>
    Private Sub FrmClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            CommonControls.DisposeControls(Me)
        Catch ex As Exception

        End Try

    End Sub
#Region "Interface Stuff"
    ''' <summary>
    ''' Lets shared code trigger this form's setup through the interface; the member only forwards,
    ''' so any setup logic belongs in SetupFormBeforeLoad.
    ''' </summary>
    Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub
    ''' <summary>
    ''' Read-write pass-through to JumpToPipeIndex, so common code and the form share one value;
    ''' whatever either side writes is what the other reads next.
    ''' </summary>
    Public Property cJumpToPipeIndex As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            Return JumpToPipeIndex
        End Get
        Set(value As Integer)
            JumpToPipeIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Same pass-through pattern as the pipe index, backed by JumpToJctIndex.
    ''' </summary>
    Public Property cJumpToJctIndex As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            Return JumpToJctIndex
        End Get
        Set(value As Integer)
            JumpToJctIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the combo box itself rather than a copy; controls are reference types, so anything
    ''' shared code changes on it appears on this form.
    ''' </summary>
    Public ReadOnly Property cCMB_CustomList As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
        Get
            Return CMB_CustomList
        End Get
    End Property

    Public ReadOnly Property cCMB_Name As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property
    ''' <summary>
    ''' Writable, so shared code can change which junction index the form treats as current; the
    ''' form reads the same CurrentJctIndex field.
    ''' </summary>
    Public Property cCurrentJctIndex As Integer Implements iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(value As Integer)
            CurrentJctIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Pass-through to FormUsage, letting common code set or query how the form is being used.
    ''' </summary>
    Public Property cFormUsage As GlobalDeclarations.specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            Return FormUsage
        End Get
        Set(value As GlobalDeclarations.specwinUsageEnum)
            FormUsage = value
        End Set
    End Property
    ''' <summary>
    ''' Pass-through to RawDataFileName; an empty string or Nothing is stored exactly as given,
    ''' since the setter does no checking.
    ''' </summary>
    Public Property cRawDataFileName As String Implements iCommonJunctionForm.cRawDataFileName
        Get
            Return RawDataFileName
        End Get
        Set(value As String)
            RawDataFileName = value
        End Set
    End Property
    Public ReadOnly Property cTXT_JctNumber As TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_JctNumber
        End Get
    End Property
    Public ReadOnly Property cCHK_DefaultIconSize As CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return CHK_DefaultIconSize
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayName As CheckBox Implements iCommonJunctionForm.cCHK_DisplayName
        Get
            Return CHK_DisplayName
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayNumber As CheckBox Implements iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return CHK_DisplayNumber
        End Get
    End Property
    Public ReadOnly Property cCHK_ElevationSame As CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return CHK_ElevationSame
        End Get
    End Property
    Public ReadOnly Property cCMB_ElevationUnits As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return CMB_ElevationUnits
        End Get
    End Property

    Public ReadOnly Property cCMB_IconSize As AFTComboBox Implements iCommonJunctionForm.cCMB_IconSize
        Get
            Return CMB_IconSize
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialPressureUnits As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return CMB_InitialPressureUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialTemperatureUnits As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            Return CMB_InitialTemperatureUnits
        End Get
    End Property
    ''' <summary>
    ''' One property satisfies members of two interfaces, so the junction and curve-data views of
    ''' this form always return the same FormJctObj reference.
    ''' </summary>
    Public ReadOnly Property cFormJctObj As JunctionCommon Implements iCommonJunctionForm.cFormJCTObj, iSpecWinCurveData.cFormJctObj
        Get
            Return FormJctObj
        End Get
    End Property
    Public ReadOnly Property cFRM_Icon As GroupBox Implements iCommonJunctionForm.cFRM_Icon
        Get
            Return FRM_Icon
        End Get
    End Property
    Public ReadOnly Property cIMG_Icon As PictureBox Implements iCommonJunctionForm.cIMG_Icon
        Get
            Return IMG_Icon
        End Get
    End Property
    Public ReadOnly Property cLBL_IconSize As Label Implements iCommonJunctionForm.cLBL_IconSize
        Get
            Return LBL_IconSize
        End Get
    End Property
    Public ReadOnly Property cLBL_InitialTemperature As Label Implements iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return LBL_InitialTemperature
        End Get
    End Property
    ''' <summary>
    ''' The interface's specs tab resolves to TAB_Notes, so shared code that addresses the specs tab
    ''' acts on the notes page of this form.
    ''' </summary>
    Public ReadOnly Property cTab_Specs As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
        Get
            Return TAB_Notes
        End Get
    End Property
    Public ReadOnly Property cTXT_DesignFactorJct As TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return TXT_DesignFactorJct
        End Get
    End Property
    Public ReadOnly Property cTXT_Elevation As TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            Return TXT_Elevation
        End Get
    End Property
    Public ReadOnly Property cTXT_ElevationOut As TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return TXT_ElevationOut
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialPressure As TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return TXT_InitialPressure
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialTemperature As TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return TXT_InitialTemperature
        End Get
    End Property
    Public ReadOnly Property cTXT_Notes As TextBox Implements iCommonJunctionForm.cTXT_Notes
        Get
            Return TXT_Notes
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressureHead As RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return OPT_InitialPressure_Head
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressurePressure As RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return OPT_InitialPressure_Pressure
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientIgnore As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return OPT_ApplyTransient_Ignore
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientNone As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return OPT_ApplyTransient_None
        End Get
    End Property
    ''' <summary>
    ''' Each read creates a new RadioButton that is not placed on the form, so setting Checked on it
    ''' has no visible effect and a later read returns a different, unchecked instance; callers
    ''' still get a non-null value.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            Return New RadioButton()
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_None As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return OPT_SpecialCondition_None
        End Get
    End Property
    ''' <summary>
    ''' The first special-condition alternative maps to the closed option on this form.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt1 As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            Return OPT_SpecialCondition_Closed
        End Get
    End Property
    ''' <summary>
    ''' The second special-condition alternative maps to the open option.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt2 As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            Return OPT_SpecialCondition_Open
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing because this form has no third special-condition option; shared code must
    ''' check for Nothing before using the result.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt3 As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            Return Nothing
        End Get
    End Property


#End Region

#Region "Specwin Optimization Interface"
    ''' <summary>
    ''' Optimization members hand shared code the base-area, connected-pipe and loss controls, again
    ''' as the live instances.
    ''' </summary>
    Public ReadOnly Property cCMB_BaseAreaType As AFTComboBox Implements iSpecWinOptimization.cCMB_BaseAreaType
        Get
            Return CMB_BaseAreaType
        End Get
    End Property

    Public ReadOnly Property cTXT_UserBaseArea As TextBox Implements iSpecWinOptimization.cTXT_UserBaseArea
        Get
            Return TXT_UserBaseArea
        End Get
    End Property

    Public ReadOnly Property cCMB_UserBaseAreaUnits As AFTUnitComboBox Implements iSpecWinOptimization.cCMB_UserBaseAreaUnits
        Get
            Return CMB_UserBaseAreaUnits
        End Get
    End Property

    Public ReadOnly Property cTXT_BaseArea As TextBox Implements iSpecWinOptimization.cTXT_BaseArea
        Get
            Return TXT_BaseArea
        End Get
    End Property

    ''' <summary>
    ''' Unlike its neighbours this property is writable; assigning replaces the form's field, so
    ''' later reads through either name see the new label, while the old label object is left
    ''' wherever it already sits.
    ''' </summary>
    Public Property cLBL_ConnectedPipe_Upstream As Label Implements iSpecWinOptimization.cLBL_ConnectedPipe_Upstream
        Get
            Return LBL_ConnectedPipe_Upstream
        End Get
        Set(value As Label)
            LBL_ConnectedPipe_Upstream = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only counterpart for the downstream side; shared code can use the label but cannot
    ''' replace it.
    ''' </summary>
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream As Label Implements iSpecWinOptimization.cLBL_ConnectedPipe_Downstream
        Get
            Return LBL_ConnectedPipe_Downstream
        End Get
    End Property

    Public ReadOnly Property cBTN_Constants As Button Implements iSpecWinOptimization.cBTN_Constants
        Get
            Return BTN_Constants
        End Get
    End Property

    Public ReadOnly Property cTXT_Loss As TextBox Implements iSpecWinOptimization.cTXT_Loss
        Get
            Return TXT_Loss
        End Get
    End Property

    Public ReadOnly Property cLBL_Loss As Label Implements iSpecWinOptimization.cLBL_Loss
        Get
            Return LBL_Loss
        End Get
    End Property
#End Region

#Region "Specwin Curve Interface"

    ''' <summary>
    ''' Curve-data members give shared graphing code the chart, equation image, axis box, update
    ''' button and constants grid of this form.
    ''' </summary>
    Public ReadOnly Property cGRA_Curve As AFTGraph Implements iSpecWinCurveData.cGRA_Curve
        Get
            Return GRA_Curve
        End Get
    End Property

    ''' <summary>
    ''' Writable, so shared curve code can swap in a different temporary raw data set; the form's
    ''' own code reads the same TempRawDataObj field.
    ''' </summary>
    Public Property cTempRawDataObj As RawDataSet Implements iSpecWinCurveData.cTempRawDataObj
        Get
            Return TempRawDataObj
        End Get
        Set(value As RawDataSet)
            TempRawDataObj = value
        End Set
    End Property

    Public ReadOnly Property cFRM_LossModel As GroupBox Implements iSpecWinCurveData.cFRM_LossModel
        Get
            Return FRM_LossModel
        End Get
    End Property

    Public ReadOnly Property cIMG_Equation As PictureBox Implements iSpecWinCurveData.cIMG_Equation
        Get
            Return IMG_Equation
        End Get
    End Property

    Public ReadOnly Property cTXT_MaxAxisValue As TextBox Implements iSpecWinCurveData.cTXT_MaxAxisValue
        Get
            Return TXT_MaxAxisValue
        End Get
    End Property

    Public ReadOnly Property cBTN_UpdateGraph As Button Implements iSpecWinCurveData.cBTN_UpdateGraph
        Get
            Return BTN_UpdateGraph
        End Get
    End Property

    ''' <summary>
    ''' Returns the constants grid control itself, so rows or cells edited by shared code are edited
    ''' on the form's grid.
    ''' </summary>
    Public ReadOnly Property cGRD_Constants As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iSpecWinCurveData.cGRD_Constants
        Get
            Return GRD_Constants
        End Get
    End Property

    ''' <summary>
    ''' Has no Implements clause, so this property is reachable only through a CheckValve_Form
    ''' reference, not through any of the three interfaces.
    ''' </summary>
    Public ReadOnly Property cGRD_LossMultiplier As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Get
            Return GRD_LossMultiplier
        End Get
    End Property

    ''' <summary>
    ''' Also outside the interfaces; assigning replaces the field that holds the multiplier diameter
    ''' units combo box.
    ''' </summary>
    Public Property cCMB_MultiplierDiameterUnits As AFTUnitComboBox
        Get
            Return CMB_MultiplierDiameterUnits
        End Get
        Set(value As AFTUnitComboBox)
            CMB_MultiplierDiameterUnits = value
        End Set
    End Property

    ''' <summary>
    ''' Also outside the interfaces; assigning replaces the form's reference to the optional color
    ''' label, with the same effect as the upstream label setter.
    ''' </summary>
    Public Property cLBL_OptionalColor As Label
        Get
            Return LBL_OptionalColor
        End Get
        Set(value As Label)
            LBL_OptionalColor = value
        End Set
    End Property

#End Region

End Class
