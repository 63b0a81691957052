Imports System.Collections.Generic
Imports System.Drawing
Imports CodeBase.GlobalDeclarations
Partial Module AFTGraphFunctions

    ''' <summary>
    ''' Interstage bleed curves for the pump in the instruction, over the instruction's flow range
    ''' and in its flow and pressure units. See the overload below for the four lists returned.
    ''' </summary>
    Public Function GetBleedPumpCurves(ByVal Instruction As AFTGraphInstruction_PumpvSystem) As List(Of List(Of PointF))
        With Instruction
            Return GetBleedPumpCurves(.GetFirstCurveSetPumpTag, .FlowRange.Item2, .FlowRange.Item3, .NumberOfPointsPerCurve, .FlowType, .FlowUnits, .PressureType, .PressureUnits)
        End With
    End Function

    ''' <summary>
    ''' An interstage bleed pump is two linked pump junctions: the suction pump holds the curve of
    ''' the stages up to the bleed, and the discharge pump the curve of the whole pump (the solver
    ''' takes the suction curve off it). PumpTag may name either one. Over NumPoints flows from
    ''' FlowStart to FlowEnd (the flow entering the pump) this returns (0) the bleed head, (1) the
    ''' discharge head with the bleed open, where the stages past the bleed carry the flow less the
    ''' solved bleed flow, (2) the discharge head with the bleed closed, and (3) the two operating
    ''' points at the solved suction flow, the bleed point first and the discharge point second.
    ''' </summary>
    Public Function GetBleedPumpCurves(ByVal PumpTag As Integer, ByVal FlowStart As Single, ByVal FlowEnd As Single, ByVal NumPoints As Integer,
                                       ByVal FlowType As FlowTypeEnum, ByVal FlowUnits As String, ByVal PressureType As PressureTypeEnum, ByVal PressureUnits As String) As List(Of List(Of PointF))
        Dim Curves As New List(Of List(Of PointF))
        For i As Integer = 0 To 3
            Curves.Add(New List(Of PointF))
        Next i
        Dim SuctionJct As Integer = JctIndexFromTag(PumpTag)
        If SuctionJct <= 0 Then Return Curves
        Dim DischargeJct As Integer = -1
        With JctObj(SuctionJct).JPump
            If .UpstreamJctForTakeoffCalcs > 0 Then
                DischargeJct = SuctionJct
                SuctionJct = JctIndexFromTag(.UpstreamJctForTakeoffCalcs)
                If SuctionJct <= 0 Then Return Curves
            ElseIf .DownstreamJctForTakeoffCalcs > 0 Then
                DischargeJct = JctIndexFromTag(.DownstreamJctForTakeoffCalcs)
            End If
        End With

        ' Solver units are lbm/s and psid; the suction pipe's density and gradient convert them.
        Dim PipeP As Integer = JctObj(SuctionJct).PipeIndex(1)
        Dim Rho As Single = PipeObj(PipeP).rho
        Dim FlowToMDot As Single
        If FlowType = FlowTypeEnum.TYPE_MASSFLOW Then
            FlowToMDot = Convert_To_lbm_s(FlowUnits)
        Else
            FlowToMDot = Convert_To_CFS(FlowUnits) * Rho
        End If
        Dim DPFactor As Single
        If PressureType = PressureTypeEnum.TYPE_HGL Then
            DPFactor = Convert_From_Feet(PressureUnits) / HToP(PipeP, G, False)
        Else
            DPFactor = ConvertPressure(1.0F, "psid", PressureUnits)
        End If

        Dim SpeedS As Single = GetPumpSpeedLocal(SuctionJct)
        Dim SpeedD As Single = If(DischargeJct > 0, GetPumpSpeedLocal(DischargeJct), 1.0F)
        ' Solved flows in lbm/s; the bleed takes what enters the suction pump and does not reach
        ' the discharge pump.
        Dim MDotS As Double = Math.Abs(PipeObj(PipeP).OutputFlowPipe)
        Dim MDotD As Double = If(DischargeJct > 0, Math.Abs(PipeObj(JctObj(DischargeJct).PipeIndex(1)).OutputFlowPipe), MDotS)
        Dim MDotBleed As Double = Math.Max(MDotS - MDotD, 0.0)

        Dim StageDP = Function(Jct As Integer, MDot As Double, Speed As Single) As Double
                          If Jct <= 0 Then Return 0.0
                          Return PumpDP(Jct, MDot, True, False, Speed, False, False)
                      End Function

        For i As Integer = 0 To NumPoints - 1
            Dim Flow As Single = If(NumPoints > 1, FlowStart + i * (FlowEnd - FlowStart) / (NumPoints - 1), FlowStart)
            Dim MDot As Double = Flow * FlowToMDot
            Dim BleedDP As Double = StageDP(SuctionJct, MDot, SpeedS)
            Curves(0).Add(New PointF(Flow, CSng(BleedDP * DPFactor)))
            Curves(1).Add(New PointF(Flow, CSng((BleedDP + StageDP(DischargeJct, MDot - MDotBleed, SpeedD)) * DPFactor)))
            Curves(2).Add(New PointF(Flow, CSng((BleedDP + StageDP(DischargeJct, MDot, SpeedD)) * DPFactor)))
        Next i

        Dim OpFlow As Single = If(FlowToMDot <> 0, CSng(MDotS / FlowToMDot), 0.0F)
        Dim OpBleedDP As Double = StageDP(SuctionJct, MDotS, SpeedS)
        Curves(3).Add(New PointF(OpFlow, CSng(OpBleedDP * DPFactor)))
        Curves(3).Add(New PointF(OpFlow, CSng((OpBleedDP + StageDP(DischargeJct, MDotD, SpeedD)) * DPFactor)))
        Return Curves
    End Function

End Module
