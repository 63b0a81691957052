' Part of the Pump class that manages its multiple-duty parameters and grows some of its per-pump
' arrays. It builds a map from parameter keys to display labels, where some entries depend on
' complexity level, SSLEnabled, transient features, automated sizing or
' EnableBrownGarnerelFeatures. Selected keys are kept in mvarMDParameters, using slots 1 to
' mvarNumMDParameters with slot 0 unused. MDParamIndex searches that list, SetJctTypeMDParam adds
' or removes keys, and the check list box is synced from it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class Pump

    'PUMP DATA

    'Variables for the Multiple-Duty Parameter

    Friend Overloads Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        ' In EXE_Mode, a failing Add, such as Dictionary.Add on a key already present, is skipped
        ' and the remaining entries are still added. Otherwise the exception reaches the caller.
        If EXE_Mode Then On Error Resume Next

        With LocalDictionary
            .Add(Enums.Pump.SPECIAL_CONDITION_KEY, "Special Condition")
            .Add(Enums.Pump.PUMP_CATEGORY_KEY, "Pump Category")
            .Add(Enums.Pump.PUMP_TYPE_KEY, "Pump Type")
            .Add(Enums.Pump.PUMP_INTERSTAGE_BLEED_KEY, "Pump Interstage Bleed Links")
            .Add(Enums.Pump.FLOW_RATE_KEY, "Flow Rate")
            .Add(Enums.Pump.PERIODIC_FLOWS_KEY, "PD Periodic Flow Data")
            ' These entries appear only when ComplexityLevel is below ComplexitySimpleThreshold,
            ' so lower-complexity callers get a shorter list.
            If ComplexityLevel < ComplexitySimpleThreshold Then .Add(Enums.Pump.CURRENT_CONFIG_KEY, "Current Configuration")
            .Add(Enums.Pump.CURVEFIT_PARMS_KEY, "Curve Fit Parameters")
            .Add(Enums.Pump.PUMP_CURVE_CONSTANTS_KEY, "Pump Curve Constants")
            .Add(Enums.Pump.NPSH_CURVE_CONSTANTS_KEY, "NPSH Curve Constants")
            .Add(Enums.Pump.POWER_CURVE_CONSTANTS_KEY, "Efficiency/Power Curve Constants")
            .Add(Enums.Pump.NPSH_AFFINITY_EXP_KEY, "NPSH Affinity Exponent")
            If ComplexityLevel < ComplexitySimpleThreshold Then .Add(Enums.Pump.REFERENCE_DENSITY_KEY, "Reference Density")
            .Add(Enums.Pump.REFERENCE_CONDITIONS_KEY, "Reference Inlet Conditions")
            .Add(Enums.Pump.RUNOUT_FLOW_KEY, "Runout Flow")
            .Add(Enums.Pump.SPEED_KEY, "Speed")
            .Add(Enums.Pump.PUMP_CONTROL_SETTING_KEY, "Pump Control Setting")
            .Add(Enums.Pump.PUMP_CONTROL_TYPE_KEY, "Pump Control Type")
            If ComplexityLevel < ComplexitySimpleThreshold Then
                .Add(Enums.Pump.VISCOSITY_CORRECTION_KEY, "Viscosity Correction")
                .Add(Enums.Pump.NUMBER_OF_PUMPS_KEY, "Number of Pumps")
                .Add(Enums.Pump.IMPELLER_RATIO_KEY, "Impeller Ratio")
                .Add(Enums.Pump.CHECK_VALVE_DATA_KEY, "Check Valve Data")
            End If

            If ComplexityLevel < ComplexitySimpleThreshold Then .Add(Enums.Pump.SUBMERGED_PUMP_DATA_KEY, "Submerged Pump Data")
            .Add(Enums.Pump.PD_PUMP_INERTIAL_HEAD_KEY, "PD Pump Acceleration Head")
            .Add(Enums.Pump.BACKWARDS_ROTATION_KEY, "Backwards Rotation")
            .Add(Enums.Pump.TRANSIENT_TYPE_KEY, "Transient Type")
            .Add(Enums.Pump.PUMP_ROTATING_INERTIA_KEY, "Rotating Inertia")
            .Add(Enums.Pump.PUMP_RATED_SPEED_KEY, "Rated Speed")
            .Add(Enums.Pump.PUMP_CURVE_USED_KEY, "Performance Curve Used in Simulation")
            .Add(Enums.Pump.PUMP_FOUR_Q_TABLE_KEY, "Four Quadrant Data")
            .Add(Enums.Pump.PUMP_FOUR_Q_POINT_KEY, "Four Quadrant Dimensional Reference Point")
            .Add(Enums.Pump.NPSH_REF_ELEV_KEY, "NPSH Reference Elev.")
            ' The User CH, CQ and CE entries are added only when SSLEnabled is set.
            If SSLEnabled Then
                .Add(Enums.Pump.USER_CH_KEY, "User CH")
                .Add(Enums.Pump.USER_CQ_KEY, "User CQ")
                .Add(Enums.Pump.USER_CE_KEY, "User CE")
            End If
            If ShowTransientFeatures() Then
                .Add(Enums.Pump.FIRST_EVENT_NUM_KEY, "First Transient Data Exists")
                .Add(Enums.Pump.SECOND_EVENT_NUM_KEY, "Second Transient Data Exists")
                .Add(Enums.Pump.ABSOLUTE_DATA_KEY, "Absolute Transient Data")
                .Add(Enums.Pump.SPECIAL_CONST_KEY, "Transient Special Condition")
                .Add(Enums.Pump.MULTI_EVENT_NUM_KEY, "Repeat Transient")
                .Add(Enums.Pump.EVENT_START_TIME_KEY, "Transient Start")
                .Add(Enums.Pump.EVENT1_KEY, "First Event")
                .Add(Enums.Pump.EVENT2_KEY, "Second Event")
            End If
            ' The sizing entries appear only if IsAutomatedSizingUsedAny returns True.
            If IsAutomatedSizingUsedAny() Then
                .Add(Enums.Pump.SIZING_LEVEL_KEY, "Sizing Level")
                .Add(Enums.Pump.DESIGN_REQ_CODE_KEY, "Design Requirement List")
            End If

            ' These keys come from BCEnums rather than Enums.Pump but go into the same dictionary.
            If EnableBrownGarnerelFeatures Then
                .Add(BCEnums.Pump.MINIMUM_SPEED_KEY, "Minimim Speed")
                .Add(BCEnums.Pump.PIPING_GROUP_KEY, "Piping Group")
                .Add(BCEnums.Pump.POR_SETTINGS_KEY, "POR Settings")
                .Add(BCEnums.Pump.AOR_SETTINGS_KEY, "AOR Settings")
            End If
        End With
    End Sub
    ''' <summary>
    ''' A position of 0 from MDParamIndex means the key is absent, so any positive position counts
    ''' as selected.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        Return (MDParamIndex(iMDParam) > 0)
    End Function
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        With LocalList
            ' Every item's checked state is overwritten from the selection list, so items whose
            ' Value is not selected are unchecked.
            For i As Integer = 0 To .AFTList.Count - 1
                .SetItemChecked(i, JctTypeMDParamIsSelected(LocalList.AFTList(i).Value))
            Next
        End With
    End Sub
    ''' <summary>
    ''' Linear search of slots 1 to mvarNumMDParameters that returns the first matching position, or
    ''' 0 when there is no match or the count is zero. For example, with slots (5, 9, 12), Param 9
    ''' gives 2.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim n As Integer
        MDParamIndex = 0
        For n = 1 To mvarNumMDParameters
            If mvarMDParameters(n) = Param Then
                MDParamIndex = n
                Exit For
            End If
        Next n
    End Function

    ''' <summary>
    ''' Adds the key only when it is selected and absent, and removes it only when it is deselected
    ''' and present. Every other case does nothing, so the list never holds duplicates.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        If EXE_Mode Then On Error Resume Next
        'Check to see if MD Parameter is already in list
        Dim Index As Integer
        Dim n As Integer
        Index = MDParamIndex(Param)
        'Add the Multiple-Duty Parameter
        If Selected And Index = 0 Then
            'Increase the MD Parameter count
            mvarNumMDParameters = mvarNumMDParameters + 1

            'Increase the size of the Multiple-Duty array
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)

            ' New keys go in the new last slot, so the list keeps the order in which keys were
            ' selected.
            mvarMDParameters(mvarNumMDParameters) = Param


        ElseIf Not Selected And Index > 0 Then

            ' Later entries shift down one slot over the removed one. For example, removing 9 from
            ' (5, 9, 12) first gives (5, 12, 12), and then the shrinking ReDim Preserve below
            ' drops the trailing copy to leave (5, 12).
            For n = Index + 1 To mvarNumMDParameters
                mvarMDParameters(n - 1) = mvarMDParameters(n)
            Next n

            'Decrease the MD Parameter count
            mvarNumMDParameters = mvarNumMDParameters - 1

            'Resize the array
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub

    ''' <summary>
    ''' Only the newly created last slot gets a PumpConfig, so slot 0 of mvarPumpConfig is not
    ''' filled here.
    ''' </summary>
    Public Sub AddPumpConfig()
        If EXE_Mode Then On Error Resume Next
        mvarNumConfigs = mvarNumConfigs + 1
        ReDim Preserve mvarPumpConfig(mvarNumConfigs)
        mvarPumpConfig(mvarNumConfigs) = New PumpConfig
    End Sub

    ''' <summary>
    ''' Name, value and units are held in three parallel arrays that use the same index from 1 to
    ''' NumSealDrags and must stay the same length.
    ''' </summary>
    Public Sub AddSealDrag(ByRef DragName As String, ByRef DragValue As Single, ByRef DragUnits As String)
        If EXE_Mode Then On Error Resume Next
        NumSealDrags = NumSealDrags + 1
        ' For the first drag, the arrays are created fresh without Preserve, which discards
        ' anything they held before. Later drags grow all three arrays together.
        If NumSealDrags = 1 Then
            ReDim mvarSealDragName(NumSealDrags)
            ReDim mvarSealDrag(NumSealDrags)
            ReDim mvarSealDragUnits(NumSealDrags)
        Else
            ReDim Preserve mvarSealDragName(NumSealDrags)
            ReDim Preserve mvarSealDrag(NumSealDrags)
            ReDim Preserve mvarSealDragUnits(NumSealDrags)
        End If
        mvarSealDragName(NumSealDrags) = DragName
        mvarSealDrag(NumSealDrags) = DragValue
        mvarSealDragUnits(NumSealDrags) = DragUnits
    End Sub

    Public Function GetCustomHeader() As String
        Return "[Pump List]"
    End Function

End Class
