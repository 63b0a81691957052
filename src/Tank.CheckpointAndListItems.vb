' Keeps a tank's per-pipe loss, depth and elevation values lined up with its parent junction's
' pipe list after that list is reordered, and copies the tank's level, volume and transient
' thermodynamic state to and from a checkpoint object. ReorderPipeValues reads the current pipe
' order from JctObj(ParentJctIndex) and moves each old slot's values to the slot where the same
' pipe number now sits. BuildCheckpoint and LoadCheckpoint copy the same fields in the same order,
' so a field added to one must be added to the other for a save and restore to round-trip. The
' class also holds list-item and thermodynamic enums and a special-condition options dictionary
' created on first read.
Partial Friend Class Tank

#Region "Variables"

#End Region

#Region "Enums"
#End Region

#Region "Methods"

    Public Sub ReorderPipeValues(ByRef OrigPipeTags() As Integer, ByVal NumOldPipes As Integer)

        ' Outside EXE_Mode any runtime error, such as an index past an array's end, is skipped and
        ' the next statement runs.
        If Not EXE_Mode Then On Error Resume Next

        ' cycle thru mvarK_In, mvarK_Out and PipeDepthElev
        ' and move values according to position of
        ' OrigPipeTags and current tank
        Dim TCol As Integer
        Dim I As Integer
        Dim J As Integer
        ' A tank with no parent junction has no pipe order to follow.
        If ParentJctIndex <= 0 Then Exit Sub
        ' Values are only moved when the pipe count is unchanged; if pipes were added or removed,
        ' the arrays are left as they are.
        If NumOldPipes <> JctObj(ParentJctIndex).NumberOfPipes Then Exit Sub

        Dim TempK_In() As Single
        Dim TempK_Out() As Single
        Dim TempLossType() As Single
        Dim TempR_D() As Single
        Dim TempPipeDepthElev() As Single

        ' The snapshot is needed because the moves write into the same arrays they read from, so
        ' without it a value could be overwritten before it was moved to its new slot.
        ReDim TempK_In(NumOldPipes)
        ReDim TempK_Out(NumOldPipes)
        ReDim TempLossType(NumOldPipes)
        ReDim TempR_D(NumOldPipes)
        ReDim TempPipeDepthElev(NumOldPipes)

        For I = 1 To NumOldPipes
            TempK_In(I) = mvarK_In(I)
            TempK_Out(I) = mvarK_Out(I)
            ' Loss types are held as Single in the snapshot and turned back into integers with
            ' CInt when written.
            TempLossType(I) = mvarLossType(I)
            TempR_D(I) = mvarR_D(I)
            TempPipeDepthElev(I) = mvarPipeDepthElev(I)
        Next I
        For I = 1 To NumOldPipes
            ' Exit For leaves TCol at the matching slot; if the tag is not found, the loop ends
            ' with TCol equal to NumOldPipes + 1.
            For TCol = 1 To NumOldPipes
                If JctObj(ParentJctIndex).PipeNumber(TCol) = OrigPipeTags(I) Then Exit For
            Next TCol
            ' Skips pipes that kept their position and tags not found in the junction, so those
            ' slots keep their current values.
            If TCol <> I And TCol <= NumOldPipes Then
                mvarK_In(TCol) = TempK_In(I)
                mvarK_Out(TCol) = TempK_Out(I)
                mvarLossType(TCol) = CInt(TempLossType(I))
                mvarR_D(TCol) = TempR_D(I)
                mvarPipeDepthElev(TCol) = TempPipeDepthElev(I)
            End If
        Next I


    End Sub

    ''' <summary>
    ''' Builds a checkpoint from the data in the tank
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointTank
        ' Copies the scalar level, volume, drain and transient energy-balance state into a new
        ' checkpoint object.
        Dim new_chk As New Checkpoint.CheckpointTank
        new_chk.FlowRateOut = Me.FlowRateOut
        new_chk.LastElevation = Me.LastElevation
        new_chk.LastPressure = Me.LastPressure
        new_chk.mvarLiquidHeightFt = Me.mvarLiquidHeightFt
        new_chk.mvarLiquidHeightPreviousTimeFt = Me.mvarLiquidHeightPreviousTimeFt
        new_chk.mvarLiquidElevationFt = Me.mvarLiquidElevationFt
        new_chk.mvarLiquidElevationPreviousTimeFt = Me.mvarLiquidElevationPreviousTimeFt
        new_chk.LiquidElevationNewFt = Me.LiquidElevationNewFt
        new_chk.LiquidElevationOldFt = Me.LiquidElevationOldFt
        new_chk.LastGasVolumeFt3 = Me.LastGasVolumeFt3
        new_chk.LastLiquidVolumeFt3 = Me.LastLiquidVolumeFt3
        new_chk.LastLiquidOverflowed = Me.LastLiquidOverflowed
        new_chk.LevelChangeNew = Me.LevelChangeNew
        new_chk.LevelChangeOld = Me.LevelChangeOld
        new_chk.TankDrainedFlag = Me.TankDrainedFlag
        new_chk.TankDrainedTime = Me.TankDrainedTime
        new_chk.TransientTankPressure = Me.TransientTankPressure
        new_chk.TransientTankTemperature = Me.TransientTankTemperature
        new_chk.TransientTankDensity = Me.TransientTankDensity
        new_chk.TransientTankMass = Me.TransientTankMass
        new_chk.TransientInternalEnergy = Me.TransientInternalEnergy
        new_chk.TransientVolume = Me.TransientVolume
        new_chk.TransientHeatRate = Me.TransientHeatRate
        new_chk.TransientMassInflow = Me.TransientMassInflow
        new_chk.TransientEnergyInflow = Me.TransientEnergyInflow

        Return new_chk
    End Function

    ''' <summary>
    ''' Fills tank data from a checkpoint file
    ''' </summary>
    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointTank)
        ' Overwrites the tank's state with every field that BuildCheckpoint stores.
        Me.FlowRateOut = Chk.FlowRateOut
        Me.LastElevation = Chk.LastElevation
        Me.LastPressure = Chk.LastPressure
        Me.mvarLiquidHeightFt = Chk.mvarLiquidHeightFt
        Me.mvarLiquidHeightPreviousTimeFt = Chk.mvarLiquidHeightPreviousTimeFt
        Me.mvarLiquidElevationFt = Chk.mvarLiquidElevationFt
        Me.mvarLiquidElevationPreviousTimeFt = Chk.mvarLiquidElevationPreviousTimeFt
        Me.LiquidElevationNewFt = Chk.LiquidElevationNewFt
        Me.LiquidElevationOldFt = Chk.LiquidElevationOldFt
        Me.LastGasVolumeFt3 = Chk.LastGasVolumeFt3
        Me.LastLiquidVolumeFt3 = Chk.LastLiquidVolumeFt3
        Me.LastLiquidOverflowed = Chk.LastLiquidOverflowed
        Me.LevelChangeNew = Chk.LevelChangeNew
        Me.LevelChangeOld = Chk.LevelChangeOld
        Me.TankDrainedFlag = Chk.TankDrainedFlag
        Me.TankDrainedTime = Chk.TankDrainedTime
        Me.TransientTankPressure = Chk.TransientTankPressure
        Me.TransientTankTemperature = Chk.TransientTankTemperature
        Me.TransientTankDensity = Chk.TransientTankDensity
        Me.TransientTankMass = Chk.TransientTankMass
        Me.TransientInternalEnergy = Chk.TransientInternalEnergy
        Me.TransientVolume = Chk.TransientVolume
        Me.TransientHeatRate = Chk.TransientHeatRate
        Me.TransientMassInflow = Chk.TransientMassInflow
        Me.TransientEnergyInflow = Chk.TransientEnergyInflow
    End Sub
#End Region

#Region "Types"
    ''' <summary>
    ''' Numbering starts at 101 and runs without gaps to 137.
    ''' </summary>
    Private Enum jctTanklistItems
        jctTanklistSpecialCondition = 101
        jctTanklistDepth = 102
        jctTanklistSurfPres = 103
        jctTanklistDensity = 104
        jctTanklistTemperature = 105
        jctTanklistBalEnergy = 106
        jctTanklistBalConcentration = 107
        jctTanklistKFactors = 108
        jctTanklistPipeDepth = 109
        jctTanklistFluid = 110
        jctTanklistUsePipeElev = 111
        jctTanklistOptFlag = 112
        jctTanklistCostDBDesc = 113
        jctTanklistTankType = 114
        jctTanklistLiquidElevation = 115
        jctTanklistKnownParameters = 116
        jctTanklistTankElevationBottom = 117
        jctTanklistTankHeight = 118
        jctTanklistTankArea = 119
        jctTanklistPolytropicConstant = 120
        jctTanklistTransientModel = 121
        jctTanklistFirstTransientData = 122
        jctTanklistSecondTransientData = 123
        jctTanklistPctValues = 124
        jctTanklistTransientSpecialCondition = 125
        jctTanklistRepeatTransient = 126
        jctTanklistAbsoluteTime = 127
        jctTanklistFirstEvent = 128
        jctTanklistSecondEvent = 129
        jctTanklistPressureMax = 130
        jctTanklistPressureMin = 131
        jctTanklistVolume = 132
        jctTanklistThermodynamics = 133
        jctTanklistUpdateDensityWithTemperature = 134
        jctTanklistFiniteTankHeatUnits = 135
        jctTanklistKnownInitialConditions = 136
        jctTanklistUseHighAccuracyTransientMethod = 137
    End Enum


    Friend Enum FiniteTankThermodynamicType
        Adiabatic
        Isothermal
        KnownHeatAndVolume
    End Enum

#End Region

#Region "Properties"

    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of SpecCondEnum, String)
        Get
            ' The dictionary is created on first access, so callers never get Nothing, and the
            ' same instance is returned on later calls, so entries added through this property
            ' stay.
            If Me.mvarSpecialConditionOptions Is Nothing Then Me.mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
            Return Me.mvarSpecialConditionOptions
        End Get
    End Property
#End Region

End Class
