Option Strict Off
Option Explicit On

Friend Class Branch
End Class
