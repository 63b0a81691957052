' Shows a control valve's settings as rows in the junction property grid and prepares the valve's
' working values before a solve. FillJctTypeGrid adds header sections and label/value rows in a
' fixed order, each row tagged with an eData code or a numeric tag. It turns stored settings into
' text and lets the parent junction add its shared rows inside the Optional section. FullyOpenK
' and SetupInitialSolverData both take the fully open loss either from FullOpenLoss or from the
' open-percentage table at 100 percent, and both use the pipe on the junction's first connection
' for Cv, Kv and K conversions. SetupInitialSolverData converts setpoints to solver units, sets
' transient state and clears failure flags. RemoveConstraint shortens the constraint name list.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class ControlValve


    'Special variable for checking constraints

    'General variables for solvers

    'Variables for solver

    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon) As Object
        ' In EXE_Mode an error in any row call is skipped and filling goes on with the next
        ' statement, so a bad value leaves out one row instead of stopping the whole grid.
        If EXE_Mode Then On Error Resume Next

        Dim Unspecified As String = "Unspecified"
        Dim OK As Boolean
        Dim TempStr As String

        ' The grid shows rows in the order they are added, so the order of calls in this method
        ' sets the layout: model rows first, then failure transient, control transient and
        ' optional rows.
        OK = AddCheckBoxGridHeaderSection(GEGrid, "Control Valve Model", 0, 0, False, False)

        ' Only ValveType values 0 to 3 give a Valve Type row. For each of them the setpoint row is
        ' added only when ControlUnits names units that exist, so a valve with no units shows its
        ' type but no setpoint.
        Select Case ValveType
            Case 0 'Pressure Reducing (PRV)
                OK = AddCheckBoxGridRow(GEGrid, "Valve Type", "Pressure Reducing (PRV)", 0, eData.PRVType, "", False, "")
                If UnitsExist(ControlUnits) Then
                    ' Stagnation equal to 0 labels the setpoint as stagnation and any other value
                    ' labels it as static; for example a ControlValue of 50 gives text of the form
                    ' "50 <unit> (stagnation)".
                    If Stagnation = 0 Then
                        OK = AddCheckBoxGridRow(GEGrid, "Control Pressure", ToSTR(ControlValue) & " " & GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits) & " (stagnation)", 0, eData.ControlPressure, "", False, "")
                    Else
                        OK = AddCheckBoxGridRow(GEGrid, "Control Pressure", ToSTR(ControlValue) & " " & GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits) & " (static)", 0, eData.ControlPressure, "", False, "")
                    End If
                End If

            Case 1 'Pressure Sustaining (PSV)
                OK = AddCheckBoxGridRow(GEGrid, "Valve Type", "Pressure Sustaining (PSV)", 0, eData.ControlPressure, "", False, "")
                If UnitsExist(ControlUnits) Then
                    If Stagnation = 0 Then
                        OK = AddCheckBoxGridRow(GEGrid, "Control Pressure", ToSTR(ControlValue) & " " & GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits) & " (stagnation)", 0, eData.ControlPressure, "", False, "")
                    Else
                        OK = AddCheckBoxGridRow(GEGrid, "Control Pressure", ToSTR(ControlValue) & " " & GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits) & " (static)", 0, eData.ControlPressure, "", False, "")
                    End If
                End If

            Case 2 'Flow Control (FCV)
                OK = AddCheckBoxGridRow(GEGrid, "Valve Type", "Flow Control (FCV)", 0, eData.ControlPressure, "", False, "")
                If UnitsExist(ControlUnits) Then
                    ' A flow setpoint always uses the Flow unit family, whereas the pressure cases
                    ' get their family from GetContolUnitFamily(ValveType).
                    OK = AddCheckBoxGridRow(GEGrid, "Control Flow", ToSTR(ControlValue) & " " & GetCustomDisplayUnit(eUnitFamily.Flow, ControlUnits), 0, eData.ControlPressure, "", False, "")
                End If

            Case 3 'Pressure Drop Control (PDCV)
                OK = AddCheckBoxGridRow(GEGrid, "Valve Type", "Pressure Drop Control (PDCV)", 0, eData.ControlPressure, "", False, "")
                If UnitsExist(ControlUnits) Then
                    OK = AddCheckBoxGridRow(GEGrid, "Control Pressure Drop", ToSTR(ControlValue) & " " & GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits), 0, eData.ControlPressure, "", False, "")
                End If

        End Select

        ' The text is Yes or No depending only on AlwaysControl, and the row tag stays the same in
        ' both cases.
        If AlwaysControl Then
            OK = AddCheckBoxGridRow(GEGrid, "Always Control (add pressure if necessary)", "Yes", 0, 132, "", False, "")
        Else
            OK = AddCheckBoxGridRow(GEGrid, "Always Control (add pressure if necessary)", "No", 0, 132, "", False, "")
        End If

        If UseDefaultFailureAction Then
            OK = AddCheckBoxGridRow(GEGrid, "Action if Setpoint Not Achievable", "Default", 0, eData.FailureAction, "", False, "")
        Else
            TempStr = ""
            ' Two independent flags build one string, where 0 means open and any other value means
            ' close; for example inlet 0 and outlet 1 give "Open if insufficient upstream/Close if
            ' excessive downstream".
            If FailureActionInlet = 0 Then TempStr = TempStr & "Open if insufficient upstream" Else TempStr = TempStr & "Close if insufficient upstream"
            If FailureActionOutlet = 0 Then TempStr = TempStr & "/Open if excessive downstream" Else TempStr = TempStr & "/Close if excessive downstream"
            OK = AddCheckBoxGridRow(GEGrid, "Control Failure Action", TempStr, 0, eData.FailureAction, "", False, "")
        End If

        ' LossType -1 means no loss, 0 means Cv, 7 means Kv, and any other value is shown as K. A
        ' nonzero CvKvFromTable only changes the wording to "from Table", and the number shown is
        ' still FullOpenLoss.
        If LossType = -1 Then
            OK = AddCheckBoxGridRow(GEGrid, "Full Open Loss Type", "No Loss", 0, 105, "", False, "")
        Else
            If LossType = 0 Then
                If CvKvFromTable = 0 Then
                    OK = AddCheckBoxGridRow(GEGrid, "Full Open Loss Type", "Cv = " & ToSTR(FullOpenLoss), 0, 105, "", False, "")
                Else
                    OK = AddCheckBoxGridRow(GEGrid, "Full Open Loss Type", "Cv from Table = " & ToSTR(FullOpenLoss), 0, 105, "", False, "")
                End If

            ElseIf LossType = 7 Then
                If CvKvFromTable = 0 Then
                    OK = AddCheckBoxGridRow(GEGrid, "Full Open Loss Type", "Kv = " & ToSTR(FullOpenLoss), 0, 105, "", False, "")
                Else
                    OK = AddCheckBoxGridRow(GEGrid, "Full Open Loss Type", "Kv from Table = " & ToSTR(FullOpenLoss), 0, 105, "", False, "")
                End If
            Else
                OK = AddCheckBoxGridRow(GEGrid, "Full Open Loss Type", "K = " & ToSTR(FullOpenLoss), 0, 105, "", False, "")
            End If

        End If

        '** Set up Opening/Closing rates
        OK = AddCheckBoxGridRow(GEGrid, "Opening/Closing Rates", "Apply Maximum Rates", 0, eData.ControlValveMaxRates, "", False, "")

        ' The override row appears only when overrides are enabled. Pressure overrides use the
        ' valve's control unit family with OverrideUnits, and high flow uses the Flow family; an
        ' override function not listed here adds no row.
        If UseControlValveOverrides Then
            Select Case OverrideFunction
                Case GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionNone
                    OK = AddCheckBoxGridRow(GEGrid, "Override Function", "No Override", 0, 135, "", False, "")

                Case GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
                    OK = AddCheckBoxGridRow(GEGrid, "Override Function", "Low Inlet Pressure = " & ToSTR(OverrideValue) & " " & GetCustomDisplayUnit(GetContolUnitFamily(ValveType), OverrideUnits), 0, 135, "", False, "")

                Case GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
                    OK = AddCheckBoxGridRow(GEGrid, "Override Function", "High Outlet Pressure = " & ToSTR(OverrideValue) & " " & GetCustomDisplayUnit(GetContolUnitFamily(ValveType), OverrideUnits), 0, 135, "", False, "")

                Case GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighFlow
                    OK = AddCheckBoxGridRow(GEGrid, "Override Function", "High Flowrate = " & ToSTR(OverrideValue) & " " & GetCustomDisplayUnit(eUnitFamily.Flow, OverrideUnits), 0, 135, "", False, "")

            End Select
        End If

        '** Set up Failure Transient
        OK = AddCheckBoxGridHeaderSection(GEGrid, "Failure Transient", 0, 0, False, False)
        ' A transient row reads "Apply Transient Data" when the stored curve's Y data varies
        ' (YDataVaries(1)), and "Undefined" otherwise.
        If mvarTransientData(eTransientIndex.close).YDataVaries(1) Then
            OK = AddCheckBoxGridRow(GEGrid, "Closing Transient", "Apply Transient Data", 0, eData.CloseTransientData, "", False, "")
        Else
            OK = AddCheckBoxGridRow(GEGrid, "Closing Transient", "Undefined", 0, eData.CloseTransientData, "", False, "")
        End If
        If mvarTransientData(eTransientIndex.open).YDataVaries(1) Then
            OK = AddCheckBoxGridRow(GEGrid, "Opening Transient", "Apply Transient Data", 0, eData.OpenTransientData, "", False, "")
        Else
            OK = AddCheckBoxGridRow(GEGrid, "Opening Transient", "Undefined", 0, eData.OpenTransientData, "", False, "")
        End If

        '** Set up Control Transient
        OK = AddCheckBoxGridHeaderSection(GEGrid, "Control Transient", 0, 0, False, False)
        ' AbsoluteTime values other than 0 and 1 add no Transient Initiation row.
        Select Case AbsoluteTime 'normal=0, absolute=1
            Case 0
                OK = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", 0, eData.CVTransientType, "", False, "")
            Case 1
                OK = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", 0, eData.CVTransientType, "", False, "")
        End Select
        If mvarTransientData(eTransientIndex.control).YDataVaries(1) Then
            OK = AddCheckBoxGridRow(GEGrid, "Control Transient", "Apply Transient Data", 0, eData.ControlTransientData, "", False, "")
        Else
            OK = AddCheckBoxGridRow(GEGrid, "Control Transient", "Undefined", 0, eData.ControlTransientData, "", False, "")
        End If
        ' Repeat shows Yes when either the control or the close transient is set to repeat; the
        ' open transient's repeat flag is not checked here.
        If mvarRepeatTransient(eTransientIndex.control) Or mvarRepeatTransient(eTransientIndex.close) Then
            OK = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", 0, eData.RepeatTransient, "", False, "")
        Else
            OK = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", 0, eData.RepeatTransient, "", False, "")
        End If
        ' Special condition values other than the two listed add no row.
        Select Case TransientSpecialCondition
            Case TransientSpecialConditionEnum.TransientSpecialConditionNone
                OK = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, eData.TransientSpecialCondition, "", False, "")
            Case TransientSpecialConditionEnum.TransientSpecialConditionIgnoreTransientData
                OK = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, eData.TransientSpecialCondition, "", False, "")
            Case Else
                'Do nothing
        End Select

        '** Set up Optional Section
        OK = AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)
        ' The parent adds its common junction rows at this point, so they sit between the Optional
        ' header and the Special Condition row.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

        ' Only the codes 0, 1, 2 and 6 produce a Special Condition row.
        Select Case Parent.SpecialCondition
            Case 0
                OK = AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, eData.SpecialCondition, "", False, "")
            Case 1
                OK = AddCheckBoxGridRow(GEGrid, "Special Condition", "Closed", 0, eData.SpecialCondition, "", False, "")
            Case 2
                OK = AddCheckBoxGridRow(GEGrid, "Special Condition", "Fully Open - No Control", 0, eData.SpecialCondition, "", False, "")
            Case 6
                OK = AddCheckBoxGridRow(GEGrid, "Special Condition", "Fully Open - Never Control", 0, eData.SpecialCondition, "", False, "")

        End Select

        'Open Percents
        OK = AddCheckBoxGridRow(GEGrid, "Open Percentages", "Apply New Table", 0, 107, "", False, "")

    End Function

    'Return a K value for a fully open control valve
    Public Function FullyOpenK(ByRef JctIndex As Integer, ByVal mdot As Double) As Single

        ' A Cv or Kv that is not positive, or a first pipe index of 0, returns -1 as the K.
        ' LossType 1 returns FullOpenLoss directly, and any other loss type leaves the function's
        ' default of 0.
        Dim PipeIndex As Integer
        Dim OpenCv As Single
        Select Case LossType
            Case 0, 7 'Cv or Kv type Control Valve
                ' The pipe on connection 1 supplies the geometry that K_From_Cv_Fathom and
                ' K_From_Kv_Fathom need to turn Cv or Kv into K.
                PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
                If CvKvFromTable = 0 Then
                    OpenCv = Me.FullOpenLoss
                Else
                    ' In table mode the value read at 100 percent open is used as the fully open
                    ' Cv or Kv.
                    OpenCv = OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)
                End If
                If OpenCv > 0 And PipeIndex <> 0 Then
                    If LossType = 0 Then
                        FullyOpenK = K_From_Cv_Fathom(PipeIndex, OpenCv)
                    Else
                        FullyOpenK = K_From_Kv_Fathom(PipeIndex, OpenCv)
                    End If

                Else
                    FullyOpenK = -1
                End If
            Case 1 'K type Control Valve
                FullyOpenK = Me.FullOpenLoss
        End Select

    End Function

    ''' <summary>
    ''' Later names move down one slot over the removed one, the freed last slot is cleared, and the
    ''' array shrinks. For example, with 3 names and index 1, names 2 and 3 move to slots 1 and 2,
    ''' slot 3 is cleared, the count becomes 2 and the upper bound becomes 2.
    ''' </summary>
    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        If ConstraintIndex < mvarNumConstraints Then
            For i = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(i) = mvarConstraintName(i + 1)
            Next i
        End If

        ' When the loop runs, it leaves i equal to mvarNumConstraints, which is the old last slot,
        ' now a duplicate of the slot before it.
        mvarConstraintName(i) = ""
        mvarNumConstraints = mvarNumConstraints - 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)

    End Function

    ''' <summary>
    ''' Runs before solving. It turns the user's setpoint and fully open loss into solver units,
    ''' sets up the transient state for XTS runs, and puts failure tracking back to its starting
    ''' values.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)

        Dim PipeIndex As Integer
        Dim a As Single
        Dim PAmbient As Single

        Select Case ValveType
            ' A PRV controls outlet pressure, so ambient pressure is taken at the elevation of
            ' junction end 2; the PSV case uses end 1. When ControlType is not 1,
            ' PressureControlSteady keeps whatever value it already had, and the solver value
            ' copies it.
            Case eValveType.PRV 'PRV at outlet
                Select Case ControlType
                    Case 1
                        PAmbient = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                        PressureControlSteady = ConvertPressure(ControlValue, ControlUnits, "", PAmbient)
                    Case Else
                End Select
                PressureControlSolver = PressureControlSteady

            Case eValveType.PSV 'PSV at inlet
                Select Case ControlType
                    Case 1
                        PAmbient = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                        PressureControlSteady = ConvertPressure(ControlValue, ControlUnits, "", PAmbient)
                    Case Else
                End Select
                PressureControlSolver = PressureControlSteady

            Case eValveType.FCV 'FCV before the junction
                Select Case ControlType
                    Case 1
                        ' ControlValue is multiplied by a conversion factor that brings the flow
                        ' into lbm/s for the solver.
                        FlowControlSteady = ControlValue * Convert_To_lbm_s(ControlUnits, -1, ParentJctIndex)
                    Case Else
                End Select
                ' A SpecialConditionSolver of 1 forces the flow setpoint to zero, whatever the
                ' converted value was.
                If JctObj(ParentJctIndex).SpecialConditionSolver = 1 Then FlowControlSteady = 0
                FlowControlSolver = FlowControlSteady

            Case eValveType.PDCV
                Select Case ControlType
                    Case 1
                        ' A pressure drop is converted to psid, and -1 is passed in place of an
                        ' ambient pressure because a difference does not depend on it.
                        PressureControlSteady = ConvertPressure(ControlValue, ControlUnits, "psid", -1)
                    Case Else
                End Select
                PressureControlSolver = PressureControlSteady

            Case Else
                'Do nothing for other valve types...
        End Select

        ' Every loss type ends up as a Cv. Kv, whether given directly or read from the table, goes
        ' through Kv_To_Cv. A K uses the first pipe with the reduced-diameter option. A K of 0 or
        ' an unknown loss type gives -1.
        Select Case LossType
            Case 0
                If CvKvFromTable = 0 Then
                    FullyOpenCV = FullOpenLoss
                Else
                    FullyOpenCV = OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)    'use the last value
                End If
            Case 7
                If CvKvFromTable = 0 Then
                    FullyOpenCV = Kv_To_Cv(FullOpenLoss)
                Else
                    FullyOpenCV = Kv_To_Cv(OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0))    'use the last value
                End If
            Case 1
                PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
                a = FullOpenLoss
                If a = 0 Then
                    FullyOpenCV = -1
                Else
                    FullyOpenCV = Cv_From_K_Fathom(PipeIndex, a, GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                End If
            Case Else
                FullyOpenCV = -1
        End Select

        ' A design factor raises the loss, so Cv is divided by its square root; for example, Cv
        ' 100 with DesignFactor 4 becomes 50. The -1 marker is left as it is.
        If FullyOpenCV > 0 Then FullyOpenCV = FullyOpenCV / JctObj(ParentJctIndex).DesignFactor ^ 0.5

        ' The transient settings below apply only to the XTS transient analysis.
        If SolverType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
            'Test for transients
            If TransientSpecialCondition >= 1 Then
                ' Any transient special condition of 1 or above turns off the control transient,
                ' whatever data it holds.
                TransientExists = False
            Else
                TransientExists = mvarTransientData(eControlValveTransientType.eTransientControl).YDataVaries(1)
            End If
            ' A valve that starts open or closed, and whose transient is turned off or has no data
            ' points, gets TransientState 9 or 8 respectively; in all other cases TransientState
            ' is left unchanged.
            Select Case JctObj(ParentJctIndex).ModelStatus
                Case GlobalDeclarations.modStatusEnum.modOpen
                    If TransientSpecialCondition >= 1 Or mvarTransientData(eControlValveTransientType.eTransientControl).NumDataPoints = 0 Then TransientState = 9
                Case GlobalDeclarations.modStatusEnum.modClosed
                    If TransientSpecialCondition >= 1 Or mvarTransientData(eControlValveTransientType.eTransientControl).NumDataPoints = 0 Then TransientState = 8
            End Select

            ' The transient lookup restarts from the first data point at each setup.
            StartIndex = 0
        End If

        'Set this also for the old solver
        ValveFailed = False
        ' These reset on every setup, so failure state from an earlier run does not carry into
        ' this one.
        ValveAddedPressure = False
        ValveFailureTime = 0

        ' Guarded because a ParentJctIndex of 0 or less has no junction to update.
        If ParentJctIndex > 0 Then JctObj(ParentJctIndex).CurveRefDensitySolver = -1

        SolverFailureState = 0
        ' The solver-side failure actions start from the user settings each time, so the user's
        ' own values stay as they were set.
        FailureActionInletSolver = FailureActionInlet
        FailureActionOutletSolver = FailureActionOutlet

    End Sub

End Class
