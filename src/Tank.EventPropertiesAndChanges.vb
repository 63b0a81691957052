Option Strict Off
Option Explicit On

Partial Friend Class Tank



    'transient specific

    'hydraulic temperature

    'TankType: 0 = Reservoir, 1 = Elevated tank

    'LiquidSurfaceType: 0 = Tank elevs fixed & flexible vol chng
    '                   1 = Tank elevs flex & fixed volume chng

    Public ReadOnly Property PipeDepthFt(ConnectionIndex As Integer, Optional PipeIndex As Integer = -1) As Single
        Get
            'depends on connection index sent.  depth for a specific connection or object pipe.
            'if pipein index then is object pipe and find conn index.
            'no set method - cannot set here.  done in ComputeJunctionPipeParams() from fileIo
            '===================================================================


            If EXE_Mode Then On Error Resume Next
            Dim PipeConnIndex As Integer
            Dim jctNumpipes As Integer

            ' PipeIndex zero or below means ConnectionIndex is already the 1-based slot in
            ' mvarPipeDepthFt. An index outside 1..NumJctTypePipes returns 0.
            If PipeIndex <= 0 Then

                'junction pipe depth
                'so connection index is being sent and just returning the
                'array of mvarpipedepths for that cnn index

                If ConnectionIndex >= 1 And ConnectionIndex <= NumJctTypePipes Then PipeDepthFt = mvarPipeDepthFt(ConnectionIndex)

            Else
                'ok - have pipe index being sent
                'instead determine connection index sent
                'find the connection index for this pipe - then continue to process for this connection

                'new method
                If ParentJctIndex > 0 Then
                    ' A positive PipeIndex is looked up among the parent junction's pipes, and its
                    ' position there is the connection index into mvarPipeDepthFt. No match, or
                    ' ParentJctIndex of 0 or less, returns 0.
                    With JctObj(ParentJctIndex)
                        jctNumpipes = .NumberOfPipes
                        For PipeConnIndex = 1 To jctNumpipes
                            If .PipeIndex(PipeConnIndex) = PipeIndex Then
                                PipeDepthFt = mvarPipeDepthFt(PipeConnIndex)
                                Exit Property
                            End If
                        Next PipeConnIndex
                    End With
                End If

            End If

        End Get
    End Property
    Public Property LiquidElevationFt(LiqLevelType As LiqLevelEnum) As Double
        '=======================================================================
        Get
            'for transient, return initial.  For hydraulic, for junction build qs.
            'and call change method for hydraulic pass.
            If TransientControl.DifferenceMethod = 0 Or Me.TankType = 0 Then
                LiquidElevationFt = mvarLiquidElevationFt
            Else
                Select Case LiqLevelType
                    Case LiqLevelEnum.LiqLevelInitial
                        LiquidElevationFt = mvarLiquidElevationPreviousTimeFt
                    Case LiqLevelEnum.LiqLevelHydro
                        LiquidElevationFt = mvarLiquidElevationFt
                    Case LiqLevelEnum.LiqLevelAll
                        ' LiqLevelAll has meaning only for Set. Here it only logs, and the
                        ' property returns its default of zero.
                        WriteLog()
                End Select
            End If
        End Get

        Set(Value As Double)
            ' In the single-value case both fields are written, so a later switch to the two-level
            ' mode starts with previous and current equal.
            If TransientControl.DifferenceMethod = 0 Or Me.TankType = 0 Then
                mvarLiquidElevationPreviousTimeFt = Value
                mvarLiquidElevationFt = Value
            Else
                Select Case LiqLevelType
                    Case LiqLevelEnum.LiqLevelInitial
                        mvarLiquidElevationPreviousTimeFt = Value
                    Case LiqLevelEnum.LiqLevelHydro
                        mvarLiquidElevationFt = Value
                    Case LiqLevelEnum.LiqLevelAll
                        ' LiqLevelAll keeps the previous-time and current values in step, the same
                        ' as the single-value case.
                        mvarLiquidElevationPreviousTimeFt = Value
                        mvarLiquidElevationFt = Value
                End Select
            End If
        End Set
    End Property
    Public Property LiquidHeightFt(LiqLevelType As LiqLevelEnum) As Single
        '=======================================================================
        Get
            'for transient, return initial.  For hydraulic, for junction build qs.
            'and call change method for hydraulic pass.
            If TransientControl.DifferenceMethod = 0 Or Me.TankType = 0 Then
                LiquidHeightFt = mvarLiquidHeightFt
            Else
                Select Case LiqLevelType
                    Case LiqLevelEnum.LiqLevelInitial
                        LiquidHeightFt = mvarLiquidHeightPreviousTimeFt
                    Case LiqLevelEnum.LiqLevelHydro
                        LiquidHeightFt = mvarLiquidHeightFt
                    Case LiqLevelEnum.LiqLevelAll
                        WriteLog()
                End Select
            End If
        End Get

        Set(Value As Single)
            ' This follows the same rules as LiquidElevationFt: one height for method 0 or a
            ' reservoir, and separate previous and current heights otherwise.
            If TransientControl.DifferenceMethod = 0 Or Me.TankType = 0 Then
                mvarLiquidHeightPreviousTimeFt = Value
                mvarLiquidHeightFt = Value
            Else
                Select Case LiqLevelType
                    Case LiqLevelEnum.LiqLevelInitial
                        mvarLiquidHeightPreviousTimeFt = Value
                    Case LiqLevelEnum.LiqLevelHydro
                        mvarLiquidHeightFt = Value
                    Case LiqLevelEnum.LiqLevelAll
                        mvarLiquidHeightPreviousTimeFt = Value
                        mvarLiquidHeightFt = Value
                End Select
            End If
        End Set
    End Property

    Public Property EventFirstLocation(Index As Integer) As Integer
        '===================================================================
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)

        End Get
        Set(Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property

    Public Property EventFirstObject(Index As Integer) As Integer
        '===================================================================
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property
    Public Property EventFirstObjectIndex(Index As Integer) As Integer
        '=======================================================================
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventOperator(Index As Integer) As Integer
        '===================================================================
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property
    Public Property EventParameter(Index As Integer) As Integer
        '===================================================================
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property
    Public Property EventSecondLocation(Index As Integer) As Integer
        '===================================================================
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
        Set(Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property

    Public Property EventSecondObject(Index As Integer) As Integer
        '===================================================================
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property
    Public Property EventSecondObjectIndex(Index As Integer) As Integer
        '=======================================================================
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventValue(Index As Integer) As Single
        '===================================================================
        Get
            EventValue = mvarEventValue(Index)
        End Get
        Set(Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property
    Public Property EventValueUnits(Index As Integer) As String
        '===================================================================
        Get
            EventValueUnits = mvarEventValueUnits(Index)
        End Get
        Set(Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' The Integer array holds True as -1 and False as 0. On read, any nonzero value comes back as
    ''' True.
    ''' </summary>
    Public Property RepeatTransient(Index As Integer) As Boolean
        Get
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property

    Public Property TankVolumeData() As RawDataSet
        Get
            TankVolumeData = mvarTankVolumeData
        End Get
        Set(Value As RawDataSet)
            mvarTankVolumeData = Value
        End Set
    End Property
    Public Sub TransientUpdate()
        '=========================================================================
        '==========================================================================
        'not used for junctions?
        'nothing to do?
    End Sub
    ''' <summary>
    ''' This returns chngerrNone on success. On any error, the parameter value is left as it was,
    ''' though some branches still update its units. Reservoir-only restrictions apply only in
    ''' transient analysis.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, _
                                          ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, _
                                          Optional SetInfo As APISetInfo = Nothing, _
                                          Optional NewUnitsParam As String = Nothing) As ChangeObjErrorEnum


        'new call for both API and form
        ' Return an error or zero if success.
        ' Make changes to the object according to the sent parameters.
        '
        ' ChangeCode (IN)       What is being changed (parameter, element count
        '                       or new element.
        '
        ' NewSingleParam (IN)   The changing value if a single value is being changed.
        '
        Dim outSingleParam As Single
        Dim OutIntParam As Integer
        Dim CheckedSingleParam As Single
        '-----------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next

        Dim ChangeError As ChangeObjErrorEnum = ChangeObjErrorEnum.chngerrNone

        '***************
        'DLL INFO
        '***********
        'SUPPORTED PARAMETERS:
        'Junction Type params: (Img =7)
        'ItemID=1,05,06,07,08,09, 21 (boundary, demand, tank initial elev, tank type, tank area type, liq surf type,hist)
        ' 15 -lower elev, 16-Top elev, 17-area
        'Items unique by ID:   Junc Boundary,Demand,QSource,JctHistorical*,Junc Tank Initial Elev, , Junc Tank Static(new type), Tank Area, lower elev, Top elev
        '
        'Item specific:

        'ItemID ...  (ID# = other items ID #, ...)  - example for boundary settings.
        'First ID always changed by this method, other IDs are Item specific

        'If FORMFLAG is false:
        '                1         2         3         4        4          6  .....total rows = 4
        'Item sets: 7,1-4 ,   1    <blank>    <blank>    <blank>
        '               is to change just item 1, using param in row 1, ... <blank> is ignored
        '           8,3-6 ,   3       7        <blank>    <blank>
        '               is to change just items 3 and 7 using param in rows 1 and 2
        '               i.e. if changed by label, other sets just use blank rows and only can do one at a time.

        'for a form entry by user:  all rows are used for that item only - same number used as items may be undefined
        'Item sets: 7,1-4 ,   1    2          3          4
        '               is to change three items 1,2,3, and 4 - using param 1 for item 1, param 2 for item 2, ...

        'Two forms 1) entering same for all items, 2) entering a new value for each item

        'example:
        'i.e. change to same value to some only
        '            PipeID IN
        '          1111, 1,5,4,7 are input  - use RT(1) for m1,m5,m4,m7

        'change to a different value for each of some only   11111, 1,2,3, 2,7,4,1 input use RT(1) for PS, RT(2) to V2, RT(3) to H1, RT(2) to L3, RT(4) to K2, RT(3) to L2, RT(1) to UB
        '
        'PARAM UNITS
        ' Id #5-prmJctTankSurfPres, 6prmJctTankTemp, 16-prmJctTankArea,, 17-tanklowerelev, 18-tanktopelev

        'used also for transient - id#15
        '
        'Item specific:
        'ItemID = 3, 4  Params:   param 1 element   param 2 element    param 3 element    all are ID =3 param(1) element boundary type, param(2) element boundary name
        'ItemID = 7   SetInfo params needed - UNITS not needed

        'get params specific to the pipe at this index based on ID
        'walk ID to the params for this pipe - assume ID set correct before call - check in Dll call

        Select Case PrameterID


            Case ChangeParamsEnum.prmPipeOptLevel
                ' OptimizeFlag -1 means the object is not set up for optimisation, so any level
                ' change is rejected.
                If OptimizeFlag <> -1 Then
                    OutIntParam = OptimizeFlag
                    'have to do one at a time as may be passing several items with same value
                    'or different values for each item at once.
                    CommonNumbers.ChangeIntegerValue(ChangeCode, NewIntParam, OutIntParam, ChangeError)
                    If ChangeError = ChangeObjErrorEnum.chngerrNone Then
                        Select Case OutIntParam
                            ' Only 0, 2 and 3 are accepted as levels. Any other result, 1
                            ' included, is rejected and the flag is left unchanged.
                            Case 0, 2, 3
                                OptimizeFlag = OutIntParam
                            Case Else
                                ChangeError = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeError = ChangeObjErrorEnum.chngerrParamValueInvalid 'not set to optimize
                End If
                ChangeJctSpecificParams = ChangeError


                'ItemID = 5  Params:   param 1 element
            Case ChangeParamsEnum.prmJctTankSurfPres
                ' Nothing or "None" keeps the existing unit. A default is only set when the
                ' current unit is not recognized. With Or, both tests always run.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then  'passes "none" for hyd params so won't change the existing preset unit
                    If Not UnitsExist(SurfacePressureUnits) Then SurfacePressureUnits = SolverUnits(6)
                Else
                    SurfacePressureUnits = NewUnitsParam
                End If

                ' OutIntParam and outSingleParam are seeded with the current value.
                ' ChangeIntegerValue and ChangeSingleValue return the result in them, and the
                ' field is only assigned after the checks below pass.
                outSingleParam = SurfacePressure
                'set to the existing value then pass it to the changing value to be set and passed back
                CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, outSingleParam, ChangeError)
                If ChangeError = ChangeObjErrorEnum.chngerrNone Then
                    If outSingleParam > 0 Then
                        'only store  positive values
                        'this assumes using same units for this element
                        SurfacePressure = outSingleParam
                        ' This only fills in psia when the unit is still unrecognized after the
                        ' defaulting above.
                        If Not UnitsExist(SurfacePressureUnits) Then SurfacePressureUnits = "psia"
                    Else
                        ' A zero or negative surface pressure is kept only if it converts to a
                        ' positive psia value, so a unit whose zero is not absolute can still hold
                        ' it. The stored number stays in SurfacePressureUnits, not in psia.
                        CheckedSingleParam = ConvertPressure(outSingleParam, SurfacePressureUnits, "psia", -1)
                        If CheckedSingleParam > 0 Then
                            'only store values that are positive as absolute pressure
                            'this assumes using same units for this element
                            SurfacePressure = outSingleParam
                        Else
                            ChangeError = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                End If
                ChangeJctSpecificParams = ChangeError

                'ItemID = 6 Params:    param 1 element
            Case ChangeParamsEnum.prmJctTankTemp
                ' When heat transfer is not modeled, nothing is changed, the units included, and
                ' the call still returns chngerrNone.
                If IsHeatTransferModeled() Then
                    'Return Type*
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then  'passes "none" for hyd params so won't change the existing preset unit
                        If Not UnitsExist(TemperatureUnits) Then TemperatureUnits = SolverUnits(7)
                    Else
                        TemperatureUnits = NewUnitsParam
                    End If

                    outSingleParam = Temperature
                    'set to the existing value then pass it to the changing value to be set and passed back
                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, outSingleParam, ChangeError)
                    If ChangeError = ChangeObjErrorEnum.chngerrNone Then
                        If outSingleParam > 0 Then
                            'only store  positive values
                            'this assumes using same units for this element
                            Temperature = outSingleParam
                        Else
                            ' As with pressure, a zero or negative temperature is accepted only if
                            ' its deg. R conversion is above zero. The value kept is the one
                            ' entered, in TemperatureUnits.
                            CheckedSingleParam = ConvertTemperature(outSingleParam, TemperatureUnits, "deg. R")
                            If CheckedSingleParam > 0 Then
                                'only store values that are positive as absolute temperature
                                'this assumes using same units for this element
                                Temperature = outSingleParam
                            Else
                                ChangeError = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                End If
                ChangeJctSpecificParams = ChangeError

            Case ChangeParamsEnum.prmJctTankLiqSurfElev
                'Return Type*
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then  'passes "none" for hyd params so won't change the existing preset unit
                    If Not UnitsExist(LiquidElevationUnits) Then LiquidElevationUnits = SolverUnits(0)
                Else
                    LiquidElevationUnits = NewUnitsParam
                End If

                outSingleParam = LiquidElevation
                'set to the existing value then pass it to the changing value to be set and passed back
                CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, outSingleParam, ChangeError)
                If ChangeError = ChangeObjErrorEnum.chngerrNone Then
                    ' Zero is rejected as well as negatives. Unlike pressure and temperature,
                    ' there is no unit conversion check here.
                    If outSingleParam > 0 Then
                        'only store  positive values
                        'this assumes using same units for this element
                        LiquidElevation = outSingleParam
                    Else
                        ChangeError = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
                ChangeJctSpecificParams = ChangeError

            Case ChangeParamsEnum.prmJctTankLiqSurfType
                'special case - transient only
                'downgrade error if not transient for passing
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    'TRANSIENT
                    If TankType = 0 Then
                        'cannot change to fixed volume if a reservoir - volume sepcifies pressure only
                        ChangeError = ChangeObjErrorEnum.chngerrParamConflict
                    Else
                        'liquid surface elev type is for reporting ONLY for transient
                        '0=tank volumetric change,and constant elev "fixed elevation" from prescribed volume curve data (default)
                        '1= "fixed volume change" - prescribed from grids or event levels (elevation not constant)
                        '                (for this opt, volume curve data tells how max surface elevation,volume changes with height
                        '               for this option many variables can change the level to change the volume - from levels to grid elevs

                        OutIntParam = LiquidSurfaceType
                        'set to the existing value then pass it to the changing value to be set and passed back
                        CommonNumbers.ChangeIntegerValue(ChangeCode, NewIntParam, OutIntParam, ChangeError)
                        If ChangeError = ChangeObjErrorEnum.chngerrNone Then
                            Select Case OutIntParam
                                ' Only 0 and 1 are valid surface types, as listed at the
                                ' LiquidSurfaceType declaration.
                                Case 0, 1
                                    LiquidSurfaceType = OutIntParam
                                Case Else
                                    ChangeError = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End Select
                        End If
                    End If
                Else
                    ChangeError = ChangeObjErrorEnum.chngerrParamConflict
                End If
                ChangeJctSpecificParams = ChangeError


            Case ChangeParamsEnum.prmJctTankBottomElev
                ' The unit is updated before the analysis and tank type checks. A change rejected
                ' as a conflict still leaves the new unit in place.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then  'passes "none" for hyd params so won't change the existing preset unit
                    If Not UnitsExist(TankElevationBottomUnits) Then TankElevationBottomUnits = SolverUnits(0)
                Else
                    TankElevationBottomUnits = NewUnitsParam
                End If

                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    'TRANSIENT
                    If TankType = 0 Then
                        'cannot change if a reservoir
                        ChangeError = ChangeObjErrorEnum.chngerrParamConflict
                    Else
                        outSingleParam = TankElevationBottom
                        'set to the existing value then pass it to the changing value to be set and passed back
                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, outSingleParam, ChangeError)
                        If ChangeError = ChangeObjErrorEnum.chngerrNone Then
                            ' The bottom elevation must be strictly positive. Zero is rejected.
                            If outSingleParam > 0 Then
                                'only store  positive values
                                'this assumes using same units for this element
                                TankElevationBottom = outSingleParam
                            Else
                                ChangeError = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeError = ChangeObjErrorEnum.chngerrParamConflict
                End If
                ChangeJctSpecificParams = ChangeError


            Case ChangeParamsEnum.prmJctTankArea
                ' As with bottom elevation, the unit is set before the transient and reservoir
                ' checks, so it changes even when the area does not.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then  'passes "none" for hyd params so won't change the existing preset unit
                    If Not UnitsExist(TankAreaUnits) Then TankAreaUnits = SolverUnits(1)
                Else
                    TankAreaUnits = NewUnitsParam
                End If

                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    'TRANSIENT
                    If TankType = 0 Then
                        'cannot change if a reservoir
                        ChangeError = ChangeObjErrorEnum.chngerrParamConflict
                    Else
                        outSingleParam = TankArea
                        'set to the existing value then pass it to the changing value to be set and passed back
                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, outSingleParam, ChangeError)
                        If ChangeError = ChangeObjErrorEnum.chngerrNone Then
                            ' The area must be strictly positive. Zero is rejected.
                            If outSingleParam > 0 Then
                                'only store  positive values
                                'this assumes using same units for this element
                                TankArea = outSingleParam
                            Else
                                ChangeError = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeError = ChangeObjErrorEnum.chngerrParamConflict
                End If
                ChangeJctSpecificParams = ChangeError

            ' Each branch sets the return value itself. An ID not listed here leaves the object
            ' untouched.
            Case Else
                ChangeError = ChangeObjErrorEnum.chngerrInvalidParamID
                ChangeJctSpecificParams = ChangeError
        End Select
    End Function
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        '============================================================================
        'programmer: SOLVER SPECIFIC
        ' junction has no extra info at end of properties
        'date:       5/9/2003
        '==========================================================================
        If EXE_Mode Then On Error Resume Next
        Dim tmpString As String

        ' Work is done on a copy, so this function does not change InString itself.
        tmpString = InString
        RemoveNonCustomData = NullFieldInString(tmpString, 2, sepTypeEnum.SepTypeComma)


    End Function

    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, _
                            ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        '=============================================================================================
        'GetPropertyDefinedString
        'PURPOSE
        'Stores array of defined properties but only returns defined strings optionally at a time for obj browser to
        'display that are defined or undefined
        'PASSED
        '   PrevLineNumber - linenumber to start from or -2 to setup, -1 to init variables, or 0 to done.
        '   ReturnStatus - is index of defined property - pass 1 to get defined 0 for define, 2 for all.
        '   DefinitionOnly - pass as true to return only the property text without its defined state
        '   DefinedString - string returned of the property and whether it is defined or not
        'RETURNED:
        '   PrevLineNumber - is start llinenumber for next call when using with one at a time.
        '============================================================================================================

        If EXE_Mode Then On Error Resume Next
        'vars
        Dim ChmArrayIndex As Integer
        Dim LineIndex As Integer
        Dim ExcludedLines As Integer

        ' Passing -2 only resets: the count goes to zero and both arrays are sized 0 to 10. The
        ' call returns no string.
        If PrevLineNumber = -2 Then
            'setup
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If

        If PrevLineNumber < 0 Then
            LineIndex = 1
        Else
            LineIndex = PrevLineNumber + 1
        End If

        'if out of range then done
        If LineIndex > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If

        'find the property and whether defined or not
        ExcludedLines = 0
        For ChmArrayIndex = LineIndex To mvarNumPropDefs
            ' ReturnStatus 2 matches every entry. Otherwise only entries whose status equals it
            ' match. For example, statuses 1,0,1 with ReturnStatus 1 count 2 in count mode.
            If mvarPropDefStatus(ChmArrayIndex) = ReturnStatus Or ReturnStatus = 2 Then
                ' In count mode nothing is returned per line. The matches are only tallied in
                ' ExcludedLines.
                If PrevLineNumber < 0 Then
                    'if number sent, count the number of lines without text (undefined)
                    ExcludedLines = ExcludedLines + 1
                Else
                    'if want just one item, search for the next one matching the current
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(ChmArrayIndex)
                    Else
                        If mvarPropDefStatus(ChmArrayIndex) = 0 Then
                            DefinedString = mvarPropDefString(ChmArrayIndex) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(ChmArrayIndex) & " = Defined"
                        End If
                    End If
                    ' The returned line number is the caller's starting point for the next call,
                    ' so repeated calls walk through the matches one at a time.
                    PrevLineNumber = ChmArrayIndex
                    Exit For
                End If
            Else
                'wanted one but not found any, must be none matching this status for the item passed
                If ChmArrayIndex = mvarNumPropDefs And PrevLineNumber >= 0 Then
                    PrevLineNumber = 0
                    DefinedString = ""
                End If
            End If
        Next

        'if counted troubles (actually undefined field counter in this case) then return the
        'counted list by returning negative number.
        If PrevLineNumber < 0 Then
            PrevLineNumber = ExcludedLines
            DefinedString = ""
        End If

    End Sub

    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        '======================================================================
        'PURPOSE: Resets the object data to the stored Temporary values
        '=======================================================================
        'INPUT:
        'ClearTempOnly - if true just discards the stored temporary settings.
        '********************************************************************
        If EXE_Mode Then On Error Resume Next
        Dim NumParams As Integer
        Dim ParamIndex As Integer

        ' ClearTempOnly drops the saved set without touching the current parameters.
        If ClearTempOnly Then
            'just remove the settings  (used when discard params)
            mvarMDStore = Nothing
        Else
            'first have to reset object to the default
            ClearAllJctTypeMDParams()
            'then can reset to the saved set.
            With mvarMDStore
                NumParams = .NumElements
                For ParamIndex = 1 To NumParams
                    SetJctTypeMDParam(.Value(ParamIndex), True)
                Next
            End With
        End If


    End Sub
    Public Sub MakeTempJctTypeMDSettings()
        '======================================================================
        'PURPOSE: Makes a copy of the current settings as temporary settings
        '=======================================================================
        'INPUT:
        'none
        '********************************************************************
        If EXE_Mode Then On Error Resume Next

        Dim Param As Integer

        'add a new collection
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray

        ' mvarMDParameters is used from index 1 up to mvarNumMDParameters. Index 0 is not copied.
        For Param = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(Param), -1)
        Next

    End Sub

End Class
