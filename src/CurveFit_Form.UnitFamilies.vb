Option Strict Off
Option Explicit On

' CurveFit_Form: the unit families, list values and small helpers its pieces use.
Partial Friend Class CurveFit_Form

    ' Unit families (Units_Mod.UnitFamily indexes) of the fluid property columns.
    Private Enum UnitsFamilyEnum
        UnitsFamily_VaporPressure = UnitFamilyEnum.Pressure
        UnitsFamily_Temperature = UnitFamilyEnum.Temperature
        UnitsFamily_Density = UnitFamilyEnum.Density
        UnitsFamily_ThermalConductivity = UnitFamilyEnum.pcThermalConductivity
        UnitsFamily_SpecificHeat = UnitFamilyEnum.pcSpecificHeat
        UnitsFamily_Viscosity = UnitFamilyEnum.ViscosityUnits
        UnitsFamily_ViscosityKin = 20
        UnitsFamily_Energy = 21
        UnitsFamily_SolidConcentration = 22
    End Enum

    ' Pipe material property rows (PipePropertiesEnum).
    Private Enum PipeMaterialPhysicalProps
        PIPEMATDENSITY = PipePropertiesEnum.Density
        PIPEMATPOISSONRATIO = PipePropertiesEnum.PoissonRatio
    End Enum

    ' How the solids' size data is referenced: by mass fractions of user sizes, or by sieve mesh.
    Private Enum DiameterReference
        Mass = MeshTypeEnum.meshTypeUserSpecifiedMesh
        Sieve = MeshTypeEnum.meshTypePreDefinedMesh
    End Enum

    ' The power data of a pump given as a curve fit (EfficiencyParameterText: 1 is power).
    Private Const powertypeCurveFit As Integer = 1

    ' Tail of the error log lines.
    Private Const StopTime As String = ""

    Private Sub ExpandEntireTree(ByVal Expand As Boolean, ByVal Tree As TreeView)
        If Expand Then Tree.ExpandAll() Else Tree.CollapseAll()
    End Sub

    ''' <summary>
    ''' Adds Units of unit family Family to the combo when the family knows it (a custom unit the
    ''' list left out) and selects it when Select is set; False when the family has no such unit.
    ''' </summary>
    Private Function LoadMissingUnitIntoCombo(ByVal Combo As AFTUnitComboBox, ByVal Family As Integer, ByVal Units As String, ByVal [Select] As Boolean) As Boolean
        If Not IsUnitsInFamily(Family, Units) Then Return False
        Combo.AFTListAdd(GetCustomDisplayUnit(Family, Units), Units, GetUnitIndex(Family, Units))
        If [Select] Then Combo.SelectedIndex = Combo.AFTList.Count - 1
        Return True
    End Function

End Class
