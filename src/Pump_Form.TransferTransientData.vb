' Loads a custom pump junction into the pump form and copies the form's transient settings into
' the form's working pump object (FormJctObj.JPump). LoadDataFromCustomObj copies the custom
' junction into FormJctObj and calls TransferTransientData in its loading mode. It then appends
' one raw-data slot per pump configuration, registers the parsed data with ComponentData, and
' reloads the form controls. TransferTransientData maps the option buttons to a single
' TransientModel value through TransferAndMapNewTransientSelectionsToOldTransientEnum, then fills
' speed, inertia, curve data, units and event settings for that model. LoadFlag is shared state:
' it is True during a load, which makes TransferTransientData keep the loaded four-quadrant data.
Imports EventControl.CommonEvent_Mod
Imports System.Math
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Curving
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Friend Class Pump_Form
    Inherits Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iCommonJunctionTransientform

    ''' <summary>
    ''' Appends the custom junction's configurations after the existing temporary raw-data slots.
    ''' With NumTempRawData = 4 and NumConfigs = 3, CustomFirstRawIndex is 5, the four arrays grow
    ''' to index 7, and slots 5, 6 and 7 map to configurations 1, 2 and 3.
    ''' </summary>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
        Dim RawDataIndex As Int32
        Dim TempParseString2 As String
        Dim ErrString As String
        Dim CustomFirstRawIndex As Integer
        Dim i As Integer

        ' In EXE mode a run-time error moves on to the next statement, so one failing step does
        ' not stop the rest of the load.
        If EXE_Mode Then On Error Resume Next

        'Integer values used for showpump
        LoadFlag = True

        ' Builds the base raw-data table first, so the slot count used for CustomFirstRawIndex is
        ' not zero from an unbuilt table.
        If NumTempRawData = 0 Then SetupConfigRawData()

        'valid pump models are set first
        For i = 1 To NumTempRawData : mvarRawDataConfigIndex(i) = -1 : Next
        ' The custom configurations start one past the last existing slot.
        CustomFirstRawIndex = NumTempRawData + 1
        ' Keeps the NPSH reference elevation text so it can be put back at the end, after the form
        ' reload may have rewritten the text box.
        ErrString = TXT_NPSHRefElevation.Text
        ' SetUpCustomData must run before the copy and before the loop reads RawDataConfig;
        ' UnloadCustomData is called only after the loop.
        ComponentData.CustomJctObj(CustomIndex).SetUpCustomData()
        FormJctObj.SetInternalToCustomJct(ComponentData.CustomJctObj(CustomIndex))
        'This line is CRUCIAL for pass by pointer to work! Once it is fixed, this is corrected
        FormJctObj.CustomName = ComponentData.CustomJctObj(CustomIndex).CustomName

        ' With True, TransferTransientData keeps the inertia and pump speed already held by the
        ' pump object instead of reading them from the text boxes. When inertia is positive, it
        ' sets the trip or startup option from the loaded model rather than deriving the model
        ' from the options.
        Call TransferOptimizationData()
        Call TransferTransientData(True)
        ' Runs after TransferTransientData, so with four-quadrant points and zero inertia the
        ' model is forced to JPTransient4Q, whatever that call chose.
        If FormJctObj.JPump.FourQuadData.NumDataPoints > 0 Then
            If FormJctObj.JPump.Inertia = 0.0# Then FormJctObj.JPump.TransientModel = JPTransient4Q
        End If
        'transfer the RawData to temp if this is the right situation!
        'add the number of configs to the oldtempdata 
        NumTempRawData = NumTempRawData + FormJctObj.JPump.NumConfigs

        ' ReDim Preserve keeps the existing entries. All four arrays are resized to the same bound
        ' so one index i addresses the same slot in each.
        ReDim Preserve mvarTempRawDataObj(NumTempRawData)
        ReDim Preserve mvarRawDataConfigIndex(NumTempRawData)
        ReDim Preserve mvarRawDataFileName(NumTempRawData)
        ReDim Preserve mvarTempRawDataOverwrite(NumTempRawData)

        Dim j As Integer
        ' Only the newly appended slots are filled; earlier slots keep their data and the -1 set
        ' above.
        For i = CustomFirstRawIndex To NumTempRawData
            mvarTempRawDataObj(i) = New RawDataSet
            ' Each new set gets three Y groups before any data is parsed into it.
            mvarTempRawDataObj(i).ResetNumYGroups(3)
            'Set the index BEFORE going in to retrieve data from old
            j = i - CustomFirstRawIndex + 1
            mvarRawDataConfigIndex(i) = j
            ' Configurations without raw data keep an empty RawDataSet with only the configuration
            ' index set.
            If ComponentData.CustomJctObj(CustomIndex).IsThereRawData(j) Then
                mvarRawDataFileName(i) = "None" 'i instead of j

                ' The configuration's raw data passes through a string: BuildDataSetData writes it
                ' and ParseDataSetData reads it back into the new set.
                TempParseString2 = ComponentData.CustomJctObj(CustomIndex).RawDataConfig.Item(j).BuildDataSetData(True)

                ' Parsing starts at position 1 of that string.
                RawDataIndex = 1
                'here we are retrieving from an old "RawData"
                mvarTempRawDataObj(i).ParseDataSetData(TempParseString2, RawDataIndex, True)

                mvarTempRawDataObj(i).RefKey = "None"

                ' TempObjIndex is read from NumRawDataSets right after SetRawData, so it holds the
                ' count of sets in the manager at that moment.
                ComponentData.SetRawData(mvarTempRawDataObj(i), 1)
                mvarTempRawDataObj(i).TempObjIndex = ComponentData.RawDataManager.NumRawDataSets
            End If
        Next

        ' Pairs with SetUpCustomData above, once every configuration's raw data has been read.
        ComponentData.CustomJctObj(CustomIndex).UnloadCustomData()

        ' The best efficiency point is updated only when a configuration is selected
        ' (CurrentConfig > 0), using the solver's curve reference density.
        If FormJctObj.JPump.CurrentConfig > 0 Then FormJctObj.JPump.UpdateBEP(FormJctObj.JPump.CurrentConfig, , FormJctObj.CurveRefDensitySolver, 0)
        ' The form controls are refreshed from FormJctObj only after its configuration and raw
        ' data are complete.
        Call Load_PumpData()
        Call LoadCurrentConfig()
        'force the combos to get set-up for the current config
        Call SetCurrentConfigCombos()
        Call ArrangePumpModelCheckboxFrames()
        ' Cleared before returning, so later TransferTransientData calls go back to setting the
        ' four-quadrant data from the form.
        LoadFlag = False
        ' Puts back the NPSH reference elevation text saved before the reload.
        TXT_NPSHRefElevation.Text = ErrString
        'this needs to be tested...the reason it's needed has to do with showpump, it finds
        'something wrong somewhere and locks us up after a SHOWPUMP, and then FrameJct = -1
        If HighlightOn = -1 Then Call ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Folds the hydraulic-model and transient-type option groups into one TransientModel value.
    ''' Under the MC model or the PD category, None/vTime/Startup/Trip give
    ''' None/AllConditions/Startup/CutOff. Under 4Q they give 4Q/4Q2D/4QStartup/4QCutOff; for
    ''' example, 4Q plus Trip gives JPTransient4QCutOff. If no matching option is checked, the model
    ''' is left unchanged.
    ''' </summary>
    Private Sub TransferAndMapNewTransientSelectionsToOldTransientEnum()
        With FormJctObj.JPump
            ' The PD category takes the non-4Q branch even when the 4Q hydraulic option is
            ' checked, because this test comes first.
            If OPT_HydroModel_MC.Checked Or OPT_Category_PD.Checked = True Then
                If OPT_Trans_None.Checked = True Then
                    .TransientModel = JPTransientNone
                ElseIf OPT_Trans_vTime.Checked = True Then
                    .TransientModel = JPTransientAllConditions
                ElseIf OPT_Trans_Startup.Checked = True Then
                    .TransientModel = JPTransientStartup
                ElseIf OPT_Trans_Trip.Checked = True Then
                    .TransientModel = JPTransientCutOff
                End If
            ElseIf OPT_HydroModel_4Q.Checked = True Then
                If OPT_Trans_None.Checked = True Then
                    ' Under the 4Q hydraulic model, "None" still maps to a four-quadrant model, so
                    ' four-quadrant handling stays in effect.
                    .TransientModel = JPTransient4Q
                ElseIf OPT_Trans_vTime.Checked = True Then
                    .TransientModel = JPTransient4Q2D
                ElseIf OPT_Trans_Startup.Checked = True Then
                    .TransientModel = JPTransient4QStartup
                ElseIf OPT_Trans_Trip.Checked = True Then
                    .TransientModel = JPTransient4QCutOff
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the form's transient inputs into FormJctObj.JPump in a fixed order: model, cleared
    ''' data, speed and inertia, four-quadrant defaults, option frames, per-model curves and units,
    ''' then events. LoadingCustomJct = True keeps values already loaded from a custom junction
    ''' wherever the code tests it.
    ''' </summary>
    Private Sub TransferTransientData(Optional ByVal LoadingCustomJct As Boolean = False)
        'Implemented the grids and new transient menu selections.  Going forward, we'll need to re-engineer.
        Dim DataIndex As Integer, i As Integer

        'I'm going to make the operation controls just determine the pump transient model here.
        With FormJctObj.JPump
            ' When loading with positive inertia, the direction is reversed: the option buttons
            ' follow the model. Only the trip and startup models set an option here.
            If LoadingCustomJct AndAlso .Inertia > 0 Then
                Select Case .TransientModel
                    Case JPTransientCutOff, JPTransient4QCutOff
                        OPT_Trans_Trip.Checked = True
                    Case JPTransientStartup, JPTransient4QStartup
                        OPT_Trans_Startup.Checked = True
                End Select
            Else
                TransferAndMapNewTransientSelectionsToOldTransientEnum()
            End If

            ' Both transient slots (0 and 1) start empty, so any model branch below that fills
            ' nothing leaves them empty.
            For i = 0 To 1
                .ClearAllTransientData(i, False)
            Next i

            ' Rated speed comes from the turbine speed text for the PAT category and from the pump
            ' speed text otherwise. Zero or negative text gives 0.
            If LoadingCustomJct = False Then
                If OPT_Category_PAT.Checked Then
                    If CSingle(TXT_PAT_RatedTurbineSpeed.Text) > 0 Then
                        .RatedSpeed = CSingle(TXT_PAT_RatedTurbineSpeed.Text)
                    Else
                        .RatedSpeed = 0
                    End If
                Else
                    If CSingle(TXT_Inert_PumpSpeed.Text) > 0 Then
                        .RatedSpeed = CSingle(TXT_Inert_PumpSpeed.Text)
                    Else
                        .RatedSpeed = 0
                    End If
                End If
            End If

            ' Sets inertia and rated speed according to the chosen model.
            Select Case .TransientModel

                ' The range is by numeric value, so it covers every model constant whose value
                ' lies between these two. Reordering the constants changes which models take
                ' inertia here.
                Case JPTransientCutOff To JPTransient4QStartup
                    If LoadingCustomJct = False Then
                        ' Inertia and its units come from the form only when not loading.
                        ' Non-positive text stores 0 with units "None".
                        If CSingle(TXT_InertRot.Text) > 0 Then
                            .Inertia = CSingle(TXT_InertRot.Text)
                            .InertiaUnits = CMB_InertRotUnits.Text
                        Else
                            .Inertia = 0#
                            .InertiaUnits = "None"
                        End If
                    End If
                    ' The PAT turbine speed is read even while loading a custom junction, unlike
                    ' the pump speed below.
                    If OPT_Category_PAT.Checked Then
                        If CSingle(TXT_PAT_RatedTurbineSpeed.Text) > 0 Then
                            .RatedSpeed = CSingle(TXT_PAT_RatedTurbineSpeed.Text)
                        Else
                            .RatedSpeed = 0
                        End If
                    Else
                        If LoadingCustomJct = False Then
                            If CSingle(TXT_Inert_PumpSpeed.Text) > 0 Then
                                .RatedSpeed = CSingle(TXT_Inert_PumpSpeed.Text)
                            Else
                                .RatedSpeed = 0
                            End If
                        End If
                    End If

                    ' If neither inertia option is checked, the inertia type keeps its previous
                    ' value.
                    If OPT_InertRot_Custom.Checked Then
                        .RotationalInertiaType = RotationalInertiaTypeUser
                    ElseIf OPT_InertRot_Estimated.Checked Then
                        .RotationalInertiaType = RotationalInertiaTypeAuto
                    End If
                ' When not loading, this repeats the rated speed already set above. When loading a
                ' custom junction, it is the step that reads rated speed from the form for this
                ' model.
                Case JPTransient4Q
                    If OPT_Category_PAT.Checked Then
                        If CSingle(TXT_PAT_RatedTurbineSpeed.Text) > 0 Then
                            .RatedSpeed = CSingle(TXT_PAT_RatedTurbineSpeed.Text)
                        Else
                            .RatedSpeed = 0
                        End If
                    Else
                        If CSingle(TXT_Inert_PumpSpeed.Text) > 0 Then
                            .RatedSpeed = CSingle(TXT_Inert_PumpSpeed.Text)
                        Else
                            .RatedSpeed = 0
                        End If
                    End If
                ' These models take inertia only for the constant-speed category. Other categories
                ' keep their existing inertia.
                Case JPTransientNone, JPTransientAllConditions
                    If .PumpCategory = JPCategoryConstantSpeed Then
                        If CSingle(TXT_InertRot.Text) > 0 Then
                            .Inertia = CSingle(TXT_InertRot.Text)
                            .InertiaUnits = CMB_InertRotUnits.Text
                        Else
                            .Inertia = 0#
                            .InertiaUnits = "None"
                        End If
                    End If
            End Select

            ' Outside a load, a non-4Q model resets the angle type to normalized and the source to
            ' parameters, while a 4Q model copies temp4QData into the pump.
            If LoadFlag = False Then
                If OPT_HydroModel_4Q.Checked = False Then
                    .FourQuadDataAngleType = JP4Q_XAxisValue_Norm
                    .FourQuadSource = JP4Q_Source_Param
                Else
                    .FourQuadData.CopyMeFrom(temp4QData)
                End If
            End If

            ' These option frames are read before the model cases, which depend on
            ' PctDependentValues and AbsoluteTime.
            .PctDependentValues = GetOption(FRM_TransientData, JP_FixedConditionValues)
            .AbsoluteTime = GetOption(FRM_Event, JPTranSingleCondition)
            .TransientSpecialCondition = GetOption(FRM_ApplyTransient, .TransientSpecialCondition)


            ' Both slots' units start as "None"; the cases below overwrite them only for slots
            ' that carry data.
            .TransientData(JPTransientFirstIndex).YUnits(JP_TranYUnitsGroupIndex) = "None"
            .TransientData(JPTransientSecondIndex).YUnits(JP_TranYUnitsGroupIndex) = "None"
            .TransientData(JPTransientFirstIndex).XUnits = "None"
            .TransientData(JPTransientSecondIndex).XUnits = "None"


            'This basically sets all the transient check booleans to "False".
            Select Case .TransientModel
                Case JPTransientNone
                    Dim k As Integer = 0
                    ' Visits every slot from 0 up to JPTransientSecondIndex.
                    While k <= JPTransientSecondIndex
                        .ClearAllTransientData(k, False)
                        .RepeatTransient(k) = False
                        k = k + 1
                    End While
                    ' With no transient, the start on time alone is forced whatever the event
                    ' frame says.
                    .AbsoluteTime = JPTranSingleCondition
                ' Four-quadrant steady model: both grids are loaded with repeat off, and the units
                ' stay "None".
                Case JPTransient4Q
                    Dim k As Integer = 0
                    While k <= JPTransientSecondIndex
                        Select Case k
                            Case JPTransientFirstIndex
                                .ClearAllTransientData(k, False)
                                .TransientData(k).TransferDataFromGrid(Me.GRD_TransientData_FirstTransient)
                                .RepeatTransient(k) = False
                            Case JPTransientSecondIndex
                                .ClearAllTransientData(k, False)
                                .TransientData(k).TransferDataFromGrid(Me.GRD_TransientData_SecondTransient)
                                .RepeatTransient(k) = False
                        End Select
                        k = k + 1
                    End While
                ' Both grids are loaded, and each slot's repeat flag follows its own checkbox.
                Case JPTransientAllConditions
                    Dim k As Integer = 0
                    While k <= JPTransientSecondIndex
                        Select Case k
                            Case JPTransientFirstIndex
                                .ClearAllTransientData(k, False)
                                .TransientData(k).TransferDataFromGrid(Me.GRD_TransientData_FirstTransient)
                                .RepeatTransient(k) = CHK_RepeatTransient_FirstTransient.CheckState <> 0
                            Case JPTransientSecondIndex
                                .ClearAllTransientData(k, False)
                                .TransientData(k).TransferDataFromGrid(Me.GRD_TransientData_SecondTransient)
                                .RepeatTransient(k) = CHK_RepeatTransient_SecondTransient.CheckState <> 0
                        End Select
                        k = k + 1
                    End While

                    'Do the yunits here

                    If .PctDependentValues = JP_PctDepValues Then
                        ' Percent-dependent values take priority over the category: both slots use
                        ' Percent.
                        .TransientData(JPTransientFirstIndex).YUnits(1) = "Percent"
                        .TransientData(JPTransientSecondIndex).YUnits(1) = "Percent"
                    ElseIf OPT_Category_PD.Checked Then

                        ' PD category: fixed conditions use the design flow/head units, otherwise
                        ' rpm.
                        If OPT_FixedCond_Fixed.Checked Then
                            .TransientData(JPTransientFirstIndex).YUnits(JP_TranYUnitsGroupIndex) = .DesignFlowHeadUnits
                            .TransientData(JPTransientSecondIndex).YUnits(JP_TranYUnitsGroupIndex) = .DesignFlowHeadUnits
                        Else
                            .TransientData(JPTransientFirstIndex).YUnits(JP_TranYUnitsGroupIndex) = "rpm"
                            .TransientData(JPTransientSecondIndex).YUnits(JP_TranYUnitsGroupIndex) = "rpm"
                        End If
                    Else
                        ' Other categories use Percent for fixed speed. Otherwise they use the
                        ' pump's control units, or the setpoint combo text when those units do not
                        ' exist.
                        If OPT_Speed_Fixed.Checked Then
                            .TransientData(JPTransientFirstIndex).YUnits(1) = "Percent"
                            .TransientData(JPTransientSecondIndex).YUnits(1) = "Percent"

                        Else
                            If UnitsExist(.ControlUnits) Then
                                .TransientData(JPTransientFirstIndex).YUnits(1) = .ControlUnits
                                .TransientData(JPTransientSecondIndex).YUnits(1) = .ControlUnits
                            Else
                                .TransientData(JPTransientFirstIndex).YUnits(1) = CMB_ControlSetpointUnits.Text
                                .TransientData(JPTransientSecondIndex).YUnits(1) = CMB_ControlSetpointUnits.Text
                            End If
                        End If
                    End If  ' .PctDependentValues = JP_PctDepValues Then

                    ' Both slots take the preferred time units for the transient X group.
                    .TransientData(JPTransientFirstIndex).XUnits = ComponentData.ParameterData.PreferredUnits(JPTransientXUnitsGroupIndex)
                    .TransientData(JPTransientSecondIndex).XUnits = ComponentData.ParameterData.PreferredUnits(JPTransientXUnitsGroupIndex)

            ' Trip: nothing is filled unless the event option reaches JPTran2Event, so with fewer
            ' events both slots stay cleared. Startup speed type is 0 for shaft, 1 for rated pump
            ' and 2 for synchronous motor; the motor RPM is -1 unless typed in.
            Case JPTransientCutOff
                If GetOption(FRM_Event, -1) >= JPTran2Event Then
                    Dim k As Integer = 0
                    'in this case the 1st condition is at time = 0
                    If OPT_Trans_StartupSpeedShaft.Checked Then
                        .StartupSpeedType = 0
                        .SynchronousMotorSpeedRPM = -1
                    ElseIf OPT_Trans_StartupSpeedRatedPump.Checked Then
                        .StartupSpeedType = 1
                        .SynchronousMotorSpeedRPM = -1
                    ElseIf OPT_Trans_StartupSpeedSyncMotor.Checked Then
                        .StartupSpeedType = 2
                        If String.IsNullOrEmpty(TXT_Trans_StartupSpeedSyncRPM.Text) = False Then .SynchronousMotorSpeedRPM = TXT_Trans_StartupSpeedSyncRPM.Text Else .SynchronousMotorSpeedRPM = -1
                    End If
                    .ClearAllTransientData(k)
                    ' Slot 0 is filled from the second-transient grid in this case.
                    .TransientData(k).TransferDataFromGrid(Me.GRD_TransientData_SecondTransient)
                    If OPT_Trans_StartupSpeedShaft.Checked Then
                        ' Shaft speed curves use RPM on X; the other speed types use Percent. Y
                        ' takes the torque units.
                        .TransientData(k).XUnits = "RPM"
                    Else
                        .TransientData(k).XUnits = "Percent"
                    End If
                    .TransientData(k).YUnits(JP_TranYUnitsGroupIndex) = CMB_TorqueUnits.Text
                    .TransientData(k).YUnits(JP_TranYUnitsGroupIndex) = CMB_TorqueUnits.Text
                End If
            ' Slot 0 is cleared before the event check, so with fewer than two events it stays
            ' empty.
            Case JPTransient4QCutOff
                DataIndex = 0
                .ClearAllTransientData(DataIndex)
                If GetOption(FRM_Event, -1) >= JPTran2Event Then
                    Dim k As Integer = 0
                    'in this case the 1st condition is at time = 0
                    If OPT_Trans_StartupSpeedShaft.Checked Then
                        .StartupSpeedType = 0
                        .SynchronousMotorSpeedRPM = -1
                    ElseIf OPT_Trans_StartupSpeedRatedPump.Checked Then
                        .StartupSpeedType = 1
                        .SynchronousMotorSpeedRPM = -1
                    ElseIf OPT_Trans_StartupSpeedSyncMotor.Checked Then
                        .StartupSpeedType = 2
                        If String.IsNullOrEmpty(TXT_Trans_StartupSpeedSyncRPM.Text) = False Then .SynchronousMotorSpeedRPM = TXT_Trans_StartupSpeedSyncRPM.Text Else .SynchronousMotorSpeedRPM = -1
                    End If
                    .ClearAllTransientData(k)
                    .TransientData(k).TransferDataFromGrid(Me.GRD_TransientData_SecondTransient)
                    If OPT_Trans_StartupSpeedShaft.Checked Then
                        .TransientData(k).XUnits = "RPM"
                    Else
                        .TransientData(k).XUnits = "Percent"
                    End If

                    .TransientData(k).YUnits(JP_TranYUnitsGroupIndex) = CMB_TorqueUnits.Text
                    .TransientData(k).YUnits(JP_TranYUnitsGroupIndex) = CMB_TorqueUnits.Text

                End If

            ' Four-quadrant versus time: slot 0 is always taken from the first grid. Slot 1 is
            ' taken from the second grid only with two events. Relative time or fixed speed gives
            ' Percent on Y; otherwise Y uses the setpoint combo units. X is the preferred time
            ' units either way.
            Case JPTransient4Q2D
                Dim k As Integer = 0
                .ClearAllTransientData(k, False)
                Dim myDataSet As RawDataSet = .TransientData(k)
                myDataSet.TransferDataFromGrid(Me.GRD_TransientData_FirstTransient)
                .RepeatTransient(k) = CHK_RepeatTransient_FirstTransient.CheckState <> 0
                If OPT_AbsoluteTransient_Relative.Checked = True Or OPT_Speed_Fixed.Checked = True Then
                    .TransientData(k).XUnits = ComponentData.ParameterData.PreferredUnits(JPTransientXUnitsGroupIndex)
                    .TransientData(k).YUnits(1) = "Percent"
                Else
                    .TransientData(k).XUnits = (ComponentData.ParameterData.PreferredUnits(JPTransientXUnitsGroupIndex))
                    .TransientData(k).YUnits(1) = CMB_ControlSetpointUnits.Text
                End If
                If GetOption(FRM_Event, -1) >= JPTran2Event Then
                    's.t. 2 > 0, then 4Q2D is true, so setup for a second transient condition
                    k = 1
                    .ClearAllTransientData(k, False)
                    myDataSet = .TransientData(k)
                    myDataSet.TransferDataFromGrid(Me.GRD_TransientData_SecondTransient)
                    .RepeatTransient(k) = CHK_RepeatTransient_SecondTransient.CheckState <> 0
                    If OPT_AbsoluteTransient_Relative.Checked = True Or OPT_Speed_Fixed.Checked = True Then
                        .TransientData(k).XUnits = ComponentData.ParameterData.PreferredUnits(JPTransientXUnitsGroupIndex)
                        .TransientData(k).YUnits(1) = "Percent"
                    Else
                        .TransientData(k).XUnits = (ComponentData.ParameterData.PreferredUnits(JPTransientXUnitsGroupIndex))
                        .TransientData(k).YUnits(1) = CMB_ControlSetpointUnits.Text
                    End If
                End If
            ' Startup: slot 0 is filled from the first grid. The speed-type rules are the same as
            ' for the trip cases.
            Case JPTransientStartup
                'most of the startup data is initialized with the operating envelope
                If OPT_Trans_StartupSpeedShaft.Checked Then
                    .StartupSpeedType = 0
                    .SynchronousMotorSpeedRPM = -1
                ElseIf OPT_Trans_StartupSpeedRatedPump.Checked Then
                    .StartupSpeedType = 1
                    .SynchronousMotorSpeedRPM = -1
                ElseIf OPT_Trans_StartupSpeedSyncMotor.Checked Then
                    .StartupSpeedType = 2
                    If String.IsNullOrEmpty(TXT_Trans_StartupSpeedSyncRPM.Text) = False Then .SynchronousMotorSpeedRPM = TXT_Trans_StartupSpeedSyncRPM.Text Else .SynchronousMotorSpeedRPM = -1
                End If
                i = 0

                .ClearAllTransientData(i)
                .TransientData(i).TransferDataFromGrid(Me.GRD_TransientData_FirstTransient)
                If OPT_Trans_StartupSpeedShaft.Checked Then
                    .TransientData(i).XUnits = "RPM"
                Else
                    .TransientData(i).XUnits = "Percent"
                End If
                .TransientData(i).YUnits(JP_TranYUnitsGroupIndex) = CMB_TorqueUnits.Text

            ' Same as the startup case, except that the speed type is set after the curve data
            ' rather than before.
            Case JPTransient4QStartup
                i = 0

                .ClearAllTransientData(i)
                .TransientData(i).TransferDataFromGrid(Me.GRD_TransientData_FirstTransient)
                If OPT_Trans_StartupSpeedShaft.Checked Then
                    .TransientData(i).XUnits = "RPM"
                Else
                    .TransientData(i).XUnits = "Percent"
                End If

                .TransientData(i).YUnits(JP_TranYUnitsGroupIndex) = CMB_TorqueUnits.Text

                If OPT_Trans_StartupSpeedShaft.Checked Then
                    .StartupSpeedType = 0
                    .SynchronousMotorSpeedRPM = -1
                ElseIf OPT_Trans_StartupSpeedRatedPump.Checked Then
                    .StartupSpeedType = 1
                    .SynchronousMotorSpeedRPM = -1
                ElseIf OPT_Trans_StartupSpeedSyncMotor.Checked Then
                    .StartupSpeedType = 2
                    If String.IsNullOrEmpty(TXT_Trans_StartupSpeedSyncRPM.Text) = False Then .SynchronousMotorSpeedRPM = TXT_Trans_StartupSpeedSyncRPM.Text Else .SynchronousMotorSpeedRPM = -1
                End If
            End Select

            'always clear FirstEventOperator if FirstEventParameter = 0 (stop time)
            'FirstEventOperator is used to specify the FirstEvent TransientModel (vs stop time)
            'should be same for secondevent
            i = 0
            ' Every event field in both slots is reset to its default (no parameter, end-time
            ' operator, zero value, no location or object). Fields the loop below does not reach
            ' keep these defaults.
            While i <= JPTransientSecondIndex
                .EventParameter(i) = -1
                .EventOperator(i) = PumpTransientEventOperatorEndTime
                .EventValue(i) = 0
                .EventValueUnits(i) = "None"
                .EventFirstLocation(i) = PumpTransientEventLocationNone
                .EventFirstObject(i) = PumpTransientEventObjectNone
                .EventSecondLocation(i) = PumpTransientEventLocationNone
                .EventSecondObject(i) = PumpTransientEventObjectNone
                i = i + 1
            End While

            i = 0
            ' The first event's parameter is always read. Its remaining fields are read only when
            ' AbsoluteTime is at least JPTranBothConditions. The second event is read only when
            ' AbsoluteTime is at least JPTran2Event. With AbsoluteTime at JPTranBothConditions but
            ' below JPTran2Event, the first event is filled in full and the second keeps the
            ' defaults.
            While i <= JPTransientSecondIndex
                Select Case i
                    Case JPTransientFirstIndex
                        .EventParameter(i) = CMB_EventParameter_FirstEvent.AFTListSelectedValue
                        If (i = JPTransientFirstIndex And .AbsoluteTime >= JPTranBothConditions) Or _
                            (i = JPTransientSecondIndex And .AbsoluteTime >= JPTran2Event) Then
                            ' Parameter 31 takes its operator from the tab's multi-condition
                            ' control: the current ID with its first character dropped, so an ID
                            ' such as "C3" gives 3. The unit is seconds and the locations and
                            ' objects are fixed.
                            If .EventParameter(i) = 31 Then
                                .EventOperator(i) = CInteger(CType(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1))
                                .EventValueUnits(i) = "sec"

                                .EventFirstLocation(i) = 0
                                .EventFirstObject(i) = 0
                                .EventSecondLocation(i) = -1
                                .EventSecondObject(i) = -1
                            Else
                                .EventOperator(i) = CMB_EventOperator_FirstEvent.AFTListSelectedValue
                                ' Empty value text stores 0 with units "None". Otherwise the text
                                ' is converted with CSingle and the unit combo text is trimmed.
                                If String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) = False Then
                                    .EventValue(i) = CSingle(TXT_EventValue_FirstEvent.Text)
                                    .EventValueUnits(i) = CMB_EventValueUnits_FirstEvent.Text.Trim
                                Else
                                    .EventValue(i) = 0
                                    .EventValueUnits(i) = "None"
                                End If
                                ' A location or object combo with no selection (SelectedIndex -1)
                                ' leaves the default set in the reset loop.
                                If CMB_EventFirstLocation_FirstEvent.SelectedIndex >= 0 Then .EventFirstLocation(i) = CMB_EventFirstLocation_FirstEvent.AFTListSelectedValue
                                If CMB_EventFirstObject_FirstEvent.SelectedIndex >= 0 Then .EventFirstObject(i) = CMB_EventFirstObject_FirstEvent.AFTListSelectedValue
                                If CMB_EventSecondLocation_FirstEvent.SelectedIndex >= 0 Then .EventSecondLocation(i) = CMB_EventSecondLocation_FirstEvent.AFTListSelectedValue
                                If CMB_EventSecondObject_FirstEvent.SelectedIndex >= 0 Then .EventSecondObject(i) = CMB_EventSecondObject_FirstEvent.AFTListSelectedValue
                            End If
                        End If
                    Case JPTransientSecondIndex
                        If (i = JPTransientFirstIndex And .AbsoluteTime >= JPTranBothConditions) Or _
                            (i = JPTransientSecondIndex And .AbsoluteTime >= JPTran2Event) Then
                            .EventParameter(i) = CMB_EventParameter_SecondEvent.AFTListSelectedValue
                            ' Same multi-condition handling as the first event, read from the
                            ' second event tab.
                            If .EventParameter(i) = 31 Then
                                .EventOperator(i) = CInteger(CType(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1))
                                .EventValueUnits(i) = "sec"
                                .EventFirstLocation(i) = 0
                                .EventFirstObject(i) = 0
                                .EventSecondLocation(i) = -1
                                .EventSecondObject(i) = -1
                            Else
                                .EventOperator(i) = CMB_EventOperator_SecondEvent.AFTListSelectedValue
                                If String.IsNullOrEmpty(TXT_EventValue_SecondEvent.Text) = False Then
                                    .EventValue(i) = CSingle(TXT_EventValue_SecondEvent.Text)
                                    .EventValueUnits(i) = CMB_EventValueUnits_SecondEvent.Text.Trim
                                Else
                                    .EventValue(i) = 0
                                    .EventValueUnits(i) = "None"
                                End If
                                If CMB_EventFirstLocation_SecondEvent.SelectedIndex >= 0 Then .EventFirstLocation(i) = CMB_EventFirstLocation_SecondEvent.AFTListSelectedValue
                                If CMB_EventFirstObject_SecondEvent.SelectedIndex >= 0 Then .EventFirstObject(i) = CMB_EventFirstObject_SecondEvent.AFTListSelectedValue
                                If CMB_EventSecondLocation_SecondEvent.SelectedIndex >= 0 Then .EventSecondLocation(i) = CMB_EventSecondLocation_SecondEvent.AFTListSelectedValue
                                If CMB_EventSecondObject_SecondEvent.SelectedIndex >= 0 Then .EventSecondObject(i) = CMB_EventSecondObject_SecondEvent.AFTListSelectedValue
                            End If
                        End If
                End Select
                i = i + 1
            End While
            ' Runs only after the model, curve data and events are all in place.
            FormJctObj.JPump.CheckAndClearTransientModel()
            ' Global edit returns here, so the special-condition check below does not run in that
            ' mode.
            If Me.mvarFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageGlobalEdit Then
                Exit Sub
            End If
        End With


        With FormJctObj.JPump
            ' A special condition is cleared when no transient is selected. It is also cleared
            ' when there is no four-quadrant data, the model value is 0 and both transient slots
            ' are empty.
            If .TransientSpecialCondition > 0 Then
                If OPT_Trans_None.Checked = True Then .TransientSpecialCondition = 0
                If .FourQuadData.NumDataPoints > 0 Then
                    'Dont care about the condition here
                ElseIf .TransientModel = 0 Then
                    If .TransientData(JPTransientFirstIndex).NumDataPoints = 0 And .TransientData(JPTransientSecondIndex).NumDataPoints = 0 Then
                        .TransientSpecialCondition = 0
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Interface entry point for editing a custom junction; CustomIndex is passed straight to
    ''' LoadDataFromCustomObj.
    ''' </summary>
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionTransientform.cShowCustomJctEdit
        If EXE_Mode Then On Error Resume Next
        Call LoadDataFromCustomObj(CustomIndex)
    End Sub

End Class
