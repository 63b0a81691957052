Option Strict Off
Option Explicit On

Friend Class CAddLossMgr
End Class
