' Supplies relief-valve helpers for transient runs: a lookup of the user-defined maximum opening
' or closing rate for the valve at a given junction, a save and restore of solver state through a
' checkpoint object, and a lazily built table of special-condition labels. The rate lookup reads
' the valve stored on the junction in JctObj, and BuildCheckpoint and LoadCheckpoint copy the same
' fields so a restore returns what was saved.
Imports CodeBase.GlobalDeclarations

Partial Friend Class ReliefValve
	
	' The following "To" and "From" properties used to store valve characteristic curve
	'parameters read from the Valve Database
	
#Region "Enumerations"
    ''' <summary>
    ''' Identifiers are numbered consecutively from 101, so each member's value depends on its
    ''' position; inserting or reordering members shifts every value after it.
    ''' </summary>
    Private Enum jctreliefvalvelistItems
        jctreliefvalvelistSpecialCondition = 101
        jctreliefvalvelistLossType
        jctreliefvalvelistLossValue
        jctreliefvalvelistCurveParams
        jctreliefvalvelistLossConstants
        jctreliefvalvelistValveType
        jctreliefvalvelistCrackPressure
        jctreliefvalvelistBackPressure
        jctreliefvalvelistCdA
        jctreliefvalvelistBaseArea
        jctreliefvalvelistOptFlag
        jctreliefvalvelistLossMultipliers
        jctreliefvalvelistOptConstraint
        jctreliefvalvelistCostDBDesc
        jctreliefvalvelistFD
        jctreliefvalvelistFL
        jctreliefvalvelistID
        jctreliefvalvelistPctValues
        jctreliefvalvelistTransientSpecialCondition
        jctreliefvalvelistOpenTransientData
        jctreliefvalvelistCloseTransientData
        jctreliefvalvelistRefDensity
        jctreliefvalvelistOpeningType
        jctreliefvalvelistClosingType
        jctreliefvalvelistBalanced
        jctreliefvalvelistVariableDataType
        jctreliefvalvelistOverPressure
        jctreliefvalvelistBlowdownPressure
        jctreliefvalvelistPreSelectedProfile
        jctreliefvalvelistUseRemoteSensing
        jctreliefvalvelistApplyRateLimits
        jctreliefvalvelistFlowArea
        jctreliefvalvelistCvXtData
        jctreliefvalvelistExitTemperature
    End Enum

#End Region

    ''' <summary>
    ''' Scans the valve's rate table for the first band whose From and To percentages bracket
    ''' PercentCv and returns that band's rate; if no band matches, OpeningOrClosing is neither 0
    ''' nor 1, or LossType is neither 5 nor 8, the result is 0.
    ''' </summary>
    Public Function GetMaxReliefValveRate(ByRef Jct As Integer, ByRef OpeningOrClosing As Integer, ByRef PercentCv As Single) As Single
		'-------------------------------------------------------------------------------------
		' Subroutine determines the maximum opening or closing rate of the relief valve
		' in % of Cv per sec for the present valve operating state.
		' Note that the passed answer is in units of % per second
		'-------------------------------------------------------------------------------------
        Dim Class_Renamed As ReliefValve
        Dim MaxRate_NonStandard As Single
        Dim i As Integer
		' PercentCv is ByRef, so this clamp to 0..100 also changes the caller's variable; for
		' example 120 comes back as 100.
		If PercentCv > 100 Then PercentCv = 100
		If PercentCv < 0 Then PercentCv = 0
        ' Reads the valve attached to junction Jct rather than Me, so the result does not depend
        ' on which instance is called.
        Class_Renamed = JctObj(Jct).JReliefValve
        GetMaxReliefValveRate = 0#
        With Class_Renamed
            Select Case OpeningOrClosing
                Case 0
                    For i = 1 To .NumberofRateDataPoints
                        ' Each band runs from From down to To with both ends inclusive, so a value
                        ' on a shared boundary, such as 50 between bands 100-50 and 50-0, takes
                        ' the earlier band.
                        If PercentCv <= .FromRatePercent(i) And PercentCv >= .ToRatePercent(i) Then
                            MaxRate_NonStandard = .MaxUserClosingRate(i)
                            Exit For
                        End If

                    Next i
                    Select Case .LossType
                        Case 5
                            GetMaxReliefValveRate = MaxRate_NonStandard
                        Case 8
                            ' Loss type 8 rates pass through Units_Mod.Kv_To_Cv before returning,
                            ' while type 5 returns the stored value unchanged.
                            GetMaxReliefValveRate = Units_Mod.Kv_To_Cv(MaxRate_NonStandard)
                    End Select

                ' The opening branch mirrors the closing one but reads MaxUserOpeningRate.
                Case 1
                    For i = 1 To .NumberofRateDataPoints
                        If PercentCv <= .FromRatePercent(i) And PercentCv >= .ToRatePercent(i) Then
                            MaxRate_NonStandard = .MaxUserOpeningRate(i)
                            Exit For
                        End If

                    Next i
                    Select Case .LossType
                        Case 5
                            GetMaxReliefValveRate = MaxRate_NonStandard
                        Case 8
                            GetMaxReliefValveRate = Units_Mod.Kv_To_Cv(MaxRate_NonStandard)
                    End Select
            End Select


        End With


    End Function

    ''' <summary>
    ''' Releases the references to the stored data and to both raw Cv and CvXt data sets.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        mvarMDStore = Nothing
        RawDataSetCv = Nothing
        RawDataSetCvXt = Nothing
    End Sub
    ''' <summary>
    ''' Copies ten solver and last-state fields into a new checkpoint; LoadCheckpoint reads back the
    ''' same ten, so a field added to one needs adding to the other.
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointReliefValve
        Dim chk As Checkpoint.CheckpointReliefValve
        chk = New Checkpoint.CheckpointReliefValve
        chk.BackPressureSolver = BackPressureSolver
        chk.BlowdownPressureSolver = BlowdownPressureSolver
        chk.CrackPressureLowSolver = CrackPressureLowSolver
        chk.CrackPressureSolver = CrackPressureSolver
        chk.LastCv = LastCv
        chk.LastKv = LastKv
        chk.LastValveFlow = LastValveFlow
        chk.OverpressureSolver = OverpressureSolver
        chk.SwitchRVToPressureControl = SwitchRVToPressureControl
        chk.TransientState = TransientState
        BuildCheckpoint = chk
    End Function

    Public Sub LoadCheckpoint(Chk As Checkpoint.CheckpointReliefValve)
        BackPressureSolver = Chk.BackPressureSolver
        BlowdownPressureSolver = Chk.BlowdownPressureSolver
        CrackPressureLowSolver = Chk.CrackPressureLowSolver
        CrackPressureSolver = Chk.CrackPressureSolver
        LastCv = Chk.LastCv
        LastKv = Chk.LastKv
        LastValveFlow = Chk.LastValveFlow
        OverpressureSolver = Chk.OverpressureSolver
        SwitchRVToPressureControl = Chk.SwitchRVToPressureControl
        TransientState = Chk.TransientState
    End Sub


    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of SpecCondEnum, String)
        Get
            ' Built on first access and then reused, so every caller shares the same three-entry
            ' dictionary.
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_NONE, "None")
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_OPEN, "Failed Open")
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_IGNORE, "Ignore Relief Valve")
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property
End Class
