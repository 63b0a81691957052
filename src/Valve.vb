Option Strict Off
Option Explicit On

Friend Class Valve
End Class
