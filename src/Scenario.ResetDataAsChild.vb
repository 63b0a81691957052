' Re-bases a scenario under a new parent scenario and copies selected stored settings from that
' parent. ResetDataAsChildOf rebuilds the junction and pipe tag/data lists. It merges each of the
' scenario's own records with the matching parent record and adds DELETED records for parent
' objects the scenario lacks. Outside data conversion it then points Parent at the new parent,
' renames the scenario and refreshes its stored category data. SendDataToReadMod pushes one stored
' category of lines out by a numeric type code. SetOutputDataSameAsParent copies output display
' lists and report options from the stored parent output data, section by section, while
' GetGroupEnumFromVRFileKey maps a file key to an output parameter group.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Partial Friend Class Scenario

    ''' <summary>
    ''' Name the scenario is renamed to at the end of ResetDataAsChildOf; it is copied into a local
    ''' string before being passed to RenameScenario.
    ''' </summary>
    Friend Name As String

    ''' <summary>
    ''' Matching ignores case because the key is upper-cased first, and a Nothing key would throw on
    ''' ToUpper. The steady and transient heat-transfer keys both map to paramGroupPipeHT, and the
    ''' steady and transient sizing keys both map to paramGroupPipeSizing, so the mapping is not
    ''' one-to-one.
    ''' </summary>
    Private Function GetGroupEnumFromVRFileKey(ByVal FileKey As String) As ComponentData.OutputParamGroupEnum

        Select Case FileKey.ToUpper()
            Case "VRPIPEOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPipe
            Case "VRJCTOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupJct
            Case "VRPIPEHEATTRANSFEROUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPipeHT
            Case "VRPIPESLURRYOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupSlurry
            Case "VRPIPESIZINGOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPipeSizing
            Case "VRPIPEDROUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPipeDR
            Case "VRJCTDROUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupJctDR
            Case "VRPUMPOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPmpSmry
            Case "VRPUMPDROUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPmpDR
            Case "VRVALVEOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupValveSmry
            Case "VRVALVEDROUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupVlvDR
            Case "VRHEXOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupHexSmry
            Case "VRTANKOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupTankSmry
            Case "VRTRANSIENTPIPEOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPipeTransient
            Case "VRTRANSIENTPIPEHEATTRANSFEROUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPipeHT
            Case "VRTRANSIENTPIPESLURRYOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupSlurryTransient
            Case "VRTRANSIENTPIPESIZINGOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPipeSizing
            Case "VRTRANSIENTJCTOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupJctTransient
            Case "VRTRANSIENTPUMPOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupPmpTransient
            Case "VRTRANSIENTVALVEOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupValveTransient
            Case "VRTRANSIENTHEXOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupHexTransient
            Case "VRTRANSIENTTANKOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupTankTransient
            Case "VRTRANSIENTFORCESOUTPUT"
                Return ComponentData.OutputParamGroupEnum.paramGroupForces
        End Select

        ' Keys not listed fall through to -1, which Option Strict Off lets the function return as
        ' the enum type, so a caller can recognise an unknown key by comparing with -1.
        Return -1

    End Function

    ''' <summary>
    ''' NewParentIndex selects the new parent in ScenarioMgr. When ConvertingData is True, the bulk
    ''' load, the parent data build and the final rename and refresh block are all skipped. Only the
    ''' junction and pipe lists are rebuilt, against whatever parent data ScenarioMgr already holds.
    ''' </summary>
    Friend Sub ResetDataAsChildOf(ByRef NewParentIndex As Integer, ByRef CalledFromScenarioManagerForm As Boolean, ByRef ConvertingData As Boolean)

        ' In EXE mode a failing statement is skipped and execution carries on with the next one.
        If EXE_Mode Then On Error Resume Next

        Dim ObjTag As Integer
        Dim ReturnStatus As Integer
        Dim LoadStatus As String

        Dim ParentJctData As String
        Dim NumParentJcts As Integer
        Dim NumParentPipes As Integer
        Dim j As Integer, i As Integer
        Dim ScenarioJctData As String

        Dim JctUpdated() As Boolean

        If Not ConvertingData Then LoadStatus = LoadScenario(False) 'make sure all bulk data is loaded
        If Not ConvertingData Then
            ' NumParentJcts and NumParentPipes are passed to SetFullDataStrings and then serve as
            ' the bounds of the two scenario loops below. BuildParentData prepares the parent
            ' records that FindParentArrayIndex and GetParentJctInfo/GetParentPipeInfo read.
            SetFullDataStrings(NumParentJcts, NumParentPipes, False, appNumbers.appNumberImpulse, GetAppVersion(""), False)
            ScenarioMgr.BuildParentData(NewParentIndex, True)
        Else
            ' During conversion the loop bounds are the scenario's own total counts.
            NumParentJcts = NumScenarioJctsTotal
            NumParentPipes = NumScenarioPipesTotal
        End If

        ' The junction tag and data lists are rebuilt from empty, so every entry comes from the
        ' two loops below.
        ClearScenarioJctTagLists()

        ' JctUpdated has upper bound NumParentJcts and is indexed by 1-based parent position. It
        ' marks which parent junctions matched a scenario junction, so the second loop can emit
        ' records for the rest.
        ReDim JctUpdated(ScenarioMgr.NumParentJcts)
        For j = 0 To NumParentJcts - 1
            ' DoEvents lets the cancel form process clicks. A Cancel result exits at once, leaving
            ' the lists holding only the entries added so far and skipping the pipe pass, the
            ' rename and the refresh.
            System.Windows.Forms.Application.DoEvents()
            If Not FormCancelGlobal Is Nothing Then
                If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            End If
            ScenarioJctData = mvarScenarioJctDataTotal(j)
            ObjTag = GetObjTag(1, ScenarioJctData)

            ' Type code 1 selects junctions. A result above 0 is the 1-based parent position; any
            ' other result means no parent counterpart, and the scenario's own record is kept as
            ' is.
            i = ScenarioMgr.FindParentArrayIndex(1, ObjTag)
            If i > 0 Then
                'parent junction found
                ScenarioMgr.GetParentJctInfo(i, ObjTag, ParentJctData)
                ' Mode 2 merges the parent record into this scenario's record. An empty result
                ' drops the junction, because only non-empty records are added below.
                ScenarioJctData = ScenarioMgr.BuildJctScenarioData(2, ParentJctData, ScenarioJctData, "")
                JctUpdated(i) = True
            End If

            ' Tag and data are always added together, so both lists stay the same length and
            ' aligned by position.
            If ScenarioJctData.Length > 0 Then
                mvarScenarioJctTagsList.Add(ObjTag)
                mvarScenarioJctDataList.Add(ScenarioJctData)
            End If
        Next j

        For j = 1 To ScenarioMgr.NumParentJcts
            'now for junctions not in the scenario
            If Not JctUpdated(j) Then
                ScenarioMgr.GetParentJctInfo(j, ObjTag, ParentJctData)
                ' For parent data "A,B,C,D,E,F", the first two steps give index 4, so the record
                ' starts "DELETED,A,B,". The next steps skip C and D, start at E and stop before
                ' the following comma, giving "DELETED,A,B,E". The parent record needs a comma
                ' after its fifth field for this slicing.
                Dim index As Integer = ParentJctData.IndexOf(",") + 1
                index = ParentJctData.IndexOf(",", index) + 1
                ScenarioJctData = "DELETED," & ParentJctData.Substring(0, index)
                index = ParentJctData.IndexOf(",", index) + 1
                index = ParentJctData.IndexOf(",", index) + 1
                Dim start As Integer = index
                index = ParentJctData.IndexOf(",", index) - 1
                ScenarioJctData &= ParentJctData.Substring(start, index - start + 1)
                mvarScenarioJctTagsList.Add(ObjTag)
                mvarScenarioJctDataList.Add(ScenarioJctData)
            End If
        Next j

        Array.Clear(JctUpdated, 0, JctUpdated.Length)

        ClearScenarioPipeTagLists()
        ' The same flag array is reused for pipes, resized to the parent pipe count.
        ReDim JctUpdated(ScenarioMgr.NumParentPipes)
        For j = 0 To NumParentPipes - 1
            System.Windows.Forms.Application.DoEvents()
            If Not FormCancelGlobal Is Nothing Then
                If FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            End If
            ScenarioJctData = mvarScenarioPipeDataTotal(j)
            ' Type code 2 selects pipes in GetObjTag and FindParentArrayIndex, where 1 selected
            ' junctions above.
            ObjTag = GetObjTag(2, ScenarioJctData)

            i = ScenarioMgr.FindParentArrayIndex(2, ObjTag)
            If i > 0 Then
                'parent pipe found
                ScenarioMgr.GetParentPipeInfo(i, ObjTag, ParentJctData)
                ' The pipe merge also uses mode 2, with the current application number and the
                ' remaining options fixed.
                ScenarioJctData = ScenarioMgr.BuildPipeScenarioData(2, ParentJctData, ScenarioJctData, "", False, appNumbers.appNumberCurrent, 0)
                JctUpdated(i) = True
            End If

            ' As for junctions, only non-empty merged pipe records are kept, and tag and data stay
            ' aligned.
            If ScenarioJctData.Length > 0 Then
                mvarScenarioPipeTagsList.Add(ObjTag)
                mvarScenarioPipeDataList.Add(ScenarioJctData)
            End If
        Next j

        For j = 1 To ScenarioMgr.NumParentPipes
            'now for pipes not in the scenario
            If Not JctUpdated(j) Then
                ScenarioMgr.GetParentPipeInfo(j, ObjTag, ParentJctData)
                ' Pipe deletion records keep only the first two fields. For "A,B,C" the second
                ' comma is at index 3, so Substring(0, 3) gives "A,B" and the record is
                ' "DELETED,A,B". At least two commas are needed.
                Dim index As Integer = ParentJctData.IndexOf(",") + 1
                index = ParentJctData.IndexOf(",", index)
                ScenarioJctData = "DELETED," & ParentJctData.Substring(0, index)
                mvarScenarioPipeTagsList.Add(ObjTag)
                mvarScenarioPipeDataList.Add(ScenarioJctData)
            End If
        Next j

        Array.Clear(JctUpdated, 0, JctUpdated.Length)

        If Not ConvertingData Then
            ' The scenario's index is taken from its current FullPath before Parent changes and
            ' before the rename runs.
            i = ScenarioMgr.GetScenarioIndex(FullPath)
            Parent = ScenarioMgr.Scenario(NewParentIndex).FullPath

            ' The scenario is renamed to its existing Name, passing on the caller's form flag.
            ScenarioJctData = Name
            ReturnStatus = ScenarioMgr.RenameScenario(i, ScenarioJctData, CalledFromScenarioManagerForm, True, True)

            ' After BuildScenarioUDTs, the junction deltas held in ComponentData are copied
            ' 1-based into this scenario. With zero deltas the array still gets upper bound 5, so
            ' it is never left unallocated.
            BuildScenarioUDTs(False)
            NumScenarioJctDeltas = ComponentData.NumJctDeltas
            If NumScenarioJctDeltas > 0 Then
                ReDim ScenarioJctDeltas(NumScenarioJctDeltas)
            Else
                ReDim ScenarioJctDeltas(5)
            End If
            For j = 1 To ComponentData.NumJctDeltas
                ScenarioJctDeltas(j) = ComponentData.JctDeltas(j)
            Next j

            ' Each stored category is refreshed in turn, and the settings, output and other stores
            ' all follow the new parent; converting runs skip every one of these.
            UpdateCurrentScenarioSysProps(False)
            UpdateCurrentScenarioSettings(False)
            UpdateCurrentScenarioOutputData(False)
            UpdateCurrentScenarioSectioning(False)
            UpdateCurrentScenarioTransientControl(False)
            UpdateCurrentScenarioPFAParameters(False)
            UpdateCurrentScenarioVRControl(False)
            UpdateCurrentScenarioDBConnections(False)
            UpdateCurrentScenarioExcelExportApplyInfo(False)
            UpdateCurrentScenarioGroups(False)
        End If

    End Sub


    ''' <summary>
    ''' Each case passes a stored line count with its matching data store, for example -3 sends the
    ''' force set lines and -5 the Excel export apply lines. Codes with no Case, such as 3 or -4,
    ''' send nothing.
    ''' </summary>
    Friend Sub SendDataToReadMod(ByRef DataType As Integer)

        If EXE_Mode Then On Error Resume Next

        Select Case DataType
            Case 2 'system properties
                PutLinesStoredAsDictionary(NumSysPropLines, mvarSysPropData)
            Case 0 'under program setting menu item
                PutLinesStoredAsDictionary(NumSettingsLines, mvarSettingsData)
            Case 1 'under program setting menu item
                PutLinesStoredAsDictionary(NumOutputLines, mvarOutputData)
            Case 8 'Sectioning
                PutLinesStoredAsDictionary(NumSectioningLines, mvarSectioningData)
            Case 5 'transient dialogs
                PutLinesStoredAsDictionary(NumTransientControlLines, mvarTransientControlData)
            Case 9
                PutLinesStoredAsDictionary(NumPFAParameterLines, mvarPFAParameterData)
            Case -1
                PutLinesStoredAsDictionary(NumDBConnectionLines, mvarDBConnection)
            Case -2
                PutLinesStoredAsDictionary(NumVRLines, mvarVRData)
            Case -3
                PutLinesStoredAsDictionary(NumForceSetDataLines, mvarForceSetData)
            Case -5
                PutLinesStoredAsDictionary(NumExcelExportApplyLines, mvarExcelExportApplyData)
        End Select

    End Sub


    Friend Sub ConvertCostSettings(ByRef OldCSTModuleSet As Boolean)


    End Sub


    ''' <summary>
    ''' CopyLevel 0 copies every section below. Any other value copies only its own section: 1 pipe,
    ''' 2 junction, 3 and 4 their transient lists, 5 pump, 6 valve, 15 forces, 11 general options,
    ''' 12 report settings, 14 slurry. A value with no section, such as 7, copies nothing.
    ''' </summary>
    Friend Sub SetOutputDataSameAsParent(ByRef CopyLevel As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        ' Each display list is re-dimensioned to the parent's count and filled 1-based, leaving
        ' element 0 unused; ParamID and units are copied and GridColumn is reset to 0. For
        ' example, a parent NumPipeParamsUsed of 3 gives DisplayOrderPipe bounds 0 to 3, with
        ' entries 1 to 3 copied, and a count of 0 leaves only element 0.
        With OutputData
            If CopyLevel = 1 Or CopyLevel = 0 Then
                .NumPipeParamsUsed = mvarParentOutputData.NumPipeParamsUsed
                ReDim .DisplayOrderPipe(.NumPipeParamsUsed)
                For i = 1 To .NumPipeParamsUsed
                    .DisplayOrderPipe(i).ParamID = mvarParentOutputData.DisplayOrderPipe(i).ParamID
                    .DisplayOrderPipe(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPipe(i).OutputDisplayUnits
                    .DisplayOrderPipe(i).GridColumn = 0
                Next i
            End If
            If CopyLevel = 2 Or CopyLevel = 0 Then
                .NumJctParamsUsed = mvarParentOutputData.NumJctParamsUsed
                ReDim .DisplayOrderJct(.NumJctParamsUsed)
                For i = 1 To .NumJctParamsUsed
                    .DisplayOrderJct(i).ParamID = mvarParentOutputData.DisplayOrderJct(i).ParamID
                    .DisplayOrderJct(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderJct(i).OutputDisplayUnits
                    .DisplayOrderJct(i).GridColumn = 0
                Next i
            End If
            If CopyLevel = 3 Or CopyLevel = 0 Then
                .NumPipeTransParamsUsed = mvarParentOutputData.NumPipeTransParamsUsed
                ReDim .DisplayOrderPipeTrans(.NumPipeTransParamsUsed)
                For i = 1 To .NumPipeTransParamsUsed
                    .DisplayOrderPipeTrans(i).ParamID = mvarParentOutputData.DisplayOrderPipeTrans(i).ParamID
                    .DisplayOrderPipeTrans(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits
                    .DisplayOrderPipeTrans(i).GridColumn = 0
                Next i
            End If
            If CopyLevel = 4 Or CopyLevel = 0 Then
                .NumJctTransParamsUsed = mvarParentOutputData.NumJctTransParamsUsed
                ReDim .DisplayOrderJctTrans(.NumJctTransParamsUsed)
                For i = 1 To .NumJctTransParamsUsed
                    .DisplayOrderJctTrans(i).ParamID = mvarParentOutputData.DisplayOrderJctTrans(i).ParamID
                    .DisplayOrderJctTrans(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderJctTrans(i).OutputDisplayUnits
                    .DisplayOrderJctTrans(i).GridColumn = 0
                Next i
            End If
            If CopyLevel = 5 Or CopyLevel = 0 Then
                .NumPumpSumParamsUsed = mvarParentOutputData.NumPumpSumParamsUsed
                ReDim .DisplayOrderPumpSum(.NumPumpSumParamsUsed)
                For i = 1 To .NumPumpSumParamsUsed
                    .DisplayOrderPumpSum(i).ParamID = mvarParentOutputData.DisplayOrderPumpSum(i).ParamID
                    .DisplayOrderPumpSum(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPumpSum(i).OutputDisplayUnits
                    .DisplayOrderPumpSum(i).GridColumn = 0
                Next i
                ' Level 5 also copies the pump transient list, so one level covers both pump
                ' lists.
                .NumPumpTransSumParamsUsed = mvarParentOutputData.NumPumpTransSumParamsUsed
                ReDim .DisplayOrderPumpTrans(.NumPumpTransSumParamsUsed)
                For i = 1 To .NumPumpTransSumParamsUsed
                    .DisplayOrderPumpTrans(i).ParamID = mvarParentOutputData.DisplayOrderPumpTrans(i).ParamID
                    .DisplayOrderPumpTrans(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderPumpTrans(i).OutputDisplayUnits
                    .DisplayOrderPumpTrans(i).GridColumn = 0
                Next i
            End If
            If CopyLevel = 6 Or CopyLevel = 0 Then
                .NumValveSumParamsUsed = mvarParentOutputData.NumValveSumParamsUsed
                ReDim .DisplayOrderValveSum(.NumValveSumParamsUsed)
                For i = 1 To .NumValveSumParamsUsed
                    .DisplayOrderValveSum(i).ParamID = mvarParentOutputData.DisplayOrderValveSum(i).ParamID
                    .DisplayOrderValveSum(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderValveSum(i).OutputDisplayUnits
                    .DisplayOrderValveSum(i).GridColumn = 0
                Next i
                ' Level 6 likewise copies the valve transient list along with the summary list.
                .NumValveTransSumParamsUsed = mvarParentOutputData.NumValveTransSumParamsUsed
                ReDim .DisplayOrderValveTrans(.NumValveTransSumParamsUsed)
                For i = 1 To .NumValveTransSumParamsUsed
                    .DisplayOrderValveTrans(i).ParamID = mvarParentOutputData.DisplayOrderValveTrans(i).ParamID
                    .DisplayOrderValveTrans(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderValveTrans(i).OutputDisplayUnits
                    .DisplayOrderValveTrans(i).GridColumn = 0
                Next i
            End If
            If CopyLevel = 15 Or CopyLevel = 0 Then
                .NumForceSumParamsUsed = mvarParentOutputData.NumForceSumParamsUsed
                ReDim .DisplayOrderForceSum(.NumForceSumParamsUsed)
                For i = 1 To .NumForceSumParamsUsed
                    .DisplayOrderForceSum(i).ParamID = mvarParentOutputData.DisplayOrderForceSum(i).ParamID
                    .DisplayOrderForceSum(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderForceSum(i).OutputDisplayUnits
                    .DisplayOrderForceSum(i).GridColumn = 0
                Next i
                ' The force level also carries the friction and momentum inclusion flags.
                .ForceIncFriction = mvarParentOutputData.ForceIncFriction
                .ForceIncMomemtum = mvarParentOutputData.ForceIncMomemtum
            End If
            ' Level 11 copies scalar options only, with no display lists.
            If CopyLevel = 11 Or CopyLevel = 0 Then
                .BalanceDetail = mvarParentOutputData.BalanceDetail
                .DetailedOptControls = mvarParentOutputData.DetailedOptControls
                .Title = mvarParentOutputData.Title
                .OutputReference = mvarParentOutputData.OutputReference
            End If
            If CopyLevel = 12 Or CopyLevel = 0 Then
                'report settings
                .WrapHeaders = mvarParentOutputData.WrapHeaders
                .Digits = mvarParentOutputData.Digits
                .Exponential = mvarParentOutputData.Exponential
                .DecAlign = mvarParentOutputData.DecAlign
                .Limit = mvarParentOutputData.Limit
                .OutputToPrinter = mvarParentOutputData.OutputToPrinter
                .OutputToFile = mvarParentOutputData.OutputToFile
                .AutoTransfer = mvarParentOutputData.AutoTransfer
                .XferValveState = mvarParentOutputData.XferValveState
                .SaveModel = mvarParentOutputData.SaveModel
                .TimeFormat = mvarParentOutputData.TimeFormat
                .DesignAlertReverseColors = mvarParentOutputData.DesignAlertReverseColors
                .DesignAlertBackColor = mvarParentOutputData.DesignAlertBackColor
                .DesignAlertForeColor = mvarParentOutputData.DesignAlertForeColor
                .HeaderColor = mvarParentOutputData.HeaderColor
                .FixedColColor = mvarParentOutputData.FixedColColor
                .ShowGridsBW = mvarParentOutputData.ShowGridsBW
                .ShowResultsDiagCol = mvarParentOutputData.ShowResultsDiagCol
                .NFPAGroupName = mvarParentOutputData.NFPAGroupName
                .MaxMinTransientType = mvarParentOutputData.MaxMinTransientType
                .MaxMesagesPerJct = mvarParentOutputData.MaxMesagesPerJct
            End If
            If CopyLevel = 14 Or CopyLevel = 0 Then
                .NumSlurryParamsUsed = mvarParentOutputData.NumSlurryParamsUsed
                ReDim .DisplayOrderSlurry(.NumSlurryParamsUsed)
                For i = 1 To .NumSlurryParamsUsed
                    .DisplayOrderSlurry(i).ParamID = mvarParentOutputData.DisplayOrderSlurry(i).ParamID
                    .DisplayOrderSlurry(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderSlurry(i).OutputDisplayUnits
                    .DisplayOrderSlurry(i).GridColumn = 0
                Next i
                ' The slurry transient list is copied only when XTSEnabled is set; otherwise the
                ' child's existing transient slurry list is left as it was, even at CopyLevel 0.
                If XTSEnabled Then
                    .NumSlurryTransParamsUsed = mvarParentOutputData.NumSlurryTransParamsUsed
                    ReDim .DisplayOrderSlurryTrans(.NumSlurryTransParamsUsed)
                    For i = 1 To .NumSlurryTransParamsUsed
                        .DisplayOrderSlurryTrans(i).ParamID = mvarParentOutputData.DisplayOrderSlurryTrans(i).ParamID
                        .DisplayOrderSlurryTrans(i).OutputDisplayUnits = mvarParentOutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits
                        .DisplayOrderSlurryTrans(i).GridColumn = 0
                    Next i
                End If
            End If
        End With

    End Sub


End Class
