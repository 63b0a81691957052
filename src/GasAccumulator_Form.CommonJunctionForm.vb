' Implements the common junction form interface for the gas accumulator specifications dialog, and
' holds the dialog's load, navigation and close logic. The interface members mostly hand shared
' junction code this form's own controls and fields; members the dialog has no control for return
' a fresh control or Nothing. Data comes in from a custom junction object through
' LoadDataFromCustomObj and then Load_GasAccumulatorData. Both OK and Jump first call
' UnloadJctData, which validates, may prompt about clearing output when the junction is
' renumbered, transfers the form data and copies FormJctObj into the global JctObj array. Jump
' then either reloads this same form for another junction of the same type, or closes with OK and
' leaves JumpToJctIndex or JumpToPipeIndex set for the caller.
#Region "Imports"
Imports AFT.StdMath
Imports AFT

#End Region


Partial Friend Class GasAccumulator_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm

    ''' <summary>
    ''' Tank height or length input controls; WithEvents lets Handles clauses in the partial class
    ''' bind to their events.
    ''' </summary>
    Public WithEvents LBL_TankHeightOrLength As System.Windows.Forms.Label
    Public WithEvents CMB_TankHeightOrLengthUnits As AFTUnitComboBox
    Public WithEvents TXT_TankHeightOrLength As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Help buttons for the tank geometry and short connector pipe areas of the form.
    ''' </summary>
    Public WithEvents BTN_Help_TankGeometry As System.Windows.Forms.Button
    Public WithEvents BTN_Help_ShortConnectorPipe As System.Windows.Forms.Button
    Public WithEvents TT_TankGeometryFrame As System.Windows.Forms.ToolTip

#Region "generalform"
    'Code that is specific to this form
    Private Sub FrmClosing(eventSender As Object, eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Any exception from DisposeControls is caught and dropped, so a disposal failure cannot
        ' stop the form from closing.
        Try
            Call DisposeControls(Me)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Interface entry point that forwards to the form's own SetupFormBeforeLoad.
    ''' </summary>
    Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub

    ''' <summary>
    ''' The c-prefixed members are this form as seen through iCommonJunctionForm; those that map to
    ''' a real field or control read and write it directly, so shared code and the form act on the
    ''' same state.
    ''' </summary>
    Public Property cJumpToPipeIndex() As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            cJumpToPipeIndex = JumpToPipeIndex
        End Get
        Set(value As Integer)
            JumpToPipeIndex = value
        End Set
    End Property

    Public Property cJumpToJctIndex() As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            cJumpToJctIndex = JumpToJctIndex
        End Get
        Set(value As Integer)
            JumpToJctIndex = value
        End Set
    End Property

    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
        Get
            cCMB_CustomList = CMB_CustomList
        End Get
    End Property

    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            cCMB_Name = CMB_Name
        End Get
    End Property

    Public Property cCurrentJctIndex() As Integer Implements iCommonJunctionForm.cCurrentJctIndex
        Get
            cCurrentJctIndex = CurrentJctIndex
        End Get
        Set(value As Integer)
            CurrentJctIndex = value
        End Set
    End Property
    Public Property cFormUsage() As specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            cFormUsage = FormUsage
        End Get
        Set(value As specwinUsageEnum)
            FormUsage = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns an empty string and the setter discards its value, so nothing stored
    ''' through this property can be read back.
    ''' </summary>
    Public Property cRawDataFileName As String Implements iCommonJunctionForm.cRawDataFileName
        Get
            Return ""
        End Get
        Set(value As String)

        End Set
    End Property

    Public ReadOnly Property cTXT_JctNumber() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            cTXT_JctNumber = TXT_JctNumber
        End Get
    End Property

    Public ReadOnly Property cCHK_DefaultIconSize() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
        Get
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
    ''' Each read builds a new CheckBox that is never added to the form, so anything a caller sets
    ''' on it is lost by the next read.
    ''' </summary>
    Public ReadOnly Property cCHK_ElevationSame() As System.Windows.Forms.CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
        Get
            cCHK_ElevationSame = New CheckBox

        End Get
    End Property

    Public ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_ElevationUnits
        Get
            cCMB_ElevationUnits = CMB_ElevationUnits
        End Get
    End Property

    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements iCommonJunctionForm.cCMB_IconSize
        Get
            cCMB_IconSize = CMB_IconSize
        End Get
    End Property

    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            cCMB_InitialPressureUnits = CMB_InitialPressureUnits
        End Get
    End Property

    ''' <summary>
    ''' The same pattern as cCHK_ElevationSame: a new unit combo box on every read, with no link to
    ''' the form's controls.
    ''' </summary>
    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            cCMB_InitialTemperatureUnits = New AFTUnitComboBox
        End Get
    End Property
    Public ReadOnly Property cFormJCTObj() As JunctionCommon Implements iCommonJunctionForm.cFormJCTObj
        Get
            cFormJCTObj = FormJctObj
        End Get
    End Property


    Public ReadOnly Property cFRM_Icon() As GroupBox Implements iCommonJunctionForm.cFRM_Icon
        Get
            cFRM_Icon = FRM_Icon
        End Get
    End Property

    Public ReadOnly Property cIMG_Icon() As System.Windows.Forms.PictureBox Implements iCommonJunctionForm.cIMG_Icon
        Get
            cIMG_Icon = IMG_Icon
        End Get
    End Property

    Public ReadOnly Property cLBL_IconSize() As Label Implements iCommonJunctionForm.cLBL_IconSize
        Get
            cLBL_IconSize = LBL_IconSize
        End Get
    End Property
    Public ReadOnly Property cLBL_InitialTemperature() As System.Windows.Forms.Label Implements iCommonJunctionForm.cLBL_InitialTemperature
        Get
            cLBL_InitialTemperature = New Label
        End Get
    End Property

    ''' <summary>
    ''' Shared code that asks for the specs tab is handed the notes tab page here.
    ''' </summary>
    Public ReadOnly Property cTab_Specs() As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
        Get
            cTab_Specs = TAB_Notes
        End Get
    End Property

    ''' <summary>
    ''' A new TextBox on every read, so text written through it is not kept.
    ''' </summary>
    Public ReadOnly Property cTXT_DesignFactorJct() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            cTXT_DesignFactorJct = New System.Windows.Forms.TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_Elevation() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            cTXT_Elevation = TXT_Elevation
        End Get
    End Property

    Public ReadOnly Property cTXT_ElevationOut() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
        Get
            cTXT_ElevationOut = New System.Windows.Forms.TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialPressure() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
        Get
            cTXT_InitialPressure = TXT_InitialPressure
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialTemperature() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
        Get
            cTXT_InitialTemperature = New System.Windows.Forms.TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_Notes() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Notes
        Get
            cTXT_Notes = TXT_Notes
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressureHead() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            cOPT_InitialPressureHead = OPT_InitialPressure_Head
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressurePressure() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            cOPT_InitialPressurePressure = OPT_InitialPressure_Pressure
        End Get
    End Property
    ''' <summary>
    ''' The transient option members each return a new RadioButton, so their Checked state is never
    ''' seen by this form.
    ''' </summary>
    Public ReadOnly Property cOPT_ApplyTransientIgnore() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            cOPT_ApplyTransientIgnore = New System.Windows.Forms.RadioButton
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientNone() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            cOPT_ApplyTransientNone = New System.Windows.Forms.RadioButton
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            cOPT_ApplyTransientInfinitePipe = New System.Windows.Forms.RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_None() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            cOPT_SpecialCondition_None = OPT_SpecialCondition_None
        End Get
    End Property
    ''' <summary>
    ''' Alt1 gets a new unattached button, Alt2 maps to the form's Ignore option, and Alt3 below
    ''' returns Nothing; shared code reading Alt3 receives no control at all.
    ''' </summary>
    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            cOPT_SpecialCondition_Alt1 = New System.Windows.Forms.RadioButton
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            cOPT_SpecialCondition_Alt2 = OPT_SpecialCondition_Ignore
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_Alt3() As System.Windows.Forms.RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            cOPT_SpecialCondition_Alt3 = Nothing
        End Get
    End Property
    ''' <summary>
    ''' The base area, connected pipe, constants and loss members each build a new control per read
    ''' and have no counterpart on this form.
    ''' </summary>
    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements iCommonJunctionForm.cCMB_BaseAreaType
        Get
            cCMB_BaseAreaType = New AFTComboBox
        End Get
    End Property
    Public ReadOnly Property cTXT_UserBaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_UserBaseArea
        Get
            cTXT_UserBaseArea = New TextBox
        End Get
    End Property
    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            cCMB_UserBaseAreaUnits = New AFTUnitComboBox
        End Get
    End Property
    Public ReadOnly Property cTXT_BaseArea() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_BaseArea
        Get
            cTXT_BaseArea = New TextBox
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            Return New Label
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As Label Implements iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cBTN_Constants() As System.Windows.Forms.Button Implements iCommonJunctionForm.cBTN_Constants
        Get
            Return New System.Windows.Forms.Button
        End Get
    End Property
    Public ReadOnly Property cTXT_Loss() As System.Windows.Forms.TextBox Implements iCommonJunctionForm.cTXT_Loss
        Get
            Return New TextBox
        End Get
    End Property
    Public ReadOnly Property cLBL_Loss() As Label Implements iCommonJunctionForm.cLBL_Loss
        Get
            Return New Label
        End Get
    End Property

    ''' <summary>
    ''' Backing property for cFormUsage; setting it also adjusts which tabs are visible.
    ''' </summary>
    Public Property FormUsage As specwinUsageEnum
        Get
            FormUsage = mvarFormUsage
        End Get
        Set(value As specwinUsageEnum)
            mvarFormUsage = value
            ' In global edit mode the status tab is hidden; setting any other usage later does not
            ' show it again.
            If mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
                TAB_Status.TabVisible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets the marker image on the optional tab from the special condition and relief valve
    ''' settings.
    ''' </summary>
    Private Sub CheckOptionalDataOnTab()

        '******************************

        'IF you change this program you MUST notify programmers of relevant
        'programs in order that THEY can make changes as well.

        '*****************************


        On Error Resume Next

        With TAB_Optional


            TAB_Optional.Text = Trim(TAB_Optional.Text)
            ' The marker is cleared first, so when neither check below passes the tab shows no
            ' image.
            .ImageIndex = -1


            ' Either the Ignore special condition or a checked relief valve selects image 4 of the
            ' tab's image list.
            If OPT_SpecialCondition_Ignore.Checked Then
                .ImageIndex = 4
            Else
                If CHK_ReliefValve.Checked Then
                    .ImageIndex = 4
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Fills the form from the custom junction at CustomIndex, in a fixed order: prepare the custom
    ''' data, copy it into FormJctObj, snapshot it, release it, then load the controls.
    ''' </summary>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)

        ' Errors are skipped only in EXE_Mode; otherwise they reach the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' LoadFlag stays True for the whole load and is cleared before the highlight toggle at the
        ' end.
        LoadFlag = True

        '*****Custom Jct Data method
        With CustomJctObj(CustomIndex)

            Dim tempintvar As Integer
            ' Must run before SetInternalToCustomJct reads the custom object; the integer result
            ' is not used afterwards.
            Call .SetUpCustomData(tempintvar, "")    'Must do this first
        End With

        FormJctObj.SetInternalToCustomJct(ComponentData.CustomJctObj(CustomIndex))


        ' The parameters-only snapshot is taken right after the copy, before any control is
        ' filled, so it reflects the custom junction as loaded.
        Me.OriginalCustomData = FormJctObj.JGasAccumulator.BuildJctTypeData(True)    'True = Parameters Only
        FormJctObj.CustomName = CustomJctObj(CustomIndex).CustomName

        ' The custom data is released only after FormJctObj and the snapshot have taken what they
        ' need from it.
        Call CustomJctObj(CustomIndex).UnloadCustomData()

        Call Load_GasAccumulatorData()
        LoadFlag = False
        ' The highlight is toggled twice so its display is refreshed for the newly loaded values.
        If HighlightOn Then : ToggleHighlightTwice() : End If
    End Sub
    ''' <summary>
    ''' Read-only mode: OK is hidden, Cancel becomes Close, navigation and list selection are
    ''' disabled, and the read-only label is placed where OK was.
    ''' </summary>
    Private Sub SetupReadOnly()
        BTN_OK.Visible = False
        BTN_Cancel.text = "Close"

        BTN_Jump.Enabled = False
        CMB_SameAs.Enabled = False : LBL_SameAs.Enabled = False
        CMB_CustomList.Enabled = False : LBL_CustomList.Enabled = False

        With LBL_ReadOnly
            .Left = BTN_OK.Left : .Top = BTN_OK.Top
            .Visible = True
        End With
    End Sub
    ''' <summary>
    ''' In EXE_Mode any error ends the call quietly at ErrorHandler; otherwise On Error GoTo 0 lets
    ''' errors propagate to the caller.
    ''' </summary>
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit
        If EXE_Mode Then On Error GoTo ErrorHandler Else On Error GoTo 0
        Call LoadDataFromCustomObj(CustomIndex)
        Exit Sub
ErrorHandler:
    End Sub


    ''' <summary>
    ''' Double-clicking a pipe row jumps to that pipe by setting JumpToPipeIndex and running the
    ''' Jump button handler.
    ''' </summary>
    Public Sub GRD_PipeData_DoubleClick(eventSender As Object, eventArgs As System.EventArgs) Handles GRD_PipeData.DoubleClick
        Dim DataType As Integer
        ' With no current junction (index 0) there is nothing to jump from.
        If CurrentJctIndex = 0 Then Exit Sub
        If GridLeftShow > GRD_PipeData.ColWidth(0) Then Exit Sub    'If Not visible don't let it be accessed
        With GRD_PipeData

            ' RowData holds a tag for the row; blank rows are ignored and other tags are turned
            ' into a pipe index by PipeIndexFromTag.
            DataType = .RowData(.Row)

            If DataType = JDataTypeEnum.jdatatypeBlank Then Exit Sub
            JumpToPipeIndex = PipeIndexFromTag(DataType)
            Call BTN_Jump_Click(BTN_Jump, New System.EventArgs())
        End With
    End Sub
    ''' <summary>
    ''' Right-clicking in the first column below the header row shows a popup for the pipe under the
    ''' cursor; any exception is swallowed.
    ''' </summary>
    Public Sub GRD_PipeData_MouseDown(eventSender As Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseDown
        Dim objid As Integer
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            Try
                With GRD_PipeData
                    If eventArgs.X < .ColWidth(0) And eventArgs.Y > .RowHeight(0) And Me.CurrentJctIndex > 0 Then
                        ' The pipe number is found from the click's Y position within the grid.
                        objid = GridPipeNumber(GRD_PipeData, eventArgs.Y)


                        Call globalToolTipShow(objtypesEnum.objtypePipe, objid, GRD_PipeData, PopUpConstants.popupSelectData, False)
                    End If
                End With
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Releasing the right button hides the popup opened in MouseDown.
    ''' </summary>
    Public Sub GRD_PipeData_MouseUp(eventSender As Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseUp

        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Positions are given in twips; a negative value in either coordinate means no stored
    ''' position, and the form is centered.
    ''' </summary>
    Public Sub PositionForm(ByRef FormPositionLeft As Single, ByRef FormPositionTop As Single)
        If FormPositionLeft < 0 Or FormPositionTop < 0 Then
            Call CenterForm(Me)
        Else
            ' Only X and Y are applied; the zero width and height are ignored because
            ' BoundsSpecified limits the change. For example (-1, 500) centers the form, while
            ' (1500, 500) moves it to the pixel equivalents of those twips.
            Me.SetBounds(ConvertTwipsToPixelsX(FormPositionLeft), ConvertTwipsToPixelsY(FormPositionTop), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        End If

    End Sub

    Private Sub BTN_Cancel_Click(eventSender As Object, eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        ' Cancelled is set before closing so code reading the form after it closes can tell a
        ' cancel apart from OK.
        Cancelled = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clearing the notes also refreshes the notes tab marker, as leaving the notes box does.
    ''' </summary>
    Private Sub BTN_ClearText_Click(eventSender As Object, eventArgs As System.EventArgs) Handles BTN_ClearText.Click
        TXT_Notes.Text = ""
        Call CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub

    Private Sub TXT_Notes_Leave(eventSender As Object, eventArgs As System.EventArgs) Handles TXT_Notes.Leave
        Call CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub
    Private Sub BTN_Help_Click(eventSender As Object, eventArgs As System.EventArgs) Handles BTN_Help.Click

        AFTHelp(HelpSource.HelpEnum.Gas_Accumulator_Specifications_Window).OpenHelpFile()

    End Sub

    ''' <summary>
    ''' Commits the current junction, then moves to another junction or pipe chosen in the find
    ''' dialog or preset in JumpToJctIndex or JumpToPipeIndex.
    ''' </summary>
    Private Sub BTN_Jump_Click(eventSender As Object, eventArgs As System.EventArgs) Handles BTN_Jump.Click
        Dim CurrentJctIndex_Dummy As Integer
        Dim JumpDialog As New FindWkspcObjects_Form()

        If EXE_Mode Then
            On Error GoTo ErrorHandler
        Else
            On Error GoTo 0
        End If


        ' The current edits must pass validation and be committed before leaving; on failure the
        ' pending targets are cleared so a later jump does not reuse them.
        If UnloadJctData() = False Then
            JumpToJctIndex = 0
            JumpToPipeIndex = 0
            JumpDialog.Dispose()
            Exit Sub
        End If

        ' The current index is saved because the same-type branch below replaces CurrentJctIndex.
        CurrentJctIndex_Dummy = CurrentJctIndex

        ' With no preset target the user picks one in the dialog; a preset target from the grid or
        ' the interface is copied into the dialog without showing it.
        If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
            Call JumpDialog.ShowJump(Me)

            'Allow user to select name or icon all that must be returned
            'include index numbers and X and Y coordinates
            Call JumpDialog.ShowDialog(Me)
        ElseIf JumpToPipeIndex > 0 Then
            JumpDialog.JumpToPipeIndex = JumpToPipeIndex : JumpDialog.JumpToJctIndex = 0
        ElseIf JumpToJctIndex > 0 Then
            JumpDialog.JumpToPipeIndex = 0 : JumpDialog.JumpToJctIndex = JumpToJctIndex
        End If


        ' A cancelled dialog or a jump to the same junction stops here; Cancel is disabled because
        ' UnloadJctData has already copied the edits into JctObj.
        If JumpDialog.DialogResult = System.Windows.Forms.DialogResult.Cancel Or JumpDialog.JumpToJctIndex = CurrentJctIndex_Dummy Then
            BTN_Cancel.Enabled = False
            JumpToPipeIndex = 0 : JumpToJctIndex = 0
            JumpDialog.Dispose()
            Exit Sub
        End If


        If JumpDialog.JumpToJctIndex > 0 Then

            ' Same junction type: the form stays open and reloads for the new junction.
            If JctObj(JumpDialog.JumpToJctIndex).JctType = JctObj(CurrentJctIndex_Dummy).JctType Then
                Call SetFormObj()
                Me.CurrentJctIndex = JumpDialog.JumpToJctIndex
                FORMInput.JumpToJctIndex = CurrentJctIndex
                Call SelectObjectGraphics(CurrentJctIndex, False)
                ' After New_JctLoad the entry build strings are captured again, so the next
                ' UnloadJctData compares against the new junction's starting data.
                Call New_JctLoad()
                FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                JumpToPipeIndex = 0 : JumpToJctIndex = 0 'Reset
            Else
                ' A different type needs another window, so this form closes with OK and leaves
                ' the jump indexes for the caller to act on.
                JumpToJctIndex = JumpDialog.JumpToJctIndex : JumpToPipeIndex = JumpDialog.JumpToPipeIndex        'Pick up Values for OtherType JumpDialog 
                FORMInput.JumpToJctIndex = JumpToJctIndex
                Call SelectObjectGraphics(JumpToJctIndex, False)   'SELECT coloring
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
                JumpDialog.Dispose()
                Exit Sub
            End If
        Else        'PIPE JUMP -- defined by negative number
            ' Pipe jump: the form closes with OK, and the pipe index is passed negated to
            ' SelectObjectGraphics.
            JumpToJctIndex = JumpDialog.JumpToJctIndex : JumpToPipeIndex = JumpDialog.JumpToPipeIndex        'Pick up Values for OtherType JumpDialog 
            FORMInput.JumpToPipeIndex = JumpToPipeIndex
            Call SelectObjectGraphics(-JumpToPipeIndex, False)   'SELECT coloring
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
            JumpDialog.Dispose()
            Exit Sub
        End If
        JumpDialog.Dispose()
        Exit Sub
' Errors in EXE_Mode land here and only the dialog is disposed; the form stays open.
ErrorHandler:
        JumpDialog.Dispose()
    End Sub


    Private Sub BTN_ChangeIcon_Click(eventSender As Object, eventArgs As System.EventArgs) Handles BTN_ChangeIcon.Click
        Call ChangeJctIcon(IMG_Icon, FormJctObj)
    End Sub
    ''' <summary>
    ''' The form closes with OK only when UnloadJctData succeeds; otherwise it stays open for
    ''' corrections.
    ''' </summary>
    Private Sub BTN_OK_Click(eventSender As Object, eventArgs As System.EventArgs) Handles BTN_OK.Click

        If EXE_Mode Then
            On Error GoTo ErrorHandler
        Else
            On Error GoTo 0
        End If

        If UnloadJctData() = False Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
ErrorHandler:
    End Sub
    ''' <summary>
    ''' Validates and commits the form's data to the global junction, and returns False whenever the
    ''' form must stay open.
    ''' </summary>
    Private Function UnloadJctData() As Boolean
        ' Stays True unless the junction number was changed, which picks how
        ' ModelSavedStateAfterClose is set later.
        Dim NoChangeInRename As Boolean = True
        If EXE_Mode Then On Error GoTo ErrorHandler


        '1) Check tank volume and pipe connection minimum for cases with node disconnected
        'AND

        '2) Check stuff---IF data on tab is bad then SetElevationsFocus

        If DataOnCloseOK() = False Then
            Return False
        End If


        'Global specwin usage..and before LOADFLAG

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            ' A number different from FormJctObj.Number means the junction is being renumbered.
            If CInteger(cTXT_JctNumber.Text, False) <> FormJctObj.Number Then  'for cjctnumber it is always global
                'Renumbering node--->check for output and navpipe objects that
                'must be cleared.

                If cCurrentJctIndex > 0 Then     'Never clear output for GLOBAL editor???  Old Note--->DOESN'T EVER happen


                    'For example, the flow/pressure graph has to be replaced (must reValueX)
                    'Could add code to keep graph icon in place
                    'WON'T work if you call UpdateFlagdData() directly after
                    'HOW TO DEAL with for cases with trace data

                    NoChangeInRename = False

                    ' SuppressClearOutput is cleared before asking and set again if the user
                    ' cancels, so cancelling leaves output untouched.
                    SuppressClearOutput = False
                    If UserCancelCheck(False, False) = True Then 'User may cancel here
                        SuppressClearOutput = True
                        ' On cancel the saved state is kept as it was; on going ahead it is marked
                        ' as needing output to be erased.
                        ModelSavedStateAfterClose = ModelSavedFlag
                        Return False
                    Else
                        ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
                    End If
                End If
            End If
        End If

        'Transfer_Data must do as much error checking as possible before calling winCheck and must tell
        'winCheck to stop checking for some errors anyway because they were ALREADY TAKEN CARE OF!!!

        Call Transfer_GasAccumulator_Data(True)     'True calls BuildJctTypeData for second time!

        'transferdata called already
        If FormUsage = specwinUsageEnum.specwinUsageNormal And NoChangeInRename = True Then
            ' When the number is unchanged, the build strings captured on entry decide the saved
            ' state; modelCancelChangeMade restores the previous state and keeps the form open.
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)
            If ModelSavedStateAfterClose = ModelSaveFlagEnum.modelCancelChangeMade Then
                ModelSavedStateAfterClose = ModelSavedFlag
                Return False
            End If
        End If

        ' The form's working copy is written back into the global junction array.
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, CopyMeFromEnum.formtoglobal)

        ' The final spec transfer runs only for the two normal usages, not for global edit.
        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            Call DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If

        With JctObj(CurrentJctIndex)
            ' When elevations are entered per junction, this junction's elevation and units are
            ' remembered as the last used values.
            If ParameterData.ElevationSpecified = specifiedEnum.ElevSpecIndividual Then
                ParameterData.LastElevation = .Elevation
                ParameterData.LastElevationUnits = .ElevationUnits
            End If
        End With


        Return True
' In EXE_Mode any error makes the unload report failure, so callers keep the form open.
ErrorHandler:
        Return False
    End Function
#End Region
End Class
