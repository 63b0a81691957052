' Loads one stored pump, fan or compressor configuration into the curve-fit form and reads the
' data grid back into point arrays. LoadConfigData resets the form and returns if
' mvarCurrentConfig is 0. Otherwise it copies that configuration's settings into the controls,
' writes its RawData points into GRD_Data and records which Y group feeds each column. It then
' loads the fit constants per column into ColCurveFitConstants and redraws the graph.
' LoadDataFromGrid reads two grid columns back into 1-based X/Y arrays. The unit-label helpers use
' the same three-step fallback for flow units: the configuration's own units, then the flow
' column's units, then the preferred units.
#Region "Imports"
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraSpreadsheet.Forms
Imports DevExpress.XtraSpreadsheet.Commands.Internal
Imports DevExpress.XtraSpreadsheet
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors.Repository
Imports System.Web
Imports DevExpress.XtraSpreadsheet.Utils
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Extensions
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTab
Imports DevExpress.XtraSpreadsheet.Menus
Imports DevExpress.XtraSpreadsheet.Menu
Imports System.Management
#End Region 'Imports

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

#Region "Variables"
    'this array contains the RawData objects for all the configurations
    'need this array since RawData is a change history object and has only one currently active item at a time
    'the array is 1 based.  Element 0 not used since there arent any config 0.
    'If a config is removed then the remaining configs must be renumbered to keep this array contiguous
    'This array is 1 based and contains the index within the original PumpConfig array used in populating this form.
    'It tells which element in the PumpConfig array this config came from in order to have rational sort orders in output

#End Region 'Variables

#Region "Controls"
    ''' <summary>
    ''' Used only when PORSourceType is not -1, 0 or 610; its selected item is then set from that
    ''' value.
    ''' </summary>
    Public WithEvents CMB_HIStandard As AFTComboBox
    ''' <summary>
    ''' Hidden, together with CMB_IGV_Angle, when a compressor map is loaded.
    ''' </summary>
    Public WithEvents LBL_IGV_Angle As System.Windows.Forms.Label
#End Region 'Controls

#Region "Grid Functions"

    ''' <summary>
    ''' Collects the rows where both the X and Y cells hold text into X(1..n) and Y(1..n); element 0
    ''' is not used. NumberOfDataPoints returns n. Xcol and Ycol are only read. For example, with
    ''' FirstDataRowOffset 1 and Rows 8, rows 2 to 7 are scanned; if four of them have both cells
    ''' filled, the arrays end up sized 0..4 and NumberOfDataPoints is 4.
    ''' </summary>
    Private Sub LoadDataFromGrid(ByRef Xcol As Integer, ByRef Ycol As Integer, ByRef NumberOfDataPoints As Integer, ByRef X() As Single, ByRef Y() As Single, Optional ByVal ConvertXYToLog As Boolean = False)
        ' When EXE_Mode is set, a runtime error in this routine moves on to the next statement
        ' instead of being raised.
        If EXE_Mode Then On Error Resume Next
        Dim I As Integer
        With GRD_Data
            ' Sizing to .Rows gives indices 0..Rows, which is more than the number of data rows
            ' scanned, so the running count can never index past the end.
            ReDim X(.Rows)
            ReDim Y(.Rows)
            NumberOfDataPoints = 0
            ' Rows up to and including FirstDataRowOffset are header rows and are skipped.
            For I = (FirstDataRowOffset + 1) To .Rows - 1
                If (Not String.IsNullOrEmpty(.TextMatrix(I, Xcol))) Then 'first data col has to be checked for data.  if 2nd column has no data something is amiss 
                    If Not String.IsNullOrEmpty(.TextMatrix(I, Ycol)) Then 'check that both cells have data
                        NumberOfDataPoints = NumberOfDataPoints + 1
                        Y(NumberOfDataPoints) = CSingle(.TextMatrix(I, Ycol), False, False)
                        X(NumberOfDataPoints) = CSingle(.TextMatrix(I, Xcol), False, False)
                        If ConvertXYToLog Then
                            ' Both values must be positive, because log10 is undefined at zero or
                            ' below. VB's And evaluates both sides here.
                            If X(NumberOfDataPoints) > 0 And Y(NumberOfDataPoints) > 0 Then
                                'convert data to log form for load into curve fitting variables
                                Y(NumberOfDataPoints) = log10(Y(NumberOfDataPoints))
                                X(NumberOfDataPoints) = log10(X(NumberOfDataPoints))
                            Else 'can have no negative or 0 values if fitting to a log
                                ' Undoing the increment drops the pair, and the next valid row
                                ' overwrites this slot. For example, rows (2,5), (0,3), (4,8) with
                                ' logs on give n = 2: the third row lands in slot 2.
                                NumberOfDataPoints = NumberOfDataPoints - 1
                            End If
                        End If
                    End If
                End If
            Next I
        End With
        'resize arrays to the number of data points
        If NumberOfDataPoints > 0 And NumberOfDataPoints < GRD_Data.Rows Then
            ' Trimming happens only when at least one point was kept. With zero points the arrays
            ' stay at Rows+1 elements, and the caller must rely on NumberOfDataPoints.
            ReDim Preserve X(NumberOfDataPoints)
            ReDim Preserve Y(NumberOfDataPoints)
        End If
    End Sub

#End Region 'Grid Functions

#Region "Load/Clear Config"
    ''' <summary>
    ''' Linear search of mvarOriginalConfigIndex(1..mvarNumPumpConfigs) for the original PumpConfig
    ''' index ConfigNum. It returns the current 1-based position of the first match, or 0 if none
    ''' matches. For example, with entries 4, 2, 7, ConfigNum 2 gives 2 and ConfigNum 5 gives 0.
    ''' </summary>
    Friend Function NewConfigNumber(ByRef ConfigNum As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim I As Integer
        NewConfigNumber = 0
        For I = 1 To mvarNumPumpConfigs
            If mvarOriginalConfigIndex(I) = ConfigNum Then
                NewConfigNumber = I
                Exit For
            End If
        Next I
    End Function

    ''' <summary>
    ''' Pushes mvarPumpConfig(mvarCurrentConfig) and its RawData object into the form. The order
    ''' matters: clear first, then set the controls, fill the grid, load the constants, and only
    ''' then run the runout handler and redraw.
    ''' </summary>
    Private Sub LoadConfigData()
        Dim TempVarPtr As Integer
        If EXE_Mode Then On Error Resume Next
        Dim X As Integer
        Dim FlowCol As Integer
        Dim CurveFitCol As Integer
        Dim NPSHCurveFitCol As Integer
        Dim EffCurveFitCol As Integer
        Dim I As Integer, J As Integer
        Dim Ret As Boolean

        Cursor.Current = Cursors.WaitCursor

        Call EnableTabs(True)

        ' Clearing happens before the zero check, so selecting configuration 0 leaves the form
        ' blank.
        Call ClearPumpConfig() 'Reset form objects

        If mvarCurrentConfig = 0 Then Exit Sub

        ' Columns are looked up by data type rather than fixed position; these four indices decide
        ' where the fit types and constants are stored further down.
        FlowCol = GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)
        CurveFitCol = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
        NPSHCurveFitCol = GetGridColForDataType(colDataTypeEnum.colDataTypeNPSH)
        EffCurveFitCol = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)

        With mvarPumpConfig(mvarCurrentConfig)
            ' Compressor maps show speed and IGV angle only. Every other component type takes the
            ' branch that handles impeller diameter, runout, BEP, POR and AOR.
            If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                Call FillComboCorrectedSpeed()
                CMB_IGV_Angle.Visible = False
                LBL_IGV_Angle.Visible = False
                TXT_CompressorMap_ConfigName.Text = .ConfigName
                ' A negative RPM marks the speed as not given. The label text depends only on
                ' FlowType 6 or 5, and any other FlowType leaves the label as it was.
                If .RPM < 0 Then
                    CMB_CorrectedSpeed.Text = "Unspecified"
                    Select Case FlowType
                        Case 6   'Non-dimensional Flowrate
                            LBL_CompressoreMap_Speed.Text = "Non-dimensional Speed:"
                        Case 5   'Corrected Flowrate
                            LBL_CompressoreMap_Speed.Text = "Corrected Speed:"
                    End Select
                Else
                    CMB_CorrectedSpeed.Text = CStr(.RPM)
                    Select Case FlowType
                        Case 6   'Non-dimensional Flowrate
                            LBL_CompressoreMap_Speed.Text = "Non-dimensional Speed:"
                        Case 5   'Corrected Flowrate
                            LBL_CompressoreMap_Speed.Text = "Corrected Speed:"
                    End Select
                End If


                ' A negative IGV angle is shown as "Unspecified", the same convention used for
                ' RPM.
                If .IGV_Angle < 0 Then
                    CMB_IGV_Angle.Text = "Unspecified"
                Else
                    CMB_IGV_Angle.Text = CStr(.IGV_Angle)
                End If
            Else
                Call FillComboImpellerDia()
                Call FillComboRPM()
                TXT_ConfigName.Text = .ConfigName

                If .RPM < 0 Then
                    CMB_RPM.Text = "Unspecified"
                Else
                    CMB_RPM.Text = CStr(.RPM)
                End If


                ' The diameter is shown only when it is non-negative and its units exist. VB's Or
                ' evaluates both tests.
                If .ImpellerDia < 0 Or Not UnitsExist(.ImpellerDiaUnits) Then
                    CMB_ImpellerDia.Text = "Unspecified"
                Else
                    CMB_ImpellerDia.Text = CStr(.ImpellerDia)
                    ' Selects the stored unit in the units combo. The last three flags are passed
                    ' as False.
                    Ret = Change_ComboBox_ListIndex(CMB_ImpellerDiaUnits, .ImpellerDiaUnits, False, False, False)
                    If Not Ret Then  'couldn't find the units.  Might not be an official unit in this application somehow. See if we can add the custom unit index
                        ' If the unit is still not found, the diameter number already written is
                        ' replaced by "Unspecified" below. This keeps a value from being shown
                        ' without its unit.
                        Ret = LoadMissingUnitIntoCombo(CMB_ImpellerDiaUnits, 10, .ImpellerDiaUnits, True)
                        'if still have never found the Unit index then set the ImpellerDia value text to "Unspecified"
                        If Not Ret Then
                            CMB_ImpellerDia.Text = "Unspecified"
                        End If
                    End If
                End If

                ' A runout flow of zero or less means none, shown as an empty box.
                If .RunoutFlow > 0 Then
                    TXT_RunoutFlowRate.Text = CStr(.RunoutFlow)
                Else
                    TXT_RunoutFlowRate.Text = ""
                End If
                ' Uses the same configuration's RunoutFlowUnits, falling back to column or
                ' preferred units.
                Call SetRunoutUnitText()
                ' A negative exponent means not set, and the box then shows the default of 2.
                If .NPSHAffinityExponent >= 0 Then
                    TXT_NPSHVarSpeed.Text = CStr(.NPSHAffinityExponent)
                Else
                    TXT_NPSHVarSpeed.Text = "2"
                End If

                ' All options in FRM_BEP are cleared first, so exactly one of the two BEP options
                ' ends up checked. The user value is chosen whenever BEPUserUnits exist.
                Call ClearOptions(FRM_BEP)
                If UnitsExist(.BEPUserUnits) Then
                    OPT_BEP_UserSpecified.Checked = True
                    TXT_BEP.Text = CStr(.BEPUser)
                Else
                    OPT_BEP_Calculate.Checked = True
                End If


                ' The tests run in order. -1 or a fan gives None. Then 0 or a compressor gives
                ' user-specified. Then 610 gives API 610. Any other value is treated as an HI
                ' standard item. For example, a compressor with source type 610 still shows
                ' user-specified, because the compressor test comes first.
                If .PORSourceType = -1 Or PumpCompType = pumpcomptypeEnum.pumpcomptypeFan Then
                    OPT_PORNone.Checked = True
                    TXT_PORHigh.Text = ""
                    TXT_PORLow.Text = ""
                Else
                    If .PORSourceType = 0 Or PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressor Then
                        OPT_PORUserSpec.Checked = True
                        ' POR bounds of zero or less are shown blank, in both the user-specified
                        ' and API 610 branches.
                        If .PORUpper > 0 Then
                            TXT_PORHigh.Text = CStr(.PORUpper)
                        Else
                            TXT_PORHigh.Text = ""
                        End If
                        If .PORLower > 0 Then
                            TXT_PORLow.Text = CStr(.PORLower)
                        Else
                            TXT_PORLow.Text = ""
                        End If
                    ElseIf .PORSourceType = 610 Then
                        OPT_PORAPI610.Checked = True
                        If .PORUpper > 0 Then
                            TXT_PORHigh.Text = CStr(.PORUpper)
                        Else
                            TXT_PORHigh.Text = ""
                        End If
                        If .PORLower > 0 Then
                            TXT_PORLow.Text = CStr(.PORLower)
                        Else
                            TXT_PORLow.Text = ""
                        End If
                    Else
                        ' For HI standards the bounds boxes are left as ClearPumpConfig left them.
                        OPT_PORHIStandard.Checked = True
                        Call CMB_HIStandard.AFTListSetSelectedItem(.PORSourceType, True)
                    End If
                End If

                ' Only the two full-speed bounds decide whether AOR data exists; the min-speed
                ' values are ignored for this choice. For example, LowFull 0 and HighFull 50
                ' selects user-specified, with the low full-speed box blank.
                If .AORLowFlowFullSpeed <= 0 And .AORHighFlowFullSpeed <= 0 Then 'no AOR data
                    OPT_AORNone.Checked = True
                    TXT_AORLowFlowFullSpeed.Text = ""
                    TXT_AORLowFlowMinSpeed.Text = ""
                    TXT_AORHighFlowFullSpeed.Text = ""
                    TXT_AORHighFlowMinSpeed.Text = ""
                Else
                    OPT_AORUserSpec.Checked = True
                    If .AORLowFlowFullSpeed > 0 Then
                        TXT_AORLowFlowFullSpeed.Text = CStr(.AORLowFlowFullSpeed)
                    Else
                        TXT_AORLowFlowFullSpeed.Text = ""
                    End If
                    If .AORLowFlowMinSpeed > 0 Then
                        TXT_AORLowFlowMinSpeed.Text = CStr(.AORLowFlowMinSpeed)
                    Else
                        TXT_AORLowFlowMinSpeed.Text = ""
                    End If
                    If .AORHighFlowFullSpeed > 0 Then
                        TXT_AORHighFlowFullSpeed.Text = CStr(.AORHighFlowFullSpeed)
                    Else
                        TXT_AORHighFlowFullSpeed.Text = ""
                    End If
                    If .AORHighFlowMinSpeed > 0 Then
                        TXT_AORHighFlowMinSpeed.Text = CStr(.AORHighFlowMinSpeed)
                    Else
                        TXT_AORHighFlowMinSpeed.Text = ""
                    End If
                End If

                ' Uses the same unit fallback as SetAORUnitText. This flag chooses between one
                ' prefixed "Flow Units: " label and the separate lower and upper labels.
                If EnableMisaVoFeatures Then
                    If UnitsExist(.AORFlowUnits) Then
                        LBL_AORFlowUnits.Text = "Flow Units: " & GetCustomDisplayUnit(FlowParameterUnitType(FlowType), .AORFlowUnits)
                    Else
                        If UnitsExist(ColUnits(GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow))) Then
                            LBL_AORFlowUnits.Text = "Flow Units: " & GetCustomDisplayUnit(FlowParameterUnitType(FlowType), ColUnits(GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)))
                        Else
                            LBL_AORFlowUnits.Text = "Flow Units: " & GetCustomDisplayUnit(FlowParameterUnitType(FlowType), ParameterData.PreferredUnits(FlowParameterUnitType(FlowType)))
                        End If
                    End If
                Else
                    If UnitsExist(.AORFlowUnits) Then
                        LBL_AORFlowUnitsLower.Text = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), .AORFlowUnits)
                    Else
                        If UnitsExist(ColUnits(GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow))) Then
                            LBL_AORFlowUnitsLower.Text = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), ColUnits(GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)))
                        Else
                            LBL_AORFlowUnitsLower.Text = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), ParameterData.PreferredUnits(FlowParameterUnitType(FlowType)))
                        End If
                    End If
                    ' Upper and lower AOR bounds always share one flow unit.
                    LBL_AORFlowUnitsUpper.Text = LBL_AORFlowUnitsLower.Text
                End If

            End If

            ' Each configuration keeps its own RawData object in mvarConfigRawData, and this line
            ' switches the shared RawDataObj to the current one.
            RawDataObj = Nothing
            RawDataObj = mvarConfigRawData(mvarCurrentConfig)
            With GRD_Data
                'Modify number of exsisting rows to match NumDataPoints in RawDataObj
                If RawDataObj.NumDataPoints < (.Rows - FirstDataRowOffset - 1) Then
                Else
                    ' Reached only when there are at least as many points as data rows. When the
                    ' grid already has more data rows than points, it is left at its current size.
                    X = .Rows  'From where to delete
                    ' The grid is only ever grown here, never shrunk. It grows to one row past the
                    ' last data point, so at least one blank row always follows the data. Example:
                    ' FirstDataRowOffset 1, Rows 6, NumDataPoints 5 gives Rows 8, with row 6
                    ' numbered 5 and row 7 left blank for entry.
                    .Rows = RawDataObj.NumDataPoints + FirstDataRowOffset + 2
                    ' Numbers only the newly added rows. In the example above, the old Rows of 6
                    ' gives J from 5 to 6, so rows 6 and 7 are labelled 5 and 6.
                    For J = (X - FirstDataRowOffset) To (.Rows - FirstDataRowOffset - 1)
                        'Set values with current row index (1st column)
                        .TextMatrix(J + FirstDataRowOffset, 0) = CStr(J)
                    Next J
                End If

                'Load data into grid
                For I = 1 To RawDataObj.NumDataPoints 'loop through data points
                    ' Column 1 always holds X (flow). The Y columns are found by data type below.
                    .TextMatrix(I + FirstDataRowOffset, 1) = CStr(RawDataObj.XValue(I)) 'write X value to first col
                    ' RawData Y groups are positional. With 2 groups they are head then
                    ' efficiency/power; with 3 groups they are head, NPSH, then efficiency/power.
                    ' Each group is mapped to its grid column.
                    For J = 1 To RawDataObj.NumYGroups 'loop through the groups writing their associated data.  need to locate the data column and then write the value
                        If RawDataObj.NumYGroups = 2 Then
                            'column order for head/flow/power NOTE: Head before power is required
                            ' 0  1         2           3
                            ' #, Flow Hd, Power Eff.%, Eff. %
                            Select Case J
                                Case 1
                                    TempVarPtr = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
                                    ' The GoTo jumps to the label just after the If block, which
                                    ' is where control would arrive anyway.
                                    GoTo LabelColumnFound
                                Case 2
                                    TempVarPtr = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)
                                    GoTo LabelColumnFound
                            End Select
                        ElseIf RawDataObj.NumYGroups = 3 Then
                            'column order for head/flow/NPSH/power
                            ' 0  1          2       3          4
                            ' #, Flow Hd., NPSH ft, Power Hp, Eff. %
                            Select Case J
                                Case 1
                                    TempVarPtr = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
                                Case 2
                                    TempVarPtr = GetGridColForDataType(colDataTypeEnum.colDataTypeNPSH)
                                Case 3
                                    TempVarPtr = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)
                            End Select
                        End If
LabelColumnFound:
                        ' A column index of 0 means no target column. Column 0 holds the row
                        ' numbers and is never written here.
                        If (TempVarPtr > 0) Then
                            ' Y values at or below the threshold returned by
                            ' GetSpecialOutputFlags(0, True) are shown as empty cells rather than
                            ' as numbers.
                            If RawDataObj.YValue(I, J) > GetSpecialOutputFlags(0, True) Then  'range filter out special constant values
                                .TextMatrix(I + FirstDataRowOffset, TempVarPtr) = CStr(RawDataObj.YValue(I, J))
                            Else
                                .TextMatrix(I + FirstDataRowOffset, TempVarPtr) = ""
                            End If
                            ' Records which RawData Y group feeds this column, so data read back
                            ' from the column can be matched to the same group.
                            ColYRawDataIndex(TempVarPtr) = J 'tells which Yvalue this is for instance, if ColDataHeader index 3 comes from YValue(I,1) or YvaLue(I,2)
                        End If
                    Next J
                Next I
            End With
            ' Each fitted column keeps its own fit type in ColCurveFitConstants, indexed by the
            ' column found earlier.
            ColCurveFitConstants(CurveFitCol).CurveFitType = .CurveFitType

            ColCurveFitConstants(NPSHCurveFitCol).CurveFitType = .NPSHCurveFitType
            ColCurveFitConstants(EffCurveFitCol).CurveFitType = .EffCurveFitType

            ' The list is positioned by looking up the item whose value is the stored fit type,
            ' not by treating the type as an index.
            LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(.CurveFitType)

            ' All five slots are zeroed before copying, so constants from a previously loaded
            ' configuration with more terms do not remain. For example, 5 old constants followed
            ' by 3 new ones leaves slots 3 and 4 at 0.
            For J = 0 To 4
                ColCurveFitConstants(CurveFitCol).ConstVal(J) = 0
            Next J
            ColCurveFitConstants(CurveFitCol).NumConstants = .NumCurveFitConsts
            For J = 0 To .NumCurveFitConsts - 1
                ColCurveFitConstants(CurveFitCol).ConstVal(J) = .CurveFitConstant(J)
            Next J

            ' NPSH constants are loaded only for pumps that have an NPSH column. For other types
            ' this column's constants are not set here.
            If NPSHCurveFitCol > 0 And PumpCompType = pumpcomptypeEnum.pumpcomptypePump Then
                For J = 0 To 4
                    ColCurveFitConstants(NPSHCurveFitCol).ConstVal(J) = 0
                Next J
                ColCurveFitConstants(NPSHCurveFitCol).NumConstants = .NumNPSHCurveFitConsts
                For J = 0 To .NumNPSHCurveFitConsts - 1
                    ColCurveFitConstants(NPSHCurveFitCol).ConstVal(J) = .NPSHCurveFitConstant(J)
                Next J
            End If

            For J = 0 To 4
                ColCurveFitConstants(EffCurveFitCol).ConstVal(J) = 0
            Next J
            ColCurveFitConstants(EffCurveFitCol).NumConstants = .NumEffCurveFitConsts
            For J = 0 To .NumEffCurveFitConsts - 1
                ColCurveFitConstants(EffCurveFitCol).ConstVal(J) = .EffCurveFitConstant(J)
            Next J
            ' Runs only after all three columns' constants are in place.
            DisplayConstants()

            ' A negative stored maximum with head constants present is replaced by a value
            ' computed from those constants, and the minimum is reset to 0. With no constants, the
            ' negative value is kept.
            mvarMaxGraphX = .MaxGraphX
            If mvarMaxGraphX < 0 And .NumCurveFitConsts > 0 Then
                mvarMaxGraphX = GetMaxXAxisValue(ColCurveFitConstants(CurveFitCol).ConstVal, .NumCurveFitConsts, False)
                mvarMinGraphX = 0
            End If
            ' Only a positive maximum is applied. Zero or negative, for example -1 with no
            ' constants, passes -99999 to SetAllMaxXTextTo instead.
            If mvarMaxGraphX > 0 Then
                SetAllMaxXTextTo(mvarMaxGraphX)
            Else
                SetAllMaxXTextTo(-99999)
            End If

            ' Calls the runout box's Leave handler directly, so its processing of the newly loaded
            ' text happens before the graph is redrawn.
            Call TXT_RunoutFlowRate_Leave(TXT_RunoutFlowRate, New EventArgs)
            Call UpdateGraph(-1)
        End With

        ' Restored only at the normal end of the routine.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the runout unit label in order: the configuration's RunoutFlowUnits, then the flow
    ''' column's units, then the preferred units for the flow type. AndAlso skips the configuration
    ''' lookup when no configuration is selected.
    ''' </summary>
    Private Sub SetRunoutUnitText()
        If mvarCurrentConfig > 0 AndAlso UnitsExist(mvarPumpConfig(mvarCurrentConfig).RunoutFlowUnits) Then
            LBL_RunOutUnits.Text = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), mvarPumpConfig(mvarCurrentConfig).RunoutFlowUnits)
        Else
            If UnitsExist(ColUnits(GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow))) Then
                LBL_RunOutUnits.Text = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), ColUnits(GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)))
            Else
                LBL_RunOutUnits.Text = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), ParameterData.PreferredUnits(FlowParameterUnitType(FlowType)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same fallback to AOR flow units and writes identical text, without the "Flow
    ''' Units: " prefix, to all three AOR unit labels. This differs from the prefixed single label
    ''' that LoadConfigData sets when EnableMisaVoFeatures is on.
    ''' </summary>
    Private Sub SetAORUnitText()
        Dim UnitsText As String
        If mvarCurrentConfig > 0 AndAlso UnitsExist(mvarPumpConfig(mvarCurrentConfig).AORFlowUnits) Then
            UnitsText = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), mvarPumpConfig(mvarCurrentConfig).AORFlowUnits)
        Else
            If UnitsExist(ColUnits(GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow))) Then
                UnitsText = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), ColUnits(GetGridColForDataType(colDataTypeEnum.colDataTypeVolMassFlow)))
            Else
                UnitsText = GetCustomDisplayUnit(FlowParameterUnitType(FlowType), ParameterData.PreferredUnits(FlowParameterUnitType(FlowType)))
            End If
        End If
        LBL_AORFlowUnits.Text = UnitsText
        LBL_AORFlowUnitsUpper.Text = UnitsText
        LBL_AORFlowUnitsLower.Text = UnitsText
    End Sub

#End Region 'Load/Clear Config

End Class 'CODEBASE.CurveFit_Form
