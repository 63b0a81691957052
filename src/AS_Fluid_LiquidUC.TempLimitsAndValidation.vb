Option Compare Text
Option Explicit On

Imports EGIS.ShapeFileLib
Imports System.Math
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Designer
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraVerticalGrid.Rows
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel
Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraBars.Docking
Imports NationalInstruments.Analysis.Math
Imports AFT.Controls
Imports DevExpress.XtraEditors.Repository


Partial Friend Class AS_Fluid_LiquidUC
    Inherits UserControl



    Private Sub ShowSteamCalcTempLimits()
        ' ******************************************************************************
        ' ShowSteamCalcTempLimits 
        '
        ' Description: When using water as a fluid, this method shows the steam
        ' calculated minimum and maximum temperature.
        '
        ' Parameters: None
        '
        ' Returns: None
        '
        ' Modification history:
        '
        ' Date      Reason
        ' 08/22/07  Don't show limits when blank input
        ' ******************************************************************************

        Dim PressureInPressureUnits As Single
        Dim Pressure As Double
        Dim Option1 As Integer

        Cursor.Current = Cursors.WaitCursor

        ' Get the dryness option. Lookup in saturation table if dryness = 1
        Option1 = GetOption(FRM_ChempakPhase, -1)

        ' Only blank text is screened here; it hides the range label and computes nothing. Any
        ' other non-numeric pressure makes CSingle raise, and this method has no handler.
        If TXT_Pressure.Text = "" Then
            LBL_TempRange.Visible = False
        Else

            'Convert pressure to psia - ASME97Steam_Mod expects psia
            ' use preferred physical pressure units or
            ' override if provided.
            PressureInPressureUnits = CSingle(TXT_Pressure.Text)
            ' The pressure goes into the default unit ("") for CalcSteamCalcTempLimits. The limits
            ' come back in that default unit and are converted for display below.
            Pressure = ConvertPressure(PressureInPressureUnits, CMB_PressureUnits.Text, "")
            CalcSteamCalcTempLimits(Option1, Pressure, TempMaxTemperature, TempMinTemperature)

            'convert to prefered unts for display in the temperature range label
            TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "", ParameterData.PreferredUnits(7))
            TempMinTemperature = ConvertTemperature(TempMinTemperature, "", ParameterData.PreferredUnits(7))
            ' TempMaxTemperature and TempMinTemperature are fields read by UpdateTemperatureRange,
            ' so both must already be in display units at this call.
            UpdateTemperatureRange()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Every check below runs before the result is decided. The form may close only if
    ''' DisplayErrMsg is still False and CloseFormFlag is still True at the end.
    ''' </summary>
    Private Function DataOnCloseOK() As Boolean
        ' *****************************************************************************
        ' DataOnCloseOK
        '
        ' Description: This method verifies the data entered by the user. It is
        ' executed automatically in order to stop the form from closing. Success or
        ' failure is returned by the function itself. This method is called from
        ' CloseActiveFormClick .
        '
        ' Parameters: None
        '
        ' Returns: Boolean
        '
        ' Modification history:
        '
        ' Date      Reason
        ' 01/24/07  Add ChkSpecWinPress check for ambient pressure
        ' *****************************************************************************

        If EXE_Mode Then On Error GoTo ErrHandler

        Dim isOK As Boolean = True
        Dim WinPressDHI As TextBox
        Dim WinPressCMB As AFTUnitComboBox
        Dim WinPressDHIName As String
        Dim DisplayErrMsg As Boolean

        ' This is reset at the start of each attempt so a False left from an earlier attempt does
        ' not block this one.
        CloseFormFlag = True

        DisplayErrMsg = False
        If OPT_ConstantAmbientPressure.Checked = True Or OPT_SubZeroDensity.Checked Then
            WinPressDHI = TXT_AmbientPressure
            WinPressCMB = CMB_AmbientPressureUnits
            WinPressDHIName = "Ambient Pressure"
            ChkSpecWinPress(WinPressDHI, WinPressCMB, WinPressDHIName, DisplayErrMsg, True)
            CMB_AmbientPressureUnits = WinPressCMB
            TXT_AmbientPressure = WinPressDHI
        End If

        ' Check Input for Sub-Zero Density
        If OPT_SubZeroDensity.Checked = True Then
            CheckParameterMagnitude(TXT_SubZeroDensity, "Sub-Zero Density", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_ZERO, _
                                    Single.MaxValue, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)
        End If

        'This method of supplying an ambient pressure is not used anymore.
        If OPT_PAmbientTable.Checked = True Then

            ' Clean up the working table
            mvarLocalPAmbientTable = Nothing
        End If

        CheckParameterMagnitude(TXT_Density, "Density", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_OFF, _
                               Single.MaxValue, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)

        ' The laminar limit is capped by the current turbulent value, so laminar may not exceed
        ' turbulent. CSingle raises on blank or non-numeric turbulent text. In EXE_Mode the
        ' handler reports it, and Resume Next carries on with the following check.
        CheckParameterMagnitude(TXT_Laminar, "Laminar Reynolds Number", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_OFF, _
                                CSingle(TXT_Turbulent.Text), magnitudeValueTypeEnum.TextBoxMAX_ON, DisplayErrMsg, bChangeDetectionMode:=False)

        CheckParameterMagnitude(TXT_Turbulent, "Turbulent Reynolds Number", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_OFF, _
                               1, magnitudeValueTypeEnum.TextBoxMAX_ON, DisplayErrMsg, bChangeDetectionMode:=False)

        CheckParameterMagnitude(TXT_Viscosity, "Viscosity", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_ON, _
                               0, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)

        ' Check Input for Vapor Pressure
        WinPressDHI = TXT_VaporPressure
        WinPressCMB = CMB_VaporPressureUnits
        WinPressDHIName = "Vapor Pressure"

        ChkSpecWinPress(WinPressDHI, WinPressCMB, WinPressDHIName, DisplayErrMsg, True)
        CMB_VaporPressureUnits = WinPressCMB
        TXT_VaporPressure = WinPressDHI

        CheckParameterMagnitude(TXT_BulkModulus, "Bulk Modulus of Elasticity", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_OFF, _
                              0, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)

        'Check the consistency secondary viscosity model user input. The parameters are viscosity model dependent.
        Select Case CMB_ViscModel.SelectedIndex
            ' Only model indexes 1, 2, 3, 4 and 8 have extra inputs; any other index skips these
            ' checks. Dryness is capped at 100 for models 1 and 2. Models 4 and 8 both check a
            ' yield stress, but they read it from different boxes (_n and _HB).
            Case 1
                CheckParameterMagnitude(TXT_Correction, "Correction Factor", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_ON, _
                                        0, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)

                ' User can enter a negative or zero percent solids with the Prandtl-Stanton secondary viscosity Model.  In this
                'case a new Mixture fluid is automatically constructed from the original fluid. This changes the mixture
                ' viscosity using the new viscosity model and disperse fluid.  The mixture density remains unchanged.
                CheckParameterMagnitude(TXT_Dryness, "Pulp & Dryness", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_OFF, _
                                       100, magnitudeValueTypeEnum.TextBoxMAX_ON, DisplayErrMsg, bChangeDetectionMode:=False)

            Case 2
                ' User can enter a negative or zero percent solids with the Probstein-Graham Secondary Viscosity Model.  In this
                'case a new Mixture fluid is automatically constructed from the original fluid. This changes the mixture
                ' viscosity using the new viscosity model and disperse fluid.  The mixture density remains unchanged.
                CheckParameterMagnitude(TXT_Dryness, "Pulp & Dryness", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_OFF, _
                                     100, magnitudeValueTypeEnum.TextBoxMAX_ON, DisplayErrMsg, bChangeDetectionMode:=False)

            Case 3
                CheckParameterMagnitude(TXT_ViscModelValue_K, "K value", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_ON, _
                                        0, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)

            Case 4
                CheckParameterMagnitude(TXT_ViscModelValue_K, "Coefficent of Rigidity", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_ON, _
                                         0, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)

                CheckParameterMagnitude(TXT_ViscModelValue_n, "Yield Stress", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_ON, _
                                         0, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)

            Case 8
                CheckParameterMagnitude(TXT_ViscModelValue_K, "K Value", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_ON, _
                                        0, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)

                CheckParameterMagnitude(TXT_ViscModelValue_HB, "Yield Stress", Single.MinValue, magnitudeValueTypeEnum.TextBoxMIN_ON, _
                                         0, magnitudeValueTypeEnum.TextBoxMAX_OFF, DisplayErrMsg, bChangeDetectionMode:=False)
            Case Else

        End Select

        ' Reset visibility if SGMethod is selected even if solids model or slurry
        ' were previously selected.
        Select Case GetFluidTypeFromForm()
            ' An unspecified fluid needs solids information only in settling slurry mode, while a
            ' solid database fluid always needs it.
            Case Status.Database_Unspecified
                If IsSettlingSlurryMode() Then
                    If Not IsSolidsInfoOK() Then
                        DisplayErrMsg = True
                    End If
                End If
            Case Status.Database_Solid
                If Not IsSolidsInfoOK() Then
                    DisplayErrMsg = True
                End If
            Case Else
        End Select

        If CloseFormFlag = False Then
            DisplayErrMsg = True
        End If
        If DisplayErrMsg Then
            isOK = False
        End If

        ' Returning here keeps the normal flow out of ErrHandler.
        Return isOK

ErrHandler:
        ' Resume Next continues with the statement after the failing one, so the remaining checks
        ' still run and the function still reaches its Return.
        HandleException(Err)
        Resume Next

    End Function

    ''' <summary>
    ''' This runs on every keystroke in the listed boxes and on any change of the simple temperature
    ''' units. Each pass first wipes the calculated values. It recalculates only when the inputs the
    ''' selected fluid source needs are valid, so a half-typed number leaves the property boxes
    ''' empty rather than stale.
    ''' </summary>
    Private Sub ValidateControlInputs(ByVal Sender As Object, ByVal EventArg As EventArgs) Handles _
        TXT_Viscosity.TextChanged, TXT_Density.TextChanged, TXT_VaporPressure.TextChanged, _
        TXT_Temperature.TextChanged, TXT_Pressure.TextChanged, TXT_BulkModulus.TextChanged, _
        CMB_SimpleTemperatureUnits.SelectedIndexChanged, TXT_SimpleTemperature.TextChanged
        ' ******************************************************************************
        ' ValidateControlInputs
        '
        ' Description:
        '   The method's purpose is to invoke the fluid property calculation process as
        '   soon as the minimum required information is available and valid. This
        '   methods flow is a follows:
        '   1) Check if the call was caused by an object change, this is done by
        '      checking if the form is being loaded or by checking if the user interface
        '      is being updated due to a change of properties in an object that is being
        '      displayed. When this validation returns true then the routine just exists
        '   2) Clear existing calculated properties
        '   3) When working with fluids of the data base type (Chempak, ASME Steam
        '      RefProp), validate the temperature or pressure input and invoke the
        '      property calculation.
        '   4) When working with fluids of type unspecified or solids-liquid mixtures,
        '      validate density and viscosity, vapor pressure and simple temperature if
        '      using the solids basic method, and invoke the property calculation
        '      procedure.
        '
        ' Parameters: Sender - the object that raised the event
        '             EventArg - contains the event data
        '
        ' Returns: None
        '
        ' Modification history:
        '
        ' Date      Reason
        ' 09/17/07  Validate simple temperature if basic mode
        ' ******************************************************************************

        If LoadFlag Or ChangingProperties Then Exit Sub

        ' Clear current values for all calculated properties before continuing.
        ClearCalculatedProperties()

        ' Clear all Undefined input icons
        HideControlUndefinedIcon(TXT_Density)
        ' Icons from the previous pass are removed first so that only inputs failing now stay
        ' marked. Bulk modulus and simple temperature are reset in their own branches below.
        HideControlUndefinedIcon(TXT_Viscosity)
        HideControlUndefinedIcon(TXT_Pressure)
        HideControlUndefinedIcon(TXT_Temperature)
        HideControlUndefinedIcon(TXT_VaporPressure)

        Dim IsValid As Boolean

        ' Added check for basic mode
        If SlurryMode > SolidsModelEnum.Solids_Model And OPT_SlurryType_Basic.Checked Then
            ' Basic slurry mode needs only the simple temperature. It is converted into the
            ' fluid's own temperature units, and the slurry calculation runs only when it lies
            ' within MinTemp..MaxTemp, both ends included. A valid number outside that range
            ' clears the icon but triggers nothing.
            UpdateSimpleTemperatureRange()
            IsValid = ValueOK(TXT_SimpleTemperature.Text, Single.MinValue, True, _
                          Single.MaxValue, True, ValidationDataType.Float)

            If IsValid = False Then
                ShowControlUndefinedIcon(TXT_SimpleTemperature, ArrowDirection.Right)
            Else ' clear undefined icon for simple temperature
                HideControlUndefinedIcon(TXT_SimpleTemperature)

                Dim SimpleTemperature As Single
                SimpleTemperature = ConvertTemperature(CSingle(TXT_SimpleTemperature.Text), CMB_SimpleTemperatureUnits.Text, _
                                  CurrentFluidObj.TemperatureUnits)
                If SimpleTemperature >= CurrentFluidObj.MinTemp And _
                       SimpleTemperature <= CurrentFluidObj.MaxTemp Then
                    BTN_CalcSlurryProps_Click(Nothing, Nothing)
                End If ' valid simple temperature
            End If
        Else
            ' Dryness, density, viscosity, vapor pressure and temperature are the minimum
            ' required values before computing liquid properties.
            If OPT_Database_Unspecified.Checked Then
                ' Make sure that density is present and greater than zero
                Dim IsDensityOK As Boolean
                IsDensityOK = ValueOK(TXT_Density.Text, "0", False, _
                              Single.MaxValue, True, ValidationDataType.Float)
                If IsDensityOK = False Then
                    ShowControlUndefinedIcon(TXT_Density, ArrowDirection.Right)
                End If

                ' Make sure viscosity is present and greater than or equal to zero
                Dim IsViscosityOK As Boolean
                IsViscosityOK = ValueOK(TXT_Viscosity.Text, "0", False, _
                              Single.MaxValue, True, ValidationDataType.Float)
                If IsViscosityOK = False Then
                    ShowControlUndefinedIcon(TXT_Viscosity, ArrowDirection.Right)
                End If

                ' Vapor pressure check is handled slightly differently as it is not
                ' required and cannot be 0 if present (selecting a unit makes it red because
                ' zero is not an allowed value)

                Dim IsVaporPressureOK As Boolean

                IsVaporPressureOK = True ' Empty VP is OK

                ' If Vapor Pressure is populated, check validity and set red icon if
                ' needed
                If Not String.IsNullOrEmpty(TXT_VaporPressure.Text) Then
                    IsVaporPressureOK = ValueOK(TXT_VaporPressure.Text, "0", True, _
                                  Single.MaxValue, True, ValidationDataType.Float)

                    If IsVaporPressureOK = False Then
                        ShowControlUndefinedIcon(TXT_VaporPressure, ArrowDirection.Right)
                    End If
                End If

                ' All three checks run and mark their own box before they are combined, so every
                ' missing input is flagged in one pass. An empty vapor pressure counts as valid.
                If IsDensityOK And IsViscosityOK And IsVaporPressureOK Then
                    ' Invoke the property calculation process
                    CalculateFluidProperties(True) ' bTraceMessage=True
                End If ' isOK
            End If ' OPT_Database_Unspecified.Checked 

            If OPT_Database_AFTStandard.Checked Then
                ' AFT Standard needs a fluid in the project tree; with no nodes, nothing is
                ' validated or marked.
                If TVW_ProjectFluids.Nodes.Count > 0 Then

                    ' Temperature and density are the minimum required values before
                    ' computing AFT Standard properties.

                    ' Make sure that temperature is present
                    IsValid = ValueOK(TXT_Temperature.Text, Single.MinValue, True, _
                                  Single.MaxValue, True, ValidationDataType.Float)
                    If IsValid = False Then
                        ShowControlUndefinedIcon(TXT_Temperature, ArrowDirection.Right)
                    Else
                        ' Invoke the property calculation
                        If OutOfTemperatureRange() = 0 Then
                            CalculateFluidProperties(True) ' bTraceMessage=True
                        End If
                    End If
                End If
            End If

            ' Unlike the Chempak and RefProp branch, steam calculates without checking for a
            ' project fluid node.
            If OPT_Database_ASMESteam.Checked Then
                ' Temperature and pressure are the minimum required values
                ' to compute steam properties.
                ' Validate the pressure input
                Dim IsPressureOK As Boolean
                Dim IsTempOK As Boolean

                ' Pressure and temperature are each checked before they are combined, so both
                ' icons can show at once.
                IsPressureOK = ValueOK(TXT_Pressure.Text, Single.MinValue, True, _
                                   Single.MaxValue, True, ValidationDataType.Float)
                If IsPressureOK = False Then
                    ShowControlUndefinedIcon(TXT_Pressure, ArrowDirection.Right)
                End If

                ' Validate temperature input
                IsTempOK = ValueOK(TXT_Temperature.Text, Single.MinValue, True, _
                              Single.MaxValue, True, ValidationDataType.Float)
                If IsTempOK = False Then
                    ShowControlUndefinedIcon(TXT_Temperature, ArrowDirection.Right)
                End If

                ' Invoke the property calculation process
                If IsPressureOK And IsTempOK Then
                    If OutOfTemperatureRange() = 0 Then
                        ' bTraceMessage=True
                        CalculateFluidProperties(True)
                    End If
                End If
            End If

            If OPT_Database_Chempak.Checked Or OPT_Database_RefProp.Checked Then
                If TVW_ProjectFluids.Nodes.Count > 0 Then
                    ' Temperature and pressure are the minimum
                    ' required values to compute Chempak properties.
                    ' Validate the pressure input
                    Dim isPressureOK As Boolean
                    Dim isTempOK As Boolean
                    isPressureOK = ValueOK(TXT_Pressure.Text, Single.MinValue, True, _
                                       Single.MaxValue, True, ValidationDataType.Float)
                    If isPressureOK = False Then
                        ShowControlUndefinedIcon(TXT_Pressure, ArrowDirection.Right)
                    End If
                    ' Validate temperature input
                    isTempOK = ValueOK(TXT_Temperature.Text, Single.MinValue, True, _
                              Single.MaxValue, True, ValidationDataType.Float)
                    If isTempOK = False Then
                        ShowControlUndefinedIcon(TXT_Temperature, ArrowDirection.Right)
                    End If
                    ' Invoke the property calculation process
                    If isPressureOK And isTempOK Then
                        If OutOfTemperatureRange() = 0 Then
                            CalculateFluidProperties(True) ' bTraceMessage=True
                        End If
                    End If
                End If ' TVW_ProjectFluids.Nodes.Count > 0
            End If

            ' Bulk modulus is validated only for an unspecified fluid and never gates the
            ' calculations above. For every other source its icon is hidden, so a mark left from
            ' an earlier fluid type does not linger.
            If OPT_Database_Unspecified.Checked Then
                IsValid = ValueOK(TXT_BulkModulus.Text, "0", False, _
                              Single.MaxValue, True, ValidationDataType.Float)
                If IsValid = False Then
                    ShowControlUndefinedIcon(TXT_BulkModulus, ArrowDirection.Right)
                Else
                    'Clear the icon so the color is reset when the value is valid
                    HideControlUndefinedIcon(TXT_BulkModulus)
                End If
            Else
                HideControlUndefinedIcon(TXT_BulkModulus)
            End If
        End If 'SolidsModelEnum.Solids_Model

    End Sub

    Private Sub SaveStandardFluid()
        ' *****************************************************************************
        ' SaveStandardFluid
        '
        ' Description: Save the current fluid information in the fluids database.
        ' This is done by treating it as an update to the fluid.
        '
        ' Parameters: None
        '
        ' Returns: None
        '
        ' Modification history:
        '
        ' Date      Reason
        ' 01/19/07  Add name alias
        ' *****************************************************************************

        If EXE_Mode Then On Error GoTo ErrHandler

        With CurrentFluidObj

            ' The fluid name comes from the first tree node only. With an empty tree Nodes(0)
            ' raises, and the handler catches that only in EXE_Mode.
            .FluidName = TVW_ProjectFluids.Nodes(0).Text
            .FluidNameAlias = GetAliasName(.FluidName)

            .ClearAllMixtures()

        End With

        ' Exit Sub keeps the normal path out of ErrHandler.
        Exit Sub
ErrHandler:
        HandleException(Err)

    End Sub

    Private Sub CalcChempakTempLimits()
        ' ******************************************************************************
        ' CalcChempakTempLimits 
        '
        ' Description: When using a Chempak fluid, this method calculates the
        ' minimum and maximum temperature given a pressure.
        '
        ' Parameters: None
        '
        ' Returns: None
        '
        ' Modification history:
        '
        ' 05/02/07     Change the way the dropout status flag is handled allowing
        '              temperature range for dense gases to be shown for solids
        '              lines as well.
        ' ******************************************************************************

        Dim DropOutStatusFlag As Integer
        Dim ErrorFlag As Integer
        Dim PressureInPressureUnits As Single
        Dim Pressure As Double

        Dim savPropAcc As Integer

        Cursor.Current = Cursors.WaitCursor

        ' Because the flag starts at 0, the regular-database branch below always takes its first
        ' lookup, the one that checks the maximum range.
        DropOutStatusFlag = 0

        ' Get the pressure
        PressureInPressureUnits = CSingle(TXT_Pressure.Text)
        ' TXT_Pressure must hold a number here. CSingle raises on blank or non-numeric text, and
        ' this method has no handler of its own.
        Pressure = ConvertPressure(PressureInPressureUnits, CMB_PressureUnits.Text, "")

        ' The form's fluid is saved before the project count is tested. An empty project leaves
        ' with the default cursor and no range shown.
        SaveChempakFluid()

        If ComponentData.SystemData.NumberOfProjectFluids = 0 Then
            ' This is an empty project.
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' Chempak is configured on first use, before any property lookup.
        If ChempakInitializedFlag = False Then UpdateChempak()

        ' The project interpolation accuracy is swapped for the form's accuracy option during
        ' these lookups and put back once they finish.
        savPropAcc = ComponentData.SystemData.InterpolationAccuracy
        ComponentData.SystemData.InterpolationAccuracy = GetOption(FRM_PropertyAccuracy, -1)

        ' Chempak temperature limits in limited data mode
        If IsLDBFluid() Then ' Is limited data base loaded?
            ' Get the maximum temp. (Check maximum range in the limited data base)
            TempMaxTemperature = AFTGetChempakPropertyPT(1, Pressure, 0, 1, ErrorFlag, 0)
        Else ' Regular Chempak data base is loaded
            If DropOutStatusFlag = 0 Then
                'Get the maximum temp. (Check maximum range)
                TempMaxTemperature = AFTGetChempakPropertyPT(1, Pressure, 0, -1, ErrorFlag, DropOutStatusFlag)
            ElseIf DropOutStatusFlag = 1 Then
                'Get the maximum temp. (Check outside of range (Dense gas limit))
                TempMaxTemperature = AFTGetChempakPropertyPT(1, Pressure, 0, 1, ErrorFlag, DropOutStatusFlag)
            End If
        End If

        ' If the maximum lookup left DropOutStatusFlag at 1, the minimum comes from the -1 lookup
        ' instead of the normal minimum lookup.
        If DropOutStatusFlag = 0 Then
            'Get the minimum temp. (Check minimum range) If dropout not encountered
            TempMinTemperature = AFTGetChempakPropertyPT(1, Pressure, 0, 2, ErrorFlag, DropOutStatusFlag)
        ElseIf DropOutStatusFlag = 1 Then
            'Get the minimum temp. if dropped out
            TempMinTemperature = AFTGetChempakPropertyPT(1, Pressure, 0, -1, ErrorFlag, DropOutStatusFlag)
        End If

        If ErrorFlag > 0 Then
            ' Error
            ComponentData.SystemData.InterpolationAccuracy = savPropAcc
            Dim strParm As String

            Select Case ErrorFlag

                ' Codes 1 and 2 concern temperature and codes 3 and 4 concern pressure. The
                ' matching units go to ChempakError, and focus moves to the matching box. Other
                ' codes pass no units and leave focus where it is.
                Case 1, 2
                    strParm = ""
                    ChempakError(ErrorFlag, strParm, True, CMB_TemperatureUnits.Text)

                Case 3, 4
                    strParm = ""
                    ChempakError(ErrorFlag, strParm, True, CMB_PressureUnits.Text)

                Case Else
                    strParm = ""
                    ChempakError(ErrorFlag, strParm, True, "")
            End Select

            Cursor.Current = Cursors.Default

            Select Case ErrorFlag

                Case 1, 2
                    ' Set focus to the temperature text box
                    With TXT_Temperature
                        ' Focus is attempted only on an enabled, visible box, because Windows
                        ' Forms cannot give focus to a hidden or disabled control.
                        If .Enabled = True And .Visible Then
                            ' Whichever one originally called this scope.
                            .Focus()
                        End If
                    End With

                Case 3, 4
                    ' Set focus to the pressure text box
                    With TXT_Pressure
                        If .Enabled = True And .Visible Then
                            ' Whichever one originally called this scope.
                            .Focus()
                        End If
                    End With
            End Select
        Else
            ComponentData.SystemData.InterpolationAccuracy = savPropAcc
            ' Convert the temperature units to the prefered units that conform
            ' to the physical program units.
            TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "", ParameterData.PreferredUnits(7))
            TempMinTemperature = ConvertTemperature(TempMinTemperature, "", ParameterData.PreferredUnits(7))

            ' Both limits are converted to the preferred temperature units (index 7) before
            ' UpdateTemperatureRange reads them.
            UpdateTemperatureRange()

            Cursor.Current = Cursors.Default
        End If

    End Sub

    Private Sub ShowRefPropTempLimits()
        ' *****************************************************************************
        ' ShowRefPropTempLimits 
        '
        ' Description: Given a temperature and pressure, get the minimum and maximum
        ' temperatures where the fluid is valid (Showing only one range for now
        ' because there is no way of telling).
        '
        ' Parameters: None
        '
        ' Returns: None
        '
        ' Modification history:
        '
        ' Date      Reason
        ' 07/10/17  Bug fix for problems encountered when Pmax or Pmin is exceeded
        ' *****************************************************************************

        Dim TemperatureInTemperatureUnits As Single
        Dim Temperature As Double
        Dim PressureInPressureUnits As Single
        Dim Pressure As Double
        Dim Pressure2 As Double

        Dim iPhase, flag As Integer
        Dim Pmax As Double
        Dim Pmin As Double

        Cursor.Current = Cursors.WaitCursor

        flag = 0

        ' Get the temperature and pressure
        TemperatureInTemperatureUnits = CSingle(TXT_Temperature.Text)
        Temperature = ConvertTemperature(TemperatureInTemperatureUnits, CMB_TemperatureUnits.Text, "")

        PressureInPressureUnits = CSingle(TXT_Pressure.Text)
        Pressure = ConvertPressure(PressureInPressureUnits, CMB_PressureUnits.Text, "")
        Pressure2 = ConvertPressure(PressureInPressureUnits, CMB_PressureUnits.Text, "")

        ' Set the properties for the current fluid with the current data in the form.
        SaveRefPropFluid()

        ' The form's fluid is saved before the count is tested. An empty project leaves with no
        ' range shown.
        If ComponentData.SystemData.NumberOfProjectFluids = 0 Then
            ' This is an empty project.
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        'Set up the mixture composition arrays
        ConfigureProjectFluidCompositionArrays(0)

        iPhase = 1

        ' The limits are looked up only between Pmin and Pmax; a pressure equal to either bound is
        ' still in range.
        Pmax = GetEOSMaxP(CurrentFluidObj.RefPropComposition)
        Pmin = GetEOSMinP(CurrentFluidObj.RefPropComposition)
        Dim msg As String

        If Pressure2 > Pmax Then
            ' message pressure is out of range
            LBL_TempRange.Text = ""

            ' Convert to preferred units only so they can be displayed in a message.
            Pmax = ConvertPressure(CSng(Pmax), "psia", ParameterData.PreferredUnits(6))

            ' The label is emptied before the message so a stale range is not shown. Pmax is
            ' converted from psia only for this text, after the comparison. It is narrowed to
            ' Single and rounded to six decimals, so 0.12345678 displays as 0.123457.
            msg = "Pressure is above the maximum of " & Math.Round(Pmax, 6) & " " & ParameterData.PreferredUnits(6)
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            LBL_TempRange.Text = ""
        ElseIf Pressure2 < Pmin Then
            ' message pressure is below the minimum in the database
            LBL_TempRange.Text = ""
            Pmin = ConvertPressure(CSng(Pmin), "psia", ParameterData.PreferredUnits(6))
            msg = "Pressure is below the minimum of " & Math.Round(Pmin, 6) & " " & ParameterData.PreferredUnits(6)
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
        Else

            ' Both limits come back in deg. R, which is why the conversions below name that unit
            ' instead of the default "" used in the steam and Chempak paths.
            TempMinTemperature = GetMinTemp_FromPandPhase(Pressure2, CurrentFluidObj.RefPropComposition, flag)
            TempMaxTemperature = GetMaxTemp_FromPandPhase(Pressure2, CurrentFluidObj.RefPropComposition, flag)

            ' Convert RefProb result into prefered units for display.

            TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "deg. R", ParameterData.PreferredUnits(7))
            TempMinTemperature = ConvertTemperature(TempMinTemperature, "deg. R", ParameterData.PreferredUnits(7))

            UpdateTemperatureRange()
        End If

        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' This returns False for an empty project and for fluid types with no critical pressure
    ''' lookup, so callers treat those as below critical. A pressure equal to the critical pressure
    ''' counts as above.
    ''' </summary>
    Private Function isPressureAboveCriticalPressure(ByVal pressure As Double, ByVal pressureUnits As String) As Boolean
        ' ******************************************************************************
        ' isPressureAboveCriticalPressure 
        '
        ' Description: Determine if the pressure is above the critical pressure for the
        ' given fluid.
        '
        ' Parameters: pressure, pressureUnits - The pressure value and units to check are
        ' above the critical pressure.
        '
        ' Returns: Boolean
        ' ******************************************************************************
        Dim pressureInPsia As Single
        Dim criticalPressureInPsia As Single
        Dim SaveDryness As Integer

        Select Case GetFluidTypeFromForm()
            Case Status.Database_ASMESteam
                ' Steam uses a fixed critical pressure in psia, and no fluid data is loaded.
                criticalPressureInPsia = 3200.111

            ' Settling slurry shares the Chempak lookup. The form's fluid is saved first so the
            ' critical pressure reflects what is on screen.
            Case Status.Database_Chempak, Status.Settling_Slurry
                ' Save properties for current fluid, for use in determining critical temperature.
                SaveChempakFluid()

                ' This is an empty project.
                If ComponentData.SystemData.NumberOfProjectFluids = 0 Then Return False

                ' The form's mix fraction basis is written into SystemData before Chempak is
                ' configured, so the lookup uses the form's basis.
                SaveDryness = ComponentData.SystemData.FractionUnitsType
                ComponentData.SystemData.FractionUnitsType = GetOption(FRM_MixFractionBasis, -1)
                ' Configure the Chempak fluids
                If ChempakInitializedFlag = False Then UpdateChempak()
                criticalPressureInPsia = AFTGetChempakCriticalPressure()
            ' RefProp and AFT Standard both take the critical pressure from the RefProp
            ' composition. The composition arrays for fluid 0 are configured before the lookup.
            Case Status.Database_RefProp, Status.Database_AFTStandard
                ' Save properties for current fluid, for use in determining critical temperature.
                ComponentData.SystemData.FractionUnitsType = GetOption(FRM_MixFractionBasis, -1)

                SaveRefPropFluid()

                ' This is an empty project.
                If ComponentData.SystemData.NumberOfProjectFluids = 0 Then Return False

                ' Configure the RefProp fluids
                ConfigureProjectFluidCompositionArrays(0)

                criticalPressureInPsia = GetCriticalPressure(CurrentFluidObj.RefPropComposition)

            Case Else
                Return False ' in other types of fluids, act like we are below the critical temp.

        End Select

        ' convert the pressure to psia
        pressureInPsia = ConvertPressure(CSingle(pressure), pressureUnits, "psia")

        ' determine if we are above the critical pressure
        If (pressureInPsia >= criticalPressureInPsia) Then
            ' For steam, for example, 3300 psia returns True and 3100 psia returns False. The
            ' input is narrowed to Single before the comparison.
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' ChangingProperties is held True during clearing, as in ClearCalculatedProperties, so the
    ''' TextChanged handlers return early. Unlike that method, this one clears regardless of fluid
    ''' type, so an unspecified fluid's entered density, viscosity and vapor pressure are emptied
    ''' too.
    ''' </summary>
    Private Sub ClearProperties()
        ' ******************************************************************************
        ' ClearProperties
        '
        ' Description: This method clears the contents of the input and calculated
        ' textboxes except for viscosity and density override flags and the
        ' corresponding secondary properties.
        '
        ' Parameters: None
        '
        ' Returns: None
        ' ******************************************************************************

        ChangingProperties = True

        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_BulkModulus.Text = ""
        TXT_VaporPressure.Text = ""
        TXT_SpecificHeat.Text = ""
        TXT_ThermalConductivity.Text = ""

        'Slurry Properties Tab Advanced Case
        TXT_SlurryDensityAdv.Text = ""
        ' A slurry viscosity typed under a checked override is kept; the box is emptied only when
        ' the override is unchecked.
        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Unchecked Then

            TXT_SlurryViscosityAdv.Text = ""
        End If

        TXT_SlurryVaporPressureAdv.Text = ""
        TXT_SlurryBulkModulusAdv.Text = ""

        'Pure Fluid Data Tab
        TXT_PureFluidDensity.Text = ""
        TXT_PureFluidViscosity.Text = ""
        TXT_PureFluidVP.Text = ""
        TXT_PureFluidBulkModulus.Text = ""

        'Slurry Data Tab
        TXT_SlurryDensity.Text = ""
        If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then

            TXT_SlurryViscosity.Text = ""
        End If

        TXT_SlurryVP.Text = ""
        TXT_SlurryBulkModulus.Text = ""

        ChangingProperties = False

    End Sub

    ''' <summary>
    ''' ChangingProperties stays True while the boxes are emptied. ValidateControlInputs handles
    ''' TextChanged for density, viscosity, vapor pressure and bulk modulus, and it exits while the
    ''' flag is set. Without the flag, each cleared box would rerun validation, and that validation
    ''' calls this method again from inside itself.
    ''' </summary>
    Private Sub ClearCalculatedProperties()
        ' ******************************************************************************
        ' ClearCalculatedProperties
        '
        ' Description: This method clears the contents of the input and calculated textboxes
        '
        ' Parameters: None
        '
        ' Returns: None
        '
        ' Date      Reason
        ' 05/01/2009 Clear calculated properties
        ' ******************************************************************************

        ChangingProperties = True

        'Clean up the fluid properties area
        'so that invalid data is removed. This makes the DHI
        'easier to understand.
        Select Case GetFluidTypeFromForm()

            ' For an unspecified fluid these boxes hold the user's own inputs, not calculated
            ' results, so nothing is cleared. Every database and slurry type has its derived
            ' values wiped.
            Case Status.Database_Unspecified
                'Do nothing

            Case Else

                TXT_Density.Text = ""
                TXT_Viscosity.Text = ""
                TXT_BulkModulus.Text = ""
                TXT_VaporPressure.Text = ""
                TXT_SpecificHeat.Text = ""
                TXT_ThermalConductivity.Text = ""

                'Slurry Properties Tab Advanced Case
                TXT_SlurryDensityAdv.Text = ""
                If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Unchecked Then

                    TXT_SlurryViscosityAdv.Text = ""
                End If

                TXT_SlurryVaporPressureAdv.Text = ""
                TXT_SlurryBulkModulusAdv.Text = ""

                'Pure Fluid Data Tab
                TXT_PureFluidDensity.Text = ""
                TXT_PureFluidViscosity.Text = ""
                TXT_PureFluidVP.Text = ""
                TXT_PureFluidBulkModulus.Text = ""

                'Slurry Data Tab
                TXT_SlurryDensity.Text = ""
                If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then

                    TXT_SlurryViscosity.Text = ""
                End If

                TXT_SlurryVP.Text = ""
                TXT_SlurryBulkModulus.Text = ""

        End Select


        ChangingProperties = False

    End Sub

End Class
