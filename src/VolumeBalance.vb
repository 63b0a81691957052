Friend Class VolumeBalance

    Public OptimizeFlag As Integer

    Private Enum jctachnglistItems
        jctachnglistSpecialCondition = 101     'Used in all juncts
    End Enum

    Private mvarNumMDParameters As Integer                      'Number of model data twips selected for this junction type
    Private mvarMDParameters() As Integer                       'What are the model data twips for this junct type?
    Private mvarMDStore As DynamicArray                         'Temporary storage of model data

    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean                          'Indicates whether junction supports events
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer             'Indicates number of junction-specific transient data output
    Public NumTransientOutput As Integer                'Indicates number of transient output values returned by solver GetTransientVariables function

    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    Private mvarMaxNumPipes As Integer
    Private mvarTransientSpecialCondition As Integer
    Public NumJctTypePopUpLines As Integer
    Private mvarDataOrigin(10) As String
    Private mvarDataOriginDisplay(10) As String
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    Public DensityRatio As Single
    Public LastFlow As Single
    Public AbsoluteTime As Integer

    Public Property TransientSpecialCondition() As Integer
        Get
            Return mvarTransientSpecialCondition
        End Get
        Set(ByVal value As Integer)
            mvarTransientSpecialCondition = value
            ' ParentJctIndex 0 means the type object is not attached to a junction, so the value
            ' is kept locally and not forwarded to JctObj.
            If ParentJctIndex > 0 Then JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
        End Set
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get
            Return mvarNumMDParameters
        End Get
    End Property

    ''' <summary>
    ''' Indexes run from 1 to NumMDParams. An index outside that range returns 0.
    ''' </summary>
    Default Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
    End Property

    Public Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum, ByRef ChangeCode As ComponentData.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As FileIO_Mod.APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum
        If EXE_Mode Then On Error Resume Next

        Dim TempInt As Integer

        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID
            Case ComponentData.ChangeParamsEnum.prmPipeOptLevel
                ' InitializeJctType sets OptimizeFlag to -1, and while it stays -1 every change of
                ' optimization level is rejected.
                If OptimizeFlag <> -1 Then
                    ' Work on a copy so that OptimizeFlag only changes when the new value is 0, 2
                    ' or 3. Any other value leaves it as it was.
                    TempInt = OptimizeFlag
                    CommonNumbers.ChangeIntegerValue(ChangeCode, NewIntParam, TempInt, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        Select Case TempInt
                            Case 0, 2, 3
                                OptimizeFlag = TempInt
                            Case Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
            Case Else
                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID
        End Select
    End Function

    Public Function RemoveNonCustomData(ByRef InString As String) As String
        'The purpose of this routine is to strip out all data that is NOT custom.  For example
        'the model data is not custom data.  Therefore, for junctions types where the current dynamic
        'data strings remain unchanged, this routine would essentially clear the data in the string
        'For now, just return the whole string.  This is okay because the volume balance string really does not
        'have any data which is not custom.  Therefore, this is okay if you always want to keep the dyanmic info
        'for the volume balance.
        If EXE_Mode Then On Error Resume Next

        RemoveNonCustomData = InString
    End Function

    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        'This subroutine is  called repetitively to get the next line in the Junction's Properties -Specific section
        'that matches the desired defined status (undefined, defined)  of the calling routine.  If no more lines
        'do match, then PrevLineNumber is set to 0.
        'ReturnStatus is the desired defined status of the calling routine.

        'If PrevLineNumber is set to -1, the number of lines that match ReturnStatus is returned
        'If set to -2 function re-initializes routine for a GUI grid update (like in OpenData)

        Dim R As Integer, NumMatch As Integer
        Dim SearchLineNumber As Integer

        If EXE_Mode Then On Error Resume Next


        ' A -2 empties the property-line list and gives it slots 0 to 10. Lines are 1-based, so up
        ' to 10 lines fit.
        If PrevLineNumber = -2 Then
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10), mvarPropDefStatus(10)
        Else

            If PrevLineNumber < 0 Then
                SearchLineNumber = 1
            Else
                SearchLineNumber = PrevLineNumber + 1
            End If

            ' If the start line is past the last line, PrevLineNumber 0 tells the caller there are
            ' no more lines.
            If SearchLineNumber > mvarNumPropDefs Then
                PrevLineNumber = 0
                DefinedString = ""
            Else
                NumMatch = 0
                'Search for defined or undefined lines
                For R = SearchLineNumber To mvarNumPropDefs
                    ' A ReturnStatus of 2 matches every line, whatever its status. Otherwise it
                    ' must equal the line's status, where 0 means undefined and 1 means defined.
                    If mvarPropDefStatus(R) = ReturnStatus Or ReturnStatus = 2 Then
                        If PrevLineNumber < 0 Then
                            'We are trying to get the number of defined/undefined lines
                            NumMatch = NumMatch + 1
                        Else
                            'We are in the process of filling a UID SSID grid with defined or undefined properties
                            'DefinitionOnly means don't try to list it as defined/undefined
                            'if it is part of something else
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(R)
                            Else
                                If mvarPropDefStatus(R) = 0 Then
                                    DefinedString = mvarPropDefString(R) & " = Undefined"
                                Else
                                    DefinedString = mvarPropDefString(R) & " = Defined"
                                End If
                            End If
                            ' The caller passes this back on the next call, so the search resumes
                            ' on the line after it.
                            PrevLineNumber = R
                            Exit For
                        End If
                    Else
                        If R = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            'We are going to quit - no more defined lines
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next
                ' In count mode the number of matches is returned in PrevLineNumber, not a line
                ' index.
                If PrevLineNumber < 0 Then
                    'We were trying to get the number of defined/undefined lines.  Output it
                    PrevLineNumber = NumMatch
                    DefinedString = ""
                End If
            End If
        End If

    End Sub

    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        Dim L As Integer

        If EXE_Mode Then On Error Resume Next

        ' With ClearTempOnly only the stored snapshot is dropped. Otherwise the live list is
        ' cleared and rebuilt from the snapshot in its stored order. SetJctTypeMDParam skips any
        ' value already present, so duplicates are not added twice.
        With mvarMDStore
            'Physically resets to default overall value as stored in
            'temporary storage.
            If ClearTempOnly Then
                ' The live parameter list is left as it is.
                mvarMDStore = Nothing
            Else
                ClearAllJctTypeMDParams()
                For L = 1 To .NumElements
                    SetJctTypeMDParam(.Value(L), True)
                Next
            End If
        End With

    End Sub

    Public Sub MakeTempJctTypeMDSettings()
        Dim J As Integer

        If EXE_Mode Then On Error Resume Next
        'Copies actual overall settings into temporary storage.
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray
        With mvarMDStore
            For J = 1 To mvarNumMDParameters
                .AddElement(mvarMDParameters(J))
            Next
        End With
    End Sub

    Public Sub TransferMDSettings()
        'transfers the model data settings from the temporary jcttype class object /
        'in the AllJctTyeObj to the class object being loaded from the suv file


        Dim NumMdPar As Integer

        If EXE_Mode Then On Error Resume Next
        ' Reads from the global type object. The array loaded earlier for this object is replaced.
        With AllJctTypeObj.JVolBal
            'transfers all model data information from the AllJctTypeObj (global) to the
            'current class object.  That object may be being loaded from an SUV file.
            mvarNumMDParameters = .NumMDParams
            ' The array is 1-based, and slot 0 is left unused.
            ReDim mvarMDParameters(mvarNumMDParameters)
            For NumMdPar = 1 To mvarNumMDParameters
                mvarMDParameters(NumMdPar) = .MDParam(NumMdPar)
            Next
        End With
    End Sub


    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
        'If PasteString = "" Then we are filling the screen grid with the actual properties.
        'if paststring <> "" then we are copying the properties to the screen
        'grid but they might be different from the actual properties due to a paste operation

        'This subroutine is called repetitively by JunctionDataEditor to put the next value
        'for the specified parameter in any two cells in the grid.
        'ParameterNum goes between 1 and the NumMDParameters
        'For each call, column 0 will go from 1 to the number of grid rows
        'as long as the number of calls to this routine in a loop is less than or
        'equal to the number of columns times the number of rows, the complete
        'parameter set of values will be output
        If EXE_Mode Then On Error Resume Next

    End Sub

    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As String
        'returns text version of values for every junction (excpet multi)
        'Altered 6/15/2016
        'Returns numeric values in appropriate units
        'In archived 4_FileIO.bas

        Return ""
    End Function

    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        If EXE_Mode Then On Error Resume Next

    End Sub

    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        ' MDParamIndex returns 0 when the parameter is absent, so any positive position means it
        ' is selected.
        Return MDParamIndex(iMDParam) > 0
    End Function

    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        With LocalList
            For I As Integer = 0 To .AFTList.Count - 1
                .SetItemChecked(I, JctTypeMDParamIsSelected(LocalList.AFTList(I).Value))
            Next
        End With
    End Sub

    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        'This functions returns the position in MDParameters in which
        'the value Param is exists.  It returns 0 if it does not exist.
        If EXE_Mode Then On Error Resume Next
        Dim R As Integer
        MDParamIndex = 0
        For R = 1 To mvarNumMDParameters
            If mvarMDParameters(R) = Param Then
                MDParamIndex = R
                Exit For
            End If
        Next
    End Function

    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        'This routine adds or removes Param from the MDParameters list.  Selected indicates
        'whether the item is selected or not.

        Dim FindIndex As Integer, S As Integer

        If EXE_Mode Then On Error Resume Next

        FindIndex = MDParamIndex(Param)

        ' A new parameter is added at the end. A parameter that is already present is not added
        ' twice.
        If Selected And FindIndex = 0 Then
            'We need to add the parameter in because it is not already there
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And FindIndex > 0 Then
            'We need to remove one, it was already there
            For S = FindIndex + 1 To mvarNumMDParameters
                mvarMDParameters(S - 1) = mvarMDParameters(S)
            Next
            mvarNumMDParameters = mvarNumMDParameters - 1     'one less parameter
            ' Removing the last parameter leaves only slot 0, which is never read because the
            ' count is 0.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub

    Public Function GetCustomHeader() As String
        GetCustomHeader = "None"
    End Function

    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)

        If EXE_Mode Then On Error Resume Next

        'This routine takes the input data in DataString, parses it
        'and stores all relevant values for the junction type at the two
        'Values after NumOfPipes in DataString (1 index into DataString for
        'parsing purposes) and at the pipes in DataString.  After all
        'junction data are parsed out of DataString, IPos points to the
        'index into DataString just after the last junction specific variable.
        'SepType is either 1 or 2 - it is the count of the number of input
        'segments before values get updated for the next pipe

    End Sub

    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        'You are supposed to set JctName = Junct Name; MaxNumPipes  = maximum # of pipes;
        'SpcCond = Any Special Conditions
        'Make sure to change ALL the jct type information here whenever adding a new jct type
        'See the comments in the ABSTRACT class under every property here.
        'Any transient data definitions being used for Excel outputs are to be defined here as well
        If EXE_Mode Then On Error Resume Next


        ' JctName, MaxNumPipes and SpcCond are outputs. Whatever the caller passed in is
        ' overwritten.
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        ' A value of -1 means this type offers no special conditions.
        SpcCond = -1   'No special condition(s) possible
        OptimizeFlag = -1

        'Transient Variables
        TransientSpecialCondition = -1
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = False
        JctHasCostData = False
        JctSupportsSpecialCondition = False
        JctSupportsTransientData = False
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        ' Pipe order matters for this type. JctConnectionsOK requires one positive and one
        ' negative pipe number.
        JctDirectionalType = True

        'Number of output values from GetTransientVariables
        NumTransientOutput = 0
        'Number of NIDaq channels of property results and status codes
        NumTransientDataTypes = 0
    End Sub


    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        'This routine returns a string of data that defines a specific jct-type.
        'It returns a null string if there is no different data for different jct types
        'or it builds a string using the sepstring instead of the KeyWord value of sepstring
        If EXE_Mode Then On Error Resume Next


        BuildJctTypeData = ""


    End Function

    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        'Routine copies the chaged values in the JctTypeParamGrid into the current object
        'It returns TRUE only if it was sucessful and all values checked out ok - otherwise false
        If EXE_Mode Then On Error Resume Next
        CopyJctTypeDataFromGrid = False

    End Function

    '****************** Specific Supression Code ******************************************
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon) As Object

        'This function returns the pop-up text and parameter values which should be
        'displayed on a pop-up menu for this junction type.
        If EXE_Mode Then On Error Resume Next
        Dim MaxNumPopup As Integer, TempDesc As String, PopupText() As String, PoppedParam() As Integer

        TempDesc = "Unspecified"
        MaxNumPopup = 10
        ReDim PopupText(MaxNumPopup), PoppedParam(MaxNumPopup)
        NumJctTypePopUpLines = 0

        FillJctTypePopUp = PopupText


    End Function
    '********************************************************************************

    '//////////////////// Utility Routines used by the JunctionClass for checking, etc. //////////////

    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
        'Copies data from OtherJct into current object
        'The currect objects exists just like with new data - ready to put new data into it
        'This is why you can not copy just the new pieces of data - because there really no
        'defined data there currently.  You can overwrite and copy the whole object though.
        If EXE_Mode Then On Error Resume Next

        ' Type 19 is the same index used for this class's type name in Class_Initialize_Renamed.
        If OtherJct.JctType = 19 Then

        End If


    End Sub

    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        'Returns TRUE if there are enough pipes hooked up to this junct
        'Returns FALSE if not (i.e. this is not a proper junct)

        JctConnectionsOK = True

        If Parent.NumberOfPipes <> 2 Then JctConnectionsOK = False

        'Checks that we have proper pipe configuation.
        If Math.Sign(Parent.PipeNumber(1)) + Math.Sign(Parent.PipeNumber(2)) <> 0 Then
            ' Reached unless one pipe number is positive and the other negative. For example, +4
            ' and -7 give signs 1 + -1 = 0 and pass, while +4 and +7 give 2 and fail.
            JctConnectionsOK = False
        End If

        'Make sure that inlet is in the first array position.

        If Parent.PipeNumber(1) = 0 Then
            ' The sign test alone lets 0 and 0 through, since their signs also sum to zero. That
            ' pair is rejected here by the zero in slot 1.
            JctConnectionsOK = False
        End If

        'HACK to update numjctpipes property if conditions change.

        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes

        ' Each call appends one "Pipe Connections" line, with status 1 when the connections pass
        ' and 0 when they fail. It writes into the arrays allocated by the -2 reset in
        ' GetPropertyDefinedString, so that reset must come first.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If JctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If


    End Function

    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        'JctPropertiesOK is a function that returns boolean whether the junct
        'properties have been defined proberly or not - if FALSE you should
        'be guaranteed that all other function calls on this object will not
        'cause an unexpected crash due to an overflow or other value error
        'Returns TRUE only if Junct exists and all Parameters have been defined

        'Determine if the values in the Properties have been set
        JctPropertiesOK = True

    End Function

    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        'This routine also takes the Solver Xts values and puts them in Reg XTS Values.
        'If GSCParameter is used, then GSCParameter specifies which value of the *GSC-enabled
        'sets of items of the guy to actually get.
    End Sub

    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)
        'This routine also takes the Normal XTS Values and puts them in solver Xts values slot
        'If GSCParameter is >0 then it uses a *GSC parameter number instead of the regular XTS numbers
        'If ValueToSet is set <> 0 then this is the value put into the solver.  Otherwise, it
        'uses the internal value of the object
    End Sub

    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single

        ' The function itself returns 0.
        ReturnUnits = ""    'Must always be set - this is the units that a value should be displayed
    End Function

    Public Function GetTransientTextData() As String

    End Function

    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, ByRef ScenarioName As String, Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        'This routine builds a unified data line for a junction to describe scenarios, OFL
        'or modified conditions.  This routine calls a parsing routine for each pipe (either Scenario or parent)
        'to know how the information is parsed in the object.  That is
        'the tables, etc are specific for each pipe anyway.  The actual ordering and
        'arrangement of variables in the string is a decision made by the specific jct-type.

        If EXE_Mode Then On Error Resume Next

        BuildJctTypeScenarioData = ""

        ' Both assignments belong to the single-line If. They run only when ScenarioAppNum is
        ' negative, which the -1 default means. In that case both data versions take this type's
        ' version, which is 8.
        If ScenarioAppNum < 0 Then ScenarioDataVer = JctTypeVerNum : ParentDataVer = JctTypeVerNum
    End Function

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        'SlotNumber is in the range of 1 to MAXDATAORIGIN

        If EXE_Mode Then On Error Resume Next


        Select Case SlotNumber
            Case 1
        End Select

    End Sub

    Private Sub Class_Initialize_Renamed()
        JctTypeName = ComponentData.JunctionTypeText(19)
        ' JctConnectionsOK requires exactly this many pipes.
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        ' BuildJctTypeScenarioData uses this as the default data version.
        JctTypeVerNum = 8
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        'This routine sets the model data defaults for this junction type
        'Based solely on the values given - i.e numbefore, numafter, commonarray (defined in
        'KNOWLEGE.BAS file.  By calling this, the programmer will avoid
        'creating 2 indepenedent default places that might get out of sync.

        Dim NumCommon As Integer, NP As Integer

        If EXE_Mode Then On Error Resume Next
        NumCommon = 0
        ' NumCommon is always 0 here, so the list is NumBefore + NumAfter long. CommonArray is
        ' read consecutively from 1. For example, NumBefore 2 and NumAfter 3 copy
        ' CommonArray(1..5) into slots 1 to 5.
        mvarNumMDParameters = NumBefore + NumCommon + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)

        For NP = 1 To NumBefore
            mvarMDParameters(NP) = CommonArray(NP)
        Next

        For NP = 1 To NumAfter
            mvarMDParameters(NumBefore + NumCommon + NP) = CommonArray(NumBefore + NP)
        Next

    End Sub

    '////////////////////////////// Interface Routines for Solver //////////////////////////////
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        'This routine sets up all the constant attributes of the junct - for instance, a pump
        'might have a static pipe connection and data associated with it that should NOT change
        'For instance, the number and hookup of a volume balance will not change over time
        '7/28/09 - Note just like the WArnings, Events, etc. this routine is done only once after the
        'real-time simulation portion of the run has about been completed

    End Sub


    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)

        Dim VBP As Integer, PD As Integer

        ' Requires ParentJctIndex to point at a junction with two connected pipes.
        VBP = JctObj(ParentJctIndex).PipeIndex(1)
        PD = JctObj(ParentJctIndex).PipeIndex(2)

        ' Ratio of the second pipe's density to the first's. For example, 1000 over 800 gives
        ' 1.25. Single division by a zero density gives Infinity or NaN rather than an error.
        DensityRatio = PipeObj(PD).rho / PipeObj(VBP).rho
        ' Seeds LastFlow from the first pipe's current output flow before transient steps begin.
        LastFlow = PipeObj(VBP).OutputFlowPipe

    End Sub

    Public Sub TransientUpdate()

    End Sub

    Public Sub ClearAllJctTypeMDParams()
        'Turns off any model data settings specific to this junction type

        If EXE_Mode Then On Error Resume Next

        mvarNumMDParameters = 0
        ' The array stays allocated with slots 0 and 1, so a later ReDim Preserve has something to
        ' extend. A count of 0 makes every loop skip it.
        ReDim mvarMDParameters(1)

    End Sub

    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub

    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon) As Object

        'put grid values into the objects properties or return a pop-up text for a
        'pop up menu in a grid.  If GEGrid is nothing then FillPopup contains a two-dimensinoal array
        'which can be used as PopupLine array in a pop-up menu. Second part of array is a line description,
        'while the value is the value assigned to parameter in the
        'parameter value section for JunctionChart.

        Dim TempDesc As String, PopupText(,) As String, NumPopUp As Integer, R As Integer, HeaderAdded As Boolean

        If EXE_Mode Then On Error Resume Next
        TempDesc = "Unspecified"

        With GEGrid
            For R = .Rows - 1 To 0 Step -1
                ' The grid labels are in column 3. The inlet elevation row is relabelled as plain
                ' Elevation, and the outlet elevation row is removed, so the grid shows a single
                ' elevation.
                If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, R, 3) = "Inlet Elevation" Then
                    .TextMatrix(R, 3) = "Elevation"
                ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, R, 3) = "Outlet Elevation" Then
                    .RemoveItem(R)
                End If
            Next
        End With

        ' The "Optional" header section goes in before the common junction rows are filled.
        HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)

        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

    End Function

    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        'nothing for this class
        Return OldI4Param
    End Function

    Public Function BuildCheckpoint() As Checkpoint.CheckpointVolumeBalance

        Dim RetVal As New Checkpoint.CheckpointVolumeBalance

        ' Only LastFlow is saved. DensityRatio is not part of the checkpoint and comes from
        ' SetupTransientData.
        RetVal.LastFlow = LastFlow

        Return RetVal

    End Function

    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointVolumeBalance)

        ' Restores the only value the checkpoint holds.
        LastFlow = Chk.LastFlow

    End Sub

    Private mvarSpecialConditionOptions As Dictionary(Of SpecCondEnum, String)

    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of SpecCondEnum, String)
        Get
            ' Created on first access, so callers never get Nothing. It starts empty, in line with
            ' SpcCond -1.
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property

End Class
