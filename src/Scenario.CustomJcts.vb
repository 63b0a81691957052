Partial Friend Class Scenario

    ' After the scenario's database connections are read, the junctions that name a library
    ' component take that component's data again from the libraries now connected.
    Private Sub RebuildIndexes()
        For CompIdx As Integer = 1 To NumCustomJcts
            UpdateCustomJcts(CompIdx, 0, Nothing, True, True)
        Next
    End Sub

    ' Checks that every library component the junctions name ("None" names none) is in a connected library; the user
    ' is told of those that are not and the junctions keep their own data. Returns 0 to go on
    ' loading the scenario.
    Private Function CheckCustomJctDBData() As Integer
        Dim Missing As New List(Of String)
        For j As Integer = 1 To MaxJctIndex
            Dim Name As String = JctObj(j).CustomName
            If Not EmptyString(Name) AndAlso Name <> "None" AndAlso GetCustomCompIndex(Name) = 0 AndAlso Not Missing.Contains(Name) Then Missing.Add(Name)
        Next
        If Missing.Count > 0 AndAlso Not BatchMode Then
            ShowMessage("These library components are not in a connected library; the junctions keep their own data:" & vbCrLf & String.Join(vbCrLf, Missing),
                        MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, , MessageBoxDefaultButton.Button1, Nothing, 0)
        End If
        Return 0
    End Function

End Class
