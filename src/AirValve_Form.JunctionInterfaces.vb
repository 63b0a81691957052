' Lets shared junction-editing code drive this air valve window, and handles the window's own
' buttons and tabs. The iCommonJunctionForm properties hand out this form's real controls where it
' has them. Where it has none, they return fresh unattached controls, an empty string or Nothing.
' Loading from a custom object copies into FormJctObj and then fills the controls, with LoadFlag
' set for the duration. OK and Jump both call UnloadJctData first and stop if it returns False. A
' jump to a junction of the same type reloads this form in place, while other targets close it
' with DialogResult OK and the target left in the jump index fields and FORMInput.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Friend Class AirValve_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can attach to them; several are also handed
    ''' to shared code through the interface properties.
    ''' </summary>
    Public WithEvents TXT_InitialPressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_InitialPressureUnits As AFTUnitComboBox
    Public WithEvents OPT_InitialPressure_Pressure As System.Windows.Forms.RadioButton
    Public WithEvents OPT_InitialPressure_Head As System.Windows.Forms.RadioButton
    Public WithEvents FRM_Icon As System.Windows.Forms.GroupBox
    Public WithEvents BTN_ChangeIcon As System.Windows.Forms.Button
    Public WithEvents CMB_IconSize As AFTComboBox
    Public WithEvents CHK_DefaultIconSize As System.Windows.Forms.CheckBox
    Public WithEvents IMG_Icon As System.Windows.Forms.PictureBox
    Public WithEvents LBL_IconSize As System.Windows.Forms.Label
    Public WithEvents FRM_Display As System.Windows.Forms.GroupBox
    Public WithEvents CHK_DisplayNumber As System.Windows.Forms.CheckBox
    Public WithEvents CHK_DisplayName As System.Windows.Forms.CheckBox
    Public WithEvents _FRM_TabFolder_2 As System.Windows.Forms.Panel
    Public WithEvents BTN_ClearText As System.Windows.Forms.Button
    Public WithEvents TXT_Notes As System.Windows.Forms.TextBox
    Public WithEvents _FRM_TabFolder_3 As System.Windows.Forms.Panel
    Public WithEvents LST_Undefined As AFTListBox
    Public WithEvents LBL_Undefined As System.Windows.Forms.Label
    Public WithEvents _FRM_DesignAlerts As System.Windows.Forms.Panel
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents BTN_DAInvert As System.Windows.Forms.Button
    Public WithEvents BTN_DAAll As System.Windows.Forms.Button
    Public WithEvents BTN_DANone As System.Windows.Forms.Button
    Public WithEvents BTN_DAManager As System.Windows.Forms.Button
    Public WithEvents LST_DesignAlerts As AFTCheckedListBox
    Public WithEvents TXT_InletCrackingDelay As System.Windows.Forms.TextBox
    Public WithEvents LBL_InletCrackingDelay As System.Windows.Forms.Label


#Region " iCommonJunctionForm Integration "

    ' These properties and methods are added to facilitate multiple junction editing.

    ' Public Method SetupFormBeforeLoad

    Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        ' Runs this form's own pre-load setup for callers that hold only the interface.
        Me.SetupFormBeforeLoad()
    End Sub

    ' Public Property JumpToPipeIndex
    Public Property cJumpToPipeIndex() As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            ' Reads and writes the same field that BTN_Jump_Click sets and clears, so a target
            ' preset through the interface is used by the next jump.
            cJumpToPipeIndex = JumpToPipeIndex
        End Get
        Set(ByVal Value As Integer)
            JumpToPipeIndex = Value
        End Set
    End Property

    ' Public Property JumpToJctIndex
    Public Property cJumpToJctIndex() As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            cJumpToJctIndex = JumpToJctIndex
        End Get
        Set(ByVal Value As Integer)
            JumpToJctIndex = Value
        End Set
    End Property

    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
        Get
            ' Every call returns a new combo box that is not on this form, so values set on it are
            ' neither shown nor kept between calls; the other properties that return New controls
            ' behave the same way.
            cCMB_CustomList = New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            ' Unlike the placeholder properties, this hands out the form's actual control, so
            ' changes made through it appear on screen.
            cCMB_Name = Me.CMB_Name
        End Get
    End Property

    ' Public Property CurrentJctIndex
    Public Property cCurrentJctIndex() As Integer Implements iCommonJunctionForm.cCurrentJctIndex
        Get
            ' This is the index that BTN_Jump_Click replaces when it moves to another junction of
            ' the same type.
            cCurrentJctIndex = CurrentJctIndex
        End Get
        Set(ByVal Value As Integer)
            CurrentJctIndex = Value
        End Set
    End Property

    ' Public Property FormUsage
    Public Property cFormUsage() As GlobalDeclarations.specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            ' Reads through the FormUsage property below, which returns mvarFormUsage.
            cFormUsage = FormUsage
        End Get
        Set(ByVal Value As GlobalDeclarations.specwinUsageEnum)
            ' This should call the form usage property procedure.
            FormUsage = Value
        End Set
    End Property


    Public Property cRawDataFileName() As String Implements iCommonJunctionForm.cRawDataFileName
        Get
            ' The getter always yields an empty string and the setter discards its value, so a
            ' file name assigned through the interface cannot be read back.
            cRawDataFileName = "" 'not used
        End Get

        Set(ByVal value As String)
            'not used
        End Set
    End Property

    Public ReadOnly Property cTXT_JctNumber() As TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            cTXT_JctNumber = Me.TXT_JctNumber
        End Get
    End Property

    Public ReadOnly Property cCHK_DefaultIconSize() As CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            cCHK_DefaultIconSize = Me.CHK_DefaultIconSize
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayName() As CheckBox Implements iCommonJunctionForm.cCHK_DisplayName
        Get
            cCHK_DisplayName = CHK_DisplayName
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayNumber() As CheckBox Implements iCommonJunctionForm.cCHK_DisplayNumber
        Get
            cCHK_DisplayNumber = CHK_DisplayNumber
        End Get
    End Property

    Public ReadOnly Property cCHK_ElevationSame() As CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
        Get
            ' This form has no elevation-same box, so a throwaway CheckBox is returned; its
            ' Checked state starts False on every call.
            cCHK_ElevationSame = New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_ElevationUnits
        Get
            cCMB_ElevationUnits = Me.CMB_ElevationUnits
        End Get
    End Property

    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements iCommonJunctionForm.cCMB_IconSize
        Get
            cCMB_IconSize = Me.CMB_IconSize
        End Get
    End Property

    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            cCMB_InitialPressureUnits = Me.CMB_InitialPressureUnits
        End Get
    End Property

    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            ' A throwaway combo box, as there are no temperature controls here;
            ' cLBL_InitialTemperature and cTXT_InitialTemperature below work the same way.
            cCMB_InitialTemperatureUnits = New AFTUnitComboBox
        End Get
    End Property

    ' Public Property FormJctObj
    Public Shadows ReadOnly Property cFormJCTObj() As JunctionCommon Implements iCommonJunctionForm.cFormJCTObj
        Get
            ' Returns whatever FormJctObj is at the moment of the call; SetFormObj replaces that
            ' object, so a reference taken before a same-type jump still points to the earlier
            ' object.
            cFormJCTObj = Me.FormJctObj
        End Get
    End Property

    Public ReadOnly Property cFRM_Icon() As GroupBox Implements iCommonJunctionForm.cFRM_Icon
        Get
            cFRM_Icon = Me.FRM_Icon
        End Get
    End Property

    Public ReadOnly Property cIMG_Icon() As PictureBox Implements iCommonJunctionForm.cIMG_Icon
        Get
            cIMG_Icon = Me.IMG_Icon
        End Get
    End Property

    Public ReadOnly Property cLBL_IconSize() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_IconSize
        Get
            cLBL_IconSize = Me.LBL_IconSize
        End Get
    End Property

    Public ReadOnly Property cLBL_InitialTemperature() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_InitialTemperature
        Get
            cLBL_InitialTemperature = New Windows.Forms.Label
        End Get
    End Property

    Public ReadOnly Property cTab_Specs() As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
        Get
            ' The interface's specs tab is mapped to TAB_Notes, so shared code acting on the specs
            ' tab acts on the notes page.
            cTab_Specs = TAB_Notes
        End Get
    End Property

    Public ReadOnly Property cTXT_DesignFactorJct() As TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            cTXT_DesignFactorJct = New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_Elevation() As TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            cTXT_Elevation = Me.TXT_Elevation
        End Get
    End Property

    Public ReadOnly Property cTXT_ElevationOut() As TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
        Get
            cTXT_ElevationOut = New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialPressure() As TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
        Get
            cTXT_InitialPressure = Me.TXT_InitialPressure
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialTemperature() As TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
        Get
            cTXT_InitialTemperature = New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_Notes() As TextBox Implements iCommonJunctionForm.cTXT_Notes
        Get
            cTXT_Notes = Me.TXT_Notes
        End Get
    End Property

    ' Radio button properties
    Public ReadOnly Property cOPT_InitialPressureHead() As RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            ' Head and pressure are the two real radio buttons for choosing how the initial
            ' pressure value is read.
            cOPT_InitialPressureHead = Me.OPT_InitialPressure_Head
        End Get
    End Property

    Public ReadOnly Property cOPT_InitialPressurePressure() As RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            cOPT_InitialPressurePressure = Me.OPT_InitialPressure_Pressure
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientIgnore() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            ' The three transient-option buttons are new, unattached buttons, so any Checked value
            ' set on them has no effect on this form.
            cOPT_ApplyTransientIgnore = New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientNone() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            cOPT_ApplyTransientNone = New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            cOPT_ApplyTransientInfinitePipe = New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_None() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            ' This is the one special-condition button taken straight from the form under its
            ' matching name.
            cOPT_SpecialCondition_None = Me.OPT_SpecialCondition_None
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            cOPT_SpecialCondition_Alt1 = New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            ' Alt2 maps to the ignore-air-valve option, which is how shared code reaches that
            ' choice.
            cOPT_SpecialCondition_Alt2 = Me.OPT_SpecialCondition_IgnoreAirValve
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt3() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            ' Returns Nothing rather than a placeholder, so callers must test for Nothing before
            ' touching Alt3.
            cOPT_SpecialCondition_Alt3 = Nothing
        End Get
    End Property

    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements iCommonJunctionForm.cCMB_BaseAreaType
        Get
            ' The base area combo, text boxes and units below are all fresh placeholders returned
            ' on each call.
            cCMB_BaseAreaType = New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cTXT_UserBaseArea() As TextBox Implements iCommonJunctionForm.cTXT_UserBaseArea
        Get
            cTXT_UserBaseArea = New TextBox
        End Get
    End Property

    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            cCMB_UserBaseAreaUnits = New AFTUnitComboBox
        End Get
    End Property

    Public ReadOnly Property cTXT_BaseArea() As TextBox Implements iCommonJunctionForm.cTXT_BaseArea
        Get
            cTXT_BaseArea = New TextBox
        End Get
    End Property

    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            ' The upstream and downstream labels are the form's real connected-pipe labels, so
            ' shared code can write pipe details onto them.
            cLBL_ConnectedPipe_Upstream = Me.LBL_ConnectedPipe_Upstream
        End Get
    End Property

    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            cLBL_ConnectedPipe_Downstream = Me.LBL_ConnectedPipe_Downstream
        End Get
    End Property

    Public ReadOnly Property cBTN_Constants() As Windows.Forms.Button Implements iCommonJunctionForm.cBTN_Constants
        Get
            ' Constants button and loss controls are placeholders; this form shows none of them.
            cBTN_Constants = New Windows.Forms.Button
        End Get
    End Property

    Public ReadOnly Property cTXT_Loss() As Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Loss
        Get
            cTXT_Loss = New Windows.Forms.TextBox
        End Get
    End Property

    Public ReadOnly Property cLBL_Loss() As Windows.Forms.Label Implements iCommonJunctionForm.cLBL_Loss
        Get
            cLBL_Loss = New Windows.Forms.Label
        End Get
    End Property


#End Region

#Region " Initialization "

    Public Property FormUsage() As GlobalDeclarations.specwinUsageEnum
        Get
            ' This is a simple property procedure, declared in
            ' the declarations section.
            FormUsage = mvarFormUsage
        End Get
        Set(ByVal Value As GlobalDeclarations.specwinUsageEnum)
            ' Only GlobalEdit does anything extra, hiding TAB_Status; setting any other usage
            ' afterward does not show the tab again.
            mvarFormUsage = Value
            ' Set up for GlobalEdit, if required.
            If (mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit) Then
                'hide the status tab
                Me.TAB_Status.TabVisible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Drops the previous working object and builds a new JunctionCommon, so each junction load
    ''' starts from fresh values rather than those of the junction shown before.
    ''' </summary>
    Private Sub SetFormObj()

        ' begin with declaration and setup of form junction obj
        FormJctObj = Nothing
        FormJctObj = New JunctionCommon
        ' The type is set from the fixed code 25 before any data is copied into the object.
        FormJctObj.InitializeJctType(25)
        ' The new object is flagged as temporary.
        FormJctObj.ThisIsATempObj = True


    End Sub

    ''' <summary>
    ''' Puts the form in view-only mode: with OK hidden, BTN_OK_Click cannot run, so nothing is
    ''' unloaded or committed. The relabelled Cancel button still runs BTN_Cancel_Click.
    ''' </summary>
    Private Sub SetupReadOnly()
        BTN_OK.Visible = False

        BTN_Cancel.Text = "Close"

        ' Jumping and the same-as and custom-list pickers are disabled, since each of them would
        ' change or swap the data shown.
        BTN_Jump.Enabled = False
        CMB_SameAs.Enabled = False
        LBL_SameAs.Enabled = False
        CMB_CustomList.Enabled = False
        LBL_CustomList.Enabled = False

        ' The read-only label takes the hidden OK button's place, so it appears where the user
        ' would look to confirm.
        With LBL_ReadOnly
            .Left = BTN_OK.Left
            .Top = BTN_OK.Top
            .Visible = True
        End With


    End Sub

    ''' <summary>
    ''' CustomIndex is passed ByRef but never changed here. The custom object is prepared, copied
    ''' into FormJctObj and released before Load_AirValveData runs, so the controls are filled from
    ''' the custom data.
    ''' </summary>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
        ' In EXE_Mode a failing step is skipped and the rest still run, so LoadFlag is always
        ' cleared. Outside EXE_Mode an error ends the routine before LoadFlag is reset.
        If EXE_Mode Then On Error Resume Next
        ' This routine sets up the form from a custom
        ' junction object, whose index is specified.
        ' At exit, the form junction data should be the
        ' data of the specified custom object.
        MDIMainForm.PRG_Main.Value = 0
        MDIMainForm.PRG_Main.Visible = True
        ' LoadFlag stays True across the copy and the control fill, and is cleared only after
        ' Load_AirValveData returns.
        LoadFlag = True
        With ComponentData.CustomJctObj(CustomIndex)
            ' SetUpCustomData and UnloadCustomData bracket the copy, so the custom object's data
            ' is set up only while it is being read.
            .SetUpCustomData(-1, "")
            ' The extra parentheses pass the array element as a value expression, so even a ByRef
            ' parameter cannot replace the element in CustomJctObj.
            FormJctObj.SetInternalToCustomJct((ComponentData.CustomJctObj(CustomIndex)))
            ' The custom name is copied on its own after the internal data.
            FormJctObj.CustomName = ComponentData.CustomJctObj(CustomIndex).CustomName
            .UnloadCustomData()
        End With

        Load_AirValveData()
        LoadFlag = False
        ' Runs only when highlighting is on, and only after the new values are on the controls.
        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If
    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Wired to SelectedPageChanged despite its name. The status list is rebuilt only when the
    ''' status tab becomes selected, but the optional-data check runs on every page change.
    ''' </summary>
    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedPageChanged
        If TAB_Status.IsSelected Then
            'The status tab has been selected.  Update the list.
            UpdateStatusList()
        End If
        CheckOptionalDataOnTab()
    End Sub

    ''' <summary>
    ''' If either coordinate is negative the form is centred; for example (-1, 300) centres it.
    ''' Otherwise both are treated as twips and converted to pixels. Only X and Y are applied
    ''' because of the BoundsSpecified flags, so the zero width and height leave the size unchanged.
    ''' (0, 0) is not negative, so it places the form at the origin rather than centring it.
    ''' </summary>
    Public Sub PositionForm(ByRef FormPositionLeft As Single, ByRef FormPositionTop As Single)
        ' This does a simple check to see whether location data
        ' has been provided.  If not, the form is centered.

        If FormPositionLeft < 0.0# Or FormPositionTop < 0.0# Then
            CenterForm(Me)
        Else
            ' convert Left and Top to pixels from twips and set
            SetBounds(Graphics.ConvertTwipsToPixelsX(FormPositionLeft), Graphics.ConvertTwipsToPixelsY(FormPositionTop), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        End If

    End Sub

    ''' <summary>
    ''' The form is hidden rather than closed, so it stays in memory and the caller can read
    ''' Cancelled afterward.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        Cancelled = True
        Me.Hide()
    End Sub

    Private Sub TXT_Notes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Notes.Leave
        ' Rechecks the notes tab each time focus leaves the notes box, using the text just edited.
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub

    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(HelpSource.HelpEnum.Air_Valve_Specifications_Window).OpenHelpFile()
    End Sub

    Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click
        Dim JumpForm As New FindWkspcObjects_Form
        Dim Temp_JctIndex As Integer
        ' In EXE_Mode, errors in the jump sequence are skipped rather than raised.
        If EXE_Mode Then On Error Resume Next

        'Unload the current pipe values.  Return value is
        'Unload success value above - save this value
        '(for use in case of error or cancel of jump to form).
        If Not UnloadJctData() Then
            'The pipe could not be unloaded - validation failed.
            JumpToJctIndex = 0
            ' A failed unload clears both preset targets, so they are not reused on the next
            ' attempt, and the form stays on the current junction.
            JumpToPipeIndex = 0
            Exit Sub
        End If


        'Return the initial jct index - used if user cancels out of jump to form.
        Temp_JctIndex = CurrentJctIndex

        'Show the find jump form.
        If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
            ' The dialog is shown only when no target was preset. When a target was preset it is
            ' copied into JumpForm without showing the dialog, so JumpForm.DialogResult keeps its
            ' default of None and the tests below act on the copied indexes.
            JumpForm.ShowJump(Me)
            JumpForm.ShowDialog(Me)
        Else
            ' A preset pipe wins over a preset junction: pipe 4 with junction 7 gives JumpForm
            ' pipe 4 and junction 0.
            If JumpToPipeIndex > 0 Then
                JumpForm.JumpToPipeIndex = JumpToPipeIndex
                JumpForm.JumpToJctIndex = 0
            Else
                If JumpToJctIndex > 0 Then
                    JumpForm.JumpToPipeIndex = 0
                    JumpForm.JumpToJctIndex = JumpToJctIndex
                End If
            End If
        End If


        'Test for cancel or jump to the present junction.
        If JumpForm.DialogResult = System.Windows.Forms.DialogResult.Cancel Or JumpForm.JumpToJctIndex = Temp_JctIndex Then
            'Do not unload the new form - it is loaded above.
            BTN_Cancel.Enabled = False

            ' A cancelled dialog or a pick of the junction already open leaves this form on the
            ' current junction, with both targets cleared.
            JumpToPipeIndex = 0
            JumpToJctIndex = 0
        ElseIf JumpForm.JumpToJctIndex > 0 Then
            'Test for jump to a junction of the SAME TYPE 
            If (JctObj(JumpForm.JumpToJctIndex).JctType = JctObj(Temp_JctIndex).JctType) Then

                ' A junction of the same type is loaded into this same form, so a fresh working
                ' object is created before its index becomes current.
                SetFormObj()

                CurrentJctIndex = JumpForm.JumpToJctIndex
                FORMInput.JumpToJctIndex = CurrentJctIndex
                JumpForm.Close()
                SelectObjectGraphics(CurrentJctIndex, False)
                New_JctLoad()
                ' Both entry build strings are recaptured right after New_JctLoad, so they
                ' describe the new junction as loaded; the two calls differ only in the second
                ' argument.
                FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                JumpToPipeIndex = 0
                JumpToJctIndex = 0
            Else
                'Jumping to a different form
                JumpToJctIndex = JumpForm.JumpToJctIndex
                ' Any other target closes this form with OK, leaving the target in its own fields
                ' and in FORMInput for whoever handles the result.
                JumpToPipeIndex = JumpForm.JumpToPipeIndex
                FORMInput.JumpToJctIndex = JumpToJctIndex
                SelectObjectGraphics(JumpToJctIndex, False)
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            'Test for jump to a pipe
            JumpToJctIndex = JumpForm.JumpToJctIndex
            JumpToPipeIndex = JumpForm.JumpToPipeIndex
            FORMInput.JumpToPipeIndex = JumpToPipeIndex
            ' SelectObjectGraphics receives pipe indices negated, for example pipe 3 as -3, while
            ' junction indices are passed as positive values.
            SelectObjectGraphics(-JumpToPipeIndex, False)
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

        ' Reached on every path that gets past the unload check; on the same-type path JumpForm
        ' was already closed before this.
        JumpForm.Dispose()
    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        ' In EXE_Mode, errors while committing are skipped rather than raised.
        If EXE_Mode Then On Error Resume Next

        ' A False result from validation keeps the form open with the timer still running, so the
        ' user can correct the input.
        If Not UnloadJctData() Then Exit Sub

        ' stop the Timer
        CommonControls.MyTimer.Enabled = False

        ' then return the new form back to the parent
        DialogResult = Windows.Forms.DialogResult.OK
        ' The timer is stopped before the form closes with OK.
        Me.Close()
    End Sub

#End Region

End Class
