Imports Northwoods.Go
Imports System.Drawing.Drawing2D

''' <summary>
''' Printing: the page set-ups of the five kinds of printout (PrintPageConfigs 1 to 5, saved in
''' the [PrintPageConfig] section; 1 is the workspace, 3 the report, 4 the graphs), the report
''' printout through the Print window, and the printout of a single graph.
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

    ''' <summary>Opens the Print window for the window set in Print_Form.PrimaryWindow.</summary>
    Friend Sub PrintReport(Optional ByVal ExportAs As ExportEnum = ExportEnum.none)
        If PrintPageConfigs Is Nothing Then PrintPageConfigsInitialize(True)
        My.Forms.Print_Form.ShowDialog()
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
