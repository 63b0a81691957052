' Turns valve and tank summary rows into display text for the text-only output columns. Both
' routines pick a row range from Index: one row when it is positive, items 1 to the
' MSValveSumOutput or MSTankSumOutput item count when it is -1, and rows 1 to NumDataObjs
' otherwise. For each row they ask a lookup helper for a junction index. A positive index means
' the text comes from the live JctObj entry. Otherwise the valve routine reads stored scenario
' output through GetSpecCondAndStatus, and the other paths write the not-available text. Each
' result goes to TempStrArray at the row's own position, so the array must reach index B.
Option Strict Off
Option Explicit On

Partial Module SolveMod


    ''' <summary>
    ''' Fills TempStrArray with the text picked by OutType: 1 gives the valve kind, 11 gives the
    ''' open or closed status wording, 12 gives the name, and any other value gives the
    ''' not-available text. localTimeStep defaults to -1, which means "use the form's current step".
    ''' </summary>
    Friend Sub GetValveSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowValveIndex() As Integer, ByRef TempStrArray As String(), ByRef OutType As Integer, ByRef Index As Integer, Optional ByRef localTimeStep As Integer = -1)

        Dim A As Integer
        Dim B As Integer
        Dim C As Integer
        Dim ClosedByString As String
        Dim PipeInd As Integer
        Dim Flow As Single

        Dim TS As Boolean
        Dim currentIndex As Integer
        Dim ValveStatus As Integer
        Dim CurrentType As Integer
        Dim CurrentSCADAValveStatus As Integer
        Dim ValveSpecCon As Integer
        Dim VForm As Double
        Dim Row As Integer

        ' Steady runs always read step 0 with TS off. A transient run reads the explicit
        ' localTimeStep when it is 0 or more, so a caller can ask for step 5 while FORMOutput
        ' shows another step.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            TS = False
            currentIndex = 0
        Else
            TS = True
            If localTimeStep >= 0 Then
                currentIndex = localTimeStep
            Else
                currentIndex = FORMOutput.CurrentStep
            End If
        End If

        ' Index 3 writes only TempStrArray(3). Index -1 loops over every multi-scenario output
        ' item. Index 0, or any other value below -1, loops 1 to NumDataObjs.
        If Index > 0 Then
            A = Index
            B = Index
        Else
            If Index = -1 Then
                A = 1
                B = MSValveSumOutput.NumItems
            Else
                A = 1
                B = NumDataObjs
            End If
        End If

        Select Case OutType
            Case 1
                For I As Integer = A To B
                    ' Kind lookup passes step 0 and False rather than currentIndex and TS, so it
                    ' does not follow the displayed time step.
                    GetValveSumJctIndexOrValueFromOutFile(Index, I, RowValveIndex, OutType, 0, False, C, VForm)

                    If C > 0 Then CurrentType = JctObj(C).JctType Else _
                        CurrentType = JctObj(MSValveSumOutput.CurrentScenarioObjIndex(I)).JctType
                    ' Type codes with no branch here (anything but 8, 21, 10, 9 and 27) leave
                    ' TempStrArray(I) as the caller passed it.
                    Select Case CurrentType
                        Case 8
                            TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "REGULAR", "", "", "", "", "", "")
                        Case 21
                            TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "RELIEF", "", "", "", "", "", "")
                        Case 10
                            TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "CHECK", "", "", "", "", "", "")
                        Case 9
                            If C > 0 Then
                                CurrentSCADAValveStatus = JctObj(C).JControlValve.ValveType
                            Else
                                CurrentSCADAValveStatus = GetSpecCondAndStatus(objtypesEnum.objtypeValveSummary, I, 63, currentIndex)
                            End If
                            ' Sub-kinds other than 0 to 3 write nothing, leaving the slot
                            ' unchanged.
                            Select Case CurrentSCADAValveStatus
                                Case 0
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PRV", "", "", "", "", "", "") ' PRV VALVE
                                Case 1
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PSV", "", "", "", "", "", "") ' PSV VALVE
                                Case 2
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "FCV", "", "", "", "", "", "") ' FCV VALVE
                                Case 3
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PDCV", "", "", "", "", "", "") ' PDCV VALVE
                            End Select
                        Case 27
                            TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "THREE-WAY", "", "", "", "", "", "")
                    End Select
                Next I

            Case 11
                For I As Integer = A To B
                    ' Unlike the kind and name columns, status follows the chosen time step,
                    ' passing currentIndex and TS through.
                    GetValveSumJctIndexOrValueFromOutFile(Index, I, RowValveIndex, OutType, currentIndex, TS, C, VForm)
                    ' A live junction gives all four inputs directly. Stored output gives them as
                    ' fields 61, 59 and 62 of the looked-up row, taken at currentIndex.
                    If C > 0 Then
                        CurrentType = JctObj(C).JctType
                        ValveSpecCon = JctObj(C).SpecialConditionSolver
                        ValveStatus = JctObj(C).ModelStatus
                        CurrentSCADAValveStatus = JctObj(C).GetJctState()
                    Else
                        ' Outside the total case I is the place in RowValveIndex, not a row of the
                        ' multi-scenario output, so the valve's own row is looked up.
                        Row = If(Index = -1, I, GetOutputRowForObjIndex(objtypesEnum.objtypeValveSummary, Math.Abs(RowValveIndex(I)), ScenarioMgr.CurrentNumber))
                        CurrentType = JctObj(MSValveSumOutput.CurrentScenarioObjIndex(Row)).JctType
                        ValveSpecCon = GetSpecCondAndStatus(objtypesEnum.objtypeValveSummary, Row, 61, currentIndex)
                        ValveStatus = GetSpecCondAndStatus(objtypesEnum.objtypeValveSummary, Row, 59, currentIndex)
                        CurrentSCADAValveStatus = GetSpecCondAndStatus(objtypesEnum.objtypeValveSummary, Row, 62, currentIndex)
                    End If
                    ' "Open" is the default, so any type or status combination that no branch
                    ' below matches is shown as open.
                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Open", "", "", "", "", "", "")

                    Select Case CurrentType
                        Case 8
                            If ValveSpecCon = 1 Then ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                        Case 21

                            ' For type 21 the model status 7 or 8 wins over the special condition.
                            ' If neither applies, the text becomes "Closed" unless the condition
                            ' is 2, so type 21 only shows the "Open" default through status 7.
                            If ValveStatus = 7 Then
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Cracked Open", "", "", "", "", "", "")
                            ElseIf ValveStatus = 8 Then
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")
                            Else
                                'ENTER THE SPECIAL CONDITIONS FIELD FOR STEADY STATE RELIEF VALVE
                                If ValveSpecCon = 2 Then

                                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "", "", "")
                                Else
                                    'MODEL FINAL STATUS FOR STEADY STATE RELIEF VALVE
                                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed", "", "", "", "", "", "")
                                End If
                            End If
                        Case 10
                            ' Checks run in a fixed order: status 5, then condition 1, then
                            ' condition 2, then a state of 1. A valve with status 5 and condition
                            ' 2 therefore shows "Failed Closed".
                            If ValveStatus = 5 Then
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "", "", "") ' " Failed Closed"
                            ElseIf ValveSpecCon = 1 Then
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            ElseIf ValveSpecCon = 2 Then
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "", "", "")
                            ElseIf CurrentSCADAValveStatus = 1 Then
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "", "", "")
                            End If
                        Case 9
                            ' Model status takes precedence over the user condition for type 9.
                            ' Conditions 1, 2 and 6 only matter when the status is none of 5, 6,
                            ' 3, 4 or 11.
                            If ValveStatus = 5 Then
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "", "", "")
                            ElseIf ValveStatus = 6 Then
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Open", "", "", "", "", "", "")
                            ElseIf ValveStatus = 3 Then  'JCVUNDERCLOSED = 3
                                ' The closing object's name is only known for a live junction.
                                ' Stored rows get the generic "Another Object" wording instead.
                                If C > 0 Then
                                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & " " & JctObj(C).JctClosedBy
                                Else
                                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object", "", "", "", "", "", "")

                                End If
                            ElseIf ValveStatus = 4 Then
                                If C > 0 Then
                                    ' Status 4 passes the junction's JctClosedBy through
                                    ' FirstClsBy, while status 3 appends it unchanged.
                                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & " " & FirstClsBy(JctObj(C).JctClosedBy)
                                Else
                                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object", "", "", "", "", "", "")

                                End If
                            ElseIf ValveStatus = 11 Then  'JCVHADTOADDPRESSURE
                                ' The sign of the output flow in the junction's first pipe picks
                                ' the wording. Stored rows force Flow to 0, which passes the >= 0
                                ' test, so they always get the plain "Had to add pressure" text.
                                If C > 0 Then
                                    PipeInd = JctObj(C).PipeIndex(1)
                                    Flow = PipeObj(PipeInd).OutputFlowPipe
                                Else
                                    Flow = 0
                                End If
                                If Flow >= 0 Then
                                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed - Had to add pressure", "", "", "", "", "", "")
                                Else
                                    ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed - Reverse Flow/Had to add pressure", "", "", "", "", "", "")
                                End If
                            ElseIf ValveSpecCon = 1 Then  'JCV is 1,4,5 CLOSED
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            ElseIf ValveSpecCon = 2 OrElse ValveSpecCon = 6 Then  'JCV is 2,3,6,7 OPEN
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "", "", "")
                            End If
                        Case 27
                            ' The three-way case uses the sign of the RowValveIndex entry, while
                            ' the stored-row lookup above uses its absolute value. Condition 3 on
                            ' a positive entry, or condition 4 on a negative one, reads as "Closed
                            ' By User". Condition 3 on a negative entry keeps "Open".
                            If ValveSpecCon = 1 Then  'JCV is 1,4,5 CLSOED
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            ElseIf ValveSpecCon = 3 And RowValveIndex(I) > 0 Then 'user set open and forward flow is positive
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            ElseIf ValveSpecCon = 4 And RowValveIndex(I) < 0 Then 'user set open and forward flow is negative
                                ClosedByString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            End If
                    End Select
                    ' Every row in the range is overwritten here, even when no branch changed the
                    ' default.
                    TempStrArray(I) = ClosedByString
                Next I

            Case 12
                For I As Integer = A To B
                    ' Name lookup, like the kind lookup, ignores the time step. Rows without a
                    ' live junction get the not-available text, since no name is read from stored
                    ' output.
                    GetValveSumJctIndexOrValueFromOutFile(Index, I, RowValveIndex, OutType, 0, False, C, VForm)
                    If C > 0 Then
                        TempStrArray(I) = JctObj(C).Name
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next I
            ' Unsupported column types still fill the whole A to B range, so no slot keeps stale
            ' text.
            Case Else
                For I As Integer = A To B
                    TempStrArray(I) = GetSpecialOutputTextNA()
                Next I
        End Select
    End Sub


    ''' <summary>
    ''' Same row-range rule as the valve routine, without any time-step handling. OutType 2 gives
    ''' the tank kind, 1 the name and 16 the thermodynamics wording, and anything else gives the
    ''' not-available text.
    ''' </summary>
    Friend Sub GetTankSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowTankIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As Integer, ByRef Index As Integer)
        Dim A As Integer
        Dim B As Integer
        Dim JctInd As Integer
        Dim Vol As Double

        ' Index -1 walks MSTankSumOutput.NumItems rows. Index 0 or another non-positive value
        ' walks 1 to NumDataObjs.
        If Index > 0 Then
            A = Index
            B = Index
        Else
            If Index = -1 Then
                A = 1
                B = MSTankSumOutput.NumItems
            Else
                A = 1
                B = NumDataObjs
            End If
        End If

        Select Case OutType
            Case 2

                For I As Integer = A To B
                    ' Each tank column looks up at step 0 with transient reading off. Vol is
                    ' received but not used by any text column.
                    GetTankSumJctIndexOrValueFromOutFile(Index, I, RowTankIndex, OutType, 0, False, JctInd, Vol)
                    If JctInd > 0 Then
                        ' GetTankTypeText supplies the key that is then translated in the tank
                        ' info group. Rows without a live junction fall back to not-available.
                        TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, GetTankTypeText(JctObj(JctInd).JTank.TankType), "", "", "", "", "", "")
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next I
            Case 1
                For I As Integer = A To B
                    GetTankSumJctIndexOrValueFromOutFile(Index, I, RowTankIndex, OutType, 0, False, JctInd, Vol)
                    If JctInd > 0 Then
                        TempStrArray(I) = JctObj(JctInd).Name
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next I
            Case 16
                For I As Integer = A To B
                    GetTankSumJctIndexOrValueFromOutFile(Index, I, RowTankIndex, OutType, 0, False, JctInd, Vol)
                    If JctInd > 0 Then
                        ' A FiniteTankThermodynamics value of 0 maps to the "Adiabatic" key, and
                        ' any other value, 2 for example, maps to "Isothermal". Both keys are
                        ' looked up in the pipe specs language group.
                        TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, If(JctObj(JctInd).JTank.FiniteTankThermodynamics = 0, "Adiabatic", "Isothermal"), "", "", "", "", "", "")
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next I
            ' As in the valve routine, unknown column types blank the whole range with the
            ' not-available text.
            Case Else
                For I As Integer = A To B
                    TempStrArray(I) = GetSpecialOutputTextNA()
                Next I
        End Select

    End Sub

End Module
