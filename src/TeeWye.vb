' Holds the settings of one tee or wye junction in a pipe network: its type, angle, rotation, loss
' type, transient K option and sizing flag. It writes them to comma-separated strings and reads
' them back, and it shows them in edit grids, pop-ups and model-data report columns. It also keeps
' the user's list of selected model-data parameters, with a snapshot that can be restored after a
' single run. During a transient solve, the flow-split routines keep per-time-step flows and K
' factors for the three pipes in a ring of MaxNumSplits slots, which are used to average, limit or
' freeze K. The junction and its pipes are reached through ParentJctIndex in JctObj and PipeObj.
' InitializeFlowSplitParams(False) must run before anything is stored, and
' GetPropertyDefinedString(-2) must run before JctConnectionsOK.
Option Strict Off
Option Explicit On
Imports System.Text
Imports C1.Win.C1FlexGrid.Classic

Friend Class TeeWye

    ''' <summary>
    ''' The values 101 to 108 act as one set of IDs across the class: grid RowData tags, entries in
    ''' mvarMDParameters, pop-up ListData and dictionary keys. Changing a value breaks all of those
    ''' lookups together, including lists that were saved earlier.
    ''' </summary>
    Private Enum jctteewyelistItems
        jctteewyelistSpecialCondition = 101
        jctteewyelistType = 102
        jctteewyelistAngle = 103
        jctteewyelistRotation = 104
        jctteewyelistLossType = 105
        jctteewyelistOptFlag = 106
        jctteewyelistCostDBDesc = 107
        jctteewyelistTransKCalc = 108
    End Enum

    ''' <summary>
    ''' By declaration order AutoArrange is 0 and UserArrange is 1. BuildJctTypeData writes this
    ''' number, and ParseJctTypeData falls back to UserArrange when it can't read one.
    ''' </summary>
    Friend Enum arrangementMode
        AutoArrange
        UserArrange
    End Enum

    ''' <summary>
    ''' Slots 1 to 3 hold the resistance that TransientUpdate_Impulse last computed for the
    ''' junction's first, second and third pipe. Slot 0 is never written, and the Resistance
    ''' property reads with the same 1-based index.
    ''' </summary>
    Private mvarResistance(3) As Single

    ''' <summary>
    ''' Number of ring slots that hold data, from 0 up to MaxNumSplits. The averaging functions
    ''' divide by it, so it must never exceed the slots actually filled.
    ''' </summary>
    Private mvarNumSplitsStored As Integer
    'flow splitter logic storage--supports 'average flowsplit' and 'average K' transient options.
    Private MaxNumSplits As Integer
    ''' <summary>
    ''' Ring position of the slot being filled. It is 0 until the first store, then cycles through 1
    ''' to MaxNumSplits.
    ''' </summary>
    Private mvarSplitPointer As Integer
    ''' <summary>
    ''' All of these arrays are indexed by ring slot, so one slot across TimeStep, Pattern, Flow, K
    ''' and DP describes a single time step. They are all sized together in
    ''' InitializeFlowSplitParams.
    ''' </summary>
    Private mvarFlowSplitTimeStep() As Long
    Private mvarPattern() As Integer
    Private mvarFlowSplitFlow1() As Double
    Private mvarFlowSplitFlow2() As Double
    Private mvarFlowSplitFlow3() As Double
    Private mvarFlowSplitK1() As Single
    Private mvarFlowSplitK2() As Single
    Private mvarFlowSplitK3() As Single
    Private mvarFlowSplitDP1() As Single
    Private mvarFlowSplitDP2() As Single
    Private mvarFlowSplitDP3() As Single

    'inherently characteristics of jct type...
    Public TYType As Integer
    Public Angle As Integer
    Public Rotation As Integer
    Public LossType As Integer
    ''' <summary>
    ''' A value of -1 makes ChangeJctSpecificParams reject any change. Display code compares the
    ''' other values with PipeOptLevelEnum members, and anything unmatched is shown as None.
    ''' </summary>
    Private mvarOptimizeFlag As Integer
    Public JctCostDBDesc As String
    Public TransKFactorCalcType As ComponentData.TransTeeOptEnum
    Public MaxKValue As Single

    ''' <summary>
    ''' Count of the selected model-data parameter IDs held in mvarMDParameters at indexes 1 to this
    ''' count; index 0 is not used.
    ''' </summary>
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    'Temporary storage i.e., what was here before test single run performed.
    Private mvarMDStore As CodeBase.DynamicArray

    'attributes that define the junction--basic definition of jct type...
    'spec-defined...
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean 'not positive this is needed....
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    ''' <summary>
    ''' Index of the owning junction in the global JctObj. The transient and flow-split routines use
    ''' it to find the junction's pipes. A value of 0 or less makes TransientSpecialCondition skip
    ''' mirroring its value to a parent.
    ''' </summary>
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    Private mvarMaxNumPipes As Integer
    Private mvarTransientSpecialCondition As Integer
    Public DiagramArrangementMode As arrangementMode
    Public DiagramFlipped As Boolean

    Public ResistanceDataExists As Boolean

    Private mvarDataOrigin(10) As String
    Private mvarDataOriginDisplay(10) As String
    ''' <summary>
    ''' Count of the entries in mvarPropDefString and mvarPropDefStatus, used 1-based.
    ''' JctConnectionsOK appends entries and GetPropertyDefinedString walks them; status 1 means
    ''' defined and 0 undefined.
    ''' </summary>
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    Public NumJctTypePopUpLines As Integer 'For one-time use during pop-up window...

    Private mvarSpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)

    ''' <summary>
    ''' Copies into this instance only the settings whose row is checked in column 1, taking the
    ''' values from SourceJct's TeeWye. Rows are matched by the RowData IDs that FillJctTypeGrid
    ''' assigned. Both the transient K row and the maximum K row carry the TransKCalc ID, so
    ''' checking either one copies TransKFactorCalcType and MaxKValue together. Rows whose ID
    ''' matches no case, such as rotation or the cost library, copy nothing.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        'Used by JType Edit.
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer, ReturnFlag As Boolean
        Dim LocalJctTee As TeeWye

        ReturnFlag = False
        LocalJctTee = SourceJct.JTeeWye
        With GEGrid
            For I = 0 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, I, 1) = CellCheckedSettings.flexChecked Then
                    ' RowData holds the ID that was passed when the row was added. Header rows and
                    ' common junction rows don't match any case here.
                    Select Case .RowData(I)
                        Case jctteewyelistItems.jctteewyelistType
                            TYType = LocalJctTee.TYType
                        Case jctteewyelistItems.jctteewyelistAngle
                            Angle = LocalJctTee.Angle
                        Case jctteewyelistItems.jctteewyelistLossType
                            LossType = LocalJctTee.LossType
                        Case jctteewyelistItems.jctteewyelistTransKCalc
                            TransKFactorCalcType = LocalJctTee.TransKFactorCalcType
                            MaxKValue = LocalJctTee.MaxKValue
                        Case jctteewyelistItems.jctteewyelistOptFlag
                            OptimizeFlag = LocalJctTee.OptimizeFlag
                    End Select
                End If
            Next I
        End With
        Return ReturnFlag
    End Function

    ''' <summary>
    ''' Adds the tee/wye rows to the Edit Jct Type grid after the common elevation rows are
    ''' adjusted. Each row is added with an enum ID, which CopyJctTypeDataFromGrid later reads from
    ''' RowData to decide what to copy. The order is fixed: model header, type, angle and loss type,
    ''' then the Optional header, the common junction rows and the transient K rows.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)
        'this routine is used to fill the Junction Grid for 'Edit jct type'
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer, CellText As String = "Unspecified"
        Dim TempVal As Boolean, TempRet As Boolean

        'Remove elev edit grid rows...
        With GEGrid
            ' Walks from the last row up so that RemoveItem never shifts a row not yet visited.
            ' The inlet elevation row is renamed to plain Elevation and the outlet elevation row
            ' is removed, which leaves one elevation row.
            For I = .Rows - 1 To 0 Step -1
                If .Cell(CellPropertySettings.flexcpText, I, 3) = "Inlet Elevation" Then
                    .TextMatrix(I, 3) = "Elevation"
                ElseIf .Cell(CellPropertySettings.flexcpText, I, 3) = "Outlet Elevation" Then
                    .RemoveItem(I)
                End If
            Next I
        End With

        TempRet = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Tee/Wye Model", 0, 0, False, False)
        ' TYType 0 to 3 each have a label; any other value adds no Type row.
        Select Case TYType
            Case 0
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Type", "Tee - Sharp, Straight Run", 0, jctteewyelistItems.jctteewyelistType, "", False, "")
            Case 1
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Type", "Tee - Rounded, Straight Run", 0, jctteewyelistItems.jctteewyelistType, "", False, "")
            Case 2
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Type", "Tee - Sharp Area Change Run", 0, jctteewyelistItems.jctteewyelistType, "", False, "")
            Case 3
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Type", "Symmetrical Wye", 0, jctteewyelistItems.jctteewyelistType, "", False, "")
        End Select
        ' The angle row appears only for a positive angle, so 0 or a negative value leaves it out.
        If Angle > 0 Then
            TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Angle", ToSTR(Angle) & " degrees", 0, jctteewyelistItems.jctteewyelistAngle, "", False, "")
        End If

        ' LossType 2 is simple (no loss), 1 is detailed and 0 has a label of its own. Any other
        ' value adds no Loss Type row.
        Select Case LossType
            Case 2
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Loss Type", "Simple (no loss)", 0, jctteewyelistItems.jctteewyelistLossType, "", False, "")
            Case 0
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Loss Type", "Fathom 2.0 (post-loss)", 0, jctteewyelistItems.jctteewyelistLossType, "", False, "")
            Case 1
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Loss Type", "Detailed", 0, jctteewyelistItems.jctteewyelistLossType, "", False, "")
        End Select

        TempRet = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)
        ' The common junction rows are placed under the Optional header before the transient K
        ' rows, so the transient rows always follow them.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)


        Select Case TransKFactorCalcType
            Case ComponentData.TransTeeOptEnum.transteeNone
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient K Factor", "Calculated", 0, jctteewyelistItems.jctteewyelistTransKCalc, "", False, "")
            Case ComponentData.TransTeeOptEnum.transteeLimitK
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient K Factor", "Calculated but Limited", 0, jctteewyelistItems.jctteewyelistTransKCalc, "", False, "")
            Case ComponentData.TransTeeOptEnum.transteeKeepSteady
                TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient K Factor", "Keep Steady-State", 0, jctteewyelistItems.jctteewyelistTransKCalc, "", False, "")
        End Select
        ' For LimitK only, a second row shows MaxKValue. It reuses the TransKCalc ID, so it is
        ' copied together with the mode row.
        If TransKFactorCalcType = ComponentData.TransTeeOptEnum.transteeLimitK Then
            TempVal = CommonControls.AddCheckBoxGridRow(GEGrid, "Maximum K Factor", MaxKValue.ToString, 0, jctteewyelistItems.jctteewyelistTransKCalc, "", False, "")
        End If


    End Function

    ''' <summary>
    ''' Handles only prmPipeOptLevel; every other ID returns chngerrInvalidParamID with nothing
    ''' changed. The current flag is put in TempInt and passed to ChangeIntegerValue with ChangeCode
    ''' and NewIntParam. The value left in TempInt is kept only if no error was reported and it is
    ''' 0, pplOptCostOnly or pplOptCostInSize. Any other result, including pplOptSized, gives
    ''' chngerrParamValueInvalid and leaves the flag unchanged.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum, ByRef ChangeCode As ComponentData.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As FileIO_Mod.APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum
        If EXE_Mode Then On Error Resume Next

        Dim TempInt As Integer, ReturnError As ComponentData.ChangeObjErrorEnum
        ReturnError = ComponentData.ChangeObjErrorEnum.chngerrNone
        Select Case PrameterID
            Case ComponentData.ChangeParamsEnum.prmPipeOptLevel
                ' A flag of -1 blocks all changes, whatever value is requested.
                If OptimizeFlag <> -1 Then 'Disable Optimization for this junction.
                    TempInt = OptimizeFlag
                    ChangeIntegerValue(ChangeCode, NewIntParam, TempInt, ReturnError)
                    If ReturnError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        Select Case TempInt
                            Case 0, PipeOptLevelEnum.pplOptCostOnly, PipeOptLevelEnum.pplOptCostInSize
                                OptimizeFlag = TempInt
                            Case Else
                                ReturnError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ReturnError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
            Case Else
                ReturnError = ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID
        End Select
        Return ReturnError

    End Function

    ''' <summary>
    ''' Tee/wye data contains nothing to remove, so the string is returned exactly as given.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode Then On Error Resume Next

        Dim ReturnString As String = InString

        Return ReturnString
    End Function

    Public Property OptimizeFlag() As Integer
        Get
            Return mvarOptimizeFlag
        End Get
        Set(ByVal value As Integer)
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = value
        End Set
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get
            Return mvarNumMDParameters
        End Get
    End Property

    ''' <summary>
    ''' Default indexer over the selected model-data IDs, 1-based. An index outside 1 to NumMDParams
    ''' never assigns the result, so the Integer default 0 comes back. For example, with three
    ''' selected IDs, MDParam(4) returns 0.
    ''' </summary>
    Default Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
    End Property

    Public Property TransientSpecialCondition() As Integer
        Get
            Return mvarTransientSpecialCondition
        End Get
        Set(ByVal value As Integer)
            mvarTransientSpecialCondition = value
            ' Mirrors the value onto the owning junction in JctObj once this type is attached to
            ' one, so the two stay equal. A ParentJctIndex of 0 or less means there is no owner,
            ' and only the local field changes.
            If Me.ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property

    ''' <summary>
    ''' Example with one entry, "Pipe Connections", status 1. A call with -1 and ReturnStatus 1
    ''' counts and sets PrevLineNumber to 1. A call with 0, ReturnStatus 2 and DefinitionOnly False
    ''' returns "Pipe Connections = Defined" with PrevLineNumber 1. Calling again with 1 gives
    ''' NumLines 2, which is above the count, so it returns 0 and an empty string to mark the end.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        'call for ereturning defined/not defined information--->DefinitionOnly flag indicates return only text (no =0/1)
        'prev line number=-2 means initialze
        'prev line number=-1 means return number of properties in NumProp
        'prev line number=0 means return first item
        'prev line number>0 means return relative record (error if PrevLineNumber is > actual number of props)
        'Returns: PrevLineNumber=line number of prop returned. NumJctTypePopUpLines=number of properties returned
        'ReturnStatus=1 process first item in list with a status=1
        'ReturnStatus = 0 process first item in list with status=0
        'ReturnStatus = 2 process first item if satus is either 0 or 1
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer, NumLines As Integer, NumProps As Integer
        ' Resets the count and allocates slots 0 to 10, so JctConnectionsOK can store up to ten
        ' entries at indexes 1 to 10. This reset has to come before any JctConnectionsOK call,
        ' because that method writes into these arrays.
        If PrevLineNumber = -2 Then  'first time
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10), mvarPropDefStatus(10)
        Else
            ' Any negative value other than -2 selects count mode, which always scans from entry
            ' 1.
            If PrevLineNumber < 0 Then  'same prop..just return error info for the first prop...
                NumLines = 1
            Else
                NumLines = PrevLineNumber + 1
            End If

            ' Asking past the last entry returns PrevLineNumber 0 with an empty string, which
            ' marks the end of the list.
            If NumLines > mvarNumPropDefs Then
                PrevLineNumber = 0
                DefinedString = ""
            Else
                NumProps = 0
                For I = NumLines To mvarNumPropDefs
                    ' ReturnStatus 2 matches entries of either status; 0 or 1 matches only entries
                    ' with that exact status.
                    If mvarPropDefStatus(I) = ReturnStatus Or ReturnStatus = 2 Then
                        If PrevLineNumber < 0 Then 'count number of props and terminate loop
                            NumProps = NumProps + 1
                        Else  'keep going until get first prop...
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(I)
                            Else
                                If mvarPropDefStatus(I) = 0 Then
                                    DefinedString = mvarPropDefString(I) & " = Undefined"
                                Else
                                    DefinedString = mvarPropDefString(I) & " = Defined"
                                End If
                            End If
                            PrevLineNumber = I
                            Exit For
                        End If
                    Else
                        ' In step mode, reaching the last entry without a match returns the same
                        ' end marker as running past the list.
                        If I = mvarNumPropDefs And PrevLineNumber >= 0 Then  'last time through loop
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next I
                ' In count mode the loop never exits early. PrevLineNumber then returns the number
                ' of matching entries, for example 2 when two of three entries have the requested
                ' status.
                If PrevLineNumber < 0 Then  'number of props
                    PrevLineNumber = NumProps
                    DefinedString = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' With ClearTempOnly, the snapshot is dropped and the current list is kept. Otherwise the list
    ''' is emptied and every saved ID is added back through SetJctTypeMDParam, which restores the
    ''' saved order and skips repeats. This needs a snapshot taken earlier by
    ''' MakeTempJctTypeMDSettings.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        'this routine is called after running a single case point...(or just actiavting it--EERdata)
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        If ClearTempOnly Then
            'Clear Temp Storage
            mvarMDStore = Nothing
        Else
            Call ClearAllJctTypeMDParams()
            With mvarMDStore
                For I = 1 To .NumElements
                    SetJctTypeMDParam(.Element(I), True)
                Next I
            End With
        End If

    End Sub

    ''' <summary>
    ''' Takes a fresh snapshot of IDs 1 to NumMDParams in their current order. It replaces any
    ''' earlier snapshot, so only the state just before the latest single run can be restored.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()
        'this routine is called prior to running a single case point
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        'save altered MD settings in temp storage
        mvarMDStore = Nothing
        mvarMDStore = New CodeBase.DynamicArray
        For I = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(I), -1)
        Next I

    End Sub

    ''' <summary>
    ''' Replaces this instance's selection with a copy of the one held by AllJctTypeObj.JTeeWye,
    ''' read item by item through its default MDParam property. The ReDim drops the old list before
    ''' copying.
    ''' </summary>
    Public Sub TransferMDSettings()
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        With AllJctTypeObj.JTeeWye
            mvarNumMDParameters = .NumMDParams
            ReDim mvarMDParameters(mvarNumMDParameters)
            For I = 1 To mvarNumMDParameters
                mvarMDParameters(I) = .MDParam(I)
            Next I
        End With

    End Sub

    ''' <summary>
    ''' Appends one tab-led field to ClipSB for the given parameter ID. The transient K option
    ''' appends two fields, the mode and then the limit, to match the two header columns made by
    ''' LoadJctTypeMDHeader; the limit field is empty unless the mode is LimitK. An ID with no case
    ''' here appends nothing.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
        If EXE_Mode Then On Error Resume Next

        Dim TempStr As String, I As Integer
        Select Case ParamNum
            Case jctteewyelistItems.jctteewyelistType
                Select Case TYType
                    Case 0
                        ClipSB.Append(vbTab & "Sharp Straight")
                    Case 1
                        ClipSB.Append(vbTab & "Round Straight")
                    Case 2
                        ClipSB.Append(vbTab & "Area Change")
                    Case 3
                        ClipSB.Append(vbTab & "Sym. Wye")
                End Select
            Case jctteewyelistItems.jctteewyelistLossType
                ' Here every loss type other than 2 is shown as Detailed, including 0, which has a
                ' label of its own in the edit grid.
                Select Case LossType
                    Case 2
                        ClipSB.Append(vbTab & "Simple (no loss)")
                    Case Else
                        ClipSB.Append(vbTab & "Detailed")
                End Select
            Case jctteewyelistItems.jctteewyelistAngle
                ClipSB.Append(vbTab & ToSTR(Math.Abs(Angle)))
            ' Always lists three pipe numbers, without signs, separated by commas, for example "4,
            ' 7, 12".
            Case jctteewyelistItems.jctteewyelistRotation
                TempStr = ""
                For I = 1 To 3
                    If I > 1 Then TempStr = TempStr & ", "
                    TempStr = TempStr & ToSTR(Math.Abs(ParentObj.PipeNumber(I)))
                Next I
                ClipSB.Append(vbTab & TempStr)
            Case jctteewyelistItems.jctteewyelistTransKCalc
                Select Case TransKFactorCalcType
                    Case ComponentData.TransTeeOptEnum.transteeNone
                        ClipSB.Append(vbTab & "Calculated" & vbTab)
                    Case ComponentData.TransTeeOptEnum.transteeLimitK
                        ClipSB.Append(vbTab & "Limited" & vbTab & MaxKValue.ToString)
                    Case ComponentData.TransTeeOptEnum.transteeKeepSteady
                        ClipSB.Append(vbTab & "Keep Steady-State" & vbTab)
                End Select
            Case jctteewyelistItems.jctteewyelistOptFlag
                ' A flag of 0, -1 or any value not matched above is shown as None.
                If mvarOptimizeFlag = PipeOptLevelEnum.pplOptSized Then
                    ClipSB.Append(vbTab & "Sized")
                ElseIf mvarOptimizeFlag = PipeOptLevelEnum.pplOptCostInSize Then
                    ClipSB.Append(vbTab & "Cost in Sizing")
                ElseIf mvarOptimizeFlag = PipeOptLevelEnum.pplOptCostOnly Then
                    ClipSB.Append(vbTab & "Cost Report Only")
                Else
                    ClipSB.Append(vbTab & "None")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Gives the same text as FillJctTypeMDGrid, as one string for the pop-up window. The transient
    ''' K limit is joined to its mode, as in "Limited 50". An ID with no case leaves the result as
    ''' Nothing.
    ''' </summary>
    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As String
        'returns value of MD parameter for use on popup window
        Select Case ModelDataID
            Case jctteewyelistItems.jctteewyelistType
                Select Case TYType
                    Case 0
                        GetMDParameterValue = "Sharp Straight"
                    Case 1
                        GetMDParameterValue = "Round Straight"
                    Case 2
                        GetMDParameterValue = "Area Change"
                    Case 3
                        GetMDParameterValue = "Sym. Wye"
                End Select
            Case jctteewyelistItems.jctteewyelistLossType
                Select Case LossType
                    Case 2
                        GetMDParameterValue = "Simple (no loss)"
                    Case Else
                        GetMDParameterValue = "Detailed"
                End Select
            Case jctteewyelistItems.jctteewyelistAngle
                GetMDParameterValue = ToSTR(Math.Abs(Angle))
            Case jctteewyelistItems.jctteewyelistRotation
                Dim s As String = ""
                ' Stops at the junction's real pipe count, so a junction with two pipes gives "4,
                ' 7" and not a third entry.
                For I = 1 To 3
                    If ParentJct.NumberOfPipes < I Then Exit For

                    If I > 1 Then s += ", "
                    s += ToSTR(Math.Abs(ParentJct.PipeNumber(I)))
                Next I
                GetMDParameterValue = s
            Case jctteewyelistItems.jctteewyelistTransKCalc
                Select Case TransKFactorCalcType
                    Case ComponentData.TransTeeOptEnum.transteeNone
                        GetMDParameterValue = "Calculated"
                    Case ComponentData.TransTeeOptEnum.transteeLimitK
                        GetMDParameterValue = "Limited " & MaxKValue.ToString
                    Case ComponentData.TransTeeOptEnum.transteeKeepSteady
                        GetMDParameterValue = "Keep Steady-State"
                End Select
            Case jctteewyelistItems.jctteewyelistOptFlag
                If mvarOptimizeFlag = PipeOptLevelEnum.pplOptSized Then
                    GetMDParameterValue = "Sized"
                ElseIf mvarOptimizeFlag = PipeOptLevelEnum.pplOptCostInSize Then
                    GetMDParameterValue = "Cost in Sizing"
                ElseIf mvarOptimizeFlag = PipeOptLevelEnum.pplOptCostOnly Then
                    GetMDParameterValue = "Cost Report Only"
                Else
                    GetMDParameterValue = "None"
                End If
        End Select
    End Function

    ''' <summary>
    ''' GridCol is passed by reference and increased before each column is written, so on return it
    ''' points to the last column this call filled. The next caller continues from there. The
    ''' transient K ID takes two columns, mode and limit, to match the two fields FillJctTypeMDGrid
    ''' writes. An ID with no case leaves GridCol unchanged.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        'used to fill column headers for junction type size/cost comparison to sim report grid
        If EXE_Mode Then On Error Resume Next

        With LocalGrid
            Select Case ParamNum
                Case jctteewyelistItems.jctteewyelistType
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tee/Wye" & vbCrLf & "Type"
                    CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctteewyelistItems.jctteewyelistLossType
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbCrLf & "Type"
                    CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctteewyelistItems.jctteewyelistAngle
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Angle"
                    CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctteewyelistItems.jctteewyelistRotation
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipes" & vbCrLf & "A, B, C"
                    CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctteewyelistItems.jctteewyelistTransKCalc
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient K Factor"
                    CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient K Limit"
                    CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctteewyelistItems.jctteewyelistOptFlag
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbCrLf & "Level"
                    CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctteewyelistItems.jctteewyelistCostDBDesc
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbCrLf & "Library"
                    CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Adds the five parameters offered in every case, plus the sizing level and cost library only
    ''' when IsAutomatedSizingUsedAny reports that sizing is in use. Dictionary.Add throws on a key
    ''' that is already present, so the dictionary passed in must not hold these IDs yet.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then On Error Resume Next

        With LocalDictionary
            .Add(jctteewyelistItems.jctteewyelistType, "Tee/Wye Type")
            .Add(jctteewyelistItems.jctteewyelistLossType, "Loss Type")
            .Add(jctteewyelistItems.jctteewyelistAngle, "Angle")
            .Add(jctteewyelistItems.jctteewyelistRotation, "Pipes A, B, C")
            .Add(jctteewyelistItems.jctteewyelistTransKCalc, "Transient K Factor")

            If IsAutomatedSizingUsedAny() Then
                .Add(jctteewyelistItems.jctteewyelistOptFlag, "Sizing Level")
                .Add(jctteewyelistItems.jctteewyelistCostDBDesc, "Cost Library")
            End If
        End With
    End Sub

    ''' <summary>
    ''' A parameter counts as selected when it is present anywhere in the stored list.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        Return MDParamIndex(iMDParam) > 0
    End Function

    ''' <summary>
    ''' Sets each list item's check from whether its Value is in the selected list, clearing the
    ''' check on items that are not selected.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        'puts selected items in the list box for view and maybe change--Selected=.true. means put check in list box
        With LocalList
            For I = 0 To .AFTList.Count - 1
                .SetItemChecked(I, JctTypeMDParamIsSelected(LocalList.AFTList(I).Value))

            Next I
        End With
    End Sub

    ''' <summary>
    ''' Adding an ID appends it at the end, and adding one that is already present does nothing.
    ''' Removing shifts later entries down by one and shrinks the array. For example, removing 102
    ''' from 101, 102, 103 leaves 101, 103 with a count of 2. Removing an ID that is not present
    ''' does nothing.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        If EXE_Mode Then On Error Resume Next

        Dim LocalIndex As Integer
        LocalIndex = MDParamIndex(Param)
        If Selected And LocalIndex = 0 Then
            'add this MD Param to the list
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And LocalIndex > 0 Then
            Dim I As Integer
            For I = LocalIndex + 1 To mvarNumMDParameters
                mvarMDParameters(I - 1) = mvarMDParameters(I)
            Next I
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub

    ''' <summary>
    ''' Linear search for the first position holding Param, from 1 to the count; 0 means not
    ''' selected.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        MDParamIndex = 0
        For I = 1 To mvarNumMDParameters
            If mvarMDParameters(I) = Param Then
                MDParamIndex = I
                Exit For
            End If
        Next I
    End Function

    ''' <summary>
    ''' Section header string for the tee/wye entries in the model's custom data.
    ''' </summary>
    Public Function GetCustomHeader() As String
        Return "[Tee/Wye List]"
    End Function

    ''' <summary>
    ''' Field order must match BuildJctTypeData. It is type, angle, rotation and loss type. For full
    ''' data only, the optimize flag, cost description, transient K option and maximum K follow.
    ''' Arrangement mode and the flipped flag come last, for full data only.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0.0)
        'need to convert next item from junction index (inteh string) to pipe number data (in the local var) if CustomJctDataOnly>0
        If EXE_Mode Then On Error Resume Next

        ' Each read starts at IPos and moves it past the field it reads, so the fields must be
        ' taken in exactly the order BuildJctTypeData writes them. The values go straight into
        ' this instance's fields.
        Dim localTrans As Integer
        Dim tmpString As String, TempBool As Boolean
        'first read what was common
        ModelFileRead_Mod.GetIntegerData(DataString, IPos, SepType, TYType, ErrFlag)
        ModelFileRead_Mod.GetIntegerData(DataString, IPos, SepType, Angle, ErrFlag)
        ModelFileRead_Mod.GetIntegerData(DataString, IPos, SepType, Rotation, ErrFlag)
        ModelFileRead_Mod.GetIntegerData(DataString, IPos, SepType, LossType, ErrFlag)
        If Not CustomJctDataOnly Then
            ModelFileRead_Mod.GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            ModelFileRead_Mod.GetStringData(DataString, IPos, SepType, tmpString, ErrFlag, True)
            ' Is applied to the cost description read here, which BuildJctTypeData writes after
            ' passing it through RemoveFluidComma.
            JctCostDBDesc = AddFluidComma(tmpString, True)
        End If

        If Not CustomJctDataOnly Then
            ModelFileRead_Mod.GetIntegerData(DataString, IPos, SepType, localTrans, ErrFlag)
            ' The stored integer is cast to the enum without a range check, so an unknown number
            ' is kept as it was read.
            TransKFactorCalcType = CType(localTrans, ComponentData.TransTeeOptEnum)
            ModelFileRead_Mod.GetSingleData(DataString, IPos, SepType, MaxKValue, ErrFlag)
        End If

        ' Custom data ends here: BuildJctTypeData leaves out the arrangement mode and the flipped
        ' flag. If the mode's read fails, it falls back to UserArrange and ErrFlag is cleared, so
        ' a string lacking the field still loads.
        If CustomJctDataOnly Then Exit Sub
        ModelFileRead_Mod.GetIntegerData(DataString, IPos, SepType, DiagramArrangementMode, ErrFlag)
        If ErrFlag Then
            DiagramArrangementMode = arrangementMode.UserArrange
            ErrFlag = 0
        End If
        ModelFileRead_Mod.GetBooleanData(DataString, IPos, SepType, DiagramFlipped, ErrFlag)

    End Sub

    ''' <summary>
    ''' Returns the type name, a maximum of 3 pipes and a special condition of -1 through the ByRef
    ''' arguments, then resets every setting to its default. Those defaults give a custom string
    ''' with type 0, angle 90, rotation -1 and loss type 2, and a cost description of "NA". All
    ''' capability flags are cleared.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        'jct-specific initializetion needed...Now used to...
        If EXE_Mode Then On Error Resume Next

        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = -1
        TYType = 0
        Rotation = -1  'not used except for 4-way cross. This is an ovverride, If -1 it is computed in network. if pos, uses rotation value for drawing
        Angle = 90
        LossType = 2
        mvarOptimizeFlag = 0
        JctCostDBDesc = "NA"
        TransKFactorCalcType = ComponentData.TransTeeOptEnum.transteeNone
        MaxKValue = 0.0  'effectively removed control--used TransKFactorCalcType=transteeNone now instead

        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = False
        JctHasCostData = False
        JctSupportsSpecialCondition = False
        JctSupportsTransientData = False
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        JctDirectionalType = False
        NumTransientOutput = 0
        NumTransientDataTypes = 0

        DiagramArrangementMode = arrangementMode.AutoArrange
        DiagramFlipped = False

        ' The value is set through the property, so an owning junction that is already attached
        ' gets the -1 as well.
        TransientSpecialCondition = -1

    End Sub

    ''' <summary>
    ''' For each of the junction's three pipes, takes the new flow at the pipe end that touches the
    ''' junction and stores the junction resistance for that flow in mvarResistance. A positive
    ''' signed index reads the downstream flow of the last section, NSections. A negative one reads
    ''' the upstream flow of section 0.
    ''' </summary>
    Public Sub TransientUpdate_Impulse(ByRef TimeStep As Integer)
        Dim RefPipe As Integer, NumSections As Long, FlowValue As Double, TempK As Single
        Dim I As Integer
        For I = 1 To 3
            RefPipe = JctObj(ParentJctIndex).PipeIndexSigned(I)
            With PipeObj(Math.Abs(RefPipe))
                If RefPipe > 0 Then
                    NumSections = .NSections
                    FlowValue = .FlowDnSecNew(NumSections)
                Else
                    RefPipe = Math.Abs(RefPipe)
                    NumSections = 0
                    FlowValue = .FlowUpSecNew(NumSections)
                End If

                ' A zero flow gives zero resistance without calling RJct.
                If FlowValue = 0 Then
                    mvarResistance(I) = 0
                Else
                    mvarResistance(I) = SolveMod.RJct(ParentJctIndex, RefPipe, FlowValue, 0.0#, TimeStep, 0, True, False)
                End If
            End With
        Next I
    End Sub

    Public Function GetSolverValueInUserUnits(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = Nothing, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0.0#) As Single
        ReturnUnits = ""
        Return 0
    End Function

    Public Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        'NA
    End Sub

    ''' <summary>
    ''' Resistance data exists for every loss type except 2, the simple no-loss option.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        ResistanceDataExists = False
        If LossType <> 2 Then ResistanceDataExists = True
    End Sub

    Public Sub TransferSolverValuesToUser(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = Nothing, Optional ByRef ResetFlag As Boolean = False)

    End Sub

    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = Nothing, Optional ByRef ValueToSet As Single = 0.0#)

    End Sub

    ''' <summary>
    ''' Every field is preceded by a comma, so the result starts with one. The custom form has four
    ''' fields: type, angle, rotation and loss type. The full form adds the optimize flag, cost
    ''' description, transient K mode, maximum K, arrangement mode and flipped flag, ten fields in
    ''' all. ParseJctTypeData and BuildJctTypeScenarioData both rely on this order.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim sb As New System.Text.StringBuilder, tempString As String
        If EXE_Mode Then On Error Resume Next

        sb.Append("")

        sb.Append("," & CDecimalWrite(ToSTR(TYType)))
        sb.Append("," & CDecimalWrite(ToSTR(Angle)))
        sb.Append("," & CDecimalWrite(ToSTR(Rotation)))
        sb.Append("," & CDecimalWrite(ToSTR(LossType)))

        If Not CustomJctDataOnly Then
            sb.Append("," & CDecimalWrite(ToSTR(mvarOptimizeFlag)))
            ' Commas in the cost description are handled by RemoveFluidComma, so the description
            ' can't be split into extra fields.
            sb.Append("," & RemoveFluidComma(JctCostDBDesc, "", True))
        End If

        If Not CustomJctDataOnly Then
            sb.Append("," & CDecimalWrite(ToSTR(TransKFactorCalcType)))
            sb.Append("," & CDecimalWrite(ToSTR(MaxKValue)))
        End If

        If Not CustomJctDataOnly Then
            ' The arrangement mode is written as its number, 0 or 1.
            sb.Append("," & CDecimalWrite(DiagramArrangementMode))
            sb.Append("," & CBooleanWrite(DiagramFlipped))
        End If

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Returns display lines in ListText from index 1 and leaves their count in
    ''' NumJctTypePopUpLines; slot 0 stays empty. TypeFlag 0 adds a line for each connected pipe.
    ''' TypeFlag 2 shows the transient K line even when it is just Calculated. At most seven lines
    ''' are made, well within the eleven slots allocated.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon)
        If EXE_Mode Then On Error Resume Next

        Dim CellText As String = "Unspecified"
        Dim I As Integer, TotalChoices As Integer, ListCount As Integer
        Dim ListText() As String, ListData() As Integer
        TotalChoices = 10
        ReDim ListText(TotalChoices), ListData(TotalChoices)

        ListCount = 0
        ListCount = ListCount + 1
        ListData(ListCount) = jctteewyelistItems.jctteewyelistType
        Select Case TYType
            Case 0
                ListText(ListCount) = "Tee - Sharp, Straight Run"
            Case 1
                ListText(ListCount) = "Tee - Rounded, Straight Run"
            Case 2
                ListText(ListCount) = "Tee - Sharp Area Change Run"
            Case 3
                ListText(ListCount) = "Symmetrical Wye"
        End Select

        If Angle > 0 Then
            ListCount = ListCount + 1
            ListData(ListCount) = jctteewyelistItems.jctteewyelistAngle
            ListText(ListCount) = "Angle= " & ToSTR(Angle) & " degrees"
        End If

        ListCount = ListCount + 1
        ListData(ListCount) = jctteewyelistItems.jctteewyelistLossType

        Select Case LossType
            Case 2
                ListText(ListCount) = "Loss Type= Simple (no loss)"
            Case 0
                ListText(ListCount) = "Loss Type= Fathom 2.0 (post-loss)"
            Case 1
                ListText(ListCount) = "Loss Type= Detailed"
        End Select

        ' A pipe number of 0 means no pipe in that position, so it gets no line. Signs are dropped
        ' for display.
        If TypeFlag = 0 Then
            If Parent.PipeNumber(1) <> 0 Then
                ListCount = ListCount + 1
                ListData(ListCount) = jctteewyelistItems.jctteewyelistRotation
                ListText(ListCount) = "Pipe A: " & ToSTR(Math.Abs(Parent.PipeNumber(1)))
            End If
            If Parent.PipeNumber(2) <> 0 Then
                ListCount = ListCount + 1
                ListData(ListCount) = jctteewyelistItems.jctteewyelistRotation
                ListText(ListCount) = "Pipe B: " & ToSTR(Math.Abs(Parent.PipeNumber(2)))
            End If
            If Parent.PipeNumber(3) <> 0 Then
                ListCount = ListCount + 1
                ListData(ListCount) = jctteewyelistItems.jctteewyelistRotation
                ListText(ListCount) = "Pipe C: " & ToSTR(Math.Abs(Parent.PipeNumber(3)))
            End If
        End If

        ' LimitK and KeepSteady are listed for every TypeFlag, while the Calculated option is
        ' listed only when TypeFlag is 2.
        Select Case TransKFactorCalcType
            Case ComponentData.TransTeeOptEnum.transteeNone
                If TypeFlag = 2 Then
                    ListCount = ListCount + 1
                    ListData(ListCount) = jctteewyelistItems.jctteewyelistTransKCalc
                    ListText(ListCount) = "Transient K Factor=Calculated"
                End If
            Case ComponentData.TransTeeOptEnum.transteeLimitK
                ListCount = ListCount + 1
                ListData(ListCount) = jctteewyelistItems.jctteewyelistTransKCalc
                ListText(ListCount) = "Transient K Factor=Limited to " & MaxKValue.ToString
            Case ComponentData.TransTeeOptEnum.transteeKeepSteady
                ListCount = ListCount + 1
                ListData(ListCount) = jctteewyelistItems.jctteewyelistTransKCalc
                ListText(ListCount) = "Transient K Factor=Keep Steady-State"
        End Select

        NumJctTypePopUpLines = ListCount
        Return ListText
    End Function

    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
        If EXE_Mode Then On Error Resume Next

        ' Copies only from another tee/wye; for any other junction type nothing changes.
        ' JctCostDBDesc and the capability flags are not copied.
        If OtherJct.JctType = DirectConnectEnum.Teewye Then
            TYType = OtherJct.JTeeWye.TYType
            Angle = OtherJct.JTeeWye.Angle
            Rotation = OtherJct.JTeeWye.Rotation
            LossType = OtherJct.JTeeWye.LossType
            TransKFactorCalcType = OtherJct.JTeeWye.TransKFactorCalcType
            MaxKValue = OtherJct.JTeeWye.MaxKValue
            CopyOptimizationData(OtherJct.JTeeWye)
            DiagramArrangementMode = OtherJct.JTeeWye.DiagramArrangementMode
            DiagramFlipped = OtherJct.JTeeWye.DiagramFlipped
        End If

    End Sub

    ''' <summary>
    ''' Copies only the optimize flag, writing the field directly.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherTeeWye As TeeWye)
        If EXE_Mode Then On Error Resume Next

        With OtherTeeWye
            mvarOptimizeFlag = .OptimizeFlag
        End With
    End Sub


    ''' <summary>
    ''' Passes only when exactly three pipes are connected, and it also updates NumJctTypePipes to
    ''' the real count. Each call appends a "Pipe Connections" entry for GetPropertyDefinedString,
    ''' so the arrays must first be set up by that routine's -2 call. Repeated calls without that
    ''' reset add more entries.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean

        Dim ReturnValue As Boolean
        ReturnValue = True
        If Parent.NumberOfPipes <> 3 Then ReturnValue = False

        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If ReturnValue Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
        Return ReturnValue
    End Function


    ''' <summary>
    ''' Fails only in LimitK mode with a limit of zero or less; for example a MaxKValue of 0 with
    ''' LimitK fails. Every other combination passes.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        Dim ReturnValue As Boolean
        ReturnValue = True
        If TransKFactorCalcType = ComponentData.TransTeeOptEnum.transteeLimitK Then
            If MaxKValue <= 0.0 Then ReturnValue = False
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' The pipes are rebuilt only if any position differs from the requested order. All three are
    ''' then removed and added again as Pipe1, Pipe2, Pipe3, so those become positions 1 to 3.
    ''' </summary>
    Public Sub SetPipeOrder(ByRef Parent As JunctionCommon, ByRef Pipe1 As Integer, ByRef Pipe2 As Integer, ByRef Pipe3 As Integer)
        Dim FlagChange As Boolean
        FlagChange = False
        If Parent.PipeNumber(1) <> Pipe1 Then
            FlagChange = True
        ElseIf Parent.PipeNumber(2) <> Pipe2 Then
            FlagChange = True
        ElseIf Parent.PipeNumber(3) <> Pipe3 Then
            FlagChange = True
        End If

        If FlagChange Then
            'now remove and re-add
            Parent.RemoveAllPipes()
            Dim ReturnInt As Integer
            ReturnInt = Parent.AddPipe(Pipe1, -1, False, False)
            ReturnInt = Parent.AddPipe(Pipe2, -1, False, False)
            ReturnInt = Parent.AddPipe(Pipe3, -1, False, False)
        End If

    End Sub

    ''' <summary>
    ''' Walks the scenario string and the parent string field by field in BuildJctTypeData order.
    ''' Each GetStringData call moves its own position forward, and CompareDataString adds the
    ''' result for each field to ReturnString. Fields 1 to 4 are type, angle, rotation and loss
    ''' type. Fields 5 and 6 are the optimize flag and cost description, and 7 and 8 the transient K
    ''' mode and limit. The last two are the arrangement mode and the flipped flag. With ActionType
    ''' 3, fields 5 to 8 are not read.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String,
                                             ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String,
                                             ByRef NumParentPipes As Integer, ByRef SepType As Integer,
                                             ByRef JctTypeDataSource As GlobalDeclarations.datasourceEnum,
                                             Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1,
                                             Optional ByRef ScenarioDataVer As Integer = Nothing, Optional ByRef ParentAppNum As Integer = Nothing,
                                             Optional ByRef ParentDataVer As Integer = Nothing) As String
        'Output (return value, IPos, NumPipes) and Input oat reference only, all other input is by value.
        'Builds inefault data string from scenario data by comparing data and extracting pipe data as req'd
        'IF ScenarioDatAVer<0 then pass will current version (to avoid scenario conversion and ignore vars)
        'Enter here only if there are scenario items....
        'ActionType = 3 means this scenario deleted and therefore basically a new default string built up from parent Jct
        If EXE_Mode Then On Error Resume Next

        Dim ReturnString As String = ""

        'currently ignoring these variables at this juncture....
        If ScenarioAppNum < 0 Then  'assume current version
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

        Dim ScString As String, ParString As String, ScLength As Integer, ParentLength As Integer, DataIntValue As Integer
        Dim DataSource As datasourceEnum


        Dim I As Integer
        For I = 1 To 4
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, ScString, ScLength, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParString, ParentLength, True)
            Call CompareDataString(ActionType, ReturnString, ScString, ParString, DataSource, JctTypeDataSource, ScLength, ParentLength, 0)
            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
        Next I

        If ActionType <> 3 Then 'if  3, type changed--so initial string is default string. just use the index positions...
            For I = 5 To 6
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, ScString, ScLength, True)
                ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParString, ParentLength, True)
                Call CompareDataString(ActionType, ReturnString, ScString, ParString, DataSource, JctTypeDataSource, ScLength, ParentLength, 0)
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
            Next I
        End If

        If ActionType <> 3 Then 'if  3, type changed--so initial string is default string. just use the index positions...
            For I = 7 To 8
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, ScString, ScLength, True)
                ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParString, ParentLength, True)
                Call CompareDataString(ActionType, ReturnString, ScString, ParString, DataSource, JctTypeDataSource, ScLength, ParentLength, 0)
            Next I
        End If

        ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, ScString, ScLength, True)
        ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParString, ParentLength, True)
        Call CompareDataString(ActionType, ReturnString, ScString, ParString, DataSource, JctTypeDataSource, ScLength, ParentLength, 0)

        ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, ScString, ScLength, True)
        ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParString, ParentLength, True)
        Call CompareDataString(ActionType, ReturnString, ScString, ParString, DataSource, JctTypeDataSource, ScLength, ParentLength, 0)

        Return ReturnString


    End Function

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        If EXE_Mode Then On Error Resume Next

    End Sub

    ''' <summary>
    ''' Returns the resistance stored for pipe 1 to 3 by TransientUpdate_Impulse; index 0 is never
    ''' filled.
    ''' </summary>
    Public Property Resistance(ByVal Index As Integer) As Single
        Get
            Return mvarResistance(Index)
        End Get
        Set(ByVal value As Single)
        End Set
    End Property

    ''' <summary>
    ''' Sets the type name, allows 3 pipes and starts with an empty parameter list. JctTypeVerNum 8
    ''' is the version BuildJctTypeScenarioData takes when the scenario is treated as current.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        JctTypeName = JunctionTypeText(DirectConnectEnum.Teewye)
        mvarMaxNumPipes = 3
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub

    Public Sub New()
        Call Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Builds the default list as the common IDs before, then the four tee IDs, then the common IDs
    ''' after. CommonArray holds both common groups one after another. For example, with NumBefore 2
    ''' and NumAfter 3 the count is 9: slots 1 and 2 come from CommonArray(1 to 2), slots 3 to 6
    ''' hold Type, LossType, Angle and Rotation, and slots 7 to 9 come from CommonArray(3 to 5).
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer, NumJctSpecific As Integer
        NumJctSpecific = 4
        mvarNumMDParameters = NumBefore + NumJctSpecific + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)
        For I = 1 To NumBefore
            mvarMDParameters(I) = CommonArray(I)
        Next I
        mvarMDParameters(NumBefore + 1) = jctteewyelistItems.jctteewyelistType
        mvarMDParameters(NumBefore + 2) = jctteewyelistItems.jctteewyelistLossType
        mvarMDParameters(NumBefore + 3) = jctteewyelistItems.jctteewyelistAngle
        mvarMDParameters(NumBefore + 4) = jctteewyelistItems.jctteewyelistRotation
        For I = 1 To NumAfter
            mvarMDParameters(NumBefore + NumJctSpecific + I) = CommonArray(NumBefore + I)
        Next I
    End Sub

    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then On Error Resume Next

        'this is just so that the ShallowCopy can work....
        mvarNumMDParameters = 0
        ' Keeps a two-slot array, indexes 0 and 1, instead of none, so later ReDim Preserve and
        ' reads still have an array to work on.
        ReDim mvarMDParameters(1)   'seems better to always have something to return to iTask, etc

    End Sub

    ''' <summary>
    ''' Parameter IDs from the I4 format are the same as the current ones, so the value is returned
    ''' unchanged.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        Dim ReturnParam As Integer

        'I4 version same as current
        ReturnParam = OldI4Param
        Return ReturnParam

    End Function

    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub

    ''' <summary>
    ''' Releases the model-data snapshot when the object is finalized.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Call Class_Terminate_Renamed()
    End Sub

#Region "Flow Splitter Data"

    ''' <summary>
    ''' Records one value for one pipe of the junction at the given time step. All values for the
    ''' same step share one ring slot, and a new step moves to the next slot, wrapping after
    ''' MaxNumSplits. ParamToSet 1 stores a flow, 2 a K factor and 3 a pattern. 4 only stamps the
    ''' time step.
    ''' </summary>
    Public Sub StoreFlowSplitParams(ByVal TimeStep As Long, ByVal PipeIndex As Integer, ByVal ParamToSet As Integer, ByVal ValueDouble As Double, ByVal ValueSingle As Single, ByVal ValueInt As Integer)
        Dim DebugString As String, RelIndex As Integer
        'setup this item...
        Select Case Me.TransKFactorCalcType
            ' With the Calculated option nothing is recorded, and with KeepSteady only time step 0
            ' is kept. The steady slot is what GetAvgFlowSplitK returns in that mode.
            Case ComponentData.TransTeeOptEnum.transteeNone
                Exit Sub
            Case ComponentData.TransTeeOptEnum.transteeKeepSteady
                If TimeStep > 0 Then Exit Sub
        End Select
        ' A pipe that isn't one of the junction's three is ignored.
        If PipeIndex = JctObj(ParentJctIndex).PipeIndex(1) Then
            RelIndex = 1
        ElseIf PipeIndex = JctObj(ParentJctIndex).PipeIndex(2) Then
            RelIndex = 2
        ElseIf PipeIndex = JctObj(ParentJctIndex).PipeIndex(3) Then
            RelIndex = 3
        Else
            Exit Sub
        End If

        ' The pointer > 0 test matters for the first store. Slot 0 holds time step 0 from the
        ' ReDim, so without this test a first call at step 0 would write into slot 0 instead of
        ' moving to slot 1.
        If mvarFlowSplitTimeStep(mvarSplitPointer) = TimeStep And mvarSplitPointer > 0 Then
            'keep current split pointer for this tiemstep
        Else
            'move to next pointer value
            If GeneralDebugFlag = gendebugEnum.gendebugTees And GeneralDebugValue > 0 Then
                ' Before moving on, writes the slot just completed to the debug file, for the
                ' debug junction only and never for the steady step.
                If ParentJctIndex = JctIndexFromTag(GeneralDebugValue) Then
                    If TimeStep > 0 Then
                        Call FormatNum(mvarFlowSplitK1(mvarSplitPointer), 6, 0)
                        DebugString = "TimeStep = " & mvarFlowSplitTimeStep(mvarSplitPointer).ToString
                        DebugString = DebugString & ", " & mvarPattern(mvarSplitPointer).ToString
                        DebugString = DebugString & ", Ks " & FormatNum(mvarFlowSplitK1(mvarSplitPointer), 6, 0) & ", " & FormatNum(mvarFlowSplitK2(mvarSplitPointer), 6, 0) & ", " & FormatNum(mvarFlowSplitK3(mvarSplitPointer), 6, 0)
                        DebugString = DebugString & ", Flow " & FormatNum(mvarFlowSplitFlow1(mvarSplitPointer), 6, 0) & ", " & FormatNum(mvarFlowSplitFlow2(mvarSplitPointer), 6, 0) & ", " & FormatNum(mvarFlowSplitFlow3(mvarSplitPointer), 6, 0)
                        Call WriteDebugLineToFile(DebugString, 0, "", 1, 0, False)
                    End If
                End If
            End If

            ' Example with MaxNumSplits 10: steps 0 to 9 fill slots 1 to 10 and the count rises to
            ' 10. Step 10 wraps to slot 1 and overwrites the oldest entry, and the count stays at
            ' 10.
            mvarSplitPointer = mvarSplitPointer + 1
            If mvarSplitPointer > MaxNumSplits Then
                mvarSplitPointer = 1
            Else
                If mvarNumSplitsStored < MaxNumSplits Then
                    mvarNumSplitsStored = mvarNumSplitsStored + 1
                End If
            End If
        End If

        ' Stamps the slot so that later calls for the same step stay in it.
        mvarFlowSplitTimeStep(mvarSplitPointer) = TimeStep
        Select Case ParamToSet
            Case 1
                Select Case RelIndex
                    Case 1
                        mvarFlowSplitFlow1(mvarSplitPointer) = ValueDouble
                    Case 2
                        mvarFlowSplitFlow2(mvarSplitPointer) = ValueDouble
                    Case 3
                        mvarFlowSplitFlow3(mvarSplitPointer) = ValueDouble
                End Select
            Case 2
                Select Case RelIndex
                    Case 1
                        mvarFlowSplitK1(mvarSplitPointer) = ValueSingle
                    Case 2
                        mvarFlowSplitK2(mvarSplitPointer) = ValueSingle
                    Case 3
                        mvarFlowSplitK3(mvarSplitPointer) = ValueSingle
                End Select
            Case 3
                mvarPattern(mvarSplitPointer) = ValueInt
            Case 4
                'Just a place holder for Flow value....
        End Select

    End Sub

    ''' <summary>
    ''' Run first with False, which sizes every array to slots 0 to 10 and resets the pointer and
    ''' count. After the steady values are in slot 1, run with True: slot 1 is copied into slots 2
    ''' to MaxNumSplits and the count set to full. Averages then start from the steady state, so if
    ''' K1(1) is 0.8 the average is 0.8 until transient steps replace the copies. The pointer is not
    ''' moved by the True call.
    ''' </summary>
    Public Sub InitializeFlowSplitParams(Optional ByVal InitToSteady As Boolean = True)
        If InitToSteady Then
            Dim K As Integer
            'read all values into split pointer and set pointer to 1
            For K = 2 To MaxNumSplits
                mvarFlowSplitTimeStep(K) = mvarFlowSplitTimeStep(1)
                mvarPattern(K) = mvarPattern(1)
                mvarFlowSplitFlow1(K) = mvarFlowSplitFlow1(1)
                mvarFlowSplitFlow2(K) = mvarFlowSplitFlow2(1)
                mvarFlowSplitFlow3(K) = mvarFlowSplitFlow3(1)
                mvarFlowSplitK1(K) = mvarFlowSplitK1(1)
                mvarFlowSplitK2(K) = mvarFlowSplitK2(1)
                mvarFlowSplitK3(K) = mvarFlowSplitK3(1)
                mvarFlowSplitDP1(K) = mvarFlowSplitDP1(1)
                mvarFlowSplitDP2(K) = mvarFlowSplitDP2(1)
                mvarFlowSplitDP3(K) = mvarFlowSplitDP3(1)
            Next K
            mvarNumSplitsStored = MaxNumSplits
        Else
            mvarNumSplitsStored = 0
            MaxNumSplits = 10
            mvarSplitPointer = 0
            ReDim mvarFlowSplitTimeStep(MaxNumSplits)
            ReDim mvarPattern(MaxNumSplits)
            ReDim mvarFlowSplitFlow1(MaxNumSplits)
            ReDim mvarFlowSplitFlow2(MaxNumSplits)
            ReDim mvarFlowSplitFlow3(MaxNumSplits)
            ReDim mvarFlowSplitK1(MaxNumSplits)
            ReDim mvarFlowSplitK2(MaxNumSplits)
            ReDim mvarFlowSplitK3(MaxNumSplits)
            ReDim mvarFlowSplitDP1(MaxNumSplits)
            ReDim mvarFlowSplitDP2(MaxNumSplits)
            ReDim mvarFlowSplitDP3(MaxNumSplits)
        End If

    End Sub

    ''' <summary>
    ''' Chooses K by mode. KFactorAvg returns the mean of the stored K values for the pipe. LimitK
    ''' caps TempK. KeepSteady returns the pipe's K from slot 1. Every other mode returns TempK
    ''' unchanged. A pipe that isn't on the junction gives 0 in the averaging and steady modes.
    ''' </summary>
    Public Function GetAvgFlowSplitK(ByVal PipeIndex As Integer, ByVal TempK As Single) As Single
        Dim K As Integer
        Dim RelIndex As Integer
        If Me.TransKFactorCalcType = ComponentData.TransTeeOptEnum.transteeKFactorAvg Then
            If PipeIndex = JctObj(ParentJctIndex).PipeIndex(1) Then
                RelIndex = 1
            ElseIf PipeIndex = JctObj(ParentJctIndex).PipeIndex(2) Then
                RelIndex = 2
            ElseIf PipeIndex = JctObj(ParentJctIndex).PipeIndex(3) Then
                RelIndex = 3
            Else
                Return 0
            End If

            Dim TempVal As Single
            TempVal = 0
            ' Example: stored K1 values 1.0, 1.2 and 1.4 with a count of 3 give 1.2.
            For K = 1 To Me.mvarNumSplitsStored
                Select Case RelIndex
                    Case 1
                        TempVal = TempVal + mvarFlowSplitK1(K)
                    Case 2
                        TempVal = TempVal + mvarFlowSplitK2(K)
                    Case 3
                        TempVal = TempVal + mvarFlowSplitK3(K)
                End Select
            Next K

            ' With nothing stored the sum stays 0 and 0 is returned, with no division by zero.
            If mvarNumSplitsStored > 0 Then TempVal = TempVal / mvarNumSplitsStored
            Return TempVal
        ElseIf TransKFactorCalcType = ComponentData.TransTeeOptEnum.transteeLimitK Then
            Dim ReturnVal As Single
            Dim DebugString As String
            ReturnVal = TempK
            'limits max K value
            If MaxKValue > 10 Then
                If ReturnVal > MaxKValue Then
                    'junction debugging
                    If GeneralDebugFlag = gendebugEnum.gendebugTees And GeneralDebugValue > 0 Then
                        If ParentJctIndex = JctIndexFromTag(GeneralDebugValue) Then
                            DebugString = "K limited: Changed from " & ReturnVal.ToString & " to " & MaxKValue.ToString
                            Call WriteDebugLineToFile(DebugString, 0, "", 1, 0, False)
                        End If
                    End If
                    ReturnVal = MaxKValue
                End If
            Else
                If ReturnVal > 1000000 Then
                    ReturnVal = 1000000
                    'junction debugging
                    If GeneralDebugFlag = gendebugEnum.gendebugTees And GeneralDebugValue > 0 Then
                        If ParentJctIndex = JctIndexFromTag(GeneralDebugValue) Then
                            DebugString = "K limited to " & ReturnVal.ToString
                            Call WriteDebugLineToFile(DebugString, 0, "", 1, 0, False)
                        End If
                    End If
                End If
            End If
            Return ReturnVal
        ElseIf Me.TransKFactorCalcType = ComponentData.TransTeeOptEnum.transteeKeepSteady Then
            Dim ReturnVal As Single
            Dim DebugString As String
            If PipeIndex = JctObj(ParentJctIndex).PipeIndex(1) Then
                RelIndex = 1
            ElseIf PipeIndex = JctObj(ParentJctIndex).PipeIndex(2) Then
                RelIndex = 2
            ElseIf PipeIndex = JctObj(ParentJctIndex).PipeIndex(3) Then
                RelIndex = 3
            Else
                Return 0
            End If

            ' Slot 1 holds the steady-state values, since KeepSteady only stores time step 0.
            Select Case RelIndex
                Case 1
                    ReturnVal = mvarFlowSplitK1(1)
                Case 2
                    ReturnVal = mvarFlowSplitK2(1)
                Case 3
                    ReturnVal = mvarFlowSplitK3(1)
            End Select
            If GeneralDebugFlag = gendebugEnum.gendebugTees And GeneralDebugValue > 0 Then
                If ParentJctIndex = JctIndexFromTag(GeneralDebugValue) Then
                    DebugString = "K set to steady " & ReturnVal.ToString
                    Call WriteDebugLineToFile(DebugString, 0, "", 1, 0, False)
                End If
            End If
            Return ReturnVal
        End If
        Return TempK
    End Function


    ''' <summary>
    ''' In FlowAvg mode, returns the mean of the stored flows for the pipe, 0 if the pipe isn't on
    ''' the junction, and 0 if nothing is stored. Every other mode returns TempFlow unchanged.
    ''' </summary>
    Public Function GetAvgFlowSplitFlow(ByVal PipeIndex As Integer, ByVal TempFlow As Double) As Double
        Dim RelIndex As Integer
        Dim K As Integer
        Select Case Me.TransKFactorCalcType
            Case ComponentData.TransTeeOptEnum.transteeFlowAvg
                If PipeIndex = JctObj(ParentJctIndex).PipeIndex(1) Then
                    RelIndex = 1
                ElseIf PipeIndex = JctObj(ParentJctIndex).PipeIndex(2) Then
                    RelIndex = 2
                ElseIf PipeIndex = JctObj(ParentJctIndex).PipeIndex(3) Then
                    RelIndex = 3
                Else
                    Return 0
                End If

                Dim TempVal As Single
                TempVal = 0
                For K = 1 To mvarNumSplitsStored
                    Select Case RelIndex
                        Case 1
                            TempVal = TempVal + mvarFlowSplitFlow1(K)
                        Case 2
                            TempVal = TempVal + mvarFlowSplitFlow2(K)
                        Case 3
                            TempVal = TempVal + mvarFlowSplitFlow3(K)
                    End Select
                Next K

                If mvarNumSplitsStored > 0 Then TempVal = TempVal / mvarNumSplitsStored
                Return TempVal
            Case Else
                Return TempFlow
        End Select

    End Function

    Public Sub dbgPrintFlowSplitStored()
        Dim K As Integer
        For K = 1 To MaxNumSplits
        Next K
    End Sub

    ''' <summary>
    ''' Copies the resistances and the whole flow-split ring, including pointer, count and size,
    ''' into a checkpoint so that a transient state can be restored. LoadCheckpoint must copy the
    ''' same fields back, so a field added here needs a matching line there.
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointTeeWye
        Dim Chk As New CodeBase.Checkpoint.CheckpointTeeWye
        Checkpoint.CopyArray(mvarResistance, Chk.mvarResistance)
        Chk.mvarNumSplitsStored = mvarNumSplitsStored
        Chk.MaxNumSplits = MaxNumSplits
        Chk.mvarSplitPointer = mvarSplitPointer
        Checkpoint.CopyArray(mvarFlowSplitTimeStep, Chk.mvarFlowSplitTimeStep)
        Checkpoint.CopyArray(mvarPattern, Chk.mvarPattern)
        Checkpoint.CopyArray(mvarFlowSplitFlow1, Chk.mvarFlowSplitFlow1)
        Checkpoint.CopyArray(mvarFlowSplitFlow2, Chk.mvarFlowSplitFlow2)
        Checkpoint.CopyArray(mvarFlowSplitFlow3, Chk.mvarFlowSplitFlow3)
        Checkpoint.CopyArray(mvarFlowSplitK1, Chk.mvarFlowSplitK1)
        Checkpoint.CopyArray(mvarFlowSplitK2, Chk.mvarFlowSplitK2)
        Checkpoint.CopyArray(mvarFlowSplitK3, Chk.mvarFlowSplitK3)
        Checkpoint.CopyArray(mvarFlowSplitDP1, Chk.mvarFlowSplitDP1)
        Checkpoint.CopyArray(mvarFlowSplitDP2, Chk.mvarFlowSplitDP2)
        Checkpoint.CopyArray(mvarFlowSplitDP3, Chk.mvarFlowSplitDP3)
        Return Chk
    End Function

    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointTeeWye)
        Checkpoint.CopyArray(Chk.mvarResistance, mvarResistance)
        mvarNumSplitsStored = Chk.mvarNumSplitsStored
        ' MaxNumSplits is restored along with the arrays, so the wrap point matches the saved
        ' ring.
        MaxNumSplits = Chk.MaxNumSplits
        mvarSplitPointer = Chk.mvarSplitPointer
        Checkpoint.CopyArray(Chk.mvarFlowSplitTimeStep, mvarFlowSplitTimeStep)
        Checkpoint.CopyArray(Chk.mvarPattern, mvarPattern)
        Checkpoint.CopyArray(Chk.mvarFlowSplitFlow1, mvarFlowSplitFlow1)
        Checkpoint.CopyArray(Chk.mvarFlowSplitFlow2, mvarFlowSplitFlow2)
        Checkpoint.CopyArray(Chk.mvarFlowSplitFlow3, mvarFlowSplitFlow3)
        Checkpoint.CopyArray(Chk.mvarFlowSplitK1, mvarFlowSplitK1)
        Checkpoint.CopyArray(Chk.mvarFlowSplitK2, mvarFlowSplitK2)
        Checkpoint.CopyArray(Chk.mvarFlowSplitK3, mvarFlowSplitK3)
        Checkpoint.CopyArray(Chk.mvarFlowSplitDP1, mvarFlowSplitDP1)
        Checkpoint.CopyArray(Chk.mvarFlowSplitDP2, mvarFlowSplitDP2)
        Checkpoint.CopyArray(Chk.mvarFlowSplitDP3, mvarFlowSplitDP3)
    End Sub

#End Region


    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of SpecCondEnum, String)
        Get
            ' Created empty the first time it is read, so callers always get a dictionary and
            ' never Nothing.
            If mvarSpecialConditionOptions Is Nothing Then mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
            Return mvarSpecialConditionOptions
        End Get
    End Property

End Class
