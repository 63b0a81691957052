' A plain layout for the designer parts written anew for windows whose designer files are missing:
' the controls go into their container in rows, as a flow panel would place them.
Friend Module DesignerLayout

    ''' <summary>
    ''' Adds Children to Parent left to right. A label, option or check box starts a new row unless
    ''' it follows a text or combo box (a units label), and a control that would pass the right edge
    ''' wraps. A container that is not docked to fill is then sized around its controls.
    ''' </summary>
    Friend Sub PlaceInRows(ByVal Parent As Control, ByVal ParamArray Children() As Control)
        Dim Left As Integer = 6, Top As Integer = If(TypeOf Parent Is GroupBox, 20, 6)
        Dim x As Integer = Left, y As Integer = Top, RowHeight As Integer = 0, Right As Integer = 0
        Dim MaxWidth As Integer = If(Parent.Dock = DockStyle.None, 460, Parent.Width)
        Dim Previous As Control = Nothing
        For Each c As Control In Children
            If TypeOf c Is Label OrElse TypeOf c Is RadioButton OrElse TypeOf c Is CheckBox Then c.AutoSize = True
            Dim StartsRow As Boolean = (TypeOf c Is Label OrElse TypeOf c Is RadioButton OrElse TypeOf c Is CheckBox) AndAlso
                Not (TypeOf Previous Is TextBoxBase OrElse TypeOf Previous Is ComboBox)
            If x > Left AndAlso (StartsRow OrElse x + c.Width > MaxWidth) Then
                x = Left : y += RowHeight + 4 : RowHeight = 0
            End If
            c.Location = New Point(x, y)
            Parent.Controls.Add(c)
            x += c.Width + 6 : RowHeight = Math.Max(RowHeight, c.Height) : Right = Math.Max(Right, x)
            Previous = c
        Next
        If Parent.Dock <> DockStyle.Fill AndAlso Parent.Dock <> DockStyle.Left AndAlso Parent.Dock <> DockStyle.Right Then Parent.Height = y + RowHeight + 8
        If Parent.Dock = DockStyle.None Then Parent.Width = Math.Max(Right + 2, 80)
    End Sub

End Module
