Partial Friend Module Common_Mod

    ' The product name of a program number (appNumbers), as file messages show it.
    Friend Function GetAppNameFromNumber(ByVal AppNumber As Integer) As String
        For Each Name As String In [Enum].GetNames(GetType(appNumbers))
            If Name = "appNumberCurrent" OrElse Name = "appNumberNone" Then Continue For
            If CInt([Enum].Parse(GetType(appNumbers), Name)) = AppNumber Then Return Name.Substring("appNumber".Length)
        Next
        Return "Unknown"
    End Function

    ' Adds an empty line to a list of output lines unless it is empty or ends with one, so the
    ' next group of lines stands apart.
    Friend Sub AddBlankLineIfNeeded(ByVal List As Object)
        If List.Items.Count > 0 AndAlso CStr(List.Items(List.Items.Count - 1).ToString).Trim <> "" Then List.Items.Add("")
    End Sub

End Module
