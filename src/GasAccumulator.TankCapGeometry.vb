Option Strict Off
Option Explicit On

' The tank end caps of the gas accumulator: a torispherical head of crown radius fd·D and
' knuckle radius fk·D (a hemisphere has fd 0.5 and no knuckle; a 2:1 semi-elliptical head is
' taken as its usual torispherical equal, 0.9 and 0.17).
Partial Friend Class GasAccumulator

    Friend Structure CapGeometry
        Friend fd As Double, fk As Double
        'depth of the crown (alpha1) and of the whole head (alpha2), per diameter
        Friend alpha1 As Double, alpha2 As Double
        'volume of one head per diameter cubed
        Friend diskVolumeConstant As Double
    End Structure

    Friend Shared ReadOnly TankCapGeometries As CapGeometry() = {
        New CapGeometry, New CapGeometry, Cap(0.9, 0.17), Cap(0.5, 0), Cap(1.0, 0.06), Cap(0.8, 0.1), Cap(0.8, 0.06)}

    Private Shared Function Cap(ByVal fd As Double, ByVal fk As Double) As CapGeometry
        Dim G As New CapGeometry With {.fd = fd, .fk = fk}
        Dim SinT As Double = (0.5 - fk) / (fd - fk)
        G.alpha1 = fd * (1 - Math.Sqrt(1 - SinT * SinT))
        G.alpha2 = fd - Math.Sqrt((fd - fk) ^ 2 - (0.5 - fk) ^ 2)
        'the crown's spherical cap, then the knuckle's ring from alpha1 to alpha2
        Dim y As Double = G.alpha1 - G.alpha2
        G.diskVolumeConstant = Math.PI * (fd * G.alpha1 ^ 2 - G.alpha1 ^ 3 / 3) +
            Math.PI * (((0.5 - fk) ^ 2 + fk ^ 2) * (G.alpha2 - G.alpha1) + y ^ 3 / 3 +
            (0.5 - fk) * (-y * Math.Sqrt(Math.Max(fk * fk - y * y, 0)) - If(fk = 0, 0, fk * fk * Math.Asin(y / fk))))
        Return G
    End Function

    'The accumulator's flow out, as the Output window has it
    Friend Enum eJctOutputVars
        MassFlowRate = JctOutputParameters.OUT_JCT_MASS_FLOW
    End Enum
    Friend Enum eOrientation
        AlongFlow = PrimaryWindowEnum.OutputWindow
    End Enum

    Private Sub ErrorCheck(ByVal Location As String)
        HandleError(True, "GasAccumulator." & Location)
    End Sub

End Class
