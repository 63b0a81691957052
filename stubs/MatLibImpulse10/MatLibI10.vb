' Stands in for MatLibImpulse10 (MatLibI10), a compiled MATLAB library: a plain stand-in with the
' one member the program calls.
Namespace MatLibImpulse10

    Public Class MatLibI10
        ''' <summary>
        ''' The cell of the icon colour matrix the workspace colour is divided by. Every cell is 1,
        ''' so each icon keeps the colour the workspace preferences give it.
        ''' </summary>
        Public Function MatrixInfo(index As Integer) As Double
            Return 1.0
        End Function
    End Class

End Namespace
