' Exposes Tank_Form's controls and state to shared junction code through iCommonJunctionForm and
' iCommonJunctionTransientform, and keeps a few tank routines beside them. Most interface members
' hand back a live field or control of the form, so shared code reads and writes what the user
' sees. Members for controls the tank lacks instead build a new, unattached instance on each read,
' and one yields Nothing. FormUsage and the cFormUsage pass-through share mvarFormUsage, and
' setting global-edit usage through either of them hides the status tab. SetFormObj replaces
' FormJctObj with a fresh temporary tank JunctionCommon, which cFormJCTObj then reports.
' CheckTransientOnTab reads the first transient grid to set or clear the marker on the transient
' tab.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports RENVEVIA

Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' These fields are declared WithEvents so Handles clauses in this class can bind to the
    ''' controls' events. The declarations carry no New, so each field is Nothing until a control is
    ''' assigned to it.
    ''' </summary>
    Public WithEvents CMB_InitialVolumeUnits As AFTUnitComboBox
    Public WithEvents CMB_HeatUnits As AFTUnitComboBox
    Public WithEvents FRM_TransientAccuracy As GroupBox
    Public WithEvents BTN_TransAccInfo As Button
    Public WithEvents CMB_Known_Initially As AFTUnitComboBox
	
	''' <summary>
	''' DisposeControls runs on every close. Any exception it raises is swallowed so the close still
	''' completes even if cleanup fails partway.
	''' </summary>
	Private Sub FrmClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		'clear out form
		Try
			' The form passes itself, so cleanup covers this form's own controls. The handler
			' never sets e.Cancel, so closing goes ahead whatever DisposeControls does.
			CommonControls.DisposeControls(Me)
		Catch ex As Exception
			
		End Try
	End Sub
	
	''' <summary>
	''' Only the global-edit usage changes the layout: it hides TAB_Status. No other value shows the
	''' tab again, so once hidden it stays hidden for the life of the form.
	''' </summary>
	Public Property FormUsage As GlobalDeclarations.specwinUsageEnum 
		Get
			'return current value
			FormUsage = mvarFormUsage
		End Get
		Set(ByVal Value As GlobalDeclarations.specwinUsageEnum)
			'set data type = usage
            mvarFormUsage = Value
			'disappear tabs for edit global
			If (mvarFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageGlobalEdit) Then
				' mvarFormUsage is stored before the check, so the getter reports the new usage
				' even when this branch runs. Setting global edit a second time only hides the tab
				' again and has no other effect.
				TAB_Status.TabVisible = False 
			End If
			
		End Set
	End Property 

#Region "Region Junction Interfaces"
    ''' <summary>
    ''' Shared junction code reaches the form's own SetupFormBeforeLoad through this member.
    ''' </summary>
    Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        ' The interface member adds no work of its own, so calling it through iCommonJunctionForm
        ' has the same effect as calling SetupFormBeforeLoad directly.
        SetupFormBeforeLoad()
    End Sub
    ''' <summary>
    ''' The c-prefixed members below pass through to the form's own fields and controls, so shared
    ''' code reads and writes the same state the form uses.
    ''' </summary>
    Public Property cJumpToPipeIndex() As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            ' Reads and writes go straight to JumpToPipeIndex with no range check, so any Integer,
            ' negative ones included, is stored as given.
            cJumpToPipeIndex = JumpToPipeIndex
        End Get
        Set(ByVal value As Integer)
            JumpToPipeIndex = value
        End Set
    End Property
    ''' <summary>
    ''' One property serves both interfaces, so junction and transient code always see the same
    ''' jump-to junction index.
    ''' </summary>
    Public Property cJumpToJctIndex() As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            cJumpToJctIndex = JumpToJctIndex
        End Get
        Set(ByVal value As Integer)
            ' As with the pipe index, the value is stored unchanged, and nothing here checks it
            ' against an existing junction.
            JumpToJctIndex = value
        End Set
    End Property
    ReadOnly Property cCMB_CustomList() As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
        Get
            ' The live combo box is returned, so items or a selection set by shared code show on
            ' the form at once.
            cCMB_CustomList = CMB_CustomList
        End Get
    End Property
    ReadOnly Property cCMB_Name() As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            ' This is the same kind of live reference as the custom list, so shared code that
            ' fills CMB_Name changes the names the user sees.
            cCMB_Name = CMB_Name
        End Get
    End Property
    Public Property cCurrentJctIndex() As Integer Implements iCommonJunctionForm.cCurrentJctIndex
        Get
            ' This passes straight through to CurrentJctIndex, so shared code and the form work on
            ' one current junction index.
            cCurrentJctIndex = CurrentJctIndex
        End Get
        Set(ByVal value As Integer)
            CurrentJctIndex = value
        End Set
    End Property
    Public Property cFormUsage() As GlobalDeclarations.specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            ' The value goes through the FormUsage property rather than mvarFormUsage. Setting
            ' specwinUsageGlobalEdit here therefore also hides TAB_Status, exactly as a direct
            ' assignment to FormUsage would.
            cFormUsage = FormUsage
        End Get
        Set(ByVal value As GlobalDeclarations.specwinUsageEnum)
            FormUsage = value
        End Set
    End Property
    ''' <summary>
    ''' The getter always yields an empty string and the setter discards its value, so this form
    ''' holds no raw data file name.
    ''' </summary>
    Public Property cRawDataFileName() As String Implements iCommonJunctionForm.cRawDataFileName
        Get
            cRawDataFileName = ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    ReadOnly Property cTXT_JctNumber() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            ' This is the live junction-number box, so text written here is what the user sees and
            ' edits.
            cTXT_JctNumber = TXT_JctNumber
        End Get
    End Property
    Public ReadOnly Property cCHK_DefaultIconSize() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            ' The three check boxes below are the form's own controls, so the Checked state that
            ' shared code reads matches the user's choice.
            cCHK_DefaultIconSize = CHK_DefaultIconSize
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayName() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DisplayName
        Get
            cCHK_DisplayName = CHK_DisplayName
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayNumber() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DisplayNumber
        Get
            cCHK_DisplayNumber = CHK_DisplayNumber
        End Get
    End Property
    ''' <summary>
    ''' The tank has no such control. Each read returns a new CheckBox that is not on the form, so a
    ''' state set through one read is gone by the next.
    ''' </summary>
    Public ReadOnly Property cCHK_ElevationSame() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
        Get
            cCHK_ElevationSame = New CheckBox
        End Get
    End Property
    ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_ElevationUnits
        Get
            ' This is the live units box paired with TXT_Elevation, the only elevation input this
            ' form has. The outlet elevation member further down gets a new box instead.
            cCMB_ElevationUnits = CMB_ElevationUnits
        End Get
    End Property
    ReadOnly Property cCMB_IconSize() As AFTComboBox Implements iCommonJunctionForm.cCMB_IconSize
        Get
            cCMB_IconSize = CMB_IconSize
        End Get
    End Property
    ''' <summary>
    ''' Like the other members that return New, this gives a fresh control on every read. Values
    ''' written to it are not kept and do not reach the tank's data.
    ''' </summary>
    ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            cCMB_InitialPressureUnits = New AFTUnitComboBox
        End Get
    End Property
    ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            ' This follows the same pattern as the pressure units: a new unit combo on every read,
            ' with no link to the tank.
            cCMB_InitialTemperatureUnits = New AFTUnitComboBox
        End Get
    End Property
    ReadOnly Property cFormJCTObj() As JunctionCommon Implements iCommonJunctionForm.cFormJCTObj
        Get
            ' This returns whatever FormJctObj holds at the moment of the read. After SetFormObj
            ' runs, a caller that kept an earlier reference still holds the old object, not the
            ' new one.
            cFormJCTObj = FormJctObj
        End Get
    End Property
    ReadOnly Property cFRM_Icon() As System.Windows.Forms.GroupBox Implements iCommonJunctionForm.cFRM_Icon
        Get
            ' The icon group, picture, label and size combo below are all live controls, so shared
            ' icon code changes what this form displays.
            cFRM_Icon = FRM_Icon
        End Get
    End Property
    ReadOnly Property cIMG_Icon() As System.Windows.Forms.PictureBox Implements iCommonJunctionForm.cIMG_Icon
        Get
            cIMG_Icon = IMG_Icon
        End Get
    End Property
    ReadOnly Property cLBL_IconSize() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_IconSize
        Get
            cLBL_IconSize = LBL_IconSize
        End Get
    End Property
    ReadOnly Property cLBL_InitialTemperature() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_InitialTemperature
        Get
            ' A new Label comes back on each read, since the tank form shows no initial
            ' temperature field.
            cLBL_InitialTemperature = New Label
        End Get
    End Property
    ''' <summary>
    ''' Both interfaces receive TAB_Notes as their specs page, so anything shared code does to the
    ''' specs tab lands on the notes tab.
    ''' </summary>
    ReadOnly Property cTab_Specs() As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
        Get
            cTab_Specs = TAB_Notes
        End Get
    End Property
    ReadOnly Property cTXT_DesignFactorJct() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            ' This returns the live design factor box on the form.
            cTXT_DesignFactorJct = TXT_DesignFactorJct
        End Get
    End Property
    Public ReadOnly Property cTXT_Elevation() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            ' This is the live elevation box. It and CMB_ElevationUnits are the only elevation
            ' controls that shared code can actually change on this form.
            cTXT_Elevation = TXT_Elevation
        End Get
    End Property
    ReadOnly Property cTXT_ElevationOut() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
        Get
            ' The tank has one elevation input, so a read of the outlet elevation gets a new
            ' TextBox whose Text starts at the control default every time.
            cTXT_ElevationOut = New TextBox
        End Get
    End Property
    ReadOnly Property cTXT_InitialPressure() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
        Get
            ' The initial pressure and temperature text boxes are new on each read, matching the
            ' new unit combos above, so anything written to them is lost.
            cTXT_InitialPressure = New TextBox
        End Get
    End Property
    ReadOnly Property cTXT_InitialTemperature() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
        Get
            cTXT_InitialTemperature = New TextBox
        End Get
    End Property
    ReadOnly Property cTXT_Notes() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Notes
        Get
            ' This is the live notes box, so the notes the user types are what shared code reads.
            cTXT_Notes = TXT_Notes
        End Get
    End Property

    ''' <summary>
    ''' The pressure-choice options do not exist for a tank. Each read returns an unattached
    ''' RadioButton, so a Checked value set here is lost.
    ''' </summary>
    ReadOnly Property cOPT_InitialPressureHead() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            cOPT_InitialPressureHead = New RadioButton
        End Get
    End Property
    ReadOnly Property cOPT_InitialPressurePressure() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            ' Like the head option, this gives a fresh RadioButton on every read.
            cOPT_InitialPressurePressure = New RadioButton
        End Get
    End Property
    ReadOnly Property cOPT_ApplyTransientIgnore() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            ' This returns the same control as cOPT_ApplyTransient_Ignore on the transient
            ' interface, so both names reach one RadioButton and always agree on Checked.
            cOPT_ApplyTransientIgnore = OPT_ApplyTransient_Ignore
        End Get
    End Property
    ReadOnly Property cOPT_ApplyTransientNone() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            ' This is likewise the same control as cOPT_ApplyTransient_None. CheckTransientOnTab
            ' reads this option's Checked state to decide whether it examines the grid at all.
            cOPT_ApplyTransientNone = OPT_ApplyTransient_None
        End Get
    End Property
    ReadOnly Property cOPT_ApplyTransientInfinitePipe() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            ' The form has no infinite-pipe option, so a new RadioButton comes back on each read.
            cOPT_ApplyTransientInfinitePipe = New RadioButton
        End Get
    End Property
    ReadOnly Property cOPT_SpecialCondition_None() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            ' These three special-condition options each give a new RadioButton. Only Alt3 behaves
            ' differently, as noted below.
            cOPT_SpecialCondition_None = New RadioButton
        End Get
    End Property
    ReadOnly Property cOPT_SpecialCondition_Alt1() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            cOPT_SpecialCondition_Alt1 = New RadioButton
        End Get
    End Property
    ReadOnly Property cOPT_SpecialCondition_Alt2() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            cOPT_SpecialCondition_Alt2 = New RadioButton
        End Get
    End Property
    ''' <summary>
    ''' Unlike its neighbours this yields Nothing rather than a new control, so callers must check
    ''' for Nothing before using it.
    ''' </summary>
    ReadOnly Property cOPT_SpecialCondition_Alt3() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            cOPT_SpecialCondition_Alt3 = Nothing
        End Get
    End Property

    ''' <summary>
    ''' None of the base-area, connected-pipe, loss and constants members below has a counterpart on
    ''' this form. Each read builds a new instance.
    ''' </summary>
    ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements iCommonJunctionForm.cCMB_BaseAreaType
        Get
            cCMB_BaseAreaType = New AFTComboBox
        End Get
    End Property
    Public ReadOnly Property cTXT_UserBaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_UserBaseArea
        Get
            cTXT_UserBaseArea = New TextBox()
        End Get
    End Property
    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            cCMB_UserBaseAreaUnits = New AFTUnitComboBox
        End Get
    End Property
    Public ReadOnly Property cTXT_BaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_BaseArea
        Get
            cTXT_BaseArea = New TextBox()
        End Get
    End Property
    ReadOnly Property cLBL_ConnectedPipe_Upstream() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            ' The connected-pipe labels are new on each read, so text set on them never appears on
            ' the form.
            cLBL_ConnectedPipe_Upstream = New Label
        End Get
    End Property
    ReadOnly Property cLBL_ConnectedPipe_Downstream() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            cLBL_ConnectedPipe_Downstream = New Label
        End Get
    End Property
    ReadOnly Property cBTN_Constants() As System.Windows.Forms.Button Implements iCommonJunctionForm.cBTN_Constants
        Get
            cBTN_Constants = New Button
        End Get
    End Property
    ReadOnly Property cTXT_Loss() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Loss
        Get
            ' The loss box and its label are likewise new, so loss text written by shared code is
            ' discarded.
            cTXT_Loss = New TextBox
        End Get
    End Property
    ReadOnly Property cLBL_Loss() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_Loss
        Get
            cLBL_Loss = New Label
        End Get
    End Property

    ''' <summary>
    ''' Members from here on belong to iCommonJunctionTransientform. Those that return form fields
    ''' hand back the live controls, so changes made by transient code show on the form.
    ''' </summary>
    ReadOnly Property cCMB_TransientModel() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_TransientModel
        Get
            ' This is the live transient model combo, so items and a selection set by transient
            ' code show on the form.
            cCMB_TransientModel = CMB_TransientModel
        End Get
    End Property
    ReadOnly Property cOPT_ApplyTransient_None() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_None
        Get
            ' This is the same RadioButton that cOPT_ApplyTransientNone returns on the junction
            ' interface.
            cOPT_ApplyTransient_None = OPT_ApplyTransient_None
        End Get
    End Property
    ReadOnly Property cOPT_ApplyTransient_Ignore() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_Ignore
        Get
            ' This is the same RadioButton that cOPT_ApplyTransientIgnore returns on the junction
            ' interface.
            cOPT_ApplyTransient_Ignore = OPT_ApplyTransient_Ignore
        End Get
    End Property
    ''' <summary>
    ''' The tank offers no no-reflections option. Each read returns a new RadioButton, so Checked
    ''' always starts out at its default.
    ''' </summary>
    ReadOnly Property cOPT_ApplyTransient_NoReflections() As RadioButton Implements iCommonJunctionTransientform.cOPT_ApplyTransient_NoReflections
        Get
            ' This uses Return rather than assigning to the property name, and the result is the
            ' same: a new RadioButton.
            Return New RadioButton
        End Get
    End Property

    ReadOnly Property cOPT_StartTransient_Time() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Time
        Get
            ' The four start-mode options are live controls, so transient code reads the start
            ' mode the user picked.
            cOPT_StartTransient_Time = OPT_StartTransient_Time
        End Get
    End Property
    ReadOnly Property cOPT_StartTransient_Single() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_Single
        Get
            cOPT_StartTransient_Single = OPT_StartTransient_Single
        End Get
    End Property
    ReadOnly Property cOPT_StartTransient_DualCyclic() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualCyclic
        Get
            cOPT_StartTransient_DualCyclic = OPT_StartTransient_DualCyclic
        End Get
    End Property
    ReadOnly Property cOPT_StartTransient_DualSequential() As RadioButton Implements iCommonJunctionTransientform.cOPT_StartTransient_DualSequential
        Get
            cOPT_StartTransient_DualSequential = OPT_StartTransient_DualSequential
        End Get
    End Property

    ReadOnly Property cTAB_Event_FirstEvent() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_Event_FirstEvent
        Get
            ' The first-event tab and its panel are live, so showing, hiding or filling them
            ' changes the form.
            cTAB_Event_FirstEvent = TAB_Event_FirstEvent
        End Get
    End Property
    ReadOnly Property cFRM_EventTab_First() As Panel Implements iCommonJunctionTransientform.cFRM_EventTab_First
        Get
            cFRM_EventTab_First = FRM_EventTab_FirstEvent
        End Get
    End Property

    ReadOnly Property cLBL_EventParameter_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventParameter_FirstEvent
        Get
            ' The first-event labels are live, so captions set by transient code show on the tab.
            cLBL_EventParameter_FirstEvent = LBL_EventParameter_FirstEvent

        End Get
    End Property
    ReadOnly Property cLBL_Operator_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_Operator_FirstEvent
        Get
            cLBL_Operator_FirstEvent = LBL_Operator_FirstEvent

        End Get
    End Property
    ReadOnly Property cLBL_EventValue_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventValue_FirstEvent
        Get
            cLBL_EventValue_FirstEvent = LBL_EventValue_FirstEvent

        End Get
    End Property
    ReadOnly Property cLBL_EventFirstObject_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_FirstEvent
        Get
            cLBL_EventFirstObject_FirstEvent = LBL_EventFirstObject_FirstEvent

        End Get
    End Property
    ReadOnly Property cLBL_EventSecondObject_FirstEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_FirstEvent
        Get
            cLBL_EventSecondObject_FirstEvent = LBL_EventSecondObject_FirstEvent

        End Get
    End Property

    ReadOnly Property cCMB_EventParameter_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_FirstEvent
        Get
            ' The first-event parameter and operator combos are the form's own, so their items and
            ' selection reflect the user's choices.
            cCMB_EventParameter_FirstEvent = CMB_EventParameter_FirstEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventOperator_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_FirstEvent
        Get
            cCMB_EventOperator_FirstEvent = CMB_EventOperator_FirstEvent

        End Get
    End Property
    ReadOnly Property cTXT_EventValue_FirstEvent() As TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_FirstEvent
        Get
            ' This is the live value box, and its text is what the user entered for the first
            ' event.
            cTXT_EventValue_FirstEvent = TXT_EventValue_FirstEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventValueUnits_FirstEvent() As AFTUnitComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_FirstEvent
        Get
            ' This is the live units combo for the first-event value.
            cCMB_EventValueUnits_FirstEvent = CMB_EventValueUnits_FirstEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventFirstObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_FirstEvent
        Get
            ' The object and location combos for the first event are live form controls.
            cCMB_EventFirstObject_FirstEvent = CMB_EventFirstObject_FirstEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventFirstLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_FirstEvent
        Get
            cCMB_EventFirstLocation_FirstEvent = CMB_EventFirstLocation_FirstEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventSecondObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_FirstEvent
        Get
            cCMB_EventSecondObject_FirstEvent = CMB_EventSecondObject_FirstEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventSecondLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_FirstEvent
        Get
            cCMB_EventSecondLocation_FirstEvent = CMB_EventSecondLocation_FirstEvent

        End Get
    End Property

    ReadOnly Property cTAB_Event_SecondEvent() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_Event_SecondEvent
        Get
            ' The second-event tab and panel mirror the first-event pair and are also live.
            cTAB_Event_SecondEvent = TAB_Event_SecondEvent
        End Get
    End Property
    ReadOnly Property cFRM_EventTab_Second() As Panel Implements iCommonJunctionTransientform.cFRM_EventTab_Second
        Get
            cFRM_EventTab_Second = FRM_EventTab_SecondEvent
        End Get
    End Property

    ReadOnly Property cLBL_EventParameter_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventParameter_SecondEvent
        Get
            ' The second-event labels are live, as they are for the first event.
            cLBL_EventParameter_SecondEvent = LBL_EventParameter_SecondEvent

        End Get
    End Property
    ReadOnly Property cLBL_Operator_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_Operator_SecondEvent
        Get
            cLBL_Operator_SecondEvent = LBL_Operator_SecondEvent

        End Get
    End Property
    ReadOnly Property cLBL_EventValue_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventValue_SecondEvent
        Get
            cLBL_EventValue_SecondEvent = LBL_EventValue_SecondEvent

        End Get
    End Property
    ReadOnly Property cLBL_EventFirstObject_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventFirstObject_SecondEvent
        Get
            cLBL_EventFirstObject_SecondEvent = LBL_EventFirstObject_SecondEvent

        End Get
    End Property
    ReadOnly Property cLBL_EventSecondObject_SecondEvent() As Label Implements iCommonJunctionTransientform.cLBL_EventSecondObject_SecondEvent
        Get
            cLBL_EventSecondObject_SecondEvent = LBL_EventSecondObject_SecondEvent
        End Get
    End Property

    ReadOnly Property cCMB_EventParameter_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_SecondEvent
        Get
            ' The second-event combos, value box and units follow the first-event pattern and
            ' return live controls.
            cCMB_EventParameter_SecondEvent = CMB_EventParameter_SecondEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventOperator_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_SecondEvent
        Get
            cCMB_EventOperator_SecondEvent = CMB_EventOperator_SecondEvent

        End Get
    End Property
    ReadOnly Property cTXT_EventValue_SecondEvent() As TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_SecondEvent
        Get
            cTXT_EventValue_SecondEvent = TXT_EventValue_SecondEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventValueUnits_SecondEvent() As AFTUnitComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_SecondEvent
        Get
            cCMB_EventValueUnits_SecondEvent = CMB_EventValueUnits_SecondEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventFirstObject_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_SecondEvent
        Get
            cCMB_EventFirstObject_SecondEvent = CMB_EventFirstObject_SecondEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventFirstLocation_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_SecondEvent
        Get
            cCMB_EventFirstLocation_SecondEvent = CMB_EventFirstLocation_SecondEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventSecondObject_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_SecondEvent
        Get
            cCMB_EventSecondObject_SecondEvent = CMB_EventSecondObject_SecondEvent

        End Get
    End Property
    ReadOnly Property cCMB_EventSecondLocation_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_SecondEvent
        Get
            cCMB_EventSecondLocation_SecondEvent = CMB_EventSecondLocation_SecondEvent
        End Get
    End Property
    ReadOnly Property cOPT_AbsoluteTransient_Absolute() As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Absolute
        Get
            ' The absolute and relative options are live controls, unlike the failure versions
            ' further down, which are new on each read.
            cOPT_AbsoluteTransient_Absolute = OPT_AbsoluteTransient_Absolute

        End Get
    End Property
    ReadOnly Property cOPT_AbsoluteTransient_Relative() As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Relative
        Get
            cOPT_AbsoluteTransient_Relative = OPT_AbsoluteTransient_Relative
        End Get
    End Property
    ReadOnly Property cTAB_TransientData_FirstTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_FirstTransient
        Get
            cTAB_TransientData_FirstTransient = TAB_TransientData_FirstTransient

        End Get
    End Property
    ReadOnly Property cFRM_TransientTab_FirstTransient() As Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_FirstTransient
        Get
            cFRM_TransientTab_FirstTransient = FRM_TransientTab_FirstTransient
        End Get
    End Property
    ReadOnly Property cGRD_TransientData_FirstTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_FirstTransient
        Get
            ' CheckTransientOnTab reads this same grid, so rows written through this reference
            ' feed its check the next time that routine runs.
            cGRD_TransientData_FirstTransient = GRD_TransientData_FirstTransient

        End Get
    End Property
    ReadOnly Property cBTN_EditTransGrid_FirstTransient() As Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_FirstTransient
        Get
            ' The edit and graph buttons for the first transient are live controls.
            cBTN_EditTransGrid_FirstTransient = BTN_EditTransGrid_FirstTransient

        End Get
    End Property
    ReadOnly Property cBTN_ShowGraph_FirstTransient() As Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_FirstTransient
        Get
            cBTN_ShowGraph_FirstTransient = BTN_ShowGraph_FirstTransient

        End Get
    End Property
    ReadOnly Property cCHK_RepeatTransient_FirstTransient() As CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_FirstTransient
        Get
            ' This is the live repeat check box for the first transient.
            cCHK_RepeatTransient_FirstTransient = CHK_RepeatTransient_FirstTransient

        End Get
    End Property

    ReadOnly Property cTAB_TransientData_SecondTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_SecondTransient
        Get
            cTAB_TransientData_SecondTransient = TAB_TransientData_SecondTransient

        End Get
    End Property
    ReadOnly Property cFRM_TransientTab_SecondTransient() As Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_SecondTransient
        Get
            cFRM_TransientTab_SecondTransient = FRM_TransientTab_SecondTransient
        End Get
    End Property
    ReadOnly Property cGRD_TransientData_SecondTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_SecondTransient
        Get
            ' The second transient grid is live, but CheckTransientOnTab never reads it. Data held
            ' only in this grid therefore leaves the tab marker cleared.
            cGRD_TransientData_SecondTransient = GRD_TransientData_SecondTransient

        End Get
    End Property
    ReadOnly Property cBTN_EditTransGrid_SecondTransient() As Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_SecondTransient
        Get
            cBTN_EditTransGrid_SecondTransient = BTN_EditTransGrid_SecondTransient

        End Get
    End Property
    ReadOnly Property cBTN_ShowGraph_SecondTransient() As Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_SecondTransient
        Get
            cBTN_ShowGraph_SecondTransient = BTN_ShowGraph_SecondTransient

        End Get
    End Property
    ReadOnly Property cCHK_RepeatTransient_SecondTransient() As CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_SecondTransient
        Get
            ' This is the live repeat check box for the second transient.
            cCHK_RepeatTransient_SecondTransient = CHK_RepeatTransient_SecondTransient

        End Get
    End Property

    ''' <summary>
    ''' The failure-transient members below each construct a new control, tab page, panel or grid on
    ''' every read. Nothing written to them is kept between reads, and none of them appears on the
    ''' form.
    ''' </summary>
    ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute() As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Absolute
        Get
            Return New RadioButton
        End Get
    End Property
    ReadOnly Property cOPT_AbsoluteTransientFailure_Relative() As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Relative
        Get
            Return New RadioButton
        End Get
    End Property
    ReadOnly Property cTAB_FailureTransientData_ClosingTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_ClosingTransient
        Get
            ' The new tab page is not attached to the form's tab control, so showing or hiding it
            ' changes nothing the user sees.
            Return New AFTTabPage
        End Get
    End Property
    ReadOnly Property cFRM_FailureTransientTab_ClosingTransient() As Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_ClosingTransient
        Get
            Return New Panel
        End Get
    End Property
    ReadOnly Property cGRD_FailureTransientData_ClosingTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_ClosingTransient
        Get
            ' A new grid on each read holds nothing from the form, so whatever is read back from
            ' it is not the user's input.
            Return New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        End Get
    End Property
    ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient() As Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_ClosingTransient
        Get
            Return New Button
        End Get
    End Property
    ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient() As Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_ClosingTransient
        Get
            Return New Button
        End Get
    End Property

    ReadOnly Property cTAB_FailureTransientData_OpeningTransient() As AFTTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_OpeningTransient
        Get
            Return New AFTTabPage
        End Get
    End Property
    ReadOnly Property cFRM_FailureTransientTab_OpeningTransient() As Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_OpeningTransient
        Get
            Return New Panel
        End Get
    End Property
    ReadOnly Property cGRD_FailureTransientData_OpeningTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_OpeningTransient
        Get
            ' The opening-failure grid works the same way: a new, empty grid on every read.
            Return New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        End Get
    End Property
    ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient() As Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_OpeningTransient
        Get
            Return New Button
        End Get
    End Property
    ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient() As Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_OpeningTransient
        Get
            Return New Button
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Sets the marker on TAB_Transient. The first transient grid is examined only while
    ''' OPT_ApplyTransient_None is checked. In every other case the marker is cleared and the grid
    ''' is not read.
    ''' </summary>
    Private Sub CheckTransientOnTab()
        ' CurrentTab is set to TAB_Transient and names the same page, so writes through either
        ' name land on one tab.
        Dim CurrentTab As AFTTabPage
        Dim DataChecker As RawDataSet
        ' Both branches below assign hasData before it is tested, so its starting value never
        ' matters.
        Dim hasData As Boolean
        CurrentTab = TAB_Transient
        ' Example: with OPT_ApplyTransient_Ignore checked, this test fails, hasData is False, and
        ' the marker is cleared even if the grid holds rows.
        If OPT_ApplyTransient_None.Checked = True Then
            ' A throwaway RawDataSet is built only to test the grid contents. It is not stored
            ' anywhere.
            DataChecker = New RawDataSet
            With DataChecker
                ' The set is sized for a single Y group before units are assigned and data is
                ' loaded, because YUnits(1) and YDataVaries(1) address that first group.
                .ResetNumYGroups(1)
                ' X is put in the preferred simulation-time units so the grid's time column is
                ' read in the units the user works in.
                .XUnits = ParameterData.PreferredUnits(GlobalDeclarations.ParameterEnum.SimTime)
                ' The Y values are given the unit "None" for this check.
                .YUnits(1) = "None"
                ' This loads the first transient grid into the set using the units assigned just
                ' above, so those units must be set before this call.
                .TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0)
                ' The marker depends only on what YDataVaries reports for group 1.
                hasData = .YDataVaries(1)
            End With
            ' Only the local reference is dropped, and no other object holds the set.
            DataChecker = Nothing
        Else
            hasData = False
        End If
        ' The tab caption is reassigned in trimmed form, so any leading or trailing spaces are
        ' removed whenever this runs.
        CurrentTab.Text = TAB_Transient.Text.Trim
        ' Example: if YDataVaries(1) is True, this branch sets image index 1 and the tab shows the
        ' marker.
        If hasData = True Then
            ' Image index 1 marks the tab as carrying transient data, and -1 removes that mark.
            ' Because both branches assign, each call fully refreshes the state.
            CurrentTab.ImageIndex = 1
        Else
            CurrentTab.ImageIndex = -1
        End If
        ' This clears only the local variable. TAB_Transient keeps its new caption and image index
        ' on the form.
        CurrentTab = Nothing
    End Sub

    ''' <summary>
    ''' Replaces any existing FormJctObj with a new JunctionCommon, so data from an earlier object
    ''' does not carry over.
    ''' </summary>
    Private Sub SetFormObj()
        FormJctObj = Nothing
        ' The new object is created before InitializeJctType, so the type is set on the fresh
        ' instance rather than on the one just released. Any reference taken earlier through
        ' cFormJCTObj still points to the old object.
        FormJctObj = New JunctionCommon
        ' The junction type comes from the tank member of JunctionObjectTypes, converted to
        ' Integer for InitializeJctType.
        FormJctObj.InitializeJctType(CInt(JunctionObjectTypes.TankJctObj))
        ' The object is flagged as temporary, marking it as the form's working copy.
        FormJctObj.ThisIsATempObj = True
    End Sub

End Class
