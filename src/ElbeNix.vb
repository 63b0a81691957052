Option Strict Off
Option Explicit On

Friend Class ElbeNix
End Class
