Partial Friend Class Workspace_Form

    ''' <summary>
    ''' The value of a shapefile field for a pipe or junction being imported, as the type named
    ''' ("String" or "Single"); Result stays Nothing when the field is empty or not a number, so
    ''' the object keeps its default. The shape and object kinds name the record for callers.
    ''' </summary>
    Private Sub ConvertDataFromShapefile(ByVal FieldName As String, ByRef Result As Object, ByVal FieldData As Object, ByVal TypeName As String,
                                         ByVal ShapeIndex As Integer, ByVal ShapeObjectType As Object, ByVal JunctionObjectType As Object)
        Result = Nothing
        Dim Text As String = If(FieldData Is Nothing, "", FieldData.ToString.Trim)
        If Text = "" Then Exit Sub
        Select Case TypeName
            Case "Single"
                Dim Value As Double
                If Double.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Value) Then Result = CSng(Value)
            Case Else
                Result = Text
        End Select
    End Sub

End Class
