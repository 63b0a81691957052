Option Strict Off
Option Explicit On

Friend Class GroupManager
End Class
