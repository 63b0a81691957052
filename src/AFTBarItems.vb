Public Class AFTBarItem : End Class
Public Class AFTBarButtonItem : End Class
Public Class AFTBarSubItem : End Class
