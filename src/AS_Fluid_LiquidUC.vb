#Region "Imports"
Imports CodeBase.FluidPack
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraDialogs
Imports C1.Win.C1FlexGrid.Classic

#End Region ' Imports

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' The fields in this region are written by the Windows Forms designer, as the
    ''' DesignerGenerated attribute marks, and hand edits here can be replaced when the designer
    ''' saves the layout again. ToolTip1 has no WithEvents, so no Handles clause can bind to its
    ''' events.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents OPT_Database_RENVEVIAStandard As System.Windows.Forms.RadioButton
    Public WithEvents CHK_SlurryViscosityOverride As System.Windows.Forms.CheckBox
    Public WithEvents CMB_SlurryDensityUnits As AFTUnitComboBox
    Public WithEvents CMB_SlurryViscosityUnits As AFTUnitComboBox
    Public WithEvents TXT_PureFluidViscosity As System.Windows.Forms.TextBox
    Public WithEvents TXT_PureFluidDensity As System.Windows.Forms.TextBox
    Public WithEvents TXT_PureFluidVP As System.Windows.Forms.TextBox
    Public WithEvents CMB_SlurryVPUnits As AFTUnitComboBox
    Public WithEvents TXT_SlurryViscosity As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurryDensity As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurryVP As System.Windows.Forms.TextBox
    Public WithEvents BTN_CalcSlurryProps As System.Windows.Forms.Button
    Public WithEvents CMB_SlurryConcType As AFTComboBox
    Public WithEvents CMB_SolidConcentrationUnits As AFTUnitComboBox
    Public WithEvents TXT_SolidAmount As System.Windows.Forms.TextBox
    Public WithEvents LBL_Mus As System.Windows.Forms.Label
    Public WithEvents LBL_SlurryViscModel As System.Windows.Forms.Label
    Public WithEvents LBL_SlurryAlias As System.Windows.Forms.Label
    Public WithEvents LBL_SlurryViscosity As System.Windows.Forms.Label
    Public WithEvents LBL_SlurryDensity As System.Windows.Forms.Label
    Public WithEvents LBL_SlurryVaporPressure As System.Windows.Forms.Label
    Public WithEvents LBL_SlurryHeaderFluid As System.Windows.Forms.Label
    Public WithEvents LBL_SlurryHeaderSlurry As System.Windows.Forms.Label
    Public WithEvents LBL_SolidAmount As System.Windows.Forms.Label
    Public WithEvents LBL_ConcType As System.Windows.Forms.Label
    Public WithEvents FRM_SlurryProps As System.Windows.Forms.GroupBox
    Public WithEvents OPT_TermVelParam_K As System.Windows.Forms.RadioButton
    Public WithEvents OPT_TermVelParam_Xi As System.Windows.Forms.RadioButton
    Public WithEvents TXT_SolidTermVelParam As System.Windows.Forms.TextBox
    Public WithEvents CHK_SolidTermVelParamOverride As System.Windows.Forms.CheckBox
    Public WithEvents FRM_TermVelParam As System.Windows.Forms.GroupBox
    Public WithEvents TXT_SolidM As System.Windows.Forms.TextBox
    Public WithEvents CHK_SolidMOverride As System.Windows.Forms.CheckBox
    Public WithEvents BTN_SlurryCalcM As System.Windows.Forms.Button
    Public WithEvents OPT_SolidMCalc_User As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SolidMCalc_Calculated As System.Windows.Forms.RadioButton
    Public WithEvents FRM_MExponent As System.Windows.Forms.GroupBox
    Public WithEvents CMB_SolidD85Units As AFTUnitComboBox
    Public WithEvents CHK_SolidD85Override As System.Windows.Forms.CheckBox
    Public WithEvents CHK_SolidD50Override As System.Windows.Forms.CheckBox
    Public WithEvents CHK_SolidDensityOverride As System.Windows.Forms.CheckBox
    Public WithEvents TXT_SolidD85 As System.Windows.Forms.TextBox
    Public WithEvents CMB_SolidD50Units As AFTUnitComboBox
    Public WithEvents TXT_SolidD50 As System.Windows.Forms.TextBox
    Public WithEvents CMB_SolidDensityUnits As AFTUnitComboBox
    Public WithEvents TXT_SolidDensity As System.Windows.Forms.TextBox
    Public WithEvents CMB_SolidName As AFTComboBox
    Public WithEvents OPT_SolidSource_User As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SolidSource_Database As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SolidSource_NoSolids As System.Windows.Forms.RadioButton
    Public WithEvents LBL_SolidD50 As System.Windows.Forms.Label
    Public WithEvents LBL_SolidProps As System.Windows.Forms.Label
    Public WithEvents LBL_SolidD85 As System.Windows.Forms.Label
    Public WithEvents LBL_SolidDensity As System.Windows.Forms.Label
    Public WithEvents FRM_SolidProps As System.Windows.Forms.GroupBox
    Public WithEvents CMB_SimpleTemperatureUnits As AFTUnitComboBox
    Public WithEvents TXT_SimpleTemperature As System.Windows.Forms.TextBox
    Public WithEvents LBL_SimpleTempRange As System.Windows.Forms.Label
    Public WithEvents cmData As ContextMenuStrip
    Public WithEvents mFluidData As ToolStripMenuItem
    Public WithEvents mViscosityModelData As ToolStripMenuItem
    Public WithEvents mSystemData As ToolStripMenuItem
    Public WithEvents mSlurryData As ToolStripMenuItem
    Public WithEvents mAllData As ToolStripMenuItem
    Public WithEvents BTN_EnterScaledData As Button
    Public WithEvents FRM_NSLConstantCalculation As Panel
    Public WithEvents BTN_NSLConstantCalculation As Button
    Public WithEvents OPT_NSLConstantCalculation_Rheological As RadioButton
    Public WithEvents OPT_NSLConstantCalculation_User As RadioButton
    Public WithEvents CMB_VSMCalcMethod As AFTComboBox
    Public WithEvents ToolStripSeparator1 As ToolStripSeparator
    Public WithEvents FRM_Nonnewtonian As Panel
    Public WithEvents LBL_PlasticViscosity As Label
    Public WithEvents OPT_PAmbientTable As RadioButton
    Public WithEvents OPT_SubZeroDensity As RadioButton
    Public WithEvents OPT_ConstantAmbientPressure As RadioButton
    Public WithEvents FRM_NSLFittings As GroupBox
    Public WithEvents OPT_Fittings_None As RadioButton
    Public WithEvents OPT_Fittings_FrictionRatio As RadioButton
    Public WithEvents OPT_Fittings_EqLen As RadioButton
    ''' <summary>
    ''' This is a RichTextBox, so its text can carry formatting, unlike the plain TextBox warning on
    ''' the next line.
    ''' </summary>
    Public WithEvents TXT_ATKFWarning As RichTextBox
    Public WithEvents TXT_NewtonianOnlyWarning As TextBox
    Public WithEvents FRM_NonNewtonianJctsApply As GroupBox
    Public WithEvents LST_NonNewtonianJctApply As AFTCheckedListBox
    Public WithEvents BTN_NonNewtonianJctsAll As Button
    Public WithEvents BTN_NonNewtonianAppDefault As Button
    Public WithEvents BTN_NonNewtonianJctsNone As Button
    Public WithEvents CHK_ATKFInTurbulent As CheckBox
    Public WithEvents CHK_SolidBulkModulusOverride As CheckBox
    Public WithEvents CMB_SolidBulkModulusUnits As AFTUnitComboBox
    Public WithEvents TXT_SolidBulkModulus As TextBox
    Public WithEvents LBL_SolidBulkModulus As Label
    Public WithEvents CMB_SlurryBulkModulusUnits As AFTUnitComboBox
    Public WithEvents TXT_PureFluidBulkModulus As TextBox
    Public WithEvents TXT_SlurryBulkModulus As TextBox
    Public WithEvents LBL_SlurryBulkModulus As Label
    Public WithEvents TXT_SlurryBulkModulusAdv As TextBox
    Public WithEvents BTN_SetAsDefault As Button
    Public WithEvents BTN_UserDefault As Button
    Public WithEvents OPT_Database_RefProp As RadioButton
    Public WithEvents TXT_SlurryThermCondAdv As TextBox
    Public WithEvents TXT_SlurrySpecificHeatAdv As TextBox
    Public WithEvents CHK_ATKFImproved As CheckBox
    Public WithEvents BTN_SameAsParent As AFTButtonSplit
    Public WithEvents PNL_Fluid As Panel
    Public WithEvents PNL_HiddenControls As Panel
    Public WithEvents PNL_SlurryModes As Panel
    Public WithEvents PNL_Buttons As Panel
    Public WithEvents PNL_CurrentFluids As Panel
    Public WithEvents CMB_ViscModelUnits_HB As AFTUnitComboBox
    Public WithEvents TXT_ViscModelValue_HB As TextBox
    Public WithEvents LBL_ViscModelValue_HB As Label
    Public WithEvents Label3 As Label
    Public WithEvents Label6 As Label
    Public WithEvents LBL_SSLNoUserSpecifiedReason As Label
    Public WithEvents OPT_Database_UserLib As RadioButton
    Public WithEvents CMB_SolidD100Units As AFTUnitComboBox
    Public WithEvents CHK_SolidD100Override As CheckBox
    Public WithEvents TXT_SolidD100 As TextBox
    Public WithEvents LBL_SolidD100 As Label
    Public WithEvents CHK_UseMeshData As CheckBox
    Friend WithEvents LBL_SizeMeshType As Label
#End Region

#Region "Variables"
    ''' <summary>
    ''' This stays Nothing until an instance is assigned.
    ''' </summary>
    Private lvwColumnSorter As CommonSort.ListViewColumnSorter

    'Presentation Variables 
    Private SaveSystemData As ComponentData.SystemProperties 'Used to restore system data if the form is cancelled
    ''' <summary>
    ''' Dim at class level declares Private fields here. All three Booleans start False and stay
    ''' False until code in this class sets them.
    ''' </summary>
    Dim CloseFormFlag, LoadFlag, DoNotChangeSelection As Boolean 'See form load

    ''' <summary>
    ''' This stays Nothing until a fluid is assigned, so any member access before then throws.
    ''' </summary>
    Private CurrentFluidObj As Fluid 'Class which holds aspects of the current fluid selection (temporary)
    Private LocalPipeObj As Pipe_Cls    '/// Local Pipe object, default to Nothing
    ''' <summary>
    ''' Integer fields start at 0, so the control begins in the not-new state until something sets
    ''' -1.
    ''' </summary>
    Private FluidFlag As Integer   'Set to -1 if a new fluid is being defined and 0 otherwise

    ''' <summary>
    ''' This starts False and stays False until this class sets it.
    ''' </summary>
    Private Loaded As Boolean 'Flags when the form is loaded the first time

    ''' <summary>
    ''' Each name in this declaration carries its own parentheses, so both are String arrays. They
    ''' stay Nothing until a ReDim or an assignment, and UBound or a For Each over either one before
    ''' then throws.
    ''' </summary>
    Private TempCPFluidname(), TempCPFluidnameAlias() As String 'Temporary variables used to manipulate the Chempak fluid names
    ''' <summary>
    ''' This starts at 0 until the count is stored.
    ''' </summary>
    Private NumFluidAlias As Integer 'Number of different fluids in the database
    ''' <summary>
    ''' This array is Nothing until assigned, so any loop or UBound over it must run only after it
    ''' has been filled.
    ''' </summary>
    Private DemoChempakFluids() As String

    ''' <summary>
    ''' This holds 0 until the first choice is stored, so an undo before that point restores
    ''' whatever option the value 0 selects.
    ''' </summary>
    Private LastDatabaseChoice As Integer       'Used to undo database selection if not approved

    ''' <summary>
    ''' This starts False, so the first check sees the not-initialized state.
    ''' </summary>
    Private ChempakInitializedFlag As Boolean   'Tells the form when to initialize the chempak dll
    Private mvarFormUsageType As Integer ' TEMPORARY VBDOTNET CONVERSION SWITCH
    ''' <summary>
    ''' Until it is assigned, this holds the zero-valued member of formmodeEnum.
    ''' </summary>
    Private FormDisplayMode As formmodeEnum   'Specifies the mode of the form (Full,Simplified) etc...

    ''' <summary>
    ''' Integer fields start at 0, and 0 is also a valid first index, so an index that was never
    ''' assigned cannot be told apart from one that points at the first fluid object.
    ''' </summary>
    Private PipeFluidObjectIndex As Integer 'The index of the pipe's fluid object which is currently being shown in PulpDataUC
    ''' <summary>
    ''' This also starts at 0 like the field above, so a comparison between the two means something
    ''' only after both have been assigned.
    ''' </summary>
    Private PipeFluidObjectIndexOriginal As Integer 'The value of the SiteDisplayed variable created during construction of the form
    ''' <summary>
    ''' Both values default to 0, so an unset range reads as 0 to 0 rather than as no range. Single
    ''' keeps only about seven significant digits, so compare these with a tolerance after a unit
    ''' conversion.
    ''' </summary>
    Private TempMaxTemperature, TempMinTemperature As Single 'Temperature range for constant temperature fluids (if any)
    ''' <summary>
    ''' This is Friend, so code elsewhere in the assembly can read it. It reads False until this
    ''' class sets it.
    ''' </summary>
    Friend Cancelled As Boolean
    Private HeatTransferPropertiesChanged As Boolean

    ''' <summary>
    ''' This is Friend and starts at 0 until assigned.
    ''' </summary>
    Friend LocalSlurryMRawDataUsed As Integer
    ''' <summary>
    ''' String fields start as Nothing. Concatenation with &amp; treats Nothing as empty, but a
    ''' member call such as Length on it throws.
    ''' </summary>
    Private TempD50D85Units As String

    '/// Local slurry M exponent raw data is stored here
    Private mvarLocalSlurryMRawData As RawDataSet
    '/// Local rheological raw data is stored here (currently used in NSL->Ross calculations)
    Private mvarLocalRheologicalData As RawDataSet
    '/// Local (nonNewt) slurry visc model constants (for UI)
    Friend LocalNSLConstant0 As Single
    ''' <summary>
    ''' Each of these Single constants starts at 0 until something assigns it.
    ''' </summary>
    Friend LocalNSLConstant1 As Single
    Friend LocalNSLConstant2 As Single
    '/// Local (nonNewt) slurry visc model slope (for UI)
    Friend LocalNSLSlope As Single
    '/// Local (nonNewt) slurry visc model functional type (for UI)
    Friend LocalNSLCurveType As viscModelConsts
    ''' <summary>
    ''' This starts at 0 until a context is assigned.
    ''' </summary>
    Private HelpContextID As Integer
    ''' <summary>
    ''' This starts at 0 until a raw data type is stored.
    ''' </summary>
    Friend LocalNSLRawDataType As Integer
    '/// Local raw pressure as a function of temperature table data
    Private mvarLocalPAmbientTable As RawDataSet

    ''' <summary>
    ''' This array is Nothing until assigned, so reading it before then throws rather than giving an
    ''' empty list.
    ''' </summary>
    Private InitialFluids() As Fluid

    '/// Global flag to indicate the UC should be opened in edit mode

#End Region 'Variables

#Region "Properties"

    '/// FluidData Object
    Friend FluidData As AnalysisSetup.FluidPropertiesData

#End Region ' Properties

End Class
