' Turns a numeric solver result code into the text shown to the user, as part of the shared
' SolveMod module. Control takes one of three routes. A positive code goes to the Visual Basic
' runtime's error text. Zero or the plain cancel code returns an empty string. Any other negative
' code is matched in one long Select Case to a fixed or assembled message. Two cases also read
' values held outside the function: a stored pipe index checked against MaxPipeIndex and PipeObj,
' and the last step, time and time units of a cancelled transient run. These are read at call
' time, so they add detail only while they still describe the run that produced the code.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports NationalInstruments.Analysis.Monitoring
Imports DevExpress.Utils.Paint

Partial Module SolveMod


    ''' <summary>
    ''' Maps a solver result code to the text shown to the user. Positive codes are treated as
    ''' runtime error numbers and negative codes as solver errors. Zero or a plain cancel yields an
    ''' empty string. The parameter is ByRef, but this function never assigns it, so the caller's
    ''' value is left unchanged.
    ''' </summary>
    Friend Function GetErrorMessage(ByRef LocalSolverError As SolverErrorEnum) As String

        ' Starting from an empty string rather than Nothing means every early exit returns a
        ' usable String.
        GetErrorMessage = ""
        ' Positive values are not solver codes. ErrorToString returns the Visual Basic runtime
        ' message for that error number, and the function exits without reaching the Select below.
        If LocalSolverError > 0 Then
            ' ErrorToString is given the enum's underlying integer and returns the runtime's
            ' message for that error number. For example, a code of 5 yields the same text the
            ' runtime gives for its error 5, so this wording comes from the runtime rather than
            ' from this module.
            GetErrorMessage = ErrorToString(LocalSolverError)
            ' Leaving here stops a positive code from reaching the cancel test and the negative
            ' lookup. The runtime text set just above is the final result.
            Exit Function
        ElseIf LocalSolverError = SolverErrorEnum.CANCEL_SOLVER Then
            ' This test is an ElseIf after the positive check, so it is reached only for zero or
            ' negative codes. Leaving with the empty string keeps a plain cancel apart from every
            ' negative code that has a message.
            Exit Function
        End If

        ' Only negative codes are looked up here. A zero code ends with the empty string set at
        ' the start either way.
        If LocalSolverError < 0 Then
            ' Select Case tests the Case values from top to bottom and takes the first match. If
            ' two enum members ever shared a value, only the earlier Case would be used. Most
            ' branches only assign the return value, and control then falls through End Select to
            ' the end of the function.
            Select Case LocalSolverError
                Case SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR
                    ' These three convergence cases share the closing words "Check Help for
                    ' suggestions.", which no other Case uses.
                    GetErrorMessage = "Flow rate did not converge. Check Help for suggestions."
                Case SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                    GetErrorMessage = "Pressure/head did not converge. Check Help for suggestions."
                Case SolverErrorEnum.TEMPERATURE_CONVERGENCE_ERROR
                    GetErrorMessage = "Temperature did not converge. Check Help for suggestions."
                Case SolverErrorEnum.TEMPERATURE_FROM_ENTHALPY_ERROR
                    ' None of the heat and property messages from here down says which pipe or
                    ' junction failed. Only the transient connector Case further down adds an
                    ' object number to its text.
                    GetErrorMessage = "Problem occurred calculating Temperature From Enthalpy."
                Case SolverErrorEnum.HEAT_EXCHANGER_ERROR
                    GetErrorMessage = "Problem occurred calculating heat exchanger conditions."
                Case SolverErrorEnum.PIPE_fluidVariablePropertiesHeatTransfer_ERROR
                    ' Pipe heat transfer and pipe heat flux failures have separate codes and
                    ' separate texts, so the user can tell which pipe calculation stopped.
                    GetErrorMessage = "Problem occurred calculating heat transfer in a pipe."
                Case SolverErrorEnum.PIPE_HEAT_FLUX_ERROR
                    GetErrorMessage = "Problem occurred calculating heat flux in a pipe."
                Case SolverErrorEnum.REDLICHKWONG_ERROR
                    GetErrorMessage = "Problem calculating compressibility using Redlich Kwong."
                Case SolverErrorEnum.MACH_NUMBER_ITERATION_ERROR
                    ' This is one of three Mach number iteration codes. The adiabatic and
                    ' isothermal ones further down each have their own text naming the solution
                    ' method.
                    GetErrorMessage = "Problem iterating on Mach number."
                Case SolverErrorEnum.GENERALIZED_ENTHALPY_ERROR
                    GetErrorMessage = "Problem calculating enthalpy with Generalized method."
                Case SolverErrorEnum.LOG_MEAN_TEMP_PROBLEM
                    GetErrorMessage = "Problem resolving log mean temperature for a pipe."
                Case SolverErrorEnum.ENTHALPY_INTERPOLATION
                    GetErrorMessage = "Problem occurred calculating temperature from enthalpy and pressure."
                Case SolverErrorEnum.MIXTURE_ENTHALPY_CONVERGENCE_ERROR
                    GetErrorMessage = "Problem calculating enthalpy at a junction with dynamic mixing."
                Case SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
                    GetErrorMessage = "Relief valve convergence problem."
                Case SolverErrorEnum.VOL_FLOW_PUMP_ERROR
                    ' The volumetric flow compressor/fan case and the volumetric flow control
                    ' valve case differ only in the device named in the text.
                    GetErrorMessage = "Error calculating flow in pipe with volumetric flow compressor/fan."
                Case SolverErrorEnum.VOL_FLOW_CONTROL_VALVE_ERROR
                    GetErrorMessage = "Error calculating flow in pipe with volumetric flow control valve."
                Case SolverErrorEnum.MATRIX_ERROR
                    ' The suggested alternative comes from GetMatrixMethodText, so the wording
                    ' follows whatever that function returns for 1 rather than a fixed name.
                    GetErrorMessage = "An error occurred during matrix inversion. Try a different matrix method in Solution Control, such as " & GetMatrixMethodText(1) & "."
                Case SolverErrorEnum.CAVITATION_ERROR
                    GetErrorMessage = "Cavitation exists in steady flow results. Transient calculation cannot be performed."
                Case SolverErrorEnum.REF_TEMPERATURE_ERROR
                    GetErrorMessage = "Problem calculating reference temperature for fluid."
                Case SolverErrorEnum.ENTHALPY_TABLE_LOOKUP_ERROR
                    GetErrorMessage = "Problem calculating enthalpy with Table Lookup method."
                Case SolverErrorEnum.COMPRESSIBILITY_FACTOR_ERROR
                    GetErrorMessage = "Problem calculating compressibility factor."
                Case SolverErrorEnum.ADIABATIC_METHOD_ERROR
                    GetErrorMessage = "Problem iterating for Mach Number in adiabatic solution."
                Case SolverErrorEnum.ISOTHERMAL_METHOD_ERROR
                    GetErrorMessage = "Problem iterating for Mach Number in isothermal solution."
                Case SolverErrorEnum.INCONSISTENT_TRANSIENT_ERROR
                    GetErrorMessage = "Steady state and initial transient input is inconsistent."
                Case SolverErrorEnum.PIPE_COSTS_NOT_ALL_DEFINED
                    ' Missing pipe costs and missing junction costs use separate codes, so the
                    ' message tells the user which kind of object to check.
                    GetErrorMessage = "Some pipe costs have not been specified."
                Case SolverErrorEnum.JCT_COSTS_NOT_ALL_DEFINED
                    GetErrorMessage = "Some junction costs have not been specified."
                Case SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                    GetErrorMessage = "There were errors in the model setup for sizing."
                Case SolverErrorEnum.OPTIMIZATION_SETUP_SIZE
                    ' OPTIMIZATION_SETUP_SIZE reports a model larger than the recommended size
                    ' rather than a calculation failure, but it leaves through the same lookup as
                    ' the errors.
                    GetErrorMessage = "Model size larger than recommended size."
                Case SolverErrorEnum.UNARCHIVE_ERROR
                    GetErrorMessage = "Error unarchiving data."
                Case SolverErrorEnum.PIPE_MATERIAL_NOT_IN_DB
                    GetErrorMessage = "Pipe material not found in library."
                Case SolverErrorEnum.TANK_LIQUIDLEVEL_ERROR
                    ' Each tank message names the unknown initial value involved, either liquid
                    ' level or surface pressure, so the user knows which tank input to revisit.
                    GetErrorMessage = "Tank with unknown initial liquid level had a liquid level below the pipe elevations, and the level could not be calculated."
                Case SolverErrorEnum.TANK_SURFACEPRESSURE_ERROR
                    GetErrorMessage = "Tank with unknown initial surface pressure had a negative absolute pressure at the Tank."
                Case SolverErrorEnum.MULTIFLUID_ERROR
                    GetErrorMessage = "Fluid groups not setup properly for multifluid heat transfer."
                Case SolverErrorEnum.GSC_SETUP_ERROR
                    GetErrorMessage = "Error setting up Goal Seek and Control."
                Case SolverErrorEnum.FORCE_SET_ERROR
                    GetErrorMessage = "Force Set definition errors."
                Case SolverErrorEnum.STMCALC_ERROR
                    GetErrorMessage = "Error getting properties for ASME Steam/Water data."
                Case SolverErrorEnum.FLUID_PROPERTY_ERROR
                    ' FLUID_PROPERTY_ERROR maps to text about one specific missing item, gas
                    ' thermal conductivity for a user-created fluid, even though the code name is
                    ' general.
                    GetErrorMessage = "Custom fluid created by user does not have gas thermal conductivity data which is required for pipe heat transfer calculations."
                Case SolverErrorEnum.TRANSIENT_ITERATION_ERROR
                    GetErrorMessage = "Could not converge on finite tank level change during transient."
                Case SolverErrorEnum.BAYER_DLL_ERROR
                    GetErrorMessage = "Error accessing Bayer Liquor Properties DLL"
                Case SolverErrorEnum.DETERMINE_LEG_ERROR
                    GetErrorMessage = "Error setting up flow path legs."
                Case SolverErrorEnum.OUT_FILE_PERMISSIONS_ERROR
                    ' The text names the file only by its .out extension and does not include the
                    ' model's path.
                    GetErrorMessage = "Could not write to the .out file. Verify you have write permissions to the folder where the model file is located."
                Case SolverErrorEnum.NO_REF_PRESSURE_ERROR
                    GetErrorMessage = "There are areas in the model that do not have a reference pressure."
                Case SolverErrorEnum.SOLUTION_CONTROL_ERROR
                    GetErrorMessage = "Error with Solution Control parameters."
                Case SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                    GetErrorMessage = "Could not converge on friction factor."
                Case SolverErrorEnum.PAT_DECOUPLED_STEADY_STATE_ERROR
                    GetErrorMessage = "Pump As Turbine is decoupled in steady state."
                Case SolverErrorEnum.AIR_VALVE_TEMPERATURE_ERROR
                    GetErrorMessage = "Air valve does not have temperature data."
                Case SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                    GetErrorMessage = "Four quadrant pump convergence problem."
                Case SolverErrorEnum.PUMP_INERTIA_ERROR
                    GetErrorMessage = "Pump inertia convergence problem."
                Case SolverErrorEnum.ACCUMULATOR_ITERATION_ERROR
                    GetErrorMessage = "Accumulator volume convergence problem."
                Case SolverErrorEnum.PUMP_SPEED_ITERATION_ERROR
                    GetErrorMessage = "Pump speed and head curve convergence problem."
                Case SolverErrorEnum.INTERIOR_FLOW_ERROR
                    GetErrorMessage = "Interior flow balance error."
                Case SolverErrorEnum.PIPE_SECTION_ERROR
                    ' The text reports that a pipe had zero sections but does not say which pipe
                    ' it was.
                    GetErrorMessage = "A pipe had zero pipe sections."
                Case SolverErrorEnum.LOCAL_LOSS_ROOT_ERROR
                    GetErrorMessage = "Root solution error for local loss."
                Case SolverErrorEnum.AIR_VALVE_ITERATION_ERROR
                    GetErrorMessage = "Air valve convergence problem."
                Case SolverErrorEnum.VALVE_ITERATION_ERROR
                    GetErrorMessage = "Valve convergence problem."
                Case SolverErrorEnum.TRANSIENT_INPUT_ERROR
                    GetErrorMessage = "Error in transient input data."
                Case SolverErrorEnum.NO_STEADY_SOLUTION_ERROR
                    ' Txt is declared inside this Case block, so the same name can be declared
                    ' again in the cancel Case below without conflict.
                    Dim Txt As String
                    ' The message is built up in pieces: a heading, then each later &= adds a
                    ' NewLine and one step. The step 2 piece ends with a space and the following
                    ' append adds no NewLine, so step 2 reads on one line as "...Pipe Properties
                    ' window) for ONLY ONE of the pipes...". The finished text has four lines:
                    ' heading, step 1, step 2 and the Help line.
                    Txt = "One or more pipes did not have a valid steady-state solution:"
                    Txt &= ControlChars.NewLine & "1. Run the model as Steady-State Only and check for pipes with 'No Solution'."
                    ' Doubled quotes inside the literal produce quote marks in the message.
                    ' ControlChars.NewLine splits the text into the numbered steps.
                    Txt &= ControlChars.NewLine & "2. Define a ""Stagnant Region Steady-State Pressure"" (on the Optional tab of the Pipe Properties window) "
                    Txt &= "for ONLY ONE of the pipes in each continuous section of pipes with ""No solution""."
                    Txt &= ControlChars.NewLine & "Click Help for more information."
                    ' The text is assigned once, after every piece has been joined, so the return
                    ' value never holds a partial message.
                    GetErrorMessage = Txt
                Case SolverErrorEnum.IMPROPER_PARTIAL_PIPE
                    GetErrorMessage = "Improper use of partially full pipe feature."
                Case SolverErrorEnum.WEIR_ITERATION_ERROR
                    GetErrorMessage = "Weir liquid level convergence problem."
                Case SolverErrorEnum.DUPLICATE_REF_PRESSURES
                    GetErrorMessage = "Duplicate reference pressures exist in the system."
                Case SolverErrorEnum.PAT_SPEED_ITERATION_ERROR
                    GetErrorMessage = "Pump as turbine speed and head curve convergence problem."
                Case SolverErrorEnum.PAT_INERTIA_ERROR
                    GetErrorMessage = "Pump as turbine inertia convergence problem."
                Case SolverErrorEnum.GENERAL_TRANSIENT_ERROR
                    GetErrorMessage = "General error occurred during the transient calculations."
                Case SolverErrorEnum.PROTECTION_ERROR
                    GetErrorMessage = "Error occurred checking copy protection."
                Case SolverErrorEnum.CONTINUOUS_ERROR
                    GetErrorMessage = "Error running the continuous sizing problem."
                Case SolverErrorEnum.CONTINUOUS_ERROR_WK
                    ' The WK, bound and gradient-size variants of both the continuous and discrete
                    ' sizing errors end with the same request to make contact for assistance. The
                    ' plain and infeasible variants do not.
                    GetErrorMessage = "Error running the continuous sizing problem in WK dimension. Contact Exampleflow for assistance."
                Case SolverErrorEnum.CONTINUOUS_ERROR_BOUND
                    GetErrorMessage = "Error running the continuous sizing problem in upper and lower bounds. Contact Exampleflow for assistance."
                ' Both gradient matrix size codes share one message, so the user cannot tell them
                ' apart from the text alone.
                Case SolverErrorEnum.CONTINUOUS_ERROR_NCOLA1, SolverErrorEnum.CONTINUOUS_ERROR_NCOLA2
                    GetErrorMessage = "Error running the continuous sizing problem in design requirement gradient matrix size. Contact Exampleflow for assistance."
                Case SolverErrorEnum.CONTINUOUS_INFEASIBLE_ERROR
                    GetErrorMessage = "No feasible design found for the continuous sizing problem."
                Case SolverErrorEnum.PFADATA_ERROR
                    GetErrorMessage = "PFA data is not valid."
                Case SolverErrorEnum.DISCRETE_ERROR
                    GetErrorMessage = "Error running the discrete sizing problem."
                Case SolverErrorEnum.DISCRETE_ERROR_WK
                    GetErrorMessage = "Error running the discrete sizing problem in WK dimension. Contact Exampleflow for assistance."
                Case SolverErrorEnum.DISCRETE_ERROR_BOUND
                    GetErrorMessage = "Error running the discrete sizing problem in upper and lower bounds. Contact Exampleflow for assistance."
                ' Same pairing as the continuous sizing codes above: two codes, one message.
                Case SolverErrorEnum.DISCRETE_ERROR_NCOLA1, SolverErrorEnum.DISCRETE_ERROR_NCOLA2
                    GetErrorMessage = "Error running the discrete sizing problem in design requirement gradient matrix size. Contact Exampleflow for assistance."
                Case SolverErrorEnum.DISCRETE_INFEASIBLE_ERROR
                    GetErrorMessage = "No feasible design found for the discrete sizing problem."
                Case SolverErrorEnum.GENERAL_ERROR
                    ' GENERAL_ERROR has its own Case, so it returns "General Error." without the
                    ' WriteLog call that the Case Else branch makes.
                    GetErrorMessage = "General Error."
                Case SolverErrorEnum.DGCM_VALVE_ITERATION_ERROR
                    ' The six DGCM codes share one sentence pattern that differs only in the
                    ' component named: valve, pump, general component, spray, four quadrant pump
                    ' or relief valve.
                    GetErrorMessage = "DGCM valve iteration could not converge on a solution"
                Case SolverErrorEnum.DGCM_PUMP_ITERATION_ERROR
                    GetErrorMessage = "DGCM pump iteration could not converge on a solution"
                Case SolverErrorEnum.DGCM_GENCOMP_ITERATION_ERROR
                    GetErrorMessage = "DGCM general component iteration could not converge on a solution"
                Case SolverErrorEnum.DGCM_SPRAY_ERROR
                    GetErrorMessage = "DGCM spray discharge iteration could not converge on a solution"
                Case SolverErrorEnum.DGCM_FOURQUAD_ITERATION_ERROR
                    GetErrorMessage = "DGCM pump four quadrant iteration could not converge on a solution"
                Case SolverErrorEnum.DGCM_RELIEFVALVE_ITERATION_ERROR
                    GetErrorMessage = "DGCM relief valve iteration could not converge on a solution"
                Case SolverErrorEnum.CHKVLV_DECELERATION_OUTOFRANGE
                    ' The deceleration code reports a value outside the valid range for the chosen
                    ' check valve type. The two check valve codes after it report failed
                    ' iterations, the second one on valve re-opening.
                    GetErrorMessage = "Fluid deceleration is outside the valid range for the check valve type selected"
                Case SolverErrorEnum.CHKVLV_SWINGCHK_ITERATION_ERROR
                    GetErrorMessage = "Check valve iteration could not converge on a solution"
                Case SolverErrorEnum.SURGE_TANK_HEIGHT_ERROR
                    GetErrorMessage = "Surge tank calculated liquid height above physical tank height"
                Case SolverErrorEnum.CHKVLV_SWINGCHKOPENING_ITERATION_ERROR
                    GetErrorMessage = "Swing check valve iteration could not converge on a solution on valve re-opening"
                Case SolverErrorEnum.GAS_ACCUMULATOR_GAS_VOLUME_OUT_OF_BOUNDS
                    ' The text names all three limits, min, max and tank volume, without saying
                    ' which one the initial gas volume was outside.
                    GetErrorMessage = "Gas Accumulator with defined geometry has initial gas volume outside bounds of min, max, or tank volume."
                Case SolverErrorEnum.GAS_ACCUMULATOR_INITIAL_LIQUID_HEIGHT_CONVERGENCE_ERROR
                    GetErrorMessage = "Gas Accumulator could not converge on an initial liquid height."
                Case SolverErrorEnum.TRANSIENT_JUNCTION_CONNECTOR_ERROR
                    ' The stored ID is used as an index into PipeObj, so only values from 1
                    ' through MaxPipeIndex are looked up. Zero, negatives, or anything past the
                    ' last pipe get the message without a pipe number instead of an out-of-range
                    ' access. And does not short-circuit, so both comparisons are always
                    ' evaluated; neither one touches the array.
                    If TransientSolverErrorObjID > 0 And TransientSolverErrorObjID <= MaxPipeIndex Then
                        ' The message shows the pipe's Number property, not the array index. For
                        ' example, index 3 holding a pipe numbered 17 reads "P17".
                        GetErrorMessage = "Convergence issue with P" & PipeObj(TransientSolverErrorObjID).Number & " running transient Zero-Length Connector routines."
                    Else
                        ' This fallback keeps the same wording without the pipe number, so the
                        ' message still names the connector routines when no usable index was
                        ' stored.
                        GetErrorMessage = "Convergence issue running transient Zero-Length Connector routines."
                    End If
                Case SolverErrorEnum.TRANSIENT_INVALID_JUNCTION_CONNECTOR_LINKS
                    GetErrorMessage = "A configuration Of Zero-Length Connectors that Is invalid For transient simulation exists."
                Case SolverErrorEnum.MULTI_CONDITION_EVENT_ERROR
                    GetErrorMessage = "One Or more transient multi-condition events Is Not defined properly."
                ' The plain cancel code returns an empty string before the Select is reached. This
                ' cancel variant instead produces text, because the user is told that partial
                ' output is available.
                Case SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT
                    ' TimeStr is assigned and read only inside the If below.
                    Dim Txt As String, TimeStr As String
                    ' The base sentence is always set first. The detail in the If below is only
                    ' appended to it.
                    Txt = "User Cancelled. Partial Output Available."
                    ' The step and time are appended only when both are positive. A cancel with
                    ' either value still at zero produces just the base sentence.
                    If RunTerminatedTimeStep > 0 And RunTerminatedTime > 0.0 Then
                        ' The step number is joined with & as it stands, with no format string.
                        ' For example, step 250 with a converted time of 12.5 gives "(Last valid
                        ' time Step = 250 at time = 1.25000E+01 " followed by the TimeStepUnits
                        ' text and a closing parenthesis.
                        Txt &= " (Last valid time Step = " & RunTerminatedTimeStep
                        ' The stored time is multiplied by the factor for the display unit and
                        ' then written in scientific notation with five decimals. For example, a
                        ' converted value of 12.5 appears as "1.25000E+01".
                        TimeStr = Format(RunTerminatedTime * Convert_From_seconds(TransientControl.TimeStepUnits), "0.00000E+00")
                        ' The unit label is the same TimeStepUnits value used for the conversion
                        ' above, so the number and its label stay in step. Changing one without
                        ' the other would show a mislabelled time.
                        Txt &= " at time = " & TimeStr & " " & TransientControl.TimeStepUnits & ")"
                    End If
                    ' This is assigned after the optional detail, so the short and the detailed
                    ' cancel messages both leave through the same assignment.
                    GetErrorMessage = Txt
                Case SolverErrorEnum.ZERO_FRICTION_SEQUENCE
                    GetErrorMessage = "Pipe sequences Of zero friction exist, flow rate cannot be calculated."
                Case SolverErrorEnum.IGNORE_LOCAL_ITERATION_ERROR
                    ' IGNORE_LOCAL_ITERATION_ERROR still maps to a non-empty message, just as the
                    ' failure codes do, even though its text says the problem was ignored.
                    GetErrorMessage = "Local iteration problem ignored.."
                Case SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_GENERAL
                    ' The four fluid lookup codes from here keep general, external convection,
                    ' internal system fluid and mixture component failures apart, so the text can
                    ' say which kind of fluid definition failed.
                    GetErrorMessage = "Internal REFPROP system fluid Or external convection fluid could Not be defined."
                Case SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_EXTERNAL
                    GetErrorMessage = "One Or more external convection fluids could Not be defined"
                Case SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_INTERNAL
                    GetErrorMessage = "REFPROP System fluid could Not be defined."
                Case SolverErrorEnum.REFPROP_MIXTURE_COMPONENT_NOT_FOUND
                    GetErrorMessage = "One Or more REFPROP mixture components could Not be defined."
                Case SolverErrorEnum.REFPROP_MIXTURE_MOLE_PERCENT_WATER
                    ' The 5 mole % limit is fixed text in this literal and is not read from any
                    ' variable. Changing a limit elsewhere would leave this message unchanged.
                    GetErrorMessage = "REFPROP mixtures Do Not support Steam compositions Of 5 mole % Or greater."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_SONIC_CONVERGENCE
                    ' Each GASTRAN_ code from here on names the boundary, branch, section or
                    ' component whose calculation failed. It gives no pipe number.
                    GetErrorMessage = "The known sonic boundary routine failed To converge."
                Case SolverErrorEnum.GASTRAN_SUPERSONIC_FLOW_DETECTION
                    GetErrorMessage = "Possible supersonic flow was detected. Modeling Of supersonic conditions Is Not supported And the solver was halted."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_STAGNATION_INFLOW_CONVERGENCE
                    GetErrorMessage = "Stagnation pressure inflow boundary iteration problem."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_STAGNATION_OUTFLOW_CONVERGENCE
                    GetErrorMessage = "Stagnation pressure outflow boundary iteration problem."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_STATICPRESSURE_KFACTOR_INFLOW_CONVERGENCE
                    GetErrorMessage = "Static pressure inflow boundary With K Factor iteration problem."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_STATICPRESSURE_KFACTOR_OUTFLOW_CONVERGENCE
                    GetErrorMessage = "Static pressure outflow boundary With K Factor iteration problem."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_FLOW_INFLOW_CONVERGENCE
                    GetErrorMessage = "Known flow inflow boundary iteration problem."
                Case SolverErrorEnum.GASTRAN_BRANCH_CONVERGENCE
                    GetErrorMessage = "Branch iteration problem."
                Case SolverErrorEnum.GASTRAN_GAS_VOLUME_CONVERGENCE
                    GetErrorMessage = "Gas Volume iteration problem."
                Case SolverErrorEnum.GASTRAN_FLOWCOEFF_EXIT_CONVERGENCE
                    GetErrorMessage = "Exit Flow Coefficient solution did Not converge."
                Case SolverErrorEnum.GASTRAN_FLOWCOEFF_INLINE_SUBSONIC_CONVERGENCE
                    GetErrorMessage = "Inline Flow Coefficient subsonic iteration problem."
                Case SolverErrorEnum.GASTRAN_KFACTOR_INLINE_SUBSONIC_CONVERGENCE
                    GetErrorMessage = "Inline K Factor subsonic iteration problem."
                Case SolverErrorEnum.GASTRAN_SECTION_CONDENSATION_VIOLATION
                    GetErrorMessage = "Transient Static Temperature violation Of minimum temperature. Condensation likely."
                Case SolverErrorEnum.GASTRAN_SECTION_MACH_ONE_EXCEEDED
                    GetErrorMessage = "Mach 1 was exceeded In the calculation Of an interior pipe node."
                Case SolverErrorEnum.GASTRAN_TRANSIENT_SETUP_INPUT
                    GetErrorMessage = "Problem encountered during mapping Of steady state results To transient initial guess."
                Case SolverErrorEnum.GASTRAN_TRANSIENT_SETUP_GRIDSPEED
                    GetErrorMessage = "Gridspeed calculation problem."
                Case SolverErrorEnum.GASTRAN_TRANSIENT_SETUP_CHARACTERISTIC_INTERPOLATION_ERROR
                    ' The 1 in this text is fixed wording inside the literal, not a value read
                    ' from any setting.
                    GetErrorMessage = "The interpolation distance For the characteristics exceeded 1."
                Case SolverErrorEnum.GASTRAN_STEADY_RESULTS_PROBLEM
                    ' The text sends the user to a separate steady run to find the cause, because
                    ' the failure here lies in the steady results this step starts from.
                    GetErrorMessage = "Exampleflow Arrow Steady solution failed. Run In Exampleflow Arrow Steady To diagnose."
                Case SolverErrorEnum.GASTRAN_CDA_EXIT_CONVERGENCE
                    GetErrorMessage = "Known Exit CdA solution did Not converge."
                Case SolverErrorEnum.GASTRAN_CDA_INLINE_CONVERGENCE
                    GetErrorMessage = "Known Inline CdA solution did Not converge."
                Case SolverErrorEnum.GASTRAN_COMPRESSOR_CURVE_CONVERGENCE
                    GetErrorMessage = "Compressor Curve solution did Not converge."
                Case SolverErrorEnum.GASTRAN_COMPRESSOR_FIXED_CONVERGENCE
                    GetErrorMessage = "Compressor Fixed Flow solution did Not converge."
                Case SolverErrorEnum.GASTRAN_RESISTANCECURVE_CONVERGENCE
                    GetErrorMessage = "Resistance Curve solution did Not converge."
                Case SolverErrorEnum.GASTRAN_CV_FROM_FLOW_CONVERGENCE
                    GetErrorMessage = "Cv From Flow solution did Not converge."
                Case SolverErrorEnum.GASTRAN_CONTROLVALVE_CONVERGENCE
                    GetErrorMessage = "Control Valve solution did Not converge."
                Case SolverErrorEnum.GASTRAN_SONICAREAFROMFLOW_CONVERGENCE
                    GetErrorMessage = "Sonic Area from Known Mass Flow solution did Not converge."
                Case SolverErrorEnum.GASTRAN_TRANSIENT_SETUP_EXCESSIVE_STEADYTOTRANS
                    ' Each line ends with &, so the statement continues without a
                    ' line-continuation character. The doubled quotes put the setting's name in
                    ' quotes.
                    GetErrorMessage = "A user specified ""Exampleflow Arrow To Resolved Solution allowable mismatch"" was exceeded. " &
                        "This indicates that the Resolved Solution Is notably different than the Exampleflow Arrow Steady Solution. " &
                        "This check can be disabled Or modified In Analysis Setup > Transient Control > Transient Solver Initialization."
                Case SolverErrorEnum.GASTRAN_CD_SUBSONIC_CONVERGENCE
                    GetErrorMessage = "Subsonic Cd solution did Not converge."
                Case SolverErrorEnum.CHEMPAK_TEMP_ITERATION_ERROR
                    GetErrorMessage = "Chempak Temperature Iteration Error."
                Case SolverErrorEnum.RECALC_FLOWGROUPS_ITERATION_ERROR
                    GetErrorMessage = "Recalculation Of flow groups did Not converge."
                Case SolverErrorEnum.MISSING_HEAT_TRANSFER_DATA
                    GetErrorMessage = "An Insulation Or Pipe Material Is missing data required For heat transfer calculation."
                Case SolverErrorEnum.INFINITE_PIPE_ERROR
                    ' Two NewLines in a row leave a blank line before and after the numbered list
                    ' of conditions.
                    GetErrorMessage = "One Or more Assigned Flow/Pressure boundaries Is Set As Infinite Pipe And one Or more Of the following conditions was met" & ControlChars.NewLine & ControlChars.NewLine &
                                        "1. Assigned Flow/Pressure has K Factors" & ControlChars.NewLine &
                                        "2. Assigned Flow/Pressure Is connected To more than one pipe" & ControlChars.NewLine &
                                        "3. Pipe connected To Assigned Flow/Pressure uses intermediate elevations" & ControlChars.NewLine &
                                        "4. Pipe connected To Assigned Flow/Pressure has different inlet/outlet elevations" & ControlChars.NewLine & ControlChars.NewLine &
                                        "Check any Assigned Flow/Pressure boundaries that are Set As Infinite Pipe And ensure none Of the above conditions are met To run the transient simulation."
                Case SolverErrorEnum.DEMO_FILE_ERROR
                    ' DEMO_FILE_ERROR maps to text about which files may be opened or run, so this
                    ' lookup covers access limits as well as numerical failures.
                    GetErrorMessage = "Cannot open Or run files expect Example Or Verification models."
                ' Any negative code without a Case here, including one newly added to
                ' SolverErrorEnum, ends up as "Unknown Error." plus a log entry. Each new code
                ' therefore needs its own Case to get a meaningful message.
                Case Else
                    GetErrorMessage = "Unknown Error."
                    ' WriteLog is called without arguments, so this call does not pass the unknown
                    ' code to it. The "Unknown Error." text is already set before it runs.
                    WriteLog()
            End Select
        End If

    End Function

End Module
