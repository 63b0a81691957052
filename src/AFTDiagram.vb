Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Northwoods.Go

''' <summary>
''' The Workspace and Visual Report diagram: a GoView with the program's pipe drawing styles, page
''' set-up and print area, the zoom kept for Restore Zoom, and the selection tools' helpers. The
''' forms' MouseWheel handlers zoom the diagram themselves, so the view's own wheel action is off.
''' </summary>
Friend Class AFTDiagram
    Inherits GoView

    Friend Enum AFTPipeDrawStyleEnum
        line
        Orthogonal
        Isometric
    End Enum

    ''' <summary>The rubber-band styles, as GoPickInRectangleStyle values.</summary>
    Friend Enum SelectInRectangleStyleEnum
        IsInside = GoPickInRectangleStyle.SelectableOnlyContained
        Intersects = GoPickInRectangleStyle.SelectableOnlyIntersectsBounds
    End Enum

    Private myLastSelection As New GoCollection
    Friend Property AFTPipeDrawStyle As AFTPipeDrawStyleEnum
    Friend Property AFTPageConfiguration As New AFTPageConfig
    Friend Property LastDocScale As Single = 1
    Friend Property LastDocPosition As PointF
    Friend Property SnapToIsometricPoints As Boolean
    Friend Property AFTCustomPagePrinting As Boolean
    Friend Property AFTCustomPrintSectionNewPage As Boolean
    ''' <summary>In the isometric style, the pipe strokes with a vertex near the last press.</summary>
    Friend ReadOnly Property AFTMouseDownAFTDiagramPipeRealLinks As New List(Of AFTDiagramPipeRealLink)
    Friend ReadOnly Property PrintAreaSizer As New AFTPrintAreaSizer
    ''' <summary>While enabled, pipes are drawn with dashes that run in the flow direction.</summary>
    Friend ReadOnly Property TimerAnimate As New Timer With {.Interval = 100}
    Friend AnimateStep As Integer

    Public Sub New()
        AddHandler TimerAnimate.Tick, Sub()
                                          AnimateStep += 1
                                          Invalidate()
                                      End Sub
    End Sub

    Friend Sub AnimateEnabled(enable As Boolean)
        TimerAnimate.Enabled = enable
    End Sub

    ''' <summary>The last selection that was not empty, to restore after moving is switched off.</summary>
    Friend Property AFTLastSelection As GoCollection
        Get
            Return myLastSelection
        End Get
        Set(value As GoCollection)
            myLastSelection = New GoCollection
            If value IsNot Nothing Then myLastSelection.AddRange(value)
        End Set
    End Property

    Public Overrides Sub RaiseSelectionFinished(e As EventArgs)
        If Selection.Count > 0 Then AFTLastSelection = Selection
        MyBase.RaiseSelectionFinished(e)
    End Sub

    Friend Property GridCellSizeWidth As Single
        Get
            Return GridCellSize.Width
        End Get
        Set(value As Single)
            GridCellSize = New SizeF(value, GridCellSize.Height)
        End Set
    End Property

    Friend Property GridCellSizeHeight As Single
        Get
            Return GridCellSize.Height
        End Get
        Set(value As Single)
            GridCellSize = New SizeF(GridCellSize.Width, value)
        End Set
    End Property

    ''' <summary>The colour of the minor and major grid lines.</summary>
    Friend Property AFTGridLineColor As Color
        Get
            Return GridLineColor
        End Get
        Set(value As Color)
            GridLineColor = value
            GridMajorLineColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>True when every selected object may be moved.</summary>
    Friend ReadOnly Property AFTSelectionMovable As Boolean
        Get
            For Each obj As GoObject In Selection
                If Not obj.DraggingObject.CanMove() Then Return False
            Next
            Return True
        End Get
    End Property

    Friend Shared Function AFTGetRectangleFrom2Points(p1 As PointF, p2 As PointF) As RectangleF
        Return RectangleF.FromLTRB(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Max(p1.X, p2.X), Math.Max(p1.Y, p2.Y))
    End Function

    ''' <summary>Paper size in hundredths of an inch, portrait, from a PaperKind name; Letter if unknown.</summary>
    Friend Shared Function GetPaperSize(kind As String) As Size
        Select Case kind
            Case "Legal" : Return New Size(850, 1400)
            Case "A4" : Return New Size(827, 1169)
            Case "A3" : Return New Size(1169, 1654)
            Case "A5" : Return New Size(583, 827)
            Case "Tabloid", "Ledger" : Return New Size(1100, 1700)
            Case "Executive" : Return New Size(725, 1050)
            Case "B4" : Return New Size(984, 1390)
            Case "B5" : Return New Size(693, 984)
            Case Else : Return New Size(850, 1100)
        End Select
    End Function

    ''' <summary>Selects every pipe, junction (by its image) and annotation; labels stay out.</summary>
    Friend Sub AFTSelectAll()
        For Each obj As GoObject In Document
            If TypeOf obj Is AFTDiagramLabel OrElse Not obj.CanView() Then Continue For
            Dim sel = If(TypeOf obj Is AFTView_Junction, CType(obj, AFTView_Junction).Image, obj)
            If sel.CanSelect() Then Selection.Add(sel)
        Next
        RaiseSelectionFinished(EventArgs.Empty)
    End Sub

    ''' <summary>Selection handles are painted from the selection, so a repaint drops those of
    ''' objects just taken out of it.</summary>
    Friend Sub AFTRemoveSelectionHandles()
        Invalidate()
    End Sub

    ''' <summary>Empties the diagram for a new model.</summary>
    Friend Sub AFTClear()
        Selection.Clear()
        Document.Clear()
        Document.UndoManager.Clear()
        AFTMouseDownAFTDiagramPipeRealLinks.Clear()
        AFTLastSelection = Nothing
        ResetPrintArea()
    End Sub

    ''' <summary>Keeps the view from scrolling away from the model: the top-left shown stays within
    ''' the document's bounds (and at or past the origin unless negative coordinates are shown).</summary>
    Friend Sub AFTCheckBounds()
        Dim b = Document.Bounds
        Dim minX = If(ShowsNegativeCoordinates, Math.Min(0, b.X), 0.0F), minY = If(ShowsNegativeCoordinates, Math.Min(0, b.Y), 0.0F)
        Dim maxX = Math.Max(minX, b.Right - ClientSize.Width / DocScale), maxY = Math.Max(minY, b.Bottom - ClientSize.Height / DocScale)
        DocPosition = New PointF(Math.Max(minX, Math.Min(maxX, DocPosition.X)), Math.Max(minY, Math.Min(maxY, DocPosition.Y)))
    End Sub

    ''' <summary>An automatic print area encloses the printable objects again.</summary>
    Friend Sub ResetPrintArea()
        If Not PrintAreaSizer.AutoSize Then Return
        Dim r = RectangleF.Empty, any = False
        For Each obj As GoObject In Document
            If Not obj.CanView() OrElse Not obj.Printable Then Continue For
            r = If(any, RectangleF.Union(r, obj.Bounds), obj.Bounds)
            any = True
        Next
        PrintAreaSizer.Bounds = RectangleF.Inflate(r, 10, 10)
        Invalidate()
    End Sub

    ' Zooming with the wheel is done by the forms' MouseWheel handlers.
    Public Overrides Sub DoWheel(evt As GoInputEventArgs)
    End Sub

    ''' <summary>With page lines shown, the print area and its page breaks are drawn over the diagram.</summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Not AFTPageConfiguration.ShowPages Then Return
        Dim area = PrintAreaSizer.Bounds
        If area.Width <= 0 OrElse area.Height <= 0 Then Return
        Dim paper = GetPaperSize(AFTPageConfiguration.PaperKind.ToString)
        Dim pc = AFTPageConfiguration, scale = If(PrintScale > 0, PrintScale, 1)
        Dim pw = If(pc.Landscape, paper.Height, paper.Width) - pc.marginLeft - pc.marginRight
        Dim ph = If(pc.Landscape, paper.Width, paper.Height) - pc.marginTop - pc.marginBottom
        Dim g = e.Graphics
        Dim st = g.Save()
        g.ScaleTransform(DocScale, DocScale)
        g.TranslateTransform(-DocPosition.X, -DocPosition.Y)
        Using p As New Pen(Color.Gray, 1 / DocScale) With {.DashStyle = DashStyle.Dash}
            g.DrawRectangle(p, area.X, area.Y, area.Width, area.Height)
            If pw > 0 AndAlso ph > 0 Then
                Dim x = area.X + pw / scale
                While x < area.Right
                    g.DrawLine(p, x, area.Top, x, area.Bottom)
                    x += pw / scale
                End While
                Dim y = area.Y + ph / scale
                While y < area.Bottom
                    g.DrawLine(p, area.Left, y, area.Right, y)
                    y += ph / scale
                End While
            End If
        End Using
        g.Restore(st)
    End Sub

    ''' <summary>Prints the print area (or, for custom page printing, the whole document top to
    ''' bottom) on pages of the configured paper at PrintScale; an export file name prints to that file.</summary>
    Public Overrides Sub Print()
        Dim pc = AFTPageConfiguration
        Dim area = If(AFTCustomPagePrinting OrElse PrintAreaSizer.Bounds.IsEmpty, Document.Bounds, PrintAreaSizer.Bounds)
        Dim scale = If(PrintScale > 0, PrintScale, 1)
        Dim pageTop = area.Top, pageLeft = area.Left
        Using pd As New PrintDocument
            If Not String.IsNullOrEmpty(pc.Filename) Then
                pd.PrinterSettings.PrintToFile = True
                pd.PrinterSettings.PrintFileName = pc.Filename
            ElseIf FORMMDI IsNot Nothing Then
                'The printer, print to file and copies chosen in the main window's print dialog
                pd.PrinterSettings = FORMMDI.CMDialogPrint.PrinterSettings
            End If
            pd.DefaultPageSettings.Landscape = pc.Landscape
            pd.DefaultPageSettings.Margins = New Margins(CInt(pc.marginLeft), CInt(pc.marginRight), CInt(pc.marginTop), CInt(pc.marginBottom))
            AddHandler pd.PrintPage,
                Sub(sender, e)
                    Dim m = e.MarginBounds
                    Dim w = m.Width / scale, h = m.Height / scale
                    e.Graphics.SetClip(m)
                    e.Graphics.TranslateTransform(m.X, m.Y)
                    e.Graphics.ScaleTransform(scale, scale)
                    e.Graphics.TranslateTransform(-pageLeft, -pageTop)
                    Dim page As New RectangleF(pageLeft, pageTop, w, h)
                    For Each l In Document.Layers
                        If Not l.Visible Then Continue For
                        For Each obj As GoObject In l
                            If obj.CanView() AndAlso obj.Printable AndAlso obj.Bounds.IntersectsWith(page) Then obj.Paint(e.Graphics, Me)
                        Next
                    Next
                    pageLeft += w
                    If pageLeft >= area.Right Then
                        pageLeft = area.Left
                        pageTop += h
                    End If
                    e.HasMorePages = pageTop < area.Bottom
                End Sub
            pd.Print()
        End Using
    End Sub
End Class

''' <summary>The page set-up of a diagram and of the printouts that share it.</summary>
Partial Friend Class AFTPageConfig
    Friend PaperKind As PaperKind = PaperKind.Letter
    Friend Landscape As Boolean
    Friend ShowPages As Boolean
    Friend marginLeft As Single = 50
    Friend marginRight As Single = 50
    Friend marginTop As Single = 50
    Friend marginBottom As Single = 50
    Friend Scaling As Integer = 100
    Friend PrintAreaSize As SizeF
    Friend PrintAreaTopLeft As PointF
    Friend Filename As String = ""
    Friend ExportAs As ExportEnum

    Friend Function Clone() As AFTPageConfig
        Return CType(MemberwiseClone(), AFTPageConfig)
    End Function
End Class

''' <summary>The workspace snap-to-grid preference (ComponentData.WorkspacePref.SnapToGrid).</summary>
Friend Enum GoSDPreference
    Disabled = 0
End Enum

''' <summary>The rectangle that marks the print area; AutoSize keeps it around the model.</summary>
Friend Class AFTPrintAreaSizer
    Inherits GoRectangle
    Friend Property AutoSize As Boolean = True
End Class

''' <summary>The diagram alignments of a junction label around its icon.</summary>
Friend Enum AFTDiagramAlign
    TopLeft
    TopCenter
    TopRight
    Right
    BottomRight
    BottomCenter
    BottomLeft
    Left
End Enum

''' <summary>The Workspace's click tool: the form's MouseDown handler does the selecting, so a
''' click here only raises the click events and SelectionFinished.</summary>
Friend Class AFTSelectingTool
    Inherits GoToolSelecting

    Public Sub New(view As GoView)
        MyBase.New(view)
    End Sub

    Public Overrides Sub DoMouseUp()
        DoClick(LastInput)
        View.RaiseSelectionFinished(EventArgs.Empty)
        StopTool()
    End Sub
End Class

''' <summary>The Workspace's rubber band: a box selects by the view's style (the form then
''' checks pipes against the box); a tiny box is a click, selected by the form's MouseDown.</summary>
Friend Class AFTRubberBandingTool
    Inherits GoToolRubberBanding

    Public Sub New(view As GoView)
        MyBase.New(view)
    End Sub

    Public Overrides Sub DoRubberBand(b As Rectangle)
        If b.Width < 2 AndAlso b.Height < 2 Then
            DoClick(LastInput)
        Else
            MyBase.DoRubberBand(b)
        End If
    End Sub
End Class

''' <summary>Pan mode: dragging with any button moves the diagram under the mouse.</summary>
Friend Class AFTPan
    Inherits GoTool
    Private myLast As Point
    Private myDown As Boolean

    Public Sub New(view As GoView)
        MyBase.New(view)
    End Sub

    Public Overrides Sub DoMouseDown()
        myLast = LastInput.ViewPoint
        myDown = True
    End Sub

    Public Overrides Sub DoMouseMove()
        If Not myDown OrElse LastInput.Buttons = MouseButtons.None Then Return
        Dim p = LastInput.ViewPoint
        View.DocPosition = New PointF(View.DocPosition.X - (p.X - myLast.X) / View.DocScale, View.DocPosition.Y - (p.Y - myLast.Y) / View.DocScale)
        myLast = p
    End Sub

    Public Overrides Sub DoMouseUp()
        myDown = False
    End Sub
End Class
