' Turns a junction's stored properties into display text for a parameter grid, and builds the
' matching list of parameter IDs and captions. GetMDParamDictionary lists the common IDs first. It
' then lets the per-type object for the given junction type append its own IDs and ends with the
' display-flag IDs. FillMDSelection loads that dictionary into a checked list box and asks the
' per-type object to mark its entries. GetMDParameterValue turns a parameter ID into a value,
' handling the common IDs itself and passing any other ID to mvarInternalType. The other members
' send header and selection queries to type objects and look up pump configurations and cost
' database lists.
Partial Friend Class JunctionCommon

    '----------------------------------------------------------------------------------------------------------------------------------------------------------------
    '   With implementation of ModelData Window, Junction ModelData Parameters are no longer read from a flat file. The Data is directly read from the above data structure
    '   In order to prevent major overhaul for the existing ModelData framework, GetMDParameterValue function has been implemented to provide data in ModelData workspace
    '   June 6, 2007
    '----------------------------------------------------------------------------------------------------------------------------------------------------------------

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Created     : 7/22/2003
    '
    ' Procedure   : GetMDParameterValue(ModelDataID as Integer) as object
    '
    ' Description : Provides the value of the ModelData Parameter based on the ID. This Function will
    '               also check to see if Units are defined. If defined, the function will provide
    '               value in defined Custom Units.
    '               Warning:  Dont put ANY other function calls in this Function.  If this function
    '               is called with some other function the function will fail with late bound
    '               partial junction classes.  This is due to using this function to set the Layout
    '               grid in the Workspace.  If the function call fails the Layout will fail.
    '
    ' Parameters  : Integer 	ModelDataID		(ID for ModelData Parameters
    '
    ' Return      : Object                    (Value in Custom Units)
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function GetMDParameterValue(ModelDataID As Integer, LocalJctType As GlobalDeclarations.JunctionTypeEnum, Optional ScenarioIndex As Integer = -1) As Object
        Dim TempStr As String
        Dim ScenarioPath As String
        Dim JunctionIndex As Integer

        ' Most branches assign a display string to the function name. ID -1 returns whatever
        ' IsTagInScenario gives. A branch that assigns nothing, such as an unmatched inner Case
        ' Else, leaves the Object result as Nothing, so callers must accept Nothing as well as
        ' strings.
        Select Case ModelDataID
            Case -1
                ' An omitted scenario index falls back to scenario 1, so a call without the
                ' argument reports membership in the first scenario.
                If ScenarioIndex = -1 Then
                    ScenarioIndex = 1
                End If
                ScenarioPath = ComponentData.ScenarioMgr.Scenario(ScenarioIndex).FullPath
                ' The junction's Number is first mapped to its position in the tag register. The
                ' register item at that position then answers whether the tag appears under the
                ' scenario's full path.
                JunctionIndex = ComponentData.JctTagRegister.GetTagRegIndex(Number)
                GetMDParameterValue = ComponentData.JctTagRegister.Item(JunctionIndex).IsTagInScenario(ScenarioPath)
            Case 2
                GetMDParameterValue = mvarName
            Case 9
                ' Gives the text Yes or No rather than the Boolean itself, unlike ID -1, which
                ' passes its result through unchanged.
                If Defined = True Then
                    GetMDParameterValue = ("Yes")
                Else
                    GetMDParameterValue = ("No")
                End If
            Case 5
                ' Units are checked before the junction type. With no elevation units the result
                ' is Undefined even for a tank. With units set, a tank gets N/A while any other
                ' type gets the value, a space and the custom display unit text.
                If CommonStrings.UnitsExist(ElevationUnits) Then
                    If LocalJctType = JunctionTypeEnum.TANK Then
                        GetMDParameterValue = "N/A"
                    Else
                        GetMDParameterValue = CommonStrings.ToSTR(Elevation) & " " & GetCustomDisplayUnit(0, ElevationUnits)
                    End If
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case 16
                ' The outlet value is shown only when SecondElevationUsed is set. Units and flag
                ' both set give the value, or N/A for a tank; flag set without units gives
                ' Undefined; flag clear gives N/A whatever the units are.
                If CommonStrings.UnitsExist(ElevationUnits) And SecondElevationUsed Then
                    If LocalJctType = JunctionTypeEnum.TANK Then
                        GetMDParameterValue = "N/A"
                    Else
                        GetMDParameterValue = ToSTR(ElevationOut) & " " & GetCustomDisplayUnit(0, ElevationUnits)
                    End If
                Else
                    If SecondElevationUsed Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case 14
                GetMDParameterValue = CommonStrings.ToSTR(DesignFactor)
            Case 6
                ' Unlike elevation, missing pressure units give N/A instead of Undefined. A tank
                ' also gets N/A. Otherwise the number is formatted with the output digit count and
                ' followed by unit text looked up in the family returned by
                ' getInitialPressureUnitFam.
                If CommonStrings.UnitsExist(InitialPressureUnits) Then
                    If LocalJctType = JunctionTypeEnum.TANK Then
                        GetMDParameterValue = "N/A"
                    Else
                        GetMDParameterValue = CommonNumbers.FormattedNumber(InitialPressure, CDbl(InitialPressure), CDbl(InitialPressure), ComponentData.OutputData.Digits) & " " & GetCustomDisplayUnit(getInitialPressureUnitFam(), InitialPressureUnits)
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 7
                ' Follows the pressure pattern: no units or a tank gives N/A. The unit lookup here
                ' takes a fixed family argument rather than one computed from the junction.
                If CommonStrings.UnitsExist(InitialTemperatureUnits) Then
                    If LocalJctType = JunctionTypeEnum.TANK Then
                        GetMDParameterValue = "N/A"
                    Else
                        GetMDParameterValue = CommonNumbers.FormattedNumber(InitialTemperature, CDbl(InitialTemperature), CDbl(InitialTemperature), ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(7, InitialTemperatureUnits)
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 10
                TempStr = ""
                Dim i As Integer
                ' Pipe numbers are read from positions 1 through mvarNumberOfPipes and joined with
                ' commas and no spaces, so pipes 4 and 12 give 4,12. With zero pipes the loop does
                ' not run, TempStr stays empty and the next line turns it into None.
                For i = 1 To mvarNumberOfPipes
                    If i > 1 Then
                        TempStr = TempStr & ","
                    End If
                    TempStr = TempStr & CommonStrings.ToSTR(mvarPipeNumber(i))
                Next
                If TempStr = "" Then TempStr = "None"
                GetMDParameterValue = TempStr
            Case 3
                ' A blank CustomName is reported as N/A; any other value is returned exactly as
                ' stored.
                If CommonStrings.EmptyString(CustomName) Then
                    GetMDParameterValue = "N/A"
                Else
                    GetMDParameterValue = CustomName
                End If
            Case 30
                GetMDParameterValue = CommonStrings.ToSTR(NumDesignAlerts)
            Case 101
                ' The condition text is chosen from the junction's own JctType, not from the
                ' LocalJctType argument passed in. Codes with no matching Case, for example 6,
                ' leave the result as Nothing.
                Select Case mvarSpecialCondition
                    Case -1
                        GetMDParameterValue = "N/A"
                    Case 0
                        GetMDParameterValue = "None"
                    Case 1 'Closed
                        ' Code 1 falls back to the word Closed for every type that has no phrasing
                        ' of its own below.
                        Select Case JctType
                            Case JunctionTypeEnum.CHECK_VALVE
                                GetMDParameterValue = "Failed Closed"
                            Case JunctionTypeEnum.FLOW_KNOWN
                                GetMDParameterValue = "Flow Off"
                            Case JunctionTypeEnum.PUMP
                                GetMDParameterValue = "Off"
                            Case JunctionTypeEnum.CONTROL_VALVE
                                GetMDParameterValue = "Closed (stays closed)"
                            Case Else
                                GetMDParameterValue = "Closed"
                        End Select
                    Case 2    'Open
                        ' Code 2 likewise falls back to Open. Check valves and relief valves share
                        ' the same Failed Open text.
                        Select Case JctType
                            Case JunctionTypeEnum.CHECK_VALVE
                                GetMDParameterValue = "Failed Open"
                            Case JunctionTypeEnum.CONTROL_VALVE
                                GetMDParameterValue = "Fully Open - No Control"
                            Case JunctionTypeEnum.HEAT_EXCHANGER
                                GetMDParameterValue = "No Heat Transfer"
                            Case JunctionTypeEnum.PUMP
                                GetMDParameterValue = "Off With Flow Through"
                            Case JunctionTypeEnum.RELIEF_VALVE
                                GetMDParameterValue = "Failed Open"
                            Case Else
                                GetMDParameterValue = "Open"
                        End Select
                    Case 3
                        GetMDParameterValue = "Pipe #1 Closed"
                    Case 4
                        GetMDParameterValue = "Pipe #2 Closed"
                    Case 5
                        ' Code 5 names the kind of device being ignored, with gas and liquid
                        ' accumulators sharing one text, and uses Ignore Junction for every other
                        ' type.
                        Select Case JctType
                            Case JunctionTypeEnum.RELIEF_VALVE
                                GetMDParameterValue = "Ignore Relief Valve"
                            Case JunctionTypeEnum.GAS_ACCUMULATOR, JunctionTypeEnum.LIQUID_ACCUMULATOR
                                GetMDParameterValue = "Ignore Accumulator"
                            Case JunctionTypeEnum.SURGE_TANK
                                GetMDParameterValue = "Ignore Surge Tank"
                            Case JunctionTypeEnum.AIR_VALVE
                                GetMDParameterValue = "Ignore Air Valve"
                            Case JunctionTypeEnum.WEIR
                                GetMDParameterValue = "Ignore Weir"
                            Case Else
                                GetMDParameterValue = "Ignore Junction"
                        End Select
                    Case 7
                        GetMDParameterValue = "No Inflow"
                    Case Else
                End Select
            Case 4 ' SHOW_NAME_NUM
                ' Values outside 0 to 3 leave the result as Nothing.
                Select Case ShowNameNum
                    Case 0 'None
                        GetMDParameterValue = "None"
                    Case 1 'Number
                        GetMDParameterValue = "Number"
                    Case 2 'Name
                        GetMDParameterValue = "Name"
                    Case 3 'Number & Name
                        GetMDParameterValue = "Number & Name"
                    Case Else
                End Select
            Case 11 '  SHOW_ON_WORKSPACE
                ' Only 0 and 5 are mapped; any other stored value leaves the result as Nothing.
                Select Case ShowOnWorkspace
                    Case 0
                        GetMDParameterValue = "Not Shown"
                    Case 5
                        GetMDParameterValue = "Shown"
                    Case Else
                End Select
            Case 12  'SHOW_IN_OUTPUT
                ' -1 is the Visual Basic value of True, so this reads a Boolean-style flag. Any
                ' value other than -1 or 0 returns Nothing.
                Select Case ShowInOutput
                    Case -1
                        GetMDParameterValue = "Shown"
                    Case 0
                        GetMDParameterValue = "Not Shown"
                End Select
            Case 13  'SHOW_ON_VR
                TempStr = ""
                ' Bits are tested in the order 5, 1, 2, 4, which fixes the order of the words.
                ' Every word but Data carries a trailing comma. For example, bits 5 and 2 build
                ' Jct,Name, before trimming, and bits 1 and 4 build Number,Data.
                If GetBit(5, ShowOnVR) = 1 Then TempStr = TempStr & "Jct,"
                If GetBit(1, ShowOnVR) = 1 Then TempStr = TempStr & "Number,"
                If GetBit(2, ShowOnVR) = 1 Then TempStr = TempStr & "Name,"
                If GetBit(4, ShowOnVR) = 1 Then TempStr = TempStr & "Data"

                If String.IsNullOrEmpty(TempStr) Then
                    GetMDParameterValue = "None"
                Else
                    ' Only one trailing comma can ever be present, because Data adds none and
                    ' every other word adds exactly one. Removing a single final character is
                    ' therefore enough; with no bits set the earlier check already returned None.
                    If TempStr.Substring(TempStr.Length - 1) = "," Then
                        TempStr = TempStr.Substring(0, TempStr.Length - 1)
                    End If
                    GetMDParameterValue = TempStr
                End If
            Case Else
                ' IDs not handled above go to mvarInternalType together with this junction. A
                ' Nothing result from that call is turned into an empty string by the two-argument
                ' If operator.
                GetMDParameterValue = If(mvarInternalType.GetMDParameterValue(Me, ModelDataID), "")
        End Select
    End Function

    ''' <summary>
    ''' Keys are the parameter IDs that GetMDParameterValue resolves, and values are their captions.
    ''' TypeSpecificStart and TypeSpecificEnd come back ByRef as zero-based positions, in order of
    ''' addition, that bracket the entries added by the per-type object. Both positions count the -1
    ''' entry.
    ''' </summary>
    Friend Function GetMDParamDictionary(ByRef LocalJctType As GlobalDeclarations.JunctionTypeEnum, ByRef TypeSpecificStart As Integer, ByRef TypeSpecificEnd As Integer) As Dictionary(Of Integer, String)
        Dim mdParameters As New Dictionary(Of Integer, String)
        ' When EXE_Mode is set, any error, such as the ArgumentException Dictionary.Add throws on
        ' a duplicate key, is skipped and execution continues. The dictionary can then come back
        ' with fewer entries.
        If EXE_Mode Then On Error Resume Next
        If EXE_Mode Then On Error Resume Next
        With mdParameters
            .Add(-1, "_Exists in Scenario")
            .Add(2, "Junction Name")
            .Add(9, "Junction Defined")
            .Add(5, "Inlet Elevation")
            .Add(16, "Outlet Elevation")
            .Add(14, "Design Factor")
            .Add(6, "Initial Pressure Guess")
            .Add(10, "Connected Pipes")
            ' Library Source and the design alert count are added only when ComplexityLevel is
            ' below 100. This changes the count that TypeSpecificStart is taken from.
            If ComplexityLevel < 100 Then
                .Add(3, "Library Source")
                .Add(30, "Number of Design Alerts")
            End If
            ' Records the position of the last common entry. Ten entries, including -1, give 9;
            ' eight give 7 when the two optional entries are left out.
            TypeSpecificStart = .Count - 1
        End With

        ' Each case hands the same dictionary to the junction-type object, so its entries follow
        ' the common ones. A type with no call here adds nothing, which leaves TypeSpecificEnd
        ' equal to TypeSpecificStart.
        Select Case LocalJctType
            Case JunctionTypeEnum.AIR_VALVE
                mvarAirValve.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.AREA_CHANGE
                mvarAreaChange.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.BRANCH
                mvarBranch.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.CHECK_VALVE
                mvarCheckValve.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.CONTROL_VALVE
                mvarControlValve.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.DEAD_END
                mvarDeadEnd.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.ELBOW
                mvarElbow.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.FLOW_KNOWN
                mvarFlowKnown.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.GAS_ACCUMULATOR
                mvarGasAccumulator.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.GENCOMP
                mvarGenComp.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.LIQUID_ACCUMULATOR
                mvarLiqAccumulator.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.ORIFICE
                mvarOrifice.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.PRESSURE_KNOWN
                mvarPressureKnown.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.PUMP
                mvarPump.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.RELIEF_VALVE
                mvarReliefValve.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.SCREEN_LOSS
                mvarScreen.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.SPRAY
                mvarSpray.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.SURGE_TANK
                mvarSurgeTank.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.TANK
                mvarTank.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.TEE_AND_WYE
                mvarTeeWye.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.VALVE
                mvarValve.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.VENTURI
                mvarVenturi.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.VOLUME_BALANCE
            Case JunctionTypeEnum.WEIR
                mvarWeir.GetJctTypeMDParamDictionary(mdParameters)
            Case JunctionTypeEnum.TURBINE
                mvarTurbine.GetJctTypeMDParamDictionary(mdParameters)
        End Select
        ' Taken before the display-flag IDs are added, so it marks the last type-specific entry.
        ' For example, nine type entries after a start of 9 give 18.
        TypeSpecificEnd = mdParameters.Count - 1
        ' The four display-flag IDs always come last, after every type-specific entry, and are all
        ' resolved directly by GetMDParameterValue.
        With mdParameters
            .Add(4, "Show Number/Name")
            .Add(11, "Show On Workspace")
            .Add(12, "Show In Output")
            .Add(13, "Show On Visual Report")
        End With
        Return mdParameters
    End Function

    ''' <summary>
    ''' Fills the checked list from GetMDParamDictionary. The ByRef range arguments pass straight
    ''' through, so the caller receives the same start and end positions that the dictionary builder
    ''' set.
    ''' </summary>
    Public Sub FillMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef LocalJctType As Integer, ByRef TypeSpecificStart As Integer, ByRef TypeSpecificEnd As Integer)
        ' With EXE_Mode set, a failing step is skipped, so the list can be left partly filled or
        ' with no type-specific marks.
        If EXE_Mode Then On Error Resume Next
        With LocalList
            ' All items are added between BindStart and BindEnd. The type-specific selection calls
            ' run only after BindEnd, once every item is in the list.
            .BindStart()
            Dim MDParamDict = GetMDParamDictionary(LocalJctType, TypeSpecificStart, TypeSpecificEnd)
            Dim mdIndex As Integer
            Dim mdText As String
            'Below call to AFTListAdd will prevent the ListBox from being hooked up 
            'to the ModelData Dictionary by a AFTListBindParameters object. Therefore
            'we remove below the key of -1 used with VR.
            With MDParamDict
                If .ContainsKey(-1) Then .Remove(-1)
                For Each mdIndex In .Keys
                    'Whether dealing with a checklist index or a Control 
                    'Parameter index the same index is used in here.
                    mdText = .Item(mdIndex)
                    ' Each item is added with its caption and its parameter ID as the second
                    ' argument, in the order the dictionary enumerates its keys.
                    LocalList.AFTListAdd(mdText, mdIndex)
                Next
            End With
            .BindEnd()
            ' Marking is delegated to the type object for the given type. A type with no case here
            ' gets no selection call.
            Select Case LocalJctType
                Case JunctionTypeEnum.AIR_VALVE
                    mvarAirValve.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.AREA_CHANGE
                    mvarAreaChange.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.BRANCH
                    mvarBranch.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.CHECK_VALVE
                    mvarCheckValve.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.CONTROL_VALVE
                    mvarControlValve.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.DEAD_END
                    mvarDeadEnd.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.ELBOW
                    mvarElbow.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.FLOW_KNOWN
                    mvarFlowKnown.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.GAS_ACCUMULATOR
                    mvarGasAccumulator.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.GENCOMP
                    mvarGenComp.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.LIQUID_ACCUMULATOR
                    mvarLiqAccumulator.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.ORIFICE
                    mvarOrifice.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.PRESSURE_KNOWN
                    mvarPressureKnown.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.PUMP
                    mvarPump.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.RELIEF_VALVE
                    mvarReliefValve.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.SCREEN_LOSS
                    mvarScreen.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.SPRAY
                    mvarSpray.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.SURGE_TANK
                    mvarSurgeTank.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.TANK
                    mvarTank.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.TEE_AND_WYE
                    mvarTeeWye.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.VALVE
                    mvarValve.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.VENTURI
                    mvarVenturi.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.VOLUME_BALANCE
                    mvarVolBal.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.WEIR
                    mvarWeir.SelectJctTypeMDParamsInListBox(LocalList)
                Case JunctionTypeEnum.TURBINE
                    mvarTurbine.SelectJctTypeMDParamsInListBox(LocalList)
            End Select
        End With
        With LocalList
            ' Clears the current row selection once filling and type-specific selection are done.
            .SelectedIndex = -1
        End With
    End Sub

    ''' <summary>
    ''' Asks the per-type object whether iMDParam is among its selected parameters. A type with no
    ''' case here returns False, the Boolean default.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal LocalJctType As GlobalDeclarations.JunctionTypeEnum, ByVal iMDParam As Integer) As Boolean
        Select Case LocalJctType
            Case JunctionTypeEnum.AIR_VALVE
                JctTypeMDParamIsSelected = mvarAirValve.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.AREA_CHANGE
                JctTypeMDParamIsSelected = mvarAreaChange.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.BRANCH
                JctTypeMDParamIsSelected = mvarBranch.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.CHECK_VALVE
                JctTypeMDParamIsSelected = mvarCheckValve.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.CONTROL_VALVE
                JctTypeMDParamIsSelected = mvarControlValve.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.DEAD_END
                JctTypeMDParamIsSelected = mvarDeadEnd.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.ELBOW
                JctTypeMDParamIsSelected = mvarElbow.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.FLOW_KNOWN
                JctTypeMDParamIsSelected = mvarFlowKnown.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.GAS_ACCUMULATOR
                JctTypeMDParamIsSelected = mvarGasAccumulator.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.GENCOMP
                JctTypeMDParamIsSelected = mvarGenComp.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.LIQUID_ACCUMULATOR
                JctTypeMDParamIsSelected = mvarLiqAccumulator.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.ORIFICE
                JctTypeMDParamIsSelected = mvarOrifice.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.PRESSURE_KNOWN
                JctTypeMDParamIsSelected = mvarPressureKnown.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.PUMP
                JctTypeMDParamIsSelected = mvarPump.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.RELIEF_VALVE
                JctTypeMDParamIsSelected = mvarReliefValve.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.SCREEN_LOSS
                JctTypeMDParamIsSelected = mvarScreen.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.SPRAY
                JctTypeMDParamIsSelected = mvarSpray.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.SURGE_TANK
                JctTypeMDParamIsSelected = mvarSurgeTank.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.TANK
                JctTypeMDParamIsSelected = mvarTank.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.TEE_AND_WYE
                JctTypeMDParamIsSelected = mvarTeeWye.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.VALVE
                JctTypeMDParamIsSelected = mvarValve.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.VENTURI
                JctTypeMDParamIsSelected = mvarVenturi.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.VOLUME_BALANCE
                JctTypeMDParamIsSelected = mvarVolBal.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.WEIR
                JctTypeMDParamIsSelected = mvarWeir.JctTypeMDParamIsSelected(iMDParam)
            Case JunctionTypeEnum.TURBINE
                JctTypeMDParamIsSelected = mvarTurbine.JctTypeMDParamIsSelected(iMDParam)
        End Select
    End Function

    ''' <summary>
    ''' Reads the header from the type member that matches the given type, which need not be this
    ''' junction's own type. An unmatched type returns Nothing, the String default.
    ''' </summary>
    Public Function GetCustomHeader(ByRef LocalJctType As Integer) As String
        If EXE_Mode Then On Error Resume Next
        Select Case LocalJctType
            Case JunctionTypeEnum.AIR_VALVE
                GetCustomHeader = JAirValve.GetCustomHeader
            Case JunctionTypeEnum.AREA_CHANGE
                GetCustomHeader = JAreaChange.GetCustomHeader
            Case JunctionTypeEnum.BRANCH
                GetCustomHeader = JBranch.GetCustomHeader
            Case JunctionTypeEnum.CHECK_VALVE
                GetCustomHeader = JCheckValve.GetCustomHeader
            Case JunctionTypeEnum.CONTROL_VALVE
                GetCustomHeader = JControlValve.GetCustomHeader
            Case JunctionTypeEnum.DEAD_END
                GetCustomHeader = JDeadEnd.GetCustomHeader
            Case JunctionTypeEnum.ELBOW
                GetCustomHeader = JElbow.GetCustomHeader
            Case JunctionTypeEnum.FLOW_KNOWN
                GetCustomHeader = JFlowKnown.GetCustomHeader
            Case JunctionTypeEnum.GAS_ACCUMULATOR
                GetCustomHeader = JGasAccumulator.GetCustomHeader
            Case JunctionTypeEnum.GENCOMP
                GetCustomHeader = JGenComp.GetCustomHeader
            Case JunctionTypeEnum.LIQUID_ACCUMULATOR
                GetCustomHeader = JLiquidAccumulator.GetCustomHeader
            Case JunctionTypeEnum.ORIFICE
                GetCustomHeader = JOrifice.GetCustomHeader
            Case JunctionTypeEnum.PRESSURE_KNOWN
                GetCustomHeader = JPresKnown.GetCustomHeader
            Case JunctionTypeEnum.PUMP
                GetCustomHeader = JPump.GetCustomHeader
            Case JunctionTypeEnum.RELIEF_VALVE
                GetCustomHeader = JReliefValve.GetCustomHeader
            Case JunctionTypeEnum.SCREEN_LOSS
                GetCustomHeader = JScreen.GetCustomHeader
            Case JunctionTypeEnum.SPRAY
                GetCustomHeader = JSpray.GetCustomHeader
            Case JunctionTypeEnum.SURGE_TANK
                GetCustomHeader = JSurgeTank.GetCustomHeader
            Case JunctionTypeEnum.TANK
                GetCustomHeader = JTank.GetCustomHeader
            Case JunctionTypeEnum.TEE_AND_WYE
                GetCustomHeader = JTeeWye.GetCustomHeader
            Case JunctionTypeEnum.VALVE
                GetCustomHeader = JValve.GetCustomHeader
            Case JunctionTypeEnum.VENTURI
                GetCustomHeader = JVenturi.GetCustomHeader
            Case JunctionTypeEnum.VOLUME_BALANCE
                GetCustomHeader = JVolBal.GetCustomHeader
            Case JunctionTypeEnum.WEIR
                GetCustomHeader = JWeir.GetCustomHeader
            Case JunctionTypeEnum.TURBINE
                GetCustomHeader = JTurbine.GetCustomHeader
        End Select
    End Function

    Public Function GetRawDataConfigIndex(ByVal RawDataRef As String) As Integer
        If EXE_Mode Then On Error Resume Next
        ' 0 means no match. It is returned for every non-pump junction and whenever no
        ' configuration's raw data file name equals RawDataRef.
        GetRawDataConfigIndex = 0
        If JctType = JunctionTypeEnum.PUMP Then
            With JPump
                Dim I As Integer
                ' Configurations are numbered from 1 to NumConfigs and the first match wins. If
                ' configurations 2 and 3 both match, the result is 2.
                For I = 1 To .NumConfigs
                    If .PumpConfig(I).RawDataFileName = RawDataRef Then
                        GetRawDataConfigIndex = I
                        Exit For
                    End If
                Next
            End With
        End If
    End Function

    ''' <summary>
    ''' True only when exactly one database is listed and that entry is the %ALL% marker;
    ''' IsEnergyCost chooses between the cost and energy cost lists. Two entries with %ALL% first
    ''' still give False.
    ''' </summary>
    Public Function IsAllCostDBsSelected(Optional ByRef IsEnergyCost As Boolean = False) As Boolean
        If IsEnergyCost = False Then
            If mvarNumCostDBsUsed = 1 Then
                If mvarCostDBDesc(1) = "%ALL%" Then
                    IsAllCostDBsSelected = True
                Else
                    IsAllCostDBsSelected = False
                End If
            Else
                IsAllCostDBsSelected = False
            End If
        Else
            If mvarNumEnergyCostDBsUsed = 1 Then
                If mvarEnergyCostDBDesc(1) = "%ALL%" Then
                    IsAllCostDBsSelected = True
                Else
                    IsAllCostDBsSelected = False
                End If
            Else
                IsAllCostDBsSelected = False
            End If
        End If
    End Function

    ''' <summary>
    ''' ret holds the 1-based position of the matching description, or 1 when all databases are
    ''' selected. Only whether it is above zero decides the result.
    ''' </summary>
    Public Function IsCostDBUsed(ByRef DBDesc As String, Optional ByRef IsEnergyCost As Boolean = False) As Boolean
        Dim ret As Integer
        Dim i As Integer
        If IsEnergyCost = False Then
            ' When %ALL% is selected, any DBDesc counts as used, even one that is not in the list.
            If IsAllCostDBsSelected() = True Then
                ret = 1
            Else
                ret = 0  'check if one of the DBs has been selected
                ' Scans positions 1 to mvarNumCostDBsUsed and stops at the first equal
                ' description. With a count of 0 the loop is skipped and the answer is False.
                For i = 1 To mvarNumCostDBsUsed
                    If mvarCostDBDesc(i) = DBDesc Then
                        ret = i
                        Exit For
                    End If
                Next i
            End If
        Else
            ' The energy cost branch mirrors the cost branch, using the energy list, its own count
            ' and the same %ALL% shortcut.
            If IsAllCostDBsSelected(True) = True Then
                ret = 1
            Else
                ret = 0  'check if one of the DBs has been selected
                For i = 1 To mvarNumEnergyCostDBsUsed
                    If mvarEnergyCostDBDesc(i) = DBDesc Then
                        ret = i
                        Exit For
                    End If
                Next i
            End If
        End If
        If ret > 0 Then
            IsCostDBUsed = True
        Else
            IsCostDBUsed = False
        End If
    End Function

End Class
