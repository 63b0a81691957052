Option Strict Off
Option Explicit On

' The junction types and elbow loss kinds read through "CommonEnumerations.". A class, so its
' enums do not clash with ComponentData's and GlobalDeclarations' own.
Friend NotInheritable Class CommonEnumerations

    ' Junction type numbers as ComponentData.JunctionType keeps them
    Friend Enum JunctionType
        Elbow = 6
        Valve = 8
    End Enum

    ' A bend's ElbowType: 0 loss from the table, 3 user loss value, 5 equivalent length
    Friend Enum ElbowType
        FromTable = 0
        EquivLength = 5
    End Enum

End Class
