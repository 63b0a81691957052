Imports C1.Win.C1FlexGrid.Classic

Partial Module ComponentData

    ''' <summary>
    ''' Multiplies the numbers in columns FirstCol to LastCol of a window's data grid by a factor
    ''' the user enters (the multipliers of a curve against its independent variable, named by
    ''' XName).
    ''' </summary>
    Friend Sub SpecWindowMultiplierScale(ByVal Grid As C1FlexGridClassic, ByVal XName As String, ByVal FirstCol As Integer, ByVal LastCol As Integer)
        Dim Answer As String = InputBox("Scale factor for the multipliers (the " & XName & " values stay as they are):", "Scale Multipliers", "1")
        If Not IsNumeric(Answer) Then Exit Sub
        Dim Factor As Double = CDbl(Answer)
        For r As Integer = Math.Max(Grid.FixedRows, 0) To Grid.Rows - 1
            For c As Integer = FirstCol To Math.Min(LastCol, Grid.Cols - 1)
                If IsNumeric(Grid.TextMatrix(r, c)) Then Grid.TextMatrix(r, c) = ToSTR(CDbl(Grid.TextMatrix(r, c)) * Factor)
            Next
        Next
    End Sub

End Module
