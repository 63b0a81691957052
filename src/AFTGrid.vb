Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

'############################################################################################################
' The program's grid, on the ComponentOne classic flex grid. It remembers the cell the mouse went
' down on, keeps each row's cell formatting (alignment, picture alignment, colors) in step with
' its columns, and draws lines under chosen cell ranges.
'############################################################################################################

Public Class AFTGrid
    Inherits C1FlexGridClassic
    Private Shared ReadOnly RowFormat() As CellPropertySettings = {CellPropertySettings.flexcpAlignment, CellPropertySettings.flexcpPictureAlignment, CellPropertySettings.flexcpBackColor, CellPropertySettings.flexcpForeColor}
    Private ReadOnly Borders As New List(Of Integer())
    Public Property MouseDownRow As Integer = -1
    Public Property MouseDownCol As Integer = -1
    ' The name of the window the grid shows in.
    Public Property OwnerFormName As String = ""
    ' Outline rows start (and are) collapsed.
    Public Property GridCollapsed As Boolean

    ' Readies the grid for a fresh fill in the window FormName; Reset drops the lines drawn under
    ' cells and the collapsed state.
    Public Sub InitAFTGrid(ByVal FormName As String, Optional ByVal Reset As Boolean = True)
        OwnerFormName = FormName
        If Reset Then
            Borders.Clear()
            GridCollapsed = False
        End If
    End Sub
    ' Gives the cells of a new row the alignment of their columns.
    Public Sub InitCellDataStructForRow(ByVal Row As Integer)
        For c As Integer = 0 To Cols - 1
            Cell(CellPropertySettings.flexcpAlignment, Row, c) = ColAlignment(c)
        Next
    End Sub
    Public Sub InitCellDataStructForGrid()
        For r As Integer = FixedRows To Rows - 1
            InitCellDataStructForRow(r)
        Next
    End Sub
    ' Gives the last row the cell formatting of the row above it.
    Public Sub CopyCellDataStructToLastRow()
        Dim last As Integer = Rows - 1
        If last <= FixedRows Then Exit Sub
        For c As Integer = 0 To Cols - 1
            For Each p As CellPropertySettings In RowFormat
                Cell(p, last, c) = Cell(p, last - 1, c)
            Next
        Next
    End Sub
    ' Draws a line Width pixels thick under the cells Row1..Row2, Col1..Col2.
    Public Sub DrawBottomBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal Width As Integer)
        Borders.Add({Row1, Col1, Row2, Col2, Width})
        Invalidate()
    End Sub
    ' The same under the one cell Row, Col.
    Public Sub DrawBottomBorder(ByVal Row As Integer, ByVal Col As Integer, ByVal Width As Integer)
        DrawBottomBorder(Row, Col, Row, Col, Width)
    End Sub
    ' The same above the cells Row1, Col1..Col2, and left of the cells Row1..Row2, Col1.
    Public Sub DrawTopBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal Width As Integer)
        Borders.Add({Row1, Col1, Row2, Col2, Width, 1})
        Invalidate()
    End Sub
    Public Sub DrawLeftBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal Width As Integer)
        Borders.Add({Row1, Col1, Row2, Col2, Width, 2})
        Invalidate()
    End Sub
    ' True holds the grid's drawing while it is filled.
    Public Property SupressDrawing As Boolean
        Get
            Return Redraw = RedrawSettings.flexRDNone
        End Get
        Set(ByVal Value As Boolean)
            Redraw = If(Value, RedrawSettings.flexRDNone, RedrawSettings.flexRDDirect)
        End Set
    End Property
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim h As HitTestInfo = HitTest(e.Location)
        MouseDownRow = h.Row
        MouseDownCol = h.Column
        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        For Each b As Integer() In Borders
            If b(2) >= Rows OrElse b(3) >= Cols Then Continue For
            Dim r1 As Rectangle = GetCellRect(b(2), b(1)), r2 As Rectangle = GetCellRect(b(2), b(3))
            Using p As New Pen(Color.Black, b(4))
                If b.Length = 5 Then
                    e.Graphics.DrawLine(p, r1.Left, r1.Bottom - 1, r2.Right, r2.Bottom - 1)
                ElseIf b(5) = 1 Then
                    r1 = GetCellRect(b(0), b(1)) : r2 = GetCellRect(b(0), b(3))
                    e.Graphics.DrawLine(p, r1.Left, r1.Top, r2.Right, r1.Top)
                Else
                    r1 = GetCellRect(b(0), b(1)) : r2 = GetCellRect(b(2), b(1))
                    e.Graphics.DrawLine(p, r1.Left, r1.Top, r1.Left, r2.Bottom)
                End If
            End Using
        Next
    End Sub
End Class
