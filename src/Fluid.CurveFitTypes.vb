Option Strict Off
Option Explicit On

' Fluid: the curve fit type numbers and record versions its property data is read and written by.
Partial Friend Class Fluid

    ' Curve fit types of a property. -3 and -7 are the polynomials stored as a count and the
    ' constants; a stored 0 means the default.
    Friend Enum CurveFitEnum
        tbFit = -3
        CpFit = -7
        aeFit = -4
        vpFit = -5
    End Enum
    Private Const eDefaultCurveFit As Integer = CurveFitEnum.tbFit
    Private Const eCurveFitEquation As Integer = -10
    Private Const vaporpointer As Integer = -11
    Private Const eQuadraticCtoType As Integer = -12
    Private Const eCTransformType As Integer = -13
    Private Const eConstantType As Integer = -14
    Private Const eLnKBTransformEquation As Integer = -15
    Private Const eNinthPolynomial As Integer = -9
    ' Constants an equation fit is replaced by (a fourth order polynomial).
    Private Const eCurveFitMaximumConstants As Integer = 5

    ' Record versions (FluidVersion) from which the pressure point and the solid data are written.
    Private Const UniformModelInputData As Integer = 7
    Private Const BeginSolidDataVersion As Integer = 8

End Class
