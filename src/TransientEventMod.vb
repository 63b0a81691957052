' Keeps two keyed dictionaries of transient events: simple tests, and multi-conditions that join
' those tests or other multi-conditions by key. It also turns them into display text and into data
' ready for the solver. Simple events are rendered by EventDescription, which puts the
' EventParameterName text together with an object phrase chosen by EventObjectKind.
' Multi-conditions are rendered recursively by GetMultiConditionEventInfo. Before a run,
' CheckMultiEventsConsistent calls SetupSolverData on each simple event and then walks every
' multi-condition against both dictionaries. Each event class writes itself with BuildData as
' pipe-delimited text, and its string constructor parses that same layout back.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

''' <summary>
''' Model-wide transient events. A simple event (key "S" plus three digits) is one test such as
''' "Static Pressure at Pipe 3 inlet &gt; 50 psia". A multi-condition event (key "M" plus three
''' digits) joins simple events and other multi-conditions with AND, OR or NOT; a junction uses one
''' by setting its event parameter to the multi-condition type and its event operator to the
''' number after the "M". Both lists are saved under [EVENT LISTS] in the model file.
''' </summary>
Friend Module TransientEventMod

    ''' <summary>
    ''' The numeric values are written into the saved text by TransientEventMultiCondition.BuildData
    ''' and read back by casting, so changing them would change what saved files mean.
    ''' </summary>
    Friend Enum TransientEventOperatorEnum
        opAND = 0
        opOR = 1
        opNOT = 2
    End Enum

    ''' <summary>
    ''' Both dictionaries are keyed by EventID. Wherever a joined key is resolved, a key starting
    ''' with "M" is looked up in the multi-condition list and any other key in this one.
    ''' </summary>
    Friend TransientEventSimpleList As New Dictionary(Of String, TransientEventSimple)
    Friend TransientEventMultiConditionList As New Dictionary(Of String, TransientEventMultiCondition)

    ' nesting deeper than the solver evaluates (see SolveMod.StartNewEventsMulti)
    Private Const MaxMultiConditionLevel As Integer = 6

    ''' <summary>Text for a junction's first and second events; an unused event (parameter below 0) gives "".</summary>
    Friend Sub GenerateTransientEventStrings(ByVal EventParameter() As Integer, ByVal EventOperator() As Integer, ByVal EventValue() As Single, ByVal EventValueUnits() As String,
                                             ByVal EventFirstLocation() As Integer, ByVal EventFirstObject() As Integer, ByVal EventSecondLocation() As Integer, ByVal EventSecondObject() As Integer,
                                             ByRef FirstEventString As String, ByRef SecondEventString As String)
        ' Both slots are always filled, so each ByRef output is assigned even when EventParameter
        ' is Nothing or has only one entry.
        Dim Texts(1) As String
        For i As Integer = 0 To 1
            ' Only EventParameter is bounds-checked, so the other arrays need at least as many
            ' entries as it has for any slot that is in use.
            If EventParameter Is Nothing OrElse i > EventParameter.GetUpperBound(0) OrElse EventParameter(i) < 0 Then
                Texts(i) = ""
            ElseIf EventParameter(i) = eventEnum.eventMultiCondition Then
                ' The multi-condition key is rebuilt from the operator value; for example,
                ' operator 7 gives "M007".
                Dim Key As String = "M" & Format(EventOperator(i), "000")
                Texts(i) = "Multi-Condition " & Key
                ' If no multi-condition has that key, the text still names the key but leaves out
                ' the operator in brackets.
                If TransientEventMultiConditionList.ContainsKey(Key) Then Texts(i) &= " (" & OperatorName(TransientEventMultiConditionList(Key).Oper) & ")"
            Else
                Texts(i) = EventDescription(EventParameter(i), EventOperator(i), EventValue(i), EventValueUnits(i), EventFirstLocation(i), EventFirstObject(i), EventSecondLocation(i), EventSecondObject(i))
            End If
        Next
        FirstEventString = Texts(0)
        SecondEventString = Texts(1)
    End Sub

    ''' <summary>
    ''' The multi-condition written out, one entry a line, nested multi-conditions indented below
    ''' their own line down to MaxLevels levels.
    ''' </summary>
    Friend Function GetMultiConditionEventInfo(ByVal MultiCondition As TransientEventMultiCondition, ByVal MaxLevels As Integer,
                                               ByVal SimpleList As Dictionary(Of String, TransientEventSimple),
                                               ByVal MultiList As Dictionary(Of String, TransientEventMultiCondition), Optional ByVal Level As Integer = 1) As String
        If MultiCondition Is Nothing Then Return ""
        ' The indent is a newline plus Level+1 tabs, so entries of the top multi-condition get two
        ' tabs and entries nested one level deeper get three.
        Dim Indent As String = ControlChars.NewLine & New String(ControlChars.Tab, Level + 1)
        Dim Text As New System.Text.StringBuilder
        Text.Append("Multi-Condition ").Append(MultiCondition.EventID).Append(" (").Append(OperatorName(MultiCondition.Oper)).Append(")")
        ' Entries are written in the order they are stored in Events.
        For Each Key As String In MultiCondition.Events
            Text.Append(Indent).Append(Key).Append(": ")
            If Key.StartsWith("M") Then
                If Not MultiList.ContainsKey(Key) Then
                    Text.Append("(undefined)")
                ElseIf Level >= MaxLevels Then
                    Text.Append("...")
                Else
                    ' The nested call returns its own header with no leading newline, so the
                    ' header follows "Key: " on the same line and the nested entries go below it
                    ' with deeper indents.
                    Text.Append(GetMultiConditionEventInfo(MultiList(Key), MaxLevels, SimpleList, MultiList, Level + 1))
                End If
            ElseIf SimpleList.ContainsKey(Key) Then
                Text.Append(SimpleList(Key).Description)
            Else
                Text.Append("(undefined)")
            End If
        Next
        Return Text.ToString
    End Function

    ''' <summary>
    ''' Before a transient run: every entry of every multi-condition must exist, nesting must end
    ''' (no multi-condition inside itself), and the objects each simple event watches must be in the
    ''' model. Sets the simple events' solver values and object indexes. False on any fault.
    ''' </summary>
    Friend Function CheckMultiEventsConsistent() As Boolean
        ' Faults are collected in OK rather than returned at once, so SetupSolverData still runs
        ' on every simple event after one of them fails.
        Dim OK As Boolean = True
        For Each Simple As TransientEventSimple In TransientEventSimpleList.Values
            If Not Simple.Data.SetupSolverData() Then OK = False
        Next
        For Each Multi As TransientEventMultiCondition In TransientEventMultiConditionList.Values
            ' Each multi-condition is checked starting at level 1, even one that is also nested
            ' inside another. A loop of references keeps recursing until it passes the level limit
            ' and fails.
            If Not MultiIsConsistent(Multi, 1) Then OK = False
        Next
        Return OK
    End Function

    Private Function MultiIsConsistent(ByVal Multi As TransientEventMultiCondition, ByVal Level As Integer) As Boolean
        ' An empty multi-condition fails, and so does any chain deeper than
        ' MaxMultiConditionLevel; for example, the seventh nested level returns False.
        If Level > MaxMultiConditionLevel OrElse Multi.Events.Count = 0 Then Return False
        For Each Key As String In Multi.Events
            If Key.StartsWith("M") Then
                ' Here the first fault returns at once, because the caller only needs a yes or no
                ' for each top-level entry.
                If Not TransientEventMultiConditionList.ContainsKey(Key) Then Return False
                If Not MultiIsConsistent(TransientEventMultiConditionList(Key), Level + 1) Then Return False
            ElseIf Not TransientEventSimpleList.ContainsKey(Key) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Any value other than opOR or opNOT reads as "AND", which matches the default Oper of a new
    ''' TransientEventMultiCondition.
    ''' </summary>
    Friend Function OperatorName(ByVal Oper As TransientEventOperatorEnum) As String
        Select Case Oper
            Case TransientEventOperatorEnum.opOR : Return "OR"
            Case TransientEventOperatorEnum.opNOT : Return "NOT"
            Case Else : Return "AND"
        End Select
    End Function

    ''' <summary>-2 a pair of pipes, -1 a pipe, 1 a junction, 0 no object (time).</summary>
    Friend Function EventObjectKind(ByVal Parameter As Integer) As Integer
        ' Every parameter not listed here, including valve, pump, reservoir, junction-difference
        ' and multi-condition events, falls to the junction kind 1.
        Select Case Parameter
            Case eventEnum.eventTime, eventEnum.eventTimeDiff
                Return 0
            Case eventEnum.eventStaticPressure, eventEnum.eventStagPressure, eventEnum.eventMassFlow, eventEnum.eventVolFlow,
                 eventEnum.eventVelocity, eventEnum.eventHGL, eventEnum.eventEGL
                Return -1
            Case eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress, eventEnum.eventPipeDiffHGL, eventEnum.eventPipeDiffEGL
                Return -2
            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' Junction and pipe difference events share their names; EventDescription tells them apart
    ''' with "at Junction" versus "between Pipe".
    ''' </summary>
    Friend Function EventParameterName(ByVal Parameter As Integer) As String
        Select Case Parameter
            Case eventEnum.eventTime : Return "Time"
            Case eventEnum.eventTimeDiff : Return "Time After Previous Event"
            Case eventEnum.eventStaticPressure : Return "Static Pressure"
            Case eventEnum.eventStagPressure : Return "Stagnation Pressure"
            Case eventEnum.eventMassFlow : Return "Mass Flow Rate"
            Case eventEnum.eventVolFlow : Return "Volumetric Flow Rate"
            Case eventEnum.eventVelocity : Return "Velocity"
            Case eventEnum.eventHGL : Return "HGL"
            Case eventEnum.eventEGL : Return "EGL"
            Case eventEnum.eventCheckValve : Return "Check Valve"
            Case eventEnum.eventReliefValve : Return "Relief Valve"
            Case eventEnum.eventControlValve : Return "Control Valve"
            Case eventEnum.eventPumpSpeed : Return "Pump Speed"
            Case eventEnum.eventJctDiffPress : Return "Pressure Difference"
            Case eventEnum.eventJctDiffStagPress : Return "Stagnation Pressure Difference"
            Case eventEnum.eventJctDiffHGL : Return "HGL Difference"
            Case eventEnum.eventJctDiffEGL : Return "EGL Difference"
            Case eventEnum.eventPipeDiffPress : Return "Pressure Difference"
            Case eventEnum.eventPipeDiffStagPress : Return "Stagnation Pressure Difference"
            Case eventEnum.eventPipeDiffHGL : Return "HGL Difference"
            Case eventEnum.eventPipeDiffEGL : Return "EGL Difference"
            Case eventEnum.eventSprayOutflow : Return "Spray Outflow"
            Case eventEnum.eventReservoirGradeline : Return "Reservoir Gradeline"
            Case eventEnum.eventReservoirLiquidHeight : Return "Reservoir Liquid Height"
            Case eventEnum.eventReservoirLiquidVolume : Return "Reservoir Liquid Volume"
            Case eventEnum.eventReservoirSurfacePressure : Return "Reservoir Surface Pressure"
            Case eventEnum.eventSurgeTankGradeline : Return "Surge Tank Gradeline"
            Case eventEnum.eventSurgeTankLiquidHeight : Return "Surge Tank Liquid Height"
            Case eventEnum.eventGasAccumulatorLiquidHeight : Return "Gas Accumulator Liquid Height"
            Case eventEnum.eventValvePercentOpen : Return "Valve Percent Open"
            Case eventEnum.eventValveCv : Return "Valve Cv"
            Case eventEnum.eventValveKv : Return "Valve Kv"
            Case eventEnum.eventMultiCondition : Return "Multi-Condition"
            Case Else : Return "Event " & Parameter.ToString
        End Select
    End Function

    ''' <summary>One event as text, e.g. "Static Pressure at Pipe 3 inlet > 50 psia".</summary>
    Friend Function EventDescription(ByVal Parameter As Integer, ByVal Oper As Integer, ByVal Value As Single, ByVal Units As String,
                                     ByVal FirstLocation As Integer, ByVal FirstObject As Integer, ByVal SecondLocation As Integer, ByVal SecondObject As Integer) As String
        ' For example, a static pressure event on pipe 3 with location 1, operator text ">", value
        ' 50 and units "psia" builds "Static Pressure at Pipe 3 inlet > 50 psia".
        Dim Text As String = EventParameterName(Parameter)
        Select Case EventObjectKind(Parameter)
            Case -1
                ' Location 1 is the inlet, and any other value is treated as the outlet.
                Text &= " at Pipe " & ToSTR(FirstObject) & If(FirstLocation = 1, " inlet", " outlet")
            Case -2
                Text &= " between Pipe " & ToSTR(FirstObject) & If(FirstLocation = 1, " inlet", " outlet") &
                        " and Pipe " & ToSTR(SecondObject) & If(SecondLocation = 1, " inlet", " outlet")
            ' Kind 0 (the time events) adds no object phrase.
            Case 1
                Text &= " at Junction " & ToSTR(FirstObject)
        End Select
        ' Valve-state events show state text taken from the operator and leave out the value and
        ' units.
        Select Case Parameter
            Case eventEnum.eventCheckValve
                Return Text & " " & Junction_Mod.GetValveStateText(Oper, False)
            Case eventEnum.eventReliefValve, eventEnum.eventControlValve
                Return Text & " " & Junction_Mod.GetValveStateText(Oper, True)
            Case Else
                Return Text & " " & Junction_Mod.GetOperatorText(Oper) & " " & ToSTR(Value) & " " & Units
        End Select
    End Function

End Module

''' <summary>What one simple event tests: the parameter, where, the operator and the threshold; and, set before a run, the threshold in solver units and the watched objects' indexes.</summary>
Friend Class TransientEventData
    Friend EventParameter As Integer
    Friend EventOperator As Integer
    Friend EventValue As Single
    Friend EventValueUnits As String = ""
    Friend EventFirstLocation As Integer
    Friend EventFirstObject As Integer
    Friend EventSecondLocation As Integer
    Friend EventSecondObject As Integer
    ''' <summary>
    ''' Threshold in solver base units; for valve-state events it holds the operator value instead.
    ''' </summary>
    Friend EventValueSolver As Single
    ''' <summary>
    ''' Index of the watched object; 0 means none was found or none is used.
    ''' </summary>
    Friend EventFirstObjectIndex As Integer
    Friend EventSecondObjectIndex As Integer

    ''' <summary>Threshold to solver units and object tags to indexes, as a junction does for its own events. False when a watched object is not in the model.</summary>
    Friend Function SetupSolverData() As Boolean
        Dim Kind As Integer = TransientEventMod.EventObjectKind(EventParameter)
        ' Indexes are reset first so that values from an earlier call cannot survive a failed
        ' lookup.
        EventFirstObjectIndex = 0 : EventSecondObjectIndex = 0
        If Kind < 0 Then
            EventFirstObjectIndex = PipeIndexFromTag(EventFirstObject)
            If Kind = -2 Then EventSecondObjectIndex = PipeIndexFromTag(EventSecondObject)
        ElseIf Kind > 0 Then
            EventFirstObjectIndex = JctIndexFromTag(EventFirstObject)
        End If
        ' A lookup result of 0 counts as not found. Time events (kind 0) never fail here.
        If Kind <> 0 AndAlso EventFirstObjectIndex = 0 Then Return False
        If Kind = -2 AndAlso EventSecondObjectIndex = 0 Then Return False

        ' The threshold is scaled into the base unit of the unit family matching the parameter,
        ' using the family numbers shown in each case.
        Select Case EventParameter
            Case eventEnum.eventTime, eventEnum.eventTimeDiff
                EventValueSolver = EventValue * GetConversionFactor(24, EventValueUnits, UnitFamily(24).BaseUnit)
            Case eventEnum.eventStaticPressure, eventEnum.eventStagPressure
                ' -1 is passed as the ambient pressure when the units are absolute or not in that
                ' family. Otherwise the ambient pressure at the watched pipe end is looked up for
                ' a gauge-to-base conversion.
                Dim AmbientPressure As Single = -1.0!
                If IsUnitsInFamily(6, EventValueUnits) AndAlso Not IsPressAbsolute(EventValueUnits) Then
                    AmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.inPipe, EventFirstObjectIndex, EventFirstLocation, 0, 0)
                End If
                EventValueSolver = ConvertPressure(EventValue, EventValueUnits, UnitFamily(6).BaseUnit, AmbientPressure)
            Case eventEnum.eventReservoirSurfacePressure
                ' Reservoir surface pressure takes its ambient pressure from the elevation-based
                ' lookup, because there is no pipe location to use.
                EventValueSolver = ConvertPressure(EventValue, EventValueUnits, UnitFamily(6).BaseUnit, If(IsPressAbsolute(EventValueUnits), -1.0!, GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, 0, 0)))
            Case eventEnum.eventMassFlow
                EventValueSolver = EventValue * GetConversionFactor(5, EventValueUnits, UnitFamily(5).BaseUnit)
            Case eventEnum.eventVolFlow, eventEnum.eventSprayOutflow
                EventValueSolver = EventValue * GetConversionFactor(4, EventValueUnits, UnitFamily(4).BaseUnit)
            Case eventEnum.eventVelocity
                EventValueSolver = EventValue * GetConversionFactor(3, EventValueUnits, UnitFamily(3).BaseUnit)
            Case eventEnum.eventPumpSpeed, eventEnum.eventValvePercentOpen
                ' Missing units become "Decimal", and this is written back into EventValueUnits,
                ' so BuildData then saves it.
                If Not UnitsExist(EventValueUnits) Then EventValueUnits = "Decimal"
                EventValueSolver = EventValue * GetConversionFactor(22, EventValueUnits, UnitFamily(22).BaseUnit)
            Case eventEnum.eventCheckValve, eventEnum.eventReliefValve, eventEnum.eventControlValve
                ' valve-state events compare the state held in the operator
                EventValueSolver = EventOperator
            ' Differences pass -1 as ambient, so no ambient pressure enters the conversion.
            ' Junction differences use one family's base unit and pipe differences another.
            Case eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress
                EventValueSolver = ConvertPressure(EventValue, EventValueUnits, UnitFamily(6).BaseUnit, -1.0!)
            Case eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress
                EventValueSolver = ConvertPressure(EventValue, EventValueUnits, UnitFamily(11).BaseUnit, -1.0!)
            Case eventEnum.eventReservoirLiquidVolume
                EventValueSolver = EventValue * GetConversionFactor(2, EventValueUnits, UnitFamily(2).BaseUnit)
            Case eventEnum.eventValveCv
                ' Cv thresholds are used as entered, and Kv thresholds are converted to Cv so both
                ' compare on the same scale.
                EventValueSolver = EventValue
            Case eventEnum.eventValveKv
                EventValueSolver = Kv_To_Cv(EventValue)
            Case Else
                ' gradelines, heights and head differences are lengths
                EventValueSolver = EventValue * GetConversionFactor(0, EventValueUnits, UnitFamily(0).BaseUnit)
        End Select
        ' Reaching here means every watched object was found; conversion results are not checked.
        Return True
    End Function
End Class

''' <summary>A simple event, kept in TransientEventSimpleList under its EventID.</summary>
Friend Class TransientEventSimple
    ''' <summary>
    ''' Key of this event in TransientEventSimpleList.
    ''' </summary>
    Friend EventID As String = ""
    Friend Data As New TransientEventData

    Friend Sub New()
    End Sub

    ''' <summary>From the text BuildData makes: ID|parameter|operator|value|units|first location|first object|second location|second object.</summary>
    Friend Sub New(ByVal DataString As String)
        ' ReDim Preserve pads the array to nine entries so that a short string such as "S001|3"
        ' does not index past its end. Entries that were not present stay Nothing, and parts after
        ' the ninth are dropped.
        Dim Parts() As String = DataString.Trim.Split("|"c)
        ReDim Preserve Parts(8)
        ' If(..., "") keeps Trim from being called on Nothing for padded parts.
        EventID = If(Parts(0), "").Trim
        With Data
            .EventParameter = CInteger(Parts(1))
            .EventOperator = CInteger(Parts(2))
            .EventValue = CSingle(Parts(3))
            .EventValueUnits = If(Parts(4), "").Trim
            .EventFirstLocation = CInteger(Parts(5))
            .EventFirstObject = CInteger(Parts(6))
            .EventSecondLocation = CInteger(Parts(7))
            .EventSecondObject = CInteger(Parts(8))
        End With
    End Sub

    ''' <summary>
    ''' The field order must match the string constructor, or saved events would load into the wrong
    ''' fields.
    ''' </summary>
    Friend Function BuildData() As String
        With Data
            Return String.Join("|", EventID, ToSTR(.EventParameter), ToSTR(.EventOperator), CDecimalWrite(.EventValue), .EventValueUnits,
                               ToSTR(.EventFirstLocation), ToSTR(.EventFirstObject), ToSTR(.EventSecondLocation), ToSTR(.EventSecondObject))
        End With
    End Function

    ''' <summary>
    ''' This is the text GetMultiConditionEventInfo shows for each simple entry.
    ''' </summary>
    Friend Function Description() As String
        With Data
            Return TransientEventMod.EventDescription(.EventParameter, .EventOperator, .EventValue, .EventValueUnits, .EventFirstLocation, .EventFirstObject, .EventSecondLocation, .EventSecondObject)
        End With
    End Function
End Class

''' <summary>A multi-condition event, kept in TransientEventMultiConditionList under its EventID: the keys of the events it joins and how it joins them.</summary>
Friend Class TransientEventMultiCondition
    Friend EventID As String = ""
    Friend Oper As TransientEventMod.TransientEventOperatorEnum = TransientEventMod.TransientEventOperatorEnum.opAND
    ''' <summary>
    ''' Keys of the joined events, in evaluation order; they are resolved against both dictionaries
    ''' by their prefix.
    ''' </summary>
    Friend Events As New List(Of String)

    Friend Sub New()
    End Sub

    ''' <summary>From the text BuildData makes: ID|operator|key|key...</summary>
    Friend Sub New(ByVal DataString As String)
        ' Split always returns at least one part, so Parts(0) exists even for an empty string.
        Dim Parts() As String = DataString.Trim.Split("|"c)
        EventID = Parts(0).Trim
        ' With no second part, Oper keeps its default of opAND.
        If Parts.Length > 1 Then Oper = CType(CInteger(Parts(1)), TransientEventMod.TransientEventOperatorEnum)
        For i As Integer = 2 To Parts.Length - 1
            ' Blank keys are skipped; for example, "M001|1||S002" loads Oper opOR and the single
            ' key S002.
            If Parts(i).Trim <> "" Then Events.Add(Parts(i).Trim)
        Next
    End Sub

    Friend Function BuildData() As String
        ' For example, M002 joining S001 and M001 with opOR gives "M002|1|S001|M001"; with no
        ' events the result is just "M002|1" with no trailing pipe.
        Return EventID & "|" & ToSTR(CInt(Oper)) & If(Events.Count > 0, "|" & String.Join("|", Events), "")
    End Function
End Class
