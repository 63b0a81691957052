Option Strict Off
Option Explicit On

Friend Class GeneralComponent
End Class
