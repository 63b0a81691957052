' Fills unit combo and list boxes and keeps the unit table's per-unit settings. A family's offered
' units are those ShownUnits finds enabled and of the model's unit system. LoadUnitsInCombo adds
' them in that order and selects the preferred one, and each Load_..._Units routine calls it with
' a fixed family index. Custom display names and disabled units are written to a model file as
' "family:unit" items joined by ";". ApplyUnitListText parses that form back into the same
' UnitFamily table. RemoveAllCustomUnits resets those settings.
Option Explicit On

Partial Friend Module Units_Mod

    ''' <summary>Unit families under the names the forms use for them.</summary>
    Friend Enum UnitType
        ''' <summary>
        ''' None is -1; ShownUnits returns an empty list for any negative family.
        ''' </summary>
        None = -1
        Volumetric = 0
        Mass = 1
        Speed = 2
        ''' <summary>
        ''' Absolute and Gage reuse 0 and 1, so UnitType.Absolute equals UnitType.Length and
        ''' UnitType.Gage equals areaunits.
        ''' </summary>
        Absolute = 0
        Gage = 1
        Length = 0
        utLength = 0
        distancelengthunits = 0
        areaunits = 1
        VOLUME = 2
        utWaveSpeed = 3
        VOLUMETRIC_FLOW = 4
        QUnit = 4
        flowUnit = 4
        flowrate = 4
        MASS_FLOW = 5
        QmAndFlowLURateUnit = 5
        massflow = 5
        utFluidPressure = 6
        press1units = 6
        press2units = 6
        pressuregauge = 6
        pressureabs = 6
        temp = 7
        utTemperature = 7
        utFluidDensity = 8
        PipeDia = 10
        diameterunits = 10
        PressureUnit = 11
        utViscosity = 19
        time = 24
    End Enum

    ''' <summary>
    ''' Available's UnitConvertIndex takes its values from this enum.
    ''' </summary>
    Friend Enum UnitFamilyEnum
        ufNone = -1
        Length = 0
        LengthUnits = 0
        Volume = 2
        Velocity = 3
        WavespeedUnits = 3
        Flow = 4
        MassFlow = 5
        Pressure = 6
        PressureUnits = 6
        Temperature = 7
        TemperatureUnits = 7
        Density = 8
        DensityUnits = 8
        pcDensity = 8
        Power = 9
        Diameter = 10
        PipeDiaUnits = 10
        DeltaPressure = 11
        pcBulkModulus = 12
        pcThermalConductivity = 15
        pcSpecificHeat = 16
        ViscosityUnits = 19
        FracType = 22
        Inertia = 32
        ResistanceCoeffUnits = 43
        uftemp = 7
        ufthermCond = 15
        ufbulkModulus = 12
    End Enum

    Friend Enum UnitFamilyIndexes
        LENGTH_UNIT_FAMILY = 0
        VELOCITY_UNIT_FAMILY = 3
        Temperature_UnitFamily = 7
        DENSITY_UNIT_FAMILY = 8
        POWER_UNIT_FAMILY = 9
        D_UNIT_FAMILY = 10
        ''' <summary>
        ''' 12 is also the index Load_PressureAbsolute_Units loads and UnitFamilyEnum names
        ''' pcBulkModulus.
        ''' </summary>
        ABSOLUTE_PRESSURE_UNIT_FAMILY = 12
        HEAT_FLUX_UNIT_FAMILY = 14
        ABSOLUTE_ROUGHNESS_UNIT_FAMILY = 18
        VISCOSITY_UNIT_FAMILY = 19
        POWER_PER_LENGTH_UNIT_FAMILY = 44
    End Enum

    Friend Enum UnitsParameterEnum
        TransTimeDisp = 24
    End Enum

    ' Fill a unit combo box or list: the display names of the enabled units of a family, each
    ' item carrying the internal unit name and its index, with the preferred unit selected.
    Friend Sub Load_Length_Units(ByVal Combo As Object)
        ' Each wrapper passes one fixed index to LoadUnitsInCombo; 0 is the family UnitFamilyEnum
        ' calls Length.
        LoadUnitsInCombo(Combo, 0)
    End Sub
    Friend Sub Load_Area_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 1)
    End Sub
    Friend Sub Load_Volume_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 2)
    End Sub
    Friend Sub Load_Velocity_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 3)
    End Sub
    Friend Sub Load_VolumetricFlowRate_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 4)
    End Sub
    Friend Sub Load_MassFlowRate_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 5)
    End Sub
    Friend Sub Load_Pressure_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 6)
    End Sub
    Friend Sub Load_Temperature_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 7)
    End Sub
    Friend Sub Load_Density_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 8)
    End Sub
    Friend Sub Load_Diameter_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 10)
    End Sub
    Friend Sub Load_PressureDifferential_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 11)
    End Sub
    Friend Sub Load_PressureAbsolute_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 12)
    End Sub
    Friend Sub Load_Conductivity_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 15)
    End Sub
    Friend Sub Load_SpecificHeat_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 16)
    End Sub
    Friend Sub Load_Viscosity_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 19)
    End Sub
    ''' <summary>Fraction units; with PercentOnly the list holds Percent alone.</summary>
    Friend Sub Load_Percent_Units(ByVal Combo As Object, Optional ByVal PercentOnly As Boolean = False)
        ' With PercentOnly, family -1 clears the control and adds nothing, so no selection is made
        ' before Percent is added below.
        LoadUnitsInCombo(Combo, If(PercentOnly, -1, 22))
        If PercentOnly Then
            AddUnitItem(Combo, UnitFamily(22), UnitFamily(22).Find("Percent"))
            ' Percent is the only item, so it sits at position 0.
            Combo.SelectedIndex = 0
        End If
    End Sub
    Friend Sub Load_Enthalpy_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 21)
    End Sub
    ''' <summary>
    ''' SEC units come from family 21, the same list as enthalpy.
    ''' </summary>
    Friend Sub Load_SEC_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 21)
    End Sub
    Friend Sub Load_HeatRate_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 25)
    End Sub
    Friend Sub Load_HeadGradient_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 30)
    End Sub
    Friend Sub Load_PressureGradient_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 13)
    End Sub
    Friend Sub Load_Time_Inverse_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 39)
    End Sub
    Friend Sub Load_Time_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 24)
    End Sub
    Friend Sub Load_Inertia_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 32)
    End Sub
    Friend Sub Load_Torque_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 33)
    End Sub
    Friend Sub Load_Force_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, 36)
    End Sub

    ''' <summary>Units of a family offered to the user: enabled and of the model's unit system.</summary>
    Private Function ShownUnits(ByVal Family As Integer) As List(Of Integer)
        Dim Shown As New List(Of Integer)
        ' An index outside UnitFamily gives an empty list rather than an error, so callers with -1
        ' get no units.
        If Family < 0 OrElse Family >= UnitFamily.Length Then Return Shown
        ' UnitSystem starts as unitsystemBoth, the value that lets every unit through the filter
        ' below; GetUnitSystem is handed it to set the model's system.
        Dim UnitSystem As Integer = unitsystemEnum.unitsystemBoth, SIDefault As Boolean
        GetUnitSystem(UnitSystem, SIDefault)
        With UnitFamily(Family)
            ' Units are numbered from 1 within a family.
            For I As Integer = 1 To .NumUnits
                Dim S As Integer = .UnitType(I).UnitSystem
                If .UnitType(I).Status = UnitStatusEnum.UnitDisabled Then Continue For
                ' A unit is kept when the model uses both systems, when the unit belongs to both,
                ' or when its system matches. If the model is set to one system, a unit of the
                ' other system is skipped, while a Both unit stays.
                If UnitSystem <> unitsystemEnum.unitsystemBoth AndAlso S <> unitsystemEnum.unitsystemBoth AndAlso S <> UnitSystem Then Continue For
                Shown.Add(I)
            Next
        End With
        Return Shown
    End Function

    ''' <summary>The control may be one of the program's unit combo or list boxes (RENVEVIA.../AFT... list methods) or a plain ComboBox/ListBox.</summary>
    Friend Sub LoadUnitsInCombo(ByVal Combo As Object, ByVal Family As Integer)
        ' Late-bound: the list methods exist only on the program's own controls, so the member is
        ' looked up first.
        If HasMember(Combo, "RENVEVIAList") Then Combo.RENVEVIAList.Clear()
        If HasMember(Combo, "AFTList") Then Combo.AFTList.Clear()
        Combo.Items.Clear()
        For Each I As Integer In ShownUnits(Family)
            AddUnitItem(Combo, UnitFamily(Family), I)
        Next
        Dim Preferred As String = ""
        GetPreferredUnit(Family, Preferred)
        ' Item positions follow the order of ShownUnits, so its IndexOf gives the item to select.
        ' With shown indexes 2, 3 and 5 and preferred unit 5, Pos is 2. A preferred unit not shown
        ' gives -1, and Max picks the first item.
        Dim Pos As Integer = ShownUnits(Family).IndexOf(GetUnitIndex(Family, Preferred))
        If Combo.Items.Count > 0 Then Combo.SelectedIndex = Math.Max(Pos, 0)
    End Sub

    Friend Sub LoadUnitsInList(ByVal List As Object, ByVal Family As Integer, ByVal ClearFirst As Boolean)
        ' Without ClearFirst the display names are appended to what the list holds, with no
        ' internal names and no selection; with it the list is rebuilt like a combo.
        If Not ClearFirst Then
            For Each I As Integer In ShownUnits(Family)
                List.Items.Add(UnitFamily(Family).UnitType(I).AlternateUnit)
            Next
            Return
        End If
        LoadUnitsInCombo(List, Family)
    End Sub

    ''' <summary>Display names of a family's units keyed by their index.</summary>
    Friend Function LoadUnitsInDictionary(ByVal Family As Integer) As Dictionary(Of Integer, String)
        Dim D As New Dictionary(Of Integer, String)
        For Each I As Integer In ShownUnits(Family)
            ' Add cannot meet a duplicate key, since each index appears once in ShownUnits.
            D.Add(I, UnitFamily(Family).UnitType(I).AlternateUnit)
        Next
        Return D
    End Function

    Private Sub AddUnitItem(ByVal Combo As Object, ByVal Fam As UnitFamily_Cls, ByVal I As Integer)
        Dim U As UnitType_Cls = Fam.UnitType(I)
        ' The program's list control keeps the internal name and index with each display name;
        ' other controls get the display text alone.
        If TypeOf Combo Is AFTListControl Then
            DirectCast(Combo, AFTListControl).AFTListAdd(U.AlternateUnit, U.Name, I)
        Else
            Combo.Items.Add(U.AlternateUnit)
        End If
    End Sub

    Private Function HasMember(ByVal Obj As Object, ByVal Name As String) As Boolean
        ' GetMember with only a name searches public members and matches the name
        ' case-sensitively.
        Return Obj IsNot Nothing AndAlso Obj.GetType().GetMember(Name).Length > 0
    End Function

End Module

Partial Friend Module Units_Mod

    ''' <summary>Drops every custom display name and re-enables every unit.</summary>
    Friend Sub RemoveAllCustomUnits()
        ' Every unit of every family goes back to its own name as display name, open-model source
        ' and enabled status.
        For Each Fam As UnitFamily_Cls In UnitFamily
            For I As Integer = 1 To Fam.NumUnits
                Fam.UnitType(I).AlternateUnit = Fam.UnitType(I).Name
                Fam.UnitType(I).Source = UnitSourceEnum.OpenModelSource
                Fam.UnitType(I).Status = UnitStatusEnum.UnitEnabled
            Next
        Next
    End Sub

    ''' <summary>Writes "Custom Units= family:unit=display;..." for the units that have a custom display name.</summary>
    Friend Sub WriteCustomUnits(ByVal StreamWriter As System.IO.StreamWriter)
        ' A unit whose display name equals its own name is left out; with none, the line ends
        ' after "Custom Units= ".
        StreamWriter.WriteLine("Custom Units= " & UnitListText(Function(U) U.AlternateUnit <> U.Name, True))
    End Sub

    ''' <summary>Writes "Disabled Units= family:unit;..." for the units switched off in the unit manager.</summary>
    Friend Sub WriteUnitConfig(ByVal StreamWriter As System.IO.StreamWriter)
        StreamWriter.WriteLine("Disabled Units= " & UnitListText(Function(U) U.Status = UnitStatusEnum.UnitDisabled, False))
    End Sub

    Private Function UnitListText(ByVal Include As Func(Of UnitType_Cls, Boolean), ByVal WithDisplay As Boolean) As String
        Dim Items As New List(Of String)
        For F As Integer = 0 To UnitFamily.Length - 1
            For I As Integer = 1 To UnitFamily(F).NumUnits
                Dim U As UnitType_Cls = UnitFamily(F).UnitType(I)
                ' Family 6, a unit named X shown as Y, writes "6:X=Y"; without display it writes
                ' "6:X".
                If Include(U) Then Items.Add(F & ":" & U.Name & If(WithDisplay, "=" & U.AlternateUnit, ""))
            Next
        Next
        Return String.Join(";", Items)
    End Function

    ''' <summary>Applies a line written by WriteCustomUnits or WriteUnitConfig.</summary>
    Private Sub ApplyUnitListText(ByVal Text As String, ByVal CustomNames As Boolean)
        ' Nothing gives one empty item, which has no colon and is skipped.
        For Each Item As String In If(Text, "").Split(";"c)
            Dim Colon As Integer = Item.IndexOf(":"c)
            If Colon <= 0 Then Continue For
            ' Val reads the leading number; text that is not a number gives family 0.
            Dim F As Integer = CInt(Val(Item.Substring(0, Colon)))
            Dim Rest As String = Item.Substring(Colon + 1)
            ' The last "=" splits the unit name from the display name; the disabled-units form has
            ' no display part, so -1 keeps the whole text as the name.
            Dim Eq As Integer = If(CustomNames, Rest.LastIndexOf("="c), -1)
            Dim I As Integer = GetUnitIndex(F, If(Eq > 0, Rest.Substring(0, Eq), Rest))
            ' Items naming a unit the family lacks are skipped.
            If I <= 0 Then Continue For
            With UnitFamily(F).UnitType(I)
                If Not CustomNames Then
                    .Status = UnitStatusEnum.UnitDisabled
                ElseIf Eq > 0 AndAlso Rest.Substring(Eq + 1).Trim <> "" Then
                    .AlternateUnit = Rest.Substring(Eq + 1).Trim
                    .Source = UnitSourceEnum.CustomSource
                End If
            End With
        Next
    End Sub

End Module

Partial Friend Module Units_Mod

    ''' <summary>Model-data parameter IDs of a pump (Pump.GetMDParameterValue), numbered in order from 0.</summary>
    Friend Enum ModelDataParamUnits
        ''' <summary>
        ''' Values are implicit and follow position from 0: mdpumpConfig is 1 and mdpumpOptimize is
        ''' 12. Inserting or removing a member shifts every later value.
        ''' </summary>
        mdpumpType
        mdpumpConfig
        mddesignFlowHead
        mdCurveControlSpeed
        mdCurveControlExceeded
        mdpumpVisCorrect
        mdflowCorrect
        mdpumpThermalPct
        mdpumpSealDrag
        mdpumpShaftSize
        mdpumpImpellerDia
        mdpumpRefDensity
        mdpumpOptimize
        mdOptimize
        mdPumpLstName
        mdConstraints
        mdFlowGradientHead
        mdFlowGradientToList
        mdFlowGradientNPSHtoList
        mdFlowGradientEfftoList
        mdFlowGradientAffinity
        mdFlowGradientRunoutFlow
        mdpumpPolytropic
        mdpumpEstimateTemp
        mdNPSHElevation
        mdpumpNominalEff
        mdpumpNominalNPSH
        mdTransientNPSHMult
        mdpumpCurrent
        mdpumpCurrentMin
        mdpumpCurrentMax
        mdpumpOrificeDia
        mdpumpLoss
        mdpumpSuctionDia
        mdNumberPumps
        mdImpellerOperSize
        mdQDTurndownDataList
        mdHDTurndownDataList
        mdpumpPctDepend
        mdCompressorSpecialCondition
        mdCompressorRepeatOK
        qdStartEventOrTime
        mdpumpTripCloseTime
        mdpumpTripOpenTime
        mdpumpTripCloseVel
        mdCompressorStartDelay
        mdCompressorTripCloseTime
        mdCompressorTripOpenTime
        mdpumpBackCheckVal
        mdpumpStagnation
        mdpumpCurveControl
        mdpumpPmpCtrlTab
        mdpumpPmpCtrlValue
        mdpumpPmpCtrlRate
        mdpumpPmpCtrlLowLimit
        mdpumpPmpCtrlHighLimit
        mdpumpPmpCtrlPBand
        mdDerateMethod
        mdEffDerateMethod
        mdSubmergedPump
        mdApiOverride
        mdPumpInertia
        mdPumpRatedSpeed
        mdAltSt_TransientCurve
        mdFourQuadrantType
        mdAllowBackwardsRot
        mdUserPumpCH
        mdUserPumpCQ
        mdUserPumpCE
        mdRatedCond
        ''' <summary>
        ''' A member separate from mdTransientNPSHMult, with value 70 against 27.
        ''' </summary>
        mdTransientNPSHMultiplier
        mdHeatingValue
        mdopRateFromOp
        mdpumpPORlimits
        mdNominalSpeedGradient
        mdVariableSpeedGradient
        mdAORData
        mdtransAnalysisType
        mdMultipleConfigCurve
        mdconfigName
        mdconfigEnabled
        mdconfigControl
        mdMinPumpSpeed
        mdPipingGroup
        mdGCPumpCat
        mdGCPumpThermalJctUpstream
        mdGCPumpCalcAccHead
        mdCompPumpSteadyState
        mdCompPumpTransientType
        mdGCThermalContribution
        mdCCompRotType
        mdGCPDPressureCompatibility
        mdCCompDataYN
        mdGCCompressibleVolPmp
        mdCCompClear
        mdCCompRodDia
        mdCCompTempUsage
        mdCCompIsntSht
        mdPressTserverconds
        mdPressTdirectconds
        mdpumpDutySpecDPDG
        mdpumpAutoAnyHpCurveMGT
        mdpumpGen2Gen
        ''' <summary>
        ''' It has no md prefix, yet takes its positional value, 103, like the rest.
        ''' </summary>
        AddVapPressToCavInception
        mdPDPulsationFormat
        mdPDPulsationHead
        mdPDPulsationFlow
        mdPDPulsationSpeed
        mdPDPulsationVapPress
        mdPDPulsationSpGr
        mdPDNumHeads
        ''' <summary>
        ''' The last of the 112 members, so its value is 111.
        ''' </summary>
        mdPDBore
    End Enum

End Module
