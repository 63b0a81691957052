' Converts a surge tank junction's type-specific settings to and from a comma-separated field
' sequence, resets them to defaults, and moves per-pipe values when pipes are reordered, added or
' removed. BuildJctTypeData writes the fields in a fixed order, and ParseJctTypeData reads them
' back in exactly that order through the Get*Data helpers, which advance IPos past each field. Any
' field added, removed or moved in one method must be changed at the same position in the other.
' CustomJctDataOnly makes both sides skip the same groups: per-pipe values, event settings,
' transient data sets and transient control values. InitializeJctType sizes the per-pipe arrays
' that ParseJctTypeData, BuildJctTypeData and ShiftPipeValues index.
Imports System.Text

Partial Friend Class SurgeTank
#Region " SurgeTank Private Variables "
	'                                  value of DeltaPressureType
#End Region
#Region " SurgeTank Junction Type Attributes "

#End Region
    ''' <summary>
    ''' Reads fields from DataString starting at IPos and stores them on this instance; IPos is left
    ''' after the last field read, so a caller can continue parsing whatever follows.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String,
                         ByRef IPos As Integer,
                         ByRef SepType As Integer,
                         ByRef CustomJctDataOnly As Boolean,
                         ByRef DataStringVersion As Integer,
                         ByRef ErrFlag As Integer,
                         Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent,
                         Optional ByRef ConvertFromVer As Single = 0)
        '************************************************************************************
        '*  PURPOSE:  Get data for the special condition instance of the junction type.     *
        '*  VER/DATE: 4.1.0011 / 8/24/2006                                                  *
        '*  PARAMETERS:                                                                    *
        '*  IPos             I  Current position in DataString                             *
        '*  DataString       I  Data string to be parsed                                   *
        '*  SepType          I  Separator type --one of sepTypeEnum constants              *
        '*  DataStringVersion I The version of the DataString being parsed                 *
        '*  ErrFlag     O  -=0 Success                                                     *
        '*                 -=1    A Parsing error occurred                                *
        '*                 -=2    Duplicate IDs found                                     *
        '*  ConvertFromVer   I -Version number to convert from
        '*                     -Used to convert from Version 1 or 3 string formats             *
        '*  OrigFileAppNum   I -Used to convert from Version 1 or 3 string formats             *
        '************************************************************************************

        Dim tempSpecialCondition As Integer
        Dim j As Integer
        Dim p As Integer

        ' In EXE_Mode a statement that raises an error is skipped and parsing continues with the
        ' next field, so a bad field does not abort the whole read.
        If EXE_Mode Then On Error Resume Next

        If CustomJctDataOnly = False Then
            ' Component Specific Data at bottom of Dialog box
            For p = 1 To NumJctTypePipes
                ' Each pipe contributes three fields in the order K_In, K_Out, ElevationDelta,
                ' indexed from 1; with NumJctTypePipes = 2 this consumes six fields before the
                ' units field.
                GetSingleData(DataString, IPos, SepType, Me.mvarK_In(p), ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.mvarK_Out(p), ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.mvarElevationDelta(p), ErrFlag)
            Next p
        End If

        ' From here to ReferenceLiquidHeightUnits the order mirrors BuildJctTypeData field for
        ' field, including the accumulated-volume data set embedded in the middle.
        GetStringData(DataString, IPos, SepType, Me.ElevationDeltaUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Me.TankHeight, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.TankHeightUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Me.TankArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.TankAreaUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Me.SurfacePressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.SurfacePressureUnits, ErrFlag, True)
        ' FlowRestrictor, ConnectorPipe, OneWaySurgeTank and DippingTubeUsed are read as integers,
        ' although the writer emits them through CDecimalWrite like the numeric fields.
        GetIntegerData(DataString, IPos, SepType, Me.FlowRestrictor, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.Cd_In, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.Cd_Out, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.FlowArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.FlowAreaUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, Me.ConnectorPipe, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.FrictionFactor, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.PipeDiameter, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.PipeDiameterUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Me.PipeArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.PipeAreaUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Me.Length, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.LengthUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Me.ElevChange, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.ElevChangeUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, Me.OneWaySurgeTank, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, Me.DippingTubeUsed, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.DippingTubeBottom, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.DippingTubeBottomUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Me.Polytropic, ErrFlag)
        'TankAreaOption has been supressed for this release
        'tankAreaOption no longer supported as of 010108
        'if user upgrades versions too fast had problems with savederrormessages supressing error messages for now 000620
        'should remove this code when files saved again
        GetIntegerData(DataString, IPos, SepType, Me.UseTankAccumulatedVolData, ErrFlag)
        ' The accumulated-volume data set is cleared first, so ParseDataSetData fills an empty set
        ' from the current IPos.
        ClearAllTankAccVolData(False)
        'TankAccumulatedVolumeData is actually volume or percent.
        mvarTankAccVolData.ParseDataSetData(DataString, IPos, True)

        ' For strings older than version 8, accumulated-volume data that was switched on is thrown
        ' away after parsing. The parse above still ran, so IPos has already moved past the data
        ' set's fields. For example, version 7 with the flag set to 1 ends with the flag at 0, an
        ' empty set and TankAreaUnits "None"; version 8 keeps everything.
        If UseTankAccumulatedVolData = 1 And DataStringVersion < 8 Then
            ClearAllTankAccVolData(False)
            UseTankAccumulatedVolData = 0
            TankAreaUnits = "None" 'areas no longer used so set to 0 in model         
        End If
        GetIntegerData(DataString, IPos, SepType, Me.UseReferencePressure, ErrFlag)
        ' A negative stored value is replaced with 1, so -1 becomes 1, while 0 and positive values
        ' pass through unchanged.
        If Me.UseReferencePressure < 0 Then Me.UseReferencePressure = 1
        GetSingleData(DataString, IPos, SepType, Me.ReferenceLiquidHeight, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.ReferenceLiquidHeightUnits, ErrFlag, True)

        If CustomJctDataOnly = False Then
            ' Two event slots, 0 and 1, each take eight fields in the same order BuildJctTypeData
            ' writes them.
            For j = 0 To 1
                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(j), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(j), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(j), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(j), ErrFlag, True)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(j), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(j), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(j), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(j), ErrFlag)
            Next j

            ' Each transient data set is cleared before it is parsed, and set 0 must come before
            ' set 1 to match the writer, which labels them tank elevation and tank HGL.
            ClearAllTransientData(0, False)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            ClearAllTransientData(1, False)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
        End If

        ' These check valve fields are read whether or not CustomJctDataOnly is set, matching the
        ' writer.
        GetSingleData(DataString, IPos, SepType, Me.CheckValveCv, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, Me.DeltaPressureType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.DeltaPressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.DeltaPressureUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, Me.InitialCheckValveState, ErrFlag)

        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, Me.PctDependentValues, ErrFlag)
            ' TransientSpecialCondition is read through a local Integer seeded with the current
            ' property value and then assigned back, so if the helper does not assign the local,
            ' the property keeps its prior value. AbsoluteTime below uses the same pattern.
            tempSpecialCondition = Me.TransientSpecialCondition
            GetIntegerData(DataString, IPos, SepType, tempSpecialCondition, ErrFlag)
            Me.TransientSpecialCondition = tempSpecialCondition
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
            tempSpecialCondition = AbsoluteTime
            GetIntegerData(DataString, IPos, SepType, tempSpecialCondition, ErrFlag)
            AbsoluteTime = tempSpecialCondition
        End If

        ' When this type belongs to a parent junction, a parent SpecialCondition of -1 is
        ' normalised to 0 after the data is loaded; any other value is left alone.
        If Me.ParentJctIndex > 0 Then
            If JctObj(Me.ParentJctIndex).SpecialCondition = -1 Then
                JctObj(Me.ParentJctIndex).SpecialCondition = 0
            End If
        End If

        ' The optimize flag is reset to -1 after every parse, as InitializeJctType also does.
        mvarOptimizeFlag = -1
    End Sub
#Region " JctTypeData InitializeJctType "
    ''' <summary>
    ''' Resets every surge tank setting to its default and returns the type name, the pipe-slot
    ''' count and a special condition of 0 to the caller through the ByRef arguments.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        '**************************************************************************
        'Revision History
        '
        ' ver 5.1.0 3/23/05 - remove ShowSignatureDialogBox property
        '**************************************************************************

        If EXE_Mode Then On Error Resume Next

        JctName = Me.JctTypeName
        ' The caller receives the current slot count, which then sizes the per-pipe arrays below.
        MaxNumPipes = mvarMaxNumPipes
        'Added code to set subtype data to null---SPECIAL CONDITION
        SpcCond = 0

        'Initialize the new vars
        mvarMaxNumPipes = MaxNumPipes ' This is total number of locations, e.g. max number of pipes + 1

        ' ReDim without Preserve discards all earlier per-pipe values and leaves slots 0 through
        ' mvarMaxNumPipes at zero. The loops in the parse and build methods use slots 1 to
        ' NumJctTypePipes, so that count must not exceed mvarMaxNumPipes.
        ReDim mvarK_In(mvarMaxNumPipes)
        ReDim mvarK_Out(mvarMaxNumPipes)
        ReDim mvarElevationDelta(mvarMaxNumPipes)
        ReDim mvarPipeElevDeltaFt(mvarMaxNumPipes)
        Me.TankHeightUnits = "None"
        Me.TankAreaUnits = "None"
        Me.SurfacePressureUnits = "None"

        Me.FlowRestrictor = 0
        ' Cd_In, Cd_Out, FrictionFactor and CheckValveCv start at -1 rather than 0, and keep -1
        ' until a parse or caller sets them.
        Me.Cd_In = -1
        Me.Cd_Out = -1
        Me.FlowAreaUnits = "None"
        Me.ConnectorPipe = 0
        Me.FrictionFactor = -1
        Me.PipeDiameterUnits = "None"
        Me.PipeAreaUnits = "None"
        Me.ElevChangeUnits = "None"
        Me.OneWaySurgeTank = 0
        Me.CheckValveCv = -1
        ' The delta pressure type defaults to the pressure type held in the shared parameter data,
        ' not to a constant.
        Me.DeltaPressureType = ComponentData.ParameterData.PressureType
        Me.DeltaPressure = 0
        Me.DeltaPressureUnits = "None"
        Me.InitialCheckValveState = 1
        Me.DippingTubeUsed = 0
        Me.DippingTubeBottomUnits = "None"
        Me.ElevationDeltaUnits = "None"
        Me.UseTankAccumulatedVolData = 0
        ' A fresh accumulated-volume data set replaces any earlier one, with a single Y group, X
        ' in feet and unitless Y.
        mvarTankAccVolData = New RawDataSet
        With mvarTankAccVolData
            .ResetNumYGroups(1)
            .XUnits = "feet"
            .YUnits(1) = "None"
        End With
        Me.UseReferencePressure = 0
        Me.ReferenceLiquidHeightUnits = "None"

        Dim k As Integer

        ' Both transient data sets are rebuilt the same way; their X units come from entry 24 of
        ' the preferred units list.
        For k = 0 To 1
            mvarTransientData(k) = New RawDataSet
            With mvarTransientData(k)
                .ResetNumYGroups(1)
                .XUnits = ComponentData.ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
            'ResetState.Reset sets all EventParameter(0 or 1)'s to -1
            mvarEventParameter(k) = -1
            ' Every event field that refers to an operator, location or object starts at -1, the
            ' same value given to the event parameter above.
            mvarEventOperator(k) = -1
            mvarEventValueUnits(k) = "None"
            mvarEventFirstLocation(k) = -1
            mvarEventFirstObject(k) = -1
            mvarEventSecondLocation(k) = -1
            mvarEventSecondObject(k) = -1
        Next k
        Me.PctDependentValues = 0
        Me.TransientSpecialCondition = 0
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        Me.AbsoluteTime = 0
        mvarOptimizeFlag = -1

        ' These capability flags describe what the surge tank type supports: pipe values, events,
        ' special conditions, transient data and reference pressure, but no restricted area,
        ' constraints, cost data or direction.
        Me.JctHasPipeValues = True
        Me.JctHasRestrictedArea = False
        Me.JctHasConstraints = False
        Me.JctHasEvents = True
        Me.JctHasCostData = False
        Me.JctSupportsSpecialCondition = True
        Me.JctSupportsTransientData = True
        Me.JctSupportsTransientDataInOutfile = True
        Me.JctSupportsReferencePressure = True
        Me.JctDirectionalType = False
        '  Number of pairs of transient node IDs added.
        Me.NumTransientOutput = 2
        Me.NumTransientDataTypes = 0 ' Default is 0. It is automatically set when the transient data is specified.
    End Sub
#End Region

#Region ": ShiftPipeValues: "
    ''' <summary>
    ''' Moves or copies the three per-pipe values (K_In, K_Out, ElevationDelta) between pipe slots
    ''' in one of three ways, depending on OtherJctIndex, FromIndex and ToIndex.
    ''' </summary>
    Public Sub ShiftPipeValues(ByRef FromIndex As Integer,
                        ByRef ToIndex As Integer,
     Optional ByRef OtherJctIndex As Integer = -1)
        '**************************************************************************
        'Revision History
        '
        '
        ' Ver 3.1
        'Modified to reflect change from array of pipe objects to arrays of pipe values
        '   4/23/98
        ' ver 5.1.0 3/23/05 - remove ShowSignatureDialogBox property
        '**************************************************************************

        If EXE_Mode Then On Error Resume Next

        Dim origK_In As Single
        Dim origK_Out As Single
        Dim origElevationDelta As Single
        Dim i As Integer


        'Added OtherJctIndex to allow access to CcJctObject
        'OtherJctIndex is > 0 when doing ChangeConnectingJct (during pipe delete)
        If (OtherJctIndex >= 0) Then
            ' With a junction index of 0 or more, the values at FromIndex on that junction's surge
            ' tank are copied into this tank's ToIndex and nothing is shifted. Index 0 also takes
            ' this path, because only the default -1 skips it.
            With JctObj(OtherJctIndex).JSurgeTank
                mvarK_In(ToIndex) = .K_In(FromIndex)
                mvarK_Out(ToIndex) = .K_Out(FromIndex)
                mvarElevationDelta(ToIndex) = .ElevationDelta(FromIndex)
            End With
        Else
            'FromIndex = 0 is from AddPipe, ToIndex = 0 is from DeletePipe
            'shift these values up to new location from original position
            If FromIndex > 0 And ToIndex > 0 Then
                ' The values at FromIndex are saved before the loops overwrite that slot, then
                ' written to ToIndex afterwards, which moves one pipe's values and keeps the
                ' relative order of the others.
                origK_In = mvarK_In(FromIndex)
                origK_Out = mvarK_Out(FromIndex)
                origElevationDelta = mvarElevationDelta(FromIndex)
                If FromIndex < ToIndex Then
                    ' Moving forward, each slot from FromIndex to ToIndex-1 takes its right
                    ' neighbour. With From 2 and To 4, slots 1 to 4 holding a,b,c,d become
                    ' a,c,d,b.
                    For i = FromIndex To ToIndex - 1
                        mvarK_In(i) = mvarK_In(i + 1)
                        mvarK_Out(i) = mvarK_Out(i + 1)
                        mvarElevationDelta(i) = mvarElevationDelta(i + 1)
                    Next i
                Else
                    ' Moving backward, each slot from FromIndex down to ToIndex+1 takes its left
                    ' neighbour. With From 4 and To 2, a,b,c,d become a,d,b,c.
                    For i = FromIndex To ToIndex + 1 Step -1
                        mvarK_In(i) = mvarK_In(i - 1)
                        mvarK_Out(i) = mvarK_Out(i - 1)
                        mvarElevationDelta(i) = mvarElevationDelta(i - 1)
                    Next i
                End If
                mvarK_In(ToIndex) = origK_In
                mvarK_Out(ToIndex) = origK_Out
                mvarElevationDelta(ToIndex) = origElevationDelta
            ElseIf ToIndex > 0 Then
                ' With no valid FromIndex but a positive ToIndex, the slot is zeroed for a newly
                ' added pipe; a ToIndex of 0 or less changes nothing here.
                mvarK_In(ToIndex) = 0
                mvarK_Out(ToIndex) = 0
                mvarElevationDelta(ToIndex) = 0
            End If
        End If
    End Sub
#End Region ': ShiftPipeValues: 
#Region " Building a JctTypeData String "
    ''' <summary>
    ''' Every field is written with a leading comma, so a non-empty result starts with a comma and
    ''' has no trailing one. The caller concatenates it after its own data, and ParseJctTypeData
    ''' consumes the fields in this same order.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        ' Description: Builds a string which contains the current JctTypeData for use in saving
        '   the JctTypeData to an ImpulseModelInput file.  The string is delimited by commas.
        '
        '   Also builds the this data string to send back to the front end. This data is used to build
        '   the JctType objects and in turn are parsed to build the Property Pages.
        ' Returns:   A string containing the surge tank type data

        'Revision History
        '' ver 5.1.0 3/23/05 - remove ShowSignatureDialogBox property
        '**************************************************************************


        Dim DataString As New StringBuilder
        ' Error trapping is switched on only after the StringBuilder exists, so a failing append
        ' in EXE_Mode is skipped and the string built so far is still returned.
        If EXE_Mode Then On Error Resume Next
        Dim k As Integer
        Dim p As Integer


        If CustomJctDataOnly = False Then
            'Component Specific Data At Bottom of Dialog box
            For p = 1 To NumJctTypePipes
                ' Per-pipe values are written for slots 1 to NumJctTypePipes, three per pipe; with
                ' zero pipes nothing is written here.
                DataString.Append("," & CDecimalWrite(mvarK_In(p)))
                DataString.Append("," & CDecimalWrite(mvarK_Out(p)))
                DataString.Append("," & CDecimalWrite(mvarElevationDelta(p)))
            Next p
        End If

        ' Unit strings are trimmed so that surrounding spaces are not stored in the field.
        DataString.Append("," & Trim(ElevationDeltaUnits))
        DataString.Append("," & CDecimalWrite(TankHeight))
        DataString.Append("," & Trim(TankHeightUnits))
        DataString.Append("," & CDecimalWrite(TankArea))
        DataString.Append("," & Trim(TankAreaUnits))
        DataString.Append("," & CDecimalWrite(SurfacePressure))
        DataString.Append("," & Trim(SurfacePressureUnits))
        DataString.Append("," & CDecimalWrite(FlowRestrictor))
        DataString.Append("," & CDecimalWrite(Cd_In))
        DataString.Append("," & CDecimalWrite(Cd_Out))
        DataString.Append("," & CDecimalWrite(FlowArea))
        DataString.Append("," & Trim(FlowAreaUnits))
        DataString.Append("," & CDecimalWrite(ConnectorPipe))
        DataString.Append("," & CDecimalWrite(FrictionFactor))
        DataString.Append("," & CDecimalWrite(PipeDiameter))
        DataString.Append("," & Trim(PipeDiameterUnits))
        DataString.Append("," & CDecimalWrite(PipeArea))
        DataString.Append("," & Trim(PipeAreaUnits))
        DataString.Append("," & CDecimalWrite(Length))
        DataString.Append("," & Trim(LengthUnits))
        DataString.Append("," & CDecimalWrite(ElevChange))
        DataString.Append("," & Trim(ElevChangeUnits))
        DataString.Append("," & CDecimalWrite(OneWaySurgeTank))
        DataString.Append("," & CDecimalWrite(DippingTubeUsed))
        DataString.Append("," & CDecimalWrite(DippingTubeBottom))
        DataString.Append("," & Trim(DippingTubeBottomUnits))
        DataString.Append("," & CDecimalWrite(Polytropic))
        DataString.Append("," & CDecimalWrite(UseTankAccumulatedVolData))
        ' The accumulated-volume data set is embedded inline with the same True argument that
        ' ParseDataSetData receives, so it must stay between UseTankAccumulatedVolData and
        ' UseReferencePressure.
        DataString.Append("," & mvarTankAccVolData.BuildDataSetData(True))
        DataString.Append("," & CDecimalWrite(UseReferencePressure))
        DataString.Append("," & CDecimalWrite(ReferenceLiquidHeight))
        DataString.Append("," & Trim(ReferenceLiquidHeightUnits))

        If CustomJctDataOnly = False Then

            For k = 0 To 1
                ' Both event slots are written in full, including the -1 values set by
                ' InitializeJctType for unused events.
                DataString.Append("," & CDecimalWrite(mvarEventParameter(k)))
                DataString.Append("," & CDecimalWrite(mvarEventOperator(k)))
                DataString.Append("," & CDecimalWrite(mvarEventValue(k)))
                DataString.Append("," & Trim(mvarEventValueUnits(k)))
                DataString.Append("," & CDecimalWrite(mvarEventFirstLocation(k)))
                DataString.Append("," & CDecimalWrite(mvarEventFirstObject(k)))
                DataString.Append("," & CDecimalWrite(mvarEventSecondLocation(k)))
                DataString.Append("," & CDecimalWrite(mvarEventSecondObject(k)))
            Next k

            ' Set 0 is written before set 1; the parser clears and reads them in that same order.
            DataString.Append("," & mvarTransientData(0).BuildDataSetData(True)) 'Tank Elevation
            DataString.Append("," & mvarTransientData(1).BuildDataSetData(True)) 'Tank HGL
        End If

        ' The check valve group is always written, between the transient data sets and the
        ' transient control values, matching where ParseJctTypeData reads it.
        DataString.Append("," & CDecimalWrite(CheckValveCv))
        DataString.Append("," & CDecimalWrite(DeltaPressureType))
        DataString.Append("," & CDecimalWrite(DeltaPressure))
        DataString.Append("," & Trim(DeltaPressureUnits))
        DataString.Append("," & CDecimalWrite(InitialCheckValveState))

        If CustomJctDataOnly = False Then
            ' TransientSpecialCondition and AbsoluteTime are written last, matching the fields the
            ' parser reads through its local integer.
            DataString.Append("," & CDecimalWrite(PctDependentValues))
            DataString.Append("," & CDecimalWrite(TransientSpecialCondition))
            DataString.Append("," & CDecimalWrite(mvarRepeatTransient(0)))
            DataString.Append("," & CDecimalWrite(mvarRepeatTransient(1)))
            DataString.Append("," & CDecimalWrite(AbsoluteTime))
        End If

        Return DataString.ToString
    End Function
#End Region
End Class
