Option Strict Off
Option Explicit On

Partial Public Class AS_ForcesUC

    ' Columns of the force pair grid the user's data is kept from (the stations between are
    ' worked out).
    Private Enum ForceGridCols
        Type = 1
        EndTag = 5
        EndLength = 7
        AmbientPressure = 8
        AmbientArea = 10
    End Enum

    ''' <summary>Text without the double quotes around it.</summary>
    Private Shared Function StripQuotes(ByVal Text As String) As String
        If Text IsNot Nothing AndAlso Text.Length >= 2 AndAlso Text.StartsWith("""") AndAlso Text.EndsWith("""") Then Return Text.Substring(1, Text.Length - 2)
        Return Text
    End Function

End Class
