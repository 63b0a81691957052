Partial Friend Module Fluid_Mod

    ' The index (from 1) of the library solid named Name; 0 when there is none.
    Friend Function GetSolidsObjIndex(ByVal Name As String) As Integer
        If ComponentData.SolidsObj Is Nothing Then Return 0
        For i As Integer = 1 To ComponentData.SolidsObj.GetUpperBound(0)
            If ComponentData.SolidsObj(i) IsNot Nothing AndAlso String.Equals(ComponentData.SolidsObj(i).SolidName, Name, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

End Module
