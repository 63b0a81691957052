Option Strict Off
Option Explicit On

Friend Class Screen_Cls
End Class
