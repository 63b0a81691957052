Option Strict Off
Option Explicit On

Friend Class Bend
End Class
