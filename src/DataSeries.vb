''' <summary>
''' Holds the settings for one chart line: X and Y value arrays, legend text, color, dash style and
''' a location, all set by the constructor. The Series property is not set here and keeps its
''' default until assigned.
''' </summary>
Class DataSeries
    Friend Property Xvalues As Single()
    Friend Property YValues As Single()
    Friend Property SeriesLegend As String
    Friend Property Location As PointF = New PointF(0, 0)
    Friend Property SeriesLineColor As Color
    Friend Property SeriesLineDashStyle As DevExpress.XtraCharts.DashStyle
    Friend Property Series As DevExpress.XtraCharts.Series

    Public Sub New(ByVal ChartLocation As PointF, ByVal Legend As String, ByVal linecolor As Color, ByVal LineStyle As DevExpress.XtraCharts.DashStyle, ByVal Xvals() As Single, ByVal YVals As Single())
        Xvalues = Xvals
        YValues = YVals
        SeriesLegend = Legend
        SeriesLineColor = linecolor
        SeriesLineDashStyle = LineStyle
        Location = ChartLocation
    End Sub


End Class
