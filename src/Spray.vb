Option Strict Off
Option Explicit On

Friend Class Spray
End Class
