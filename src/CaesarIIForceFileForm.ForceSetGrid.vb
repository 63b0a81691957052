' Builds and maintains the force-set grid on this form and the controls around it that set which
' force sets and time points go into the force file. SetupForceSetGrid clears the grid to its
' header row and adds one row for each force set in ForceSetManager whose Apply is True, storing
' ForceSetID in RowData. It then calls FormatForceSetGrid, which sets alignment and colours each
' row by the type label in column 2. Column 0 holds the checkboxes; the select buttons and the
' AfterEdit handler change them and then call UpdateNumberForceSetsSelected to recount. The
' time-window and output-frequency handlers each call SetTimeSteps_NumberOfPoints before
' UpdateNumberDataPointsSelected reads DisplayPoints into its label.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports C1.C1Report
Imports ImpulseInterfaceModule
Imports MatLibImpulse

Partial Friend Class CaesarIIForceFileForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid from scratch on each call: header text with unit labels, column locking,
    ''' warning messages, then one row per applied force set. Because of On Error Resume Next, a
    ''' statement that fails is skipped and filling carries on with the next statement, so a bad
    ''' force set can leave a partly filled row instead of stopping the method.
    ''' </summary>
    Private Sub SetupForceSetGrid(Optional ByRef AllTransientDataRequired As Boolean = False)
        ' The locals below are declared once for the whole loop and are not reset per force set,
        ' so a row can only show fresh values for fields that its own type case assigns.
        On Error Resume Next
        Dim TempRow As Integer
        Dim TempColumn As Integer
        Dim NumberOfForceSets As Int16
        Dim DisplayCounter As Int16
        Dim LengthUnits As String
        Dim PressureUnits As String
        Dim ForceSetName As String
        Dim NodeType As Int16
        Dim FromPipeTag As String
        Dim FromPipeLength As String
        Dim ToPipeTag As String
        Dim ToPipeLength As String
        Dim AmbientPressure As String
        Dim ForceSetPipeLengthVal As Single
        Dim VectorXCoord, VectorYCoord, VectorZCoord As Single

        With ForceSetManager
            ' Force sets are read with 1-based indices from 1 to this count, so a count of 0 adds
            ' no rows and takes the empty branch below.
            NumberOfForceSets = .NumberofForceSets
            LengthUnits = .ForceSetLengthUnits
            PressureUnits = .ForceSetAmbientPressureUnits
        End With

        With GRD_ForcePairData
            TempRow = 0
            ' Cutting the grid back to the header row removes rows from any earlier call, so
            ' calling this method again does not duplicate rows.
            .Rows = 1
            .Cols = 13

            .TextMatrix(TempRow, 0) = "Write To" & vbNewLine & "File"
            .TextMatrix(TempRow, 1) = "Force Set Name"
            .TextMatrix(TempRow, 2) = "Force Type"
            .TextMatrix(TempRow, 3) = "Start Pipe"
            ' The length and pressure headers embed unit labels built from the manager's unit
            ' strings, so these headers follow the units the force sets are stored in.
            .TextMatrix(TempRow, 4) = "Length to Start" & vbNewLine & "Node (" & Units_Mod.GetCustomDisplayUnit(0, LengthUnits) & ")"
            .TextMatrix(TempRow, 5) = "Start Station" & vbNewLine & "(Actual Length)"
            .TextMatrix(TempRow, 6) = "End Pipe"
            .TextMatrix(TempRow, 7) = "Length to End" & vbNewLine & "Node (" & Units_Mod.GetCustomDisplayUnit(0, LengthUnits) & ")"
            .TextMatrix(TempRow, 8) = "End Station" & vbNewLine & "(Actual Length)"
            .TextMatrix(TempRow, 9) = "Ambient" & vbNewLine & "Pressure (" & Units_Mod.GetCustomDisplayUnit(6, PressureUnits) & ")"
            .TextMatrix(TempRow, 10) = "Force Unit" & vbNewLine & "Vector" & vbNewLine & "X Coordinate"
            .TextMatrix(TempRow, 11) = "Force Unit" & vbNewLine & "Vector" & vbNewLine & "Y Coordinate"
            .TextMatrix(TempRow, 12) = "Force Unit" & vbNewLine & "Vector" & vbNewLine & "Z Coordinate"

            ' The loop starts at column 1, which leaves column 0 ("Write To File") as the only
            ' editable column; the AfterEdit handler relies on this and reacts to column 0 only.
            For ColCounter As Integer = 1 To .Cols - 1
                .ColumnCollection(ColCounter).AllowEditing = False
            Next

            ' With no force sets the grid is disabled and holds only its header. The blank line is
            ' added first only when the list already has entries, so these messages are kept apart
            ' from earlier ones.
            If NumberOfForceSets = 0 Then
                .Enabled = False
                With LST_ForceWarnings
                    If .AFTList.Count > 0 Then .AFTListAdd("", -1)
                    .AFTListAdd("No Force Set Data is currently available.", -1)
                    .AFTListAdd("Enter Force Set data in the Transient Control window.", -1)
                    .Visible = True
                    CMD_ForceWarningHelp.Visible = True
                End With
                If ComponentData.SystemData.VariableProperties = 1 Then
                    With LST_ForceWarnings
                        ' In this branch the list already holds the two no-data lines, so the
                        ' heading test fails and the density warning follows a blank line with no
                        ' heading of its own.
                        If .AFTList.Count = 0 Then .AFTListAdd("WARNINGS", -1)
                        .AFTListAdd("", -1)
                        .AFTListAdd("Transient Forces are calculated assuming a constant density.", -1)
                        .AFTListAdd("This may not be a valid assumption for variable density models.", -1)
                        .Visible = True
                        CMD_ForceWarningHelp.Visible = True
                    End With
                End If
            Else
                If ComponentData.SystemData.VariableProperties = 1 Then
                    With LST_ForceWarnings
                        If .AFTList.Count = 0 Then .AFTListAdd("WARNINGS", -1)
                        .AFTListAdd("", -1)
                        .AFTListAdd("Transient Forces are calculated assuming a constant density.", -1)
                        .AFTListAdd("This may not be a valid assumption for variable density models.", -1)
                        .Visible = True
                        CMD_ForceWarningHelp.Visible = True
                    End With
                End If

                .Enabled = True
                ' Only sets with Apply = True get a row, so a grid row number need not match a
                ' force-set index; the ForceSetID kept in RowData is what links a row back to its
                ' force set.
                For DisplayCounter = 1 To NumberOfForceSets
                    'Have to Check if Force Required - Load ForceSets found in main screen
                    If ForceSetManager.Item(DisplayCounter).Apply = True Then
                        .Rows = .Rows + 1
                        TempRow = .Rows - 1
                        .RowData(TempRow) = ForceSetManager.Item(DisplayCounter).ForceSetID

                        With ForceSetManager.Item(DisplayCounter)
                            ' Types 0/2 and 3/4 read start and end pipe fields, while type 1 reads
                            ' the start pipe and the ambient pressure instead of an end pipe. A
                            ' type outside these values assigns nothing here and matches no case
                            ' below, so its row gets only RowData and possibly the vector columns.
                            Select Case .ForceSetType
                                Case 0, 2
                                    ForceSetName = .ForceSetName
                                    NodeType = .ForceSetType
                                    FromPipeTag = .FromPipeTag
                                    FromPipeLength = .FromPipeLength
                                    ToPipeTag = .ToPipeTag
                                    ToPipeLength = .ToPipeLength
                                Case 1
                                    ForceSetName = .ForceSetName
                                    NodeType = .ForceSetType
                                    FromPipeTag = .FromPipeTag
                                    FromPipeLength = .FromPipeLength
                                    AmbientPressure = .AmbientPressure
                                Case 3, 4
                                    ForceSetName = .ForceSetName
                                    NodeType = .ForceSetType
                                    FromPipeTag = .FromPipeTag
                                    FromPipeLength = .FromPipeLength
                                    ToPipeTag = .ToPipeTag
                                    ToPipeLength = .ToPipeLength
                            End Select
                            ' The vector components are copied for every type, including types
                            ' that match no case above.
                            VectorXCoord = .ForceUnitVectorXCoord
                            VectorYCoord = .ForceUnitVectorYCoord
                            VectorZCoord = .ForceUnitVectorZCoord
                        End With

                        Select Case ForceSetManager.Item(DisplayCounter).ForceSetType
                            Case 0, 2
                                ' Every new row starts unchecked, so nothing is marked for writing
                                ' until the user ticks it or uses the select buttons.
                                .Cell(CellPropertySettings.flexcpChecked, TempRow, 0, TempRow, 0) = CellCheckedSettings.flexUnchecked
                                .Cell(CellPropertySettings.flexcpData, TempRow, 0, TempRow, 0) = 1
                                .TextMatrix(TempRow, 2) = GetNodeTypeText(NodeType)
                                .TextMatrix(TempRow, 1) = ForceSetName
                                .TextMatrix(TempRow, 3) = FromPipeTag
                                .TextMatrix(TempRow, 4) = FromPipeLength
                                .TextMatrix(TempRow, 6) = ToPipeTag
                                .TextMatrix(TempRow, 4) = FromPipeLength
                                .TextMatrix(TempRow, 7) = ToPipeLength

                                ' Station lengths are stored in feet and multiplied by the factor
                                ' from "feet" to the manager's length units. For example, 100 ft
                                ' with a factor of 0.3048 gives 30.48, shown as the station name
                                ' followed by the formatted number in parentheses.
                                ForceSetPipeLengthVal = ForceSetManager.Item(DisplayCounter).FromPipeStationLengthFeet * Units_Mod.GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(TempRow, 5) = ForceSetManager.Item(DisplayCounter).FromPipeStation & " (" & FormatStandard(CSng(CStr(ForceSetPipeLengthVal))) & ")"

                                ForceSetPipeLengthVal = ForceSetManager.Item(DisplayCounter).ToPipeStationLengthFeet * Units_Mod.GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(TempRow, 8) = ForceSetManager.Item(DisplayCounter).ToPipeStation & " (" & FormatStandard(CSng(CStr(ForceSetPipeLengthVal))) & ")"

                            ' A point set has no end pipe, so columns 6 to 8 stay empty and column
                            ' 9 gets the ambient pressure read above.
                            Case 1
                                .Cell(CellPropertySettings.flexcpChecked, TempRow, 0, TempRow, 0) = CellCheckedSettings.flexUnchecked
                                .Cell(CellPropertySettings.flexcpData, TempRow, 0, TempRow, 0) = 1
                                .TextMatrix(TempRow, 2) = GetNodeTypeText(NodeType)
                                .TextMatrix(TempRow, 1) = ForceSetName
                                .TextMatrix(TempRow, 3) = FromPipeTag
                                .TextMatrix(TempRow, 4) = FromPipeLength
                                ForceSetPipeLengthVal = ForceSetManager.Item(DisplayCounter).FromPipeStationLengthFeet * Units_Mod.GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(TempRow, 5) = ForceSetManager.Item(DisplayCounter).FromPipeStation & " (" & FormatStandard(CSng(CStr(ForceSetPipeLengthVal))) & ")"
                                .TextMatrix(TempRow, 9) = AmbientPressure

                            Case 3, 4
                                .Cell(CellPropertySettings.flexcpChecked, TempRow, 0, TempRow, 0) = CellCheckedSettings.flexUnchecked
                                .Cell(CellPropertySettings.flexcpData, TempRow, 0, TempRow, 0) = 1
                                .TextMatrix(TempRow, 2) = GetNodeTypeText(NodeType)
                                .TextMatrix(TempRow, 1) = ForceSetName
                                .TextMatrix(TempRow, 3) = FromPipeTag
                                .TextMatrix(TempRow, 4) = FromPipeLength
                                .TextMatrix(TempRow, 6) = ToPipeTag
                                .TextMatrix(TempRow, 4) = FromPipeLength
                                .TextMatrix(TempRow, 7) = ToPipeLength
                                ForceSetPipeLengthVal = ForceSetManager.Item(DisplayCounter).FromPipeStationLengthFeet * Units_Mod.GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(TempRow, 5) = ForceSetManager.Item(DisplayCounter).FromPipeStation & " (" & FormatStandard(CSng(CStr(ForceSetPipeLengthVal))) & ")"
                                ForceSetPipeLengthVal = ForceSetManager.Item(DisplayCounter).ToPipeStationLengthFeet * Units_Mod.GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(TempRow, 8) = ForceSetManager.Item(DisplayCounter).ToPipeStation & " (" & FormatStandard(CSng(CStr(ForceSetPipeLengthVal))) & ")"
                        End Select

                        ' The three vector columns are filled only when all three components
                        ' exceed the value returned by GetSpecialOutputFlags(0, True); if any one
                        ' does not, columns 10 to 12 stay blank for that row.
                        If ForceSetManager.Item(DisplayCounter).ForceUnitVectorXCoord > GetSpecialOutputFlags(0, True) And ForceSetManager.Item(DisplayCounter).ForceUnitVectorYCoord > GetSpecialOutputFlags(0, True) And ForceSetManager.Item(DisplayCounter).ForceUnitVectorZCoord > GetSpecialOutputFlags(0, True) Then
                            With GRD_ForcePairData
                                .TextMatrix(TempRow, 10) = VectorXCoord
                                .TextMatrix(TempRow, 11) = VectorYCoord
                                .TextMatrix(TempRow, 12) = VectorZCoord
                            End With
                        End If
                    End If
                Next

                ' Sizing and formatting run only after all rows exist, because FormatForceSetGrid
                ' colours each row by the type text already written to column 2.
                CommonControls.SizeGridGeneric(GRD_ForcePairData, 10, 0, False, False)

                Me.FormatForceSetGrid()

                ' TempColumn is not assigned anywhere in this method, so it keeps its default of 0
                ' and this centres the pictures in the checkbox cells of rows 1 to the last row.
                .Cell(CellPropertySettings.flexcpPictureAlignment, 1, TempColumn, .Rows - 1, TempColumn) = PictureAlignmentSettings.flexPicAlignCenterCenter
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turns a force-set type code into the label shown in column 2. FormatForceSetGrid compares
    ''' against these exact strings, so any change to a label must be made there as well. An
    ''' unlisted code returns Nothing, the function's default value.
    ''' </summary>
    Private Function GetNodeTypeText(ByRef NodeType As Int16) As String

        Select Case NodeType
            Case 0, 2 : GetNodeTypeText = "Difference"
            Case 1 : GetNodeTypeText = "Point"
            Case 3, 4 : GetNodeTypeText = "Difference Exit"
        End Select
    End Function

    ''' <summary>
    ''' Gives all 13 columns RightBottom alignment with CenterTop as the second alignment argument.
    ''' It then overrides column 2 (LeftCenter) and column 1 (LeftBottom), passing -1 for the second
    ''' argument; the overrides must run after the loop or the loop would undo them.
    ''' </summary>
    Public Sub FormatForceSetAlignment()
        Dim ForceSetCounter As Integer

        'Set Alignment for Force Set Grid
        For ForceSetCounter = 0 To 12
            CommonControls.SetGridColAlignment(GRD_ForcePairData, TextAlignEnum.RightBottom, ForceSetCounter, 1, TextAlignEnum.CenterTop)
        Next

        'Set Text Alignment for the Type and Name columns
        CommonControls.SetGridColAlignment(GRD_ForcePairData, TextAlignEnum.LeftCenter, 2, 1, CType(-1, TextAlignEnum))
        CommonControls.SetGridColAlignment(GRD_ForcePairData, TextAlignEnum.LeftBottom, 1, 1, CType(-1, TextAlignEnum))
    End Sub

    ''' <summary>
    ''' Sets alignment first and then colours: columns 3 to 5 of every data row get
    ''' StartNodeColorLight, and columns 6 to 9 are coloured per row by the label in column 2. Any
    ''' exception is caught and logged, so a formatting failure does not stop SetupForceSetGrid.
    ''' </summary>
    Public Sub FormatForceSetGrid()
        Dim RowCounter As Integer
        ' RGB(255, 255, 255) passed through FromOle gives plain white, which marks the columns
        ' that do not apply to a row's type.
        Dim WhiteBG As System.Drawing.Color = System.Drawing.ColorTranslator.FromOle(RGB(255, 255, 255))
        FormatForceSetAlignment()

        With GRD_ForcePairData
            Try

                CommonControls.SetGridCellColor(GRD_ForcePairData, StartNodeColorLight, 1, 3, .Rows - 1, 5)

                For RowCounter = 1 To .Rows - 1
                    ' Difference-type rows have an end pipe, so columns 6 to 8 get the end-node
                    ' colour and column 9 (ambient pressure) is painted white.
                    If .TextMatrix(RowCounter, 2) = "Difference" Then
                        CommonControls.SetGridCellColor(GRD_ForcePairData, EndNodeColorLight, RowCounter, 6, RowCounter, 8)
                        CommonControls.SetGridCellColor(GRD_ForcePairData, WhiteBG, RowCounter, 9, RowCounter, 9)
                    ElseIf .TextMatrix(RowCounter, 2) = "Difference (3+ Pipes)" Then
                        CommonControls.SetGridCellColor(GRD_ForcePairData, EndNodeColorLight, RowCounter, 6, RowCounter, 8)
                        CommonControls.SetGridCellColor(GRD_ForcePairData, WhiteBG, RowCounter, 9, RowCounter, 9)
                    ElseIf .TextMatrix(RowCounter, 2) = "Point" Then
                        CommonControls.SetGridCellColor(GRD_ForcePairData, WhiteBG, RowCounter, 6, RowCounter, 8)
                        ' Point sets have no end pipe but do have an ambient pressure, so here
                        ' columns 6 to 8 are painted white and column 9 gets the window colour.
                        CommonControls.SetGridCellColor(GRD_ForcePairData, SystemColors.Window, RowCounter, 9, RowCounter, 9)
                    ElseIf .TextMatrix(RowCounter, 2) = "Difference Exit" Then
                        CommonControls.SetGridCellColor(GRD_ForcePairData, EndNodeColorLight, RowCounter, 6, RowCounter, 8)
                        CommonControls.SetGridCellColor(GRD_ForcePairData, WhiteBG, RowCounter, 9, RowCounter, 9)
                    ElseIf .TextMatrix(RowCounter, 2) = "Difference Exit (3+ Pipes)" Then
                        CommonControls.SetGridCellColor(GRD_ForcePairData, EndNodeColorLight, RowCounter, 6, RowCounter, 8)
                        CommonControls.SetGridCellColor(GRD_ForcePairData, WhiteBG, RowCounter, 9, RowCounter, 9)
                    Else
                        ' A label that matches none of these branches, such as the empty label of
                        ' an unknown type, leaves that row's columns 6 to 9 uncoloured and only
                        ' writes a log entry.
                        WriteLog()
                    End If
                Next
            Catch exep As Exception
                WriteLog()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Only edits to the checkbox column change the selected count; the other columns are locked in
    ''' SetupForceSetGrid.
    ''' </summary>
    Private Sub GRD_ForcePairData_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ForcePairData.AfterEdit
        Dim Col As Integer = eventArgs.Col
        Select Case Col

            Case 0
                UpdateNumberForceSetsSelected()
        End Select
    End Sub

    Private Sub BTN_ForceDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ForceDefault.Click

        ' Button2 makes "No" the default answer, so pressing Enter does not overwrite the stored
        ' defaults.
        Dim PromptAnswer As DialogResult = ShowMessage("Set new force component defaults based on current selections?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, 0)
        If PromptAnswer = Windows.Forms.DialogResult.Yes Then
            ' CBool of a CheckState gives False only for Unchecked; both Checked and Indeterminate
            ' give True. The two flags are then saved by Write_INI_ForceSets.
            Pipe_Mod.ForceFileIncludeMomentum = CBool(CHK_Momentum.CheckState)
            Pipe_Mod.ForceFileIncludeFriction = CBool(CHK_Friction.CheckState)
            Write_INI_ForceSets()
        End If

    End Sub

    ''' <summary>
    ''' Runs on every keystroke. Each change recounts the time steps and refreshes the data-point
    ''' label, and the Boolean result is discarded.
    ''' </summary>
    Private Sub TXT_StartTimeForce_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_StartTimeForce.TextChanged
        Dim Responce As Boolean = SetTimeSteps_NumberOfPoints()
        UpdateNumberDataPointsSelected()

    End Sub

    Private Sub TXT_StopTimeforce_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_StopTimeforce.TextChanged
        Dim Responce As Boolean = SetTimeSteps_NumberOfPoints()
        UpdateNumberDataPointsSelected()


    End Sub

    ''' <summary>
    ''' Counts the checked rows in column 0 and stores the count in ForceSetsSelectedInGrid for use
    ''' elsewhere on the form. The label turns red above 249, so 249 shows blue and 250 shows red.
    ''' </summary>
    Private Sub UpdateNumberForceSetsSelected()
        ForceSetsSelectedInGrid = CommonControls.NumberOfSelectedItemsInGrid(GRD_ForcePairData, 0)
        LBL_NumberSelected.Text = CStr(ForceSetsSelectedInGrid)
        If ForceSetsSelectedInGrid > 249 Then
            LBL_NumberSelected.ForeColor = Color.Red
        Else
            LBL_NumberSelected.ForeColor = Color.Blue
        End If
    End Sub

    ''' <summary>
    ''' Shows DisplayPoints and colours it by the chosen pipe-stress software name. The first three
    ''' names turn red above 2500 points, the fourth is always blue, and any other name leaves the
    ''' colour as it was.
    ''' </summary>
    Private Sub UpdateNumberDataPointsSelected()
        LBL_NumberDataPoints.Text = CStr(DisplayPoints)

        Select Case ForceFilePipeStressSoftwareName
            ' The names are compared with the registered sign ChrW(174) appended, so
            ' ForceFilePipeStressSoftwareName must carry that character to match.
            Case "CAESAR II" & ChrW(174), "TRIFLEX" & ChrW(174), "ROHR2" & ChrW(174)
                If DisplayPoints > 2500 Then
                    LBL_NumberDataPoints.ForeColor = Color.Red
                Else
                    LBL_NumberDataPoints.ForeColor = Color.Blue
                End If
            Case "AutoPIPE" & ChrW(174)
                LBL_NumberDataPoints.ForeColor = Color.Blue
        End Select
    End Sub

    ''' <summary>
    ''' Choosing all times disables the controls inside FRM_StartStopTimeForce and then recounts the
    ''' points.
    ''' </summary>
    Private Sub OPT_StartStopTimeForce_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartStopTimeForce_AllTimes.CheckedChanged
        If OPT_StartStopTimeForce_AllTimes.Checked Then
            Dim FirstTimeStepSeconds As Single = Units_Mod.Convert_From_seconds(CMB_TimeUnits.Text)
            Dim TransientStartSeconds, TransientStopSeconds As Single
            CommonControls.EnableControlsInContainer(Me, FRM_StartStopTimeForce, False, False, True)

            With ComponentData.TransientControl
                TransientStartSeconds = .StartTimeSeconds
                TransientStopSeconds = .StopTimeSeconds
                Dim ReturnVals As Boolean = SetTimeSteps_NumberOfPoints()

                UpdateNumberDataPointsSelected()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Choosing user-specified times enables the frame and fills any empty box. Start defaults to
    ''' 0, and stop defaults to the transient stop time converted from its own units to the units in
    ''' CMB_TimeUnits; for example, 10 with a factor of 1000 gives 10000. Writing to either box also
    ''' fires its TextChanged handler, which recounts too.
    ''' </summary>
    Private Sub OPT_StartStopTimeForce_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartStopTimeForce_UserSpecified.CheckedChanged
        If OPT_StartStopTimeForce_UserSpecified.Checked Then
            Dim FirstTimeStepSeconds As Single = Units_Mod.Convert_From_seconds(CMB_TimeUnits.Text)

            CommonControls.EnableControlsInContainer(Me, FRM_StartStopTimeForce, True, False, True)

            If String.IsNullOrEmpty(TXT_StartTimeForce.Text) Then TXT_StartTimeForce.Text = 0.0
            If String.IsNullOrEmpty(TXT_StopTimeforce.Text) Then TXT_StopTimeforce.Text = ComponentData.TransientControl.StopTime * Units_Mod.GetConversionFactor(24, ComponentData.TransientControl.TimeUnits, CMB_TimeUnits.Text)

            Dim Responce As Boolean = SetTimeSteps_NumberOfPoints()
            UpdateNumberDataPointsSelected()
        End If
    End Sub
    ''' <summary>
    ''' Output on every step sets the frequency to 1 and disables the frequency box, because its
    ''' value is not used in this mode.
    ''' </summary>
    Private Sub OPT_OutFileFrequency_EveryStep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_OutFileFrequency_EveryStep.CheckedChanged
        If OPT_OutFileFrequency_EveryStep.Checked Then
            CMB_OutputFrequency.Enabled = False
            ForceFileOutputFrequency = 1
            Dim Responce As Boolean = SetTimeSteps_NumberOfPoints()
            UpdateNumberDataPointsSelected()
        End If
    End Sub
    ''' <summary>
    ''' The frequency is read from the combo text with CShort, which throws if the text is not a
    ''' whole number within the Short range.
    ''' </summary>
    Private Sub OPT_OutFileFrequency_IntermediateSteps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_OutFileFrequency_IntermediateSteps.CheckedChanged
        If OPT_OutFileFrequency_IntermediateSteps.Checked Then
            CMB_OutputFrequency.Enabled = True
            ForceFileOutputFrequency = CShort(CMB_OutputFrequency.Text)
            Dim Responce As Boolean = SetTimeSteps_NumberOfPoints()
            UpdateNumberDataPointsSelected()
        End If
    End Sub
    ''' <summary>
    ''' CheckedChanged fires for the option being cleared as well as the one being set, so each
    ''' handler returns early unless its own option is now checked.
    ''' </summary>
    Private Sub OPT_DisplayPairs_AppliedOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DisplayPairs_AppliedOnly.CheckedChanged
        If OPT_DisplayPairs_AppliedOnly.Checked = False Then Exit Sub
        ' Hides the unchecked rows so that only rows marked in column 0 stay visible.
        CommonControls.HideGridUncheckedRows(GRD_ForcePairData, 0, True)
    End Sub
    Private Sub OPT_DisplayPairs_ShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DisplayPairs_ShowAll.CheckedChanged
        If OPT_DisplayPairs_ShowAll.Checked = False Then Exit Sub
        CommonControls.HideGridUncheckedRows(GRD_ForcePairData, 0, False)
    End Sub
    Private Sub BTN_SelectGridPair_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectGridPair_All.Click
        ' Errors are skipped only when EXE_Mode is True; otherwise a failing grid call raises
        ' normally.
        If EXE_Mode Then On Error Resume Next
        Dim ColCounter As Integer = 0   'Column A
        With GRD_ForcePairData
            ' Checks column 0 for rows 1 to the last row in a single range call. A check change
            ' made in code does not pass through AfterEdit, so the count is refreshed explicitly
            ' afterwards.
            .Cell(CellPropertySettings.flexcpChecked, 1, ColCounter, .Rows - 1, ColCounter) = CellCheckedSettings.flexChecked
            'Update Number of Force Sets selected in grid
            UpdateNumberForceSetsSelected()
        End With
    End Sub
    Private Sub BTN_SelectGridPair_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectGridPair_Invert.Click
        If EXE_Mode Then On Error Resume Next
        Dim RowCounter As Integer
        Dim ColCounter As Integer = 0   'Column A
        With GRD_ForcePairData
            For RowCounter = 1 To .Rows - 1
                ' Each row is flipped on its own: a checked row becomes unchecked, and a row in
                ' any other state becomes checked.
                If .Cell(CellPropertySettings.flexcpChecked, RowCounter, ColCounter, RowCounter, ColCounter) = CellCheckedSettings.flexChecked Then
                    .Cell(CellPropertySettings.flexcpChecked, RowCounter, ColCounter, RowCounter, ColCounter) = CellCheckedSettings.flexUnchecked
                Else
                    .Cell(CellPropertySettings.flexcpChecked, RowCounter, ColCounter, RowCounter, ColCounter) = CellCheckedSettings.flexChecked
                End If
            Next
            'Update Number of Force Sets selected in grid
            UpdateNumberForceSetsSelected()
        End With
    End Sub

    Private Sub BTN_SelectGridPair_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectGridPair_None.Click
        If EXE_Mode Then On Error Resume Next
        Dim ColCounter As Integer = 0   'Column A
        With GRD_ForcePairData
            ' Clears column 0 for rows 1 to the last row in a single range call.
            .Cell(CellPropertySettings.flexcpChecked, 1, ColCounter, .Rows - 1, ColCounter) = CellCheckedSettings.flexUnchecked
            'Update Number of Force Sets selected in grid
            UpdateNumberForceSetsSelected()
        End With
    End Sub
    ''' <summary>
    ''' Each wheel event moves the view by 5 rows, whatever the size of the delta. It scrolls up
    ''' only while TopRow is at least 1, and down only while BottomRow is below Rows.
    ''' </summary>
    Private Sub GRD_ForcePairData_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_ForcePairData.MouseWheel
        With GRD_ForcePairData
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub
End Class
