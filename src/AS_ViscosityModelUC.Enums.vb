Option Strict Off
Option Explicit On

' AS_ViscosityModelUC: the option numbers, enums and small members its pieces use.
Partial Friend Class AS_ViscosityModelUC

    ' Indexes of ParameterData.PreferredUnits (unit families) the limits are shown in.
    Friend Class UnitsDisplayedEnum_Constructor
        Friend Enum UnitsDisplayedEnum
            PressurePreferredUnits = 6
            TemperaturePreferredUnits = 7
        End Enum
    End Class

    ' What GetOption returns for a frame: no option checked, or the second option (Selection1).
    Private Enum ControlOptions
        SelectionError = -2
        NoSelection = -1
        Selection0 = 0
        Selection1 = 1
    End Enum

    ' NSL fitting model numbers of CurveFit_Form.ShowNSLData.
    Private Enum NSLDataEnum
        PowerLaw = 0
        Bingham = 1
        HerschelBulkley = 2
    End Enum

    ' Where the panel is used: for the system, for a pipe's own fluid, or for the scale-up dialogs.
    Private Enum formUsage
        formusageSystem = 0
        formusagePipe = 2
        formusageGueria = 3
        formusageDVI = 4
    End Enum

    ' Solid source options of the slurry (FRM_SolidProps, in tab order).
    Private Enum slrSolidsEnum
        Slurry_No_Solids_Calculated = 0
        Slurry_User_Solids = 1
        Slurry_Database_Solids = 2
    End Enum

    ' Independent variable of a custom fluid (Fluid.IndependentVariableType).
    Private Enum IndependentVariables
        Temperature_ = 0
        Volume_ = 1
        BrineStrength_ = 2
    End Enum

    ' SystemData.VariableProperties: constant, or variable along the pipes.
    Private Enum ViscositVar
        Constant = 0
        VariableProperties = 1
    End Enum

    ' Property numbers of the Chempak P-T call (SolveMod.ChempakConstants); the vapor pressure is
    ' the saturation pressure call.
    Private Enum eChempakProperty
        CP_VaporPressure = SolveMod.ChempakConstants.CP_PRESSURE
        CP_Density = SolveMod.ChempakConstants.CP_DENSITY
        CP_Viscosity = SolveMod.ChempakConstants.CP_VISCOSITY
        CP_BulkModulus = SolveMod.ChempakConstants.CP_BULKMODULUS
    End Enum

    ' Special lookups of the Chempak temperature call: 1 the upper limit of the liquid (or gas), 2
    ' the lower limit.
    Private Enum ChempakPhaseIndicies
        liquidPhase = 1
        gasPhase = 1
        solidPhase = 2
    End Enum

    ' Override flags of the slurry solids (Fluid.OverrideViscosity ...).
    Friend Class Turbo_Common
        Friend Enum flagEnum
            noflag = 0
            flag = 1
        End Enum
    End Class

    Private Const QUOTE As String = """"
    Private fTerminateCalled As Boolean

    ' The project fluid shown: the one selected in the fluid tree (1-based), else the first.
    Private ReadOnly Property CFS_CurrentFluidNum As Integer
        Get
            If TVW_ProjectFluids.SelectedNode Is Nothing OrElse TVW_ProjectFluids.SelectedNode.Parent IsNot Nothing Then Return 1
            Return TVW_ProjectFluids.SelectedNode.Index + 1
        End Get
    End Property


    ' Property sources as GetFluidTypeFromForm returns them (FluidData.FluidDatabases numbers).
    Private Const CHEMPAK_COMPUTED As Integer = 2, CHEMPAK_DATABASE As Integer = 3, ASME_DATABASE As Integer = 4
    Private Const NIST_REFPROP As Integer = 6, LDB_DATABASE As Integer = 7
    ' GlobalDeclarations.ChempakStatus once Chempak is running.
    Private Enum ChempakStatuses
        NotActivated = 0
        Activated = 1
    End Enum
    ' SystemData.HeatXferAvailable when the fluid offers no heat transfer.
    Private Enum HeatXferSetting
        setHeatXferNA = 0
    End Enum
    ' Which way a table moves between its data and its grid.
    Private Enum eGridDataDirection
        FromGrid = 0
        ToGrid = 1
    End Enum
End Class
