Option Strict Off
Option Explicit On

Partial Friend Module DBCustom_Mod

    ''' <summary>
    ''' Gives the junctions JctIndeces(1 to NumJcts) (every junction of the component's type and
    ''' name with AllJcts) the data of custom component CompIdx, when they are of its type; the
    ''' library data is loaded for it and let go after. Nothing is asked or shown (Quiet).
    ''' </summary>
    Friend Sub UpdateCustomJcts(ByVal CompIdx As Integer, ByVal NumJcts As Integer, ByVal JctIndeces() As Integer, ByVal AllJcts As Boolean, ByVal Quiet As Boolean)
        If CompIdx < 1 OrElse CompIdx > NumCustomJcts OrElse CustomJctObj(CompIdx) Is Nothing Then Exit Sub
        Dim Comp As CustomJct = CustomJctObj(CompIdx)
        Dim ErrFlag As Integer
        Comp.SetUpCustomData(ErrFlag)
        If ErrFlag = 0 Then
            Dim Targets As New List(Of Integer)
            If AllJcts Then
                For j As Integer = 1 To MaxJctIndex
                    If String.Equals(JctObj(j).CustomName, Comp.CustomName, StringComparison.OrdinalIgnoreCase) Then Targets.Add(j)
                Next
            Else
                For i As Integer = 1 To Math.Min(NumJcts, UBound(JctIndeces))
                    Targets.Add(JctIndeces(i))
                Next
            End If
            For Each j As Integer In Targets
                If j >= 1 AndAlso j <= MaxJctIndex AndAlso JctObj(j).JctType = Comp.JctType Then
                    JctObj(j).SetInternalToCustomJct(Comp)
                    JctObj(j).CustomName = Comp.CustomName
                End If
            Next
        End If
        Comp.UnloadCustomData()
    End Sub

End Module
