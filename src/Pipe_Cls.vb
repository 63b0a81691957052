#Region "imports"
Imports DevExpress.XtraTreeList.Nodes
Imports System.Data.OleDb
Imports System.IO
Imports Northwoods.Go
Imports System.Drawing.Drawing2D
#End Region

Partial Friend Class Pipe_Cls  'Pipe Object  'Container for variable declarations
    Private mvarNumber As Integer 'TRANSIENT-ONLY
    Private mvarHToP As Single 'TRANSIENT-ONLY

    'LIQUID MASS CURRENTLY IN PIPE
    Friend LiquidMassCurrent As Double 'Kg

    'PARTIAL-FULL PIPES
    Private CalcAsLiquidFull As Boolean
    ''' <summary>
    ''' Starts False, like CalcAsLiquidFull above, until something assigns it.
    ''' </summary>
    Private IsLiquidFull As Boolean
    Friend PartialPipeStatus As Integer
    Friend PartialPipeEmptiedFlag As Boolean
    ''' <summary>
    ''' Single time value; near 1000 s the spacing between Single values is about 0.00006 s.
    ''' </summary>
    Friend PartialPipeEmptiedTime As Single
    Friend PressureAtMovingBoundary As Double

    'TRANSIENT MAX/MIN ENVELOPE VARIABLES - INITIALIZED IN PipeGroup_Cls INIT
    Friend HPTMaxStatPress As Double
    ''' <summary>
    ''' These envelope values stay 0 until PipeGroup_Cls sets them. Anything read before that
    ''' reports a zero envelope, not the true extremes.
    ''' </summary>
    Friend HPTMaxStatPressAtEnd As Double
    Friend HPTMinStatPress As Double
    Friend HPTMinStatPressAtEnd As Double

    'TRANSIENT - SAVED AT END OF TIME INCREMENT, USED IN MOC CALCULATIONS
    Friend ConnectorPressure As Double
    Friend ConnectorMassFlow As Double

    'BASIC SECTION VARIABLES
    Private mvarPStaticSecOld() As Double
    ''' <summary>
    ''' The static-pressure arrays here and each quantity below are declared as a group of Old, New,
    ''' Min, Max, MinTime and MaxTime arrays. Every array is Nothing until ReDim sizes it, so
    ''' indexing one before that throws NullReferenceException. A ReDim without Preserve also zeroes
    ''' it, so resizing a group wipes any Min/Max envelope it held.
    ''' </summary>
    Private mvarPStaticSecNew() As Double
    Private mvarPStaticSecMin() As Double
    Private mvarPStaticSecMax() As Double
    ''' <summary>
    ''' Pressure and flow event times are Single, which keeps about seven significant digits. Near
    ''' 3600 s the spacing between Single values is 2^-12, about 0.00024 s, so 3600.123456 is held
    ''' as roughly 3600.1235.
    ''' </summary>
    Private mvarPStaticSecMinTime() As Single
    Private mvarPStaticSecMaxTime() As Single
    Private mvarPStagSecOld() As Double
    Private mvarPStagSecNew() As Double
    Private mvarPStagSecMin() As Double
    Private mvarPStagSecMax() As Double
    Private mvarPStagSecMinTime() As Single
    Private mvarPStagSecMaxTime() As Single
    Private mvarTStaticSecOld() As Double
    Private mvarTStaticSecNew() As Double
    Private mvarTStaticSecMin() As Double
    Private mvarTStaticSecMax() As Double
    ''' <summary>
    ''' Temperature, enthalpy, velocity, Mach, density and property event times are Double, unlike
    ''' the Single pressure and flow times. Code that copies a time between the two kinds narrows or
    ''' widens its precision.
    ''' </summary>
    Private mvarTStaticSecMinTime() As Double
    Private mvarTStaticSecMaxTime() As Double
    Private mvarTStagSecOld() As Double
    Private mvarTStagSecNew() As Double
    Private mvarTStagSecMin() As Double
    Private mvarTStagSecMax() As Double
    Private mvarTStagSecMinTime() As Double
    Private mvarTStagSecMaxTime() As Double
    Private mvarTemperatureSaturationSecOld() As Double
    Private mvarTemperatureSaturationSecNew() As Double
    Private mvarTemperatureSaturationSecMin() As Double
    Private mvarTemperatureSaturationSecMax() As Double
    Private mvarTemperatureSaturationSecMinTime() As Double
    Private mvarTemperatureSaturationSecMaxTime() As Double
    Private mvarTemperatureSuperheatSecOld() As Double
    Private mvarTemperatureSuperheatSecNew() As Double
    Private mvarTemperatureSuperheatSecMin() As Double
    Private mvarTemperatureSuperheatSecMax() As Double
    Private mvarTemperatureSuperheatSecMinTime() As Double
    Private mvarTemperatureSuperheatSecMaxTime() As Double
    Private mvarEnthalpyStaticSecOld() As Double
    Private mvarEnthalpyStaticSecNew() As Double
    Private mvarEnthalpyStaticSecMin() As Double
    Private mvarEnthalpyStaticSecMax() As Double
    Private mvarEnthalpyStaticSecMinTime() As Double
    Private mvarEnthalpyStaticSecMaxTime() As Double
    Private mvarEnthalpyStagSecOld() As Double
    Private mvarEnthalpyStagSecNew() As Double
    Private mvarEnthalpyStagSecMin() As Double
    Private mvarEnthalpyStagSecMax() As Double
    Private mvarEnthalpyStagSecMinTime() As Double
    Private mvarEnthalpyStagSecMaxTime() As Double
    Private mvarVelSecOld() As Double
    Private mvarVelSecNew() As Double
    Private mvarVelSecMin() As Double
    Private mvarVelSecMax() As Double
    Private mvarVelSecMinTime() As Double
    Private mvarVelSecMaxTime() As Double
    Private mvarMachSecOld() As Double
    Private mvarMachSecNew() As Double
    Private mvarMachSecMin() As Double
    Private mvarMachSecMax() As Double
    Private mvarMachSecMinTime() As Double
    Private mvarMachSecMaxTime() As Double
    Private mvarFlowUpSecOld() As Double
    Private mvarFlowUpSecNew() As Double
    Private mvarFlowUpSecMin() As Double
    Private mvarFlowUpSecMax() As Double
    Private mvarFlowUpSecMinTime() As Single
    Private mvarFlowUpSecMaxTime() As Single
    Private mvarFlowDnSecOld() As Double
    Private mvarFlowDnSecNew() As Double
    Private mvarFlowDnSecMin() As Double
    Private mvarFlowDnSecMax() As Double
    Private mvarFlowDnSecMinTime() As Single
    Private mvarFlowDnSecMaxTime() As Single
    Private mvarREUpSecOld() As Double
    Private mvarREUpSecNew() As Double
    Private mvarREUpSecMin() As Double
    Private mvarREUpSecMax() As Double
    Private mvarREUpSecMinTime() As Single
    Private mvarREUpSecMaxTime() As Single
    ''' <summary>
    ''' The downstream Reynolds number has only Min/Max and time arrays here, with no Old/New pair,
    ''' unlike the upstream one above.
    ''' </summary>
    Private mvarREDnSecMin() As Double
    Private mvarREDnSecMax() As Double
    Private mvarREDnSecMinTime() As Single
    Private mvarREDnSecMaxTime() As Single
    Private mvarRhoStaticSecOld() As Double
    Private mvarRhoStaticSecNew() As Double
    Private mvarRhoStaticSecMin() As Double
    Private mvarRhoStaticSecMax() As Double
    Private mvarRhoStaticSecMinTime() As Double
    Private mvarRhoStaticSecMaxTime() As Double
    Private mvarRhoStagSecOld() As Double
    Private mvarRhoStagSecNew() As Double
    Private mvarRhoStagSecMin() As Double
    Private mvarRhoStagSecMax() As Double
    Private mvarRhoStagSecMinTime() As Double
    Private mvarRhoStagSecMaxTime() As Double
    Private mvarSonicVelStaticSecOld() As Double
    Private mvarSonicVelStaticSecNew() As Double
    Private mvarSonicVelStaticSecMin() As Double
    Private mvarSonicVelStaticSecMax() As Double
    Private mvarSonicVelStaticSecMinTime() As Double
    Private mvarSonicVelStaticSecMaxTime() As Double
    Private mvarBetaSecOld() As Double
    Private mvarBetaSecNew() As Double
    Private mvarBetaSecMin() As Double
    Private mvarBetaSecMax() As Double
    Private mvarBetaSecMinTime() As Double
    Private mvarBetaSecMaxTime() As Double
    Private mvarGammaSecOld() As Double
    Private mvarGammaSecNew() As Double
    Private mvarGammaSecMin() As Double
    Private mvarGammaSecMax() As Double
    Private mvarGammaSecMinTime() As Double
    Private mvarGammaSecMaxTime() As Double
    Private mvarCpSpecificHeatSecOld() As Double
    Private mvarCpSpecificHeatSecNew() As Double
    Private mvarCpSpecificHeatSecMin() As Double
    Private mvarCpSpecificHeatSecMax() As Double
    Private mvarCpSpecificHeatSecMinTime() As Double
    Private mvarCpSpecificHeatSecMaxTime() As Double
    Private mvarVVSecOld() As Double
    Private mvarVVSecNew() As Double
    ''' <summary>
    ''' VV has a Max and MaxTime but no Min or MinTime array.
    ''' </summary>
    Private mvarVVSecMax() As Double
    Private mvarVVSecMaxTime() As Single
    Private mvarDynamicViscositySecOld() As Double
    Private mvarDynamicViscositySecNew() As Double
    Private mvarDynamicViscositySecMin() As Double
    Private mvarDynamicViscositySecMax() As Double
    Private mvarDynamicViscositySecMinTime() As Double
    Private mvarDynamicViscositySecMaxTime() As Double
    Private mvarCP() As Double ' MOC CC values at time STEP N
    Private mvarCM() As Double
    Private mvarBP() As Double
    Private mvarBM() As Double
    ''' <summary>
    ''' These Wave and Path arrays are Public, while CP/CM/BP/BM above are Private. Any caller
    ''' holding one of them shares the same array object, so an element written there changes the
    ''' value seen here.
    ''' </summary>
    Public mvarWaveCP() As Double 'Wave characteristics
    Public mvarWaveCM() As Double
    Public mvarWaveBP() As Double
    Public mvarWaveBM() As Double
    Public mvarPathCP() As Double 'Path characteristics
    Public mvarPathCM() As Double
    Public mvarPathBP() As Double
    Public mvarPathBM() As Double
    Private mvarRSec() As Double
    ''' <summary>
    ''' VmVsm and Im keep New plus envelope arrays but no Old array.
    ''' </summary>
    Private mvarVmVsmSecNew() As Double
    Private mvarVmVsmSecMin() As Double
    Private mvarVmVsmSecMax() As Double
    Private mvarVmVsmSecMinTime() As Single
    Private mvarVmVsmSecMaxTime() As Single
    Private mvarImSecNew() As Double
    Private mvarImSecMin() As Double
    Private mvarImSecMax() As Double
    Private mvarImSecMinTime() As Single
    Private mvarImSecMaxTime() As Single
    Private mvarffactorSecNew() As Double 'Used only for Turbulent friction model
    Private mvarPInteriorOld() As Double
    Private mvarPInteriorNew() As Double


    'LINE THERMAL PROPERTIES FOR HT
    Private mvarThermal_TemperatureNew(,) As Double ' Temperature on each node for a node time =n
    Private mvarThermal_TemperatureOld(,) As Double ' Temperature on each node for a node time=n+1
    Private mvarThermal_NetHeatToNode(,) As Double ' Heat difference on each node (W/ft)
    Private mvarThermal_MaximumStabilityNumber As Double
    Private mvarTemperatureInnerSurfSecMax() As Double
    Private mvarTemperatureInnerSurfSecMin() As Double
    Private mvarTemperatureInnerSurfSecMaxTime() As Double
    Private mvarTemperatureInnerSurfSecMinTime() As Double
    Private mvarTemperatureOuterSurfSecMax() As Double
    Private mvarTemperatureOuterSurfSecMin() As Double
    Private mvarTemperatureOuterSurfSecMaxTime() As Double
    Private mvarTemperatureOuterSurfSecMinTime() As Double
    ''' <summary>
    ''' This is Single while ConnectorMassFlow and LiquidMassCurrent are Double. A value copied in
    ''' keeps only about seven significant digits, so 1234.56789 becomes roughly 1234.568.
    ''' </summary>
    Friend SavedResistanceMassFlow() As Single
    ' MULTI PURPOSE PIPE VARIBLES
    Private mvarThermal_NumberRadialThermalNodes As Integer
    ''' <summary>
    ''' A List field is Nothing until it is created with New, so Add or Count on it fails before
    ''' then. The same applies to OuterLayer below.
    ''' </summary>
    Private mvarThermal_InnerLayer As List(Of SolveMod.wallNodeEnum) 'Pipe wall node numbers that are inside the thermal layer (usually organic material) for a pipe
    Private mvarThermal_OuterLayer As List(Of SolveMod.wallNodeEnum) 'pipe wall node numbers that are in the thermal layer (either insulation or coating) for a pipe
    Private mvarThermal_RadialNodeType() As ThermalRadialNodeType 'An enumerator that tells what kind of node it is from the table: 1-Wall-1stHalf, 2-Wall-2ndHalf, 3-InsideFilm, 4-FluidHalf, 
    ''' <summary>
    ''' For example, a 0.5 in radial node on a 6 in radius gives a ratio of about 0.0833. The ratio
    ''' has no unit, so the length and radius only need to share one.
    ''' </summary>
    Private mvarThermal_MaterialRatio() As Double 'Length of a radial node divided by the radius
    Private mvarThermal_InnerLayerDensity() As Double 'Density of each pipe wall node
    Private mvarThermal_OuterLayerDensity() As Double 'Density of each pipe wall node
    Private mvarThermal_ComputationVolume(,) As Double 'The volume of the computational cell around the node 
    Private mvarThermal_Mass(,) As Double 'The mass of the computational cell around the node 
    Private mvarThermal_RadialFluxFactor(,) As Double 'Term that is multiplied by the T_wall values for the node and the layers above and below for representing conduction between the nodes
    Private mvarThermal_AxialFluxFactor(,) As Double 'Term that is multiplied by the T_wall values for the node and the layers upstream and downstream for representing conduction between the nodes
    Private mvarThermal_NodeInjectedHeatPerLength(,) As Double ' Heat injected into the pipe energy balance per length
    Private mvarThermal_MaxTempStabilityViolation As Double

    '=============
    'Pipe Geometry
    '=============
    'Single segment geometry variables...
    Private mvarDZ() As Single 'TRANSIENT-ONLY
    Private mvarZSec() As Single 'TRANSIENT-ONLY
    Friend AP As Double 'TRANSIENT-ONLY
    Private mvarRTM() As Double 'TRANSIENT-ONLY - Transient vcp vtm resistance ...
    Friend VRAnimateSSVal() As Double
    Friend VRAnimatePAmb() As Single
    ''' <summary>
    ''' Starts at 0 until assigned, like the other Integer index fields in this class.
    ''' </summary>
    Friend VRAnimateFilePipeIndex As Integer
    Friend LiquidMassWhenFull As Double
    ''' <summary>
    ''' Long is 64-bit in Visual Basic, wider than the Integer indices used for junctions and pipes
    ''' nearby.
    ''' </summary>
    Friend CurrentLiquidLevelStation As Long
    Friend JctIndexHighElevation As Integer
    Friend JctIndexLowElevation As Integer
    Friend EndPointHighElevation As Integer
    Private InfiniteJctConnected As Boolean
    Public Gridspeed As Double ' TRANSIENT-ONLY
    ''' <summary>
    ''' The comment notes this is set to Nothing when the pipe is deleted, so any use of the drawn
    ''' object must first test IsNot Nothing.
    ''' </summary>
    Property VRObject As AFTView_Pipe 'Set to nothing if pipe is deleted (after Undo)
    Property NoSnap As Boolean

    'VARIABLES TO STORE OVERRIDE TEMPERATURE POINTS - to set temperature of a single pipe for entire solver run (when UseTemperatureOverride button is used)
    Friend UseTemperatureOverride As Boolean 'True if temperature was overridden by user for transient solver runs
    Friend TemperatureOverride As Single 'Used to store the overridden temperature point when UseTemperatureOverride button is used
    Friend TemperatureOverrideUnits As String
    ''' <summary>
    ''' Rankine is Fahrenheit plus 459.67, so an override of 60 °F is stored here as 519.67 °R. From
    ''' Celsius, 15.56 °C times 1.8 after adding 273.15 gives the same 519.67.
    ''' </summary>
    Friend TemperatureOverrideRankine As Single 'Used for override temperature in Rankine, all calculations are done in rankine


    '=================
    'Pipe Definition
    '=================
    Friend PipeIndex As Integer
    Private mvarName As String
    Private mvarLengthUnits As String
    Private mvarElevationUnits As String
    Private mvarBeginElevation As Single
    Private mvarNumLengthSegments As Integer
    Private mvarLengthSegmentLength() As Single
    Private mvarLengthSegmentEndElev() As Single
    Friend VertexType As Integer
    Friend LaminarOrNonNewtonianCorrectionValue As Double
    Friend LaminarOrNonNewtonianCorrectionWasApplied As Boolean
    'Variables to establish if jct is being used to model an equivalent length part of a compound/lumped pipe
    Friend ShowEquivalentLengths As Boolean 'True if pipes equivlengths are to be shown
    Friend EquivLengthUnits As String 'Static variable but entered once per pipe object


    'Actual XYZ coordinates at each segment endpoint
    Private mvarXactual() As Single
    Private mvarYactual() As Single
    Private mvarZactual() As Single
    Friend ActualXYZUnits As String

    Friend Defined As Boolean
    Friend UpstreamJctLabel As Integer
    Friend DownstreamJctLabel As Integer

    Private mvarID As Single
    Private mvarIDUnits As String

    Private mvarNonCylinderDimension1 As Single
    Private mvarNonCylinderDimension1Units As String
    Private mvarNonCylinderDimension2 As Single
    Private mvarNonCylinderDimension2Units As String

    'Roughness Variables
    Private mvarRoughnessDB As String
    Private mvarRoughnessType As Integer
    Private mvarRoughness As Single
    Private mvarRoughnessUnits As String

    Private mvarViscosityData As ViscosityModel
    Private mvarGeometry As Integer
    Friend Material As String
    Friend Size As String
    Friend MaterialType As String


    Private mvarLosses As Single
    Private mvarPipeLossString As String


    Friend JctConnectorLinkGroup As Integer
    'addition of equivalent lengths
    Friend PipeTotalEquivLengthFeet As Single 'Length that coresponds to the simple "pipe resistance" for use in reports, etc
    Friend NumberOfEquivLengthTypes As Integer
    'END addition of equivalent lengths

    'Design Factor and number of parallel lines
    Private mvarDesignFactor As Single
    Friend DesignFactorLosses As Single
    Friend DesignFactorHeatTransfer As Single
    Private mvarNumParallelPipes As Integer 'No longer used...but we need to maintain compatibility with file versioning
    'Begin data members for Partially full pipes
    Private mvarPartialFullPct As Single ' Given blank value but set when data populated (either by user or default)
    'Initial VARIABLES FOR INITIAL SOLVER RUN DATA
    Friend InitialFlow As Double '(Stored internally in base units)
    Friend InitialFlowUnits As String
    Friend InitialFlowType As Integer
    Friend FluidType As Integer
    Friend FluidName As String
    Friend FluidPressure As Single
    Friend FluidPressureUnits As String
    Friend FluidTemperature As Single
    Friend FluidTemperatureUnits As String
    Friend FluidDensity As Single
    Friend FluidDensityUnits As String
    Friend FluidViscosity As Single
    Friend FluidViscosityUnits As String
    Friend FluidVaporPressure As Single
    Friend FluidVaporPressureUnits As String
    Friend FluidIndex As Integer 'MATCHES FLUID INDEX IN FLUID TABLE FOR USE IN TRANSIENT VARIABLE POINTERS
    Friend FluidBulkModulus As Single 'Same units used as for PSS, MPa.
    Friend FluidBulkModulusUnits As String


    '=======================================
    'PIPE WAVESPEED PARAMETERS FOR TRANSIENT
    '=======================================
    'Transient only ...
    Private mvarWallThickness As Single
    Private mvarWallThicknessUnits As String
    Private mvarModulusElasticity As Single
    Private mvarModulusElasticityUnits As String 'Was used only for solver testing at one point (reports,...)
    Private mvarPoissonRatio As Single
    Private mvarWavespeed As Single
    Private mvarWavespeedUnits As String
    Friend B As Single

    'TRANSIENT: Wave speed modeling variables
    Private mvarNSections As Integer
    Private mvarRestraintType As Integer
    Private mvarRestraintValue As Single
    Friend WavespeedSource As Integer
    Private mvarRockSoilRigidity As Single
    Private mvarRockSoilRigidityUnits As String

    Private mvarBuriedPipePercentWavespeedIncreased As Single

    ' Variables to model Special Condition
    Private mvarSpecialCondition As Integer
    Private mvarModelStatus As Integer 'Active, Inactive, To be removed

    'VARIABLES USED TO STORE UPSTREAM AND DOWNSTREAM VALVE AND PUMP NUMBERS
    Friend PipeClosedBy As String 'Stores closed XXXnum for ease of use in code

    'VARIABLES LINKING PIPE TO THE WORKSPACE AND VR
    Friend WorkspaceID As Integer
    Friend VRIndex As Integer 'Sets index of pipe on workspace to use for pipe labels
    Friend VRLabelX As Single
    Friend VRLabelY As Single
    Friend ShowNameNum As Integer
    Friend ShowOnWorkspace As Integer
    Friend ShowInModelData As Integer
    Friend ShowInOutput As Integer
    Friend ShowOnVR As Integer
    Friend PipeStyle As Integer
    Private mvarPipeThickness As Integer


    'Thermal pipe variables
    Private mvarHeatTransferModel As GlobalDeclarations.HT 'Heat transfer replaces V_p for thermal case (same as U for constant steady state wallheat case)
    Private mvarU As Single
    Private mvarU_Units As String
    Friend Internal_hc As Integer
    Private mvarAmbientTemperature As Single
    Private mvarAmbientTemperatureUnits As String
    Friend HTAreaRatio As Single 'Used only for reports 

    ' Heat
    Private mvarHeatFluxWithConvection As Single
    Private mvarHeatFluxWithConvectionUnits As String

    'Friend Pipe Fluid Object is used to calculate internal convection 
    Friend AmbientFluidDB As Integer
    Friend AmbientFluidType As Integer
    Friend AmbientFluidName As String
    ''' <summary>
    ''' This is a 64-bit Long, so assigning it to an Integer field throws OverflowException for
    ''' values outside the 32-bit range.
    ''' </summary>
    Friend AmbientFluidID As Long
    Friend AmbientFluidPhase As Integer
    Friend AmbientFluidPressure As Single
    Friend AmbientFluidPressureUnits As String
    Friend AmbientFluidVelocity As Single
    Friend AmbientFluidVelocityUnits As String

    Friend PipeSoilDepthUnits As String

    '======================================================
    'Pipe Output Data Only (not to be stored in model files)
    '======================================================
    Friend Output_hcExtAvg As Single
    ''' <summary>
    ''' Auto-properties declared without an access modifier are Public. They start at their type's
    ''' default: 0 for numbers, Nothing for strings and the enum member whose value is 0.
    ''' </summary>
    Property TraceType() As GlobalDeclarations.TraceTypeEnum
    Property PowerPerLen() As Single
    Property PowerPerLenUnits() As String
    Property NumTurnsPerLen() As Single
    Property NumTurnsPerLenUnits() As String

    'COMPOSITION Variables
    Friend FluidComposition() As Double ' The real amount of each fluid type before normalization (needed for true source and sink amounts)

    'Design Problem and Design Alert Setup Variables
    Friend NumDesignAlerts As Integer 'Number of alert sets the pipe is subject to
    Private mvarDesignAlertSetID() As Integer 'Array of Alert Set IDs for alert set(s) this pipe is subject to (must be dimensioned on DS1 = NumAlertSets)
    Private mvarDesignAlertVersion() As Integer 'Array of Alert Set IDs for alert set(s) this pipe is subject to (must be dimensioned on DS1 = NumAlertSets)

    Friend Notes As String 'String containing unformatted notes for the pipe, including features that Impulse recognizes

    'Display parameters 
    Property WSLabelDefaultLocation As Boolean
    ''' <summary>
    ''' As with the pipe colour, an unassigned label colour is Color.Empty, and an unassigned
    ''' WSLabelFont is Nothing.
    ''' </summary>
    Property WSLabelColor As Color
    Property WSLabelFont As Font
    Property WSLabelFontItalic As Integer
    Property WSLabelFontBold As Integer
    Property WSLabelFontSize As Single
    Property WSLabelFontname As String


    'OPTIMIZATION VARIABLES ===============================================================================================================
    Private mvarOptimizeFlag As Integer ' 0= Explicitly marked NOT optimizable; 1= Optimizable 
    Private mvarPipeSizeRangeName As String ' String containing name of a pipe size range for optimization (done at the linkset level, so eventually must be removed from this object)
    Private mvarLinkData As Integer
    Private mvarNumConstraints As Integer
    Private mvarConstraintName() As String ' Source name is the pipe name' Destination name is also the pipe name

    Friend StaticBoundaryAngle As Single 'Angle used only in vapor tracking transient case
    Friend StaticBoundaryAngleDownstream As Single
    ' Physical Parameters for Momentum based mixing losses (still under development, formerly enbeded in SetVelocityPipe()
    Friend MomentumMixingLossUpstream As Integer ' 0=use area upstream; 1= use area downstream
    Friend ConductivityUnits As String
    Friend DensityUnits As String
    Friend SpecificHeatUnits As String
    Private mvarThicknessUnits As String

    'Continuous Heat Transfer Resistance Model Data
    Friend ResistanceGeometry As Integer
    'Cost fields.............................................................
    Friend PipeCostDBDesc As String
    Friend AddLossCostDBDesc As String
    Friend FlangeCostDBDesc As String
    Private mvarScalingFactor As Single
    Private mvarNumCostDBsUsed As Integer
    ''' <summary>
    ''' The description array is Nothing until ReDim sizes it, independent of mvarNumCostDBsUsed,
    ''' which starts at 0.
    ''' </summary>
    Private mvarCostDBDesc() As String
    'Cost multiplier fields .........................................
    Private mvarNumCostMults As Integer
    Private mvarCostMultUnits As String
    Private mvarCostMultType() As GlobalDeclarations.optobjCostTypeEnum
    ''' <summary>
    ''' The type and value arrays are Nothing until sized, and mvarNumCostMults starts at 0. An
    ''' element read past the sized bound throws IndexOutOfRangeException.
    ''' </summary>
    Private mvarCostMultValue() As Single
    'TIME SERVICE FIELDS FOR COSTING
    Friend NumService As Integer 'Integer representing the number of times a piepline is serviced (taken out of service for flushing, inspection, etc.)
    Friend ServiceUnits As String 'Units of measure of the start and end time of service data (typically Seconds or Hours)
    Friend ServiceStart As Single 'Start time that the pipeline went out of service
    Friend ServiceEnd As Single 'End time that the pipeline went out of service
    Friend ZeroCostIfOptIsInitial As Integer 'Set to 1 if pipe is going to be kept for the optimized
    Friend NumThermalPipeSections As Integer ' Number of pipe sections in thermal case
    Friend TransientOutputType As Integer 'Data that tells the output type: summary or detailed - Pipe output level type: 0,1,2,3 = no, Summary, Detailed
    Friend NumTransientOutputSections As Integer
    ''' <summary>
    ''' This count starts at 0 and the user section array below is Nothing until sized. With zero
    ''' sections, the stated range 0 to NumTransientOutputSections-1 is empty.
    ''' </summary>
    Friend NumTransientOutputSectionsUser As Integer
    Friend WavespeedSolver As Single
    Friend BSolver As Single
    Friend SectioningChange As Boolean 'True if the number of sections has changed in this time increment
    ' Reference Pressure Data for Tab on Pipe Modifiction Form
    Friend ReferencePressureType As Integer '(Values - Not specified=-1, Absolute Pressure=0, Inlet pressure=1, Exit pressure=2, Interior pressure=3)
    ''' <summary>
    ''' ReferencePressureType above is an Integer and starts at 0. Its own mapping reads 0 as
    ''' Absolute Pressure, not Not specified (-1), so a pipe whose type was never set looks the same
    ''' as one set to absolute until -1 is written.
    ''' </summary>
    Friend ReferencePressure As Single
    Friend ReferencePressureUnits As String
    Friend ReferencePressureLocation As Integer
    Friend IncludeInSectioning As Boolean
    Friend SegmentLenghtDisplayType As Integer 'Used to toggle between maximum segment length and avg in the gridline
    Friend WSLabelIndex As Integer 'Used to store location of label on workspace
    Friend Selected As Boolean
    Friend UpstreamJctIndex As Integer
    Friend DownstreamJctIndex As Integer
    Friend SolutionStatus As Integer
    Friend OutputFlowPipe As Double 'Flow at the end of time increment
    Friend OutputFlowAccPipe As Double 'Accumulated flow 
    Friend OutputSolidMassFlowAcc As Double 'TRANSIENT
    Friend OutputSolidVolFlowAcc As Double 'TRANSIENT
    Friend WallTemperature As Single
    Friend WallTempUnits As String
    Private Volume As Single
    Private mvarPipeHeatFlux As Single
    Private mvarPipeHeatRate As Single
    Private mvarPipeHeatFluxWithConvection As Single 'Heat flux including conduction and convection effects
    Friend OverallHeatTransferCoefficientSolver As Single
    Friend PipeInWhichLeg As Integer
    Friend LegPositionIndex As Integer
    Friend OutputRPipe As Double
    Friend ScenarioName As String ' Should be more than sufficient to hold the name
    Friend OutputGridRow As Integer
    Friend OutputTransGridStartRow As Integer
    Friend mvarAddLossObj As PipeFittingLoss 'Additional losses object for pipes
    Friend SourcePipeNumber As Integer 'For pipes that trace, the pipenumber continuing what this pipe is tracing
    Friend WkspLinkPipeColor As System.Drawing.Color
    Friend SpecialConditionSolver As Integer
    Friend OutputFlowPipeSteady As Double 'Flow at the end of time increment in Steady State run if tranisents are run (otherwise equal to OutputFlowPipe
    Private InternalInsulationExists As Boolean


    'TRANSIENT ONLY VARIABLES FOR GRADIENT SEARCH COMPUTATION
    Friend IsGSCGoal As Boolean
    Friend IsGSCVariable As Boolean

    'TRANSIENT ONLY VARIABLE FOR FRICTION MODEL TYPE
    Private mvarPipeTransientFrictionModel As GlobalDeclarations.transientFrictionModelEnum

    'THERMAL HEAT RATE FOR SOLVER
    Friend HeatRateSolver As Double

    Private IsPipeUsingSlurry As Boolean

    'Heat transfer film coefficients 
    'Internal Inlet and Exit   
    Public Prandtl_Int_Inlet As Single
    Public Prandtl_Int_Outlet As Single
    Public Nusselt_Int_Inlet As Single
    Public Nusselt_Int_Outlet As Single
    'External Inlet and Exit
    Public Reynolds_Ext_Inlet As Single
    Public Reynolds_Ext_Outlet As Single

    Public Prandtl_Ext_Inlet As Single
    Public Prandtl_Ext_Outlet As Single
    Public Nusselt_Ext_Inlet As Single
    Public Nusselt_Ext_Outlet As Single
    Public Grashof_Ext_Inlet As Single
    Public Grashof_Ext_Outlet As Single

    'Variables for Gradient Search Computation
    Private mvarRecentOutputFlowPipe As Double
    Private mvarRecentPipePressureInlet As Double
    Private mvarRecentPipePressureOutlet As Double
    Private mvarRecentPipeTempInlet As Double
    Private mvarRecentPipeTempOutlet As Double

    'KBASE Variables
    Friend KbaseComponentType As Integer
    Friend IsKBasePipe As Boolean
    'Solver pipe sizes
    Friend SolverSize As String
    Friend SolverMaterialType As String
    Private mvarSolverIDFeet As Single
    Private mvarSolverIDFeetReduced As Single '(Child Pipe - after reducer)
    Private mvarSolverAreaSqFt As Single
    Private mvarSolverAreaSqFtReduced As Single
    'Rectangular pipe dimensions (may be square if Duct Width = Duct Height)
    Private mvarSolverDuctWidthFeet As Single
    Private mvarSolverDuctHeightFeet As Single
    'Rectangular pipe dimensions for converging (diverging) pipes only(in decreasing node direction). After diffuser 
    Private mvarSolverDuctWidthFeetReduced As Single
    Private mvarSolverDuctHeightFeetReduced As Single
    'OPTICAL variables
    Friend DesignFactorSolver As Single
    Friend epsSolver As Single
    Friend ScalingFactorSolver As Single
    Friend SolverCost As Double
    Friend SolverLbs_Mass As Single

    'Variables that point to a specific design variable in Optimization Module
    Friend DesignVariableNum As Integer  'Continuous design variable (if  a grg solver is used)
    Friend DesignVariableNum2 As Integer 'Explicitly used for rectangular ducts as they have two independent variables.  Can apply to other shapes.
    Friend RangeSetOffsetGA As Integer  'Discrete  option (a range offset value)
    Friend RangeSetOffsetGA2 As Integer 'Explicitly used for rectangular ducts as they have two independent variables.  Can apply to other shapes.
    Friend RectWidthOptimized As Boolean 'Pipe is optimized
    Friend RectHeightOptimized As Boolean 'Pipe is optimized
    'Storage for continuous variables for use when saving the intermediate optimizer results.
    Friend ContinuousDiaFt As Single
    Friend ContinuousWidthFt As Single
    Friend ContinuousHeightFt As Single
    'Storage for the number of discrete options associated with a given continuous option starting on the lower end  
    Friend DiaNumDiscreteFromCont As Integer
    Friend WidthNumDiscreteFromCont As Integer
    Friend HeightNumDiscreteFromCont As Integer
    'Constraint pointers
    Private mvarContinousConstraintStatus(,) As Integer 'Used to get the status of the constraint, e.g. to show delinquent constraints on the gradient monitor form
    Private mvarMaxNumConstParams As Integer 'Last const param index (0= None yet, 1 = Velocity,.... as of writing, all pipes have only one)

    Friend GSCDesignVariableDirty As Boolean 'True if design variable for a given pipe in the gradient-based optimization has been changed to something not in the range set, set FALSE when value is rounded
    Private mvarStoredDesignFactor As Single ' Used internally for optimization and subsequent Model Data updates
    Private mvarStoredRoughness As Single ' Used internally for optimization and subsequent Model Data updates
    Private mvarStoredScalingFactor As Single ' Used internally for optimization and subsequent Model Data updates
    Private mvarStoredInsulationThickness As Single ' Used internally for optimization and subsequent Model Data updates

    Private OriginalMaterial As String 'Used to initialize optimization problem
    Private OriginalSize As String 'Used to initialize optimization problem
    Private OriginalType As String 'Used to initialize optimization problem
    Friend OriginalTotalCost As Single 'Used to initialize optimization problem

    ''' <summary>
    ''' Integer fields like this start at 0. If 0 is also a valid index, a pipe never given an index
    ''' cannot be told apart from the first one.
    ''' </summary>
    Friend UniquePipeIndex As Integer  ' NOT cloning this for now
    Friend UPipeScale1 As Single
    Friend UPipeScale2 As Single
    Friend UPipeIndex1 As Integer
    Friend UPipeIndex2 As Integer


    Private mvarNumCostTypeAmounts As Integer
    Private mvarCostType() As Integer   '1-13
    ''' <summary>
    ''' The type, amount and description arrays are declared separately from their count. ReDim on
    ''' one does not resize the others.
    ''' </summary>
    Private mvarCostTypeAmount() As Double
    Private mvarCostTypeDBDesc() As String ' 1 - MaterialUnitCost - The unit cost of the material for this line.
    ' 2 - UserCostIDUC - A user entered unit cost for this line
    ' 3 - BasicLaborUC - A user entered unit cost for this line
    ' 4 - Add Cost, non-size related add line cost
    ' 5 - Add Costper size related add-loss cost per area or volumn
    ' 6 - per each related Add-loss cost
    ' etc. for other levels that expand on laton code.
    ' For levels 1,2,3 each is a unit cost, in $/Mass, $/Lbs, $/Area, $/Stratum, etc
    ' Levels 4-6, etc. are costs per each, dwg, stratum etc.
    ' Each of these acts on the pipe line size area, length costs or volume designated for each lower level.
    Private mvarNumAddLossCostTypeAmounts As Integer
    Private mvarAddLossCostType() As Integer   '1-13
    ''' <summary>
    ''' Like the line cost arrays above, these three are sized independently of
    ''' mvarNumAddLossCostTypeAmounts.
    ''' </summary>
    Private mvarAddLossCostTypeAmount() As Double
    Private mvarAddLossCostTypeDBDesc() As String

    ''' <summary>
    ''' The diameter and duct sizes here are Double, while the solver copies (mvarSolverIDFeet and
    ''' the duct fields above) are Single. A value passed between them keeps only about seven
    ''' significant digits.
    ''' </summary>
    Private mvarIDFeet As Double
    Private mvarDuctWidthFeet As Double
    Private mvarDuctHeightFeet As Double
    Private mvarLengthTotal As Single
    Private mvarLengthTotalFeet As Single
    Private mvarArea As Single 'Used only in Transient Solver 
    Private mvarBeginElevationFeet As Single
    Private mvarLengthSegmentLengthFeet() As Single
    Private mvarLengthSegmentEndElevFeet() As Single

    Private mvarLbs_Mass As Single 'This should be the saved mass

    'Fluid Properties
    Friend FluidGroup As Integer
    Friend FluidSpecificHeat As Single
    Friend FluidThermalConductivity As Single
    ''' <summary>
    ''' A roughness of 0.05 mm is held here as about 0.000164 ft (0.05 / 304.8).
    ''' </summary>
    Private mvareps As Single 'Pipe Wall Rougness in Feet
    ''' <summary>
    ''' In these units, a viscosity of 1 cP (0.001 kg/m-s) is 0.0003048 kg/ft-s.
    ''' </summary>
    Private mvarmu As Single 'Fluid viscosity in KG/FT-SEC
    ''' <summary>
    ''' In these units, a density of 1000 kg/m^3 is about 28.32 kg/ft^3, since one cubic foot is
    ''' 0.0283168 m^3.
    ''' </summary>
    Private mvarrho As Single 'Pipe Fluid Density KG/Ft^3
    Private mvarbulkMod As Single


    'THERMAL PARAMETERS FOR CONVECTION CAPABILITY
    Private mvarCoil_D_Ratio As Single
    Private mvarAmbientConvectionCoef As Single
    Private mvarInternalConvectionCoefUser As Single
    ' PHYSICAL CONSTANTS SET FROM GLOBALS on Init 
    Private mvarAmbientTemperatureDegR As Single
    Private mvarvpInlet As Single
    Private mvarvpOutlet As Single

    Private mvarPipeTempInlet As Double ' Initial Inlet Temperature
    Private mvarPipeTempOutlet As Double ' Initial Exit Temperature
    Private mvarPipePressureInlet As Double ' Initial Inlet Pressure
    Private mvarPipePressureOutlet As Double ' Initial Exit Pressure
    Private mvarHTSections As Integer

    'SOLVER ROUGHNESS
    Private mvarSolverRoughnessDB As String
    Private mvarSolverRoughnessType As Integer
    Private mvarSolverRoughness As Single
    Private mvarSolverRoughnessUnits As String 'Internally saved as Feet
    Friend OutputSTPDensity As Single
    Friend OutputNormalDensity As Single

    Private mvarPipeTempInletStatic As Double
    Private mvarPipeTempOutletStatic As Double

    'VARS FOR ROUT AND PARALLEL PIPES
    Friend PipeOrientation As GlobalDeclarations.pipeorientationEnum
    Friend PipeSineValue As Single 'Saved sine of angle of pipe, used for baro pressure correction
    Friend PipeCosineValue As Single
    Friend PipeAngle As Single

    'VARIABLES FOR TABBED MODIFICATION DIALOG (FORM1)
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As DynamicArray

    'NUMBER OF POPUP LINES IN MODIFICATION COST FORM
    Friend NumPopUpLines As Integer
    Private ListItemData() As Integer
    Private LoadFlag As Boolean

    'ERROR TRACKING
    Private mvarErrorString As String
    Private mvarErrorArray() As String
    Private mvarNumErrorArray As Integer
    Friend ThisIsATempObj As Boolean

    ' USED ONLY BY SPIDER - HOLDS KBASE CCP_ID
    Friend SPID As String
    Friend SPRepIndex As Integer
    Friend SPRepID As String
    Friend SPDrawingID As String
    'Variables to track if pipe is physicall overlapping or crossing other pipes
    'Cannot name collide pipes must be SP_...
    Friend SPReplacedByPipeNumber As Integer ' For scenario with overlap pipe1 with pipe2
    Friend SPFlowDir As Integer
    Friend SPZeroLength As Boolean
    Private mvarSP_X() As Single 'X coordinates of Lump Points within the pipe used by Spider
    Private mvarSP_Y() As Single   'Y coordinates of Lump Points within the pipe used by Spider

    'Variables that save Lump Report data from KBase named LR_<source> 
    'Pipe LR is for use in replacing a pipe.  
    Friend LumpSourcePipeTag As Integer 'LR_PIPE.CCP_SP_TYPE   0=None,;  1 = FAFNIR;  2= SPIDER; ....
    ''' <summary>
    ''' This tag and LumpSourcePipeTag above both start at the Integer default of 0, which both
    ''' mappings read as None.
    ''' </summary>
    Friend LumpSourceJctTag As Integer 'LR_JCT.CCP_SP_TYPE   0=None,;  1 = FAFNIR;  2= SPIDER; ....')

    'vertex propery
    Private mvarLengthTotalMeters As Single

    '----------- Smoothened slurry model ------------

    Friend IDMeters As Single
    Friend epsMeters As Single
    Friend cosh60d50D As Single
    Friend cosh60d85D As Single
    Friend sigma As Single
    Friend Mwac As Single
    Friend SolidsDensityRatioFunction As Single

    ''' <summary>
    ''' For Vm = 3 m/s in D = 0.5 m with g = 9.81 m/s^2, sqrt(gD) is about 2.215, giving about
    ''' 1.354.
    ''' </summary>
    Friend SLROutput_im As Single 'Vm/sqrt(gD)
    ''' <summary>
    ''' For qs = 0.02 and qm = 0.1 in the same flow units, jm = 0.2. The units cancel, so the result
    ''' is the same in any consistent flow unit.
    ''' </summary>
    Friend SLROutput_jm As Single 'Total slurry flow jm=qs/qm
    Friend SLROutput_if As Single 'Fluid flow ration V/sqrt(gD)
    Friend SLROutput_fw As Single 'Darcy Friction factor wall
    Friend SLROutput_fm As Single 'Darcy Friction factor mixture
    Friend SLROutput_Sm As Single 'Specific gravity mixture
    Friend SLROutput_Sf As Single 'Specific gravity fluid 
    Friend SLROutput_Ss As Single 'Specific gravity solid 
    Friend SLROutput_imif_SmSf As Single 'Dimensionless term
    Friend SLROutput_V50 As Single 'Deposition velocity for d=50D
    Friend SLROutput_Vt50 As Single 'Darcy Weisbach equivalent velocity for d=50D
    Friend SLROutput_Vt85 As Single 'Darcy Weisbach equivalent velocity for d=85D
    Friend SLROutput_M As Single 'Dimensionless term
    Friend SLROutput_d50 As Single 'Dimensionless particle size for d=50D
    Friend SLROutput_d85 As Single 'dimensionless particle size for d=85D
    Friend SLROutput_Cd50 As Single 'Drag coefficient for d=50D
    Friend SLROutput_Cd85 As Single 'Drag coefficient for d=85D
    Friend SLROutput_Vsm50 As Single 'Settling velocity for d=50 Derived from Nomograph
    Friend SLROutput_Vsm85 As Single 'Settling velocity for d=85 Derived from Nomograph
    Friend SLROutput_Rew As Single 'Wall Reynolds number 
    Friend SLROutput_Cvd As Single 'Dimenstionless term
    Friend SLROutput_ImMin As Single 'Minimum transport velocity
    Friend SLROutput_JmStandard As Single 'Slurry flow concentration from Newitt et al plot
    Friend SLROutput_VsmNomograph As Single 'Settling velocity from Newitt Nomograph 
    Friend SLROutput_Vm As Single 'Mixture velocity = total velocity
    ''' <summary>
    ''' When Vm equals V2 the ratio is 1 and the angle is 45 degrees. As V2 falls toward zero with
    ''' Vm fixed, the angle approaches 90 degrees.
    ''' </summary>
    Friend SLROutput_BetaAngle As Single 'Angle = tan-1(Vm/V2)
    Friend SLROutput_V1 As Single 'Velocity V1
    Friend SLROutput_V2 As Single 'Velocity V2
    Friend SLROutput_C1 As Single 'Solid concentration V1
    Friend SLROutput_C2 As Single 'Solid concentration V2
    Friend SLROutput_X_Fines As Single 'Fines fraction
    Friend SLROutput_X_Pseudohomogenous As Single 'Psedo-homogeneous fraction
    Friend SLROutput_X_Heterogenous As Single 'Heterogeneous fraction
    Friend SLROutput_X_FullyStratified As Single 'Fully-stratified fraction
    Friend SLROutput_d_50PseudoHomogeneous As Single 'Boundary d50 value between psedo-homogeneous flow and stratified flow
    Friend SLROutput_d_50Heterogenous As Single 'Boundary d50 particle size value between heterogeneous flow and stratified flow
    Friend SLROutput_d_50FullyStratified As Single 'Boundary d50 particle size value between heterogeneous flow and fully-stratified flow
    Friend SLROutput_d_FullyStratified As Single 'Boundary d85 particle size value between heterogeneous flow and fully-stratified flow
    Friend SLROutput_i_Fines As Single 'Pressure-drop ratio for fines
    Friend SLROutput_i_PseudoHomogeneous As Single 'Pressure-drop ratio for psedo-homogeneous flow
    Friend SLROutput_i_Heterogeneous As Single 'Pressure-drop ratio for heterogeneous flow
    Friend SLROutput_i_FullyStratified As Single 'Pressure-drop ratio for fully-stratified flow
    Friend SLROutput_j_Fines As Single 'Solid flowrate ratio for fines
    Friend SLROutput_j_PseudoHomogeneous As Single 'Solid flowrate ratio for psedo-homogeneous flow
    Friend SLROutput_j_Heterogeneous As Single 'Solid flowrate ratio for heteregeneous flow
    Friend SLROutput_j_FullyStratified As Single 'Solid flowrate ratio for fully-stratified flow
    Friend SLROutput_dPm_Fines As Single 'Mixture pressure drop for fines
    Friend SLROutput_dPm_PseudoHomogeneous As Single 'Mixture pressure drop for psedo-homogeneous flow
    Friend SLROutput_dPm_Heterogeneous As Single 'Mixture pressure drop for heteregeneous flow
    Friend SLROutput_dPm_FullyStratified As Single 'Mixture pressure drop for fully-stratified flow
    Friend SLROutput_V50_Heterogeneous As Single 'Deposition velocity for heterogeneous flow at d = 50D
    Friend SLROutput_V50_FullyStratified As Single 'Deposition velocity for fully-stratified flow at d = 50D
    Friend SLROutput_Vsm_Heterogenous As Single 'Settling velocity for heterogeneous flow
    Friend SLROutput_Vsm_FullyStratified As Single 'Settling velocity for fully-stratified flow
    Friend SLROutput_C_CA As Single 'Concentration CA
    Friend SLROutput_C_CA95 As Single 'Concentration CA95
    Friend SLROutput_HomogeneousCv As Single 'Volumetric concentration of homegeneous pseudo slurry
    Friend SLROutput_HomogeneousDensity As Single 'Density of homogeneous pseudo slurry
    Friend SLROutput_HomogeneousViscosity As Single 'Viscosity of homogeneous pseudo slurry
    Friend SLROutput_HomogeneousFriction As Single 'Darcy friction factor of homogeneous pseudo slurry
    Friend SLROutput_Homogeneousi As Single 'Hydraulic gradeint for homogeneous pseudo slurry
    Friend SLROutput_HeterogeneousCv As Single 'Volumetric concentration of bottom layer for heterogeneous slurry
    Friend SLROutput_Heterogeneousi As Single  'Hydraulic gradeint for heterogeneous slurry with bed load
    Friend SLROutput_d95 As Single 'd95 of the solids from Newitt et al 1961
    Friend SLROutput_tau As Single
    Friend SLROutput_Hedstrom As Single 'Thom's friction coefficient
    Friend SLROutput_A_DblPrime As Single 'Factor a'' for friction correction
    Friend SLROutput_B_DblPrime As Single 'Factor b'' for friction correction
    Friend SLROutput_C_DblPrime As Single 'Factor c'' for friction correction

    Friend TransWarnFlag_DepositionVelocityViolated As Boolean 'Closure warning when deposition velocity is violated
    Friend TransWarnFlag_DepositionVelocityViolatedVsmValue As Single 'Vsm value when deposition velocity is violated
    Friend TransWarnFlag_DepositionVelocityViolatedVmValue As Single 'Vm value when the deposition velocity is violated
    Friend TransWarnFlag_DepositionVelocityViolatedTime As Single 'Warning time (s) when deposition velocity is violated
    Friend NSLResistanceData As RawDataSet

    ''' <summary>
    ''' Saved copies exist only for the outputs from im through C2. The regime fractions, deposition
    ''' and homogeneous/heterogeneous outputs further up have no Save counterpart here.
    ''' </summary>
    Private SaveSLROutput_im As Single 'Vm/sqrt(gD)
    Private SaveSLROutput_jm As Single 'Total slurry flow jm=qs/qm
    Private SaveSLROutput_if As Single 'Fluid flow ration V/sqrt(gD)
    Private SaveSLROutput_fw As Single 'Darcy Friction factor wall
    Private SaveSLROutput_fm As Single 'Darcy Friction factor mixture
    Private SaveSLROutput_Sm As Single 'Specific gravity mixture
    Private SaveSLROutput_Sf As Single 'Specific gravity fluid 
    Private SaveSLROutput_Ss As Single 'Specific gravity solid 
    Private SaveSLROutput_imif_SmSf As Single 'Dimensionless term
    Private SaveSLROutput_V50 As Single 'Deposition velocity for d=50D
    Private SaveSLROutput_Vt50 As Single 'Darcy Weisbach equivalent velocity for d=50D
    Private SaveSLROutput_Vt85 As Single 'Darcy Weisbach equivalent velocity for d=85D
    Private SaveSLROutput_M As Single 'Dimensionless term
    Private SaveSLROutput_d50 As Single 'Dimensionless particle size for d=50D
    Private SaveSLROutput_d85 As Single 'dimensionless particle size for d=85D
    Private SaveSLROutput_Cd50 As Single 'Drag coefficient for d=50D
    Private SaveSLROutput_Cd85 As Single 'Drag coefficient for d=85D
    Private SaveSLROutput_Vsm50 As Single 'Settling velocity for d=50 Derived from Nomograph
    Private SaveSLROutput_Vsm85 As Single 'Settling velocity for d=85 Derived from Nomograph
    Private SaveSLROutput_Rew As Single 'Wall Reynolds number 
    Private SaveSLROutput_Cvd As Single 'Dimenstionless term
    Private SaveSLROutput_ImMin As Single 'Minimum transport velocity
    Private SaveSLROutput_JmStandard As Single 'Slurry flow concentration from Newitt et al plot
    Private SaveSLROutput_VsmNomograph As Single 'Settling velocity from Newitt Nomograph 
    Private SaveSLROutput_Vm As Single 'Mixture velocity = total velocity
    Private SaveSLROutput_BetaAngle As Single 'Angle = tan-1(Vm/V2)
    Private SaveSLROutput_V1 As Single 'Velocity V1
    Private SaveSLROutput_V2 As Single 'Velocity V2
    Private SaveSLROutput_C1 As Single 'Solid concentration V1
    Private SaveSLROutput_C2 As Single 'Solid concentration V2

    ''' <summary>
    ''' Starts False, so a pipe is treated as not supporting partial filling until this is set.
    ''' </summary>
    Friend SupportsPartiallyFull As Boolean

    Friend PreviousFfactor As Single
    Friend PreviousKCorrection As Single
    Friend PreviousFlow As Single
    Friend RelativeRoughness As Single

    Friend ReynoldsConstant As Single
    Friend TransLaminar_MassFlow As Single
    Friend TransTurbulent_MassFlow As Single
    'Calculation Method Constants 
    Friend SwameeConstant_A As Single
    Friend SwameeConstant_B As Single
    Friend SwameeConstant_C As Single
    Friend HaalandConstant_A As Single
    Friend HaalandConstant_B As Single
    Friend HaalandConstant_C As Single
    Friend ColebrookConstant_A As Single
    Friend ColebrookConstant_B As Single
    Friend ColebrookConstant_C As Single
    Friend Colebrook_Trans_Intercept As Single
    Friend Colebrook_Trans_Slope As Single
    'FOR SAVING P&ID DATA 
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    ''' <summary>
    ''' Elements of a freshly ReDim'd Integer array are 0, which this mapping reads as no-value. A
    ''' ReDim without Preserve therefore resets every status to no-value.
    ''' </summary>
    Private mvarPropDefStatus() As Integer ' 0=no-value; 1= value-from-list;  2 = user entered value; 3= keyword from parent level
    ''' <summary>
    ''' This Dictionary is Nothing until created with New, and it throws KeyNotFoundException when
    ''' an absent key is read by index. TryGetValue avoids that.
    ''' </summary>
    Private mvarSpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)

End Class
