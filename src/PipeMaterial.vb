Option Strict Off
Option Explicit On

Friend Class PipeMaterial
End Class
