' Copies relief-valve settings from another junction's valve into this one, one grid row at a
' time, and exposes the valve's constraint names and its area, loss, curve-fit and transient
' values as properties. CopyJctTypeDataFromGrid reads the source junction's valve, and for each
' checked grid row it copies the group of fields that row stands for. Several setters it relies on
' recompute derived values: FlowArea and FlowAreaUnits refresh OrificeFlowAreaSqFt, and the
' BaseArea setters rerun CalcBaseArea. LoadFlag is shared state; the copy holds it True, clears it
' only to run CalcBaseArea at the end, then restores the caller's value. Constraint names sit in a
' 1-based array, mvarConstraintName, whose live count is mvarNumConstraints; the search, lookup
' and removal members all keep to that range.
#Region "Option Statements"
Option Strict Off
Option Explicit On
#End Region 'Option 

Partial Friend Class ReliefValve

    ''-------------------------------------------------------------------------------------
    ''
    ''	Reference	: API RP520
    ''
    ''-------------------------------------------------------------------------------------

#Region "Reliefvalve Class: Methods"

    ''' <summary>
    ''' Searches the 1-based constraint name list in order for the first exact match. On success it
    ''' returns True and writes that position into the ByRef ConstraintIndex. On failure
    ''' ConstraintIndex keeps the value the caller passed. For example, with names {"A","B"} a
    ''' search for "B" returns True with index 2. With no constraints the loop never runs and the
    ''' result is False.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        ' The handler is installed only when EXE_Mode is set; otherwise any runtime error goes
        ' straight to the caller.
        If EXE_Mode Then On Error GoTo ErrSection
        Dim I As Integer
        Dim found As Boolean

        found = False
        For I = 1 To mvarNumConstraints 'UPGRADE_WARNING: Couldn't resolve default property of object mvarConstraintName(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If mvarConstraintName(I) = ConstraintName Then
                found = True
                ConstraintIndex = I
                Exit For
            End If
        Next I
        FindConstraint = found
        Exit Function

' The error path logs the message, reports it through ErrorExceptionThrown, and returns False, so
' the caller treats it the same as a name that was not found.
ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve.FindConstraint", Err.GetException)
        FindConstraint = False
    End Function

    ''' <summary>
    ''' Column 1 of each grid row holds a check box, and the row data holds a
    ''' jctreliefvalvelistItems value that picks which group of fields to copy from SourceJct's
    ''' valve. The result is False unless an opening or closing transient profile was rejected,
    ''' which adds messages to the parent junction's error array. Row order matters where groups
    ''' overlap: the rate-limit group reads OpeningType and ClosingType, which the loss-model group
    ''' overwrites.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        Dim JCTI, I As Integer
        Dim RV As ReliefValve
        Dim SrcFluid, FlType As String
        Dim LoadFlagSetting As Boolean
        Dim TransientDataValid As Boolean
        Dim RtnVal As Integer
        If EXE_Mode Then On Error GoTo ErrSection

        ' The caller's LoadFlag is saved so that both the normal exit and the error exit can
        ' restore it.
        LoadFlagSetting = LoadFlag
        LoadFlag = True

        'Initialize the return value to an "ok" value
        CopyJctTypeDataFromGrid = False
        ' Every copy below reads from this source valve; nothing is written back to it.
        RV = SourceJct.JReliefValve

        ' Every row is visited, starting at row 0, but only rows whose column-1 cell is checked
        ' are acted on.
        For JCTI = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, JCTI, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                Select Case GEGrid.get_RowData(JCTI)

                    Case jctreliefvalvelistItems.jctreliefvalvelistBalanced
                        Balanced = RV.Balanced
                        ' An unbalanced source turns remote sensing off and clears the remote
                        ' pipe, so this valve cannot keep remote sensing from an earlier setting.
                        If RV.Balanced = False Then
                            Me.UseRemoteSensing = False
                            Me.RemotePipeNumber = 0
                        End If

                    Case jctreliefvalvelistItems.jctreliefvalvelistApplyRateLimits
                        ' Each rate flag is first cleared unless the matching type is
                        ' tie-symmetric; the flags are set again from the source after the arrays
                        ' are copied.
                        If OpeningType <> OpeningTypes.ValveTieSymetric Then
                            ApplyOpeningRate = False
                        End If
                        If ClosingType <> ValveClosingTypes.tieSymetric Then
                            ApplyClosingRate = False
                        End If
                        NumberofRateDataPoints = RV.NumberofRateDataPoints
                        ' ReDim with upper bound N allocates N+1 elements. Slot 0 is unused, and
                        ' the copy loop fills slots 1 to N. With N = 0 nothing is copied.
                        ReDim FromRatePercent(NumberofRateDataPoints)
                        ReDim ToRatePercent(NumberofRateDataPoints)
                        ReDim MaxUserClosingRate(NumberofRateDataPoints)
                        ReDim MaxUserOpeningRate(NumberofRateDataPoints)
                        For I = 1 To RV.NumberofRateDataPoints
                            FromRatePercent(I) = RV.FromRatePercent(I)
                            ToRatePercent(I) = RV.ToRatePercent(I)
                            MaxUserClosingRate(I) = RV.MaxUserClosingRate(I)
                            MaxUserOpeningRate(I) = RV.MaxUserOpeningRate(I)
                        Next I
                        ' A flag is set only when the source has it set and this valve's type is
                        ' tie-symmetric. For example, a source with ApplyClosingRate True and a
                        ' non-tie-symmetric ClosingType gives False.
                        ApplyClosingRate = RV.ApplyClosingRate And (ClosingType = ValveClosingTypes.tieSymetric)
                        ApplyOpeningRate = RV.ApplyOpeningRate And (OpeningType = OpeningTypes.ValveTieSymetric)

                    Case jctreliefvalvelistItems.jctreliefvalvelistLossType,
                     jctreliefvalvelistItems.jctreliefvalvelistLossValue,
                     jctreliefvalvelistItems.jctreliefvalvelistRefDensity,
                     jctreliefvalvelistItems.jctreliefvalvelistVariableDataType,
                     jctreliefvalvelistItems.jctreliefvalvelistClosingType,
                     jctreliefvalvelistItems.jctreliefvalvelistOpeningType
                        ' All six loss-model rows share this branch, so checking any one of them
                        ' copies the whole loss model, including the types, units, curve fit and
                        ' user loss value.
                        OpeningType = RV.OpeningType
                        ClosingType = RV.ClosingType
                        VariableDataType = RV.VariableDataType
                        LossType = RV.LossType
                        PressureType = RV.PressureType
                        FlowType = RV.FlowType
                        PressureUnits = RV.PressureUnits
                        FlowUnits = RV.FlowUnits
                        MaxGraphX = RV.MaxGraphX
                        CurveFitType = RV.CurveFitType
                        NumCurveFitConsts = RV.NumCurveFitConsts
                        ' The curve-fit constants are 0-based, with NumCurveFitConsts entries.
                        ' They are written straight to the backing array, which skips the range
                        ' check in the CurveFitConstant property, so the array must already hold
                        ' that many entries.
                        For I = 0 To NumCurveFitConsts - 1
                            mvarCurveFitConstant(I) = RV.CurveFitConstant(I)
                        Next I
                        LossValueUser = RV.LossValueUser
                        ' Reference-density settings come from the source only for the K loss
                        ' type; any other loss type forces NoCorrection with "None" units.
                        Select Case LossType
                            Case LossTypeEnum.K
                                RefDensityType = RV.RefDensityType
                                RefDensityUserValue = RV.RefDensityUserValue
                                RefDensityUserUnits = RV.RefDensityUserUnits
                            Case Else
                                RefDensityType = refdensityEnum.NoCorrection
                                RefDensityUserUnits = "None"
                        End Select
                        'If using an opening or closing profile from a database, then copy Raw Data Filename => specific name for each junction
                        With GlobalDeclarations.JctObj(Me.ParentJctIndex)
                            ' The raw data file link is reference-counted per junction and per
                            ' scenario. When the name differs, the old name's reference is removed
                            ' for the current scenario, the source's name is adopted, and one
                            ' reference is added for it.
                            If .RawDataFileName <> SourceJct.RawDataFileName Then
                                If Not (EmptyString(.RawDataFileName)) Then Call ComponentData.RawDataManager.RemoveRawDataReference(.RawDataFileName, .Number, ComponentData.ScenarioMgr.CurrentNumber) 'If using the same data in two different scenarios, scenario needs to match active scenario

                                .RawDataFileName = SourceJct.RawDataFileName
                                'Need to increment Reference count of current file after removal operation if the deleted reference is the same as the current reference
                                If Not (EmptyString(.RawDataFileName)) Then
                                    RtnVal = ComponentData.RawDataManager.AddRawDataReference(.RawDataFileName, .Number, ComponentData.ScenarioMgr.CurrentNumber, 1)
                                    ' A zero return from AddRawDataReference means the reference
                                    ' was not recorded, so the file name falls back to "None".
                                    If RtnVal = 0 Then
                                        .RawDataFileName = "None" 'Reset the current parameter name in FE 
                                    End If
                                End If
                            End If
                        End With
                    Case jctreliefvalvelistItems.jctreliefvalvelistFlowArea
                        'Note: issues in older file versions with flow area units ("None" or Blank
                        CdADataSource = RV.CdADataSource
                        'Newly created valves should show "None" for the AP526 type. Existing valves should roll forward
                        API526Designation = RV.API526Designation
                        ' The flow area is taken only when the source's units are recognized;
                        ' otherwise it becomes 0 with "None". Each assignment goes through a
                        ' setter that recomputes OrificeFlowAreaSqFt.
                        If UnitsExist(RV.FlowAreaUnits) Then
                            FlowArea = RV.FlowArea
                            FlowAreaUnits = RV.FlowAreaUnits
                        Else
                            FlowArea = 0
                            FlowAreaUnits = "None"
                        End If

                    Case jctreliefvalvelistItems.jctreliefvalvelistCvXtData
                        ' Existing Cv/Xt data is cleared before the source set is copied in, so no
                        ' old points survive past the end of a shorter source set.
                        ClearAllCvXtData(False)
                        mvarUserCvKv_XtInfo.CopyMeFrom(RV.mvarUserCvKv_XtInfo)
                    Case jctreliefvalvelistItems.jctreliefvalvelistBaseArea
                        BaseAreaType = RV.BaseAreaType
                        BaseAreaValue = RV.BaseAreaValue
                        BaseAreaUnits = RV.BaseAreaUnits
                    Case ReliefValve.jctreliefvalvelistItems.jctreliefvalvelistValveType
                        ValveType = RV.ValveType
                    Case jctreliefvalvelistItems.jctreliefvalvelistCrackPressure
                        ' The crack pressure type is copied along with each of the pressure and
                        ' remote-sensing groups, so checking any one of those rows also brings the
                        ' source's type.
                        CrackPressureType = RV.CrackPressureType
                        CrackPressure = RV.CrackPressure
                        CrackPressureUnits = RV.CrackPressureUnits
                    Case jctreliefvalvelistItems.jctreliefvalvelistBackPressure
                        CrackPressureType = RV.CrackPressureType
                        BackPressure = RV.BackPressure
                        BackPressureUnits = RV.BackPressureUnits
                    Case jctreliefvalvelistItems.jctreliefvalvelistOverPressure
                        CrackPressureType = RV.CrackPressureType
                        OverPressure = RV.OverPressure
                        OverPressureUnits = RV.OverPressureUnits
                    Case jctreliefvalvelistItems.jctreliefvalvelistBlowdownPressure
                        CrackPressureType = RV.CrackPressureType
                        BlowdownPressure = RV.BlowdownPressure
                        BlowdownPressureUnits = RV.BlowdownPressureUnits
                    Case jctreliefvalvelistItems.jctreliefvalvelistUseRemoteSensing
                        CrackPressureType = RV.CrackPressureType
                        Me.UseRemoteSensing = RV.UseRemoteSensing
                        Me.RemotePipeNumber = RV.RemotePipeNumber
                        Me.RemoteLocationType = RV.RemoteLocationType
                        Me.UseSurgeAnticipation = RV.UseSurgeAnticipation

                        Me.RemoteSetpointHigh = RV.RemoteSetpointHigh
                        Me.RemoteSetpointHighUnits = RV.RemoteSetpointHighUnits
                        Me.RemoteSetpointLow = RV.RemoteSetpointLow
                        Me.RemoteSetpointLowUnits = RV.RemoteSetpointLowUnits
                    Case jctreliefvalvelistItems.jctreliefvalvelistLossMultipliers
                        ' The backing field is cleared and filled directly, which skips the
                        ' LossMultipliers setter, so the diameter unit factor is refreshed
                        ' explicitly afterward.
                        Call ClearAllLossMultipliers(False)
                        mvarLossMultipliers.CopyMeFrom(RV.LossMultipliers)
                        Call SetLossMultDiamUnitFactor()
                    Case jctreliefvalvelistItems.jctreliefvalvelistCdA
                        RestrictedArea = RV.RestrictedArea
                        ' The units string is trimmed, so padded source units are stored without
                        ' the surrounding spaces.
                        RestrictedAreaUnits = RV.RestrictedAreaUnits.Trim()

                    Case jctreliefvalvelistItems.jctreliefvalvelistFD
                        FD = RV.FD
                    Case jctreliefvalvelistItems.jctreliefvalvelistFL
                        FL = RV.FL

                    Case jctreliefvalvelistItems.jctreliefvalvelistID
                        ID = RV.ID
                        IDUnits = RV.IDUnits
                    Case jctreliefvalvelistItems.jctreliefvalvelistOptFlag
                        OptimizeFlag = RV.OptimizeFlag
                    Case jctreliefvalvelistItems.jctreliefvalvelistOpenTransientData
                        ' The profile is accepted unless a check below rejects it. A rejection
                        ' leaves the current transient data untouched and makes the function
                        ' return True.
                        TransientDataValid = True
                        ' A transient profile is copied only when this valve's OpeningType already
                        ' equals the source's OpeningType.
                        If OpeningType <> RV.OpeningType Then
                            GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("Junction J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " - New Valve opening profile is not time based.")
                            GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- Set the opening type for J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " by selecting the Time opening profile type on the Loss Model tab.")
                            CopyJctTypeDataFromGrid = True
                            TransientDataValid = False
                        Else
                            ' The loss models are compared only when they differ and the source
                            ' profile's first Y unit is not "Percent". Because And does not
                            ' short-circuit, the source profile is read even when the loss types
                            ' match.
                            If LossType <> RV.LossType And RV.TransientData(OpenCloseTransientDataEnum.opening).YUnits(1) <> "Percent" Then
                                Dim JctType, SrcFluidType As Integer
                                ' Loss types are reduced to three groups for comparison: Cv and
                                ' Monitor map to Valve, Kv and Kv2 map to Valve2, and K maps to
                                ' Reliefvalve. For example, Kv against Kv2 passes, while Cv
                                ' against K is rejected.
                                Select Case LossType
                                    Case ValveLossTypeEnum.Cv, ValveLossTypeEnum.Monitor
                                        JctType = JunctionTypes.Valve
                                        FlType = "Cv"
                                    Case ValveLossTypeEnum.Kv, ValveLossTypeEnum.Kv2
                                        JctType = JunctionTypes.Valve2
                                        FlType = "Kv"
                                    Case ValveLossTypeEnum.K
                                        JctType = JunctionTypes.Reliefvalve
                                        FlType = "K"
                                End Select
                                Select Case RV.LossType
                                    Case ValveLossTypeEnum.Cv, ValveLossTypeEnum.Monitor
                                        SrcFluidType = JunctionTypes.Valve
                                        SrcFluid = "Cv"
                                    Case ValveLossTypeEnum.Kv, ValveLossTypeEnum.Kv2
                                        SrcFluidType = JunctionTypes.Valve2
                                        SrcFluid = "Kv"
                                    Case ValveLossTypeEnum.K
                                        SrcFluidType = JunctionTypes.Reliefvalve
                                        SrcFluid = "K"
                                End Select

                                'Determine whether Source and Dest types match
                                If JctType <> SrcFluidType Then
                                    GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("Junction J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " - New Valve transient Loss Model (" & SrcFluid & ") does not match original Valve Loss Model (" & FlType & ").")
                                    GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- Set the transient Loss Model for J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " by selecting the correct Valve Loss Model")
                                    GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- on the Loss Model tab, or by applying changes to the J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " Loss Model.")
                                    CopyJctTypeDataFromGrid = True
                                    TransientDataValid = False
                                End If
                            End If
                        End If
                        If TransientDataValid = True Then
                            ' Slot 0 is cleared and then refilled from the source, and the
                            ' percent-dependent values travel with it.
                            Call ClearAllTransientData(0, False)
                            TransientData(0).CopyMeFrom(RV.TransientData(0))
                            PctDependentValues = RV.PctDependentValues
                        End If
                    Case jctreliefvalvelistItems.jctreliefvalvelistCloseTransientData
                        TransientDataValid = True
                        ' Closing data is gated by the same OpeningType comparison as opening
                        ' data.
                        If OpeningType <> RV.OpeningType Then
                            GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("Junction J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " - New Valve opening profile is not time based.")
                            GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- Set the opening type for J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " by selecting the Time opening profile type on the Loss Model tab.")
                            CopyJctTypeDataFromGrid = True
                            TransientDataValid = False
                        Else
                            ' This is the same loss-group check as for opening data, but it reads
                            ' the source's closing profile units.
                            If LossType <> RV.LossType And RV.TransientData(OpenCloseTransientDataEnum.closing).YUnits(1) <> "Percent" Then
                                Dim JctType, SrcFluidType As Integer
                                Select Case LossType
                                    Case ValveLossTypeEnum.Cv, ValveLossTypeEnum.Monitor
                                        JctType = JunctionTypes.Valve
                                        FlType = "Cv"
                                    Case ValveLossTypeEnum.Kv, ValveLossTypeEnum.Kv2
                                        JctType = JunctionTypes.Valve2
                                        FlType = "Kv"
                                    Case ValveLossTypeEnum.K
                                        JctType = JunctionTypes.Reliefvalve
                                        FlType = "K"
                                End Select
                                Select Case RV.LossType
                                    Case ValveLossTypeEnum.Cv, ValveLossTypeEnum.Monitor
                                        SrcFluidType = JunctionTypes.Valve
                                        SrcFluid = "Cv"
                                    Case ValveLossTypeEnum.Kv, ValveLossTypeEnum.Kv2
                                        SrcFluidType = JunctionTypes.Valve2
                                        SrcFluid = "Kv"
                                    Case ValveLossTypeEnum.K
                                        SrcFluidType = JunctionTypes.Reliefvalve
                                        SrcFluid = "K"
                                End Select
                                If JctType <> SrcFluidType Then
                                    GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("Junction J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " - New Valve transient Loss Model (" & SrcFluid & ") does not match original Valve Loss Model (" & FlType & ").")
                                    GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- Set the transient Loss Model for J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " by selecting the correct Valve Loss Model")
                                    GlobalDeclarations.JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- on the Loss Model tab, or by applying changes to the J" & CommonStrings.ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " Loss Model.")
                                    CopyJctTypeDataFromGrid = True
                                    TransientDataValid = False
                                End If
                            End If
                        End If
                        If TransientDataValid = True Then
                            ' Slot 1 is cleared and refilled from the source, and the
                            ' percent-dependent values come along with it.
                            Call ClearAllTransientData(1, False)
                            TransientData(1).CopyMeFrom(RV.TransientData(1))
                            PctDependentValues = RV.PctDependentValues
                        End If
                    Case jctreliefvalvelistItems.jctreliefvalvelistTransientSpecialCondition
                        TransientSpecialCondition = RV.TransientSpecialCondition
                End Select
            End If
        Next JCTI
        ' This drops only the local reference; the source valve itself is unchanged.
        RV = Nothing

        ' LoadFlag is cleared while CalcBaseArea runs, so the base area is recomputed from the
        ' copied type, value and units before the caller's flag comes back.
        LoadFlag = False
        Call CalcBaseArea()
        LoadFlag = LoadFlagSetting
        Exit Function

' The error path restores LoadFlag but skips CalcBaseArea. The result keeps whatever value it had
' when the error occurred.
ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve.CopyJctTypeDataFromGrid", Err.GetException)
        LoadFlag = LoadFlagSetting
    End Function

    'This function is called to remove a constraint from this component's
    'constraint list.  This will only get called for those components
    'that whose constraint names match but do not match index.
    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        ' Removes one name by shifting every later name down one slot, blanking the last slot,
        ' reducing the count, and shrinking the array while keeping its contents. For example,
        ' with {A,B,C}, removing index 2 copies C into slot 2, blanks slot 3, sets the count to 2,
        ' and leaves {A,C}. The index is not range-checked here.
        If EXE_Mode Then On Error GoTo ErrSection
        Dim I As Integer

        'Move the subsequent constraints down in the tree
        If ConstraintIndex < mvarNumConstraints Then
            For I = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(I) = mvarConstraintName(I + 1)
            Next I
        End If

        'Null out the information associated with the last constraint const in
        'the arrays, then shorten the constraint name array
        mvarConstraintName(I) = ""
        ' ReDim Preserve keeps elements 0 through the new count, so the blanked slot is dropped.
        mvarNumConstraints = mvarNumConstraints - 1
        'UPGRADE_WARNING: Couldn't resolve default property of object mvarConstraintName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ReDim Preserve mvarConstraintName(mvarNumConstraints)

        ' Both the normal path and the error path return False.
        RemoveConstraint = False
        Exit Function

ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve.RemoveConstraint", Err.GetException)
        RemoveConstraint = False
    End Function

    'UPGRADE_NOTE: Do not modify next line or IDE won't recognize removal of FlowArea_Renamed and FlowAreaUnits_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="Q502D8CB-DA55-4451-B633-109181A0C644"'
    Public Property FlowArea() As Single
        Get
            FlowArea = mvarFlowArea
        End Get
        Set(ByVal Value As Single)
            ' Setting the area triggers a recalculation of the square-foot orifice area, which can
            ' update the loss factor.
            mvarFlowArea = Value
            UpdateOrificeFlowArea()
        End Set
    End Property

    'UPGRADE_NOTE: Do not modify next line or IDE won't recognize removal of FlowArea_Renamed and FlowAreaUnits_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="Q502D8CB-DA55-4451-B633-109181A0C644"'
    Public Property FlowAreaUnits() As String
        Get
            FlowAreaUnits = mvarFlowAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarFlowAreaUnits = Value
            ' Changing the units alone also triggers the recalculation, because the square-foot
            ' value depends on both area and units.
            UpdateOrificeFlowArea()
        End Set
    End Property

    ''' <summary>
    ''' Converts the user area to square feet with the unit factor for the current units.
    ''' Unrecognized units give 0. UpdateLossFactor runs only when the square-foot value actually
    ''' changes. For example, setting the same area twice triggers it once.
    ''' </summary>
    Private Sub UpdateOrificeFlowArea()

        Dim OldSqFT As Single
        OldSqFT = OrificeFlowAreaSqFt
        If UnitsExist(mvarFlowAreaUnits) Then
            OrificeFlowAreaSqFt = Units_Mod.Convert_To_Feet_Squared(mvarFlowAreaUnits) * mvarFlowArea
        Else
            OrificeFlowAreaSqFt = 0
        End If
        If OldSqFT <> OrificeFlowAreaSqFt Then
            Call UpdateLossFactor(diaChangeEnum.diaInputReduced, False)
        End If
    End Sub

    Public Property RestrictedArea() As Single
        Get
            RestrictedArea = mvarRestrictedArea
        End Get
        Set(ByVal Value As Single)
            mvarRestrictedArea = Value
        End Set
    End Property

    Public Property ID() As Single
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As Single)
            mvarID = Value
        End Set
    End Property

    Public Property UserCvKv_XtInfo() As RawDataSet
        Get
            UserCvKv_XtInfo = mvarUserCvKv_XtInfo
        End Get
        Set(ByVal Value As RawDataSet)
            mvarUserCvKv_XtInfo = Value
        End Set
    End Property

    Public Property IDUnits() As String
        Get
            IDUnits = mvarIDUnits
        End Get
        Set(ByVal Value As String)
            mvarIDUnits = Value
        End Set
    End Property

    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarTransientSpecialCondition = Value
            ' The value is mirrored to the parent junction only when a parent index greater than 0
            ' is set.
            If (ParentJctIndex > 0) Then
                GlobalDeclarations.JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property

    Public Property RestrictedAreaUnits() As String
        Get
            RestrictedAreaUnits = mvarRestrictedAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarRestrictedAreaUnits = Value
        End Set
    End Property

    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property

    ''' <summary>
    ''' This is the class's default property. It is 1-based, and any index outside 1 to
    ''' NumConstraints returns an empty string instead of raising an error.
    ''' </summary>
    Default Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error GoTo ErrSection

            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If
            Exit Property

ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve.Constraint_Name", Err.GetException)
            ConstraintName = ""
        End Get
    End Property

    Public Property BaseAreaSqFt() As Single
        Get
            BaseAreaSqFt = mvarBaseAreaSqFt
        End Get
        Set(ByVal Value As Single)
            ' The loss factor is recomputed from input values only when the stored area actually
            ' changes.
            If mvarBaseAreaSqFt <> Value Then
                mvarBaseAreaSqFt = Value
                Call UpdateLossFactor(diaChangeEnum.diaInput, False)
            End If
        End Set
    End Property

    Public ReadOnly Property LossMultiplierValue() As Single
        Get
            ' Returns 1 unless automated sizing is in use and the stored multiplier is positive.
            ' So a stored 0 or a negative value reads back as 1.
            If IsAutomatedSizingUsedAny() Then
                If mvarLossMultiplierValue > 0 Then
                    LossMultiplierValue = mvarLossMultiplierValue
                Else
                    LossMultiplierValue = 1
                End If
            Else
                LossMultiplierValue = 1
            End If
        End Get
    End Property

    Public ReadOnly Property LossValue(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            ' Both input kinds return the user value and both solver kinds return the solver
            ' value. Any other enum value leaves the result at 0.
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    LossValue = mvarUserLossValue
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    LossValue = mvarSolverLossValue
            End Select
        End Get
    End Property

    Public Property LossValueUser() As Single
        Get
            LossValueUser = mvarUserLossValue
        End Get
        Set(ByVal Value As Single)
            mvarUserLossValue = Value
            ' Setting the user value also resets the solver value to match, which discards any
            ' solver-side loss value held before.
            mvarSolverLossValue = mvarUserLossValue
        End Set
    End Property

    Public Property LossMultipliers() As RawDataSet
        Get
            LossMultipliers = mvarLossMultipliers
        End Get
        Set(ByVal Value As RawDataSet)
            mvarLossMultipliers = Value
            ' Assigning a new set through the property refreshes the diameter unit factor straight
            ' away.
            Call SetLossMultDiamUnitFactor()
        End Set
    End Property

    Public Property BaseAreaType() As Integer
        'Base Area designation variables

        Get
            BaseAreaType = mvarBaseAreaType
        End Get
        Set(ByVal Value As Integer)
            ' The type, value and units setters all rerun CalcBaseArea, so setting all three
            ' recomputes it three times.
            mvarBaseAreaType = Value
            Call CalcBaseArea()
        End Set
    End Property

    Public Property BaseAreaValue() As Single
        Get
            BaseAreaValue = mvarBaseAreaValue
        End Get
        Set(ByVal Value As Single)
            mvarBaseAreaValue = Value
            Call CalcBaseArea()
        End Set
    End Property

    Public Property BaseAreaUnits() As String
        Get
            BaseAreaUnits = mvarBaseAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarBaseAreaUnits = Value
            Call CalcBaseArea()
        End Set
    End Property

    Public Property FlowAreaSolver() As Single
        Get
            FlowAreaSolver = mvarFlowAreaSolver
        End Get
        Set(ByVal Value As Single)
            ' The solver area is written into OrificeFlowAreaSqFt without unit conversion, and
            ' only a real change triggers the solver-side loss factor update.
            If mvarFlowAreaSolver <> Value Then
                mvarFlowAreaSolver = Value
                OrificeFlowAreaSqFt = mvarFlowAreaSolver

                Call UpdateLossFactor(diaChangeEnum.diaSolverReduced, False)
            End If
        End Set
    End Property

    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            ' The flag is stored as an integer. CInt(True) is -1 and CInt(False) is 0, so any
            ' nonzero value reads back as True.
            RepeatTransient = (mvarRepeatTransient(Index) <> 0)
        End Get
        Set(ByVal Value As Boolean)
            'UPGRADE_WARNING: Couldn't resolve default property of object mvarRepeatTransient(Index). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mvarRepeatTransient(Index) = CInt(Value)
        End Set
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        'UPGRADE_NOTE: Do not modify next line or IDE won't recognize removal of NumMDParameters_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="Q502D8CB-DA55-4451-B633-109181A0C644"'
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property

    'UPGRADE_NOTE: Do not modify next line or IDE won't recognize removal of MDParameter_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="Q502D8CB-DA55-4451-B633-109181A0C644"'
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error GoTo ErrSection
            ' The index is 1-based; out-of-range indexes return 0, the Integer default.
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
            Exit Property

ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve.MDParameter", Err.GetException)
        End Get
    End Property

    Public Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error GoTo ErrSection
            ' The index is 0-based and must be below NumCurveFitConsts. An out-of-range read
            ' returns 0.
            If Index >= 0 And Index < NumCurveFitConsts Then
                CurveFitConstant = mvarCurveFitConstant(Index)
            End If
            Exit Property

ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve.CurveFitConstant", Err.GetException)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo ErrSection
            ' An out-of-range write is ignored, so the caller gets no indication that the value
            ' was not stored.
            If Index >= 0 And Index < NumCurveFitConsts Then
                mvarCurveFitConstant(Index) = Value
            End If
            Exit Property

ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve.CurveFitConstant", Err.GetException)
        End Set
    End Property

    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
        Get

            Dim I As Integer

            If EXE_Mode Then On Error GoTo ErrSection

            ' Returns the 1-based position of the first matching name, or 0 when there is none.
            ' The non-zero result lets callers skip the ByRef form of FindConstraint.
            GetConstraintIndexForJunction = 0
            For I = 1 To mvarNumConstraints
                'UPGRADE_WARNING: Couldn't resolve default property of object mvarConstraintName(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If mvarConstraintName(I) = ConstraintName Then
                    GetConstraintIndexForJunction = I
                    Exit For
                End If
            Next I
            Exit Property

ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve.get_GetConstraintIndexForJunction", Err.GetException)
        End Get
    End Property

    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error GoTo ErrSection
            mvarOptimizeFlag = Value
            Exit Property

ErrSection: : System.Diagnostics.Debug.Print("Error thrown: " & Err.Description)
ExceptionHandlerPlaceHolder = ErrorExceptionThrown(Err.Description, "Class ReliefValve._Set_OptimizeFlag", Err.GetException)
        End Set
    End Property

    Public Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            ' There is no bounds check here; the copy routine uses slots 0 and 1.
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As RawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property

    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        ' Any nonzero value maps to True, so -1 and 1 both set the flag.
        LoadFlag = (LoadFlagValue <> 0)
    End Sub

#End Region 'Reliefvalve Class: Methods

End Class
