Option Strict Off
Option Explicit On

Friend Class CustomJct
End Class
