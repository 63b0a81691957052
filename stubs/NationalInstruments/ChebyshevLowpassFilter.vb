' Stands in for National Instruments Measurement Studio's
' NationalInstruments.Analysis.Dsp.Filters.ChebyshevLowpassFilter: a Chebyshev type I low-pass
' IIR filter (analog prototype, prewarped bilinear transform, cascaded second-order sections)
' used by the pulsation frequency analysis. The state carries over from one FilterData call to
' the next, as a running filter does.
Imports System.Numerics

Namespace NationalInstruments.Analysis.Dsp.Filters

    Public Class ChebyshevLowpassFilter
        ' Each section: b0, b1, b2, a1, a2 (a0 = 1), and its two state values.
        Private ReadOnly _sections As New List(Of Double())
        Private ReadOnly _state As New List(Of Double())

        Public Sub New(order As Integer, samplingFrequency As Double, cutoffFrequency As Double, ripple As Double)
            If order < 1 Then Throw New ArgumentOutOfRangeException(NameOf(order))
            If samplingFrequency <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(samplingFrequency))
            If cutoffFrequency <= 0 OrElse cutoffFrequency >= samplingFrequency / 2 Then Throw New ArgumentOutOfRangeException(NameOf(cutoffFrequency))
            If ripple <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(ripple))

            Dim eps = Math.Sqrt(Math.Pow(10, ripple / 10) - 1)
            Dim mu = Asinh(1 / eps) / order
            Dim k2 = 2 * samplingFrequency
            Dim wc = k2 * Math.Tan(Math.PI * cutoffFrequency / samplingFrequency)

            For k = 1 To order \ 2
                Dim theta = (2 * k - 1) * Math.PI / (2 * order)
                Dim s = wc * New Complex(-Math.Sinh(mu) * Math.Sin(theta), Math.Cosh(mu) * Math.Cos(theta))
                Dim z = (k2 + s) / (k2 - s)
                Dim a1 = -2 * z.Real, a2 = z.Magnitude * z.Magnitude
                Dim g = (1 + a1 + a2) / 4
                AddSection(g, 2 * g, g, a1, a2)
            Next
            If order Mod 2 = 1 Then
                Dim s = -wc * Math.Sinh(mu)
                Dim zr = (k2 + s) / (k2 - s)
                Dim g = (1 - zr) / 2
                AddSection(g, g, 0, -zr, 0)
            Else
                ' An even order starts its pass band at the bottom of the ripple.
                Dim dcGain = 1 / Math.Sqrt(1 + eps * eps)
                For i = 0 To 2
                    _sections(0)(i) *= dcGain
                Next
            End If
        End Sub

        Private Sub AddSection(b0 As Double, b1 As Double, b2 As Double, a1 As Double, a2 As Double)
            _sections.Add({b0, b1, b2, a1, a2})
            _state.Add(New Double(1) {})
        End Sub

        Private Shared Function Asinh(x As Double) As Double
            Return Math.Log(x + Math.Sqrt(x * x + 1))
        End Function

        Public Function FilterData(data As Double()) As Double()
            Dim result(data.Length - 1) As Double
            For n = 0 To data.Length - 1
                Dim x = data(n)
                For i = 0 To _sections.Count - 1
                    Dim c = _sections(i), w = _state(i)
                    Dim y = c(0) * x + w(0)
                    w(0) = c(1) * x - c(3) * y + w(1)
                    w(1) = c(2) * x - c(4) * y
                    x = y
                Next
                result(n) = x
            Next
            Return result
        End Function

    End Class

End Namespace
