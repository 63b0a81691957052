' Builds the user-facing text and controls for reviewing solver output settings.
' GeneralSolutionControlInfo reads the shared SolutionData and writes tolerance, relaxation,
' balance and temperature-limit lines into a list box. LoadOutputUnitsCombo picks an
' OutputParameter from one of the per-object-type parameter arrays and fills a unit combo from its
' UnitType. UpdateTimeIndex turns OutputData.TimeFormat into OutputData.TimeFormatIndex, and
' UpdateTimeLabelTooltip then reads that index, so the first must run before the second. Option
' Compare Text makes every string "=" comparison here case-insensitive.
Option Compare Text

Imports System.Windows.Forms
Imports AFT
Imports Aga.Controls.Tree
Imports DevExpress.XtraCharts
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraSpreadsheet
Imports Microsoft.VisualBasic.VBMath
Imports System.Management
Imports C1.Win.C1FlexGrid
Imports DevExpress.Spreadsheet
Imports System.Security.Permissions

Partial Module Output_Mod
    '********************************************************************************************
    '*** This function sets the flow rate, pressure, and temperature information on the label ***
    '*** object and network control panel.                                                    ***
    '********************************************************************************************
    Friend Sub GeneralSolutionControlInfo(ByRef List1 As ListBox, Optional ByRef RelaxVal As Single = -1.0!, Optional ByRef FlowToleranceVal As Single = -1.0!)

        ' Lines are appended after the list's existing items, starting with a blank spacer line,
        ' so calling this twice on the same list adds the block twice.
        With List1
            .Items.Add(" ")
            ' Absolute and relative modes give one line each, while Or and And add a second line
            ' with the relative tolerance. A PressureType outside these four cases adds no
            ' pressure line at all.
            Select Case SolutionData.PressureType

                Case PressureTypeEnum.AbsPressure
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance") & "= " & ToSTR(SolutionData.AbsPressure) & " " & GetCustomDisplayUnit(SolutionData.PressureUnits.Trim))

                Case PressureTypeEnum.RelPressure
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance") & "= " & ToSTR(SolutionData.RelPressure) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))

                Case PressureTypeEnum.PressureOr

                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance") & "= " & ToSTR(SolutionData.AbsPressure) & " " & GetCustomDisplayUnit(SolutionData.PressureUnits.Trim))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Or")) & " = " & ToSTR(SolutionData.RelPressure) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))

                Case PressureTypeEnum.PressureAnd
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance") & "= " & ToSTR(SolutionData.AbsPressure) & " " & GetCustomDisplayUnit(SolutionData.PressureUnits.Trim))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "And")) & " = " & ToSTR(SolutionData.RelPressure) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))

            End Select

            ' Follows the same four-way pattern as the pressure block, using the flow values and
            ' units instead.
            Select Case SolutionData.FlowType
                Case FlowTypeEnum.AbsFlow
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance") & "= " & ToSTR(SolutionData.AbsFlow) & " " & GetCustomDisplayUnit(SolutionData.FlowUnits.Trim))

                Case FlowTypeEnum.RelFlow
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance") & "= " & ToSTR(SolutionData.RelFlow) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))

                Case FlowTypeEnum.FlowOr

                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance") & "= " & ToSTR(SolutionData.AbsFlow) & " " & GetCustomDisplayUnit(SolutionData.FlowUnits.Trim))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Or")) & " = " & ToSTR(SolutionData.RelFlow) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))

                Case FlowTypeEnum.FlowAnd
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance") & "= " & ToSTR(SolutionData.AbsFlow) & " " & GetCustomDisplayUnit(SolutionData.FlowUnits.Trim))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "And")) & " = " & ToSTR(SolutionData.RelFlow) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))

            End Select

            ' FlowToleranceVal defaults to -1, so this note appears only when the caller passes a
            ' positive value. For example, 0.00012 formats as "1.2E-04" and is passed to
            ' GetLangString with the message that contains xxxx.
            If FlowToleranceVal > 0 Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Relative flow tolerance lowered to xxxx because relaxation was reduced automatically.", Format(FlowToleranceVal, "0.0#####E+00")))
            End If

            ' The flow and pressure relaxation lines both test the same RelaxationType. In
            ' automatic mode both show "(Automatic)" instead of their numeric values.
            If SolutionData.RelaxationType = RelaxationTypeEnum.Automatic Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Relaxation") & "= " & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Automatic") & ")")
            Else
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Relaxation") & "= " & ToSTR(SolutionData.FlowRelaxation))
            End If

            ' RelaxVal also defaults to -1, so this line appears only for a positive value passed
            ' by the caller. For example, 0.125 formats as "0.125" and 0.5 as "0.5".
            If RelaxVal > 0.0! Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow relaxation automatically lowered to xxxx", Format(RelaxVal, "0.0####")))
            End If

            If SolutionData.RelaxationType = RelaxationTypeEnum.Automatic Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure Relaxation") & "= " & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Automatic") & ")")
            Else
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure Relaxation") & "= " & ToSTR(SolutionData.PressureRelaxation))
            End If

            If Not SolutionData.FlowBalance Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Global Mass Balance Disabled"))
            End If

            If Not SolutionData.EnergyBalance Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Global Energy Balance Disabled"))
            End If

            ' The temperature limits are listed only when their units string passes UnitsExist.
            ' Within that, a limit of zero or below is treated as unset and skipped.
            If UnitsExist(SolutionData.MaxMinTemperatureLimitUnits) Then
                If SolutionData.MaxTemperatureLimit > 0.0! Then
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Maximum Temperature Limit") & "= " & ToSTR(SolutionData.MaxTemperatureLimit) & " " & GetCustomDisplayUnit(7, SolutionData.MaxMinTemperatureLimitUnits))
                End If
                If SolutionData.MinTemperatureLimit > 0.0! Then
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Minimum Temperature Limit") & "= " & ToSTR(SolutionData.MinTemperatureLimit) & " " & GetCustomDisplayUnit(7, SolutionData.MaxMinTemperatureLimitUnits))
                End If
            End If

        End With

    End Sub
    ''' <summary>
    ''' Appends " Model" to the application name.
    ''' </summary>
    Friend Function GetDefaultTitle() As String
        Return AFTAppName & " Model"
    End Function
    '****************************************************************************************
    '*** This sub loads units into a combo box and selects the one saved with the report ***
    '*** object.  If the object's report units are not set or are not valid units, then  ***
    '*** the current default output units are used.                                      ***
    '****************************************************************************************
    Friend Sub LoadOutputUnitsCombo(ByRef Combo As AFTUnitComboBox, ByRef ObjType As objtypesEnum, ByVal Index As Integer, ByVal Units As String)

        Dim TempParam As OutputParameter
        ' In EXE_Mode a run-time error, such as an Index outside the chosen array, does not stop
        ' the sub; execution continues at the next statement.
        If EXE_Mode Then On Error Resume Next

        Combo.BindStart()
        Combo.BindEnd()

        ' ObjType selects which parameter array Index refers to. An ObjType not listed here leaves
        ' TempParam unassigned.
        Select Case ObjType
            Case objtypesEnum.objtypePipe
                TempParam = PipeOutputParams(Index)
            Case objtypesEnum.objtypePipeTransient
                TempParam = PipeTransOutputParams(Index)
            Case objtypesEnum.objtypeJct
                TempParam = JctOutputParams(Index)
            Case objtypesEnum.objtypeJctTransient
                TempParam = JctTransOutputParams(Index)
            Case objtypesEnum.objtypePumpSummary
                TempParam = PumpSumOutputParams(Index)
            Case objtypesEnum.objtypePumpTransient
                TempParam = PumpTransSumOutputParams(Index)
            Case objtypesEnum.objtypeValveSummary
                TempParam = ValveSumOutputParams(Index)
            Case objtypesEnum.objtypeValveTransient
                TempParam = ValveTransSumOutputParams(Index)
            Case objtypesEnum.objtypeHexSummary
                TempParam = HexSumOutputParams(Index)
            Case objtypesEnum.objtypeHexTransient
                TempParam = HexTransSumOutputParams(Index)
            Case objtypesEnum.objtypeTankSummary
                TempParam = TankSumOutputParams(Index)
            Case objtypesEnum.objtypeTankTransient
                TempParam = TankTransSumOutputParams(Index)
            Case objtypesEnum.objtypeForceSet
                TempParam = ForceSumOutputParams(Index)
        End Select

        With TempParam
            ' A UnitType of 32767 ends the sub with no units loaded into the combo.
            If .UnitType = 32767 Then Return
            LoadUnitsInCombo(Combo, .UnitType)
            ' The saved Units are selected only if they pass UnitsExist. Otherwise the combo keeps
            ' whatever selection LoadUnitsInCombo left.
            If UnitsExist(Units) Then
                Change_ComboBox_ListIndex(Combo, Units)
            End If
        End With

        TempParam = Nothing

    End Sub
    '************************************************************************************
    '*** This sub removes any gaps in the app default assignments.  If one object has ***
    '*** appdefault=1, and another has appdefault=0, then it removes the lower number ***
    '*** by (number of gaps).  For example, parameters with appdefaults of 0, 1, and 3 ***
    '*** will become 0, 1, and 2.                                                     ***
    '************************************************************************************
    Private Sub RemoveAppDefaultGaps(ByRef NumParams As Integer, ByRef TempOutputParam() As OutputParameter)

        Dim j As Integer
        Dim i As Integer
        Dim MaxAppNumber As Integer
        Dim FoundNumber As Boolean

        MaxAppNumber = 0
        ' Elements 1 through NumParams are scanned, so element 0 is ignored. Only values of 1 and
        ' above are treated as slots that can be missing.
        For i = 1 To NumParams
            If TempOutputParam(i).AppDefault > MaxAppNumber Then
                MaxAppNumber = TempOutputParam(i).AppDefault
            End If
        Next

        ' Walks from the highest value down and, for each missing value j, moves every value above
        ' j down by one. For example, 0, 2, 5 gives MaxAppNumber 5. At j=4 the 5 becomes 4, at j=3
        ' it becomes 3, and at j=1 the 2 becomes 1 and the 3 becomes 2, giving 0, 1, 2. Duplicate
        ' values stay equal to each other.
        For j = MaxAppNumber To 1 Step -1
            FoundNumber = False
            For i = 1 To NumParams
                If TempOutputParam(i).AppDefault = j Then
                    FoundNumber = True
                    Exit For
                End If
            Next
            If Not FoundNumber Then
                For i = 1 To NumParams
                    If TempOutputParam(i).AppDefault > j Then
                        TempOutputParam(i).AppDefault = TempOutputParam(i).AppDefault - 1
                    End If
                Next
            End If
        Next

    End Sub
    '****************************************************************************************
    '*** This function determines if heat transfer is being modeled for the selected pipe ***
    '*** so that some options can be grayed out.                                          ***
    '****************************************************************************************
    Friend Function IsHeatTransferModeled() As Boolean
        Return False
    End Function
    Friend Sub UpdateTimeIndex()

        Dim i As Integer

        ' Index 0 means TimeFormat matched none of "1", "2" or "3". UpdateTimeLabelTooltip then
        ' uses the TimeFormat text directly.
        OutputData.TimeFormatIndex = 0
        For i = 1 To 3 'MAX_TIME_FORMAT
            ' The comparison is against the string ToSTR makes from i, under Option Compare Text.
            If OutputData.TimeFormat = ToSTR(i) Then
                OutputData.TimeFormatIndex = i
                Exit For
            End If
        Next

    End Sub
    Friend Sub UpdateTimeLabelTooltip(ByRef PrimaryWindowIndex As Integer)

        ' An index above 0 is turned into format text through GetNumberFormatTextFromIndex, and
        ' index 0 uses TimeFormat as it stands. Only a negative index reaches WriteLog, and
        ' UpdateTimeIndex itself only ever sets 0 to 3.
        Select Case OutputData.TimeFormatIndex
            Case Is > 0
                Dim TimeFormatText As String = GetNumberFormatTextFromIndex(OutputData.TimeFormatIndex)
            Case 0
                Dim TimeFormatText As String = OutputData.TimeFormat
            Case Else
                WriteLog()
        End Select

    End Sub
End Module
