Public Class AFTTab : Inherits DevExpress.XtraTab.XtraTabControl : End Class
Public Class AFTTabPage : Inherits DevExpress.XtraTab.XtraTabPage : End Class
