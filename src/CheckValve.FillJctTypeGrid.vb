' Builds a read-only summary of one check valve's settings as rows in a check-box property grid.
' Rows fall under three headers, added in this order: valve model, transient data, and optional.
' Each row is appended through CommonControls.AddCheckBoxGridRow with a label, a display string
' and a fixed number per setting, so the grid shows rows in exactly the order the calls run. Which
' rows appear depends on the selected inertia model, loss type and performance data type. Numeric
' values are formatted through CommonStrings.ToSTR plus a unit label from GetCustomDisplayUnit, or
' shown as "Unspecified" when their units are missing. The Parent junction adds its shared rows
' partway through the optional section, and the special condition rows follow them.
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports DevExpress
Imports ImpLibrary


Partial Friend Class CheckValve


#Region "CheckValve - FillJctTypeGrid"

    ''' <summary>
    ''' Appends rows to GEGrid and never clears it, so the caller must hand in a grid already
    ''' prepared for this valve. Parent must not be Nothing, because it is called for the common
    ''' rows and read for SpecialCondition. Every row within a setting reuses one number across its
    ''' branches: Closure Velocity passes 120 whether or not it shows a value.
    ''' </summary>
    Public Overloads Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)

        'Fill the grid's value portion
        If EXE_Mode Then On Error Resume Next
        ' Shown in place of a value whenever its units are missing, its count is zero, or it is
        ' out of the accepted range. This keeps a row visible so the user can see the setting
        ' still needs input.
        Dim UnspecifiedString As String

        Dim I As Integer
        Dim RowOK, SectionOK As Boolean
        ' SEPTypeCharacter joins the curve-fit constants into one display string. It has to differ
        ' from DecimalSymbol so a reader can tell where one constant ends and the next begins.
        Dim tempStr, SEPTypeCharacter As String

        If DecimalSymbol <> CommonStrings.GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Then
            'comma is not decimal symbol, so can use it as separator
            SEPTypeCharacter = CommonStrings.GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        Else
            'comma is decimal symbol, so can't use it as separator, use colon instead
            SEPTypeCharacter = CommonStrings.GetSepTypeCharacter(sepTypeEnum.septypeColon)
        End If

        UnspecifiedString = "Unspecified"

        'Start of Section 0 - Valve Model  
        SectionOK = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Valve Model", 0, 0)

        ' Only the four listed inertia models produce a "Valve Inertia Model" row. Any other value
        ' leaves the section with no model row, and no error is raised.
        Select Case ValveInertiaModel
            Case checkvalveInertiaType.Traditional
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Inertia Model", "User Specified", 0, 123, "")
            Case checkvalveInertiaType.CloseOnDeceleration
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Inertia Model", "Estimate Closing Velocity (no repopen)", 0, 123, "")
            Case checkvalveInertiaType.SwingCheck
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Inertia Model", "Force Balance - Swing Check", 0, 123, "")
            Case checkvalveInertiaType.TranslatingDisk
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Inertia Model", "Force Balance - Translating Check", 0, 123, "")
        End Select
        'Section 0 Variable

        'allow null entry
        Select Case LossType
            ' A negative mvarUserLossValue means no value was entered. For example, with -1 the
            ' method adds no "Constant Loss Type" row at all, rather than an "Unspecified" one.
            Case losstypeEnum.Constant_Cv
                If mvarUserLossValue >= 0 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant Loss Type", "Cv = " & CommonStrings.ToSTR(mvarUserLossValue), 0, 102, "")
                End If
            Case losstypeEnum.constant_K
                If mvarUserLossValue >= 0 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant Loss Type", "K = " & CommonStrings.ToSTR(mvarUserLossValue), 0, 102, "")
                End If
            Case losstypeEnum.variable_K, losstypeEnum.Variable_Cv
                ' For variable loss types, the label text comes from
                ' Junction_Mod.GEGridCommonString. It combines the loss, pressure and flow types
                ' with the custom display units of the pressure and flow unit families.
                tempStr = Junction_Mod.GEGridCommonString(LossType, PressureType, FlowType, Units_Mod.GetCustomDisplayUnit(GetPressureUnitFamily, PressureUnits), Units_Mod.GetCustomDisplayUnit(GetFlowUnitFamily, FlowUnits))
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Loss Type", tempStr, 0, 102, "")
                ' CurveFitType 1 or -2 lists the constants and 2 reports interpolated data. Any
                ' other value adds neither a "Constants" nor a "Values" row.
                If CurveFitType = 1 Or CurveFitType = -2 Then
                    ' With zero constants there is nothing to join, so "Unspecified" is shown
                    ' instead of an empty string.
                    If NumCurveFitConsts = 0 Then
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Constants", UnspecifiedString, 0, 105, "")
                    Else
                        ' Constant 0 is written first and the loop starts at 1, so separators fall
                        ' only between values. With three constants and a comma separator the
                        ' result is c0,c1,c2, with no leading or trailing separator.
                        tempStr = CommonStrings.ToSTR(CurveFitConstant(0))
                        ' When NumCurveFitConsts is 1 the loop runs no times, and the row shows
                        ' the single constant alone.
                        For I = 1 To NumCurveFitConsts - 1
                            tempStr = tempStr & SEPTypeCharacter & CommonStrings.ToSTR(CurveFitConstant(I))
                        Next
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Constants", tempStr, 0, 105, "")
                    End If
                ElseIf CurveFitType = 2 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Values", "X-Y Interpolated", 0, 105, "")
                End If
                ' The reference density row appears only for variable loss types. A RefDensityType
                ' outside the three cases adds no row.
                Select Case RefDensityType
                    Case refdensityEnum.NoCorrection
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Density", "No Correction", 0, 121, "")
                    Case refdensityEnum.WaterAtSTP
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Density", "Water @STP", 0, 121, "")
                    Case refdensityEnum.UserSpecified
                        ' This value is formatted with ToString rather than CommonStrings.ToSTR.
                        ' The units text is appended raw, without going through
                        ' GetCustomDisplayUnit.
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Density", "User Specified (" & RefDensityUserValue.ToString & " " & RefDensityUserUnits & ")", 0, 121, "")
                End Select
            ' The baffle plate and Hazen-Williams loss types add no loss rows at all in this
            ' method.
            Case losstypeEnum.baffle_plate_equal_area
            Case losstypeEnum.baffle_plate_equal_diameter
            Case losstypeEnum.hazen_williams
            Case losstypeEnum.constant_Kv
                If mvarUserLossValue >= 0 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant Loss Type", "Kv = " & CommonStrings.ToSTR(mvarUserLossValue), 0, 102, "")
                End If
        End Select

        ' Both conditions must hold. A closure velocity of exactly 0 shows "Unspecified" even when
        ' its units are set, so zero cannot be displayed as a value here.
        If UnitsExist(CloseVelocityUnits) And CloseVelocity <> 0.0# Then
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Closure Velocity", CommonStrings.ToSTR(CloseVelocity) & " " & GetCustomDisplayUnit(3, CloseVelocityUnits), 0, 120, "")
        Else
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Closure Velocity", UnspecifiedString, 0, 120, "")
        End If

        ' Only the units are checked, so a zero delta pressure with valid units displays as a
        ' number. This differs from the closure velocity row above it.
        If UnitsExist(DeltaPressureUnits) Then
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Delta Pressure to Re-open", CommonStrings.ToSTR(DeltaPressure) & " " & GetCustomDisplayUnit(11, DeltaPressureUnits), 0, 112, "")
        Else
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Delta Pressure to Re-open", UnspecifiedString, 0, 112, "")
        End If

        ' The loss multipliers row appears only when its table has data. An empty table adds no
        ' row rather than an "Unspecified" one.
        If mvarLossMultipliers.NumDataPoints > 0 Then
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Loss Multipliers", "Losses Change with Diameter", 0, 109, "")
        End If
        ' The user area and user diameter cases both read mvarBaseAreaValue and mvarBaseAreaUnits.
        ' They differ only in the label and the first argument passed to GetCustomDisplayUnit. Any
        ' case not listed adds no base row.
        Select Case mvarBaseAreaType
            Case BaseAreaTypeEnum.baseareaUpstream
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", "Upstream Pipe Area", 0, 107, "")
            Case BaseAreaTypeEnum.baseareaDownstream
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", "Downstream Pipe Area", 0, 107, "")
            Case BaseAreaTypeEnum.baseareaUserArea
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", CommonStrings.ToSTR(mvarBaseAreaValue) & " " & GetCustomDisplayUnit(1, mvarBaseAreaUnits), 0, 107, "")
            Case BaseAreaTypeEnum.baseareaUserDiameter
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Diameter", CommonStrings.ToSTR(mvarBaseAreaValue) & " " & GetCustomDisplayUnit(0, mvarBaseAreaUnits), 0, 107, "")
            Case BaseAreaTypeEnum.baseareaUpstreamReduced
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", "Upstream Pipe Area Reduced", 0, 107, "")
            Case BaseAreaTypeEnum.baseareaDownstreamReduced
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", "Downstream Pipe Area Reduced", 0, 107, "")
        End Select

        'Section 0 - Variable Inertia Junction
        Select Case ValveInertiaModel
            ' Only Traditional, SwingCheck and TranslatingDisk have model-specific rows.
            ' CloseOnDeceleration gets none from this block.
            Case checkvalveInertiaType.Traditional
                Select Case PerformanceDataType
                    Case checkvalvePerformanceDataType.NonDimensional
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Performance Data Type", "Non-dimensional", 0, 133, "")
                    Case checkvalvePerformanceDataType.Dimensional
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Performance Data Type", "Dimensional", 0, 133, "")
                    Case checkvalvePerformanceDataType.UserDefined
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Performance Data Type", "User Defined", 0, 133, "")
                        ' User-defined performance data adds a second row pointing to the
                        ' deceleration data, right after the type row.
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Performance User Data", "User Defined Deceleration Data", 0, 150, "")
                End Select

                ' The minimum full-open velocity row is shown only for non-dimensional performance
                ' data. Dimensional and user-defined data skip it entirely.
                If PerformanceDataType = checkvalvePerformanceDataType.NonDimensional Then
                    If UnitsExist(MinFullOpenVelocityUserUnits) Then
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mininum Velocity to Fully Open Valve", CommonStrings.ToSTR(MinFullOpenVelocityUser) & " " & GetCustomDisplayUnit(3, MinFullOpenVelocityUserUnits), 0, 136, "")
                    Else
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mininum Velocity to Fully Open Valve", UnspecifiedString, 0, 136, "")
                    End If
                End If
                ' A window of zero or less counts as not set and shows "Unspecified". A positive
                ' value is shown followed by the literal text " seconds".
                If DecelWindowSize > 0 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Deceleration Calculation Interval", CommonStrings.ToSTR(DecelWindowSize) & " seconds", 0, 137, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Deceleration Calculation Interval", UnspecifiedString, 0, 137, "")
                End If

                ' GetCheckValveDynamicPerformanceText receives False as its second argument only
                ' for non-dimensional data, and True for the other two types. Its third argument
                ' is False in all three calls.
                Select Case PerformanceDataType
                    Case checkvalvePerformanceDataType.NonDimensional
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Type", GetCheckValveDynamicPerformanceText(DynamicPerformanceDataSource, False, False), 0, 138, "")
                    Case checkvalvePerformanceDataType.Dimensional
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Type", GetCheckValveDynamicPerformanceText(DynamicPerformanceDataSource, True, False), 0, 138, "")
                    Case checkvalvePerformanceDataType.UserDefined
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Type", GetCheckValveDynamicPerformanceText(DynamicPerformanceDataSource, True, False), 0, 138, "")
                End Select

            ' The swing check rows describe the disk, the counterweight lever, the angle limits,
            ' the spring and the orientation. Each unit-bearing value falls back to "Unspecified"
            ' when its units are missing.
            Case checkvalveInertiaType.SwingCheck

                If UnitsExist(LengthToCGUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Distance to CG", CommonStrings.ToSTR(LengthToCGUser) & " " & GetCustomDisplayUnit(0, LengthToCGUserUnits), 0, 125, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Distance to CG", UnspecifiedString, 0, 125, "")
                End If

                If UnitsExist(DiskAreaUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Disk Area", CommonStrings.ToSTR(DiskAreaUser) & " " & GetCustomDisplayUnit(1, DiskAreaUserUnits), 0, 126, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Disk Area", UnspecifiedString, 0, 126, "")
                End If

                If UnitsExist(DiskWeightUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Disk Weight", CommonStrings.ToSTR(DiskWeightUser) & " " & GetCustomDisplayUnit(36, DiskWeightUserUnits), 0, 127, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Disk Weight", UnspecifiedString, 0, 127, "")
                End If


                If UnitsExist(DiskInertiaUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Disk Inertia", CommonStrings.ToSTR(DiskInertiaUser) & " " & GetCustomDisplayUnit(32, DiskInertiaUserUnits), 0, 124, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Disk Inertia", UnspecifiedString, 0, 124, "")
                End If

                ' Fluid mass rows here use number 140, while the translating disk branch uses 149
                ' for the same label. That keeps the two models' rows distinct.
                Select Case FluidMassType
                    Case checkvalveFluidMassType.Calculated
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mass of Displaced Fluid", "Calculated", 0, 140, "")
                    ' A user-entered fluid mass shows its value only when units exist, and
                    ' otherwise shows "Unspecified".
                    Case checkvalveFluidMassType.User
                        If UnitsExist(FluidMassUserUnits) Then
                            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mass of Displaced Fluid", CommonStrings.ToSTR(FluidMassUser) & " " & GetCustomDisplayUnit(28, FluidMassUserUnits), 0, 140, "")
                        Else
                            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mass of Displaced Fluid", UnspecifiedString, 0, 140, "")
                        End If

                    Case checkvalveFluidMassType.None
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mass of Displaced Fluid", "None", 0, 140, "")
                End Select


                If UnitsExist(LeverCGLocationUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Counterweight Distance to CG", CommonStrings.ToSTR(LeverCGLocationUser) & " " & GetCustomDisplayUnit(0, LeverCGLocationUserUnits), 0, 153, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Counterweight Distance to CG", UnspecifiedString, 0, 153, "")
                End If

                If UnitsExist(LeverTotalWeightUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Counterweight Weight", CommonStrings.ToSTR(LeverTotalWeightUser) & " " & GetCustomDisplayUnit(36, LeverTotalWeightUserUnits), 0, 154, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Counterweight Weight", UnspecifiedString, 0, 154, "")
                End If

                If UnitsExist(LeverTotalInertiaUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Counterweight Inertia", CommonStrings.ToSTR(LeverTotalInertiaUser) & " " & GetCustomDisplayUnit(32, LeverTotalInertiaUserUnits), 0, 155, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Counterweight Inertia", UnspecifiedString, 0, 155, "")
                End If
                ' The lever angle range is inclusive on both ends. For example, 180 displays as
                ' "180 deg", while 200 or -181 shows "Unspecified".
                If LeverAngle >= -180 And LeverAngle <= 180 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Lever Angle", CommonStrings.ToSTR(LeverAngle) & " deg", 0, 156, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Lever Angle", UnspecifiedString, 0, 156, "")
                End If
                ' A fully-open angle of 0 or below is treated as not set. The same holds for
                ' ThetaMax below, so neither limit can display as zero degrees.
                If ThetaMin > 0 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Angle When Fully Open", CommonStrings.ToSTR(ThetaMin) & " deg", 0, 130, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Angle When Fully Open", UnspecifiedString, 0, 130, "")
                End If

                If ThetaMax > 0 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Angle When Fully Closed", CommonStrings.ToSTR(ThetaMax) & " deg", 0, 131, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Angle When Fully Closed", UnspecifiedString, 0, 131, "")
                End If

                ' Only the presence of Cv-versus-angle data is reported, as "Cv Data". The points
                ' themselves are not listed.
                If ValveLossVsTheta.NumDataPoints > 0 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Cv vs. Theta", "Cv Data", 0, 132, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Cv vs. Theta", UnspecifiedString, 0, 132, "")
                End If

                If UnitsExist(SpringConstantUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Spring Constant", CommonStrings.ToSTR(SpringConstantUser) & " " & GetCustomDisplayUnit(42, SpringConstantUserUnits), 0, 128, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Spring Constant", UnspecifiedString, 0, 128, "")
                End If

                If UnitsExist(ValveClosedTorqueUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Spring Torque with Valve Closed", CommonStrings.ToSTR(ValveClosedTorqueUser) & " " & GetCustomDisplayUnit(36, ValveClosedTorqueUserUnits), 0, 129, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Spring Torque with Valve Closed", UnspecifiedString, 0, 129, "")
                End If

                ' The Specified Angle text shows ValveOrientationAngle without a unit suffix,
                ' unlike the two fixed orientations. An orientation type not listed adds no row.
                Select Case ValveOrientationType
                    Case checkvalveOrientation.Horizontal
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Orientation", "Horizontal = 0 deg", 0, 134, "")
                    Case checkvalveOrientation.Vertical
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Orientation", "Vertical (Upward Flow) = 90 deg", 0, 134, "")
                    Case checkvalveOrientation.SpecifyAngle
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Orientation", "Specified Angle = " & CommonStrings.ToSTR(ValveOrientationAngle), 0, 134, "")
                End Select

            ' The translating disk reads its own "_Trans" fields for area, weight and spring. It
            ' shares FluidMassType, FluidMassUser, ValveOrientationType and ValveOrientationAngle
            ' with the swing check.
            Case checkvalveInertiaType.TranslatingDisk

                ' The travel length uses the same GetCustomDisplayUnit family argument, 0, as the
                ' swing check's distance to CG.
                If UnitsExist(MaxTravelLengthUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Maximum Travel Length", CommonStrings.ToSTR(MaxTravelLengthUser) & " " & GetCustomDisplayUnit(0, MaxTravelLengthUserUnits), 0, 142, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Maximum Travel Length", UnspecifiedString, 0, 142, "")
                End If

                If UnitsExist(DiskAreaUserUnits_Trans) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Nozzle/Plug Area", CommonStrings.ToSTR(DiskAreaUser_Trans) & " " & GetCustomDisplayUnit(1, DiskAreaUserUnits_Trans), 0, 143, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Nozzle/Plug Area", UnspecifiedString, 0, 143, "")
                End If

                If UnitsExist(DiskWeightUserUnits_Trans) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Nozzle/Plug Weight", CommonStrings.ToSTR(DiskWeightUser_Trans) & " " & GetCustomDisplayUnit(36, DiskWeightUserUnits_Trans), 0, 144, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Nozzle/Plug Weight", UnspecifiedString, 0, 144, "")
                End If

                ' For the translating disk, a user fluid mass row appears only when
                ' FluidMassUserUnits exist. There is no "Unspecified" fallback in this branch.
                Select Case FluidMassType
                    Case checkvalveFluidMassType.Calculated
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mass of Displaced Fluid", "Calculated", 0, 149, "")
                    Case checkvalveFluidMassType.User
                        If UnitsExist(FluidMassUserUnits) Then
                            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mass of Displaced Fluid", CommonStrings.ToSTR(FluidMassUser) & " " & GetCustomDisplayUnit(28, FluidMassUserUnits), 0, 149, "")
                        Else

                        End If
                    Case checkvalveFluidMassType.None
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Mass of Displaced Fluid", "None", 0, 149, "")
                End Select

                If UnitsExist(SpringConstantUserUnits_Trans) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Spring Constant", CommonStrings.ToSTR(SpringConstantUser_Trans) & " " & GetCustomDisplayUnit(42, SpringConstantUserUnits_Trans), 0, 145, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Spring Constant", UnspecifiedString, 0, 145, "")
                End If

                If UnitsExist(ValveClosedForceUserUnits) Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Spring Force with Valve Closed", CommonStrings.ToSTR(ValveClosedForceUser) & " " & GetCustomDisplayUnit(36, ValveClosedForceUserUnits), 0, 146, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Spring Force with Valve Closed", UnspecifiedString, 0, 146, "")
                End If


                ' As with the swing check, only the presence of Cv-versus-travel data is reported,
                ' not the data itself.
                If ValveLossVsTranslation.NumDataPoints > 0 Then
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Cv vs. Length", "Cv Data", 0, 147, "")
                Else
                    RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Cv vs. Length", UnspecifiedString, 0, 147, "")
                End If

                ' Same orientation text as the swing check branch, but with number 148 instead of
                ' 134.
                Select Case ValveOrientationType
                    Case checkvalveOrientation.Horizontal
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Orientation", "Horizontal = 0 deg", 0, 148, "")
                    Case checkvalveOrientation.Vertical
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Orientation", "Vertical (Upward Flow) = 90 deg", 0, 148, "")
                    Case checkvalveOrientation.SpecifyAngle
                        RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Orientation", "Specified Angle = " & CommonStrings.ToSTR(ValveOrientationAngle), 0, 148, "")
                End Select


        End Select
        If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then

        ElseIf ValveInertiaModel = checkvalveInertiaType.CloseOnDeceleration Then

        End If

        'start of section 1 - Transient Data
        SectionOK = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0)
        ' mvarTransientData(0) drives the opening row and mvarTransientData(1) drives the closing
        ' row. Each row appears only when YDataVaries(1) returns True for that entry. The array
        ' must therefore hold at least two entries before this method runs.
        If mvarTransientData(0).YDataVaries(1) Then
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Opening Transient", "Apply New Transient Data", 0, 118, "")
        End If
        If mvarTransientData(1).YDataVaries(1) Then
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Closing Transient", "Apply New Transient Data", 0, 119, "")
        End If

        ' Only None and Ignore produce a transient special condition row. Other values leave the
        ' row out.
        Select Case TransientSpecialCondition
            Case checkvalvetransientEnum.none
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, 117, "")
            Case checkvalvetransientEnum.Ignore
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 117, "")
        End Select

        ' Start of section 2 - Optional
        SectionOK = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0)

        'do Common Section Fill
        Parent.FillEditGridJctCommon(GEGrid, Parent)

        ' SpecialCondition is read from Parent, not from this valve. Its row lands after the rows
        ' FillEditGridJctCommon has just added, because rows are appended in call order.
        Select Case Parent.SpecialCondition
            Case specialconditionEnum.Normal
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, 101, "")
            Case specialconditionEnum.failed_closed
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Failed Closed", 0, 101, "")
            Case specialconditionEnum.failed_open
                RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Failed Open", 0, 101, "")
        End Select

        ' Any non-zero AllowOpenInTransient counts as Yes. For example, -1 and 1 both display
        ' "Yes", and only 0 displays "No".
        If AllowOpenInTransient <> 0 Then
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Allow Open in Transient", "Yes", 0, 122, "")
        Else
            RowOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Allow Open in Transient", "No", 0, 122, "")
        End If
    End Function
#End Region

End Class
