' Builds a table of 45 unit families from delimited text when the module loads, and answers unit
' look-ups and conversions from it. Each unit stores how many base (solver) units one of it
' equals, plus an offset for temperature levels and a kind letter for pressures. Most conversions
' are therefore a ratio of two factors, temperature levels also add offsets, and gauge pressures
' add or remove an ambient pressure. A look-up tries the requested family first and then falls
' back to the first family, in table order, that holds the name. The model's unit system and
' ambient pressure come in through partial methods, and their callers here set fallback values
' before each call.
Option Explicit On

''' <summary>
''' Unit families, unit names and conversions. The solver works in English units (feet, ft3/sec,
''' lbm/sec, psia, deg. R, lbm/ft3, seconds ...), the base unit of each family. A unit name is the
''' internal name stored in model files; the user may give it a custom display name
''' (AlternateUnit). Families are indexed 0 to 44 like ParameterData.PreferredUnits.
''' </summary>
Partial Friend Module Units_Mod

    ''' <summary>
    ''' UnitSystem fields and the Item property hold these values as plain Integers. BuildFamilies
    ''' maps the table letters E, S and N onto the first three members.
    ''' </summary>
    Friend Enum unitsystemEnum
        unitsystemBoth = 0
        unitsystemEnglish = 1
        unitsystemSI = 2
        UnitsMixedSIWater = 3
        ''' <summary>
        ''' Shares value 1 with unitsystemEnglish, as UnitsSI shares 2 with unitsystemSI, so a test
        ''' against either name of a pair gives the same result.
        ''' </summary>
        UnitsUKEngineering = 1
        UnitsSI = 2
    End Enum

    Friend Enum unitcommonlevelEnum
        unitcommonlevelCommon = 0
        unitcommonlevelIntermediate = 1
        unitcommonlevelComplete = 2
    End Enum

    Friend Enum UnitStatusEnum
        UnitEnabled = 0
        UnitDisabled = 1
    End Enum

    Friend Enum UnitSourceEnum
        OpenModelSource = 0
        CustomSource = 1
    End Enum

    ''' <summary>
    ''' Matches the 45 entries of FamilyData, which become UnitFamily(0) to UnitFamily(44).
    ''' </summary>
    Friend Const NUMFIXEDUNITTYPES As Integer = 45
    ''' <summary>
    ''' The highest family index, 44.
    ''' </summary>
    Friend Const UnitsArraySize As Integer = NUMFIXEDUNITTYPES - 1

    ''' <summary>One unit of a family. Factor and Offset give the base value: base = value * Factor + Offset.</summary>
    Friend Class UnitType_Cls
        ''' <summary>
        ''' The internal name that look-ups match against, ignoring case, after trimming the text
        ''' being looked up.
        ''' </summary>
        Friend Name As String
        ''' <summary>
        ''' BuildFamilies starts it equal to Name. GetCustomDisplayUnit and GetRENVEVIAInternalUnit
        ''' translate between this and Name.
        ''' </summary>
        Friend AlternateUnit As String
        ''' <summary>
        ''' Holds unitsystemEnglish, unitsystemSI or unitsystemBoth, set from the E/S/N letter of
        ''' the table entry.
        ''' </summary>
        Friend UnitSystem As Integer
        Friend CommonLevel As unitcommonlevelEnum
        ''' <summary>
        ''' Never set by BuildFamilies, so every unit starts at the enum's zero value, UnitEnabled;
        ''' Source likewise starts at OpenModelSource.
        ''' </summary>
        Friend Status As UnitStatusEnum
        Friend Source As UnitSourceEnum
        ''' <summary>
        ''' Base units per one of this unit, so the ratio of two Factors converts between units of a
        ''' family. For example, feet is 1 and inches is 0.08333.
        ''' </summary>
        Friend Factor As Double
        Friend Offset As Double
        ''' <summary>Pressure kind: "A" absolute, "G" gauge, "D" difference; empty for other families.</summary>
        Friend Kind As String = ""
    End Class

    Friend Class UnitFamily_Cls
        Friend Name As String
        Friend BaseUnit As String
        Friend EnglishDefault As String
        Friend SIDefault As String
        ''' <summary>1-based, as callers loop 1 To NumUnits.</summary>
        Friend UnitType As UnitType_Cls()

        ''' <summary>
        ''' Slot 0 of UnitType is left empty, so the count is one less than the array length.
        ''' UnitType must be allocated before this is read.
        ''' </summary>
        Friend ReadOnly Property NumUnits As Integer
            Get
                Return UnitType.Length - 1
            End Get
        End Property

        ''' <summary>Default unit of the family for a unit system (Both falls back to English).</summary>
        Default Friend ReadOnly Property Item(ByVal UnitSystem As Integer) As String
            Get
                ' Any value other than 2 (SI), including Both (0) and UnitsMixedSIWater (3),
                ' returns EnglishDefault.
                Return If(UnitSystem = unitsystemEnum.unitsystemSI, SIDefault, EnglishDefault)
            End Get
        End Property

        ''' <summary>
        ''' Returns the 1-based slot of the unit, or 0 when it is absent. Zero is free to mean "not
        ''' found" because slot 0 holds no unit.
        ''' </summary>
        Friend Function Find(ByVal Units As String) As Integer
            If Units Is Nothing Then Return 0
            Dim U As String = Units.Trim
            For I As Integer = 1 To NumUnits
                ' Only the first match counts, and matching ignores case, so " PSIA " finds psia
                ' at slot 1 of the Pressure family.
                If String.Equals(UnitType(I).Name, U, StringComparison.OrdinalIgnoreCase) Then Return I
            Next
            Return 0
        End Function
    End Class

    ' Each family: name | base unit | English default | SI default | units as name=factor[+offset]:system[:kind]
    ' (system E English, S SI, N either; factor gives base units per unit).
    Private ReadOnly FamilyData As String() = {
        "Length|feet|feet|meters|" & LengthList & ",miles=5280:E,km=3280.839895:S",
        "Area|feet2|feet2|meters2|feet2=1:E,inches2=0.006944444444:E,meters2=10.76391042:S,cm2=0.001076391042:S,mm2=1.076391042E-05:S",
        "Volume|feet3|feet3|meters3|feet3=1:E,inches3=0.0005787037037:E,gal=0.1336805556:E,barrels=5.614583333:E,acre-ft=43560:E,meters3=35.31466672:S,liter=0.03531466672:S,cm3=3.531466672E-05:S",
        "Velocity|feet/sec|feet/sec|meters/sec|" & VelocityList,
        "Volumetric Flow Rate|ft3/sec|gal/min|m3/hr|ft3/sec=1:E,ft3/min=0.01666666667:E,ft3/hr=0.0002777777778:E,ft3/day=1.157407407E-05:E,gal/sec=0.1336805556:E,gal/min=0.002228009259:E,gal/hr=3.713348765E-05:E,gal/day=1.547228652E-06:E,Mgal/day=1.547228652:E,barrels/day=6.498360339E-05:E,acre-ft/day=0.5041666667:E,m3/sec=35.31466672:S,m3/min=0.5885777787:S,m3/hr=0.009809629645:S,m3/day=0.0004087345685:S,liter/sec=0.03531466672:S,liter/min=0.0005885777787:S,liter/hr=9.809629645E-06:S,cm3/sec=3.531466672E-05:S,cm3/hr=9.809629645E-09:S",
        "Mass Flow Rate|lbm/sec|lbm/sec|kg/sec|lbm/sec=1:E,lbm/min=0.01666666667:E,lbm/hr=0.0002777777778:E,kg/sec=2.204622622:S,kg/min=0.03674371037:S,kg/hr=0.0006123951728:S,tonne/hr=0.6123951728:S,SCFM=0.00127270:E,SCFH=2.12117E-05:E,MMSCFD=0.883819:E,Nm3/hr=0.000791771:S,Nm3/sec=2.850375:S",
        "Pressure|psia|psia|bar|" & PressureList & ",psig=1:E:G,psfg=0.006944444444:E:G,PascalsG=0.0001450377377:S:G,kPaG=0.1450377377:S:G,MPaG=145.0377377:S:G,BarG=14.50377377:S:G,kg/cm2G=14.22334331:S:G,ft. H2O std.=0.4335275:E:G,in. H2O std.=0.03612729:E:G,m H2O std.=1.4223343:S:G",
        "Temperature|deg. R|deg. F|deg. C|deg. R=1:E,deg. F=1+459.67:E,deg. C=1.8+491.67:S,deg. K=1.8:S",
        "Density|lbm/ft3|lbm/ft3|kg/m3|lbm/ft3=1:E,lbm/in3=1728:E,lbm/gal=7.480519481:E,slug/ft3=32.17404856:E,kg/m3=0.06242796058:S,gram/cm3=62.42796058:S,gram/liter=0.06242796058:S,S.G.=62.3664:N,S.G. water=62.3664:N",
        "Power|Btu/s|hp|kW|" & PowerList,
        "Diameter|feet|inches|mm|" & LengthList,
        "Pressure Difference|psid|psid|bar|psid=1:E:D,psfd=0.006944444444:E:D,Pascals=0.0001450377377:S,kPa=0.1450377377:S,MPa=145.0377377:S,bar=14.50377377:S,atm=14.69594878:N,kg/cm2=14.22334331:S,mm Hg=0.01933677:S,in. Hg=0.4911541:E,ft. H2O std.=0.4335275:E,in. H2O std.=0.03612729:E,m H2O std.=1.4223343:S",
        "Stress|psia|psia|kPa|" & PressureList,
        "Pressure Gradient|psi/ft|psi/ft|kPa/m|psi/ft=1:E,psi/100 ft=0.01:E,psf/ft=0.006944444444:E,kPa/m=0.04420750:S,Pa/m=4.420750E-05:S,bar/km=0.004420750:S",
        "Heat Flux|Btu/s-ft2|Btu/hr-ft2|W/m2|Btu/s-ft2=1:E,Btu/hr-ft2=0.0002777777778:E,W/m2=8.805509E-05:S,kW/m2=0.08805509:S",
        "Thermal Conductivity|Btu/hr-ft-R|Btu/hr-ft-R|W/m-K|Btu/hr-ft-R=1:E,Btu-in/hr-ft2-R=0.08333333333:E,W/m-K=0.5777893:S,kW/m-K=577.7893:S",
        "Specific Heat|Btu/lbm-R|Btu/lbm-R|kJ/kg-K|Btu/lbm-R=1:E,kJ/kg-K=0.2388459:S,J/kg-K=0.0002388459:S,cal/g-C=1:S",
        "Heat Transfer Coefficient|Btu/hr-ft2-R|Btu/hr-ft2-R|W/m2-K|Btu/hr-ft2-R=1:E,Btu/s-ft2-R=3600:E,W/m2-K=0.1761102:S,kW/m2-K=176.1102:S",
        "Roughness|feet|inches|mm|" & LengthList,
        "Dynamic Viscosity|lbm/sec-ft|centipoise|centipoise|lbm/sec-ft=1:E,lbm/s-ft=1:E,lbm/hr-ft=0.0002777777778:E,lbf-sec/ft2=32.17404856:E,centipoise=0.0006719689751:N,poise=0.06719689751:S,Pa-sec=0.6719689751:S,kg/sec-m=0.6719689751:S",
        "Kinematic Viscosity|ft2/sec|centistokes|centistokes|ft2/sec=1:E,centistokes=1.076391042E-05:N,stokes=0.001076391042:S,m2/sec=10.76391042:S",
        "Specific Energy|Btu/lbm|Btu/lbm|kJ/kg|Btu/lbm=1:E,ft-lbf/lbm=0.001285067:E,kJ/kg=0.4299226:S,J/kg=0.0004299226:S",
        "Fraction|Decimal|Percent|Percent|Decimal=1:N,Percent=0.01:N",
        "Frequency|Hz|Hz|Hz|Hz=1:N,1/min=0.01666666667:N",
        "Time|seconds|seconds|seconds|seconds=1:N,sec=1:N,milliseconds=0.001:N,minutes=60:N,hours=3600:N,days=86400:N",
        "Heat Rate|Btu/s|Btu/hr|kW|" & PowerList,
        "Temperature Difference|deg. R|deg. F|deg. C|deg. R=1:E,deg. F=1:E,deg. C=1.8:S,deg. K=1.8:S",
        "Rotational Speed|RPM|RPM|RPM|RPM=1:N,rev/sec=60:N,rad/sec=9.549296586:N",
        "Mass|lbm|lbm|kg|lbm=1:E,slugs=32.17404856:E,tons=2000:E,kg=2.204622622:S,grams=0.002204622622:S,tonnes=2204.622622:S",
        "Mass per Area|lbm/ft2|lbm/ft2|kg/m2|lbm/ft2=1:E,kg/m2=0.2048161:S",
        "Head Gradient|ft/ft|ft/100 ft|m/100 m|ft/ft=1:E,ft/100 ft=0.01:E,ft/1000 ft=0.001:E,m/m=1:S,m/100 m=0.01:S,m/km=0.001:S",
        "Specific Volume|ft3/lbm|ft3/lbm|m3/kg|ft3/lbm=1:E,m3/kg=16.01846337:S",
        "Rotational Inertia|lbm-ft2|lbm-ft2|kg-m2|lbm-ft2=1:E,lbm-in2=0.006944444444:E,slug-ft2=32.17404856:E,kg-m2=23.73036040:S",
        "Torque|lbf-ft|lbf-ft|N-m|lbf-ft=1:E,lbf-in=0.08333333333:E,N-m=0.7375621493:S,kN-m=737.5621493:S,kgf-m=7.233013851:S",
        "Energy|Btu|Btu|kW-hr|Btu=1:E,ft-lbf=0.001285067:E,kW-hr=3412.141633:S,J=0.0009478171:S,kJ=0.9478171:S,MJ=947.8171:S",
        "Currency|US Dollars|US Dollars|US Dollars|US Dollars=1:N",
        "Force|lbf|lbf|N|lbf=1:E,N=0.2248089431:S,kN=224.8089431:S,kgf=2.204622622:S",
        "Angle|deg|deg|deg|deg=1:N,radians=57.29577951:N",
        "Force per Length|lbf/ft|lbf/ft|N/m|lbf/ft=1:E,lbf/in=12:E,N/m=0.06852176586:S,kN/m=68.52176586:S",
        "Shear Rate|1/seconds|1/seconds|1/seconds|1/seconds=1:N,1/minutes=0.01666666667:N",
        "Sound Power Level|dB|dB|dB|dB=1:N",
        "Acceleration|feet/sec2|feet/sec2|meters/sec2|feet/sec2=1:E,meters/sec2=3.280839895:S,g's=32.17404856:N",
        "Torsional Spring Constant|ft-lbf/deg|ft-lbf/deg|N-m/deg|ft-lbf/deg=1:E,in-lbf/deg=0.08333333333:E,N-m/deg=0.7375621493:S",
        "Resistance|s2/ft5|s2/ft5|s2/m5|s2/ft5=1:E,s2/m5=0.002645529:S",
        "Power per Length|Btu/s-ft|Btu/hr-ft|W/m|Btu/s-ft=1:E,Btu/hr-ft=0.0002777777778:E,W/m=0.0002888946:S,kW/m=0.2888946:S"}

    ''' <summary>
    ''' Shared by Length, Diameter and Roughness. PressureList is shared by Pressure and Stress, and
    ''' PowerList by Power and Heat Rate. Constants are fixed at compile time, so FamilyData can use
    ''' them above their declarations.
    ''' </summary>
    Private Const LengthList As String = "feet=1:E,inches=0.08333333333:E,meters=3.280839895:S,cm=0.03280839895:S,mm=0.003280839895:S,microns=3.280839895E-06:S"
    Private Const VelocityList As String = "feet/sec=1:E,feet/min=0.01666666667:E,inches/sec=0.08333333333:E,miles/hr=1.466666667:E,meters/sec=3.280839895:S,meters/min=0.05468066492:S,cm/sec=0.03280839895:S,mm/sec=0.003280839895:S,km/hr=0.9113444153:S"
    ''' <summary>
    ''' Every entry here carries kind A (absolute). GetGagePressureUnits and CnvToAbsPress pair
    ''' these entries with the gauge entries of the Pressure family by equal Factor.
    ''' </summary>
    Private Const PressureList As String = "psia=1:E:A,psfa=0.006944444444:E:A,Pascals=0.0001450377377:S:A,kPa=0.1450377377:S:A,MPa=145.0377377:S:A,bar=14.50377377:S:A,atm=14.69594878:N:A,kg/cm2=14.22334331:S:A,mm Hg=0.01933677:S:A,in. Hg=0.4911541:E:A"
    Private Const PowerList As String = "Btu/s=1:E,Btu/min=0.01666666667:E,Btu/hr=0.0002777777778:E,MMBtu/hr=277.7777778:E,ft-lbf/s=0.001285067:E,hp=0.7067871:E,watts=0.0009478171:S,kW=0.9478171:S,MW=947.8171:S"

    ''' <summary>The families, indexed 0 to 44.</summary>
    Friend UnitFamily As UnitFamily_Cls() = BuildFamilies()

    ''' <summary>
    ''' The UnitFamily field initializer calls this function. It relies on FamilyData having been
    ''' initialized first, which holds because FamilyData is declared earlier in this file.
    ''' </summary>
    Private Function BuildFamilies() As UnitFamily_Cls()
        Dim Fams(FamilyData.Length - 1) As UnitFamily_Cls
        For F As Integer = 0 To FamilyData.Length - 1
            Dim Parts As String() = FamilyData(F).Split("|"c)
            Dim Entries As String() = Parts(4).Split(","c)
            Dim Fam As New UnitFamily_Cls With {.Name = Parts(0), .BaseUnit = Parts(1), .EnglishDefault = Parts(2), .SIDefault = Parts(3)}
            ' Allocates slots 0 to Entries.Length. The loop fills slots 1 upward and leaves slot 0
            ' as Nothing, which gives the 1-based layout that NumUnits and Find assume.
            ReDim Fam.UnitType(Entries.Length)
            For I As Integer = 1 To Entries.Length
                Dim E As String = Entries(I - 1)
                ' The name is taken as everything before the last "=", so the part after it is
                ' always the factor/system/kind spec.
                Dim Eq As Integer = E.LastIndexOf("="c)
                Dim Spec As String() = E.Substring(Eq + 1).Split(":"c)
                ' For "deg. F=1+459.67:E", Spec is {"1+459.67","E"} and FacOff is {"1","459.67"},
                ' giving Factor 1, Offset 459.67, English. Entries without "+" keep Offset 0.
                Dim FacOff As String() = Spec(0).Split("+"c)
                ' Val reads the leading number, including exponent forms such as 1.076391042E-05.
                ' Every unit starts at the Common level.
                Dim U As New UnitType_Cls With {.Name = E.Substring(0, Eq), .Factor = Val(FacOff(0)), .CommonLevel = unitcommonlevelEnum.unitcommonlevelCommon}
                U.AlternateUnit = U.Name
                If FacOff.Length > 1 Then U.Offset = Val(FacOff(1))
                ' E gives English and S gives SI. Any other letter, in practice N, gives Both.
                U.UnitSystem = If(Spec(1) = "E", unitsystemEnum.unitsystemEnglish, If(Spec(1) = "S", unitsystemEnum.unitsystemSI, unitsystemEnum.unitsystemBoth))
                ' Only entries with a third field (A, G or D) get a kind, so units outside the
                ' pressure families keep the empty Kind.
                If Spec.Length > 2 Then U.Kind = Spec(2)
                Fam.UnitType(I) = U
            Next
            Fams(F) = Fam
        Next
        Return Fams
    End Function

#Region "Look-ups"

    ''' <summary>Index of the first family holding the unit, or -1.</summary>
    Friend Function GetUnitFamilyIndexFromUnitName(ByVal Units As String) As Integer
        ' Families are checked in table order, so a name in several families resolves to the
        ' earliest one. For example, feet resolves to Length (0), not Diameter (10), bar to
        ' Pressure (6), and deg. F to Temperature (7) rather than Temperature Difference (26).
        For F As Integer = 0 To UnitFamily.Length - 1
            If UnitFamily(F).Find(Units) > 0 Then Return F
        Next
        Return -1
    End Function

    Friend Function IsUnitsInFamily(ByVal Family As Integer, ByVal Units As String) As Boolean
        Return GetUnitIndex(Family, Units) > 0
    End Function

    ''' <summary>1-based position of the unit in its family, 0 when the unit is not there.</summary>
    Friend Function GetUnitIndex(ByVal Family As Integer, ByVal Units As String) As Integer
        If Family < 0 OrElse Family >= UnitFamily.Length Then Return 0
        Return UnitFamily(Family).Find(Units)
    End Function

    ''' <summary>The unit object, looked for in Family first and then in every family.</summary>
    Private Function FindUnit(ByVal Family As Integer, ByVal Units As String) As UnitType_Cls
        ' An out-of-range Family such as -1 yields 0 here, so such callers always go straight to
        ' the search over all families.
        Dim I As Integer = GetUnitIndex(Family, Units)
        If I > 0 Then Return UnitFamily(Family).UnitType(I)
        ' This fallback lets a pressure call find psid, which is only in Pressure Difference (11),
        ' and so return a unit with kind D.
        Dim F As Integer = GetUnitFamilyIndexFromUnitName(Units)
        If F < 0 Then Return Nothing
        Return UnitFamily(F).UnitType(UnitFamily(F).Find(Units))
    End Function

    Friend Function GetDefaultUnits(ByVal Family As Integer, ByVal UnitSystem As Integer, ByVal SIDefault As Boolean) As String
        If Family < 0 OrElse Family >= UnitFamily.Length Then Return ""
        ' Both with SIDefault set is promoted to SI. Otherwise Both falls through to the English
        ' default via Item.
        If UnitSystem = unitsystemEnum.unitsystemBoth AndAlso SIDefault Then UnitSystem = unitsystemEnum.unitsystemSI
        Return UnitFamily(Family)(UnitSystem)
    End Function

    ''' <summary>Name the user sees for a unit: its custom display name, or the unit itself when it has none.</summary>
    Friend Function GetCustomDisplayUnit(ByVal Family As Integer, ByVal Units As String) As String
        Dim U As UnitType_Cls = FindUnit(Family, Units)
        ' Unknown units are shown as typed, and Nothing becomes an empty string.
        If U Is Nothing Then Return If(Units, "")
        Return U.AlternateUnit
    End Function

    Friend Function GetUnitFamilyName(ByVal Family As Integer) As String
        Return If(Family >= 0 AndAlso Family < UnitFamily.Length, UnitFamily(Family).Name, "")
    End Function

    Friend Function GetCustomDisplayUnit(ByVal Units As String) As String
        Return GetCustomDisplayUnit(-1, Units)
    End Function

    ''' <summary>Internal unit name for a display name (custom or not); unknown text comes back as given.</summary>
    Friend Function GetRENVEVIAInternalUnit(ByVal Family As Integer, ByVal DisplayUnits As String) As String
        If DisplayUnits Is Nothing Then Return ""
        Dim D As String = DisplayUnits.Trim
        ' For an out-of-range Family (such as -1 from callers that pass no family), the loop
        ' starts at family 0 and never meets the exit test below, so it searches all families in
        ' order.
        Dim FirstF As Integer = If(Family >= 0 AndAlso Family < UnitFamily.Length, Family, 0)
        For F As Integer = FirstF To UnitFamily.Length - 1
            With UnitFamily(F)
                For I As Integer = 1 To .NumUnits
                    If String.Equals(.UnitType(I).AlternateUnit, D, StringComparison.OrdinalIgnoreCase) Then Return .UnitType(I).Name
                Next
            End With
            ' With a valid Family the loop starts and stops on that family, so only it is searched
            ' for display names.
            If F = Family Then Exit For
        Next
        ' Display names are checked before internal names. If no display name matches, the text is
        ' tried as an internal name, so an uncustomized name such as gal/min still resolves.
        Dim U As UnitType_Cls = FindUnit(Family, D)
        Return If(U Is Nothing, D, U.Name)
    End Function

    Friend Function GetAFTInternalUnit(ByVal Family As Integer, ByVal DisplayUnits As String) As String
        Return GetRENVEVIAInternalUnit(Family, DisplayUnits)
    End Function

    Friend Function IsPressAbsolute(ByVal Units As String) As Boolean
        Dim U As UnitType_Cls = FindUnit(6, Units)
        ' Returns False only for a gauge unit. Unknown units and difference units such as psid
        ' count as absolute.
        Return U Is Nothing OrElse U.Kind <> "G"
    End Function

    ''' <summary>Standard or normal gas flows, which are mass flows through a standard density.</summary>
    Friend Function IsStdNormFlow(ByVal Units As String) As Boolean
        ' The family check fails for Nothing, so AndAlso keeps Trim from running on it. The prefix
        ' tests are case-sensitive and match SCFM, SCFH, MMSCFD, Nm3/hr and Nm3/sec; the separate
        ' MMS test is needed because MMSCFD starts with M.
        Return IsUnitsInFamily(5, Units) AndAlso (Units.Trim.StartsWith("S", StringComparison.Ordinal) OrElse Units.Trim.StartsWith("MMS", StringComparison.Ordinal) OrElse Units.Trim.StartsWith("N", StringComparison.Ordinal))
    End Function

    ''' <summary>The gauge unit with the same scale as a pressure unit (psia gives psig); gauge units come back unchanged.</summary>
    Friend Function GetGagePressureUnits(ByVal Units As String) As String
        Dim U As UnitType_Cls = FindUnit(6, Units)
        If U Is Nothing OrElse U.Kind = "G" Then Return Units
        With UnitFamily(6)
            For I As Integer = 1 To .NumUnits
                ' Pairs units by equal Factor within a relative 1e-6: psia (1) gives psig and bar
                ' (14.50377377) gives BarG. atm has no gauge twin, so it is returned unchanged.
                If .UnitType(I).Kind = "G" AndAlso Math.Abs(.UnitType(I).Factor / U.Factor - 1) < 0.000001 Then Return .UnitType(I).Name
            Next
        End With
        Return Units
    End Function

    Friend Function IsEnglishDefaultUnits() As Boolean
        ' These starting values are what the function sees if GetUnitSystem has no implementation
        ' compiled in, because Visual Basic then drops the call. The result is then English.
        Dim UnitSystem As Integer = unitsystemEnum.unitsystemEnglish, SIDefault As Boolean = False
        GetUnitSystem(UnitSystem, SIDefault)
        ' English, or Both without SIDefault, counts as English. Any other value, including
        ' UnitsMixedSIWater (3), makes IsMetricDefaultUnits true.
        Return UnitSystem = unitsystemEnum.unitsystemEnglish OrElse (UnitSystem = unitsystemEnum.unitsystemBoth AndAlso Not SIDefault)
    End Function

    Friend Function IsMetricDefaultUnits() As Boolean
        Return Not IsEnglishDefaultUnits()
    End Function

    ''' <summary>Reads ParameterData.UnitSystem and SIDefault when the model data is in the build.</summary>
    Partial Private Sub GetUnitSystem(ByRef UnitSystem As Integer, ByRef SIDefault As Boolean)
    End Sub

    ''' <summary>Reads ParameterData.PreferredUnits(Family) when the model data is in the build.</summary>
    Partial Private Sub GetPreferredUnit(ByVal Family As Integer, ByRef Units As String)
    End Sub

    ''' <summary>Reads SystemData.PAmbientPSIA when the model data is in the build.</summary>
    Partial Private Sub GetSystemPAmbient(ByRef PAmbient As Single)
    End Sub

#End Region

#Region "Conversions"

    ''' <summary>
    ''' Multiplier taking a value in FromUnits to ToUnits. Unknown units give 1. Temperatures give
    ''' the ratio of degree sizes (use ConvertTemperature for levels).
    ''' </summary>
    Friend Function GetConversionFactor(ByVal Family As Integer, ByVal FromUnits As String, ByVal ToUnits As String) As Single
        ' Both units are looked up with the same Family first, each falling back to any family
        ' holding the name.
        Dim UFrom As UnitType_Cls = FindUnit(Family, FromUnits)
        Dim UTo As UnitType_Cls = FindUnit(Family, ToUnits)
        ' A misspelled unit therefore gives 1 and leaves a value unchanged instead of failing. The
        ' zero test prevents division by a Factor that parsed as 0.
        If UFrom Is Nothing OrElse UTo Is Nothing OrElse UTo.Factor = 0 Then Return 1.0!
        ' For example, m3/hr to gal/min is 0.009809629645 / 0.002228009259, about 4.403.
        Return CSng(UFrom.Factor / UTo.Factor)
    End Function

    ''' <summary>
    ''' Every family's base unit has Factor 1 in the table, so ToBase returns the unit's own Factor
    ''' and FromBase its reciprocal. For example, inches gives 0.08333 to feet and 12 from feet.
    ''' </summary>
    Private Function ToBase(ByVal Family As Integer, ByVal Units As String) As Single
        Return GetConversionFactor(Family, Units, UnitFamily(Family).BaseUnit)
    End Function

    Private Function FromBase(ByVal Family As Integer, ByVal Units As String) As Single
        Return GetConversionFactor(Family, UnitFamily(Family).BaseUnit, Units)
    End Function

    Private Function DefaultPAmbient(ByVal PAmbient As Single) As Single
        ' Any value of zero or more is used as given. Only a negative value asks for the system
        ' ambient.
        If PAmbient >= 0 Then Return PAmbient
        Dim P As Single = 14.69595!
        ' If GetSystemPAmbient is not compiled in, P keeps 14.69595. A system value that is not
        ' positive is also replaced by 14.69595.
        GetSystemPAmbient(P)
        Return If(P > 0, P, 14.69595!)
    End Function

    ''' <summary>
    ''' Converts a pressure. An empty unit means psia. Gauge units are taken against PAmbient in
    ''' psia (the system ambient pressure when negative); a pressure difference only scales.
    ''' </summary>
    Friend Function ConvertPressure(ByVal Value As Single, Optional ByVal FromUnits As String = "", Optional ByVal ToUnits As String = "", Optional ByVal PAmbient As Single = -1.0!) As Single
        ' FindUnit falls back across families, so psid resolves to the Pressure Difference entry
        ' with kind D, and difference units are then only scaled.
        Dim UFrom As UnitType_Cls = FindUnit(6, If(String.IsNullOrEmpty(FromUnits), "psia", FromUnits))
        Dim UTo As UnitType_Cls = FindUnit(6, If(String.IsNullOrEmpty(ToUnits), "psia", ToUnits))
        If UFrom Is Nothing OrElse UTo Is Nothing Then Return Value
        Dim P As Double = Value * UFrom.Factor
        ' The ambient is applied only between an absolute unit and a gauge unit. Gauge to gauge
        ' and absolute to absolute are pure scaling.
        If UFrom.Kind <> "D" AndAlso UTo.Kind <> "D" AndAlso UFrom.Kind <> UTo.Kind Then
            Dim Amb As Double = DefaultPAmbient(PAmbient)
            ' For example, 100 kPaG to bar: 100 × 0.1450377 = 14.50377 psig, plus 14.69595 gives
            ' 29.19972 psia, and dividing by 14.50377 gives about 2.013 bar.
            If UFrom.Kind = "G" Then P += Amb Else P -= Amb
        End If
        ' P holds psia (or psid) at this point, so dividing by the target Factor gives the target
        ' unit.
        Return CSng(P / UTo.Factor)
    End Function

    ''' <summary>Converts a temperature level. An empty unit means deg. R.</summary>
    Friend Function ConvertTemperature(ByVal Value As Single, Optional ByVal FromUnits As String = "", Optional ByVal ToUnits As String = "") As Single
        Dim UFrom As UnitType_Cls = FindUnit(7, If(String.IsNullOrEmpty(FromUnits), "deg. R", FromUnits))
        Dim UTo As UnitType_Cls = FindUnit(7, If(String.IsNullOrEmpty(ToUnits), "deg. R", ToUnits))
        If UFrom Is Nothing OrElse UTo Is Nothing Then Return Value
        ' The value is first taken to deg. R and then out of the target unit. For example, 212
        ' deg. F becomes 212 + 459.67 = 671.67 R, and (671.67 − 491.67) / 1.8 = 100 deg. C. With
        ' deg. K (offset 0) it gives 373.15.
        Return CSng((Value * UFrom.Factor + UFrom.Offset - UTo.Offset) / UTo.Factor)
    End Function

    ''' <summary>
    ''' Converts Value from FromUnits to ToUnits, finding the family from the unit names. "None" or
    ''' an empty unit stands for the base (solver) unit of the other unit's family.
    ''' </summary>
    Friend Function ConvertValue(ByVal ObjType As Integer, ByVal Value As Single, ByVal ToUnits As String, ByVal FromUnits As String, Optional ByVal PAmbient As Single = -1.0!) As Single
        ' The family comes from ToUnits unless ToUnits is a base word, in which case it comes from
        ' FromUnits. If both are base words, no family is found and Value comes back unchanged.
        Dim F As Integer = GetUnitFamilyIndexFromUnitName(If(IsBaseWord(ToUnits), FromUnits, ToUnits))
        ' Units found in no family also return Value unchanged.
        If F < 0 Then Return Value
        If IsBaseWord(ToUnits) Then ToUnits = UnitFamily(F).BaseUnit
        If IsBaseWord(FromUnits) Then FromUnits = UnitFamily(F).BaseUnit
        ' Pressure-like families go through ConvertPressure so that gauge offsets apply. For
        ' example, 50 from psig with an empty ToUnits resolves to family 6, converts to psia, and
        ' gives 50 + ambient. Temperature levels go through ConvertTemperature so offsets apply.
        Select Case F
            Case 6, 11, 12 : Return ConvertPressure(Value, FromUnits, ToUnits, PAmbient)
            Case 7 : Return ConvertTemperature(Value, FromUnits, ToUnits)
            Case Else : Return Value * GetConversionFactor(F, FromUnits, ToUnits)
        End Select
    End Function

    Private Function IsBaseWord(ByVal Units As String) As Boolean
        ' Nothing, blank text and None in any case all mean the base unit.
        Return String.IsNullOrEmpty(Units) OrElse Units.Trim = "" OrElse String.Equals(Units.Trim, "None", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Valve flow coefficients: Cv (gal/min at 1 psid) = 1.156 Kv (m3/hr at 1 bar).</summary>
    Friend Function Kv_To_Cv(ByVal Kv As Single) As Single
        ' For example, Kv 10 gives Cv 11.56234, and Cv_To_Kv takes 11.56234 back to 10.
        Return CSng(Kv * 1.156234)
    End Function

    Friend Function Cv_To_Kv(ByVal Cv As Single) As Single
        Return CSng(Cv / 1.156234)
    End Function

    ' Multipliers to (To) and from (From) the solver unit named.
    Friend Function Convert_To_Feet(ByVal Units As String) As Single
        ' Each pair below uses a fixed family index: To gives the unit's Factor and From gives its
        ' reciprocal.
        Return ToBase(0, Units)
    End Function
    Friend Function Convert_From_Feet(ByVal Units As String) As Single
        Return FromBase(0, Units)
    End Function
    Friend Function Convert_To_Feet_Squared(ByVal Units As String) As Single
        Return ToBase(1, Units)
    End Function
    Friend Function Convert_From_Feet_Squared(ByVal Units As String) As Single
        Return FromBase(1, Units)
    End Function
    Friend Function Convert_To_Feet_Cubed(ByVal Units As String) As Single
        Return ToBase(2, Units)
    End Function
    Friend Function Convert_From_Feet_Cubed(ByVal Units As String) As Single
        Return FromBase(2, Units)
    End Function
    Friend Function Convert_to_FPS(ByVal Units As String) As Single
        Return ToBase(3, Units)
    End Function
    Friend Function Convert_From_FPS(ByVal Units As String) As Single
        Return FromBase(3, Units)
    End Function
    Friend Function Convert_To_CFS(ByVal Units As String) As Single
        Return ToBase(4, Units)
    End Function
    Friend Function Convert_From_CFS(ByVal Units As String) As Single
        Return FromBase(4, Units)
    End Function

    ''' <summary>Mass flow to lbm/sec. Standard and normal flows are for air unless a molecular weight is given.</summary>
    Friend Function Convert_To_lbm_s(ByVal Units As String, Optional ByVal MolecularWeight As Single = -1.0!, Optional ByVal JctIndex As Integer = -1) As Single
        ' For standard and normal flows with a positive molecular weight, the air-based table
        ' factor is scaled by MolecularWeight / 28.9647. For example, SCFM at 16.04 gives
        ' 0.0012727 × 0.5538, about 0.000705 lbm/sec per SCFM.
        Return ToBase(5, Units) * StdFlowScale(Units, MolecularWeight)
    End Function
    Friend Function Convert_from_lbm_s(ByVal Units As String, Optional ByVal MolecularWeight As Single = -1.0!, Optional ByVal StdMassFlow As Single = -1.0!, Optional ByVal ActualFlow As Single = -1.0!) As Single
        Return FromBase(5, Units) / StdFlowScale(Units, MolecularWeight)
    End Function
    Private Function StdFlowScale(ByVal Units As String, ByVal MolecularWeight As Single) As Single
        ' A weight of zero or less, or any unit that is not a standard or normal flow, leaves the
        ' factor at 1.
        Return If(MolecularWeight > 0 AndAlso IsStdNormFlow(Units), MolecularWeight / 28.9647!, 1.0!)
    End Function

    ''' <summary>
    ''' psid is the base unit of family 11, so this matches ToBase(11, Units).
    ''' </summary>
    Friend Function Convert_To_psid(ByVal Units As String) As Single
        Return GetConversionFactor(11, Units, "psid")
    End Function
    Friend Function Convert_From_psid(ByVal Units As String) As Single
        Return GetConversionFactor(11, "psid", Units)
    End Function
    Friend Function Convert_To_lbm_ft3(ByVal Units As String) As Single
        Return ToBase(8, Units)
    End Function
    Friend Function Convert_From_lbm_ft3(ByVal Units As String) As Single
        Return FromBase(8, Units)
    End Function
    Friend Function Convert_To_Btu_p_s(ByVal Units As String) As Single
        Return ToBase(9, Units)
    End Function
    Friend Function Convert_From_Btu_p_s(ByVal Units As String) As Single
        Return FromBase(9, Units)
    End Function
    Friend Function Convert_To_PsiaPerFt(ByVal Units As String) As Single
        Return ToBase(13, Units)
    End Function
    Friend Function Convert_From_psiaPerFt(ByVal Units As String) As Single
        Return FromBase(13, Units)
    End Function
    Friend Function Convert_To_Btu_p_s_ft2(ByVal Units As String) As Single
        Return ToBase(14, Units)
    End Function
    Friend Function Convert_From_Btu_p_s_ft2(ByVal Units As String) As Single
        Return FromBase(14, Units)
    End Function
    Friend Function Convert_To_Btu_p_hr_ft_R(ByVal Units As String) As Single
        Return ToBase(15, Units)
    End Function
    Friend Function Convert_From_Btu_p_hr_ft_R(ByVal Units As String) As Single
        Return FromBase(15, Units)
    End Function
    Friend Function Convert_To_Btu_p_lbm_R(ByVal Units As String) As Single
        Return ToBase(16, Units)
    End Function
    Friend Function Convert_From_Btu_p_lbm_R(ByVal Units As String) As Single
        Return FromBase(16, Units)
    End Function
    Friend Function Convert_From_Btu_p_hr_ft2_R(ByVal Units As String) As Single
        Return FromBase(17, Units)
    End Function
    Friend Function Convert_To_lbm_p_sec_ft(ByVal Units As String) As Single
        Return ToBase(19, Units)
    End Function
    Friend Function Convert_From_lbm_p_sec_ft(ByVal Units As String) As Single
        Return FromBase(19, Units)
    End Function
    Friend Function Convert_To_Btu_p_lbm(ByVal Units As String) As Single
        Return ToBase(21, Units)
    End Function
    Friend Function Convert_From_Btu_p_lbm(ByVal Units As String) As Single
        Return FromBase(21, Units)
    End Function
    Friend Function Convert_To_Decimal(ByVal Units As String) As Single
        Return ToBase(22, Units)
    End Function
    Friend Function Convert_From_decimal(ByVal Units As String) As Single
        Return FromBase(22, Units)
    End Function

    ''' <summary>Fraction per second (settling rates) into a fraction unit per time unit such as "Percent/sec".</summary>
    Friend Function Convert_From_DecimalSEC(ByVal Units As String) As Single
        ' Splits fraction/time at "/". Percent/minutes gives FromBase(22, "Percent") = 100 divided
        ' by FromBase(24, "minutes") = 1/60, which is 6000, so 0.001 per second becomes 6
        ' Percent/minutes.
        If Units Is Nothing Then Return 1.0!
        Dim Parts As String() = Units.Split("/"c)
        ' Text without "/" is treated as a plain fraction unit. Any parts after the second are
        ' ignored.
        If Parts.Length < 2 Then Return FromBase(22, Units)
        Return FromBase(22, Parts(0)) / FromBase(24, Parts(1))
    End Function

    Friend Function Convert_To_seconds(ByVal Units As String) As Single
        Return ToBase(24, Units)
    End Function
    Friend Function Convert_From_seconds(ByVal Units As String) As Single
        Return FromBase(24, Units)
    End Function
    ''' <summary>
    ''' Temperature Difference has no offsets, so deg. C gives 1/1.8, about 0.5556, as a size ratio
    ''' only.
    ''' </summary>
    Friend Function Convert_From_DeltaRankine(ByVal Units As String) As Single
        Return FromBase(26, Units)
    End Function
    Friend Function Convert_To_lbm(ByVal Units As String) As Single
        Return ToBase(28, Units)
    End Function
    Friend Function Convert_From_lbm(ByVal Units As String) As Single
        Return FromBase(28, Units)
    End Function
    Friend Function Convert_To_lbm_ft2(ByVal Units As String) As Single
        Return ToBase(29, Units)
    End Function
    Friend Function Convert_To_FtPerFt(ByVal Units As String) As Single
        Return ToBase(30, Units)
    End Function
    Friend Function Convert_From_FtPerFt(ByVal Units As String) As Single
        Return FromBase(30, Units)
    End Function
    Friend Function Convert_From_ft3_lbm(ByVal Units As String) As Single
        Return FromBase(31, Units)
    End Function
    Friend Function Convert_To_lbf_ft(ByVal Units As String) As Single
        Return ToBase(33, Units)
    End Function
    Friend Function Convert_From_lbf_ft(ByVal Units As String) As Single
        Return FromBase(33, Units)
    End Function
    ''' <summary>
    ''' The source unit is kW-hr, not the family base Btu, so Btu gives 3412.141633.
    ''' </summary>
    Friend Function Convert_From_kW_hr(ByVal Units As String) As Single
        Return GetConversionFactor(34, "kW-hr", Units)
    End Function
    Friend Function Convert_From_USDollars(ByVal Units As String) As Single
        Return FromBase(35, Units)
    End Function
    Friend Function Convert_To_lbf(ByVal Units As String) As Single
        Return ToBase(36, Units)
    End Function
    Friend Function Convert_From_lbf(ByVal Units As String) As Single
        Return FromBase(36, Units)
    End Function
    ''' <summary>
    ''' Radians gives 1/57.29577951, about 0.01745.
    ''' </summary>
    Friend Function Convert_From_DegreesAngle(ByVal Units As String) As Single
        Return FromBase(37, Units)
    End Function
    Friend Function Convert_To_lbf_p_ft(ByVal Units As String) As Single
        Return ToBase(38, Units)
    End Function
    Friend Function Convert_To_inverseseconds(ByVal Units As String) As Single
        Return ToBase(39, Units)
    End Function
    Friend Function Convert_From_inverseseconds(ByVal Units As String) As Single
        Return FromBase(39, Units)
    End Function
    Friend Function Convert_To_ft_p_sec2(ByVal Units As String) As Single
        Return ToBase(41, Units)
    End Function
    Friend Function Convert_From_ft_p_sec2(ByVal Units As String) As Single
        Return FromBase(41, Units)
    End Function
    Friend Function Convert_To_s2_ft5(ByVal Units As String) As Single
        Return ToBase(43, Units)
    End Function
    Friend Function Convert_From_s2_ft5(ByVal Units As String) As Single
        Return FromBase(43, Units)
    End Function

#End Region

End Module
