' Computes junction flow-balance residuals for the network solver and derives junction values for
' output: control-valve loss coefficients, hydraulic grade lines, pressure-drop display units and
' text columns describing junction inputs and status. FVector reads junction pressures and leg
' resistances from the shared JctObj and SolverLegObj arrays, so those must hold the current
' iterate before it is called. It also writes a relief valve's spray flow back onto the junction.
' The output helpers read the same arrays after solution, and GetJctInputVars resolves each row
' through GetJctIndexOrValueFromOutFile before looking up a junction.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices
Imports NationalInstruments.Analysis
Imports NationalInstruments.Analysis.Math
Imports System.ServiceModel
Imports C1.Win.C1FlexGrid
Imports System.Runtime.CompilerServices
Imports System.Data.SqlClient

Imports DevExpress.XtraCharts
Imports DevExpress.XtraNavBar.ViewInfo
Imports DevExpress.XtraNavBar
Imports OutputFileTools
Imports ComponentProperties

Partial Module SolveMod

#Region "A"

#End Region

#Region "B"

#End Region

#Region "C"

#End Region

#Region "D"

#End Region

#Region "E"

#End Region

#Region "F"

    ''' <summary>
    ''' Builds the mass-balance residual at each independent junction. Entry eq1 is the net flow
    ''' into junction JctNumOfEqn(eq1) from its legs, plus any spray, relief or fixed junction flow,
    ''' so a converged solution drives every entry toward zero. ReDim discards the caller's array
    ''' contents, and index 0 stays unused because the equations run from 1 to NEQNS.
    ''' </summary>
    Private Sub FVector(ByRef FVctr() As Double)
        Dim dP As Double
        'Populate the F vector
        ReDim FVctr(NEQNS)
        'Collect Leg Flows by junction
        Dim NJoin As Integer
        Dim LocNum As Integer
        Dim KPipe As Integer
        Dim ALeg As Integer
        Dim eq1 As Integer
        Dim dPress As Double
        For eq1 = 1 To NEQNS
            NJoin = JctNumOfEqn(eq1)
            FVctr(eq1) = 0.0#
            'each leg connected to that junction
            Dim NumLegsAtJct As Integer = JctObj(NJoin).NumLegsAtJct
            For LocNum = 1 To NumLegsAtJct
                KPipe = JctObj(NJoin).LegsAtJct(LocNum)
                With SolverLegObj(KPipe)
                    If .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                        ' A positive signed entry means the leg's first junction is the far end,
                        ' so the far-end pressure plus the leg's added pressure drives flow toward
                        ' this junction. A negative entry uses the last junction and subtracts the
                        ' added pressure, because the leg is traversed the other way.
                        If JctObj(NJoin).LegsAtJctSigned(LocNum) > 0 Then
                            ALeg = .FirstJctIndex
                            dPress = JctObj(ALeg).OutputPressureStag - JctObj(NJoin).OutputPressureStag + .dPAddLeg()
                        Else
                            'going the other way
                            ALeg = .LastJctIndex
                            dPress = JctObj(ALeg).OutputPressureStag - JctObj(NJoin).OutputPressureStag - .dPAddLeg()
                        End If
                        If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then dPress = 0.0#
                        ' Inverts the quadratic loss dP = R·Q² while keeping the sign of dP. For
                        ' example, dPress = -9 and RLeg = 1 give -3, a flow leaving the junction,
                        ' while dPress = 4 gives +2 entering it.
                        FVctr(eq1) = FVctr(eq1) + System.Math.Sign(dPress) * System.Math.Sqrt(System.Math.Abs(dPress) / .RLeg)
                    Else
                        'Const leg
                        FVctr(eq1) = FVctr(eq1) + System.Math.Sign(JctObj(NJoin).LegsAtJctSigned(LocNum)) * .FlowLeg
                    End If
                End With
            Next LocNum
            'Collect the sum of flows at each independent junction
            If JctObj(NJoin).JctType = JunctionCommon.JctTypeEnum.jsSpray Then
                ' Spray outflow uses the same signed square-root law against the exit pressure
                ' P_Exit. A closed spray or a zero RSpray adds nothing, and the RSpray test keeps
                ' the division defined.
                If SprayJctIsOpen(NJoin) And JctObj(NJoin).JSpray.RSpray <> 0 Then
                    dP = P_Exit(NJoin) - JctObj(NJoin).OutputPressureStag
                    FVctr(eq1) = FVctr(eq1) + System.Math.Sign(dP) * System.Math.Sqrt(System.Math.Abs(dP / JctObj(NJoin).JSpray.RSpray))
                End If
            ElseIf JctObj(NJoin).JctType = JunctionCommon.JctTypeEnum.jsReliefValve Then
                ' Only externally controlled relief valves contribute here. MDotSpray is stored on
                ' the junction with the sign opposite to dP and is then subtracted, so the net
                ' effect on the residual matches the spray case. Evaluating F therefore also
                ' leaves the computed valve flow on the junction object.
                If JctObj(NJoin).JReliefValve.ValveType = JSpray.ValveTypeEnum.ExternalControl And ReliefValveJctIsOpen(NJoin) And JctObj(NJoin).JReliefValve.RSpray <> 0 Then
                    dP = P_Exit(NJoin) - JctObj(NJoin).OutputPressureStag
                    JctObj(NJoin).JReliefValve.MDotSpray = (-System.Math.Sign(dP)) * System.Math.Sqrt(System.Math.Abs(dP / JctObj(NJoin).JReliefValve.RSpray))
                    FVctr(eq1) = FVctr(eq1) - JctObj(NJoin).JReliefValve.MDotSpray
                End If
            Else
                ' Every other junction type adds its fixed FlowJct directly.
                FVctr(eq1) = FVctr(eq1) + JctObj(NJoin).FlowJct
            End If
        Next eq1
    End Sub

#End Region

#Region "G"

    ''' <summary>
    ''' Returns a loss coefficient K for a control valve junction, and 0 for any other type. The
    ''' upstream and downstream pipes are found from the signs of the first two PipeIndexSigned
    ''' entries; a positive sign marks the upstream pipe. PRV, PSV and FCV junctions back K out of
    ''' the valve pressure drop and the upstream pipe flow. Otherwise, or when that flow is zero, K
    ''' is the sum of the junction K values that RJct leaves for the upstream and downstream pipes.
    ''' </summary>
    Private Function GetCtrlVlvKValue(ByRef JctIndex As Integer, Optional ByVal ForceNewtonian As Boolean = False) As Single
        Dim UpPipe As Integer
        Dim DownPipe As Integer
        Dim KValue As Single
        Dim LegIndex As Integer
        Dim RValue As Single
        Dim KValue2 As Single

        If Not JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jsControlValve Then
            Return 0
        Else
            UpPipe = 0
            DownPipe = 0
            With JctObj(JctIndex)
                If .PipeIndexSigned(1) > 0 Then
                    UpPipe = .PipeIndex(1)
                ElseIf .PipeIndexSigned(1) < 0 Then
                    DownPipe = .PipeIndex(1)
                End If
                If .PipeIndexSigned(2) > 0 Then
                    UpPipe = .PipeIndex(2)
                ElseIf .PipeIndexSigned(2) < 0 Then
                    DownPipe = .PipeIndex(2)
                End If
            End With

            If JctObj(JctIndex).SpecialCondition = 6 Then
                ' Only the K values left in KValue and KValue2 matter; the resistances RJct
                ' returns are overwritten and never used.
                RValue = RJct(JctIndex, UpPipe, PipeObj(UpPipe).OutputFlowPipe, 0, -1, KValue, False, ForceNewtonian)
                RValue = RJct(JctIndex, DownPipe, PipeObj(DownPipe).OutputFlowPipe, 0, -1, KValue2, False, ForceNewtonian)
                KValue = KValue + KValue2
            ElseIf JctIsPRV(JctIndex) And PipeObj(UpPipe).OutputFlowPipe <> 0 Then
                ' Rearranges a quadratic loss: K grows with the valve drop and with rho·A², and
                ' falls with the square of the flow, scaled by the same fixed constants the PSV
                ' and FCV branches use. The zero-flow test on this branch keeps the division
                ' defined.
                KValue = DP_PRV(JctIndex) / PipeObj(UpPipe).OutputFlowPipe ^ 2 * (2 * PipeObj(UpPipe).Area(diaChangeEnum.diaSolverReduced) ^ 2 * PipeObj(UpPipe).rho * 32.17404) / 0.0069444438888889
            ElseIf JctIsPSV(JctIndex) And PipeObj(UpPipe).OutputFlowPipe <> 0 Then
                ' The leg whose signed entry at this junction is negative is passed to DP_PSV; if
                ' leg 1 is not negative, leg 2 is used.
                If JctObj(JctIndex).LegsAtJctSigned(1) < 0 Then
                    LegIndex = JctObj(JctIndex).LegsAtJct(1)
                Else
                    LegIndex = JctObj(JctIndex).LegsAtJct(2)
                End If
                KValue = 2 * DP_PSV(JctIndex, LegIndex) * (PipeObj(UpPipe).rho * PipeObj(UpPipe).Area(diaChangeEnum.diaSolverReduced) ^ 2) / PipeObj(UpPipe).OutputFlowPipe ^ 2 * 32.17404 / 0.0069444438888889
            ElseIf JctIsFCV(JctIndex) And PipeObj(UpPipe).OutputFlowPipe <> 0 Then
                KValue = 2 * DP_FCV_or_PumpFlow(JctIndex, False) * (PipeObj(UpPipe).rho * PipeObj(UpPipe).Area(diaChangeEnum.diaSolverReduced) ^ 2) / PipeObj(UpPipe).OutputFlowPipe ^ 2 * 32.17404 / 0.0069444438888889
            Else
                ' This branch is also the fallback for a PRV, PSV or FCV whose upstream flow is
                ' zero.
                RValue = RJct(JctIndex, UpPipe, PipeObj(UpPipe).OutputFlowPipe, 0, -1, KValue, False, ForceNewtonian)
                RValue = RJct(JctIndex, DownPipe, PipeObj(DownPipe).OutputFlowPipe, 0, -1, KValue2, False, ForceNewtonian)
                KValue = KValue + KValue2
            End If
            Return KValue
        End If
    End Function

    ''' <summary>
    ''' Chooses the units string for pressure-drop output from the first output parameter in use:
    ''' junction parameter 6, then pipe parameters 18 and 22. The usage flags are compared with -1,
    ''' the value of True. If none is in use, preferred unit 11 is returned.
    ''' </summary>
    Friend Function GetDPUnits() As String
        Dim DPUnits As String
        If Output_Mod.IsJctOutputParameterUsed(6) = -1 Then
            DPUnits = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypeJct, 6)
        ElseIf Output_Mod.IsPipeOutputParameterUsed(18) = -1 Then
            DPUnits = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypePipe, 18)
        ElseIf Output_Mod.IsPipeOutputParameterUsed(22) = -1 Then
            DPUnits = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypePipe, 22)
        Else
            DPUnits = ComponentData.ParameterData.PreferredUnits(11)
        End If
        Return DPUnits
    End Function
#End Region

#Region "H"

    Private Function GetJctDeltaValue(ByRef DeltaIndex As Integer, ByRef JctTagValue As Integer) As Single

    End Function

    ''' <summary>
    ''' Converts a junction's inlet or outlet pressure into a grade line height. Gauge pressure
    ''' (stagnation minus ambient at the elevation) is multiplied by the PToH factor for the
    ''' junction's first pipe, and that elevation is added. Example: 100 minus an ambient of 14
    ''' leaves 86; with factor f and elevation 50, the result is 86·f + 50.
    ''' </summary>
    Private Function GetJctGradeLine(ByRef JctIndex As Integer, ByVal OutType As Integer) As Single
        Dim PExitStag As Single
        Dim K_index As Integer
        Dim PoutLoc As Integer
        Dim GL_Value As Single

        ' A zero global G falls back to the standard value, so PToH is never handed a zero
        ' gravity.
        GL_Value = G
        If GL_Value = 0 Then GL_Value = 32.17404#

        ' Output types 7 to 10 read columns 1 to 4 of InOutJctPress; types 7 and 9 use elevation
        ' location 1, and types 8 and 10 use location 2.
        Select Case OutType
            Case 7
                PExitStag = InOutJctPress(JctIndex, 1)
                PoutLoc = 1
            Case 8
                PExitStag = InOutJctPress(JctIndex, 2)
                PoutLoc = 2
            Case 9
                PExitStag = InOutJctPress(JctIndex, 3)
                PoutLoc = 1
            Case 10
                PExitStag = InOutJctPress(JctIndex, 4)
                PoutLoc = 2
        End Select

        K_index = JctObj(JctIndex).PipeIndex(1)

        'Don't allow any circularity
        If PExitStag < GetSpecialOutputFlags(0, True) Then Return PExitStag

        'Liquid sources and sinks are special cases that are commanded externally
        If JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jsSource And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
            ' A source without a fixed-flow system curve ignores the stored inlet or outlet
            ' pressure and uses its stagnation pressure at the initial liquid level. Its grade
            ' line is therefore referenced to the liquid surface rather than to the junction
            ' elevation.
            PExitStag = JctObj(JctIndex).OutputPressureStag - GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial), 0)
            Return PExitStag * PToH(K_index, GL_Value) + JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
        ElseIf PExitStag > GetSpecialOutputFlags(0, True) Then
            PExitStag = PExitStag - GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(PoutLoc), 0)
            Return PExitStag * PToH(K_index, GL_Value) + JctObj(JctIndex).JctElevation(PoutLoc)
        Else
            Return PExitStag
        End If
    End Function

    ''' <summary>
    ''' Fills TempStrArray with one text value per junction for the input column chosen by
    ''' InputType. A positive Index fills only slot Index, -1 fills slots 1 to MSJctOutput.NumItems,
    ''' and any other value fills slots 1 to MaxJctIndex, so the array must be sized to the upper
    ''' bound. Each slot is resolved through GetJctIndexOrValueFromOutFile, and a non-positive
    ''' LocIndex gives the N/A text in every column except status.
    ''' </summary>
    Friend Sub GetJctInputVars(ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer, Optional ByVal TimeStep As Integer = -1)
        Dim j As Integer
        Dim NEnd As Integer
        ' TimeStep is ByVal, so forcing it to 0 affects only the status lookups below and not the
        ' caller.
        TimeStep = 0
        Select Case Index
            Case Is > (0)
                j = Index
                NEnd = Index
            Case -1
                j = 1
                NEnd = MSJctOutput.NumItems
            Case Else
                j = 1
                NEnd = MaxJctIndex
        End Select
        Dim LocIndex As Integer
        Dim LocValue As Double
        Dim SpecialCond As Boolean
        Dim ConnectPipe As Integer
        Dim LocState As Integer
        Select Case InputType
            Case 37 '"Junc Type:"
                For j = j To NEnd
                    GetJctIndexOrValueFromOutFile(Index, j, InputType, 0, False, LocIndex, LocValue)
                    If LocIndex > 0 Then
                        ' The junction type enum is mapped to its English label, which is then
                        ' translated.
                        TempStrArray(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, ComponentData.JunctionTypeText(JctObj(LocIndex).JctType), "", "", "", "", "", "")
                    Else
                        TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                    End If
                Next j
            Case 39 '"Connecting Pipes:"
                ' ConnectPipe is passed to ConnectPipeText as 0 for every row.
                ConnectPipe = 0
                For j = j To NEnd
                    GetJctIndexOrValueFromOutFile(Index, j, InputType, 0, False, LocIndex, LocValue)
                    If LocIndex > 0 Then
                        TempStrArray(j) = ConnectPipeText(LocIndex, ConnectPipe)
                    Else
                        TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                    End If
                Next j
            Case 40 '"Junction Names:"
                For j = j To NEnd
                    GetJctIndexOrValueFromOutFile(Index, j, InputType, 0, False, LocIndex, LocValue)
                    If LocIndex > 0 Then
                        TempStrArray(j) = JctObj(LocIndex).Name
                    Else
                        TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                    End If
                Next j


            Case 41  '"Jct Status:"
                For j = j To NEnd
                    GetJctIndexOrValueFromOutFile(Index, j, InputType, TimeStep, SpecialCond, LocIndex, LocValue)
                    If LocIndex > 0 Then
                        LocState = JctObj(LocIndex).ModelStatus
                    Else
                        ' Without a live junction, the status comes from the stored status code
                        ' for row j, so this column never falls back to the N/A text.
                        LocState = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypeJct, j, SpecialConditionCodeEnum.scolStatusCode, TimeStep)
                    End If
                    Dim LocMSG As String
                    ' Both model-closed states share the label Closed By, and the name of the
                    ' closing object is appended below. Any unmapped state reads Unavailable.
                    Select Case LocState
                        Case JunctionCommon.JctModelStatusEnum.jNormal
                            LocMSG = "Normal"
                        Case JunctionCommon.JctModelStatusEnum.jCloseByUser
                            LocMSG = "Closed By User"
                        Case JunctionCommon.JctModelStatusEnum.jOpenByUser
                            LocMSG = "Opened By User"
                        Case JunctionCommon.JctModelStatusEnum.jCloseByModel, JunctionCommon.JctModelStatusEnum.jtankClosebyModel
                            LocMSG = "Closed By"
                        Case JunctionCommon.JctModelStatusEnum.jOpenFailClose
                            LocMSG = "Failed Closed"
                        Case JunctionCommon.JctModelStatusEnum.jOpenFailOpen
                            LocMSG = "Failed Open"
                        Case JunctionCommon.JctModelStatusEnum.jCrackedOpen
                            LocMSG = "Cracked Open"
                        Case JunctionCommon.JctModelStatusEnum.jIndeterminent
                            LocMSG = "Indeterminent"
                        Case JunctionCommon.JctModelStatusEnum.jFailedAddedP
                            LocMSG = "Failed - Added Pressure"
                        Case JunctionCommon.JctModelStatusEnum.jPATIsOpenEarly
                            LocMSG = "PAT - Decoupled"
                        Case Else
                            LocMSG = "Unavailable"
                    End Select
                    ' With a non-default output language, every label is translated. In the
                    ' default language the English text is kept, and only the closed-by suffix is
                    ' added.
                    If LanguageObj.OutputLanguage > 0 Then
                        If LocState = JunctionCommon.JctModelStatusEnum.jCloseByModel Or LocState = JunctionCommon.JctModelStatusEnum.jtankClosebyModel Then
                            If LocIndex > 0 Then
                                LocMSG = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & " " & FirstClsBy(JctObj(LocIndex).JctClosedBy)
                            Else
                                LocMSG = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object", "", "", "", "", "", "")
                            End If
                        Else
                            LocMSG = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, LocMSG, "", "", "", "", "", "")
                        End If
                    Else
                        If LocState = JunctionCommon.JctModelStatusEnum.jCloseByModel Or LocState = JunctionCommon.JctModelStatusEnum.jtankClosebyModel Then
                            If LocIndex > 0 Then
                                LocMSG = LocMSG & " " & FirstClsBy(JctObj(LocIndex).JctClosedBy)
                            Else
                                LocMSG = LocMSG & " Another Object"
                            End If
                        End If
                    End If
                    TempStrArray(j) = LocMSG
                Next j

            Case 42 '"Optimize:"

                For j = j To NEnd
                    GetJctIndexOrValueFromOutFile(Index, j, InputType, 0, False, LocIndex, LocValue)
                    If LocIndex > 0 Then
                        ' Only discrete and dependent design case optimization show the solver
                        ' name; every other level shows N/A.
                        If JctObj(LocIndex).JctOptimizationLevel = optlevelEnum.optlevelDiscrete Then
                            TempStrArray(j) = JctObj(LocIndex).SolverCustomName
                        ElseIf JctObj(LocIndex).JctOptimizationLevel = optlevelEnum.optlevelDependentDesignCase Then
                            TempStrArray(j) = JctObj(LocIndex).SolverCustomName
                        Else
                            TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                        End If
                    Else
                        TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                    End If
                Next j

            Case 44 '"Opt. Linking:"

                For j = j To NEnd
                    GetJctIndexOrValueFromOutFile(Index, j, InputType, 0, False, LocIndex, LocValue)
                    If LocIndex > 0 Then
                        If JctObj(LocIndex).JctOptimizationLevel = optlevelEnum.optlevelDiscrete Then
                            ' OptLinking 0 means not linked, and -1 marks the basis junction. Any
                            ' other value is the number of the linked junction, shown as J
                            ' followed by that number, for example J12.
                            Select Case JctObj(LocIndex).OptLinking
                                Case Is = 0
                                    TempStrArray(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Not linked", "", "", "", "", "", "")
                                Case Is = -1
                                    TempStrArray(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Basis junction", "", "", "", "", "", "")
                                Case Else
                                    TempStrArray(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Linked to", "", "", "", "", "", "") & " J" & ToSTR(JctObj(LocIndex).OptLinking)
                            End Select
                        ElseIf JctObj(LocIndex).JctOptimizationLevel = optlevelEnum.optlevelDependentDesignCase Then
                            ' The dependent design case has no basis value, so any nonzero
                            ' OptLinking is shown as a dependent link.
                            Select Case JctObj(LocIndex).OptLinking
                                Case Is = 0
                                    TempStrArray(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Not linked", "", "", "", "", "", "")
                                Case Else
                                    TempStrArray(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Dependent Linked to", "", "", "", "", "", "") & " J" & ToSTR(JctObj(LocIndex).OptLinking)
                            End Select
                        Else
                            TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                        End If
                    Else
                        TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                    End If
                Next j

            Case 68 '"Non-Newtonian / Laminar Correction"
                For j = j To NEnd
                    GetJctIndexOrValueFromOutFile(Index, j, InputType, 0, False, LocIndex, LocValue)
                    If LocIndex > 0 Then
                        If JctObj(LocIndex).LaminarOrNonNewtonianCorrectionWasApplied Then
                            TempStrArray(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Yes", "", "", "", "", "", "")
                        Else
                            TempStrArray(j) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No", "", "", "", "", "", "")
                        End If
                    Else
                        TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                    End If
                Next j

            ' Elevation and vent leave TempStrArray untouched.
            Case 38 '"Elevation:"
                'Set this up after first file is selected by the user
            Case 43 '"Vent:"
                'Set this up after first file is selected by the user
        End Select
    End Sub

#End Region

#Region "I"


#End Region

#Region "J"

#End Region

#Region "K"

#End Region

#Region "L"

#End Region

#Region "M"
#End Region

#Region "N"

#End Region

#Region "O"

#End Region

#Region "P"

#End Region

#Region "Q"

#End Region

#Region "R"

#End Region

#Region "S"

#End Region

#Region "T"

#End Region

#Region "U"

#End Region

#Region "V"

#End Region

#Region "W"
#End Region

#Region "X"

#End Region

#Region "Y"

#End Region

#Region "Z"

#End Region

End Module
