' Commits the data being edited on the curve-fit form when Accept is pressed, with the steps
' chosen by the form usage type. In most branches it first reruns BTN_PerformCurveFit_Click with
' the graph suppressed and stops if the status is still editing. It then rebuilds RawDataObj from
' the grid rows: it clears the object, sets the Y group count, copies units and adds one X per
' row, with each Y value usually tied to the X index returned for group 1. For pumps and
' compressor maps it also validates speed, impeller diameter or IGV angle, rejects duplicates
' among the other stored configurations, appends a new PumpConfig slot when none is current, and
' copies the fitted constants for each data column. Finally it rebuilds the config tree and sets
' PumpConfigDataStatus to statusNONE, and while the status stays there further Accepts do nothing.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.IO
Imports CodeBase.MathFunctions.CurveFitters
Imports ImpUtl

Partial Friend Class CurveFit_Form
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Every early Exit Sub below leaves PumpConfigDataStatus, RawDataObj and the config arrays as
	''' they were, so the user can correct the input and press Accept again. Only reaching the end
	''' of the Select Case returns the status to statusNONE.
	''' </summary>
	Private Sub BTN_Accept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Accept.Click
        ' In EXE_Mode a runtime error in any later statement is skipped and execution resumes at
        ' the next statement, so a failed parse or lookup carries on with whatever the variables
        ' already held. Outside EXE_Mode the error propagates to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        If PumpConfigDataStatus = ConfigStatus.statusNONE Then Exit Sub

        ' Each usage type decides how many Y groups RawDataObj gets and which grid columns feed X
        ' and Y. Only the pump branch writes to the stored configuration arrays.
        Select Case mvarFormUsageType
            Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageSpecialValve, formusageEnum.formusageHexHeatRate, formusageEnum.formusageCheckValveDecelData
                'These use the curve fit routines, but not the summary list
                If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                    ' The flag is raised only around the fit call, so the fit runs without
                    ' displaying its graph, and it is lowered again right after.
                    mvarDontShowGraph = True
                    BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())
                    mvarDontShowGraph = False
                    ' A successful fit is expected to move the status off statusEditing. If it is
                    ' still editing, Accept stops here before RawDataObj is cleared, so the
                    ' existing raw data survives a failed fit.
                    If PumpConfigDataStatus = ConfigStatus.statusEditing Then Exit Sub
                End If

                ' With no RawDataObj the grid is not transferred, but control still falls through
                ' to the config tree update and status reset at the end.
                If Not RawDataObj Is Nothing Then
                    With RawDataObj
                        'First clear any existing xy data and reset to one Y group
                        Call .ClearAllXYData()
                        ' Clearing first means the grid replaces, rather than adds to, any points
                        ' RawDataObj already held.
                        Call .ResetNumYGroups(1)
                    End With

                    'Transfer over the units to the raw dataset
                    Call TransferUnitsToRawDataObj()

                    Dim XVal, YVal As Single
                    Dim TempXIndex As Integer
                    Dim AddedXIndex As Integer

                    With GRD_Data
                        ' Data rows start right after FirstDataRowOffset. Header rows at or above
                        ' that offset are never parsed.
                        For row As Integer = FirstDataRowOffset + 1 To .Rows - 1
                            ' A row whose X cell in column 1 is blank is skipped entirely,
                            ' including any Y values typed on it.
                            If Not String.IsNullOrEmpty(.TextMatrix(row, 1)) Then
                                XVal = CommonNumbers.CSingle(.TextMatrix(row, 1), False, False)

                                Dim allowCount As Boolean = True

                                'Determine how many y columns we have had data entered in
                                For col As Integer = 0 To .Cols - 1
                                    ' Only columns flagged colDependantY supply Y values. The X
                                    ' column and any other columns are passed over.
                                    If ColDependantType(col) = colDependantTypeEnum.colDependantY Then
                                        If String.IsNullOrEmpty(.TextMatrix(row, col)) Then
                                            ' A blank Y cell on a row that has an X is stored as
                                            ' the value from GetSpecialOutputFlags(3, False)
                                            ' instead of being dropped, so this X still gets a
                                            ' point in that column.
                                            YVal = CSng(GetSpecialOutputFlags(3, False))
                                        Else : YVal = CommonNumbers.CSingle(.TextMatrix(row, col), False, False)
                                        End If


                                        If allowCount Then
                                            TempXIndex = RawDataObj.AddXYData(XVal, YVal, 1, -2, False)
                                        Else : AddedXIndex = RawDataObj.AddXYData(XVal, YVal, col - 1, TempXIndex, False)
                                        End If
                                    End If
                                Next col
                            End If
                        Next row
                    End With
                End If

            Case formusageEnum.formusagePump
                ' Compressor maps are distinguished by corrected speed, IGV angle and map type.
                ' Other pumps are distinguished by RPM and impeller diameter with its units.
                If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                    Dim sngSpeed As Single
                    Dim sngIGVAngle As Single
                    Dim compMapType As CompressorMapTypeEnum
                    Dim sMessage As String
                    Dim Response As System.Windows.Forms.DialogResult

                    'Use the speed entered in the combo
                    If String.IsNullOrWhiteSpace(CMB_CorrectedSpeed.Text) Then
                        ' -1 marks an unspecified value, whether the combo is blank or holds the
                        ' text "Unspecified". The warning and duplicate checks below test for -1.
                        sngSpeed = -1
                    Else
                        If CMB_CorrectedSpeed.Text.Trim = "Unspecified" Then
                            sngSpeed = -1
                        Else
                            sngSpeed = CommonNumbers.CSingle(CMB_CorrectedSpeed.Text, False, False)

                            ' compMapType is set only when a numeric speed is given and FlowType
                            ' is one of the two listed types. Otherwise it keeps its default of 0,
                            ' and that value is what gets compared and saved.
                            Select Case FlowType
                                Case FlowTypeEnum.TYPE_CORRECTED_FLOW : compMapType = CompressorMapTypeEnum.TYPE_CORRECTED
                                Case FlowTypeEnum.TYPE_NONDIMENSIONAL_FLOW : compMapType = CompressorMapTypeEnum.TYPE_NONDIMENSIONAL
                            End Select
                        End If
                    End If

                    'Use the IGV angle entered in the combo
                    If String.IsNullOrWhiteSpace(CMB_IGV_Angle.Text) Then
                        sngIGVAngle = -1
                    Else
                        If CMB_IGV_Angle.Text.Trim = "Unspecified" Then
                            sngIGVAngle = -1
                        Else
                            sngIGVAngle = CommonNumbers.CSingle(CMB_IGV_Angle.Text, False, False)
                        End If
                    End If

                    ' In multiple-configuration mode a missing speed is accepted only after the
                    ' user confirms. In simple mode no question is asked.
                    If sngSpeed = -1 And mvarConfigType = pumpconfigtype.configMultiple Then
                        sMessage = "No speed was specified. Do you want to accept this configuration?"

                        Response = ShowMessage(sMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)

                        ' The returned DialogResult is compared with MsgBoxResult.No. Both enums
                        ' give No the same numeric value, so answering No aborts the accept with
                        ' nothing saved.
                        If Response = MsgBoxResult.No Then Exit Sub
                    End If

                    'Make sure the speed entered here does not already exist in the configurations
                    Dim tmpConfig As PumpConfig
                    ' Configuration slots run from 1 to mvarNumPumpConfigs. The slot being edited
                    ' is excluded, so re-accepting an existing configuration does not match
                    ' itself.
                    For i As Integer = 1 To mvarNumPumpConfigs
                        If i <> mvarCurrentConfig Then
                            tmpConfig = mvarPumpConfig(i)
                            ' A match needs equal speed, IGV angle and map type. For example, a
                            ' stored 3000 / 10 / corrected entry blocks a new 3000 / 10 /
                            ' corrected entry, but 3000 / 12 / corrected passes.
                            If tmpConfig.RPM = sngSpeed And tmpConfig.IGV_Angle = sngIGVAngle AndAlso tmpConfig.CompressorMapType = compMapType Then
                                ' A match is rejected only when both speed and IGV angle are
                                ' specified, so several entries with -1 values can coexist.
                                If sngSpeed <> -1 And sngIGVAngle <> -1 Then
                                    'A duplicate speed was entered
                                    sMessage = "The speed specified is already configured"
                                    Call ShowMessage(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                                    Exit Sub
                                End If
                            End If
                            ' Only the local reference is released. The stored configuration in
                            ' mvarPumpConfig is unaffected.
                            tmpConfig = Nothing
                        End If
                    Next i

                    'Perform the curve fit - This writes the curve to the database
                    If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                        ' The duplicate check above runs before this, so a rejected entry never
                        ' reaches the fit.
                        mvarDontShowGraph = True
                        BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())
                        mvarDontShowGraph = False
                        ' As in the other branches, a fit that leaves the status at statusEditing
                        ' stops the accept before any slot is created or written.
                        If PumpConfigDataStatus = ConfigStatus.statusEditing Then Exit Sub
                    End If

                    ' mvarCurrentConfig = 0 means the data is not yet in any slot, so a slot is
                    ' appended. For example, with 2 configs the count becomes 3, the arrays are
                    ' resized to upper bound 3 keeping slots 1 and 2, and the new config goes into
                    ' slot 3.
                    If mvarCurrentConfig = 0 Then    'Not saved in a config file yet
                        mvarNumPumpConfigs += 1
                        ' The three parallel arrays (original index, config, raw data) are grown
                        ' to the same upper bound so a slot number addresses matching entries in
                        ' each. Index 0 is not used by the loops here.
                        ReDim Preserve mvarOriginalConfigIndex(mvarNumPumpConfigs)
                        ReDim Preserve mvarPumpConfig(mvarNumPumpConfigs)

                        'Create the new config
                        mvarPumpConfig(mvarNumPumpConfigs) = New PumpConfig
                        mvarOriginalConfigIndex(mvarNumPumpConfigs) = 0

                        ReDim Preserve mvarConfigRawData(mvarNumPumpConfigs)
                        ' The new slot is given RawDataObj itself. The grid transfer further down
                        ' fills RawDataObj after this assignment.
                        mvarConfigRawData(mvarNumPumpConfigs) = RawDataObj

                        ' From here on the With block below writes into this slot, whether it was
                        ' just created or already existed.
                        mvarCurrentConfig = mvarNumPumpConfigs
                    End If

                    'Save all of this to the current configuration
                    With mvarPumpConfig(mvarCurrentConfig)
                        ' The values are written even when they are -1, so an unspecified speed or
                        ' angle is stored as -1 and later duplicate checks see it that way.
                        .ConfigName = TXT_CompressorMap_ConfigName.Text.Trim
                        .RPM = sngSpeed
                        .CompressorMapType = compMapType
                        .IGV_Angle = sngIGVAngle
                        .MaxGraphX = mvarMaxGraphX
                        'save the coefficients for the head pressure curve fit
                        Dim tempHeadPresCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
                        ' The head pressure fit type and constants are read from
                        ' ColCurveFitConstants at the grid column holding head pressure data,
                        ' which the fit just run has filled.
                        .CurveFitType = ColCurveFitConstants(tempHeadPresCol).CurveFitType
                        'most of the time, the number of constants will be 4
                        .NumCurveFitConsts = ColCurveFitConstants(tempHeadPresCol).NumConstants
                        ' All five constant slots are zeroed before copying, so a fit with fewer
                        ' constants leaves no older coefficients behind. For example, NumConstants
                        ' = 3 copies slots 0 to 2 and leaves slots 3 and 4 at zero.
                        For i As Integer = 0 To 4   'zero all of them
                            .CurveFitConstant(i) = 0
                        Next i
                        For i As Integer = 0 To ColCurveFitConstants(tempHeadPresCol).NumConstants - 1   'Get the right number of active constants
                            'initialize all of the constants
                            .CurveFitConstant(i) = ColCurveFitConstants(tempHeadPresCol).ConstVal(i)
                        Next i

                        'save the coefficients for the efficiency curve fit
                        Dim tempEffPowerCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)
                        ' The efficiency/power fit uses the same zero-then-copy pattern, taken
                        ' from its own grid column.
                        .EffCurveFitType = ColCurveFitConstants(tempEffPowerCol).CurveFitType
                        'most of the time, the number of constants will be 4
                        .NumEffCurveFitConsts = ColCurveFitConstants(tempEffPowerCol).NumConstants
                        For i As Integer = 0 To 4   'zero all of them
                            .EffCurveFitConstant(i) = 0
                        Next i
                        For i As Integer = 0 To ColCurveFitConstants(tempEffPowerCol).NumConstants - 1  'Get the right number of active constants
                            'initialize all of the constants
                            .EffCurveFitConstant(i) = ColCurveFitConstants(tempEffPowerCol).ConstVal(i)
                        Next i

                    End With

                Else
                    ' This is the path for pumps that are not compressor maps. It follows the same
                    ' validate, duplicate-check, fit and save order, but keyed on RPM and impeller
                    ' diameter.
                    Dim sngSpeed As Single
                    Dim sngImpellerDia As Single
                    Dim strImpellerDiaUnits As String
                    Dim sMessage As String
                    Dim Response As System.Windows.Forms.DialogResult

                    'Use the speed entered in the combo
                    If String.IsNullOrWhiteSpace(CMB_RPM.Text) Then
                        sngSpeed = -1
                    Else
                        If CMB_RPM.Text.Trim = "Unspecified" Then
                            sngSpeed = -1
                        Else
                            sngSpeed = CommonNumbers.CSingle(CMB_RPM.Text, False, False)
                        End If
                    End If

                    'Use the Impeller Diameter entered in the combo
                    If String.IsNullOrWhiteSpace(CMB_ImpellerDia.Text) Then
                        ' A blank or "Unspecified" diameter sets the value to -1 and the units to
                        ' "None". The checks below detect a missing diameter through the "None"
                        ' units string, not the -1.
                        sngImpellerDia = -1
                        strImpellerDiaUnits = "None"
                    Else
                        If CMB_ImpellerDia.Text.Trim = "Unspecified" Then
                            sngImpellerDia = -1
                            strImpellerDiaUnits = "None"
                        Else
                            sngImpellerDia = CommonNumbers.CSingle(CMB_ImpellerDia.Text, False, False)
                            ' The units combo is read only when a numeric diameter was given.
                            strImpellerDiaUnits = CMB_ImpellerDiaUnits.Text
                        End If
                    End If

                    ' The warning text is assembled from the missing parts. For example, RPM given
                    ' but diameter blank produces "No Impeller Diameter was specified. Do you want
                    ' to accept this configuration?".
                    If (sngSpeed = -1 Or strImpellerDiaUnits = "None") And mvarConfigType = pumpconfigtype.configMultiple Then
                        If sngSpeed = -1 And strImpellerDiaUnits = "None" Then
                            sMessage = "No RPM or Impeller Diameter were specified."
                        ElseIf sngSpeed = -1 Then
                            sMessage = "No RPM was specified."
                        ElseIf strImpellerDiaUnits = "None" Then
                            sMessage = "No Impeller Diameter was specified."
                        End If

                        sMessage = sMessage & " Do you want to accept this configuration?"

                        Response = ShowMessage(sMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)

                        If Response = MsgBoxResult.No Then Exit Sub

                    End If

                    'Make sure the speed entered here does not already exist in the configurations
                    For i As Integer = 1 To mvarNumPumpConfigs
                        If i <> mvarCurrentConfig Then
                            With mvarPumpConfig(i)
                                ' A match needs equal RPM, diameter value and units string. The
                                ' same diameter with a different units string is not a match.
                                If .RPM = sngSpeed And .ImpellerDia = sngImpellerDia And .ImpellerDiaUnits = strImpellerDiaUnits Then
                                    ' The match is rejected only when RPM is specified and
                                    ' UnitsExist accepts the units string, so entries with an
                                    ' unspecified RPM may repeat.
                                    If sngSpeed <> -1 And UnitsExist(strImpellerDiaUnits) Then
                                        'A duplicate speed was entered
                                        sMessage = "The RPM and Impeller Diameter specified is already configured"
                                        Call ShowMessage(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                                        Exit Sub
                                    End If
                                End If
                            End With
                        End If
                    Next i

                    'Perform the curve fit - This writes the curve to the database
                    If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                        mvarDontShowGraph = True
                        BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())
                        mvarDontShowGraph = False
                        If PumpConfigDataStatus = ConfigStatus.statusEditing Then Exit Sub
                    End If

                    ' Same slot-append logic as the compressor map path: the three arrays grow
                    ' together and the new slot becomes current.
                    If mvarCurrentConfig = 0 Then    'Not saved in a config file yet
                        mvarNumPumpConfigs += 1
                        ReDim Preserve mvarOriginalConfigIndex(mvarNumPumpConfigs)
                        ReDim Preserve mvarPumpConfig(mvarNumPumpConfigs)

                        'Create the new config
                        mvarPumpConfig(mvarNumPumpConfigs) = New PumpConfig
                        mvarOriginalConfigIndex(mvarNumPumpConfigs) = 0

                        ReDim Preserve mvarConfigRawData(mvarNumPumpConfigs)
                        mvarConfigRawData(mvarNumPumpConfigs) = RawDataObj

                        mvarCurrentConfig = mvarNumPumpConfigs
                    End If

                    'Save all of this to the current configuration
                    With mvarPumpConfig(mvarCurrentConfig)
                        ' This is read from TXT_ConfigName, not the compressor map name box used
                        ' in the other path.
                        .ConfigName = TXT_ConfigName.Text.Trim
                        .RPM = sngSpeed
                        .ImpellerDia = sngImpellerDia
                        .ImpellerDiaUnits = strImpellerDiaUnits
                        .MaxGraphX = mvarMaxGraphX
                        Call TransferOtherPumpData()

                        'save the coefficients for the head pressure curve fit
                        Dim tempHeadPresCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
                        ' Head pressure constants are copied zero-then-fill, exactly as in the
                        ' compressor map path.
                        .CurveFitType = ColCurveFitConstants(tempHeadPresCol).CurveFitType
                        'most of the time, the number of constants will be 4
                        .NumCurveFitConsts = ColCurveFitConstants(tempHeadPresCol).NumConstants
                        For i As Integer = 0 To 4   'zero all of them
                            .CurveFitConstant(i) = 0
                        Next i
                        For i As Integer = 0 To ColCurveFitConstants(tempHeadPresCol).NumConstants - 1   'Get the right number of active constants
                            'initialize all of the constants
                            .CurveFitConstant(i) = ColCurveFitConstants(tempHeadPresCol).ConstVal(i)
                        Next i

                        'save the coefficients for the NPSH curve fit
                        Dim tempNPSHCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeNPSH)
                        ' NPSH data is optional. A column index greater than 0 means an NPSH
                        ' column exists, and its fit type, count and constants are copied.
                        If tempNPSHCol > 0 Then
                            .NPSHCurveFitType = ColCurveFitConstants(tempNPSHCol).CurveFitType
                            'most of the time, the number of constants will be 4
                            .NumNPSHCurveFitConsts = ColCurveFitConstants(tempNPSHCol).NumConstants
                            For i As Integer = 0 To 4   'zero all of them
                                .NPSHCurveFitConstant(i) = 0
                            Next i
                            For i As Integer = 0 To ColCurveFitConstants(tempNPSHCol).NumConstants - 1   'Get the right number of active constants
                                'initialize all of the constants
                                .NPSHCurveFitConstant(i) = ColCurveFitConstants(tempNPSHCol).ConstVal(i)
                            Next i
                        Else
                            ' Without an NPSH column the count and all five constants are zeroed,
                            ' while NPSHCurveFitType is left as it was.
                            .NumNPSHCurveFitConsts = 0
                            For i As Integer = 0 To 4   'zero all of them
                                .NPSHCurveFitConstant(i) = 0
                            Next i
                        End If

                        'save the coefficients for the efficiency curve fit
                        Dim tempEffPowerCol As Integer = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)
                        .EffCurveFitType = ColCurveFitConstants(tempEffPowerCol).CurveFitType
                        'most of the time, the number of constants will be 4
                        .NumEffCurveFitConsts = ColCurveFitConstants(tempEffPowerCol).NumConstants
                        For i As Integer = 0 To 4   'zero all of them
                            .EffCurveFitConstant(i) = 0
                        Next i
                        For i As Integer = 0 To ColCurveFitConstants(tempEffPowerCol).NumConstants - 1  'Get the right number of active constants
                            'initialize all of the constants
                            .EffCurveFitConstant(i) = ColCurveFitConstants(tempEffPowerCol).ConstVal(i)
                        Next i

                    End With

                End If

                ' Both pump kinds share this transfer, which runs after the slot has been filled.
                ' RawDataObj is always reset to exactly three Y groups here.
                If Not RawDataObj Is Nothing Then
                    With RawDataObj
                        'First clear any existing xy data and reset to three Y groups
                        Call .ClearAllXYData()
                        Call .ResetNumYGroups(3)
                    End With
                    Call TransferUnitsToRawDataObj()

                    Dim XVal, YVal As Single
                    Dim TempXIndex As Integer
                    Dim AddedXIndex As Integer

                    'Need to find the column that is "SpeedCorrPless"
                    Dim SpeedCorrPlessCol As Integer = -1
                    ' X comes from the first column marked colIndependantX rather than a fixed
                    ' column 1. SpeedCorrPlessCol stays -1 if no column is so marked.
                    With GRD_Data
                        For i As Integer = 0 To .Cols - 1
                            If ColDependantType(i) = colDependantTypeEnum.colIndependantX Then
                                SpeedCorrPlessCol = i
                                Exit For
                            End If
                        Next

                        For row As Integer = FirstDataRowOffset + 1 To .Rows - 1
                            ' A row is skipped when its X cell is blank. This is tested on the X
                            ' column found above, not on column 1.
                            If Not String.IsNullOrEmpty(.TextMatrix(row, SpeedCorrPlessCol)) Then
                                XVal = CommonNumbers.CSingle(.TextMatrix(row, SpeedCorrPlessCol), False, False)


                                Dim allowCount As Boolean = True

                                'Determine how many y columns we have had data entered in
                                For col As Integer = 0 To .Cols - 1
                                    If ColDependantType(col) = colDependantTypeEnum.colDependantY Then
                                        If String.IsNullOrEmpty(.TextMatrix(row, col)) Then
                                            YVal = CSng(GetSpecialOutputFlags(3, False))
                                        Else : YVal = CommonNumbers.CSingle(.TextMatrix(row, col), False, False)
                                        End If

                                        ' The first Y column on each row creates the X point in
                                        ' group 1 with -2 as the X index and keeps the returned
                                        ' index. Setting allowCount to False makes later Y columns
                                        ' attach to that same X in group col - 1. For example, Y
                                        ' columns 2, 3 and 4 go to groups 1, 2 and 3.
                                        If allowCount Then
                                            TempXIndex = RawDataObj.AddXYData(XVal, YVal, 1, -2, False)
                                            allowCount = False
                                        Else : AddedXIndex = RawDataObj.AddXYData(XVal, YVal, col - 1, TempXIndex, False)
                                        End If
                                    End If
                                Next col
                            End If
                        Next row
                    End With
                End If
                ' This runs on the now-current slot after the transfer, even when RawDataObj was
                ' Nothing.
                mvarPumpConfig(mvarCurrentConfig).UpdateCheckForDataExist()


            Case formusageEnum.formusageFluidProperties
                If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                    mvarDontShowGraph = True
                    BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())
                    mvarDontShowGraph = False
                    If PumpConfigDataStatus = ConfigStatus.statusEditing Then Exit Sub
                End If

                ' Both counts are fixed at 0 here, so the group count is exactly 4 in I4 format
                ' and 6 otherwise.
                Dim NumAltViscPairs As Integer = 0
                Dim NumAltViscUnits As Integer = 0

                If Not RawDataObj Is Nothing Then
                    With RawDataObj
                        Call .ClearAllXYData()
                        If FluidIsInI4Format Then
                            'SG, Viscosity, VP, and 1 altvisc data set
                            Call .ResetNumYGroups(4 + NumAltViscPairs + NumAltViscUnits)
                        Else
                            'VISC, PV, SPECGRAV, VP, CP, K, number of alt vis data set and number of data pairs
                            Call .ResetNumYGroups(6 + NumAltViscPairs + NumAltViscUnits)
                        End If
                    End With
                    Call TransferUnitsToRawDataObj()

                    ' YArray is indexed by Y group number and has one slot per grid column plus
                    ' one, so any group index up to Cols fits.
                    Dim YArray(GRD_Data.Cols) As Single
                    Dim XVal, YVal As Single
                    Dim TempXIndex As Integer
                    Dim AddedXIndex As Integer
                    Dim YGroup As Integer

                    With GRD_Data
                        ' Column 1 holds X on every row. Rows with a blank X cell are skipped.
                        For row As Integer = FirstDataRowOffset + 1 To .Rows - 1
                            If Not String.IsNullOrEmpty(.TextMatrix(row, 1)) Then
                                XVal = CommonNumbers.CSingle(.TextMatrix(row, 1), False, False)

                                'Determine how many y columns we have had data entered in
                                For col As Integer = 2 To .Cols - 1
                                    If String.IsNullOrEmpty(.TextMatrix(row, col)) Then
                                        YVal = CSng(GetSpecialOutputFlags(3, False))
                                    Else : YVal = CommonNumbers.CSingle(.TextMatrix(row, col), False, False)
                                    End If

                                    ' ColYRawDataIndex maps a grid column to its Y group. Columns
                                    ' that map to 0 or less are read but not stored.
                                    YGroup = ColYRawDataIndex(col)

                                    If YGroup > 0 Then YArray(YGroup) = YVal
                                Next col

                                'Now transfer to the raw data obj
                                For YGroup = 1 To RawDataObj.NumYGroups
                                    ' Group 1 is added with -2, and its returned X index is reused
                                    ' for groups 2 onward, so all groups share one X per row. With
                                    ' 6 groups, each row makes 6 AddXYData calls.
                                    If YGroup = 1 Then
                                        TempXIndex = RawDataObj.AddXYData(XVal, YArray(YGroup), 1, -2, False)
                                    Else : AddedXIndex = RawDataObj.AddXYData(XVal, YArray(YGroup), YGroup, TempXIndex, False)
                                    End If
                                Next
                            End If
                        Next row
                    End With
                End If


            Case formusageEnum.formusagePipeProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLHerschelBulkley
                'These use the curve fit routines, but not the summary list
                If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                    mvarDontShowGraph = True
                    BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())
                    mvarDontShowGraph = False
                    If PumpConfigDataStatus = ConfigStatus.statusEditing Then Exit Sub
                End If

                If Not RawDataObj Is Nothing Then
                    ' The group count equals the number of columns with a positive
                    ' ColYRawDataIndex. For example, one column mapped to 0 plus columns mapped to
                    ' 1 and 2 gives 2 groups.
                    Dim NumYCols As Integer = 0
                    With GRD_Data
                        For i As Integer = 1 To .Cols - 1
                            If ColYRawDataIndex(i) > 0 Then NumYCols += 1
                        Next
                    End With

                    With RawDataObj
                        'First clear any existing xy data and reset to the number of Y columns
                        Call .ClearAllXYData()
                        Call .ResetNumYGroups(NumYCols)
                    End With

                    'Transfer over the units to the raw dataset
                    Call TransferUnitsToRawDataObj()

                    ' yArray has the same layout as in the fluid branch: it is indexed by group
                    ' number and sized from the column count.
                    Dim yArray(GRD_Data.Cols) As Single
                    Dim XVal, YVal As Single
                    Dim TempXIndex As Integer
                    Dim AddedXIndex As Integer
                    Dim YGroup As Integer


                    With GRD_Data
                        For row As Integer = FirstDataRowOffset + 1 To .Rows - 1
                            If Not String.IsNullOrEmpty(.TextMatrix(row, 1)) Then
                                'Determine how many y columns we have had data entered in
                                For col As Integer = 1 To .Cols - 1

                                    ' The column mapped to 0 supplies X, positive values name the
                                    ' Y group, and negative values are ignored. X is therefore
                                    ' taken from the mapping, while the blank-row test still looks
                                    ' at column 1.
                                    YGroup = ColYRawDataIndex(col)
                                    If YGroup = 0 Then
                                        XVal = CommonNumbers.CSingle(.TextMatrix(row, col), False, False)
                                    ElseIf YGroup > 0 Then
                                        If String.IsNullOrEmpty(.TextMatrix(row, col)) Then
                                            YVal = CSng(GetSpecialOutputFlags(3, False))
                                        Else : YVal = CommonNumbers.CSingle(.TextMatrix(row, col), False, False)
                                        End If

                                        yArray(YGroup) = YVal
                                    End If

                                Next col

                                'Now transfer to the raw data obj
                                For YGroup = 1 To RawDataObj.NumYGroups
                                    ' Group 1 is added first and creates the X point. Groups 2
                                    ' onward attach to the returned X index, as in the fluid
                                    ' branch.
                                    If YGroup = 1 Then
                                        TempXIndex = RawDataObj.AddXYData(XVal, yArray(YGroup), 1, -2, False)
                                    Else : AddedXIndex = RawDataObj.AddXYData(XVal, yArray(YGroup), YGroup, TempXIndex, False)
                                    End If
                                Next

                            End If
                        Next row
                    End With
                End If

            Case formusageEnum.formusageReliefValve

                If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                    ' While editing, Accept only reruns the fit, with its graph allowed to show,
                    ' and then returns. The selected tab is restored afterwards so the user stays
                    ' where they were. The grid transfer and tree rebuild happen only on an Accept
                    ' made when the status is no longer editing.
                    Dim OriginalTab As AFTTabPage = TAB_Data.SelectedTab
                    BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())
                    TAB_Data.SelectedTab = OriginalTab
                    Exit Sub
                End If

                If Not RawDataObj Is Nothing Then
                    With RawDataObj
                        'First clear any existing xy data and reset to one Y group
                        Call .ClearAllXYData()
                        ' RawDataObj is reset to one Y group here, though every column from 2
                        ' onward is added below.
                        Call .ResetNumYGroups(1)
                    End With

                    'Transfer over the units to the raw dataset
                    Call TransferUnitsToRawDataObj()

                    Dim XVal, YVal As Single
                    Dim TempXIndex As Integer
                    Dim AddedXIndex As Integer

                    With GRD_Data
                        For row As Integer = FirstDataRowOffset + 1 To .Rows - 1
                            If Not String.IsNullOrEmpty(.TextMatrix(row, 1)) Then
                                XVal = CommonNumbers.CSingle(.TextMatrix(row, 1), False, False)

                                'Determine how many y columns we have had data entered in
                                For col As Integer = 2 To .Cols - 1
                                    If String.IsNullOrEmpty(.TextMatrix(row, col)) Then
                                        YVal = CSng(GetSpecialOutputFlags(3, False))
                                    Else : YVal = CommonNumbers.CSingle(.TextMatrix(row, col), False, False)
                                    End If

                                    ' Column 2 starts the row in group 1 with -2. Columns 3 onward
                                    ' attach to that X index in group col - 1, so column 3 goes to
                                    ' group 2.
                                    If col = 2 Then
                                        TempXIndex = RawDataObj.AddXYData(XVal, YVal, 1, -2, False)
                                    Else : AddedXIndex = RawDataObj.AddXYData(XVal, YVal, col - 1, TempXIndex, False)
                                    End If
                                Next col
                            End If
                        Next row
                    End With
                End If

            Case formusageEnum.formusageSolidProperties
                If PumpConfigDataStatus = ConfigStatus.statusEditing Then
                    mvarDontShowGraph = True
                    BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())
                    mvarDontShowGraph = False
                    If PumpConfigDataStatus = ConfigStatus.statusEditing Then Exit Sub
                End If

                If Not RawDataObj Is Nothing Then
                    ' The group count is Cols - 2 because columns 0 and 1 are not Y columns. For
                    ' example, 5 columns give groups 1 to 3, fed by columns 2 to 4.
                    With RawDataObj
                        'First clear any existing xy data and reset the Y groups
                        Call .ClearAllXYData()
                        'In the special solids case, we are using X as temperature and
                        'and do not replicate off Y as pressure

                        Call .ResetNumYGroups(GRD_Data.Cols - 2)
                    End With

                    'Transfer over the units to the raw dataset
                    Call TransferUnitsToRawDataObj()

                    Dim XVal, YVal As Single
                    Dim TempXIndex As Integer

                    With GRD_Data
                        For row As Integer = FirstDataRowOffset + 1 To .Rows - 1
                            If Not String.IsNullOrEmpty(.TextMatrix(row, 1)) Then
                                XVal = CommonNumbers.CSingle(.TextMatrix(row, 1), False, False)

                                'Determine how many y columns we have had data entered in
                                For col As Integer = 2 To .Cols - 1
                                    If String.IsNullOrEmpty(.TextMatrix(row, col)) Then
                                        YVal = CSng(GetSpecialOutputFlags(3, False))
                                    Else : YVal = CommonNumbers.CSingle(.TextMatrix(row, col), False, False)
                                    End If

                                    ' Unlike the other branches, the returned X index is not
                                    ' reused. Column 2 passes 0 and later columns pass -1 to
                                    ' AddXYData, and TempXIndex is simply overwritten.
                                    If col = 2 Then
                                        TempXIndex = RawDataObj.AddXYData(XVal, YVal, 1, 0, False)
                                    Else : TempXIndex = RawDataObj.AddXYData(XVal, YVal, col - 1, -1, False)
                                    End If
                                Next col
                            End If
                        Next row
                    End With
                End If

        End Select

        'Build up the ConfigTree
        If mvarConfigType = CurveFit_Form.pumpconfigtype.configMultiple Then
            ' In multiple mode the tree is rebuilt from the saved slots and the editor is cleared.
            ' Resetting mvarCurrentConfig to 0 makes the next pump Accept append a new slot rather
            ' than overwrite this one.
            Call BuildConfigTree()
            Call ClearPumpConfig()
            mvarCurrentConfig = 0
            ' The data tabs are disabled once the entry is committed.
            Call EnableTabs(False)
            ' Once more than one configuration exists, the simple configuration method can no
            ' longer be chosen.
            If mvarNumPumpConfigs > 1 Then
                OPT_ConfigurationMethod_Simple.Enabled = False
            End If
            PumpConfigDataStatus = ConfigStatus.statusNONE
        ElseIf mvarConfigType = CurveFit_Form.pumpconfigtype.configSimple Then
            'Save the current config
            Call BuildConfigTree()
            ' In simple mode the single configuration lives in slot 1 and stays current, so the
            ' next Accept overwrites it instead of appending.
            mvarCurrentConfig = 1
            PumpConfigDataStatus = ConfigStatus.statusNONE
        Else
            ' Other configuration types only leave the editing state, with no tree rebuild.
            PumpConfigDataStatus = ConfigStatus.statusNONE
        End If

    End Sub


End Class
