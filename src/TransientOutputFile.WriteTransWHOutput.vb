' Appends one transient time-step record to the open output file, and can read a single stored
' value back. WriteTransWHOutput walks the pipes first, then the junctions marked for transient
' output, then the applied force sets. Each value is written either as a text line through
' PrintLine or as binary through FilePut, depending on ASCIIFile. Which values appear, and how
' many, depends on the output flags, each pipe's output mode and each junction's type, so the
' record layout follows the model and those flags. Once the record is complete, the file position
' is stored in LastRecord, and ReadRecord fetches one value by position in either format.
Imports DllImap
Partial Friend Class TransientOutputFile

    ''' <summary>
    ''' Writes every value for the current time step in a fixed order. Each pipe gets an optional
    ''' fill fraction and then its section data, each flagged junction gets a type-specific group,
    ''' and each applied force set gets three force components. Any change in the order or count
    ''' here changes the layout of every record in the file.
    ''' </summary>
    Friend Sub WriteTransWHOutput()
        ' With no open file the call returns at once, writes nothing and leaves LastRecord as it
        ' was.
        If Not FileIsOpen Then Exit Sub
        Try

            Dim SingleOutput As Single
            Dim SingleOutputW As Single
            Dim SingleOutputH As Single
            Dim PipeIndex As Integer
            Dim JctIndex As Integer
            Dim SectionIndex As Long
            Dim Index As Integer
            ' Height is recomputed for each pipe before its section loop and is used only to scale
            ' the vapor values.
            Dim Height As Single
            'Output pipe data
            For PipeIndex = 1 To MaxPipeIndex
                'Output liquid factor
                With PipeObj(PipeIndex)
                    ' The fill fraction is written only when partially full pipes are supported,
                    ' and it comes before the section data, so it is the first value of each pipe
                    ' group.
                    If PipeOutputSupportsPartiallyFull Then
                        ' Each ASCIIFile test in this method chooses between one text line per
                        ' value and one binary value per value. The two branches write the same
                        ' values in the same order, except in the tank case further down.
                        If ASCIIFile Then
                            ' A status of 1 or less writes 1. Otherwise the value is the current
                            ' liquid mass over the mass when full, so 50 over 200 gives 0.25.
                            If .PartialPipeStatus <= 1 Then
                                PrintLine(OutFileNum, CSng(1))
                            Else
                                PrintLine(OutFileNum, CSng(.LiquidMassCurrent / .LiquidMassWhenFull))
                            End If
                        Else
                            If .PartialPipeStatus <= 1 Then
                                FilePut(OutFileNum, CSng(1))
                            Else
                                FilePut(OutFileNum, CSng(.LiquidMassCurrent / .LiquidMassWhenFull))
                            End If
                        End If
                    End If
                    ' Mode 0 writes every solver section from 0 through NSections inclusive, so a
                    ' pipe with NSections 10 yields 11 section groups. Any other mode writes only
                    ' the sections the user listed.
                    If PipeObj(PipeIndex).TransientOutputType = 0 Then
                        'Output data at the pipe solver sections
                        Height = PipeObj(PipeIndex).LengthTotalFeet * PipeObj(PipeIndex).Area _
                                 (GlobalDeclarations.diaChangeEnum.diaSolverReduced) / PipeObj(PipeIndex).NSections
                        ' Height was set just above as total length times the reduced solver area
                        ' divided by the section count. With 100 ft, an area of 0.5 and 10
                        ' sections it is 5.
                        For SectionIndex = 0 To PipeObj(PipeIndex).NSections
                            If ASCIIFile Then
                                ' Each section writes pressure, flow up and flow down if their
                                ' flags are set, then two vapor values if that flag is set, then
                                ' three more when SSLFlag is 2. With all flags on and SSLFlag 2, a
                                ' section takes 8 values.
                                If WritePressure Then
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).PStagSecNew(SectionIndex)))
                                End If
                                If WriteFlowUp Then
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).FlowUpSecNew(SectionIndex)))
                                End If
                                If WriteFlowDown Then
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).FlowDnSecNew(SectionIndex)))
                                End If
                                If WriteVaporVolume Then
                                    ' A negative vapor volume is written as two zeros, so the
                                    ' section still takes exactly two vapor slots and later values
                                    ' keep their positions.
                                    If PipeObj(PipeIndex).VVSecNew(SectionIndex) < 0 Then
                                        PrintLine(OutFileNum, CSng(0))
                                        PrintLine(OutFileNum, CSng(0))
                                    Else
                                        PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex)))
                                        ' The end sections 0 and NSections divide by half of
                                        ' Height, which doubles the ratio there. With a vapor
                                        ' volume of 1 and Height 5, an interior section writes 0.2
                                        ' and an end section writes 0.4.
                                        If SectionIndex = 0 Or SectionIndex = PipeObj(PipeIndex).NSections Then
                                            PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex) / (Height / 2)))
                                        Else
                                            PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex) / Height))
                                        End If
                                    End If
                                End If
                                ' SSLFlag must equal 2 exactly; any other value adds nothing to
                                ' the section group.
                                If SSLFlag = 2 Then
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).VmVsmSecNew(SectionIndex)))
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).ImSecNew(SectionIndex)))
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).ffactorSecNew(SectionIndex)))
                                End If
                            Else
                                If WritePressure Then
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).PStagSecNew(SectionIndex)))
                                End If
                                If WriteFlowUp Then
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).FlowUpSecNew(SectionIndex)))
                                End If
                                If WriteFlowDown Then
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).FlowDnSecNew(SectionIndex)))
                                End If
                                If WriteVaporVolume Then
                                    If PipeObj(PipeIndex).VVSecNew(SectionIndex) < 0 Then
                                        FilePut(OutFileNum, CSng(0))
                                        FilePut(OutFileNum, CSng(0))
                                    Else
                                        FilePut(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex)))
                                        If SectionIndex = 0 Or SectionIndex = PipeObj(PipeIndex).NSections Then
                                            FilePut(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex) / (Height / 2)))
                                        Else
                                            FilePut(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex) / Height))
                                        End If
                                    End If
                                End If
                                If SSLFlag = 2 Then
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).VmVsmSecNew(SectionIndex)))
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).ImSecNew(SectionIndex)))
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).ffactorSecNew(SectionIndex)))
                                End If
                            End If
                        Next
                    Else
                        'Output data at the user defined output sections
                        Height = PipeObj(PipeIndex).LengthTotalFeet * PipeObj(PipeIndex).Area _
                                       (GlobalDeclarations.diaChangeEnum.diaSolverReduced) / PipeObj(PipeIndex).NSections
                        ' Sections come from TransientOutputSectionsUser entries 1 through
                        ' NumTransientOutputSections, in list order. A count of 0 writes no
                        ' section data for this pipe. A listed index equal to 0 or NSections still
                        ' gets the half-Height treatment at the ends.
                        For Index = 1 To PipeObj(PipeIndex).NumTransientOutputSections
                            SectionIndex = PipeObj(PipeIndex).TransientOutputSectionsUser(Index)
                            If ASCIIFile Then
                                If WritePressure Then
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).PStagSecNew(SectionIndex)))
                                End If
                                If WriteFlowUp Then
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).FlowUpSecNew(SectionIndex)))
                                End If
                                If WriteFlowDown Then
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).FlowDnSecNew(SectionIndex)))
                                End If
                                If WriteVaporVolume Then
                                    If PipeObj(PipeIndex).VVSecNew(SectionIndex) < 0 Then
                                        PrintLine(OutFileNum, CSng(0))
                                        PrintLine(OutFileNum, CSng(0))
                                    Else
                                        PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex)))
                                        If SectionIndex = 0 Or SectionIndex = PipeObj(PipeIndex).NSections Then
                                            PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex) / (Height / 2)))
                                        Else
                                            PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex) / Height))
                                        End If
                                    End If
                                End If
                                If SSLFlag = 2 Then
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).VmVsmSecNew(SectionIndex)))
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).ImSecNew(SectionIndex)))
                                    PrintLine(OutFileNum, CSng(PipeObj(PipeIndex).ffactorSecNew(SectionIndex)))
                                End If
                            Else
                                If WritePressure Then
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).PStagSecNew(SectionIndex)))
                                End If
                                If WriteFlowUp Then
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).FlowUpSecNew(SectionIndex)))
                                End If
                                If WriteFlowDown Then
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).FlowDnSecNew(SectionIndex)))
                                End If
                                If WriteVaporVolume Then
                                    If PipeObj(PipeIndex).VVSecNew(SectionIndex) < 0 Then
                                        FilePut(OutFileNum, CSng(0))
                                        FilePut(OutFileNum, CSng(0))
                                    Else
                                        FilePut(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex)))
                                        If SectionIndex = 0 Or SectionIndex = PipeObj(PipeIndex).NSections Then
                                            FilePut(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex) / (Height / 2)))
                                        Else
                                            FilePut(OutFileNum, CSng(PipeObj(PipeIndex).VVSecNew(SectionIndex) / Height))
                                        End If
                                    End If
                                End If
                                If SSLFlag = 2 Then
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).VmVsmSecNew(SectionIndex)))
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).ImSecNew(SectionIndex)))
                                    FilePut(OutFileNum, CSng(PipeObj(PipeIndex).ffactorSecNew(SectionIndex)))
                                End If
                            End If
                        Next Index
                    End If
                End With
            Next
            'End of output pipe data

            'Output junction data
            For JctIndex = 1 To MaxJctIndex
                With JctObj(JctIndex)
                    ' Junctions with TransientOutput false add nothing to the record. Flagged
                    ' junctions add a group whose size depends on JctType.
                    If .TransientOutput Then
                        Select Case .JctType
                            ' Air valves write three values: the last inflow, the gas volume and
                            ' the gas mass.
                            Case ValueTypeEnum.TypeAirValve
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JAirValve.LastFlowIn))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JAirValve.GasVolume))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JAirValve.GasMass))
                                Else
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JAirValve.LastFlowIn))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JAirValve.GasVolume))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JAirValve.GasMass))
                                End If
                            ' Branches write one value, the solver boundary flow.
                            Case ValueTypeEnum.TypeBranch
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JBranch.BoundaryFlowSolver))
                                Else
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JBranch.BoundaryFlowSolver))
                                End If
                            ' Check valves write one value, the scaled Cv.
                            Case ValueTypeEnum.TypeCheckValve
                                ' The written Cv is scaled by the square root of DesignFactor, so
                                ' LastCv 10 with DesignFactor 4 writes 20.
                                SingleOutputW = JctObj(JctIndex).JCheckValve.LastCv * (JctObj(JctIndex).DesignFactor) ^ 0.5
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(SingleOutputW))
                                Else
                                    FilePut(OutFileNum, CSng(SingleOutputW))
                                End If
                            Case ValueTypeEnum.TypeControlValve
                                ' A negative LastCv writes two NaN values in place of the Cv and
                                ' the opening, which keeps the control valve's two slots filled.
                                If JctObj(JctIndex).JControlValve.LastCv < 0 Then
                                    If ASCIIFile Then
                                        Dim TextNaN As Single
                                        TextNaN = Single.NaN
                                        PrintLine(OutFileNum, CSng(TextNaN))
                                        TextNaN = Single.NaN
                                        PrintLine(OutFileNum, TextNaN)
                                    Else
                                        Dim BinaryNaN As Single
                                        BinaryNaN = Single.NaN
                                        FilePut(OutFileNum, BinaryNaN)
                                        BinaryNaN = Single.NaN
                                        FilePut(OutFileNum, BinaryNaN)
                                    End If
                                Else
                                    ' With position-based loss, LastCv is converted through
                                    ' Cv_To_Kv before the opening is looked up, but the Cv that is
                                    ' written is still the unconverted LastCv. Other loss types
                                    ' look up the opening from LastCv directly.
                                    If JctObj(JctIndex).JControlValve.LossType = DataStructures.EnumLossType.VALVEPRPOSITION Then
                                        If ASCIIFile Then
                                            SingleOutput = Cv_To_Kv(JctObj(JctIndex).JControlValve.LastCv)
                                            PrintLine(OutFileNum, CSng(JctObj(JctIndex).JControlValve.LastCv))
                                            ' The percentage from GetOpenPctFromCV is divided by
                                            ' 100, so 50 percent is written as 0.5.
                                            PrintLine(OutFileNum, CSng(JctObj(JctIndex).JControlValve.GetOpenPctFromCV(SingleOutput) / 100))
                                        Else
                                            SingleOutput = Cv_To_Kv(JctObj(JctIndex).JControlValve.LastCv)
                                            FilePut(OutFileNum, CSng(JctObj(JctIndex).JControlValve.LastCv))
                                            FilePut(OutFileNum, CSng(JctObj(JctIndex).JControlValve.GetOpenPctFromCV(SingleOutput) / 100))
                                        End If
                                    Else
                                        If ASCIIFile Then
                                            PrintLine(OutFileNum, CSng(JctObj(JctIndex).JControlValve.LastCv))
                                            PrintLine(OutFileNum, CSng(JctObj(JctIndex).JControlValve.GetOpenPctFromCV(JctObj(JctIndex).JControlValve.LastCv) / 100))
                                        Else
                                            FilePut(OutFileNum, CSng(JctObj(JctIndex).JControlValve.LastCv))
                                            FilePut(OutFileNum, CSng(JctObj(JctIndex).JControlValve.GetOpenPctFromCV(JctObj(JctIndex).JControlValve.LastCv) / 100))
                                        End If
                                    End If
                                End If
                            Case ValueTypeEnum.TypeGasAccumulator
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JGasAccumulator.GasVolumeFt3))
                                    ' FlowRateOut is written negated, so a value of 3 appears as
                                    ' -3. The surge tank and tank cases do the same.
                                    PrintLine(OutFileNum, CSng(-JctObj(JctIndex).JGasAccumulator.FlowRateOut))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JGasAccumulator.PressureGas))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JGasAccumulator.LiquidHeightFt))
                                Else
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JGasAccumulator.GasVolumeFt3))
                                    FilePut(OutFileNum, CSng(-JctObj(JctIndex).JGasAccumulator.FlowRateOut))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JGasAccumulator.PressureGas))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JGasAccumulator.LiquidHeightFt))
                                End If
                            ' Liquid accumulators write one value, VolumeFt3.
                            Case ValueTypeEnum.TypeLiquidAccumulator
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JLiquidAccumulator.VolumeFt3))
                                Else
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JLiquidAccumulator.VolumeFt3))
                                End If
                            Case ValueTypeEnum.TypePump
                                If ASCIIFile Then
                                    ' Hydraulic turbines write the turbine speed and power in the
                                    ' first two slots, and other pump categories write the pump
                                    ' speed and power there. The four values that follow are the
                                    ' same for both, giving six values in total.
                                    If JctObj(JctIndex).JPump.PumpCategory <> DataStructures.EnumPumpCategory.HYDRAULICTURBINE Then
                                        PrintLine(OutFileNum, CSng(JctObj(JctIndex).JPump.LastSpeed))
                                        PrintLine(OutFileNum, CSng(JctObj(JctIndex).JPump.LastPower))
                                    Else
                                        PrintLine(OutFileNum, CSng(JctObj(JctIndex).JPump.LastTurbineSpeed))
                                        PrintLine(OutFileNum, CSng(JctObj(JctIndex).JPump.LastTurbinePower))
                                    End If
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JPump.LastTorqueMotor))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JPump.ThetaDegrees))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None)))
                                    PrintLine(OutFileNum, CSng(GetPumpRPMSpeed(JctIndex, True)))
                                Else
                                    If JctObj(JctIndex).JPump.PumpCategory <> DataStructures.EnumPumpCategory.HYDRAULICTURBINE Then
                                        FilePut(OutFileNum, CSng(JctObj(JctIndex).JPump.LastSpeed))
                                        FilePut(OutFileNum, CSng(JctObj(JctIndex).JPump.LastPower))
                                    Else
                                        FilePut(OutFileNum, CSng(JctObj(JctIndex).JPump.LastTurbineSpeed))
                                        FilePut(OutFileNum, CSng(JctObj(JctIndex).JPump.LastTurbinePower))
                                    End If
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JPump.LastTorqueMotor))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JPump.ThetaDegrees))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None)))
                                    FilePut(OutFileNum, CSng(GetPumpRPMSpeed(JctIndex, True)))
                                End If
                            Case ValueTypeEnum.TypeRelief
                                ' Relief valves write the Cv scaled by the square root of
                                ' DesignFactor, then the last valve flow, then the solver back
                                ' pressure.
                                SingleOutputW = JctObj(JctIndex).JReliefValve.LastCv * (JctObj(JctIndex).DesignFactor) ^ 0.5
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(SingleOutputW))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JReliefValve.LastValveFlow))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JReliefValve.BackPressureSolver))
                                Else
                                    FilePut(OutFileNum, CSng(SingleOutputW))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JReliefValve.LastValveFlow))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JReliefValve.BackPressureSolver))
                                End If
                            Case ValueTypeEnum.TypeSpray
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JSpray.ExitFlowrate))
                                Else
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JSpray.ExitFlowrate))
                                End If
                            ' Surge tanks write two values: the negated outflow and the liquid
                            ' height.
                            Case ValueTypeEnum.TypeSurgeTank
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(-JctObj(JctIndex).JSurgeTank.FlowRateOut))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JSurgeTank.LiquidHeightFt))
                                Else
                                    FilePut(OutFileNum, CSng(-JctObj(JctIndex).JSurgeTank.FlowRateOut))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JSurgeTank.LiquidHeightFt))
                                End If
                            Case ValueTypeEnum.TypeTank
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(-JctObj(JctIndex).JTank.FlowRateOut))
                                    ' Vented tanks write LastElevation as the level value. All
                                    ' other tank types write the hydro liquid height.
                                    Select Case JctObj(JctIndex).JTank.TankType
                                        Case ValueTypeEnum.TypeTankVented
                                            PrintLine(OutFileNum, CSng(JctObj(JctIndex).JTank.LastElevation))
                                        Case Else
                                            PrintLine(OutFileNum, CSng(JctObj(JctIndex).JTank.LiquidHeightFt(GlobalDeclarations.LiqLevelEnum.LiqLevelHydro)))
                                    End Select
                                Else
                                    ' In binary form each tank writes three values, adding
                                    ' GetSpecialOutputFlags for vented tanks and the last liquid
                                    ' volume for the others. The text branch above writes only
                                    ' two.
                                    FilePut(OutFileNum, CSng(-JctObj(JctIndex).JTank.FlowRateOut))
                                    Select Case JctObj(JctIndex).JTank.TankType
                                        Case ValueTypeEnum.TypeTankVented
                                            FilePut(OutFileNum, CSng(JctObj(JctIndex).JTank.LastElevation))
                                            FilePut(OutFileNum, CSng(GetSpecialOutputFlags(EnumTanks.Vented, False)))
                                        Case Else
                                            FilePut(OutFileNum, CSng(JctObj(JctIndex).JTank.LiquidHeightFt(GlobalDeclarations.LiqLevelEnum.LiqLevelHydro)))
                                            FilePut(OutFileNum, CSng(JctObj(JctIndex).JTank.LastLiquidVolumeFt3))
                                    End Select
                                End If
                            ' Turbines write Alpha and then the gate opening.
                            Case ValueTypeEnum.TypeTurbine
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JTurbine.Alpha))
                                    ' The gate opening is written as a fraction by dividing the
                                    ' percent by 100.
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JTurbine.GateOpenPercent) / 100)
                                Else
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JTurbine.Alpha))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JTurbine.GateOpenPercent) / 100)
                                End If

                            Case ValueTypeEnum.TypeValve
                                ' For position-based loss, the Cv that is written is the scaled
                                ' LastCv, but the opening is looked up from LastKv scaled by the
                                ' same square root of DesignFactor. Other loss types use the
                                ' scaled Cv for both values.
                                If JctObj(JctIndex).JValve.LossType = DataStructures.EnumLossType.VALVEPRPOSITION Then
                                    SingleOutputW = JctObj(JctIndex).JValve.LastCv * (JctObj(JctIndex).DesignFactor) ^ 0.5
                                    SingleOutputH = JctObj(JctIndex).JValve.LastKv * (JctObj(JctIndex).DesignFactor) ^ 0.5
                                    If ASCIIFile Then
                                        PrintLine(OutFileNum, CSng(SingleOutputW))
                                        PrintLine(OutFileNum, CSng(JctObj(JctIndex).JValve.GetOpenPctFromCV(SingleOutputH, False) / 100))
                                    Else
                                        FilePut(OutFileNum, CSng(SingleOutputW))
                                        FilePut(OutFileNum, CSng(JctObj(JctIndex).JValve.GetOpenPctFromCV(SingleOutputH, False) / 100))
                                    End If
                                Else
                                    SingleOutputW = JctObj(JctIndex).JValve.LastCv * (JctObj(JctIndex).DesignFactor) ^ 0.5
                                    If ASCIIFile Then
                                        PrintLine(OutFileNum, CSng(SingleOutputW))
                                        PrintLine(OutFileNum, CSng(JctObj(JctIndex).JValve.GetOpenPctFromCV(SingleOutputW, False) / 100))
                                    Else
                                        FilePut(OutFileNum, CSng(SingleOutputW))
                                        FilePut(OutFileNum, CSng(JctObj(JctIndex).JValve.GetOpenPctFromCV(SingleOutputW, False) / 100))
                                    End If
                                End If
                            ' Weirs write three values: the mass flow and the upstream and
                            ' downstream liquid heights.
                            Case ValueTypeEnum.TypeWeir
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JWeir.WeirMassFlow))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JWeir.LiquidUpHeightFt))
                                    PrintLine(OutFileNum, CSng(JctObj(JctIndex).JWeir.LiquidDownHeightFt))
                                Else
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JWeir.WeirMassFlow))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JWeir.LiquidUpHeightFt))
                                    FilePut(OutFileNum, CSng(JctObj(JctIndex).JWeir.LiquidDownHeightFt))
                                End If
                            ' Any other junction type still takes one slot, written as an empty
                            ' text line in ASCII form or as a binary zero.
                            Case Else
                                If ASCIIFile Then
                                    PrintLine(OutFileNum, "")
                                Else
                                    FilePut(OutFileNum, CSng(0))
                                End If
                        End Select
                    End If
                End With
            Next

            ' Each force set with Apply set adds three values: the force without friction and
            ' momentum, the friction part and the momentum part.
            For Index = 1 To ForceSetManager.NumberofForceSets
                If ForceSetManager(Index).Apply Then
                    With ForceSetManager(Index)
                        If ASCIIFile Then
                            ' These values are passed without CSng, so their width in the binary
                            ' file follows the property's own type rather than Single.
                            PrintLine(OutFileNum, .ForceWOFricMomentAtTimestep)
                        Else
                            FilePut(OutFileNum, .ForceWOFricMomentAtTimestep)
                        End If
                        If ASCIIFile Then
                            PrintLine(OutFileNum, .ForceFrictionPartTimestep)
                        Else
                            FilePut(OutFileNum, .ForceFrictionPartTimestep)
                        End If
                        If ASCIIFile Then
                            PrintLine(OutFileNum, .ForceMomentumPartTimestep)
                        Else
                            FilePut(OutFileNum, .ForceMomentumPartTimestep)
                        End If
                    End With
                End If
            Next
            ' Seek returns the current position after the last value written, which is where the
            ' next write would start.
            LastRecord = Seek(OutFileNum)


        Catch ex As Exception
            ' Throw passes the exception on unchanged, with its stack trace. Values written before
            ' the failure stay in the file, and LastRecord is not updated.
            Throw

        End Try
    End Sub
    Friend Sub WriteXStreamOutput()

        If Not FileIsOpen Then
            Exit Sub
        End If

    End Sub
    Friend Sub WriteXStreamNULLOutput()


        If Not FileIsOpen Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Writes one Single as a text line or as a binary value, using the same ASCIIFile choice as
    ''' the main writer.
    ''' </summary>
    Private Sub WriteRecord(ByVal Value As Single)

        If ASCIIFile Then
            PrintLine(OutFileNum, Value)
        Else
            FilePut(OutFileNum, Value)
        End If
    End Sub

    ''' <summary>
    ''' Returns the value stored at RecordNum in TempSingle. A RecordNum of 0 gives 0 without
    ''' touching the file.
    ''' </summary>
    Private Sub ReadRecord(ByVal RecordNum As Long, ByRef TempSingle As Single)

        If RecordNum = 0 Then
            TempSingle = 0
        Else
            If ASCIIFile Then
                ' In text form the file is positioned with Seek, and one line is read and
                ' converted by CommonNumbers.CSingle.
                Seek(OutFileNum, RecordNum)
                TempSingle = CommonNumbers.CSingle(LineInput(OutFileNum), False, False)
            Else
                ' In binary form FileGet reads one Single at RecordNum into TempSingle.
                FileGet(OutFileNum, TempSingle, RecordNum)
            End If
        End If

    End Sub

End Class
