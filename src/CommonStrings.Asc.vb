Partial Friend Module CommonStrings

    ' The character code of the first character of Text (0 for none).
    Friend Function AFTtoAsc(ByVal Text As String) As Integer
        If String.IsNullOrEmpty(Text) Then Return 0
        Return AscW(Text(0))
    End Function

End Module
