' Lets shared junction-editing code drive the weir form through two interfaces without knowing its
' concrete type, and adds a few private helpers for closing, the transient tab marker, loading a
' custom junction, read-only mode and plotting transient data. Most interface members return the
' form's own controls, so anything the common code does to them shows on screen. Members for
' features this form lacks return a newly created control on every call, or Nothing for one, so
' writes to them reach no visible control and are not kept between calls. Custom loading runs
' cShowCustomJctEdit, then LoadDataFromCustomObj, then Load_WeirData, with LoadFlag raised for the
' duration.
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class Weir_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' Hands straight through to the form's own SetupFormBeforeLoad, so common code can run the
    ''' weir setup before the form is loaded.
    ''' </summary>
    Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub
    ''' <summary>
    ''' Plain pass-through to JumpToPipeIndex with no range check, so any integer the common code
    ''' stores, including a negative one, is kept as given.
    ''' </summary>
    Public Property cJumpToPipeIndex() As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            Return JumpToPipeIndex
        End Get
        Set(ByVal Value As Integer)
            JumpToPipeIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Plain pass-through to JumpToJctIndex; like the pipe index, the value is stored without
    ''' validation.
    ''' </summary>
    Public Property cJumpToJctIndex() As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            Return JumpToJctIndex
        End Get
        Set(ByVal Value As Integer)
            JumpToJctIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the form's real combo box, so items or selections set through the interface change
    ''' the visible list.
    ''' </summary>
    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
        Get
            Return CMB_CustomList
        End Get
    End Property
    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property
    ''' <summary>
    ''' Reads and writes CurrentJctIndex directly; nothing else on the form is updated when it
    ''' changes.
    ''' </summary>
    Public Property cCurrentJctIndex() As Integer Implements iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(ByVal Value As Integer)
            CurrentJctIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Routes through the FormUsage property rather than the backing field, so setting usage
    ''' through the interface also applies the Status tab rule in FormUsage's setter.
    ''' </summary>
    Public Property cFormUsage() As specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            Return FormUsage
        End Get
        Set(ByVal Value As specwinUsageEnum)
            FormUsage = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter always yields an empty string and the setter discards its value, so a file name
    ''' set through the interface cannot be read back.
    ''' </summary>
    Public Property cRawDataFileName() As String Implements iCommonJunctionForm.cRawDataFileName
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public ReadOnly Property cTXT_JctNumber() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_JctNumber
        End Get
    End Property
    Public ReadOnly Property cCHK_DefaultIconSize() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return CHK_DefaultIconSize
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayName() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DisplayName
        Get
            Return CHK_DisplayName
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayNumber() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return CHK_DisplayNumber
        End Get
    End Property
    Public ReadOnly Property cCHK_ElevationSame() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return CHK_ElevationSame
        End Get
    End Property
    Public ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return CMB_ElevationUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements iCommonJunctionForm.cCMB_IconSize
        Get
            Return CMB_IconSize
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return CMB_InitialPressureUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            Return CMB_InitialTemperatureUnits
        End Get
    End Property
    ''' <summary>
    ''' Returns the same junction object that LoadDataFromCustomObj and UpdateTransGraph modify, so
    ''' common code sees the form's working data, not a separate copy.
    ''' </summary>
    Public ReadOnly Property cFormJCTObj() As JunctionCommon Implements iCommonJunctionForm.cFormJCTObj
        Get
            Return FormJctObj
        End Get
    End Property
    Public ReadOnly Property cFRM_Icon() As System.Windows.Forms.GroupBox Implements iCommonJunctionForm.cFRM_Icon
        Get
            Return FRM_Icon
        End Get
    End Property
    Public ReadOnly Property cIMG_Icon() As System.Windows.Forms.PictureBox Implements iCommonJunctionForm.cIMG_Icon
        Get
            Return IMG_Icon
        End Get
    End Property
    Public ReadOnly Property cLBL_IconSize() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_IconSize
        Get
            Return LBL_IconSize
        End Get
    End Property
    Public ReadOnly Property cLBL_InitialTemperature() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return LBL_InitialTemperature
        End Get
    End Property
    ''' <summary>
    ''' The interface's specifications tab maps to TAB_Notes on this form, so common code that
    ''' adjusts "specs" acts on the notes tab page.
    ''' </summary>
    Public ReadOnly Property cTab_Specs() As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
        Get
            Return TAB_Notes
        End Get
    End Property
    ''' <summary>
    ''' A new TextBox is built on each read and never added to the form, so two reads return two
    ''' different objects and text written here is lost.
    ''' </summary>
    Public ReadOnly Property cTXT_DesignFactorJct() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property
    Public ReadOnly Property cTXT_Elevation() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            Return TXT_Elevation
        End Get
    End Property
    Public ReadOnly Property cTXT_ElevationOut() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return TXT_ElevationOut
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialPressure() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return TXT_InitialPressure
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialTemperature() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return TXT_InitialTemperature
        End Get
    End Property
    Public ReadOnly Property cTXT_Notes() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Notes
        Get
            Return TXT_Notes
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressureHead() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return OPT_InitialPressure_Head
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressurePressure() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return OPT_InitialPressure_Pressure
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientIgnore() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return OPT_ApplyTransient_Ignore
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientNone() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return OPT_ApplyTransient_None
        End Get
    End Property
    ''' <summary>
    ''' Like the other unbacked members, each read creates a fresh RadioButton; checking it has no
    ''' effect on the form's state.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_None() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return OPT_SpecialCondition_None
        End Get
    End Property
    ''' <summary>
    ''' Alt1 has no weir counterpart and returns a new detached button, while Alt2 below maps to the
    ''' real ignore-weir option.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property
    ''' <summary>
    ''' The second special-condition slot is the one wired to a visible control on this form,
    ''' OPT_SpecialCondition_IgnoreWeir.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            Return OPT_SpecialCondition_IgnoreWeir
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing rather than a detached control, so callers must check for Nothing before
    ''' reading or setting any property on it.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt3() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' The base-area members, this one and the three below, each return a new unattached control
    ''' per call.
    ''' </summary>
    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements iCommonJunctionForm.cCMB_BaseAreaType
        Get
            Return New AFTComboBox
        End Get
    End Property
    Public ReadOnly Property cTXT_UserBaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_UserBaseArea
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property
    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            Return New AFTUnitComboBox
        End Get
    End Property
    Public ReadOnly Property cTXT_BaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_BaseArea
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            Return LBL_ConnectedPipe_Upstream
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            Return LBL_ConnectedPipe_Downstream
        End Get
    End Property
    ''' <summary>
    ''' Constants button and the loss controls below are created fresh on each read and are not part
    ''' of the form.
    ''' </summary>
    Public ReadOnly Property cBTN_Constants() As System.Windows.Forms.Button Implements iCommonJunctionForm.cBTN_Constants
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property
    Public ReadOnly Property cTXT_Loss() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Loss
        Get
            Return New System.Windows.Forms.TextBox
        End Get
    End Property
    Public ReadOnly Property cLBL_Loss() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_Loss
        Get
            Return New System.Windows.Forms.Label
        End Get
    End Property
    ''' <summary>
    ''' The second interface's transient model combo is unbacked here and returns a new AFTComboBox
    ''' per call.
    ''' </summary>
    Public ReadOnly Property cCMB_TransientModel() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_TransientModel
        Get
            Return New AFTComboBox
        End Get
    End Property
    ''' <summary>
    ''' Returns the same radio button object as cOPT_ApplyTransientNone, so both interfaces see one
    ''' shared control and its Checked state.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_None() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_None
        Get
            Return OPT_ApplyTransient_None
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransient_Ignore() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_Ignore
        Get
            Return OPT_ApplyTransient_Ignore
        End Get
    End Property
    ''' <summary>
    ''' No-reflections option is unbacked and returns a new RadioButton on every call.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_NoReflections() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_NoReflections
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property
    ''' <summary>
    ''' The four start-transient options map to real buttons, so common code can read which start
    ''' mode the user picked.
    ''' </summary>
    Public ReadOnly Property cOPT_StartTransient_Time() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Time
        Get
            Return OPT_StartTransient_Time
        End Get
    End Property
    Public ReadOnly Property cOPT_StartTransient_Single() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Single
        Get
            Return OPT_StartTransient_Single
        End Get
    End Property
    Public ReadOnly Property cOPT_StartTransient_DualCyclic() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualCyclic
        Get
            Return OPT_StartTransient_DualCyclic
        End Get
    End Property
    Public ReadOnly Property cOPT_StartTransient_DualSequential() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualSequential
        Get
            Return OPT_StartTransient_DualSequential
        End Get
    End Property
    ''' <summary>
    ''' First-event members map to the real tab, panel, labels and combo boxes holding the first
    ''' event's parameter, operator, value, units and objects.
    ''' </summary>
    Public ReadOnly Property cTAB_Event_FirstEvent() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_Event_FirstEvent
        Get
            Return TAB_Event_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cFRM_EventTab_First() As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_EventTab_First
        Get
            Return FRM_EventTab_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventParameter_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_EventParameter_FirstEvent
        Get
            Return LBL_EventParameter_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_Operator_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_Operator_FirstEvent
        Get
            Return LBL_Operator_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventValue_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_EventValue_FirstEvent
        Get
            Return LBL_EventValue_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventFirstObject_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_FirstEvent
        Get
            Return LBL_EventFirstObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventSecondObject_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_FirstEvent
        Get
            Return LBL_EventSecondObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventParameter_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_FirstEvent
        Get
            Return CMB_EventParameter_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventOperator_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_FirstEvent
        Get
            Return CMB_EventOperator_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cTXT_EventValue_FirstEvent() As System.Windows.Forms.TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_FirstEvent
        Get
            Return TXT_EventValue_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventValueUnits_FirstEvent() As AFTUnitComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_FirstEvent
        Get
            Return CMB_EventValueUnits_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_FirstEvent
        Get
            Return CMB_EventFirstObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_FirstEvent
        Get
            Return CMB_EventFirstLocation_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_FirstEvent
        Get
            Return CMB_EventSecondObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_FirstEvent
        Get
            Return CMB_EventSecondLocation_FirstEvent
        End Get
    End Property
    ''' <summary>
    ''' Second-event members mirror the first-event set but point at the second event's own
    ''' controls.
    ''' </summary>
    Public ReadOnly Property cTAB_Event_SecondEvent() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_Event_SecondEvent
        Get
            Return TAB_Event_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cFRM_EventTab_Second() As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_EventTab_Second
        Get
            Return FRM_EventTab_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventParameter_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_EventParameter_SecondEvent
        Get
            Return LBL_EventParameter_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_Operator_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_Operator_SecondEvent
        Get
            Return LBL_Operator_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventValue_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_EventValue_SecondEvent
        Get
            Return LBL_EventValue_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventFirstObject_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_SecondEvent
        Get
            Return LBL_EventFirstObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventSecondObject_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_SecondEvent
        Get
            Return LBL_EventSecondObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventParameter_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_SecondEvent
        Get
            Return CMB_EventParameter_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventOperator_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_SecondEvent
        Get
            Return CMB_EventOperator_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cTXT_EventValue_SecondEvent() As System.Windows.Forms.TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_SecondEvent
        Get
            Return TXT_EventValue_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventValueUnits_SecondEvent() As AFTUnitComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_SecondEvent
        Get
            Return CMB_EventValueUnits_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstObject_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_SecondEvent
        Get
            Return CMB_EventFirstObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstLocation_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_SecondEvent
        Get
            Return CMB_EventFirstLocation_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondObject_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_SecondEvent
        Get
            Return CMB_EventSecondObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondLocation_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_SecondEvent
        Get
            Return CMB_EventSecondLocation_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' The absolute and relative options are real controls; the failure-transient variants further
    ''' down are not.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransient_Absolute() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Absolute
        Get
            Return OPT_AbsoluteTransient_Absolute
        End Get
    End Property
    Public ReadOnly Property cOPT_AbsoluteTransient_Relative() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Relative
        Get
            Return OPT_AbsoluteTransient_Relative
        End Get
    End Property
    ''' <summary>
    ''' The first-transient tab, panel and grid are real; GRD_TransientData_FirstTransient is also
    ''' read by CheckTransientOnTab and UpdateTransGraph.
    ''' </summary>
    Public ReadOnly Property cTAB_TransientData_FirstTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_FirstTransient
        Get
            Return TAB_TransientData_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cFRM_TransientTab_FirstTransient() As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_FirstTransient
        Get
            Return FRM_TransientTab_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cGRD_TransientData_FirstTransient() As C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_FirstTransient
        Get
            Return GRD_TransientData_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_EditTransGrid_FirstTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_FirstTransient
        Get
            Return BTN_EditTransGrid_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_ShowGraph_FirstTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_FirstTransient
        Get
            Return BTN_ShowGraph_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cCHK_RepeatTransient_FirstTransient() As System.Windows.Forms.CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_FirstTransient
        Get
            Return CHK_RepeatTransient_FirstTransient
        End Get
    End Property
    ''' <summary>
    ''' Second-transient members mirror the first set; its grid feeds index 1 in UpdateTransGraph.
    ''' </summary>
    Public ReadOnly Property cTAB_TransientData_SecondTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_SecondTransient
        Get
            Return TAB_TransientData_SecondTransient
        End Get
    End Property
    Public ReadOnly Property cFRM_TransientTab_SecondTransient() As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_SecondTransient
        Get
            Return FRM_TransientTab_SecondTransient
        End Get
    End Property
    Public ReadOnly Property cGRD_TransientData_SecondTransient() As C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_SecondTransient
        Get
            Return GRD_TransientData_SecondTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_EditTransGrid_SecondTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_SecondTransient
        Get
            Return BTN_EditTransGrid_SecondTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_ShowGraph_SecondTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_SecondTransient
        Get
            Return BTN_ShowGraph_SecondTransient
        End Get
    End Property
    Public ReadOnly Property cCHK_RepeatTransient_SecondTransient() As System.Windows.Forms.CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_SecondTransient
        Get
            Return CHK_RepeatTransient_SecondTransient
        End Get
    End Property
    ''' <summary>
    ''' All failure-transient members from here down return new, unattached controls, including new
    ''' grids that hold no rows from this form.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Absolute
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property
    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Relative() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Relative
        Get
            Return New System.Windows.Forms.RadioButton
        End Get
    End Property
    Public ReadOnly Property cTAB_FailureTransientData_ClosingTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_ClosingTransient
        Get
            Return New AFTTabPage
        End Get
    End Property
    Public ReadOnly Property cFRM_FailureTransientTab_ClosingTransient() As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_ClosingTransient
        Get
            Return New System.Windows.Forms.Panel
        End Get
    End Property
    Public ReadOnly Property cGRD_FailureTransientData_ClosingTransient() As C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_ClosingTransient
        Get
            Return New C1FlexGridClassic
        End Get
    End Property
    Public ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_ClosingTransient
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property
    Public ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_ClosingTransient
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property
    Public ReadOnly Property cTAB_FailureTransientData_OpeningTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_OpeningTransient
        Get
            Return New AFTTabPage
        End Get
    End Property
    Public ReadOnly Property cFRM_FailureTransientTab_OpeningTransient() As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_OpeningTransient
        Get
            Return New System.Windows.Forms.Panel
        End Get
    End Property
    Public ReadOnly Property cGRD_FailureTransientData_OpeningTransient() As C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_OpeningTransient
        Get
            Return New C1FlexGridClassic
        End Get
    End Property
    Public ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_OpeningTransient
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property
    Public ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_OpeningTransient
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property

#Disable Warning BC42364 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    ''' <summary>
    ''' Disposes the form's controls when it closes; any exception thrown while disposing is caught
    ''' and dropped so the close is never stopped by cleanup.
    ''' </summary>
    Private Sub FrmClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
#Enable Warning BC42364 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
        Try
            CommonControls.DisposeControls(Me)
        Catch excep As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Usage mode backed by mvarFormUsage; the getter assigns to the property name, which VB
    ''' returns as the property value.
    ''' </summary>
    Public Property FormUsage() As specwinUsageEnum
        Get
            FormUsage = mvarFormUsage
        End Get
        Set(ByVal Value As specwinUsageEnum)
            mvarFormUsage = Value
            ' Global edit hides the Status tab. No other value sets TabVisible back to True, so a
            ' later change away from global edit leaves the tab hidden.
            If mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then TAB_Status.TabVisible = False
        End Set
    End Property
    ''' <summary>
    ''' Marks the transient tab with an icon when the first transient grid holds usable data. The
    ''' grid is only checked while OPT_ApplyTransient_None is checked; otherwise HaveTransientData
    ''' keeps its default of False and the marker is removed.
    ''' </summary>
    Private Sub CheckTransientOnTab()
        'PURPOSE: Add bullet marker to tab if data has been enetered
        'INPUT: value selected by transient model option buttons
        On Error Resume Next
        Dim HaveTransientData As Boolean
        Dim SingleTransient As RawDataSet
        With Me.TAB_Transient
            If OPT_ApplyTransient_None.Checked Then
                ' A throwaway RawDataSet with one Y group is filled from the grid only to test the
                ' data; it is not stored on the junction object.
                SingleTransient = New RawDataSet
                With SingleTransient
                    .ResetNumYGroups(1)
                    ' X units are set to the preferred flow units and Y units to "None" before the
                    ' transfer, so the set's units are assigned before the grid values are read
                    ' in.
                    .XUnits = ParameterData.PreferredUnits(Parameters.ptFLOW)
                    .YUnits(1) = "None"
                    .TransferDataFromGrid(Me.GRD_TransientData_FirstTransient, 1, 1, 1, 0)
                    ' Whether data counts is taken from YDataVaries for the first Y group, not
                    ' from the row count.
                    HaveTransientData = (.YDataVaries(1))
                End With
            End If
            ' Trim first so repeated calls never pile up spaces. Example: text "Transient" becomes
            ' "Transient  " with ImageIndex 1 when marked, and "  Transient  " with no image when
            ' not, keeping the label padded either way.
            If HaveTransientData = True Then
                .ImageIndex = 1
                .Text = Me.TAB_Transient.Text.Trim & "  "
            Else
                .ImageIndex = -1
                .Text = "  " & Me.TAB_Transient.Text.Trim & "  "
            End If
        End With
    End Sub
#Disable Warning BC42364 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    ''' <summary>
    ''' Leaving the surface pressure units box reloads the transient grid headers so they match the
    ''' units just chosen.
    ''' </summary>
    Private Sub CMB_SurfacePressureUnits_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SurfacePressureUnits.Leave
#Enable Warning BC42364 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
        LoadTransientGridHeaders()
    End Sub
    ''' <summary>
    ''' Copies a stored custom junction into the form's junction object and refreshes the controls
    ''' from it. LoadFlag stays True throughout so handlers fired while controls are filled can tell
    ''' a load is in progress. CustomIndex is passed ByRef but not changed.
    ''' </summary>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
        If EXE_Mode Then
            ' Once executed, On Error Resume Next applies to the rest of the procedure, so in
            ' EXE_Mode failures are skipped step by step; otherwise an error goes to the caller
            ' with LoadFlag still True.
            On Error Resume Next
        End If
        LoadFlag = True
        With ComponentData.CustomJctObj(CustomIndex)
            ' The custom object's data must be set up before it is copied; UnloadCustomData below
            ' releases it again after use.
            .SetUpCustomData(0, "")
        End With
        FormJctObj.SetInternalToCustomJct(ComponentData.CustomJctObj(CustomIndex))
        ' The snapshot is taken right after the copy and before Load_WeirData touches the
        ' controls, so it records the custom definition itself as the baseline.
        Me.OriginalCustomData = FormJctObj.JWeir.BuildJctTypeData(True)
        FormJctObj.CustomName = ComponentData.CustomJctObj(CustomIndex).CustomName
        ' Unloading comes last, after the name and snapshot have been read, since both depend on
        ' the loaded custom data.
        ComponentData.CustomJctObj(CustomIndex).UnloadCustomData()
        ' Fills the weir controls from FormJctObj; LoadFlag is cleared only after this returns.
        Load_WeirData()
        LoadFlag = False
        ' Highlighting is toggled twice only when HighlightOn is set, so the highlight state ends
        ' where it began.
        If HighlightOn Then ToggleHighlightTwice()
    End Sub
    ''' <summary>
    ''' Turns the form into a view-only dialog: OK is hidden, Cancel becomes Close, and the jump,
    ''' same-as and custom-list controls are disabled.
    ''' </summary>
    Private Sub SetupReadOnly()

        BTN_OK.Visible = False
        BTN_Cancel.Text = "Close"
        BTN_Jump.Enabled = False
        CMB_SameAs.Enabled = False
        LBL_SameAs.Enabled = False
        CMB_CustomList.Enabled = False
        LBL_CustomList.Enabled = False
        ' The read-only label takes the hidden OK button's exact position, so it fills the gap
        ' left in the button row.
        With LBL_ReadOnly
            .Left = BTN_OK.Left
            .Top = BTN_OK.Top
            .Visible = True
        End With
    End Sub

    ''' <summary>
    ''' Entry point common code uses to load a custom junction. In EXE_Mode both this method and
    ''' LoadDataFromCustomObj suppress errors; outside it, failures propagate to the caller.
    ''' </summary>
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit
        If EXE_Mode Then
            On Error Resume Next
        End If
        LoadDataFromCustomObj(CustomIndex)

    End Sub
    ''' <summary>
    ''' Rebuilds one transient data set from its grid and plots it. Index 0 uses the first transient
    ''' grid, index 1 the second; any other value does nothing. Existing data for that index is
    ''' cleared first, so the result always reflects the grid alone.
    ''' </summary>
    Private Sub UpdateTransGraph(ByRef Index As Integer)
        'Purpose: Store grid values as transient data and plot them.
        Dim Row As Integer
        With Me
            Dim TransGrid As C1FlexGridClassic
            Select Case Index
                Case 0
                    TransGrid = .GRD_TransientData_FirstTransient
                    FormJctObj.JWeir.ClearAllTransientData(Index, False)
                    ' Row 0 holds the headers, so data starts at row 1. A row is kept only if both
                    ' columns 1 and 2 are numeric. Example: rows ("0","1"), ("abc","2"), ("5","3")
                    ' give two points, (0,1) and (5,3).
                    For Row = 1 To TransGrid.Rows - 1
                        If IsNumeric(TransGrid.get_TextMatrix(Row, 1)) Then
                            If IsNumeric(TransGrid.get_TextMatrix(Row, 2)) Then
                                FormJctObj.JWeir.AddTransientData(Index, CSingle(TransGrid.get_TextMatrix(Row, 1), False, False), CSingle(TransGrid.get_TextMatrix(Row, 2), False, False))
                            End If
                        End If
                    Next Row
                    ' The graph is shown only when at least one row survived; with no valid rows
                    ' the data stays cleared and nothing is plotted.
                    With FormJctObj.JWeir(Index)
                        If .NumDataPoints > 0 Then
                            ' Units come from the header row, columns 1 and 2, so the header text
                            ' must carry the unit names the data set expects.
                            .XUnits = Me.GRD_TransientData_FirstTransient.get_TextMatrix(0, 1)
                            .YUnits(1) = Me.GRD_TransientData_FirstTransient.get_TextMatrix(0, 2)
                            ' The graph title uses the junction number, for example "Junction J12
                            ' Transient Data" for junction 12.
                            CommonControls.DisplayQuickGraphData(Me, FormJctObj.JWeir(Index), "", "", "Junction J" & ToSTR(FormJctObj.Number) & " Transient Data", 0, "", "", "", 1, -1, 100000, -1, -1, True)
                        End If
                    End With

                ' Same steps as index 0 but against the second grid; a change to one branch needs
                ' the same change in the other.
                Case 1
                    TransGrid = .GRD_TransientData_SecondTransient
                    FormJctObj.JWeir.ClearAllTransientData(Index, False)
                    For Row = 1 To TransGrid.Rows - 1
                        If IsNumeric(TransGrid.get_TextMatrix(Row, 1)) Then
                            If IsNumeric(TransGrid.get_TextMatrix(Row, 2)) Then
                                FormJctObj.JWeir.AddTransientData(Index, CSingle(TransGrid.get_TextMatrix(Row, 1), False, False), CSingle(TransGrid.get_TextMatrix(Row, 2), False, False))
                            End If
                        End If
                    Next Row
                    ' As in the first branch, units are taken from the header row and the plot
                    ' runs only when points were added.
                    With FormJctObj.JWeir(Index)
                        If .NumDataPoints > 0 Then
                            .XUnits = Me.GRD_TransientData_SecondTransient.get_TextMatrix(0, 1)
                            .YUnits(1) = Me.GRD_TransientData_SecondTransient.get_TextMatrix(0, 2)
                            CommonControls.DisplayQuickGraphData(Me, FormJctObj.JWeir(Index), "", "", "Junction J" & ToSTR(FormJctObj.Number) & " Transient Data", 0, "", "", "", 1, -1, 100000, -1, -1, True)
                        End If
                    End With

            End Select
        End With
    End Sub

End Class
