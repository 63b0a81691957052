Imports Northwoods.Go

Partial Friend Module Dialog_Mod

    ''' <summary>
    ''' Adds the report sections chosen in the print dialog (selected and offered) to a print
    ''' document, one below the other: the section title in bold, then the text of its tab page
    ''' (a grid a line per row with tabs between the cells, a list a line per item), in the font
    ''' given at Size points.
    ''' </summary>
    Friend Sub SetContent(ByVal Sections As Dictionary(Of String, PrintInfo), ByVal Doc As AFTDiagram, ByRef Size As Single, ByVal TextFont As Font)
        Dim Y As Single = If(Doc.Document.Count = 0, 0, Doc.Document.Bounds.Bottom + Size * 2)
        For Each Info As PrintInfo In Sections.Values
            If Not (Info.Show AndAlso Info.Selected) OrElse Info.TabPage Is Nothing Then Continue For
            Dim Title As New GoText With {.Text = Info.Text, .FamilyName = TextFont.Name, .FontSize = Size + 2, .Bold = True}
            Title.Position = New PointF(0, Y)
            Doc.Document.Add(Title)
            Y = Title.Bottom + Size / 2
            Dim Body As New GoText With {.Text = PageText(Info.TabPage), .FamilyName = TextFont.Name, .FontSize = Size}
            Body.Position = New PointF(0, Y)
            Doc.Document.Add(Body)
            Y = Body.Bottom + Size * 2
        Next
    End Sub

    Private Function PageText(ByVal Page As Control) As String
        Dim b As New Text.StringBuilder
        For Each Ctl As Control In Page.Controls
            If TypeOf Ctl Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                Dim G As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = DirectCast(Ctl, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
                For r As Integer = 0 To G.Rows - 1
                    For c As Integer = 0 To G.Cols - 1
                        b.Append(If(c > 0, vbTab, "")).Append(If(G.TextMatrix(r, c), "").Replace(vbCrLf, " "))
                    Next
                    b.AppendLine()
                Next
            ElseIf TypeOf Ctl Is ListBox Then
                For Each Item As Object In DirectCast(Ctl, ListBox).Items
                    b.AppendLine(Item.ToString)
                Next
            ElseIf Ctl.HasChildren Then
                b.Append(PageText(Ctl))
            End If
        Next
        Return b.ToString
    End Function

End Module
