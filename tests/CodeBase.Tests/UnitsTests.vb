' Checks Units_Mod conversions, mostly as round trips between pairs of units, and that a unit the
' module does not know leaves the value unchanged.
Imports Xunit
Imports CodeBase

Public Class UnitsTests

    <Fact>
    Public Sub ConvertsBothWaysInSeveralFamilies()
        ' length, volumetric flow, pressure (gauge against absolute) and temperature, there and back
        Assert.Equal(3.280839895, Units_Mod.ConvertValue(0, 1.0!, "feet", "meters"), 4)
        Assert.Equal(1.0, Units_Mod.ConvertValue(0, 3.280839895!, "meters", "feet"), 4)
        Assert.Equal(448.83, Units_Mod.ConvertValue(0, 1.0!, "gal/min", "ft3/sec"), 1)
        Assert.Equal(1.0, Units_Mod.ConvertValue(0, 448.8312!, "ft3/sec", "gal/min"), 4)
        ' The last argument is the atmosphere added to the gauge value: 100 + 14.696 gives 114.696
        ' psia.
        Assert.Equal(114.696, Units_Mod.ConvertPressure(100.0!, "psig", "psia", 14.696!), 3)
        Assert.Equal(100.0, Units_Mod.ConvertPressure(114.696!, "psia", "psig", 14.696!), 3)
        Assert.Equal(1.0, Units_Mod.ConvertPressure(14.50377!, "psia", "bar"), 4)
        Assert.Equal(212.0, Units_Mod.ConvertTemperature(100.0!, "deg. C", "deg. F"), 3)
        Assert.Equal(100.0, Units_Mod.ConvertTemperature(212.0!, "deg. F", "deg. C"), 3)
        ' 0 °C is 273.15 K, and 273.15 times 1.8 gives 491.67 °R.
        Assert.Equal(491.67, Units_Mod.ConvertTemperature(0.0!, "deg. C", "deg. R"), 3)
        Assert.Equal(10.0, Units_Mod.Cv_To_Kv(Units_Mod.Kv_To_Cv(10.0!)), 4)
    End Sub

    <Fact>
    Public Sub UnknownUnitLeavesTheValueAsItIs()
        Assert.Equal(5.0, Units_Mod.ConvertValue(0, 5.0!, "furlongs", "fathoms"), 6)
        ' An unknown unit yields a factor of 1, so ConvertValue above returns 5 unchanged.
        Assert.Equal(1.0, Units_Mod.GetConversionFactor(0, "feet", "furlongs"), 6)
        Assert.Equal(7.0, Units_Mod.ConvertPressure(7.0!, "psia", "no such unit"), 6)
    End Sub

End Class
