' A plain layout for the designer parts written anew for windows whose designer files are missing:
' a container's children go in rows, left to right in the order given (which is also their tab
' order), and a frame or panel takes the size that holds them.

Friend Module DesignerLayout

    Friend Sub Place(ByVal Parent As Control, ByVal ParamArray Children() As Control)
        Dim Wide As Boolean = TypeOf Parent Is Form OrElse TypeOf Parent Is TabPage
        Dim Room As Integer = If(Wide, 840, 420), Top As Integer = If(TypeOf Parent Is GroupBox, 20, 4)
        Dim x As Integer = 6, y As Integer = Top, RowH As Integer = 0, W As Integer = 0, H As Integer = 0
        For i As Integer = 0 To Children.Length - 1
            Dim c As Control = Children(i)
            c.TabIndex = i
            If Not TypeOf c Is TabPage Then
                If x > 6 AndAlso x + c.Width > Room Then x = 6 : y += RowH + 4 : RowH = 0
                c.Location = New Point(x, y)
                x += c.Width + 6 : RowH = Math.Max(RowH, c.Height)
            End If
            Parent.Controls.Add(c)
        Next
        For Each c As Control In Parent.Controls
            Dim r As Rectangle = c.Bounds
            If TypeOf c Is TabPage Then r = New Rectangle(0, 0, Extent(c).Width + 12, Extent(c).Height + 34)
            W = Math.Max(W, r.Right) : H = Math.Max(H, r.Bottom)
        Next
        If TypeOf Parent Is Form Then
            DirectCast(Parent, Form).AutoScroll = True
            Parent.ClientSize = New Size(Math.Min(W + 12, 1000), Math.Min(H + 12, 720))
        ElseIf Not TypeOf Parent Is TabPage Then
            Parent.Size = New Size(Math.Max(W + 6, 40), Math.Max(H + 6, 24))
        End If
    End Sub

    ' The room the children of a container take.
    Private Function Extent(ByVal Parent As Control) As Size
        Dim W As Integer, H As Integer
        For Each c As Control In Parent.Controls
            W = Math.Max(W, c.Right) : H = Math.Max(H, c.Bottom)
        Next
        Return New Size(W, H)
    End Function

    ' A plain panel holding the controls given: option buttons of one choice that share their
    ' container with other controls go in one, so that checking one clears only the others of its
    ' choice.
    Friend Function OptionGroup(ByVal ParamArray Controls() As Control) As Panel
        Dim p As New Panel
        Place(p, Controls)
        Return p
    End Function

End Module
