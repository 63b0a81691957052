Option Strict Off
Option Explicit On

Friend Class PipeFittingLoss
End Class
