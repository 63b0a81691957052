' Holds a liquid accumulator junction's input data, its elasticity and initial volume each with a
' units string, and moves it between the saved text format, the edit grid, pop-up text, scenario
' comparison and the solver's run state. ParseJctTypeData reads the four comma-separated fields
' that BuildJctTypeData writes, and BuildJctTypeScenarioData walks those same four fields to
' compare a scenario string with its parent string. A 1-based list of selected model-data
' parameter IDs, taken from the private enum, drives the model-data grid header and row fillers,
' and it can be saved to and restored from a DynamicArray. JctConnectionsOK and JctPropertiesOK
' append named entries to a status list that GetPropertyDefinedString resets when passed -2 and
' then pages through. SetupTransientData turns the inputs into the run values FlowRateOut and
' VolumeFt3, which BuildCheckpoint and LoadCheckpoint save and restore.
Imports C1.Win.C1FlexGrid.Classic

Friend Class LiquidAccumulator

#Region "Enums"
#End Region

#Region "Component Values"
    ''' <summary>
    ''' FlowRateOut and VolumeFt3 are run state that SetupTransientData sets and the checkpoint
    ''' methods carry. The four fields after them are the stored input data, and a units value of
    ''' "None" marks a value as undefined.
    ''' </summary>
    Public FlowRateOut As Single
    Public VolumeFt3 As Single
    Public Elasticity As Single
    Public ElasticityUnits As String
    Public InitialVolume As Single
    Public InitialVolumeUnits As String
#End Region

#Region "Local Variable Declarations"

    ''' <summary>
    ''' Set to -1 by InitializeJctType and by ParseJctTypeData, and read or written through the
    ''' OptimizeFlag property.
    ''' </summary>
    Private mvarOptimizeFlag As Integer
    Private mvarNumMDParameters As Integer
    ''' <summary>
    ''' Holds the selected parameter IDs from index 1 up to mvarNumMDParameters, and index 0 is
    ''' never read. Every add, remove, reset and transfer keeps the array bound equal to the count,
    ''' except that ClearAllJctTypeMDParams leaves a bound of 1 with a count of 0.
    ''' </summary>
    Private mvarMDParameters() As Integer
    ''' <summary>
    ''' Snapshot of the selected parameter list, filled by MakeTempJctTypeMDSettings and read back
    ''' by ResetJctTypeMDToTempSettings.
    ''' </summary>
    Private mvarMDStore As DynamicArray
    ''' <summary>
    ''' These IDs serve as grid RowData values, as model-data parameter IDs and as dictionary keys.
    ''' FillJctTypeGrid writes the special condition ID as the literal 101, so that value must stay
    ''' in step with it.
    ''' </summary>
    Private Enum jctliqaccumlistItems
        jctliqaccumlistSpecialCondition = 101
        jctliqaccumlistElasticity = 102
        jctliqaccumlistInitialVolume = 103
    End Enum
#End Region

#Region "Global JctType Properties"
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean '       If true, reference pressure can be 1 or 2;  if false, only 2
    Public JctDirectionalType As Boolean '    'this junction type has a concept of hydraulic direction, that is always constant, but may be something other than the arbitrary flow direction in the model
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer '   'Number of entries per time output, usually deltas only
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    ''' <summary>
    ''' The constructor sets this to 25, and JctConnectionsOK uses it as the upper bound on
    ''' connected pipes.
    ''' </summary>
    Private mvarMaxNumPipes As Integer
    Private mvarTransientSpecialCondition As Integer

#End Region

#Region "Public Properties"
    Public NumJctTypePopUpLines As Integer
    ''' <summary>
    ''' Only indices 2 and 3 are written here, by SetDataOrigin.
    ''' </summary>
    Dim mvarDataOrigin(15) As String
    Dim mvarDataOriginDisplay(15) As String
    ''' <summary>
    ''' Together these three fields form the property status list. Each entry pairs a name with a
    ''' status, where 1 means defined and 0 means undefined, and the entries are stored 1-based in
    ''' the order the checks append them.
    ''' </summary>
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer

#End Region

#Region "Run-Specific Variables"
    ''' <summary>
    ''' The elasticity converted by SetupTransientData through ConvertPressure, so the value depends
    ''' on ElasticityUnits being a unit that call recognises.
    ''' </summary>
    Public ElasticityPSI As Single
#End Region

    Dim LoadFlag As Boolean


    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)

    End Sub

    Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)

        ' The Integer is narrowed to Boolean, so any nonzero value sets LoadFlag to True.
        LoadFlag = LoadFlagValue

    End Sub

    ''' <summary>
    ''' For each grid row whose column 1 box is checked, copies the matching value and its units
    ''' from SourceJct's liquid accumulator into this instance, so the data flows from the source
    ''' into this object. It returns True once any copy happens and stays False when no checked row
    ''' matches elasticity or initial volume.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim ChangeMade As Boolean

        With SourceJct.JLiquidAccumulator
            For i = 0 To GEGrid.Rows - 1
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, i, 1) = CellCheckedSettings.flexChecked Then
                    ' RowData holds the enum ID that FillJctTypeGrid attached to the row, and that
                    ' ID is how a checked row maps back to a field.
                    Select Case GEGrid.RowData(i)
                        Case jctliqaccumlistItems.jctliqaccumlistElasticity
                            Elasticity = .Elasticity
                            ElasticityUnits = .ElasticityUnits
                            CopyJctTypeDataFromGrid = True
                        Case jctliqaccumlistItems.jctliqaccumlistInitialVolume
                            InitialVolume = .InitialVolume
                            InitialVolumeUnits = .InitialVolumeUnits
                            CopyJctTypeDataFromGrid = True
                    End Select
                End If
            Next i
        End With

    End Function

    ''' <summary>
    ''' Builds the edit-grid section for this junction type. It first adjusts the rows already in
    ''' the grid, then adds the accumulator's own rows, then the "Optional" section filled by the
    ''' parent, and finally a special condition row.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim ValueString As String
        Dim SkipColumnLocal As Integer
        Dim ShadeRowLocal As Boolean
        Dim tSepChar As String

        If DecimalSymbol <> CommonStrings.GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Then
            tSepChar = CommonStrings.GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        Else
            tSepChar = CommonStrings.GetSepTypeCharacter(sepTypeEnum.septypeColon)
        End If

        ValueString = "Unspecified"

        'NOTE:  the two junctions share this code to fill the grid, so all junctions must support all variables in this code:
        With GEGrid
            ' The loop runs from the bottom up so that RemoveItem only shifts rows that have
            ' already been visited. The result is that the inlet elevation row is relabelled
            ' "Elevation" and the outlet elevation row is dropped.
            For i = .Rows - 1 To 0 Step -1
                If .Cell(CellPropertySettings.flexcpText, i, 3, 0, 0) = "Inlet Elevation" Then
                    .TextMatrix(i, 3) = "Elevation"
                ElseIf .Cell(CellPropertySettings.flexcpText, i, 3, 0, 0) = "Outlet Elevation" Then
                    .RemoveItem(i)
                End If
            Next i
        End With

        ShadeRowLocal = CommonControls.AddCheckBoxGridHeaderSection(GEGrid,
                                     "Liquid Accumulator", 0, 0, False, False)

        ' A value is shown with its display unit only when its units string exists. Otherwise the
        ' row shows "Unspecified", which keeps a number with no units from being displayed.
        If CommonStrings.UnitsExist(ElasticityUnits) Then
            ShadeRowLocal = CommonControls.AddCheckBoxGridRow(GEGrid, "Elasticity",
                                     CStr(Elasticity) & " " & GetCustomDisplayUnit(12, ElasticityUnits), 0,
                                     jctliqaccumlistItems.jctliqaccumlistElasticity, "", False, "")
        Else
            ShadeRowLocal = CommonControls.AddCheckBoxGridRow(GEGrid, "Elasticity", ValueString, 0,
                                     jctliqaccumlistItems.jctliqaccumlistElasticity, "", False, "")
        End If

        If CommonStrings.UnitsExist(InitialVolumeUnits) Then
            ShadeRowLocal = CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Volume",
                                     CStr(InitialVolume) & " " & GetCustomDisplayUnit(2, InitialVolumeUnits), 0,
                                     jctliqaccumlistItems.jctliqaccumlistInitialVolume, "", False, "")
        Else
            ShadeRowLocal = CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Volume", ValueString, 0,
                                     jctliqaccumlistItems.jctliqaccumlistInitialVolume, "", False, "")
        End If

        'Now add the check box section for Optional values:
        ShadeRowLocal = CommonControls.AddCheckBoxGridHeaderSection(GEGrid,
                                     "Optional", 0, 0, False, False)

        ' The common junction rows are added under the "Optional" header, after the accumulator
        ' rows.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

        ' A row is added only for SPECIAL_NONE and SPECIAL_IGNORE, so any other special condition
        ' value adds no special condition row.
        Select Case Parent.SpecialCondition
            Case SpecCondEnum.SPECIAL_NONE
                ShadeRowLocal = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition",
                                        "None", 0, 101, "", False, "")
            Case SpecCondEnum.SPECIAL_IGNORE
                ShadeRowLocal = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition",
                                        "Ignore", 0, 101, "", False, "")
        End Select

    End Function

    Public Function GetTransientTextData() As String
    End Function

    ''' <summary>
    ''' Besides storing the value, the setter pushes it to the owning junction in JctObj whenever
    ''' ParentJctIndex is positive. InitializeJctType sets it to -1 through this setter.
    ''' </summary>
    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)

            mvarTransientSpecialCondition = Value

            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If

        End Set
    End Property

    ''' <summary>
    ''' This is the default property, so an instance indexed as obj(i) returns the i-th selected
    ''' parameter ID. An index outside 1 to mvarNumMDParameters returns 0, and MDParamIndex returns
    ''' that same 0 to mean not selected.
    ''' </summary>
    Default Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get

            If EXE_Mode Then On Error Resume Next

            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If

        End Get
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property

    ''' <summary>
    ''' Reads a layout that starts with an integer special condition field before the same four
    ''' fields that ParseJctTypeData reads. IPos moves past all five fields.
    ''' </summary>
    Public Sub ParseJctTypeDataImp1(ByRef DataString As String, ByRef IPos As Integer,
                                 ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean,
                                 ByRef ErrFlag As Integer)

        If EXE_Mode Then On Error Resume Next

        ' tempCount receives the special condition field and is then discarded, so reading it only
        ' moves IPos forward.
        Dim tempCount As Integer

        'Read Special Condition
        GetIntegerData(DataString, IPos, SepType, tempCount, ErrFlag)

        'Read Elasticity
        GetSingleData(DataString, IPos, SepType, Elasticity, ErrFlag)
        GetStringData(DataString, IPos, SepType, ElasticityUnits, ErrFlag, True)

        'Read Initial Volume
        GetSingleData(DataString, IPos, SepType, InitialVolume, ErrFlag)
        GetStringData(DataString, IPos, SepType, InitialVolumeUnits, ErrFlag, True)

    End Sub

    ''' <summary>
    ''' Derives the run state from the inputs, and must run before any transient values are used.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)

        ElasticityPSI = ConvertPressure(Elasticity, ElasticityUnits, "", -1!)
        ' The input volume is multiplied by the factor Convert_To_Feet_Cubed returns for its
        ' units. For example, if that factor were 2, an initial volume of 10 would give a
        ' VolumeFt3 of 20.
        VolumeFt3 = InitialVolume * Convert_To_Feet_Cubed(InitialVolumeUnits)
        ' Each run starts with no outflow, and LoadCheckpoint can later overwrite this value.
        FlowRateOut = 0! '   'cfs

    End Sub
    ''' <summary>
    ''' Returns InString unchanged, because this type has no non-custom data to strip.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String

        If EXE_Mode Then On Error Resume Next

        RemoveNonCustomData = InString
    End Function

    ''' <summary>
    ''' Implements a paged protocol on PrevLineNumber. A value of -2 clears the list. Any other
    ''' negative value returns in PrevLineNumber the count of entries whose status equals
    ''' ReturnStatus, where 2 matches all. A value of zero or more returns the next matching entry
    ''' after that index and sets PrevLineNumber to its index, or sets it to 0 with an empty string
    ''' once no match remains.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean,
                               ByRef DefinedString As String)

        'Returns either definition strings or property defined = true/false by requested status

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        ' This reset must come before JctConnectionsOK and JctPropertiesOK append entries, because
        ' it is the only place the arrays are sized, to 16 slots from 0 to 15.
        If PrevLineNumber = -2 Then    'New call, so set up strings
            'Note ReturnStatus could be "Defined" or "Not Defined" - if we are only getting the definition strings, then
            'set the return status to "don't care" (2)
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(15)
            ReDim mvarPropDefStatus(15)
        Else

            ' Both the counting call and a start value of 0 begin the scan at entry 1.
            If PrevLineNumber < 0 Then
                i = 1
            Else
                i = PrevLineNumber + 1
            End If

            If i > mvarNumPropDefs Then
                PrevLineNumber = 0
                DefinedString = ""
            Else
                j = 0
                For k = i To mvarNumPropDefs
                    ' A worked case: with statuses (1, 0, 1), ReturnStatus 1 and PrevLineNumber 0,
                    ' the scan returns entry 1 and then entry 3. The next call starts at 4, which
                    ' is above the count, so it returns 0 with an empty string.
                    If mvarPropDefStatus(k) = ReturnStatus Or ReturnStatus = 2 Then
                        ' When counting, the loop does not exit, so j tallies every match from
                        ' entry 1 to the end.
                        If PrevLineNumber < 0 Then  'getting number of statuses
                            j = j + 1
                        Else
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(k)
                            Else
                                If mvarPropDefStatus(k) = 0 Then
                                    DefinedString = mvarPropDefString(k) & " = Undefined"
                                Else
                                    DefinedString = mvarPropDefString(k) & " = Defined"
                                End If
                            End If
                            PrevLineNumber = k
                            Exit For
                        End If
                    Else
                        ' This handles the case where the last entry does not match, so the pager
                        ' still reports the end. For example, statuses (1, 0) with ReturnStatus 1
                        ' and PrevLineNumber 1 give 0 with an empty string.
                        If k = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next k
                ' Only a counting call reaches here still negative, and in that call the tally is
                ' returned through PrevLineNumber.
                If PrevLineNumber < 0 Then
                    PrevLineNumber = j
                    DefinedString = ""
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The slot numbers follow the field order of BuildJctTypeScenarioData. Slots 1 and 2, the
    ''' elasticity value and its units, share origin index 2. Slots 3 and 4, the volume and its
    ''' units, share index 3.
    ''' </summary>
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        If EXE_Mode Then On Error Resume Next

        Select Case SlotNumber
            Case 1, 2
                mvarDataOrigin(2) = ScenarioName
            Case 3, 4
                mvarDataOrigin(3) = ScenarioName
        End Select

    End Sub

    ''' <summary>
    ''' Either discards the snapshot, or replaces the current selection with the snapshot by
    ''' clearing the list and re-adding each stored ID in its stored order. Restoring expects
    ''' MakeTempJctTypeMDSettings to have filled mvarMDStore first.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        If ClearTempOnly Then
            mvarMDStore = Nothing
        Else
            'Clear the out array and transfer from mvarMDStore to mvarMDParameters
            ClearAllJctTypeMDParams()
            With mvarMDStore
                For i = 1 To .NumElements
                    ' Each ID is added through SetJctTypeMDParam, which skips IDs that are already
                    ' present.
                    SetJctTypeMDParam(.Element(i), True)
                Next i
            End With
        End If

    End Sub

    ''' <summary>
    ''' Copies the selected IDs, in order, into a fresh DynamicArray so that a later
    ''' ResetJctTypeMDToTempSettings can bring them back.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        mvarMDStore = Nothing

        mvarMDStore = New DynamicArray
        With mvarMDStore
            For i = 1 To mvarNumMDParameters
                .AddElement(mvarMDParameters(i), -1)
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Empties the selection. Later adds grow the array from here with ReDim Preserve.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()

        If EXE_Mode Then On Error Resume Next

        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)

    End Sub


    ''' <summary>
    ''' Adds two header columns for a parameter, one for the value and one for its units, and
    ''' advances the caller's GridCol by 2 through ByRef. Any other ParamNum adds nothing and leaves
    ''' GridCol unchanged.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)

        If EXE_Mode Then On Error Resume Next

        With LocalGrid
            'setting up header
            Select Case ParamNum
                Case jctliqaccumlistItems.jctliqaccumlistElasticity
                    GridCol += 1
                    .Col = GridCol
                    .Text = "Elasticity"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol += 1
                    .Col = GridCol
                    .Text = "Elasticity" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctliqaccumlistItems.jctliqaccumlistInitialVolume
                    GridCol += 1
                    .Col = GridCol
                    .Text = "Initial" & vbCrLf & "Volume"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol += 1
                    .Col = GridCol
                    .Text = "Initial Volume" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Appends two tab-led cells for a parameter, in step with the two header columns from
    ''' LoadJctTypeMDHeader. When the units do not exist, two empty cells are appended so that later
    ''' columns stay aligned.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)

        If EXE_Mode Then On Error Resume Next

        'newly combining two related rows to be side by side
        'using clipboard function to load string of tab-separated values
        Select Case ParamNum
            Case jctliqaccumlistItems.jctliqaccumlistElasticity
                If CommonStrings.UnitsExist(ElasticityUnits) Then
                    ClipSB.Append(vbTab & CStr(Elasticity))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(12, ElasticityUnits).Trim)
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case jctliqaccumlistItems.jctliqaccumlistInitialVolume
                If CommonStrings.UnitsExist(InitialVolumeUnits) Then
                    ClipSB.Append(vbTab & CStr(InitialVolume))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(2, InitialVolumeUnits).Trim)
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Returns the value and its trimmed display unit, or "Undefined" when the units do not exist.
    ''' Any other ID, including the special condition ID, leaves the result unset.
    ''' </summary>
    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon,
                                       ByVal ModelDataID As Integer) As String

        Select Case ModelDataID
            Case jctliqaccumlistItems.jctliqaccumlistElasticity
                If CommonStrings.UnitsExist(ElasticityUnits) Then
                    GetMDParameterValue = CStr(Elasticity) & " " & GetCustomDisplayUnit(12, ElasticityUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case jctliqaccumlistItems.jctliqaccumlistInitialVolume
                If CommonStrings.UnitsExist(InitialVolumeUnits) Then
                    GetMDParameterValue = CStr(InitialVolume) & " " & GetCustomDisplayUnit(2, InitialVolumeUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If
        End Select

    End Function

    Public Function GetCustomHeader() As String

        GetCustomHeader = "[Liquid Accumulator List]"

    End Function

    ''' <summary>
    ''' Reads, in order, the elasticity value, its units, the volume and its units, which is the
    ''' exact layout BuildJctTypeData writes. Each read moves IPos forward, and problems are
    ''' reported through ErrFlag.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean,
                                 ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0!)
        If EXE_Mode Then On Error Resume Next

        'Read Elasticity
        GetSingleData(DataString, IPos, SepType, Elasticity, ErrFlag)
        GetStringData(DataString, IPos, SepType, ElasticityUnits, ErrFlag, True)

        'Read Initial Volume
        GetSingleData(DataString, IPos, SepType, InitialVolume, ErrFlag)
        ' A special condition of -1 on the owning junction is treated as unset and replaced with
        ' SPECIAL_NONE.
        GetStringData(DataString, IPos, SepType, InitialVolumeUnits, ErrFlag, True)

        'Set an undefined Special Condition to None
        If ParentJctIndex > 0 Then If JctObj(ParentJctIndex).SpecialCondition = -1 Then JctObj(ParentJctIndex).SpecialCondition = SpecCondEnum.SPECIAL_NONE

        mvarOptimizeFlag = -1

    End Sub

    ''' <summary>
    ''' Resets the type to its blank state and hands the type name and pipe limit back through the
    ''' ByRef parameters.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)

        If EXE_Mode Then On Error Resume Next

        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes

        SpcCond = SpecCondEnum.SPECIAL_NONE
        ' Setting "None" marks both values undefined, so JctPropertiesOK fails until each value is
        ' given real units.
        ElasticityUnits = "None"
        InitialVolumeUnits = "None"

        mvarOptimizeFlag = -1
        ' Assigning through the property also pushes the -1 to the owning junction once
        ' ParentJctIndex is positive.
        TransientSpecialCondition = -1
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = False
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = False
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = False
        JctDirectionalType = False
        NumTransientOutput = 1
        NumTransientDataTypes = 0

    End Sub
    ''' <summary>
    ''' Each field is written with a leading comma, so the result looks like ",E,EU,V,VU" and is
    ''' meant to be appended after other junction data. CDecimalWrite is applied to the two numbers.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String

        If EXE_Mode Then On Error Resume Next
        BuildJctTypeData = ""

        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(CStr(Elasticity))
        BuildJctTypeData = BuildJctTypeData & "," & ElasticityUnits.Trim
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(CStr(InitialVolume))
        BuildJctTypeData = BuildJctTypeData & "," & InitialVolumeUnits.Trim

    End Function

    ''' <summary>
    ''' Builds pop-up text lines stored from index 1 and sets NumJctTypePopUpLines to the count.
    ''' Defined values and the Ignore condition are always listed, while undefined values and the
    ''' None condition are added only when TypeFlag is 2.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon)

        'If TypeFlag = 1 then fill only the branches defined in this kind of junction
        'If TypeFlag = 2 then fill all branches not defined in this kind of junction

        If EXE_Mode Then On Error Resume Next

        Dim ValueString As String
        Dim MaxOptionNumber As Integer
        Dim NumOptions As Integer
        ' The array has 21 slots, from 0 to 20, and slot 0 stays empty. For example, with the None
        ' condition, defined elasticity and undefined volume, TypeFlag 1 gives one line and
        ' TypeFlag 2 gives three.
        Dim OptionArray(20) As String

        ValueString = "Unspecified"
        MaxOptionNumber = 20

        NumOptions = 0

        'NOTE:  the two junctions share this code to fill the grid, so all junctions must support all variables in this code:
        Select Case Parent.SpecialCondition
            Case SpecCondEnum.SPECIAL_NONE
                If TypeFlag = 2 Then
                    NumOptions = NumOptions + 1
                    OptionArray(NumOptions) = "Special Condition: None"
                End If
            Case SpecCondEnum.SPECIAL_IGNORE
                NumOptions = NumOptions + 1
                OptionArray(NumOptions) = "Special Condition: Ignore"
        End Select

        If CommonStrings.UnitsExist(ElasticityUnits) Then
            NumOptions = NumOptions + 1
            OptionArray(NumOptions) = "Elasticity = " & CStr(Elasticity) & " " & GetCustomDisplayUnit(12, ElasticityUnits)
        Else
            If TypeFlag = 2 Then
                NumOptions = NumOptions + 1
                OptionArray(NumOptions) = "Elasticity = None"
            End If
        End If
        If CommonStrings.UnitsExist(InitialVolumeUnits) Then
            NumOptions = NumOptions + 1
            OptionArray(NumOptions) = "Initial Volume = " & CStr(InitialVolume) & " " & GetCustomDisplayUnit(2, InitialVolumeUnits)
        Else
            If TypeFlag = 2 Then
                NumOptions = NumOptions + 1
                OptionArray(NumOptions) = "Initial Volume = None"
            End If
        End If
        NumJctTypePopUpLines = NumOptions

        ' The whole array is returned, including its unused slots, so callers need
        ' NumJctTypePopUpLines to know how many lines are real.
        Return OptionArray

    End Function

    ''' <summary>
    ''' Adds the three parameter IDs with their display names. Dictionary.Add throws on a key that
    ''' is already present, so the dictionary passed in must not already hold these IDs.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))

        If EXE_Mode Then On Error Resume Next

        With LocalDictionary
            .Add(jctliqaccumlistItems.jctliqaccumlistSpecialCondition, "Special Condition")
            .Add(jctliqaccumlistItems.jctliqaccumlistElasticity, "Elasticity")
            .Add(jctliqaccumlistItems.jctliqaccumlistInitialVolume, "Initial Volume")
        End With

    End Sub

    ''' <summary>
    ''' A parameter counts as selected when MDParamIndex finds it, since any position found is 1 or
    ''' higher.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean

        JctTypeMDParamIsSelected = (MDParamIndex(iMDParam) > 0)

    End Function

    ''' <summary>
    ''' Checks each list item whose Value is a selected parameter ID and unchecks the rest.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)

        With LocalList
            For iListItems As Integer = 0 To .AFTList.Count - 1

                .SetItemChecked(iListItems, JctTypeMDParamIsSelected(.AFTList(iListItems).Value))

            Next
        End With

    End Sub

    ''' <summary>
    ''' Adding an ID that is already present, or removing one that is absent, changes nothing, so
    ''' the list never holds duplicates.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim j As Integer
        Dim Index As Integer

        Index = MDParamIndex(Param)
        If Selected And Index = 0 Then
            'add element
            mvarNumMDParameters = mvarNumMDParameters + 1
            ' New IDs are appended at the end, so the selection keeps the order in which IDs were
            ' added.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param

        ElseIf Selected = False And Index > 0 Then
            'remove element
            For i = Index + 1 To mvarNumMDParameters
                ' Later entries shift down one slot to close the gap. For example, removing 103
                ' from (102, 103, 101) leaves (102, 101).
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub

    ''' <summary>
    ''' Performs a linear search for the first position of Param in the selected list, and returns 0
    ''' when Param is absent.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        MDParamIndex = 0
        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                MDParamIndex = i
                Exit For
            End If
        Next i

    End Function

    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)

        If EXE_Mode Then On Error Resume Next

        ' Only a junction whose type is 23, the same index the constructor uses for JctTypeName,
        ' has its four input fields copied. Otherwise nothing changes.
        If OtherJct.JctType = 23 Then
            With OtherJct.JLiquidAccumulator
                Elasticity = .Elasticity
                ElasticityUnits = .ElasticityUnits
                InitialVolume = .InitialVolume
                InitialVolumeUnits = .InitialVolumeUnits
            End With
        End If

    End Sub

    ''' <summary>
    ''' Requires between 1 and mvarMaxNumPipes connected pipes, which is 25 as set in the
    ''' constructor.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean

        JctConnectionsOK = True

        If Parent.NumberOfPipes < 1 Or Parent.NumberOfPipes > mvarMaxNumPipes Then
            JctConnectionsOK = False
        End If

        ' Keeps NumJctTypePipes in step with the parent's actual pipe count whatever the check's
        ' outcome.
        If NumJctTypePipes <> Parent.NumberOfPipes Then
            NumJctTypePipes = Parent.NumberOfPipes
        End If

        ' Appends a "Pipe Connections" entry to the status list, which relies on
        ' GetPropertyDefinedString having sized the arrays with a -2 call.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If JctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If

    End Function

    ''' <summary>
    ''' Appends one status entry for each of the two inputs, and returns False if either still has
    ''' the units "None".
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        JctPropertiesOK = True

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Surge Tank Elasticity"
        ' Undefined is tested by the literal "None" that InitializeJctType sets, not by
        ' UnitsExist.
        If ElasticityUnits = "None" Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Initial Volume"
        If InitialVolumeUnits = "None" Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

    End Function

    ''' <summary>
    ''' Builds the default parameter list by placing this type's two IDs after the first NumBefore
    ''' common IDs, followed by the remaining NumAfter. For example, with NumBefore 3 and NumAfter 2
    ''' the list has 7 entries: common 1 to 3, then 102 and 103, then common 4 and 5.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)

        If EXE_Mode Then On Error Resume Next


        Dim i As Integer
        Dim NewParams As Integer

        ' Only the elasticity and volume IDs are added, so the special condition ID is not part of
        ' the defaults.
        NewParams = 2

        mvarNumMDParameters = NumBefore + NewParams + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)

        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i

        '    'New Values:
        mvarMDParameters(NumBefore + 1) = jctliqaccumlistItems.jctliqaccumlistElasticity
        mvarMDParameters(NumBefore + 2) = jctliqaccumlistItems.jctliqaccumlistInitialVolume

        For i = 1 To NumAfter
            mvarMDParameters(NumBefore + NewParams + i) = CommonArray(NumBefore + i)
        Next i

    End Sub

    'function called during save operations, to record deltas
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String,
                                   ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String,
                                   ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum,
                                   Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1,
                                   Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0,
                                   Optional ByRef ParentDataVer As Integer = 0
                                   ) As String

        If EXE_Mode Then On Error Resume Next

        Dim OutString As String = ""

        Dim DString As String, SString As String
        Dim DLength As Integer, SLength As Integer
        Dim CompRes As datasourceEnum
        Dim i As Integer

        ' Four passes cover the four fields written by BuildJctTypeData, in the same order. Both
        ' strings advance one field per pass through IPos and ParentPos.
        For i = 1 To 4

            ' SLength and DLength receive the field lengths for CompareDataString, which builds
            ' OutString from the two values.
            GetStringData(ScenarioString, IPos, SepType, SString, SLength, True)
            GetStringData(ParentString, ParentPos, SepType, DString, DLength, True)

            CompareDataString(ActionType, OutString, SString, DString, CompRes,
                              JctTypeDataSource, SLength, DLength, 0)

            ' When ActionType is 4, a field whose value came from the scenario is tagged with
            ' ScenarioName through SetDataOrigin, using the field's position as the slot.
            If ActionType = 4 Then
                If CompRes = datasourceEnum.datasourceScenario Then _
                SetDataOrigin(i, ScenarioName)
            End If

        Next i

        Return OutString

    End Function

    ''' <summary>
    ''' Replaces this instance's selection with the one held by AllJctTypeObj's liquid accumulator,
    ''' reading each ID through that object's default MDParam property.
    ''' </summary>
    Public Sub TransferMDSettings()

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        With AllJctTypeObj.JLiquidAccumulator
            mvarNumMDParameters = .NumMDParams

            ReDim mvarMDParameters(mvarNumMDParameters)
            For i = 1 To mvarNumMDParameters
                mvarMDParameters(i) = .MDParam(i)
            Next i
        End With

    End Sub

    Public Sub TransferNonCustomJctType(ByRef CustJct As CustomJct)

        If EXE_Mode Then On Error Resume Next

    End Sub

    ''' <summary>
    ''' Runs from New and sets the type name, the pipe limit of 25 and version 8, starting with an
    ''' empty parameter selection.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        JctTypeName = JunctionTypeText(23)
        mvarMaxNumPipes = 25

        mvarNumMDParameters = 0

        JctTypeVerNum = 8

    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()

        mvarMDStore = Nothing

    End Sub

    ''' <summary>
    ''' Returns the parameter ID unchanged, since this type's IDs need no mapping.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer


        ConvertI4MDParam = OldI4Param

    End Function


    ''' <summary>
    ''' Validates or applies one change for this junction type. For the two value parameters, the
    ''' units are settled first and then ChangeSingleValue applies ChangeCode to a temporary copy.
    ''' Only a result greater than 0 is stored, and any other result gives chngerrParamValueInvalid.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum,
                                  ByRef ChangeCode As ComponentData.ChangeCodeEnum,
                                  ByRef NewSingleParam As Single,
                                  ByRef NewIntParam As Integer, ByRef NewStringParam As String,
                                  Optional ByVal SetInfo As APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum

        If EXE_Mode Then On Error Resume Next

        Dim tSingleParam As Single
        Dim tIntParam As Integer

        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID

            Case ChangeParamsEnum.prmPipeSpecialCond
                tIntParam = NewIntParam
                Select Case tIntParam
                    ' Only the special condition values 0 and 5 are accepted. This case only
                    ' validates the value and does not store it.
                    Case 0, 5
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
                    Case Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End Select

            Case ChangeParamsEnum.prmJctLiquidAccInitialVolume
                ' When no units are given, or the units are "None", existing units are kept. When
                ' no valid units exist, the solver's units for category index 2 are used, the same
                ' index GetCustomDisplayUnit uses for the volume.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(InitialVolumeUnits) Then
                        InitialVolumeUnits = SolverUnits(2)
                    End If
                Else
                    InitialVolumeUnits = NewUnitsParam
                End If
                tSingleParam = InitialVolume
                ChangeSingleValue(ChangeCode, NewSingleParam, tSingleParam,
                                  ChangeJctSpecificParams)
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    ' Zero and negative results are rejected, so a stored volume is always
                    ' positive after this path.
                    If tSingleParam > 0 Then
                        InitialVolume = tSingleParam
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            ' Elasticity units are settled as the initial volume's are, with SolverUnits(12) if
            ' none exist.
            Case ChangeParamsEnum.prmJctLiquidAccElasticity
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(ElasticityUnits) Then
                        ElasticityUnits = SolverUnits(12)
                    End If
                Else
                    ElasticityUnits = NewUnitsParam
                End If
                tSingleParam = Elasticity
                ChangeSingleValue(ChangeCode, NewSingleParam, tSingleParam,
                                  ChangeJctSpecificParams)
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    If tSingleParam > 0 Then
                        Elasticity = tSingleParam
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case Else
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID

        End Select


    End Function

    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)

            If EXE_Mode Then On Error Resume Next

            mvarOptimizeFlag = Value

        End Set
    End Property

    ''' <summary>
    ''' Captures only the run state, FlowRateOut and VolumeFt3, and the input fields are not
    ''' included.
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointLiquidAccumulator

        BuildCheckpoint = New Checkpoint.CheckpointLiquidAccumulator

        BuildCheckpoint.FlowRateOut = FlowRateOut
        BuildCheckpoint.VolumeFt3 = VolumeFt3

    End Function

    Public Sub LoadCheckpoint(Chk As Checkpoint.CheckpointLiquidAccumulator)

        FlowRateOut = Chk.FlowRateOut
        VolumeFt3 = Chk.VolumeFt3

    End Sub

    ''' <summary>
    ''' The dictionary is built on first use and the same instance is returned on later calls,
    ''' mapping each of the two supported special conditions to its display text.
    ''' </summary>
    Public ReadOnly Property SpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
        Get
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_NONE, "None")
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_IGNORE, "Ignore Liquid Accumulator")
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property

    Dim mvarSpecialConditionOptions As Dictionary(Of SpecCondEnum, String)

End Class
