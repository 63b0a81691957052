Option Strict Off
Option Explicit On

Friend Class Orifice
End Class
