Option Strict Off
Option Explicit On

Friend Class Venturi
End Class
