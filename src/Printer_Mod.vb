Imports Northwoods.Go
Imports System.Drawing.Drawing2D

''' <summary>
''' Printing: the page set-ups of the five kinds of printout (PrintPageConfigs 1 to 5, saved in
''' the [PrintPageConfig] section; 1 the Workspace, 2 the Model Data, 3 the Output report, 4 the
''' graphs, 5 the Visual Report), the printout of a primary window, and of a single graph.
''' </summary>
Friend Module Printer_Mod

    ''' <summary>What a printout is written as when it goes to a file.</summary>
    Friend Enum ExportEnum
        none = 0
        pdf = 1
        jpg = 2
    End Enum

    Friend PrintPageConfigs As AFTPageConfig()

    ''' <summary>Sets every page set-up (1 to 5) back to the defaults.</summary>
    Friend Sub PrintPageConfigsInitialize(ByVal Reset As Boolean)
        If Not Reset AndAlso PrintPageConfigs IsNot Nothing Then Exit Sub
        ReDim PrintPageConfigs(5)
        For i As Integer = 1 To 5
            PrintPageConfigs(i) = New AFTPageConfig
        Next
    End Sub

    ''' <summary>
    ''' Prints the primary window set in Print_Form.PrimaryWindow on its page set-up: the
    ''' Workspace or Visual Report diagram, the graph, or the selected sections of the Model Data
    ''' or Output window as text.
    ''' </summary>
    Friend Sub PrintReport(Optional ByVal ExportAs As ExportEnum = ExportEnum.none)
        If PrintPageConfigs Is Nothing Then PrintPageConfigsInitialize(True)
        Select Case Print_Form.PrimaryWindow
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                FORMWorkspace.DiagramWS.AFTPageConfiguration.ExportAs = ExportAs
                FORMWorkspace.DiagramWS.Print()
            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                FORMVisual.DiagramVR.AFTPageConfiguration = PrintPageConfigs(5).Clone()
                FORMVisual.DiagramVR.AFTPageConfiguration.ExportAs = ExportAs
                FORMVisual.DiagramVR.Print()
            Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                PrintGeneralGraph(FORMGraph.GRA_Data, ExportAs)
            Case Else
                Dim Input As Boolean = Print_Form.PrimaryWindow = PrimaryWindowEnum.MODEL_DATA_WINDOW
                Dim Format As PrintFormatProps = If(Input, FORMInput.PrintFormat, FORMOutput.PrintFormat)
                If Input Then FORMInput.SetupPrintFormatting() Else FORMOutput.SetupPrintFormatting()
                Using Doc As New AFTDiagram With {.AFTCustomPagePrinting = True, .AFTCustomPrintSectionNewPage = Format.PrintSectionNewPage}
                    SetContent(Format.General, Doc, 10, Format.Font)
                    SetContent(Format.Pipe, Doc, 10, Format.Font)
                    SetContent(Format.Junction, Doc, 10, Format.Font)
                    Doc.AFTPageConfiguration = PrintPageConfigs(If(Input, 2, 3)).Clone()
                    Doc.AFTPageConfiguration.ExportAs = ExportAs
                    Doc.Print()
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' Adds the selected and shown sections to the print document below what it holds: each
    ''' section's title, then its table, list or tree as lines of tab-separated text, in the
    ''' report font at FontSize points.
    ''' </summary>
    Friend Sub SetContent(ByVal Sections As Dictionary(Of String, PrintInfo), ByVal Doc As AFTDiagram, ByVal FontSize As Single, ByVal ReportFont As Font)
        Dim Family As String = If(ReportFont Is Nothing, "Courier New", ReportFont.FontFamily.Name)
        Dim Top As Single = If(Doc.Document.Count = 0, 0, Doc.Document.Bounds.Bottom + FontSize * 2)
        For Each Section As PrintInfo In Sections.Values
            If Not (Section.Selected And Section.Show) Then Continue For
            Dim Lines As New List(Of String)
            If Section.TabPage IsNot Nothing AndAlso Section.TabPage.Controls.Count > 0 Then AddControlText(Section.TabPage.Controls(0), Lines)
            For Each Block As GoText In {New GoText With {.Text = Section.Text, .Bold = True}, New GoText With {.Text = String.Join(vbCrLf, Lines)}}
                Block.FamilyName = Family
                Block.FontSize = FontSize
                Block.Position = New PointF(0, Top)
                Doc.Document.Add(Block)
                Top = Block.Bottom + FontSize
            Next
        Next
    End Sub

    Private Sub AddControlText(ByVal Ctrl As Control, ByVal Lines As List(Of String))
        If TypeOf Ctrl Is ListBox Then
            For Each Item As Object In CType(Ctrl, ListBox).Items
                Lines.Add(CType(Ctrl, ListBox).GetItemText(Item))
            Next
        ElseIf TypeOf Ctrl Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
            With CType(Ctrl, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
                For r As Integer = 0 To .Rows - 1
                    Dim Row As New List(Of String)
                    For c As Integer = 0 To .Cols - 1
                        Row.Add(If(.TextMatrix(r, c), "").Replace(vbCrLf, " "))
                    Next
                    Lines.Add(String.Join(vbTab, Row))
                Next
            End With
        ElseIf TypeOf Ctrl Is DevExpress.XtraTreeList.TreeList Then
            Dim Tree As DevExpress.XtraTreeList.TreeList = CType(Ctrl, DevExpress.XtraTreeList.TreeList)
            AddNodeText(Tree.Nodes, Tree.Columns.Count, "", Lines)
        Else
            Lines.Add(Ctrl.Text)
        End If
    End Sub

    Private Sub AddNodeText(ByVal Nodes As DevExpress.XtraTreeList.Nodes.TreeListNodes, ByVal NumCols As Integer, ByVal Indent As String, ByVal Lines As List(Of String))
        For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In Nodes
            Lines.Add(Indent & String.Join(vbTab, Enumerable.Range(0, Math.Max(NumCols, 1)).Select(Function(c) Node.GetDisplayText(c))))
            AddNodeText(Node.Nodes, NumCols, Indent & "    ", Lines)
        Next
    End Sub

    ''' <summary>Prints a picture of the graph on the graph page set-up (4).</summary>
    Friend Sub PrintGeneralGraph(ByVal Graph As Control, ByVal ExportAs As ExportEnum)
        If PrintPageConfigs Is Nothing Then PrintPageConfigsInitialize(True)
        Dim Bmp As New Bitmap(Math.Max(Graph.Width, 1), Math.Max(Graph.Height, 1))
        Graph.DrawToBitmap(Bmp, New Rectangle(Point.Empty, Bmp.Size))
        Using Dia As New AFTDiagram
            Dia.Document.Add(New GoImage With {.Image = Bmp, .Left = 10, .Top = 10})
            Dia.AFTPageConfiguration = PrintPageConfigs(4).Clone()
            Dia.AFTPageConfiguration.ExportAs = ExportAs
            Dia.Print()
        End Using
    End Sub

End Module

Partial Friend Class AFTPageConfig
    ''' <summary>The title box printed on each page: its font, height, text and position.</summary>
    Friend BoxFont As Font = New Font("Arial", 10)
    Friend BoxHeight As Single
    Friend BoxMiddleText As String = ""
    Friend BoxPosition As Integer
    ''' <summary>The border line around the page.</summary>
    Friend LineColor As Color = Color.Black
    Friend LineStyle As DashStyle = DashStyle.Solid
    Friend LineWidth As Single = 1
    ''' <summary>The logo picture printed in the title box, stretched to fit or not.</summary>
    Friend ImagePath As String = ""
    Friend StretchImage As Boolean
End Class
