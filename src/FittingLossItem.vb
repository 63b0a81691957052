Option Strict Off
Option Explicit On

Friend Class FittingLossItem
End Class
