' Stands in for the licence key library (the USB key and its licence parameters). No key is
' made and nothing is unlocked: the stand-in finds no key and refuses every check, so the
' program runs as its own code runs without a licence.

''' <summary>The kind of USB key; -1 when no key type is known.</summary>
Public Enum aftHASPKeyType
    aftHASPKeyNone = -1
End Enum

''' <summary>The licence key: never found, and every feature check refuses.</summary>
Public Class aftHASPKey
    Public ReadOnly Property KeyType As aftHASPKeyType = aftHASPKeyType.aftHASPKeyNone

    ''' <summary>Looks for the key; there is none.</summary>
    Public Function Login() As Boolean
        Return False
    End Function

    ''' <summary>Whether the key licenses a feature (the application or a module); always False.</summary>
    Public Function CheckFeature(featureId As Integer) As Boolean
        Return False
    End Function
End Class

''' <summary>Licence parameters read from the key.</summary>
Public Module LicenseParms
    ''' <summary>The demo options a licence can carry; NotDemo (0) is a full licence or none.</summary>
    Public Enum DemoTypeEnum
        NotDemo = 0
        demo1 = 1
        demo3 = 3
        demoChempak = 5
        demoChempakWOpt = 6
        ChempakLimited = 7
        ChempakLimitedCalc = 8
        modifiedDemo = 9
        modifiedFullDemo = 10
        demoTypeWithAnnotation = 11
    End Enum
End Module
