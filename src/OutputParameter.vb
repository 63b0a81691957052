Option Strict Off
Option Explicit On

Friend Class OutputParameter
End Class
