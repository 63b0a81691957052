Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraTreeList.Nodes

Partial Module Output_Mod

#Region "Parameter Units"

#Region "New Parameter Units"



    ' Returns True if successful.
    ' CheckUnitsOnly = True causes a check to see if the current displayed untis match the default units with the current unit system.
    ' The CheckResult return value will be:
    ' 0 = units match the default units with the unit system (Metric or English).
    ' 1 = units do not match default units but match the units from the other unit system.
    ' 2 = unit match neither the default units and are not found in the opposite unit system.
    ' UnitSystem = 1 for English, 5 for SI metric, and 6 for MKS Metric. UnitSystem = 2 for other units.
    ' The CheckMetric variable is used to bypass storing a preference variable used by Units Forms.
    Friend Function ChangeOutputControl(Optional ByVal ShowUnitConfirm As Boolean = True, Optional ByVal TryToKeepCurrentUnits As Boolean = False, Optional ByVal CheckUnitsOnly As Boolean = False, Optional UnitSystemToCheck As Integer = 0, Optional ByVal CheckMetric As Boolean = False, Optional ByRef CheckResult As Integer = 0) As Boolean

        Dim AllOK As Boolean
        Dim ParamID As Integer
        Dim ii As Integer

        AllOK = True
        ' CheckResult is ByRef and reset here, so the caller's value is overwritten even when the
        ' dialog is cancelled. Across all seven groups it only rises. A 1 never replaces a 2, so
        ' the worst mismatch found is what comes back.
        CheckResult = 0

        Dim UnitsForm As New ApplyUnits_Form
        ' The preferred units are loaded before ShowDialog, so the user confirms against the
        ' current preferences.
        UnitsForm.LoadPreferredUnits()
        If ShowUnitConfirm Then
            UnitsForm.ShowDialog()
        Else
            ' With no dialog shown, the result is set to OK by hand so the update runs without
            ' user input.
            UnitsForm.DialogResult = DialogResult.OK
        End If
        ' A cancelled dialog returns False with no display units changed and CheckResult left at
        ' 0. The dialog is also shown in check mode when ShowUnitConfirm is True, and cancelling
        ' it skips the check.
        If CommonControls.FormWasCancelled(UnitsForm) = True Then
            AllOK = False
        Else
            ' One Try covers all seven groups and the time format after them. An exception stops
            ' at the failing entry and returns False, but units already changed in earlier entries
            ' and groups stay changed. The time format is only reached once every group has
            ' finished, and it is set in check mode as well.
            Try
                ' Pipe Parameters
                For ii = 1 To ComponentData.OutputData.NumPipeParamsUsed
                    ' Each DisplayOrder list is read from index 1 up to its used count, so a count
                    ' of 0 skips the group. A ParamID of 0 or less marks a slot with no parameter
                    ' and is skipped. A positive ID indexes the group's parameter table directly.
                    ParamID = ComponentData.OutputData.DisplayOrderPipe(ii).ParamID
                    If ParamID > 0 Then
                        With ComponentData.PipeOutputParams(ParamID)
                            ' Parameters that carry no units are skipped in both modes.
                            If .UsesUnits Then
                                If CheckUnitsOnly Then
                                    ' When these are strings, Option Compare Text makes the match
                                    ' ignore case. Check mode only reads the current units and
                                    ' never writes them. It also ignores which unit types were
                                    ' ticked in the dialog.
                                    If ComponentData.OutputData.DisplayOrderPipe(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                        ' Nothing to be done here as the current display units
                                        '   already match the default for the approriate unit system.
                                    ElseIf IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderPipe(ii).OutputDisplayUnits) Then
                                        ' Units do not match the default for the unit system but they exist in the other system.
                                        If CheckResult = 0 Then CheckResult = 1
                                    Else
                                        ' Units do not match the default for the unit system and they do not exist in the other system.
                                        CheckResult = 2
                                    End If
                                Else
                                    ' Only unit types ticked in the dialog are changed. Outputs of
                                    ' unticked types keep the units they show now.
                                    If UnitsForm.LST_Units.AFTListItemDataIsChecked(.UnitType) = True Then
                                        ' Without TryToKeepCurrentUnits, every output of a ticked
                                        ' type takes the preferred units. With it, an output
                                        ' switches only if it still shows the system default or if
                                        ' IsUnitsCurrentlyAvaiable rejects its units. Example:
                                        ' with feet as the default and meters preferred, feet
                                        ' become meters, an accepted inches setting stays inches,
                                        ' and a rejected unit becomes meters.
                                        If TryToKeepCurrentUnits = True Then
                                            If ComponentData.OutputData.DisplayOrderPipe(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                ' The output still shows the default of the system
                                                ' being checked, so it takes the preferred units.
                                                ComponentData.OutputData.DisplayOrderPipe(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                            Else
                                                ' Units that are not the default but pass
                                                ' IsUnitsCurrentlyAvaiable are kept as they are.
                                                If IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderPipe(ii).OutputDisplayUnits) Then
                                                    ' Do nothing as this output already uses an approved units
                                                Else
                                                    ' Units that fail IsUnitsCurrentlyAvaiable are
                                                    ' always replaced, even when current units are to be
                                                    ' kept.
                                                    ComponentData.OutputData.DisplayOrderPipe(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                                End If
                                            End If
                                        Else
                                            ComponentData.OutputData.DisplayOrderPipe(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next ii

                ' Pipe Transient Parameters
                For ii = 1 To ComponentData.OutputData.NumPipeTransParamsUsed
                    ' These are the same per-entry rules as in the pipe loop. The seven group
                    ' loops differ only in the count, the display-order list and the parameter
                    ' table, so a change to one must be repeated in all of them.
                    ParamID = ComponentData.OutputData.DisplayOrderPipeTrans(ii).ParamID
                    If ParamID > 0 Then
                        With ComponentData.PipeTransOutputParams(ParamID)
                            If .UsesUnits Then
                                If CheckUnitsOnly Then
                                    If ComponentData.OutputData.DisplayOrderPipeTrans(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                        ' Nothing to be done here as the current display units
                                        '   already match the default for the approriate unit system.
                                    ElseIf IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderPipeTrans(ii).OutputDisplayUnits) Then
                                        ' Units do not match the default for the unit system but they exist in the other system.
                                        If CheckResult = 0 Then CheckResult = 1
                                    Else
                                        ' Units do not match the default for the unit system and they do not exist in the other system.
                                        CheckResult = 2
                                    End If
                                Else
                                    If UnitsForm.LST_Units.AFTListItemDataIsChecked(.UnitType) = True Then
                                        If TryToKeepCurrentUnits = True Then
                                            If ComponentData.OutputData.DisplayOrderPipeTrans(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                ComponentData.OutputData.DisplayOrderPipeTrans(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                            Else
                                                If IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderPipeTrans(ii).OutputDisplayUnits) Then
                                                    ' Do nothing as this output already uses an approved units
                                                Else
                                                    ComponentData.OutputData.DisplayOrderPipeTrans(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                                End If
                                            End If
                                        Else
                                            ComponentData.OutputData.DisplayOrderPipeTrans(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next ii

                ' Junction Parameters
                For ii = 1 To ComponentData.OutputData.NumJctParamsUsed
                    ParamID = ComponentData.OutputData.DisplayOrderJct(ii).ParamID
                    If ParamID > 0 Then
                        With ComponentData.JctOutputParams(ParamID)
                            If .UsesUnits Then
                                If CheckUnitsOnly Then
                                    If ComponentData.OutputData.DisplayOrderJct(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                        ' Nothing to be done here as the current display units
                                        '   already match the default for the approriate unit system.
                                    ElseIf IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderJct(ii).OutputDisplayUnits) Then
                                        ' Units do not match the default for the unit system but they exist in the other system.
                                        If CheckResult = 0 Then CheckResult = 1
                                    Else
                                        ' Units do not match the default for the unit system and they do not exist in the other system.
                                        CheckResult = 2
                                    End If
                                Else
                                    If UnitsForm.LST_Units.AFTListItemDataIsChecked(.UnitType) = True Then
                                        If TryToKeepCurrentUnits = True Then
                                            If ComponentData.OutputData.DisplayOrderJct(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                ComponentData.OutputData.DisplayOrderJct(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                            Else
                                                If IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderJct(ii).OutputDisplayUnits) Then
                                                    ' Do nothing as this output already uses an approved units
                                                Else
                                                    ComponentData.OutputData.DisplayOrderJct(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                                End If
                                            End If
                                        Else
                                            ComponentData.OutputData.DisplayOrderJct(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next ii

                ' Junction Transient Parameters
                For ii = 1 To ComponentData.OutputData.NumJctTransParamsUsed
                    ParamID = ComponentData.OutputData.DisplayOrderJctTrans(ii).ParamID
                    If ParamID > 0 Then
                        With ComponentData.JctTransOutputParams(ParamID)
                            If .UsesUnits Then
                                If CheckUnitsOnly Then
                                    If ComponentData.OutputData.DisplayOrderJctTrans(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                        ' Nothing to be done here as the current display units
                                        '   already match the default for the approriate unit system.
                                    ElseIf IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderJctTrans(ii).OutputDisplayUnits) Then
                                        ' Units do not match the default for the unit system but they exist in the other system.
                                        If CheckResult = 0 Then CheckResult = 1
                                    Else
                                        ' Units do not match the default for the unit system and they do not exist in the other system.
                                        CheckResult = 2
                                    End If
                                Else
                                    If UnitsForm.LST_Units.AFTListItemDataIsChecked(.UnitType) = True Then
                                        If TryToKeepCurrentUnits = True Then
                                            If ComponentData.OutputData.DisplayOrderJctTrans(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                ComponentData.OutputData.DisplayOrderJctTrans(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                            Else
                                                If IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderJctTrans(ii).OutputDisplayUnits) Then
                                                    ' Do nothing as this output already uses an approved units
                                                Else
                                                    ComponentData.OutputData.DisplayOrderJctTrans(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                                End If
                                            End If
                                        Else
                                            ComponentData.OutputData.DisplayOrderJctTrans(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next ii

                ' Pump Summary Parameters
                For ii = 1 To ComponentData.OutputData.NumPumpSumParamsUsed
                    ParamID = ComponentData.OutputData.DisplayOrderPumpSum(ii).ParamID
                    If ParamID > 0 Then
                        With ComponentData.PumpSumOutputParams(ParamID)
                            If .UsesUnits Then
                                If CheckUnitsOnly Then
                                    If ComponentData.OutputData.DisplayOrderPumpSum(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                        ' Nothing to be done here as the current display units
                                        '   already match the default for the approriate unit system.
                                    ElseIf IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderPumpSum(ii).OutputDisplayUnits) Then
                                        ' Units do not match the default for the unit system but they exist in the other system.
                                        If CheckResult = 0 Then CheckResult = 1
                                    Else
                                        ' Units do not match the default for the unit system and they do not exist in the other system.
                                        CheckResult = 2
                                    End If
                                Else
                                    If UnitsForm.LST_Units.AFTListItemDataIsChecked(.UnitType) = True Then
                                        If TryToKeepCurrentUnits = True Then
                                            If ComponentData.OutputData.DisplayOrderPumpSum(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                ComponentData.OutputData.DisplayOrderPumpSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                            Else
                                                If IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderPumpSum(ii).OutputDisplayUnits) Then
                                                    ' Do nothing as this output already uses an approved units
                                                Else
                                                    ComponentData.OutputData.DisplayOrderPumpSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                                End If
                                            End If
                                        Else
                                            ComponentData.OutputData.DisplayOrderPumpSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next ii

                ' Valve Summary Parameters
                For ii = 1 To ComponentData.OutputData.NumValveSumParamsUsed
                    ParamID = ComponentData.OutputData.DisplayOrderValveSum(ii).ParamID
                    If ParamID > 0 Then
                        With ComponentData.ValveSumOutputParams(ParamID)
                            If .UsesUnits Then
                                If CheckUnitsOnly Then
                                    If ComponentData.OutputData.DisplayOrderValveSum(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                        ' Nothing to be done here as the current display units
                                        '   already match the default for the approriate unit system.
                                    ElseIf IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderValveSum(ii).OutputDisplayUnits) Then
                                        ' Units do not match the default for the unit system but they exist in the other system.
                                        If CheckResult = 0 Then CheckResult = 1
                                    Else
                                        ' Units do not match the default for the unit system and they do not exist in the other system.
                                        CheckResult = 2
                                    End If
                                Else
                                    If UnitsForm.LST_Units.AFTListItemDataIsChecked(.UnitType) = True Then
                                        If TryToKeepCurrentUnits = True Then
                                            If ComponentData.OutputData.DisplayOrderValveSum(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                ComponentData.OutputData.DisplayOrderValveSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                            Else
                                                If IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderValveSum(ii).OutputDisplayUnits) Then
                                                    ' Do nothing as this output already uses an approved units
                                                Else
                                                    ComponentData.OutputData.DisplayOrderValveSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                                End If
                                            End If
                                        Else
                                            ComponentData.OutputData.DisplayOrderValveSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next ii

                ' Slurry Parameters
                For ii = 1 To ComponentData.OutputData.NumSlurryParamsUsed
                    ParamID = ComponentData.OutputData.DisplayOrderSlurry(ii).ParamID
                    If ParamID > 0 Then
                        With ComponentData.SlurryOutputParams(ParamID)
                            If .UsesUnits Then
                                If CheckUnitsOnly Then
                                    If ComponentData.OutputData.DisplayOrderSlurry(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                        ' Nothing to be done here as the current display units
                                        '   already match the default for the approriate unit system.
                                    ElseIf IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderSlurry(ii).OutputDisplayUnits) Then
                                        ' Units do not match the default for the unit system but they exist in the other system.
                                        If CheckResult = 0 Then CheckResult = 1
                                    Else
                                        ' Units do not match the default for the unit system and they do not exist in the other system.
                                        CheckResult = 2
                                    End If
                                Else
                                    If UnitsForm.LST_Units.AFTListItemDataIsChecked(.UnitType) = True Then
                                        If TryToKeepCurrentUnits = True Then
                                            If ComponentData.OutputData.DisplayOrderSlurry(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                ComponentData.OutputData.DisplayOrderSlurry(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                            Else
                                                If IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderSlurry(ii).OutputDisplayUnits) Then
                                                    ' Do nothing as this output already uses an approved units
                                                Else
                                                    ComponentData.OutputData.DisplayOrderSlurry(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                                End If
                                            End If
                                        Else
                                            ComponentData.OutputData.DisplayOrderSlurry(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next ii

                ' Forces Parameters
                For ii = 1 To ComponentData.OutputData.NumForceSumParamsUsed
                    ParamID = ComponentData.OutputData.DisplayOrderForceSum(ii).ParamID
                    If ParamID > 0 Then
                        With ComponentData.ForceSumOutputParams(ParamID)
                            If .UsesUnits Then
                                If CheckUnitsOnly Then
                                    If ComponentData.OutputData.DisplayOrderForceSum(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                        ' Nothing to be done here as the current display units
                                        '   already match the default for the approriate unit system.
                                    ElseIf IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderForceSum(ii).OutputDisplayUnits) Then
                                        ' Units do not match the default for the unit system but they exist in the other system.
                                        If CheckResult = 0 Then CheckResult = 1
                                    Else
                                        ' Units do not match the default for the unit system and they do not exist in the other system.
                                        CheckResult = 2
                                    End If
                                Else
                                    If UnitsForm.LST_Units.AFTListItemDataIsChecked(.UnitType) = True Then
                                        If TryToKeepCurrentUnits = True Then
                                            If ComponentData.OutputData.DisplayOrderForceSum(ii).OutputDisplayUnits = GetDefaultUnits(.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                ComponentData.OutputData.DisplayOrderForceSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                            Else
                                                If IsUnitsCurrentlyAvaiable(.UnitType, ComponentData.OutputData.DisplayOrderForceSum(ii).OutputDisplayUnits) Then
                                                    ' Do nothing as this output already uses an approved units
                                                Else
                                                    ComponentData.OutputData.DisplayOrderForceSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                                End If
                                            End If
                                        Else
                                            ComponentData.OutputData.DisplayOrderForceSum(ii).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                        End With

                    End If
                Next ii
                ' Time
                ComponentData.OutputData.TimeFormat = ComponentData.ParameterData.PreferredUnits(24)
            Catch ex As Exception
                ' Failure is reported only through the return value; the exception is not rethrown
                ' here. CheckResult keeps whatever was found before the failure.
                AllOK = False
            End Try
        End If

        ' True means the dialog was accepted and every group was processed without an exception.
        ' It says nothing about the value of CheckResult.
        UnitsForm.Dispose()
        Return AllOK
    End Function

    ''' <summary>
    ''' True only for the pipe parameter IDs listed. Every other ID, including 0, negatives and any
    ''' ID not added to this list, returns False.
    ''' </summary>
    Friend Function IsPipeParamMaxMin(ParamID As Integer) As Boolean
        Select Case ParamID
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 28, 29, 31, 32, 33
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' True only for transient pipe IDs 28 to 30; every other ID returns False.
    ''' </summary>
    Friend Function IsPipeTransParamSSLOnly(ParamID As Integer) As Boolean
        Select Case ParamID
            Case 28, 29, 30        ' model message size, numbers of messages used
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Both branches set the same fields for parameters 112, 113, 121 and 169 to 171. Calling this
    ''' again after sizing use changes therefore leaves no label, group or display status from the
    ''' other mode.
    ''' </summary>
    Friend Sub UpdateOutputParamsForANS()


        If IsAutomatedSizingUsedAny() Then
            ' The phrase is looked up in the language tables first. Only when that returns False
            ' are the localized fields filled with the English text below. The ID passed here must
            ' match the Item index used in the With blocks that follow.
            If LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, "Sized Pipe Nominal Size", 112, PipeOutputParams, "", False) = False Then
                With PipeOutputParams(112)
                    .OutputCtrlName = "Sized Pipe Nominal Size"
                    .SetHeaderText("Sized - Nominal Size")
                    .VRText = "Sized = "
                    .Description = "Nominal pipe size after the automated sizing process"
                End With
            End If
            ' The ENGLISH fields are written on every call, whether or not a translation was
            ' found, so the English wording is always kept beside the localized one.
            With PipeOutputParams(112)
                .OutputCtrlNameENGLISH = "Sized Pipe Nominal Size"
                .HeaderTextENGLISH = "Sized - Nominal Size"
                .VRTextENGLISH = "Sized="          ' same VRText
                .DescriptionTextENGLISH = "Nominal pipe size after the automated sizing process"
            End With

            If LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, "Sized Pipe Schedule/Type", 113, PipeOutputParams, "", False) = False Then
                With PipeOutputParams(113)
                    .OutputCtrlName = "Sized Pipe Schedule/Type"
                    .SetHeaderText("Sized - Schedule/Type")
                    .VRText = "Sized = "
                    .Description = "Pipe schedule/type after the automated sizing process"
                End With
            End If
            With PipeOutputParams(113)
                .OutputCtrlNameENGLISH = "Sized Pipe Schedule/Type"
                .HeaderTextENGLISH = "Sized - Schedule/Type"
                .VRTextENGLISH = "Sized="      ' same VRText
                .DescriptionTextENGLISH = "Pipe schedule/type after the automated sizing process"
            End With

            If LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, "Sized Pipe Cost/Value Total", 121, PipeOutputParams, "", False) = False Then
                With PipeOutputParams(121)
                    .OutputCtrlName = "Sized Pipe Cost/Value Total"
                    .SetHeaderText("Sized - Cost/Value")
                    .VRText = "Cost = "
                    .Description = "Cost or value of the pipe based on the automated sizing parameter. Preferred units will be used."
                End With
            End If
            With PipeOutputParams(121)
                .OutputCtrlNameENGLISH = "Sized Pipe Cost/Value Total"
                .HeaderTextENGLISH = "Sized - Cost/Value"
                .VRTextENGLISH = "Cost="
                .DescriptionTextENGLISH = "Cost or value of the pipe based on the automated sizing parameter. Preferred units will be used."
                ' The output group is reassigned in both branches, so it always follows the
                ' current sizing state.
                .OutputGroup = OutputParamGroupEnum.OutParmGroupCostValue
            End With


            ' Parameters 169 to 171 are always displayed when sizing is used and never displayed
            ' otherwise.
            With PipeOutputParams(169)
                .DisplayStatus = OutputDisplayStatusEnum.DisplayParamAlways        ' legacy for reports
            End With
            With PipeOutputParams(170)
                .DisplayStatus = OutputDisplayStatusEnum.DisplayParamAlways        ' legacy for reports
            End With
            With PipeOutputParams(171)
                .DisplayStatus = OutputDisplayStatusEnum.DisplayParamAlways        ' legacy for reports
                ' Only 171 also changes its transient archive level, and it does so in both
                ' branches.
                .ArchiveTransient = archivelevelEnum.archivelevelAlways
            End With
        Else
            ' This branch uses the same lookup-then-fallback order as the sizing branch, with the
            ' plain labels. VRText is empty for size and schedule here, unlike the cost entry.
            If LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, "Nominal Size", 112, PipeOutputParams, "", False) = False Then
                With PipeOutputParams(112)
                    .OutputCtrlName = "Nominal Size"
                    .SetHeaderText("Pipe Nominal Size")
                    .VRText = ""
                    .Description = "Nominal size of pipe"
                End With
            End If
            With PipeOutputParams(112)
                .OutputCtrlNameENGLISH = "Nominal Size"
                .HeaderTextENGLISH = "Pipe Nominal Size"
                .VRTextENGLISH = ""
                .DescriptionTextENGLISH = "Nominal size of pipe"
            End With

            If LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, "Schedule/Type", 113, PipeOutputParams, "", False) = False Then
                With PipeOutputParams(113)
                    .OutputCtrlName = "Schedule/Type"
                    .SetHeaderText("Pipe Schedule/Type")
                    .VRText = ""
                    .Description = "Schedule or type of material for pipe"
                End With
            End If
            With PipeOutputParams(113)
                .OutputCtrlNameENGLISH = "Schedule/Type"
                .HeaderTextENGLISH = "Pipe Schedule/Type"
                .VRTextENGLISH = ""
                .DescriptionTextENGLISH = "Schedule or type of material for pipe"
            End With

            If LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, "Pipe Cost/Value Total", 121, PipeOutputParams, "", False) = False Then
                With PipeOutputParams(121)
                    .OutputCtrlName = "Pipe Cost/Value Total"
                    .SetHeaderText("Cost/Value")
                    .VRText = "Cost = "
                    .Description = "Cost or value of the pipe. Preferred units will be used."
                End With
            End If
            With PipeOutputParams(121)
                .OutputCtrlNameENGLISH = "Pipe Cost/Value Total"
                .HeaderTextENGLISH = "Cost/Value"
                .VRTextENGLISH = "Cost="
                .DescriptionTextENGLISH = "Cost or value of the pipe. Preferred units will be used."
                .OutputGroup = OutputParamGroupEnum.OutParmGroupCostValue
            End With

            With PipeOutputParams(169)
                .DisplayStatus = OutputDisplayStatusEnum.DisplayParamNever        ' legacy for reports
            End With
            With PipeOutputParams(170)
                .DisplayStatus = OutputDisplayStatusEnum.DisplayParamNever        ' legacy for reports
            End With
            With PipeOutputParams(171)
                .DisplayStatus = OutputDisplayStatusEnum.DisplayParamNever        ' legacy for reports
                .ArchiveTransient = archivelevelEnum.archivelevelNever
            End With
        End If

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Returns the first-column display text of the node and all of its descendants, one per line,
    ''' depth-first in child order. Level must be 0 or more, since Space throws on a negative count.
    ''' The recursion goes as deep as the tree below Node.
    ''' </summary>
    Friend Function GetNodeText(ByVal Node As TreeListNode, ByVal Level As Integer) As String
        ' Each level adds four spaces. Example: node "A" at Level 0, with child "B" which has
        ' child "C", gives "A" & vbCrLf & "    B" & vbCrLf & "        C", with no trailing line
        ' break.
        Dim NodeText As String = Space(Level * 4) & Node.GetDisplayText(0)

        ' A leaf node has no children, so only its own indented line is returned.
        For Each ChildNode As TreeListNode In Node.Nodes
            NodeText = NodeText & vbCrLf & GetNodeText(ChildNode, Level + 1)
        Next

        Return NodeText
    End Function

End Module
