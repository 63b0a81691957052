' Option Compare Text makes this file's string comparisons case-insensitive, including the "*"
' prefix test and the empty-string tests. ShowGraphTypes stores the graph type, reads the units
' currently chosen for that type, fills that type's option and unit lists, restores the chosen
' units, switches tab_Specs to the matching page and calls ValidateMe. TransientOutInfoAdd opens a
' scenario's transient output file once and copies its tag tables, per-pipe output types,
' compute-section counts and time settings into dictionaries on FORMGraph.GraphGrTransObj, keyed
' by scenario index. The check functions only read those dictionaries, so Add must run for a
' scenario before they are called; the two clear methods remove entries so a scenario can be
' loaded again.
Option Compare Text
Option Explicit On

Imports DevExpress
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' ShowGraphTypes reads the X unit from each panel's selected list name and, for most panels,
    ''' the Y unit from the box's Text, before it reloads any list.
    ''' </summary>
    Public WithEvents cmb_TransientJunctionsYUnits As AFTUnitComboBox
    Public WithEvents cmb_ProfileYUnits As AFTUnitComboBox
    Public WithEvents cmb_ProfileXUnits As AFTUnitComboBox
    Public WithEvents cmb_GradelineXUnits As AFTUnitComboBox
    Public WithEvents cmb_GradelineYUnits As AFTUnitComboBox
    Public WithEvents lbl_GradelineXUnits As System.Windows.Forms.Label
    Public WithEvents lbl_GradelineYUnits As System.Windows.Forms.Label
    Public WithEvents cmb_SolutionsXUnits As AFTUnitComboBox
    Public WithEvents cmb_SolutionsYUnits As AFTUnitComboBox
    Public WithEvents cmb_XTSXUnits As AFTUnitComboBox
    Public WithEvents cmb_SlurryXUnits As AFTUnitComboBox
    Public WithEvents cmb_SlurryYUnits As AFTUnitComboBox
    Public WithEvents cmb_XUnits_Forces As AFTUnitComboBox
    Public WithEvents cmb_YUnits_Forces As AFTUnitComboBox
    Public WithEvents lbl_ForcesXUnits As System.Windows.Forms.Label
    ''' <summary>
    ''' Page order must follow the GraphType values, because ShowGraphTypes sets
    ''' SelectedTabPageIndex straight from GraphType.
    ''' </summary>
    Public WithEvents tab_Specs As DevExpress.XtraTab.XtraTabControl
    Public WithEvents lbl_ProfileXUnits As System.Windows.Forms.Label
    Public WithEvents cmb_ProfileParameters As AFTComboBox
    Public WithEvents cmb_SystemYUnits As AFTUnitComboBox
    Public WithEvents cmb_SystemXUnits As AFTUnitComboBox
    Public WithEvents cmb_ProfileParametersY2 As AFTComboBox
    ''' <summary>
    ''' For force graphs this list gets an extra "none" entry at position 0 with value -1, and that
    ''' entry is selected, so the second axis starts empty.
    ''' </summary>
    Public WithEvents cmb_YUnits_ForcesY2 As AFTUnitComboBox
    Public WithEvents cmb_PvSXUnits As AFTUnitComboBox
    Public WithEvents cmb_PvSYUnits As AFTUnitComboBox
#End Region

#Region "Gradeline pipes stuff"

    ''' <summary>
    ''' Builds the drop-down choices for a gradeline pipe cell just before it is edited: the two end
    ''' pipes of that row's flow path, with the lower tag listed first.
    ''' </summary>
    Private Sub GRD_GradelinePipes_BeforeEdit(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs)
        Try
            ' Clearing first means that a cell which leaves early, or a path that builds no list,
            ' is never edited with the list from an earlier cell.
            GRD_GradelinePipes.ComboList = ""

            Dim ComboDelim As String = "|"

            ' The first two columns get no list, and the focus trackers are reset to 0.
            If eventArgs.Col <= 1 Then
                ColOnFocus = 0
                RowOnFocus = 0
                Exit Sub
            End If

            With GRD_GradelinePipes
                ' A cell whose stored data is 0 keeps the empty list.
                If .Cell(CellPropertySettings.flexcpData, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = 0 Then Exit Sub
            End With

            ' The grid row number indexes GradelineFlowPaths directly, so row n must hold path n.
            With FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row)
                ' For multi-pipe paths the choices are pipe numbers and names, and they are built
                ' only when both pipe indexes are positive. With PipeTagFirst 12 and PipeTagLast
                ' 5, the last pipe is listed first.
                If .NumPipes > 1 Then
                    If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then
                        'need to find flow in which direction, is the first in the path furthest from first node
                        If .PipeTagFirst < .PipeTagLast Then
                            GRD_GradelinePipes.ComboList = PipeObj(.PipeIndexFirst).NumberAndName(False, 1, True) & ComboDelim & PipeObj(.PipeIndexLast).NumberAndName(False, 1, True)
                        Else
                            GRD_GradelinePipes.ComboList = PipeObj(.PipeIndexLast).NumberAndName(False, 1, True) & ComboDelim & PipeObj(.PipeIndexFirst).NumberAndName(False, 1, True)
                        End If
                    End If
                Else
                    ' For a single-pipe path the choices are the two raw tags as text, smaller
                    ' first, for example "3|7".
                    If .PipeTagFirst < .PipeTagLast Then
                        GRD_GradelinePipes.ComboList = _
                            ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagFirst) & ComboDelim & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagLast)
                    Else
                        GRD_GradelinePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagLast) & ComboDelim & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagFirst)
                    End If
                End If
            End With
            ' This runs for every row that has a flow path, including the multi-pipe case where no
            ' list was built.
            DirtySet = True
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Profile Disabled Local Pipes"

    ''' <summary>
    ''' Used only in profile mode. It shows the note when any listed pipe name starts with "*". It
    ''' never hides the label.
    ''' </summary>
    Sub ProfileDisabledPipesCheck()
        'if there are disabled pipes, also show profile for these pipes with '*' next to the name.
        Dim DisabledPipesExist As Boolean

        If FormUsageType = formusageEnum.formusageGraphProfile Then
            For i = 0 To chklst_ProfilePipes.Items.Count - 1
                If chklst_ProfilePipes.Items(i).Name.ToString.Substring(0, 1) = "*" Then
                    DisabledPipesExist = True
                End If
            Next

            If DisabledPipesExist Then
                lbl_Error.Text = "* = Pipes with incomplete data. Select 'All station Output' in Output Pipe Stations panel in Analysis Setup to enable pipes when animating using the output file."
                lbl_Error.Visible = True
            End If
        End If
    End Sub

#End Region

#Region "ShowGraphTypes"

    ''' <summary>
    ''' GraphType holds the same integer values as formusageEnum; the method does not change it even
    ''' though it is passed ByRef.
    ''' </summary>
    Friend Sub ShowGraphTypes(ByRef GraphType As Integer)

        ' The second Select tests mFormUsageType against formusageEnum members, so the enum values
        ' must match the integer cases in the first Select.
        mFormUsageType = GraphType

        'First set convenient pointers to the currently selected units
        Dim xu As String
        Dim yu As String
        ' The current units are captured before the lists are reloaded, so the old choice can be
        ' restored afterwards. Cases 0 and 9 read Y in a different way from the others, and Case
        ' Else leaves xu and yu as Nothing.
        Select Case GraphType
            Case 0
                xu = cmb_PvSXUnits.AFTListSelectedNameText
                yu = cmb_PvSYUnits.AFTListSelectedNameText
            Case 1
                xu = cmb_SystemXUnits.AFTListSelectedNameText
                yu = cmb_SystemYUnits.Text
            Case 2
                xu = cmb_TransientPipeXUnits.AFTListSelectedNameText
                yu = cmb_TransientPipeYUnits.Text
            Case 3
                xu = cmb_TransientJunctionsXUnits.AFTListSelectedNameText
                yu = cmb_TransientJunctionsYUnits.Text
            Case 4
                xu = cmb_ProfileXUnits.AFTListSelectedNameText
                yu = cmb_ProfileYUnits.Text
            Case 5
                xu = cmb_GradelineXUnits.AFTListSelectedNameText
                yu = cmb_GradelineYUnits.Text
            Case 6
                xu = cmb_SolutionsXUnits.AFTListSelectedNameText
                yu = cmb_SolutionsYUnits.Text
            Case 7
                xu = cmb_XTSXUnits.AFTListSelectedNameText
                yu = cmb_XTSYUnits.Text
            Case 8
                xu = cmb_SlurryXUnits.AFTListSelectedNameText
                yu = cmb_SlurryYUnits.Text
            Case 9
                xu = cmb_XUnits_Forces.Text
                yu = cmb_YUnits_Forces.Text
            Case Else
        End Select

        Select Case mFormUsageType
            ' Fixed choices are added only when missing, so calling this again never duplicates
            ' them.
            Case formusageEnum.formusagePumpSystemCurve
                'pump system curve

                If Not cmb_PvSGenerationMethod.Items.Contains("Enhanced (Proportional Flow and Additive Head)") Then _
                    cmb_PvSGenerationMethod.Items.Add("Enhanced (Proportional Flow and Additive Head)")
                If Not cmb_PvSGenerationMethod.Items.Contains("Traditional (Equal Flow Split Through Pumps)") Then _
                    cmb_PvSGenerationMethod.Items.Add("Traditional (Equal Flow Split Through Pumps)")

                If Not cmb_PVSFlowType.Items.Contains("Volumetric") Then _
                    cmb_PVSFlowType.Items.Add("Volumetric")
                If Not cmb_PVSFlowType.Items.Contains("Mass") Then _
                    cmb_PVSFlowType.Items.Add("Mass")

                If Not cmb_PvSPressureType.Items.Contains("Head") Then _
                    cmb_PvSPressureType.Items.Add("Head")
                If Not cmb_PvSPressureType.Items.Contains("Pressure") Then _
                    cmb_PvSPressureType.Items.Add("Pressure")

                ' The curve-type list is rebuilt on every call because its choices depend on pump
                ' counts. Composite types need more than one pump with flow, and Interstage Bleed
                ' also needs at least one multistage pair.
                cmb_PvSCurveType.Items.Clear()

                cmb_PvSCurveType.Items.Add("Single")
                If NumPumpsWithFlow > 1 Then
                    cmb_PvSCurveType.Items.Add("Parallel (Composite)")
                    cmb_PvSCurveType.Items.Add("Series (Composite)")
                    If NumPumpsMultistagePairs > 0 Then cmb_PvSCurveType.Items.Add("Interstage Bleed")
                End If
                ' Curve type goes back to Single on every call, even after the first-time defaults
                ' are set.
                cmb_PvSCurveType.SelectedIndex = 0

                '--For new comboboxes, init the selected index the first time in--
                If Not PVSInit Then
                    ' PVSInit limits these defaults to the first visit. When GetAppNumber returns
                    ' 6, index 1 is chosen in each box, which is the second item added above.
                    If GetAppNumber("") = 6 Then
                        cmb_PvSGenerationMethod.SelectedIndex = 1
                        cmb_PVSFlowType.SelectedIndex = 1
                        cmb_PvSPressureType.SelectedIndex = 1
                        cmb_PvSCurveType.SelectedIndex = 0
                    Else
                        cmb_PvSGenerationMethod.SelectedIndex = 0
                        cmb_PVSFlowType.SelectedIndex = 0
                        cmb_PvSPressureType.SelectedIndex = 0
                        cmb_PvSCurveType.SelectedIndex = 0
                    End If
                    PVSInit = True
                End If

            ' Unlike the pump case, these selections are reset on every call.
            Case formusageEnum.formusageGraphSystemCurve
                'system curve

                If Not cmb_SystemFlowType.Items.Contains("Volumetric") Then _
                    cmb_SystemFlowType.Items.Add("Volumetric")
                If Not cmb_SystemFlowType.Items.Contains("Mass") Then _
                    cmb_SystemFlowType.Items.Add("Mass")

                If Not cmb_SystemPressureType.Items.Contains("Head") Then _
                    cmb_SystemPressureType.Items.Add("Head")
                If Not cmb_SystemPressureType.Items.Contains("Pressure") Then _
                    cmb_SystemPressureType.Items.Add("Pressure")

                If Not cmb_SystemSearchMethod.Items.Contains("Interpolation (recommended)") Then _
                    cmb_SystemSearchMethod.Items.Add("Interpolation (recommended)")
                If Not cmb_SystemSearchMethod.Items.Contains("Incremental") Then _
                    cmb_SystemSearchMethod.Items.Add("Incremental")

                ' When GetAppNumber returns 6, mass flow and pressure are forced, the two type
                ' boxes are swapped for fixed labels, and the unit boxes fill the freed space.
                If GetAppNumber("") = 6 Then
                    cmb_SystemFlowType.SelectedIndex = 1
                    cmb_SystemPressureType.SelectedIndex = 1
                    cmb_SystemSearchMethod.SelectedIndex = 0
                    cmb_SystemFlowType.Visible = False
                    lbl_SystemFlowType.Visible = True
                    lbl_SystemFlowType.Text = "Mass Flow Rate Units:"
                    cmb_SystemPressureType.Visible = False
                    lbl_SystemPressureType.Visible = True
                    lbl_SystemPressureType.Text = "Pressure Loss Units:"
                    cmb_SystemXUnits.Dock = DockStyle.Fill
                    cmb_SystemYUnits.Dock = DockStyle.Fill
                Else
                    cmb_SystemFlowType.SelectedIndex = 0
                    cmb_SystemPressureType.SelectedIndex = 0
                    cmb_SystemSearchMethod.SelectedIndex = 0
                End If

            Case formusageEnum.formusageTransientWHPipeData
                'transient pipe data
                Load_Time_Units(cmb_TransientPipeXUnits)
                ' Time units are reloaded on every call, and the earlier choice is restored only
                ' if it is still in the list.
                If UnitsExist(xu) Then Change_ComboBox_ListIndex(cmb_TransientPipeXUnits, xu, False, False, False)

            Case formusageEnum.formusageTransientWHJctData
                'transient junction data
                Load_Time_Units(cmb_TransientJunctionsXUnits)
                If UnitsExist(xu) Then Change_ComboBox_ListIndex(cmb_TransientJunctionsXUnits, xu, False, False, False)

            ' The profile setup reloads length units, then calls the parameter change handler for
            ' both the Y and Y2 boxes with no event args, so dependent controls follow the current
            ' selections.
            Case formusageEnum.formusageGraphProfile
                'profile graph
                SetupProfileGrid()

                Load_Length_Units(cmb_ProfileXUnits)
                If UnitsExist(xu) Then Change_ComboBox_ListIndex(cmb_ProfileXUnits, xu, False, False, False)

                lbl_ProfileXUnits.Text = "Length Units:"
                cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParameters, Nothing)
                cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParametersY2, Nothing)

                ProfileDisabledPipesCheck()

            Case formusageEnum.formusageGraphGradeline
                'gradeline
                Dim fLoadbasevolume As Boolean = False
                ' fLoadbasevolume is always False on this path.
                SetupGradelineGrid(fLoadbasevolume)

                ' Gradeline unit lists load only when empty, and both axes use length units, so a
                ' unit chosen earlier stays in the list.
                If cmb_GradelineXUnits.Items.Count = 0 Then
                    Load_Length_Units(cmb_GradelineXUnits)
                End If
                If cmb_GradelineYUnits.Items.Count = 0 Then
                    Load_Length_Units(cmb_GradelineYUnits)
                End If
                If UnitsExist(xu) Then Change_ComboBox_ListIndex(cmb_GradelineXUnits, xu, False, False, False)
                If UnitsExist(yu) Then Change_ComboBox_ListIndex(cmb_GradelineYUnits, yu, False, False, False)
                lbl_GradelineXUnits.Text = "Length Units"
                lbl_GradelineYUnits.Text = "Gradeline Units:"
            ' The filter and parameter return to their first entries on each call.
            Case formusageEnum.formusageGraphSolutions
                'the pressure,flow,reynolds,headloss runs available
                cmb_SolutionsComponentsFilter.SelectedIndex = 0
                cmb_SolutionsParameter.SelectedIndex = 0

            Case formusageEnum.formusageTransientXTSData
                Load_Time_Units(cmb_XTSXUnits)
                ' DisplayMember must be "Name" so the list shows unit names.
                cmb_XTSXUnits.DisplayMember = "Name"
                If UnitsExist(xu) Then Change_ComboBox_ListIndex(cmb_XTSXUnits, xu, False, False, False)

            ' A slurry system curve does no setup here, but it still selects its tab and validates
            ' below.
            Case formusageEnum.formusageGraphSlurrySystemCurve
            Case formusageEnum.formusageTransientWHForceData
                'transient wh force data
                Load_Time_Units(cmb_XUnits_Forces)
                If UnitsExist(xu) Then Change_ComboBox_ListIndex(cmb_XUnits_Forces, xu, False, False, False)
                lbl_ForcesXUnits.Text = "Time Units:"

                Load_Force_Units(cmb_YUnits_Forces)
                If UnitsExist(yu) Then Change_ComboBox_ListIndex(cmb_YUnits_Forces, yu, False, False, False)

                Load_Force_Units(cmb_YUnits_ForcesY2)
                ' Inserting at 0 and then selecting by value -1 picks the "none" item, whatever
                ' the force list holds.
                cmb_YUnits_ForcesY2.AFTList.Insert(0, New AFTListPairItem("none", "none", -1))
                cmb_YUnits_ForcesY2.AFTListSetSelectedItem(-1, True)

                With Me.GRD_ForcesGraphData
                    ' Selects the first data cell only when the grid has a row beyond the header.
                    If .Rows > 1 Then .Select(1, 1)
                End With

            Case Else
        End Select

        ' GraphType is used directly as the tab page index.
        tab_Specs.SelectedTabPageIndex = GraphType

        ' Validation runs last, after every control for this graph type has been set.
        ValidateMe()
    End Sub


#End Region


#Region "TransientOutput Info helper vars and functions"


    ''' <summary>
    ''' Caches a scenario's transient output data so the check functions can compare it with the
    ''' current model without reopening the file.
    ''' </summary>
    Public Sub TransientOutInfoAdd(ByVal idx As Integer)
        'checks to see if there is a transient output info added to the graph transient info list yet,
        'if not, it adds one to the appropriate list based on idx
        If FORMGraph.GraphGrTransObj.TransOutInfoPipes.ContainsKey(idx) Then Exit Sub 'Already added

        'load this transient output file
        TransOutFile.OpenFile(False, idx, False, False)
        ' Finally closes the output file even when a copy step throws.
        Try
        ' Each table and list is copied into a new collection, so the cached data stays valid
        ' after the file is closed or another scenario is opened.
        FORMGraph.GraphGrTransObj.TransOutInfoPipes.Add(idx, New Dictionary(Of Integer, Integer)(TransOutFile.PipeTagTable))
        FORMGraph.GraphGrTransObj.TransOutInfoJcts.Add(idx, New Dictionary(Of Integer, Integer)(TransOutFile.JctTagTable))
        FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType.Add(idx, New List(Of Integer))
        FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType(idx).AddRange(TransOutFile.PipeTransWHOutType)
        FORMGraph.GraphGrTransObj.PipeNumComputeSec.Add(idx, New List(Of Integer))
        FORMGraph.GraphGrTransObj.PipeNumComputeSec(idx).AddRange(TransOutFile.PipeNumComputeSec)

        Dim transInfo As GraphTransient.TransientInfo = Nothing
        transInfo = New GraphTransient.TransientInfo
        ' These time settings are what DoesTransFileMatchCurrentTimeParams later compares with the
        ' current transient settings.
        transInfo.Frequency = TransOutFile.GetFrequencyForData
        transInfo.NumberOfTimeSteps = TransOutFile.GetNumberOfTimeSteps
        transInfo.StartTimeSeconds = TransOutFile.GetStartTimeSecondsForData
        transInfo.StopTimeSeconds = TransOutFile.GetStopTimeSecondsForData
        transInfo.TimeStepSeconds = TransOutFile.GetTimeStepSecondsForData
        transInfo.XTSFlag = TransOutFile.XTSFlag
        FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo.Add(idx, transInfo)

        Finally
            TransOutFile.CloseFile(False)
        End Try
    End Sub

    ''' <summary>
    ''' This removes the pipe, compute-section, junction, output-type and transient-info entries
    ''' for idx, so that scenario can be added again.
    ''' </summary>
    Public Sub TranOutInfoClear(ByVal idx As Integer)
        If FORMGraph.GraphGrTransObj.TransOutInfoPipes.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.TransOutInfoPipes.Remove(idx)
        If FORMGraph.GraphGrTransObj.PipeNumComputeSec.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.PipeNumComputeSec.Remove(idx)
        If FORMGraph.GraphGrTransObj.TransOutInfoJcts.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.TransOutInfoJcts.Remove(idx)
        If FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType.Remove(idx)
        If FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo.Remove(idx)
    End Sub

    ''' <summary>
    ''' Removes all scenarios from the same five dictionaries that TransientOutInfoAdd fills.
    ''' </summary>
    Public Sub TransOutInfoClear()
        FORMGraph.GraphGrTransObj.TransOutInfoPipes.Clear()
        FORMGraph.GraphGrTransObj.PipeNumComputeSec.Clear()
        FORMGraph.GraphGrTransObj.TransOutInfoJcts.Clear()
        FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType.Clear()
        FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo.Clear()
    End Sub

    ''' <summary>
    ''' Returns "" when every pipe matches, a list such as "P2, P9" for pipes that do not, or
    ''' "Error" when any lookup throws.
    ''' </summary>
    Public Function TransientOutInfoPipeSectionCheck(ByVal ScenarioIDX As Integer, ByVal checklist As List(Of Integer), ByVal AllPipesInletOutletOnly As Boolean) As String
        'This checks the transient output info to see if it exists for the pipes in the check list and that the number
        'of sections match that in the current solution. 
        'if checklist has 1,2,3,4 then it will check to see if transient output info exists for pipes 1,2,3,4
        'if TransOutFile exists for those pipes then Check to see if the sections match
        'return of "" means everything is a match
        Try
            Dim retStr As String = ""
            Dim currentNumSections As Integer
            Dim currentNumComputeSec As Integer
            Dim pipeidx As Integer

            ' The current scenario is treated as matching without any check.
            If ScenarioIDX = ScenarioMgr.CurrentNumber Then Return ""
            For Each pipeTag As Integer In checklist
                pipeidx = PipeIndexFromTag(pipeTag)
                ' The tag table copied from the output file maps a pipe tag to that pipe's
                ' position in the file's per-pipe lists. That position, not the tag, indexes the
                ' output-type and compute-section lists below. A tag or scenario missing from
                ' these dictionaries throws, and the Catch then makes the function return
                ' "Error" instead of a list of pipes.
                currentNumComputeSec = FORMGraph.GraphGrTransObj.TransOutInfoPipes(ScenarioIDX)(pipeTag)
                ' In inlet/outlet-only mode, a pipe is listed only when its cached output type is
                ' 4 or 5, and the section check is skipped.
                If AllPipesInletOutletOnly Then
                    Select Case FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType(ScenarioIDX)(currentNumComputeSec)
                        Case 4, 5
                            retStr &= "P" & pipeTag & ", "
                        Case Else
                    End Select
                    Continue For
                End If
                'the transient output type and the number sections must match for all pipes
                If PipeObj(pipeidx).TransientOutputType = FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType(ScenarioIDX)(currentNumComputeSec) Then
                    'type is a match, now check the sections
                    If PipeObj(pipeidx).NSections = FORMGraph.GraphGrTransObj.PipeNumComputeSec(ScenarioIDX)(currentNumComputeSec) Then
                        'OK all matches
                    Else  'sections do not match
                        retStr &= "P" & pipeTag & ", "
                    End If
                Else
                    'not even the output type is a match
                    retStr &= "P" & pipeTag & ", "
                End If
            Next

            ' Removes the trailing ", ", so "P2, P9, " becomes "P2, P9".
            If retStr <> "" Then retStr = retStr.Substring(0, retStr.Length - 2)

            Return retStr
        Catch ex As Exception
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' The cached times are stored in seconds, so start and stop are scaled by the unit factor. For
    ''' example, with a factor of 60 and a start time of 2, the cached start must be exactly 120. A
    ''' scenario that was never cached throws, and the function returns False.
    ''' </summary>
    Public Function DoesTransFileMatchCurrentTimeParams(ByVal IDX As Integer) As Boolean
        Try
            ' Convert_To_seconds gives the number of seconds per current time unit.
            Dim tUnit As Single = Convert_To_seconds(TransientControl.TimeUnits)
            If FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).Frequency = TransientControl.Frequency And
                FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).NumberOfTimeSteps = TransientControl.TotalTimeSteps And
                FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).StartTimeSeconds = TransientControl.StartTime * tUnit And
                FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).StopTimeSeconds = TransientControl.StopTime * tUnit And
                FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).TimeStepSeconds = TransientControl.TimeStepSeconds Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when every tag is present, a list such as "J3, J8" for missing tags, or "Error"
    ''' for an unsupported type or a failed lookup.
    ''' </summary>
    Public Function TransientOutInfoObjectCheck(ByVal ScenarioIDX As Integer, ByVal objectType As TransObjTypeEnum, ByVal checklist As List(Of Integer)) As String
        'This checks the transient output info to see if it exists for the desired objects in the check list
        'if checklist has 1,2,3,4 (Pipe, Junction tags) then it will check to see transOutInfo has those objects

        Try
            Dim retStr As String = ""
            Dim dict As Dictionary(Of Integer, Dictionary(Of Integer, Integer))
            Dim shapeRef As String

            ' The prefix letter and the dictionary are chosen together. Any type that is not a
            ' junction falls to the pipe branch before the next line checks the type.
            If objectType = TransObjTypeEnum.TransObjTypeJct Then dict = FORMGraph.GraphGrTransObj.TransOutInfoJcts : shapeRef = "J" Else dict = FORMGraph.GraphGrTransObj.TransOutInfoPipes : shapeRef = "P"
            ' Only pipe and junction types are accepted; any other type returns "Error" before the
            ' loop runs.
            If objectType <> TransObjTypeEnum.TransObjTypeJct And objectType <> TransObjTypeEnum.TransObjTypePipe Then Return "Error"

            For Each objTag As Integer In checklist
                ' A tag missing from the scenario's table is listed, for example "J3, J8". A
                ' scenario that was never added throws, so the function returns "Error".
                If dict(ScenarioIDX).ContainsKey(objTag) Then 'ok
                Else
                    retStr &= shapeRef & objTag & ", "
                End If
            Next

            ' Removes the trailing ", " left by the last tag in the list.
            If retStr <> "" Then retStr = retStr.Substring(0, retStr.Length - 2)

            Return retStr
        Catch ex As Exception
            Return "Error"
        End Try
    End Function
#End Region

End Class
