Option Strict Off
Option Explicit On

Imports System.Drawing
Imports DevExpress.XtraCharts

Namespace Graph

    ''' <summary>
    ''' The operating regions of the pumps on a pump-vs-system graph: the preferred (POR, from
    ''' PORLower to PORUpper percent of the best efficiency flow) and the allowable (AOR, the low and
    ''' high flows of the pump configuration at full and at minimum speed). Each pump curve drawn
    ''' (AddPump, then ProcessPoints as its points are made) gets the part of the curve inside each
    ''' region as a series of its own (FinalizeSeries).
    ''' </summary>
    Friend Class AORPORProcessor

        Friend Enum PumpSpeedEnum
            None = 0        ' the pump's own (solved) speed
            FullSpeed = 1
            MinSpeed = 2
        End Enum

        Private Class PumpCurve
            Friend JctIndex As Integer
            Friend Speed As PumpSpeedEnum
            Friend Corrected As Boolean
            Friend PORLow As Single = -1, PORHigh As Single = -1   ' flows in the graph's units
            Friend AORLow As Single = -1, AORHigh As Single = -1
            Friend Flows As New List(Of Single), Heads As New List(Of Single)
        End Class

        Private Curves As New List(Of PumpCurve)

        Private Function Find(ByVal JctIndex As Integer, ByVal Speed As PumpSpeedEnum, ByVal Corrected As Boolean) As PumpCurve
            Return Curves.Find(Function(c) c.JctIndex = JctIndex AndAlso c.Speed = Speed AndAlso c.Corrected = Corrected)
        End Function

        ''' <summary>Starts a pump curve and works out its region flows in FlowUnits.</summary>
        Friend Sub AddPump(ByVal JctIndex As Integer, ByVal Speed As PumpSpeedEnum, ByVal Corrected As Boolean, ByVal FlowUnits As String, ByVal FlowType As Integer, ByVal SpeedFactor As Single)
            Dim Curve As PumpCurve = Find(JctIndex, Speed, Corrected)
            If Curve Is Nothing Then
                Curve = New PumpCurve With {.JctIndex = JctIndex, .Speed = Speed, .Corrected = Corrected}
                Curves.Add(Curve)
            End If
            Curve.Flows.Clear() : Curve.Heads.Clear()
            Try
                With JctObj(JctIndex).JPump
                    If .CurrentConfig <= 0 Then Exit Sub
                    Dim Config = .PumpConfig(.CurrentConfig)
                    Dim MassFlow As Boolean = IsUnitsInFamily(5, FlowUnits)
                    Dim Family As Integer = If(MassFlow, 5, 4)
                    ' best efficiency flow (ft3/sec) in the graph's units
                    Dim BEP As Single = .GetBEP(Speed)
                    If BEP > 0 Then
                        If MassFlow Then
                            BEP = BEP * .getDensity(0) * GetConversionFactor(5, "lbm/sec", FlowUnits)
                        Else
                            BEP = BEP * GetConversionFactor(4, "ft3/sec", FlowUnits)
                        End If
                        If Config.PORLower > 0 Then Curve.PORLow = BEP * Config.PORLower / 100
                        If Config.PORUpper > 0 Then Curve.PORHigh = BEP * Config.PORUpper / 100
                    End If
                    If UnitsExist(Config.AORFlowUnits) AndAlso IsUnitsInFamily(Family, Config.AORFlowUnits) Then
                        Dim Factor As Single = GetConversionFactor(Family, Config.AORFlowUnits, FlowUnits)
                        Dim Low As Single = Config.AORLowFlowFullSpeed, High As Single = Config.AORHighFlowFullSpeed
                        If Speed = PumpSpeedEnum.MinSpeed AndAlso Config.AORLowFlowMinSpeed > 0 Then Low = Config.AORLowFlowMinSpeed
                        If Speed = PumpSpeedEnum.MinSpeed AndAlso Config.AORHighFlowMinSpeed > 0 Then High = Config.AORHighFlowMinSpeed
                        ' at another speed the full speed flows scale with the speed (affinity)
                        If Speed = PumpSpeedEnum.None Then Low *= SpeedFactor : High *= SpeedFactor
                        If Low > 0 Then Curve.AORLow = Low * Factor
                        If High > 0 Then Curve.AORHigh = High * Factor
                    End If
                End With
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>The curve's points so far (the caller passes the whole list after each point).</summary>
        Friend Sub ProcessPoints(ByVal JctIndex As Integer, ByVal Flows As List(Of Single), ByVal Heads As List(Of Single), ByVal Speed As PumpSpeedEnum, ByVal Corrected As Boolean)
            Dim Curve As PumpCurve = Find(JctIndex, Speed, Corrected)
            If Curve Is Nothing Then Exit Sub
            Curve.Flows = New List(Of Single)(Flows)
            Curve.Heads = New List(Of Single)(Heads)
        End Sub

        ''' <summary>The curve is complete; its points are put in order of flow.</summary>
        Friend Sub FinalizePoints(ByVal JctIndex As Integer, ByVal Speed As PumpSpeedEnum, ByVal Corrected As Boolean)
            For Each Curve As PumpCurve In Curves.FindAll(Function(c) c.JctIndex = JctIndex AndAlso c.Speed = Speed)
                Dim Order As List(Of Integer) = Enumerable.Range(0, Math.Min(Curve.Flows.Count, Curve.Heads.Count)).OrderBy(Function(i) Curve.Flows(i)).ToList
                Curve.Flows = Order.ConvertAll(Function(i) Curve.Flows(i))
                Curve.Heads = Order.ConvertAll(Function(i) Curve.Heads(i))
            Next
        End Sub

        ''' <summary>The POR and AOR parts of the curves of the pumps whose curve set shows them.</summary>
        Friend Function FinalizeSeries(ByVal SetsByTag As Dictionary(Of Integer, AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet)) As List(Of Series)
            Dim Answer As New List(Of Series)
            For Each Curve As PumpCurve In Curves
                If Curve.Flows.Count < 2 Then Continue For
                Dim Tag As Integer = JctObj(Curve.JctIndex).Number
                Dim ShowSet As AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet = Nothing
                If SetsByTag IsNot Nothing AndAlso Not SetsByTag.TryGetValue(Tag, ShowSet) Then Continue For
                Dim Label As String = "J" & Tag.ToString & If(Curve.Speed = PumpSpeedEnum.MinSpeed, " Min", "") & If(Curve.Corrected, " Corrected", "")
                If ShowSet Is Nothing OrElse ShowSet.ShowPOR Then AddRegion(Answer, Curve, Curve.PORLow, Curve.PORHigh, "POR (" & Label & ")", Color.Green)
                If ShowSet Is Nothing OrElse ShowSet.ShowAOR Then AddRegion(Answer, Curve, Curve.AORLow, Curve.AORHigh, "AOR (" & Label & ")", Color.Orange)
            Next
            Return Answer
        End Function

        ''' <summary>The part of the curve from flow Low to High (either unset: the curve's end) as a thick line.</summary>
        Private Shared Sub AddRegion(ByVal Answer As List(Of Series), ByVal Curve As PumpCurve, ByVal Low As Single, ByVal High As Single, ByVal Name As String, ByVal LineColor As Color)
            If Low <= 0 AndAlso High <= 0 Then Exit Sub
            Dim First As Single = Curve.Flows(0), Last As Single = Curve.Flows(Curve.Flows.Count - 1)
            If Low <= 0 OrElse Low < First Then Low = First
            If High <= 0 OrElse High > Last Then High = Last
            If High <= Low Then Exit Sub
            Dim Region As New Series(Name, ViewType.Line)
            Region.View.Color = LineColor
            Region.View.LineStyle.Thickness = 4
            Region.Points.AddPoint(Low, HeadAt(Curve, Low))
            For i As Integer = 0 To Curve.Flows.Count - 1
                If Curve.Flows(i) > Low AndAlso Curve.Flows(i) < High Then Region.Points.AddPoint(Curve.Flows(i), Curve.Heads(i))
            Next
            Region.Points.AddPoint(High, HeadAt(Curve, High))
            Answer.Add(Region)
        End Sub

        Private Shared Function HeadAt(ByVal Curve As PumpCurve, ByVal Flow As Single) As Double
            For i As Integer = 1 To Curve.Flows.Count - 1
                If Flow <= Curve.Flows(i) Then
                    Dim dq As Single = Curve.Flows(i) - Curve.Flows(i - 1)
                    If dq = 0 Then Return Curve.Heads(i)
                    Return Curve.Heads(i - 1) + (Curve.Heads(i) - Curve.Heads(i - 1)) * (Flow - Curve.Flows(i - 1)) / dq
                End If
            Next
            Return Curve.Heads(Curve.Heads.Count - 1)
        End Function

    End Class

    ''' <summary>The data of every graph of a graph window, kept after the window closes (for the Excel export).</summary>
    Friend Class GraphExports
        Inherits List(Of GraphExport)
        Friend Name As String

        Friend Sub New(ByVal GraphName As String, ByVal GraphWindow As Graph_UC)
            Name = GraphName
            For Each OneGraph As Graph_UC In GraphWindow.GetGraphs()
                Add(New GraphExport(OneGraph))
            Next
        End Sub
    End Class

    ''' <summary>One graph: its X and Y parameters and units and its series.</summary>
    Friend Class GraphExport
        Friend ParameterX As String = "", ParameterY As String = "", UnitsX As String = "", UnitsY As String = ""
        Friend Series As New List(Of GraphExportSeries)

        Friend Sub New(ByVal OneGraph As Graph_UC)
            With OneGraph
                ParameterX = .GraphTitleGetParm(.GraphAxisX.Title.Tag) : UnitsX = .GraphTitleGetUnits(.GraphAxisX.Title.Tag)
                ParameterY = .GraphTitleGetParm(.GraphAxisY.Title.Tag) : UnitsY = .GraphTitleGetUnits(.GraphAxisY.Title.Tag)
                For Each ChartSeries As DevExpress.XtraCharts.Series In .GRA_Data.Series
                    Series.Add(New GraphExportSeries(ChartSeries) With {.ParameterY = ParameterY, .UnitsY = UnitsY})
                Next
            End With
        End Sub
    End Class

    ''' <summary>One series: its legend, its Y parameter and units, and its points (X, Y) by point number.</summary>
    Friend Class GraphExportSeries
        Inherits SortedDictionary(Of Integer, PointF)
        Friend Legend As String
        Friend ParameterY As String = "", UnitsY As String = ""

        Friend Sub New(ByVal ChartSeries As DevExpress.XtraCharts.Series)
            Legend = If(ChartSeries.LegendText <> "", ChartSeries.LegendText, ChartSeries.Name)
            For i As Integer = 0 To ChartSeries.Points.Count - 1
                With ChartSeries.Points(i)
                    If .IsEmpty OrElse .Values Is Nothing OrElse .Values.Length = 0 Then Continue For
                    Add(i, New PointF(CSng(.NumericalArgument), CSng(.Values(0))))
                End With
            Next
        End Sub

        Friend Function GetSeriesValues() As SortedDictionary(Of Integer, PointF)
            Return New SortedDictionary(Of Integer, PointF)(Me)
        End Function
    End Class

End Namespace
