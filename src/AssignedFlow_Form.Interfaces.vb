' Exposes the flow rate window's controls and a few state fields through three interfaces:
' iSpecWinOptimization, iCommonJunctionForm and iCommonJunctionTransientform. Shared
' junction-window code can then read and drive this window without knowing its concrete class.
' Almost every member is a one-line pass-through to a control or field declared in another part of
' this partial class. The exception is cSetupFormBeforeLoad, which forwards to the window's own
' SetupFormBeforeLoad. Where the interface asks for something the window does not keep, the getter
' builds a new control on each read or discards what is written. Several slots are filled by a
' control whose name differs from the slot's, so the mapping below, not the names, decides what a
' caller actually touches.
Option Strict Off
Option Explicit On

'The flow rate window's controls and state as the junction window interfaces name them. Controls
'this window does not have are handed out as new, unshown controls.
Partial Friend Class AssignedFlow_Form

    ''' <summary>
    ''' Each read constructs a new Button with no parent. Settings a caller applies to it never
    ''' reach the screen, and two reads return two different objects, so a caller cannot keep state
    ''' on it between calls.
    ''' </summary>
    Public ReadOnly Property cBTN_Constants() As Button Implements iSpecWinOptimization.cBTN_Constants
        Get
            Return New Button
        End Get
    End Property
    ''' <summary>
    ''' Like the button above, every read yields a fresh, unparented combo box. Items added or
    ''' selections made through this slot are lost as soon as the reference is dropped.
    ''' </summary>
    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements iSpecWinOptimization.cCMB_BaseAreaType
        Get
            Return New AFTComboBox
        End Get
    End Property
    ''' <summary>
    ''' Fresh unit combo box per read. Nothing chosen here reaches any unit setting the window
    ''' holds.
    ''' </summary>
    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements iSpecWinOptimization.cCMB_UserBaseAreaUnits
        Get
            Return New AFTUnitComboBox
        End Get
    End Property
    ''' <summary>
    ''' The two connected-pipe labels and the loss label and text box map straight to the window's
    ''' own controls. Text set through these slots therefore appears on the form.
    ''' </summary>
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As Label Implements iSpecWinOptimization.cLBL_ConnectedPipe_Downstream
        Get
            Return LBL_ConnectedPipe_Downstream
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As Label Implements iSpecWinOptimization.cLBL_ConnectedPipe_Upstream
        Get
            Return LBL_ConnectedPipe_Upstream
        End Get
    End Property
    Public ReadOnly Property cLBL_Loss() As Label Implements iSpecWinOptimization.cLBL_Loss
        Get
            Return LBL_Loss
        End Get
    End Property
    ''' <summary>
    ''' Returns a new TextBox each time. Writing Text and then reading it through a second call of
    ''' this property will not give the written value back, because the second call hands out a
    ''' different box.
    ''' </summary>
    Public ReadOnly Property cTXT_BaseArea() As TextBox Implements iSpecWinOptimization.cTXT_BaseArea
        Get
            Return New TextBox
        End Get
    End Property
    ''' <summary>
    ''' Unlike cTXT_BaseArea and cTXT_UserBaseArea, the loss text box is the window's real control.
    ''' Values typed by the user can be read through it.
    ''' </summary>
    Public ReadOnly Property cTXT_Loss() As TextBox Implements iSpecWinOptimization.cTXT_Loss
        Get
            Return TXT_Loss
        End Get
    End Property
    ''' <summary>
    ''' New, unparented TextBox on every read, the same as cTXT_BaseArea.
    ''' </summary>
    Public ReadOnly Property cTXT_UserBaseArea() As TextBox Implements iSpecWinOptimization.cTXT_UserBaseArea
        Get
            Return New TextBox
        End Get
    End Property
    ''' <summary>
    ''' From here the members implement iCommonJunctionForm, the general junction window contract.
    ''' Most of its slots return the designer controls of the same name.
    ''' </summary>
    Public ReadOnly Property cCHK_DefaultIconSize() As CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return CHK_DefaultIconSize
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayName() As CheckBox Implements iCommonJunctionForm.cCHK_DisplayName
        Get
            Return CHK_DisplayName
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayNumber() As CheckBox Implements iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return CHK_DisplayNumber
        End Get
    End Property
    ''' <summary>
    ''' The elevation-same check box is a new control on each read. Its Checked state never reflects
    ''' or affects anything on this window.
    ''' </summary>
    Public ReadOnly Property cCHK_ElevationSame() As CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return New CheckBox
        End Get
    End Property
    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
        Get
            Return CMB_CustomList
        End Get
    End Property
    ''' <summary>
    ''' Returns the window's real elevation units combo. A unit chosen through the interface is the
    ''' one the user sees next to TXT_Elevation.
    ''' </summary>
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
    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property
    ''' <summary>
    ''' Read-write pass-through to the CurrentJctIndex field with no range check. Any integer a
    ''' caller assigns, negative or beyond the junction count, is stored unchanged, so callers must
    ''' supply a valid index themselves.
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
    ''' Read-only through the interface. Callers can reach the junction object held in FormJctObj
    ''' but cannot replace which object the window holds; only the window's own code assigns that
    ''' field.
    ''' </summary>
    Public ReadOnly Property cFormJCTObj() As JunctionCommon Implements iCommonJunctionForm.cFormJCTObj
        Get
            Return FormJctObj
        End Get
    End Property
    ''' <summary>
    ''' Lets shared code both read and set how the window is being used. The setter writes FormUsage
    ''' directly, with no side effects and no refresh of the controls.
    ''' </summary>
    Public Property cFormUsage() As specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            Return FormUsage
        End Get
        Set(ByVal Value As specwinUsageEnum)
            FormUsage = Value
        End Set
    End Property
    Public ReadOnly Property cFRM_Icon() As GroupBox Implements iCommonJunctionForm.cFRM_Icon
        Get
            Return FRM_Icon
        End Get
    End Property
    Public ReadOnly Property cIMG_Icon() As PictureBox Implements iCommonJunctionForm.cIMG_Icon
        Get
            Return IMG_Icon
        End Get
    End Property
    ''' <summary>
    ''' The two jump indices are plain read-write pass-throughs to their fields. No check ties them
    ''' to CurrentJctIndex or to each other, so values written here are kept exactly as given.
    ''' </summary>
    Public Property cJumpToJctIndex() As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            Return JumpToJctIndex
        End Get
        Set(ByVal Value As Integer)
            JumpToJctIndex = Value
        End Set
    End Property
    Public Property cJumpToPipeIndex() As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            Return JumpToPipeIndex
        End Get
        Set(ByVal Value As Integer)
            JumpToPipeIndex = Value
        End Set
    End Property
    Public ReadOnly Property cLBL_IconSize() As Label Implements iCommonJunctionForm.cLBL_IconSize
        Get
            Return LBL_IconSize
        End Get
    End Property
    Public ReadOnly Property cLBL_InitialTemperature() As Label Implements iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return LBL_InitialTemperature
        End Get
    End Property
    ''' <summary>
    ''' This radio button, together with the infinite-pipe and none slots below, is the same
    ''' instance handed out by the cOPT_ApplyTransient_* members of the transient interface.
    ''' Checking it through either interface changes the single control on the form.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientIgnore() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return OPT_ApplyTransient_Ignore
        End Get
    End Property
    ''' <summary>
    ''' The infinite-pipe slot is filled by the window's no-reflections option,
    ''' OPT_ApplyTransient_NoReflections. Code that checks this slot selects that option.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            Return OPT_ApplyTransient_NoReflections
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientNone() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return OPT_ApplyTransient_None
        End Get
    End Property
    ''' <summary>
    ''' The head and pressure options for initial pressure are the window's real radio buttons.
    ''' Shared code sees the user's choice between the two through them.
    ''' </summary>
    Public ReadOnly Property cOPT_InitialPressureHead() As RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return OPT_InitialPressure_Head
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressurePressure() As RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return OPT_InitialPressure_Pressure
        End Get
    End Property
    ''' <summary>
    ''' The first alternate special condition maps to the window's flow-off option. Shared code that
    ''' selects Alt1 turns flow off for this junction.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            Return OPT_SpecialCondition_FlowOff
        End Get
    End Property
    ''' <summary>
    ''' Alt2 and Alt3 return new RadioButtons. Only None and Alt1 are backed by controls on this
    ''' form, so checks made through Alt2 or Alt3 have no effect on the window.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            Return New RadioButton
        End Get
    End Property
    ''' <summary>
    ''' Fresh radio button on each read, as for Alt2.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt3() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            Return New RadioButton
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_None() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return OPT_SpecialCondition_None
        End Get
    End Property
    ''' <summary>
    ''' Always answers with an empty string and keeps nothing. The setter has no body, so a name
    ''' assigned here cannot be read back afterwards.
    ''' </summary>
    Public Property cRawDataFileName() As String Implements iCommonJunctionForm.cRawDataFileName
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    ''' <summary>
    ''' The one method in this file. It forwards to the window's own SetupFormBeforeLoad, so any
    ''' ordering that setup requires relative to loading is governed by that routine, not by this
    ''' wrapper.
    ''' </summary>
    Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub
    ''' <summary>
    ''' The specs tab slot is filled by the notes tab page, TAB_Notes. Shared code that adds to or
    ''' selects the specs tab acts on the notes tab of this window.
    ''' </summary>
    Public ReadOnly Property cTab_Specs() As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
        Get
            Return TAB_Notes
        End Get
    End Property
    ''' <summary>
    ''' Design factor and elevation map to real text boxes. Their Text values come from, and go to,
    ''' what the user sees.
    ''' </summary>
    Public ReadOnly Property cTXT_DesignFactorJct() As TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return TXT_DesignFactorJct
        End Get
    End Property
    Public ReadOnly Property cTXT_Elevation() As TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            Return TXT_Elevation
        End Get
    End Property
    ''' <summary>
    ''' A new TextBox per read. Only the single elevation box, cTXT_Elevation, is backed by the
    ''' form.
    ''' </summary>
    Public ReadOnly Property cTXT_ElevationOut() As TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return New TextBox
        End Get
    End Property
    ''' <summary>
    ''' The initial pressure text box pairs with the head or pressure radio buttons and
    ''' CMB_InitialPressureUnits above. Shared code reads all three from the form together.
    ''' </summary>
    Public ReadOnly Property cTXT_InitialPressure() As TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return TXT_InitialPressure
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialTemperature() As TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return TXT_InitialTemperature
        End Get
    End Property
    ''' <summary>
    ''' Real junction number box. Its Text is what the user sees as the number of the junction being
    ''' edited.
    ''' </summary>
    Public ReadOnly Property cTXT_JctNumber() As TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_JctNumber
        End Get
    End Property
    Public ReadOnly Property cTXT_Notes() As TextBox Implements iCommonJunctionForm.cTXT_Notes
        Get
            Return TXT_Notes
        End Get
    End Property
    ''' <summary>
    ''' From here the members implement iCommonJunctionTransientform. Its failure-transient slots
    ''' (closing and opening) are all fresh controls, while its first and second transient slots map
    ''' to real ones.
    ''' </summary>
    Public ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient() As Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_ClosingTransient
        Get
            Return New Button
        End Get
    End Property
    ''' <summary>
    ''' The edit and graph buttons for the first and second transients are the window's own buttons.
    ''' Handlers attached through these slots run on real clicks.
    ''' </summary>
    Public ReadOnly Property cBTN_EditTransGrid_FirstTransient() As Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_FirstTransient
        Get
            Return BTN_EditTransGrid_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_EditTransGrid_SecondTransient() As Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_SecondTransient
        Get
            Return BTN_EditTransGrid_SecondTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient() As Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_ClosingTransient
        Get
            Return New Button
        End Get
    End Property
    Public ReadOnly Property cBTN_ShowGraph_FirstTransient() As Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_FirstTransient
        Get
            Return BTN_ShowGraph_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cBTN_ShowGraph_SecondTransient() As Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_SecondTransient
        Get
            Return BTN_ShowGraph_SecondTransient
        End Get
    End Property
    Public ReadOnly Property cCHK_RepeatTransient_FirstTransient() As CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_FirstTransient
        Get
            Return CHK_RepeatTransient_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cCHK_RepeatTransient_SecondTransient() As CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_SecondTransient
        Get
            Return CHK_RepeatTransient_SecondTransient
        End Get
    End Property
    ''' <summary>
    ''' The event combos come in matched first-event and second-event pairs. Each slot returns the
    ''' form's control for exactly that event, so code filling one event's combos leaves the other
    ''' event's untouched.
    ''' </summary>
    Public ReadOnly Property cCMB_EventFirstLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_FirstEvent
        Get
            Return CMB_EventFirstLocation_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstLocation_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_SecondEvent
        Get
            Return CMB_EventFirstLocation_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_FirstEvent
        Get
            Return CMB_EventFirstObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventFirstObject_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_SecondEvent
        Get
            Return CMB_EventFirstObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventOperator_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_FirstEvent
        Get
            Return CMB_EventOperator_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventOperator_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_SecondEvent
        Get
            Return CMB_EventOperator_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventParameter_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_FirstEvent
        Get
            Return CMB_EventParameter_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventParameter_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_SecondEvent
        Get
            Return CMB_EventParameter_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_FirstEvent
        Get
            Return CMB_EventSecondLocation_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondLocation_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_SecondEvent
        Get
            Return CMB_EventSecondLocation_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_FirstEvent
        Get
            Return CMB_EventSecondObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventSecondObject_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_SecondEvent
        Get
            Return CMB_EventSecondObject_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' Unit combos for the event value, one per event, each paired with its TXT_EventValue box at
    ''' the end of the file.
    ''' </summary>
    Public ReadOnly Property cCMB_EventValueUnits_FirstEvent() As AFTUnitComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_FirstEvent
        Get
            Return CMB_EventValueUnits_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventValueUnits_SecondEvent() As AFTUnitComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_SecondEvent
        Get
            Return CMB_EventValueUnits_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' The transient model combo is new on every read. Items or selections put into it are not kept
    ''' by the window.
    ''' </summary>
    Public ReadOnly Property cCMB_TransientModel() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_TransientModel
        Get
            Return New AFTComboBox
        End Get
    End Property
    ''' <summary>
    ''' The event panels map to FRM_EventTab_FirstEvent and FRM_EventTab_SecondEvent. Hiding or
    ''' enabling them through the interface affects the controls they contain.
    ''' </summary>
    Public ReadOnly Property cFRM_EventTab_First() As Panel Implements iCommonJunctionTransientform.cFRM_EventTab_First
        Get
            Return FRM_EventTab_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cFRM_EventTab_Second() As Panel Implements iCommonJunctionTransientform.cFRM_EventTab_Second
        Get
            Return FRM_EventTab_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' Both failure-transient panels are built fresh on each read. Enabling or hiding them has no
    ''' visible effect.
    ''' </summary>
    Public ReadOnly Property cFRM_FailureTransientTab_ClosingTransient() As Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_ClosingTransient
        Get
            Return New Panel
        End Get
    End Property
    ''' <summary>
    ''' Fresh panel on each read, as for the closing panel.
    ''' </summary>
    Public ReadOnly Property cFRM_FailureTransientTab_OpeningTransient() As Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_OpeningTransient
        Get
            Return New Panel
        End Get
    End Property
    Public ReadOnly Property cFRM_TransientTab_FirstTransient() As Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_FirstTransient
        Get
            Return FRM_TransientTab_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cFRM_TransientTab_SecondTransient() As Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_SecondTransient
        Get
            Return FRM_TransientTab_SecondTransient
        End Get
    End Property
    ''' <summary>
    ''' Each read constructs a new classic FlexGrid. Rows written to it are not kept, and the next
    ''' read returns an empty new grid.
    ''' </summary>
    Public ReadOnly Property cGRD_FailureTransientData_ClosingTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_ClosingTransient
        Get
            Return New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        End Get
    End Property
    ''' <summary>
    ''' Same as the closing grid: a new grid on every read.
    ''' </summary>
    Public ReadOnly Property cGRD_FailureTransientData_OpeningTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_OpeningTransient
        Get
            Return New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        End Get
    End Property
    ''' <summary>
    ''' Real transient data grids for the first and second transients. Table data edited by shared
    ''' code lands in the grids the user sees.
    ''' </summary>
    Public ReadOnly Property cGRD_TransientData_FirstTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_FirstTransient
        Get
            Return GRD_TransientData_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cGRD_TransientData_SecondTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_SecondTransient
        Get
            Return GRD_TransientData_SecondTransient
        End Get
    End Property
    ''' <summary>
    ''' The event labels follow the same first and second pairing as the combos. Captions set here
    ''' label the matching event's inputs.
    ''' </summary>
    Public ReadOnly Property cLBL_EventFirstObject_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_FirstEvent
        Get
            Return LBL_EventFirstObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventFirstObject_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_SecondEvent
        Get
            Return LBL_EventFirstObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventParameter_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventParameter_FirstEvent
        Get
            Return LBL_EventParameter_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventParameter_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventParameter_SecondEvent
        Get
            Return LBL_EventParameter_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventSecondObject_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_FirstEvent
        Get
            Return LBL_EventSecondObject_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventSecondObject_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_SecondEvent
        Get
            Return LBL_EventSecondObject_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventValue_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventValue_FirstEvent
        Get
            Return LBL_EventValue_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_EventValue_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventValue_SecondEvent
        Get
            Return LBL_EventValue_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_Operator_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_Operator_FirstEvent
        Get
            Return LBL_Operator_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cLBL_Operator_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_Operator_SecondEvent
        Get
            Return LBL_Operator_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' Absolute and relative transient options are real radio buttons. Only one of the pair can be
    ''' checked at a time through standard RadioButton behaviour on a shared container.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransient_Absolute() As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Absolute
        Get
            Return OPT_AbsoluteTransient_Absolute
        End Get
    End Property
    Public ReadOnly Property cOPT_AbsoluteTransient_Relative() As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Relative
        Get
            Return OPT_AbsoluteTransient_Relative
        End Get
    End Property
    ''' <summary>
    ''' The failure absolute and relative options are fresh controls. Unlike the non-failure pair
    ''' above, they do not form a group with anything on the form.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute() As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Absolute
        Get
            Return New RadioButton
        End Get
    End Property
    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Relative() As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Relative
        Get
            Return New RadioButton
        End Get
    End Property
    ''' <summary>
    ''' Returns the same control as cOPT_ApplyTransientIgnore. Either interface may be used to read
    ''' or set the ignore choice.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_Ignore() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_Ignore
        Get
            Return OPT_ApplyTransient_Ignore
        End Get
    End Property
    ''' <summary>
    ''' Same instance as the infinite-pipe slot of iCommonJunctionForm.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_NoReflections() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_NoReflections
        Get
            Return OPT_ApplyTransient_NoReflections
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransient_None() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_None
        Get
            Return OPT_ApplyTransient_None
        End Get
    End Property
    ''' <summary>
    ''' The four start-transient options (dual cyclic, dual sequential, single and time) all map to
    ''' real controls. Shared code can read which way the transient starts from them.
    ''' </summary>
    Public ReadOnly Property cOPT_StartTransient_DualCyclic() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualCyclic
        Get
            Return OPT_StartTransient_DualCyclic
        End Get
    End Property
    Public ReadOnly Property cOPT_StartTransient_DualSequential() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualSequential
        Get
            Return OPT_StartTransient_DualSequential
        End Get
    End Property
    Public ReadOnly Property cOPT_StartTransient_Single() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Single
        Get
            Return OPT_StartTransient_Single
        End Get
    End Property
    Public ReadOnly Property cOPT_StartTransient_Time() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Time
        Get
            Return OPT_StartTransient_Time
        End Get
    End Property
    ''' <summary>
    ''' Event tab pages, one per event, returned as the form's own AFTTabPage instances.
    ''' </summary>
    Public ReadOnly Property cTAB_Event_FirstEvent() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_Event_FirstEvent
        Get
            Return TAB_Event_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cTAB_Event_SecondEvent() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_Event_SecondEvent
        Get
            Return TAB_Event_SecondEvent
        End Get
    End Property
    ''' <summary>
    ''' Failure transient tab pages are newly built on each read. Adding them to a tab control
    ''' through a caller would add a different page each time.
    ''' </summary>
    Public ReadOnly Property cTAB_FailureTransientData_ClosingTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_ClosingTransient
        Get
            Return New AFTTabPage
        End Get
    End Property
    ''' <summary>
    ''' New tab page per read, as for the closing page.
    ''' </summary>
    Public ReadOnly Property cTAB_FailureTransientData_OpeningTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_OpeningTransient
        Get
            Return New AFTTabPage
        End Get
    End Property
    ''' <summary>
    ''' Real tab pages holding the first and second transient grids returned above.
    ''' </summary>
    Public ReadOnly Property cTAB_TransientData_FirstTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_FirstTransient
        Get
            Return TAB_TransientData_FirstTransient
        End Get
    End Property
    Public ReadOnly Property cTAB_TransientData_SecondTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_SecondTransient
        Get
            Return TAB_TransientData_SecondTransient
        End Get
    End Property
    ''' <summary>
    ''' Event value text boxes, one per event. Their contents are read together with the matching
    ''' cCMB_EventValueUnits combo for that event.
    ''' </summary>
    Public ReadOnly Property cTXT_EventValue_FirstEvent() As TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_FirstEvent
        Get
            Return TXT_EventValue_FirstEvent
        End Get
    End Property
    Public ReadOnly Property cTXT_EventValue_SecondEvent() As TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_SecondEvent
        Get
            Return TXT_EventValue_SecondEvent
        End Get
    End Property

End Class
