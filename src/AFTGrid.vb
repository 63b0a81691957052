Public Class AFTGrid : Inherits C1.Win.C1FlexGrid.Classic.C1FlexGridClassic : End Class
