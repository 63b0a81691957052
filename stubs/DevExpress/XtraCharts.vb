' Stands in for DevExpress.XtraCharts (a chart control that draws its series, axes and titles with GDI+).
Namespace DevExpress.XtraCharts
    Public Enum DashStyle
        Empty = 0 : Solid = 1 : Dash = 2 : Dot = 3 : DashDot = 4 : DashDotDot = 5
    End Enum
    Public Enum ViewType
        Bar = 0 : Point = 1 : Line = 2 : SwiftPlot = 3 : ScatterLine = 4 : Spline = 5 : StepLine = 6 : Area = 7
    End Enum
    Public Enum MarkerKind
        Square = 0 : Diamond = 1 : Triangle = 2 : InvertedTriangle = 3 : Circle = 4 : Plus = 5 : Cross = 6 : Star = 7 : Pentagon = 8 : Hexagon = 9
    End Enum
    Public Class ChartControl
        Inherits Control
    End Class
    Public Class Title
    End Class
    Public Class ChartTitle
        Inherits Title
    End Class
    Public Class SeriesBase
    End Class
    Public Class Series
        Inherits SeriesBase
    End Class
    Public Class SeriesPoint
    End Class
    Public Class SeriesPointCollection
        Inherits List(Of SeriesPoint)
    End Class
    Public Class XYDiagram
    End Class
    Public Class XYDiagram2D
        Inherits XYDiagram
    End Class
    Public Class SwiftPlotDiagram
        Inherits XYDiagram2D
    End Class
    Public Class Axis2D
    End Class
    Public Class SwiftPlotDiagramSecondaryAxisY
        Inherits Axis2D
    End Class
    Public Class SecondaryAxesYCollection
        Inherits List(Of SwiftPlotDiagramSecondaryAxisY)
    End Class
    Public Class SeriesViewBase
    End Class
    Public Class LineSeriesView
        Inherits SeriesViewBase
    End Class
    Public Class SwiftPlotSeriesViewBase
        Inherits SeriesViewBase
    End Class
    Public Class SwiftPlotSeriesView
        Inherits SwiftPlotSeriesViewBase
    End Class
    Public Class AxisScaleChangedEventArgs
        Inherits EventArgs
    End Class
    Public Class CustomDrawSeriesEventArgs
        Inherits EventArgs
    End Class
    Public Class CustomPaintEventArgs
        Inherits EventArgs
    End Class
    Public Class ControlCoordinates
    End Class
    Public Class PaneAnchorPoint
    End Class
    Public Class AxisCoordinate
    End Class
End Namespace

Namespace DevExpress.XtraCharts.Designer
    Public Class ChartDesigner
    End Class
End Namespace
