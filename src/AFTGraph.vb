Public Class AFTGraph : Inherits DevExpress.XtraCharts.ChartControl : End Class
