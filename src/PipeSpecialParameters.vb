Option Strict Off
Option Explicit On

Friend Class PipeSpecialParameters
End Class
