' Reads one pump's saved settings from a delimited data string into this object's fields, one
' field at a time, in a fixed order. Each Get*Data call reads one field at IPos and moves IPos
' past it, so every read must match the order the string was written in, and a missing or extra
' read shifts every later field. Some fields appear only for certain DataStringVersion values or
' only when CustomJctDataOnly is false. After reading, the method corrects legacy or inconsistent
' values, recomputes derived state and restores the caller's LoadFlag.
Option Strict Off
Option Explicit On

Partial Friend Class Pump

    ''' <summary>
    ''' Parses the pump section of a data string starting at IPos and leaves IPos just past the last
    ''' field it consumed. The order of reads, and which ones are guarded by DataStringVersion or
    ''' CustomJctDataOnly, must mirror the writer exactly. OrigFileAppNum and ConvertFromVer are
    ''' accepted but not read here. Because On Error Resume Next is active, a runtime error in any
    ''' statement skips only that statement, so a field whose read fails keeps its previous value
    ''' while parsing carries on.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0.0F)

        'this is called when the project load is picking up individual objects ...
        On Error Resume Next
        Dim cnt As Integer
        Dim ConstraintCount As Integer
        Dim i, j, k As Integer
        Dim S As String
        Dim Val As Single
        Dim RealVal As Double

        'turn on loading flag
        Dim SavedLoadFlag As Boolean = LoadFlag
        ' LoadFlag stays True while fields are assigned. It is set False before the final
        ' recalculation calls and then set back to the caller's saved value.
        LoadFlag = True

        GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
        PumpType = cnt
        ' A stored type of 6 is read as type 0. Later steps, such as the Select Case on PumpType
        ' and the PumpCategory checks, only ever see the remapped value.
        If PumpType = 6 Then PumpType = 0 'legacy state
        ' This integer is read only to move IPos past it. cnt is overwritten at the config count
        ' before it is used again.
        GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Val, ErrFlag)
        DesignFlowHead = Val
        GetStringData(DataString, IPos, SepType, S, ErrFlag)
        DesignFlowHeadUnits = S
        '13th May 2003 Reglected to load
        GetIntegerData(DataString, IPos, SepType, Stagnation, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, PressureType, ErrFlag)
        GetStringData(DataString, IPos, SepType, PressureUnits, ErrFlag)
        ' Applies only to strings of version 13 or lower that were saved by a previous app whose
        ' app number is 6 and version is 9. When such a string has PressureType greater than 1 and
        ' PressureUnits equal to "Percent", PressureType becomes 8. For example, type 2 with
        ' "Percent" ends as 8, while type 2 with any other units is kept.
        If (DataStringVersion <= 13) AndAlso (Not String.IsNullOrEmpty(PrevAppVersion)) AndAlso (PressureType > 1) Then
            If (Common_Mod.GetAppNumber(PrevAppVersion) = 6) And (Common_Mod.GetAppVersion(PrevAppVersion) = 9) Then
                If (PressureUnits = "Percent") Then
                    PressureType = 8
                End If
            End If
        End If
        GetIntegerData(DataString, IPos, SepType, FlowType, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowUnits, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, PowerType, ErrFlag)
        GetStringData(DataString, IPos, SepType, PowerUnits, ErrFlag)
        ' Existing configs are removed before the stored ones are added, so reloading never
        ' appends to old configs. CurrentConfig is read before the configs exist, and UpdateBEP
        ' uses it at the end.
        ClearConfigs()
        GetIntegerData(DataString, IPos, SepType, CurrentConfig, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
        ' Configs are added and filled by index from 1 to cnt. A count of zero or less leaves no
        ' configs. Each config parses its own block and moves IPos past it.
        For k = 1 To cnt
            AddPumpConfig()
            mvarPumpConfig(k).ParseData(DataString, IPos, SepType, DataStringVersion, ErrFlag)
        Next k
        GetSingleData(DataString, IPos, SepType, Speed, ErrFlag)

        GetIntegerData(DataString, IPos, SepType, PumpState, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, CurrentSealDrag, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, NumSealDrags, ErrFlag)
        ' Seal drag arrays are sized NumSealDrags and used from index 1 up, so index 0 stays
        ' unused. With a count of zero the arrays are not resized, and any earlier contents
        ' remain.
        If NumSealDrags > 0 Then
            ReDim mvarSealDragName(NumSealDrags), mvarSealDrag(NumSealDrags), mvarSealDragUnits(NumSealDrags)
        End If
        For k = 1 To NumSealDrags
            GetStringData(DataString, IPos, SepType, S, ErrFlag)
            ' Names pass through AddFluidComma on load. Constraints and the list and cost names
            ' are treated the same way below.
            mvarSealDragName(k) = AddFluidComma(S)
            GetSingleData(DataString, IPos, SepType, mvarSealDrag(k), ErrFlag)
            GetStringData(DataString, IPos, SepType, mvarSealDragUnits(k), ErrFlag)
        Next

        GetSingleData(DataString, IPos, SepType, ShaftSize, ErrFlag)
        GetStringData(DataString, IPos, SepType, ShaftSizeUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, MaxImpellerDia, ErrFlag)
        GetSingleData(DataString, IPos, SepType, MinImpellerDia, ErrFlag)
        GetStringData(DataString, IPos, SepType, MaxMinImpellerDiaUnits, ErrFlag)

        GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
        ' j holds a stored control count that is used only by the legacy mapping below. Newer
        ' strings still carry this field, so it must be read to keep IPos aligned.
        j = cnt
        GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
        ControlType = cnt
        GetSingleData(DataString, IPos, SepType, ControlValue, ErrFlag)
        GetStringData(DataString, IPos, SepType, ControlUnits, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
        ControlIfExceeded = cnt
        ' A stored value of -1 is read as 1.
        If ControlIfExceeded = -1 Then ControlIfExceeded = 1
        ' For strings of version 1 or lower, the pair of j and the stored ControlType is mapped to
        ' a new ControlType: (1,0) gives 3, (1,1) gives 4, (2,0) gives 1 and (2,1) gives 2. Other
        ' pairs with j of 1 or more keep their type, and j below 1 gives 0. For example, j=2 with
        ' type 1 becomes type 2, and any nonzero ControlIfExceeded becomes 1.
        If DataStringVersion <= 1 Then
            If j >= 1 Then
                If j = 1 And ControlType = 0 Then
                    ControlType = 3
                ElseIf j = 1 And ControlType = 1 Then
                    ControlType = 4
                ElseIf j = 2 And ControlType = 0 Then
                    ControlType = 1
                ElseIf j = 2 And ControlType = 1 Then
                    ControlType = 2
                End If
                If ControlIfExceeded <> 0 Then ControlIfExceeded = 1
            Else
                ControlType = 0
            End If
        End If
        ' When the stored control units are not recognised by UnitsExist, control is switched off,
        ' whatever the string version.
        If Not UnitsExist(ControlUnits) Then ControlType = 0


        GetIntegerData(DataString, IPos, SepType, RemoteJct, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, RemoteJctInOut, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, ViscosityCorrection, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, MaxEfficiencyType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, MaxEfficiencyFlow, ErrFlag)
        GetStringData(DataString, IPos, SepType, MaxEfficiencyFlowUnits, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, ThermalEffType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ThermalPercentage, ErrFlag)

        GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
        ' A negative stored value becomes 2 before the cast to refdensityEnum. A user-specified
        ' choice is checked further down.
        If (cnt < 0) Then cnt = 2
        RefDensityType = CType(cnt, refdensityEnum)

        GetSingleData(DataString, IPos, SepType, RefDensityUserValue, ErrFlag)
        GetStringData(DataString, IPos, SepType, RefDensityUserUnits, ErrFlag)

        ' Optimization, list name, link data and constraints appear only in full strings. Strings
        ' parsed with CustomJctDataOnly do not contain these fields.
        If Not (CustomJctDataOnly) Then

            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            ' A negative optimize flag is clamped to 0.
            If mvarOptimizeFlag < 0 Then mvarOptimizeFlag = 0


            GetStringData(DataString, IPos, SepType, S, ErrFlag)
            PumpListName = AddFluidComma(S)
            GetIntegerData(DataString, IPos, SepType, LinkData, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, ConstraintCount, ErrFlag)

            For k = 1 To ConstraintCount
                GetStringData(DataString, IPos, SepType, S, ErrFlag)
                S = AddFluidComma(S)
                AddConstraint(S)
            Next k

        End If

        'If version > 1 (data after "optimize" line) ... read the data regardless of branch-model state
        GetSingleData(DataString, IPos, SepType, Val, ErrFlag)
        NPSHRefElevation = Val
        GetSingleData(DataString, IPos, SepType, Val, ErrFlag)
        NominalEfficiency = Val
        GetStringData(DataString, IPos, SepType, S, ErrFlag)
        ' A units field that parses as a number is treated as having no units. For example, "0" is
        ' stored as "None", while "Percent" is kept as it is. The same rule is applied to the NPSH
        ' units below.
        If Double.TryParse(S, RealVal) Then
            'should hav been done - default is already None
            NominalEfficiencyUnits = "None"
        Else
            NominalEfficiencyUnits = S
        End If
        GetSingleData(DataString, IPos, SepType, NominalNPSH, ErrFlag)
        GetStringData(DataString, IPos, SepType, S, ErrFlag)
        If Double.TryParse(S, RealVal) Then
            'should hav been done - default is already None
            NominalNPSHUnits = "None"
        Else
            NominalNPSHUnits = S
        End If
        If Not (CustomJctDataOnly) Then

            GetStringData(DataString, IPos, SepType, S, ErrFlag)
            JctCostDBDesc = AddFluidComma(S)

        End If

        'If version > 2 (data after "NominalNPSHUnits" line) ... read the data regardless of branch-model state
        GetIntegerData(DataString, IPos, SepType, ControlPressureStagnation, ErrFlag)
        ' Motor and VFD efficiency data is cleared on every load, so a custom string, or a string
        ' with nothing left to read, ends with empty sets rather than old ones.
        Call ClearAllMotorAndVFDEffData(False)
        ' Both efficiency data sets are parsed only when characters remain after IPos and the full
        ' string is being read. Their parsers read directly from DataString and IPos, without
        ' SepType.
        If (IPos < DataString.Length) And (Not CustomJctDataOnly) Then

            mvarMotorEfficiency.ParseDataSetData(DataString, IPos, True)
            mvarVFDEfficiency.ParseDataSetData(DataString, IPos, True)
        End If

        If Not (CustomJctDataOnly) Then
            'Branch Model event (pump types only)
            cnt = 0
            GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
            NumPumps = cnt


            ' Val is preset to 1001 so that, if the read leaves it untouched, ImpellerData gets
            ' 1001 rather than the NominalEfficiency value that Val held last.
            Val = 1001
            GetSingleData(DataString, IPos, SepType, Val, ErrFlag)
            ImpellerData = Val
        End If

        If Not (CustomJctDataOnly) Then

            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)

            GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)

            ' Each of the two event slots, index 0 and 1, is read as the same eight fields in the
            ' same order.
            For i = 0 To 1

                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
            Next i

            ' Each transient data set is cleared just before it is parsed, so points from an
            ' earlier load do not mix with the stored ones.
            Call ClearAllTransientData(0, False)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            Call ClearAllTransientData(1, False)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
        End If
        If Not (CustomJctDataOnly) Then
            GetBooleanData(DataString, IPos, SepType, IntegralCheckValve, ErrFlag)
        End If

        ' The units are preset to "None" before the read. If thermal efficiency is on and the
        ' stored units are not recognised, the whole thermal setting is reset to off, 0 and
        ' "Percent".
        ThermalPercentageUnits = "None"
        GetStringData(DataString, IPos, SepType, ThermalPercentageUnits, ErrFlag)
        If (ThermalEffType > 0) And (Not UnitsExist(ThermalPercentageUnits)) Then
            ThermalEffType = 0
            ThermalPercentage = 0
            ThermalPercentageUnits = "Percent"
        End If

        If DataStringVersion >= 2 Then
            GetSingleData(DataString, IPos, SepType, RatedPumpSpeedRPM, ErrFlag)
        End If

        If DataStringVersion >= 3 Then
            'slurry parameters ...
            GetIntegerData(DataString, IPos, SepType, SlurryFlowType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, SlurryDerateMethod, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, SlurryDerateImpellerLink, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SlurryDerateImpellerSize, ErrFlag)
            GetStringData(DataString, IPos, SepType, SlurryDerateImpellerSizeUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SlurryDeratePercentFines, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, SlurryEffDeratingType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SlurryEffDeratingValue, ErrFlag)
        End If

        ' Strings of version 4 or later carry the submerged pump, periodic and transient model
        ' blocks. Older strings get TransientModel 1 in the Else branch instead.
        If DataStringVersion >= 4 Then

            'submerged pump stuff ...

            GetIntegerData(DataString, IPos, SepType, SubmergedPump, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, SubmergedPumpSurfaceType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SubmergedPumpPressure, ErrFlag)
            GetStringData(DataString, IPos, SepType, SubmergedPumpPressureUnits, ErrFlag)

            'transient sine wave stuff ...
            GetIntegerData(DataString, IPos, SepType, Periodic, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, ChoppedSine, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Frequency, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Amplitude, ErrFlag)
            GetStringData(DataString, IPos, SepType, AmplitudeUnits, ErrFlag)

            'Centrifugal Pump model type (moto/rotor/impeller inertia or 4 quadrant)
            GetIntegerData(DataString, IPos, SepType, TransientModel, ErrFlag)
            'On startup need to clear the data in case it is picked up by another control ...
            If CustomJctDataOnly Then TransientModel = 0

            GetSingleData(DataString, IPos, SepType, Inertia, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, RatedSpeed, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
            FourQuadSource = cnt

            'This refers to # of point in rotational loc for 4Q data
            GetIntegerData(DataString, IPos, SepType, cnt, ErrFlag)
            NumAngleIncr = cnt

            GetIntegerData(DataString, IPos, SepType, FourQuadDataAngleType, ErrFlag)
            ' Any angle type other than 0 or 1 falls back to 0.
            If (FourQuadDataAngleType < 0) Or (FourQuadDataAngleType > 1) Then
                FourQuadDataAngleType = 0
            End If
            'this is a kluge to set the group orders properly for the 4Q data series
            FourQuadData.ClearAllXYData()
            FourQuadData.ResetNumYGroups(2)
            'end kluge
            FourQuadData.ParseDataSetData(DataString, IPos, True)
            ' The stored source is routed through -1 and back. cnt holds the read value, so the
            ' final assignment always follows a different value.
            If FourQuadSource > 0 Then
                'need this for backward compatibility
                cnt = FourQuadSource
                FourQuadSource = -1
                FourQuadSource = cnt
            End If

            ' Custom strings of version 13 or later no longer hold the close velocity fields.
            ' Older custom strings still hold them, so they are read to advance IPos and then
            ' discarded. The DeltaPressure and ReverseFlowAllowed blocks below follow the same
            ' rule.
            If CustomJctDataOnly Then
                If DataStringVersion < 13 Then
                    GetSingleData(DataString, IPos, SepType, CloseVelocity, ErrFlag)
                    GetStringData(DataString, IPos, SepType, CloseVelocityUnits, ErrFlag)
                    CloseVelocity = 0
                    CloseVelocityUnits = "None"
                End If
            Else
                GetSingleData(DataString, IPos, SepType, CloseVelocity, ErrFlag)
                GetStringData(DataString, IPos, SepType, CloseVelocityUnits, ErrFlag)
            End If

            GetBooleanData(DataString, IPos, SepType, BackwardsRotationAllowed, ErrFlag)

            ' Defaults are set from the global pressure type before any read. Type 0 uses
            ' preferred units entry 0 and type 1 uses entry 11. For custom strings of version 13
            ' or later these defaults are the final values.
            DeltaPressureType = ComponentData.ParameterData.PressureType
            If DeltaPressureType = 0 Then
                DeltaPressure = 0
                DeltaPressureUnits = ComponentData.ParameterData.PreferredUnits(0)
            ElseIf DeltaPressureType = 1 Then
                DeltaPressure = 0
                DeltaPressureUnits = ComponentData.ParameterData.PreferredUnits(11)
            End If
            If CustomJctDataOnly Then
                If DataStringVersion < 13 Then
                    GetIntegerData(DataString, IPos, SepType, DeltaPressureType, ErrFlag)
                    GetSingleData(DataString, IPos, SepType, DeltaPressure, ErrFlag)
                    GetStringData(DataString, IPos, SepType, DeltaPressureUnits, ErrFlag)
                    DeltaPressureType = ComponentData.ParameterData.PressureType
                    DeltaPressure = 0
                    DeltaPressureUnits = "None"
                End If
            Else
                GetIntegerData(DataString, IPos, SepType, DeltaPressureType, ErrFlag)
                GetSingleData(DataString, IPos, SepType, DeltaPressure, ErrFlag)
                GetStringData(DataString, IPos, SepType, DeltaPressureUnits, ErrFlag)
            End If
        Else

            'from version 19 onwards, if "Centrifugal pump model" was not the type stored in file
            'then am forcing an extra field in fileread_mod. Should be fine as the only problem
            'that was occuring was file sizes were being bloated, not load of file
            'the filesave rectification should have picks this up too

            TransientModel = 1
            ' CheckAndClearTransientModel runs only for strings older than version 4, after
            ' TransientModel has been forced to 1.
            Call CheckAndClearTransientModel() 'drop through - queueobjectevents gets called from fileerror_mod after loading
        End If

        If DataStringVersion >= 5 Then
            'pump curve allowing 3 point curve. DON"T LIKE HARD CODING VALUES FOR CAL THOUGH ...
            GetSingleData(DataString, IPos, SepType, UserPumpCH, ErrFlag)
            GetSingleData(DataString, IPos, SepType, UserPumpCQ, ErrFlag)
            GetSingleData(DataString, IPos, SepType, UserPumpCE, ErrFlag)
        End If

        If DataStringVersion >= 6 Then
            'inertia inputs
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_RatedSpeed, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_RatedHead, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_RatedHeadUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_RatedFlow, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_RatedFlowUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_RatedEff, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_RatedEffUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_FluidDensity, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_FluidDensityUnits, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, InertiaEstimate_UseSystemProperties, ErrFlag)

            'rated conditions
            GetIntegerData(DataString, IPos, SepType, FourQuadRatedConditions, ErrFlag)
        End If

        If DataStringVersion >= 7 Then
            'submerged pump stuff ...
            GetSingleData(DataString, IPos, SepType, SubmergedPumpTemperature, ErrFlag)
            GetStringData(DataString, IPos, SepType, SubmergedPumpTemperatureUnits, ErrFlag)
        End If


        ' Only versions 9 and 10 hold a single set of POR and AOR values at pump level. The same
        ' values are copied into every config from 1 to mvarNumConfigs. Other versions read no
        ' such fields here.
        If DataStringVersion = 9 Or DataStringVersion = 10 Then
            'for version 15 archive was storing the AOR and POR values in the config, which is correct
            Dim PORSource As Integer, PORUp As Single, PORLow As Single, AORLowFull As Single, AORLowMin As Single, AORHighFull As Single, AORHighMin As Single
            Dim AORUnits As String
            GetIntegerData(DataString, IPos, SepType, PORSource, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PORUp, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PORLow, ErrFlag)
            GetSingleData(DataString, IPos, SepType, AORLowFull, ErrFlag)
            GetSingleData(DataString, IPos, SepType, AORLowMin, ErrFlag)
            GetSingleData(DataString, IPos, SepType, AORHighFull, ErrFlag)
            GetSingleData(DataString, IPos, SepType, AORHighMin, ErrFlag)
            GetStringData(DataString, IPos, SepType, AORUnits, ErrFlag)

            For k = 1 To mvarNumConfigs
                With mvarPumpConfig(k)
                    .PORSourceType = PORSource
                    .PORUpper = PORUp
                    .PORLower = PORLow
                    .AORLowFlowFullSpeed = AORLowFull
                    .AORLowFlowMinSpeed = AORLowMin
                    .AORHighFlowFullSpeed = AORHighFull
                    .AORHighFlowMinSpeed = AORHighMin
                    .AORFlowUnits = AORUnits
                End With
            Next
        End If

        If DataStringVersion >= 9 Then
            GetSingleData(DataString, IPos, SepType, MinPumpSpeed, ErrFlag)
            GetStringData(DataString, IPos, SepType, PipingGroup, ErrFlag)
        End If

        If DataStringVersion >= 10 Then
            ''Version > 10 data.
            GetIntegerData(DataString, IPos, SepType, PumpCategory, ErrFlag)
            ' For types 5 and 0, a category of 1 is turned into 0. This check runs before PumpType
            ' 5 is remapped to 0 further down, so it still sees the stored type.
            If PumpType = 5 And PumpCategory = 1 Then
                PumpCategory = 0 'centrifugal pump
            ElseIf PumpType = 0 And PumpCategory = 1 Then
                PumpCategory = 0 'gross error delete in Nov 2011
            End If

            GetIntegerData(DataString, IPos, SepType, UpstreamJctForTakeoffCalcs, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, DownstreamJctForTakeoffCalcs, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, CalcPDAccHead, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PDAccHead_PumpType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PDAccHead_C, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PDAccHead_FluidType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PDAccHead_K, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PDAccHead_SpeedRPM, ErrFlag)
        End If

        If DataStringVersion >= 12 Then
            ' In custom mode, ReverseFlowAllowed is read only from strings older than version 13,
            ' and it is then set to 0.
            If CustomJctDataOnly Then
                If DataStringVersion < 13 Then
                    GetIntegerData(DataString, IPos, SepType, ReverseFlowAllowed, ErrFlag)
                    If CustomJctDataOnly Then ReverseFlowAllowed = 0
                End If
            Else
                GetIntegerData(DataString, IPos, SepType, ReverseFlowAllowed, ErrFlag)
            End If
            GetIntegerData(DataString, IPos, SepType, RotationalInertiaType, ErrFlag) 'Moto/Impellor etc...
            GetIntegerData(DataString, IPos, SepType, PD_FlowrateType, ErrFlag) ' Instantaneous or Average
            GetIntegerData(DataString, IPos, SepType, PD_NumHeads, ErrFlag) ' 0 or > 0 but only 1 or 2 so far ...
            GetSingleData(DataString, IPos, SepType, PD_SpeedRPM, ErrFlag) ' speed in rpm ...
            GetBooleanData(DataString, IPos, SepType, PAT_CurveKnown, ErrFlag) ' known curve or new points data (false)
            GetSingleData(DataString, IPos, SepType, PAT_MinFlowrate, ErrFlag) ' min flowrate under which the system should cutoff pump power
            GetStringData(DataString, IPos, SepType, PAT_MinFlowrateUnits, ErrFlag) ' units for min flowrate
            GetSingleData(DataString, IPos, SepType, PAT_TurbineSpeed, ErrFlag) ' speed of the turbine
            GetSingleData(DataString, IPos, SepType, PAT_PumpSpeed, ErrFlag) ' speed of the pump

            GetIntegerData(DataString, IPos, SepType, InertiaEstimate_FlowType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, InertiaEstimate_PressType, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, InertiaEstimate_isCustom, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, InertiaEstimate_NumStages, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_ImpellerMax, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_ImpellerActual, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_ImpellerUnits, ErrFlag)

            GetIntegerData(DataString, IPos, SepType, FourQuadEntry_TransformType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, FourQuadEntry_TransformFlowType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, FourQuadEntry_TransformFlow, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, FourQuadEntry_TransformPressureType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, FourQuadEntry_TransformPressure, ErrFlag)
            GetSingleData(DataString, IPos, SepType, FourQuadEntry_TransformTestedOP, ErrFlag)

            GetSingleData(DataString, IPos, SepType, PD_Bore, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_BoreUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PD_Stroke, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_StrokeUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PD_RodLength, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_RodLengthUnits, ErrFlag)

            GetIntegerData(DataString, IPos, SepType, StartupSpeedType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SynchronousMotorSpeedRPM, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, RefInletConditionsType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, RefInletPressure, ErrFlag)
            GetSingleData(DataString, IPos, SepType, RefInletTemperature, ErrFlag)
            GetStringData(DataString, IPos, SepType, RefInletPressureUnits, ErrFlag)
            GetStringData(DataString, IPos, SepType, RefInletTemperatureUnits, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, FourQuadAutomaticSelection, ErrFlag)
            If Not (CustomJctDataOnly) Then
                GetSingleData(DataString, IPos, SepType, SubmergedPumpDepth, ErrFlag)
                GetStringData(DataString, IPos, SepType, SubmergedPumpDepthUnits, ErrFlag)
            End If
            GetSingleData(DataString, IPos, SepType, PD_ClearanceVolume, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_ClearanceVolumeUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SuctionValve_OpeningAngle, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SuctionValve_ClosingAngle, ErrFlag)
            GetSingleData(DataString, IPos, SepType, DischargeValve_OpeningAngle, ErrFlag)
            GetSingleData(DataString, IPos, SepType, DischargeValve_ClosingAngle, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PD_InitialCrankAngleOffset, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PD_RodDiameter, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_RodDiameterUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PD_CrankEndClearanceVolume, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_CrankEndClearanceVolumeUnits, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PD_CylinderArrangement, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, PD_CylindersAreDoubleActing, ErrFlag)
        End If

        ' For strings older than version 12, the two rated speed fields are reconciled. A positive
        ' RatedSpeed wins. If it is not positive, a positive RatedPumpSpeedRPM is copied, and
        ' failing that the inertia estimate speed is used. For example, RatedSpeed 0 and
        ' RatedPumpSpeedRPM 1780 give RatedSpeed 1780. StartupSpeedType is always forced to 1 for
        ' these strings.
        If DataStringVersion < 12 Then
            If RatedSpeed > 0 Then
                RatedPumpSpeedRPM = RatedSpeed
            ElseIf RatedPumpSpeedRPM > 0 Then
                RatedSpeed = RatedPumpSpeedRPM
            ElseIf InertiaEstimate_RatedSpeed > 0 Then
                RatedSpeed = InertiaEstimate_RatedSpeed
            End If
            StartupSpeedType = 1
        End If

        ' Types 3, 4 and 5 are remapped to 0 and lose their design flow/head units. Types 0, 1 and
        ' 2, and any other value, are left unchanged.
        Select Case PumpType
            Case 0
            Case 1
            Case 2
            Case 3
                PumpType = 0
                DesignFlowHeadUnits = "None"
            Case 4
                PumpType = 0
                DesignFlowHeadUnits = "None"
            Case 5
                PumpType = 0
                DesignFlowHeadUnits = "None"
        End Select

        ' With transient model 0, the special condition, both transient data sets and AbsoluteTime
        ' are cleared, which discards anything parsed into them above.
        If TransientModel = 0 Then 'it is pump on curve
            mvarTransientSpecialCondition = 0
            Call ClearAllTransientData(0, False)
            Call ClearAllTransientData(1, False)
            AbsoluteTime = 0
        End If

        ' Models 0 and 1 drop the 4Q source and angle count read earlier. Inertia units are kept
        ' only when PumpCategory is 4.
        If TransientModel <= 1 Then 'momentum or pumponcurve...does not do rot inertia stuff
            If PumpCategory <> 4 Then 'back comaptibilty since this data is created after version > 9
                InertiaUnits = "None"
            End If
            FourQuadSource = 0
            NumAngleIncr = 0
        End If

        ' PctDependentValues is cleared only when all three conditions hold: pump type 0, control
        ' type 0 and transient model 1.
        If PumpType = 0 And mvarControlType = 0 And TransientModel = 1 Then 'Pump on a curve and no control and not full model ...
            PctDependentValues = 0
        End If


        ' Models 2 and 3 need a timed start event. If none is set, event 0 becomes an
        ' absolute-time event at the transient start time, in the transient time units.
        Select Case TransientModel
            Case 2, 3
                If AbsoluteTime = 0 Then
                    AbsoluteTime = 1
                    EventParameter(0) = 0
                    EventOperator(0) = 1
                    EventValue(0) = ComponentData.TransientControl.StartTime
                    EventValueUnits(0) = ComponentData.TransientControl.TimeUnits
                End If
            Case Else
        End Select


        ' A user-specified reference density needs both a positive value and recognised units. If
        ' either is missing, correction is turned off and both fields are reset.
        If (RefDensityType = GlobalDeclarations.refdensityEnum.UserSpecified) And ((RefDensityUserValue <= 0) Or (Not UnitsExist(RefDensityUserUnits))) Then
            RefDensityType = GlobalDeclarations.refdensityEnum.NoCorrection
            RefDensityUserValue = 0
            RefDensityUserUnits = "None"
        End If

        'control cannot be flow or head if its a submerged pump
        If SubmergedPump <> 0 AndAlso ((ControlType = 6) Or (ControlType = 5)) Then
            ControlType = 1
            ControlValue = 0
            ControlUnits = "None"
        End If

        'temporary respect of version 10
        If PumpCategory = 3 Then PumpCategory = 0

        ' Applies to models 5 and 2 when reverse flow is 0 or -1, and only for full strings. If
        ' there is no integral check valve, one is enabled with zero close velocity and zero delta
        ' pressure in preferred units. ReverseFlowAllowed is then always recomputed from
        ' ConfigurationAllowsBackflow, even when a check valve was already set.
        If ((TransientModel = 5) Or (TransientModel = 2)) And ((ReverseFlowAllowed = 0) Or (ReverseFlowAllowed = -1)) Then
            If (Not (CustomJctDataOnly)) Then
                If Not (IntegralCheckValve) Then
                    IntegralCheckValve = True
                    CloseVelocity = 0
                    CloseVelocityUnits = ComponentData.ParameterData.PreferredUnits(3)
                    DeltaPressure = 0
                    DeltaPressureUnits = ComponentData.GetPreferredPressureUnits(DeltaPressureType, False)
                End If
                ReverseFlowAllowed = If(ConfigurationAllowsBackflow(), 1, 0)
            End If
        End If

        ' UpdateBEP runs after all configs are loaded, for the CurrentConfig index read near the
        ' start.
        UpdateBEP(CurrentConfig, 0, -1, 0)

        'turn off loading flag
        LoadFlag = False

        ' Control settings and solver variables are recalculated with LoadFlag False, even when
        ' the caller had it True. The caller's value is restored only afterwards.
        UpdateControlSettings()
        InitializeSolverVariables(True)
        LoadFlag = SavedLoadFlag

        ' SlurryFlowType is reset to 0 unless the slurry mode is settling, so a stored flow type
        ' survives only in that mode.
        If SlurryMode() <> slurrymodeEnum.slurrymodeSettling Then SlurryFlowType = 0

    End Sub


End Class
