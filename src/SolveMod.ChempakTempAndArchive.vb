' Finds a temperature from a known property value and a pressure, and reloads archived scenario
' output into the solver for display. The temperature search brackets the known value with
' repeated Chempak property calls at fixed pressure, then refines it with a quadratic curve fit of
' temperature against the property. The archive routine unarchives output, checks for errors and a
' transient output file, reads the archive into the solver, then hands off to the results and
' output-form routines. Both report problems through the shared SolverError value rather than by
' exceptions.
Partial Module SolveMod

#Region " Thermodynamic Functions "

    ''' <summary>
    ''' The loop keeps three points with T(1) &lt;= T(2) &lt;= T(3) around Known and fits
    ''' temperature against H through them. It evaluates the fit at Known, queries Chempak at that
    ''' temperature and swaps the result in for a bracket point. The bracket start is abandoned with
    ''' a return of 100 when the march enters a positive phase. Known is not changed.
    ''' </summary>
    Private Function ChempakTempFromP_Any(ByVal KnownStateType As Integer, ByRef Known As Double, ByVal PKnown As Double) As Double

        ' called ONLY when unable to get temp from HsPFlash
        ' do a quadratic curve fit thru three guesses
        Dim T(3) As Double, H(3) As Double
        Dim C(4) As Double
        Dim J As Integer, K As Integer
        Dim hCalc As Double, t1 As Double
        Dim hAtT1 As Double
        Dim LowP As Boolean
        Dim Phase As Integer

        Dim HstepLimit As Double
        Dim Deviation As Single
        Dim lower_enthalpy2 As Double

        Dim ICount As Integer
        Dim pressure_converged As Boolean

        Dim temp_input_value As Double   'because the presence of enthalpy switched a input enthalpy value to the temperature field complicates matters

        Dim swap As Double

        pressure_converged = True

        ' PKnown is ByVal, so the 14.7 substitute for a non-positive pressure only affects this
        ' call.
        If PKnown <= 0.0 Then PKnown = 14.7
        HstepLimit = 25
        ' Accuracy setting 2 loosens the relative tolerance from 1e-5 to 1e-4.
        If ComponentData.SystemData.InterpolationAccuracy = 2 Then
            Deviation = 0.0001F
        Else
            Deviation = 0.00001F
        End If
        J = 3
        K = 2

        ' The temperature argument, 1.0 or 0.0, depends on the PureFluidIR(1) range; the call
        ' supplies both t1 and the Phase used below.
        If PureFluidIR(1) > 600 And PureFluidIR(1) < 755 Then 'if not a hydrocarbon (pure fluid or fuel gas)
            t1 = Chempak.AFTGetChempakPropertyPT(1, PKnown, 1.0, -1, Phase, 0, True, 1)
        Else
            t1 = Chempak.AFTGetChempakPropertyPT(1, PKnown, 0.0, -1, Phase, 0, True, 1)
        End If

        ' The returned Phase sets the upper reference temperature: 560 for phase 4, 750 for other
        ' positive phases; otherwise t1 from the first call is kept.
        If Phase = 4 Then
            t1 = 560.0                 'set top out of region temp
            hAtT1 = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, t1, 0, Phase, 0, True, 1)
        ElseIf Phase > 0 Then
            t1 = 750.0                  'set top out of region temp
            hAtT1 = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, t1, 0, Phase, 0, True, 1)
        Else
            hAtT1 = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, 0.0, -1, Phase, 0, True, 1)
        End If

        ' Known above the reference value: march upward in steps of 10. With t1 = 750 the first
        ' window is 750..760 with T(2) = 755, then 760..770, and so on until H(3) reaches Known.
        If Known > hAtT1 Then
            HstepLimit = 10
            T(1) = t1
            T(3) = T(1) + HstepLimit
            T(2) = CommonNumbers.Avg_D(T(1), T(3))
            H(1) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(1), 0, Phase, 0, True, 1)
            H(2) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(2), 0, Phase, 0, True, 1)
            H(3) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(3), 0, Phase, 0, True, 1)
            While Known > H(3)
                H(1) = H(3)
                T(1) = T(3)
                T(3) = T(3) + HstepLimit
                H(3) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(3), 0, Phase, 0, True, 1)
                ' A positive phase during the upward march stops the search with an interpolation
                ' error.
                If Phase > 0 Then
                    CommonFiles.WriteLog()
                    SolverError = SolverErrorEnum.ENTHALPY_INTERPOLATION
                    Return 100.0
                End If
            End While
        Else
            ' HstepLimit is still 25 here, so with t1 = 750 the window is T(1) = 715, T(3) = 740.
            T(3) = t1 - 10
            T(1) = T(3) - HstepLimit
            T(2) = CommonNumbers.Avg_D(T(1), T(3))
            H(1) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(1), 0, Phase, 0, True, 1)
            H(2) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(2), 0, Phase, 0, True, 1)
            H(3) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(3), 0, Phase, 0, True, 1)
            ' Known lies between H(3) and the reference value, so [T(3), t1] becomes the bracket.
            If Known > H(3) Then
                H(1) = H(3)
                T(1) = T(3)
                H(3) = hAtT1
                T(3) = t1
            Else
                LowP = False
                ' Slide the window down by 25 until H(1) falls below Known. The first time Phase
                ' reports 1, T(1) jumps once to CP_LowTemp (LowP guards this); any later positive
                ' phase aborts.
                While Known <= H(1)
                    H(3) = H(1)
                    T(3) = T(1)
                    T(1) = T(1) - HstepLimit
                    H(1) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(1), 0, Phase, 0, True, 1)
                    If Phase = 1 And LowP = False Then
                        LowP = True
                        T(1) = CP_LowTemp
                        H(1) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(1), 0, Phase, 0, True, 1)
                    Else
                        If Phase > 0 Then
                            CommonFiles.WriteLog()
                            SolverError = SolverErrorEnum.ENTHALPY_INTERPOLATION
                            Return 100.0
                        End If
                    End If
                End While
            End If
        End If
        'initial estimate is in temp array

        T(2) = CommonNumbers.Avg_D(T(1), T(3))
        H(2) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(2), 0, Phase, 0, True, 1)   'H2 could be on either side of the known

        ' A flat bracket gives the fit two identical abscissas, so the midpoint is returned
        ' without iterating.
        If H(1) = H(3) Then
            temp_input_value = T(2)
            GoTo Exit_Function
        End If

        ICount = 0
        ' And binds tighter than Or: the loop ends when the property error is within tolerance,
        ' relative or under 0.01 absolute, and the temperature step is relatively small, or once
        ' 1000 passes are exceeded. E.g. Known = 500, hCalc = 499.996 gives 8e-6 relative error.
        Do
            ICount = ICount + 1
            ' Despite its name, this holds the previous temperature estimate. It starts at 0, so
            ' the first pass cannot satisfy the step test unless a branch below resets it.
            lower_enthalpy2 = temp_input_value

            ' H is passed as the abscissa, so the coefficients give temperature directly as a
            ' function of the known value.
            ComponentData.PolynomialCurveFitD(H, T, J, K, C)

            'calculate next new temperature value
            temp_input_value = C(0) + C(1) * Known + C(2) * (Known ^ 2.0)

            hCalc = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, temp_input_value, 0, Phase, 0, True, 1)

            If pressure_converged Then
                ' A result below the middle point makes the middle the new upper end; above makes
                ' it the new lower end. Equality marks the step as converged.
                If hCalc < H(2) Then
                    H(3) = H(2)
                    T(3) = T(2)
                Else
                    If hCalc > H(2) Then
                        H(1) = H(2)
                        T(1) = T(2)
                    Else
                        lower_enthalpy2 = temp_input_value
                    End If
                End If
            Else
                If hCalc < H(2) Then
                    H(3) = H(2)
                    T(1) = T(2)
                Else
                    If hCalc > H(2) Then
                        H(1) = H(2)
                        T(3) = T(2)
                    Else
                        lower_enthalpy2 = temp_input_value
                    End If
                End If
            End If

            ' An inverted bracket only triggers a log call; iteration continues.
            If T(1) > T(3) Then
                CommonFiles.WriteLog()
            End If

            ' A collapsed bracket forces both convergence tests to pass on this pass.
            If H(1) = H(3) Then
                lower_enthalpy2 = temp_input_value
                hCalc = Known
            Else
                ' Re-sampling the midpoint avoids a repeated H value in the next fit.
                If hCalc = H(3) Or hCalc = H(1) Then
                    'when hCalc and one end of the interpolation range are equal
                    'nudge the estimate toward the interpolation midpoint
                    T(2) = CommonNumbers.Avg_D(T(1), T(3))

                    H(2) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, T(2), 0, Phase, 0, True, 1)   'H2 could be on either side of the known

                    temp_input_value = T(2)
                    hCalc = H(2)
                Else
                    ' Otherwise the new estimate becomes the middle point for the next fit.
                    T(2) = temp_input_value
                    H(2) = hCalc
                End If
            End If

            'keep the curve fit points in ascending temperature order
            If T(1) > T(2) Then
                swap = T(2)
                T(2) = T(1)
                T(1) = swap
                swap = H(2)
                H(2) = H(1)
                H(1) = swap
            Else
                If T(2) > T(3) Then
                    swap = T(2)
                    T(2) = T(3)
                    T(3) = swap

                    swap = H(2)
                    H(2) = H(3)
                    H(3) = swap
                End If
            End If
        Loop Until (System.Math.Abs((Known - hCalc) / Known) < Deviation Or System.Math.Abs(Known - hCalc) < 0.01) And _
                   System.Math.Abs((temp_input_value - lower_enthalpy2) / temp_input_value) < Deviation Or ICount > 1000

        ' Exceeding 1000 passes flags the error but still returns the last estimate.
        If ICount > 1000 Then
            SolverError = SolverErrorEnum.ENTHALPY_INTERPOLATION
        End If

Exit_Function:

        ' Every path except the two early returns of 100 goes through TemperatureLimit.
        Return TemperatureLimit(temp_input_value)

    End Function

    Private Function XStream_ChempakTempFromP_Any(ByVal KnownStateType As Integer, ByRef Known As Double, ByVal PKnown As Double) As Double

    End Function

#End Region
	#Region " Model Functions "

    ''' <summary>
    ''' Loads archived results for the current scenario and displays them. It leaves IsThereOutput
    ''' at 0 on an unarchive error or a missing transient output file, and at -1 once the archive is
    ''' read.
    ''' </summary>
    Friend Sub DisplayArchiveData()

        ' Cleared first so the check after unarchiving sees only errors from those calls.
        SolverError = SolverErrorEnum.NO_ERRORS
        Dim TString1 As String
        Dim TString2 As String

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            TString1 = "Current Scenario = " & ComponentData.ScenarioMgr.CurrentPathName
            WriteDebugLineToFile(TString1, 0, "", 1, 0, False)
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            TString2 = "Current Scenario = " & CommonStrings.ToSTR(ComponentData.ScenarioMgr.CurrentNumber)
            WriteDebugLineToFile(TString2, 0, "", 1, 0, False)
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            TString1 = "Current Scenario data exists " & CommonStrings.ToSTR(ComponentData.ScenarioMgr.DoesCurrentHaveDataAvailable())
            WriteDebugLineToFile(TString1, 0, "", 1, 0, False)
        End If

        ' No archived data: leave without touching IsThereOutput.
        If ComponentData.ScenarioMgr.DoesCurrentHaveDataAvailable() = False Then
            Exit Sub
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            TString2 = "Unarchiving Output"
            WriteDebugLineToFile(TString2, 0, "", 1, 0, False)
        End If

        ComponentData.ScenarioMgr.UnarchiveOutput(1, False)

        ' With special junctions, model and leg status are rebuilt before a second unarchive pass
        ' with the True flag.
        If SpecialJctsInModel Then
            SetModelStatus(False, False, False)
            SetModelStatus(True, False, True)
            DetermineLegStatus(False)
            ComponentData.ScenarioMgr.UnarchiveOutput(1, True)
        End If

        If SolverError = SolverErrorEnum.UNARCHIVE_ERROR Then
            ComponentData.OutputData.IsThereOutput = 0
            Exit Sub
        End If

        ' An empty path or a file that does not exist on disk both mean there is no output to
        ' show.
        If String.IsNullOrEmpty(ComponentData.ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath) Then  'switching between studies brings in data that does not exist
            ComponentData.OutputData.IsThereOutput = 0
            Exit Sub
        End If

        If CommonFiles.FileExists(ComponentData.ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath) = False Then
            ComponentData.OutputData.IsThereOutput = 0
            Exit Sub
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            TString1 = "Calling ReadArchiveDataIntoSolver"
            WriteDebugLineToFile(TString1, 0, "", 1, 0, False)
        End If

        ' Reached only after the unarchive and file checks have passed.
        ReadArchiveDataIntoSolver()

        If NumFiniteTanks > 0 Then
            UpdateTankNonRefPressure(0, False)
        End If

        ComponentData.OutputData.IsThereOutput = -1

        ' Cleared before transient setup. It is set again below from RunCompleteFlag whatever the
        ' setup leaves in it.
        SolverError = SolverErrorEnum.NO_ERRORS
        ' Only for the analysisTypeTransientWH type, and only when the transient solver recorded
        ' no error.
        If FormMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            Call SolverTransient_Mod.SetupTransientInput(False)
        End If

        If RunCompleteFlag = 1 Then   'Cancel Run key was pushed while running the solver
            SolverError = SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT
        Else
            SolverError = SolverErrorEnum.NO_ERRORS
        End If
        ' Set before ViewResults is called with the archived data.
        OutputDataFromArchive = True
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            TString2 = "Calling ViewResults"
            WriteDebugLineToFile(TString2, 0, "", 1, 0, False)
        End If
        ViewResults(True, False, True, 0)

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            TString1 = "Calling ArrangeOutputForm"
            WriteDebugLineToFile(TString1, 0, "", 1, 0, False)
        End If
        Output_Mod.ArrangeFormOutput()

    End Sub

    Private Function GetMSOutputRowFromObjIndex(ByRef ObjType As objtypesEnum, ByRef ObjIndex As Integer) As Integer

    End Function

    #End Region

End Module
