' Edits one liquid accumulator junction (or the global or custom template at JctObj index 0):
' elasticity, initial volume, initial pressure, elevation, notes, icon, design alerts and a
' read-only grid of connected pipes. SetupFormBeforeLoad builds a temporary JunctionCommon in
' FormJctObj, then New_JctLoad copies the model object into it and Load_LiquidAccumulatorData
' fills the controls from it. OK and Jump both go through UnloadJctData, which validates, writes
' the controls back with Transfer_LiquidAccumulator_Data, decides the model save state and copies
' FormJctObj into JctObj(CurrentJctIndex). LoadFlag is raised during every programmatic fill so
' change handlers ignore the events it causes. The c-prefixed members implement
' iCommonJunctionForm so shared junction routines can reach this form's controls; for fields this
' junction lacks they return a new control that belongs to no form, or Nothing.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class LiquidAccumulator_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Private mvarFormUsage As specwinUsageEnum
    ''' <summary>
    ''' Column widths in twips for GRD_PipeData, assigned by DimGrid; SizeGrid applies entries 0 and
    ''' 1 and GridResize compares the live widths against them.
    ''' </summary>
    Private GridWidth(4) As Single
    ''' <summary>
    ''' Left edges in twips of the grid columns, filled by DimGrid from the grid position plus the
    ''' width of the column before.
    ''' </summary>
    Private GridLeft(4) As Single
    ''' <summary>
    ''' Raised while controls are filled by code. The SameAs and custom list handlers and
    ''' ToggleHighlightTwice return at once while it is set, and DataOnCloseOK returns False.
    ''' </summary>
    Dim LoadFlag As Boolean
    ''' <summary>
    ''' Set True at the start of DataOnCloseOK and tested after the checks, so anything that clears
    ''' it during validation fails the close; New_JctLoad resets it to False.
    ''' </summary>
    Dim CloseFormFlag As Boolean
    ''' <summary>
    ''' Current state of the F2 field highlighting; each simulated or real F2 flips it and repaints
    ''' the highlighted fields.
    ''' </summary>
    Dim HighlightOn As Boolean
    Dim Popup As Integer
    ''' <summary>
    ''' Temporary working copy (ThisIsATempObj) that all edits go into; the model object in JctObj
    ''' is only changed when UnloadJctData copies this back.
    ''' </summary>
    Public FormJctObj As JunctionCommon
    ''' <summary>
    ''' Type data string of the custom junction as loaded; Transfer_LiquidAccumulator_Data compares
    ''' the edited data against it to detect a change. It is empty when the junction has no custom
    ''' name.
    ''' </summary>
    Dim OriginalCustomData As String 'original custom data jct type data
    ''' <summary>
    ''' GRD_PipeData_DoubleClick only jumps when this is not greater than the width of grid column
    ''' 0.
    ''' </summary>
    Dim GridLeftShow As Single 'left most line of rightmost column in the grid
    Dim GridClickY As Single
    ''' <summary>
    ''' When -1, Load_LiquidAccumulatorData rebuilds the pipe grid rows; New_JctLoad sets it before
    ''' loading.
    ''' </summary>
    Dim FillGrid As Integer
    ''' <summary>
    ''' Snapshot of FormJctObj.BuildData(False, False) taken on entry and after an in-place jump;
    ''' UnloadJctData hands it to GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges as the
    ''' baseline.
    ''' </summary>
    Dim FullBuildStringUponFormEntry As String
    ''' <summary>
    ''' Same snapshot built with BuildData's second argument True, passed alongside the full one so
    ''' the junction can decide whether existing output must be cleared.
    ''' </summary>
    Dim OutputDependentBuildStringUponEntry As String
    ''' <summary>
    ''' Read by the caller after the form closes; UnloadJctData sets it from the renumber prompt or
    ''' from the junction's own change comparison.
    ''' </summary>
    Public ModelSavedStateAfterClose As ModelSaveFlagEnum = ModelSavedFlag
    ''' <summary>
    ''' Set only by the Cancel button and cleared in SetupFormBeforeLoad.
    ''' </summary>
    Public Cancelled As Boolean
    ''' <summary>
    ''' A nonzero value makes BTN_Jump_Click go straight to this junction without showing the
    ''' finder; after a close with OK it tells the caller which junction to open next.
    ''' </summary>
    Public JumpToJctIndex As Integer
    ''' <summary>
    ''' Same as JumpToJctIndex but for a pipe target; set by a grid double click or by the finder.
    ''' </summary>
    Public JumpToPipeIndex As Integer
    ''' <summary>
    ''' Index into JctObj of the junction being edited; 0 means the global or custom template held
    ''' in JctObj(0), which disables the number, jumping and the pipe list.
    ''' </summary>
    Public CurrentJctIndex As Integer 'Current junction index number
    Public Sub cSetupFormBeforeLoad() Implements Junction_Mod.iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub

    Public Property cJumpToPipeIndex() As Integer Implements Junction_Mod.iCommonJunctionForm.cJumpToPipeIndex
        Get
            Return JumpToPipeIndex
        End Get
        Set(ByVal value As Integer)
            JumpToPipeIndex = value
        End Set
    End Property
    Public Property cJumpToJctIndex() As Integer Implements Junction_Mod.iCommonJunctionForm.cJumpToJctIndex
        Get
            Return JumpToJctIndex
        End Get
        Set(ByVal value As Integer)
            JumpToJctIndex = value
        End Set
    End Property
    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_CustomList
        Get
            Return CMB_CustomList
        End Get
    End Property
    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property
    Public Property cCurrentJctIndex() As Integer Implements Junction_Mod.iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(ByVal value As Integer)
            CurrentJctIndex = value
        End Set
    End Property

    Public Property cFormUsage() As specwinUsageEnum Implements Junction_Mod.iCommonJunctionForm.cFormUsage
        Get
            Return FormUsage
        End Get
        Set(ByVal value As specwinUsageEnum)
            FormUsage = value
        End Set
    End Property

    Public Property cRawDataFileName() As String Implements Junction_Mod.iCommonJunctionForm.cRawDataFileName
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public ReadOnly Property cTXT_JctNumber() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_JctNumber
        Get
            Return (TXT_JctNumber)
        End Get
    End Property
    Public ReadOnly Property cCHK_DefaultIconSize() As CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return CHK_DefaultIconSize
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayName() As CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DisplayName
        Get
            Return CHK_DisplayName
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayNumber() As CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return CHK_DisplayNumber
        End Get
    End Property
    Public ReadOnly Property cCHK_ElevationSame() As CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return New CheckBox 'Does not apply
        End Get
    End Property

    Public ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return CMB_ElevationUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_IconSize
        Get
            Return (CMB_IconSize)
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return CMB_InitialPressureUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            Return New AFTUnitComboBox 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cFormJCTObj() As JunctionCommon Implements Junction_Mod.iCommonJunctionForm.cFormJCTObj
        Get
            Return FormJctObj
        End Get
    End Property

    Public ReadOnly Property cFRM_Icon() As GroupBox Implements Junction_Mod.iCommonJunctionForm.cFRM_Icon
        Get
            Return (FRM_Icon)
        End Get
    End Property
    Public ReadOnly Property cIMG_Icon() As PictureBox Implements Junction_Mod.iCommonJunctionForm.cIMG_Icon
        Get
            Return (IMG_Icon)
        End Get
    End Property
    Public ReadOnly Property cLBL_IconSize() As Label Implements Junction_Mod.iCommonJunctionForm.cLBL_IconSize
        Get
            Return (LBL_IconSize)
        End Get
    End Property
    Public ReadOnly Property cLBL_InitialTemperature() As Label Implements Junction_Mod.iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return New Label 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cTab_Specs() As AFTTabPage Implements Junction_Mod.iCommonJunctionForm.cTab_Specs
        Get
            Return TAB_Notes
        End Get
    End Property
    Public ReadOnly Property cTXT_DesignFactorJct() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return New TextBox 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cTXT_Elevation() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_Elevation
        Get
            Return TXT_Elevation
        End Get
    End Property
    Public ReadOnly Property cTXT_ElevationOut() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return New TextBox 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialPressure() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return TXT_InitialPressure
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialTemperature() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return New TextBox 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cTXT_Notes() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_Notes
        Get
            Return (TXT_Notes)
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressureHead() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return OPT_InitialPressure_Head
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressurePressure() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return OPT_InitialPressure_Pressure
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientIgnore() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return New RadioButton 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientNone() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return New RadioButton 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            Return New RadioButton 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_None() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return (OPT_SpecialCondition_None)
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            Return New RadioButton 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            ' Shared code addressing the second special condition option reaches this form's
            ' Ignore option.
            Return OPT_SpecialCondition_Ignore
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_Alt3() As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            ' Unlike the other members that do not apply here, this returns Nothing, so callers
            ' through the interface must allow for a null control.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The base area members return new controls that belong to no form, so values written to them
    ''' through the interface are not shown or saved.
    ''' </summary>
    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_BaseAreaType
        Get
            Return New AFTComboBox
        End Get
    End Property
    Public ReadOnly Property cTXT_UserBaseArea() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_UserBaseArea
        Get
            Return New TextBox
        End Get
    End Property
    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            Return New AFTUnitComboBox
        End Get
    End Property
    Public ReadOnly Property cTXT_BaseArea() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_BaseArea
        Get
            Return New TextBox
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As Label Implements Junction_Mod.iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            Return New Label   ' Does not apply
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As Label Implements Junction_Mod.iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            Return New Label   ' Does not apply
        End Get
    End Property
    Public ReadOnly Property cBTN_Constants() As Button Implements Junction_Mod.iCommonJunctionForm.cBTN_Constants
        Get
            Return New Button  'Does not apply
        End Get
    End Property
    Public ReadOnly Property cTXT_Loss() As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_Loss
        Get
            Return New TextBox 'Does not apply
        End Get
    End Property
    Public ReadOnly Property cLBL_Loss() As Label Implements Junction_Mod.iCommonJunctionForm.cLBL_Loss
        Get
            Return New Label 'Does not apply
        End Get
    End Property

    '=================================================================================
    '   SUBROUTINE:    FrmClosing
    '
    '   This procedure is called when the form closes.  It disposes the controls.
    '=================================================================================

    Private Sub FrmClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Exceptions from disposing the controls are swallowed so the close itself still
        ' completes.
        Try
            DisposeControls(Me)
        Catch ex As Exception


        End Try

    End Sub

    '=================================================================================
    '   SUBROUTINE:    UnloadJctData
    ' Called from the OK and Jump buttons
    ' Check to see if data being saved right now will lead to deleted output when the form closes
    ' Otherwise, copy the information from the current structure into the junction array
    '=================================================================================

    Private Function UnloadJctData() As Boolean

        ' When EXE_Mode is set, runtime errors in this routine continue at the next statement
        ' instead of being raised; many routines in this form open the same way.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim ChangeAccepted As Boolean
        ChangeAccepted = True
        ' Validation comes first; on failure nothing has been written to FormJctObj or JctObj and
        ' the form stays open.
        If Not DataOnCloseOK() Then
            UnloadJctData = False
            Exit Function
        End If
        'check to see if any changes in current jct name
        Dim JctTag As Integer
        ' A renumbered junction is detected by comparing the typed number with the one loaded,
        ' e.g. junction 5 typed as 7 gives JctTag 7, which differs from 5.
        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            JctTag = CInteger(TXT_JctNumber.Text, False)
            If JctTag <> FormJctObj.Number Then
                If CurrentJctIndex > 0 Then
                    ' Cleared so the later property-change comparison is skipped; the renumber
                    ' prompt has already decided the save state.
                    ChangeAccepted = False
                    'only check this if user is not forcing clearing of the output
                    '  when entering a jump formula
                    SuppressClearOutput = False
                    ' A True result means the user backed out of the renumber, so the form stays
                    ' open and the model is reported as still saved; otherwise existing output
                    ' must be erased.
                    If UserCancelCheck(False, False) Then
                        SuppressClearOutput = True
                        UnloadJctData = False
                        ModelSavedStateAfterClose = ModelSavedFlag
                        Exit Function
                    Else
                        ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
                    End If
                End If
            End If
        End If
        ' The controls, including the junction number, are written into FormJctObj before it is
        ' compared with the entry snapshots.
        Transfer_LiquidAccumulator_Data(True)
        If FormUsage = specwinUsageEnum.specwinUsageNormal And ChangeAccepted Then
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)
            ' A -999 result from the comparison refuses the close and puts the save state back to
            ' saved.
            If ModelSavedStateAfterClose = -999 Then
                ModelSavedStateAfterClose = ModelSavedFlag
                Return False
            End If
        End If
        ' Copies the edited temporary object into the model array; for global or custom use this
        ' overwrites JctObj(0).
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)
        ' The final spec transfer runs only for the two normal usages, not for global edit or the
        ' review modes.
        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If
        With JctObj(CurrentJctIndex)
            ' When ParameterData.ElevationSpecified is 2, the elevation and units just saved are
            ' kept in ParameterData as the last elevation.
            If ParameterData.ElevationSpecified = 2 Then
                ParameterData.LastElevation = .Elevation
                ParameterData.LastElevationUnits = .ElevationUnits
            End If
        End With
        UnloadJctData = True

    End Function
    Public Property FormUsage() As specwinUsageEnum
        Get

            FormUsage = mvarFormUsage

        End Get
        Set(ByVal value As specwinUsageEnum)

            mvarFormUsage = value

            ' The status tab is only ever hidden here; setting another usage afterwards does not
            ' show it again.
            If mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
                TAB_Status.TabVisible = False
            End If

        End Set
    End Property
    '=================================================================================
    '   SUBROUTINE:    LoadDataFromCustomObj
    '
    ' Routine called to load the information from the custom junction object
    '   into this form
    ' This is called if the custom junction is being edited or if a custom
    '   junction is already selected and the user selects custom junction
    ' Note that the custom objects notes field is not a field on this form
    '=================================================================================

    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Held for the whole load so the combo boxes changed during the fill do not re-enter their
        ' handlers.
        LoadFlag = True
        Dim junk As Integer
        With CustomJctObj(CustomIndex)
            'set the public variable for jct type for associating the 'data with the jct type
            .SetUpCustomData(junk, "")
            FormJctObj.SetInternalToCustomJct(CustomJctObj(CustomIndex))
            ' The snapshot is taken straight after the custom data is copied in, before any edit,
            ' so Transfer_LiquidAccumulator_Data can later tell whether the user changed it.
            OriginalCustomData = FormJctObj.JLiquidAccumulator.BuildJctTypeData(True)
            FormJctObj.CustomName = CustomJctObj(CustomIndex).CustomName
            ' The custom object's working data is released once FormJctObj holds its own copy.
            CustomJctObj(CustomIndex).UnloadCustomData()
            Call Load_LiquidAccumulatorData()

        End With
        LoadFlag = False
        ' Run after LoadFlag is cleared because ToggleHighlightTwice does nothing while it is set.
        If HighlightOn Then Call ToggleHighlightTwice()

    End Sub
    ''' <summary>
    ''' Read-only mode hides OK, turns Cancel into Close and shows the read-only label in the spot
    ''' OK occupied, so no path can reach UnloadJctData.
    ''' </summary>
    Private Sub SetupReadOnly()
        BTN_OK.Visible = False
        BTN_Cancel.Text = "Close"
        BTN_Jump.Enabled = False
        CMB_SameAs.Enabled = False
        LBL_SameAs.Enabled = False
        CMB_CustomList.Enabled = False
        LBL_CustomList.Enabled = False
        With LBL_ReadOnly
            .Left = BTN_OK.Left
            .Top = BTN_OK.Top
            .Visible = True
        End With
    End Sub
    '=================================================================================
    '   SUBROUTINE:    cShowCustomJctEdit
    '   Load the custom junction data into the screen
    '=================================================================================

    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit

        If EXE_Mode Then
            On Error Resume Next
        End If

        Call LoadDataFromCustomObj(CustomIndex)

    End Sub

    Public Sub GRD_PipeData_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GRD_PipeData.DoubleClick
        Dim GridRowTag As Integer
        ' The global or custom template has no real pipes to jump to.
        If CurrentJctIndex = 0 Then Exit Sub
        If GridLeftShow > GRD_PipeData.ColWidth(0) Then Exit Sub
        With GRD_PipeData
            ' RowData holds the absolute pipe number written by Load_LiquidAccumulatorData; the
            ' header row and an empty grid give 0.
            GridRowTag = .RowData(.Row)
        End With
        If GridRowTag = 0 Then
            Exit Sub
        End If
        ' The stored number is a tag, so it is turned into a pipe array index before the jump.
        JumpToPipeIndex = PipeIndexFromTag(GridRowTag)
        ' With JumpToPipeIndex preset, the jump saves this junction and closes without showing the
        ' finder.
        BTN_Jump_Click(BTN_Jump, New System.EventArgs())
    End Sub
    Public Sub GRD_PipeData_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseDown

        If eventArgs.Button = MouseButtons.Right Then
            Try
                ' Only a right click inside column 0, below the header row, on a real junction
                ' shows the pipe tooltip; MouseUp hides it again.
                If eventArgs.X < GRD_PipeData.ColWidth(0) And eventArgs.Y > GRD_PipeData.RowHeight(0) And CurrentJctIndex > 0 Then
                    Dim PipeIndex As Integer = GridPipeNumber(GRD_PipeData, eventArgs.Y)
                    globalToolTipShow(objtypesEnum.objtypePipe, PipeIndex, GRD_PipeData, PopUpConstants.popupSelectData, False)
                End If
            Catch ex As Exception
            End Try

        End If

    End Sub
    Public Sub GRD_PipeData_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseUp
        If eventArgs.Button = MouseButtons.Right Then
            globalToolTip.Hide() 'Hide the tooltip
        End If
    End Sub

    Public Sub PositionForm(ByRef FormPositionLeft As Single, ByRef FormPositionTop As Single)
        ' A negative coordinate means no saved position, so the form is centred; otherwise the
        ' coordinates are twips and are converted to pixels.
        If FormPositionLeft < 0 Or FormPositionTop < 0 Then
            CenterForm(Me)
        Else
            ' Only X and Y are specified, so the zero width and height are ignored and the form
            ' keeps its size.
            Me.SetBounds(CInt(ConvertTwipsToPixelsX(FormPositionLeft)), CInt(ConvertTwipsToPixelsY(FormPositionTop)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        End If
    End Sub

    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        Cancelled = True
        ' Nothing is copied into JctObj on this path because UnloadJctData is not called.
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub BTN_ClearText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ClearText.Click
        TXT_Notes.Text = ""
        ' Refreshes the notes tab indicator to match the now empty text.
        Call CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub
    Private Sub TXT_Notes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Notes.Leave
        Call CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub
    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        AFTHelp(HelpEnum.Liquid_Accumulator_Specifications_Window).OpenHelpFile()
    End Sub

    Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click
        Dim FindObjForm As New FindWkspcObjects_Form
        Dim OldJctIndex As Integer
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' The current junction must be saved before leaving it; if that fails, the preset targets
        ' are cleared so a later jump starts clean.
        If Not UnloadJctData() Then
            JumpToJctIndex = 0
            JumpToPipeIndex = 0
            FindObjForm.Dispose()
            Exit Sub
        End If
        OldJctIndex = CurrentJctIndex
        ' Without a preset target the finder is shown modally; with one, the target is copied onto
        ' the unshown finder, whose DialogResult then stays None and is not taken as a cancel.
        If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
            FindObjForm.ShowJump(Me)
            FindObjForm.ShowDialog(Me)
        Else
            If JumpToPipeIndex > 0 Then
                FindObjForm.JumpToPipeIndex = JumpToPipeIndex
                FindObjForm.JumpToJctIndex = 0
            Else
                If JumpToJctIndex > 0 Then
                    FindObjForm.JumpToPipeIndex = 0
                    FindObjForm.JumpToJctIndex = JumpToJctIndex
                End If
            End If
        End If
        ' Staying on the same junction or cancelling leaves the form open; the edits are already
        ' in JctObj at this point and Cancel is disabled.
        If FindObjForm.DialogResult = DialogResult.Cancel Or FindObjForm.JumpToJctIndex = OldJctIndex Then
            BTN_Cancel.Enabled = False
            JumpToPipeIndex = 0
            JumpToJctIndex = 0
        ElseIf FindObjForm.JumpToJctIndex > 0 Then
            ' A target of the same junction type is loaded into this same form: a fresh temporary
            ' object, the new index, then New_JctLoad.
            If JctObj(FindObjForm.JumpToJctIndex).JctType = JctObj(OldJctIndex).JctType Then
                Call SetFormObj()
                CurrentJctIndex = FindObjForm.JumpToJctIndex
                FORMInput.JumpToJctIndex = CurrentJctIndex
                Call SelectObjectGraphics(CurrentJctIndex, False)
                Call New_JctLoad()
                ' The entry snapshots are retaken so the next save compares against the junction
                ' just loaded, not the one left behind.
                FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                JumpToPipeIndex = 0
                JumpToJctIndex = 0
            Else
                'The user is jumping to another junction type
                JumpToJctIndex = FindObjForm.JumpToJctIndex
                ' A different junction type needs another form, so this one closes with OK and the
                ' caller reads JumpToJctIndex and JumpToPipeIndex.
                JumpToPipeIndex = FindObjForm.JumpToPipeIndex
                FORMInput.JumpToJctIndex = JumpToJctIndex
                Call SelectObjectGraphics(JumpToJctIndex, False)
                DialogResult = DialogResult.OK
                Me.Close()
            End If
        Else
            JumpToJctIndex = FindObjForm.JumpToJctIndex
            JumpToPipeIndex = FindObjForm.JumpToPipeIndex
            FORMInput.JumpToPipeIndex = JumpToPipeIndex
            ' Pipes are passed to SelectObjectGraphics as negative indexes, junctions as positive
            ' ones.
            Call SelectObjectGraphics(-JumpToPipeIndex, False)
            DialogResult = DialogResult.OK
            Me.Close()
        End If
        FindObjForm.Dispose()

    End Sub

    Private Sub BTN_ChangeIcon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeIcon.Click
        Call ChangeJctIcon(Me.IMG_Icon, FormJctObj)
    End Sub
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click

        If EXE_Mode Then
            On Error Resume Next
        End If
        ' The form stays open when the data fails validation or the user backs out of a renumber.
        If Not UnloadJctData() Then Exit Sub
        DialogResult = DialogResult.OK
        Me.Close()

    End Sub


    '=================================================================================
    '   SUBROUTINE:    CMB_CustomList_Click
    '
    ' If the user selects something from the custom list combobox in the left, put it
    '   into the form
    ' Note that this combobox will not be enabled in custom junction view
    ' Does not matter whether we are changing form or global view
    ' The only way custom junctions are seen in the spec window is
    '   through custom view or global view
    ' However this will never get called in global view
    '=================================================================================
    Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim CustomIndex As Integer
        Dim CompName As String
        ' The help entry in the list opens help and then reloads the list under LoadFlag, which
        ' resets the selection without re-entering this handler.
        If Not LoadFlag And CMB_CustomList.Text = "What is this?" Then
            AFTHelp(HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()
            LoadFlag = True
            Call LoadCustomData(CMB_CustomList, 23)
            LoadFlag = False
            Exit Sub
        End If
        If CMB_CustomList.Text = "(None)" Or CMB_CustomList.SelectedIndex < 0 Then
            Exit Sub
        End If
        If LoadFlag Then Exit Sub
        LoadFlag = True
        ' The custom type is looked up by its displayed name; a result of 0 or less means it was
        ' not found in the library.
        CustomIndex = GetCustomCompIndex((CMB_CustomList.Text))
        If CustomIndex <= 0 Then
            CompName = "Could not find specified custom junction type in user library."
            Call ShowMessage(CompName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
            ' LoadFlag must be cleared on this early exit; on the success path
            ' LoadDataFromCustomObj clears it.
            LoadFlag = False
            Exit Sub
        End If
        Call LoadDataFromCustomObj(CustomIndex)

    End Sub

    Private Sub CMB_SameAs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress

        ' Typed keys are discarded, so the combo can only be changed by picking an entry.
        e.Handled = True

    End Sub

    Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
        If EXE_Mode Then
            On Error Resume Next
        End If
        If LoadFlag = True Then Exit Sub
        Dim JctIndex As Integer
        Dim JctTag As Integer
        Dim CompStr As String
        CompStr = CMB_SameAs.Text
        If String.IsNullOrEmpty(CompStr) Then
            Exit Sub
        ElseIf CompStr = "Parent Junction Data" And CMB_SameAs.SelectedIndex = 0 Then
            JctIndex = CMB_SameAs.AFTListSelectedValue
            Call CopyOtherJct(JctIndex, 0, True)
        Else
            ' Other entries hold a JctObj index; choosing the junction being edited does nothing.
            JctIndex = CMB_SameAs.AFTListSelectedValue
            JctTag = JctObj(JctIndex).Number
            If JctIndex <> CurrentJctIndex Then
                Call CopyOtherJct(JctIndex, JctTag, False)
            Else
                Exit Sub
            End If
        End If
        If HighlightOn Then Call ToggleHighlightTwice()

    End Sub
    'JctIndex is the jctindex of the other juction
    'OtherJctTag is the tag of the junction being copied
    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
        If EXE_Mode Then
            On Error Resume Next
        End If

        'if the menu item was clicked with no pipe selected (if single objects only.  Not the case for multi_case
        If OtherJctIndex = 0 Then
            Exit Sub
        End If
        'cancel if the user tries to copy this junction's parent (or, the same junction)
        If CopyParentData And CurrentJctIndex = 0 Then
            Exit Sub
        End If

        Dim OtherJctForm As CopyDataFromPipeJct_Form
        ' JctObj(0) is the exchange slot with the copy dialog: for a real junction it is replaced
        ' by a fresh object of junction type 23; in global mode it already holds the template and
        ' is only created if missing.
        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            JctObj(0) = Nothing
            JctObj(0) = New JunctionCommon
            JctObj(0).InitializeJctType(23)
        End If
        ' The unsaved edits go into the exchange slot first, so the dialog starts from what is on
        ' screen.
        Call Transfer_LiquidAccumulator_Data(False)
        JctObj(0).CopyMeFrom(FormJctObj, 1)
        OtherJctForm = New CopyDataFromPipeJct_Form

        With OtherJctForm
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex
            If CopyParentData Then
                .OtherJctType = FormJctObj.JctType
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If

        End With
        'if user cancelled, clean up; nothing has changed.
        If OtherJctForm.Cancelled Then
            ' For a real junction the scratch object is released; in global mode JctObj(0) is
            ' kept, now holding the form's current edits.
            If CurrentJctIndex > 0 Then
                JctObj(0) = Nothing
            End If
            OtherJctForm = Nothing
            Exit Sub
        End If
        OtherJctForm = Nothing

        'Set the information on this form
        FormJctObj.CopyMeFrom(JctObj(0), 5)
        LoadFlag = True
        Call Load_LiquidAccumulatorData()

        LoadFlag = False
        If CurrentJctIndex > 0 Then
            JctObj(0) = Nothing
        End If
        If HighlightOn = True Then Call ToggleHighlightTwice()

    End Sub

    Private Sub CMB_SameAs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.Leave

        ' Clearing the selection when focus leaves means picking the same entry again later still
        ' raises SelectedIndexChanged.
        CMB_SameAs.SelectedIndex = -1

    End Sub

    Private Function DataOnCloseOK() As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim SpecError As Boolean
        Dim DataOK As Boolean
        ' While loading, the function returns its default False and the close is refused.
        If LoadFlag Then Exit Function
        DataOK = True
        CloseFormFlag = True
        SpecError = False
        If CurrentJctIndex > 0 Then
            ' An empty number on a real junction is restored from the model instead of being
            ' reported as an error.
            If String.IsNullOrEmpty(TXT_JctNumber.Text) Then
                TXT_JctNumber.Text = JctObj(CurrentJctIndex).Number
            Else
                Call ChkJctNum(Me, SpecError)
            End If
        End If
        ' The initial pressure is checked against its units, with the radio button saying whether
        ' it is a pressure or a head.
        Call CheckSpecWinPressure(TXT_InitialPressure, CMB_InitialPressureUnits, "Initial pressure", SpecError, OPT_InitialPressure_Pressure.Checked)
        ' Elasticity must be a positive magnitude; the second limit is not checked. Each check
        ' only sets SpecError, so every error is reported in one pass.
        Call CheckParameterMagnitude(TXT_Elasticity, "Elasticity", 0, magnitudeValueTypeEnum.valuetypePositive, 0, magnitudeValueTypeEnum.valuetypeDontCheck, SpecError, False)
        If Not CloseFormFlag Then
            SpecError = True
        End If
        If SpecError Then
            DataOK = False
        End If
        DataOnCloseOK = DataOK

    End Function
    Private Sub DimGrid()
        ' Turn on the error handler
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Widths are in twips. With the grid 8 pixels from the left at 15 twips per pixel,
        ' GridLeft(0) is 120 and GridLeft(1) is 120 + 600 + 15 = 735.
        GridWidth(0) = 600
        GridWidth(1) = 500
        GridLeft(0) = Graphics.ConvertPixelsToTwipsX(Me.GRD_PipeData.Left)
        GridLeft(1) = GridLeft(0) + GridWidth(0) + GetTwipsPerPixelX()

    End Sub

    Private Sub LiqAccumulatorForm_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.DoubleClick
        ' Double clicking the form background toggles highlighting the same way F2 does.
        Call LiqAccumulatorForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
    End Sub
    ''' <summary>
    ''' Any unsaved edits in the old FormJctObj are discarded, so this runs only before a load or
    ''' after UnloadJctData has saved them.
    ''' </summary>
    Private Sub SetFormObj()
        FormJctObj = Nothing
        FormJctObj = New JunctionCommon
        FormJctObj.InitializeJctType(23)
        FormJctObj.ThisIsATempObj = True
    End Sub
    Private Sub LiqAccumulatorForm_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData divided by &H10000 leaves the modifier bits: Shift gives 1, Control 2 and Shift
        ' with Control 3, so Ctrl+F5 selects Case 2.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim HighlightColor As System.Drawing.Color
        Dim HighlightControlColor As System.Drawing.Color
        If KeyCode = System.Windows.Forms.Keys.F2 Then
            HighlightOn = Not HighlightOn
            ' When the new state differs from the global highlight preference, the main window's
            ' highlight menu handler is called with True.
            If Not HighlightOn = ParameterData.Highlight Then
                FORMMDI.MNU_OptionsHighlight(True)
            End If
            If HighlightOn Then
                HighlightColor = GetHighlightColor()
                HighlightControlColor = HighlightColor
                'highlight on
                If FormJctObj.NumberOfPipes < 1 And CurrentJctIndex > 0 Then
                    ' The missing-pipe warning shows only for a real junction with no connected
                    ' pipes.
                    LBL_NeededPipes.Visible = True
                End If
            Else
                HighlightColor = System.Drawing.SystemColors.Window 'normal
                HighlightControlColor = System.Drawing.SystemColors.Control
                'make sure the msg is not on (no big deal if it is not)
                LBL_NeededPipes.Visible = False
            End If
            ' Only elevation, elasticity and initial volume are highlighted as required fields;
            ' the warning label takes the control colour.
            TXT_Elevation.BackColor = HighlightColor
            TXT_Elasticity.BackColor = HighlightColor
            TXT_InitialVolume.BackColor = HighlightColor
            LBL_NeededPipes.BackColor = HighlightControlColor
        ElseIf eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then
            'User wants to open the inputs form
        ElseIf KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And Not FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            ' F5 works only with more than one junction and when jumping is allowed; the chosen
            ' index is preset, so the jump below skips the finder.
            Select Case Shift
                Case 2 'move up one jct
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
                Case 1 'Move down one jct
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
                Case Is = 3 'move up two junctions
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
                Case Else
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
            End Select
            Call BTN_Jump_Click(BTN_Jump, New EventArgs)
            KeyCode = 0
            Exit Sub
        ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
            Call BTN_Help_Click(BTN_Help, New EventArgs)
            KeyCode = 0
            Exit Sub
        End If

    End Sub
    Private Sub LiqAccumulatorForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' With the Enter-to-close preference on, Enter acts as the OK button.
        If GeneralPref.EnterToCloseForm = True Then
            Me.AcceptButton = Me.BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If
        Call SetFonts(Me)
    End Sub

    ''' <summary>
    ''' The caller must set CurrentJctIndex and FormUsage first, since New_JctLoad reads both; the
    ''' temporary object must exist before the load copies into it, and the snapshots are taken only
    ''' after the load.
    ''' </summary>
    Public Sub SetupFormBeforeLoad()
        Cancelled = False
        JumpToJctIndex = 0
        JumpToPipeIndex = 0
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Call SetFormObj()
        Call SetTabIconImages()
        TAB_Specs.ImageList = TabIcons
        Call SetFormStyles(Me, 0)
        Call New_JctLoad()
        TAB_Specs.SelectedTab = TAB_LiquidAccumulator
        ' Left True until the user confirms a renumber in UnloadJctData, which clears it for the
        ' prompt.
        SuppressClearOutput = True
        FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
    End Sub

    ''' <summary>
    ''' Returns True at the first column width differing from GridWidth, a header height other than
    ''' 450 or a data row height other than 285; otherwise False.
    ''' </summary>
    Private Function GridResize() As Object
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        With GRD_PipeData
            GridResize = False
            For i = 0 To .Cols - 1 Step 1
                If Not .ColWidth(i) = GridWidth(i) Then
                    GridResize = True
                    Exit Function
                End If
            Next i
            If Not .RowHeight(0) = 450 Then
                GridResize = True
            Else
                For i = 1 To .Rows - 1 Step 1
                    If Not .RowHeight(i) = 285 Then
                        GridResize = True
                        Exit Function
                    End If
                Next i
            End If
        End With

    End Function
    Private Sub Load_LiquidAccumulatorData()
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        Dim NPipes As Integer
        Call SetupJctName(Me)
        With GRD_PipeData
            ' Without a rebuild, the pipe count is the existing row count minus the header.
            If .Rows > 1 Then
                NPipes = .Rows - 1
            End If
            ' Rebuild: a real junction gets one row per pipe plus the header, with at least one
            ' data row even with no pipes; the template gets a single row.
            If FillGrid = -1 Then
                .Rows = 1
                If CurrentJctIndex > 0 Then
                    NPipes = FormJctObj.NumberOfPipes
                    If NPipes >= 1 Then
                        .Rows = NPipes + 1
                    Else
                        .Rows = 2
                    End If
                Else
                    NPipes = 1
                    .Rows = NPipes + 1
                End If
            End If
            ' Cleared first so a junction without a custom type never keeps a snapshot from an
            ' earlier load.
            OriginalCustomData = ""
            If Not EmptyString(FormJctObj.CustomName) Then
                Call SetCustomCombo(Me)
                OriginalCustomData = FormJctObj.JLiquidAccumulator.BuildJctTypeData(True)
            End If
            If FillGrid = -1 Then
                If CurrentJctIndex = 0 Then
                    'Puts one pipe counter in the track pipes grid
                    .TextMatrix(1, 0) = "All"
                    .TextMatrix(1, 1) = "In"
                Else
                    For i = 1 To .Rows - 1 Step 1
                        ' The sign of PipeNumber gives the direction: positive is In, negative
                        ' Out, so PipeNumber(2) = -4 shows pipe 4 as Out in row 2 and stores 4 in
                        ' RowData.
                        .RowData(i) = Math.Abs(FormJctObj.PipeNumber(i))
                        .TextMatrix(i, 0) = Math.Abs(FormJctObj.PipeNumber(i))
                        If FormJctObj.PipeNumber(i) > 0 Then
                            .TextMatrix(i, 1) = "In"
                        Else
                            .TextMatrix(i, 1) = "Out"
                        End If
                    Next i
                End If
                ' SizeGrid also hides row 1 when it is empty, which is the case for a real
                ' junction with no pipes.
                Call SizeGrid(NPipes)

            End If
            With FormJctObj.JLiquidAccumulator

                ' The value text is only filled when Change_ComboBox_ListIndex returns True for
                ' the stored units.
                If Change_ComboBox_ListIndex(CMB_ElasticityUnits, .ElasticityUnits, False, False, False) Then
                    TXT_Elasticity.Text = .Elasticity
                End If
                If Change_ComboBox_ListIndex(CMB_InitialVolumeUnits, .InitialVolumeUnits, False, False, False) Then
                    TXT_InitialVolume.Text = .InitialVolume
                End If

            End With

            Call LoadCommonJctData(Me)
            Call CheckOptionalDataOnTab()
        End With

    End Sub
    Private Sub CheckOptionalDataOnTab()

        On Error Resume Next
        With TAB_Optional
            If Not OPT_SpecialCondition_None.Checked Then
                ' Image 4 marks the optional tab when a special condition other than None is set;
                ' the padding keeps the tab text aligned with or without the icon.
                .ImageIndex = 4
                .Text = TAB_Optional.Text.Trim + "  "
            Else
                .ImageIndex = -1
                .Text = "  " + TAB_Optional.Text.Trim + "  "
            End If
        End With
    End Sub
    Private Sub UpdateStatusList()
        ' Turn on the error handler
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' The on-screen edits are written into FormJctObj first, so the status list reflects
        ' unsaved changes.
        Call Transfer_LiquidAccumulator_Data(False)
        Call FormJctObj.ShowSpecWindowStatus(LST_Undefined)

    End Sub
    Private Sub Load_Units()
        With Me
            ' Elasticity is entered in absolute pressure units.
            Call Load_PressureAbsolute_Units(.CMB_ElasticityUnits)
            Call Load_Volume_Units(.CMB_InitialVolumeUnits)
        End With
    End Sub

    Private Sub New_JctLoad()
        ' Turn on the error handler
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer
        Dim Ni As Integer

        ' Re-enabled here because a same-type jump disables Cancel before reloading.
        BTN_Cancel.Enabled = True

        LoadFlag = True
        Popup = 0

        ' Index 0: custom review copies the whole template; other template uses take only its
        ' icon, and global edit gives both objects a placeholder pipe before copying the template.
        If CurrentJctIndex = 0 Then 'this is a global obj
            Call SetGlblEdt()
            If FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            Else
                With FormJctObj
                    .IconIndex = JctObj(0).IconIndex
                    .IconRotation = JctObj(0).IconRotation
                End With
                If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
                    JctObj(0).AddPipe(0, 0, False, False)
                    FormJctObj.AddPipe(0, 0, False, False)
                End If
            End If
            If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then FormJctObj.CopyMeFrom(JctObj(0), 1)
        Else
            ' The model junction's connected pipes are refreshed before it is copied, so the grid
            ' shows current connections.
            Ni = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)
            FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
            TXT_JctNumber.Text = FormJctObj.Number

            FormJctObj.JctIndex = CurrentJctIndex
            ' The parent index is stored as the negative of the junction index.
            FormJctObj.SpecificJunctionType.ParentJctIndex = -CurrentJctIndex
        End If
        GRD_PipeData.Cols = 2
        Call Load_Units()
        Call LoadCustomData(CMB_CustomList, 23)
        Call LoadJctsIntoCombo(CMB_SameAs, 23, False, FormJctObj.Number, False, False, True, False)
        ' A parent array index above 0 means the junction has parent data, which is offered as the
        ' first SameAs entry.
        i = ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctIndex).Number)
        If i > 0 Then
            CMB_SameAs.Items.Insert(0, New AFTListItem With {.Name = "Parent Junction Data", .Value = i})
        End If
        FillGrid = -1
        Call Load_LiquidAccumulatorData()
        GRD_PipeData.Col = 1
        If FormJctObj.NumberOfPipes > 0 Then
            GRD_PipeData.Row = 1
        Else
            GRD_PipeData.Row = 0
        End If

        ' The review usages and read-only scenarios get the same read-only layout.
        If FormUsage = specwinUsageEnum.specwinUsageDataReview Or FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
            Me.SetupReadOnly()
        ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            SetupReadOnly()
        End If
        ' The junction number is fully selected so typing replaces it.
        TXT_JctNumber.SelectionStart = 0
        TXT_JctNumber.SelectionLength = Len(TXT_JctNumber.Text)
        LoadFlag = False
        CloseFormFlag = False
        ' The simulated F2 that follows flips HighlightOn and paints the fields for the resulting
        ' state.
        HighlightOn = CheckHighlight()
        Call LiqAccumulatorForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
        ' An empty elevation is prefilled from the last elevation data.
        If String.IsNullOrEmpty(TXT_Elevation.Text) Then
            Call SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' The template has no number of its own and cannot be jumped from.
    ''' </summary>
    Private Sub SetGlblEdt()
        TXT_JctNumber.Text = ""
        TXT_JctNumber.Enabled = False
        LBL_JctNumber.Enabled = False
        BTN_Jump.Enabled = False

    End Sub

    '=================================================================================
    '   SUBROUTINE:    SizeGrid
    '
    '   Called from Load_LiquidAccumulatorData in order to set up the grid on this form
    '=================================================================================

    Private Sub SizeGrid(ByVal NRows As Integer)

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim LineHeight As Single
        Dim col As Integer
        LineHeight = 240
        With GRD_PipeData
            For col = 0 To .Cols - 1 Step 1
                .FixedAlignment(col) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                .ColAlignment(col) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
            Next col
            ' Row 1 is hidden when it has no pipe number or shows 0, so an unconnected junction
            ' shows only the header.
            If String.IsNullOrEmpty(Me.GRD_PipeData.TextMatrix(1, 0)) Or Me.GRD_PipeData.TextMatrix(1, 0) = "0" Then
                .RowHidden(1) = True
            Else : .RowHidden(1) = False
            End If
            .ColWidth(0) = GridWidth(0)
            .TextMatrix(0, 0) = "Pipe"
            .ColWidth(1) = GridWidth(1)
            .TextMatrix(0, 1) = "Dir."
            .AutoSizeCols(0, 0, .Rows - 1, .Cols - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)
            .AutoSizeRows(0, 0, .Rows - 1, .Cols - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)
            ' More than four pipes need a vertical scrollbar.
            If NRows > 4 Then
                .ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Else
                .ScrollBars = System.Windows.Forms.ScrollBars.None
            End If
        End With

    End Sub
    '=================================================================================
    '   SUBROUTINE:    ToggleHighlightTwice
    '
    ' Called to toggle the highlighted fields to on/off or off/on twice
    ' It is called when a custom junction is selected
    '=================================================================================

    Private Sub ToggleHighlightTwice()
        If LoadFlag Then Exit Sub 'don't put highlight back
        ' Two F2 presses leave HighlightOn as it was but repaint every highlighted field, so
        ' controls just reloaded get the right colours and the pipe warning is updated.
        Call LiqAccumulatorForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
        Call LiqAccumulatorForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
    End Sub


    '=================================================================================
    '   SUBROUTINE:    Transfer_LiquidAccumulator_Data
    '
    ' Routine called to copy the information from this form into the current
    '   or global or custom junction object 
    '=================================================================================

    Private Sub Transfer_LiquidAccumulator_Data(ByVal ChangeTag As Boolean)
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim FullBuildString As String
        Dim UsageIndex As datasourceEnum
        Dim SecondBuildString As String
        ' Common junction fields go first; ChangeTag True also transfers the junction number.
        Call XferCommonJctData(Me, ChangeTag)
        With FormJctObj.JLiquidAccumulator
            ' An empty value is stored as 0 with units "None".
            If Not String.IsNullOrEmpty(TXT_Elasticity.Text) Then
                .ElasticityUnits = CMB_ElasticityUnits.Text
                .Elasticity = CSingle(TXT_Elasticity.Text, False, False)
            Else
                .ElasticityUnits = "None"
                .Elasticity = 0
            End If
            If Not String.IsNullOrEmpty(TXT_InitialVolume.Text) Then
                .InitialVolumeUnits = CMB_InitialVolumeUnits.Text
                .InitialVolume = CSingle(TXT_InitialVolume.Text, False, False)
            Else
                .InitialVolumeUnits = "None"
                .InitialVolume = 0
            End If
        End With
        'Handle the check to see if the custom data changed
        If Not EmptyString(FormJctObj.CustomName) Then
            FullBuildString = FormJctObj.JLiquidAccumulator.BuildJctTypeData(True)
            ' The edited type data is compared against the snapshot taken at load; when
            ' AreAllFieldsNull reports the result is not all null, the junction is detached from
            ' its custom type by setting CustomName to "None".
            SecondBuildString = FormJctObj.JLiquidAccumulator.BuildJctTypeScenarioData(3, 2, FullBuildString, 0, 2, OriginalCustomData, 0, 0, UsageIndex, "", -1, 0, 0, 0)
            If Not AreAllFieldsNull(SecondBuildString, 1) Then
                FormJctObj.CustomName = "None"
                'Note:  Do not turn off the tab here!
            End If
        End If
    End Sub

    ' Called when the tabs are loaded and when the selected tab changes
    Private Sub CheckDesignAlertsOnTab()
        With TAB_DesignAlerts
            .Text = TAB_DesignAlerts.Text.Trim
            ' Image 3 marks the tab when any design alert is checked.
            If LST_DesignAlerts.CheckedItems.Count > 0 Then
                .ImageIndex = 3
            Else
                .ImageIndex = -1
            End If
        End With
    End Sub

    Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged
        ' The size combo is usable only when the default size is not checked; unchecking it starts
        ' from the workspace junction icon size.
        LBL_IconSize.Enabled = Not CBoolean(CHK_DefaultIconSize.CheckState)
        CMB_IconSize.Enabled = LBL_IconSize.Enabled
        If CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize)
        End If
    End Sub
    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedPageChanged
        ' The status list is rebuilt only when its tab is shown, because that rebuild writes the
        ' controls into FormJctObj.
        If TAB_Status.IsSelected Then Call UpdateStatusList()

        CheckOptionalDataOnTab()

    End Sub
    Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Undefined.SelectedIndexChanged
        With LST_Undefined
            If .AFTList.Count > 0 Then
                ' Any selection is cleared at once, so the list is display only.
                .SelectedIndex = -1
            End If
        End With
    End Sub
    Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged
        ' Head mode loads unit list 0, pressure mode list 1, into the same units combo.
        Call LoadInitialPressureUnits(0, CMB_InitialPressureUnits, False)
    End Sub
    Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged
        Call LoadInitialPressureUnits(1, CMB_InitialPressureUnits, False)
    End Sub
    Private Sub BTN_DAAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_DAAll.Click
        ' ListSelect is passed -1 for all, 0 for none and 1 to invert.
        Call ListSelect(-1, LST_DesignAlerts, True)
        Call CheckDesignAlertsOnTab()
    End Sub
    Private Sub BTN_DANone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_DANone.Click
        Call ListSelect(0, LST_DesignAlerts, True)
        Call CheckDesignAlertsOnTab()
    End Sub
    Private Sub BTN_DAInvert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_DAInvert.Click
        Call ListSelect(1, LST_DesignAlerts, True)
        Call CheckDesignAlertsOnTab()
    End Sub
    Private Sub BTN_DAManager_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_DAManager.Click
        Dim DAMgr As DesignAlertMgr_Form
        Dim i As Integer, j As Integer
        DAMgr = New DesignAlertMgr_Form
        DAMgr.HideObjectList = True
        DAMgr.ShowDialog(Me)
        DAMgr.Dispose()
        ' Refilling the list after the manager closes drops the checks, so they are reapplied from
        ' the model junction's design alert set IDs; the template skips this.
        DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 1, False)
        'check the boxes in the list control that were checked at start of show dialog
        If CurrentJctIndex > 0 Then
            For j = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
                i = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, CInt(JctObj(CurrentJctIndex).DesignAlertSetID(j)))
                If i >= 0 Then LST_DesignAlerts.SetItemChecked(i, True)
            Next j
        End If
        Call CheckDesignAlertsOnTab()
    End Sub
    Private Sub LST_DesignAlerts_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles LST_DesignAlerts.ItemCheck
        Dim SetID As Integer
        Dim DAIndex As Integer
        Dim del As Boolean
        If e.Index < 0 Then Exit Sub
        SetID = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value
        ' The new check state becomes a Boolean, so Checked gives True and Unchecked False.
        del = e.NewValue
        DAIndex = DesignAlertMgr.GetDAIndexFromSetID(SetID)
        ' The usage is updated on the model junction in JctObj directly, not on FormJctObj, so it
        ' is not held back until OK.
        If DAIndex > 0 Then JctObj(CurrentJctIndex).UpdateDesignAlertUsage(DAIndex, del)
        Call CheckDesignAlertsOnTab()
    End Sub
    Private Sub LST_DesignAlerts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_DesignAlerts.SelectedIndexChanged
        Call CheckDesignAlertsOnTab()

    End Sub

    Private Sub GRD_PipeData_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GRD_PipeData.MouseWheel
        With GRD_PipeData
            ' Each wheel notch scrolls five rows: up only while TopRow is at least 1, down only
            ' while BottomRow is before the last row count.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow = .TopRow - 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow = .TopRow + 5
            End If
        End With
    End Sub

    Private Sub LBL_LayersInfoHelp_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked
        AFTHelp(HelpEnum.Home).OpenHelpFile()
    End Sub

End Class
