Option Strict Off
Option Explicit On

' AS_SSLSolidsSlurryDefUC: the fluid type numbers, option values and size-grid helpers its
' pieces use.
Partial Friend Class AS_SSLSolidsSlurryDefUC

    ' Fluid types (FluidTypeEnum numbers, as GetFluidTypeFromForm returns them).
    Private Const FluidType_Database As Integer = FluidTypeEnum.Unspecified, FluidType_AFTFluid As Integer = FluidTypeEnum.AFTStandard
    Private Const FluidType_ChempakFluid As Integer = FluidTypeEnum.FLUID_TYPE_CHEMPAK, FluidType_ChempakMixedFluid As Integer = FluidTypeEnum.fluidtypeChempakMixture
    Private Const FluidType_Steam As Integer = FluidTypeEnum.FLUID_TYPE_ASME, FluidType_Bayer_Liquor As Integer = FluidTypeEnum.BayerLiquorFluid
    Private Const FluidType_RefPropFluid As Integer = FluidTypeEnum.FLUID_TYPE_REFPROP_PURE, FluidType_RefPropMixture As Integer = FluidTypeEnum.FLUID_TYPE_REFPROP_MIX
    Private Const FluidType_IdealGasMix As Integer = FluidTypeEnum.ftGas, FluidType_CustomFluid As Integer = FluidTypeEnum.FLUID_TYPE_CUSTOM
    Private Const FluidType_CustomMixedFluid As Integer = FluidTypeEnum.MixtureFluid, FluidType_Common_Mixture As Integer = FluidTypeEnum.FLUID_MIXTURE
    Private Const FluidType_OLI_Mixture As Integer = FluidTypeEnum.fltypeMIXTURE, FluidType_Coal_Water_Slurry As Integer = FluidTypeEnum.fluidtypeSolidsSlurry
    Private Const FluidType_Flash_Steam As Integer = FluidTypeEnum.TwoPhase, FluidType_General_Slurry As Integer = FluidTypeEnum.FLUID_SLURRY
    Private Const FluidType_Real_Water_Gas_Mixture As Integer = FluidTypeEnum.fltypeSPECIFIED
    Private Enum eFluidClass
        AFTStandard = FluidTypeEnum.AFTStandard
        ChempakPure = FluidTypeEnum.FLUID_TYPE_CHEMPAK
        ChempakMixture = FluidTypeEnum.fluidtypeChempakMixture
        ASMESteam = FluidTypeEnum.FLUID_TYPE_ASME
        RefProp = FluidTypeEnum.FLUID_TYPE_REFPROP_PURE
        RefPropMixture = FluidTypeEnum.FLUID_TYPE_REFPROP_MIX
    End Enum

    ' Unit families of ParameterData.PreferredUnits.
    Private Enum eParameterId
        Pressure = UnitFamilyEnum.Pressure
        Temperature = UnitFamilyEnum.Temperature
    End Enum
    Private Enum eParmID
        Temperature = UnitFamilyEnum.Temperature
    End Enum
    Private Const ParamIndex_Temperature As Integer = UnitFamilyEnum.Temperature

    ' Independent variable of a fluid's property table (Fluid.IndependentVariableType).
    Private Enum slurrytaskIndependentVariable
        slurrytaskTemperature = 0
        slurrytaskPressure = 1
        slurrytaskConcentration = 2
    End Enum
    Friend Class ImpComponents_NET
        Friend Enum IndepVariableTypeEnum
            alltypes = 0
            defaultTP = 1
            PT = 2
        End Enum
    End Class
    ' The temperature combo shows the property table's units when its Tag holds type 0.
    Private Const DisplayParamsTable As Integer = slurrytaskIndependentVariable.slurrytaskTemperature

    ' Where the entered temperature lies against the fluid's range.
    Private Const TempBelowMinimum As Integer = -1, TempWithinRange As Integer = 0, TempAboveMaximum As Integer = 1

    ' Phase passed to the Chempak calls: 0 forces the liquid, 2 leaves the phase to Chempak.
    Private Const eForceBoilingLiquid As Integer = 0, eForceNoOption As Integer = 2
    Private Enum Chempak_Phase
        ChempakPhaseLiquid = 0
        ChempakPhaseGas = 1
    End Enum
    ' Chempak error numbers (SolveMod.ChempakErrorConstants) by the input they concern.
    Private Enum ePropertyParameterID
        Temperature = 1
        Pressure = 3
    End Enum
    Private Enum ePropertyReturn
        SpecificVolume = 2
        Density = 4
    End Enum
    Private Enum eProperties
        Constant = 0
        Variable = 1
    End Enum
    Private Enum eHTModel
        HTNone = 0
    End Enum

    Private Enum eSlurryViscosityModel
        RENVEVIA = 0
        Modified_RENVEVIA = 1
        Bingham_Plastic = 2
        Ostwald_de_Waele_Power_Law = 3
    End Enum
    Private Enum SlurryModes
        None = 0
    End Enum
    Private Enum ePipingSystemComponentDisplayMode
        BubbleMode = 0
    End Enum

    ' Where the panel is used.
    Private Enum FormUsage
        Pipes = 1
        OptionReg_Component = 2
        OptionReg_GroupDiscipline = 3
        OptionReg_PipeDiscipline = 4
    End Enum
    Private Const OptionReg_Component As Integer = FormUsage.OptionReg_Component, OptionReg_GroupDiscipline As Integer = FormUsage.OptionReg_GroupDiscipline
    Private Const OptionReg_PipeDiscipline As Integer = FormUsage.OptionReg_PipeDiscipline

    ' Size distribution kinds of the size grid (the mesh type list values).
    Friend Class Particles
        Friend Enum particle_size_dist_mode
            mesh = MeshTypeEnum.meshTypePreDefinedMesh
            mesh_spaced = MeshTypeEnum.meshTypeUserSpecifiedMesh
            histogram = MeshTypeEnum.meshTypeGranulometricSpreadDist
        End Enum
    End Class

    ' The Chempak fluids of the demonstration version.
    Private Const DemoChempakFluid_Air As Integer = 1, DemoChempakFluid_Helium As Integer = 2, DemoChempakFluid_Hydrogen As Integer = 3
    Private Const DemoChempakFluid_Nitrogen As Integer = 4, DemoChempakFluid_Oxygen As Integer = 5, DemoChempakFluid_Water As Integer = 6
    Private Const DemoChempakFluid_Count As Integer = 6

    Private Const HeatXferDisabled As Integer = 0
    ' SetUpCustomFluidData mode: all of the fluid's data.
    Private Const DatabaseMode As Integer = 0
    Private Const cZero As Integer = 0
    Private FocusSetCount As Integer
    Private fTerminateCalled As Boolean

    ' d50, d85 and d100 from the size grid: sizes (microns) in column 1, the amount retained (per
    ' cent, or fraction in the band) in column 2; the size below which that share of the solids lies.
    Private Sub UpdateD50FromGrid()
        SetDiameterFromGrid(50, TXT_SolidD50, CMB_SolidD50Units)
    End Sub
    Private Sub UpdateD85FromGrid()
        SetDiameterFromGrid(85, TXT_SolidD85, CMB_SolidD85Units)
    End Sub
    Private Sub UpdateD100FromGrid()
        SetDiameterFromGrid(100, TXT_SolidD100, CMB_SolidD100Units)
    End Sub

    Private Sub SetDiameterFromGrid(ByVal Percent As Double, ByVal Box As TextBox, ByVal UnitsCombo As ComboBox)
        Dim Pts As New List(Of KeyValuePair(Of Double, Double))
        Dim Total As Double
        For R As Integer = 1 To GRD_MeshData.Rows - 1
            Dim S As String = GRD_MeshData.TextMatrix(R, 1), A As String = GRD_MeshData.TextMatrix(R, 2)
            If IsNumeric(S) AndAlso IsNumeric(A) AndAlso CDbl(A) > 0 Then
                Pts.Add(New KeyValuePair(Of Double, Double)(CDbl(S), CDbl(A)))
                Total += CDbl(A)
            End If
        Next
        If Total <= 0 Then Exit Sub
        Pts.Sort(Function(P1, P2) P1.Key.CompareTo(P2.Key))
        Dim Passing As Double, PrevSize As Double, PrevPassing As Double, Size As Double = Pts(Pts.Count - 1).Key
        For Each P In Pts
            Passing += 100 * P.Value / Total
            If Passing >= Percent - 0.000001 Then
                Size = If(Passing = PrevPassing, P.Key, PrevSize + (P.Key - PrevSize) * (Percent - PrevPassing) / (Passing - PrevPassing))
                Exit For
            End If
            PrevSize = P.Key : PrevPassing = Passing
        Next
        Box.Text = ToSTR(Size)
        Change_ComboBox_ListIndex(UnitsCombo, "microns", False, False, False)
    End Sub


    ' The main window's checklist marks a wave speed change voids: the pipes analyzed and the transient control.
    Private Const menuResultsSummaries As Integer = ChecklistEnum.checkListSectionPipes, menuTransientAll As Integer = ChecklistEnum.checkListTransientControl

    ' Drops what the panel's fluid data holds for the data now in SystemData.
    Private Sub SyncInternalData()
        FluidData.SyncInternalData()
    End Sub

    ''' <summary>
    ''' The 4CM carrier viscosity: the liquid thickened by the fines (the solids finer than 40 microns,
    ''' scaled by 2.65/Ss), as the solver's four component model takes it.
    ''' </summary>
    Private Function Get4CMFinesViscosityEffect(ByVal Viscosity As Single) As Single
        With CurrentFluidObj
            If .FluidSolid Is Nothing OrElse .FluidSolid.NumMeshPoints < 1 Then Return Viscosity
            Dim Ss As Single = CSng(.DensitySolids * 0.06242796548856326 / 62.375)
            Dim RDS As New RawDataSet
            Dim Order = Enumerable.Range(1, .FluidSolid.NumMeshPoints).Where(Function(i) .FluidSolid.MeshPct(i) >= 0).OrderBy(Function(i) .FluidSolid.MeshSize(i))
            For Each i As Integer In Order
                RDS.AddXYData(.FluidSolid.MeshSize(i), 100 - .FluidSolid.MeshPct(i), 1)
            Next
            Dim X As Single = Math.Max(0, RDS.GetInterpolatedValue(If(Ss > 0, 40 * 2.65 / Ss, 40), 1, True, , 0) / 100)
            Dim f As Double = X * .SolidVolFraction / (1 - .SolidVolFraction * (1 - X))
            Return CSng(Viscosity * (1.0 + 2.5 * f + 10 * f ^ 2 + 0.0019 * Math.Exp(20 * f)))
        End With
    End Function

    ' Which definition the panel shows: the solids or the slurry.
    Friend Enum SlurryFormUsageEnum
        Solids = 0
        SlurryDef = 1
    End Enum
End Class
