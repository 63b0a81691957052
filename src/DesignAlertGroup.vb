' Holds one design alert group: a named set of DesignAlert limit parameters that all apply to one
' object type, plus a sorted map from object ID tags to the array indexes of the pipes, junctions
' or force sets the group watches. Parameters are added, removed and copied here, and are written
' to or read from a comma-separated record; BuildData and ParseData must keep the same field
' order. During a run, ResetAllDAHitStatus hands each parameter the watched objects.
' CheckDAHitStatus, or CheckDAHitStatusForceSets for force sets, is then called with a time step;
' it reads solved values from PipeObj and JctObj and records limit crossings in each parameter's
' hit list. The hits are then passed to the message manager or flattened into an integer record
' array, whose length GetTotalDAOutputRecords gives.
#Region "Option Statements"
Option Explicit On
#End Region
Friend Class DesignAlertGroup

#Region "Enumerations"
    ''' <summary>
    ''' Says how the group's parameters are meant to combine, any or all. In this class the value is
    ''' only stored, copied, written as its integer, read back and compared.
    ''' </summary>
    Friend Enum actiontypeEnum
        actiontypeAny_OR = 0
        actiontypeAll_AND = 1
    End Enum

#End Region

#Region "Variables 1: Properties"
    ''' <summary>
    ''' Identifier of the group. ParseData and CopyMeFrom may replace it with a fresh value from
    ''' DesignAlertMgr.GetNextDASetID, and IsEquivalentTo treats a different ID as a different
    ''' group.
    ''' </summary>
    Friend DASetID As Integer '"DAGroup.js" (1.00)
    Friend DASetName As String '"DAGroup.js" (1.00)
    ''' <summary>
    ''' Object type every parameter applies to. It is pushed into each DesignAlert's ObjType when a
    ''' parameter is added or parsed, and it selects which lookup and which check branch the object
    ''' methods below take.
    ''' </summary>
    Friend DASetObjType As ComponentData.objtypesEnum '"DAGroup.js" (1.00)
    Friend ActionType As actiontypeEnum '"DAGroup.js" (1.00)

    ''' <summary>
    ''' Count of parameters, and also the upper bound of DesignAlertParam. Entries live in slots 1
    ''' to the count, and this class never fills slot 0, so after ClearAllDAParameters the array
    ''' still has that one unused slot.
    ''' </summary>
    Friend NumDesignAlertParams As Integer '"DAGroup.js" (1.00)
    ''' <summary>
    ''' Every loop over parameters runs from 1 to NumDesignAlertParams, so this array and the count
    ''' must always change together, as AddDAParameter, RemoveDAParameter, ClearAllDAParameters and
    ''' ParseData do.
    ''' </summary>
    Friend DesignAlertParam() As DesignAlert '"DAGroup.js" (1.00)
    ''' <summary>
    ''' Key is the object's ID tag and value is its index in PipeObj, JctObj or ForceSetManager.
    ''' Because the dictionary is sorted, every loop and every position-based getter sees the
    ''' entries in ascending tag order.
    ''' </summary>
    Private ObjectDictionary As New SortedDictionary(Of Integer, Integer) '(1.00)
#End Region

#Region "Variables 2: Parameters"
#End Region

#Region "Methods 1: Public (Includes Friend)"
#Region "Properties from other objects/Shared Properties"
    Public ReadOnly Property GetDASetId() As Integer
        Get
            Return DASetID
        End Get
    End Property
    Public ReadOnly Property GetDASetName() As String
        Get
            Return DASetName
        End Get
    End Property

#End Region

#Region "Methods on whole DA Group"
    '*************************************************************************************
    'Method: AddDAParameter   'Returns 1-based index of added parameter (0 if error)
    '  First 4 parameters used for new parameter.  Rest set to whatever passed, could be empty string or null.
    '*************************************************************************************
    Friend Function AddDAParameter(ByRef NewParamType As Integer, ByRef NewMinMax As Integer, ByRef NewValue As Single, ByRef NewUnits As String) As Integer
        ' Grows the array by one with ReDim Preserve so earlier parameters keep their slots. The
        ' new DesignAlert takes the group's DASetObjType rather than a type passed in. Example:
        ' with 2 parameters the array is resized to bound 3, slot 3 gets the new object and 3 is
        ' returned.
        Try
            NumDesignAlertParams = NumDesignAlertParams + 1
            ReDim Preserve DesignAlertParam(NumDesignAlertParams)
            DesignAlertParam(NumDesignAlertParams) = New DesignAlert()
            With DesignAlertParam(NumDesignAlertParams)
                .ObjType = DASetObjType
                .Parameter = NewParamType
                .MinMax = NewMinMax
                .Value = NewValue
                .Units = NewUnits
            End With

            AddDAParameter = NumDesignAlertParams

        Catch ex As Exception
            AddDAParameter = 0
        End Try
    End Function
    '*************************************************************************************
    'Method: FillDAParamListBox
    '   Fills a specific list box or all designated to list box (LocalListBox)
    '   with strings representing the parameters in the DA set.
    '   Each item's ItemData is set to the index of the parameter.
    '*************************************************************************************
    Friend Sub FillDAParamListBox(ByRef LocalListBox As AFTListBox, ByVal DAIndex As Integer)
        Dim DisplayString As String
        Dim ln As Integer
        Dim lMin As Integer
        Dim lMax As Integer
        Try
            ' A DAIndex above the count leaves the list box untouched. DAIndex 0 selects the whole
            ' range 1 to the count; any other index selects that one parameter. Example: with 3
            ' parameters, 0 adds items for 1, 2 and 3, while 2 adds only the second.
            If DAIndex > NumDesignAlertParams Then Exit Sub
            If DAIndex = 0 Then
                lMin = 1
                lMax = NumDesignAlertParams
            Else
                lMin = DAIndex
                lMax = DAIndex
            End If
            ' Items are added between BindStart and BindEnd, each tagged with its parameter number
            ' so a selected item maps straight back to DesignAlertParam. The selection is cleared
            ' afterwards.
            LocalListBox.BindStart()
            For ln = lMin To lMax
                DisplayString = DesignAlertParam(ln).GetDisplayString
                LocalListBox.AFTListAdd(DisplayString, ln)
            Next
            LocalListBox.BindEnd()
            LocalListBox.ClearSelected()
        Catch ex As Exception
        End Try
    End Sub

    '*************************************************************************************
    'Method: RemoveDAParameter
    '   Remove the specified parameter (RemoveIndex) from the DA set.
    '*************************************************************************************
    Friend Sub RemoveDAParameter(ByRef RevmoveIndex As Integer)
        Dim n As Integer
        ' Indexes outside 1 to the count are ignored. Later entries shift down one slot and the
        ' array is trimmed. Example: removing 2 of 4 moves old 3 and 4 into slots 2 and 3; the
        ' bound then becomes 3, dropping the repeated reference left in slot 4.
        If RevmoveIndex < 1 Or RevmoveIndex > NumDesignAlertParams Then Exit Sub
        For n = RevmoveIndex To NumDesignAlertParams - 1
            DesignAlertParam(n) = DesignAlertParam(n + 1)
        Next
        NumDesignAlertParams = NumDesignAlertParams - 1
        ReDim Preserve DesignAlertParam(NumDesignAlertParams)
    End Sub

    '*************************************************************************************
    'Method: ClearAllDAParameters
    '*************************************************************************************
    Friend Sub ClearAllDAParameters()
        ' Empties only the parameters, leaving a one-slot array. The object map, ID, name and
        ' types are left as they are; ClearAllObjects clears the map separately.
        NumDesignAlertParams = 0
        ReDim DesignAlertParam(NumDesignAlertParams)
    End Sub


#End Region

#Region "Methods on all DAPs"
    '*************************************************************************************
    'Method: CopyMeFrom
    '   Copy other DA set into this one.
    '   If OnlyParamData, copy only those variables that make up the parameters of the set.
    '       Otherwise, other variables must also be copied.
    '*************************************************************************************
    Friend Sub CopyMeFrom(ByRef OtherDASet As DesignAlertGroup, ByRef OnlyParamData As Boolean, ByRef MakeNewID As Boolean)
        Dim n As Integer
        ' With OnlyParamData set, this group keeps its own ID, name, object type and action type.
        ' Otherwise they are taken from the other group, and MakeNewID draws a fresh ID from
        ' DesignAlertMgr instead of sharing the source's.
        With OtherDASet    'CopyFrom pointer instead of Me
            If Not OnlyParamData Then
                If MakeNewID Then
                    DASetID = DesignAlertMgr.GetNextDASetID()
                Else
                    DASetID = .DASetID
                End If
                DASetName = .DASetName
                DASetObjType = .DASetObjType
                ActionType = .ActionType
            End If
            ' Parameters are rebuilt, not shared. The count is reset and AddDAParameter creates
            ' fresh DesignAlert objects from only type, min/max, value and units, each stamped
            ' with this group's DASetObjType. In the OnlyParamData case that is this group's
            ' existing type, not the source's.
            NumDesignAlertParams = 0
            For n = 1 To .NumDesignAlertParams
                ' The inner With reads the source parameter's fields, while the unqualified
                ' AddDAParameter call still runs on this group.
                With .DesignAlertParam(n)
                    AddDAParameter(.Parameter, .MinMax, .Value, .Units)
                End With
            Next
            ' The object map is replaced wholesale: the source group's CopyObjectListTo clears
            ' this group's dictionary and then fills it with the source's tag/index pairs.
            OtherDASet.CopyObjectListTo(ObjectDictionary)
        End With
    End Sub

#End Region

#Region "Methods for FileWrite and FileRead."

    ''' <summary>
    ''' Writes the group as comma-separated fields: ID, name, object type and action type as
    ''' integers, parameter count, then each parameter's own BuildData text. ParseData reads in
    ''' exactly this order, so a field must be added or moved in both together. The object map is
    ''' not written.
    ''' </summary>
    Friend Function BuildData() As String
        Dim DataString As New Text.StringBuilder
        Dim n As Integer

        ' When EXE_Mode is set, any statement below that raises an error is skipped and the rest
        ' still run, so a partial string can come back instead of an exception.
        If EXE_Mode Then 'Answer questions when compiling
            On Error Resume Next
        End If

        DataString.Append(DASetID.ToString)
        ' The name is passed through RemoveFluidComma here and back through AddFluidComma in
        ' ParseData; the two calls must stay paired.
        DataString.Append("," & RemoveFluidComma(DASetName))
        DataString.Append("," & CInteger(DASetObjType).ToString)
        DataString.Append("," & CInteger(ActionType).ToString)
        DataString.Append("," & NumDesignAlertParams.ToString)
        ' Each parameter appends its fields after a comma, giving for two parameters:
        ' ID,name,type,action,2,first parameter's fields,second parameter's fields.
        For n = 1 To NumDesignAlertParams
            DataString.Append("," & DesignAlertParam(n).BuildData)
        Next
        BuildData = DataString.ToString()

    End Function

    ''' <summary>
    ''' Reads the text BuildData wrote, threading the same position variables through every field
    ''' read and through each DesignAlert.ParseData. It returns nEndLookAt, the position left by the
    ''' last read, so the caller can carry on with whatever follows this group.
    ''' </summary>
    Friend Function ParseData(ByRef DataString As String, IsBuildFile As Boolean) As Integer
        Dim InString As String = ""
        Dim InInteger As Integer = Nothing
        Dim LocStartLookAt As Integer = 1
        Dim nDataType As Integer = 0
        Dim nEndLookAt As Integer = Nothing
        Dim n As Integer

        ' As in BuildData, EXE_Mode makes failing reads continue with whatever values the
        ' variables already hold.
        If EXE_Mode Then 'Answer questions when compiling
            On Error Resume Next
        End If

        ' The stored ID is always read so the position moves past it. It is kept only for build
        ' files; otherwise a fresh ID comes from DesignAlertMgr, so loading the same text twice
        ' yields two groups with different IDs.
        GetIntegerData(DataString, LocStartLookAt, nDataType, InInteger, nEndLookAt)
        If IsBuildFile Then
            DASetID = InInteger 'Then old way with No ID stored
        Else
            DASetID = DesignAlertMgr.GetNextDASetID()
        End If
        GetStringData(DataString, LocStartLookAt, nDataType, InString, nEndLookAt)
        DASetName = AddFluidComma(InString)
        GetIntegerData(DataString, LocStartLookAt, nDataType, InInteger, nEndLookAt)
        DASetObjType = CType(InInteger, ComponentData.objtypesEnum)
        GetIntegerData(DataString, LocStartLookAt, nDataType, InInteger, nEndLookAt)
        ActionType = CType(InInteger, actiontypeEnum)
        GetIntegerData(DataString, LocStartLookAt, nDataType, InInteger, nEndLookAt)
        NumDesignAlertParams = InInteger
        ' The array is replaced, not preserved, so parameters held before the read are discarded.
        ' A stored count of 0 leaves only slot 0 and reads no parameter fields.
        ReDim DesignAlertParam(NumDesignAlertParams)
        For n = 1 To NumDesignAlertParams
            DesignAlertParam(n) = New DesignAlert()
            DesignAlertParam(n).ParseData(DataString, LocStartLookAt, nDataType, nEndLookAt)
            ' ObjType is set after each parameter parses itself, so the group's type overrides
            ' anything the parameter read.
            DesignAlertParam(n).ObjType = DASetObjType
        Next
        ParseData = nEndLookAt

    End Function
#End Region

#Region "Methods for this object"
    '=================================================================================
    'This logic chage above between for non-build-file to create a new ID (from DA one universal list - not used elsewhere)
    'Keep the old ID stored in build file.  Steps to enable switching the OldIDs parameter to External reading through Table IO objects.
    '=================================================================================
    ' *************************************************
    ' Object manipulation methods
    ' *************************************************
    Friend Sub AddObjectTag(ByVal ObjectTag As Integer)
        Dim Index As Integer
        ' A tag already listed is ignored. The tag is turned into an array index by the lookup for
        ' the group's type: PipeIndexFromTag for pipes, JctIndexFromTag for junctions and the four
        ' summary types, and ForceSetManager's ID lookup for force sets.
        Try
            If ObjectDictionary.ContainsKey(ObjectTag) Then Exit Sub
            Select Case DASetObjType
                Case ComponentData.objtypesEnum.objtypePipe
                    Index = PipeIndexFromTag(ObjectTag)
                Case ComponentData.objtypesEnum.objtypeJct,
                         ComponentData.objtypesEnum.objtypePumpSummary, ComponentData.objtypesEnum.objtypeHexSummary,
                         ComponentData.objtypesEnum.objtypeValveSummary, ComponentData.objtypesEnum.objtypeTankSummary
                    Index = JctIndexFromTag(ObjectTag)
                Case ComponentData.objtypesEnum.objtypeForceSet
                    Index = ForceSetManager.GetForceSetIndexFromID(ObjectTag)
            End Select
            ' For an object type not named above, Index keeps its default 0 and the tag is stored
            ' with index 0. A lookup that throws skips this Add, so the map is left unchanged.
            ObjectDictionary.Add(ObjectTag, Index)
        Catch ex As Exception
        End Try
    End Sub
    Friend Sub AddObjectIndex(ByVal ObjectIndex As Integer)
        Dim ObjectTag As Integer
        Try
            ' Works the other way from AddObjectTag: the tag is read from the object at the given
            ' index. An index already mapped is skipped by a ContainsValue scan over every entry.
            If ObjectDictionary.ContainsValue(ObjectIndex) Then Exit Sub
            Select Case DASetObjType
                Case ComponentData.objtypesEnum.objtypePipe
                    ObjectTag = PipeObj(ObjectIndex).Number
                Case ComponentData.objtypesEnum.objtypeJct,
                         ComponentData.objtypesEnum.objtypePumpSummary, ComponentData.objtypesEnum.objtypeHexSummary,
                         ComponentData.objtypesEnum.objtypeValveSummary, ComponentData.objtypesEnum.objtypeTankSummary
                    ObjectTag = JctObj(ObjectIndex).Number
                Case ComponentData.objtypesEnum.objtypeForceSet
                    ObjectTag = ForceSetManager(ObjectIndex).ForceSetID
            End Select
            ' If the tag read is already listed under another index, Add throws and the exception
            ' is swallowed, so nothing changes. For a type not named above, the tag stays 0 and is
            ' stored as tag 0.
            ObjectDictionary.Add(ObjectTag, ObjectIndex)
        Catch ex As Exception
        End Try
    End Sub
    Friend Function IsObjectTagUsed(ByRef ObjectTag As Integer) As Boolean
        Return ObjectDictionary.ContainsKey(ObjectTag)
    End Function
    ''' <summary>
    ''' Scans every value, so its cost grows with the list, unlike the keyed lookup in
    ''' IsObjectTagUsed.
    ''' </summary>
    Friend Function IsObjectIndexUsed(ByRef ObjectIndex As Integer) As Boolean
        Return ObjectDictionary.ContainsValue(ObjectIndex)
    End Function
    ''' <summary>
    ''' Removing a tag that is not listed leaves the map unchanged.
    ''' </summary>
    Friend Sub RemoveObjectTag(ByVal ObjectTag As Integer)
        Try
            ObjectDictionary.Remove(ObjectTag)
        Catch ex As Exception
        End Try
    End Sub
    Friend Sub ClearAllObjects()
        ObjectDictionary.Clear()
    End Sub
    ''' <summary>
    ''' TargetObjList ends as an exact copy of this group's pairs, in tag order. Anything it held
    ''' before is cleared first. CopyMeFrom calls this on the source group with the receiving
    ''' group's private dictionary.
    ''' </summary>
    Friend Sub CopyObjectListTo(ByRef TargetObjList As SortedDictionary(Of Integer, Integer))
        TargetObjList.Clear()
        For Each kvp As Integer In ObjectDictionary.Keys
            TargetObjList.Add(kvp, ObjectDictionary(kvp))
        Next
    End Sub
    Friend Function NumObjectsListed() As Integer
        Return ObjectDictionary.Count()
    End Function
    ''' <summary>
    ''' ListIndex is 1-based and counts entries in ascending tag order, because SortedDictionary
    ''' enumerates its values by key. Example: tags 5, 12 and 30 mapped to indexes 7, 2 and 9;
    ''' ListIndex 2 returns 2, the index of tag 12. Zero, negative or past-the-end positions return
    ''' 0.
    ''' </summary>
    Friend Function GetObjectIndexInList(ByVal ListIndex As Integer) As Integer
        Dim lIndex As Integer = 0
        For Each kvp As Integer In ObjectDictionary.Values
            lIndex += 1
            If lIndex = ListIndex Then
                Return kvp
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Uses the same ordering as GetObjectIndexInList: with tags 5, 12 and 30, ListIndex 3 returns
    ''' 30 and ListIndex 4 returns 0.
    ''' </summary>
    Friend Function GetObjectTagInList(ByVal ListIndex As Integer) As Integer
        Dim lIndex As Integer = 0
        For Each kvp As Integer In ObjectDictionary.Keys
            lIndex += 1
            If lIndex = ListIndex Then
                Return kvp
            End If
        Next
        Return 0
    End Function


    '********************************************************************************
    'Method: CheckDAHitStatus
    '********************************************************************************
    Friend Sub CheckDAHitStatus(ByVal TimeStep As Long)

        'NOTE: for Jct sensitivity, use HG1 and HG2 for pipes on both sides of Junction.
        'Then for each parameter, loop through all Iobjects.
        'For each IObject, loop through parameters, if same as current, check object status, else next IObject.
        Dim ParamVal As Single
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        ' Scratch value: it holds the down/right side in the delta cases and the percent or area
        ' read back from a valve curve.
        Dim HG2 As Single
        Dim ubound As Integer

        Dim ln As Integer, lInd As Integer, lIDTag As Integer
        Dim lChkState As Boolean
        Dim l2 As Long

        ' Outer loop is over parameters, inner over listed objects in tag order. An object for
        ' which HasObjectDAHitAlready is true is not checked again for that parameter. Each
        ' remaining object gets a value read from the solved arrays, which is compared with
        ' DAParamValueToCheck for its tag; a crossing is stored with the time step through
        ' UpdateHitListTimeLoc.
        For ln = 1 To NumDesignAlertParams

            Select Case DASetObjType
                Case ComponentData.objtypesEnum.objtypePipe
                    For Each lKey As Integer In ObjectDictionary.Keys
                        lIDTag = lKey
                        If DesignAlertParam(ln).HasObjectDAHitAlready(lIDTag) Then Continue For
                        lInd = ObjectDictionary(lKey)
                        lChkState = False
                        ' Sections 0 to NSections are scanned in order, and the loop stops at the
                        ' first section that crosses the limit; that section number is stored with
                        ' the hit. Example: with NSections 10 and section 4 above a max limit,
                        ' section 4 is recorded and sections 5 to 10 are not read in this step.
                        For l2 = 0 To PipeObj(lInd).NSections
                            Select Case DesignAlertParam(ln).Parameter
                                ' Codes 3, 4 and 7 read the section flow. Code -38 reads
                                ' VmVsmSecNew, and only when the slurry mode is settling.
                                Case 3, 4, -38, 7 '**Flow Up
                                    If DesignAlertParam(ln).Parameter = -38 Then
                                        If Workspace_Mod.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                                            ParamVal = PipeObj(lInd).VmVsmSecNew(l2)
                                        End If
                                    Else
                                        ParamVal = PipeObj(lInd).FlowUpSecNew(l2)
                                    End If
                                ' This correction recurs throughout: stagnation value minus AP
                                ' times flow squared, floored at vp(1) only when the cavitation
                                ' model is on. Example: PStag 50, AP 0.01 and flow 20 give 50 − 4
                                ' = 46; with vp(1) 48 and CavitationModel above 0 the value
                                ' becomes 48.
                                Case 10 '*** Back Press
                                    ParamVal = PipeObj(lInd).PStagSecNew(l2)
                                    ParamVal = ParamVal - (PipeObj(lInd).AP * PipeObj(lInd).FlowUpSecNew(l2) ^ 2)
                                    If ParamVal < PipeObj(lInd).vp(1) And TransientControl.CavitationModel > 0 Then
                                        ParamVal = PipeObj(lInd).vp(1)
                                    End If
                                Case 13
                                    ParamVal = PipeObj(lInd).PStagSecNew(l2)
                                ' RSec times flow squared, divided by the pipe's total length in
                                ' feet. Example: RSec 0.002, flow 100 and length 400 give 0.002 ×
                                ' 10000 / 400 = 0.05.
                                Case 23 'Sensitivity Check
                                    ParamVal = PipeObj(lInd).RSec(l2) * PipeObj(lInd).FlowSecNew(l2) ^ 2 / PipeObj(lInd).LengthTotalFeet
                                ' Converted to a grade only when the parameter says this tag must
                                ' be converted: PStag minus the ambient value at the section
                                ' elevation, divided by HToP, plus the section elevation ZSec.
                                Case 140  'DA grade
                                    If DesignAlertParam(ln).DAParamMustBeConverted(lIDTag) Then
                                        ParamVal = (PipeObj(lInd).PStagSecNew(l2) - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(lInd).ZSec(l2))) / PipeObj(lInd).HToP + PipeObj(lInd).ZSec(l2)
                                    End If
                                ' Same conversion as code 140, applied to the corrected and
                                ' floored value from code 10 rather than the raw stagnation value.
                                Case 141  'DA HGL
                                    If DesignAlertParam(ln).DAParamMustBeConverted(lIDTag) Then
                                        ParamVal = PipeObj(lInd).PStagSecNew(l2)
                                        ParamVal = ParamVal - (PipeObj(lInd).AP * PipeObj(lInd).FlowUpSecNew(l2) ^ 2)
                                        If ParamVal < PipeObj(lInd).vp(1) And TransientControl.CavitationModel > 0 Then
                                            ParamVal = PipeObj(lInd).vp(1)
                                        End If
                                        ParamVal = (ParamVal - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(lInd).ZSec(l2))) / PipeObj(lInd).HToP + PipeObj(lInd).ZSec(l2)
                                    End If
                                ' Corrected value minus vp(1), without the floor. When the pipe's
                                ' fluid has no vapor data, the section loop is left at once, so no
                                ' hit is tested for this pipe in this step.
                                Case 164 'localized HGL excluding elev (same as above BUT no elev subtracted)
                                    With PipeObj(lInd)
                                        If VaporDataExists(.FluidIndex) Then
                                            ParamVal = .PStagSecNew(l2)
                                            ParamVal = ParamVal - (.AP * PipeObj(lInd).FlowUpSecNew(l2) ^ 2) - .vp(1)
                                        Else
                                            Exit For
                                        End If
                                    End With
                            End Select
                            ' MinMax 0 flags a value strictly below the limit and 1 a value
                            ' strictly above; an equal value, or any other MinMax, records
                            ' nothing.
                            Select Case DesignAlertParam(ln).MinMax
                                Case 0 'Min:
                                    If ParamVal < DesignAlertParam(ln).DAParamValueToCheck(lIDTag) Then
                                        lChkState = True
                                    End If
                                Case 1 'Max:
                                    If ParamVal > DesignAlertParam(ln).DAParamValueToCheck(lIDTag) Then
                                        lChkState = True
                                    End If
                            End Select
                            ' A pipe hit carries its section number l2; the junction, pump and
                            ' valve hits below record no section.
                            If lChkState Then
                                DesignAlertParam(ln).UpdateHitListTimeLoc(lIDTag, ComponentData.objtypesEnum.objtypePipe, lInd, TimeStep, l2)
                                Exit For
                            End If
                        Next
                    Next
                Case ComponentData.objtypesEnum.objtypeJct
                    For Each lKey As Integer In ObjectDictionary.Keys
                        lIDTag = lKey
                        If DesignAlertParam(ln).HasObjectDAHitAlready(lIDTag) Then Continue For
                        lInd = ObjectDictionary(lKey)
                        lChkState = False
                        ' The pipe in slot 1 of the junction's PipeIndex is read at its last
                        ' section (up/left side). The pipe in slot 2, kept in JctIndex, is read at
                        ' section 0 (down/right side). For exit-type junctions, or when slot 2 is
                        ' 0, GetJctBackOrExitPressure supplies the down/right value instead.
                        PipeIndex = JctObj(lInd).PipeIndex(1)
                        JctIndex = JctObj(lInd).PipeIndex(2)
                        Select Case DesignAlertParam(ln).Parameter
                            Case 1  '** Pressure Up/Left
                                ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                                ParamVal = ParamVal - (PipeObj(PipeIndex).AP * PipeObj(PipeIndex).FlowUpSecNew(PipeObj(PipeIndex).NSections) ^ 2)
                                If ParamVal < PipeObj(PipeIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                    ParamVal = PipeObj(PipeIndex).vp(1)
                                End If
                            Case 2  '** Pressure Down/Right
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                Else
                                    ParamVal = PipeObj(JctIndex).PStagSecNew(0)
                                    ParamVal = ParamVal - (PipeObj(JctIndex).AP * PipeObj(JctIndex).FlowUpSecNew(0) ^ 2)
                                    If ParamVal < PipeObj(JctIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                        ParamVal = PipeObj(JctIndex).vp(1)
                                    End If
                                End If
                            Case 3  '** HGL Up/Left
                                ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                            Case 4  '** HGL Down/Right
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                Else
                                    ParamVal = PipeObj(JctIndex).PStagSecNew(0)
                                End If
                            ' Delta P is the corrected up/left value minus the corrected
                            ' down/right value, each floored as in code 1. Example: 60 and 45 give
                            ' 15.
                            Case 5  '** Delta P
                                ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                                ParamVal = ParamVal - (PipeObj(PipeIndex).AP * PipeObj(PipeIndex).FlowUpSecNew(PipeObj(PipeIndex).NSections) ^ 2)
                                If ParamVal < PipeObj(PipeIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                    ParamVal = PipeObj(PipeIndex).vp(1)
                                End If
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, HG2, ubound)
                                Else
                                    HG2 = PipeObj(JctIndex).PStagSecNew(0)
                                    HG2 = HG2 - (PipeObj(JctIndex).AP * PipeObj(JctIndex).FlowUpSecNew(0) ^ 2)
                                    If HG2 < PipeObj(JctIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                        HG2 = PipeObj(JctIndex).vp(1)
                                    End If
                                End If
                                ParamVal = ParamVal - HG2
                            ' Delta HGL subtracts the plain stagnation values, with no AP
                            ' correction and no floor.
                            Case 6  '** Delta HGL
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, HG2, ubound)
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections) - HG2
                                Else
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections) - PipeObj(JctIndex).PStagSecNew(0)
                                End If
                            Case 7  '** Pressure at Node
                                ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                                ParamVal = ParamVal - (PipeObj(PipeIndex).AP * PipeObj(PipeIndex).FlowUpSecNew(PipeObj(PipeIndex).NSections) ^ 2)
                                If ParamVal < PipeObj(PipeIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                    ParamVal = PipeObj(PipeIndex).vp(1)
                                End If
                                ParamVal = ParamVal - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(lInd).JctElevation(1)) / PipeObj(PipeIndex).HToP + JctObj(lInd).JctElevation(1)
                            Case 8  '** Pressure at Node 2
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                Else
                                    ParamVal = PipeObj(JctIndex).PStagSecNew(0)
                                    ParamVal = ParamVal - (PipeObj(JctIndex).AP * PipeObj(JctIndex).FlowUpSecNew(0) ^ 2)
                                    If ParamVal < PipeObj(JctIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                        ParamVal = PipeObj(JctIndex).vp(1)
                                    End If
                                End If
                                ParamVal = ParamVal - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(lInd).JctElevation(2)) / PipeObj(JctIndex).HToP + JctObj(lInd).JctElevation(2)
                            ' The HGL codes here start from the plain stagnation value, without
                            ' the AP correction or the floor used by the pressure codes.
                            Case 9  '** HGL At Node
                                ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                                ParamVal = ParamVal - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(lInd).JctElevation(1)) / PipeObj(PipeIndex).HToP + JctObj(lInd).JctElevation(1)
                            Case 10  '** HGL At Node 2
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                Else
                                    ParamVal = PipeObj(JctIndex).PStagSecNew(0)
                                End If
                                ParamVal = ParamVal - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(lInd).JctElevation(2)) / PipeObj(JctIndex).HToP + JctObj(lInd).JctElevation(2)
                        End Select
                        Select Case DesignAlertParam(ln).MinMax
                            Case 0 'Min:
                                If ParamVal < DesignAlertParam(ln).DAParamValueToCheck(lIDTag) Then
                                    lChkState = True
                                End If
                            Case 1 'Max:
                                If ParamVal > DesignAlertParam(ln).DAParamValueToCheck(lIDTag) Then
                                    lChkState = True
                                End If
                        End Select
                        If lChkState Then
                            DesignAlertParam(ln).UpdateHitListTimeLoc(lIDTag, ComponentData.objtypesEnum.objtypeJct, lInd, TimeStep)
                            ' The next junction is still checked, so every junction past
                            ' the limit in this time step is recorded at it.
                            Continue For
                        End If
                    Next
                Case ComponentData.objtypesEnum.objtypePumpSummary
                    For Each lKey As Integer In ObjectDictionary.Keys
                        lIDTag = lKey
                        If DesignAlertParam(ln).HasObjectDAHitAlready(lIDTag) Then Continue For
                        lInd = ObjectDictionary(lKey)
                        lChkState = False
                        PipeIndex = JctObj(lInd).PipeIndex(1)
                        JctIndex = JctObj(lInd).PipeIndex(2)
                        ' For a submerged pump, the single connected pipe is treated as the
                        ' outlet: it moves to JctIndex and PipeIndex becomes 0. As a result, the
                        ' inlet-side reads in codes 3, 4, 10, 42 and 44 all go to
                        ' GetJctBackOrExitPressure.
                        If JctObj(lInd).JPump.SubmergedPump Then
                            JctIndex = PipeIndex
                            PipeIndex = 0
                        End If
                        Select Case DesignAlertParam(ln).Parameter
                            ' Rise across the pump: outlet stagnation value at section 0 minus the
                            ' inlet value. Example: outlet 120 and inlet 30 give 90.
                            Case 3, 4
                                If Is_Exit_Type(lInd) OrElse PipeIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                    ParamVal = PipeObj(JctIndex).PStagSecNew(0) - ParamVal
                                Else
                                    ParamVal = PipeObj(JctIndex).PStagSecNew(0) - PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                                End If
                            ' Both flow codes read the outlet pipe's flow at section 0.
                            Case 1, 2
                                ParamVal = PipeObj(JctIndex).FlowUpSecNew(0)
                            ' Inlet stagnation value minus vp(2), converted by PToH for that pipe
                            ' and SolveMod.G. When a second elevation is used, JctElevation(1)
                            ' minus the pump's NPSH reference elevation is added. Example: (40 −
                            ' 5) × 2.31 ≈ 80.9, plus 3 for elevations 103 and 100, gives about
                            ' 83.9.
                            Case 10 '**Net Pos Inlet Pressure... 
                                If Is_Exit_Type(lInd) OrElse PipeIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                Else
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections) - PipeObj(PipeIndex).vp(2)
                                    ParamVal = ParamVal * PToH(PipeIndex, SolveMod.G)
                                    If JctObj(lInd).SecondElevationUsed Then
                                        ParamVal += JctObj(lInd).JctElevation(1) - JctObj(lInd).JPump.NPSHRefElevationFt
                                    End If
                                End If
                            Case 7, 9 'Net positive suction head available in feet of the inlet-pipe's fluid.
                            Case 6
                                ParamVal = JctObj(lInd).JPump.LastSpeed
                            ' Codes 42 and 43 give the corrected, floored values on the inlet and
                            ' outlet sides; codes 44 and 45 give the plain stagnation values on
                            ' those sides.
                            Case 42
                                If Is_Exit_Type(lInd) OrElse PipeIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                Else
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                                    ParamVal = ParamVal - (PipeObj(PipeIndex).AP * PipeObj(PipeIndex).FlowUpSecNew(PipeObj(PipeIndex).NSections) ^ 2)
                                    If ParamVal < PipeObj(PipeIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                        ParamVal = PipeObj(PipeIndex).vp(1)
                                    End If
                                End If
                            Case 43
                                ParamVal = PipeObj(JctIndex).PStagSecNew(0)
                                ParamVal = ParamVal - (PipeObj(JctIndex).AP * PipeObj(JctIndex).FlowUpSecNew(0) ^ 2)
                                If ParamVal < PipeObj(JctIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                    ParamVal = PipeObj(JctIndex).vp(1)
                                End If
                            Case 44
                                If Is_Exit_Type(lInd) OrElse PipeIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                Else
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                                End If
                            Case 45
                                ParamVal = PipeObj(JctIndex).PStagSecNew(0)
                            Case 5
                            Case 8
                        End Select
                        Select Case DesignAlertParam(ln).MinMax
                            Case 0 'Min:
                                If ParamVal < DesignAlertParam(ln).DAParamValueToCheck(lIDTag) Then
                                    lChkState = True
                                End If
                            Case 1 'Max:
                                If ParamVal > DesignAlertParam(ln).DAParamValueToCheck(lIDTag) Then
                                    lChkState = True
                                End If
                        End Select
                        If lChkState Then
                            DesignAlertParam(ln).UpdateHitListTimeLoc(lIDTag, ComponentData.objtypesEnum.objtypePumpSummary, lInd, TimeStep)
                            ' As with junctions, the next pump is still checked.
                            Continue For
                        End If
                    Next
                Case ComponentData.objtypesEnum.objtypeValveSummary
                    For Each lKey As Integer In ObjectDictionary.Keys
                        lIDTag = lKey
                        If DesignAlertParam(ln).HasObjectDAHitAlready(lIDTag) Then Continue For
                        lInd = ObjectDictionary(lKey)
                        lChkState = False
                        PipeIndex = JctObj(lInd).PipeIndex(1)
                        JctIndex = JctObj(lInd).PipeIndex(2)
                        Select Case DesignAlertParam(ln).Parameter
                            ' Both delta codes subtract the down/right stagnation value, or
                            ' GetJctBackOrExitPressure for exits and a missing pipe, from the
                            ' up/left pipe's last-section value. Delta HGL then scales the result
                            ' by HToP for the up/left pipe.
                            Case 4  '** Delta P
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections) - ParamVal
                                Else
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections) - PipeObj(JctIndex).PStagSecNew(0)
                                End If
                            Case 5   '** Delta HGL
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections) - ParamVal
                                Else
                                    ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections) - PipeObj(JctIndex).PStagSecNew(0)
                                End If
                                ParamVal = ParamVal * HToP(PipeIndex, SolveMod.G, True, False)
                            ' Cv readings are scaled by the square root of DesignFactor for plain,
                            ' check and relief valves; control valves use LastCv directly.
                            ' Example: LastCv 10 with DesignFactor 4 gives 20.
                            Case 7   '** Last Cv
                                Select Case JctObj(lInd).JctType
                                    Case JunctionTypeEnum.jctTypeControlValve
                                        ParamVal = JctObj(lInd).JControlValve.LastCv
                                    Case JunctionTypeEnum.jctTypeValve
                                        ParamVal = JctObj(lInd).JValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5#
                                    Case JunctionTypeEnum.jctTypeCheckValve
                                        ParamVal = JctObj(lInd).JCheckValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5#
                                    Case JunctionTypeEnum.jctTypeReliefValve
                                        ParamVal = JctObj(lInd).JReliefValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5#
                                End Select
                            ' Control valves keep only a Cv, so their Kv comes from Cv_To_Kv; the
                            ' other valve types read LastKv.
                            Case 23   '** Last Kv
                                Select Case JctObj(lInd).JctType
                                    Case JunctionTypeEnum.jctTypeControlValve
                                        ParamVal = JctObj(lInd).JControlValve.LastCv
                                        ParamVal = Cv_To_Kv(ParamVal)
                                    Case JunctionTypeEnum.jctTypeValve
                                        ParamVal = JctObj(lInd).JValve.LastKv * JctObj(lInd).DesignFactor ^ 0.5#
                                    Case JunctionTypeEnum.jctTypeCheckValve
                                        ParamVal = JctObj(lInd).JCheckValve.LastKv * JctObj(lInd).DesignFactor ^ 0.5#
                                    Case JunctionTypeEnum.jctTypeReliefValve
                                        ParamVal = JctObj(lInd).JReliefValve.LastKv * JctObj(lInd).DesignFactor ^ 0.5#
                                End Select
                            ' Takes the same Cv as code 7 and converts it to a loss coefficient
                            ' with Solver3, using the up/left pipe.
                            Case 8   '** Loss Coef
                                Select Case JctObj(lInd).JctType
                                    Case JunctionTypeEnum.jctTypeControlValve
                                        ParamVal = JctObj(lInd).JControlValve.LastCv
                                    Case JunctionTypeEnum.jctTypeValve
                                        ParamVal = JctObj(lInd).JValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5#
                                    Case JunctionTypeEnum.jctTypeCheckValve
                                        ParamVal = JctObj(lInd).JCheckValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5#
                                    Case JunctionTypeEnum.jctTypeReliefValve
                                        ParamVal = JctObj(lInd).JReliefValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5
                                End Select
                                ParamVal = Solver3.K_From_Cv_Fathom(PipeIndex, ParamVal)
                            ' The Cv or Kv is turned into a percent open by the valve's curve and
                            ' divided by 100, so 45 percent is stored as 0.45. If the curve result
                            ' is not above GetSpecialOutputFlags(0, True), or the valve is a check
                            ' or relief valve, GetSpecialOutputFlags(4) is used instead.
                            Case 9    '**  % Open
                                Select Case JctObj(lInd).JctType
                                    Case JunctionTypeEnum.jctTypeValve
                                        'CV, CVFT3SEC, AREAFT2, K, LOSSCOEF, KVCMH
                                        If JctObj(lInd).JValve.LossType = ValveLossEnum.VNCv Then
                                            ParamVal = JctObj(lInd).JValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5
                                            HG2 = JctObj(lInd).JValve.GetOpenPctFromCV(ParamVal, False)
                                            If HG2 > GetSpecialOutputFlags(0, True) Then ParamVal = HG2 / 100 Else ParamVal = GetSpecialOutputFlags(4)
                                        ElseIf JctObj(lInd).JValve.LossType = ValveLossEnum.VNKv Then
                                            ParamVal = JctObj(lInd).JValve.LastKv * JctObj(lInd).DesignFactor ^ 0.5
                                            HG2 = JctObj(lInd).JValve.GetOpenPctFromCV(ParamVal, False)
                                            If HG2 > GetSpecialOutputFlags(0, True) Then ParamVal = HG2 / 100 Else ParamVal = GetSpecialOutputFlags(4)
                                        End If
                                    Case JunctionTypeEnum.jctTypeCheckValve
                                        ParamVal = GetSpecialOutputFlags(4)
                                    Case JunctionTypeEnum.jctTypeControlValve
                                        If JctObj(lInd).JControlValve.LossType = ValveLossEnum.VNCv Then
                                            ParamVal = JctObj(lInd).JControlValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5
                                            HG2 = JctObj(lInd).JControlValve.GetOpenPctFromCV(ParamVal)
                                            If HG2 > GetSpecialOutputFlags(0, True) Then ParamVal = HG2 / 100 Else ParamVal = GetSpecialOutputFlags(4)
                                        ElseIf JctObj(lInd).JControlValve.LossType = ValveLossEnum.VNKv Then
                                            ParamVal = Cv_To_Kv(JctObj(lInd).JControlValve.LastCv) * JctObj(lInd).DesignFactor ^ 0.5
                                            HG2 = JctObj(lInd).JControlValve.GetOpenPctFromCV(ParamVal)
                                            If HG2 > GetSpecialOutputFlags(0, True) Then ParamVal = HG2 / 100 Else ParamVal = GetSpecialOutputFlags(4)
                                        End If
                                    Case JunctionTypeEnum.jctTypeReliefValve
                                        ParamVal = GetSpecialOutputFlags(4)
                                End Select
                            ' The area is found from the curve the same way, then multiplied by
                            ' Convert_To_Feet_Squared for the curve's second Y units before it is
                            ' compared.
                            Case 10   '** Area
                                Select Case JctObj(lInd).JctType
                                    Case JunctionTypeEnum.jctTypeValve
                                        'CV, CVFT3SEC, AREAFT2, K, LOSSCOEF, KVCMH
                                        If JctObj(lInd).JValve.LossType = ValveLossEnum.VNCv Then
                                            ParamVal = JctObj(lInd).JValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5
                                            HG2 = JctObj(lInd).JValve.GetAreaFromCV(ParamVal)
                                            If HG2 > GetSpecialOutputFlags(0, True) Then ParamVal = HG2 * Convert_To_Feet_Squared(JctObj(lInd).JValve.OpenPctInfo.YUnits(2)) Else ParamVal = GetSpecialOutputFlags(4)
                                        ElseIf JctObj(lInd).JValve.LossType = ValveLossEnum.VNKv Then
                                            ParamVal = JctObj(lInd).JValve.LastKv * JctObj(lInd).DesignFactor ^ 0.5
                                            HG2 = JctObj(lInd).JValve.GetAreaFromCV(ParamVal)
                                            If HG2 > GetSpecialOutputFlags(0, True) Then ParamVal = HG2 * Convert_To_Feet_Squared(JctObj(lInd).JValve.OpenPctInfo.YUnits(2)) Else ParamVal = GetSpecialOutputFlags(4)
                                        End If
                                    Case JunctionTypeEnum.jctTypeCheckValve
                                        ParamVal = GetSpecialOutputFlags(4)
                                    Case JunctionTypeEnum.jctTypeControlValve
                                        If JctObj(lInd).JControlValve.LossType = ValveLossEnum.VNCv Then
                                            ParamVal = JctObj(lInd).JControlValve.LastCv * JctObj(lInd).DesignFactor ^ 0.5
                                            HG2 = JctObj(lInd).JControlValve.GetAreaFromCV(ParamVal)
                                            If HG2 > GetSpecialOutputFlags(0, True) Then ParamVal = HG2 * Convert_To_Feet_Squared(JctObj(lInd).JControlValve.OpenPctInfo.YUnits(2)) Else ParamVal = GetSpecialOutputFlags(4)
                                        ElseIf JctObj(lInd).JControlValve.LossType = ValveLossEnum.VNKv Then
                                            ParamVal = Cv_To_Kv(JctObj(lInd).JControlValve.LastCv) * JctObj(lInd).DesignFactor ^ 0.5
                                            HG2 = JctObj(lInd).JControlValve.GetAreaFromCV(ParamVal)
                                            If HG2 > GetSpecialOutputFlags(0, True) Then ParamVal = HG2 * Convert_To_Feet_Squared(JctObj(lInd).JControlValve.OpenPctInfo.YUnits(2)) Else ParamVal = GetSpecialOutputFlags(4)
                                        End If
                                    Case JunctionTypeEnum.jctTypeReliefValve
                                        ParamVal = GetSpecialOutputFlags(4)
                                End Select
                            Case 2  '** Flow Up/Left
                                ParamVal = PipeObj(PipeIndex).FlowUpSecNew(PipeObj(PipeIndex).NSections)
                            Case 3  '** Flow Down/Right
                                ParamVal = PipeObj(PipeIndex).FlowUpSecNew(PipeObj(PipeIndex).NSections)
                            Case 6  '**Pressure Drop
                                ParamVal = PipeObj(PipeIndex).PStagSecNew(PipeObj(PipeIndex).NSections)
                                ParamVal = ParamVal - (PipeObj(PipeIndex).AP * PipeObj(PipeIndex).FlowUpSecNew(PipeObj(PipeIndex).NSections) ^ 2)
                                If ParamVal < PipeObj(PipeIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                    ParamVal = PipeObj(PipeIndex).vp(1)
                                End If
                            Case 17  '** Pressure Down/Right
                                If Is_Exit_Type(lInd) OrElse JctIndex = 0 Then
                                    GetJctBackOrExitPressure(lInd, ParamVal, ubound)
                                Else
                                    ParamVal = PipeObj(JctIndex).PStagSecNew(0)
                                    ParamVal = ParamVal - (PipeObj(JctIndex).AP * PipeObj(JctIndex).FlowUpSecNew(0) ^ 2)
                                    If ParamVal < PipeObj(JctIndex).vp(1) And TransientControl.CavitationModel > 0 Then
                                        ParamVal = PipeObj(JctIndex).vp(1)
                                    End If
                                End If
                            Case 11  'SpareSpot1
                            Case 12  'SpareSpot2
                            Case 13  'SpareSpot3
                            Case 14  'SpareSpot4
                            Case 15  'SpareSpot5
                            Case 16  'SpareSpot6
                        End Select
                        ' Only values above GetSpecialOutputFlags(0, True) are compared with the
                        ' limit; a value at or below it never records a hit for a valve.
                        If ParamVal > GetSpecialOutputFlags(0, True) Then
                            Select Case DesignAlertParam(ln).MinMax
                                Case 0 'Min:
                                    If ParamVal < DesignAlertParam(ln).DAParamValueToCheck(lIDTag) Then
                                        lChkState = True
                                    End If
                                Case 1 'Max:
                                    If ParamVal > DesignAlertParam(ln).DAParamValueToCheck(lIDTag) Then
                                        lChkState = True
                                    End If
                            End Select
                        End If
                        If lChkState Then
                            DesignAlertParam(ln).UpdateHitListTimeLoc(lIDTag, ComponentData.objtypesEnum.objtypeValveSummary, lInd, TimeStep)
                            ' As with junctions, the next valve is still checked.
                            Continue For
                        End If
                    Next
                ' Force set groups do nothing in this method; CheckDAHitStatusForceSets checks
                ' them using the values passed to it.
                Case ComponentData.objtypesEnum.objtypeForceSet
            End Select

        Next

    End Sub

    ''' <summary>
    ''' Checks one force set's values for one time step. It acts only for groups of force-set type,
    ''' and only when ForceSetID is one of the listed tags. ForceValues is indexed by an include
    ''' type taken from the parameter's MinMax.
    ''' </summary>
    Friend Sub CheckDAHitStatusForceSets(ByVal ForceSetID As Integer, ByVal ForceValues() As Single, ByVal TimeStep As Long)
        Dim ln As Integer
        Dim ParamVal As Single
        Dim lChkState As Boolean
        Dim ForceSetIndex As Integer
        Dim ForceValuesIndexOffset As ForceSet.includetypeEnum

        For ln = 1 To NumDesignAlertParams
            Select Case DASetObjType
                Case ComponentData.objtypesEnum.objtypeForceSet
                    For Each lKey As Integer In ObjectDictionary.Keys
                        If ForceSetID = lKey Then
                            If DesignAlertParam(ln).HasObjectDAHitAlready(ForceSetID) Then Continue For
                            lChkState = False
                            ' MinMax is reused here as an index into ForceValues. A stored 1 is
                            ' replaced on the first call by minus the include index from the
                            ' output control; later calls take its absolute value. Example:
                            ' include index 3 turns MinMax into −3, so this call and later ones
                            ' read ForceValues(3). The parameter is changed in place.
                            If DesignAlertParam(ln).MinMax = 1 Then
                                ForceValuesIndexOffset = SolveMod.GetForceIncludeIndexFromOutputCtrl()
                                DesignAlertParam(ln).MinMax = -CInt(ForceValuesIndexOffset)
                            Else
                                ForceValuesIndexOffset = CType(Math.Abs(DesignAlertParam(ln).MinMax), ForceSet.includetypeEnum)
                            End If

                            ' Code 2 takes the magnitude when the value is above
                            ' GetSpecialOutputFlags(0, True). Code 4 keeps only non-negative
                            ' values and code 6 only negative ones; the other sign gives
                            ' GetSpecialOutputFlags(4, False).
                            Select Case DesignAlertParam(ln).Parameter
                                Case 2   '** Peak 
                                    If ForceValues(ForceValuesIndexOffset) > GetSpecialOutputFlags(0, True) Then
                                        ParamVal = Math.Abs(ForceValues(ForceValuesIndexOffset))
                                    Else
                                        ParamVal = ForceValues(ForceValuesIndexOffset)
                                    End If
                                Case 4
                                    If ForceValues(ForceValuesIndexOffset) >= 0 Then
                                        ParamVal = ForceValues(ForceValuesIndexOffset)
                                    Else
                                        ParamVal = GetSpecialOutputFlags(4, False)
                                    End If
                                Case 6
                                    If ForceValues(ForceValuesIndexOffset) < 0 Then
                                        ParamVal = ForceValues(ForceValuesIndexOffset)
                                    Else
                                        ParamVal = GetSpecialOutputFlags(4, False)
                                    End If
                            End Select
                            ' Code 6 hits when the value is below the limit, and every other code
                            ' when it is above. In both cases the value must first be above
                            ' GetSpecialOutputFlags(0, True).
                            If ParamVal > GetSpecialOutputFlags(0, True) Then
                                If DesignAlertParam(ln).Parameter = 6 Then
                                    If ParamVal < DesignAlertParam(ln).DAParamValueToCheck(ForceSetID) Then 'if min is set then max doesn't apply.
                                        lChkState = True
                                    End If
                                Else
                                    If ParamVal > DesignAlertParam(ln).DAParamValueToCheck(ForceSetID) Then
                                        lChkState = True
                                    End If
                                End If
                            End If
                            ' Exit For leaves the tag loop once this set has hit; only one tag can
                            ' equal ForceSetID anyway. The array index for the hit is looked up
                            ' from the ID.
                            If lChkState Then
                                ForceSetIndex = ForceSetManager.GetForceSetIndexFromID(ForceSetID)
                                DesignAlertParam(ln).UpdateHitListTimeLoc(ForceSetID, ComponentData.objtypesEnum.objtypeForceSet, ForceSetIndex, TimeStep)
                                Exit For
                            End If
                        End If
                    Next
                Case Else
                    Continue For
            End Select
        Next
    End Sub


    '********************************************************************************
    'Method: ResetAllDAHitStatus
    '   Clear the hit status of ALL Parameters in the DA set.  One of several
    '   Reset methods.  This is the order they should be called during model run.
    '********************************************************************************
    Friend Sub ResetAllDAHitStatus()
        Dim CheckObjIndex() As Integer
        Dim CheckObjTag() As Integer
        Dim CheckSegment() As Integer
        Dim NumCheckValues As Integer
        Dim IDTag As Integer
        Dim ln As Integer

        ' Flattens the object map into 1-based parallel arrays of tag, array index and segment
        ' (always 0), in ascending tag order. For a type with no branch below, the arrays stay
        ' unallocated and the count stays 0. Example: three listed pipes give arrays sized 4, with
        ' slots 1 to 3 filled and NumCheckValues 3.
        Select Case DASetObjType
            Case ComponentData.objtypesEnum.objtypePipe : ReDim CheckObjIndex(ObjectDictionary.Count), CheckObjTag(ObjectDictionary.Count), CheckSegment(ObjectDictionary.Count)
                NumCheckValues = 0
                For Each lKey As Integer In ObjectDictionary.Keys
                    IDTag = lKey
                    NumCheckValues += 1
                    CheckObjTag(NumCheckValues) = IDTag
                    CheckObjIndex(NumCheckValues) = ObjectDictionary(lKey)
                    CheckSegment(NumCheckValues) = 0 'All pipes have same number of segments.
                Next
            Case ComponentData.objtypesEnum.objtypeJct : ReDim CheckObjIndex(ObjectDictionary.Count), CheckObjTag(ObjectDictionary.Count), CheckSegment(ObjectDictionary.Count)
                NumCheckValues = 0
                For Each lKey As Integer In ObjectDictionary.Keys
                    IDTag = lKey
                    NumCheckValues += 1
                    CheckObjTag(NumCheckValues) = IDTag
                    CheckObjIndex(NumCheckValues) = ObjectDictionary(lKey)
                    CheckSegment(NumCheckValues) = 0 'All pipes have same number of segments.
                Next
            Case ComponentData.objtypesEnum.objtypePumpSummary : ReDim CheckObjIndex(ObjectDictionary.Count), CheckObjTag(ObjectDictionary.Count), CheckSegment(ObjectDictionary.Count)
                NumCheckValues = 0
                For Each lKey As Integer In ObjectDictionary.Keys
                    IDTag = lKey
                    NumCheckValues += 1
                    CheckObjTag(NumCheckValues) = IDTag
                    CheckObjIndex(NumCheckValues) = ObjectDictionary(lKey)
                    CheckSegment(NumCheckValues) = 0 'All pipes have same number of segments.
                Next
            Case ComponentData.objtypesEnum.objtypeValveSummary : ReDim CheckObjIndex(ObjectDictionary.Count), CheckObjTag(ObjectDictionary.Count), CheckSegment(ObjectDictionary.Count)
                NumCheckValues = 0
                For Each lKey As Integer In ObjectDictionary.Keys
                    IDTag = lKey
                    NumCheckValues += 1
                    CheckObjTag(NumCheckValues) = IDTag
                    CheckObjIndex(NumCheckValues) = ObjectDictionary(lKey)
                    CheckSegment(NumCheckValues) = 0 'All pipes have same number of segments.
                Next
            Case ComponentData.objtypesEnum.objtypeHexSummary : ReDim CheckObjIndex(ObjectDictionary.Count), CheckObjTag(ObjectDictionary.Count), CheckSegment(ObjectDictionary.Count)
                NumCheckValues = 0
                For Each lKey As Integer In ObjectDictionary.Keys
                    IDTag = lKey
                    NumCheckValues += 1
                    CheckObjTag(NumCheckValues) = IDTag
                    CheckObjIndex(NumCheckValues) = ObjectDictionary(lKey)
                    CheckSegment(NumCheckValues) = 0 'All pipes have same number of segments.
                Next
            Case ComponentData.objtypesEnum.objtypeForceSet : ReDim CheckObjIndex(ObjectDictionary.Count), CheckObjTag(ObjectDictionary.Count), CheckSegment(ObjectDictionary.Count)
                NumCheckValues = 0
                For Each lKey As Integer In ObjectDictionary.Keys
                    IDTag = lKey
                    NumCheckValues += 1
                    CheckObjTag(NumCheckValues) = IDTag
                    CheckObjIndex(NumCheckValues) = ObjectDictionary(lKey)
                    CheckSegment(NumCheckValues) = 0 'All pipes have same number of segments.
                Next
            Case Else
        End Select

        'Then for each parameter, Loop through all Iobjects.
        'For each IObject, loop through all parameters, if this parameter, reset all step hit locations for this IObject.
        For ln = 1 To NumDesignAlertParams
            ' Every parameter gets the same arrays and count, so each one resets the hit state for
            ' the same set of objects.
            DesignAlertParam(ln).ResetAllDAHitStatus(DASetObjType, NumCheckValues, CheckObjTag, CheckObjIndex, CheckSegment)
        Next

    End Sub
    '*************************************************************************************
    'Method: dbgPrintAllHitStatus
    '   Print Hit Status of all design alert params in this DA Group.
    '*************************************************************************************
    Friend Sub dbgPrintAllHitStatus()

        Dim ln As Integer

        ' Forwards to each parameter in order; the group adds nothing of its own to the output.
        For ln = 1 To NumDesignAlertParams

            DesignAlertParam(ln).dbgPrintAllHitStatus()

        Next

    End Sub

    '******************************************
    'Method: GetOutputDisplayStrings_DEAD - Not use for any output
    ' DEAD since so many other methods available for each output presentation method.
    '******************************************
    Friend Sub GetOutputDisplayStrings_DEAD(ByRef CheckObjectType As ComponentData.objtypesEnum, ByRef NumItemsInHitString As Integer, ByRef HitDispString() As String)
    End Sub

    '******************************************
    'Method: AddDAHitsToMessageManager
    '******************************************
    Friend Sub AddDAHitsToMessageManager()
        Dim ln As Integer
        ' Each parameter posts its own hits, in parameter order.
        For ln = 1 To NumDesignAlertParams
            DesignAlertParam(ln).AddDAHitsToMessageManager()
        Next
    End Sub
#End Region
#End Region

#Region "Methods 2: Friend"
    ''' <summary>
    ''' Count of integer records GetOutFileRecArray writes: 2 for the group's ID and parameter
    ''' count, plus the total each parameter reports. Example: parameters reporting 5 and 7 records
    ''' give 14.
    ''' </summary>
    Friend Function GetTotalDAOutputRecords() As Integer
        Dim ln As Integer
        Dim Total As Integer
        Dim TempTotal As Integer
        Total = 2 '1. Number of DAParams, 2. DAParams followed by hit objects per.
        For ln = 1 To NumDesignAlertParams
            TempTotal = DesignAlertParam(ln).GetTotalDAOutputRecords
            Total += TempTotal
        Next
        Return Total
    End Function
    ''' <summary>
    ''' TempCount holds the last slot written and is advanced before each write, so records go from
    ''' TempCount + 1 onward: ID, then count, then each parameter's records. OutFileRecs must
    ''' already be large enough; a write past its end is caught and ends the fill without an error.
    ''' </summary>
    Friend Sub GetOutFileRecArray(ByRef NumRecords As Integer, ByRef OutFileRecs() As Integer, ByRef TempCount As Integer)
        Dim ln As Integer
        Try
            TempCount += 1 '1
            OutFileRecs(TempCount) = DASetID
            TempCount += 1 '2
            OutFileRecs(TempCount) = NumDesignAlertParams
            For ln = 1 To NumDesignAlertParams
                DesignAlertParam(ln).GetOutFileRecArray(NumRecords, OutFileRecs, TempCount)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads from CurrentRecord + 1: the parameter count, then for each parameter a tag record and
    ''' an object type record, followed by that parameter's own records. A stored count above
    ''' NumDesignAlertParams raises on the missing slot, which is caught and ends the read.
    ''' </summary>
    Friend Sub SetOutFileRecArray(ByRef NumRecords As Integer, ByRef OutFileRecs() As Integer, ByRef ReadNumNumRecsPerObj As Integer, ByRef CurrentRecord As Integer)
        Dim ln As Integer
        Dim ReadDAParams As Integer
        Dim ReadDAObjectTag As Integer
        Dim ReadDAObjectType As ComponentData.objtypesEnum
        Try
            CurrentRecord += 1
            ReadDAParams = OutFileRecs(CurrentRecord)
            For ln = 1 To ReadDAParams
                CurrentRecord += 1
                ReadDAObjectTag = OutFileRecs(CurrentRecord)
                CurrentRecord += 1
                ReadDAObjectType = CType(OutFileRecs(CurrentRecord), ComponentData.objtypesEnum)

                Dim lInd As Integer = ln
                If lInd > 0 Then
                    DesignAlertParam(lInd).SetOutFileRecArray(NumRecords, OutFileRecs, ReadNumNumRecsPerObj, CurrentRecord)
                Else
                    Dim lCount As Integer
                    CurrentRecord += 1
                    lCount = OutFileRecs(CurrentRecord)
                    CurrentRecord += lCount * ReadNumNumRecsPerObj
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Groups match only when ID, name, object type, action type and parameter count agree, each
    ''' parameter matches the one at the same position, and both object maps hold the same tags with
    ''' the same indexes. Parameter order matters; map entries are compared by tag lookup.
    ''' </summary>
    Friend Function IsEquivalentTo(ByVal OtherDAGroup As DesignAlertGroup) As Boolean
        Dim ln As Integer

        If DASetID <> OtherDAGroup.DASetID Then Return False
        If DASetName <> OtherDAGroup.DASetName Then Return False
        If DASetObjType <> OtherDAGroup.DASetObjType Then Return False
        If ActionType <> OtherDAGroup.ActionType Then Return False
        If NumDesignAlertParams <> OtherDAGroup.NumDesignAlertParams Then Return False
        For ln = 1 To NumDesignAlertParams
            If DesignAlertParam(ln).IsEquivalentTo(OtherDAGroup.DesignAlertParam(ln)) = False Then Return False
        Next
        If ObjectDictionary.Count <> OtherDAGroup.ObjectDictionary.Count Then Return False
        For Each nKvp As KeyValuePair(Of Integer, Integer) In ObjectDictionary
            If OtherDAGroup.ObjectDictionary.ContainsKey(nKvp.Key) = False Then
                Return False
            End If
            If OtherDAGroup.ObjectDictionary(nKvp.Key) <> nKvp.Value Then Return False

        Next
        Return True
    End Function
#End Region

#Region "Methods 3: Private"
#End Region



End Class
