Option Strict Off
Option Explicit On

''' <summary>
''' A dead end: a closed pipe end. No flow passes, so it has no data of its own beyond the common
''' junction data and takes one pipe.
''' </summary>
Friend Class DeadEnd
    Inherits JunctionTypeBase

    Public Sub New()
        MyBase.New("Dead End", 1, 1)
    End Sub

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Return AddPropDef("One Connected Pipe", Parent.NumberOfPipes = 1)
    End Function

End Class
