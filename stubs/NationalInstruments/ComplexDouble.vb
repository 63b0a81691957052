' Stands in for National Instruments Measurement Studio's NationalInstruments.ComplexDouble:
' the complex value the pulsation frequency analysis reads back from its FFTs.
Namespace NationalInstruments

    ''' <summary>
    ''' Holds a complex value and uses System.Numerics.Complex for its magnitude and division;
    ''' unlike Measurement Studio's ComplexDouble, this stub has no arithmetic operator other than
    ''' division.
    ''' </summary>
    Public Structure ComplexDouble
        Public Property Real As Double
        Public Property Imaginary As Double

        Public Sub New(real As Double, imaginary As Double)
            Me.Real = real
            Me.Imaginary = imaginary
        End Sub

        Public ReadOnly Property Magnitude As Double
            Get
                Return ToComplex().Magnitude
            End Get
        End Property

        ''' <summary>Pairs the real and imaginary arrays element by element.</summary>
        Public Shared Function ComposeArray(realParts As Double(), imaginaryParts As Double()) As ComplexDouble()
            Dim result(realParts.Length - 1) As ComplexDouble
            For i = 0 To result.Length - 1
                result(i) = New ComplexDouble(realParts(i), imaginaryParts(i))
            Next
            Return result
        End Function

        Friend Function ToComplex() As System.Numerics.Complex
            Return New System.Numerics.Complex(Real, Imaginary)
        End Function

        Friend Shared Function FromComplex(c As System.Numerics.Complex) As ComplexDouble
            Return New ComplexDouble(c.Real, c.Imaginary)
        End Function

        Public Shared Operator /(a As ComplexDouble, b As ComplexDouble) As ComplexDouble
            Return FromComplex(a.ToComplex() / b.ToComplex())
        End Operator

        Public Overrides Function ToString() As String
            Return Real & If(Imaginary < 0, " - ", " + ") & Math.Abs(Imaginary) & "i"
        End Function
    End Structure

End Namespace
