Option Strict Off
Option Explicit On

Partial Module SolveMod
#Region "Variable Declarations"

    'flags that print and file save processes happen when Batch is run
#End Region
#Region "Print and File Save Routines"

    Private Sub PrintBatch()
        '*****************************************************************
        '
        ' PURPOSE:
        '     Print a report
        ' ASSUMPTIONS AND LIMITATIONS:
        '     If yes, print happens and user is notified
        ' INPUT/OUTPUT PARAMETERS:
        '     N/A
        ' LOCALS:
        ' GLOBALS:
        '     N/A
        ' FUNCTIONS CALLED:
        ' FILES ACCESSED:
        '     N/A
        ' HISTORY:
        ' 9/01/08:  Created
        ' 2/09/10:  Bug 6000 - clear err object
        ' 6/16/17: Bug 7235: print even if error
        '
        '*****************************************************************
        Dim Msg As String
        Dim OutputDirectory As String
        Dim DirMarker As Integer
        Dim FileExt As String

        'handle errors
        If ErrorTrap Then
            ' The Err.Number tests below see errors only when this is active. With ErrorTrap off,
            ' a failed save raises instead of falling back to the default name.
            On Error Resume Next
        End If


        'print and   Provide results - compose a message to output to user
        If BatchFlagPrintOutput Then

            Dialog_Mod.SetBasicPrinterProperties(0)
            Print_Form.PrimaryWindow = 3
            PrintReport(Printer_Mod.ExportEnum.none)

        End If

        'save output file
        If BatchFlagSaveOutputFile Then
            ' Cleared here so the Err.Number test below reflects only the data-file save, not an
            ' error swallowed during printing.
            Err.Clear()   'clear the error flags so we can test again for an error
            'establish the default extension
            FileExt = "dat"


            'This code section will get the results in the same directory as the project, even if the user has not 
            'saved the file.  However, this would save the last file and output on top of each other.  While that could be useful also, this
            'we get the results in the same place as the project and also the user can navigate to an appropriate directory by resaving the project.

            'Make sure we have a fixed location for the results so that they do not get saved somewhere when the user changes directory

            'This section of code comes from Dialog_Mod>SaveOutputFile.  It determined output file path.  Need to do this
            'Ensure the first test file had a "system" path name, then use that name.
            'note that output file name of "xxx.ism" is same as project name of "xxx.ism."
            DirMarker = ProjectPathName.LastIndexOfAny({"\"c, "/"c})
            ' Without a folder in ProjectPathName the directory is empty and the saved path
            ' starts with the separator.
            If DirMarker <> -1 Then
                OutputDirectory = ProjectPathName.Substring(0, DirMarker)
            Else
                OutputDirectory = ""
            End If

            OutputFilePathName = ""
            If String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.ScenarioOutputFileName) = False Then
                ' For example, ProjectPathName "C:\Proj\Net.ism" and scenario name "Run1" give
                ' "C:\Proj\Run1.dat".
                OutputFilePathName = ScenarioMgr.ActiveScenario.ScenarioOutputFileName + "." + FileExt
                'Set path to save in the project directory
                OutputFilePathName = OutputDirectory + IO.Path.DirectorySeparatorChar + OutputFilePathName

                Dialog_Mod.SaveOutputFile(OutputFilePathName, 3)

            End If

            'Test for failure and use the default approach to deteriming who the file should be saved.
            If String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.ScenarioOutputFileName) Or Err.Number > 0 Then
                ' Reached when the scenario has no output name or the save above raised an error.
                ' The generated name is stored back on the scenario, so the PDF step below reuses
                ' the same base name.
                OutputFilePathName = CreateDefaultOutfileName(FileExt)
                'save file name to the scenario
                ScenarioMgr.ActiveScenario.ScenarioOutputFileName = FileNameWithoutExtension(OutputFilePathName)
                OutputFileName = ScenarioMgr.ActiveScenario.ScenarioOutputFileName
                'Set path to save in the project directory
                OutputFilePathName = OutputDirectory + IO.Path.DirectorySeparatorChar + OutputFilePathName
                Dialog_Mod.SaveOutputFile(OutputFilePathName, 3)

            End If
        End If 'SaveOutputFile
        'Save PDF file
        If BatchFlagSavePDFFile Then
            'This is most beffective in Batch and External Control methods.  It does a dummy PDF print which sets meta data
            'for when the program prints again.

            'establish the default extension
            FileExt = "pdf"


            DirMarker = ProjectPathName.LastIndexOfAny({"\"c, "/"c})
            If DirMarker <> -1 Then
                OutputDirectory = ProjectPathName.Substring(0, DirMarker)
            Else
                OutputDirectory = ""
            End If

            ' Cleared here so the PDF fallback test reflects only the PDF save, not an error left
            ' from the print or data-file steps.
            Err.Clear()
            OutputPDFFilePathName = ""
            If String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.ScenarioOutputFileName) = False Then
                OutputPDFFilePathName = ScenarioMgr.ActiveScenario.ScenarioOutputFileName + "." + FileExt
                'Set path to save in the project directory
                OutputPDFFilePathName = OutputDirectory + IO.Path.DirectorySeparatorChar + OutputPDFFilePathName

                Dialog_Mod.SaveOutputPDFFile(OutputPDFFilePathName)

            End If

            'Test for failure and use the default approach to figure out where the file should be saved.
            If String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.ScenarioOutputFileName) Or Err.Number > 0 Then
                'We need to save the output txt file name before we create a potentially different pdf file.
                Dim OutputTXTFilePathName As String = OutputFilePathName
                ' OutputFilePathName is blanked for the default-name call and restored right
                ' after, so the .dat path survives for the log messages written below.
                OutputFilePathName = ""
                OutputPDFFilePathName = CreateDefaultOutfileName(FileExt)
                'We need to save the output txt file name before we create a potentially different pdf file.
                OutputFilePathName = OutputTXTFilePathName
                'save file name to the scenario
                ScenarioMgr.ActiveScenario.ScenarioOutputFileName = FileNameWithoutExtension(OutputPDFFilePathName)
                OutputFileName = ScenarioMgr.ActiveScenario.ScenarioOutputFileName
                'Set path to save in the project directory
                OutputPDFFilePathName = OutputDirectory + IO.Path.DirectorySeparatorChar + OutputPDFFilePathName
                Dialog_Mod.SaveOutputPDFFile(OutputPDFFilePathName)

            End If
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

        'redefine addition to output file
        If BatchFlagPrintOutput And BatchFlagSaveOutputFile Then
            ' Each log line is prefixed with "  - " and added to the batch error array. The PDF
            ' line below is appended separately.
            Msg = "Output sent to printer and to file " + OutputFilePathName + ", " + Now.ToShortDateString + " " + Now.ToLongTimeString
            BatchErrorArrayString = "  - " + Msg

            Call AddStringToBatchErrorArray(BatchErrorArrayString)
        ElseIf BatchFlagPrintOutput Then
            Msg = "Output sent to printer," + Now.ToShortDateString + " " + Now.ToLongTimeString
            BatchErrorArrayString = "  - " + Msg
            Call AddStringToBatchErrorArray(BatchErrorArrayString)
        ElseIf BatchFlagSaveOutputFile Then
            Msg = "Output sent to file " + OutputFilePathName + ", " + Now.ToShortDateString + " " + Now.ToLongTimeString
            BatchErrorArrayString = "  - " + Msg
            Call AddStringToBatchErrorArray(BatchErrorArrayString)

        End If

        If BatchFlagSavePDFFile Then
            Msg = "Output sent to file " + OutputPDFFilePathName + ", " + Now.ToShortDateString + " " + Now.ToLongTimeString
            BatchErrorArrayString = "  - " + Msg
            Call AddStringToBatchErrorArray(BatchErrorArrayString)
        End If

    End Sub

    Private Sub PrintExternal()
        '*****************************************************************
        '
        ' PURPOSE:
        '     Print a report
        ' ASSUMPTIONS AND LIMITATIONS:
        '     If yes, print happens and user is notified
        ' INPUT/OUTPUT PARAMETERS:
        '     N/A
        ' LOCALS:
        ' GLOBALS:
        '     N/A
        ' FUNCTIONS CALLED:
        ' FILES ACCESSED:
        '     N/A
        ' HISTORY:
        ' 9/01/08:  Created
        ' 13Mar09:  Bug 2798 POTENTIAL CODING ERROR - newfilenumber is guaranteed not to = 1; deleted extra code
        ' 2/09/10:  Bug 6000 - clear err object
        ' 6/5/17: Bug 7171: move output and print to top of run.  
        ' 6/16/17: Bug 7235: print even if error
        '*****************************************************************
        Dim Msg As String

        Dim FileExt As String

        'print and   Provide results - compose a message to output to user
        If OutputData.OutputToPrinter = 1 Then

            Dialog_Mod.SetBasicPrinterProperties(0)
            Print_Form.PrimaryWindow = 3
            PrintReport(Printer_Mod.ExportEnum.none)

        End If


        'save output file
        If OutputData.OutputToFile = 1 Then

            ' Unlike PrintBatch, an existing OutputFilePathName is reused as is. A default name is
            ' built only when it is empty, and no project-directory prefix is added.
            If String.IsNullOrEmpty(OutputFilePathName) Then
                FileExt = "dat"
                OutputFilePathName = CreateDefaultOutfileName(FileExt)
            End If

            'save file
            Dialog_Mod.SaveOutputFile(OutputFilePathName, 3)

        End If


        'report completed 

        'inform user solution final
        If OutputData.OutputToPrinter = 1 And OutputData.OutputToFile = 1 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default

            Msg = "Output sent to printer and to file " + OutputFilePathName + "."
            Common_Mod.ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
        ElseIf OutputData.OutputToPrinter = 1 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default

            Msg = "Output sent to printer."
            Common_Mod.ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
        ElseIf OutputData.OutputToFile = 1 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default

            Msg = "Output sent to file " + OutputFilePathName + "."
            Common_Mod.ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
        End If

    End Sub
#End Region
#Region "Diagnostic Routines"

    Public Sub DbgPrintLegs(Optional ByRef PrintExhustive As Boolean = False, Optional ByRef FilePrint As Boolean = False)
'*****************************************************************
' PURPOSE:
'     Write the solver legs, their pipes and junctions to a debug file
'*****************************************************************
        Dim i As Integer
        Dim LegCounter As Integer
        Dim FileNumb As Integer
        Dim PipeCount As Integer
        Dim MaxPipes As Integer

        'create file
        If FilePrint Then
            ' FileNumb stays 0 when FilePrint is False, and every write below is guarded by
            ' FilePrint.
            FileNumb = FreeFile()
            FileOpen(FileNumb, BuildFilePath("legs.txt", 1, 0), OpenMode.Output)
        End If

        'loop through all legs and find leg with most pipes
        'ALL RESULTS HERE ARE FOR THE SOLVER OBJECTS
        If PrintExhustive Then

            MaxPipes = 0
            For LegCounter = 1 To NumSolverLegObjs
                ' MaxPipes bounds the per-leg loop below, and legs with fewer pipes stop at their
                ' first zero entry.
                If SolverLegObj(LegCounter).NumPipes > MaxPipes Then MaxPipes = SolverLegObj(LegCounter).NumPipes
            Next LegCounter

            '  Print overall information and a legend 
            If FilePrint Then PrintLine(FileNumb, "Legs= " & CStr(NumSolverLegObjs))
            If FilePrint Then PrintLine(FileNumb, "MaxPipesInLeg= " & CStr(MaxPipes))
            If FilePrint Then PrintLine(FileNumb, " ")

            'result part I
            'first heading
            For LegCounter = 1 To NumSolverLegObjs
                If FilePrint Then Print(FileNumb, "Leg=" & CStr(LegCounter) & ": ")
                For PipeCount = 1 To MaxPipes
                    ' A zero entry ends the leg's pipe list, and the sign marks pipe direction in
                    ' the leg. For example, -3 on pipe number 12 prints "-12, ".
                    If SolverLegObj(LegCounter).PipeIndexSigned(PipeCount) = 0 Then Exit For
                    If FilePrint Then Print(FileNumb, CStr((Math.Sign(SolverLegObj(LegCounter).PipeIndexSigned(PipeCount)) * PipeObj(SolverLegObj(LegCounter).PipeIndex(PipeCount)).Number)) & ", ")
                Next PipeCount
                If FilePrint Then PrintLine(FileNumb, " ")
            Next LegCounter
            If FilePrint Then PrintLine(FileNumb, " ")

            'result part II
            'first heading
            For LegCounter = 1 To NumSolverLegObjs
                If FilePrint Then Print(FileNumb, "Leg=" & CStr(LegCounter) & ", Junctions: ")
                If FilePrint Then PrintLine(FileNumb, CStr(JctObj(SolverLegObj(LegCounter).FirstJctIndex).Number) & ", " & CStr(JctObj(SolverLegObj(LegCounter).LastJctIndex).Number))
            Next LegCounter
            If FilePrint Then PrintLine(FileNumb, " ")

            For i = 1 To MaxJctIndex
                With JctObj(i)
                    ' Junctions with no legs are left out.
                    If .NumLegsAtJct > 0 Then
                        If FilePrint Then Print(FileNumb, "Jct=" & CStr(.Number) & ", Legs ")
                        For LegCounter = 1 To .NumLegsAtJct
                            If FilePrint Then Print(FileNumb, CStr(.LegsAtJctSigned(LegCounter)) & ", ")
                        Next LegCounter
                        If FilePrint Then PrintLine(FileNumb, " ")
                    End If
                End With
            Next i

        End If

        'result part III
        If FilePrint Then PrintLine(FileNumb, "  Leg         Type          Flow         UpJct       DownJct")
        For LegCounter = 1 To NumSolverLegObjs
            With SolverLegObj(LegCounter)
                ' Comma-separated PrintLine arguments go to successive print zones, giving the
                ' column layout under the heading. This part is written with or without
                ' PrintExhustive.
                If FilePrint Then PrintLine(FileNumb, LegCounter, .LegType, .FlowLeg, .FirstJctIndex, .LastJctIndex)
            End With
        Next LegCounter

        'close the file
        FileClose(FileNumb)
    End Sub

#End Region
#Region "Energy and Pressure Solver Routines"

    Friend Function PumpDP(ByRef jct As Integer, _
                ByVal mdotLocal As Double, _
                Optional ByRef IgnoreControlPumps As Boolean = False, _
                Optional ByVal IgnoreViscosityCorrection As Boolean = False, _
                Optional ByVal CurrentPumpSpeed As Single = -1, _
                Optional ByVal AllowNegativeDP As Boolean = False, _
                Optional ByRef ReturnStaticPressure As Boolean = False) As Double

        '*****************************************************************
        '
        ' PURPOSE:
        '   Calculate the pump pressure difference from the pump head
        '   versus flow characteristic.
        ' ASSUMPTIONS AND LIMITATIONS:
        '   Slurry derating limited to affinity laws.
        ' INPUT/OUTPUT PARAMETERS:
        '   mdotLocal - mass flow of the fluid (lb/sec)
        ' LOCALS:
        '   DP - pressure difference (return value)
        '   aPump - the pump at the junction
        ' GLOBALS:
        '   DP_JctHydro - hydrostatic pressure difference due to elevation change
        '   G - gravitational acceleration (ft/sec)
        '   JctObj - array of junction objects
        '   PipeObj - array of pipe objects
        ' FUNCTIONS CALLED:
        '   FindFlowVariable - search for a flow value
        '   GetConversionFactor - convert from one unit of measure to another
        '   GetPumpSuctionPressure - get the pressure value at the pump suction location
        '   GetPumpDischargePressure - get the pressure value at the pump discharge location
        ' FILES ACCESSED:
        '   none
        ' HISTORY:
        '  sep96: Created in C++
        '  sep96: Added slurry derating
        '  12Nov98: Added Correction equations to Slurry deratings, Bug 1280
        '  10Dec98: Corrected Pump a-b-c coefficient derating, Bug 1357
        '  12Oct00: Bug 1413:  Added ReoC method
        ' 13Jun01: Bug 1634: support user specified SI units in DP calculations
        ' 6/22/05: Bug 2268: IncludeViscosityCorrection as an argument in pumpdp function
        ' 7/25/05: Bug 2296: Added IF statement to bypass derating if IncludeViscosityCorrection true
        '  4/12/06: Modified to include Jockey pumps
        ' 12/4/06: Bug 2271: Best Guess pump performance curve
        '  08Jun07: Bug 3238: expand static pressure results applicability
        ' 3/29/10: Bug 5652 did not consider pressurized system
        ' 6/14/10: Bug 5753: incorrect testing of FourQuadRatedConditions
        ' 10/22/10: Bug 6065: Add energy saved
        ' 25Oct12: Bug 6616.  Added iterative solution to two pumps in parallel, operating with fixed speed in FixedQ mode
        ' 1/16/13: Bug 6566: Updated ReoC+ Slurry derating 
        ' 06Aug14: Bug 7286: support autoselect model in emergency mode
        ' 7/20/15: Task 7316: totally revised pump drops to be based on speed or impeller size
        '  2/4/16: Bug 7269: account for DesignFactor for pump control speed in curves
        ' 4/4/16: Bug 7365: treat fixed speed curves same as speed adjustable pumps
        ' 12/6/16: Bug 7162: add Emergency Flow Type Pumps to Take Off calculations
        ' 2/23/17: Bug 7744: support DF when calculating pump dP.  Added use of MinimumFlow as a feature when they reach the end of their curve
        ' 04Apr18: Bug 7435: four quadrant pumps are being used to dump flow in explicit solution
        ' 18Apr18: Bug 7822: pump dump case enters GoTo
        '*****************************************************************

        Dim DP As Double
        Dim PumpSpeedSolver As Single
        Dim mdotFix As Double
        Dim PumpP As Integer
        Dim JctPressure As Single
        Dim JctPressureStat As Single
        Dim CoeffH As Single
        Dim CoeffQ As Single
        Dim CoeffE As Single
        Dim PipeP As Integer
        Dim JctDP As Double
        Dim LocalPumpDP As Double
        Dim TransientFlow As Double
        Dim TransientHead As Double
        Dim TransientTorque As Double
        Dim TransientAux As Double
        Dim FlowPerPump As Double
        Dim DynPressure As Single
        Dim aPump As Pump

        ' The global transient setting overrides the caller and lifts the zero floor on curve DP.
        If ComponentData.TransientControl.AllowNegativeDP = True Then AllowNegativeDP = True 'bug 7822

        DP = 0

        'copy in the value and correct for the direction of the flow versus the direction of the pump
        If (mdotLocal > 0) Then
            ' Reverse or zero flow is clamped to 0, so the curve is evaluated at shutoff and
            ' mdotFix is never negative below.
            mdotFix = mdotLocal
        Else
            mdotFix = 0
        End If

        'Get a pointer to the pump
        aPump = JctObj(jct).JPump

        ' Junctions under a special solver condition skip all pump calculations and return 0.
        If JctObj(jct).SpecialConditionSolver > 0 Then
            GoTo EndPumpDP
        End If

        ' A controlling pump that is neither discharge- nor suction-pressure controlled matches no
        ' branch and returns 0.
        If (aPump.IsPumpControlling = False) Or (IgnoreControlPumps = True) Then

            'if solution for full flow (i.e. pump minimum flow bypass case) allow dp to be calculated
            If mdotFix < 0 Then

            Else

                'going in the wrong direction (i.e. in a dead headed closed pump with a breaker in the wrong location)
                If aPump.IsFixedFlowPump = True Then
                    'return a DP of zero in that event.  (Used Condition rather than setting to zero in orginal set statement, for clarity.)
                    DP = 0
                    ' Since mdotFix is never negative, a non-controlling fixed-flow pump always
                    ' leaves here with DP 0.
                    GoTo EndPumpDP
                End If
            End If

            'Get corrected coefficients
            If (aPump.ViscosityCorrection = 0 And aPump.SlurryDerateMethod = 0) Or (IgnoreViscosityCorrection = True) Then
                ' Unit coefficients mean no viscosity or slurry derating. Method 3 takes the
                ' user-entered coefficients instead.
                CoeffH = 1
                CoeffQ = 1
                CoeffE = 1
            Else
                If (aPump.SlurryDerateMethod = 3) Then
                    CoeffH = aPump.UserPumpCH
                    CoeffQ = aPump.UserPumpCQ
                    CoeffE = aPump.UserPumpCE
                Else
                    CoeffH = aPump.PumpCH
                    CoeffQ = aPump.PumpCQ
                    CoeffE = aPump.PumpCE
                End If
            End If

            'setup current speed
            '8/8/12: changed from PumpP.CurrentSpeed to a more reliable interactive solver value for speed
            If CurrentPumpSpeed > 0 Then
                ' Any positive speed passed in overrides the solver speed. The default of -1 falls
                ' through to SpeedSolver.
                PumpSpeedSolver = CurrentPumpSpeed
            Else

                PumpSpeedSolver = aPump.SpeedSolver
            End If

            'Get control data
            If (aPump.TransientModel) >= 3 And aPump.TransientModel <= 7 Then
                If aPump.FourQuadRatedConditions = 2 Then
                    PipeP = JctObj(jct).PipeIndex(1)
                    TransientFlow = FindFlowVariable(jct, PipeP, 0, mdotFix, 0, -1) * GetConversionFactor(Units_Mod.UnitType.flowUnit, "ft3/sec", "gal/min")
                    ' Reduces total flow to one pump's underated flow. For example, 900 gal/min
                    ' through 2 parallel pumps with CoeffQ 1 gives 450.
                    TransientFlow = TransientFlow / (CoeffQ * aPump.NumberParallelPumps)
                    If CurrentPumpSpeed > 0 Then
                        aPump.GetFourQuadrantPumpData(TransientFlow, TransientHead, TransientTorque, TransientAux, False, CurrentPumpSpeed)
                    Else
                        aPump.GetFourQuadrantPumpData(TransientFlow, TransientHead, TransientTorque, TransientAux, False, -100)
                    End If
                    ' The head of one pump is converted to pressure, and the series count then
                    ' stacks it, so 3 series pumps at 100 ft give 300 ft worth. This path neither
                    ' applies DesignFactor nor clamps negative DP.
                    DP = TransientHead * HToP(PipeP, G, True, False)

                    'neceesary to correct for parallel and seires pumps
                    DP = DP * aPump.NumberSeriesPumps * CoeffH
                Else
                    aPump.UpdatePumpCurveData(aPump.ImpellerSizeSolver, aPump.ImpellerRatioSolver, PumpSpeedSolver, CoeffH, CoeffQ, CoeffE)

                    ' DesignFactor scales the curve DP, so 0.9 on 50 gives 45. Negative values
                    ' become 0 unless AllowNegativeDP is set.
                    DP = JctObj(jct).DesignFactor * aPump.GetPumpDP(mdotFix)
                    If (AllowNegativeDP = False) Then
                        If DP < 0 Then DP = 0
                    End If
                End If
            Else
                'Test for Takeoff pump
                If aPump.PumpCategory = 2 Then
                    'this section will correct for the upstream DP from the upstram ganged pump.  We will treat these the same as Emergency_Flow Type pumps.

                    'Test for valid pointer to upstreamjct
                    If (aPump.UpstreamJctForTakeoffCalcs >= 0) Then
                        ' The stored value is a junction tag, not an index, and a negative tag
                        ' means no upstream pump. When one is found, both pumps are updated with
                        ' this pump's speed and coefficients.
                        PumpP = JctIndexFromTag(aPump.UpstreamJctForTakeoffCalcs)
                    Else
                        PumpP = -1
                    End If

                    'Get corrected coefficients
                    If PumpP < 0 Then
                        'the supply pump is not found.  No jct dP
                        aPump.UpdatePumpCurveData(aPump.ImpellerSizeSolver, aPump.ImpellerRatioSolver, PumpSpeedSolver, CoeffH, CoeffQ, CoeffE)

                        ' With no upstream pump this is the plain curve DP. The found-pump branch
                        ' returns LocalPumpDP - JctDP, so 10 - (-5) gives 15. Neither branch
                        ' floors DP at 0.
                        DP = JctObj(jct).DesignFactor * aPump.GetPumpDP(mdotFix)
                    Else
                        'the supply pump is found. Calculate the correct DP across the junction.

                        'Update the upstream pump based upon current speed
                        JctObj(PumpP).JPump.UpdatePumpCurveData(JctObj(PumpP).JPump.ImpellerSizeSolver, JctObj(PumpP).JPump.ImpellerRatioSolver, PumpSpeedSolver, CoeffH, CoeffQ, CoeffE)

                        'Update the local pump based upon current speed
                        aPump.UpdatePumpCurveData(aPump.ImpellerSizeSolver, aPump.ImpellerRatioSolver, PumpSpeedSolver, CoeffH, CoeffQ, CoeffE)

                        'calc the dP across the upstream pump jct
                        JctDP = JctObj(PumpP).DesignFactor * JctObj(PumpP).JPump.GetPumpDP(mdotFix)

                        'calc the dP across the local pump jct
                        LocalPumpDP = JctObj(jct).DesignFactor * JctObj(jct).JPump.GetPumpDP(mdotFix)
                        'for this calc to be useful you need to imagine pump 2 as being named the pump in the local jct and 1 the pump in the jct with a pointer.
                        'jctdp for takeoff is - and pumpdp for takeoff is +
                        'what we are doing here is finding the diff between the two.
                        'the current value of jctdp is negative so this is adding the energy across a negative number.
                        'IOW the additional flow in the take off leg should reduce the amount of dP supplied to the junction by 1 because of the back pressure losses
                        'The same effect applies to the main pump and junction with 2
                        'Note that JctObj(jct).DesignFactor which contains the operator fraction is included to account for pumps that are not running at design speed.
                        DP = LocalPumpDP - JctDP
                    End If
                Else
                    'end pumptypetakeoff check
                    aPump.UpdatePumpCurveData(aPump.ImpellerSizeSolver, aPump.ImpellerRatioSolver, PumpSpeedSolver, CoeffH, CoeffQ, CoeffE)

                    DP = JctObj(jct).DesignFactor * aPump.GetPumpDP(mdotFix)
                    If (AllowNegativeDP = False) Then
                        If DP < 0 Then DP = 0
                    End If
                End If
            End If

        ElseIf aPump.IsControlDischargePressurePump = True And aPump.IsPumpControlling = True Then



            'Set index pointer to the suction side pipe
            If (IsSubmergedPump(jct)) Then
                ' Submerged pumps take the stored submerged pressure as suction instead of a
                ' pressure lookup.
                JctPressure = JctObj(jct).JPump.SubmergedPressureSolver
            Else
                JctPressure = GetPumpSuctionPressure(jct, ReturnStaticPressure)
            End If

            'set the index to the pump discharge pipe 
            If (JctObj(jct).NumberOfPipes = 2) Then
                ' A two-pipe pump junction has its discharge on pipe 2, and a single-pipe junction
                ' only has pipe 1. GetPumpDischargePressure uses the same rule.
                PipeP = JctObj(jct).PipeIndex(2)
            Else
                PipeP = JctObj(jct).PipeIndex(1)
            End If


            'get control pressure in fathom
            '13Dec17: corrected cast
            FlowPerPump = PipeObj(PipeP).OutputFlowPipe / aPump.NumberParallelPumps
            ' Dynamic pressure is taken at one pump's share of the pipe flow. For example, 100 in
            ' the pipe through 2 parallel pumps uses 50.
            DynPressure = DynPressureInPipe_Fathom(FlowPerPump, PipeP)
            JctPressureStat = aPump.PumpControlPressure(DynPressure)
            ' Stored before any static correction, so the junction always keeps the stagnation
            ' control pressure even when ReturnStaticPressure is True.
            JctObj(jct).OutputPressureStag = JctObj(jct).JPump.PumpControlPressure(DynPressure)

            If ReturnStaticPressure = True Then
                ' The control pressure is a stagnation value. Subtracting the dynamic part gives
                ' static pressure, matching the suction pressure fetched with the same flag.
                JctPressureStat = JctPressureStat - DynPressure
            End If

            ' For example, control 100, suction 30 and hydrostatic 2 give DP 72.
            DP = JctPressureStat - JctPressure + DP_JctHydro(jct)
        ElseIf aPump.IsControlSuctionPressurePump = True And aPump.IsPumpControlling = True Then
            'calculate discharge pressure and then the pump suct to produce the control pressure

            'get pressure at discharge of pump
            JctPressure = GetPumpDischargePressure(jct, ReturnStaticPressure)

            'Set index pointer to the suction side pipe
            PipeP = JctObj(jct).PipeIndex(1)

            'get control pressure
            '13Dec17: corrected cast
            FlowPerPump = PipeObj(PipeP).OutputFlowPipe / aPump.NumberParallelPumps
            DynPressure = DynPressureInPipe_Fathom(FlowPerPump, PipeP)
            ' DP is later discharge minus control plus hydrostatic. For example, discharge 120,
            ' control 40 and hydrostatic -1 give 79.
            JctPressureStat = aPump.PumpControlPressure(DynPressure)
            If ReturnStaticPressure = True Then
                JctPressureStat = JctPressureStat - DynPressure
            End If

            'Pressure difference across the tank pump plus a pressure increase relative to Suct PressurePt1 due to elevation differences between the pressure measurement point and the pump).
            DP = JctPressure - JctPressureStat + DP_JctHydro(jct)
        End If


EndPumpDP:
        aPump = Nothing

        PumpDP = DP

        If mdotLocal >= 0 Then
            Return DP
        Else
            Return DP
        End If

    End Function

    Friend Function PumpAsTurbineDP(ByVal jct As Integer, _
                ByVal mdotTurbine As Double, _
                Optional ByRef CurrentTurbineSpeed As Single = -1, _
                Optional ByVal forceCoupled As Boolean = False _
                 ) As Double

        '*****************************************************************
        '
        ' PURPOSE:
        '   Calculate the pump turbine pressure difference from the pump turbine head
        '   versus flow characteristic.
        ' ASSUMPTIONS AND LIMITATIONS:
        ' INPUT/OUTPUT PARAMETERS:
        '   
        ' LOCALS:
        '   DP - pressure difference (return value)

        ' HISTORY:
        '  1/27/17: created
        '*****************************************************************

        Dim DP As Double
        Dim PumpSpeedSolver As Single
        Dim PAT As Pump

        DP = 0

        With JctObj(jct)

            ' A special solver condition returns 0 without touching the turbine curve.
            If .SpecialConditionSolver > 0 Then
                GoTo EndTurbineDP
            End If

            PAT = .JPump

            'setup current speed
            If CurrentTurbineSpeed > 0 Then
                PumpSpeedSolver = CurrentTurbineSpeed
            Else
                PumpSpeedSolver = PAT.SpeedSolver
            End If

            ' Curve data is refreshed at the chosen speed before DP is read, so the DP matches
            ' that speed.
            PAT.UpdatePATCurveData(PumpSpeedSolver)

            ' Negated so the turbine curve value comes back as a pressure drop scaled by
            ' DesignFactor. For example, 20 at 0.9 gives -18.
            DP = -1 * .DesignFactor * PAT.GetPumpAsTurbineDP(mdotTurbine, forceCoupled)

        End With

EndTurbineDP:
        Return DP

    End Function

    Friend Function GetPumpDischargePressure(ByVal jct As Integer, Optional ByVal ReturnStaticPressure As Boolean = False) As Single
        '*****************************************************************
        '
        ' PURPOSE:
        '     get the pressure immediately downstream of the pump
        ' ASSUMPTIONS AND LIMITATIONS:
        '     
        ' INPUT/OUTPUT PARAMETERS:
        '    
        ' LOCALS:
        '     
        ' GLOBALS:
        '     
        ' FUNCTIONS CALLED:
        '     
        ' FILES ACCESSED:
        '     none
        ' HISTORY:
        ' 10/20/06:  Added to support control discharge pump
        '*****************************************************************
        Dim PipeP As Integer
        Dim LegP As Integer

        With JctObj(jct)

            ' A junction whose type is not 17 returns the Single default of 0.
            If .JctType <> 17 Then Exit Function

            'determine the pipe with pump discharge.  this is same method as used in intialization routines
            If .NumberOfPipes = 2 Then
                ' The leg holding the discharge pipe has its solution variables transferred before
                ' OutputPressureStag is read.
                PipeP = .PipeIndex(2)
            Else
                PipeP = .PipeIndex(1)
            End If

            'Get the leg with pump discharge
            LegP = PipeObj(PipeP).PipeInWhichLeg

            'Set the leg variables so STH will access the data.
            Call XferSolutionVars(LegP, True, True, False, 0)

            'Get Data
            GetPumpDischargePressure = PipeObj(PipeP).OutputPressureStag(1)
            If ReturnStaticPressure = True Then
                GetPumpDischargePressure = GetPumpDischargePressure - DynPressureInPipe_Fathom(PipeObj(PipeP).OutputFlowPipe, PipeP)
            End If


        End With


    End Function

    Friend Function GetPureFluidIR(ByRef FluidIndex As Integer) As Long

    End Function

    Private Function PumpKnownFlowHTExists() As Boolean

    End Function

    Friend Function Re_Fathom(ByRef Pipe As Integer, ByRef mdot As Double, Optional ByRef UseEffVisc As Boolean = False) As Single
        '*****************************************************************
        '
        ' PURPOSE:
        '     calculate the Reynolds number
        ' ASSUMPTIONS AND LIMITATIONS:
        '     
        ' INPUT/OUTPUT PARAMETERS:
        '    
        ' LOCALS:
        '     
        ' GLOBALS:
        '     PipeObj - array of pipe objects
        ' FUNCTIONS CALLED:
        '     PipeViscosity - effective viscosity of the pipe
        ' FILES ACCESSED:
        '     none
        ' HISTORY:
        '  1Sep 96: Created in C++
        '  20Dec96: Changed calculation of Re for parabolic velocity profile
        '          to traditional; removed SetApproxLenTolCri function
        ' 2/22/05: Bug 1979
        ' 4/22/14: Bug 5015: Add Effective Viscosity option
        '*****************************************************************
        Dim EffectiveViscosity As Single

        'prevent zero flows from solving
        If (mdot = 0) Then
            Return 0
        End If

        If UseEffVisc = False Then
            ' Re = |mdot|·D/(A·mu), which equals ρVD/μ since mdot/A = ρV, using the solver-reduced
            ' diameter. For example, mdot 2, D 0.5, A 0.196 and mu 0.0006 give about 8500.
            With PipeObj(Pipe)
                'newer method which  has some interesting effects on pipe-to-pipe calculations.  
                'The method has been use for years in individual pipe calculations so is well tested.
                'Date of this replacement - 05 Dec 01
                Re_Fathom = Math.Abs(mdot) * .IDFeet(diaChangeEnum.diaSolverReduced) / (.Area(diaChangeEnum.diaSolverReduced) * .mu)
            End With
        Else
            'Check for a 0 mu value
            EffectiveViscosity = CSng(PipeViscosity(Pipe))
            ' A non-positive effective viscosity returns 0 instead of dividing by it.
            If EffectiveViscosity > 0 Then
                With PipeObj(Pipe)
                    Re_Fathom = Math.Abs(mdot) * .IDFeet(diaChangeEnum.diaSolverReduced) / (.Area(diaChangeEnum.diaSolverReduced) * EffectiveViscosity)
                End With
            Else
                Re_Fathom = 0
            End If
        End If

    End Function

    Public Function PumpIsFlowing(ByRef JctIndex As Integer) As Integer
        Dim Leg As Integer

        With JctObj(JctIndex)
            'Treat dead heads as closed pumps.  Otherwise the algorithm gets complicated
            'we can skip this if a closed pump since we know the answer
            Leg = PipeObj(.PipeIndex(1)).PipeInWhichLeg
            ' Pump state follows the leg of its first pipe. A return of 0 means closed and -1
            ' (True in VB) means open.
            If SolverLegObj(Leg).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                Return 0    'closed pump
            Else
                Return -1    'open pump
            End If
        End With

    End Function

    Friend Function GetLogMeanTemperature(ByRef T_In As Double, ByRef T_Out As Double, ByRef T_Amb_Local As Double) As Double

    End Function

#End Region

End Module
