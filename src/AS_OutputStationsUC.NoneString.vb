Option Strict Off
Option Explicit On

Partial Public Class AS_OutputStationsUC
    ' The station cells' entry for no station (first item of their combo list).
    Private Const NoneString As String = "None"
End Class
