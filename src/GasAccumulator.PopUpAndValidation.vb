' Builds the display lines for a gas accumulator junction, keeps a list of selected parameter
' codes, copies settings from another gas accumulator, and validates the inputs. FillJctTypePopUp
' reads the accumulator's fields and returns a 1-based string array, and it leaves the number of
' filled lines in NumJctTypePopUpLines. SetJctTypeMDParam and MDParamIndex share the 1-based array
' mvarMDParameters and its count mvarNumMDParameters. The selection test and the list-box sync
' both read that same state. JctConnectionsOK and JctPropertiesOK append one named row per check
' to the shared mvarPropDefString and mvarPropDefStatus arrays through the counter
' mvarNumPropDefs, and each returns False if any of its checks fails.
Option Strict Off
Option Explicit On

Partial Friend Class GasAccumulator

    ''' <summary>
    ''' Returns an Object holding a String array whose lines sit at indexes 1 to
    ''' NumJctTypePopUpLines; index 0 is never written. A TypeFlag of 2 adds a placeholder line
    ''' ("None", "No Flow Restrictor", "No Connector Pipe") for each unset or absent value, while
    ''' any other flag leaves those lines out, so flag 2 gives the longer listing. Parent is read
    ''' only for its SpecialCondition.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CodeBase.JunctionCommon) As Object
        'This function fills the Pipe common property popup

        If EXE_Mode Then On Error Resume Next

        Dim JctProps As String = "Unspecified"
        ' Slots 1 to 30 are usable. The longest listing comes from special condition 0,
        ' non-isothermal gas, a vertical or horizontal tank, a flow restrictor, a connector pipe
        ' and TypeFlag 2. It fills 1+1+4+2+5+3+5 = 21 slots.
        Dim JctTypePopUp(30) As String
        Dim JctTypePopUpCount As Integer

        ' Every entry is written by first incrementing this counter, so the first line lands at
        ' index 1 and the counter ends equal to the highest index used.
        JctTypePopUpCount = 0

        ' Only SpecialCondition values 0 and 5 produce a line. Value 0 shows only in the TypeFlag
        ' 2 listing, 5 shows in every listing, and any other value adds nothing.
        Select Case Parent.SpecialCondition
            Case 0
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Special Condition: None"
                End If
            Case 5
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Special Condition: Ignore"
        End Select

        ' A polytropic constant of zero or below is treated as unset here. It is shown as None
        ' under TypeFlag 2 and omitted otherwise.
        If Polytropic > 0 Then
            JctTypePopUpCount = JctTypePopUpCount + 1
            JctTypePopUp(JctTypePopUpCount) = "Polytropic Const= " & Polytropic
        Else
            If TypeFlag = 2 Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Polytropic Const= " & "None"
            End If
        End If

        ' Which gas-volume inputs are listed depends on the steady-state calculation type: known
        ' volume lists only the volume, isothermal adds precharge pressure, and non-isothermal
        ' also adds precharge temperature and liquid temperature. A value counts as set when
        ' UnitsExist accepts its units field; the number itself is not tested.
        Select Case GasVolumeType
            Case GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown
                If UnitsExist(InitialVolumeUnits) Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Initial Volume= " & InitialVolume & " " & GetCustomDisplayUnit(2, InitialVolumeUnits)
                Else
                    If TypeFlag = 2 Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Initial Volume= " & "None"
                    End If
                End If

            ' Both isothermal modes show the same InitialVolume field, labelled as the precharge
            ' volume instead of the initial volume.
            Case GasAccumulator.steadyStateGasVolumeCalculationType.isothermal
                If UnitsExist(InitialVolumeUnits) Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Volume= " & InitialVolume & " " & GetCustomDisplayUnit(2, InitialVolumeUnits)
                Else
                    If TypeFlag = 2 Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Volume= " & "None"
                    End If
                End If
                If UnitsExist(GasReferencePressureUnits) Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Pressure= " & GasReferencePressure & " " & GetCustomDisplayUnit(6, GasReferencePressureUnits)
                Else
                    If TypeFlag = 2 Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Pressure= " & "None"
                    End If
                End If
            Case GasAccumulator.steadyStateGasVolumeCalculationType.nonIsothermal
                If UnitsExist(InitialVolumeUnits) Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Volume= " & InitialVolume & " " & GetCustomDisplayUnit(2, InitialVolumeUnits)
                Else
                    If TypeFlag = 2 Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Volume= " & "None"
                    End If
                End If
                If UnitsExist(GasReferencePressureUnits) Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Pressure= " & GasReferencePressure & " " & GetCustomDisplayUnit(6, GasReferencePressureUnits)
                Else
                    If TypeFlag = 2 Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Pressure= " & "None"
                    End If
                End If
                If UnitsExist(GasReferenceTemperatureUnits) Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Temperature= " & GasReferenceTemperature & " " & GetCustomDisplayUnit(7, GasReferenceTemperatureUnits)
                Else
                    If TypeFlag = 2 Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Precharge Gas Temperature= " & "None"
                    End If
                End If
                ' When the liquid temperature is not user-specified, a line naming the
                ' fluid-properties source is written for every TypeFlag, because that is a real
                ' setting rather than a missing value.
                If UserSpecifiedLiquidTemperature Then
                    If UnitsExist(SteadyStateLiquidTemperatureUnits) Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Steady State Liquid Temperature= " & SteadyStateLiquidTemperature & " " & GetCustomDisplayUnit(7, SteadyStateLiquidTemperatureUnits)
                    Else
                        If TypeFlag = 2 Then
                            JctTypePopUpCount = JctTypePopUpCount + 1
                            JctTypePopUp(JctTypePopUpCount) = "Steady State Liquid Temperature= " & "None"
                        End If
                    End If
                Else
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Steady State Liquid Temperature= " & "Fluid Properties Temperature"
                End If

        End Select

        ' Max and min volume are listed only under TypeFlag 2, and each always yields exactly one
        ' line. It shows the value when its units exist and it is positive, otherwise None. For
        ' example, with units present but MaxVolume of 0, the max line reads None.
        If TypeFlag = 2 Then
            If UnitsExist(MaxMinGasVolumeUnits) And MaxVolume > 0 Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Max Allowed Volume= " & MaxVolume & " " & GetCustomDisplayUnit(2, MaxMinGasVolumeUnits)
            Else
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Max Allowed Volume= " & "None"
            End If
            If UnitsExist(MaxMinGasVolumeUnits) And MinVolume > 0 Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Min Allowed Volume= " & MinVolume & " " & GetCustomDisplayUnit(2, MaxMinGasVolumeUnits)
            Else
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Min Allowed Volume= " & "None"
            End If
        End If

        ' The tank lines depend on geometry. Unspecified gives one line. Vertical or horizontal
        ' give type, caps, volume, height or length, and diameter. Variable geometry gives the
        ' type plus whether data points exist.
        Select Case TankGeometry
            Case GasAccumulator.tankGeometryType.unspecified
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Tank Geometry: None Specified"
            Case GasAccumulator.tankGeometryType.vertical, GasAccumulator.tankGeometryType.horizontal
                JctTypePopUpCount = JctTypePopUpCount + 1
                If TankGeometry = GasAccumulator.tankGeometryType.vertical Then
                    JctTypePopUp(JctTypePopUpCount) = "Tank Geometry: Vertical"
                ElseIf TankGeometry = GasAccumulator.tankGeometryType.horizontal Then
                    JctTypePopUp(JctTypePopUpCount) = "Tank Geometry: Horizontal"
                End If

                ' The counter is advanced once for the caps line before the cap type is matched,
                ' so whichever branch below matches writes into that one slot.
                JctTypePopUpCount = JctTypePopUpCount + 1
                Select Case TankCaps

                    Case GlobalDeclarations.tankCapType.semiElliptical
                        JctTypePopUp(JctTypePopUpCount) = "Tank Caps: Semi-elliptical"
                    Case GlobalDeclarations.tankCapType.spherical
                        JctTypePopUp(JctTypePopUpCount) = "Tank Caps: Spherical"
                    Case GlobalDeclarations.tankCapType.ASME_F_and_D
                        JctTypePopUp(JctTypePopUpCount) = "Tank Caps: ASME F&D"
                    Case GlobalDeclarations.tankCapType.ASME_80_10_F_and_D
                        JctTypePopUp(JctTypePopUpCount) = "Tank Caps: ASME 80/10 F&D"
                    Case GlobalDeclarations.tankCapType.ASME_80_6_F_and_D
                        JctTypePopUp(JctTypePopUpCount) = "Tank Caps: ASME 80/6 F&D"
                    Case GlobalDeclarations.tankCapType.Flat
                        JctTypePopUp(JctTypePopUpCount) = "Tank Caps: Flat"

                End Select


                ' Tank volume, height or length, and diameter follow the same rule as the gas
                ' inputs: the value with its units when UnitsExist accepts them, otherwise None
                ' only under TypeFlag 2.
                If UnitsExist(TankVolumeUnits) Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Tank Volume= " & TankVolume & " " & GetCustomDisplayUnit(2, TankVolumeUnits)
                Else
                    If TypeFlag = 2 Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Tank Volume= " & "None"
                    End If
                End If


                ' TankHeightOrLength holds one dimension whose label follows the orientation:
                ' Height for vertical, Length for horizontal. Both read the same units field.
                If TankGeometry = GasAccumulator.tankGeometryType.vertical Then
                    If UnitsExist(TankHeightOrLengthUnits) Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Tank Height= " & TankHeightOrLength & " " & GetCustomDisplayUnit(0, TankHeightOrLengthUnits)
                    Else
                        If TypeFlag = 2 Then
                            JctTypePopUpCount = JctTypePopUpCount + 1
                            JctTypePopUp(JctTypePopUpCount) = "Tank Height= " & "None"
                        End If
                    End If
                End If
                If TankGeometry = GasAccumulator.tankGeometryType.horizontal Then
                    If UnitsExist(TankHeightOrLengthUnits) Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Tank Length= " & TankHeightOrLength & " " & GetCustomDisplayUnit(0, TankHeightOrLengthUnits)
                    Else
                        If TypeFlag = 2 Then
                            JctTypePopUpCount = JctTypePopUpCount + 1
                            JctTypePopUp(JctTypePopUpCount) = "Tank Length= " & "None"
                        End If
                    End If
                End If

                If UnitsExist(TankDiameterUnits) Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Tank Diameter= " & TankDiameter & " " & GetCustomDisplayUnit(0, TankDiameterUnits)
                Else
                    If TypeFlag = 2 Then
                        JctTypePopUpCount = JctTypePopUpCount + 1
                        JctTypePopUp(JctTypePopUpCount) = "Tank Diameter= " & "None"
                    End If
                End If
            ' Variable geometry reports only whether mvarTankVariableGeometryData holds at least
            ' one data point, not the points themselves.
            Case GasAccumulator.tankGeometryType.variableGeometry
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Tank Geometry: Variable Geometry"
                JctTypePopUpCount = JctTypePopUpCount + 1
                If mvarTankVariableGeometryData.NumDataPoints > 0 Then
                    JctTypePopUp(JctTypePopUpCount) = "Variable Geometry Data: Exists"
                Else
                    JctTypePopUp(JctTypePopUpCount) = "Variable Geometry Data: Does Not Exists"
                End If
        End Select

        ' The restrictor and connector pipe are flags tested as nonzero. When a flag is off, its
        ' detail lines are skipped and only TypeFlag 2 shows a single absence line. Cd values are
        ' shown only when positive, so a Cd of 0 appears as None or not at all.
        If FlowRestrictor <> 0 Then
            If Cd_In > 0 Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Cd Inflow= " & Cd_In
            Else
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Cd Inflow= " & "None"
                End If
            End If

            If Cd_Out > 0 Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Cd Outflow= " & Cd_Out
            Else
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Cd Outflow= " & "None"
                End If
            End If

            ' The flow area is shown with its units field, whereas the two Cd lines above are
            ' plain numbers with no unit text.
            If UnitsExist(FlowAreaUnits) Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Flow Area= " & FlowArea & " " & GetCustomDisplayUnit(1, FlowAreaUnits)
            Else
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Flow Area= " & "None"
                End If
            End If
        Else
            If TypeFlag = 2 Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "No Flow Restrictor"
            End If
        End If

        ' Among the connector pipe details, the friction factor counts as set only when positive.
        ' Diameter, area, length and elevation change count as set when their units exist.
        If ConnectorPipe <> 0 Then
            If FrictionFactor > 0 Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Friction Factor= " & FrictionFactor
            Else
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Friction Factor= " & "None"
                End If
            End If

            If UnitsExist(PipeDiameterUnits) Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Diameter= " & PipeDiameter & " " & GetCustomDisplayUnit(10, PipeDiameterUnits)
            Else
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Connector PipeDiameter= " & "None"
                End If
            End If

            If UnitsExist(PipeAreaUnits) Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Area= " & PipeArea & " " & GetCustomDisplayUnit(1, PipeAreaUnits)
            Else
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Area= " & "None"
                End If
            End If

            If UnitsExist(LengthUnits) Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Length= " & Length & " " & GetCustomDisplayUnit(0, LengthUnits)
            Else
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Length= " & "None"
                End If
            End If

            If UnitsExist(ElevChangeUnits) Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Elevation Change= " & ElevChange & " " & GetCustomDisplayUnit(0, ElevChangeUnits)
            Else
                If TypeFlag = 2 Then
                    JctTypePopUpCount = JctTypePopUpCount + 1
                    JctTypePopUp(JctTypePopUpCount) = "Connector Pipe Elevation Change= " & "None"
                End If
            End If

        Else
            If TypeFlag = 2 Then
                JctTypePopUpCount = JctTypePopUpCount + 1
                JctTypePopUp(JctTypePopUpCount) = "No Connector Pipe"
            End If
        End If

        ' The whole 31-element array is returned, unused slots included, so a reader needs
        ' NumJctTypePopUpLines, set next, to know how many lines are filled.
        FillJctTypePopUp = JctTypePopUp
        ' NumJctTypePopUpLines is a class field, so each call overwrites the count from the
        ' previous call. Read it right after this call, before another popup is built.
        NumJctTypePopUpLines = JctTypePopUpCount

    End Function

    ''' <summary>
    ''' Fills the caller's dictionary with this junction type's integer parameter codes and their
    ''' labels. The codes run from 101 to 119 with gaps (103, 105 to 108 and 111 are absent), and
    ''' they are not added in numeric order. Dictionary.Add throws when a key is already present, so
    ''' a dictionary that already holds any of these codes raises an error, which EXE_Mode's Resume
    ''' Next skips for that entry.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then On Error Resume Next

        With LocalDictionary
            .Add(101, "Special Condition")
            .Add(102, "Polytropic Const")
            .Add(104, "Gas Volume")
            .Add(118, "Max/Min Volume")
            .Add(109, "Cd Factors")
            .Add(110, "Flow Area")
            .Add(112, "Friction Factor")
            .Add(113, "Pipe Diameter")
            .Add(114, "Pipe Area")
            .Add(115, "Pipe Length")
            .Add(116, "Pipe Elev Change")
            .Add(117, "Reference Pressure")
            .Add(119, "Accumulator Relief Pressure")

        End With

    End Sub

    ''' <summary>
    ''' True when the code is in mvarMDParameters, because MDParamIndex returns its 1-based
    ''' position, or 0 when it is absent.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        JctTypeMDParamIsSelected = MDParamIndex(iMDParam) > 0
    End Function

    ''' <summary>
    ''' Makes the check boxes match the stored selection. It only reads the selection and never
    ''' changes mvarMDParameters.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As CodeBase.AFTCheckedListBox)
        Dim z As Integer

        With LocalList
            For z = 0 To .AFTList.Count - 1
                ' Boxes are checked by position: the item at z in AFTList is taken to be box
                ' item z. Its Value is looked up as a parameter code.
                .SetItemChecked(z, JctTypeMDParamIsSelected(LocalList.AFTList.Item(z).Value))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Adds or removes a parameter code in the 1-based list mvarMDParameters, keeping
    ''' mvarNumMDParameters equal to its last used index. Adding a code that is already present, or
    ''' removing one that is absent, does nothing, so this method never adds a duplicate. Both
    ''' arguments are ByRef, but neither is changed.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)

        If EXE_Mode Then On Error Resume Next

        Dim index As Integer
        Dim i As Integer

        index = MDParamIndex(Param)

        ' Appending grows the array by one with ReDim Preserve, which keeps the existing entries.
        ' The new code goes at the new highest index, so the list stays in selection order.
        If Selected And index = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And index > 0 Then
            For i = index + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub

    ''' <summary>
    ''' Searches indexes 1 to mvarNumMDParameters in order and returns the first matching position,
    ''' or 0 when the code is absent or the list is empty. Slot 0 is never examined, which is why 0
    ''' can safely mean not found.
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

    ''' <summary>
    ''' Copies the gas accumulator settings from another junction, but only when that junction is
    ''' itself a gas accumulator; for any other type nothing changes. The selected parameter list
    ''' mvarMDParameters is not copied.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)

        If EXE_Mode Then On Error Resume Next

        If OtherJct.JctType = JunctionType.GasAccumulator Then

            With OtherJct.JGasAccumulator

                ' Each value is copied together with its units field, so a value never arrives
                ' without the units that UnitsExist and the popup later read.
                FlowRestrictor = .FlowRestrictor
                Cd_In = .Cd_In
                Cd_Out = .Cd_Out
                FlowArea = .FlowArea
                FlowAreaUnits = .FlowAreaUnits
                ConnectorPipe = .ConnectorPipe
                FrictionFactor = .FrictionFactor
                PipeDiameter = .PipeDiameter
                PipeDiameterUnits = .PipeDiameterUnits
                PipeArea = .PipeArea
                PipeAreaUnits = .PipeAreaUnits
                Length = .Length
                LengthUnits = .LengthUnits
                ElevChange = .ElevChange
                ElevChangeUnits = .ElevChangeUnits
                UseReferencePressure = .UseReferencePressure
                ReferencePressureType = .ReferencePressureType
                ReferencePressure = .ReferencePressure
                ReferencePressureUnits = .ReferencePressureUnits
                Acc_ReliefExists = .Acc_ReliefExists
                Max_Pressure_Acc_User = .Max_Pressure_Acc_User
                Max_Pressure_Acc_UserUnits = .Max_Pressure_Acc_UserUnits
                Max_Pressure_Acc_Solver = .Max_Pressure_Acc_Solver

                'Initial Volume
                InitialVolume = .InitialVolume
                InitialVolumeUnits = .InitialVolumeUnits

                'steady state calcs.
                GasVolumeType = .GasVolumeType
                GasReferencePressure = .GasReferencePressure
                GasReferencePressureUnits = .GasReferencePressureUnits
                GasReferenceTemperature = .GasReferenceTemperature
                GasReferenceTemperatureUnits = .GasReferenceTemperatureUnits
                SteadyStateLiquidTemperature = .SteadyStateLiquidTemperature
                SteadyStateLiquidTemperatureUnits = .SteadyStateLiquidTemperatureUnits
                UserSpecifiedLiquidTemperature = .UserSpecifiedLiquidTemperature

                'Polytropic
                Polytropic = .Polytropic

                'Max and Min Volume
                MaxVolume = .MaxVolume
                MinVolume = .MinVolume
                MaxMinGasVolumeUnits = .MaxMinGasVolumeUnits

                'Tank Geometry
                TankGeometry = .TankGeometry
                TankCaps = .TankCaps
                CalculatedTankDimension = .CalculatedTankDimension
                'Tank Volume
                TankVolume = .TankVolume
                TankVolumeUnits = .TankVolumeUnits
                'Tank Diameter
                TankDiameter = .TankDiameter
                TankDiameterUnits = .TankDiameterUnits
                'Tank Height
                TankHeightOrLength = .TankHeightOrLength
                TankHeightOrLengthUnits = .TankHeightOrLengthUnits

                'Variable Geometry
                ClearAllTankVariableGeometryData(False)
                ' The geometry data is copied through CopyMeFrom into this junction's own
                ' mvarTankVariableGeometryData. The object reference is never reassigned, so this
                ' junction keeps its own instance rather than sharing the other junction's.
                mvarTankVariableGeometryData.CopyMeFrom(.TankVariableGeometryData)
                VariableGeometryVolumeUnits = .VariableGeometryVolumeUnits
                VariableGeometryHeightUnits = .VariableGeometryHeightUnits
            End With
        End If

    End Sub

    ''' <summary>
    ''' Checks that the junction has between 1 and mvarMaxNumPipes connected pipes, inclusive, and
    ''' records the result as one "Pipe Connections" row. For example, if mvarMaxNumPipes were 1,
    ''' zero or two pipes would fail and one would pass.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As CodeBase.JunctionCommon) As Boolean

        Dim TempJctConnectionsOK As Boolean

        TempJctConnectionsOK = True

        If Parent.NumberOfPipes < 1 Or Parent.NumberOfPipes > mvarMaxNumPipes Then
            TempJctConnectionsOK = False
        End If

        ' NumJctTypePipes is set to the parent's pipe count even when that count is out of range,
        ' so it follows the connections whatever the outcome.
        If NumJctTypePipes <> Parent.NumberOfPipes Then
            NumJctTypePipes = Parent.NumberOfPipes
        End If

        ' The row is appended after the current mvarNumPropDefs. Nothing here resets the counter,
        ' so each call adds a row after those already recorded. The status is 1 for OK and 0 for
        ' not OK.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If TempJctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1 'OK
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0 'Not OK
        End If

        JctConnectionsOK = TempJctConnectionsOK

    End Function

    ''' <summary>
    ''' Validates the accumulator's inputs, appending one named row with status 1 or 0 for each item
    ''' that applies, and returns False if any check fails. Every check runs even after a failure,
    ''' so each applicable row gets a status. Which rows appear depends on GasVolumeType,
    ''' TankGeometry, and the restrictor, connector pipe and relief flags.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As CodeBase.JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean

        Dim TempJctPropertiesOK As Boolean

        TempJctPropertiesOK = True


        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Polytropic Constant"
        ' Only a negative polytropic constant fails; zero passes.
        If Polytropic < 0 Then
            TempJctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        ' This reference-pressure check can turn the result False without appending a row, so a
        ' failure can occur while every recorded row shows status 1.
        If UseReferencePressure And Not UnitsExist(ReferencePressureUnits) Then
            TempJctPropertiesOK = False
        End If

        ' Each steady-state type needs units on the inputs it uses. Known volume checks only the
        ' initial volume, isothermal adds precharge pressure, and non-isothermal also adds
        ' precharge temperature plus one liquid-temperature row.
        Select Case GasVolumeType

            Case steadyStateGasVolumeCalculationType.gasVolumeKnown
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Initial Gas Volume"
                If Not UnitsExist(InitialVolumeUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

            Case steadyStateGasVolumeCalculationType.isothermal

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Precharge Gas Pressure"
                If Not UnitsExist(GasReferencePressureUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Precharge Gas Volume"
                If Not UnitsExist(InitialVolumeUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

            Case steadyStateGasVolumeCalculationType.nonIsothermal

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Precharge Gas Pressure"
                If Not UnitsExist(GasReferencePressureUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Precharge Gas Volume"
                If Not UnitsExist(InitialVolumeUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Precharge Gas Temperature"
                If Not UnitsExist(GasReferenceTemperatureUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                If UserSpecifiedLiquidTemperature Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Liquid Temperature"
                    If Not UnitsExist(SteadyStateLiquidTemperatureUnits) Then
                        TempJctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                Else
                    ' Without a user liquid temperature, the fluid properties must supply one, and
                    ' a FluidType of 0 fails on both paths below.
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Liquid Temperature from Fluid Properties"
                    ' With more than one project fluid, the fluid of the upstream pipe decides.
                    ' Otherwise the first project fluid decides, and no pipe is consulted.
                    If ComponentData.SystemData.NumberOfProjectFluids > 1 Then
                        Dim IndexTemp As Integer = Parent.GetUpstreamPipeIndex(False)
                        ' IndexTemp is an Integer used as a condition. Any nonzero index counts as
                        ' True, and only 0, meaning no upstream pipe was found, takes the failure
                        ' branch.
                        If IndexTemp Then
                            If PipeObj(IndexTemp).FluidType = 0 Then
                                TempJctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = 0
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = 1
                            End If
                        Else
                            TempJctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        End If
                    Else
                        If ComponentData.SystemData.ProjectFluid(1).FluidType = 0 Then
                            TempJctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If

                    End If
                End If
        End Select

        ' A vertical or horizontal tank needs units on volume, height or length, and diameter,
        ' each as its own row. Unspecified geometry adds no rows.
        Select Case TankGeometry
            Case tankGeometryType.unspecified
                'no inputs required here
            Case tankGeometryType.vertical, tankGeometryType.horizontal

                'Tank Volume
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Tank Volume"
                If Not UnitsExist(TankVolumeUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                'tank height if vertical
                mvarNumPropDefs = mvarNumPropDefs + 1
                ' One row covers the single TankHeightOrLength dimension; only its label changes
                ' with the orientation.
                If TankGeometry = tankGeometryType.vertical Then
                    mvarPropDefString(mvarNumPropDefs) = "Tank Height"
                Else
                    Dim VarString As Boolean = True
                    mvarPropDefString(mvarNumPropDefs) = "Tank Length"
                End If

                If Not UnitsExist(TankHeightOrLengthUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                'Tank Diameter
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Tank Diameter"
                If Not UnitsExist(TankDiameterUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

            Case tankGeometryType.variableGeometry
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Variable Tank Geometry Details"
                'Need to check if variable geometry data is ok; for now, just check
                'if user has clicked "add data" button, defined units.
                If Not UnitsExist(VariableGeometryHeightUnits) Then
                    TempJctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
        End Select

        ' The restrictor and connector pipe checks compare units against the literal text "None"
        ' instead of calling UnitsExist, so these rows fail only when the units field holds
        ' exactly that text. The Cd row fails only when a Cd is negative; a Cd of 0 passes.
        If FlowRestrictor <> 0 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Cd Values"
            If Cd_In < 0 Or Cd_Out < 0 Then
                TempJctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Flow Restrictor Area"
            If FlowAreaUnits = "None" Then
                TempJctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' Each connector pipe input gets its own row, and the friction factor fails only when it
        ' is negative.
        If ConnectorPipe <> 0 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Connector Pipe Friction Factor"
            If FrictionFactor < 0 Then
                TempJctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Pipe Diameter"
            If PipeDiameterUnits = "None" Then
                TempJctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Pipe Area"
            If PipeAreaUnits = "None" Then
                TempJctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Connector Pipe Length"
            If LengthUnits = "None" Then
                TempJctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Connector Pipe Elevation Change"
            If ElevChangeUnits = "None" Then
                TempJctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' The relief row is added only when a relief exists. Only the units of the user relief
        ' pressure are tested, not Max_Pressure_Acc_User or Max_Pressure_Acc_Solver.
        If Acc_ReliefExists Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Accumulator Relief Pressure"
            If Max_Pressure_Acc_UserUnits = "None" Then
                TempJctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        JctPropertiesOK = TempJctPropertiesOK

    End Function
End Class
