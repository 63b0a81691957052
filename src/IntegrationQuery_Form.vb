Friend Class IntegrationQuery_Form
	Inherits System.Windows.Forms.Form
	Private IntegrationParameterType As transFilePipeEnum
	Private IntegrationUnitType As Integer
	
	Private Sub BTN_Close_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Close.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub BTN_Integrate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Integrate.Click
		
		Dim PipeIndex As Integer
		Dim SectionIndex As Integer
        Dim timefactor As Single
        Dim startTime As Single
        Dim stopTime As Single
        Dim IntegratedValue As Single
		
		'Find the index of the pipe requested by the user
		If EXE_Mode Then
			On Error Resume Next
		End If
		' Tags start with a two-letter kind and a four-digit pipe number, so "pi0012" gives pipe
		' 12. A "px" heading or placeholder matches no case below, and SectionIndex then stays 0.
		PipeIndex = CShort(TVW_PipeSections.SelectedNode.Tag.Substring(2, 4))
        Select Case TVW_PipeSections.SelectedNode.Tag.Substring(0, 2)
            Case "pi"
                SectionIndex = 0
            Case "pe"
                ' The outlet is station NSections, because stations run from 0 (inlet) to
                ' NSections.
                SectionIndex = PipeObj(PipeIndex).NSections
            Case "po"
                ' The "Other Stations" heading has no station suffix and gives no total.
                If Len(CStr(TVW_PipeSections.SelectedNode.Tag)) <= 7 Then
                    TXT_Results.Text = ""
                    Exit Sub
                End If
                SectionIndex = CShort(RightX(CStr(TVW_PipeSections.SelectedNode.Tag), 7))
        End Select
		
		timefactor = Convert_From_seconds(CMB_TimeUnits.Text)
		With TransientControl
			' If neither option is checked, startTime and stopTime both stay 0.
			If OPT_StartStopTime_AllTimes.Checked Then
                startTime = .StartTimeSeconds
                stopTime = .StopTimeSeconds
			Else
				If OPT_StartStopTime_UserSpecified.Checked Then
                    ' Typed times are in the units shown in CMB_TimeUnits. Dividing by timefactor
                    ' brings them to seconds so they can be compared with StartTimeSeconds and
                    ' StopTimeSeconds.
                    startTime = CDbl(TXT_StartTime.Text) / timefactor
                    stopTime = CDbl(TXT_StopTime.Text) / timefactor
                    'Error checking here
					If startTime < .StartTimeSeconds Then
                        startTime = .StartTimeSeconds
					End If
                    If stopTime > .StopTimeSeconds Then
                        stopTime = .StopTimeSeconds
					End If
				End If
			End If
		End With
		With TransOutFile
			' The file is opened for both reads and closed before the result is shown.
			.OpenFile(False, -1, False, False)
            ' The total over the window is the value read at stopTime minus the value read at
            ' startTime, so the parameter read must be a running total from the file. For example,
            ' 120 at stop and 20 at start gives 100.
            IntegratedValue = .GetSinglePipeTransWHValue(IntegrationParameterType, PipeObj(PipeIndex).Number, SectionIndex, stopTime, -1, CMB_ResultsUnits.Text, False)
            IntegratedValue = IntegratedValue - .GetSinglePipeTransWHValue(IntegrationParameterType, PipeObj(PipeIndex).Number, SectionIndex, startTime, -1, CMB_ResultsUnits.Text, False)
			.CloseFile(False)
            TXT_Results.Text = FormatStandard(IntegratedValue, True)
		End With
	End Sub
	
	''' <summary>
	''' Converts the shown result when the units change. Tag holds the units that were in use before
	''' the change. With an empty result or an unknown unit, only the new units are recorded.
	''' </summary>
	Private Sub CMB_ResultsUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ResultsUnits.SelectedIndexChanged
		Dim ConvertedInput As Single
		
        With CMB_ResultsUnits
            'If the user hasn't input anything, this code does nothing
            If Not String.IsNullOrEmpty(TXT_Results.Text) And _
                    UnitsExist(CStr(.Tag)) And UnitsExist(.Text) Then 'If a user has modified the data in a text box and a valid unit has been selected
                            'Convert from old units to new units
                            ConvertedInput = CSingle(TXT_Results.Text, False, False) * GetConversionFactor(IntegrationUnitType, CStr(.Tag), .Text)
                            'Save off new value in the text boxes
                            TXT_Results.Text = FormatStandard(ConvertedInput, True)
            End If
            'Save the new units
            .Tag = .Text
        End With
	End Sub
	
	Private Sub IntegrationQueryForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        ' This replaces the designer's AcceptButton. When EnterToCloseForm is off, Enter triggers
        ' no button.
        If GeneralPref.EnterToCloseForm Then
            Me.AcceptButton = BTN_Close
        Else
            Me.AcceptButton = Nothing
        End If
        SetFonts(Me)
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		'Initialize any listbox controls
        InitListControls(Me)

        'Load pipe sections into tree
        LoadPipeSectionsIntoTree()

        'Set up the available time units
        Dim ctrl_CMB_TimeUnits As AFTUnitComboBox = CMB_TimeUnits
        ' 24 is the same unit type used to convert the default start and stop times.
        LoadUnitsInCombo(ctrl_CMB_TimeUnits, 24)
        CMB_TimeUnits = ctrl_CMB_TimeUnits

		'Set up the results text boxes so that they cannot be edited by the user
		ChangeTextBoxEditing(False, TXT_Results)

        'Set up time frame defaults
		OPT_StartStopTime_AllTimes.Checked = True

        ' With a cavitation model the list offers parameters 6, 7, 9 and 10. Otherwise it offers 5
        ' and 8.
        With LST_ParametersTransientPipeData
            .AFTList.Clear()
            'setup analysis solution parameters that apply to the selected element
            If TransientControl.CavitationModel > 0 Then
                .AFTListAdd(PipeTransOutputParams(6).OutputCtrlName, 6)
                .AFTListAdd(PipeTransOutputParams(7).OutputCtrlName, 7)
                .AFTListAdd(PipeTransOutputParams(9).OutputCtrlName, 9)
                .AFTListAdd(PipeTransOutputParams(10).OutputCtrlName, 10)
            Else
                .AFTListAdd(PipeTransOutputParams(5).OutputCtrlName, 5)
                .AFTListAdd(PipeTransOutputParams(8).OutputCtrlName, 8)
            End If
            ' The list is Sorted, so index 0 is the first name alphabetically, not necessarily the
            ' first one added.
            .SelectedIndex = 0
            ' Called directly so IntegrationParameterType and the results units are set even if no
            ' change event is raised.
            LST_ParametersTransientPipeData_SelectedIndexChanged(eventSender, eventArgs)
        End With

	End Sub
	
	
	''' <summary>
	''' Builds the station tree. Tags are "px", "pi", "pe" or "po" plus the pipe number formatted
	''' "0000", and station nodes add "s" and a suffix. BTN_Integrate_Click parses this layout, so a
	''' pipe number above 9999 gives five digits that Substring(2, 4) would cut short.
	''' </summary>
	Private Sub LoadPipeSectionsIntoTree()
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim Pipes(1) As Integer
        Dim Pipe As Integer
        Dim sub_i As Integer
        Dim PipeIndex As Integer
        Dim node As TreeNode
        Dim PipeNodeString As String
        Dim InletNodeString As String
        Dim locNodeString As String
        Dim EndSectionNodeString As String
        Dim SectionNodeString As String

        'Sort pipes by number
        SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, MaxPipeIndex, Pipes, 0)

        With TVW_PipeSections
            'Clear the treeview
            .Nodes.Clear()

            'Add the pipe information to the tree
            For PipeIndex = 1 To MaxPipeIndex
                Pipe = Pipes(PipeIndex)
                'If the pipe in question isn't in the list of pipes marked for transient output, skip it
                If Not (PipeObj(Pipe).TransientOutputType = 4) Then
                    'Select node to acts as the original tree location for the new tree nodes
                    PipeNodeString = "px" & Format(Pipe, "0000")
                    ' A pipe set to type 5 with no user stations and no inlet or outlet output gets no heading node.
                    If PipeObj(Pipe).TransientOutputType = 5 And PipeObj(Pipe).NumTransientOutputSections = 0 And Not PipeObj(Pipe).IsSectionInOutput(0) And Not PipeObj(Pipe).IsSectionInOutput(PipeObj(Pipe).NSections) Then
                        'This pipe is not set up with any user-defined transient output points
                    Else
                        node = .Nodes.Add(PipeNodeString, PipeObj(Pipe).NumberAndName(False, 1, False))
                        node.Tag = PipeNodeString
                    End If
                    'Insert the inlet (if included in the output list)
                    If PipeObj(Pipe).IsSectionInOutput(0) Then
                        InletNodeString = "pi" & Format(Pipe, "0000")
                        node = AddNodeToTreeView(TVW_PipeSections, PipeNodeString, InletNodeString, "Inlet", -1, Nothing)
                        node.Tag = InletNodeString
                    End If
                    'Insert the outlet (if included in the output list)
                    If PipeObj(Pipe).IsSectionInOutput(PipeObj(Pipe).NSections) Then
                        EndSectionNodeString = "pe" & Format(Pipe, "0000")
                        node = AddNodeToTreeView(TVW_PipeSections, PipeNodeString, EndSectionNodeString, "Outlet", -1, Nothing)
                        node.Tag = EndSectionNodeString
                    End If
                    'Add any other transient output locations (if output for all pipes or some user specified pipes)
                    If PipeObj(Pipe).TransientOutputType = 0 Then
                        'All stations are to be included in node list
                        locNodeString = "po" & Format(Pipe, "0000")
                        node = AddNodeToTreeView(TVW_PipeSections, PipeNodeString, locNodeString, "Other Stations", -1, Nothing)
                        node.Tag = locNodeString
                        ' With output for all stations, the suffix equals the station number, from
                        ' 0 to NSections.
                        For sub_i = 0 To PipeObj(Pipe).NSections
                            SectionNodeString = locNodeString & "s" & sub_i
                            node = AddNodeToTreeView(TVW_PipeSections, locNodeString, SectionNodeString, "Station " & sub_i, -1, Nothing)
                            node.Tag = SectionNodeString
                        Next sub_i
                    ElseIf PipeObj(Pipe).TransientOutputType = 5 Then
                        'Only user specified stations are to be included in the node list
                        'First, is there at least one node for this pipe?
                        If PipeObj(Pipe).NumTransientOutputSections > 0 Then
                            locNodeString = "po" & Format(Pipe, "0000")
                            node = AddNodeToTreeView(TVW_PipeSections, PipeNodeString, locNodeString, "Other Stations", -1, Nothing)
                            node.Tag = locNodeString
                            ' For user-listed stations, both the tag suffix and the label show the
                            ' station number stored at position sub_i in the user list.
                            For sub_i = 1 To PipeObj(Pipe).NumTransientOutputSections
                                ' User stations outside 0..NSections get no node.
                                If PipeObj(Pipe).TransientOutputSectionsUser(sub_i) >= 0 And PipeObj(Pipe).TransientOutputSectionsUser(sub_i) <= PipeObj(Pipe).NSections Then
                                    SectionNodeString = locNodeString & "s" & CStr(PipeObj(Pipe).TransientOutputSectionsUser(sub_i))
                                    node = AddNodeToTreeView(TVW_PipeSections, locNodeString, SectionNodeString, "Station " & CStr(PipeObj(Pipe).TransientOutputSectionsUser(sub_i)), -1, Nothing)
                                    node.Tag = SectionNodeString
                                End If
                            Next sub_i
                        End If
                    End If
                End If
            Next PipeIndex
            ' With no saved output the tree shows placeholder "px" nodes, which the integration
            ' maps to section 0.
            If .Nodes.Count = 0 Then
                'Setup default/initial node
                PipeNodeString = "px0000"
                node = .Nodes.Add(PipeNodeString, "No pipe data saved.")
                node.Tag = PipeNodeString
                PipeNodeString = "px0001"
                node = .Nodes.Add(PipeNodeString, "  (See Pipe Sectioning and")
                node.Tag = PipeNodeString
                node = .Nodes.Add(PipeNodeString, "   Output in Analysis Setup)")
                node.Tag = PipeNodeString
            End If
        End With
	End Sub
	
	Private Sub LST_ParametersTransientPipeData_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_ParametersTransientPipeData.SelectedIndexChanged
		' A shown total belongs to the previous parameter and units, so it is cleared.
		TXT_Results.Text = ""
        Select Case LST_ParametersTransientPipeData.AFTList.Item(LST_ParametersTransientPipeData.SelectedIndex).Value
            Case 5
                ' The results combo is reloaded with unit type 28 for mass parameters and 2 for
                ' volumetric ones.
                IntegrationUnitType = 28
                IntegrationParameterType = transFilePipeEnum.transFilePipeMassFlowIntegrated
            Case 6
                IntegrationUnitType = 28
                IntegrationParameterType = transFilePipeEnum.transFilePipeMassFlowUpIntegrated
            Case 7
                IntegrationUnitType = 28
                IntegrationParameterType = transFilePipeEnum.transFilePipeMassFlowDownIntegrated
            Case 8
                IntegrationUnitType = 2
                IntegrationParameterType = transFilePipeEnum.transFilePipeVolFlowIntegrated
            Case 9
                IntegrationUnitType = 2
                IntegrationParameterType = transFilePipeEnum.transFilePipeVolFlowUpIntegrated
            Case 10
                IntegrationUnitType = 2
                IntegrationParameterType = transFilePipeEnum.transFilePipeVolFlowDownIntegrated
        End Select
        Dim ctrl_CMB_ResultsUnits As AFTUnitComboBox = CMB_ResultsUnits
        LoadUnitsInCombo(ctrl_CMB_ResultsUnits, IntegrationUnitType)
        CMB_ResultsUnits = ctrl_CMB_ResultsUnits
	End Sub
	
	Private Sub OPT_StartStopTime_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartStopTime_AllTimes.CheckedChanged
		' Disables the start and stop inputs while the whole run is used.
		EnableControlsInContainer(Me, FRM_StartStopTime, False, False, True)
    End Sub

	Private Sub OPT_StartStopTime_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartStopTime_UserSpecified.CheckedChanged
        EnableControlsInContainer(Me, FRM_StartStopTime, True, False, True)
		' Defaults are filled only when the box is empty, so earlier entries survive toggling the
		' options.
		If String.IsNullOrEmpty(TXT_StartTime.Text) Then
			TXT_StartTime.Text = CStr(TransientControl.StartTime * GetConversionFactor(24, TransientControl.TimeUnits, CMB_TimeUnits.Text))
		End If
		If String.IsNullOrEmpty(TXT_StopTime.Text) Then
			TXT_StopTime.Text = CStr(TransientControl.StopTime * GetConversionFactor(24, TransientControl.TimeUnits, CMB_TimeUnits.Text))
		End If
    End Sub

End Class
