' Turns a surge tank's transient event data into a readable text report, applies checked changes
' to its special condition, surface pressure and tank area, and copies its runtime state to and
' from a checkpoint object. GetTransientTextData and ChangeJctSpecificParams both read the
' per-event arrays and the unit fields held elsewhere in the class. BuildCheckpoint and
' LoadCheckpoint must move the same set of fields so that a saved state comes back whole.
' SpecialConditionOptions offers the same two special conditions that the change routine accepts.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Friend Class SurgeTank

#Region "Public Variables"
    '
    'Properties that are currently displayed in the
    'user interface
    '

    'surge tank transient data (q vs t)
    'are specified as a percent of initial condition value
    'interpolation will stop at end of data.  repeating transient will
    'set the solver code to interpolate data as a ring
    'first event = 1
    'first event of cyclic dual = 2, second = 3
    'first event of sequential dual = 4, second = 5
    'direction present conditions)
    'OptimizeFlag = 2 - flow restrictor
    'FlowRestrictors:
    'VS = VB - SUM(CV K SQRT(2G(VAbove - VBelow) (ABS(VAbove - VBelow)/ (CV K)^2 + hLin)
    'ChkValve:
    'VS = VB - SUM(Vabove - Vbelow)ABS(Vabove - Vbelow) RO hLin
    'VS = SUM(Vabove - Vbelow)ABS(Vabove - Vbelow)/K^2 - Vbelow VBWHERE
    'THEREFORE,
    'K = SQRT((K(VNew - VB) - SUM(VAbove - VBelow)ABS(VAbove - VBelow))/(SUM(VAbove - VBelow)ABS(VAbove - VBelow)))
    ' Used element of ParentPipe(-1 = pump, 0 = reservoir, >0 = pipe)

#End Region

#Region "Private Variables"

#End Region

#Region "Transient Data Procedures"

    ''' <summary>
    ''' Text is built only when event 0 or event 1 has varying data in column 1; otherwise the empty
    ''' StringBuilder gives an empty string. Each detail line begins with a line break and a tab.
    ''' </summary>
    Public Function GetTransientTextData() As String

        Dim TransientDataString As New StringBuilder
        Dim i As Integer, j As Integer, NDP As Integer
        Dim EventBegin As Integer, EventEnd As Integer

        ' Or does not short-circuit, so both elements are read and mvarTransientData must hold
        ' indices 0 and 1.
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
            TransientDataString.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")
            If TransientSpecialCondition = 1 Then
                TransientDataString.Append(vbCrLf).Append(vbTab).Append("Transient Special Condition set - transient data will be ignored")
            End If
            If PctDependentValues = CInt(GlobalDeclarations.PctDepEnum.ON) Then
                TransientDataString.Append(vbCrLf).Append(vbTab).Append("Dependent values are a percent of steady-state values")
            End If
            ' The range starts as a single event. Only the cyclic and sequential dual modes widen
            ' it to NEXT_EVENT, so the loop below visits the second event only in those two modes.
            EventBegin = CInt(GlobalDeclarations.TransientEventEnum.FIRST_EVENT)
            EventEnd = CInt(GlobalDeclarations.TransientEventEnum.FIRST_EVENT)
            Select Case AbsoluteTime
                Case GlobalDeclarations.TransientEventEnum.TIME_DATA
                    TransientDataString.Append(vbCrLf).Append(vbTab).Append("Time Data")
                Case GlobalDeclarations.TransientEventEnum.SINGLE_TRANSIENT
                    TransientDataString.Append(vbCrLf).Append(vbTab).Append("Single Event Transient Data")
                Case GlobalDeclarations.TransientEventEnum.CYCLIC_TRANSIENT
                    TransientDataString.Append(vbCrLf).Append(vbTab).Append("First Event of Cyclic Dual Event Transient Data")
                    EventEnd = CInt(GlobalDeclarations.TransientEventEnum.NEXT_EVENT)
                Case GlobalDeclarations.TransientEventEnum.SEQUENTIAL_TRANSIENT
                    TransientDataString.Append(vbCrLf).Append(vbTab).Append("First Event of Sequential Dual Event Transient Data")
                    EventEnd = CInt(GlobalDeclarations.TransientEventEnum.NEXT_EVENT)
                Case Else
            End Select
            ' i is also the index into every per-event array (mvarEventParameter,
            ' mvarRepeatTransient and the rest), and the test i = 1 below treats index 1 as the
            ' second event.
            For i = EventBegin To EventEnd
                ' An event whose own data does not vary is skipped entirely, including its event
                ' criteria and data table.
                If mvarTransientData(i).YDataVaries(1) Then
                    If i = 1 Then
                        ' The extra line break leaves a blank line between the first and second
                        ' event blocks.
                        TransientDataString.Append(vbCrLf)
                        Select Case AbsoluteTime
                            Case GlobalDeclarations.TransientEventEnum.CYCLIC_TRANSIENT
                                TransientDataString.Append(vbCrLf).Append(vbTab).Append("Second Event of Cyclic Dual Event Transient Data")
                            Case GlobalDeclarations.TransientEventEnum.SEQUENTIAL_TRANSIENT
                                TransientDataString.Append(vbCrLf).Append(vbTab).Append("Second Event of Sequential Dual Event Transient Data")
                            Case Else
                        End Select
                    End If
                    ' Event details are written only when AbsoluteTime is SINGLE_TRANSIENT or any
                    ' enum value at or above it, so the numeric order of TransientEventEnum
                    ' decides which modes show them.
                    If AbsoluteTime >= GlobalDeclarations.TransientEventEnum.SINGLE_TRANSIENT Then
                        TransientDataString.Append(vbCrLf).Append(vbTab).Append("Event Parameter: ").Append(GetEventText(mvarEventParameter(i), False))
                        ' The layout of the location follows the kind of object the event
                        ' parameter refers to. A pipe end reads inlet only when the location
                        ' equals PIPE_INLET, and any other value prints outlet.
                        Select Case Pipe_Mod.EventParameterType(mvarEventParameter(i))
                            Case GlobalDeclarations.LOCID_PIPE
                                TransientDataString.Append(vbCrLf).Append(vbTab).Append("Event Location: Pipe ").Append(CStr(mvarEventFirstObject(i)))
                                If mvarEventFirstLocation(i) = GlobalDeclarations.PIPE_INLET Then
                                    TransientDataString.Append(" inlet")
                                Else
                                    TransientDataString.Append(" outlet")
                                End If

                            ' This event spans two pipe locations, so both ends are printed, each
                            ' with its own inlet or outlet test.
                            Case GlobalDeclarations.LOCID_PIPEBETWEEN
                                TransientDataString.Append(vbCrLf).Append(vbTab).Append("Event First Location: Pipe ").Append(CStr(mvarEventFirstObject(i)))
                                If mvarEventFirstLocation(i) = GlobalDeclarations.PIPE_INLET Then
                                    TransientDataString.Append(" inlet")
                                Else
                                    TransientDataString.Append(" outlet")
                                End If
                                TransientDataString.Append(vbCrLf).Append(vbTab).Append("Event Second Location: Pipe ").Append(CStr(mvarEventSecondObject(i)))
                                If mvarEventSecondLocation(i) = GlobalDeclarations.PIPE_INLET Then
                                    TransientDataString.Append(" inlet")
                                Else
                                    TransientDataString.Append(" outlet")
                                End If

                            ' Junction-type locations print only the first object number, with no
                            ' inlet or outlet suffix.
                            Case GlobalDeclarations.LOCID_RESERVOIR, GlobalDeclarations.LOCID_TANK, GlobalDeclarations.LOCID_SURGETANK
                                TransientDataString.Append(vbCrLf).Append(vbTab).Append("Event Location: Junction ").Append(CStr(mvarEventFirstObject(i)))

                            Case Else
                        End Select

                        If mvarEventParameter(i) <> 31 Then TransientDataString.Append(vbCrLf).Append(vbTab).Append("Event Criteria: ") 'time or date
                        ' Parameters 0–7 and 11–23 print operator, value and units. Parameters 8
                        ' and 9 print valve state text with the flag False, and parameter 10 with
                        ' True. Any other number prints nothing after the label, and for 31 no
                        ' label was written either.
                        Select Case mvarEventParameter(i)
                            Case 0 To 7, 11 To 23
                                TransientDataString.Append(GetOperatorText(mvarEventOperator(i))).Append(" ").Append(CStr(mvarEventValue(i))).Append(" ").Append(mvarEventValueUnits(i))
                            Case 8, 9
                                TransientDataString.Append(GetValveStateText(mvarEventOperator(i), False))
                            Case 10
                                TransientDataString.Append(GetValveStateText(mvarEventOperator(i), True))
                            Case Else
                        End Select

                    End If
                    ' The column header names the unit of the values. A PctDependentValues of OFF
                    ' shows the pressure units, and any other value shows the percent caption.
                    TransientDataString.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("Surface Pressure ")
                    If PctDependentValues = CInt(GlobalDeclarations.PctDepEnum.OFF) Then
                        TransientDataString.Append(AddParen(Me.SurfacePressureUnits, False))
                    Else
                        TransientDataString.Append(AddParen("Percent of Steady Value", False))
                    End If

                    ' Points are 1-based, from 1 to NumDataPoints. With zero points only the
                    ' header is written. Only Y column 1 is listed.
                    NDP = mvarTransientData(i).NumDataPoints
                    For j = 1 To NDP
                        TransientDataString.Append(vbCrLf).Append(vbTab).Append(CStr(mvarTransientData(i).xValue(j))).Append(vbTab).Append(CStr(mvarTransientData(i).YValue(j, 1)))
                    Next j
                    ' The repeat flag is checked per event, so in a dual mode each event can carry
                    ' its own repeat note.
                    If mvarRepeatTransient(i) = GlobalDeclarations.TFTRUE Then TransientDataString.Append(vbCrLf).Append(vbTab).Append("Repeat data at end")
                End If

            Next
        End If
        GetTransientTextData = TransientDataString.ToString

    End Function

    ''' <summary>
    ''' Returns its argument unchanged, so an input of 7 returns 7.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer

        Dim result As Integer
        result = OldI4Param
        Return OldI4Param

    End Function
#End Region

#Region "Change Parameter Procedure"
    ''' <summary>
    ''' Item IDs begin at 101 and each later item adds one, so jctsurgetanklistKFactors is 102 and
    ''' jctsurgetanklistSecondEvent is 130.
    ''' </summary>
    Private Enum jctsurgetanklistItems As Integer

        jctsurgetanklistSpecialCondition = 101
        jctsurgetanklistKFactors
        jctsurgetanklistElevDelta
        jctsurgetanklistTankHeight
        jctsurgetanklistTankArea
        jctsurgetanklistSurfacePressure
        jctsurgetanklistFlowRestrictor
        jctsurgetanklistCdFactors
        jctsurgetanklistFlowArea
        jctsurgetanklistConnectorPipe
        jctsurgetanklistFricFactor
        jctsurgetanklistPipeDiam
        jctsurgetanklistPipearea
        jctsurgetanklistLength
        jctsurgetanklistElevChange
        jctsurgetanklistOneWaySurgeTank
        jctsurgetanklistDippingTubeUse
        jctsurgetanklistDippingTubeBottom
        jctsurgetanklistPolytropic
        jctsurgetanklistUseTankAreaData
        jctsurgetanklistTankAreaData
        jctsurgetanklistRefPressure
        jctsurgetanklistFirstTransientData
        jctsurgetanklistSecondTransientData
        jctsurgetanklistPctValues
        jctsurgetanklistTransientSpecialCondition
        jctsurgetanklistRepeatTransient
        jctsurgetanklistAbsoluteTime
        jctsurgetanklistFirstEvent
        jctsurgetanklistSecondEvent

    End Enum
    ''' <summary>
    ''' The function's own name serves as the result variable. It starts at chngerrNone and is
    ''' passed ByRef into ChangeSingleValue, which can set an error before the checks below run.
    ''' Three parameter IDs are handled; any other ID returns chngerrInvalidParamID.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum,
                                            ByRef ChangeCode As ComponentData.ChangeCodeEnum,
                                            ByRef NewSingleParam As Single,
                                            ByRef NewIntParam As Integer,
                                            ByRef NewStringParam As String,
                                            Optional ByVal SetInfo As APISetInfo = Nothing,
                                            Optional ByVal NewUnitsParam As String = Nothing) _
    As ComponentData.ChangeObjErrorEnum

        ' In EXE_Mode a runtime error moves on to the next statement instead of raising, so the
        ' result may stay chngerrNone after a failed step.
        If EXE_Mode Then On Error Resume Next

        Dim ChangeElement As Integer, tmpval As Single
        Dim retcode As Single

        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID
            Case ComponentData.ChangeParamsEnum.prmPipeSpecialCond

                ' Only SPECIAL_NONE and SPECIAL_IGNORE give chngerrNone; any other value gives
                ' chngerrParamValueInvalid. This branch reports validity and assigns nothing.
                ChangeElement = NewIntParam
                Select Case ChangeElement
                    Case GlobalDeclarations.SpecCondEnum.SPECIAL_NONE,
                         GlobalDeclarations.SpecCondEnum.SPECIAL_IGNORE
                        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone
                    Case Else
                        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End Select

            Case ComponentData.ChangeParamsEnum.prmJctSurgeTankSurfacePres
                ' Nothing or "None" keeps the current units if UnitsExist accepts them, and
                ' otherwise falls back to SolverUnits(6). Any other string replaces the units
                ' without a check, before the value itself is validated.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(SurfacePressureUnits) Then
                        SurfacePressureUnits = SolverUnits(6)
                    End If
                Else
                    SurfacePressureUnits = NewUnitsParam
                End If

                ' tmpval is seeded with the current pressure and passed ByRef, so SurfacePressure
                ' changes only after the helper leaves the result at chngerrNone.
                tmpval = SurfacePressure
                ChangeSingleValue(ChangeCode, NewSingleParam, tmpval, ChangeJctSpecificParams)
                If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    ' A positive value is stored directly. Zero or a negative value is stored only
                    ' if converting it to psia gives a number above zero. Either way the stored
                    ' value stays in SurfacePressureUnits, not psia. For example, tmpval = 0 is
                    ' kept only when the conversion returns more than zero.
                    If tmpval > 0.0 Then
                        SurfacePressure = tmpval
                    Else
                        retcode = ConvertPressure(tmpval, Me.SurfacePressureUnits, "psia", -1)
                        If retcode > 0.0 Then
                            SurfacePressure = tmpval
                        Else
                            ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If

                    End If
                End If

            Case ComponentData.ChangeParamsEnum.prmJctSurgeTankContArea
                ' Unit handling mirrors the surface pressure branch, with SolverUnits(1) as the
                ' fallback. The units are updated even when the area change is later refused.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(TankAreaUnits) Then
                        TankAreaUnits = SolverUnits(1)
                    End If
                Else
                    TankAreaUnits = NewUnitsParam
                End If

                tmpval = TankArea
                ' The area can be changed only when UseTankAccumulatedVolData is TFFALSE. Any
                ' other value leaves TankArea alone and returns chngerrParamConflict.
                If UseTankAccumulatedVolData = GlobalDeclarations.TFFALSE Then
                    ChangeSingleValue(ChangeCode, NewSingleParam, tmpval, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        ' The area must be strictly positive, so 0 or a negative result is refused
                        ' and the old area is kept.
                        If tmpval > 0.0 Then
                            TankArea = tmpval
                        Else
                            ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If


            Case Else
                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID
        End Select

    End Function
#End Region

#Region "Transient Event Properties"
    ''' <summary>
    ''' A plain wrapper over mvarOptimizeFlag. The setter stores any integer without a range check.
    ''' </summary>
    Public Property OptimizeFlag As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(value As Integer)
            If EXE_Mode Then On Error Resume Next

            mvarOptimizeFlag = value

        End Set
    End Property

#End Region

#Region "Informer Procedures"

#Region "Checkpoint Procedures"
    ''' <summary>
    ''' Copies seven runtime values into a new checkpoint. LoadCheckpoint restores the same seven,
    ''' so a field added to one method must also be added to the other, or a restored state will be
    ''' incomplete.
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointSurgeTank
        Dim chk As Checkpoint.CheckpointSurgeTank = New Checkpoint.CheckpointSurgeTank

        BuildCheckpoint = chk
        chk.CheckValveState = CheckValveState
        chk.FlowRateOut = FlowRateOut
        chk.LastPressure = LastPressure
        chk.LiquidHeightFt = LiquidHeightFt
        chk.PressureGas = PressureGas
        chk.SurgeTankDrainedFlag = SurgeTankDrainedFlag
        chk.SurgeTankDrainedTime = SurgeTankDrainedTime

    End Function

    ''' <summary>
    ''' Overwrites the current runtime state with the saved values, field for field, in the same set
    ''' that BuildCheckpoint writes.
    ''' </summary>
    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointSurgeTank)
        CheckValveState = Chk.CheckValveState
        FlowRateOut = Chk.FlowRateOut
        LastPressure = Chk.LastPressure
        LiquidHeightFt = Chk.LiquidHeightFt
        PressureGas = Chk.PressureGas
        SurgeTankDrainedFlag = Chk.SurgeTankDrainedFlag
        SurgeTankDrainedTime = Chk.SurgeTankDrainedTime
    End Sub

#End Region

#End Region

#Region "User Options Procedures"

    ''' <summary>
    ''' The dictionary is built on first read and cached in mvarSpecialConditionOptions, so later
    ''' reads return the same instance. It maps the same two special conditions that
    ''' ChangeJctSpecificParams accepts to their display text.
    ''' </summary>
    Public ReadOnly Property SpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
        Get
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_NONE, "None")
                mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_IGNORE, "Ignore Surge Tank")
            End If
            SpecialConditionOptions = mvarSpecialConditionOptions
        End Get
    End Property


#End Region

End Class
