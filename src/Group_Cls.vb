Option Strict Off
Option Explicit On

Friend Class Group_Cls
End Class
