Option Strict Off
Option Explicit On

Friend Class Loop_Cls
End Class
