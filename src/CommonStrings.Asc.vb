Partial Friend Module CommonStrings

    ' The character code of the first character of Text (0 for none).
    Friend Function AFTtoAsc(ByVal Text As String) As Integer
        If String.IsNullOrEmpty(Text) Then Return 0
        Return AscW(Text(0))
    End Function

End Module

Partial Friend Module CommonStrings

    ' An HTML table of the rows given (a string per cell), with the border and the table
    ' attributes given; Style is put on each cell when not empty.
    Friend Function ToHTMLTable(ByVal Rows As List(Of String()), ByVal Border As String, ByVal Attributes As String, ByVal Style As String) As String
        Dim b As New Text.StringBuilder
        b.Append("<table border=""").Append(Border).Append(""" ").Append(Attributes).Append(">")
        For Each Row As String() In Rows
            b.Append("<tr>")
            For Each Cell As String In Row
                b.Append(If(String.IsNullOrEmpty(Style), "<td>", "<td style=""" & Style & """>")).Append(Net.WebUtility.HtmlEncode(Cell)).Append("</td>")
            Next
            b.Append("</tr>")
        Next
        Return b.Append("</table>").ToString
    End Function

End Module

Partial Friend Module CommonStrings

    ''' <summary>The text inside a closing "(...)" part, e.g. "Time (12.5)" gives "12.5"; text without one comes back trimmed.</summary>
    Friend Function GetEndParentheticalString(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        Dim Trimmed As String = Text.Trim
        Dim OpenAt As Integer = Trimmed.LastIndexOf("("c)
        If Not Trimmed.EndsWith(")") OrElse OpenAt < 0 Then Return Trimmed
        Return Trimmed.Substring(OpenAt + 1, Trimmed.Length - OpenAt - 2).Trim
    End Function

End Module
