Option Strict Off
Option Explicit On

''' <summary>
''' The model's bookmarks: named places on the Workspace, each at a junction (object type 1) or a
''' pipe (2) known by its tag. The model file keeps them in its [BOOKMARKS] section, one line
''' "Name= ObjType,Tag" each.
''' </summary>
Friend Class Bookmark

    Private Class Mark
        Friend Name As String
        Friend ObjType As Integer
        Friend Tag As Integer
    End Class

    Private ReadOnly Marks As New List(Of Mark)

    ''' <summary>Takes the bookmarks from the [BOOKMARKS] section just loaded; ErrMsg is emptied when every line was read.</summary>
    Friend Sub ReadAllBookmarks(ByVal FileNumber As Integer, ByRef ErrMsg As String)
        Dim Lines As New Dictionary(Of String, String)
        ReturnLinesStoredAsDictionary(Lines)
        Marks.Clear()
        For Each Line As KeyValuePair(Of String, String) In Lines
            Dim Parts As String() = Line.Value.Split(","c)
            Dim ObjType, Tag As Integer
            If Parts.Length <> 2 OrElse Not Integer.TryParse(Parts(0).Trim, ObjType) OrElse Not Integer.TryParse(Parts(1).Trim, Tag) Then Exit Sub
            Marks.Add(New Mark With {.Name = Line.Key, .ObjType = ObjType, .Tag = Tag})
        Next
        ErrMsg = ""
    End Sub

    Friend Sub SaveAllBookmarks(ByVal SaveFile As IO.StreamWriter)
        If Marks.Count = 0 Then Exit Sub
        SaveFile.WriteLine("[BOOKMARKS]")
        For Each M As Mark In Marks
            SaveFile.WriteLine(M.Name & "= " & M.ObjType.ToString & "," & M.Tag.ToString)
        Next
        SaveFile.WriteLine()
    End Sub

    ''' <summary>Points the bookmarks at an object of the type (1 junction, 2 pipe) whose tag changed to its new tag.</summary>
    Friend Sub ChangeBookmarkTag(ByVal OldTag As Integer, ByVal NewTag As Integer, ByVal ObjType As Integer)
        For Each M As Mark In Marks
            If M.ObjType = ObjType AndAlso M.Tag = OldTag Then M.Tag = NewTag
        Next
    End Sub

End Class
