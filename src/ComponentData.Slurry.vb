Option Strict Off
Option Explicit On

Partial Module ComponentData
    Partial Public Structure SystemProperties
        ' The nomograph critical velocity's factor, Vc = f1(d) (D (S - 1))^0.5 in SI units.
        Friend ReadOnly Property VelCri_CkFactor As DurandFactor
            Get
                Return DurandFactor.Nomograph
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Durand's factor F_L times (2 g)^0.5 against the particle size in micrometres: F_L read from
    ''' Durand's curve for uniform sands (0.6 at 50, 0.8 at 100, 1.05 at 200, 1.3 at 500, 1.35 from
    ''' 1000 micrometres on), straight between the points on the log of the size.
    ''' </summary>
    Friend Class DurandFactor
        Friend Shared ReadOnly Nomograph As New DurandFactor
        Private Shared ReadOnly Sizes() As Double = {50, 100, 200, 500, 1000}, FL() As Double = {0.6, 0.8, 1.05, 1.3, 1.35}
        Friend Function f1(ByVal Size_um As Double) As Double
            Dim F As Double = FL(FL.Length - 1)
            If Size_um <= Sizes(0) Then
                F = FL(0)
            Else
                For i As Integer = 1 To Sizes.Length - 1
                    If Size_um <= Sizes(i) Then F = CommonNumbers.Interpolate_Y(Math.Log(Size_um), Math.Log(Sizes(i - 1)), Math.Log(Sizes(i)), FL(i - 1), FL(i)) : Exit For
                Next
            End If
            Return F * Math.Sqrt(2 * 9.81)
        End Function
    End Class
End Module
