' Exposes the surge tank editing form to shared junction code through two interfaces and adds the
' form's own transient, custom-data and tank-picture handling. Most interface properties return a
' control placed on this form, so shared code that reads or changes them acts on what the user
' sees. The rest build a new control on every read, which lets shared code touch them without
' anything showing on screen. The private routines turn grid rows into the surge tank's transient
' data and graph them, copy a custom junction into the form's junction object and reload the
' controls, switch the form to a read-only layout, and keep the tank pictures in step with the
' chosen options.
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class SurgeTank_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' Runs while the form is closing and hands every child control to the shared disposal routine.
    ''' The empty Catch swallows any exception from that routine, so an error there never stops the
    ''' form from closing.
    ''' </summary>
    Private Sub FrmClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            CommonControls.DisposeControls(Me)
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads and writes go straight through to JumpToPipeIndex, so shared code and this form share
    ''' one stored value.
    ''' </summary>
    Public Property cJumpToPipeIndex() As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            cJumpToPipeIndex = Me.JumpToPipeIndex
        End Get
        Set(ByVal value As Integer)
            Me.JumpToPipeIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes go straight through to JumpToJctIndex, so shared code and this form share
    ''' one stored value.
    ''' </summary>
    Public Property cJumpToJctIndex() As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            cJumpToJctIndex = Me.JumpToJctIndex
        End Get
        Set(ByVal value As Integer)
            Me.JumpToJctIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live custom list combo box, which SetupReadOnly also disables. A change made
    ''' through this property shows on the form.
    ''' </summary>
    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
        Get
            cCMB_CustomList = Me.CMB_CustomList
        End Get
    End Property

    ''' <summary>
    ''' Returns the live name combo box rather than a copy.
    ''' </summary>
    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            cCMB_Name = Me.CMB_Name
        End Get
    End Property


    ''' <summary>
    ''' Reads and writes go straight through to CurrentJctIndex.
    ''' </summary>
    Public Property cCurrentJctIndex() As Integer Implements iCommonJunctionForm.cCurrentJctIndex
        Get
            cCurrentJctIndex = Me.CurrentJctIndex
        End Get
        Set(ByVal value As Integer)
            Me.CurrentJctIndex = value
        End Set
    End Property


    ''' <summary>
    ''' Goes through the FormUsage property instead of its backing field, so setting global edit
    ''' usage through the interface also hides the status tab.
    ''' </summary>
    Public Property cFormUsage() As GlobalDeclarations.specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            cFormUsage = Me.FormUsage
        End Get
        Set(ByVal value As GlobalDeclarations.specwinUsageEnum)
            Me.FormUsage = value
        End Set
    End Property


    ''' <summary>
    ''' The getter always returns an empty string and the setter keeps nothing, so a value written
    ''' here cannot be read back.
    ''' </summary>
    Public Property cRawDataFileName() As String Implements iCommonJunctionForm.cRawDataFileName
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Returns the live junction number text box.
    ''' </summary>
    Public ReadOnly Property cTXT_JctNumber() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            cTXT_JctNumber = Me.TXT_JctNumber
        End Get
    End Property

    ''' <summary>
    ''' The three icon and display check boxes below all return the form's own controls.
    ''' </summary>
    Public ReadOnly Property cCHK_DefaultIconSize() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            cCHK_DefaultIconSize = Me.CHK_DefaultIconSize
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayName() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DisplayName
        Get
            cCHK_DisplayName = Me.CHK_DisplayName
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayNumber() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DisplayNumber
        Get
            cCHK_DisplayNumber = Me.CHK_DisplayNumber
        End Get
    End Property

    ''' <summary>
    ''' A new CheckBox is created on every read, so each call gets a different instance that is not
    ''' on the form and keeps no state between reads.
    ''' </summary>
    Public ReadOnly Property cCHK_ElevationSame() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
        Get
            cCHK_ElevationSame = New CheckBox
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's elevation units combo, which goes with TXT_Elevation.
    ''' </summary>
    Public ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_ElevationUnits
        Get
            cCMB_ElevationUnits = Me.CMB_ElevationUnits
        End Get
    End Property

    ''' <summary>
    ''' Returns the live icon size combo box.
    ''' </summary>
    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements iCommonJunctionForm.cCMB_IconSize
        Get
            cCMB_IconSize = Me.CMB_IconSize
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's initial pressure units combo, which goes with TXT_InitialPressure and the
    ''' two initial pressure option buttons.
    ''' </summary>
    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return Me.CMB_InitialPressureUnits
        End Get
    End Property

    ''' <summary>
    ''' The temperature members return new controls on every read, so anything set on them is not
    ''' kept or displayed.
    ''' </summary>
    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            cCMB_InitialTemperatureUnits = New AFTUnitComboBox
        End Get
    End Property

    ''' <summary>
    ''' Returns FormJctObj itself, the same junction object that LoadDataFromCustomObj and
    ''' UpdateTransGraph change, so callers see those changes.
    ''' </summary>
    Public ReadOnly Property cFormJCTObj() As JunctionCommon Implements iCommonJunctionForm.cFormJCTObj
        Get
            cFormJCTObj = FormJctObj
        End Get
    End Property

    ''' <summary>
    ''' Returns the live icon group box.
    ''' </summary>
    Public ReadOnly Property cFRM_Icon() As System.Windows.Forms.GroupBox Implements iCommonJunctionForm.cFRM_Icon
        Get
            cFRM_Icon = Me.FRM_Icon
        End Get
    End Property

    ''' <summary>
    ''' Returns the live icon picture box.
    ''' </summary>
    Public ReadOnly Property cIMG_Icon() As System.Windows.Forms.PictureBox Implements iCommonJunctionForm.cIMG_Icon
        Get
            Return Me.IMG_Icon
        End Get
    End Property

    ''' <summary>
    ''' Returns the live icon size label.
    ''' </summary>
    Public ReadOnly Property cLBL_IconSize() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_IconSize
        Get
            Return Me.LBL_IconSize
        End Get
    End Property

    ''' <summary>
    ''' A new Label is created on every read.
    ''' </summary>
    Public ReadOnly Property cLBL_InitialTemperature() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_InitialTemperature
        Get
            cLBL_InitialTemperature = New Label
        End Get
    End Property

    ''' <summary>
    ''' This specs tab member returns TAB_Notes, so shared code that works on the specs tab acts on
    ''' the notes tab page.
    ''' </summary>
    Public ReadOnly Property cTab_Specs() As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
        Get
            Return Me.TAB_Notes
        End Get
    End Property

    ''' <summary>
    ''' A new TextBox is created on every read.
    ''' </summary>
    Public ReadOnly Property cTXT_DesignFactorJct() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            cTXT_DesignFactorJct = New TextBox

        End Get
    End Property

    ''' <summary>
    ''' Returns the live elevation text box. Its outlet partner below is a new box on every read.
    ''' </summary>
    Public ReadOnly Property cTXT_Elevation() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            cTXT_Elevation = Me.TXT_Elevation
        End Get
    End Property

    ''' <summary>
    ''' A new TextBox is created on every read.
    ''' </summary>
    Public ReadOnly Property cTXT_ElevationOut() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
        Get
            cTXT_ElevationOut = New TextBox
        End Get
    End Property

    ''' <summary>
    ''' Returns the live initial pressure text box.
    ''' </summary>
    Public ReadOnly Property cTXT_InitialPressure() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return Me.TXT_InitialPressure
        End Get
    End Property

    ''' <summary>
    ''' A new TextBox is created on every read.
    ''' </summary>
    Public ReadOnly Property cTXT_InitialTemperature() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
        Get
            cTXT_InitialTemperature = New TextBox
        End Get
    End Property

    ''' <summary>
    ''' Returns the live notes text box on the notes tab.
    ''' </summary>
    Public ReadOnly Property cTXT_Notes() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Notes
        Get
            Return Me.TXT_Notes
        End Get
    End Property

    ''' <summary>
    ''' The head and pressure option buttons map to the form's two initial pressure buttons.
    ''' </summary>
    Public ReadOnly Property cOPT_InitialPressureHead() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            cOPT_InitialPressureHead = Me.OPT_InitialPressure_Head
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's pressure option button.
    ''' </summary>
    Public ReadOnly Property cOPT_InitialPressurePressure() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            cOPT_InitialPressurePressure = Me.OPT_InitialPressure_Pressure
        End Get
    End Property

    ''' <summary>
    ''' This and the next member return the same two buttons that the transient interface exposes
    ''' further down under underscored names, so both interfaces act on one pair of controls.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientIgnore() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            cOPT_ApplyTransientIgnore = Me.OPT_ApplyTransient_Ignore
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's none option button for applying the transient.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientNone() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            cOPT_ApplyTransientNone = Me.OPT_ApplyTransient_None
        End Get
    End Property

    ''' <summary>
    ''' A new RadioButton is created on every read, so it is never part of the form's apply
    ''' transient group.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            cOPT_ApplyTransientInfinitePipe = New RadioButton
        End Get
    End Property

    ''' <summary>
    ''' Only the second alternate special condition maps to a real control. The first is a new
    ''' button on every read and the third is Nothing.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            cOPT_SpecialCondition_Alt1 = New RadioButton
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's option button for ignoring the surge tank.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            cOPT_SpecialCondition_Alt2 = Me.OPT_SpecialCondition_IgnoreSurgeTank
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing, so a caller must check for Nothing before using the result.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt3() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's none option button for special conditions.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_None() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            cOPT_SpecialCondition_None = Me.OPT_SpecialCondition_None
        End Get
    End Property

    ''' <summary>
    ''' The four base area members return new controls on every read, so anything written to them is
    ''' not kept.
    ''' </summary>
    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_BaseAreaType
        Get
            cCMB_BaseAreaType = New AFTComboBox
        End Get
    End Property


    ''' <summary>
    ''' A new TextBox is created on every read.
    ''' </summary>
    Public ReadOnly Property cTXT_UserBaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionTransientForm.cTXT_UserBaseArea
        Get
            cTXT_UserBaseArea = New TextBox
        End Get
    End Property

    ''' <summary>
    ''' A new AFTUnitComboBox is created on every read.
    ''' </summary>
    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements iCommonJunctionTransientForm.cCMB_UserBaseAreaUnits
        Get
            cCMB_UserBaseAreaUnits = New AFTUnitComboBox
        End Get
    End Property

    ''' <summary>
    ''' A new TextBox is created on every read.
    ''' </summary>
    Public ReadOnly Property cTXT_BaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionTransientForm.cTXT_BaseArea
        Get
            cTXT_BaseArea = New TextBox
        End Get
    End Property

    ''' <summary>
    ''' Both connected pipe labels are new on every read, so text set on them never appears.
    ''' </summary>
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            cLBL_ConnectedPipe_Upstream = New Label
        End Get
    End Property

    ''' <summary>
    ''' A new Label is created on every read.
    ''' </summary>
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            cLBL_ConnectedPipe_Downstream = New Label
        End Get
    End Property

    ''' <summary>
    ''' The constants button, the loss box, the loss label and the transient model combo all return
    ''' new controls on every read.
    ''' </summary>
    Public ReadOnly Property cBTN_Constants() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_Constants
        Get
            cBTN_Constants = New Button
        End Get
    End Property

    ''' <summary>
    ''' A new TextBox is created on every read.
    ''' </summary>
    Public ReadOnly Property cTXT_Loss() As System.Windows.Forms.TextBox Implements iCommonJunctionTransientForm.cTXT_Loss
        Get
            cTXT_Loss = New TextBox
        End Get
    End Property

    ''' <summary>
    ''' A new Label is created on every read.
    ''' </summary>
    Public ReadOnly Property cLBL_Loss() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_Loss
        Get
            cLBL_Loss = New Label
        End Get
    End Property

    ''' <summary>
    ''' A new AFTComboBox is created on every read.
    ''' </summary>
    Public ReadOnly Property cCMB_TransientModel() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_TransientModel
        Get
            cCMB_TransientModel = New AFTComboBox
        End Get
    End Property

    ''' <summary>
    ''' Returns the same control as cOPT_ApplyTransientNone above.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_None() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_ApplyTransient_None
        Get
            Return Me.OPT_ApplyTransient_None
        End Get
    End Property

    ''' <summary>
    ''' Returns the same control as cOPT_ApplyTransientIgnore above.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_Ignore() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_ApplyTransient_Ignore
        Get
            Return Me.OPT_ApplyTransient_Ignore
        End Get
    End Property

    ''' <summary>
    ''' A new RadioButton is created on every read.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransient_NoReflections() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_ApplyTransient_NoReflections
        Get
            cOPT_ApplyTransient_NoReflections = New RadioButton
        End Get
    End Property

    ''' <summary>
    ''' The four start transient options map to the form's live buttons, so shared code can read or
    ''' set the start mode.
    ''' </summary>
    Public ReadOnly Property cOPT_StartTransient_Time() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_StartTransient_Time
        Get
            cOPT_StartTransient_Time = Me.OPT_StartTransient_Time
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's live start option button.
    ''' </summary>
    Public ReadOnly Property cOPT_StartTransient_Single() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_StartTransient_Single
        Get
            cOPT_StartTransient_Single = Me.OPT_StartTransient_Single
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's live start option button.
    ''' </summary>
    Public ReadOnly Property cOPT_StartTransient_DualCyclic() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_StartTransient_DualCyclic
        Get
            cOPT_StartTransient_DualCyclic = Me.OPT_StartTransient_DualCyclic
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's live start option button.
    ''' </summary>
    Public ReadOnly Property cOPT_StartTransient_DualSequential() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_StartTransient_DualSequential
        Get
            cOPT_StartTransient_DualSequential = Me.OPT_StartTransient_DualSequential
        End Get
    End Property

    ''' <summary>
    ''' The members from here down to the second event tab expose every control of the first event
    ''' tab: the page, its panel, five labels and the parameter, operator, value, units, object and
    ''' location inputs.
    ''' </summary>
    Public ReadOnly Property cTAB_Event_FirstEvent() As AFTTabPage Implements iCommonJunctionTransientForm.cTAB_Event_FirstEvent
        Get
            cTAB_Event_FirstEvent = Me.TAB_Event_FirstEvent
        End Get
    End Property

    ''' <summary>
    ''' Returns the panel inside the first event tab.
    ''' </summary>
    Public ReadOnly Property cFRM_EventTab_First() As System.Windows.Forms.Panel Implements iCommonJunctionTransientForm.cFRM_EventTab_First
        Get
            cFRM_EventTab_First = Me.FRM_EventTab_FirstEvent
        End Get
    End Property


    ''' <summary>
    ''' The labels for the first event follow.
    ''' </summary>
    Public ReadOnly Property cLBL_EventParameter_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_EventParameter_FirstEvent
        Get
            cLBL_EventParameter_FirstEvent = Me.LBL_EventParameter_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_Operator_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_Operator_FirstEvent
        Get
            cLBL_Operator_FirstEvent = Me.LBL_Operator_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventValue_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_EventValue_FirstEvent
        Get
            cLBL_EventValue_FirstEvent = Me.LBL_EventValue_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventFirstObject_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_EventFirstObject_FirstEvent
        Get
            cLBL_EventFirstObject_FirstEvent = Me.LBL_EventFirstObject_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventSecondObject_FirstEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_EventSecondObject_FirstEvent
        Get
            cLBL_EventSecondObject_FirstEvent = Me.LBL_EventSecondObject_FirstEvent
        End Get
    End Property

    ''' <summary>
    ''' The input controls for the first event follow.
    ''' </summary>
    Public ReadOnly Property cCMB_EventParameter_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventParameter_FirstEvent
        Get
            cCMB_EventParameter_FirstEvent = Me.CMB_EventParameter_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventOperator_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventOperator_FirstEvent
        Get
            cCMB_EventOperator_FirstEvent = Me.CMB_EventOperator_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cTXT_EventValue_FirstEvent() As System.Windows.Forms.TextBox Implements iCommonJunctionTransientForm.cTXT_EventValue_FirstEvent
        Get
            cTXT_EventValue_FirstEvent = Me.TXT_EventValue_FirstEvent
        End Get
    End Property

    ''' <summary>
    ''' The units combo goes with TXT_EventValue_FirstEvent.
    ''' </summary>
    Public ReadOnly Property cCMB_EventValueUnits_FirstEvent() As AFTUnitComboBox Implements iCommonJunctionTransientForm.cCMB_EventValueUnits_FirstEvent
        Get
            cCMB_EventValueUnits_FirstEvent = Me.CMB_EventValueUnits_FirstEvent
        End Get
    End Property

    ''' <summary>
    ''' The first and second object combos each have a location combo that goes with them.
    ''' </summary>
    Public ReadOnly Property cCMB_EventFirstObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventFirstObject_FirstEvent
        Get
            cCMB_EventFirstObject_FirstEvent = Me.CMB_EventFirstObject_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventFirstLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventFirstLocation_FirstEvent
        Get
            cCMB_EventFirstLocation_FirstEvent = Me.CMB_EventFirstLocation_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondObject_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventSecondObject_FirstEvent
        Get
            cCMB_EventSecondObject_FirstEvent = Me.CMB_EventSecondObject_FirstEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondLocation_FirstEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventSecondLocation_FirstEvent
        Get
            cCMB_EventSecondLocation_FirstEvent = Me.CMB_EventSecondLocation_FirstEvent
        End Get
    End Property

    ''' <summary>
    ''' Each first event member has a second event counterpart below. A change to one event's layout
    ''' therefore needs the matching change to the other.
    ''' </summary>
    Public ReadOnly Property cTAB_Event_SecondEvent() As AFTTabPage Implements iCommonJunctionTransientForm.cTAB_Event_SecondEvent
        Get
            cTAB_Event_SecondEvent = Me.TAB_Event_SecondEvent
        End Get
    End Property

    ''' <summary>
    ''' Returns the panel inside the second event tab.
    ''' </summary>
    Public ReadOnly Property cFRM_EventTab_Second() As System.Windows.Forms.Panel Implements iCommonJunctionTransientForm.cFRM_EventTab_Second
        Get
            cFRM_EventTab_Second = Me.FRM_EventTab_SecondEvent
        End Get
    End Property


    ''' <summary>
    ''' The labels for the second event follow.
    ''' </summary>
    Public ReadOnly Property cLBL_EventParameter_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_EventParameter_SecondEvent
        Get
            cLBL_EventParameter_SecondEvent = Me.LBL_EventParameter_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_Operator_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_Operator_SecondEvent
        Get
            cLBL_Operator_SecondEvent = Me.LBL_Operator_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventValue_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_EventValue_SecondEvent
        Get
            cLBL_EventValue_SecondEvent = Me.LBL_EventValue_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventFirstObject_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_EventFirstObject_SecondEvent
        Get
            cLBL_EventFirstObject_SecondEvent = Me.LBL_EventFirstObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cLBL_EventSecondObject_SecondEvent() As System.Windows.Forms.Label Implements iCommonJunctionTransientForm.cLBL_EventSecondObject_SecondEvent
        Get
            cLBL_EventSecondObject_SecondEvent = Me.LBL_EventSecondObject_SecondEvent
        End Get
    End Property


    ''' <summary>
    ''' The input controls for the second event follow.
    ''' </summary>
    Public ReadOnly Property cCMB_EventParameter_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventParameter_SecondEvent
        Get
            cCMB_EventParameter_SecondEvent = Me.CMB_EventParameter_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventOperator_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventOperator_SecondEvent
        Get
            cCMB_EventOperator_SecondEvent = Me.CMB_EventOperator_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cTXT_EventValue_SecondEvent() As System.Windows.Forms.TextBox Implements iCommonJunctionTransientForm.cTXT_EventValue_SecondEvent
        Get
            cTXT_EventValue_SecondEvent = Me.TXT_EventValue_SecondEvent
        End Get
    End Property

    ''' <summary>
    ''' The units combo goes with TXT_EventValue_SecondEvent.
    ''' </summary>
    Public ReadOnly Property cCMB_EventValueUnits_SecondEvent() As AFTUnitComboBox Implements iCommonJunctionTransientForm.cCMB_EventValueUnits_SecondEvent
        Get
            cCMB_EventValueUnits_SecondEvent = Me.CMB_EventValueUnits_SecondEvent
        End Get
    End Property

    ''' <summary>
    ''' The first and second object combos each have a location combo that goes with them.
    ''' </summary>
    Public ReadOnly Property cCMB_EventFirstObject_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventFirstObject_SecondEvent
        Get
            cCMB_EventFirstObject_SecondEvent = Me.CMB_EventFirstObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventFirstLocation_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventFirstLocation_SecondEvent
        Get
            cCMB_EventFirstLocation_SecondEvent = Me.CMB_EventFirstLocation_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondObject_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventSecondObject_SecondEvent
        Get
            cCMB_EventSecondObject_SecondEvent = Me.CMB_EventSecondObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondLocation_SecondEvent() As AFTComboBox Implements iCommonJunctionTransientForm.cCMB_EventSecondLocation_SecondEvent
        Get
            cCMB_EventSecondLocation_SecondEvent = Me.CMB_EventSecondLocation_SecondEvent
        End Get
    End Property

    ''' <summary>
    ''' The absolute and relative option buttons are live controls that shared code reads to choose
    ''' how transient data is applied.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransient_Absolute() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_AbsoluteTransient_Absolute
        Get
            cOPT_AbsoluteTransient_Absolute = Me.OPT_AbsoluteTransient_Absolute
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's relative option button.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransient_Relative() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_AbsoluteTransient_Relative
        Get
            cOPT_AbsoluteTransient_Relative = Me.OPT_AbsoluteTransient_Relative
        End Get
    End Property

    ''' <summary>
    ''' The first transient tab members return the form's own controls.
    ''' GRD_TransientData_FirstTransient is the grid that CheckTransientOnTab and UpdateTransGraph
    ''' with index 0 read.
    ''' </summary>
    Public ReadOnly Property cTAB_TransientData_FirstTransient() As AFTTabPage Implements iCommonJunctionTransientForm.cTAB_TransientData_FirstTransient
        Get
            cTAB_TransientData_FirstTransient = Me.TAB_TransientData_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cFRM_TransientTab_FirstTransient() As System.Windows.Forms.Panel Implements iCommonJunctionTransientForm.cFRM_TransientTab_FirstTransient
        Get
            Return Me.FRM_TransientTab_FirstTransient
        End Get
    End Property

    ''' <summary>
    ''' Returns the grid whose columns 1 and 2 hold the first transient's X and Y values.
    ''' </summary>
    Public ReadOnly Property cGRD_TransientData_FirstTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientForm.cGRD_TransientData_FirstTransient
        Get
            Return Me.GRD_TransientData_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_EditTransGrid_FirstTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_EditTransGrid_FirstTransient
        Get
            Return Me.BTN_EditTransGrid_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowGraph_FirstTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_ShowGraph_FirstTransient
        Get
            Return Me.BTN_ShowGraph_FirstTransient
        End Get
    End Property

    ''' <summary>
    ''' Returns the repeat check box for the first transient.
    ''' </summary>
    Public ReadOnly Property cCHK_RepeatTransient_FirstTransient() As System.Windows.Forms.CheckBox Implements iCommonJunctionTransientForm.cCHK_RepeatTransient_FirstTransient
        Get
            Return Me.CHK_RepeatTransient_FirstTransient
        End Get
    End Property

    ''' <summary>
    ''' The second transient tab members mirror the first. Their grid is the one that
    ''' UpdateTransGraph reads with index 1.
    ''' </summary>
    Public ReadOnly Property cTAB_TransientData_SecondTransient() As AFTTabPage Implements iCommonJunctionTransientForm.cTAB_TransientData_SecondTransient
        Get
            cTAB_TransientData_SecondTransient = Me.TAB_TransientData_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cFRM_TransientTab_SecondTransient() As System.Windows.Forms.Panel Implements iCommonJunctionTransientForm.cFRM_TransientTab_SecondTransient
        Get
            Return Me.FRM_TransientTab_SecondTransient
        End Get
    End Property

    ''' <summary>
    ''' Returns the grid whose columns 1 and 2 hold the second transient's X and Y values.
    ''' </summary>
    Public ReadOnly Property cGRD_TransientData_SecondTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientForm.cGRD_TransientData_SecondTransient
        Get
            Return Me.GRD_TransientData_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_EditTransGrid_SecondTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_EditTransGrid_SecondTransient
        Get
            Return Me.BTN_EditTransGrid_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowGraph_SecondTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_ShowGraph_SecondTransient
        Get
            Return Me.BTN_ShowGraph_SecondTransient
        End Get
    End Property

    ''' <summary>
    ''' Returns the repeat check box for the second transient.
    ''' </summary>
    Public ReadOnly Property cCHK_RepeatTransient_SecondTransient() As System.Windows.Forms.CheckBox Implements iCommonJunctionTransientForm.cCHK_RepeatTransient_SecondTransient
        Get
            Return Me.CHK_RepeatTransient_SecondTransient
        End Get
    End Property

    ''' <summary>
    ''' Every failure transient member from here down to the end of the interface block returns a
    ''' new control on each read. This covers the option buttons, the tab pages, the panels, the
    ''' grids and the buttons.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_AbsoluteTransientFailure_Absolute
        Get
            cOPT_AbsoluteTransientFailure_Absolute = New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Relative() As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientForm.cOPT_AbsoluteTransientFailure_Relative
        Get
            cOPT_AbsoluteTransientFailure_Relative = New RadioButton
        End Get
    End Property

    Public ReadOnly Property cTAB_FailureTransientData_ClosingTransient() As AFTTabPage Implements iCommonJunctionTransientForm.cTAB_FailureTransientData_ClosingTransient
        Get
            cTAB_FailureTransientData_ClosingTransient = New AFTTabPage
        End Get
    End Property

    Public ReadOnly Property cFRM_FailureTransientTab_ClosingTransient() As System.Windows.Forms.Panel Implements iCommonJunctionTransientForm.cFRM_FailureTransientTab_ClosingTransient
        Get
            cFRM_FailureTransientTab_ClosingTransient = New Panel
        End Get
    End Property

    ''' <summary>
    ''' A new grid is created on every read, so rows written through this member are gone on the
    ''' next read.
    ''' </summary>
    Public ReadOnly Property cGRD_FailureTransientData_ClosingTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientForm.cGRD_FailureTransientData_ClosingTransient
        Get
            cGRD_FailureTransientData_ClosingTransient = New C1FlexGridClassic
        End Get
    End Property

    Public ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_EditFailureTransGrid_ClosingTransient
        Get
            cBTN_EditFailureTransGrid_ClosingTransient = New Button
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_ShowFailureGraph_ClosingTransient
        Get
            cBTN_ShowFailureGraph_ClosingTransient = New Button
        End Get
    End Property

    Public ReadOnly Property cTAB_FailureTransientData_OpeningTransient() As AFTTabPage Implements iCommonJunctionTransientForm.cTAB_FailureTransientData_OpeningTransient
        Get
            cTAB_FailureTransientData_OpeningTransient = New AFTTabPage
        End Get
    End Property

    Public ReadOnly Property cFRM_FailureTransientTab_OpeningTransient() As System.Windows.Forms.Panel Implements iCommonJunctionTransientForm.cFRM_FailureTransientTab_OpeningTransient
        Get
            cFRM_FailureTransientTab_OpeningTransient = New Panel
        End Get
    End Property

    ''' <summary>
    ''' A new grid is created on every read, so it never holds data between calls.
    ''' </summary>
    Public ReadOnly Property cGRD_FailureTransientData_OpeningTransient() As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Implements iCommonJunctionTransientForm.cGRD_FailureTransientData_OpeningTransient
        Get
            cGRD_FailureTransientData_OpeningTransient = New C1FlexGridClassic
        End Get
    End Property

    Public ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_EditFailureTransGrid_OpeningTransient
        Get
            cBTN_EditFailureTransGrid_OpeningTransient = New Button
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient() As System.Windows.Forms.Button Implements iCommonJunctionTransientForm.cBTN_ShowFailureGraph_OpeningTransient
        Get
            cBTN_ShowFailureGraph_OpeningTransient = New Button
        End Get
    End Property


    ''' <summary>
    ''' Holds the form's usage mode. The cFormUsage interface property reads and writes it through
    ''' here.
    ''' </summary>
    Public Property FormUsage() As GlobalDeclarations.specwinUsageEnum
        Get
            Return mvarFormUsage
        End Get
        Set(ByVal value As GlobalDeclarations.specwinUsageEnum)
            ' The value is stored before the check, so the getter returns the new mode even when
            ' the status tab is not touched.
            mvarFormUsage = value
            ' Only global edit usage changes the layout. Setting another value afterwards does not
            ' make the status tab visible again.
            If mvarFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageGlobalEdit Then
                TAB_Status.TabVisible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Marks the transient tab with an icon when the first transient grid holds changing Y values
    ''' and the first apply transient option is chosen. Otherwise it clears the icon.
    ''' </summary>
    Private Sub CheckTransientOnTab()
        ' With Resume Next, a failing line is skipped and the following lines still run, so the
        ' tab text is updated even if the grid transfer fails.
        On Error Resume Next

        Dim BC As Boolean = False
        Dim TD As RawDataSet

        Dim TI As AFTTabPage
        TI = Me.TAB_Transient

        ' Only when the option group reports index 0 is the grid examined. Any other choice leaves
        ' BC False and the icon is cleared.
        If CommonControls.GetOption(Me.FRM_ApplyTransient, -1) = 0 Then
            ' A new RawDataSet is built here just to test the grid, so the junction object's own
            ' transient data is not changed.
            TD = New RawDataSet
            With TD
                ' One Y group is set up before units are assigned, so YUnits(1) and YDataVaries(1)
                ' refer to that group.
                .ResetNumYGroups(1)
                .XUnits = ComponentData.ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"

                ' Copies the first transient grid into the temporary set. The test below works
                ' only on that copy.
                .TransferDataFromGrid(Me.GRD_TransientData_FirstTransient, 1, 1, 1)

                ' BC becomes True only when the Y values are not all the same.
                BC = .YDataVaries(1)
            End With
            TD = Nothing
        Else
            BC = False
        End If

        ' Trim is applied first, so repeated calls do not pile up spaces. For example, "
        ' Transient  " is trimmed to "Transient" and then becomes "Transient  " with the icon or "
        ' Transient  " without it.
        If BC = True Then
            TI.ImageIndex = 1
            TI.Text = Trim(Me.TAB_Transient.Text) & "  "
        Else
            ' An ImageIndex of -1 removes the image from the tab.
            TI.ImageIndex = -1
            TI.Text = "  " & Trim(Me.TAB_Transient.Text) & "  "
        End If

        TI = Nothing

        Exit Sub

    End Sub


    ''' <summary>
    ''' Leaving the surface pressure units combo rebuilds the transient grid headers, so they are
    ''' refreshed after a units change.
    ''' </summary>
    Private Sub CMB_SurfacePressureUnits_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SurfacePressureUnits.Leave

        Call LoadTransientGridHeaders()

    End Sub

    ''' <summary>
    ''' Copies the custom junction at CustomIndex into FormJctObj, records the copied data as
    ''' OriginalCustomData and then refreshes the form's controls.
    ''' </summary>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
        ' The error handler is only set in EXE_Mode. In any other mode an error goes back to the
        ' caller.
        If EXE_Mode Then On Error GoTo ERR_HAND

        ' LoadFlag stays True while the custom data is copied and the controls are reloaded, and
        ' it is reset only after Load_SurgeTankData returns.
        LoadFlag = True


        With ComponentData.CustomJctObj(CustomIndex)
            ' The custom object's data is set up before it is copied and unloaded after, so the
            ' unload must stay after both the copy and the snapshot.
            Call .SetUpCustomData()
            Call FormJctObj.SetInternalToCustomJct(ComponentData.CustomJctObj(CustomIndex))
            ' The snapshot is built after the copy, so OriginalCustomData holds the custom
            ' junction's values as they now sit in FormJctObj.
            Me.OriginalCustomData = Me.FormJctObj.JSurgeTank.BuildJctTypeData
            Me.FormJctObj.CustomName = ComponentData.CustomJctObj(CustomIndex).CustomName
            Call .UnloadCustomData()
        End With

        ' The controls are reloaded from FormJctObj, so they show the copied custom values.
        Call Load_SurgeTankData()
        LoadFlag = False

        ' When highlighting is on, ToggleHighlightTwice is called after the reload.
        If HighlightOn = True Then
            Call ToggleHighlightTwice()
        End If

NORM_EXIT:
        Exit Sub

ERR_HAND:
        ' Errors are reported through SystemERRORHandler, and then the routine leaves through
        ' NORM_EXIT.
        Call SystemERRORHandler()
        GoTo NORM_EXIT
    End Sub

    ''' <summary>
    ''' Turns the form into a view-only layout. Editing stays possible only if other code re-enables
    ''' these controls.
    ''' </summary>
    Private Sub SetupReadOnly()

        ' OK is hidden and Cancel is renamed, so the only way out closes the form.
        Me.BTN_OK.Visible = False
        Me.BTN_Cancel.Text = "Close"

        ' The jump, same as and custom list controls are disabled, so no other junction or custom
        ' data can be loaded into the form.
        Me.BTN_Jump.Enabled = False
        Me.CMB_SameAs.Enabled = False
        Me.LBL_SameAs.Enabled = False
        Me.CMB_CustomList.Enabled = False
        Me.LBL_CustomList.Enabled = False

        ' The read-only label takes the hidden OK button's position, so it fills the space the
        ' button left.
        With Me.LBL_ReadOnly
            .Left = Me.BTN_OK.Left
            .Top = Me.BTN_OK.Top
            .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' The interface entry point for editing a custom junction. It hands the index to
    ''' LoadDataFromCustomObj.
    ''' </summary>
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit
        ' Only in EXE_Mode is the error handled here. LoadDataFromCustomObj also has its own
        ' handler in that mode.
        If EXE_Mode Then On Error GoTo ERR_HAND

        Call LoadDataFromCustomObj(CustomIndex)

NORM_EXIT:
        Exit Sub
ERR_HAND:
        Call SystemERRORHandler()
        GoTo NORM_EXIT

    End Sub

    ''' <summary>
    ''' Rebuilds the surge tank's transient data from one grid and graphs it. Index 0 uses the first
    ''' transient grid and index 1 the second. Any other index does nothing.
    ''' </summary>
    Private Sub UpdateTransGraph(ByRef Index As Integer)
        Dim I As Integer

        Dim TD As RawDataSet
        Dim JO As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        Select Case Index
            Case 0

                JO = Me.GRD_TransientData_FirstTransient

                ' Clearing first means the stored data holds only the grid's current rows, not
                ' rows left from an earlier call.
                Call FormJctObj.JSurgeTank.ClearAllTransientData(Index)

                ' Row 0 is the header and is skipped. A grid with only a header row adds nothing.
                For I = 1 To JO.Rows - 1
                    ' A row is kept only when both columns are numeric. For example, rows
                    ' ("0","10"), ("","5") and ("2","8") give two points, (0,10) and (2,8).
                    If IsNumeric(JO.TextMatrix(I, 1)) Then
                        If IsNumeric(JO.TextMatrix(I, 2)) Then
                            Call FormJctObj.JSurgeTank.AddTransientData(Index, CommonNumbers.CSingle(JO.TextMatrix(I, 1)), CommonNumbers.CSingle(JO.TextMatrix(I, 2)))
                        End If
                    End If
                Next 'I
                JO = Nothing


                ' The units are read from header row 0, column 1 for X and column 2 for Y, so the
                ' graph labels match what the grid shows.
                TD = FormJctObj.JSurgeTank.TransientData(Index)
                ' Nothing is graphed when no row was added. Units are also set only when there are
                ' points.
                If TD.NumDataPoints > 0 Then
                    TD.XUnits = Me.GRD_TransientData_FirstTransient.TextMatrix(0, 1)
                    TD.YUnits(1) = Me.GRD_TransientData_FirstTransient.TextMatrix(0, 2)

                    ' The graph title is built from the junction number. Junction 7 gives
                    ' "Junction J7 Transient Data".
                    Call CommonControls.DisplayQuickGraphData(Me, Me.FormJctObj.JSurgeTank.TransientData(Index), , , "Junction J" & ToSTR(FormJctObj.Number) & " Transient Data", , , , , 1)
                End If
                TD = Nothing

            ' Same steps as index 0, but reading the second transient grid.
            Case 1

                ' The second transient grid is the source for index 1.
                JO = Me.GRD_TransientData_SecondTransient

                Call FormJctObj.JSurgeTank.ClearAllTransientData(Index)

                ' Rows start at 1 so the header row is skipped, as in the index 0 branch.
                For I = 1 To JO.Rows - 1
                    If IsNumeric(JO.TextMatrix(I, 1)) Then
                        If IsNumeric(JO.TextMatrix(I, 2)) Then
                            Call FormJctObj.JSurgeTank.AddTransientData(Index, CommonNumbers.CSingle(JO.TextMatrix(I, 1)), CommonNumbers.CSingle(JO.TextMatrix(I, 2)))
                        End If
                    End If
                Next 'I
                JO = Nothing

                ' The rebuilt data is graphed only when at least one numeric row was added.
                TD = FormJctObj.JSurgeTank.TransientData(Index)
                If TD.NumDataPoints > 0 Then
                    TD.XUnits = Me.GRD_TransientData_SecondTransient.TextMatrix(0, 1)
                    TD.YUnits(1) = Me.GRD_TransientData_SecondTransient.TextMatrix(0, 2)

                    ' The title and units are built the same way as for the first transient.
                    Call CommonControls.DisplayQuickGraphData(Me, Me.FormJctObj.JSurgeTank.TransientData(Index), , , "Junction J" & ToSTR(Me.FormJctObj.Number) & " Transient Data", , , , , 1)
                End If
                TD = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' Chooses the tank pictures and shows or hides the area and dipping tube inputs. It uses the
    ''' dipping tube, tank area, connector pipe, check valve and flow restrictor settings.
    ''' </summary>
    Private Sub UpdateTankImage()

        ' The dipping tube setting and the constant or variable area setting are used together to
        ' pick the upper tank image. The mask image depends only on the area setting.
        If FRM_DippingTube.AFTChecked = True Then  'Connect through Dipping tube
            ' For a constant area, the area text box and units are shown and the variable area
            ' details button is hidden. For a variable area it is the other way round.
            If OPT_TankArea_Constant.Checked = True Then  'Constant Area
                IMG_SurgeTankUpper.Image = My.Resources.SurgeTank_UpperHalf_ConstantArea_DippingTube
                IMG_NoConnector_Mask.Image = My.Resources.SurgeTank_NoConnector_Mask_ConstantArea
                TXT_TankArea.Visible = True
                BTN_VariableTankDetails.Visible = False
                TXT_TankArea.Visible = True
                CMB_TankAreaUnits.Visible = True
            Else
                IMG_SurgeTankUpper.Image = My.Resources.SurgeTank_UpperHalf_VariableArea_DippingTube
                IMG_NoConnector_Mask.Image = My.Resources.SurgeTank_NoConnector_Mask_VariableArea
                TXT_TankArea.Visible = False
                BTN_VariableTankDetails.Visible = True
                TXT_TankArea.Visible = False
                CMB_TankAreaUnits.Visible = False
            End If

            ' With a dipping tube the height label has no optional tag, and the dipping tube
            ' height inputs are shown.
            LBL_TankHeight.Text = "Tank Height:"

            LBL_DippingTubeHeight.Visible = True
            TXT_DippingTubeHeight.Visible = True
            CMB_DippingTubeHeightUnits.Visible = True

        Else  'Do NOT connect through Dipping tube

            ' Constant area shows the area inputs. Variable area shows the details button instead.
            If OPT_TankArea_Constant.Checked = True Then  'Constant Area
                IMG_SurgeTankUpper.Image = My.Resources.SurgeTank_UpperHalf_ConstantArea
                IMG_NoConnector_Mask.Image = My.Resources.SurgeTank_NoConnector_Mask_ConstantArea
                TXT_TankArea.Visible = True
                BTN_VariableTankDetails.Visible = False
                TXT_TankArea.Visible = True
                CMB_TankAreaUnits.Visible = True
            Else
                IMG_SurgeTankUpper.Image = My.Resources.SurgeTank_UpperHalf_VariableArea
                IMG_NoConnector_Mask.Image = My.Resources.SurgeTank_NoConnector_Mask_VariableArea
                TXT_TankArea.Visible = False
                BTN_VariableTankDetails.Visible = True
                TXT_TankArea.Visible = False
                CMB_TankAreaUnits.Visible = False
            End If

            ' Without a dipping tube the height label reads as optional, and the dipping tube
            ' height inputs are hidden.
            LBL_TankHeight.Text = "Tank Height (optional):"

            LBL_DippingTubeHeight.Visible = False
            TXT_DippingTubeHeight.Visible = False
            CMB_DippingTubeHeightUnits.Visible = False
        End If

        ' A connector pipe always shows the detail view and hides the mask, whatever the check
        ' valve and flow restrictor settings are.
        If FRM_ShortPipe.AFTChecked = True Then
            'The connector is "Connector Pipe"
            IMG_DetailView.Image = My.Resources.SurgeTank_DetailView_WithConnectorPipe
            ' The lower image shows the connector pipe.
            IMG_TankLower.Image = My.Resources.SurgeTank_LowerHalf_ConnectorPipe
            IMG_DetailView.Visible = True
            IMG_NoConnector_Mask.Visible = False
        Else
            'The connector is NOT "Connector Pipe"
            IMG_TankLower.Image = My.Resources.SurgeTank_LowerHalf_NoConnectorPipe
            ' Without a connector pipe, the detail view appears when either a check valve or a
            ' flow restrictor is checked. Or evaluates both checks.
            If FRM_CheckValve.AFTChecked = True Or FRM_FlowRestrictor.AFTChecked = True Then
                IMG_DetailView.Image = My.Resources.SurgeTank_DetailView_NoConnectorPipe
                IMG_DetailView.Visible = True
                IMG_NoConnector_Mask.Visible = False
            Else
                ' With no connector pipe, check valve or flow restrictor, the detail view is
                ' hidden and the mask chosen above is shown in its place.
                IMG_DetailView.Visible = False
                IMG_NoConnector_Mask.Visible = True
            End If
        End If

    End Sub
End Class
