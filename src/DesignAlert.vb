Option Strict Off
Option Explicit On

Imports System.Collections.Generic

''' <summary>
''' One parameter of a design alert set (DesignAlertGroup): the output parameter watched
''' (Parameter, an output parameter number of the set's object type; negative for a slurry pipe
''' output), MinMax (0 hits below the limit, 1 above; force sets use it as described in
''' DesignAlertGroup.CheckDAHitStatusForceSets), and the limit Value in Units. During a run it keeps,
''' for each object of the set, the limit in solver units and where and when it was first passed.
''' </summary>
Friend Class DesignAlert

    Friend ObjType As ComponentData.objtypesEnum
    Friend Parameter As Integer
    Friend MinMax As Integer
    Friend Value As Single
    Friend Units As String = ""

    ''' <summary>The state of one object of the set for this parameter.</summary>
    Private Class HitInfo
        Friend ObjIndex As Integer
        Friend Limit As Single          ' Value in solver units at this object
        Friend Hit As Boolean
        Friend HitObjType As ComponentData.objtypesEnum
        Friend TimeStep As Integer
        Friend Section As Integer
    End Class

    ' key: object tag (force set ID for force sets)
    Private Hits As New SortedDictionary(Of Integer, HitInfo)

#Region "Data"
    ''' <summary>"Max Velocity 3.5 m/s".</summary>
    Friend Function GetDisplayString() As String
        Dim Text As String = If(MinMax = 0, "Min ", "Max ") & ParameterName() & " " & ToSTR(Value)
        If Units <> "" AndAlso Units <> "None" Then Text &= " " & Units
        Return Text
    End Function

    ''' <summary>The output parameter's name for the set's object type.</summary>
    Friend Function ParameterName() As String
        Try
            Select Case ObjType
                Case ComponentData.objtypesEnum.objtypePipe
                    If Parameter < 0 Then Return ComponentData.SlurryOutputParams(Math.Abs(Parameter)).OutputCtrlName
                    Return ComponentData.PipeOutputParams(Parameter).OutputCtrlName
                Case ComponentData.objtypesEnum.objtypeJct : Return ComponentData.JctOutputParams(Parameter).OutputCtrlName
                Case ComponentData.objtypesEnum.objtypePumpSummary : Return ComponentData.PumpSumOutputParams(Parameter).OutputCtrlName
                Case ComponentData.objtypesEnum.objtypeValveSummary : Return ComponentData.ValveSumOutputParams(Parameter).OutputCtrlName
                Case ComponentData.objtypesEnum.objtypeTankSummary : Return ComponentData.TankSumOutputParams(Parameter).OutputCtrlName
                Case ComponentData.objtypesEnum.objtypeForceSet : Return ComponentData.ForceSumOutputParams(Parameter).OutputCtrlName
            End Select
        Catch ex As Exception
        End Try
        Return "Parameter " & ToSTR(Parameter)
    End Function

    ''' <summary>Parameter, MinMax, Value and Units, comma separated, as DesignAlertGroup.BuildData writes them.</summary>
    Friend Function BuildData() As String
        Return ToSTR(Parameter) & "," & ToSTR(MinMax) & "," & CDecimalWrite(ToSTR(Value)) & "," & RemoveFluidComma(Units)
    End Function

    ''' <summary>Reads what BuildData wrote, from LocStartLookAt on, which it moves past the fields.</summary>
    Friend Sub ParseData(ByRef DataString As String, ByRef LocStartLookAt As Integer, ByRef nDataType As Integer, ByRef nEndLookAt As Integer)
        Dim InString As String = ""
        GetIntegerData(DataString, LocStartLookAt, nDataType, Parameter, nEndLookAt)
        GetIntegerData(DataString, LocStartLookAt, nDataType, MinMax, nEndLookAt)
        GetSingleData(DataString, LocStartLookAt, nDataType, Value, nEndLookAt)
        GetStringData(DataString, LocStartLookAt, nDataType, InString, nEndLookAt)
        Units = AddFluidComma(InString)
    End Sub

    Friend Function IsEquivalentTo(ByVal Other As DesignAlert) As Boolean
        If Other Is Nothing Then Return False
        Return ObjType = Other.ObjType AndAlso Parameter = Other.Parameter AndAlso MinMax = Other.MinMax AndAlso Value = Other.Value AndAlso Units = Other.Units
    End Function
#End Region

#Region "Hits"
    ''' <summary>
    ''' Starts a run: no object has passed the limit, and each object's limit is Value in solver
    ''' units (a gauge pressure taken from that object's ambient pressure).
    ''' </summary>
    Friend Sub ResetAllDAHitStatus(ByVal SetObjType As ComponentData.objtypesEnum, ByVal NumCheckValues As Integer, ByVal CheckObjTag() As Integer, ByVal CheckObjIndex() As Integer, ByVal CheckSegment() As Integer)
        Hits.Clear()
        For n As Integer = 1 To NumCheckValues
            Dim Info As New HitInfo With {.ObjIndex = CheckObjIndex(n), .HitObjType = SetObjType, .Section = CheckSegment(n)}
            Info.Limit = SolverLimit(SetObjType, Info.ObjIndex)
            Hits(CheckObjTag(n)) = Info
        Next
    End Sub

    Private Function SolverLimit(ByVal SetObjType As ComponentData.objtypesEnum, ByVal ObjIndex As Integer) As Single
        Try
            If Not UnitsExist(Units) Then Return Value
            Dim Family As Integer = GetUnitFamilyIndexFromUnitName(Units)
            If Family = 6 Then
                Dim Ambient As Single = -1.0!
                If Not IsPressAbsolute(Units) Then
                    If SetObjType = ComponentData.objtypesEnum.objtypePipe Then
                        Ambient = GetPAmbientAt(PressureAmbientLocationEnum.inPipe, ObjIndex, 1, 0, 0)
                    ElseIf SetObjType <> ComponentData.objtypesEnum.objtypeForceSet AndAlso ObjIndex > 0 Then
                        Ambient = GetPAmbientAt(PressureAmbientLocationEnum.inJunction, 0, 0, JctObj(ObjIndex).PipeElevationFeet(1), 0)
                    Else
                        Ambient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, 0, 0)
                    End If
                End If
                Return ConvertPressure(Value, Units, UnitFamily(6).BaseUnit, Ambient)
            ElseIf Family = UnitType.temp Then
                Return ConvertTemperature(Value, Units, UnitFamily(Family).BaseUnit)
            End If
            Return Value * GetConversionFactor(Family, Units, UnitFamily(Family).BaseUnit)
        Catch ex As Exception
            Return Value
        End Try
    End Function

    Friend Function HasObjectDAHitAlready(ByVal ObjTag As Integer) As Boolean
        Return Hits.ContainsKey(ObjTag) AndAlso Hits(ObjTag).Hit
    End Function

    ''' <summary>A gradeline limit given in length units: the pressure must be turned into a gradeline before it is compared.</summary>
    Friend Function DAParamMustBeConverted(ByVal ObjTag As Integer) As Boolean
        Return Not IsUnitsInFamily(6, Units)
    End Function

    Friend Function DAParamValueToCheck(ByVal ObjTag As Integer) As Single
        If Hits.ContainsKey(ObjTag) Then Return Hits(ObjTag).Limit
        Return SolverLimit(ObjType, 0)
    End Function

    ''' <summary>Marks the object as having passed the limit at this time step (and pipe section).</summary>
    Friend Sub UpdateHitListTimeLoc(ByVal ObjTag As Integer, ByVal HitObjType As ComponentData.objtypesEnum, ByVal ObjIndex As Integer, ByVal TimeStep As Long, Optional ByVal Section As Long = 0)
        Dim Info As HitInfo = Nothing
        If Not Hits.TryGetValue(ObjTag, Info) Then
            Info = New HitInfo With {.Limit = SolverLimit(HitObjType, ObjIndex)}
            Hits(ObjTag) = Info
        End If
        Info.Hit = True : Info.HitObjType = HitObjType : Info.ObjIndex = ObjIndex
        Info.TimeStep = CInt(TimeStep) : Info.Section = CInt(Section)
    End Sub

    Friend Sub dbgPrintAllHitStatus()
        For Each kvp As KeyValuePair(Of Integer, HitInfo) In Hits
            Debug.Print(GetDisplayString() & ": object " & kvp.Key & If(kvp.Value.Hit, " hit at step " & kvp.Value.TimeStep & ", section " & kvp.Value.Section, " no hit"))
        Next
    End Sub

    ''' <summary>A design alert message for every object that passed the limit.</summary>
    Friend Sub AddDAHitsToMessageManager()
        For Each kvp As KeyValuePair(Of Integer, HitInfo) In Hits
            Dim Info As HitInfo = kvp.Value
            If Not Info.Hit Then Continue For
            Dim Steady As Boolean = Info.TimeStep <= 0
            Dim IsMax As Boolean = MinMax <> 0
            Dim MsgType As MessageMgr.messageTypeEnum
            Dim ObjName As String
            Select Case Info.HitObjType
                Case ComponentData.objtypesEnum.objtypePipe
                    ObjName = PipeObj(Info.ObjIndex).NumberAndName(True, 1, False)
                    MsgType = If(IsMax, If(Steady, MessageMgr.messageTypeEnum.DAPipeMaxSteady, MessageMgr.messageTypeEnum.DAPipeMax), If(Steady, MessageMgr.messageTypeEnum.DAPipeMinSteady, MessageMgr.messageTypeEnum.DAPipeMin))
                Case ComponentData.objtypesEnum.objtypeForceSet
                    ObjName = ToSTR(kvp.Key)
                    MsgType = MessageMgr.messageTypeEnum.DAForceMaxWH
                Case ComponentData.objtypesEnum.objtypePumpSummary
                    ObjName = JctObj(Info.ObjIndex).NumberAndName(True, 1, False)
                    MsgType = If(IsMax, If(Steady, MessageMgr.messageTypeEnum.DAPumpMaxSteady, MessageMgr.messageTypeEnum.DAPumpMax), If(Steady, MessageMgr.messageTypeEnum.DAPumpMinSteady, MessageMgr.messageTypeEnum.DAPumpMin))
                Case ComponentData.objtypesEnum.objtypeValveSummary
                    ObjName = JctObj(Info.ObjIndex).NumberAndName(True, 1, False)
                    MsgType = If(IsMax, If(Steady, MessageMgr.messageTypeEnum.DAValveMaxSteady, MessageMgr.messageTypeEnum.DAValveMax), If(Steady, MessageMgr.messageTypeEnum.DAValveMinSteady, MessageMgr.messageTypeEnum.DAValveMin))
                Case ComponentData.objtypesEnum.objtypeTankSummary
                    ObjName = JctObj(Info.ObjIndex).NumberAndName(True, 1, False)
                    MsgType = If(IsMax, If(Steady, MessageMgr.messageTypeEnum.DAReservoirMaxSteady, MessageMgr.messageTypeEnum.DAReservoirMax), If(Steady, MessageMgr.messageTypeEnum.DAReservoirMinSteady, MessageMgr.messageTypeEnum.DAReservoirMin))
                Case Else
                    ObjName = JctObj(Info.ObjIndex).NumberAndName(True, 1, False)
                    MsgType = If(IsMax, If(Steady, MessageMgr.messageTypeEnum.DAJctMaxSteady, MessageMgr.messageTypeEnum.DAJctMax), If(Steady, MessageMgr.messageTypeEnum.DAJctMinSteady, MessageMgr.messageTypeEnum.DAJctMin))
            End Select
            Dim Args As New List(Of String) From {ParameterName(), ToSTR(Value) & If(Units = "None", "", " " & Units), ObjName}
            If Not Steady Then Args.Add("(time step " & ToSTR(Info.TimeStep) & ")")
            MessageManager.addMessage(MsgType, Args, kvp.Key, Not Steady)
        Next
    End Sub
#End Region

#Region "Output file records"
    ' Per parameter: Parameter, object type, number of hits, then for each hit its tag, time step
    ' and section (DesignAlertMgr_Cls.NumOutFileRecsPerObj records).

    Friend Function GetTotalDAOutputRecords() As Integer
        Return 3 + 3 * Enumerable.Count(Hits.Values, Function(h) h.Hit)
    End Function

    Friend Sub GetOutFileRecArray(ByRef NumRecords As Integer, ByRef OutFileRecs() As Integer, ByRef TempCount As Integer)
        TempCount += 1 : OutFileRecs(TempCount) = Parameter
        TempCount += 1 : OutFileRecs(TempCount) = CInt(ObjType)
        TempCount += 1 : OutFileRecs(TempCount) = Enumerable.Count(Hits.Values, Function(h) h.Hit)
        For Each kvp As KeyValuePair(Of Integer, HitInfo) In Hits
            If Not kvp.Value.Hit Then Continue For
            TempCount += 1 : OutFileRecs(TempCount) = kvp.Key
            TempCount += 1 : OutFileRecs(TempCount) = kvp.Value.TimeStep
            TempCount += 1 : OutFileRecs(TempCount) = kvp.Value.Section
        Next
    End Sub

    ''' <summary>Reads the hits back; the parameter and object type records have been read by the group.</summary>
    Friend Sub SetOutFileRecArray(ByRef NumRecords As Integer, ByRef OutFileRecs() As Integer, ByRef ReadNumNumRecsPerObj As Integer, ByRef CurrentRecord As Integer)
        CurrentRecord += 1
        Dim Count As Integer = OutFileRecs(CurrentRecord)
        For n As Integer = 1 To Count
            Dim Tag As Integer = OutFileRecs(CurrentRecord + 1)
            Dim Index As Integer
            Select Case ObjType
                Case ComponentData.objtypesEnum.objtypePipe : Index = PipeIndexFromTag(Tag)
                Case ComponentData.objtypesEnum.objtypeForceSet : Index = ForceSetManager.GetForceSetIndexFromID(Tag)
                Case Else : Index = JctIndexFromTag(Tag)
            End Select
            UpdateHitListTimeLoc(Tag, ObjType, Index, OutFileRecs(CurrentRecord + 2), If(ReadNumNumRecsPerObj >= 3, OutFileRecs(CurrentRecord + 3), 0))
            CurrentRecord += ReadNumNumRecsPerObj
        Next
    End Sub
#End Region

End Class
