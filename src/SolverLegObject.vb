Option Strict Off
Option Explicit On

Friend Class SolverLegObject
End Class
