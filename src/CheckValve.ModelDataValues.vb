' Turns a check valve's stored settings into display values, keyed by a numeric model data ID. The
' single function branches on the ID, then on the valve's loss type, inertia model or another mode
' field. It formats numbers with CommonStrings.ToSTR and adds a unit label from
' GetCustomDisplayUnit. Plain values come back as strings; the curve and table branches return a
' Tuple of a caption and a RawDataSet, whose column headers and curve type are set just before it
' is returned. IDs with no branch, and mode values that no inner case matches, fall through and
' yield Nothing, so callers must handle a null result.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports C1.Win.C1Report

Partial Friend Class CheckValve

    ''' <summary>
    ''' Returns Object because the result is a String for plain values, a Tuple of caption and
    ''' RawDataSet for curves and tables, or Nothing. ParentJct is read only for ID 105, through its
    ''' raw data file name, and for ID 122, through its special condition.
    ''' </summary>
    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As Object

        ' Each outer case stands alone and reads only this valve's fields, plus the parent
        ' junction for two IDs. Empty cases such as 109, 111, 124 to 134, 136 to 138 and 140 drop
        ' out of the Select, so the function ends without a Return and gives Nothing.
        Select Case ModelDataID

            Case 102
                ' Cv and Kv coefficients count as defined only when the user value is positive, so
                ' a value of 0 or below shows Undefined. The K factor label is shown whatever its
                ' value. A loss type outside these five falls through to Nothing.
                Select Case LossType
                    Case LossTypes.CoefficientCv
                        If mvarUserLossValue > 0 Then
                            Return "Cv Constant"
                        Else
                            Return "Undefined"
                        End If
                    Case LossTypes.CoefficientKv
                        If mvarUserLossValue > 0 Then
                            Return "Kv Constant"
                        Else
                            Return "Undefined"
                        End If
                    Case LossTypes.K_Factor
                        Return "K Factor"
                    Case LossTypes.K_Variable
                        Return "K Variable"
                    Case LossTypes.ResistanceCurve
                        Return "Resistance Curve"
                End Select

            Case 103
                ' Mirrors ID 102 but returns the number itself. Cv and Kv need a positive value,
                ' while a K factor of 0, or even a negative one, is still formatted. Curve-based
                ' losses have no single value, so they report Variable.
                Select Case LossType
                    Case LossTypes.CoefficientCv
                        If mvarUserLossValue > 0 Then
                            Return CommonStrings.ToSTR(mvarUserLossValue)
                        Else
                            Return "Undefined"
                        End If
                    Case LossTypes.CoefficientKv
                        If mvarUserLossValue > 0 Then
                            Return CommonStrings.ToSTR(mvarUserLossValue)
                        Else
                            Return "Undefined"
                        End If
                    Case LossTypes.K_Factor
                        Return CommonStrings.ToSTR(mvarUserLossValue)
                    Case LossTypes.K_Variable
                        Return "Variable"
                    Case LossTypes.ResistanceCurve
                        Return "Variable"
                End Select

            Case 104
                ' Fixed-coefficient losses have no curve axes and report N/A. For the curve-based
                ' losses the text is two lines, a flow axis and a loss axis, joined by vbNewLine.
                Select Case LossType
                    Case LossTypes.CoefficientCv, LossTypes.K_Factor, LossTypes.CoefficientKv
                        Return "N/A"
                    Case Else
                        Dim str As String = "Flow: "
                        ' FlowType picks both the axis caption and the unit family in which
                        ' FlowUnits is looked up, so the same stored unit string is read as a
                        ' volume flow, mass flow or velocity unit. Reynolds number gets no unit,
                        ' and a FlowType outside 0 to 3 leaves nothing after Flow:.
                        If FlowType = 0 Then
                            str = str & "Vol. Flow Rate, " & GetCustomDisplayUnit(Units.unitsFlow, FlowUnits).Trim
                        ElseIf FlowType = 1 Then
                            str = str & "Mass Flow Rate, " & GetCustomDisplayUnit(Units.unitsMassFlow, FlowUnits).Trim
                        ElseIf FlowType = 2 Then
                            str = str & "Velocity, " & GetCustomDisplayUnit(Units.unitsVelocity, FlowUnits).Trim
                        ElseIf FlowType = 3 Then
                            str = str & "Reynolds No."
                        End If
                        str = str & vbNewLine & "Loss: "
                        ' Only K Variable and Resistance Curve add text after Loss:. For a
                        ' resistance curve, PressureType 0 means head loss in length units and any
                        ' other value means pressure loss. Example: FlowType 1 with PressureType 0
                        ' gives Flow: Mass Flow Rate plus a unit on line one, and Loss: Head Loss
                        ' plus a unit on line two.
                        If LossType = LossTypes.K_Variable Then
                            str = str & "K"
                        ElseIf LossType = LossTypes.ResistanceCurve Then
                            If PressureType = 0 Then
                                str = str & "Head Loss, " & GetCustomDisplayUnit(Units.unitsLength, PressureUnits).Trim
                            Else
                                str = str & "Pressure Loss, " & GetCustomDisplayUnit(Units.unitsPressure, PressureUnits).Trim
                            End If
                        End If
                        Return str
                End Select

            Case 105
                Select Case LossType
                    Case LossTypes.CoefficientCv, LossTypes.K_Factor, LossTypes.CoefficientKv
                        Return "N/A"
                    Case Else
                        ' Fitted curves list their constants, while raw data interpolation lists
                        ' none. Any other CurveFitType matches neither branch and returns Nothing.
                        If CurveFitType = checkvalveCurveFitType.UseDefinedCurveValues Or CurveFitType = checkvalveCurveFitType.UseNewCurveValues Then
                            Dim str As String = ""
                            ' Always emits five comma-separated entries. Indices up to
                            ' NumCurveFitConsts print the stored constant and the rest print 0.
                            ' Example: with NumCurveFitConsts = 2 and constants 1.5, 0.2 and 0.01,
                            ' the text is 1.5, 0.2, 0.01, 0, 0.
                            For i As Integer = 0 To 4
                                If i <= Me.NumCurveFitConsts Then
                                    If Not i = 0 Then str = str & ", "
                                    str = str & CommonStrings.ToSTR(Me.mvarCurveFitConstant(i))
                                Else
                                    If Not i = 0 Then str = str & ", "
                                    str = str & "0"
                                End If
                            Next

                            Dim rds As RawDataSet
                            ' The raw data set is found by the parent junction's raw data file
                            ' name, not by a field of this valve. If no set is found, the
                            ' constants alone are returned as a plain string rather than a Tuple.
                            rds = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(ParentJct.RawDataFileName))
                            If rds Is Nothing Then
                                Return str
                            Else
                                ' Headers are cleared before adding, so repeated calls do not keep
                                ' appending columns. The set ends up with a blank first header,
                                ' then Flow and Head/Pressure.
                                rds.HeaderColumnNames.Clear()
                                rds.HeaderColumnNames.Add("")
                                rds.HeaderColumnNames.Add("Flow")
                                rds.HeaderColumnNames.Add("Head/Pressure")
                                ' CType between enums keeps the underlying number, so the reported
                                ' curve type matches only while checkvalveCurveFitType and
                                ' curvefittypeEnums share values for these members.
                                rds.CurveType = CType(CurveFitType, curvefittypeEnums)
                                Return Tuple.Create(str, rds)
                            End If
                        ElseIf CurveFitType = checkvalveCurveFitType.RawDataInterpolation Then
                            'rawdata
                            Dim rds As RawDataSet
                            ' Uses the same lookup as the fitted branch. With no data set there is
                            ' nothing to show, so Undefined is returned. Otherwise the caption is
                            ' XY-Data, and the headers and curve type are set the same way.
                            rds = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(ParentJct.RawDataFileName))
                            If rds Is Nothing Then
                                Return "Undefined"
                            Else
                                rds.HeaderColumnNames.Clear()
                                rds.HeaderColumnNames.Add("")
                                rds.HeaderColumnNames.Add("Flow")
                                rds.HeaderColumnNames.Add("Head/Pressure")
                                rds.CurveType = CType(CurveFitType, curvefittypeEnums)
                                Return Tuple.Create("XY-Data", rds)
                            End If
                        End If
                End Select

            Case 106
                ' The test is on the restricted area units, not on the area value, so an area of 0
                ' with units present is still printed.
                If UnitsExist(RestrictedAreaUnits) = True Then
                    Return CommonStrings.ToSTR(RestrictedArea) & " " & GetCustomDisplayUnit(Units.unitsArea, RestrictedAreaUnits).Trim
                Else
                    Return "N/A"
                End If

            Case 107
                ' Base area codes run from 0 to 5. Code 2 prints an area and code 3 a diameter.
                ' Any other code returns Nothing.
                Select Case mvarBaseAreaType
                    Case 0
                        Return "Upstream Pipe"
                    Case 1
                        Return "Downstream Pipe"
                    Case 2
                        Return CommonStrings.ToSTR(mvarBaseAreaValue) & " " & GetCustomDisplayUnit(Units.unitsArea, mvarBaseAreaUnits).Trim
                    Case 3
                        Return CommonStrings.ToSTR(mvarBaseAreaValue) & " " & GetCustomDisplayUnit(Units.unitsLength, mvarBaseAreaUnits).Trim
                    Case 4
                        Return "Upstream Pipe Reduced"
                    Case 5
                        Return "Downstream Pipe Reduced"
                End Select

            Case 108
                ' The three optimisation flags each map to their own caption; every other flag
                ' value reports None.
                If mvarOptimizeFlag = CheckValve.checkvalveOptiSizeType.optiWeightInSizing Then
                    Return "Sized"
                ElseIf mvarOptimizeFlag = CheckValve.checkvalveOptiSizeType.optiCostSizing Then
                    Return "Cost in Sizing"
                ElseIf mvarOptimizeFlag = CheckValve.checkvalveOptiSizeType.optiCostReport Then
                    Return "Cost Report Only"
                Else
                    Return "None"
                End If

            Case 109

            Case 110
                ' Constraint names are read from index 1 up to mvarNumConstraints, so index 0 is
                ' never used. Example: two constraints named A and B give A, B.
                If mvarNumConstraints = 0 Then
                    Return "None"
                Else
                    Dim str As String
                    str = ""
                    For i As Integer = 1 To mvarNumConstraints
                        If i > 1 Then str += ", "
                        str += mvarConstraintName(i)
                    Next i
                    Return str
                End If

            Case 111

            Case 112
                ' The swing check test comes first, so a swing check reports N/A even when
                ' transient features are shown. The pressure value appears only when transient
                ' features are shown and its units exist.
                If Me.ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                    Return "N/A"
                ElseIf ComponentData.ShowTransientFeatures = False Then
                    Return "N/A"
                ElseIf UnitsExist(DeltaPressureUnits) = True Then
                    Return CommonStrings.ToSTR(DeltaPressure) & " " & GetCustomDisplayUnit(Units.unitsPressureDrop, DeltaPressureUnits).Trim
                Else
                    Return "Undefined"
                End If

            Case 113
                ' Only a positive value is shown; zero or a negative value reports N/A. ID 114
                ' applies the same rule to FL.
                If FD > 0 Then Return CommonStrings.ToSTR(FD) Else Return "N/A"

            Case 114
                If FL > 0 Then Return CommonStrings.ToSTR(FL) Else Return "N/A"

            Case 115
                ' The presence test is on the stored string mvarIDUnits, while the unit label is
                ' built from the IDUnits property.
                If Not EmptyString(mvarIDUnits) = True Then
                    Return CommonStrings.ToSTR(mvarID) & " " & GetCustomDisplayUnit(Units.unitsSize, Me.IDUnits)
                Else
                    Return "N/A"
                End If

            Case 116
                ' Yes is returned only when PctDependentValues is exactly 0; any other number
                ' gives No.
                If PctDependentValues = 0 Then
                    Return "Yes"
                Else
                    Return "No"
                End If

            Case 117
                ' When transient features are hidden, or no case matches the mode, the case falls
                ' out of the Select and the result is Nothing rather than N/A.
                If ComponentData.ShowTransientFeatures Then
                    Select Case Me.TransientSpecialCondition
                        Case checkvalveTransientMode.checkvalveNoModeUsed
                            Return "N/A"
                        Case checkvalveTransientMode.checkvalveClosed
                            Return "None"
                        Case checkvalveTransientMode.checkvalveIgnoreTransient
                            Return "Ignore Transient"
                        Case checkvalveTransientMode.checkvalveInfinitePipe
                            Return "Infinite Pipe"
                    End Select
                End If

            Case 118
                ' Reads element 1 of YDataVaries on the first transient data entry. ID 119 asks
                ' the same of the second entry.
                If Me.mvarTransientData(0).YDataVaries(1) Then
                    Return "Yes"
                Else
                    Return "No"
                End If

            Case 119
                If Me.mvarTransientData(1).YDataVaries(1) Then
                    Return "Yes"
                Else
                    Return "No"
                End If

            Case 120
                ' Swing checks always report N/A. For other models, the closing velocity is shown
                ' only when its units exist.
                If Me.ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                    Return "N/A"
                ElseIf UnitsExist(CloseVelocityUnits) = True Then
                    Return CommonStrings.ToSTR(CloseVelocity) & " " & GetCustomDisplayUnit(Units.unitsVelocity, CloseVelocityUnits).Trim
                Else
                    Return "N/A"
                End If

            Case 121
                ' The user value is formatted with ToString here, not CommonStrings.ToSTR as the
                ' other IDs use, and its unit text is not trimmed. A reference density type
                ' outside the three cases yields Nothing.
                Select Case Me.RefDensityType
                    Case refdensityEnum.NoCorrection
                        Return "No Correction"
                    Case refdensityEnum.WaterAtSTP
                        Return "Water @STP"
                    Case refdensityEnum.UserSpecified
                        Return RefDensityUserValue.ToString() & " " & GetCustomDisplayUnit(Units.unitsDensity, RefDensityUserUnits)
                End Select

            Case 122
                ' The answer applies only when the parent junction's SpecialCondition is 1; any
                ' other condition reports N/A.
                If ParentJct.SpecialCondition = 1 Then
                    If AllowOpenInTransient Then
                        Return "Yes"
                    Else
                        Return "No"
                    End If
                Else
                    Return "N/A"
                End If

            Case 123
                ' Maps each of the four inertia models to its caption; an unrecognised model
                ' returns Nothing.
                If ValveInertiaModel = checkvalveInertiaType.Traditional Then
                    Return "Traditional"
                ElseIf ValveInertiaModel = checkvalveInertiaType.CloseOnDeceleration Then
                    Return "Fluid Deceleration"
                ElseIf ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                    Return "Swing Check"
                ElseIf ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
                    Return "Translating Check"
                End If

            Case 124

            Case 125

            Case 126

            Case 127

            Case 128

            Case 129

            Case 130

            Case 131

            Case 132

            Case 133

            Case 134

            Case 135
                ' Only the fluid deceleration inertia model has these settings. The text is built
                ' line by line: the performance type, then the deceleration window when it is
                ' positive, then the performance curve description.
                If ValveInertiaModel = checkvalveInertiaType.CloseOnDeceleration Then
                    Dim str As String = ""
                    ' For the non-dimensional type, the minimum full-open velocity and its unit
                    ' are appended when that unit exists. The value is joined with &, so it uses
                    ' the default string conversion rather than CommonStrings.ToSTR.
                    Select Case CType(Me.PerformanceDataType, checkvalvePerformanceDataType)
                        Case checkvalvePerformanceDataType.NonDimensional
                            If UnitsExist(MinFullOpenVelocityUserUnits) Then
                                str = str & "Performance Type = Non-dimensional - " & Me.MinFullOpenVelocityUser & " " & GetCustomDisplayUnit(Units.unitsVelocity, MinFullOpenVelocityUserUnits)
                            Else
                                str = str & "Performance Type = Non-dimensional - Minimum Open Velocity Undefined"
                            End If
                        Case checkvalvePerformanceDataType.Dimensional
                            str = str & "Performance Type = Dimensional"
                        Case checkvalvePerformanceDataType.UserDefined
                            str = str & "Performance Type = User Defined"
                    End Select

                    ' A window of 0 or less omits this line entirely, so the performance curve
                    ' line follows the type line directly.
                    If DecelWindowSize > 0 Then str = str & vbNewLine & "Deceleration Window = " & Me.DecelWindowSize & " seconds"


                    ' The two Boolean arguments to GetCheckValveDynamicPerformanceText are False,
                    ' True for the non-dimensional type and True, False for both other types. If
                    ' PerformanceDataType matches no case, the text lacks both the type and curve
                    ' lines and can be empty.
                    Select Case Me.PerformanceDataType
                        Case checkvalvePerformanceDataType.NonDimensional
                            str = str & vbNewLine & "Performance Curve = " & Junction_Mod.GetCheckValveDynamicPerformanceText(Me.DynamicPerformanceDataSource, False, True)
                        Case checkvalvePerformanceDataType.Dimensional
                            str = str & vbNewLine & "Performance Curve = " & Junction_Mod.GetCheckValveDynamicPerformanceText(Me.DynamicPerformanceDataSource, True, False)
                        Case checkvalvePerformanceDataType.UserDefined
                            str = str & vbNewLine & "Performance Curve = " & Junction_Mod.GetCheckValveDynamicPerformanceText(Me.DynamicPerformanceDataSource, True, False)
                    End Select

                    ' User-defined performance also returns the valve's own deceleration table,
                    ' with headers blank, Deceleration and Velocity, and with XY interpolation
                    ' forced. The other types return only the text.
                    If Me.PerformanceDataType = checkvalvePerformanceDataType.UserDefined Then
                        Dim rd As RawDataSet
                        rd = Me.mvarDecelUserRawData
                        rd.HeaderColumnNames.Clear()
                        rd.HeaderColumnNames.Add("")
                        rd.HeaderColumnNames.Add("Deceleration")
                        rd.HeaderColumnNames.Add("Velocity")
                        rd.CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                        Return Tuple.Create(str, rd)
                    Else
                        Return str
                    End If
                Else
                    Return "N/A"
                End If

            Case 136

            Case 137

            Case 138

            Case 139
                ' Builds one line per swing check parameter, each ending in vbNewLine except the
                ' final orientation line. A parameter whose units are missing prints N/A instead
                ' of a value, so unit presence serves as the test for whether a value was entered.
                If Me.ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                    Dim str As String = ""

                    If UnitsExist(LengthToCGUserUnits) Then
                        str = str & "Length to CG = " & Me.LengthToCGUser & " " & GetCustomDisplayUnit(Units.unitsLength, LengthToCGUserUnits).Trim & vbNewLine
                    Else
                        str = str & "Length to CG = N/A" & vbNewLine
                    End If

                    If UnitsExist(DiskAreaUserUnits) Then
                        str = str & "Disk Area = " & Me.DiskAreaUser & " " & GetCustomDisplayUnit(Units.unitsArea, DiskAreaUserUnits).Trim & vbNewLine
                    Else
                        str = str & "Disk Area = N/A" & vbNewLine
                    End If

                    If UnitsExist(DiskWeightUserUnits) Then
                        str = str & "Disk Weight = " & Me.DiskWeightUser & " " & GetCustomDisplayUnit(Units.unitsForce, DiskWeightUserUnits).Trim & vbNewLine
                    Else
                        str = str & "Disk Weight = N/A" & vbNewLine
                    End If

                    If UnitsExist(DiskInertiaUserUnits) Then
                        str = str & "Disk Inertia = " & Me.DiskInertiaUser & " " & GetCustomDisplayUnit(Units.unitsMoI, DiskInertiaUserUnits).Trim & vbNewLine
                    Else
                        str = str & "Disk Inertia = N/A" & vbNewLine
                    End If

                    ' Fluid mass is shown as Calculated, as the user value with its unit, or as
                    ' N/A. A FluidMassType outside the three cases adds no line at all.
                    Select Case FluidMassType
                        Case checkvalveFluidMassType.Calculated
                            str = str & "Fluid Mass = Calculated" & vbNewLine
                        Case checkvalveFluidMassType.User
                            If UnitsExist(FluidMassUserUnits) Then
                                str = str & "Fluid Mass = " & FluidMassUser & " " & GetCustomDisplayUnit(Units.unitsMass, FluidMassUserUnits) & vbNewLine
                            Else
                                str = str & "Fluid Mass = N/A" & vbNewLine
                            End If
                        Case checkvalveFluidMassType.None
                            str = str & "Fluid Mass = N/A" & vbNewLine
                    End Select

                    If UnitsExist(LeverCGLocationUserUnits) Then
                        str = str & "Counterweight Length to CG =" & Me.LeverCGLocationUser & " " & GetCustomDisplayUnit(Units.unitsLength, LeverCGLocationUserUnits) & vbNewLine
                    Else
                        str = str & "Counterweight Length to CG = N/A" & vbNewLine
                    End If

                    If UnitsExist(LeverTotalWeightUserUnits) Then
                        str = str & "Counterweight Weight =" & Me.LeverTotalWeightUser & " " & GetCustomDisplayUnit(Units.unitsForce, LeverTotalWeightUserUnits) & vbNewLine
                    Else
                        str = str & "Counterweight Weight = N/A" & vbNewLine
                    End If

                    If UnitsExist(LeverTotalInertiaUserUnits) Then
                        str = str & "Counterweight Inertia =" & Me.LeverTotalInertiaUser & " " & GetCustomDisplayUnit(Units.unitsMoI, LeverTotalInertiaUserUnits) & vbNewLine
                    Else
                        str = str & "Counterweight Inertia = N/A" & vbNewLine
                    End If

                    ' The lever angle has no unit field of its own and is shown only within -180
                    ' to 180 inclusive, so a value of 181 prints N/A. Its unit label is looked up
                    ' with the fixed string deg.
                    If LeverAngle >= -180 And LeverAngle <= 180 Then
                        str = str & "Lever Angle =" & CStr(LeverAngle) & GetCustomDisplayUnit(Units.unitsAngle, "deg") & vbNewLine
                    Else
                        str = str & "Lever Angle = N/A" & vbNewLine
                    End If

                    If UnitsExist(SpringConstantUserUnits) Then
                        str = str & "Spring Constant = " & Me.SpringConstantUser & " " & GetCustomDisplayUnit(Units.unitsSpringConstant, SpringConstantUserUnits).Trim & vbNewLine
                    Else
                        str = str & "Spring Constant = N/A" & vbNewLine
                    End If

                    If UnitsExist(ValveClosedTorqueUserUnits) Then
                        str = str & "Closed Torque = " & Me.ValveClosedTorqueUser & " " & GetCustomDisplayUnit(Units.unitsForce, ValveClosedTorqueUserUnits).Trim & vbNewLine
                    Else
                        str = str & "Closed Torque = N/A" & vbNewLine
                    End If

                    ' Negative theta limits print N/A. Values of zero and above are shown, with
                    ' the text deg appended directly rather than through GetCustomDisplayUnit.
                    If ThetaMin >= 0 Then
                        str = str & "Minimum Theta = " & CStr(Me.ThetaMin & "deg" & vbNewLine)
                    Else
                        str = str & "Minimum Theta = N/A" & vbNewLine
                    End If

                    If ThetaMax >= 0 Then
                        str = str & "Maximum Theta = " & CStr(Me.ThetaMax & "deg" & vbNewLine)
                    Else
                        str = str & "Maximum Theta = N/A" & vbNewLine
                    End If

                    ' The orientation caption comes from the orientation type, and the angle is
                    ' added in brackets whenever it is 0 or more, whatever the type. Example:
                    ' Horizontal with angle 0 gives Orientation = Horizontal (0 deg).
                    str = str & "Orientation = "

                    Select Case Me.ValveOrientationType
                        Case checkvalveOrientation.Horizontal
                            str = str & "Horizontal"
                        Case checkvalveOrientation.Vertical
                            str = str & "Vertical (Upward Flow)"
                        Case checkvalveOrientation.SpecifyAngle
                            str = str & "Specified Angle"
                    End Select

                    If ValveOrientationAngle >= 0 Then str = str & " (" & CStr(ValveOrientationAngle) & " deg)"

                    Return str
                Else
                    Return "N/A"
                End If

            Case 140

            Case 141
                ' Uses the same layout as the swing check text, but for a translating disk. It
                ' reads the _Trans variants of disk area, disk weight and spring constant, and
                ' shows a closed force in place of a closed torque. It shares the fluid mass and
                ' orientation fields with the swing check branch.
                If Me.ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
                    Dim str As String = ""
                    If UnitsExist(MaxTravelLengthUserUnits) Then
                        str = str & "Max Travel Length = " & Me.MaxTravelLengthUser & " " & GetCustomDisplayUnit(Units.unitsLength, MaxTravelLengthUserUnits).Trim & vbNewLine
                    Else
                        str = str & "Max Travel Length = N/A" & vbNewLine
                    End If

                    If UnitsExist(Me.DiskAreaUserUnits_Trans) Then
                        str = str & "Disk Area = " & Me.DiskAreaUser_Trans & " " & GetCustomDisplayUnit(Units.unitsArea, DiskAreaUserUnits_Trans).Trim & vbNewLine
                    Else
                        str = str & "Disk Area = N/A" & vbNewLine
                    End If

                    If UnitsExist(Me.DiskWeightUserUnits_Trans) Then
                        str = str & "Disk Weight = " & Me.DiskWeightUser_Trans & " " & GetCustomDisplayUnit(Units.unitsForce, DiskWeightUserUnits_Trans).Trim & vbNewLine
                    Else
                        str = str & "Disk Weight = N/A" & vbNewLine
                    End If

                    Select Case FluidMassType
                        Case checkvalveFluidMassType.Calculated
                            str = str & "Fluid Mass = Calculated" & vbNewLine
                        Case checkvalveFluidMassType.User
                            If UnitsExist(FluidMassUserUnits) Then
                                str = str & "Fluid Mass = " & FluidMassUser & " " & GetCustomDisplayUnit(Units.unitsMass, FluidMassUserUnits) & vbNewLine
                            Else
                                str = str & "Fluid Mass = N/A" & vbNewLine
                            End If
                        Case checkvalveFluidMassType.None
                            str = str & "Fluid Mass = N/A" & vbNewLine
                    End Select

                    If UnitsExist(Me.SpringConstantUserUnits_Trans) Then
                        str = str & "Spring Constant = " & Me.SpringConstantUser_Trans & " " & GetCustomDisplayUnit(Units.unitsSpringConstant, SpringConstantUserUnits_Trans).Trim & vbNewLine
                    Else
                        str = str & "Spring Constant = N/A" & vbNewLine
                    End If

                    If UnitsExist(Me.ValveClosedForceUserUnits) Then
                        str = str & "Closed Force = " & Me.ValveClosedForceUser & " " & GetCustomDisplayUnit(Units.unitsForce, ValveClosedForceUserUnits).Trim & vbNewLine
                    Else
                        str = str & "Closed Force = N/A" & vbNewLine
                    End If

                    str = str & "Orientation = "

                    Select Case Me.ValveOrientationType
                        Case checkvalveOrientation.Horizontal
                            str = str & "Horizontal"
                        Case checkvalveOrientation.Vertical
                            str = str & "Vertical (Upward Flow)"
                        Case checkvalveOrientation.SpecifyAngle
                            str = str & "Specified Angle"
                    End Select

                    ' As in the swing check branch, the angle in brackets is added for any value
                    ' of 0 or more, whatever the orientation type.
                    If ValveOrientationAngle >= 0 Then str = str & " (" & ValveOrientationAngle & " deg)"

                    Return str
                Else
                    Return "N/A"
                End If

            Case 151
                If Me.ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                    ' A loss-versus-theta table needs at least two points to be shown; with one
                    ' point or none the result is Undefined. A model other than swing check gives
                    ' N/A.
                    If Me.mvarValveLossVsTheta.NumDataPoints > 1 Then
                        Dim rd As RawDataSet
                        rd = mvarValveLossVsTheta
                        rd.HeaderColumnNames.Clear()
                        rd.HeaderColumnNames.Add("")
                        rd.HeaderColumnNames.Add("Theta")
                        ' The third header is Cv only for the Cv loss type. Every other loss type,
                        ' not just Kv, is labelled Kv.
                        If LossType = LossTypes.CoefficientCv Then
                            rd.HeaderColumnNames.Add("Cv")
                        Else
                            rd.HeaderColumnNames.Add("Kv")
                        End If
                        rd.CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                        Return Tuple.Create("Table", rd)
                    Else
                        Return "Undefined"
                    End If
                Else
                    Return "N/A"
                End If

            Case 152
                If Me.ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
                    ' Mirrors ID 151 for a translating disk, with travel length in place of theta
                    ' as the first data column, the same two-point minimum and the same Cv or Kv
                    ' header rule.
                    If Me.mvarValveLossVsTranslation.NumDataPoints > 1 Then
                        Dim rd As RawDataSet
                        rd = mvarValveLossVsTranslation
                        rd.HeaderColumnNames.Clear()
                        rd.HeaderColumnNames.Add("")
                        rd.HeaderColumnNames.Add("Travel Length")
                        If LossType = LossTypes.CoefficientCv Then
                            rd.HeaderColumnNames.Add("Cv")
                        Else
                            rd.HeaderColumnNames.Add("Kv")
                        End If
                        rd.CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                        Return Tuple.Create("Table", rd)
                    Else
                        Return "Undefined"
                    End If
                Else
                    Return "N/A"
                End If

            ' Any ID not listed falls out of the Select, and the function returns Nothing.
            Case Else

        End Select

    End Function

End Class
