' Stands in for National Instruments Measurement Studio's NationalInstruments.Analysis.Dsp.Transforms:
' the unscaled forward FFT, handed on to MathNet.Numerics.
Imports MathNet.Numerics.IntegralTransforms

Namespace NationalInstruments.Analysis.Dsp

    Public NotInheritable Class Transforms
        Private Sub New()
        End Sub

        ''' <summary>Forward FFT of any length, in place, with no scaling (X(k) = sum x(n) e^(-2 pi i k n / N)).</summary>
        Public Shared Function Fft(data As ComplexDouble()) As ComplexDouble()
            Dim work = Array.ConvertAll(data, Function(c) c.ToComplex())
            Fourier.Forward(work, FourierOptions.Matlab)
            For i = 0 To data.Length - 1
                data(i) = ComplexDouble.FromComplex(work(i))
            Next
            Return data
        End Function
    End Class

End Namespace
