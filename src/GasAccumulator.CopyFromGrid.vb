' Copies chosen gas accumulator settings from another junction's accumulator into this one, using
' the checked rows of a grid control to decide which settings move. Each checked row's RowData
' code selects one group of fields. Many groups also copy the mode setting their values depend on
' (flow restrictor, connector pipe, gas volume type or tank geometry), so the values arrive
' together with the mode that uses them. After every row is processed, the calculated tank
' dimension is recomputed once if any tank size was copied. When EXE_Mode is on, a runtime error
' asks the user to retry the whole pass or stop.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Class GasAccumulator

    ''' <summary>
    ''' Returns True when at least one grid row is checked, even if none of the checked rows matches
    ''' a known item. If the error handler exits before the result is assigned, the function returns
    ''' the Boolean default of False.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean

        'this routine updates the component (me) from a specified source component--based on
        'checked items in an input grid control. i.e., it loads data from the specified
        'source component for items which are checked in the grid control only

        Dim cntr As Integer
        Dim NotHandlingError As Boolean = False
        Dim SomethingIsChecked As Boolean = False
        Dim UpdatedTankDimension As Boolean = False
        Dim SourceAccumulator As GasAccumulator


        ' Errors are trapped only in EXE mode. Otherwise they propagate to the caller with no
        ' prompt.
        If EXE_Mode Then On Error GoTo ErrorHandler

' A Retry restarts here. Resetting the flags means the rerun counts checked rows afresh. Fields
' copied before the error keep their values and are simply copied again.
ReSetFunction:

        NotHandlingError = True
        SomethingIsChecked = False
        UpdatedTankDimension = False

        SourceAccumulator = SourceJct.JGasAccumulator

        ' Every row from 0 to Rows - 1 is tested. Only rows whose checkbox in column 1 is checked
        ' cause any copying.
        For cntr = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, cntr, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                SomethingIsChecked = True
                With SourceAccumulator

                    ' RowData carries the list item code that decides which group of fields this
                    ' row copies.
                    Select Case GEGrid.RowData(cntr)
                        Case jctgasaccumlistItems.jctgasaccumlistFlowRestrictor
                            Me.FlowRestrictor = .FlowRestrictor
                        ' Cd factors and flow area also bring over the FlowRestrictor setting, so
                        ' the copied values keep the mode they were entered for.
                        Case jctgasaccumlistItems.jctgasaccumlistCdFactors
                            Me.FlowRestrictor = .FlowRestrictor
                            Me.Cd_In = .Cd_In
                            Me.Cd_Out = .Cd_Out
                        Case jctgasaccumlistItems.jctgasaccumlistFlowArea
                            Me.FlowRestrictor = .FlowRestrictor
                            Me.FlowArea = .FlowArea
                            Me.FlowAreaUnits = .FlowAreaUnits
                        Case jctgasaccumlistItems.jctgasaccumlistConnectorPipe
                            Me.ConnectorPipe = .ConnectorPipe
                        ' As with the restrictor group, each pipe value also copies ConnectorPipe
                        ' along with it.
                        Case jctgasaccumlistItems.jctgasaccumlistFricFactor
                            Me.ConnectorPipe = .ConnectorPipe
                            Me.FrictionFactor = .FrictionFactor
                        Case jctgasaccumlistItems.jctgasaccumlistPipeDiam
                            Me.ConnectorPipe = .ConnectorPipe
                            Me.PipeDiameter = .PipeDiameter
                            Me.PipeDiameterUnits = .PipeDiameterUnits
                        Case jctgasaccumlistItems.jctgasaccumlistPipearea
                            Me.ConnectorPipe = .ConnectorPipe
                            Me.PipeArea = .PipeArea
                            Me.PipeAreaUnits = .PipeAreaUnits
                        Case jctgasaccumlistItems.jctgasaccumlistLength
                            Me.ConnectorPipe = .ConnectorPipe
                            Me.Length = .Length
                            Me.LengthUnits = .LengthUnits
                        Case jctgasaccumlistItems.jctgasaccumlistElevChange
                            Me.ConnectorPipe = .ConnectorPipe
                            Me.ElevChange = .ElevChange
                            Me.ElevChangeUnits = .ElevChangeUnits
                        Case jctgasaccumlistItems.jctgasaccumlistReliefPressure
                            Me.Acc_ReliefExists = .Acc_ReliefExists
                            Me.Max_Pressure_Acc_User = .Max_Pressure_Acc_User
                            Me.Max_Pressure_Acc_UserUnits = .Max_Pressure_Acc_UserUnits
                        Case jctgasaccumlistItems.jctgasaccumlistPolytropic
                            Me.Polytropic = .Polytropic
                        Case jctgasaccumlistItems.jctgasaccumlistRefPressure
                            Me.UseReferencePressure = .UseReferencePressure
                            Me.ReferencePressureType = .ReferencePressureType
                            Me.ReferencePressure = .ReferencePressure
                            Me.ReferencePressureUnits = .ReferencePressureUnits
                        Case jctgasaccumlistItems.jctgasaccumlistGasVolumeCalculationType
                            Me.GasVolumeType = .GasVolumeType
                        Case jctgasaccumlistItems.jctgasaccumlistInitialVolume
                            ' Traced cases for the volume type: if the source type is
                            ' gasVolumeKnown, this object becomes gasVolumeKnown. If the source
                            ' uses another type and this object is gasVolumeKnown, this object
                            ' takes the source's type. If neither is gasVolumeKnown, this object
                            ' keeps its own type. The volume and its units are copied in every
                            ' case.
                            If .GasVolumeType = GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown Then
                                'i.e., the object from which data will be copied has
                                'the initial volume setting of last resort, so you will
                                'want to use the initial volume data input on that object
                                'as the input data in this object
                                Me.GasVolumeType = .GasVolumeType
                            Else
                                If Me.GasVolumeType = GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown Then
                                    'here you're using the setting of last resort from this object
                                    'and copying in the rest of the data from the other
                                    Me.GasVolumeType = .GasVolumeType
                                End If
                            End If
                            Me.InitialVolume = .InitialVolume
                            Me.InitialVolumeUnits = .InitialVolumeUnits
                        Case jctgasaccumlistItems.jctgasaccumlistReferenceGasPressure
                            ' The volume type changes only when this object is at gasVolumeKnown.
                            ' Any other type it already has is kept.
                            If Me.GasVolumeType = GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown Then
                                'here you're using the setting of last resort from this object
                                'and copying in the rest of the data from the other
                                Me.GasVolumeType = .GasVolumeType
                            End If
                            Me.GasReferencePressure = .GasReferencePressure
                            Me.GasReferencePressureUnits = .GasReferencePressureUnits
                        Case jctgasaccumlistItems.jctgasaccumlistReferenceGasTemperature
                            ' Unlike the pressure case, both temperature items copy the source's
                            ' volume type unconditionally.
                            Me.GasVolumeType = .GasVolumeType
                            Me.GasReferenceTemperature = .GasReferenceTemperature
                            Me.GasReferenceTemperatureUnits = .GasReferenceTemperatureUnits
                        Case jctgasaccumlistItems.jctgasaccumlistLiquidTemperature
                            Me.GasVolumeType = .GasVolumeType
                            Me.UserSpecifiedLiquidTemperature = .UserSpecifiedLiquidTemperature
                            ' The liquid temperature value is copied only when the source marks it
                            ' as user specified. Otherwise this object keeps its own value, and
                            ' the flag just copied marks it as not user specified.
                            If .UserSpecifiedLiquidTemperature Then
                                Me.SteadyStateLiquidTemperature = .SteadyStateLiquidTemperature
                                Me.SteadyStateLiquidTemperatureUnits = .SteadyStateLiquidTemperatureUnits
                            End If
                        Case jctgasaccumlistItems.jctgasaccumlistMaxMinVolume
                            Me.MaxVolume = .MaxVolume
                            Me.MinVolume = .MinVolume
                            Me.MaxMinGasVolumeUnits = .MaxMinGasVolumeUnits
                        Case jctgasaccumlistItems.jctgasaccumlistTankGeometry
                            Me.TankGeometry = .TankGeometry
                        Case jctgasaccumlistItems.jctgasaccumlistCapType
                            ' The source geometry is adopted only when this object's geometry is
                            ' unspecified or variable. A fixed geometry already set here is left
                            ' unchanged, and only the caps are copied onto it.
                            If Me.TankGeometry = tankGeometryType.unspecified Or Me.TankGeometry = tankGeometryType.variableGeometry Then
                                Me.TankGeometry = .TankGeometry
                            End If
                            Me.TankCaps = .TankCaps
                        Case jctgasaccumlistItems.jctgasaccumlistCalculatedDimension
                            ' Each later tank item copies more of its prerequisites (geometry,
                            ' then caps, then calculated dimension) when this object's geometry is
                            ' unspecified or variable.
                            If Me.TankGeometry = tankGeometryType.unspecified Or Me.TankGeometry = tankGeometryType.variableGeometry Then
                                Me.TankGeometry = .TankGeometry
                                Me.TankCaps = .TankCaps
                            End If
                            Me.CalculatedTankDimension = .CalculatedTankDimension
                        Case jctgasaccumlistItems.jctgasaccumlistTankVolume
                            If Me.TankGeometry = tankGeometryType.unspecified Or Me.TankGeometry = tankGeometryType.variableGeometry Then
                                Me.TankGeometry = .TankGeometry
                                Me.TankCaps = .TankCaps
                                Me.CalculatedTankDimension = .CalculatedTankDimension
                            End If
                            Me.TankVolume = .TankVolume
                            ' This flag defers recalculation until after the loop, so a tank size
                            ' copied from any row is handled once.
                            UpdatedTankDimension = True
                            Me.TankVolumeUnits = .TankVolumeUnits
                        Case jctgasaccumlistItems.jctgasaccumlistTankDiameter
                            If Me.TankGeometry = tankGeometryType.unspecified Or Me.TankGeometry = tankGeometryType.variableGeometry Then
                                Me.TankGeometry = .TankGeometry
                                Me.TankCaps = .TankCaps
                            End If
                            Me.TankDiameter = .TankDiameter
                            UpdatedTankDimension = True
                            Me.TankDiameterUnits = .TankDiameterUnits
                        Case jctgasaccumlistItems.jctgasaccumlistTankLength
                            If Me.TankGeometry = tankGeometryType.unspecified Or Me.TankGeometry = tankGeometryType.variableGeometry Then
                                Me.TankGeometry = .TankGeometry
                                Me.TankCaps = .TankCaps
                            End If
                            Me.TankHeightOrLength = .TankHeightOrLength
                            UpdatedTankDimension = True
                            Me.TankHeightOrLengthUnits = .TankHeightOrLengthUnits
                        Case jctgasaccumlistItems.jctgasaccumlistTankVariableGeometry
                            ' Geometry is set unconditionally here. The variable geometry data is
                            ' assigned, then the backing data is cleared and refilled from the
                            ' source with CopyMeFrom, so its final contents come from that copy.
                            Me.TankGeometry = .TankGeometry

                            Me.TankVariableGeometryData = .TankVariableGeometryData
                            ClearAllTankVariableGeometryData(False)
                            Me.mvarTankVariableGeometryData.CopyMeFrom(.TankVariableGeometryData)

                            Me.VariableGeometryVolumeUnits = .VariableGeometryVolumeUnits
                            Me.VariableGeometryHeightUnits = .VariableGeometryHeightUnits
                        Case Else
                            'here the data in the grid doesn't correspond to items that are on the junction
                    End Select

                End With

            End If

        Next cntr

        ' Recomputing after the loop means the calculation sees the final geometry, caps and
        ' sizes, whatever order the grid rows were in. For example, a diameter row that comes
        ' before the geometry row still gets the newly copied geometry.
        If UpdatedTankDimension Then
            UpdateCalculatedTankDimension_ForObject()
        End If


        ' Drops the local reference to the source accumulator. The source object itself is left
        ' unchanged.
        SourceAccumulator = Nothing
        CopyJctTypeDataFromGrid = SomethingIsChecked


ExitFunction:

        Exit Function

ErrorHandler:

        ' Chr(13) puts the error description on a new line. Only Retry restarts the copy. Abort
        ' and Ignore both leave the function at once.
        If MsgBox("The following error was encountered trying to copy information to the junction" & Chr(13) _
                  & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Error updating some junction data") = MsgBoxResult.Retry Then
            Resume ReSetFunction
        Else
            GoTo ExitFunction
        End If
    End Function

End Class
