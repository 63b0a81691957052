' Builds one result per pipe for a numeric output code, using either values computed from the live
' solver objects or values read back from the saved output file. GetPipeOutputVars first settles
' the time step from FORMMDI.AnalysisType, the caller's flags and FORMOutput.CurrentStep. It then
' settles the slot range, and only after that dispatches on OutType, so the step and range are
' fixed before any pipe is read. Inside the dispatch, per-pipe work draws on
' GetPipeIndexOrValueFromOutFile, GlobalDeclarations.PipeObj and JctObj, and solver functions such
' as MaxMinPipePress, f_factor and DP_PipeFriction. Several codes read other codes back from the
' file: 157 and 158 for gauge offsets, 160 and 161 for gauge pressures, 99 with 100 for the total
' loss, and 52 for specific volume. Those codes must therefore be readable for the dependent ones
' to work on the file path.
Partial Module SolveMod

    ''' <summary>
    ''' Fills TempArray with one result per pipe for the quantity selected by OutType, in the
    ''' display unit named by Units. Index above 0 fills only that one slot. Index -1 fills slots 1
    ''' to MSPipeOutput.NumItems, and any other value fills slots 1 to
    ''' GlobalDeclarations.MaxPipeIndex, so TempArray must already be dimensioned at least that far.
    ''' Slots outside the chosen range are never written. For each pipe the value comes either from
    ''' the live pipe object or from the saved output file, decided per pipe by
    ''' GetPipeIndexOrValueFromOutFile. With ConvertUnits False most codes return the stored value
    ''' unscaled. GetTrueInput only affects codes 103 and 104.
    ''' </summary>
    Friend Sub GetPipeOutputVars(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer,
                                 Optional ByRef GetTrueInput As Boolean = False, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByVal UseOutputFile As Boolean = False)

        ' PipeNumber is the loop counter and the TempArray slot being written, while PipeIndex is
        ' the position in GlobalDeclarations.PipeObj. The two numbers are kept apart on purpose.
        ' TempArray, DP_In, DP_Out, KPipe_In and KPipe_Out are indexed by PipeNumber, whereas
        ' PipeObj and the solver functions such as f_factor, DP_PipeFriction and MaxMinPipePress
        ' take PipeIndex. Swapping one for the other reads the wrong entry.
        Dim PipeNumber As Integer
        Dim PipeIndex As Integer
        ' ConvFactor is one Single shared by all cases. When ConvertUnits is True, only the cases
        ' that scale by a factor assign it. Codes 8 to 16, 35 to 37, 68, 71 to 73, 107, 157 and
        ' 158 never read it. Code 38 is the only case that sets it inside the loop, and only on
        ' its file branch.
        Dim ConvFactor As Single
        Dim UpNode, DnNode As Integer
        Dim hc, Temperature As Double
        ' AmbPressure is the offset handed to ConvertPressure. In the file branches of codes 8, 9,
        ' 11, 12 and 68 it sits in the last argument position of GetPipeIndexOrValueFromOutFile,
        ' where ValueFromOutputFile normally goes. The ambient read for code 157 or 158 is
        ' therefore what ConvertPressure receives next.
        Dim AmbPressure As Single
        ' Codes 14, 15 and 101 make a second read of another code into this same variable. Any use
        ' of the first value after that second call would see the other code's value, which is why
        ' code 101 copies it to TempValue first.
        Dim ValueFromOutputFile As Double
        ' Start and Finish bound the loop of every case. For example, Index -1 with an empty
        ' output list gives Start 1 and Finish 0, so every loop runs zero times and TempArray
        ' keeps whatever it already held.
        Dim Start, Finish As Integer
        Dim PressDiff, DPFric, Resistance As Double
        ' These Single scratch values narrow any Double they receive, such as a file result
        ' assigned to Pressure or TempValue, to single precision. Each case below assigns them for
        ' the current pipe before reading them, so nothing carries over from one pipe to the next.
        Dim LengthFT, Pressure, PressureOut, TempValue, SubMin As Single
        ' Codes 18, 19, 24, 26 and 74 recompute these four loss terms for each pipe from f_factor,
        ' LengthTotalFeet, GetPipeKFactor and PipeTotalEquivLengthFeet. Nothing is kept between
        ' pipes or between calls, so a change to any of those inputs shows in the next call.
        Dim PressLoss, FtPerFtLoss, EquivLenLoss, MinorLoss As Single
        ' Only code 68 uses ElevFeet. It carries the elevation of the end chosen by the
        ' vapor-pressure comparison into the elevation-based ambient lookup.
        Dim ElevFeet As Single
        Dim TempNode As Integer
        ' HTModel is a local copy of the pipe's model. Codes 71 to 73 and 165 to 167 can override
        ' it when XTSEnabled is set without writing anything back to the pipe object.
        Dim HTModel As HT
        ' This is a working copy of UseOutputFile. A transient run may switch it on below, while
        ' the steady branch still tests the caller's original value.
        Dim UseOutputFileTemp As Boolean = UseOutputFile

        ' The transient-WH analysis type is grouped with steady here for choosing the time step.
        ' Codes 138 and 139 test only the plain steady type, so transient-WH does not get their
        ' not-applicable flag.
        Dim SteadyFlag As Boolean = ((FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH))
        ' In a steady-type run the TimeStep argument is discarded. For example, a request with
        ' Index 5 and TimeStep 12 continues with TimeStep -1, and because TimeStep is ByVal the
        ' caller's own variable still holds 12 afterwards. In a transient run the argument is kept
        ' unless it is -1 with the file flag set.
        If SteadyFlag Then
            ' In a steady-type run the caller's TimeStep is always replaced. A full-list request
            ' (Index -1) that reads the file uses step 0. Every other request uses -1, including a
            ' single-pipe request made with UseOutputFile True.
            If (Index = -1) Then
                ' The caller's UseOutputFile is tested here, not the working copy. At this point
                ' the two still hold the same value, because only the transient branch changes the
                ' copy.
                If UseOutputFile Then
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                ' The steady branch leaves UseOutputFileTemp exactly as the caller passed it. For
                ' a steady-type single-pipe request, the live-or-file choice is then left to
                ' GetPipeIndexOrValueFromOutFile with TimeStep -1.
                TimeStep = -1
            End If
        Else
            ' A transient file request with no step given takes the step currently selected in
            ' FORMOutput.
            If (TimeStep = -1) And UseOutputFileTemp Then TimeStep = FORMOutput.CurrentStep
            ' Any non-negative step in a transient run forces the file path, even when the caller
            ' passed UseOutputFile False. Passing a step on its own is therefore enough to read
            ' saved results.
            If TimeStep >= 0 Then UseOutputFileTemp = True
        End If

        ' Index selects the fill range. A positive Index writes only TempArray(Index), -1 walks
        ' the output list count, and 0 or any other negative walks every pipe slot up to
        ' MaxPipeIndex.
        If Index > 0 Then
            Start = Index
            Finish = Index
        ElseIf Index = -1 Then
            Start = 1
            Finish = MSPipeOutput.NumItems
        Else
            Start = 1
            ' Start is always 1 or a positive Index, so slot 0 is never written by any branch. For
            ' example, Index 0 and Index -7 both fill slots 1 to MaxPipeIndex, so a caller cannot
            ' use 0 to mean a single pipe.
            Finish = GlobalDeclarations.MaxPipeIndex
        End If

        ' With conversion off the factor is 1, so every "ConvFactor *" expression below returns
        ' the stored value unchanged. With conversion on, each case that multiplies by ConvFactor
        ' sets it first from its own unit family.
        If (ConvertUnits = False) Then ConvFactor = 1

        ' OutType chooses one Case, and within it the loop over Start to Finish. Most cases follow
        ' one order per pipe: ask GetPipeIndexOrValueFromOutFile, compute from the live pipe when
        ' PipeIndex is positive, otherwise take the file value, then convert. Codes listed
        ' together in one Case, such as 71 with 165 or 78 with 79, get the same treatment unless
        ' OutType is tested again inside.
        Select Case OutType

            ' Convert_From_CFS is evaluated once, before the loop, from Units alone, so all slots
            ' in the range share one display unit. With ConvertUnits False it is skipped and the
            ' factor stays 1.
            Case 3 'Volumetric flow
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_CFS(Units)
                For PipeNumber = Start To Finish
                    ' This call picks the source for the current pipe. A positive PipeIndex means
                    ' the live PipeObj entry is read. Otherwise ValueFromOutputFile already holds
                    ' the saved result for the requested code. The same pattern repeats in every
                    ' case below.
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' The live branch reads .OutputFlowPipe and .rho from the same PipeObj
                        ' entry. The quotient keeps the flow's sign, so reverse flow gives a
                        ' negative volume flow. Codes 89 and 128 use the magnitude of the flow
                        ' instead.
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' Volumetric flow is mass flow divided by density. For example, 10
                            ' lbm/s at rho 62.4 lbm/ft3 gives about 0.160 ft3/s before the display
                            ' factor is applied.
                            TempArray(PipeNumber) = ConvFactor * .OutputFlowPipe / .rho
                        End With
                    Else
                        ' The file value takes the same factor as the live quotient. With
                        ' ConvertUnits False the saved number is returned unchanged; for example,
                        ' a saved 0.16 stays 0.16 whatever Units holds.
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 4 'Mass flow
                ' The factor is computed once from Units with the three -1 arguments, before any
                ' pipe is visited, and is reused for every slot in the range.
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_from_lbm_s(Units, -1, -1, -1)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Mass flow is OutputFlowPipe itself, the same field that codes 3, 7, 74,
                        ' 86, 128, 162 and 172 use or test. Its sign is kept; for example, -10
                        ' becomes -10 times the factor, so a reversed pipe shows a negative mass
                        ' flow.
                        TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe
                    Else
                        If ComponentData.OutputData.MultiScenDisplay = 1 AndAlso Units_Mod.IsStdNormFlow(Units) Then 'stdnormflow
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        ElseIf ConvertUnits AndAlso Units_Mod.IsStdNormFlow(Units) Then 'stdnormflow
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 7 'Velocity
                ' Velocity shares Convert_From_FPS with the wave speed of code 156, so both come
                ' out in the same speed unit when the same Units string is passed.
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_FPS(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    ' Velocity uses Area with diaSolverReduced, the same reduced geometry that the
                    ' friction terms of codes 18 to 26 reach through IDFeet. A change to that
                    ' diameter mode moves velocity and friction together. The flow's sign is kept,
                    ' so reverse flow gives a negative velocity.
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' Velocity is mass flow over (solver-reduced area times density). For
                            ' example, 10 lbm/s through 0.1 ft2 at 62.4 lbm/ft3 gives about 1.60
                            ' ft/s.
                            TempArray(PipeNumber) = ConvFactor * .OutputFlowPipe / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Each of codes 8 to 15 uses one MaxMinPipePress selector: 8 uses 1, 9 uses 2, 10 uses
            ' 7, 11 uses 3, 12 uses 4, 13 uses 8, 14 uses 5 and 15 uses 6. Selectors 7 and 8 take
            ' no ambient offset, and 5 and 6 take the separate gauge path. Changing a code's
            ' selector means changing its ambient choice to match.
            Case 8
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Codes 8 to 13 call MaxMinPipePress with the last three arguments False.
                        ' Only codes 14, 15, 160 and 161 set the fourth one, and none of the calls
                        ' here sets the third or the fifth.
                        Pressure = MaxMinPipePress(PipeIndex, 1, False, False, False)
                    Else
                        ' On the file path the saved pressure takes the place of the live value.
                        ' The same ConvertPressure call below then handles both, so live and saved
                        ' values reach the display through one conversion.
                        Pressure = ValueFromOutputFile
                    End If
                    ' With ConvertUnits False the pressure is stored as fetched and no ambient is
                    ' looked up at all. The extra file read of code 157 therefore happens only
                    ' when converting to a gauge unit.
                    If ConvertUnits Then
                        ' A gauge display unit needs the ambient pressure as an offset, while an
                        ' absolute unit uses 0. On the live path, selectors 1 and 3 take the end-1
                        ' ambient and selectors 2 and 4 take the end-2 ambient.
                        If Not (Units_Mod.IsPressAbsolute(Units)) Then
                            If PipeIndex > 0 Then
                                ' The live branch computes the ambient from the pipe with
                                ' GetPAmbientAt, so a live request does not depend on code 157
                                ' having been saved. The file branch does depend on it.
                                AmbPressure = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                            Else 'need to get AmbPressure from Out File
                                ' Code 157 is this routine's own inlet ambient pressure output.
                                ' Reading it here gives the file path the same end-1 ambient that
                                ' GetPAmbientAt supplies on the live path.
                                GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 157, TimeStep, UseOutputFileTemp, PipeIndex, AmbPressure)
                            End If
                        Else 'absolute pressure -no offset for pressure
                            AmbPressure = 0
                        End If
                        ' An empty source unit tells ConvertPressure that the value is in the base
                        ' unit. Every ConvertPressure call here uses that convention except those
                        ' naming psid or psig. For example, a stored 64.7 with an end-1 ambient of
                        ' 14.7 goes in with 14.7 as the offset for a gauge unit and with 0 for an
                        ' absolute one.
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, AmbPressure)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            Case 9
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Selector 2 pairs with the end-2 ambient below, mirroring code 8, and the
                        ' file branch reads code 158 instead of 157.
                        Pressure = MaxMinPipePress(PipeIndex, 2, False, False, False)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        If Not (Units_Mod.IsPressAbsolute(Units)) Then
                            If PipeIndex > 0 Then
                                AmbPressure = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0, 0)
                            Else 'need to get AmbPressure from Out File
                                ' Code 158 is the outlet ambient pressure output, matching the
                                ' end-2 ambient used on the live path of this case.
                                GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 158, TimeStep, UseOutputFileTemp, PipeIndex, AmbPressure)
                            End If
                        Else 'absolute pressure -no offset for pressure
                            AmbPressure = 0
                        End If
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, AmbPressure)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            ' Code 13 repeats this case with selector 8. Neither code reads 157 or 158 on the file
            ' path, so their saved results convert without any ambient taken from the file.
            Case 10
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = MaxMinPipePress(PipeIndex, 7, False, False, False)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        ' Selector 7 is converted with -1 as the ambient argument, so no per-pipe
                        ' ambient is looked up for this code.
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, -1)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            Case 11
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Selector 3 shares the end-1 ambient and the code-157 file read with code
                        ' 8, so codes 8 and 11 differ only in the selector passed to
                        ' MaxMinPipePress.
                        Pressure = MaxMinPipePress(PipeIndex, 3, False, False, False)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        If Not (Units_Mod.IsPressAbsolute(Units)) Then
                            If PipeIndex > 0 Then
                                AmbPressure = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                            Else 'need to get AmbPressure from Out File
                                GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 157, TimeStep, UseOutputFileTemp, PipeIndex, AmbPressure)
                            End If
                        Else 'absolute pressure -no offset for pressure
                            AmbPressure = 0
                        End If
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, AmbPressure)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            Case 12
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Selector 4 shares the end-2 ambient and the code-158 file read with code
                        ' 9. Apart from the selector, the two cases are the same.
                        Pressure = MaxMinPipePress(PipeIndex, 4, False, False, False)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        If Not (Units_Mod.IsPressAbsolute(Units)) Then
                            If PipeIndex > 0 Then
                                AmbPressure = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0, 0)
                            Else 'need to get AmbPressure from Out File
                                GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 158, TimeStep, UseOutputFileTemp, PipeIndex, AmbPressure)
                            End If
                        Else 'absolute pressure -no offset for pressure
                            AmbPressure = 0
                        End If
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, AmbPressure)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            Case 13
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = MaxMinPipePress(PipeIndex, 8, False, False, False)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, -1)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            ' Codes 14 and 15 each rest on two stored values. The first is the code's own result,
            ' used for absolute units and whenever ConvertUnits is False on the file path. The
            ' second is the gauge-form result saved under 160 or 161, used for gauge units on the
            ' file path. One slot of code 14 can therefore cost two file reads.
            Case 14
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' On the live path, the fourth MaxMinPipePress argument is True only when
                        ' Units is present and is a gauge unit. That gauge-form result is
                        ' converted from "psig" further down.
                        If Not CommonStrings.UnitsExist(Units) Then
                            Pressure = MaxMinPipePress(PipeIndex, 5, False, False, False)
                        ElseIf Units_Mod.IsPressAbsolute(Units) Then
                            Pressure = MaxMinPipePress(PipeIndex, 5, False, False, False)
                        Else
                            Pressure = MaxMinPipePress(PipeIndex, 5, False, True, False)
                        End If
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        If Units_Mod.IsPressAbsolute(Units) Then
                            ' Values at or below the GetSpecialOutputFlags(0, True) threshold are
                            ' flags, not pressures. They are copied through unconverted so the
                            ' caller still sees the flag.
                            If (Pressure > GetSpecialOutputFlags(0, True)) Then
                                ' The absolute conversion passes -1 as ambient, as codes 10 and 13
                                ' do, so no offset enters the result.
                                TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, -1)
                            Else
                                TempArray(PipeNumber) = Pressure
                            End If
                        Else
                            If PipeIndex > 0 Then
                                ' The live value was already fetched in gauge form, so it is
                                ' converted from psig with a zero ambient offset.
                                TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "psig", Units, 0)
                            Else
                                ' The gauge path for file results uses the value saved under code
                                ' 160. Case 160 stores the selector-5 result with the gauge
                                ' argument set and no unit conversion. The fifth argument True
                                ' forces this read from the file. ValueFromOutputFile is
                                ' overwritten here, but Pressure already holds the code-14 value.
                                GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 160, TimeStep, True, PipeIndex, ValueFromOutputFile)
                                ' CSng hands the Double file value to ConvertPressure at Single
                                ' precision, matching the Single Pressure used on the live path.
                                ' For example, a saved gauge 50 is converted from psig with zero
                                ' offset, exactly as a live gauge 50 would be.
                                TempArray(PipeNumber) = Units_Mod.ConvertPressure(CSng(ValueFromOutputFile), "psig", Units, 0)
                            End If
                        End If
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            ' Code 15 mirrors code 14 step for step, using selector 6 and saved code 161. A change
            ' to one has a matching place in the other, and in codes 160 and 161, which produce
            ' the gauge values these two read back.
            Case 15
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If Not CommonStrings.UnitsExist(Units) Then
                            Pressure = MaxMinPipePress(PipeIndex, 6, False, False, False)
                        ElseIf Units_Mod.IsPressAbsolute(Units) Then
                            Pressure = MaxMinPipePress(PipeIndex, 6, False, False, False)
                        Else
                            Pressure = MaxMinPipePress(PipeIndex, 6, False, True, False)
                        End If
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        If Units_Mod.IsPressAbsolute(Units) Then
                            If (Pressure > GetSpecialOutputFlags(0, True)) Then
                                TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, -1)
                            Else
                                TempArray(PipeNumber) = Pressure
                            End If
                        Else
                            If PipeIndex > 0 Then
                                TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "psig", Units, 0)
                            Else
                                ' This is the same gauge substitution as code 14, using the
                                ' selector-6 value saved under code 161.
                                GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 161, TimeStep, True, PipeIndex, ValueFromOutputFile)
                                TempArray(PipeNumber) = Units_Mod.ConvertPressure(CSng(ValueFromOutputFile), "psig", Units, 0)
                            End If
                        End If
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            ' Dynamic pressure is converted with -1 ambient, like codes 10 and 13, so a gauge unit
            ' adds no offset to it. Code 127 turns the same dynamic pressure into head.
            Case 16 'Dynamic pressure
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = DynPressureInPipe_Fathom(GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, -1)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            Case 17
                ' Converting 1 psid gives a single multiplier that is valid for any pressure
                ' difference, because no ambient offset applies to a difference.
                If ConvertUnits Then ConvFactor = Units_Mod.ConvertPressure(1.0F, "psid", Units, -1)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' PressDiff is Double, so the DP_PipeTotal result keeps its precision
                        ' until it meets the Single factor. For example, with ConvertUnits False
                        ' the factor is 1 and a 10 psid drop is stored as 10.
                        PressDiff = DP_PipeTotal(PipeIndex)
                        TempArray(PipeNumber) = ConvFactor * PressDiff
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Codes 18, 19 and 142 build their factor from an empty source unit, while codes 17,
            ' 21, 22 and 164 use psid. Either way one multiplier serves the whole loop, because a
            ' drop takes no ambient offset.
            Case 18
                If ConvertUnits Then ConvFactor = Units_Mod.ConvertPressure(1.0F, "", Units, -1)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' FtPerFtLoss is the friction factor over the solver-reduced diameter,
                            ' that is, K per foot of pipe. For example, f = 0.02 and D = 0.5 ft
                            ' give 0.04 per foot, so a 100 ft pipe gives PressLoss = 4.
                            FtPerFtLoss = f_factor(PipeIndex, .OutputFlowPipe, -1, False, -1, True, -1) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            PressLoss = FtPerFtLoss * .LengthTotalFeet
                            ' MinorLoss is the pipe's lumped K factor, and it shares the same
                            ' loss-coefficient scale as PressLoss.
                            MinorLoss = GetPipeKFactor(PipeIndex, -1.2201901E+20F)
                            ' For example, PressLoss 4, K 1 and a 10 ft equivalent length at 0.04
                            ' per foot give shares of 4, 1 and 0.4 when lengths are shown. When
                            ' they are not shown, the shares are only 4 and 1, and the friction
                            ' drop is split between PressLoss and MinorLoss alone.
                            If GlobalDeclarations.PipeObj(PipeIndex).ShowEquivalentLengths Then
                                EquivLenLoss = FtPerFtLoss * GlobalDeclarations.PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                            Else
                                EquivLenLoss = 0.0
                            End If
                            ' DP_PipeFriction is split in proportion to the loss coefficients. For
                            ' example, pipe-length 4, K 1 and equivalent length 0 give 80% of the
                            ' friction drop here; code 19 reports the other 20%. A zero or
                            ' negative sum gives 0 instead of dividing by zero.
                            If (PressLoss + MinorLoss + EquivLenLoss > 0.0) Then
                                DPFric = DP_PipeFriction(PipeIndex) * (PressLoss / (PressLoss + MinorLoss + EquivLenLoss))
                            Else
                                DPFric = 0.0
                            End If
                        End With
                        ' DPFric is in the same base unit as DP_PipeFriction, and the factor
                        ' rescales it. With ConvertUnits False the pipe-length share itself is
                        ' stored.
                        TempArray(PipeNumber) = ConvFactor * DPFric
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Code 19 builds the same three loss terms as code 18 instead of sharing them, because
            ' one call handles one code only. The two shares add up to the whole drop only while
            ' both cases build the terms the same way.
            Case 19
                If ConvertUnits Then ConvFactor = Units_Mod.ConvertPressure(1.0F, "", Units, -1)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            FtPerFtLoss = f_factor(PipeIndex, .OutputFlowPipe, -1, False, -1, True, -1) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            PressLoss = FtPerFtLoss * .LengthTotalFeet
                            MinorLoss = GetPipeKFactor(PipeIndex, -1.2201901E+20F)
                            If GlobalDeclarations.PipeObj(PipeIndex).ShowEquivalentLengths Then
                                EquivLenLoss = FtPerFtLoss * GlobalDeclarations.PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                            Else
                                EquivLenLoss = 0.0
                            End If
                            If (PressLoss + MinorLoss + EquivLenLoss > 0.0) Then
                                ' This is the complement of code 18: the minor-loss and
                                ' equivalent-length share of the friction drop. Codes 18 and 19
                                ' together add up to DP_PipeFriction.
                                DPFric = DP_PipeFriction(PipeIndex) * ((MinorLoss + EquivLenLoss) / (PressLoss + MinorLoss + EquivLenLoss))
                            Else
                                DPFric = 0.0
                            End If
                        End With
                        TempArray(PipeNumber) = ConvFactor * DPFric
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Code 21 converts the hydrostatic part, DP_PipeHydro, with the psid factor that codes
            ' 17 and 22 use for the total drop.
            Case 21
                If ConvertUnits Then ConvFactor = Units_Mod.ConvertPressure(1.0F, "psid", Units, -1)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        PressDiff = DP_PipeHydro(PipeIndex)
                        TempArray(PipeNumber) = ConvFactor * PressDiff
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 22
                If ConvertUnits Then ConvFactor = Units_Mod.ConvertPressure(1.0F, "psid", Units, -1)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        PressDiff = DP_PipeTotal(PipeIndex)
                        TempArray(PipeNumber) = ConvFactor * PressDiff
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Codes 23 to 25 are drops per foot of pipe and use one Convert_From_psiaPerFt factor
            ' for the loop. Code 23 divides the whole friction drop, 24 only the pipe-length share
            ' from code 18's split, and 25 the hydrostatic drop.
            Case 23
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_psiaPerFt(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    ' The divisor is LengthTotalFeet, the same total length used for PressLoss.
                    ' Codes 23 and 24 are therefore averages over the whole pipe, not over one
                    ' length segment.
                    If PipeIndex > 0 Then
                        ' This is the friction gradient: total friction drop over total pipe
                        ' length. For example, 5 psi over 100 ft gives 0.05 psi/ft.
                        TempArray(PipeNumber) = ConvFactor * DP_PipeFriction(PipeIndex) / GlobalDeclarations.PipeObj(PipeIndex).LengthTotalFeet
                    Else : TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' For example, DP_PipeFriction 5, PressLoss 4, K 1 and no equivalent length give a
            ' pipe-length share of 4. Over 100 ft that is 0.04 per foot, against 0.05 per foot for
            ' code 23.
            Case 24
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_psiaPerFt(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            FtPerFtLoss = f_factor(PipeIndex, .OutputFlowPipe, -1, False, -1, True, -1) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            PressLoss = FtPerFtLoss * .LengthTotalFeet
                            MinorLoss = GetPipeKFactor(PipeIndex, -1.2201901E+20F)
                            If GlobalDeclarations.PipeObj(PipeIndex).ShowEquivalentLengths Then
                                EquivLenLoss = FtPerFtLoss * GlobalDeclarations.PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                            Else
                                EquivLenLoss = 0.0
                            End If
                            If (PressLoss + MinorLoss + EquivLenLoss > 0.0) Then
                                DPFric = DP_PipeFriction(PipeIndex) * (PressLoss / (PressLoss + MinorLoss + EquivLenLoss))
                            Else
                                DPFric = 0.0
                            End If
                        End With
                        ' Only the pipe-length share of friction, as in code 18, is divided by the
                        ' length here.
                        TempArray(PipeNumber) = ConvFactor * DPFric / GlobalDeclarations.PipeObj(PipeIndex).LengthTotalFeet
                    Else : TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' For example, a 4.33 psi hydrostatic drop over 10 ft of pipe gives 0.433 per foot
            ' before the factor.
            Case 25
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_psiaPerFt(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * DP_PipeHydro(PipeIndex) / GlobalDeclarations.PipeObj(PipeIndex).LengthTotalFeet
                    Else : TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Code 26 differs from code 31 in two ways: it uses only the pipe-length share of
            ' friction, and it divides by length. Its factor is Convert_From_FtPerFt because the
            ' result is a length per length.
            Case 26 'Headloss/Length
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_FtPerFt(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            FtPerFtLoss = f_factor(PipeIndex, .OutputFlowPipe, -1, False, -1, True, -1) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            PressLoss = FtPerFtLoss * .LengthTotalFeet
                            MinorLoss = GetPipeKFactor(PipeIndex, -1.2201901E+20F)
                            If GlobalDeclarations.PipeObj(PipeIndex).ShowEquivalentLengths Then
                                EquivLenLoss = FtPerFtLoss * GlobalDeclarations.PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                            Else
                                EquivLenLoss = 0.0
                            End If
                            If (PressLoss + MinorLoss + EquivLenLoss > 0.0) Then
                                DPFric = DP_PipeFriction(PipeIndex) * (PressLoss / (PressLoss + MinorLoss + EquivLenLoss))
                            Else
                                DPFric = 0.0
                            End If
                            ' The pipe-length friction share is turned into head with PToH and
                            ' then divided by length, giving feet of head per foot of pipe before
                            ' Convert_From_FtPerFt is applied.
                            TempArray(PipeNumber) = ConvFactor * (DPFric * PToH(PipeIndex, G)) / .LengthTotalFeet
                        End With
                    Else : TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Codes 27, 28, 29 and 30 reuse the selectors of codes 8, 9, 11 and 12, that is 1, 2,
            ' 3 and 4. Changing one of those selectors changes both a pressure output and its head
            ' counterpart.
            Case 27
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' The pressure is fetched in absolute form, with the fourth argument
                        ' False, because the ambient is taken off by hand below at the connection
                        ' elevation.
                        Pressure = MaxMinPipePress(PipeIndex, 1, False, False, False)
                        ' A result at or below the flag threshold is stored unchanged, and no head
                        ' is computed from it.
                        If (Pressure > GetSpecialOutputFlags(0, True)) Then
                            ' GetPipeUpDownJcts fills both UpNode and DnNode, but this case and
                            ' code 29 use only UpNode, while codes 28 and 30 use only DnNode.
                            GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                            ' The junction's PipeElevationFeet array is indexed by the pipe's
                            ' Number, not by its PipeIndex.
                            TempNode = GlobalDeclarations.PipeObj(PipeIndex).Number
                            ' The ambient pressure at the upstream connection elevation is removed
                            ' first, so only the pressure above ambient is turned into head. Then
                            ' the elevation is added. For example, 10 psi above ambient with PToH
                            ' giving 2.31 ft per psi, at 50 ft elevation, gives 23.1 + 50 = 73.1
                            ' ft.
                            Pressure -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(UpNode).PipeElevationFeet(TempNode), 0)
                            ' PToH is evaluated per pipe, so pipes with different fluids get their
                            ' own pressure-to-head factor. The elevation is added after PToH but
                            ' before ConvFactor, so both parts end in the same display length
                            ' unit.
                            TempArray(PipeNumber) = ConvFactor * (Pressure * PToH(PipeIndex, G) + GlobalDeclarations.JctObj(UpNode).PipeElevationFeet(TempNode))
                        Else : TempArray(PipeNumber) = Pressure
                        End If
                    Else
                        ' File results for this code are already in feet of head. Only values
                        ' above the flag threshold are scaled; flags pass through untouched. The
                        ' same guard is used by every later case of this form.
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 28
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = MaxMinPipePress(PipeIndex, 2, False, False, False)
                        If (Pressure > GetSpecialOutputFlags(0, True)) Then
                            GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                            TempNode = GlobalDeclarations.PipeObj(PipeIndex).Number
                            ' Selectors 2 and 4 pair with the downstream junction's elevation,
                            ' just as selectors 1 and 3 pair with the upstream junction in codes
                            ' 27 and 29.
                            Pressure -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(DnNode).PipeElevationFeet(TempNode), 0)
                            TempArray(PipeNumber) = ConvFactor * (Pressure * PToH(PipeIndex, G) + GlobalDeclarations.JctObj(DnNode).PipeElevationFeet(TempNode))
                        Else : TempArray(PipeNumber) = Pressure
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 29
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = MaxMinPipePress(PipeIndex, 3, False, False, False)
                        If (Pressure > GetSpecialOutputFlags(0, True)) Then
                            GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                            TempNode = GlobalDeclarations.PipeObj(PipeIndex).Number
                            Pressure -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(UpNode).PipeElevationFeet(TempNode), 0)
                            TempArray(PipeNumber) = ConvFactor * (Pressure * PToH(PipeIndex, G) + GlobalDeclarations.JctObj(UpNode).PipeElevationFeet(TempNode))
                        Else : TempArray(PipeNumber) = Pressure
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 30
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = MaxMinPipePress(PipeIndex, 4, False, False, False)
                        If (Pressure > GetSpecialOutputFlags(0, True)) Then
                            GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                            TempNode = GlobalDeclarations.PipeObj(PipeIndex).Number
                            Pressure -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(DnNode).PipeElevationFeet(TempNode), 0)
                            TempArray(PipeNumber) = ConvFactor * (Pressure * PToH(PipeIndex, G) + GlobalDeclarations.JctObj(DnNode).PipeElevationFeet(TempNode))
                        Else : TempArray(PipeNumber) = Pressure
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' Code 31 is the whole friction drop as head, with no split by loss coefficient. For
            ' example, 5 psi with PToH giving 2.31 ft per psi gives 11.55 ft before the length
            ' factor.
            Case 31
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * DP_PipeFriction(PipeIndex) * PToH(PipeIndex, G)
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' The temperature codes convert with ConvertTemperature, not a factor, because a scale
            ' such as Fahrenheit is offset from Rankine and no single multiplier can express that.
            ' For example, 540 in Rankine becomes about 80.33 °F.
            Case 35 'Inlet temperature
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Solution status 8 or 10 gives the temperature flag for the end-1 value.
                        ' Code 36 flags status 8 or 9 for end 2, and code 37 flags any of 8 to 10.
                        ' The 71 to 73 block below uses the same split.
                        If (GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus = 8 Or GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus = 10) Then
                            TempValue = GetSpecialOutputFlags(4, False)
                        Else
                            TempValue = GlobalDeclarations.PipeObj(PipeIndex).OutputTemperatureStag(1)
                        End If
                    Else
                        TempValue = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        TempArray(PipeNumber) = Units_Mod.ConvertTemperature(TempValue, "", Units)
                    Else
                        TempArray(PipeNumber) = TempValue
                    End If
                Next PipeNumber

            Case 36 'Outlet temperature
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If (GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus = 8 Or GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus = 9) Then
                            TempValue = GetSpecialOutputFlags(4, False)
                        Else
                            TempValue = GlobalDeclarations.PipeObj(PipeIndex).OutputTemperatureStag(2)
                        End If
                    Else
                        TempValue = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        TempArray(PipeNumber) = Units_Mod.ConvertTemperature(TempValue, "", Units)
                    Else
                        TempArray(PipeNumber) = TempValue
                    End If
                Next PipeNumber

            Case 37 'Average temperature
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If (GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus = 8 Or GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus = 10 Or GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus = 9) Then
                            TempValue = GetSpecialOutputFlags(4, False)
                        Else
                            ' This is the arithmetic mean of the two end temperatures. For
                            ' example, 530 and 550 give 540 before display conversion.
                            TempValue = 0.5 * (GlobalDeclarations.PipeObj(PipeIndex).OutputTemperatureStag(1) + GlobalDeclarations.PipeObj(PipeIndex).OutputTemperatureStag(2))
                        End If
                    Else
                        TempValue = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        TempArray(PipeNumber) = Units_Mod.ConvertTemperature(TempValue, "", Units)
                    Else
                        TempArray(PipeNumber) = TempValue
                    End If
                Next PipeNumber

            ' The difference is end 1 minus end 2, so a higher end-1 temperature gives a positive
            ' value; for example, 560 and 540 give 20.
            Case 38 'Temperature difference
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            If ConvertUnits Then
                                ' Each end temperature is converted on its own before subtracting,
                                ' so an offset scale cancels out. For example, with values in
                                ' Rankine, 600 and 580 become about 140.33 and 120.33 °F, and the
                                ' difference is the correct 20.
                                Temperature = Units_Mod.ConvertTemperature(CSng(.OutputTemperatureStag(2)), "", Units)
                                TempArray(PipeNumber) = Units_Mod.ConvertTemperature(CSng(.OutputTemperatureStag(1)), "", Units) - Temperature
                            Else
                                TempArray(PipeNumber) = .OutputTemperatureStag(1) - .OutputTemperatureStag(2)
                            End If
                        End With
                    Else
                        ' File results hold a difference already, so a delta factor is applied
                        ' instead of ConvertTemperature. Converting a 20 Rankine difference as an
                        ' absolute temperature would give about -439.67 °F.
                        If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_DeltaRankine(Units)
                        ' For example, a saved 36 Rankine difference shown in a kelvin-sized unit
                        ' becomes 20, since a delta factor scales without an offset. ConvFactor is
                        ' assigned only here, on the file branch and inside the loop.
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Density is .rho, the same field used by codes 3, 7, 74, 128, 137, 138, 172 and 174,
            ' so all of those move together when the density changes.
            Case 52 'Density
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_lbm_ft3(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).rho
                    Else : TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 61 'Viscosity
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_lbm_p_sec_ft(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * PipeViscosity(PipeIndex)
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 64
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Btu_p_hr_ft_R(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If Not IsHeatTransferModeled() Then
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' IsHeatTransferModeled takes no pipe argument, so on the live path the choice between
            ' a value and the not-applicable flag is made without reference to the pipe being
            ' filled. Codes 69, 70, 80 and 168 use the same gate.
            Case 67 'Specific heat
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Btu_p_lbm_R(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).FluidSpecificHeat
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' The two paths choose their pressure and offset in different ways. The live branch
            ' compares both ends and uses the chosen end's elevation for the gauge ambient. The
            ' file branch takes the saved value with the code-157 ambient as its gauge offset.
            Case 68 'Vapor Pressure
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' VaporDataExists is asked per pipe by FluidIndex. In one call, pipes
                        ' whose fluid has vapor data give pressures and the rest give the
                        ' not-applicable flag.
                        If VaporDataExists(GlobalDeclarations.PipeObj(PipeIndex).FluidIndex) Then
                            'get min of end vapor pressures
                            Pressure = Minimum(GlobalDeclarations.PipeObj(PipeIndex).vp(1), GlobalDeclarations.PipeObj(PipeIndex).vp(2))
                            ' Picks the end with the lower vapor pressure and remembers that end's
                            ' elevation, so a gauge conversion uses the ambient at the same
                            ' height. On a tie, end 2 is used.
                            If (GlobalDeclarations.PipeObj(PipeIndex).vp(1) < GlobalDeclarations.PipeObj(PipeIndex).vp(2)) Then
                                Pressure = GlobalDeclarations.PipeObj(PipeIndex).vp(1)
                                ElevFeet = GlobalDeclarations.PipeObj(PipeIndex).PipeElevationFeet(1)
                            Else
                                Pressure = GlobalDeclarations.PipeObj(PipeIndex).vp(2)
                                ElevFeet = GlobalDeclarations.PipeObj(PipeIndex).PipeElevationFeet(2)
                            End If
                            If ConvertUnits Then
                                If Not (Units_Mod.IsPressAbsolute(Units)) Then
                                    'gauge pressure -offset for ambient
                                    AmbPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, ElevFeet, 0)
                                Else 'absolute pressure -no offset for ambient
                                    AmbPressure = 0
                                End If
                                ' The elevation-based ambient comes from GetPAmbientAt in
                                ' UseElevation mode, the same mode codes 27 to 30 use at junction
                                ' elevations.
                                TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, AmbPressure)
                            Else
                                TempArray(PipeNumber) = Pressure
                            End If
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            If Not (Units_Mod.IsPressAbsolute(Units)) Then
                                'gauge pressure -offset for ambient
                                GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 157, TimeStep, UseOutputFileTemp, PipeIndex, AmbPressure)
                            Else 'absolute pressure -no offset for ambient
                                AmbPressure = 0
                            End If
                            TempArray(PipeNumber) = Units_Mod.ConvertPressure(CSng(ValueFromOutputFile), "", Units, AmbPressure)
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' Code 69 scales PipeHeatRate by a Btu/s factor and keeps its sign. Codes 78 and 79
            ' take the same factor.
            Case 69
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Btu_p_s(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).PipeHeatRate
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' Code 70 applies a per-area factor, Btu/s·ft2, to PipeHeatFlux and is gated by
            ' IsHeatTransferModeled like code 69.
            Case 70
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Btu_p_s_ft2(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            With GlobalDeclarations.PipeObj(PipeIndex)
                                TempArray(PipeNumber) = ConvFactor * .PipeHeatFlux
                            End With
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' The OutType tests below pair these codes, 71 with 165, 72 with 166 and 73 with 167,
            ' so each pair gets the same value. Under VariableProperties 0 or 1, all six codes get
            ' the same end-1 value.
            Case 71, 72, 73, 165, 166, 167 'Temperatures
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' VariableProperties 0 and 1 give the end-1 temperature for all six codes.
                        ' VariableProperties 2 and 3 choose the end by code and by the pipe's
                        ' model.
                        Select Case ComponentData.SystemData.VariableProperties
                            Case 0, 1
                                Select Case GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus
                                    ' Here any status from 8 to 10 gives the flag for all six
                                    ' codes. Under VariableProperties 2 or 3, which statuses are
                                    ' excluded depends on the code.
                                    Case 8 To 10
                                        TempArray(PipeNumber) = GetSpecialOutputFlags(4, False)
                                    Case Else
                                        Temperature = GlobalDeclarations.PipeObj(PipeIndex).OutputTemperatureStag(1)
                                        If ConvertUnits Then
                                            TempArray(PipeNumber) = Units_Mod.ConvertTemperature(CSng(Temperature), "", Units)
                                        Else
                                            TempArray(PipeNumber) = Temperature
                                        End If
                                End Select
                            Case 2, 3
                                With GlobalDeclarations.PipeObj(PipeIndex)
                                    HTModel = .HeatTransferModel
                                    ' With XTSEnabled, every pipe is treated as adiabatic here, so
                                    ' the stagnation end temperatures are reported whatever model
                                    ' the pipe has.
                                    If GlobalDeclarations.XTSEnabled Then HTModel = HT.Adiabatic
                                    Select Case HTModel
                                        Case HT.Adiabatic, HT.Isothermal
                                            ' Codes 71/165, 72/166 and 73/167 map to end 1, end 2
                                            ' and the two-end mean. Each uses the same status
                                            ' exclusions as codes 35 to 37.
                                            If OutType = 71 Or OutType = 165 Then
                                                Select Case GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 10
                                                        Temperature = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        Temperature = .OutputTemperatureStag(1)
                                                End Select
                                            ElseIf OutType = 72 Or OutType = 166 Then
                                                Select Case GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 9
                                                        Temperature = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        Temperature = .OutputTemperatureStag(2)
                                                End Select
                                            ElseIf OutType = 73 Or OutType = 167 Then
                                                Select Case GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus
                                                    Case 8 To 10
                                                        Temperature = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        Temperature = GlobalDeclarations.PipeObj(PipeIndex).OutputTemperatureStag(1)
                                                        Temperature += GlobalDeclarations.PipeObj(PipeIndex).OutputTemperatureStag(2)
                                                        Temperature = 0.5 * Temperature
                                                End Select
                                            End If
                                            If ConvertUnits Then
                                                TempArray(PipeNumber) = Units_Mod.ConvertTemperature(CSng(Temperature), "", Units)
                                            Else
                                                TempArray(PipeNumber) = Temperature
                                            End If
                                        Case HT.Convection, HT.Convection_HeatFlux, HT.Convection_HeatTrace, HT.BuriedPipe
                                        Case HT.HeatFlux, HT.FixedHeatRate
                                            ' Heat-flux and fixed-heat-rate models give the
                                            ' not-applicable flag for these temperature codes.
                                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                                    End Select
                                End With
                        End Select
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = Units_Mod.ConvertTemperature(CSng(ValueFromOutputFile), "", Units)
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' Code 74 is a resistance, head over squared volume flow, built from the pipe-length
            ' friction share that code 18 reports. Code 172 has the same form but uses the whole
            ' friction drop.
            Case 74
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_s2_ft5(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' The zero-flow test comes first, so neither f_factor nor the
                            ' squared-flow division is reached with zero flow. Codes 86, 99, 100
                            ' and 101 use the same guard.
                            If Not (.OutputFlowPipe = 0.0) Then
                                FtPerFtLoss = f_factor(PipeIndex, .OutputFlowPipe, -1, False, -1, True, -1) / .IDFeet(diaChangeEnum.diaSolverReduced)
                                PressLoss = FtPerFtLoss * .LengthTotalFeet
                                MinorLoss = GetPipeKFactor(PipeIndex, -1.2201901E+20F)
                                If GlobalDeclarations.PipeObj(PipeIndex).ShowEquivalentLengths Then
                                    EquivLenLoss = FtPerFtLoss * GlobalDeclarations.PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                                Else
                                    EquivLenLoss = 0.0
                                End If
                                If (PressLoss + MinorLoss + EquivLenLoss > 0.0) Then
                                    DPFric = DP_PipeFriction(PipeIndex) * (PressLoss / (PressLoss + MinorLoss + EquivLenLoss))
                                Else
                                    DPFric = 0.0
                                End If
                                ' ConvFactor is already applied inside Resistance, so the value is
                                ' stored without multiplying again. This is head loss over the
                                ' square of volumetric flow; Abs keeps reverse flow positive. For
                                ' example, 10 ft at 0.16 ft3/s gives about 390.6 s2/ft5.
                                Resistance = ConvFactor * Math.Abs(DPFric * PToH(PipeIndex, G) / (.OutputFlowPipe / .rho) ^ 2)
                            Else
                                ' Zero flow gives 0 instead of dividing by a zero flow squared.
                                Resistance = 0.0
                            End If
                        End With
                        TempArray(PipeNumber) = Resistance
                    Else
                        ' The file value is scaled here, while the live value already carries the
                        ' factor inside Resistance, so both paths end in the same unit.
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 78, 79
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Btu_p_s(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            With GlobalDeclarations.PipeObj(PipeIndex)
                                TempArray(PipeNumber) = ConvFactor * hc
                            End With
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' GetLogMeanTemperature receives both OutputPipeTemperature ends and
            ' AmbientTemperatureDegR. Code 92 makes the same call.
            Case 80 'Internal heat transfer coefficient
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Btu_p_hr_ft2_R(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            With GlobalDeclarations.PipeObj(PipeIndex)
                                ' The coefficient is evaluated at the log-mean of the two end
                                ' temperatures and the ambient temperature.
                                Temperature = GetLogMeanTemperature(.OutputPipeTemperature(1), .OutputPipeTemperature(2), .AmbientTemperatureDegR)
                                If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.Convection_HeatFlux Or .HeatTransferModel = HT.Convection_HeatTrace Or .HeatTransferModel = HT.BuriedPipe Then
                                    ' Only the convection-type and buried-pipe models get an
                                    ' internal coefficient. Other models give 0, which still
                                    ' passes the non-negative test below.
                                    hc = hc_internal(PipeIndex, .OutputFlowPipe, Temperature, .OutputPipePressureAverage(-1))
                                Else
                                    hc = 0.0
                                End If
                            End With
                            ' A negative coefficient is reported as the not-applicable flag, not
                            ' as a number.
                            If hc >= 0.0 Then
                                TempArray(PipeNumber) = ConvFactor * hc
                            Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                            End If
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 81
                ' The Btu/hr·ft2·R factor is scaled by 3600 so that a per-second coefficient can
                ' be passed in. For example, 1 Btu/(s·ft2·R) equals 3600 Btu/(hr·ft2·R).
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Btu_p_hr_ft2_R(Units) * 3600.0
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If Not IsHeatTransferModeled() Then
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' Code 86 stores its number without any factor, and so do codes 89, 99 to 101, 132 to
            ' 134, 143 to 145, 155, 163, 173, 175 and 179 to 194. Units and ConvertUnits have no
            ' effect on any of them.
            Case 86 'Friction factor
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Zero flow reports a friction factor of 0 instead of calling f_factor at
                        ' zero flow.
                        If Not (GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe = 0.0) Then
                            ' f_factor is called here with the same arguments as in codes 18, 19,
                            ' 24, 26, 74, 99, 100, 101 and 129, so all of them see the same
                            ' friction factor for a given pipe and flow.
                            TempArray(PipeNumber) = f_factor(PipeIndex, GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe, -1, False, -1, True, -1)
                        Else
                            TempArray(PipeNumber) = 0.0
                        End If
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Unlike codes 86 and 99, this case has no zero-flow guard: the call is made at any
            ' flow, with the flow magnitude and True.
            Case 89 'Reynolds number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Flow magnitude is passed in, so reverse flow gives the same Reynolds
                        ' number as forward flow.
                        TempArray(PipeNumber) = Re_Fathom(PipeIndex, Math.Abs(GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe), True)
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 92
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            With GlobalDeclarations.PipeObj(PipeIndex)
                                Temperature = GetLogMeanTemperature(.OutputPipeTemperature(1), .OutputPipeTemperature(2), .AmbientTemperatureDegR)
                                If Not (.HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.Convection_HeatFlux Or .HeatTransferModel = HT.Convection_HeatTrace Or .HeatTransferModel = HT.BuriedPipe) Then
                                    TempArray(PipeNumber) = 0.0
                                End If
                            End With
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Codes 99, 100 and 101 give the pipe-length, minor and total loss coefficients, the
            ' same terms by which code 18 splits the friction drop.
            Case 99
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            If Not (.OutputFlowPipe = 0.0) Then
                                ' This is the pipe-length loss coefficient f·L/D. For example, f
                                ' 0.02, L 100 ft and D 0.5 ft give 4.
                                TempArray(PipeNumber) = f_factor(PipeIndex, .OutputFlowPipe, -1, False, -1, True, -1) * (.LengthTotalFeet / .IDFeet(diaChangeEnum.diaSolverReduced))
                            Else
                                TempArray(PipeNumber) = 0.0
                            End If
                        End With
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 100
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If Not (GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe = 0.0) Then
                            ' This is the K factor, plus f·Le/D only when equivalent lengths are
                            ' shown. Zero flow gives 0.
                            TempArray(PipeNumber) = GetPipeKFactor(PipeIndex, -1.2201901E+20F)
                            If GlobalDeclarations.PipeObj(PipeIndex).ShowEquivalentLengths Then
                                ' The added term is f·Le/D on the solver-reduced diameter, the
                                ' EquivLenLoss of code 18 in coefficient form. For example, Le 10
                                ' ft, f 0.02 and D 0.5 ft add 0.4 to a K of 1.5, giving 1.9.
                                TempArray(PipeNumber) = TempArray(PipeNumber) + GlobalDeclarations.PipeObj(PipeIndex).PipeTotalEquivLengthFeet * f_factor(PipeIndex, GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe, -1, False, -1, True, -1) / GlobalDeclarations.PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                            End If
                        Else
                            TempArray(PipeNumber) = 0.0
                        End If
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 101
                For PipeNumber = Start To Finish
                    ' The file path reads code 99 here and then code 100 below, and adds them.
                    ' This total matches the live sum of pipe-length and minor-loss coefficients.
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 99, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            If Not (.OutputFlowPipe = 0.0) Then
                                ' The live total always includes PipeTotalEquivLengthFeet,
                                ' whatever ShowEquivalentLengths is set to. For example, f 0.02, L
                                ' 100, Le 10, D 0.5 and K 1.5 give 0.02 × 220 + 1.5 = 5.9.
                                TempArray(PipeNumber) = f_factor(PipeIndex, .OutputFlowPipe, -1, False, -1, True, -1) * ((.LengthTotalFeet + .PipeTotalEquivLengthFeet) / .IDFeet(diaChangeEnum.diaSolverReduced)) + GetPipeKFactor(PipeIndex, -1.2201901E+20F)
                            Else
                                TempArray(PipeNumber) = 0.0
                            End If
                        End With
                    Else
                        ' The code-99 result is held in TempValue because the next call overwrites
                        ' ValueFromOutputFile.
                        TempValue = ValueFromOutputFile
                        GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 100, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                        ' For example, a saved 4 for code 99 and a saved 1.5 for code 100 give
                        ' 5.5.
                        TempArray(PipeNumber) = TempValue + ValueFromOutputFile
                    End If
                Next PipeNumber

            ' LengthTotalFeet is also the length behind codes 23 to 26, 99, 101, 128, 129, 154,
            ' 162 and 174. This output shows the length those results were built on.
            Case 102 'Length
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).LengthTotalFeet
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 103 'Inner diameter
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' GetTrueInput returns the diameter as entered rather than the
                        ' solver-reduced diameter used by every flow result here.
                        If GetTrueInput Then
                            TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                        Else
                            TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 104 'Flow area
                ' An empty Units string falls back to the first preferred unit. The other cases
                ' have no such fallback.
                If CommonStrings.UnitsExist(Units) Then
                    If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet_Squared(Units)
                Else
                    If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet_Squared(ComponentData.ParameterData.PreferredUnits(1))
                End If
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If GetTrueInput Then
                            ' diaInput here pairs with IDFeet(diaInput) in code 103, so both
                            ' input-based results come from the same diameter choice. Without
                            ' GetTrueInput, the solver-reduced area used by codes 7, 128, 154 and
                            ' 174 is returned.
                            TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).Area(diaChangeEnum.diaInput)
                        Else
                            TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 107 'Ambient temperature
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' Ambient temperature applies only to the convection-type and
                            ' buried-pipe models; every other model gets the not-applicable flag.
                            If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.Convection_HeatFlux Or .HeatTransferModel = HT.Convection_HeatTrace Or .HeatTransferModel = HT.BuriedPipe Then
                                If ConvertUnits Then
                                    TempArray(PipeNumber) = Units_Mod.ConvertTemperature(.AmbientTemperatureDegR, "", Units)
                                Else
                                    TempArray(PipeNumber) = .AmbientTemperatureDegR
                                End If
                            Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = Units_Mod.ConvertTemperature(CSng(ValueFromOutputFile), "", Units)
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 127 'Dynamic head
                ' For example, 0.5 psi of dynamic pressure with PToH giving 2.31 ft per psi is
                ' about 1.155 ft of head before the length factor.
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Dynamic pressure turned into head with PToH, then scaled by the feet
                        ' conversion.
                        TempArray(PipeNumber) = ConvFactor * DynPressureInPipe_Fathom(GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe, PipeIndex) * PToH(PipeIndex, G)
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 128 'Residence time
                ' Residence time shares Convert_From_seconds with the wave travel time of code
                ' 162.
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_seconds(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            If Not (.OutputFlowPipe = 0.0) Then
                                ' Residence time is the fluid mass held in the pipe over the mass
                                ' flow magnitude. For example, 0.1 ft2 × 100 ft × 62.4 lbm/ft3 =
                                ' 624 lbm, and at 10 lbm/s that gives 62.4 s. Zero flow gives 0.
                                TempArray(PipeNumber) = ConvFactor * (.Area(diaChangeEnum.diaSolverReduced) * .LengthTotalFeet * .rho) / Math.Abs(.OutputFlowPipe)
                            Else
                                TempArray(PipeNumber) = 0.0
                            End If
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 129 'Equivalent length
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' LengthFT holds the friction factor, not a length. It is the divisor
                            ' in the K-to-length conversion below.
                            LengthFT = f_factor(PipeIndex, .OutputFlowPipe, -1, False, -1, True, -1)
                            ' A zero friction factor or zero flow gives the not-applicable flag,
                            ' which avoids dividing by f.
                            If Not (LengthFT = 0.0) And Not (.OutputFlowPipe = 0.0) Then
                                If .ShowEquivalentLengths Then
                                    ' With ShowEquivalentLengths set, the stored equivalent length
                                    ' is added as it is and neither f nor the K factor plays a
                                    ' part. A nonzero f and a nonzero flow are still needed to
                                    ' reach this line.
                                    TempArray(PipeNumber) = .LengthTotalFeet + .PipeTotalEquivLengthFeet
                                Else
                                    ' The K factor is turned into an added length K·D/f. For
                                    ' example, K 2, D 0.5 ft and f 0.02 add 50 ft to the pipe
                                    ' length.
                                    TempArray(PipeNumber) = .LengthTotalFeet + GetPipeKFactor(PipeIndex, -1.2201901E+20F) * .IDFeet(diaChangeEnum.diaSolverReduced) / LengthFT
                                End If
                                ' The factor is applied once, after either sum is formed, so the
                                ' pipe length and the added length are scaled together.
                                TempArray(PipeNumber) = ConvFactor * TempArray(PipeNumber)
                            Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Codes 130 and 131 are elevations converted with the same length factor as code 102.
            ' Code 130 reads BeginElevFeet directly, while code 131 takes the end of the last
            ' segment.
            Case 130 'Beginning Elevation
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).BeginElevFeet
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 131 'End Elevation
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' The end elevation is the end of the last length segment,
                            ' NumLengthSegments.
                            TempArray(PipeNumber) = ConvFactor * .LengthSegmentEndElevFeet(.NumLengthSegments)
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Codes 132, 133 and 134 copy stored factors without scaling. Code 132 reads the
            ' diaSolver form of DesignFactor, and codes 133 and 134 read single fields.
            Case 132 'Design Factor
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).DesignFactor(diaChangeEnum.diaSolver)
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 133 'Design Factor
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).DesignFactorLosses
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 134 'Design Factor
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).DesignFactorHeatTransfer
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 137 'Specific volume
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_ft3_lbm(Units)
                For PipeNumber = Start To Finish
                    ' This reads the density result (code 52) from the file and inverts it.
                    ' Specific volume itself is never read.
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, 52, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' For example, a density of 50 gives 0.02 times the factor, the reciprocal
                        ' of what code 52 reports for the same pipe.
                        TempArray(PipeNumber) = ConvFactor / GlobalDeclarations.PipeObj(PipeIndex).rho
                    Else
                        ' A zero, negative or flag density gives the not-applicable flag instead
                        ' of a division. For example, 62.4 lbm/ft3 gives about 0.0160 ft3/lbm.
                        If ValueFromOutputFile > 0.0 Then
                            TempArray(PipeNumber) = ConvFactor / ValueFromOutputFile
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    End If
                Next PipeNumber

            ' Code 138 is accumulated volume, OutputFlowAccPipe over rho, and code 139 is the same
            ' accumulation in mass units. Both apply the steady test first and the step-0 test
            ' second.
            Case 138
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet_Cubed(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    ' A plain steady run has no accumulated flow, so it gets the not-applicable
                    ' flag. This test comes before the step test, so a steady run never reaches
                    ' it.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        ' For example, a transient-WH full-list request with UseOutputFile True
                        ' had TimeStep set to 0 in the steady-type branch above. It therefore
                        ' reaches this line and gets 0 for the pipe, ignoring the value already
                        ' read.
                        TempArray(PipeNumber) = 0.0
                    ElseIf PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' For example, 624 lbm accumulated at 62.4 lbm/ft3 gives 10 ft3 before
                            ' the volume factor.
                            TempArray(PipeNumber) = ConvFactor * (.OutputFlowAccPipe / .rho)
                        End With
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 139
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_lbm(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(PipeNumber) = 0.0
                    ElseIf PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            TempArray(PipeNumber) = ConvFactor * .OutputFlowAccPipe
                        End With
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            ' Code 142 is the whole DP_PipeFriction that codes 18 and 19 split. For example,
            ' shares of 8 and 2 add back to 10 here.
            Case 142
                If ConvertUnits Then ConvFactor = Units_Mod.ConvertPressure(1.0F, "", Units, -1)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * DP_PipeFriction(PipeIndex)
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 143
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).ModelStatus
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 144
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).SolutionStatus
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 145
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).SpecialConditionSolver
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Codes 146 and 147 call SubmergenceMin with the signed flow, rho and the
            ' solver-reduced diameter. Only the junction tested differs: upstream for 146 and
            ' downstream for 147.
            Case 146 'Submergence-Inlet
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                        Select Case GlobalDeclarations.JctObj(UpNode).JctType
                            Case 2 To 4
                                ' Minimum submergence is computed only when the upstream junction
                                ' type is 2 to 4. Every other type gets the not-applicable flag.
                                TempArray(PipeNumber) = ConvFactor * SubmergenceMin(GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe, GlobalDeclarations.PipeObj(PipeIndex).rho, GlobalDeclarations.PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced))
                            Case Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 147 'Submergence-Outlet
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                        Select Case GlobalDeclarations.JctObj(DnNode).JctType
                            Case 2 To 4
                                TempArray(PipeNumber) = ConvFactor * SubmergenceMin(GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe, GlobalDeclarations.PipeObj(PipeIndex).rho, GlobalDeclarations.PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced))
                            Case Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 148 'Tank depth-Inlet
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                        Select Case GlobalDeclarations.JctObj(UpNode).JctType
                            ' Tank depth is reported only for junction type 2, which is narrower
                            ' than the 2 to 4 range used for submergence.
                            Case 2
                                ' PipeDepthFt is given 0 and PipeIndex, the PipeObj position, not
                                ' PipeNumber. Codes 149 to 151 make the same call.
                                TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.JctObj(UpNode).JTank.PipeDepthFt(0, PipeIndex)
                            Case Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 149 'Tank depth-Outlet
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                        Select Case GlobalDeclarations.JctObj(DnNode).JctType
                            Case 2
                                TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.JctObj(DnNode).JTank.PipeDepthFt(0, PipeIndex)
                            Case Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 150 'Depth above submergence-Inlet
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                        Select Case GlobalDeclarations.JctObj(UpNode).JctType
                            Case 2
                                ' Depth and minimum are both Single before the subtraction. For
                                ' example, a depth of 8 and a minimum of 10 give -2, a shortfall
                                ' below the minimum.
                                TempValue = GlobalDeclarations.JctObj(UpNode).JTank.PipeDepthFt(0, PipeIndex)
                                SubMin = SubmergenceMin(GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe, GlobalDeclarations.PipeObj(PipeIndex).rho, GlobalDeclarations.PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced))
                                ' A positive result means the depth exceeds the minimum
                                ' submergence. For example, 12 ft depth minus 8 ft minimum gives 4
                                ' ft of margin.
                                TempArray(PipeNumber) = ConvFactor * (TempValue - SubMin)
                            Case Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 151 'Depth above submergence-Outlet
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DnNode)
                        Select Case GlobalDeclarations.JctObj(DnNode).JctType
                            Case 2
                                TempValue = GlobalDeclarations.JctObj(DnNode).JTank.PipeDepthFt(0, PipeIndex)
                                SubMin = SubmergenceMin(GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe, GlobalDeclarations.PipeObj(PipeIndex).rho, GlobalDeclarations.PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced))
                                TempArray(PipeNumber) = ConvFactor * (TempValue - SubMin)
                            Case Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 153 'Scaling Factor
                ' The stored factor is divided by 100 before the decimal conversion. For example,
                ' a stored 150 becomes 1.5 in decimal terms.
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_decimal(Units) / 100.0F
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            TempArray(PipeNumber) = ConvFactor * .ScalingFactor(diaChangeEnum.diaSolver)
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Pipe volume is Area times LengthTotalFeet; for example, 0.1 ft2 over 100 ft gives 10
            ' ft3. Code 174 multiplies the same product by rho.
            Case 154 'Pipe Volume
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Feet_Cubed(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            TempArray(PipeNumber) = ConvFactor * .Area(diaChangeEnum.diaSolverReduced) * .LengthTotalFeet
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 155 'Hedstrom number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Select Case ComponentData.SystemData.VariableProperties
                            Case 0
                                ' VariableProperties 0 reads the system-wide viscosity data, and 1
                                ' reads the pipe's own. Only aes values 4 and 8 have a Hedstrom
                                ' number; any other value gets the not-applicable flag.
                                If ComponentData.SystemData.ViscosityData.aes = 4 Then
                                    TempArray(PipeNumber) = HedstromNumber(PipeIndex)
                                ElseIf ComponentData.SystemData.ViscosityData.aes = 8 Then
                                    TempArray(PipeNumber) = HedstromNumberHB(PipeIndex)
                                Else
                                    TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                                End If
                            Case 1
                                If GlobalDeclarations.PipeObj(PipeIndex).ViscosityData.aes = 4 Then
                                    TempArray(PipeNumber) = HedstromNumber(PipeIndex)
                                ElseIf GlobalDeclarations.PipeObj(PipeIndex).ViscosityData.aes = 8 Then
                                    TempArray(PipeNumber) = HedstromNumberHB(PipeIndex)
                                Else
                                    TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                                End If
                        End Select
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 156 'Wave speed
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_FPS(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' A positive solver wave speed is used first. Otherwise the entered
                            ' wave speed is brought to ft/s through its own units and then to
                            ' display units. If neither exists, the result is 0.
                            If .WavespeedSolver > 0.0 Then
                                TempArray(PipeNumber) = ConvFactor * .WavespeedSolver
                            ElseIf CommonStrings.UnitsExist(.WavespeedUnits) Then
                                ' For example, an entry of 1200 in metres per second times about
                                ' 3.281 gives about 3937 ft/s before display conversion.
                                TempArray(PipeNumber) = ConvFactor * .Wavespeed * Units_Mod.Convert_to_FPS(.WavespeedUnits)
                            Else
                                TempArray(PipeNumber) = 0.0
                            End If
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' The file branches of codes 8, 9, 11, 12 and 68 read codes 157 and 158 back as gauge
            ' offsets. When converted here, they pass -1 as ambient, so a gauge unit adds no
            ' offset to the ambient itself.
            Case 157 'Ambient pressure-Inlet
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, -1)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            Case 158 'Ambient pressure-Outlet
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0, 0)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    If ConvertUnits Then
                        TempArray(PipeNumber) = Units_Mod.ConvertPressure(Pressure, "", Units, -1)
                    Else
                        TempArray(PipeNumber) = Pressure
                    End If
                Next PipeNumber

            Case 160
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' Code 160 is stored unconverted in gauge form. Code 14 reads it back from
                        ' the file and converts it from psig.
                        Pressure = MaxMinPipePress(PipeIndex, 5, False, True, False)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    TempArray(PipeNumber) = Pressure
                Next PipeNumber

            ' Code 161 is the selector-6 counterpart of code 160 and is read back by code 15. Like
            ' 160, it ignores Units and ConvertUnits.
            Case 161
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Pressure = MaxMinPipePress(PipeIndex, 6, False, True, False)
                    Else
                        Pressure = ValueFromOutputFile
                    End If
                    TempArray(PipeNumber) = Pressure
                Next PipeNumber

            Case 162 'Wave travel time
                ' Wave travel time shares the seconds factor with the residence time of code 128.
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_seconds(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            If Not (.OutputFlowPipe = 0.0) AndAlso .WavespeedSolver > 0.0 Then
                                ' This is the round-trip wave travel time 2L/a. For example, a
                                ' 1000 ft pipe at 4000 ft/s gives 0.5 s. The gate is on flow and
                                ' solver wave speed, so zero flow or no wave speed gives 0.
                                TempArray(PipeNumber) = ConvFactor * 2.0F * .LengthTotalFeet / .WavespeedSolver
                            Else
                                TempArray(PipeNumber) = 0.0
                            End If
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 163 'Hazen-Williams factor
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            ' TempValue is OutputRPipe times the squared flow divided by HToP,
                            ' held at Single precision. HazenWilliamsEffective receives it
                            ' together with the signed flow, and its result is stored without a
                            ' factor.
                            TempValue = .OutputRPipe * .OutputFlowPipe ^ 2 / .HToP
                            TempArray(PipeNumber) = HazenWilliamsEffective(PipeIndex, TempValue, .OutputFlowPipe)
                        End With
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 164 'Pressure above vapor pressure
                ' The margin is a pressure difference, so it takes the psid factor used by codes
                ' 17, 21 and 22, with no ambient offset.
                If ConvertUnits Then ConvFactor = Units_Mod.ConvertPressure(1.0F, "psid", Units, -1)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            If VaporDataExists(.FluidIndex) Then
                                ' The margin over vapor pressure is taken at each end and the
                                ' smaller one is reported. For example, inlet 50 − 5 = 45 and
                                ' outlet 30 − 5 = 25 give 25.
                                Pressure = MaxMinPipePress(PipeIndex, 1, False, False, False) - .vp(1)
                                PressureOut = MaxMinPipePress(PipeIndex, 2, False, False, False) - .vp(2)
                                ' On a tie, the outlet margin is reported.
                                If Pressure < PressureOut Then
                                    TempArray(PipeNumber) = ConvFactor * Pressure
                                Else
                                    TempArray(PipeNumber) = ConvFactor * PressureOut
                                End If
                            Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 168 'External heat transfer coefficient
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_Btu_p_hr_ft2_R(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            With GlobalDeclarations.PipeObj(PipeIndex)
                                ' Only the convection-type and buried-pipe models report the
                                ' stored average external coefficient. Other models give 0, and a
                                ' negative value becomes the flag.
                                If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.Convection_HeatFlux Or .HeatTransferModel = HT.Convection_HeatTrace Or .HeatTransferModel = HT.BuriedPipe Then
                                    hc = .Output_hcExtAvg
                                Else
                                    hc = 0.0
                                End If
                            End With
                            If hc >= 0.0 Then
                                TempArray(PipeNumber) = ConvFactor * hc
                            Else
                                TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                            End If
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                        Else : TempArray(PipeNumber) = ValueFromOutputFile
                        End If
                    End If
                Next PipeNumber

            Case 172 'Resistance
                ' For example, a whole friction drop worth 20 ft of head at 0.2 ft3/s gives 20 /
                ' 0.04 = 500 before the factor.
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_s2_ft5(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            If Not (.OutputFlowPipe = 0.0) Then
                                ' This uses the whole friction drop, unlike code 74, which keeps
                                ' only the pipe-length share. ConvFactor is applied inside, and
                                ' Abs makes reverse flow positive.
                                Resistance = ConvFactor * Math.Abs(DP_PipeFriction(PipeIndex) * PToH(PipeIndex, G) / (.OutputFlowPipe / .rho) ^ 2)
                            Else
                                Resistance = 0.0
                            End If
                        End With
                        TempArray(PipeNumber) = Resistance
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 173 'Critical Reynolds #
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        Select Case ComponentData.SystemData.VariableProperties
                            Case 0
                                ' A critical Reynolds number is given only for aes 8, from the
                                ' matching Hedstrom number. VariableProperties selects the system
                                ' or per-pipe viscosity data, as in code 155.
                                If ComponentData.SystemData.ViscosityData.aes = 8 Then
                                    TempArray(PipeNumber) = ReCriticalHerschelBulkley(PipeIndex, HedstromNumberHB(PipeIndex))
                                Else
                                    TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                                End If
                            Case 1
                                If GlobalDeclarations.PipeObj(PipeIndex).ViscosityData.aes = 8 Then
                                    TempArray(PipeNumber) = ReCriticalHerschelBulkley(PipeIndex, HedstromNumberHB(PipeIndex))
                                Else
                                    TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                                End If
                        End Select
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Fluid mass is Area × LengthTotalFeet × rho. For example, 10 ft3 at 62.4 lbm/ft3
            ' gives 624 lbm, and dividing that by the flow magnitude gives code 128.
            Case 174 'Fluid mass in pipe
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_lbm(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        With GlobalDeclarations.PipeObj(PipeIndex)
                            TempArray(PipeNumber) = ConvFactor * .Area(diaChangeEnum.diaSolverReduced) * .LengthTotalFeet * .rho
                        End With
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 175
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionValue
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            ' OutputSTPDensity here and OutputNormalDensity in code 178 take the lbm/ft3 factor of
            ' code 52.
            Case 177
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_lbm_ft3(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).OutputSTPDensity
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 178
                If ConvertUnits Then ConvFactor = Units_Mod.Convert_From_lbm_ft3(Units)
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = ConvFactor * GlobalDeclarations.PipeObj(PipeIndex).OutputNormalDensity
                    Else
                        TempArray(PipeNumber) = ConvFactor * ValueFromOutputFile
                    End If
                Next PipeNumber

            ' Codes 179 to 190 copy end values from the pipe without conversion: each odd code
            ' reads an Inlet field and each even code the matching Outlet field. Codes 187 and 188
            ' form a product of two such fields instead of copying one.
            Case 179 'Inner Nusselt Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Nusselt_Int_Inlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 180 'Inner Nusselt Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Nusselt_Int_Outlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 181 'Outer Nusselt Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Nusselt_Ext_Inlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 182 'Outer Nusselt Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Nusselt_Ext_Outlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 183 'Outer Prandtl Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Prandtl_Ext_Inlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 184 'Outer Prandtl Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Prandtl_Ext_Outlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 185 'Outer Grashof Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Grashof_Ext_Inlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 186 'Outer Grashof Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Grashof_Ext_Outlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 187 'Outer GrPr
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' The product is formed only when both factors are above the flag
                        ' threshold, so a flag is never multiplied into a plausible number. For
                        ' example, Gr 1e6 × Pr 0.7 = 7e5, the Rayleigh number.
                        If (GlobalDeclarations.PipeObj(PipeIndex).Grashof_Ext_Inlet > GetSpecialOutputFlags(0, True)) AndAlso (GlobalDeclarations.PipeObj(PipeIndex).Prandtl_Ext_Inlet > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Grashof_Ext_Inlet * GlobalDeclarations.PipeObj(PipeIndex).Prandtl_Ext_Inlet
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 188 'Outer GrPr
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        If (GlobalDeclarations.PipeObj(PipeIndex).Grashof_Ext_Outlet > GetSpecialOutputFlags(0, True)) AndAlso (GlobalDeclarations.PipeObj(PipeIndex).Prandtl_Ext_Outlet > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Grashof_Ext_Outlet * GlobalDeclarations.PipeObj(PipeIndex).Prandtl_Ext_Outlet
                        Else
                            TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 189 'Outer Reynolds Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Reynolds_Ext_Inlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 190 'Outer Reynolds Number
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = GlobalDeclarations.PipeObj(PipeIndex).Reynolds_Ext_Outlet
                    Else
                        TempArray(PipeNumber) = ValueFromOutputFile
                    End If
                Next PipeNumber

            Case 191
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        ' DP_In is indexed by PipeNumber, the output slot, not by PipeIndex. The
                        ' same holds for DP_Out, KPipe_In and KPipe_Out below.
                        TempArray(PipeNumber) = DP_In(PipeNumber)
                    Else
                        ' Unlike most cases, a file flag becomes 0.0 here instead of passing
                        ' through.
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ValueFromOutputFile
                        Else : TempArray(PipeNumber) = 0.0
                        End If
                    End If
                Next PipeNumber

            Case 192
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = DP_Out(PipeNumber)
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ValueFromOutputFile
                        Else : TempArray(PipeNumber) = 0.0
                        End If
                    End If
                Next PipeNumber

            Case 193
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = KPipe_In(PipeNumber)
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ValueFromOutputFile
                        Else : TempArray(PipeNumber) = 0.0
                        End If
                    End If
                Next PipeNumber

            Case 194
                For PipeNumber = Start To Finish
                    GetPipeIndexOrValueFromOutFile(Index, PipeNumber, OutType, TimeStep, UseOutputFileTemp, PipeIndex, ValueFromOutputFile)
                    If PipeIndex > 0 Then
                        TempArray(PipeNumber) = KPipe_Out(PipeNumber)
                    Else
                        If (ValueFromOutputFile > GetSpecialOutputFlags(0, True)) Then
                            TempArray(PipeNumber) = ValueFromOutputFile
                        Else : TempArray(PipeNumber) = 0.0
                        End If
                    End If
                Next PipeNumber

            Case Else
                ' output variable not applicable to pipes
                For PipeNumber = Start To Finish
                    ' For any code not handled above, every slot in the range gets the
                    ' not-applicable flag and nothing is read from the file.
                    TempArray(PipeNumber) = GetSpecialOutputFlags(3, False)
                Next PipeNumber
        End Select
    End Sub

End Module
