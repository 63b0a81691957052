' Extends the Pump class with curve evaluation and rating setup: head or pressure rise at a flow
' from a polynomial or raw-data curve, control targets derived from the control value, and
' reference quantities for four-quadrant transient data. UpdateControlSettings maps the control
' type onto control flags and then calls UpdateDensityDependentValues. That routine turns the
' control value into a pressure or mass flow and refreshes curve data and the BEP when density
' changes. SetupPumpRatedData and SetupPATRatedData fill QR, MR, HR, ER, nr, WR and PR, and
' GetFourQuadrantPumpData reads QR, HR, TR and nr to scale its interpolated fractions. Raw-data
' links are kept in RawDataManager by data set name, junction number and scenario.
' ListCrankAngleOffsets is a shared helper that needs no pump instance.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Partial Friend Class Pump

    ''' <summary>
    ''' Each of these arrays is declared with upper bound 1, giving slots 0 and 1.
    ''' </summary>
    Private mvarTransientData(1) As RawDataSet
    Private mvarRepeatTransient(1) As Integer
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer
    ''' <summary>
    ''' Keyed by integer in a SortedDictionary, so enumeration returns PDAccHeadItem entries in
    ''' ascending key order, whatever the insertion order.
    ''' </summary>
    Public PDAccHeadPipeList As New SortedDictionary(Of Integer, PDAccHeadItem)
    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer
    ''' <summary>
    ''' Upper bound 60 gives 61 entries, indexed 0 to 60; mvarDataOriginDisplay has the same size.
    ''' </summary>
    Private mvarDataOrigin(60) As String
    Private mvarDataOriginDisplay(60) As String

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        ' With EXE_Mode set, On Error Resume Next makes a runtime error skip to the next statement
        ' instead of propagating to the caller.
        If EXE_Mode Then On Error Resume Next

        'SetDataOrigin Routine
    End Sub

    ''' <summary>
    ''' Maps mvarControlType onto the three control-kind flags: 0 none, 1 and 2 flow, 3 and 4
    ''' discharge pressure, 5 and 6 suction pressure. Any other value leaves the flags as they were.
    ''' It changes nothing while LoadFlag is set, and otherwise always ends by recomputing the
    ''' control targets.
    ''' </summary>
    Private Sub UpdateControlSettings()
        If LoadFlag Then Exit Sub

        Select Case mvarControlType
            Case 0
                mvarIsControlFlowPump = False
                mvarIsControlDischargePressurePump = False
                mvarIsControlSuctionPressurePump = False
                ' Type 0 is the only case that clears IsPumpControlling.
                Me.IsPumpControlling = False
            Case 3, 4
                mvarIsControlFlowPump = False
                mvarIsControlDischargePressurePump = True
                mvarIsControlSuctionPressurePump = False
                ' For pressure control, IsPumpControlling is set only when ControlIfExceeded is 0.
                ' Otherwise its current value is kept, not cleared.
                If Me.ControlIfExceeded = 0 Then
                    Me.IsPumpControlling = True
                Else
                    ' possibly issue solver warning if not controlling - expensive operation - just let user check manually - could cause large message files
                End If
            Case 1, 2
                mvarIsControlFlowPump = True
                mvarIsControlDischargePressurePump = False
                mvarIsControlSuctionPressurePump = False
                ' Flow control sets IsPumpControlling unconditionally, unlike the pressure types.
                Me.IsPumpControlling = True
            Case 5, 6
                mvarIsControlFlowPump = False
                mvarIsControlDischargePressurePump = False
                mvarIsControlSuctionPressurePump = True
                If Me.ControlIfExceeded = 0 Then
                    Me.IsPumpControlling = True
                Else
                    ' possibly issue solver warning if not controlling - expensive operation - just let user check manually - could cause large message files
                End If
        End Select

        ' Runs after the flags are set, so the control pressure or flow matches the newly chosen
        ' control type.
        Me.UpdateDensityDependentValues()

    End Sub

    'check if a manufactuter curve is available 
    'and avoid failure of solution if junction is controller but manufacturer
    'efficiency curve not provided
    Public Function EfficiencyDataExists(Optional ByVal CheckConfigNum As Integer = 0) As Boolean
        ' Reports whether efficiency data exists for a config; a CheckConfigNum below 1 means the
        ' current config, and config 0 gives False. An efficiency fit of type 2 needs more than
        ' one valid Y point in column 3 of the raw data set. Any other fit passes the polynomial
        ' constants to PolyDataExists.
        Dim RawDataIndex As Integer
        Dim DataSetName As String
        Dim EffectiveConfig As Integer
        Dim nc As Integer
        Dim cf() As Single

        ' cf holds indices 0 to 4, room for five constants.
        ReDim cf(4)

        If CheckConfigNum < 1 Then
            EffectiveConfig = Me.CurrentConfig
        Else
            EffectiveConfig = CheckConfigNum
        End If

        Dim EffCurveExists As Boolean = False

        If (EffectiveConfig > 0) Then
            ' The raw data index is looked up only when the head curve fit is type 2, and the
            ' efficiency check reads that same data set.
            If Me.PumpConfig(EffectiveConfig).CurveFitType = 2 Then
                EffCurveExists = True
                DataSetName = Me.PumpConfig(EffectiveConfig).RawDataFileName
                RawDataIndex = RawDataManager.GetDataSetIndex(DataSetName)
            End If
        End If

        Dim temp2 As Boolean = False
        If (EffectiveConfig > 0) Then
            With Me.PumpConfig(EffectiveConfig)
                If .EffCurveFitType = 2 Then
                    If Not RawDataManager.item(RawDataIndex) Is Nothing Then
                        ' Column 3 holds the efficiency values, and at least two valid points are
                        ' required.
                        If RawDataManager.item(RawDataIndex).NumValidYDataPoints(3) > 1 Then
                            temp2 = True
                        End If
                    End If
                Else
                    nc = .NumEffCurveFitConsts
                    For i As Integer = 0 To nc - 1
                        cf(i) = .EffCurveFitConstant(i)
                    Next
                    temp2 = PolyDataExists(nc, cf)
                End If
            End With
        End If

        EfficiencyDataExists = temp2


    End Function
    ''' <summary>
    ''' Registers a reference from junction JctNumber, in the current scenario, to the named raw
    ''' data set. When RawDataManager returns index 0 no reference was made, and the caller's key is
    ''' overwritten with "None" through ByRef.
    ''' </summary>
    Public Sub UpdateRawDataRefs(ByRef RawDataKey As String, ByRef JctNumber As Integer)
        'Raw data references are necessary for dual, multiple-regression curve fits on raw data

        If EXE_Mode Then On Error Resume Next

        Dim RawDataIndex As Integer

        ' An empty key skips registration and leaves RawDataKey unchanged.
        If Not (EmptyString(RawDataKey)) Then
            RawDataIndex = RawDataManager.AddRawDataReference(RawDataKey, JctNumber, ScenarioMgr.CurrentNumber, RawDataTypeEnum.NodeRawData)
            If RawDataIndex = 0 Then
                RawDataKey = "None"
            End If
        End If

    End Sub

    Public Sub UpdateRawDataLink(ByRef OldNumber As Integer, ByRef NewNumber As Integer)

        If EXE_Mode Then On Error Resume Next

        'Called when new junction number is assigned to the pump whose links
        'to raw data must be updated--a link from this junction to the raw
        'data is made if one of the curve fits uses it (dual, multi-regression
        'type curve fit). No need to handle "none" because the links
        'have already been severed and a new link to "none" is not necessary.
        'Set all raw data file links into OldNumber, remove them, and
        'reestablish the links for NewNumber.
        Dim NewRefIndex As Integer

        ' Configs are 1-based, running from 1 to mvarNumConfigs.
        For i As Integer = 1 To mvarNumConfigs
            With mvarPumpConfig(i)
                ' Configs with an empty RawDataFileName are skipped, so only configs that name a
                ' data set have their reference moved. For each one the old link is removed before
                ' the new one is added, both under the current scenario number.
                If Not (EmptyString(.RawDataFileName)) Then
                    RawDataManager.RemoveRawDataReference(.RawDataFileName, OldNumber, ScenarioMgr.CurrentNumber)
                    NewRefIndex = RawDataManager.AddRawDataReference(.RawDataFileName, NewNumber, ScenarioMgr.CurrentNumber, RawDataTypeEnum.NodeRawData)
                End If
            End With
        Next

    End Sub

    'checks the Index and will only set for a valid index
    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)

        ' Constraints are 1-based. And evaluates both comparisons, and an out-of-range index
        ' changes nothing and reports nothing.
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If
    End Sub

    ''' <summary>
    ''' Copies the optimize flag, pump list name, link data and constraint names from OtherPump.
    ''' Constraints are cleared first, so the result mirrors OtherPump's list in the same 1..N order
    ''' instead of appending to the existing ones.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherPump As Pump)
        If EXE_Mode Then On Error Resume Next

        Dim NumConstraints As Integer
        Dim ConstraintName As String
        Dim i As Integer        'loop counter

        With OtherPump
            mvarOptimizeFlag = .OptimizeFlag
            Me.PumpListName = .PumpListName
            Me.LinkData = .LinkData
            Me.ClearConstraints()
            NumConstraints = .NumConstraints
            For i = 1 To NumConstraints
                ConstraintName = .ConstraintName(i)
                Me.AddConstraint(ConstraintName)
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Builds the 1-based mvarMDParameters as the caller's leading entries, then this class's 13
    ''' fixed codes, then the caller's trailing entries. CommonArray holds NumBefore + NumAfter
    ''' entries from index 1. Example: NumBefore 2 and NumAfter 3 give 18 slots. Slots 1-2 come from
    ''' CommonArray(1-2), slots 3-15 hold the fixed codes starting 101, 102, 105, and slots 16-18
    ''' come from CommonArray(3-5).
    ''' </summary>
    Public Sub SetMDDefaults(ByVal CommonArray() As Integer, ByVal NumBefore As Integer, ByVal NumAfter As Integer)

        If EXE_Mode Then On Error Resume Next
        Dim NumParameters As Integer
        Dim i As Integer        'loop control

        ' Must equal the number of fixed codes assigned below; adding or removing a code means
        ' changing this count too.
        NumParameters = 13 'number of my own memo save extensions
        mvarNumMDParameters = NumBefore + NumParameters + NumAfter
        ' ReDim discards earlier contents, and index 0 stays unused.
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i
        mvarMDParameters(NumBefore + 1) = 101
        mvarMDParameters(NumBefore + 2) = 102
        mvarMDParameters(NumBefore + 3) = 105
        mvarMDParameters(NumBefore + 4) = 103
        mvarMDParameters(NumBefore + 5) = 118
        mvarMDParameters(NumBefore + 6) = 119
        mvarMDParameters(NumBefore + 7) = 123
        mvarMDParameters(NumBefore + 8) = 106
        mvarMDParameters(NumBefore + 9) = 107
        mvarMDParameters(NumBefore + 10) = 142
        mvarMDParameters(NumBefore + 11) = 145
        mvarMDParameters(NumBefore + 12) = 148
        mvarMDParameters(NumBefore + 13) = 149
        For i = 1 To NumAfter
            ' Trailing entries follow the leading ones directly in CommonArray but are written
            ' after the fixed codes.
            mvarMDParameters(NumBefore + NumParameters + i) = CommonArray(NumBefore + i)
        Next i

    End Sub

    ''' <summary>
    ''' Instance defaults: the junction type name from JunctionTypeText(17), at most two pipes, type
    ''' version 15, and no MD parameters until SetMDDefaults runs.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Me.JctTypeName = JunctionTypeText(17)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 15
    End Sub

    Public Sub New()
        MyBase.New()
        ' New delegates all default setup to Class_Initialize_Renamed.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        ' Drops this object's reference to mvarMDStore.
        If Not (mvarMDStore Is Nothing) Then mvarMDStore = Nothing
    End Sub

    ''' <summary>
    ''' Evaluates the config's head curve at Flowrate. Fit type 1 sums
    ''' CurveFitConstant(i)·Flowrate^i, fit type 2 interpolates the raw data set, and any other fit
    ''' or an invalid config returns 0. With PressureType 1, the curve value is a pressure in
    ''' PressureUnits; it is converted to psid and divided by a specific weight built from Density
    ''' and LocalG. Example: constants 100, 0, -0.01 at Flowrate 50 give 100 - 0.01·2500 = 75.
    ''' </summary>
    Public Function CalcHeadRise(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = 62.375, Optional ByRef LocalG As Single = 1.0#) As Double
        'Calculates ft or psi head rise, based on LocalConfig's discharge pressure control units

        Dim Characteristic As Single
        Dim Pressure As Single
        Dim i As Integer
        Dim idx As Integer
        Dim FlowrateSng As Single

        Characteristic = 0.0#
        Pressure = 0.0#
        ' Configs are 1-based, so 0 or anything above mvarNumConfigs returns 0.
        If (LocalConfig > 0 And LocalConfig <= mvarNumConfigs) Then
            With mvarPumpConfig(LocalConfig)
                Select Case .CurveFitType
                    Case 1
                        For i = 0 To .NumCurveFitConsts - 1
                            Characteristic = Characteristic + .CurveFitConstant(i) * Flowrate ^ i
                        Next i
                    Case 2
                        ' The interpolator takes a Single, so the flow is narrowed before the
                        ' call.
                        FlowrateSng = Flowrate
                        idx = RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If idx > 0 Then 'could be zero if raw data deleted
                            ' At least two points are needed; with fewer the result stays 0.
                            If RawDataManager.item(idx).NumDataPoints > 1 Then
                                Characteristic = RawDataManager.item(idx).GetInterpolatedValue(FlowrateSng, 1, True, False, 0)
                            End If
                        End If
                End Select

                ' PressureType 0 keeps the curve value as head, and only type 1 is converted.
                Select Case Me.PressureType
                    Case 1
                        Pressure = ConvertPressure(Characteristic, Me.PressureUnits, "psid", -1)
                        'Use Pressure made above to calculate head considering pumped liquid specific weight.
                        Characteristic = Pressure / (Density * LocalG * 0.0002158399718807119 * 32.17404)
                End Select
            End With
        End If

        ' Characteristic is a Single, so the Double result carries only single precision.
        CalcHeadRise = Characteristic

    End Function
    ''' <summary>
    ''' Solver-unit variant of the head curve. Density comes from the rho of the parent junction's
    ''' first pipe, and the polynomial uses CurveFitConstantSolverUnits with Flowrate as passed. The
    ''' result is converted only when ReturnType differs from PressureType: a type-0 curve is
    ''' multiplied by Density/144 and a type-1 curve is divided by it. Example: type 0 with
    ''' ReturnType 1, value 100 and Density 72 gives 100·72/144 = 50.
    ''' </summary>
    Public Function CalcHeadRiseSolverUnits(ByVal LocalConfig As Integer, ByVal Flowrate As Double, Optional ByVal ReturnType As Integer = 0) As Double
        'Calculates ft or psi head rise, based on LocalConfig's discharge pressure control units

        Dim Characteristic As Double = 0.0#
        If (LocalConfig > 0 And LocalConfig <= mvarNumConfigs) Then

            ' Density is taken only from PipeIndex(1) of the parent junction here.
            Dim PipeIdx As Integer = JctObj(ParentJctIndex).PipeIndex(1)
            Dim Density As Single = PipeObj(PipeIdx).rho
            Dim VolFlow As Single
            ' FlowType 0 means Flowrate is a mass flow, and dividing by density gives the volume
            ' flow for the raw data lookup. Example: 124.8 at density 62.4 gives 2.
            If FlowType = 0 Then
                VolFlow = Flowrate / Density
            Else
                VolFlow = Flowrate
            End If

            With mvarPumpConfig(LocalConfig)
                Select Case .CurveFitType
                    Case 1
                        For i As Integer = 0 To .NumCurveFitConsts - 1
                            Characteristic = Characteristic + .CurveFitConstantSolverUnits(i) * Flowrate ^ i
                        Next i
                    Case 2
                        Dim DSindx As Integer = RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If DSindx > 0 Then 'could be zero if raw data deleted
                            If RawDataManager.item(DSindx).NumDataPoints > 1 Then
                                Characteristic = RawDataManager.item(DSindx).GetInterpolatedValueSolverUnits(VolFlow, 1, True, 0, False, False, False)
                            End If
                        End If
                End Select

                ' When ReturnType equals PressureType, the curve value is returned unconverted.
                If ReturnType <> PressureType Then
                    Select Case PressureType
                        Case 0
                            ' Same Density/144 scaling as CalcPressureRise; the type-1 branch
                            ' applies its inverse.
                            Characteristic = Characteristic * Density * 0.0069444438888889
                        Case 1
                            Characteristic = Characteristic / Density / 0.0069444438888889
                    End Select
                End If

            End With

        End If

        Return Characteristic

    End Function

    ''' <summary>
    ''' Evaluates the curve exactly as CalcHeadRise does but returns a pressure. A PressureType 0
    ''' (head) curve is converted with Density, which defaults to 0.07 here. Example: 100 head units
    ''' at Density 62.4 give 100·62.4/144 ≈ 43.3.
    ''' </summary>
    Public Function CalcPressureRise(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = 0.07, Optional ByRef LocalG As Single = 1.0#) As Double
        'Given LocalConfig's construction data and a Flowrate, this function
        'returns the discharge Pressure rise.  Density is optional.
        Dim Characteristic As Single
        Dim i As Integer
        Dim idx As Integer
        Dim FlowrateSng As Single

        Characteristic = 0.0#
        If (LocalConfig > 0 And LocalConfig <= mvarNumConfigs) Then
            With mvarPumpConfig(LocalConfig)
                Select Case .CurveFitType
                    Case 1
                        For i = 0 To .NumCurveFitConsts - 1
                            Characteristic = Characteristic + .CurveFitConstant(i) * Flowrate ^ i
                        Next i
                    Case 2
                        FlowrateSng = Flowrate
                        idx = RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If idx > 0 Then 'could be zero if raw data deleted
                            If RawDataManager.item(idx).NumDataPoints > 1 Then
                                Characteristic = RawDataManager.item(idx).GetInterpolatedValue(FlowrateSng, 1, True, False, 0)
                            End If
                        End If
                End Select

                ' Only PressureType 0 is rescaled, by Density/144. Other types
                ' return the curve value unchanged.
                Select Case Me.PressureType
                    Case 0
                        Characteristic = Characteristic * Density * 0.0069444438888889
                End Select
            End With
        End If

        CalcPressureRise = Characteristic

    End Function
    ''' <summary>
    ''' Recomputes the control targets from ControlValue and ControlUnits at the current density: a
    ''' pressure for types 3-6 or a mass flow for types 1-2. Both targets are zeroed first. Any
    ''' early exit (no control, no parent junction, unknown units or non-positive density) leaves
    ''' them at 0 and also skips the curve and BEP refresh at the end.
    ''' </summary>
    Public Sub UpdateDensityDependentValues()

        Dim NewElev As Single
        Dim Density As Single
        Dim cnt As Integer
        Dim LocalAmbientPressure As Single

        mvarPumpControlPressure = 0.0#
        mvarPumpControlFlow = 0.0#

        If mvarControlType = 0 Then
            Exit Sub
        End If

        If Not (ParentJctIndex > 0) Then
            Exit Sub
        End If

        If UnitsExist(ControlUnits) = False Then
            Exit Sub
        End If

        ' getDensity(0) supplies the density for every case below and for the BEP check.
        Density = getDensity(0)

        Select Case mvarControlType
            Case 6 'pressure type is constant and does not change with Density, but HGL with Elevation needs to be converted each time pressures are computed
                ' Type 6 takes ambient pressure at JctElevation(1) and type 4 at JctElevation(2).
                ' This matches UpdateControlSettings treating 5-6 as suction and 3-4 as discharge
                ' control.
                LocalAmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                mvarPumpControlPressure = ConvertPressure(ControlValue, ControlUnits, "", LocalAmbientPressure)
            Case 4 'recompute controlled pressure from control value and units whenever Density changes
                LocalAmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                mvarPumpControlPressure = ConvertPressure(ControlValue, ControlUnits, "", LocalAmbientPressure)
            Case 1
                'Reset the ControlValue to mass units or check value for Density Dependency
                If Density <= 0 Then
                    Exit Sub
                End If
                ' The volumetric value is converted to ft3/s, multiplied by density for mass flow,
                ' then by NumberParallelPumps for the total. Example: 2 ft3/s at density 62.4 with
                ' two pumps gives 249.6.
                mvarPumpControlFlow = ControlValue * Convert_To_CFS(ControlUnits) * Density * NumberParallelPumps
            Case 2
                ' Type 2 is already a mass flow, so density is not used and a zero density does
                ' not stop it.
                mvarPumpControlFlow = ControlValue * Convert_To_lbm_s(ControlUnits, -1, -1) * NumberParallelPumps
            Case 3
                If Density <= 0 Then
                    Exit Sub
                End If
                ' requires TADum >= Elevation - see control valves for more details
                'Reset the ControlValue to values relative to ZDatum for use in convergence test
                NewElev = ControlValue * Convert_To_Feet(ControlUnits) - JctObj(ParentJctIndex).JctElevation(2)
                ' NewElev is the control HGL in feet minus the junction elevation. That height
                ' becomes a pressure through density and a fixed factor, scaled by
                ' SystemData.Gravity·32.17404 when Gravity is nonzero, and the ambient pressure at
                ' that elevation is added.
                LocalAmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                ' A Gravity of 0 is handled as its own case, using the unscaled factor.
                If SystemData.Gravity = 0 Then
                    mvarPumpControlPressure = NewElev * Density * 0.0002158399718807119 + LocalAmbientPressure
                Else
                    mvarPumpControlPressure = NewElev * Density * SystemData.Gravity * 32.17404 * 0.0002158399718807119 + LocalAmbientPressure
                End If

            Case 5
                If Density <= 0 Then
                    Exit Sub
                End If
                ' requires TADum >= Elevation - see control valves for more details
                'Reset the ControlValue to values relative to ZDatum for use in convergence test
                NewElev = ControlValue * Convert_To_Feet(ControlUnits) - JctObj(ParentJctIndex).JctElevation(1)
                ' Type 5 mirrors type 3 but measures from JctElevation(1).
                LocalAmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)

                If SystemData.Gravity = 0 Then
                    mvarPumpControlPressure = NewElev * Density * 0.0002158399718807119 + LocalAmbientPressure
                Else
                    mvarPumpControlPressure = NewElev * Density * SystemData.Gravity * 32.17404 * 0.0002158399718807119 + LocalAmbientPressure
                End If
        End Select

        'update any delayed impeller size or speed change for the current configuration
        If PumpType = 0 Then
            Try
                ' A failure in SetupPumpCurveData is logged and does not stop the BEP update
                ' below.
                Call SetupPumpCurveData()
            Catch ex As Exception
                WriteLog(ex)
            End Try

            'Update Peak Effiency Point (BEP) for Density change
            If Density > 0 And PowerType = 1 Then
                If CurrentConfig > 0 Then

                    ' ImpellerVariationType 0 or 1 refreshes only the current config; higher
                    ' values refresh every config from 1 to NumConfigs.
                    If ImpellerVariationType <= 1 Then
                        ' LastBEPDensity caches the density each config's BEP was built with.
                        ' UpdateBEP reruns only when NearRealNumbers finds the new density differs
                        ' from it.
                        If Not (NearRealNumbers(Density, Me.PumpConfig(CurrentConfig).LastBEPDensity, 0.99999)) Then
                            Call Me.UpdateBEP(CurrentConfig, 0.0#, Density, 0)
                            Me.PumpConfig(CurrentConfig).LastBEPDensity = Density
                        End If
                    Else
                        For cnt = 1 To NumConfigs
                            If Not (NearRealNumbers(Density, Me.PumpConfig(cnt).LastBEPDensity, 0.99999)) Then
                                Call Me.UpdateBEP(cnt, 0.0#, Density, 0)
                                Me.PumpConfig(cnt).LastBEPDensity = Density
                            End If
                        Next
                    End If
                End If
            End If

        End If
    End Sub

    'Four quadrant pump data
    Public Sub GetFourQuadrantPumpData(ByRef VolFlow As Double, _
                                       ByRef Head As Double, ByRef Power As Double, ByRef Efficiency As Double, _
                                       Optional ByVal IgnoreSpecialCondition As Boolean = False, _
                                       Optional ByVal KnownSpeed As Single = -100)

        'KnownSpeed is provided by active solver
        'IgnoreSpecialCondition can be used by the Transient Trumpet PipePump solution which assumes the old speed at the current iteration

        If Me.AngleIncr = 0 Then Exit Sub

        ' Derives head, power and efficiency from four-quadrant data; an AngleIncr of 0 returns
        ' before any output is written. The state angle comes from the speed fraction and
        ' VolFlow/QR. PumpQuadValue gives head and torque fractions at that angle, each scaled by
        ' speed² + (VolFlow/QR)² and by HR or TR. Me.rho is updated as a side effect.
        Dim AngleDeg As Double
        Dim Angle As Double
        Dim Speed As Single
        Dim Torque As Single
        Dim AngSpeed As Single

        ' Density source, in order: the junction's first pipe, the upstream pipe, the downstream
        ' pipe, and getDensity(0) when none exists. Math.Abs makes a negative ParentJctIndex
        ' address the same junction.
        Dim CurrentPIndex As Integer = JctObj(Math.Abs(ParentJctIndex)).PipeIndex(1)
        If (CurrentPIndex = 0) Then
            CurrentPIndex = JctObj(Math.Abs(ParentJctIndex)).GetUpstreamPipeIndex(False)
            If CurrentPIndex = 0 Then
                CurrentPIndex = JctObj(Math.Abs(ParentJctIndex)).GetDownstreamPipeIndex
            End If
        End If

        If CurrentPIndex = 0 Then
            Me.rho = getDensity(0)
        Else
            Me.rho = PipeObj(CurrentPIndex).rho
        End If
        'Retrieves the speed of the pump at the current time step
        If (KnownSpeed <> -100) Then
            Speed = KnownSpeed
        Else
            Speed = GetPumpSpeed(System.Math.Abs(ParentJctIndex), IgnoreSpecialCondition)
        End If


        'Initialize Variables
        AngleDeg = 1
        ' Angle type 0 adds pi to the ATAN2 result, while type 1 swaps the arguments and wraps
        ' negative angles into 0 to 2pi. Any other type leaves Angle at 0.
        If Me.FourQuadDataAngleType = 0 Then
            Angle = 3.1415927 + ATAN2(VolFlow / Me.QR, Speed)
        ElseIf Me.FourQuadDataAngleType = 1 Then
            Angle = ATAN2(Speed, VolFlow / Me.QR)
            If Angle < 0 Then Angle = Angle + 6.2831854
        End If
        ' Radians to degrees for PumpQuadValue, which is given AngleIncr alongside the angle.
        AngleDeg = 57.29577866666166 * Angle

        'Perform interpolation on four quadrant data to solve for appropriate
        'Fractional head and fractional Torque
        Head = PumpQuadValue(System.Math.Abs(ParentJctIndex), CDbl(AngleDeg), CDbl(Me.AngleIncr), 1, 0) * (Math.Pow(CDbl(Speed), 2) + Math.Pow(VolFlow / Me.QR, 2)) * Me.HR

        Torque = PumpQuadValue(System.Math.Abs(ParentJctIndex), CDbl(AngleDeg), CDbl(Me.AngleIncr), 2, 0) * (Math.Pow(CDbl(Speed), 2) + Math.Pow(VolFlow / Me.QR, 2)) * Me.TR

        ' Speed times nr gives rpm, and dividing by 60 and multiplying by 2pi gives rad/s.
        ' Example: Speed 1 with nr 1800 gives about 188.5 rad/s.
        AngSpeed = Speed * Me.nr / 60 * 6.2831854

        'Adding power calculation
        Power = Torque * AngSpeed

        ' Flow is converted from gal/min to ft3/s and multiplied by rho. Efficiency must use Power
        ' before the scaling on the next line; swapping the two lines would change the efficiency.
        Efficiency = (Head * (VolFlow * GetConversionFactor(4, "gal/min", "ft3/sec") * Me.rho)) / Power * 100

        Power = Power * 0.00128506746

    End Sub

    ''' <summary>
    ''' Fills the reference values the four-quadrant model scales by. QR is the flow per parallel
    ''' pump in gal/min (the full-speed BEP, or AlternateBEPFlow when UsePumpBEP is False), and MR
    ''' is the matching mass flow. HR is the head per series pump times DesignFactor and ER the
    ''' efficiency. nr and WR are the rated speed in rpm and rad/s, TR = MR·HR/(ER·WR), and PR =
    ''' HR·Density/144.
    ''' </summary>
    Public Sub SetupPumpRatedData(ByRef SetupFourQuadrantConstants As Boolean, Optional ByRef UsePumpBEP As Boolean = True, Optional ByRef AlternateBEPFlow As Double = 0)

        Dim Density As Single
        Dim cnt As Integer
        Dim CurrentPIndex As Integer
        Dim LocalBEPFlow As Double
        Dim LocalSpeed As Single

        If UsePumpBEP Then
            ' GetBEP returns ft3/s here; the conversion gives gal/min, which is then split across
            ' NumberParallelPumps. Example: 2 ft3/s is about 897.7 gal/min, or about 448.8 per
            ' pump with two in parallel.
            LocalBEPFlow = Me.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed) * GetConversionFactor(4, "ft3/sec", "gal/min")
            LocalBEPFlow = LocalBEPFlow / NumberParallelPumps
            ' LastSpeed is saved before UpdatePumpCurveData and restored after it, so SpeedSolver
            ' below gets the speed held before the curve rebuild.
            LocalSpeed = Me.LastSpeed
            Call Me.UpdatePumpCurveData(Me.ImpellerSizeSolver, Me.ImpellerRatio, 1.0#, Me.PumpCH, Me.PumpCQ, Me.PumpCE)
            Me.LastSpeed = LocalSpeed
        Else
            LocalBEPFlow = AlternateBEPFlow
            LocalSpeed = Me.LastSpeed
            Call Me.UpdatePumpCurveData(Me.ImpellerSizeSolver, Me.ImpellerRatio, 1.0#, Me.PumpCH, Me.PumpCQ, Me.PumpCE)
            Me.LastSpeed = LocalSpeed
        End If


        Me.SpeedSolver = LastSpeed

        CurrentPIndex = JctObj(Math.Abs(ParentJctIndex)).PipeIndex(1)
        If (CurrentPIndex = 0) Then
            CurrentPIndex = JctObj(Math.Abs(ParentJctIndex)).GetUpstreamPipeIndex(False)
            If CurrentPIndex = 0 Then
                CurrentPIndex = JctObj(Math.Abs(ParentJctIndex)).GetDownstreamPipeIndex
            End If
        End If

        If CurrentPIndex = 0 Then
            Density = getDensity(0)
        Else
            Density = PipeObj(CurrentPIndex).rho
        End If

        'Setup Page for four quadrant data
        If SetupFourQuadrantConstants Then
            ' Copies columns 1 and 2 of FourQuadData into the 1-based mvarFH and mvarFB, leaving
            ' index 0 unused.
            ReDim mvarFH(FourQuadData.NumDataPoints)
            ReDim mvarFB(FourQuadData.NumDataPoints)
            For cnt = 1 To FourQuadData.NumDataPoints
                mvarFH(cnt) = FourQuadData.YValue(cnt, 1)
                mvarFB(cnt) = FourQuadData.YValue(cnt, 2)
            Next cnt
        End If
        Me.QR = LocalBEPFlow

        Me.MR = Me.QR * Density * GetConversionFactor(4, "gal/min", "ft3/sec")
        ' MR is per pump, so it is multiplied back by NumberParallelPumps to read the combined
        ' curve. PToH turns the pressure rise into head, which is then split across
        ' NumberSeriesPumps.
        Me.HR = Me.GetPumpDP(Me.MR * NumberParallelPumps) * PToH(CurrentPIndex, G) / NumberSeriesPumps
        Me.HR = Me.HR * JctObj(Math.Abs(ParentJctIndex)).DesignFactor

        Me.ER = Me.GetPumpEfficiency(Me.MR * NumberParallelPumps, True)
        Me.nr = Me.RatedSpeed

        Me.WR = Me.nr * 2 * 3.1415927 / 60
        'Should protect from divide by zero
        If Me.WR <> 0 And Me.ER <> 0 Then
            ' TR stays 0 when rated speed or efficiency is zero, avoiding a division by zero.
            Me.TR = (Me.MR * Me.HR) / (Me.ER * Me.WR)
        Else
            Me.TR = 0
        End If

        ' PR applies the same Density/144 scaling to HR.
        Me.PR = Me.HR * Density * 0.0069444438888889

    End Sub

    ''' <summary>
    ''' Turbine counterpart of SetupPumpRatedData. QR is the turbine flow passed in, and HR is the
    ''' negative of GetPumpAsTurbineDP's result converted to head. LastTurbineSpeed is kept across
    ''' UpdatePATCurveData the same way LastSpeed is kept for the pump.
    ''' </summary>
    Public Sub SetupPATRatedData( _
                                ByVal LocalTurbineFlow As Double)

        'Pump as Turbine

        Dim Density As Single
        Dim CurrentPIndex As Integer
        Dim LocalSpeed As Single


        LocalSpeed = Me.LastTurbineSpeed
        Call Me.UpdatePATCurveData(1)
        Me.LastTurbineSpeed = LocalSpeed


        CurrentPIndex = JctObj(Math.Abs(ParentJctIndex)).PipeIndex(1)
        If (CurrentPIndex = 0) Then
            CurrentPIndex = JctObj(Math.Abs(ParentJctIndex)).GetUpstreamPipeIndex(False)
            If CurrentPIndex = 0 Then
                CurrentPIndex = JctObj(Math.Abs(ParentJctIndex)).GetDownstreamPipeIndex
            End If
        End If

        If CurrentPIndex = 0 Then
            Density = getDensity(0)
        Else
            Density = PipeObj(CurrentPIndex).rho
        End If


        Me.QR = LocalTurbineFlow

        Me.MR = Me.QR * Density * GetConversionFactor(4, "gal/min", "ft3/sec")
        Me.HR = -Me.GetPumpAsTurbineDP(Me.MR * NumberParallelPumps, False) * PToH(CurrentPIndex, G) / NumberSeriesPumps
        Me.HR = Me.HR * JctObj(Math.Abs(ParentJctIndex)).DesignFactor
        Me.ER = Me.GetPumpEfficiency(Me.MR * NumberParallelPumps, True)

        Me.nr = Me.RatedSpeed

        Me.WR = Me.nr * 2 * 3.1415927 / 60
        Me.PR = Me.HR * Density * 0.0069444438888889
    End Sub

    ''' <summary>
    ''' Returns one crank angle offset in degrees per cylinder, or two per cylinder when double
    ''' acting, each pair being an offset and that offset plus 180 modulo 360. SingleCylinder
    ''' ignores NumberOfCylinders. The other arrangements handle only 2, 4 or 6 cylinders, and any
    ''' other count or arrangement returns an empty list. Example: V_90degree with 4 single-acting
    ''' cylinders gives 0, 90, 180, 270.
    ''' </summary>
    Public Shared Function ListCrankAngleOffsets(ByVal Arrangement As cylinderArrangement, ByVal NumberOfCylinders As Integer, ByVal CylindersAreDoubleActing As Boolean) As List(Of Single)
        Dim Offsets As New List(Of Single)

        Select Case Arrangement
            Case cylinderArrangement.SingleCylinder
                If Not CylindersAreDoubleActing Then
                    Offsets.Add(0)
                Else
                    Offsets.AddRange(New Single() {0, 180})
                End If

            Case cylinderArrangement.Opposed_180degree
                Select Case NumberOfCylinders
                    Case 2
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 0})
                        Else
                            ' Double-acting lists keep each cylinder's two ends adjacent, so two
                            ' cylinders give 0, 180, then 0, 180.
                            Offsets.AddRange(New Single() {0, 180, 0, 180})
                        End If
                    Case 4
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 0, 90, 90})
                        Else
                            Offsets.AddRange(New Single() {0, 180, 0, 180, 90, 270, 90, 270})
                        End If
                    Case 6
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 0, 120, 120, 240, 240})
                        Else
                            Offsets.AddRange(New Single() {0, 180, 0, 180, 120, 300, 120, 300, 240, 60, 240, 60})
                        End If
                End Select

            Case cylinderArrangement.Inline_0degree
                Select Case NumberOfCylinders
                    Case 2
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 0})
                        Else
                            Offsets.AddRange(New Single() {0, 180, 0, 180})
                        End If
                    Case 4
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 180, 180, 0})
                        Else
                            Offsets.AddRange(New Single() {0, 180, 180, 0, 180, 0, 0, 180})
                        End If
                    Case 6
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 120, 240, 240, 120, 0})
                        Else
                            Offsets.AddRange(New Single() {0, 180, 120, 300, 240, 60, 240, 60, 120, 300, 0, 180})
                        End If
                End Select

            Case cylinderArrangement.V_90degree
                Select Case NumberOfCylinders
                    Case 2
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 90})
                        Else
                            Offsets.AddRange(New Single() {0, 180, 90, 270})
                        End If
                    Case 4
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 90, 180, 270})
                        Else
                            Offsets.AddRange(New Single() {0, 180, 90, 270, 180, 0, 270, 90})
                        End If
                    Case 6
                        If Not CylindersAreDoubleActing Then
                            Offsets.AddRange(New Single() {0, 90, 120, 210, 240, 330})
                        Else
                            Offsets.AddRange(New Single() {0, 180, 90, 270, 120, 300, 210, 30, 240, 60, 330, 150})
                        End If
                End Select
        End Select

        Return Offsets
    End Function

End Class
