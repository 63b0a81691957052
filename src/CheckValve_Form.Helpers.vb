Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts

Partial Friend Class CheckValve_Form

    ''' <summary>
    ''' Headers of the loss multiplier grid: the pipe diameter, the multiplier of the loss
    ''' (LossName; a plain loss multiplier without WithLoss) and, for a Cv loss, the FL and xT
    ''' multipliers. Enable lets the user edit it.
    ''' </summary>
    Private Sub SpecWindowLoadMultiplierHeaders(ByVal Form As CheckValve_Form, ByVal WithLoss As Boolean, Optional ByVal LossName As String = "", Optional ByVal Enable As Boolean = True, Optional ByVal WithFL As Boolean = False, Optional ByVal WithXt As Boolean = False, Optional ByVal ColWidthChars As Integer = 0)
        With Form.GRD_LossMultiplier
            .Cols = 3 + If(WithFL, 1, 0) + If(WithXt, 1, 0)
            .set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
            .set_TextMatrix(0, 1, "Pipe" & vbCrLf & "Diameter")
            .set_TextMatrix(0, 2, If(WithLoss And LossName <> "", LossName, "Loss") & vbCrLf & "Multiplier")
            If WithFL Then .set_TextMatrix(0, 3, "FL" & vbCrLf & "Multiplier")
            If WithXt Then .set_TextMatrix(0, .Cols - 1, "xT" & vbCrLf & "Multiplier")
            If ColWidthChars > 0 Then
                For c As Integer = 1 To .Cols - 1
                    .set_ColWidth(c, ColWidthChars * 120)
                Next
            End If
            .Enabled = Enable
        End With
    End Sub

    ''' <summary>The valve inner diameter taken as that of the upstream (first) connected pipe.</summary>
    Private Sub GetNominalID(ByVal Form As CheckValve_Form)
        If Form.FormJctObj.NumberOfPipes < 1 Then Exit Sub
        Dim PipeIndex As Integer = PipeIndexFromTag(Math.Abs(Form.FormJctObj.PipeNumber(1)))
        If PipeIndex <= 0 Then Exit Sub
        With PipeObj(PipeIndex)
            If Change_ComboBox_ListIndex(Form.CMB_IDUnits, .IDUnits, False, False, False) Then Form.TXT_ID.Text = ToSTR(.ID)
        End With
    End Sub

    ''' <summary>
    ''' Draws the dynamic performance curves of the check valve types (maximum reverse velocity
    ''' against deceleration, non-dimensional or in ft/s and ft/s2), or the user's data, on
    ''' GRA_DynPerformance; each series is kept in SeriesList under its list name, its label in
    ''' its Tag.
    ''' </summary>
    Private Sub GRA_DynPerformanceLoad(ByVal Dimensional As Boolean)
        Dim DataType As checkvalvePerformanceDataType = If(Dimensional, checkvalvePerformanceDataType.Dimensional, checkvalvePerformanceDataType.NonDimensional)
        GRA_DynPerformance.Series.Clear()
        GRA_DynPerformance.AnnotationRepository.Clear()
        SeriesList.Clear()
        If OPT_PerfData_User.Checked Then
            Dim Raw As RawDataSet = FormJctObj.JCheckValve.DecelUserRawData
            If Raw Is Nothing OrElse Raw.NumDataPoints = 0 Then Exit Sub
            Dim X(Raw.NumDataPoints - 1) As Single, Y(Raw.NumDataPoints - 1) As Single
            For i As Integer = 1 To Raw.NumDataPoints
                X(i - 1) = Raw.XValue(i) : Y(i - 1) = Raw.YValue(i)
            Next
            AddDynPerformanceSeries("User Defined", X, Y, Color.Red)
        Else
            For Valve As Integer = 0 To 12
                If Valve = 12 And Not Dimensional Then Continue For
                Dim ValveType As checkvalvedynperfDataSource = Valve
                Dim X As New List(Of Single), Y As New List(Of Single)
                For Step1 As Integer = 0 To 200
                    Dim Decel As Double = Step1 * If(Dimensional, 0.5, 0.01)
                    If Not DecelerationInValidRange(DataType, ValveType, Decel) Then Exit For
                    X.Add(CSng(Decel)) : Y.Add(Math.Abs(GetCheckValveMaxClosingVelocity(DataType, ValveType, CSng(Decel))))
                Next
                If X.Count > 1 Then AddDynPerformanceSeries(GetCheckValveDynamicPerformanceText(Valve, Dimensional, False), X.ToArray, Y.ToArray, GRA_DynPerformanceColors(Valve Mod GRA_DynPerformanceColors.Length))
            Next
        End If
        CMB_DynPerformance_SelectedIndexChanged(CMB_DynPerformance, EventArgs.Empty)
    End Sub

    Private Shared ReadOnly GRA_DynPerformanceColors() As Color = {Color.RoyalBlue, Color.Firebrick, Color.ForestGreen, Color.DarkOrange, Color.Purple, Color.Teal, Color.Goldenrod, Color.DeepPink, Color.SaddleBrown, Color.SlateGray}

    Private Sub AddDynPerformanceSeries(ByVal Name As String, ByVal X() As Single, ByVal Y() As Single, ByVal LineColor As Color)
        If SeriesList.ContainsKey(Name) Then Exit Sub
        Dim Data As New DataSeries(New PointF(X(X.Length - 1), Y(Y.Length - 1)), Name, LineColor, DashStyle.Solid, X, Y)
        Dim Curve As New Series(Name, ViewType.Line)
        For i As Integer = 0 To X.Length - 1
            Curve.Points.Add(New SeriesPoint(X(i), Y(i)))
        Next
        DirectCast(Curve.View, LineSeriesView).Color = LineColor
        Curve.Tag = Curve.Points(X.Length - 1).Annotations.AddTextAnnotation(Name, Name)
        GRA_DynPerformance.Series.Add(Curve)
        Data.Series = Curve
        SeriesList.Add(Name, Data)
    End Sub

End Class
