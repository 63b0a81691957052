Option Strict Off
Option Explicit On

Friend Class AreaChange
End Class
