Imports System.Globalization
Imports System.Threading
Imports Xunit
Imports CodeBase

Public Class ModelFileTests

    ' A data line as the save code writes it (CDecimalWrite(ToSTR(x)), comma separated) reads
    ' back through the model-file field readers to the same values, in a comma-decimal culture.
    <Fact>
    Public Sub WrittenLineReadsBackEqualInAnyCulture()
        Dim Saved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim Elevation As Single = 123.456!, Diameter As Double = 0.1 / 3, Count As Integer = 7
            Dim Line As String = "Pipe 1" & "," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Elevation)) & "," &
                CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Diameter)) & "," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Count)) & ",feet"
            Assert.DoesNotContain(";", Line)
            Dim Pos As Integer = 1, Err As Integer
            Dim Name As String = "", Units As String = "", E As Single, D As Double, N As Integer
            ModelFileRead_Mod.GetStringData(Line, Pos, 0, Name, Err)
            ModelFileRead_Mod.GetSingleData(Line, Pos, 0, E, Err)
            ModelFileRead_Mod.GetDoubleData(Line, Pos, 0, D, Err)
            ModelFileRead_Mod.GetIntegerData(Line, Pos, 0, N, Err)
            ModelFileRead_Mod.GetStringData(Line, Pos, 0, Units, Err)
            Assert.Equal("Pipe 1", Name)
            Assert.Equal(Elevation, E)
            Assert.Equal(Diameter, D)
            Assert.Equal(Count, N)
            Assert.Equal("feet", Units)
            ' past the last field the reader says so and leaves the value alone
            ModelFileRead_Mod.GetSingleData(Line, Pos, 0, E, Err)
            Assert.Equal(1, Err)
            Assert.Equal(Elevation, E)
        Finally
            Thread.CurrentThread.CurrentCulture = Saved
        End Try
    End Sub

End Class
