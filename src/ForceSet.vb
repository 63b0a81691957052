''' <summary>
''' Holds one force set: a From pipe and an optional To pipe, each located by tag and length along
''' the pipe, plus a force type, exit conditions, a force direction vector, the IDs of attached
''' design alert sets, and force results from a run. BuildData writes the definition as one
''' comma-separated record, and ParseData reads the same fields in the same order and then resolves
''' pipe indices and the nearest pipe stations. Lengths are held in the units of
''' ForceSetManager.ForceSetLengthUnits and are converted to feet before any station lookup, so
''' those units must exist before the feet values and stations mean anything. Design alerts live in
''' three parallel 1-based arrays that the add, remove and clear methods keep in step.
''' </summary>
Friend Class ForceSet

    Friend ForceSetID As Integer
    Private mvarForceSetName As String
    Friend ForceSetType As Short
    Friend FromPipeTag As Integer
    Private mvarFromPipeLength As Single
    Friend ToPipeTag As Integer
    Private mvarToPipeLength As Single
    Friend AmbientPressure As Single
    Friend MultPipeGroupName As String 'Blank in network files (for backward compatibility), might hold something if file imported from HMODS.
    Friend ExitArea As Single
    ''' <summary>
    ''' Each direction component starts from the value returned by GetSpecialOutputFlags(3, False);
    ''' ParseData and CopyMeFrom overwrite all three.
    ''' </summary>
    Friend ForceUnitVectorXCoord As Single = GetSpecialOutputFlags(3, False)
    Friend ForceUnitVectorYCoord As Single = GetSpecialOutputFlags(3, False)
    Friend ForceUnitVectorZCoord As Single = GetSpecialOutputFlags(3, False)
    Friend Apply As Boolean
    Friend FromPipeIndex As Integer
    Friend ToPipeIndex As Integer
    Friend FromPipeStation As Integer
    Friend ToPipeStation As Integer
    ''' <summary>
    ''' Feet copies of the two lengths. The length setters and UpdateStationLengthsFeet refresh them
    ''' only when the length units exist; otherwise they keep their last value.
    ''' </summary>
    Private FromPipeLengthFeet As Single
    Private ToPipeLengthFeet As Single
    ''' <summary>
    ''' Length in feet of the station that FindClosestPipeStation picked. Only
    ''' UpdateStationLengthsFeet and CopyMeFrom set these.
    ''' </summary>
    Private mvarFromPipeStationLengthFeet As Single
    Private mvarToPipeStationLengthFeet As Single

    Friend OldForceSetName As String

    Friend AutoVaryMaxForceOverall As Single
    Friend AutoVaryMaxForceOverallTime As Single
    Friend AutoVaryMaxForceCycleTime As Single
    Friend AutoVaryMaxForceCurrentRun As Single
    Friend AutoVaryMaxForceCurrentRunTime As Single

    Friend ForceWOFricMomentAtTimestep As Single
    Friend ForceFrictionPartTimestep As Single
    Friend ForceMomentumPartTimestep As Single

    Friend MaxForce As Single
    Friend MaxForceTime As Single
    Friend MinForce As Single
    Friend MinForceTime As Single
    Friend AvgForce As Single
    Friend RMSForce As Single
    ''' <summary>
    ''' Each of these arrays has four slots, indices 0 to 3, the same range as the values of
    ''' includetypeEnum.
    ''' </summary>
    Friend MaxForceIncludes(3) As Double
    Friend MaxForceTimeIncludes(3) As Double
    Friend MinForceIncludes(3) As Double
    Friend MinForceTimeIncludes(3) As Double
    Friend AvgForceIncludes(3) As Double
    Friend RMSForceIncludes(3) As Double
    Friend NumForcePoints As Long

    Friend NumDesignAlerts As Integer
    ''' <summary>
    ''' Parallel arrays indexed 1 to NumDesignAlerts, with element 0 unused, so after
    ''' ClearAllDesignAlerts each holds only that one unused slot.
    ''' </summary>
    Private mvarDesignAlertSetID() As Integer
    Private mvarDesignAlertVersion() As Integer
    Private mvarDesignAlertObjType() As Integer

    ''' <summary>
    ''' Default property, so indexing a ForceSet directly returns the design alert set ID at that
    ''' 1-based position.
    ''' </summary>
    Default Friend Property DesignAlertSetID(ByVal Index As Integer) As Integer
        Get
            DesignAlertSetID = mvarDesignAlertSetID(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarDesignAlertSetID(Index) = Value
        End Set
    End Property

    Friend Property DesignAlertVersion(ByVal Index As Integer) As Integer
        Get
            DesignAlertVersion = mvarDesignAlertVersion(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarDesignAlertVersion(Index) = Value
        End Set
    End Property

    Friend Property DesignAlertObjType(ByVal Index As Integer) As Integer
        Get
            DesignAlertObjType = mvarDesignAlertObjType(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarDesignAlertObjType(Index) = Value
        End Set
    End Property

    Friend Function BuildData() As String
        Dim builder As New Text.StringBuilder
        ' The layout must match ParseData field for field: ID, name, type, From tag and length, To
        ' tag and length, ambient pressure, group name, exit area, alert count, one
        ' ID/version/type triple per alert, then the X, Y and Z vector components.
        Dim sep As String = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        Dim Index As Integer

        builder.Append(CDecimalWrite(CStr(ForceSetID)))
        builder.Append(sep & CDecimalWrite(ForceSetName))
        builder.Append(sep & CDecimalWrite(CStr(ForceSetType)))
        builder.Append(sep & CDecimalWrite(CStr(FromPipeTag)))
        builder.Append(sep & CDecimalWrite(CStr(FromPipeLength)))
        builder.Append(sep & CDecimalWrite(CStr(ToPipeTag)))
        builder.Append(sep & CDecimalWrite(CStr(ToPipeLength)))
        builder.Append(sep & CDecimalWrite(CStr(AmbientPressure)))
        MultPipeGroupName = "" 'By not writing this out, we give an error message on second read in (TRack 402)
        builder.Append(sep & CDecimalWrite(MultPipeGroupName))
        builder.Append(sep & CDecimalWrite(CStr(ExitArea)))
        ' The alert block is the count followed by triples, so two alerts give seven fields in
        ' all, such as 2,a,b,c,d,e,f. ParseData uses the count to know how many triples follow.
        builder.Append("," & CDecimalWrite(ToSTR(NumDesignAlerts)))
        For Index = 1 To NumDesignAlerts
            builder.Append("," & CDecimalWrite(ToSTR(mvarDesignAlertSetID(Index))))
            builder.Append("," & CDecimalWrite(ToSTR(mvarDesignAlertVersion(Index))))
            builder.Append("," & CDecimalWrite(ToSTR(mvarDesignAlertObjType(Index))))
        Next Index
        builder.Append(sep & CDecimalWrite(CStr(ForceUnitVectorXCoord)))
        builder.Append(sep & CDecimalWrite(CStr(ForceUnitVectorYCoord)))
        builder.Append(sep & CDecimalWrite(CStr(ForceUnitVectorZCoord)))

        BuildData = builder.ToString

    End Function

    ''' <summary>
    ''' Reads fields in BuildData's order, with each reader advancing CurrentLoc past its field;
    ''' errorcode is overwritten by every read and is not examined here.
    ''' </summary>
    Friend Sub ParseData(ByRef DataString As String)
        Dim CurrentLoc As Integer = 1
        Dim StringType As Integer = sepTypeEnum.SepTypeComma
        Dim errorcode As Integer
        Dim NumDesignAlertPoints As Integer
        Dim SingleValue As Single
        Dim StringValue As String
        Dim TempDesignAlertSetID As Integer
        Dim TempDesignAlertVersion As Integer
        Dim TempDesignAlertObjType As Integer
        Dim Index As Integer

        GetIntegerData(DataString, CurrentLoc, StringType, ForceSetID, errorcode)
        GetStringData(DataString, CurrentLoc, StringType, StringValue, errorcode, True)
        mvarForceSetName = StringValue
        GetIntegerData(DataString, CurrentLoc, StringType, ForceSetType, errorcode)
        GetIntegerData(DataString, CurrentLoc, StringType, FromPipeTag, errorcode)
        ' Lengths are stored straight into the backing fields, bypassing the property setters, so
        ' their feet copies are computed later by UpdateStationLengthsFeet.
        GetSingleData(DataString, CurrentLoc, StringType, SingleValue, errorcode)
        mvarFromPipeLength = SingleValue
        GetIntegerData(DataString, CurrentLoc, StringType, ToPipeTag, errorcode)
        GetSingleData(DataString, CurrentLoc, StringType, SingleValue, errorcode)
        mvarToPipeLength = SingleValue
        GetSingleData(DataString, CurrentLoc, StringType, AmbientPressure, errorcode)
        GetStringData(DataString, CurrentLoc, StringType, MultPipeGroupName, errorcode, True)
        ' Whatever group name was read is discarded, which matches BuildData writing it blank.
        MultPipeGroupName = ""
        GetSingleData(DataString, CurrentLoc, StringType, ExitArea, errorcode)

        GetIntegerData(DataString, CurrentLoc, StringType, NumDesignAlertPoints, errorcode)
        ' Existing alerts are cleared first so that the record replaces the list rather than
        ' appending to it; AddDesignAlert also drops any ID repeated within the record.
        ClearAllDesignAlerts()
        For Index = 1 To NumDesignAlertPoints
            GetIntegerData(DataString, CurrentLoc, StringType, TempDesignAlertSetID, errorcode)
            GetIntegerData(DataString, CurrentLoc, StringType, TempDesignAlertVersion, errorcode)
            GetIntegerData(DataString, CurrentLoc, StringType, TempDesignAlertObjType, errorcode)
            ' The version read from the record is not kept: every alert is added with version 2.
            AddDesignAlert(TempDesignAlertSetID, 2, TempDesignAlertObjType)
        Next Index

        GetSingleData(DataString, CurrentLoc, StringType, ForceUnitVectorXCoord, errorcode)
        GetSingleData(DataString, CurrentLoc, StringType, ForceUnitVectorYCoord, errorcode)
        GetSingleData(DataString, CurrentLoc, StringType, ForceUnitVectorZCoord, errorcode)

        ' Resolves pipe indices and stations. UpdateStationLengthsFeet then repeats the station
        ' update when the length units exist, and also fills in the station lengths in feet.
        UpdateStationNumbers()
        Call UpdateStationLengthsFeet(False)

    End Sub

    ''' <summary>
    ''' Refreshes pipe indices from tags only for applied sets and only for positive tags, leaving
    ''' the other index as it was. In EXE_Mode a failing lookup is skipped and execution resumes at
    ''' the next statement.
    ''' </summary>
    Friend Sub SetObjectIndices()
        Dim LocalCopyOfTag As Integer

        If EXE_Mode Then On Error Resume Next
        If Not Apply Then Exit Sub
        If FromPipeTag > 0 Then
            LocalCopyOfTag = FromPipeTag
            FromPipeIndex = PipeIndexFromTag(LocalCopyOfTag)
        End If
        If ToPipeTag > 0 Then
            LocalCopyOfTag = ToPipeTag
            ToPipeIndex = PipeIndexFromTag(LocalCopyOfTag)
        End If

    End Sub

    ''' <summary>
    ''' Indices are looked up for both pipes whether or not Apply is set, but stations are reset to
    ''' -1 and searched only when it is. Each length is converted from the force set length units to
    ''' feet before the search; for example, 3 m at about 3.2808 ft per metre gives about 9.84 ft.
    ''' </summary>
    Friend Sub UpdateStationNumbers()
        Dim StationLengthFeet As Single

        FromPipeIndex = Workspace_Mod.PipeIndexFromTag(FromPipeTag)
        ToPipeIndex = Workspace_Mod.PipeIndexFromTag(ToPipeTag)

        If Apply Then
            FromPipeStation = -1
            ToPipeStation = -1
            FindClosestPipeStation(FromPipeIndex, CSingle(CStr(FromPipeLength), False, False) * GetConversionFactor(UNIT_TYPE_LENGTH, ForceSetManager.ForceSetLengthUnits, "feet"), FromPipeStation, StationLengthFeet)
            ' For type 1 the To pipe is not searched, so its station stays -1. The station length
            ' found is discarded because StationLengthFeet is a local.
            If ForceSetType <> 1 Then
                FindClosestPipeStation(ToPipeIndex, CSingle(CStr(ToPipeLength), False, False) * GetConversionFactor(UNIT_TYPE_LENGTH, ForceSetManager.ForceSetLengthUnits, "feet"), ToPipeStation, StationLengthFeet)
            End If
        End If

    End Sub

    Friend Property FromPipeLength() As Single
        Get
            FromPipeLength = mvarFromPipeLength
        End Get
        Set(ByVal Value As Single)
            ' Setting a length also refreshes its feet copy, but only if the current length units
            ' exist; stations are not recomputed here.
            mvarFromPipeLength = Value
            If UnitsExist(ForceSetManager.ForceSetLengthUnits) Then FromPipeLengthFeet = mvarFromPipeLength * GetConversionFactor(UNIT_TYPE_LENGTH, ForceSetManager.ForceSetLengthUnits, "feet")
        End Set
    End Property

    Friend Property ToPipeLength() As Single
        Get
            ToPipeLength = mvarToPipeLength
        End Get
        Set(ByVal Value As Single)
            mvarToPipeLength = Value
            If UnitsExist(ForceSetManager.ForceSetLengthUnits) Then ToPipeLengthFeet = mvarToPipeLength * GetConversionFactor(UNIT_TYPE_LENGTH, ForceSetManager.ForceSetLengthUnits, "feet")
        End Set
    End Property

    Friend ReadOnly Property FromPipeStationLengthFeet() As Single
        Get
            FromPipeStationLengthFeet = mvarFromPipeStationLengthFeet
        End Get
    End Property

    Friend ReadOnly Property ToPipeStationLengthFeet() As Single
        Get
            ToPipeStationLengthFeet = mvarToPipeStationLengthFeet
        End Get
    End Property

    Friend Property ForceSetName() As String
        Get
            ForceSetName = mvarForceSetName
        End Get
        Set(ByVal Value As String)
            mvarForceSetName = Value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing unless the length units exist. Otherwise it refreshes stations (unless
    ''' suppressed), recomputes both feet lengths, and finds both stations again, this time keeping
    ''' the station lengths. Unlike UpdateStationNumbers, it also searches the To pipe for every
    ''' type and whether or not Apply is set.
    ''' </summary>
    Friend Sub UpdateStationLengthsFeet(Optional ByRef SuppressStationNumberUpdate As Boolean = False)

        If UnitsExist(ForceSetManager.ForceSetLengthUnits) Then
            If Not SuppressStationNumberUpdate Then UpdateStationNumbers()
            FromPipeLengthFeet = mvarFromPipeLength * GetConversionFactor(UNIT_TYPE_LENGTH, ForceSetManager.ForceSetLengthUnits, "feet")
            ToPipeLengthFeet = mvarToPipeLength * GetConversionFactor(UNIT_TYPE_LENGTH, ForceSetManager.ForceSetLengthUnits, "feet")
            FindClosestPipeStation(FromPipeIndex, FromPipeLengthFeet, FromPipeStation, mvarFromPipeStationLengthFeet)
            FindClosestPipeStation(ToPipeIndex, ToPipeLengthFeet, ToPipeStation, mvarToPipeStationLengthFeet)
        End If

    End Sub

    ''' <summary>
    ''' Brings this set's alert list in line with the choice for the set at DASetIndex in
    ''' DesignAlertMgr. That set is added with version 2 when UseDASet is true and it is absent, and
    ''' removed when UseDASet is false and it is present; otherwise nothing changes.
    ''' </summary>
    Friend Sub UpdateDesignAlertUsage(ByRef DASetIndex As Integer, ByRef UseDASet As Boolean)
        Dim DASetID As Integer
        Dim DASetObjType As objtypesEnum
        Dim DAIndex As Integer

        DASetID = DesignAlertMgr.DesignAlertSet(DASetIndex).DASetID
        DASetObjType = DesignAlertMgr.DesignAlertSet(DASetIndex).DASetObjType

        DAIndex = GetDesignAlertIndexInObject(DASetID)

        If (UseDASet) Then
            If (DAIndex = 0) Then AddDesignAlert(DASetID, 2, DASetObjType)
        Else
            If (DAIndex > 0) Then RemoveDesignAlert(DASetID)
        End If

    End Sub

    ''' <summary>
    ''' Linear scan that returns the first 1-based position holding DASetID, or 0 when it is absent.
    ''' Position 0 is unused, so 0 can only mean not found.
    ''' </summary>
    Friend Function GetDesignAlertIndexInObject(ByVal DASetID As Integer) As Integer
        Dim DAIndex As Integer

        For DAIndex = 1 To NumDesignAlerts
            If (mvarDesignAlertSetID(DAIndex) = DASetID) Then Return DAIndex
        Next DAIndex

        Return 0

    End Function

    ''' <summary>
    ''' An ID already present makes this a no-op, so IDs stay unique even when the version or type
    ''' differ. Otherwise each array grows by one; with two alerts, the new one lands at index 3 and
    ''' the upper bounds become 3.
    ''' </summary>
    Friend Sub AddDesignAlert(ByVal DASetID As Integer, ByVal DASetVersion As Integer, ByVal DASetObjType As objtypesEnum)
        Dim DAIndex As Integer

        For DAIndex = 1 To NumDesignAlerts
            If (mvarDesignAlertSetID(DAIndex) = DASetID) Then
                Exit Sub
            End If
        Next DAIndex

        NumDesignAlerts = NumDesignAlerts + 1
        ReDim Preserve mvarDesignAlertSetID(NumDesignAlerts)
        ReDim Preserve mvarDesignAlertVersion(NumDesignAlerts)
        ReDim Preserve mvarDesignAlertObjType(NumDesignAlerts)
        mvarDesignAlertSetID(NumDesignAlerts) = DASetID
        mvarDesignAlertVersion(NumDesignAlerts) = DASetVersion
        mvarDesignAlertObjType(NumDesignAlerts) = DASetObjType

    End Sub

    ''' <summary>
    ''' Resets the count and shrinks each array to the single element 0, discarding every entry.
    ''' ParseData calls this before it adds alerts.
    ''' </summary>
    Friend Sub ClearAllDesignAlerts()
        NumDesignAlerts = 0
        ReDim mvarDesignAlertSetID(NumDesignAlerts)
        ReDim mvarDesignAlertVersion(NumDesignAlerts)
        ReDim mvarDesignAlertObjType(NumDesignAlerts)

    End Sub

    ''' <summary>
    ''' Shifts later entries down over the removed one, then trims one slot. Example: IDs 10, 20, 30
    ''' at positions 1 to 3; removing 20 finds index 2, copies 30 into position 2, sets the count to
    ''' 2 and cuts the arrays to bound 2. An unknown ID changes nothing.
    ''' </summary>
    Friend Sub RemoveDesignAlert(ByVal DASetID As Integer)
        Dim DAObjectIndex As Integer
        Dim DAIndex As Integer

        DAObjectIndex = GetDesignAlertIndexInObject(DASetID)

        If (DAObjectIndex > 0) Then
            For DAIndex = DAObjectIndex To NumDesignAlerts - 1
                mvarDesignAlertSetID(DAIndex) = mvarDesignAlertSetID(DAIndex + 1)
                mvarDesignAlertVersion(DAIndex) = mvarDesignAlertVersion(DAIndex + 1)
                mvarDesignAlertObjType(DAIndex) = mvarDesignAlertObjType(DAIndex + 1)
            Next DAIndex
            NumDesignAlerts = NumDesignAlerts - 1
            ReDim Preserve mvarDesignAlertSetID(NumDesignAlerts)
            ReDim Preserve mvarDesignAlertVersion(NumDesignAlerts)
            ReDim Preserve mvarDesignAlertObjType(NumDesignAlerts)
        End If

    End Sub

    ''' <summary>
    ''' Copies definition, lookup and result scalars field by field, reading the other set's private
    ''' fields directly. The design alert arrays and count, the ...Includes arrays and
    ''' NumForcePoints are not copied, so this instance keeps its own.
    ''' </summary>
    Friend Sub CopyMeFrom(ByVal OtherForceSet As ForceSet)
        With OtherForceSet
            ForceSetID = .ForceSetID
            mvarForceSetName = .mvarForceSetName
            ForceSetType = .ForceSetType
            FromPipeTag = .FromPipeTag
            mvarFromPipeLength = .mvarFromPipeLength
            ToPipeTag = .ToPipeTag
            mvarToPipeLength = .mvarToPipeLength
            AmbientPressure = .AmbientPressure
            MultPipeGroupName = .MultPipeGroupName
            ExitArea = .ExitArea
            ForceUnitVectorXCoord = .ForceUnitVectorXCoord
            ForceUnitVectorYCoord = .ForceUnitVectorYCoord
            ForceUnitVectorZCoord = .ForceUnitVectorZCoord
            Apply = .Apply
            FromPipeIndex = .FromPipeIndex
            ToPipeIndex = .ToPipeIndex
            FromPipeStation = .FromPipeStation
            ToPipeStation = .ToPipeStation
            FromPipeLengthFeet = .FromPipeLengthFeet
            ToPipeLengthFeet = .ToPipeLengthFeet
            mvarFromPipeStationLengthFeet = .mvarFromPipeStationLengthFeet
            mvarToPipeStationLengthFeet = .mvarToPipeStationLengthFeet
            OldForceSetName = .OldForceSetName
            AutoVaryMaxForceOverall = .AutoVaryMaxForceOverall
            AutoVaryMaxForceOverallTime = .AutoVaryMaxForceOverallTime
            AutoVaryMaxForceCycleTime = .AutoVaryMaxForceCycleTime
            AutoVaryMaxForceCurrentRun = .AutoVaryMaxForceCurrentRun
            AutoVaryMaxForceCurrentRunTime = .AutoVaryMaxForceCurrentRunTime
            ForceWOFricMomentAtTimestep = .ForceWOFricMomentAtTimestep
            ForceFrictionPartTimestep = .ForceFrictionPartTimestep
            ForceMomentumPartTimestep = .ForceMomentumPartTimestep
            MaxForce = .MaxForce
            MaxForceTime = .MaxForceTime
            MinForce = .MinForce
            MinForceTime = .MinForceTime
            AvgForce = .AvgForce
            RMSForce = .RMSForce
        End With

    End Sub

    ''' <summary>
    ''' Compares only the definition fields that apply to this set's type; ID, design alerts and
    ''' results take no part. Single values must match exactly, so lengths that differ only by
    ''' rounding count as different. Each empty Then branch means the fields matched; only the Else
    ''' returns.
    ''' </summary>
    Friend Function IsEquivalentTo(ByVal OtherSet As ForceSet) As Boolean

        If OtherSet.Apply = Apply AndAlso _
            OtherSet.ForceSetType = ForceSetType AndAlso _
            OtherSet.mvarForceSetName = mvarForceSetName AndAlso _
            OtherSet.FromPipeTag = FromPipeTag AndAlso _
            OtherSet.FromPipeLength = FromPipeLength AndAlso _
            OtherSet.FromPipeStation = FromPipeStation AndAlso _
            OtherSet.ForceUnitVectorXCoord = ForceUnitVectorXCoord AndAlso _
            OtherSet.ForceUnitVectorYCoord = ForceUnitVectorYCoord AndAlso _
            OtherSet.ForceUnitVectorZCoord = ForceUnitVectorZCoord Then
        Else
            Return False
        End If

        ' To pipe tag, length and station are compared for every type except bottom mass flow.
        If ForceSetType <> ForceSetTypeEnum.FORCE_SET_TYPE_BOTTOM_MASS_FLOW Then
            If OtherSet.ToPipeTag = ToPipeTag AndAlso _
                OtherSet.ToPipeLength = ToPipeLength Then
            Else
                Return False
            End If
            If OtherSet.ToPipeStation = ToPipeStation Then
            Else
                Return False
            End If
        End If

        ' Exit area and ambient pressure are compared only for inlet and outlet flow sets.
        If ForceSetType = ForceSetTypeEnum.FORCE_SET_TYPE_INLET_FLOW OrElse _
            ForceSetType = ForceSetTypeEnum.FORCE_SET_TYPE_OUTLET_FLOW Then
            If OtherSet.ExitArea = ExitArea Then
            Else
                Return False
            End If
            If OtherSet.AmbientPressure = AmbientPressure Then
            Else
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' The four combinations of including or leaving out the momentum and friction parts, with
    ''' values 0 to 3.
    ''' </summary>
    Friend Enum includetypeEnum
        NOmomentum_NOfriction
        NOmomentum_YESfriction
        YESmomentum_NOfriction
        YESmomentum_YESfriction
    End Enum

End Class
