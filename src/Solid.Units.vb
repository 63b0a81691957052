Option Strict Off
Option Explicit On

' A property's units under the name the curve fit window writes them by.
Partial Friend Class Solid

    ''' <summary>The units of one property (ParticlePropertyEnum), as PropertyUnits.</summary>
    Friend Property Units(ByVal PropertyType As Integer) As String
        Get
            Return PropertyUnits(PropertyType)
        End Get
        Set(ByVal Value As String)
            PropertyUnits(PropertyType) = Value
        End Set
    End Property

End Class
