' Adapts the turbine junction form to the shared junction-form and transient-form interfaces, so
' that common junction code can read and set its controls and state without knowing the concrete
' form. Most interface members hand back the form's own controls or fields, while members this
' form has no control for return a new unattached control or Nothing. The private routines below
' handle the form's own life cycle: building a temporary junction object, switching to read-only
' display, loading values from a custom library entry, reacting to checkbox changes, positioning,
' closing and help. Loading from a custom entry copies its values and raw data into the temporary
' form object before the entry's data is unloaded, and only then fills the controls.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1Ribbon
Imports DevExpress.Utils
Imports DevExpress.Data.Filtering.Helpers
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util
Imports DevExpress.XtraGrid.Views.Base
Imports System.Windows.Forms
Imports System.Drawing
Imports DevExpress.XtraDialogs

Partial Friend Class Turbine_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
	Implements iCommonJunctionTransientform
	
	''' <summary>
	''' Passes the interface call through to the form's own setup routine, so shared code can run
	''' this form's pre-load setup in the same way as for any other junction form.
	''' </summary>
	Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
		SetupFormBeforeLoad()
	End Sub

	''' <summary>
	''' Reads and writes the form's JumpToPipeIndex field directly, so a value set through the
	''' interface is the same one the form's own code sees.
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
	''' Shares the form's JumpToJctIndex field with callers of the interface; nothing is validated
	''' or converted on the way in or out.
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
	''' Gives shared code the form's real custom list combo box, so enabling it or filling it
	''' through the interface changes what the user sees.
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
	''' Reads and writes CurrentJctIndex with no range check; any integer a caller passes is stored
	''' as is.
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
	''' Routes through the FormUsage property below, not straight to its backing field, so setting
	''' global-edit usage through the interface also hides the status tab.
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
	''' Exposes the form's RawDataFileName field; LoadDataFromCustomObj separately sets the file
	''' name on the form object, not this field.
	''' </summary>
	Public Property cRawDataFileName() As String Implements iCommonJunctionForm.cRawDataFileName
		Get
			Return RawDataFileName
		End Get
		Set(ByVal Value As String)
			RawDataFileName = Value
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
	''' Returns the temporary junction object that SetFormObj creates; before SetFormObj runs, or
	''' after it is cleared, this is whatever FormJctObj holds at that moment.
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
	''' The interface's specs tab member is answered with the form's notes tab page, so shared code
	''' that marks or changes the specs tab acts on TAB_Notes.
	''' </summary>
	Public ReadOnly Property cTab_Specs() As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
		Get
			Return TAB_Notes
		End Get
	End Property

	Public ReadOnly Property cTXT_DesignFactorJct() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
		Get
			Return TXT_DesignFactorJct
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

	''' <summary>
	''' The head and pressure options are the form's real radio buttons, so shared code that checks
	''' one of them changes which initial pressure mode the user sees.
	''' </summary>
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
			' Returns the same control as cOPT_ApplyTransient_Ignore further down; both interfaces
			' therefore share one ignore option.
			Return OPT_ApplyTransient_Ignore
		End Get
	End Property

	Public ReadOnly Property cOPT_ApplyTransientNone() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
		Get
			' Returns the same control as cOPT_ApplyTransient_None further down, so changes
			' through either interface act on one radio button.
			Return OPT_ApplyTransient_None
		End Get
	End Property

	Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
		Get
			' Builds a new radio button on every call that is not placed on the form; anything a
			' caller sets on it is not shown and is lost on the next call.
			Return New System.Windows.Forms.RadioButton
		End Get
	End Property

	Public ReadOnly Property cOPT_SpecialCondition_None() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
		Get
			Return OPT_SpecialCondition_None
		End Get
	End Property

	Public ReadOnly Property cOPT_SpecialCondition_Alt1() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
		Get
			' The first alternate special condition is answered with the form's closed option, so
			' shared code working through Alt1 reads and sets the closed state.
			Return OPT_SpecialCondition_Closed
		End Get
	End Property

	Public ReadOnly Property cOPT_SpecialCondition_Alt2() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
		Get
			' A fresh, unplaced radio button per call: its checked state is always the default,
			' and changes to it reach nothing on screen.
			Return New System.Windows.Forms.RadioButton
		End Get
	End Property

	Public ReadOnly Property cOPT_SpecialCondition_Alt3() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
		Get
			' Returns Nothing rather than a control, so a caller that touches a member of this
			' result without checking for Nothing gets a null reference error.
			Return Nothing
		End Get
	End Property

	Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements iCommonJunctionForm.cCMB_BaseAreaType
		Get
			' Each call yields a new, empty combo box that is not on the form; a caller that fills
			' it and reads it back through a second call sees an empty list.
			Return New AFTComboBox
		End Get
	End Property

	''' <summary>
	''' A new unplaced text box per call, so text written through this member is not stored anywhere
	''' on the form.
	''' </summary>
	Public ReadOnly Property cTXT_UserBaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_UserBaseArea
		Get
			Return New System.Windows.Forms.TextBox
		End Get
	End Property

	''' <summary>
	''' Returns a new unit combo box on each call, unconnected to any control on this form.
	''' </summary>
	Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_UserBaseAreaUnits
		Get
			Return New AFTUnitComboBox
		End Get
	End Property

	''' <summary>
	''' A new text box per call; reading its Text through this member gives the control's default
	''' text, not a value from the form.
	''' </summary>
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
	''' A new button per call, not on the form, so enabling, hiding or wiring its click through this
	''' member has no visible effect.
	''' </summary>
	Public ReadOnly Property cBTN_Constants() As System.Windows.Forms.Button Implements iCommonJunctionForm.cBTN_Constants
		Get
			Return New System.Windows.Forms.Button
		End Get
	End Property

	''' <summary>
	''' Returns a new text box each time, so loss text written through the interface is not kept.
	''' </summary>
	Public ReadOnly Property cTXT_Loss() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Loss
		Get
			Return New System.Windows.Forms.TextBox
		End Get
	End Property

	''' <summary>
	''' A new label per call; caption or visibility changes through this member are not shown.
	''' </summary>
	Public ReadOnly Property cLBL_Loss() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_Loss
		Get
			Return New System.Windows.Forms.Label
		End Get
	End Property

	''' <summary>
	''' A new, empty combo box on each call, so a transient model chosen through it is not held by
	''' the form.
	''' </summary>
	Public ReadOnly Property cCMB_TransientModel() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_TransientModel
		Get
			Return New AFTComboBox
		End Get
	End Property

	''' <summary>
	''' Same control as cOPT_ApplyTransientNone above; both interfaces refer to the one radio
	''' button.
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
	''' A fresh, unplaced radio button per call; its checked state is always the default and nothing
	''' on the form follows it.
	''' </summary>
	Public ReadOnly Property cOPT_ApplyTransient_NoReflections() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_NoReflections
		Get
			Return New System.Windows.Forms.RadioButton
		End Get
	End Property

	''' <summary>
	''' The start-transient options are the form's real radio buttons, so shared transient code that
	''' checks one of them changes the visible choice.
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
	''' First and second event members below return the form's real tab pages, panels, labels and
	''' combo boxes, so shared event code fills and reads the controls the user sees.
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
	''' The absolute and relative options are the form's real radio buttons, unlike the failure
	''' variants further down, which are new unplaced controls.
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

	''' <summary>
	''' Returns the real first transient grid; CheckTransientOnTab reads this same grid to decide
	''' whether transient data is present.
	''' </summary>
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
	''' The failure-transient members from here on each return a new control per call, never placed
	''' on the form, so shared code that reads them gets default values.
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
			' A new tab page per call; adding it to a tab control or changing its text has no link
			' to this form's tabs.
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
			' Returns a new, empty grid each call, so any transient data read from it is empty.
			Return New C1FlexGridClassic
		End Get
	End Property

	Public ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_ClosingTransient
		Get
			' New button per call; a handler attached to it is tied to a control the user cannot
			' see or click.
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
			' Same pattern for the opening transient: a new tab page on every call.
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
			' A new empty grid per call, so data written into it is gone by the next call.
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

    ''' <summary>
    ''' Runs as the form closes, whether the close comes from BTN_Cancel_Click, the OK path or the
    ''' window frame.
    ''' </summary>
    Private Sub FrmClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Any exception from disposing the controls is swallowed, so a failure there never stops
		' the form from closing.
		Try
			CommonControls.DisposeControls(Me)
		Catch ex As Exception
		End Try
	End Sub
	
	
	''' <summary>
	''' Usage mode of the form, backed by mvarFormUsage; the getter assigns to the property name,
	''' which in VB sets the value the getter returns.
	''' </summary>
	Public Property FormUsage() As specwinUsageEnum
		Get
			FormUsage = mvarFormUsage
		End Get
		Set(ByVal Value As specwinUsageEnum)
			mvarFormUsage = Value
			' Global-edit usage hides the status tab; setting any other usage afterward does not
			' make the tab visible again.
			If mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
				TAB_Status.TabVisible = False
			End If
		End Set
	End Property
	
	''' <summary>
	''' Builds a new temporary junction object for the form to edit, so the user's changes touch
	''' this copy and not a live junction.
	''' </summary>
	Private Sub SetFormObj()
		FormJctObj = Nothing
        FormJctObj = New JunctionCommon
        ' Initialises the object with this form's fixed junction type code before any data is
        ' copied into it.
        FormJctObj.InitializeJctType(29)
		' Marks the object as temporary so code holding it can tell it apart from junctions in the
		' model.
		FormJctObj.ThisIsATempObj = True
	End Sub
	
	
	''' <summary>
	''' Turns the form into a view-only window: no OK button, Cancel relabelled to close, and the
	''' jump, same-as and custom list controls disabled so no other data can be pulled in.
	''' </summary>
	Private Sub SetupReadOnly()
		
		BTN_OK.Visible = False
		BTN_Cancel.Text = "Close"
		BTN_Jump.Enabled = False
		CMB_SameAs.Enabled = False
		LBL_SameAs.Enabled = False
		
		CMB_CustomList.Enabled = False
		LBL_CustomList.Enabled = False
		
        ' Moves the read-only label onto the spot the hidden OK button filled, so the notice takes
        ' that button's place in the layout.
        With LBL_ReadOnly
            .Left = BTN_OK.Left
            .Top = BTN_OK.Top
            .Visible = True
        End With
	End Sub
	
	
	''' <summary>
	''' Loads a custom library junction into the form: copies its values into FormJctObj, rebuilds
	''' its first raw data set as a separate RawDataSet, unloads the custom entry's data, then
	''' refreshes the controls from FormJctObj.
	''' </summary>
	Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
		
		' Errors normally jump to ErrHandler, but when EXE_Mode is set the handler is replaced
		' with Resume Next, so failing lines are skipped and loading goes on to the end.
		On Error GoTo ErrHandler
		If (EXE_Mode) Then
			On Error Resume Next
		End If
		
		' LoadFlag stays True while values are copied and controls are filled; if an error jumps
		' to ErrHandler, the line that sets it back to False is skipped.
		LoadFlag = True
		
		Dim TXT As String
		Dim i As Integer
		' Asks the custom entry to set up its data before anything is copied from it; the local
		' Index and Temp are only passed in and are not read again here.
		With ComponentData.CustomJctObj(CustomIndex)
			Dim Index As Integer
            Dim Temp As String
            Temp = ""
            .SetUpCustomData(Index, Temp)
		End With ' ComponentData.CustomJctOBJECT(CustomIndex)
		
		'Copy the values to form object
		FormJctObj.SetInternalToCustomJct(ComponentData.CustomJctObj(CustomIndex))
		
		' The custom name is copied on its own after SetInternalToCustomJct, so FormJctObj carries
		' the name of the library entry it came from.
		FormJctObj.CustomName = ComponentData.CustomJctObj(CustomIndex).CustomName
		
		' Raw data is copied only when the custom entry reports data in set 1; otherwise
		' TempRawDataObj keeps whatever it held before.
		If ComponentData.CustomJctObj(CustomIndex).IsThereRawData(1) Then
			' A new RawDataSet replaces the old one, so data left over from an earlier load is not
			' merged with the new set.
			TempRawDataObj = Nothing
            TempRawDataObj = New RawDataSet()
			' The form object's file name is set to the literal None, the same text given to the
			' data set's RefKey below.
			FormJctObj.RawDataFileName = "None"
			
			' Copies the set by writing custom set 1 out as text and parsing that text into the
			' new object, so the form's set is separate from the entry about to be unloaded; i
			' gives the position where parsing starts.
			TXT = ComponentData.CustomJctObj(CustomIndex)(1).BuildDataSetData(True)
			i = 1
			TempRawDataObj.ParseDataSetData(TXT, i, True)
			
			TempRawDataObj.RefKey = "None"
		End If
		
		'Remove the custom Object from ComponentData.CustomObj
		ComponentData.CustomJctObj(CustomIndex).UnloadCustomData()
		
		'Load up the form value from the created form object
		Load_TurbineData()
		
		LoadFlag = False
		
		' Toggling the highlight twice leaves it on, as it was, while letting it be applied again
		' to the values just loaded.
		If HighlightOn Then
			Call ToggleHighlightTwice()
		End If
		
		Exit Sub
		
' Reports the error by the routine's name; ErrNum is computed from vbObjectError but is not passed
' on.
ErrHandler: 
		Dim ErrNum As Integer
		ErrNum = vbObjectError + 1030
        ErrorDialogShow("LoadDataFromCustomObj")
	End Sub
	
	''' <summary>
	''' Case 0 is Unchecked and case 1 Checked; an indeterminate state matches neither case and
	''' leaves the outlet box as it is.
	''' </summary>
	Private Sub CHK_ElevationSame_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_ElevationSame.CheckStateChanged
		Select Case CHK_ElevationSame.CheckState
			Case 0
				' When the elevations may differ, the outlet box is enabled, styled like the inlet
				' box and pre-filled with the inlet elevation, so the user starts from the same
				' number.
				TXT_ElevationOut.Enabled = True
				TXT_ElevationOut.Cursor = System.Windows.Forms.Cursors.IBeam
				TXT_ElevationOut.BackColor = TXT_Elevation.BackColor
				TXT_ElevationOut.Text = TXT_Elevation.Text
				With TXT_ElevationOut
					' Focus is moved only to a box that is both enabled and visible, so a hidden
					' outlet box does not take focus.
					If (.Enabled And .Visible) Then
						.Focus()
					End If
				End With
			Case 1
				' With the same-elevation box checked, the outlet box takes the form's cursor and
				' back colour and is emptied, so no separate outlet value stays on screen.
				TXT_ElevationOut.Enabled = False
                TXT_ElevationOut.Cursor = Cursor
                TXT_ElevationOut.BackColor = BackColor
				TXT_ElevationOut.Text = ""
				
		End Select
	End Sub
	
	
	''' <summary>
	''' Keeps the icon size label and combo enabled only while the default icon size box does not
	''' count as set, judged by passing the check state's text through CBoolean.
	''' </summary>
	Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged
		
		LBL_IconSize.Enabled = Not CBoolean(ToSTR(CHK_DefaultIconSize.CheckState))
		CMB_IconSize.Enabled = LBL_IconSize.Enabled
		' When the user stops using the default size, the combo is moved to the workspace's
		' preferred junction icon size as a starting point.
		If CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then 
            ' If finding or selecting that size throws, the exception is dropped and the combo
            ' keeps its previous selection.
            Try
                CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(ComponentData.WorkspacePref.JunctionIconSize)
            Catch ex As Exception

            End Try
        End If
	End Sub
	
	
	''' <summary>
	''' Places the form from a saved top-left corner given in twips; either coordinate below zero
	''' counts as no saved position, so a left of -1 centres the form even when top is 500.
	''' </summary>
	Public Sub PositionForm(ByRef FormPositionLeft As Single, ByRef FormPositionTop As Single)
		If FormPositionLeft < 0 Or FormPositionTop < 0 Then
			CenterForm(Me)
		Else
			' Converts twips to pixels, and the zero width and height are ignored because only the
			' X and Y bounds are flagged, so the form keeps its size.
			Me.SetBounds(CInt(Graphics.ConvertTwipsToPixelsX(FormPositionLeft)), CInt(Graphics.ConvertTwipsToPixelsY(FormPositionTop)), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
		End If
	End Sub
	
	''' <summary>
	''' Sets the Cancelled field before closing, so code that reads it after the form shuts can tell
	''' that the user cancelled.
	''' </summary>
	Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
		
		Cancelled = True
		
		' The dialog result is set to Cancel before Close, so a caller that opened the form with
		' ShowDialog receives Cancel.
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
		
	End Sub
	
	''' <summary>
	''' Clears the notes and refreshes the notes tab's marker at once, instead of waiting for the
	''' text box to lose focus.
	''' </summary>
	Private Sub BTN_ClearText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ClearText.Click
		
		TXT_Notes.Text = ""
		
		' The parentheses around TXT_Notes.Text make VB pass a copy of the text, so
		' CheckNotesOnTab cannot change the text box through this argument.
		Call CheckNotesOnTab(TAB_Notes, (TXT_Notes.Text))
		
	End Sub
	
	''' <summary>
	''' Refreshes the notes tab's marker whenever the user leaves the notes box, so the tab follows
	''' typed changes.
	''' </summary>
	Private Sub TXT_Notes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Notes.Leave
		
		Call CheckNotesOnTab(TAB_Notes, (TXT_Notes.Text))
		
	End Sub
	
	''' <summary>
	''' Sets the transient tab's image to mark whether usable transient data exists: image 1 when
	''' the data is treated as empty, no image when not.
	''' </summary>
	Private Sub CheckTransientOnTab()
		' Declares a local TempRawDataObj that hides the form-level field of the same name, so the
		' check never touches the data set LoadDataFromCustomObj built.
		Dim EmptyData As Boolean
		Dim TempRawDataObj As RawDataSet
		
		With TAB_Transient
			
            ' A non-zero result from GetOption for the apply-transient frame counts as data
            ' present, and the grid is not read at all.
            If CBool(GetOption(FRM_ApplyTransient, -1)) Then
                EmptyData = False
			Else
				TempRawDataObj = New RawDataSet
				' Builds a throwaway one-group data set with the preferred units for X and no
				' units for Y, then copies the first transient grid into it.
				With TempRawDataObj
                    .ResetNumYGroups(1)
                    .XUnits = ComponentData.ParameterData.PreferredUnits(24)
					.YUnits(1) = "None"
					.TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0)
					' Data counts as empty when the Y values do not vary, so a grid whose rows all
					' hold the same Y value marks the tab in the same way as a grid with no change
					' at all.
					EmptyData = Not (.YDataVaries(1))
				End With ' TempRawDataObject
				TempRawDataObj = Nothing
			End If
			
			' Re-assigns the tab text with leading and trailing spaces trimmed.
			.Text = Trim(TAB_Transient.Text)
			
			If EmptyData Then
				.ImageIndex = 1
			Else
				.ImageIndex = -1
			End If
			
		End With ' TAB_Transient
		
	End Sub
	
	
    ''' <summary>
    ''' Opens the help file at the entry for the turbine specifications window.
    ''' </summary>
    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        AFTHelp(HelpEnum.Turbine_Specifications_Window).OpenHelpFile()
    End Sub

End Class
