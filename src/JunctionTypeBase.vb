Option Strict Off
Option Explicit On
Imports System.Reflection

''' <summary>
''' What the simpler junction types (valve, orifice, spray, bend, branch, dead end ...) share: the
''' type's identity and capabilities, its model data (MD) parameter list, the defined-property
''' list, the loss model data and the file and copy members JunctionCommon calls on its internal
''' type object. Each type adds its own data as public fields, which the file and copy members
''' handle in the order they are declared.
''' </summary>
Friend MustInherit Class JunctionTypeBase

    'Loss model: constant K (0), discharge coefficient (1), variable curve (2), evolving (3)
    Friend Enum LossTypeEnum
        cgConstant = 0
        cgModified = 1
        cgVariable = 2
        cgEvolvingClarks = 3
    End Enum

    'Curve fit of a variable loss: polynomial (1), interpolated (2), user constants (-2)
    Friend Enum FitTypeEnum
        ftUserSpecified = -2
        ftPolynomial = 1
        ftInterpolated = 2
    End Enum

    'identity and capabilities
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    Public NumJctTypePopUpLines As Integer
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public NumConstraints As Integer
    'type-specific transient output values per time step (the transient output file adds the common ones)
    Public NumTransientOutput As Integer
    Public OptimizeFlag As Integer

    'loss model data
    Public LossType As Integer
    Public LossValueUser As Single = -1
    Public LossValueUser2 As Single
    Public LossValueUser3 As Single
    Public FlowType As Integer
    Public FlowUnits As String = ""
    Public PressureType As Integer
    Public PressureUnits As String = ""
    Public CurveFitType As Integer
    Public NumCurveFitConsts As Integer
    Public MaxGraphX As Single
    Public LossMultipliers As New RawDataSet
    Public LossMultiplierValue As Single = 1
    Public BaseAreaType As Integer
    Public BaseAreaValue As Single
    Public BaseAreaUnits As String = ""
    Public RestrictedArea As Single
    Public RestrictedAreaUnits As String = ""
    Public SteadyCV As Single
    Private mvarCurveFitConstant(5) As Single

    'MD parameters, 1-based
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters(1) As Integer
    Private mvarMDStore() As Integer
    'defined-property list, 1-based
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString(10) As String
    Private mvarPropDefStatus(10) As Integer
    Private mvarDataOrigin(10) As String

    Protected Sub New(ByVal TypeName As String, ByVal VerNum As Integer, ByVal NumPipes As Integer)
        JctTypeName = TypeName
        JctTypeVerNum = VerNum
        NumJctTypePipes = NumPipes
    End Sub

#Region "Loss data"

    Public Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            If Index < 0 Or Index > UBound(mvarCurveFitConstant) Then Return 0
            Return mvarCurveFitConstant(Index)
        End Get
        Set(ByVal Value As Single)
            If Index > UBound(mvarCurveFitConstant) Then ReDim Preserve mvarCurveFitConstant(Index)
            mvarCurveFitConstant(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The loss value as entered (diaInput) or scaled by the junction's design factor for the
    ''' solver; a K grows with it, a Cv or Cd shrinks with its square root.
    ''' </summary>
    Public ReadOnly Property LossValue(ByVal DiaChange As diaChangeEnum) As Single
        Get
            Return ScaledLoss(LossValueUser, DiaChange)
        End Get
    End Property

    Public ReadOnly Property LossValue2(ByVal DiaChange As diaChangeEnum) As Single
        Get
            Return ScaledLoss(LossValueUser2, DiaChange)
        End Get
    End Property

    Public ReadOnly Property LossValue3(ByVal DiaChange As diaChangeEnum) As Single
        Get
            Return ScaledLoss(LossValueUser3, DiaChange)
        End Get
    End Property

    Protected Overridable ReadOnly Property LossIsCoefficient() As Boolean
        Get
            Return LossType = LossTypeEnum.cgModified
        End Get
    End Property

    Private Function ScaledLoss(ByVal Value As Single, ByVal DiaChange As diaChangeEnum) As Single
        If DiaChange = diaChangeEnum.diaInput Or ParentJctIndex < 1 Or Value < 0 Then Return Value
        Dim Factor As Single = JctObj(ParentJctIndex).DesignFactor
        If Factor <= 0 Then Return Value
        Return If(LossIsCoefficient, Value / CSng(Math.Sqrt(Factor)), Value * Factor)
    End Function

    ''' <summary>
    ''' The area the loss is based on, in square feet; 0 when none is given.
    ''' </summary>
    Public ReadOnly Property BaseAreaSqFt() As Single
        Get
            If UnitsExist(BaseAreaUnits) Then Return BaseAreaValue * Convert_To_Feet_Squared(BaseAreaUnits)
            If UnitsExist(RestrictedAreaUnits) Then Return RestrictedArea * Convert_To_Feet_Squared(RestrictedAreaUnits)
            Return 0
        End Get
    End Property

#End Region

#Region "MD parameters"

    Public ReadOnly Property NumMDParams() As Integer
        Get
            Return mvarNumMDParameters
        End Get
    End Property

    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumMDParameters Then Return mvarMDParameters(Index)
            Return 0
        End Get
    End Property

    'The type's own MD parameters in list order, each "ID|name|member": the member holds the
    'value and, where the type has a member of its name and "Units", its units follow it (101,
    'the special condition, has no member: JunctionCommon shows it)
    Protected Overridable ReadOnly Property MDFields() As String()
        Get
            Return {}
        End Get
    End Property

    'The type's own MD parameter IDs and names, in list order
    Protected Overridable ReadOnly Property MDItems() As Dictionary(Of Integer, String)
        Get
            Dim Items As New Dictionary(Of Integer, String)
            For Each Spec As String In MDFields
                Items.Add(CInt(Spec.Split("|"c)(0)), Spec.Split("|"c)(1))
            Next
            Return Items
        End Get
    End Property

    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        ClearAllJctTypeMDParams()
        For I As Integer = 1 To NumBefore
            SetJctTypeMDParam(CommonArray(I), True)
        Next
        For Each ID As Integer In MDItems.Keys
            SetJctTypeMDParam(ID, True)
        Next
        For I As Integer = 1 To NumAfter
            SetJctTypeMDParam(CommonArray(NumBefore + I), True)
        Next
    End Sub

    Public Sub ClearAllJctTypeMDParams()
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub

    Public Sub MakeTempJctTypeMDSettings()
        ReDim mvarMDStore(mvarNumMDParameters)
        Array.Copy(mvarMDParameters, mvarMDStore, mvarNumMDParameters + 1)
    End Sub

    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        If Not ClearTempOnly AndAlso mvarMDStore IsNot Nothing Then
            ClearAllJctTypeMDParams()
            For I As Integer = 1 To UBound(mvarMDStore)
                SetJctTypeMDParam(mvarMDStore(I), True)
            Next
        End If
        mvarMDStore = Nothing
    End Sub

    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        Dim Index As Integer = MDParamIndex(Param)
        If Selected And Index = 0 Then
            mvarNumMDParameters += 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And Index > 0 Then
            For I As Integer = Index + 1 To mvarNumMDParameters
                mvarMDParameters(I - 1) = mvarMDParameters(I)
            Next
            mvarNumMDParameters -= 1
            ReDim Preserve mvarMDParameters(Math.Max(mvarNumMDParameters, 1))
        End If
    End Sub

    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        For I As Integer = 1 To mvarNumMDParameters
            If mvarMDParameters(I) = Param Then Return I
        Next
        Return 0
    End Function

    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        Return OldI4Param
    End Function

    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        For Each Item As KeyValuePair(Of Integer, String) In MDItems
            LocalDictionary.Add(Item.Key, Item.Value)
        Next
    End Sub

    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        Return MDParamIndex(iMDParam) > 0
    End Function

    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        For I As Integer = 0 To LocalList.AFTList.Count - 1
            LocalList.SetItemChecked(I, JctTypeMDParamIsSelected(LocalList.AFTList(I).Value))
        Next
    End Sub

    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        Dim Name As String = ""
        If MDItems.TryGetValue(ParamNum, Name) Then
            GridCol += 1
            LocalGrid.TextMatrix(0, GridCol) = Name
        End If
    End Sub

    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
        If MDItems.ContainsKey(ParamNum) Then ClipSB.Append(vbTab).Append(GetMDParameterValue(ParentObj, ParamNum))
    End Sub

    'The text of one of the type's MD parameters
    Public Overridable Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As String
        For Each Spec As String In MDFields
            Dim Part() As String = Spec.Split("|"c)
            If CInt(Part(0)) <> ModelDataID Or Part.Length < 3 Then Continue For
            Dim Value As Single = CallByName(Me, Part(2), CallType.Get)
            ' A loss of -1 is one not given
            If Part(2) = "LossValueUser" And Value < 0 Then Return ""
            If Me.GetType.GetField(Part(2) & "Units") Is Nothing Then Return ToSTR(Value)
            Dim Units As String = CallByName(Me, Part(2) & "Units", CallType.Get)
            Return If(UnitsExist(Units), ToSTR(Value) & " " & GetCustomDisplayUnit(Units).Trim, "")
        Next
        Return ""
    End Function

    Public Function GetCustomHeader() As String
        Return "[" & JctTypeName & " List]"
    End Function

#End Region

#Region "Defined properties"

    'Adds one line to the defined-property list
    Protected Function AddPropDef(ByVal Text As String, ByVal Defined As Boolean) As Boolean
        mvarNumPropDefs += 1
        If mvarNumPropDefs > UBound(mvarPropDefString) Then
            ReDim Preserve mvarPropDefString(mvarNumPropDefs + 5)
            ReDim Preserve mvarPropDefStatus(mvarNumPropDefs + 5)
        End If
        mvarPropDefString(mvarNumPropDefs) = Text
        mvarPropDefStatus(mvarNumPropDefs) = If(Defined, 1, 0)
        Return Defined
    End Function

    ''' <summary>
    ''' Walks the defined-property list as JunctionCommon asks: -2 resets it, -1 counts the entries
    ''' with ReturnStatus, 0 or a line number returns the next entry after it.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        If PrevLineNumber = -2 Then
            mvarNumPropDefs = 0
            Exit Sub
        End If
        Dim First As Integer = If(PrevLineNumber < 0, 1, PrevLineNumber + 1)
        Dim Count As Integer = 0
        DefinedString = ""
        For I As Integer = First To mvarNumPropDefs
            If mvarPropDefStatus(I) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    Count += 1
                Else
                    DefinedString = mvarPropDefString(I) & If(DefinitionOnly, "", If(mvarPropDefStatus(I) = 0, " = Undefined", " = Defined"))
                    PrevLineNumber = I
                    Exit Sub
                End If
            End If
        Next
        PrevLineNumber = If(PrevLineNumber < 0, Count, 0)
    End Sub

    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        Dim Dummy As String = ""
        GetPropertyDefinedString(-2, 0, False, Dummy)
        Return AddPropDef("Connected Pipes", NumJctTypePipes = 0 OrElse Parent.NumberOfPipes <= NumJctTypePipes)
    End Function

    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        Return PropertiesOK(Parent)
    End Function

    'The type's own data checks, each added with AddPropDef
    Protected Overridable Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Return True
    End Function

#End Region

#Region "File, copy and solver"

    'The public fields of the type, base fields first, each in declaration order
    Private Function DataFields() As List(Of FieldInfo)
        Dim Fields As New List(Of FieldInfo)
        Dim T As Type = Me.GetType()
        Do While T IsNot GetType(Object)
            Fields.InsertRange(0, T.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.DeclaredOnly).OrderBy(Function(F) F.MetadataToken))
            T = T.BaseType
        Loop
        Return Fields
    End Function

    ''' <summary>
    ''' The type's data for the model file: each public field in order, each after a comma (the
    ''' junction's common data comes before it), then the transient data sets of a type that has them.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim SB As New System.Text.StringBuilder
        For Each F As FieldInfo In DataFields()
            Dim V As Object = F.GetValue(Me)
            SB.Append(",")
            Select Case True
                Case TypeOf V Is String : SB.Append(AddFluidComma(CStr(V), False))
                Case TypeOf V Is RawDataSet : SB.Append(DirectCast(V, RawDataSet).BuildDataSetData(True))
                Case TypeOf V Is Single, TypeOf V Is Double : SB.Append(CDecimalWrite(CDbl(V)))
                Case TypeOf V Is Boolean : SB.Append(If(CBool(V), "1", "0"))
                Case Else : SB.Append(ToSTR(CInt(V)))
            End Select
        Next
        For I As Integer = 0 To NumCurveFitConsts - 1
            SB.Append(",").Append(CDecimalWrite(CDbl(CurveFitConstant(I))))
        Next
        'then its first and second transient data sets (a valve's table of its window)
        If JctSupportsTransientData Then SB.Append(",").Append(TransientData(0).BuildDataSetData(True)).Append(",").Append(TransientData(1).BuildDataSetData(True))
        Return SB.ToString()
    End Function

    ''' <summary>
    ''' Reads back what BuildJctTypeData wrote, field by field.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0.0)
        For Each F As FieldInfo In DataFields()
            Select Case F.FieldType
                Case GetType(RawDataSet)
                    Dim D As New RawDataSet
                    D.ParseDataSetData(DataString, IPos, True)
                    F.SetValue(Me, D)
                Case GetType(String)
                    Dim S As String = ""
                    ModelFileRead_Mod.GetStringData(DataString, IPos, SepType, S, ErrFlag, True)
                    F.SetValue(Me, AddFluidComma(S, True))
                Case GetType(Single), GetType(Double)
                    Dim S As Single
                    ModelFileRead_Mod.GetSingleData(DataString, IPos, SepType, S, ErrFlag)
                    F.SetValue(Me, Convert.ChangeType(S, F.FieldType))
                Case Else
                    Dim I As Integer
                    ModelFileRead_Mod.GetIntegerData(DataString, IPos, SepType, I, ErrFlag)
                    F.SetValue(Me, If(F.FieldType Is GetType(Boolean), CObj(I <> 0), If(F.FieldType.IsEnum, [Enum].ToObject(F.FieldType, I), Convert.ChangeType(I, F.FieldType))))
            End Select
        Next
        For I As Integer = 0 To NumCurveFitConsts - 1
            Dim S As Single
            ModelFileRead_Mod.GetSingleData(DataString, IPos, SepType, S, ErrFlag)
            CurveFitConstant(I) = S
        Next
        If JctSupportsTransientData Then TransientData(0).ParseDataSetData(DataString, IPos, True) : TransientData(1).ParseDataSetData(DataString, IPos, True)
    End Sub

    'Copies every field (public data and private state) from another object of the same type
    Protected Sub CopyFieldsFrom(ByVal Other As JunctionTypeBase)
        If Other Is Nothing OrElse Other.GetType() IsNot Me.GetType() Then Exit Sub
        Dim T As Type = Me.GetType()
        Do While T IsNot GetType(Object)
            For Each F As FieldInfo In T.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                Dim V As Object = F.GetValue(Other)
                If TypeOf V Is Array Then V = DirectCast(V, Array).Clone()
                If TypeOf V Is RawDataSet Then
                    Dim D As New RawDataSet
                    D.CopyMeFrom(DirectCast(V, RawDataSet))
                    V = D
                End If
                F.SetValue(Me, V)
            Next
            T = T.BaseType
        Loop
    End Sub

    'The object of this type that another junction holds
    Private Function SameTypeIn(ByVal Jct As JunctionCommon) As JunctionTypeBase
        For Each P As PropertyInfo In GetType(JunctionCommon).GetProperties()
            If P.PropertyType Is Me.GetType() AndAlso P.GetIndexParameters().Length = 0 Then Return TryCast(P.GetValue(Jct), JunctionTypeBase)
        Next
        Return Nothing
    End Function

    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
        Dim Parent As Integer = ParentJctIndex
        CopyFieldsFrom(SameTypeIn(OtherJct))
        ParentJctIndex = Parent
    End Sub

    Public Sub CopyMeFrom(ByVal Other As JunctionTypeBase)
        CopyFieldsFrom(Other)
    End Sub

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        If SlotNumber >= 0 And SlotNumber <= UBound(mvarDataOrigin) Then mvarDataOrigin(SlotNumber) = ScenarioName
    End Sub

    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        JctName = JctTypeName
        MaxNumPipes = If(NumJctTypePipes > 0, NumJctTypePipes, 25)
    End Sub

    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon) As String()
        'Lines from index 1, as FillPopUp reads them
        Dim Lines As New List(Of String) From {""}
        For Each Item As KeyValuePair(Of Integer, String) In MDItems
            Lines.Add(Item.Value & "= " & GetMDParameterValue(Parent, Item.Key))
        Next
        NumJctTypePopUpLines = Lines.Count - 1
        Return Lines.ToArray()
    End Function

    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon) As Boolean
        CommonControls.AddCheckBoxGridHeaderSection(GEGrid, JctTypeName & " Model", 0, 0, False, False)
        For Each Item As KeyValuePair(Of Integer, String) In MDItems
            CommonControls.AddCheckBoxGridRow(GEGrid, Item.Value, GetMDParameterValue(Parent, Item.Key), 0, Item.Key, "", False, "")
        Next
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        Return True
    End Function

    'Copies the rows ticked in the global edit grid; the whole type data goes with any tick
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        For I As Integer = 0 To GEGrid.Rows - 1
            If MDItems.ContainsKey(CInt(Val(GEGrid.RowData(I)))) AndAlso GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, I, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                Dim Parent As Integer = ParentJctIndex
                CopyFieldsFrom(SameTypeIn(SourceJct))
                ParentJctIndex = Parent
                Exit For
            End If
        Next
        Return False
    End Function

    Public Overridable Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
    End Sub

    Public Overridable Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
    End Sub

    'Takes the model data columns its type has in AllJctTypeObj, as each junction type's own
    'TransferMDSettings does, so its row of the Model Data table lies under the heading
    Public Sub TransferMDSettings()
        With AllJctTypeObj
            For Each MDSettings As JunctionTypeBase In {.JAreaChange, .JElbow, .JBranch, .JDeadEnd, .JGenComp, .JOrifice, .JScreen, .JSpray, .JValve, .JVenturi}
                If MDSettings Is Nothing OrElse MDSettings Is Me OrElse MDSettings.GetType IsNot Me.GetType Then Continue For
                ClearAllJctTypeMDParams()
                For I As Integer = 1 To MDSettings.NumMDParams
                    SetJctTypeMDParam(MDSettings.MDParam(I), True)
                Next
            Next
        End With
    End Sub

    Public Sub ShiftPipeValues(ByRef RemovedPipe As Integer)
    End Sub

    Public Sub UpdateRawDataRefs(ByRef OldName As String, ByRef NewName As String)
    End Sub

    Public Overridable ReadOnly Property TransientExists() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Sets LossMultiplierValue from the loss multiplier table (X a diameter) at the diameter of
    ''' the loss area, the base area over the junction's area ratio (JunctionCommon
    ''' UpdatePipeAreaForLoss calls it). Without a table or an area the multiplier is kept.
    ''' </summary>
    Public Overridable Sub UpdateLossFactor(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)
        Dim JctIndex As Integer = Math.Abs(ParentJctIndex)
        If JctIndex = 0 OrElse BaseAreaSqFt <= 0 OrElse LossMultipliers.NumDataPoints = 0 Then Exit Sub
        Dim DiamFt As Single = CSng(Math.Sqrt(4 * BaseAreaSqFt / JctObj(JctIndex).BaseAreaRatio / Math.PI))
        If UnitsExist(LossMultipliers.XUnits) Then DiamFt *= Convert_From_Feet(LossMultipliers.XUnits)
        LossMultiplierValue = LossMultipliers.GetInterpolatedValue(DiamFt, 1, True, False, 0)
        If LossMultiplierValue <= 0 Then LossMultiplierValue = 1
    End Sub

    'The type's first (0) and second (1) transient data sets; a type that keeps none has empty ones
    Public Overridable ReadOnly Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            Return mvarNoTransientData
        End Get
    End Property
    Private ReadOnly mvarNoTransientData As New RawDataSet

    ''' <summary>
    ''' The type's transient data as the input listing shows it; "" when neither data set varies.
    ''' </summary>
    Public Overridable Function GetTransientTextData() As String
        If Not (TransientData(0).YDataVaries(1) Or TransientData(1).YDataVaries(1)) Then Return ""
        Dim T As New System.Text.StringBuilder
        T.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")
        If DependentValuesArePercents() Then T.Append(vbCrLf).Append(vbTab).Append("Dependent values are a percent of steady-state values")
        For Idx As Integer = 0 To 1
            If TransientData(Idx).YDataVaries(1) Then
                If Idx = 1 Then T.Append(vbCrLf).Append(vbTab).Append("Second Transient")
                For P As Integer = 1 To TransientData(Idx).NumDataPoints
                    T.Append(vbCrLf).Append(vbTab).Append(ToSTR(TransientData(Idx).XValue(P))).Append(vbTab).Append(ToSTR(TransientData(Idx).YValue(P, 1)))
                Next
            End If
        Next
        Return T.ToString
    End Function
    Protected Overridable Function DependentValuesArePercents() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The type's own checkpoint values (JunctionCommon adds the common ones); the simple types
    ''' keep none between time steps.
    ''' </summary>
    Public Overridable Function BuildCheckpoint() As Checkpoint.CheckpointJctCommon
        Return New Checkpoint.CheckpointJctCommon
    End Function
    Public Overridable Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointJctCommon)
    End Sub

    ''' <summary>
    ''' Whether the initial transient input agrees with the steady-state input (SolveMod lists the
    ''' junctions where it does not, with ErrorMessage). A type that keeps no steady setpoint to
    ''' compare its transient data with always agrees.
    ''' </summary>
    Public Overridable Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ByVal ReturnIssuesOnly As Boolean = False) As Boolean
        ErrorMessage = ""
        Return True
    End Function

    'The type parameters a change (the Excel transfer sheet's, GetExcelParamForJctType) names, and
    'the members they change; a member's units are the member named with "Units" after it
    Private Shared ReadOnly ChangeMembers As New Dictionary(Of ComponentData.ChangeParamsEnum, String) From {
        {ComponentData.ChangeParamsEnum.prmJctVlvLossValue, "LossValueUser"}, {ComponentData.ChangeParamsEnum.prmJctOrificeLossValue, "LossValueUser"},
        {ComponentData.ChangeParamsEnum.prmJctAChangeLossValue, "LossValueUser"}, {ComponentData.ChangeParamsEnum.prmJctElbowLossValue, "LossValueUser"},
        {ComponentData.ChangeParamsEnum.prmJctGenCompLossValue, "LossValueUser"}, {ComponentData.ChangeParamsEnum.prmJctScreenLossValue, "LossValueUser"},
        {ComponentData.ChangeParamsEnum.prmJctSprayLossValue, "LossValueUser"}, {ComponentData.ChangeParamsEnum.prmJctVenturiLossValue, "LossValueUser"},
        {ComponentData.ChangeParamsEnum.prmJctVlvBackPres, "BackPressure"}, {ComponentData.ChangeParamsEnum.prmJctOrificeBackPres, "BackPressure"},
        {ComponentData.ChangeParamsEnum.prmJctVlvBackTemp, "BackTemperature"}, {ComponentData.ChangeParamsEnum.prmJctOrificeBackTemp, "BackTemperature"},
        {ComponentData.ChangeParamsEnum.prmJctVlvOpenPercentage, "PctOpen"}, {ComponentData.ChangeParamsEnum.prmJctVlvRestrictArea, "RestrictedArea"},
        {ComponentData.ChangeParamsEnum.prmJctOrificeAreaOrDiameter, "FlowArea"}, {ComponentData.ChangeParamsEnum.prmJctSprayFlowArea, "FlowArea"},
        {ComponentData.ChangeParamsEnum.prmJctVenturiFlowArea, "FlowArea"}, {ComponentData.ChangeParamsEnum.prmJctSprayExitPres, "ExitPressure"},
        {ComponentData.ChangeParamsEnum.prmJctSprayExitTemp, "ExitTemperature"}, {ComponentData.ChangeParamsEnum.prmJctSprayNumHoles, "SpargerHoles"},
        {ComponentData.ChangeParamsEnum.prmJctBranchImposedFlow, "BoundaryFlow"}, {ComponentData.ChangeParamsEnum.prmJctBranchImposedTemp, "BoundaryTemperature"},
        {ComponentData.ChangeParamsEnum.prmPipeOptLevel, "OptimizeFlag"}}

    ''' <summary>
    ''' Changes one of the type's parameters (a model change, as the Excel import makes them) and
    ''' returns how it went: a parameter the type has no member for is invalid, one whose units are
    ''' not set has none; the special condition is the junction's own.
    ''' </summary>
    Public Overridable Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum, ByRef ChangeCode As ComponentData.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As FileIO_Mod.APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum
        Dim Status As ComponentData.ChangeObjErrorEnum = ComponentData.ChangeObjErrorEnum.chngerrNone
        If PrameterID = ComponentData.ChangeParamsEnum.prmPipeSpecialCond Then Return Status
        Dim Name As String = Nothing
        Dim F As FieldInfo = If(ChangeMembers.TryGetValue(PrameterID, Name), Me.GetType().GetField(Name), Nothing)
        If F Is Nothing Then Return ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID
        Dim Units As FieldInfo = Me.GetType().GetField(Name & "Units")
        If Units IsNot Nothing AndAlso Not (NewUnitsParam Is Nothing OrElse NewUnitsParam = "None") Then Units.SetValue(Me, NewUnitsParam)
        If Units IsNot Nothing AndAlso Not UnitsExist(CStr(Units.GetValue(Me))) Then Return ComponentData.ChangeObjErrorEnum.chngerrParamNoUnits
        If F.FieldType Is GetType(Integer) Then
            Dim I As Integer = CInt(F.GetValue(Me))
            ChangeIntegerValue(ChangeCode, NewIntParam, I, Status)
            If Status = ComponentData.ChangeObjErrorEnum.chngerrNone Then F.SetValue(Me, I)
        Else
            Dim V As Single = CSng(F.GetValue(Me))
            ChangeSingleValue(ChangeCode, NewSingleParam, V, Status)
            If Status = ComponentData.ChangeObjErrorEnum.chngerrNone Then F.SetValue(Me, V)
        End If
        Return Status
    End Function

#End Region

End Class
