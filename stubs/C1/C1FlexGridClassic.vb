' Stands in for ComponentOne FlexGrid Classic (C1.Win.C1FlexGrid.Classic): the VB6-style
' grid and its setting enumerations. The grid is the drawn grid of C1FlexGrid.vb, whose
' members already take the VB6-style names (TextMatrix, Cell, ColAlignment, ...).
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Namespace C1.Win.C1FlexGrid.Classic

    Public Class C1FlexGridClassic
        Inherits C1FlexGrid

        ''' <summary>VB6-style: sizes columns col1 to col2 (col1 alone when col2 is left out) to
        ''' their contents; equal gives them all the widest width.</summary>
        Public Shadows Sub AutoSize(col1 As Integer, Optional col2 As Integer = -1, Optional equal As Boolean = False, Optional extraSpace As Integer = 0)
            If col2 < col1 Then col2 = col1
            ' Columns past the grid's last are left alone.
            col2 = Math.Min(col2, Cols - 1)
            If col1 > col2 Then Return
            AutoSizeCols(col1, col2, extraSpace)
            If Not equal Then Return
            Dim w = 0
            For c = col1 To col2
                w = Math.Max(w, ColWidth(c))
            Next
            For c = col1 To col2
                ColWidth(c) = w
            Next
        End Sub

        ''' <summary>VB6-style: the text of the cursor cell (Row, Col); the control's own text when
        ''' the cursor is outside the cells.</summary>
        Public Overrides Property Text As String
            Get
                If Row < 0 OrElse Col < 0 OrElse Row >= Rows OrElse Col >= Cols Then Return MyBase.Text
                Return TextMatrix(Row, Col)
            End Get
            Set(value As String)
                If Row < 0 OrElse Col < 0 OrElse Row >= Rows OrElse Col >= Cols Then MyBase.Text = value Else TextMatrix(Row, Col) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Only some members of the library's setting enumerations are defined here, with the library's
    ''' numbers; for example EditableSettings lacks flexEDKbd (1), so code that uses a missing
    ''' member will not compile against this stub.
    ''' </summary>
    Public Enum EditableSettings
        flexEDNone = 0
        flexEDKbdMouse = 2
    End Enum

    Public Enum CellPropertySettings
        flexcpText = 0
        flexcpAlignment = 2
        flexcpPicture = 3
        flexcpPictureAlignment = 4
        flexcpChecked = 5
        flexcpBackColor = 6
        flexcpForeColor = 7
        flexcpFontBold = 13
        flexcpFontItalic = 14
        flexcpData = 20
        flexcpWidth = 21
    End Enum

    Public Enum CellCheckedSettings
        flexChecked = 1
        flexUnchecked = 2
    End Enum

    ''' <summary>Same numbering as TextAlignEnum: 3 x horizontal + vertical.</summary>
    Public Enum AlignmentSettings
        flexAlignLeftCenter = 1
        flexAlignLeftBottom = 2
        flexAlignCenterTop = 3
        flexAlignCenterCenter = 4
        flexAlignCenterBottom = 5
        flexAlignRightCenter = 7
        flexAlignRightBottom = 8
    End Enum

    Public Enum PictureAlignmentSettings
        flexPicAlignLeftCenter = 1
        flexPicAlignCenterCenter = 4
    End Enum

    Public Enum ClearWhereSettings
        flexClearEverywhere = 0
        flexClearScrollable = 1
        flexClearSelection = 2
    End Enum

    Public Enum ClearWhatSettings
        flexClearEverything = 0
        flexClearText = 1
        flexClearData = 3
    End Enum

    Public Enum RedrawSettings
        flexRDNone = 0
        flexRDDirect = 1
    End Enum

    Public Enum MergeSettings
        flexMergeNever = 0
        flexMergeFree = 1
        flexMergeOutline = 2
    End Enum

    Public Enum OutlineBarSettings
        flexOutlineBarSimple = 1
        flexOutlineBarSymbols = 2
    End Enum

    Public Enum AllowUserResizeSettings
        flexResizeNone = 0
    End Enum

    Public Enum TabBehaviorSettings
        flexTabCells = 1
    End Enum

    Public Enum ExplorerBarSettings
        flexExNone = 0
        flexExSortShow = 1
    End Enum

    Public Enum SelModeSettings
        flexSelectionByRow = 1
    End Enum

    Public Enum GridStyleSettings
        flexGridFlatHorz = 5
    End Enum

    Public Enum SortSettings
        flexSortNone = 0
    End Enum

End Namespace

''' <summary>The accessor-style calls of the Classic grid (set_TextMatrix(r, c, v) and the like).</summary>
Public Module C1FlexGridClassicAccessors
    <Extension> Public Function get_TextMatrix(g As C1FlexGridBase, row As Integer, col As Integer) As String
        Return g.TextMatrix(row, col)
    End Function
    <Extension> Public Sub set_TextMatrix(g As C1FlexGridBase, row As Integer, col As Integer, value As String)
        g.TextMatrix(row, col) = value
    End Sub
    <Extension> Public Sub set_Cell(g As C1FlexGridBase, setting As CellPropertySettings, row As Integer, col As Integer, value As Object)
        g.Cell(setting, row, col) = value
    End Sub
    <Extension> Public Sub set_Cell(g As C1FlexGridBase, setting As CellPropertySettings, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, value As Object)
        g.Cell(setting, row1, col1, row2, col2) = value
    End Sub
    <Extension> Public Sub set_ColAlignment(g As C1FlexGridBase, col As Integer, value As AlignmentSettings)
        g.ColAlignment(col) = value
    End Sub
    <Extension> Public Sub set_FixedAlignment(g As C1FlexGridBase, col As Integer, value As AlignmentSettings)
        g.FixedAlignment(col) = value
    End Sub
    <Extension> Public Function get_ColWidth(g As C1FlexGridBase, col As Integer) As Integer
        Return g.ColWidth(col)
    End Function
    <Extension> Public Sub set_ColWidth(g As C1FlexGridBase, col As Integer, value As Integer)
        g.ColWidth(col) = value
    End Sub
    <Extension> Public Sub set_RowHeight(g As C1FlexGridBase, row As Integer, value As Integer)
        g.RowHeight(row) = value
    End Sub
    <Extension> Public Sub set_ColHidden(g As C1FlexGridBase, col As Integer, value As Boolean)
        g.ColHidden(col) = value
    End Sub
    <Extension> Public Function get_RowHidden(g As C1FlexGridBase, row As Integer) As Boolean
        Return g.RowHidden(row)
    End Function
    <Extension> Public Sub set_IsCollapsed(g As C1FlexGridBase, row As Integer, value As Boolean)
        g.IsCollapsed(row) = value
    End Sub
    <Extension> Public Function get_RowData(g As C1FlexGridBase, row As Integer) As Object
        Return g.RowData(row)
    End Function
End Module
