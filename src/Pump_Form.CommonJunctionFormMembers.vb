Imports System.Math
Imports System.IO
Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iCommonJunctionTransientform

    Public WithEvents LBL_RecipPressureCrankAngleOffset As System.Windows.Forms.Label
    Public WithEvents TXT_RecipPressureInitialCrankAngle As System.Windows.Forms.TextBox
    Public WithEvents LBL_RecipPressureRatio As System.Windows.Forms.Label
    Public WithEvents TXT_RecipPressureRatio As System.Windows.Forms.TextBox
    Public WithEvents CMB_RecipCylinderArrangement As AFTUnitComboBox
    Public WithEvents BTN_Help_RecipDischargeTiming As System.Windows.Forms.Button
    Public WithEvents BTN_Help_RecipSuctionTiming As System.Windows.Forms.Button
    Public WithEvents BTN_Help_RecipInitialConditions As System.Windows.Forms.Button
    Public WithEvents BTN_Help_RecipCompressorConfig As System.Windows.Forms.Button

    Public WithEvents BTN_Help_4CMEfficiencyDerating As System.Windows.Forms.Button

    Public WithEvents BTN_ViscCorrectionHelp As System.Windows.Forms.Button
    Public WithEvents LBL_HeadCorrection As System.Windows.Forms.Label

    ''' <summary>
    ''' This interface entry point does no work of its own and forwards to SetupFormBeforeLoad, so
    ''' setup steps belong in that method.
    ''' </summary>
    Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub

    '================================================================
    '
    '   Icon Form Shared Methods.  This region is identical to the
    '   corresponding region in Junction_Form.vb.  If you edit this
    '   region, you should edit the corresponding region in Junction_Form.vb
    '
    '================================================================ 

#Region "Icon Form Shared Methods"

    '================================================================
    '
    '   Public Properties (readable and writable)
    '
    '================================================================

    '   Index in excel file corresponding to most-recently jumped-to 
    ' pipe.
    Public Property cJumpToPipeIndex() As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            Return JumpToPipeIndex
        End Get
        Set(ByVal Value As Integer)
            JumpToPipeIndex = Value
        End Set
    End Property

    '   Index in excel file corresponding to most-recently jumped-to 
    ' junction.
    Public Property cJumpToJctIndex() As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            Return JumpToJctIndex
        End Get
        Set(ByVal Value As Integer)
            JumpToJctIndex = Value
        End Set
    End Property

    Public ReadOnly Property cCMB_CustomList As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
        Get
            Return CMB_CustomList
        End Get
    End Property

    '   Combo box: junction name
    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property

    '   The current jct (not pipe) index in the Excel workbook
    ' associated with this junction 
    Public Property cCurrentJctIndex() As Integer Implements iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(ByVal Value As Integer)
            CurrentJctIndex = Value
        End Set
    End Property

    '   This is just a mechanism to easily retrieve the
    'usage of this PipeGrid object associated with this
    'pipe. 
    Public Property cFormUsage() As specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            Return FormUsage
        End Get
        Set(ByVal Value As specwinUsageEnum)
            FormUsage = Value
        End Set
    End Property

    '   The name of the associated raw data file 
    Public Property cRawDataFileName() As String Implements iCommonJunctionForm.cRawDataFileName
        Get
            'Not used for this form
            Return ""
        End Get
        Set(ByVal Value As String)
            'Not used for this form
        End Set
    End Property

    '   This Textbox contains the junction number, comment only 
    Public ReadOnly Property cTXT_JctNumber As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_JctNumber
        End Get
    End Property

    '   Checkbox: default icon size 
    Public ReadOnly Property cCHK_DefaultIconSize As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return CHK_DefaultIconSize
        End Get
    End Property

    '   Checkbox: default junction name display 
    Public ReadOnly Property cCHK_DisplayName As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DisplayName
        Get
            Return CHK_DisplayName
        End Get
    End Property

    '   Checkbox: default junction number display 
    Public ReadOnly Property cCHK_DisplayNumber As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return CHK_DisplayNumber
        End Get
    End Property

    '   Checkbox: default junction elevation setting 
    Public ReadOnly Property cCHK_ElevationSame As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return CHK_ElevationSame
        End Get
    End Property

    '   Units combobox: elevation  
    Public ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return CMB_ElevationUnits
        End Get
    End Property

    '   Image combo box (PD junction icon size)
    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements iCommonJunctionForm.cCMB_IconSize
        Get
            Return CMB_IconSize
        End Get
    End Property

    '   Units combobox: initial pressure 
    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return CMB_InitialPressureUnits
        End Get
    End Property

    '   Units combobox: initial temperature 
    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            Return CMB_InitialTemperatureUnits
        End Get
    End Property

    '   Icon frame 
    Public ReadOnly Property cFRM_Icon As System.Windows.Forms.GroupBox Implements iCommonJunctionForm.cFRM_Icon
        Get
            Return FRM_Icon
        End Get
    End Property

    '   Image Icon Form 
    Public ReadOnly Property cIMG_Icon As System.Windows.Forms.PictureBox Implements iCommonJunctionForm.cIMG_Icon
        Get
            Return IMG_Icon
        End Get
    End Property

    '   The label next to the junction icon size box 
    Public ReadOnly Property cLBL_IconSize As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_IconSize
        Get
            Return LBL_IconSize
        End Get
    End Property

    '   This label is in the notes section, next to the initial temperature textbox 
    Public ReadOnly Property cLBL_InitialTemperature As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return LBL_InitialTemperature
        End Get
    End Property

    '   The form's Specs tab 
    Public ReadOnly Property cTab_Specs As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
        Get
            ' The Specs slot of the shared interface is filled by TAB_Notes. Shared code that
            ' selects or changes the Specs tab acts on this form's notes page.
            Return TAB_Notes
        End Get
    End Property

    '   The jct design factor text box.  The design factor
    'is used as a safety factor for this junction. Then the 
    'more stringent of the design factor and any global design
    'factor is used.  
    Public ReadOnly Property cTXT_DesignFactorJct As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return TXT_DesignFactorJct
        End Get
    End Property

    '   Textbox: elevation value 
    Public ReadOnly Property cTXT_Elevation As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            Return TXT_Elevation
        End Get
    End Property

    '   Textbox: elevation value out 
    Public ReadOnly Property cTXT_ElevationOut As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return TXT_ElevationOut
        End Get
    End Property

    '   Textbox: initial pressure value 
    Public ReadOnly Property cTXT_InitialPressure As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return TXT_InitialPressure
        End Get
    End Property

    '   Textbox: Initial temperature value 
    Public ReadOnly Property cTXT_InitialTemperature As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return TXT_InitialTemperature
        End Get
    End Property

    '   Text Box Form 
    Public ReadOnly Property cTXT_Notes As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Notes
        Get
            Return TXT_Notes
        End Get
    End Property


    '   Option button: Initial pressure in head
    Public ReadOnly Property cOPT_InitialPressureHead As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return OPT_InitialPressure_Head
        End Get
    End Property

    '   Option button: Initial pressure in pressure (note no space)
    Public ReadOnly Property cOPT_InitialPressurePressure As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return OPT_InitialPressure_Pressure
        End Get
    End Property

    '   Option button: transient effects option:_"Ignore"
    Public ReadOnly Property cOPT_ApplyTransientIgnore As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return OPT_ApplyTransient_Ignore
        End Get
    End Property

    '   Option button: transient effects option:_"None"
    Public ReadOnly Property cOPT_ApplyTransientNone As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return OPT_ApplyTransient_None
        End Get
    End Property

    '   Option button: transient effects option:_"InfinitePipe"
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            'Not used in this form
            Return New RadioButton
        End Get
    End Property

    '   Option button: casing special condition: _"None"
    Public ReadOnly Property cOPT_SpecialCondition_None As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return OPT_SpecialCondition_None
        End Get
    End Property

    '   Option button: casing special condition: _"Off with no flow" 
    Public ReadOnly Property cOPT_SpecialCondition_Alt1 As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            ' Shared code knows these buttons only as Alt1 and Alt2. Swapping the two returns
            ' would swap which special condition that code selects.
            Return OPT_SpecialCondition_OffNoFlow
        End Get
    End Property

    '   Option button: casing special condition: _"Off with flow" 
    Public ReadOnly Property cOPT_SpecialCondition_Alt2 As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            Return OPT_SpecialCondition_OffWithFlow
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other unused members here, which hand back a throwaway control, this one returns
    ''' Nothing. Shared code that reads cOPT_SpecialCondition_Alt3 must test for Nothing before
    ''' touching Checked or any other member.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt3 As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            Return Nothing
        End Get
    End Property
    'Not used in this form
    '   Combo box: base area type (user specify, diameter, radius)
    Public ReadOnly Property cCMB_BaseAreaType As AFTComboBox Implements iCommonJunctionForm.cCMB_BaseAreaType
        Get
            'Not used in this form
            Return New AFTComboBox
        End Get
    End Property

    '   Textbox:  User-specified base area
    Public ReadOnly Property cTXT_UserBaseArea As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_UserBaseArea
        Get
            'Not used in this form
            Return New TextBox
        End Get
    End Property
    'Not used in this form
    '   Units combobox: user-specified base area units
    Public ReadOnly Property cCMB_UserBaseAreaUnits As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            'Not used in this form
            Return New AFTUnitComboBox
        End Get
    End Property

    '   Textbox:  base area
    ' Note:  The property in the junctioncommon class is:
    ' UserBaseAreaText
    ' However, to make this property consistent with others
    'I rename it here.  Any outside references will
    ' call this property, not the "userBaseAreaText"
    'in the junction class.  
    Public ReadOnly Property cTXT_BaseArea As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_BaseArea
        Get
            'Not used in this form
            Return New TextBox
        End Get
    End Property

    '   Label: name of pipe connected to junction at the upstream 
    'end of the junction. 
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            Return LBL_ConnectedPipe_Upstream
        End Get
    End Property

    '   Label: name of pipe connected to junction at the down
    'end of the junction. 
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            Return LBL_ConnectedPipe_Downstream
        End Get
    End Property

    ''' <summary>
    ''' Each read builds a new Button that belongs to no form and is never kept. Changes made
    ''' through this property are lost, handlers attached to it are never raised by this form, and
    ''' two reads never return the same object. The other members in this file that return a New
    ''' control behave the same way.
    ''' </summary>
    Public ReadOnly Property cBTN_Constants As Button Implements iCommonJunctionForm.cBTN_Constants
        Get
            'Not used in this form
            Return New Button
        End Get
    End Property
    Public ReadOnly Property cTXT_Loss As TextBox Implements iCommonJunctionForm.cTXT_Loss
        Get
            'Not used in this form
            Return New TextBox
        End Get
    End Property
    Public ReadOnly Property cLBL_Loss As Label Implements iCommonJunctionForm.cLBL_Loss
        Get
            'Not used in this form
            Return New Label
        End Get
    End Property
    '   This property provides reference to the summary graph 
    Public ReadOnly Property cGRA_Curve() As AFTGraph Implements iSpecWinCurveData.cGRA_Curve
        Get
            Return GRA_Curve
        End Get
    End Property

    'Changed to this in 3/2019
    'This replaces a lot of the code in the Imp and ImpHort forms
    'regarding raw data display.  
    Public Property cTempRawDataObj() As RawDataSet Implements iSpecWinCurveData.cTempRawDataObj
        Get
            ' Reads always give Nothing and the setter ignores its argument, so this form never
            ' holds a raw data set. Callers of cTempRawDataObj must handle a Nothing result.
            Return Nothing
        End Get
        Set(ByVal TempRawDataObject As RawDataSet)
            'Not used for this form

        End Set
    End Property
    'Not used in this form
    '   Group Box.  Used to display the mathematical
    'model associated with the minor loss coefficient.
    Public ReadOnly Property cFRM_LossModel() As GroupBox Implements iSpecWinCurveData.cFRM_LossModel
        Get
            ' The group box is a new, detached one on every read, while cIMG_Equation below
            ' returns this form's own IMG_Equation. Shared code that uses both gets a real image
            ' and a frame that is not part of this form.
            Return New GroupBox
        End Get
    End Property
    'Not used in this form
    '   Imagebox.  Used to display the mathematical
    'model associated with the minor loss coefficient.
    Public ReadOnly Property cIMG_Equation() As PictureBox Implements iSpecWinCurveData.cIMG_Equation
        Get
            ' This returns the form's real control, unlike the loss-model frame above.
            Return IMG_Equation
        End Get
    End Property
    '   Textbox.  Contains value (may be zero) for 
    'maximum value for loss-only curve calc
    Public ReadOnly Property cTXT_MaxAxisValue() As TextBox Implements iSpecWinCurveData.cTXT_MaxAxisValue
        Get
            ' Each read makes a new TextBox, so a maximum axis value written through this property
            ' is not kept. A later read sees only a fresh control's defaults.
            Return New TextBox
        End Get
    End Property
    'Not used in this form
    '   Button.  Push button to update graphs
    Public ReadOnly Property cBTN_UpdateGraph() As Button Implements iSpecWinCurveData.cBTN_UpdateGraph
        Get
            ' Each read makes a new Button. Clicking it or subscribing to its events through this
            ' property has no link to this form's graph.
            Return New Button
        End Get
    End Property
    'Not used in this form
    '   This form's associated junction object 
    Public ReadOnly Property cFormJctObj() As JunctionCommon Implements iSpecWinCurveData.cFormJctObj, iCommonJunctionForm.cFormJCTObj
        Get
            ' This one member answers both iSpecWinCurveData.cFormJctObj and
            ' iCommonJunctionForm.cFormJCTObj, so code using either interface gets the same
            ' FormJctObj reference.
            Return FormJctObj
        End Get
    End Property
    ''' <summary>
    ''' This returns the form's own grid, even though cBTN_Constants in the shared region hands back
    ''' a detached button.
    ''' </summary>
    Public ReadOnly Property cGRD_Constants() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iSpecWinCurveData.cGRD_Constants
        Get
            Return GRD_Constants
        End Get
    End Property
#End Region  'Icon Form Shared Methods 

    '================================================================
    '
    '   Transient Forms Shared Properties and Methods
    '
    '================================================================
#Region "Transient Forms Shared Properties and Methods"

    ''' <summary>
    ''' The transient model combo box is not on this form. Each read is a new detached AFTComboBox,
    ''' so a model chosen through it is not stored here.
    ''' </summary>
    Public ReadOnly Property cCMB_TransientModel() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_TransientModel
        Get
            'Not used for this form
            Return New AFTComboBox
        End Get
    End Property
    '   Property Get for the option button OPT_ApplyTransient_None        
    Public ReadOnly Property cOPT_ApplyTransient_None() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_None
        Get
            ' This is the same button that cOPT_ApplyTransientNone returns through
            ' iCommonJunctionForm, so a Checked change made through either interface shows through
            ' the other.
            Return OPT_ApplyTransient_None
        End Get
    End Property
    '   Property Get for the option button OPT_ApplyTransient_Ignore        
    Public ReadOnly Property cOPT_ApplyTransient_Ignore() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_Ignore
        Get
            ' This is the same button that cOPT_ApplyTransientIgnore returns through
            ' iCommonJunctionForm, so both interfaces read and set one control.
            Return OPT_ApplyTransient_Ignore
        End Get
    End Property
    '   Property Get for the option button OPT_ApplyTransient_NoReflection        
    Public ReadOnly Property cOPT_ApplyTransient_NoReflections() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_NoReflections
        Get
            'Not used for this form
            Return New RadioButton
        End Get
    End Property
    '   Property Get for the option button OPT_StartTransient_Time         
    Public ReadOnly Property cOPT_StartTransient_Time() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Time
        Get
            Return OPT_StartTransient_Time
        End Get
    End Property
    '   Property Get for the option button OPT_StartTransient_Single          
    Public ReadOnly Property cOPT_StartTransient_Single() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Single
        Get
            Return OPT_StartTransient_Single
        End Get
    End Property
    '   Property Get for the option button OPT_StartTransient_DualCyclic          
    Public ReadOnly Property cOPT_StartTransient_DualCyclic() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualCyclic
        Get
            Return OPT_StartTransient_DualCyclic
        End Get
    End Property
    '   Property Get for the option button OPT_StartTransient_DualSequential         
    Public ReadOnly Property cOPT_StartTransient_DualSequential() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualSequential
        Get
            Return OPT_StartTransient_DualSequential
        End Get
    End Property

#Region "Transient Events Tab"

    '   Property Get for the tab control TAB_Event_FirstEvent
    Public ReadOnly Property cTAB_Event_FirstEvent() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_Event_FirstEvent
        Get
            ' Every event-tab member below returns the form's own control, so shared code that
            ' fills these through iCommonJunctionTransientform edits the live event tabs directly.
            Return TAB_Event_FirstEvent
        End Get
    End Property
    '   Property Get for the form FRM_EventTab_FirstEvent        
    Public ReadOnly Property cFRM_EventTab_First() As Panel Implements iCommonJunctionTransientform.cFRM_EventTab_First
        Get
            Return FRM_EventTab_FirstEvent
        End Get
    End Property
    '   Property Get for the label LBL_EventParameter_FirstEvent        
    Public ReadOnly Property cLBL_EventParameter_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventParameter_FirstEvent
        Get
            Return LBL_EventParameter_FirstEvent
        End Get
    End Property
    '   Property Get for the label LBL_Operator_FirstEvent        
    Public ReadOnly Property cLBL_Operator_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_Operator_FirstEvent
        Get
            Return LBL_Operator_FirstEvent
        End Get
    End Property
    '   Property Get for the label LBL_EventValue_FirstEvent        
    Public ReadOnly Property cLBL_EventValue_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventValue_FirstEvent
        Get
            Return LBL_EventValue_FirstEvent
        End Get
    End Property
    '   Property Get for the label LBL_EventFirstObject_FirstEvent        
    Public ReadOnly Property cLBL_EventFirstObject_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_FirstEvent
        Get
            Return LBL_EventFirstObject_FirstEvent
        End Get
    End Property
    '   Property Get for the label LBL_EventSecondObject_FirstEvent        
    Public ReadOnly Property cLBL_EventSecondObject_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_FirstEvent
        Get
            Return LBL_EventSecondObject_FirstEvent
        End Get
    End Property
    '   Property Get for the combo box CMB_EventParameter_FirstEvent        
    Public ReadOnly Property cCMB_EventParameter_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_FirstEvent
        Get
            Return CMB_EventParameter_FirstEvent
        End Get
    End Property
    '   Property Get for the combo box CMB_EventOperator_FirstEvent        
    Public ReadOnly Property cCMB_EventOperator_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_FirstEvent
        Get
            Return CMB_EventOperator_FirstEvent
        End Get
    End Property
    '   Property Get for the text box TXT_EventValue_FirstEvent        
    Public ReadOnly Property cTXT_EventValue_FirstEvent() As TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_FirstEvent
        Get
            Return TXT_EventValue_FirstEvent
        End Get
    End Property
    '   Property Get for the combo box CMB_EventValueUnits_FirstEvent        
    Public ReadOnly Property cCMB_EventValueUnits_FirstEvent() As AFTUnitComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_FirstEvent
        Get
            Return CMB_EventValueUnits_FirstEvent
        End Get
    End Property
    '   Property Get for the combo box CMB_EventFirstObject_FirstEvent        
    Public ReadOnly Property cCMB_EventFirstObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_FirstEvent
        Get
            Return CMB_EventFirstObject_FirstEvent
        End Get
    End Property
    '   Property Get for the combo box CMB_EventFirstLocation_FirstEvent        
    Public ReadOnly Property cCMB_EventFirstLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_FirstEvent
        Get
            Return CMB_EventFirstLocation_FirstEvent
        End Get
    End Property
    '   Property Get for the combo box CMB_EventSecondObject_FirstEvent        
    Public ReadOnly Property cCMB_EventSecondObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_FirstEvent
        Get
            Return CMB_EventSecondObject_FirstEvent
        End Get
    End Property
    '   Property Get for the combo box CMB_EventSecondLocation_FirstEvent        
    Public ReadOnly Property cCMB_EventSecondLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_FirstEvent
        Get
            Return CMB_EventSecondLocation_FirstEvent
        End Get
    End Property
    '   Property Get for the tab control TAB_Event_SecondEvent
    Public ReadOnly Property cTAB_Event_SecondEvent() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_Event_SecondEvent
        Get
            Return TAB_Event_SecondEvent
        End Get
    End Property
    '   Property Get for the form FRM_EventTab_SecondEvent        
    Public ReadOnly Property cFRM_EventTab_Second() As Panel Implements iCommonJunctionTransientform.cFRM_EventTab_Second
        Get
            Return FRM_EventTab_SecondEvent
        End Get
    End Property
    '   Property Get for the label LBL_EventParameter_SecondEvent        
    Public ReadOnly Property cLBL_EventParameter_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventParameter_SecondEvent
        Get
            Return LBL_EventParameter_SecondEvent
        End Get
    End Property
    '   Property Get for the label LBL_Operator_SecondEvent        
    Public ReadOnly Property cLBL_Operator_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_Operator_SecondEvent
        Get
            Return LBL_Operator_SecondEvent
        End Get
    End Property
    '   Property Get for the label LBL_EventValue_SecondEvent        
    Public ReadOnly Property cLBL_EventValue_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventValue_SecondEvent
        Get
            Return LBL_EventValue_SecondEvent
        End Get
    End Property
    '   Property Get for the label LBL_EventFirstObject_SecondEvent        
    Public ReadOnly Property cLBL_EventFirstObject_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_SecondEvent
        Get
            Return LBL_EventFirstObject_SecondEvent
        End Get
    End Property
    '   Property Get for the label LBL_EventSecondObject_SecondEvent        
    Public ReadOnly Property cLBL_EventSecondObject_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_SecondEvent
        Get
            Return LBL_EventSecondObject_SecondEvent
        End Get
    End Property

#End Region


#End Region

End Class
