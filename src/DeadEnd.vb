Option Strict Off
Option Explicit On

Friend Class DeadEnd
End Class
