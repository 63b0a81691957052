' Decides which transient junction parameters apply to a junction, keeps a scenario selection for
' each graph type on the graph form, and turns the form's current choices into graph instructions
' that AFTGraphFunctions converts into chart series. Selections live in ScenarioIDXsSelected,
' keyed by form usage. ShowSelectScenarioForm and the Current Only menu update those lists and
' then the matching label, whose TextChanged handler rebuilds the tooltip and switches design
' alerts. BuildRENVEVIAGraphData picks a builder by FormUsageType; the transient builders read the
' label text to choose between the current scenario and the stored list, attach a time-step range
' per scenario, and let the parameter tree add the curves. Option Compare Text makes every string
' comparison here case-insensitive.
Option Compare Text
Option Explicit On

Imports EGIS.ShapeFileLib
Imports System.ServiceModel
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraCharts
Imports System.Drawing.Printing

Imports AFTGraphFunctions

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns whether a transient junction output parameter should be offered for the junction at
    ''' JctIndex. The parameter's JctType acts as a filter: a negative value excludes the junction
    ''' type equal to its absolute value, and a positive value offers the parameter only for that
    ''' type. Branch order matters: a positive matching type passes every test and stays True, while
    ''' zero or a non-matching negative type reaches the per-type Select. For example, a parameter
    ''' with JctType -5 on a junction of type 5 returns False at the first test.
    ''' </summary>
    Private Function IsJctTransWHParamOKForJunction(ByVal JctIndex As Integer, ByVal JctTransParam As transJctOutEnum) As Boolean
        ' Start from True so that any branch or Case that assigns nothing leaves the parameter
        ' included.
        IsJctTransWHParamOKForJunction = True
        'check enabledin types

        If JctTransGraphOutputParams(JctTransParam).JctType < 0 And -JctTransGraphOutputParams(JctTransParam).JctType = JctObj(JctIndex).JctType Then
            'if the disabledin type parameter is the same as this juntion's type, don't include this parameter.
            IsJctTransWHParamOKForJunction = False
        ElseIf JctTransGraphOutputParams(JctTransParam).JctType > 0 And JctTransGraphOutputParams(JctTransParam).JctType <> JctObj(JctIndex).JctType Then
            'if the enabledin type parameter is Not the same As this junction's Then Not include this parameter.
            IsJctTransWHParamOKForJunction = False
        ElseIf JctTransGraphOutputParams(JctTransParam).DisplayStatus < 0 Then
            'no way do we show subclass parameters by default
            IsJctTransWHParamOKForJunction = False
        ElseIf JctTransGraphOutputParams(JctTransParam).JctType <= 0 Then
            'this class of parameters applies to all types of Junctions
            'so we will dig a little deeper and eliminate some based on what
            'kind of junction this is
            Select Case JctObj(JctIndex).JctType
                ' The junction types from here to the tee branch reject every parameter in the
                ' all-junction group.
                Case JctTypesEnum.mputVariablejct
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctVariableHead
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctPump
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctPRV
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctPSV
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctValve
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctMMV
                    IsJctTransWHParamOKForJunction = False
                ' Centrifugal pumps keep only the two parameters named in the inner Case from the
                ' all-junction group.
                Case JctTypesEnum.jctCentrifugalPump
                    Select Case JctTransParam
                        Case transJctOutEnum.transJctOutAllPStaticIn, transJctOutEnum.transJctOutAllPStagIn
                            'OK parameters to include
                            IsJctTransWHParamOKForJunction = True
                        Case Else
                            'not OK parameters
                            IsJctTransWHParamOKForJunction = False
                    End Select
                Case JctTypesEnum.jctPBV
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctBOV
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctFCV
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctBVBPRV
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctCircVPipe
                    IsJctTransWHParamOKForJunction = False
                Case JctTypesEnum.jctTeeBranch
                    IsJctTransWHParamOKForJunction = False
                ' These Cases have empty bodies, so the parameter stays included for them, as it
                ' does for any junction type not named in this Select.
                Case JctTypesEnum.jctStorageTank
                Case JctTypesEnum.jctSurgeTank
                Case JctTypesEnum.jctLevelControl
                Case JctTypesEnum.jctGeneralPressureJunct
                Case JctTypesEnum.jctGeneralFlowJunct
                Case JctTypesEnum.jctFlowSwitch
                Case JctTypesEnum.jctPSVPoppet
                Case JctTypesEnum.jctDisContinuity
                Case JctTypesEnum.jctOrifice
                Case JctTypesEnum.jctDeadEnd
            End Select
        End If

    End Function


    'added 3-12-15
    Private Sub btn_ProfileScenario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ProfileScenario.Click
        'move to RENVEVIA2 so it can be called from other places
        ShowSelectScenarioForm(formusageEnum.formusageGraphProfile)
    End Sub
    ''' <summary>
    ''' Each scenario button opens the selector; the selector and the label it updates are chosen by
    ''' the form's FormUsageType.
    ''' </summary>
    Private Sub btn_TransientPipeScenarios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_TransientPipeScenarios.Click
        'move to RENVEVIA2 so it can be called from other places
        ShowSelectScenarioForm(formusageEnum.formusageTransientWHPipeData)
    End Sub
    Private Sub btn_TransientJunctionsScenario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_TransientJunctionsScenario.Click
        'move to RENVEVIA2 so it can be called from other places
        ShowSelectScenarioForm(formusageEnum.formusageTransientWHJctData)
    End Sub
    Private Sub btn_ForcesScenario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ForcesScenario.Click
        'move to RENVEVIA2 so it can be called from other places
        ShowSelectScenarioForm(formusageEnum.formusageTransientWHForceData)

    End Sub
    Private Sub btn_XTSScenario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_XTSScenario.Click
        ShowSelectScenarioForm(formusageEnum.formusageTransientXTSData)
    End Sub

    ''' <summary>
    ''' Shows the scenario dialog preloaded with the stored selection for FormUsageType, stores the
    ''' dialog's result on OK, and updates that usage's label. The scenario manager's selection is
    ''' shared scratch state: it is cleared and refilled here before the dialog reads it, and read
    ''' back after OK.
    ''' </summary>
    Public Sub ShowSelectScenarioForm(ByVal graphtype As formusageEnum)
        'move to RENVEVIA2 so it can be called from other places
        Dim f As New SelectScenario_Form

        ' Clearing first keeps scenarios left from an earlier call or another usage out of the
        ' dialog.
        ComponentData.ScenarioMgr.ClearSelectedScenarios()
        'load in the current lists from arrays into the scenarioMGr object
        For i = 0 To ScenarioIDXsSelected(FormUsageType).Count - 1
            'load in each scenario that is currently selected
            ComponentData.ScenarioMgr.AddToSelectedScenarios(ScenarioIDXsSelected(FormUsageType)(i))
        Next

        'check current scenario
        ComponentData.ScenarioMgr.AddToSelectedScenarios(ComponentData.ScenarioMgr.CurrentNumber)
        ' The current scenario is added to the preselection on every call and DisableCurrent is
        ' set on the dialog, so one stored entry is treated as Current Only further down.
        f.DisableCurrent = True

        ' When modeless, the dialog's top is aligned with this form's client top, and its right
        ' edge is placed at this form's client left edge on screen.
        If Modal = True Then
            f.StartPosition = FormStartPosition.CenterScreen
        Else
            f.StartPosition = FormStartPosition.Manual
            ' Example: a client origin at screen point (400, 150) and a dialog 300 wide give Top
            ' 150 and Left 100.
            f.Top = PointToScreen(New System.Drawing.Point(0, 0)).Y
            f.Left = PointToScreen(New System.Drawing.Point(0, 0)).X - f.Width
        End If

        'now show the form
        If (f.ShowDialog(Me) = DialogResult.OK) Then
            ' Only an OK result replaces the stored list; any other result keeps the previous
            ' selection. The manager is read with indexes 1 through NumberOfSelectedScenarios,
            ' while the stored list is zero-based.
            ScenarioIDXsSelected(FormUsageType).Clear()
            For i = 1 To ComponentData.ScenarioMgr.NumberOfSelectedScenarios()
                ScenarioIDXsSelected(FormUsageType).Add((ComponentData.ScenarioMgr.Item(i)))
            Next i
        End If
        ' Needed because a form shown with ShowDialog is not disposed when it closes.
        f.Dispose()

        ' More than one entry shows a count such as "3 Scenarios"; zero or one entry shows Current
        ' Only. A change to the label text raises lbl_TextChanged, which refreshes the tooltip and
        ' the design-alert state.
        If ScenarioIDXsSelected(FormUsageType).Count > 1 Then
            Select Case FormUsageType
                Case formusageEnum.formusageGraphProfile
                    lbl_ProfileScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                Case formusageEnum.formusageTransientWHPipeData
                    lbl_TransientPipeScenarios.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                Case formusageEnum.formusageTransientWHJctData
                    lbl_TransientJunctionsScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                Case formusageEnum.formusageTransientWHForceData
                    lbl_ForcesScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                Case formusageEnum.formusageTransientXTSData
                    lbl_XTSScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
            End Select

        Else
            Select Case FormUsageType
                Case formusageEnum.formusageGraphProfile
                    lbl_ProfileScenario.Text = "Current Only"
                Case formusageEnum.formusageTransientWHPipeData
                    lbl_TransientPipeScenarios.Text = "Current Only"
                Case formusageEnum.formusageTransientWHJctData
                    lbl_TransientJunctionsScenario.Text = "Current Only"

                Case formusageEnum.formusageTransientWHForceData
                    lbl_ForcesScenario.Text = "Current Only"
                Case formusageEnum.formusageTransientXTSData
                    lbl_XTSScenario.Text = "Current Only"
            End Select
        End If


    End Sub

    ''' <summary>
    ''' Shared handler for the five scenario labels. It maps the sender to its form usage and builds
    ''' a tooltip that lists the stored scenario names one per line when more than one is stored, or
    ''' reads Current Only otherwise. That tooltip text then decides the design-alert and animation
    ''' settings.
    ''' </summary>
    Private Sub lbl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_ProfileScenario.TextChanged, lbl_TransientPipeScenarios.TextChanged, lbl_ForcesScenario.TextChanged, lbl_TransientJunctionsScenario.TextChanged, lbl_XTSScenario.TextChanged
        Dim lbl As Label
        Dim scennum As Integer
        Dim tt As String = ""  'tool tip to set
        Dim formtype As formusageEnum
        lbl = DirectCast(sender, Label)

        'first determine which form usage this is for
        Select Case True
            Case lbl Is lbl_TransientPipeScenarios
                formtype = formusageEnum.formusageTransientWHPipeData
            Case lbl Is lbl_TransientJunctionsScenario
                formtype = formusageEnum.formusageTransientWHJctData
            Case lbl Is lbl_ProfileScenario
                formtype = formusageEnum.formusageGraphProfile
            Case lbl Is lbl_ForcesScenario
                formtype = formusageEnum.formusageTransientWHForceData
            Case lbl Is lbl_XTSScenario
                formtype = formusageEnum.formusageTransientXTSData

            ' Any other label is ignored.
            Case Else
                Exit Sub
        End Select
        'next look up to see if there are any scenarios in the list
        If ScenarioIDXsSelected.ContainsKey(formtype) Then
            If ScenarioIDXsSelected(formtype).Count > 1 Then
                For Each scennum In ScenarioIDXsSelected(formtype)  'iteratate through the existing list
                    ' Indices with no scenario in the manager are skipped, so the tooltip can list
                    ' fewer names than the count on the label.
                    If ComponentData.ScenarioMgr.Scenario(scennum) Is Nothing Then
                        'shouldn't happen, but just in case. Later MAY need to retart the list since it'll be out of sync
                    Else

                        tt &= ComponentData.ScenarioMgr.Scenario(scennum).Name & ControlChars.NewLine
                    End If
                Next
            Else
                tt = "Current Only"
            End If
        Else
            tt = "Current Only"
        End If

        ' The tooltip text, not the stored list, drives the switches below. Design alerts on a
        ' parameter tree are shown only when the current scenario is graphed alone.
        ToolTip1.SetToolTip(lbl, tt)
        'added 10-20-2016 so we don't show warnings about current scenario on graph unless showing current scenario
        Select Case True
            Case lbl Is lbl_TransientPipeScenarios
                If tt = "Current Only" Then
                    Me.tvw_TransientPipeParameters.RENVEVIAShowDesignAlerts = True
                Else
                    Me.tvw_TransientPipeParameters.RENVEVIAShowDesignAlerts = False
                End If
            Case lbl Is lbl_TransientJunctionsScenario
                If tt = "Current Only" Then
                    Me.tvw_TransientJunctionParameters.RENVEVIAShowDesignAlerts = True
                Else
                    Me.tvw_TransientJunctionParameters.RENVEVIAShowDesignAlerts = False
                End If


            Case lbl Is lbl_ProfileScenario
                If tt = "Current Only" Then
                    Me.tvw_ProfileParameters.RENVEVIAShowDesignAlerts = True
                    Opt_ProfileAnimateSolver.Enabled = True

                Else
                    Me.tvw_ProfileParameters.RENVEVIAShowDesignAlerts = False


                    ' With several scenarios, solver animation is unavailable. If it was selected,
                    ' the choice moves to no animation before the option is disabled, so a
                    ' disabled option is not left checked.
                    If Opt_ProfileAnimateSolver.Checked Then opt_ProfileAnimateNone.Checked = True
                    Opt_ProfileAnimateSolver.Enabled = False
                End If
            Case lbl Is lbl_ForcesScenario
                'see if anything needs to be updated here
            Case lbl Is lbl_XTSScenario
                If tt = "Current Only" Then
                    Me.tvw_XTSParameters.RENVEVIAShowDesignAlerts = True
                Else
                    Me.tvw_XTSParameters.RENVEVIAShowDesignAlerts = False
                End If
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Routes the menu command to the scenario button for the graph type now shown, passing Nothing
    ''' for sender and arguments, which those handlers do not read. Other usages do nothing.
    ''' </summary>
    Private Sub mSelectScenario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mSelectScenario.Click
        Select Case FormUsageType
            Case formusageEnum.formusageGraphProfile
                btn_ProfileScenario_Click(Nothing, Nothing)
            Case formusageEnum.formusageTransientWHForceData
                btn_ForcesScenario_Click(Nothing, Nothing)
            Case formusageEnum.formusageTransientWHPipeData
                btn_TransientPipeScenarios_Click(Nothing, Nothing)
            Case formusageEnum.formusageTransientWHJctData
                btn_TransientJunctionsScenario_Click(Nothing, Nothing)
            Case formusageEnum.formusageTransientXTSData
                btn_XTSScenario_Click(Nothing, Nothing)
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Clears the stored selection for the current usage and sets its label to Current Only. The
    ''' transient builders test that label text, so later graphs use just the current scenario.
    ''' </summary>
    Private Sub mCurrentScenarioOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mCurrentScenarioOnly.Click


        Select Case FormUsageType
            Case formusageEnum.formusageGraphProfile
                ScenarioIDXsSelected(formusageEnum.formusageGraphProfile).Clear()
                lbl_ProfileScenario.Text = "Current Only"
            Case formusageEnum.formusageTransientWHForceData
                ScenarioIDXsSelected(formusageEnum.formusageTransientWHForceData).Clear()
                lbl_ForcesScenario.Text = "Current Only"

            Case formusageEnum.formusageTransientWHPipeData
                ScenarioIDXsSelected(formusageEnum.formusageTransientWHPipeData).Clear()
                lbl_TransientPipeScenarios.Text = "Current Only"

            Case formusageEnum.formusageTransientWHJctData
                ScenarioIDXsSelected(formusageEnum.formusageTransientWHJctData).Clear()
                lbl_TransientJunctionsScenario.Text = "Current Only"

            Case formusageEnum.formusageTransientXTSData
                ScenarioIDXsSelected(formusageEnum.formusageTransientXTSData).Clear()
                lbl_XTSScenario.Text = "Current Only"
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Opens the help topic on including friction and momentum in force results.
    ''' </summary>
    Private Sub btn_ForcesComponentsIncludeFrictionHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        HelpSource.AFTHelp(HelpSource.HelpEnum.Including_Friction_And_Momentum).OpenHelpFile()
    End Sub
    Private Sub btn_ForcesWarningHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        HelpSource.AFTHelp(HelpSource.HelpEnum.WarningsAboutForceCalculations).OpenHelpFile()
    End Sub
    Private Sub tab_Forces_VisibleChanged(sender As Object, e As EventArgs)

    End Sub
    'place around 9-17
    Private Sub GRD_ForcesGraphData_MouseWheel(sender As Object, e As MouseEventArgs)
        ' Scrolls the forces grid three rows at a time, with the sign of Delta giving the
        ' direction and its size ignored. Up moves only when TopRow is at least 1, and down only
        ' while BottomRow is below Rows.
        If e.Delta > 0 And GRD_ForcesGraphData.TopRow >= 1 Then  'going up
            GRD_ForcesGraphData.TopRow -= 3

        ElseIf e.Delta < 0 And GRD_ForcesGraphData.BottomRow < GRD_ForcesGraphData.Rows Then
            GRD_ForcesGraphData.TopRow += 3
        End If
    End Sub

    ''' <summary>
    ''' Same three-row wheel scrolling, for the gradeline pipes grid.
    ''' </summary>
    Private Sub GRD_GradelinePipes_MouseWheel(sender As Object, e As MouseEventArgs)
        If e.Delta > 0 And GRD_GradelinePipes.TopRow >= 1 Then  'going up
            GRD_GradelinePipes.TopRow -= 3

        ElseIf e.Delta < 0 And GRD_GradelinePipes.BottomRow < GRD_GradelinePipes.Rows Then
            GRD_GradelinePipes.TopRow += 3
        End If
    End Sub

    ''' <summary>
    ''' Same three-row wheel scrolling, for the profile pipes grid.
    ''' </summary>
    Private Sub GRD_ProfilePipes_MouseWheel(sender As Object, e As MouseEventArgs)
        If e.Delta > 0 And GRD_ProfilePipes.TopRow >= 1 Then  'going up
            GRD_ProfilePipes.TopRow -= 3

        ElseIf e.Delta < 0 And GRD_ProfilePipes.BottomRow < GRD_ProfilePipes.Rows Then
            GRD_ProfilePipes.TopRow += 3
        End If
    End Sub
    ''' <summary>
    ''' Builds chart series for the active graph type. It chooses an instruction builder by
    ''' FormUsageType, converts the instruction with BuildAFTGraphDataFromInstruction and reverses
    ''' the result. For pump versus system curves it also hands the curve explanation to the graph
    ''' form.
    ''' </summary>
    Private Function BuildRENVEVIAGraphData() As List(Of AFTGraphData)
        Dim Instruction As AFTGraphInstruction

        Select Case FormUsageType
            Case formusageEnum.formusageTransientWHPipeData
                Instruction = BuildTransientPipeGraphInstruction()
            Case formusageEnum.formusageTransientWHJctData
                Instruction = BuildTransientJunctionGraphInstruction()
            Case formusageEnum.formusageGraphProfile
                Instruction = BuildProfileGraphInstruction()
            Case formusageEnum.formusageTransientWHForceData
                Instruction = BuildForceGraphInstruction()
            Case formusageEnum.formusagePumpSystemCurve
                ' When CheckMisaVoSetupOK fails, no builder runs and the empty-list path below is
                ' taken.
                If CheckMisaVoSetupOK() = False Then
                    'don't allow if the setup isn't correct
                Else

                    ' The Interstage Bleed curve type has its own builder; under Option Compare
                    ' Text the match ignores case.
                    If cmb_PvSCurveType.SelectedItem.ToString = "Interstage Bleed" Then
                        'will require its own instructions
                        Instruction = BuildPumpSystemInterstageInstruction()

                    Else
                        Instruction = BuildPumpSystemInstruction()
                    End If


                End If
            Case formusageEnum.formusageGraphSlurrySystemCurve
                Instruction = BuildSlurryPumpSystemInstruction()
            Case formusageEnum.formusageTransientXTSData
                Instruction = BuildTransientXTSGraphInstruction()
            Case Else

        End Select
        ' Instruction stays Nothing for usages with no case, and when the MisaVo setup check
        ' fails. The caller then gets an empty list rather than Nothing.
        If Instruction Is Nothing Then
            Return New List(Of AFTGraphData)  'if no instructions, it must not be able to build them. 
        Else
            BuildRENVEVIAGraphData = AFTGraphFunctions.BuildAFTGraphDataFromInstruction(Instruction)
            BuildRENVEVIAGraphData.Reverse()  ' so that smaller series are put on the top of the stack
            ' Only pump versus system instructions carry CurveExplanation, so the instruction is
            ' cast to AFTGraphInstruction_PumpvSystem only after GraphType is checked.
            ' GenerationDetails is left unchanged when the explanation is empty.
            If Instruction.GraphType = GlobalDeclarations.GraphTypeEnum.PumpVsSystemCurve Then
                Dim pvsI As AFTGraphInstruction_PumpvSystem
                pvsI = Instruction
                If Not String.IsNullOrEmpty(pvsI.CurveExplanation.ToString) Then
                    GlobalDeclarations.FORMGraph.GenerationDetails = pvsI.CurveExplanation.ToString
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the transient pipe instruction. It groups the listed stations by pipe index, picks
    ''' the scenarios, attaches a time-step range per scenario in the chosen x units, then lets the
    ''' parameter tree add the curves. Stored scenario indices must be distinct, since
    ''' Dictionary.Add throws on a repeated key.
    ''' </summary>
    Public Function BuildTransientPipeGraphInstruction() As AFTGraphFunctions.AFTGraphInstruction_Standard
        'this ends up being an OverTimeDependent instruction
        'kind of hybrid of the other ones
        Dim vGI As New AFTGraphInstruction_Standard 'will be returned
        vGI.GraphType = GlobalDeclarations.GraphTypeEnum.TransientPipe

        Dim pipestring As String
        Dim pipestationnum As Integer
        Dim PipeIndex As Integer
        Dim StationIndex As Integer
        Dim success As Boolean

        'enumerate pipe station index and tag, then set pipe index and station index accordingly 
        For i As Integer = 0 To lst_TransientPipeSections.Items.Count - 1
            'get pipestring, then parse into pipe index and pipe station index
            pipestring = FindTextBeforeTabRemoveP(lst_TransientPipeSections.Items(i).name)
            success = False
            pipestationnum = CInteger(pipestring, success)
            ' The item name holds the pipe tag before a tab; the parsed tag is mapped to a pipe
            ' index, and the item's value gives the station index.
            PipeIndex = PipeIndexFromTag(pipestationnum)  ' convert from PipeID found in Instruction  to Pipe Index to be used by the rest of the program
            StationIndex = CInt(lst_TransientPipeSections.Items(i).value)


            'search list to see if pipe already added. 
            If Not vGI.PipeStationsByIndex.ContainsKey(PipeIndex) Then
                vGI.PipeStationsByIndex.Add(PipeIndex, New List(Of Integer))
            End If
            vGI.PipeStationsByIndex(PipeIndex).Add(StationIndex)

        Next
        ' The label text decides the scenario set: Current Only uses the current scenario number
        ' alone, and any other text uses every stored index for FormUsageType. The empty ranges
        ' added here are placeholders replaced below.
        If lbl_TransientPipeScenarios.Text = "Current Only" Then
            vGI.TimeStepRangeByScenario.Add(ComponentData.ScenarioMgr.CurrentNumber, New AFTGraphInstruction_Standard.TimeRangeInfo())
        Else
            For i As Integer = 0 To ScenarioIDXsSelected(FormUsageType).Count - 1
                vGI.TimeStepRangeByScenario.Add(ScenarioIDXsSelected(FormUsageType)(i), New AFTGraphInstruction_Standard.TimeRangeInfo())
            Next

        End If
        ' Ranges are computed into a new dictionary and then swapped in, so nothing is written to
        ' the dictionary whose Keys are being enumerated.
        Dim tmp As New Dictionary(Of Integer, AFTGraphInstruction_Standard.TimeRangeInfo)
        For Each index As Integer In vGI.TimeStepRangeByScenario.Keys
            tmp.Add(index, GetTimeStepRangeForScenario(index, cmb_TransientPipeXUnits.AFTListSelectedNameText(), False))

        Next
        vGI.TimeStepRangeByScenario = tmp

        tvw_TransientPipeParameters.AddParametersToGraphInstruction(vGI, cmb_TransientPipeXUnits.AFTListSelectedNameText(), 24)

        Return vGI
    End Function


    ''' <summary>
    ''' Same steps as the pipe builder, for junctions. List item values are junction tags mapped to
    ''' indices, and repeats are dropped so each junction appears once.
    ''' </summary>
    Public Function BuildTransientJunctionGraphInstruction() As AFTGraphFunctions.AFTGraphInstruction_Standard
        'probably pretty similar to the pipe graph

        Dim vGI As New AFTGraphInstruction_Standard 'will be returned
        vGI.GraphType = GlobalDeclarations.GraphTypeEnum.TransientJct
        Dim JctTag As Integer, JctIndex As Integer
        For i As Integer = 0 To lst_TransientJunctions.Items.Count - 1
            'get Jct parameters

            JctTag = lst_TransientJunctions.Items(i).value
            JctIndex = JctIndexFromTag(JctTag)
            If Not vGI.JctIndices.Contains(JctIndex) Then
                vGI.JctIndices.Add(JctIndex)
            End If

        Next
        ' Scenario choice follows the junction label text, as in the pipe builder.
        If lbl_TransientJunctionsScenario.Text = "Current Only" Then
            vGI.TimeStepRangeByScenario.Add(ComponentData.ScenarioMgr.CurrentNumber, New AFTGraphInstruction_Standard.TimeRangeInfo())
        Else
            For i As Integer = 0 To ScenarioIDXsSelected(FormUsageType).Count - 1
                vGI.TimeStepRangeByScenario.Add(ScenarioIDXsSelected(FormUsageType)(i), New AFTGraphInstruction_Standard.TimeRangeInfo())
            Next

        End If
        Dim tmp As New Dictionary(Of Integer, AFTGraphInstruction_Standard.TimeRangeInfo)
        For Each index As Integer In vGI.TimeStepRangeByScenario.Keys
            tmp.Add(index, GetTimeStepRangeForScenario(index, cmb_TransientJunctionsXUnits.AFTListSelectedNameText(), False))

        Next
        vGI.TimeStepRangeByScenario = tmp

        tvw_TransientJunctionParameters.AddParametersToGraphInstruction(vGI, cmb_TransientJunctionsXUnits.AFTListSelectedNameText(), 24)

        Return vGI
    End Function
    ''' <summary>
    ''' Builds the XTS instruction for the object type chosen in cmb_XTSTypes. Checked pipes become
    ''' pipe indices with no station list, and any other type becomes junction indices. Neither is
    ''' checked for repeats, and a repeated pipe index would throw on Dictionary.Add.
    ''' </summary>
    Public Function BuildTransientXTSGraphInstruction() As AFTGraphFunctions.AFTGraphInstruction_Standard
        'probably pretty similar to the pipe graph

        Dim vGI As New AFTGraphInstruction_Standard 'will be returned
        vGI.GraphType = GlobalDeclarations.GraphTypeEnum.TransientXTS
        vGI.TransientXTSObjType = cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value

        Dim bisPipeType As Boolean = (vGI.TransientXTSObjType = objtypesEnum.objtypePipeTransient)
        Dim ObjTAG As Integer, ObjIndex As Integer
        For i As Integer = 0 To chklst_XTSObjects.CheckedItems.Count - 1


            ObjTAG = chklst_XTSObjects.CheckedItems(i).value   'checked may be the wrong term
            If bisPipeType = True Then
                ObjIndex = PipeIndexFromTag(ObjTAG)
                vGI.PipeStationsByIndex.Add(ObjIndex, Nothing)
            Else
                ObjIndex = JctIndexFromTag(ObjTAG)
                vGI.JctIndices.Add(ObjIndex)
            End If


        Next
        ' Scenario choice follows the XTS label text, as in the pipe builder.
        If lbl_XTSScenario.Text = "Current Only" Then
            vGI.TimeStepRangeByScenario.Add(ComponentData.ScenarioMgr.CurrentNumber, New AFTGraphInstruction_Standard.TimeRangeInfo())
        Else
            For i As Integer = 0 To ScenarioIDXsSelected(FormUsageType).Count - 1
                vGI.TimeStepRangeByScenario.Add(ScenarioIDXsSelected(FormUsageType)(i), New AFTGraphInstruction_Standard.TimeRangeInfo())
            Next

        End If
        Dim tmp As New Dictionary(Of Integer, AFTGraphInstruction_Standard.TimeRangeInfo)
        For Each index As Integer In vGI.TimeStepRangeByScenario.Keys
            tmp.Add(index, GetTimeStepRangeForScenario(index, cmb_XTSXUnits.AFTListSelectedNameText(), False))

        Next
        vGI.TimeStepRangeByScenario = tmp

        ' Runs the Y-parameter selection handler first so the parameter tree reflects the current
        ' Y choice before its parameters are added.
        cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY, Nothing)  'update the list
        tvw_XTSParameters.AddParametersToGraphInstruction(vGI, cmb_XTSXUnits.AFTListSelectedNameText(), 24)

        Return vGI
    End Function

End Class
