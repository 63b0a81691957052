' Builds and manages the model-data parameter display for a junction. It turns the current
' internal type's parameter list into a comma string and fills one tab-separated grid row per
' junction. It also routes clear, snapshot and restore requests to the per-type object chosen by a
' junction type number. BuildMDParams and FillMDGrid both read the parameter list held in
' mvarInternalType, so their output follows whichever type object that field refers to when they
' are called. MakeTempMDSettings and ResetMDToTempSettings walk the same range rule and the same
' set of type numbers, with 0 meaning every number from 1 to 29. The cost helpers reset counts
' together with their arrays for cost multipliers, cost databases and KBase cost indexes.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Windows.Forms

Partial Friend Class JunctionCommon
    
    ''See JctTypes Enumeration under Module_Global_Declarations
    ''for available integer types.
    
    'Spec cond - source = N/A(-1), None(0), Closed(1), Open(2), Pipe1Closed(3), Pipe2Closed(4),Ignored(5),Fully Open (6),No Inflow(7)
    'Spec cond - sink = N/A(-1), None(0), Closed failed(1), Open(2), Pipe1Closed(3), Pipe2Closed(4),Working Closed Failed Open(5),Fully Open (6),No Inflow(7)
    
    ''different display options to be shown on vr/workspace/printing/etc.
    
    
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        Return
        If EXE_Mode = True Then On Error Resume Next
        
        Select Case SlotNumber
            
            Case 3 'Jct-USERDYN_ELEVATION
                mvarDataOrigin(2) = ScenarioName
            Case 4, 5 'Jct-BndryOrInit_Press, Jct-BndryOrInit_Temp
                mvarDataOrigin(10) = ScenarioName
            Case 13, 15 'Jct-PipeNum, Jct-Defined
                mvarDataOrigin(5) = ScenarioName
            Case 14 'Jct-DesignFactor
                mvarDataOrigin(16) = ScenarioName
            Case 16 'Jct-Elevation_Second
                mvarDataOrigin(17) = ScenarioName
            Case 21 'Jct-DesignAlerts
                mvarDataOrigin(14) = ScenarioName
            Case 22, 23, 24 'Cst-OM,Cst-Construction,Cst-Temp
                mvarDataOrigin(6) = ScenarioName
            Case 25, 26 'Cst-Project,Cst-Permanent
                mvarDataOrigin(7) = ScenarioName
            Case 29 'JCT-SpecialCondition
                mvarDataOrigin(3) = ScenarioName
            Case 31 'JCT-NSFNotes
                mvarDataOrigin(101) = ScenarioName
            Case 44, 45 'Cst - KBase Cost, Energy Cost
                mvarDataOrigin(8) = ScenarioName
            Case 100 To 199
                Call mvarBranch.SetDataOrigin(SlotNumber - 100, ScenarioName)
            Case 200 To 299
                Call mvarTank.SetDataOrigin(SlotNumber - 200, ScenarioName)
            Case 300 To 399
                Call mvarFlowKnown.SetDataOrigin(SlotNumber - 300, ScenarioName)
            Case 400 To 499
                Call mvarPressureKnown.SetDataOrigin(SlotNumber - 400, ScenarioName)
            Case 500 To 599
                Call mvarAreaChange.SetDataOrigin(SlotNumber - 500, ScenarioName)
            Case 600 To 699
                'Nothing
            Case 700 To 799
                Call mvarTeeWye.SetDataOrigin(SlotNumber - 700, ScenarioName)
            Case 800 To 899
                Call mvarValve.SetDataOrigin(SlotNumber - 800, ScenarioName)
            Case 900 To 999
                Call mvarControlValve.SetDataOrigin(SlotNumber - 900, ScenarioName)
            Case 1000 To 1099
                Call mvarCheckValve.SetDataOrigin(SlotNumber - 1000, ScenarioName)
            Case 1100 To 1199
                Call mvarDeadEnd.SetDataOrigin(SlotNumber - 1100, ScenarioName)
            Case 1200 To 1299
                'Nothing
            Case 1300 To 1399
                'Nothing
            Case 1400 To 1499
                'Nothing
            Case 1500 To 1599
                'Nothing
            Case 1600 To 1699
                Call mvarSpray.SetDataOrigin(SlotNumber - 1600, ScenarioName)
            Case 1700 To 1799
                Call mvarPump.SetDataOrigin(SlotNumber - 1700, ScenarioName)
            Case 1800 To 1899
                'Nothing
            Case 1900 To 1999
                'Nothing
            Case 2000 To 2099
                Call mvarGenComp.SetDataOrigin(SlotNumber - 2000, ScenarioName)
            Case 2100 To 2199
                Call mvarReliefValve.SetDataOrigin(SlotNumber - 2100, ScenarioName)
            Case 2600 To 2699
                'Nothing
            Case 2700 To 2799

            Case Else

        End Select
        
    End Sub
    
    ''' <summary>
    ''' Linear search over slots 1 to mvarNumCostMults. Only the first slot whose type matches is
    ''' updated, so a duplicate of that type later in the list keeps its old value. With no match,
    ''' or a count of zero, nothing changes and no slot is added.
    ''' </summary>
    Public Sub SetCostMult(ByRef CostMultType As GlobalDeclarations.optobjCostTypeEnum, ByRef CostMultValue As Single)
                    
        Dim CostMultCount As Integer
        
        For CostMultCount = 1 To mvarNumCostMults
            If mvarCostMultType(CostMultCount) = CostMultType Then
                mvarCostMultValue(CostMultCount) = CostMultValue
                Exit For
            End If
        Next CostMultCount
            
    End Sub
    
    
    ''' <summary>
    ''' Returns the parameter count followed by each parameter, all comma-separated: a type with
    ''' three parameters gives four fields, the count and then the three values. Returns "0" when
    ''' the type lookup result is anything other than -1.
    ''' </summary>
    Public Function BuildMDParams(ByRef LocalJctType As Integer) As String
              
        ' When EXE_Mode is set, a runtime error moves on to the next statement instead of raising.
        ' A failure inside the loop therefore still reaches the final assignment and returns the
        ' fields built so far.
        If EXE_Mode = True Then On Error Resume Next
                
        Dim TempMDParams As String
        Dim TempMDParam As Integer
        Dim ParamIndex As Integer
                    
        'retrieve from temp local variable
        TempMDParam = SetInternalToJctType(LocalJctType, False)
        ' Not is bitwise on an Integer, so only -1 (VB True) becomes 0 and reaches the Else
        ' branch. A lookup result of 0 gives Not 0 = -1 and returns "0", and so does any other
        ' value, for example 1 giving -2.
        If (Not TempMDParam) <> 0 Then
            'an external drag and drop has occured, don't add anything
            BuildMDParams = "0"
        Else
            ' The count is written first, before any parameter, so the number of fields that
            ' follow can be read from the front of the string.
            TempMDParams = CommonStrings.ToSTR(mvarInternalType.NumMDParams)
            For ParamIndex = 1 To mvarInternalType.NumMDParams
                ' Each parameter value is converted to text with ToSTR and then passed through
                ' CDecimalWrite before it is joined with a comma.
                TempMDParams = TempMDParams & "," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarInternalType.MDParam(ParamIndex)))
            Next ParamIndex
            BuildMDParams = TempMDParams
        End If
                
    End Function
    
    
    ''' <summary>
    ''' Dispatches on the junction type number to the matching type object. The same 25 numbers are
    ''' handled here as in the snapshot and restore methods below. Numbers without a case, such as
    ''' 0, 15, 18, 26, 27 or anything above 29, do nothing.
    ''' </summary>
    Public Sub ClearAllMDParams(ByRef LocalJctType As Integer)
        
        If EXE_Mode = True Then On Error Resume Next
        
        Select Case LocalJctType
            
            Case 25
                Call mvarAirValve.ClearAllJctTypeMDParams()
                
            Case 5
                Call mvarAreaChange.ClearAllJctTypeMDParams()
                
            Case 1
                Call mvarBranch.ClearAllJctTypeMDParams()
                
            Case 10
                Call mvarCheckValve.ClearAllJctTypeMDParams()
                
            Case 9
                Call mvarControlValve.ClearAllJctTypeMDParams()
                
            Case 6
                Call mvarElbow.ClearAllJctTypeMDParams()
                
            Case 11
                Call mvarDeadEnd.ClearAllJctTypeMDParams()
                
            Case 3
                Call mvarFlowKnown.ClearAllJctTypeMDParams()
                
            Case 22
                Call mvarGasAccumulator.ClearAllJctTypeMDParams()
                
            Case 20
                Call mvarGenComp.ClearAllJctTypeMDParams()
                
            Case 23
                Call mvarLiqAccumulator.ClearAllJctTypeMDParams()
                
            Case 4
                Call mvarPressureKnown.ClearAllJctTypeMDParams()
                
            Case 17
                Call mvarPump.ClearAllJctTypeMDParams()
                
            Case 21
                Call mvarReliefValve.ClearAllJctTypeMDParams()
        
            Case 2
                Call mvarTank.ClearAllJctTypeMDParams()
                
            Case 16
                Call mvarSpray.ClearAllJctTypeMDParams()
                
            Case 24
                Call mvarSurgeTank.ClearAllJctTypeMDParams()
                
            Case 7
                Call mvarTeeWye.ClearAllJctTypeMDParams()
                
            Case 8
                Call mvarValve.ClearAllJctTypeMDParams()
                
            Case 19
                Call mvarVolBal.ClearAllJctTypeMDParams()
                
            Case 28
                Call mvarWeir.ClearAllJctTypeMDParams()
            
            Case 29
                Call mvarTurbine.ClearAllJctTypeMDParams()
            
            Case 12
                Call mvarOrifice.ClearAllJctTypeMDParams()
            
            Case 14
                Call mvarScreen.ClearAllJctTypeMDParams()
            
            Case 13
                Call mvarVenturi.ClearAllJctTypeMDParams()
                
        End Select
    End Sub
    
    
    ''' <summary>
    ''' The flag picks either the energy set or the capital set, and the other set is left
    ''' untouched. The chosen count goes to 0 and Erase releases the description array entirely.
    ''' Code that later adds a database must allocate that array again before indexing into it.
    ''' </summary>
    Public Sub ClearAllCostDBs(Optional ByRef IsEnergyCost As Boolean = False)
        'Clears all costing databases (can be capital or energy costing
        'databases) from memory
        If IsEnergyCost = False Then
            mvarNumCostDBsUsed = 0
            Erase mvarCostDBDesc
        Else
            mvarNumEnergyCostDBsUsed = 0
            Erase mvarEnergyCostDBDesc
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike ClearAllCostDBs, the index array is reallocated rather than erased. Elements 0 and 1
    ''' stay in place with default values while the count reads 0.
    ''' </summary>
    Public Sub ClearAllKBaseCostIndexes()
        mvarNumKBaseCosts = 0
        ReDim mvarKBaseCostIndex(1)
    End Sub
    
    Public Sub MakeTempMDSettings(ByRef LocalJctType As Integer)
        If EXE_Mode = True Then On Error Resume Next
        
        Dim Temp, CurJT, LastJctType As Integer
        
        ' 0 widens the loop to every type number from 1 through 29. Any other value runs the loop
        ' once for that number only, and a number with no matching case, such as 15, does nothing.
        If LocalJctType = 0 Then 'Do All
            Temp = 1
            LastJctType = 29
        Else
            Temp = LocalJctType
            LastJctType = LocalJctType
        End If
        
        ' Type numbers are visited in ascending order, so with 0 each handled type object receives
        ' exactly one snapshot call.
        For CurJT = Temp To LastJctType
            Select Case CurJT
                
                Case 25
                    Call mvarAirValve.MakeTempJctTypeMDSettings()
                
                Case 5
                    Call mvarAreaChange.MakeTempJctTypeMDSettings()
                    
                Case 1
                    Call mvarBranch.MakeTempJctTypeMDSettings()
                    
                Case 10
                    Call mvarCheckValve.MakeTempJctTypeMDSettings()
                
                Case 9
                    Call mvarControlValve.MakeTempJctTypeMDSettings()
                
                Case 11
                    Call mvarDeadEnd.MakeTempJctTypeMDSettings()
                
                Case 6
                    Call mvarElbow.MakeTempJctTypeMDSettings()
                
                Case 3
                    Call mvarFlowKnown.MakeTempJctTypeMDSettings()
                
                Case 22
                    Call mvarGasAccumulator.MakeTempJctTypeMDSettings()
                
                Case 20
                    Call mvarGenComp.MakeTempJctTypeMDSettings()
                
                Case 23
                    Call mvarLiqAccumulator.MakeTempJctTypeMDSettings()
                
                Case 12
                    Call mvarOrifice.MakeTempJctTypeMDSettings()
                    
                Case 4
                    Call mvarPressureKnown.MakeTempJctTypeMDSettings()
                    
                Case 17
                    Call mvarPump.MakeTempJctTypeMDSettings()
                    
                Case 21
                    Call mvarReliefValve.MakeTempJctTypeMDSettings()
                    
                Case 2
                    Call mvarTank.MakeTempJctTypeMDSettings()
                
                Case 14
                    Call mvarScreen.MakeTempJctTypeMDSettings()
                    
                Case 16
                    Call mvarSpray.MakeTempJctTypeMDSettings()
                    
                Case 24
                    Call mvarSurgeTank.MakeTempJctTypeMDSettings()
                    
                Case 7
                    Call mvarTeeWye.MakeTempJctTypeMDSettings()
                    
                Case 8
                    Call mvarValve.MakeTempJctTypeMDSettings()
                    
                Case 19
                    Call mvarVolBal.MakeTempJctTypeMDSettings()
                    
                Case 28
                    Call mvarWeir.MakeTempJctTypeMDSettings()
                    
                Case 29
                    Call mvarTurbine.MakeTempJctTypeMDSettings()
                
                Case 13
                    Call mvarVenturi.MakeTempJctTypeMDSettings()

            End Select
        Next CurJT
    End Sub
    
    
    Public Sub ResetMDToTempSettings(ByRef LocalJctType As Integer, Optional ByRef ClearTempOnly As Boolean = False)
        
        If EXE_Mode = True Then On Error Resume Next
        
        Dim Temp, CurJT, LastJctType As Integer
        
        ' Same range rule as MakeTempMDSettings and the same 25 type numbers, so every type that
        ' can be snapshotted there has a restore here. ClearTempOnly is passed unchanged to each
        ' type object.
        If LocalJctType = 0 Then 'Do All
            Temp = 1
            LastJctType = 29
        Else
            Temp = LocalJctType
            LastJctType = LocalJctType
        End If
        
        ' With LocalJctType 0, every handled type from 1 to 29 is restored in ascending order.
        ' Unhandled numbers fall through the Select without any call.
        For CurJT = Temp To LastJctType
            Select Case CurJT
                
                Case 25
                    Call mvarAirValve.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 5
                    Call mvarAreaChange.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 1
                    Call mvarBranch.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 10
                    Call mvarCheckValve.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 9
                    Call mvarControlValve.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 11
                    Call mvarDeadEnd.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 6
                    Call mvarElbow.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 3
                    Call mvarFlowKnown.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 22
                    Call mvarGasAccumulator.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 20
                    Call mvarGenComp.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 23
                    Call mvarLiqAccumulator.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 12
                    Call mvarOrifice.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 4
                    Call mvarPressureKnown.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 17
                    Call mvarPump.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 21
                    Call mvarReliefValve.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 2
                    Call mvarTank.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 14
                    Call mvarScreen.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 16
                    Call mvarSpray.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 24
                    Call mvarSurgeTank.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 7
                    Call mvarTeeWye.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 8
                    Call mvarValve.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 19
                    Call mvarVolBal.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 28
                    Call mvarWeir.ResetJctTypeMDToTempSettings(ClearTempOnly)
                    
                Case 29
                    Call mvarTurbine.ResetJctTypeMDToTempSettings(ClearTempOnly)
                
                Case 13
                    Call mvarVenturi.ResetJctTypeMDToTempSettings(ClearTempOnly)

            End Select
        Next CurJT
    End Sub
    
    ''' <summary>
    ''' Builds one tab-separated grid row for this junction. The first column holds the junction
    ''' number, followed by one or more columns for each model-data parameter of the current
    ''' internal type, in the order of the parameter list.
    ''' </summary>
    Public Sub FillMDGrid(ByRef LocalJctType As Integer, ByRef GridRow As Integer, ByRef LocalGrid As AFTGrid, ByVal RowFill As Integer, Optional ByRef ScenarioName As String = "")
        Dim tempStr As New System.Text.StringBuilder
        Dim LoopCount As Integer, MDParamInt As Integer, tempdub As String, tempstring As String, PipeIndex As Integer
        'RowFill=0: AddItem is called to add a new row in the grid, otherwise the row GridRow is overwritten.
        
        If EXE_Mode = True Then On Error Resume Next
        
        'retrieve from temp local variable
        mvarInternalType.TransferMDSettings()
        
        ' The number is formatted with at least one digit and no separators. For example, 12 with
        ' scenario "Base" gives "12 - Base", and without a scenario just "12".
        If ScenarioName = "" Then
            tempStr.Append(Format(mvarNumber, "###0"))
        Else
            tempStr.Append(Format(mvarNumber, "###0") & " - " & ScenarioName)
        End If
        ' Each parameter adds its own leading tab, so the column count depends on the parameter
        ' list. Value-plus-unit parameters always add two tabs, even when left blank, which keeps
        ' every later column aligned.
        For LoopCount = 1 To mvarInternalType.NumMDParams
            MDParamInt = mvarInternalType.MDParam(LoopCount)
            Select Case MDParamInt
                Case 2
                    tempStr.Append(vbTab & mvarName)
                Case 9
                    ' Defined is shown as the text Yes or No rather than as a Boolean value.
                    If Defined = True Then
                        tempStr.Append(vbTab & "Yes")
                    Else
                        tempStr.Append(vbTab & "No")
                    End If
                Case 5 'real number
                    ' Elevation is written as a value column then a unit column. Both stay blank
                    ' when elevation units are missing, and also for junction type 2 even when
                    ' units exist.
                    If UnitsExist(ElevationUnits) = True Then
                        If LocalJctType = 2 Then
                            tempStr.Append(vbTab & vbTab)
                        Else
                            ' Elevation and design factor are written with ToSTR, while pressure
                            ' and temperature below go through FormattedNumber. Elevation uses
                            ' unit family 0 for its display unit.
                            tempStr.Append(vbTab & ToSTR(Elevation) & vbTab & GetCustomDisplayUnit(0, ElevationUnits))
                        End If
                    Else
                        tempStr.Append(vbTab & vbTab)
                    End If
                Case 16 'real number
                    ' The second elevation also needs SecondElevationUsed. Without it, its two
                    ' columns stay blank in the same way as for type 2.
                    If UnitsExist(ElevationUnits) = True And SecondElevationUsed Then
                        If LocalJctType = 2 Then
                            tempStr.Append(vbTab & vbTab)
                        Else
                            tempStr.Append(vbTab & ToSTR(ElevationOut) & vbTab & GetCustomDisplayUnit(0, ElevationUnits))
                        End If
                    Else
                        tempStr.Append(vbTab & vbTab)
                    End If
                Case 14 'real number
                    tempStr.Append(vbTab & ToSTR(DesignFactor))
                Case 6 'real number
                    If UnitsExist(InitialPressureUnits) = True Then
                        If LocalJctType = 2 Then
                            tempStr.Append(vbTab & vbTab)
                        Else
                            ' Pressure is formatted with OutputData.Digits. Its unit family comes
                            ' from getInitialPressureUnitFam, whereas temperature below uses the
                            ' fixed family 7.
                            tempdub = FormattedNumber(InitialPressure, InitialPressure, InitialPressure, OutputData.Digits)
                            tempStr.Append(vbTab & tempdub & vbTab & GetCustomDisplayUnit(getInitialPressureUnitFam(), InitialPressureUnits))
                        End If
                    Else
                        tempStr.Append(vbTab & vbTab)
                    End If
                Case 7 'real number
                    If UnitsExist(InitialTemperatureUnits) = True Then
                        If LocalJctType = 2 Then
                            tempStr.Append(vbTab & vbTab)
                        Else
                            tempdub = FormattedNumber(InitialTemperature, InitialTemperature, InitialTemperature, OutputData.Digits)
                            tempStr.Append(vbTab & tempdub & vbTab & GetCustomDisplayUnit(7, InitialTemperatureUnits))
                        End If
                    Else
                        tempStr.Append(vbTab & vbTab)
                    End If
                ' All pipe numbers share a single column, comma-joined: pipes 4, 7 and 9 give
                ' "4,7,9". With no pipes the column is still present but empty.
                Case 10 'integer, array(1 to mvarNumberOfPipes)
                    tempStr.Append(vbTab)
                    For PipeIndex = 1 To mvarNumberOfPipes
                        If PipeIndex > 1 Then tempStr.Append(",")
                        tempStr.Append(ToSTR(mvarPipeNumber(PipeIndex)))
                    Next PipeIndex
                Case 3
                    ' When there is no custom name, a bare tab still keeps the column in place.
                    If EmptyString(CustomName) = False Then
                        tempStr.Append(vbTab & CustomName)
                    Else
                        tempStr.Append(vbTab)
                    End If
                    
                Case 30
                    ' The design alert count is shown as a number.
                    tempstring = ToSTR(NumDesignAlerts)
                    tempStr.Append(vbTab & tempstring)
                    
                Case 101
                    ' The label depends on both the special-condition code and JctType. Code 1
                    ' reads "Failed Closed" for type 10, "Flow Off" for type 3, "Off" for type 17
                    ' and "Closed" for any other type.
                    Select Case mvarSpecialCondition
                        Case -1
                            tempStr.Append(vbTab & "N/A")
                        Case 0
                            tempStr.Append(vbTab & "None")
                        Case 1
                            Select Case JctType
                                Case 10
                                    tempStr.Append(vbTab & "Failed Closed")
                                Case 3
                                    tempStr.Append(vbTab & "Flow Off")
                                Case 17
                                    tempStr.Append(vbTab & "Off")
                                Case Else
                                    tempStr.Append(vbTab & "Closed")
                            End Select
                        Case 2
                            ' For code 2, types 10, 9, 15 and 17 each get their own wording, and
                            ' every other type reads "Open".
                            Select Case JctType
                                Case 10
                                    tempStr.Append(vbTab & "Failed Open")
                                Case 9
                                    tempStr.Append(vbTab & "Fully Open - No Control")
                                Case 15
                                    tempStr.Append(vbTab & "No Heat Transfer")
                                Case 17
                                    tempStr.Append(vbTab & "Off With Flow Through")
                                Case Else
                                    tempStr.Append(vbTab & "Open")
                            End Select
                        ' Code 6 produces a label only when JctType is 9.
                        Case 6 'fully open-never control
                            Select Case JctType
                                Case 9
                                    tempStr.Append(vbTab & "Fully Open - Never Control")
                            End Select
                        Case 3
                            tempStr.Append(vbTab & "Pipe #1 Closed")
                        Case 4
                            tempStr.Append(vbTab & "Pipe #2 Closed")
                        Case 5
                            tempStr.Append(vbTab & "Ignored")
                        Case 7
                            tempStr.Append(vbTab & "No Inflow")
                        Case Else
                            tempStr.Append(vbTab & "N/A")
                    End Select
                Case 4
                    ' ShowNameNum values 0 to 3 map to None, Number, Name and Number & Name.
                    Select Case ShowNameNum
                        Case 0
                            tempStr.Append(vbTab & "None")
                        Case 1
                            tempStr.Append(vbTab & "Number")
                        Case 2
                            tempStr.Append(vbTab & "Name")
                        Case 3
                            tempStr.Append(vbTab & "Number & Name")
                    End Select
                Case 11
                    ' Workspace visibility is read from the values 0 and 5. Output visibility
                    ' below uses 0 and -1 instead.
                    Select Case ShowOnWorkspace
                        Case 0
                            tempStr.Append(vbTab & "Not Shown")
                        Case 5
                            tempStr.Append(vbTab & "Shown")
                    End Select
                Case 12
                    Select Case ShowInOutput
                        Case 0
                            tempStr.Append(vbTab & "Not Shown")
                        Case -1 'Defaults/Blank
                            tempStr.Append(vbTab & "Shown")
                    End Select
                Case 13
                    tempstring = ""
                    ' Bits are tested in the order 5, 1, 2, 4, which fixes the label order as Jct,
                    ' Number, Name, Data. For example, only bits 1 and 2 set gives "Number,Name,",
                    ' and the trailing comma is then trimmed to "Number,Name".
                    If GetBit(5, ShowOnVR) = 1 Then
                        tempstring = tempstring & "Jct,"
                    End If
                    If GetBit(1, ShowOnVR) = 1 Then
                        tempstring = tempstring & "Number,"
                    End If
                    If GetBit(2, ShowOnVR) = 1 Then
                        tempstring = tempstring & "Name,"
                    End If
                    If GetBit(4, ShowOnVR) = 1 Then
                        tempstring = tempstring & "Data"
                    End If
                    ' With no bit set the string stays empty and is shown as "None". The trim only
                    ' runs on a non-empty string, so Substring never sees a zero length.
                    If String.IsNullOrEmpty(tempstring) = True Then
                        tempstring = "None"
                    Else
                        If tempstring.Substring(tempstring.Length - 1) = "," Then
                            tempstring = tempstring.Substring(0, tempstring.Length - 1)
                        End If
                    End If
                    tempStr.Append(vbTab & tempstring)
                ' Any parameter code not handled above goes to the type object, which appends its
                ' own columns to the same builder. Type-specific columns therefore appear in
                ' parameter order among the common ones.
                Case Else
                    'do special code
                    Call mvarInternalType.FillJctTypeMDGrid(Me, MDParamInt, tempStr)
            End Select
        Next LoopCount
        
        ' For a new row, AddItem places it at index Rows - 1. That row then gets its cell data
        ' structure, and JctIndex is stored in its RowData to link it to this junction.
        If RowFill = 0 Then
            LocalGrid.AddItem(tempStr.ToString)
            LocalGrid.InitCellDataStructForRow(LocalGrid.Rows - 1)
            LocalGrid.RowData(LocalGrid.Rows - 1) = JctIndex
        Else
            ' For an existing row, the selection spans column 0 through the last column, so the
            ' tab-separated text assigned to Clip covers the whole row. RowData is then refreshed
            ' with JctIndex.
            With LocalGrid
                .RowSel = GridRow
                .Row = GridRow 'Row Col Will Jump RowSel To (0, .Rows - 1)
                .Col = 0
                .ColSel = .Cols - 1
                .Clip = tempStr.ToString
                .RowData(.Row) = JctIndex
            End With
        End If
    End Sub
    
End Class
