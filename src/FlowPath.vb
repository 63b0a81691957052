Option Strict Off
Option Explicit On

Friend Class FlowPath
End Class
