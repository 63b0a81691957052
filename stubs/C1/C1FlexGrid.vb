' Stands in for ComponentOne FlexGrid for WinForms (C1.Win.C1FlexGrid): the grid control
' itself, drawn here, with its cell store (text, data, check boxes, alignment, colours),
' fixed and frozen rows and columns, merged header cells, selection, clipboard text, the
' cell editor and the events the program handles. Only what the program uses is here.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid.Classic

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' This enum has no LeftTop, RightTop or General members, unlike the library's TextAlignEnum.
    ''' So a value of 0, 6 or above 8 has no name here.
    ''' </summary>
    Public Enum TextAlignEnum
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightCenter = 7
        RightBottom = 8
    End Enum

    ''' <summary>
    ''' This enum has no None member, unlike the library's CheckEnum. A Check of 0 still means a
    ''' cell without a check box here, as GetCellCheck and DrawCell treat it.
    ''' </summary>
    Public Enum CheckEnum
        Checked = 1
        Unchecked = 2
        TSChecked = 3
        TSUnchecked = 4
        TSGrayed = 5
    End Enum

    Public Enum HighLightEnum
        Never = 0
        WithFocus = 2
        flexHighlightWithFocus = 2
    End Enum

    Public Enum ShowSortPositionEnum
        None
    End Enum
    Public Enum ShowButtonsEnum
        WhenEditing
        Always
    End Enum
    Public Enum ShowThemedHeadersEnum
        Columns = 2
    End Enum
    Public Enum AllowSortingEnum
        None
    End Enum
    ''' <summary>
    ''' Only None and Free exist here. The library's AllowMergingEnum also has RestrictRows,
    ''' RestrictCols, RestrictAll, FixedOnly, Spill, Outline, Nodes and Custom. In this stub,
    ''' AllowMerging reads back Free for any MergeCells value except flexMergeNever.
    ''' </summary>
    Public Enum AllowMergingEnum
        None
        Free
    End Enum
    ''' <summary>
    ''' Only None exists here, unlike the library's enum, which also names column and row resizing
    ''' modes. In this stub, any AllowUserResizing value but flexResizeNone lets the user drag
    ''' column edges, and only in the fixed rows; rows are never resized by the mouse.
    ''' </summary>
    Public Enum AllowResizingEnum
        None
    End Enum
    Public Enum AllowDraggingEnum
        None
        Columns
    End Enum
    Public Enum AutoSizeFlags
        None
    End Enum
    Public Enum ClearFlags
        Content = 1
    End Enum
    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum
    Public Enum FocusRectEnum
        None
    End Enum
    Public Enum VisualStyle
        Custom
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Cancel As Boolean
        Public Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        Public Sub New(row As Integer, col As Integer)
            MyBase.New(row, col)
        End Sub
    End Class

    Public Class SortColEventArgs
        Inherits RowColEventArgs
        Public Sub New(col As Integer)
            MyBase.New(-1, col)
        End Sub
    End Class

    Public Class DragRowColEventArgs
        Inherits RowColEventArgs
        Public ReadOnly Property Position As Integer
        Public Sub New(row As Integer, position As Integer)
            MyBase.New(row, -1)
            Me.Position = position
        End Sub
    End Class

    Public Class KeyEditEventArgs
        Inherits KeyEventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Sub New(row As Integer, col As Integer, keyData As Keys)
            MyBase.New(keyData)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    Public Class BeforeMouseDownEventArgs
        Inherits MouseEventArgs
        Public Property Cancel As Boolean
        Public Sub New(e As MouseEventArgs)
            MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        End Sub
    End Class

    ''' <summary>
    ''' This class carries only Row and Column. The library's HitTestInfo also reports the point and
    ''' the Type of area that was hit.
    ''' </summary>
    Public Class HitTestInfo
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Friend Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Column = col
        End Sub
    End Class

    ''' <summary>A rectangular block of cells; setting Data puts the value in every cell of it.</summary>
    Public Class CellRange
        Public r1, c1, r2, c2 As Integer
        Friend Grid As C1FlexGridBase
        Public ReadOnly Property TopRow As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property
        Public Property Data As Object
            Get
                Return Grid(Math.Min(r1, r2), Math.Min(c1, c2))
            End Get
            Set(value As Object)
                For r = Math.Min(r1, r2) To Math.Max(r1, r2)
                    For c = Math.Min(c1, c2) To Math.Max(c1, c2)
                        Grid(r, c) = value
                    Next
                Next
            End Set
        End Property
    End Class

    ''' <summary>
    ''' CellStyle has no members in this stub. The library's CellStyle carries BackColor, ForeColor,
    ''' Font, TextAlign and more.
    ''' </summary>
    Public Class CellStyle
    End Class

    ''' <summary>One cell's content and formatting.</summary>
    Friend Class CellData
        Public Value As Object
        Public Data As Object
        Public Check As Integer
        Public Align As Integer = -1
        Public PicAlign As Integer = -1
        Public BackColor As Color = Color.Empty
        Public ForeColor As Color = Color.Empty
        Public Picture As Image
        Public Italic As Boolean, Bold As Boolean
    End Class

    ''' <summary>
    ''' A row's state is kept in Friend fields here, and the class has no public members. The
    ''' library's Row exposes Height, Visible, UserData and the like as public properties.
    ''' </summary>
    Public Class Row
        Friend ReadOnly Cells As New List(Of CellData)
        Friend Height As Integer = -1
        Friend Hidden, Selected, Merge, Subtotal, Collapsed, Folded As Boolean
        Friend UserData As Object
    End Class

    ''' <summary>
    ''' Only Width and AllowEditing are public here. The library's Column also exposes Caption,
    ''' Name, Visible, DataType and TextAlign. A Width below 0 reads back as 64 pixels through
    ''' ColWidth.
    ''' </summary>
    Public Class Column
        Public Property Width As Integer = -1
        Public Property AllowEditing As Boolean = True
        Friend Hidden, Merge As Boolean
        Friend UserData As Object
        Friend Align As Integer = -1, FixedAlign As Integer = -1
    End Class

    ''' <summary>The grid: owner-drawn, with a text box or drop-down list as cell editor.</summary>
    Public Class C1FlexGridBase
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize
        ' The designer's initialisation brackets; nothing waits for them here.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Private ReadOnly RowList As New List(Of Row)
        Private ReadOnly ColList As New List(Of Column)
        Private mFixedRows As Integer = 1, mFixedCols As Integer = 1, mFrozenRows As Integer
        Private mRow As Integer = 1, mCol As Integer = 1, mRowSel As Integer = 1, mColSel As Integer = 1
        Private mTopRow As Integer = 1, mLeftCol As Integer = 1
        Private mEditable As EditableSettings = EditableSettings.flexEDNone
        Private mRedraw As Boolean = True
        Private ReadOnly VBar As New VScrollBar, HBar As New HScrollBar
        Private mEditor As Control, editRow As Integer, editCol As Integer, inFinish As Boolean
        Private ReadOnly EditBox As New TextBox With {.BorderStyle = Windows.Forms.BorderStyle.None}
        Private ReadOnly EditList As New ComboBox
        ' The cell button of a "..." ComboList, at the right of the cell being edited: it raises
        ' CellButtonClick, and takes no focus, so the edit stays open while it is pressed.
        Private ReadOnly EditButton As New CellButton
        Private Class CellButton
            Inherits Button
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
                Text = "..." : Visible = False
            End Sub
        End Class
        Private hotRow As Integer = -1, hotCol As Integer = -1, sizingCol As Integer = -1, sizingX As Integer

        Public Event BeforeEdit As EventHandler(Of RowColEventArgs)
        Public Event StartEdit As EventHandler(Of RowColEventArgs)
        Public Event SetupEditor As EventHandler(Of RowColEventArgs)
        Public Event ValidateEdit As EventHandler(Of ValidateEditEventArgs)
        Public Event AfterEdit As EventHandler(Of RowColEventArgs)
        Public Event KeyDownEdit As EventHandler(Of KeyEditEventArgs)
        Public Event ComboDropDown As EventHandler(Of RowColEventArgs)
        Public Event ComboCloseUp As EventHandler(Of RowColEventArgs)
        Public Event CellButtonClick As EventHandler(Of RowColEventArgs)
        Public Event BeforeMouseDown As EventHandler(Of BeforeMouseDownEventArgs)
        Public Event MouseEnterCell As EventHandler(Of RowColEventArgs)
        Public Event MouseLeaveCell As EventHandler(Of RowColEventArgs)
        ''' <summary>
        ''' BeforeSort and AfterDragRow are declared but never raised in this stub, because it
        ''' neither sorts columns nor drags rows. The library raises them when the user sorts a
        ''' column or drags a row.
        ''' </summary>
        Public Event BeforeSort As EventHandler(Of SortColEventArgs)
        Public Event AfterDragRow As EventHandler(Of DragRowColEventArgs)
        Public Event SelChange As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            VBar.Visible = False : HBar.Visible = False
            Controls.Add(VBar) : Controls.Add(HBar)
            AddHandler VBar.Scroll, Sub() TopRow = VBar.Value
            AddHandler HBar.Scroll, Sub() LeftCol = HBar.Value
            EditList.DropDownStyle = ComboBoxStyle.DropDownList
            For Each ed As Control In {EditBox, EditList}
                ed.Visible = False
                Controls.Add(ed)
                AddHandler ed.KeyDown, AddressOf EditorKeyDown
                AddHandler ed.Leave, Sub() If mEditor IsNot Nothing AndAlso Not inFinish Then FinishEditing()
            Next
            AddHandler EditList.DropDown, Sub() RaiseEvent ComboDropDown(Me, New RowColEventArgs(editRow, editCol))
            AddHandler EditList.DropDownClosed, Sub() RaiseEvent ComboCloseUp(Me, New RowColEventArgs(editRow, editCol))
            Controls.Add(EditButton)
            AddHandler EditButton.Click, Sub() RaiseEvent CellButtonClick(Me, New RowColEventArgs(editRow, editCol))
            Rows = 50 : Cols = 10
        End Sub

#Region "Settings (TreeColor to DrawMode, AutoResize, GridLines and the Allow...Selection pair are kept, not used)"
        Public Property GridColor As Color = SystemColors.ControlDark
        Public Property GridColorFixed As Color = SystemColors.ControlDark
        Public Property BackColorFixed As Color = SystemColors.Control
        Public Property ForeColorFixed As Color = SystemColors.ControlText
        Public Property BackColorSel As Color = SystemColors.Highlight
        Public Property ForeColorSel As Color = SystemColors.HighlightText
        Public Property BackColorBkg As Color = SystemColors.AppWorkspace
        Public Property TreeColor As Color
        Public Property NodeOpenPicture As Image
        Public Property NodeClosedPicture As Image
        Public Property OutlineCol As Integer = -1
        Public Property OutlineBar As OutlineBarSettings
        Public Property StyleInfo As String
        Public Property VisualStyle As VisualStyle
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property ShowThemedHeaders As ShowThemedHeadersEnum
        Public Property ShowButtons As ShowButtonsEnum
        Public Property ExplorerBar As ExplorerBarSettings
        Public Property AllowSorting As AllowSortingEnum
        Public Property Sort As SortSettings
        Public Property AllowDragging As AllowDraggingEnum
        ''' <summary>
        ''' OwnerDraw changes nothing here, and this stub has no OwnerDrawCell event. In the
        ''' library, OwnerDraw makes the grid raise OwnerDrawCell for the cells it paints.
        ''' </summary>
        Public Property DrawMode As DrawModeEnum
        Public Property FocusRect As FocusRectEnum = CType(1, FocusRectEnum)
        Public Property AutoResize As Boolean
        Public Property TabBehavior As TabBehaviorSettings
        Public Property SelectionMode As SelModeSettings
        Public Property HighLight As HighLightEnum = CType(1, HighLightEnum)
        Public Property MergeCells As MergeSettings
        Public Property ExtendLastCol As Boolean
        Public Property ScrollBars As ScrollBars = ScrollBars.Both
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Public Property AllowUserResizing As AllowUserResizeSettings = CType(1, AllowUserResizeSettings)
        Public Property GridLines As GridStyleSettings
        Public Property AllowBigSelection As Boolean = True
        Public Property AllowSelection As Boolean = True
        Public Property AllowMergingFixed As AllowMergingEnum
#End Region

        Public Property AllowResizing As AllowResizingEnum
            Get
                Return CType(AllowUserResizing, AllowResizingEnum)
            End Get
            Set(value As AllowResizingEnum)
                AllowUserResizing = CType(value, AllowUserResizeSettings)
            End Set
        End Property

        Public Property AllowMerging As AllowMergingEnum
            Get
                Return If(MergeCells = MergeSettings.flexMergeNever, AllowMergingEnum.None, AllowMergingEnum.Free)
            End Get
            Set(value As AllowMergingEnum)
                MergeCells = If(value = AllowMergingEnum.None, MergeSettings.flexMergeNever, MergeSettings.flexMergeFree)
            End Set
        End Property

        Public Property Redraw As RedrawSettings
            Get
                Return If(mRedraw, RedrawSettings.flexRDDirect, RedrawSettings.flexRDNone)
            End Get
            Set(value As RedrawSettings)
                mRedraw = value <> RedrawSettings.flexRDNone
                If mRedraw Then Invalidate()
            End Set
        End Property

        Public Property Editable As EditableSettings
            Get
                Return mEditable
            End Get
            Set(value As EditableSettings)
                mEditable = value
            End Set
        End Property

        Public Property AllowEditing As Boolean
            Get
                Return mEditable <> EditableSettings.flexEDNone
            End Get
            Set(value As Boolean)
                mEditable = If(value, EditableSettings.flexEDKbdMouse, EditableSettings.flexEDNone)
            End Set
        End Property

        ''' <summary>Designer string "cols,fixedcols,...,Columns:n{Caption:"..";}TAB...".</summary>
        Public Property ColumnInfo As String
            Get
                Return Cols & "," & FixedCols & ",0,0,0,95,Columns:"
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then Return
                Dim head = value.Split(","c)
                If head.Length > 1 AndAlso IsNumeric(head(0)) AndAlso IsNumeric(head(1)) Then
                    Cols = CInt(head(0)) : FixedCols = CInt(head(1))
                End If
                Dim at = value.IndexOf("Columns:")
                If at < 0 Then Return
                For Each part In value.Substring(at + 8).Split(ControlChars.Tab)
                    Dim b = part.IndexOf("{"), cap = part.IndexOf("Caption:""")
                    If b > 0 AndAlso cap > b AndAlso IsNumeric(part.Substring(0, b)) AndAlso FixedRows > 0 Then
                        Dim c = CInt(part.Substring(0, b)), s = part.Substring(cap + 9)
                        If c < Cols Then TextMatrix(0, c) = s.Substring(0, Math.Max(0, s.IndexOf(""";")))
                    End If
                Next
            End Set
        End Property

#Region "Size of the grid"
        Public Property Rows As Integer
            Get
                Return RowList.Count
            End Get
            Set(value As Integer)
                value = Math.Max(0, value)
                While RowList.Count > value
                    RowList.RemoveAt(RowList.Count - 1)
                End While
                While RowList.Count < value
                    RowList.Add(New Row)
                End While
                SizeChanged2()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return ColList.Count
            End Get
            Set(value As Integer)
                value = Math.Max(0, value)
                If value < ColList.Count Then
                    ColList.RemoveRange(value, ColList.Count - value)
                    For Each rw In RowList
                        If rw.Cells.Count > value Then rw.Cells.RemoveRange(value, rw.Cells.Count - value)
                    Next
                End If
                While ColList.Count < value
                    ColList.Add(New Column)
                End While
                SizeChanged2()
            End Set
        End Property

        Public Property FixedRows As Integer
            Get
                Return mFixedRows
            End Get
            Set(value As Integer)
                mFixedRows = Math.Max(0, value) : SizeChanged2()
            End Set
        End Property

        Public Property FixedCols As Integer
            Get
                Return mFixedCols
            End Get
            Set(value As Integer)
                mFixedCols = Math.Max(0, value) : SizeChanged2()
            End Set
        End Property

        ''' <summary>Rows below the fixed rows that stay in place when the grid scrolls.</summary>
        Public Property FrozenRows As Integer
            Get
                Return mFrozenRows
            End Get
            Set(value As Integer)
                mFrozenRows = Math.Max(0, value) : SizeChanged2()
            End Set
        End Property

        Private ReadOnly Property TopRowMin As Integer
            Get
                Return Math.Min(mFixedRows + mFrozenRows, Math.Max(0, Rows))
            End Get
        End Property

        ''' <summary>Keeps the cursor, selection and scroll position inside the grid after a change of size.</summary>
        Private Sub SizeChanged2()
            mRow = Math.Min(mRow, Rows - 1) : mRowSel = Math.Min(mRowSel, Rows - 1)
            mCol = Math.Min(mCol, Cols - 1) : mColSel = Math.Min(mColSel, Cols - 1)
            mTopRow = Math.Max(TopRowMin, Math.Min(mTopRow, Rows - 1))
            mLeftCol = Math.Max(mFixedCols, Math.Min(mLeftCol, Cols - 1))
            If mEditor IsNot Nothing AndAlso (editRow >= Rows OrElse editCol >= Cols) Then FinishEditing(True)
            Invalidate()
        End Sub

        ''' <summary>Adds a row (at index, else at the end) whose cells take the tab-separated text.</summary>
        Public Function AddItem(item As String, Optional index As Integer = -1) As Row
            Dim rw As New Row
            If index < 0 OrElse index > Rows Then index = Rows
            RowList.Insert(index, rw)
            Dim parts = If(item, "").Split(ControlChars.Tab)
            For c = 0 To Math.Min(parts.Length, Cols) - 1
                If parts(c) <> "" Then GetCell(index, c).Value = parts(c)
            Next
            Refold() : SizeChanged2()
            Return rw
        End Function

        ''' <summary>Removes a row, the last one when none is named.</summary>
        Public Sub RemoveItem(Optional index As Integer = -1)
            If Rows = 0 Then Return
            If index < 0 Then index = Rows - 1
            RowList.RemoveAt(index)
            Refold() : SizeChanged2()
        End Sub

        ''' <summary>Moves row index to position newPosition.</summary>
        Public WriteOnly Property RowPosition(index As Integer) As Integer
            Set(newPosition As Integer)
                Dim rw = RowList(index)
                RowList.RemoveAt(index)
                RowList.Insert(Math.Max(0, Math.Min(newPosition, RowList.Count)), rw)
                Invalidate()
            End Set
        End Property

        Public Sub Clear()
            Clear(ClearWhereSettings.flexClearEverywhere, ClearWhatSettings.flexClearEverything)
        End Sub

        ''' <summary>Clears the content of the block row1,col1 to row2,col2 (the whole grid by default).</summary>
        Public Sub Clear(flags As ClearFlags, Optional row1 As Integer = 0, Optional col1 As Integer = 0, Optional row2 As Integer = -1, Optional col2 As Integer = -1)
            ' The flags argument is ignored, so this overload only ever clears cell text. The
            ' library clears what the ClearFlags value names instead.
            ClearRange(row1, col1, If(row2 < 0, Rows - 1, row2), If(col2 < 0, Cols - 1, col2), ClearWhatSettings.flexClearText)
        End Sub

        Public Sub Clear(where As ClearWhereSettings, Optional what As ClearWhatSettings = ClearWhatSettings.flexClearEverything)
            Dim r1 = 0, c1 = 0, r2 = Rows - 1, c2 = Cols - 1
            If where = ClearWhereSettings.flexClearScrollable Then
                r1 = mFixedRows : c1 = mFixedCols
            ElseIf where = ClearWhereSettings.flexClearSelection Then
                r1 = Math.Min(mRow, mRowSel) : r2 = Math.Max(mRow, mRowSel) : c1 = Math.Min(mCol, mColSel) : c2 = Math.Max(mCol, mColSel)
            End If
            ClearRange(r1, c1, r2, c2, what)
        End Sub

        Private Sub ClearRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, what As ClearWhatSettings)
            For r = Math.Max(0, r1) To r2
                Dim cells = RowList(r).Cells
                For c = Math.Max(0, c1) To Math.Min(c2, cells.Count - 1)
                    If cells(c) Is Nothing Then Continue For
                    Select Case what
                        Case ClearWhatSettings.flexClearText : cells(c).Value = Nothing
                        Case ClearWhatSettings.flexClearData : cells(c).Data = Nothing
                        Case Else : cells(c) = Nothing
                    End Select
                Next
            Next
            Invalidate()
        End Sub
#End Region

#Region "Cells"
        Friend Function GetCell(r As Integer, c As Integer, Optional create As Boolean = True) As CellData
            If r < 0 OrElse r >= Rows OrElse c < 0 OrElse c >= Cols Then
                Throw New IndexOutOfRangeException("Cell (" & r & ", " & c & ") is outside the grid.")
            End If
            Dim cells = RowList(r).Cells
            If c >= cells.Count Then
                If Not create Then Return Nothing
                cells.AddRange(New CellData(c - cells.Count) {})
            End If
            If cells(c) Is Nothing AndAlso create Then cells(c) = New CellData
            Return cells(c)
        End Function

        Private Function CellText(r As Integer, c As Integer) As String
            Dim cd = GetCell(r, c, False)
            Return If(cd Is Nothing OrElse cd.Value Is Nothing, "", cd.Value.ToString)
        End Function

        Private Sub SetText(r As Integer, c As Integer, value As Object)
            GetCell(r, c).Value = If(TypeOf value Is String AndAlso CStr(value) = "", Nothing, value)
            If mRedraw Then Invalidate()
        End Sub

        Public Property TextMatrix(row As Integer, col As Integer) As String
            Get
                Return CellText(row, col)
            End Get
            Set(value As String)
                SetText(row, col, value)
            End Set
        End Property

        ''' <summary>The cell's value; Nothing for an empty cell.</summary>
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return GetCell(row, col, False)?.Value
            End Get
            Set(value As Object)
                SetText(row, col, value)
            End Set
        End Property

        ''' <summary>One property of a cell, or sets it over the block row1,col1 to row2,col2.</summary>
        Public Property Cell(setting As CellPropertySettings, Optional row1 As Integer = -1, Optional col1 As Integer = -1,
                             Optional row2 As Integer = -1, Optional col2 As Integer = -1) As Object
            Get
                If row1 < 0 Then row1 = mRow
                If col1 < 0 Then col1 = mCol
                Dim cd = If(GetCell(row1, col1, False), New CellData)
                Select Case setting
                    Case CellPropertySettings.flexcpText : Return CellText(row1, col1)
                    Case CellPropertySettings.flexcpData : Return cd.Data
                    Case CellPropertySettings.flexcpChecked : Return CType(cd.Check, CellCheckedSettings)
                    Case CellPropertySettings.flexcpAlignment : Return CType(CellAlign(row1, col1), AlignmentSettings)
                    Case CellPropertySettings.flexcpPictureAlignment : Return CType(Math.Max(cd.PicAlign, 0), PictureAlignmentSettings)
                    Case CellPropertySettings.flexcpBackColor : Return If(cd.BackColor.IsEmpty, If(row1 < mFixedRows OrElse col1 < mFixedCols, BackColorFixed, BackColor), cd.BackColor)
                    Case CellPropertySettings.flexcpForeColor : Return If(cd.ForeColor.IsEmpty, ForeColor, cd.ForeColor)
                    Case CellPropertySettings.flexcpPicture : Return cd.Picture
                    Case CellPropertySettings.flexcpFontItalic : Return cd.Italic
                    Case CellPropertySettings.flexcpFontBold : Return cd.Bold
                    Case CellPropertySettings.flexcpWidth : Return ColWidth(col1)
                End Select
                Return Nothing
            End Get
            Set(value As Object)
                If row1 < 0 Then row1 = mRow
                If col1 < 0 Then col1 = mCol
                If row2 < 0 Then row2 = row1
                If col2 < 0 Then col2 = col1
                If setting = CellPropertySettings.flexcpText AndAlso TypeOf value Is String AndAlso CStr(value).Contains(vbTab) AndAlso (row1 <> row2 OrElse col1 <> col2) Then
                    ' Tab- and line-separated text over a range fills it as a clip string does
                    Dim Lines = CStr(value).Replace(vbCrLf, vbCr).Split(ControlChars.Cr)
                    For i = 0 To Math.Min(Lines.Length, Math.Abs(row2 - row1) + 1) - 1
                        Dim Parts = Lines(i).Split(ControlChars.Tab)
                        For j = 0 To Math.Min(Parts.Length, Math.Abs(col2 - col1) + 1) - 1
                            SetText(Math.Min(row1, row2) + i, Math.Min(col1, col2) + j, Parts(j))
                        Next
                    Next
                    Return
                End If
                For r = Math.Min(row1, row2) To Math.Max(row1, row2)
                    For c = Math.Min(col1, col2) To Math.Max(col1, col2)
                        If setting = CellPropertySettings.flexcpText Then SetText(r, c, If(value Is Nothing, "", value.ToString)) : Continue For
                        Dim cd = GetCell(r, c)
                        Select Case setting
                            Case CellPropertySettings.flexcpData : cd.Data = value
                            Case CellPropertySettings.flexcpChecked : cd.Check = CInt(value)
                            Case CellPropertySettings.flexcpAlignment : cd.Align = CInt(value)
                            Case CellPropertySettings.flexcpPictureAlignment : cd.PicAlign = CInt(value)
                            Case CellPropertySettings.flexcpBackColor : cd.BackColor = ToColor(value)
                            Case CellPropertySettings.flexcpForeColor : cd.ForeColor = ToColor(value)
                            Case CellPropertySettings.flexcpPicture : cd.Picture = TryCast(value, Image)
                            Case CellPropertySettings.flexcpFontItalic : cd.Italic = CBool(value)
                            Case CellPropertySettings.flexcpFontBold : cd.Bold = CBool(value)
                            Case CellPropertySettings.flexcpWidth : ColWidth(c) = CInt(value)
                        End Select
                    Next
                Next
                If mRedraw Then Invalidate()
            End Set
        End Property

        Private Shared Function ToColor(value As Object) As Color
            If value Is Nothing Then Return Color.Empty
            If TypeOf value Is Color Then Return CType(value, Color)
            Return ColorTranslator.FromOle(CInt(value))  ' VB6-style colour number
        End Function

        Public Function GetCellCheck(row As Integer, col As Integer) As CheckEnum
            Return CType(If(GetCell(row, col, False)?.Check, 0), CheckEnum)
        End Function

        Public Sub SetCellCheck(row As Integer, col As Integer, value As CheckEnum)
            GetCell(row, col).Check = value : Invalidate()
        End Sub

        Public Property RowData(row As Integer) As Object
            Get
                Return RowList(row).UserData
            End Get
            Set(value As Object)
                RowList(row).UserData = value
            End Set
        End Property

        ''' <summary>The tab- and line-separated text of the selection; setting it fills the selection.</summary>
        Public Property Clip As String
            Get
                If mRow < 0 OrElse mCol < 0 Then Return ""
                Dim sb As New Text.StringBuilder
                For r = Math.Min(mRow, mRowSel) To Math.Max(mRow, mRowSel)
                    If sb.Length > 0 Then sb.Append(vbCr)
                    For c = Math.Min(mCol, mColSel) To Math.Max(mCol, mColSel)
                        If c > Math.Min(mCol, mColSel) Then sb.Append(vbTab)
                        sb.Append(CellText(r, c))
                    Next
                Next
                Return sb.ToString
            End Get
            Set(value As String)
                If mRow < 0 OrElse mCol < 0 Then Return
                Dim lines = If(value, "").Replace(vbCrLf, vbCr).Replace(vbLf, vbCr).TrimEnd(ControlChars.Cr).Split(ControlChars.Cr)
                Dim r0 = Math.Min(mRow, mRowSel), c0 = Math.Min(mCol, mColSel)
                For i = 0 To Math.Min(lines.Length, Math.Max(mRow, mRowSel) - r0 + 1) - 1
                    Dim parts = lines(i).Split(ControlChars.Tab)
                    For j = 0 To Math.Min(parts.Length, Math.Max(mCol, mColSel) - c0 + 1) - 1
                        SetText(r0 + i, c0 + j, parts(j))
                    Next
                Next
            End Set
        End Property
#End Region

#Region "Rows, columns and alignment"
        Private ReadOnly Property DefaultRowHeight As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        Public Property RowHeight(row As Integer) As Integer
            Get
                Return If(RowList(row).Height < 0, DefaultRowHeight, RowList(row).Height)
            End Get
            Set(value As Integer)
                RowList(row).Height = value : Invalidate()
            End Set
        End Property

        Public Property ColWidth(col As Integer) As Integer
            Get
                Return If(ColList(col).Width < 0, 64, ColList(col).Width)
            End Get
            Set(value As Integer)
                ColList(col).Width = value : Invalidate()
            End Set
        End Property

        Public Property RowHidden(row As Integer) As Boolean
            Get
                Return RowList(row).Hidden
            End Get
            Set(value As Boolean)
                RowList(row).Hidden = value : Invalidate()
            End Set
        End Property

        Public Property ColHidden(col As Integer) As Boolean
            Get
                Return ColList(col).Hidden
            End Get
            Set(value As Boolean)
                ColList(col).Hidden = value : Invalidate()
            End Set
        End Property

        ''' <summary>Adjacent cells of this row holding the same text are drawn as one when MergeCells is on.</summary>
        Public Property MergeRow(row As Integer) As Boolean
            Get
                Return RowList(row).Merge
            End Get
            Set(value As Boolean)
                RowList(row).Merge = value : Invalidate()
            End Set
        End Property

        ''' <summary>Cells of this column holding the same text as the cell above are drawn as one when MergeCells is on.</summary>
        Public Property MergeCol(col As Integer) As Boolean
            Get
                Return ColList(col).Merge
            End Get
            Set(value As Boolean)
                ColList(col).Merge = value : Invalidate()
            End Set
        End Property

        ''' <summary>Outline node rows: a collapsed node folds away the rows below it up to the next node.</summary>
        Public Property IsSubtotal(row As Integer) As Boolean
            Get
                Return RowList(row).Subtotal
            End Get
            Set(value As Boolean)
                RowList(row).Subtotal = value : Refold()
            End Set
        End Property

        Public Property IsCollapsed(row As Integer) As Boolean
            Get
                Return RowList(row).Collapsed
            End Get
            Set(value As Boolean)
                RowList(row).Collapsed = value : RowList(row).Subtotal = True : Refold()
            End Set
        End Property

        Private Sub Refold()
            Dim folded = False
            For Each rw In RowList
                If rw.Subtotal Then folded = rw.Collapsed : rw.Folded = False Else rw.Folded = folded
            Next
            Invalidate()
        End Sub

        Public Property ColData(col As Integer) As Object
            Get
                Return ColList(col).UserData
            End Get
            Set(value As Object)
                ColList(col).UserData = value
            End Set
        End Property

        ''' <summary>The columns; ColumnCollection(col) is one of them.</summary>
        Public ReadOnly Property ColumnCollection As List(Of Column)
            Get
                Return ColList
            End Get
        End Property

        Public Property ColAlignment(col As Integer) As AlignmentSettings
            Get
                Return CType(ColList(col).Align, AlignmentSettings)
            End Get
            Set(value As AlignmentSettings)
                ColList(col).Align = value : Invalidate()
            End Set
        End Property

        ''' <summary>Alignment of the column's fixed cells.</summary>
        Public Property FixedAlignment(col As Integer) As AlignmentSettings
            Get
                Return CType(ColList(col).FixedAlign, AlignmentSettings)
            End Get
            Set(value As AlignmentSettings)
                ColList(col).FixedAlign = value : Invalidate()
            End Set
        End Property

        ''' <summary>0..8 = left/centre/right (x3) by top/centre/bottom; general: numbers right, text left.</summary>
        Private Function CellAlign(r As Integer, c As Integer) As Integer
            Dim cd = GetCell(r, c, False)
            Dim a = If(cd Is Nothing, -1, cd.Align)
            If a < 0 AndAlso r < mFixedRows Then a = ColList(c).FixedAlign
            If a < 0 Then a = ColList(c).Align
            If a < 0 OrElse a > 8 Then a = If(IsNumeric(CellText(r, c)) AndAlso r >= mFixedRows, 7, 1)
            Return a
        End Function

        Private Function Measure(r As Integer, c As Integer, Optional wrapped As Boolean = False) As Size
            ' A heading cell wraps its text at the column's width, as DrawCell draws it.
            Dim sz = If(wrapped, TextRenderer.MeasureText(CellText(r, c), Font, New Size(Math.Max(1, ColW(c) - 5), Integer.MaxValue), TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak),
                        TextRenderer.MeasureText(CellText(r, c), Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix))
            Dim cd = GetCell(r, c, False)
            If cd IsNot Nothing AndAlso cd.Check > 0 Then sz.Width += 16
            Return New Size(sz.Width + 6, sz.Height + 4)
        End Function

        ''' <summary>Widens or narrows a column to its widest text, plus extra pixels.</summary>
        Public Sub AutoSizeCol(col As Integer, Optional extraSpace As Integer = 0)
            Dim w = 0
            For r = 0 To Rows - 1
                If Not RowList(r).Hidden Then w = Math.Max(w, Measure(r, col).Width)
            Next
            ColWidth(col) = Math.Max(w, 8) + extraSpace
        End Sub

        Public Sub AutoSizeCols()
            For c = 0 To Cols - 1
                AutoSizeCol(c)
            Next
        End Sub

        Public Sub AutoSizeCols(col1 As Integer, col2 As Integer, extraSpace As Integer)
            For c = col1 To col2
                AutoSizeCol(c, extraSpace)
            Next
        End Sub

        ''' <summary>
        ''' row1, row2 and flags are ignored here: every visible row is measured for each column.
        ''' The library measures only rows row1 to row2.
        ''' </summary>
        Public Sub AutoSizeCols(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, extraSpace As Integer, flags As AutoSizeFlags)
            For c = col1 To col2
                AutoSizeCol(c, extraSpace)
            Next
        End Sub

        ''' <summary>Sets a row's height to its tallest (multi-line) text.</summary>
        Public Sub AutoSizeRow(row As Integer)
            Dim h = DefaultRowHeight
            For c = 0 To Cols - 1
                If Not ColList(c).Hidden Then h = Math.Max(h, Measure(row, c, row < mFixedRows OrElse c < mFixedCols).Height)
            Next
            RowHeight(row) = h
        End Sub

        ''' <summary>Sizes every row to its text.</summary>
        Public Sub AutoSizeRows()
            AutoSizeRows(0, 0, Rows - 1, Cols - 1, 0, Nothing)
        End Sub

        ''' <summary>
        ''' col1, col2, extraSpace and flags are ignored here: each row is measured over all visible
        ''' columns, with no extra space added. The library limits the measuring to the given
        ''' columns and adds extraSpace.
        ''' </summary>
        Public Sub AutoSizeRows(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, extraSpace As Integer, flags As AutoSizeFlags)
            For r = row1 To row2
                AutoSizeRow(r)
            Next
        End Sub
#End Region

#Region "Cursor, selection and scrolling"
        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(value As Integer)
                SetSel(value, mCol, value, mCol)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mCol
            End Get
            Set(value As Integer)
                SetSel(mRow, value, mRow, value)
            End Set
        End Property

        Public Property RowSel As Integer
            Get
                Return mRowSel
            End Get
            Set(value As Integer)
                SetSel(mRow, mCol, value, mColSel)
            End Set
        End Property

        Public Property ColSel As Integer
            Get
                Return mColSel
            End Get
            Set(value As Integer)
                SetSel(mRow, mCol, mRowSel, value)
            End Set
        End Property

        Public ReadOnly Property Selection As CellRange
            Get
                Return GetCellRange(mRow, mCol, mRowSel, mColSel)
            End Get
        End Property

        Public Function GetCellRange(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As CellRange
            Return New CellRange With {.r1 = row1, .c1 = col1, .r2 = row2, .c2 = col2, .Grid = Me}
        End Function

        ''' <summary>Position and height of the cursor cell (scrolled into view), in client pixels.</summary>
        Public ReadOnly Property CellLeft As Integer
            Get
                ShowCell(mRow, mCol) : Return GetCellRect(mRow, mCol).Left
            End Get
        End Property

        Public ReadOnly Property CellTop As Integer
            Get
                ShowCell(mRow, mCol) : Return GetCellRect(mRow, mCol).Top
            End Get
        End Property

        Public ReadOnly Property CellHeight As Integer
            Get
                Return RowHeight(mRow)
            End Get
        End Property

        ''' <summary>Moves the cursor (ending any edit), selects the block and scrolls the cursor into view.</summary>
        Public Overloads Sub [Select](row As Integer, col As Integer)
            [Select](row, col, row, col)
        End Sub

        Public Overloads Sub [Select](row As Integer, col As Integer, rowSel As Integer, colSel As Integer)
            If Not FinishEditing() Then Return
            SetSel(row, col, rowSel, colSel)
            ShowCell(row, col)
        End Sub

        Private Sub SetSel(r As Integer, c As Integer, rs As Integer, cs As Integer)
            If mEditor IsNot Nothing AndAlso (r <> editRow OrElse c <> editCol) AndAlso Not FinishEditing() Then Return
            r = Math.Max(-1, Math.Min(r, Rows - 1)) : rs = Math.Max(-1, Math.Min(rs, Rows - 1))
            c = Math.Max(-1, Math.Min(c, Cols - 1)) : cs = Math.Max(-1, Math.Min(cs, Cols - 1))
            If SelectionMode = SelModeSettings.flexSelectionByRow AndAlso Cols > 0 Then cs = Cols - 1
            If r = mRow AndAlso c = mCol AndAlso rs = mRowSel AndAlso cs = mColSel Then Return
            mRow = r : mCol = c : mRowSel = rs : mColSel = cs
            For i = 0 To Rows - 1
                RowList(i).Selected = i >= mFixedRows AndAlso i >= Math.Min(r, rs) AndAlso i <= Math.Max(r, rs) AndAlso r >= 0
            Next
            Invalidate()
            RaiseEvent SelChange(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Whether a row is selected (the rows of the selection, or rows picked one by one).</summary>
        Public Property IsSelected(row As Integer) As Boolean
            Get
                Return RowList(row).Selected
            End Get
            Set(value As Boolean)
                RowList(row).Selected = value : Invalidate()
            End Set
        End Property

        Public ReadOnly Property SelectedRows As Integer
            Get
                Return RowList.Where(Function(rw) rw.Selected).Count
            End Get
        End Property

        Public ReadOnly Property SelectedRow(index As Integer) As Integer
            Get
                Dim n = -1
                For r = 0 To Rows - 1
                    If RowList(r).Selected Then n += 1
                    If n = index Then Return r
                Next
                Return -1
            End Get
        End Property

        ''' <summary>First scrollable row shown below the fixed and frozen rows.</summary>
        Public Property TopRow As Integer
            Get
                Return mTopRow
            End Get
            Set(value As Integer)
                value = Math.Max(TopRowMin, Math.Min(value, MaxTop()))
                If value <> mTopRow Then mTopRow = value : Invalidate()
            End Set
        End Property

        Public Property LeftCol As Integer
            Get
                Return mLeftCol
            End Get
            Set(value As Integer)
                value = Math.Max(mFixedCols, Math.Min(value, MaxLeft()))
                If value <> mLeftCol Then mLeftCol = value : Invalidate()
            End Set
        End Property

        ''' <summary>Last row shown, wholly or partly.</summary>
        Public ReadOnly Property BottomRow As Integer
            Get
                Dim vis = LayoutRows()
                Return If(vis.Count = 0, -1, vis(vis.Count - 1)(0))
            End Get
        End Property

        ''' <summary>Left edge of a column in pixels, as laid out now.</summary>
        Public ReadOnly Property ColPos(col As Integer) As Integer
            Get
                For Each lc In LayoutCols()
                    If lc(0) = col Then Return lc(1)
                Next
                Return -1
            End Get
        End Property

        Public Sub ShowCell(row As Integer, col As Integer)
            If row >= TopRowMin AndAlso row < Rows Then
                If row < mTopRow Then
                    TopRow = row
                Else
                    While mTopRow < row AndAlso Not LayoutRows().Any(Function(lr) lr(0) = row AndAlso lr(1) + lr(2) <= DataArea.Bottom)
                        Dim before = mTopRow
                        TopRow = mTopRow + 1
                        If mTopRow = before Then Exit While
                    End While
                End If
            End If
            If col >= mFixedCols AndAlso col < Cols Then
                If col < mLeftCol Then
                    LeftCol = col
                Else
                    While mLeftCol < col AndAlso Not LayoutCols().Any(Function(lc) lc(0) = col AndAlso lc(1) + lc(2) <= DataArea.Right)
                        Dim before = mLeftCol
                        LeftCol = mLeftCol + 1
                        If mLeftCol = before Then Exit While
                    End While
                End If
            End If
        End Sub
#End Region

#Region "Layout"
        Private Function RowH(r As Integer) As Integer
            Return If(RowList(r).Hidden OrElse RowList(r).Folded, 0, RowHeight(r))
        End Function

        Private Function ColW(c As Integer) As Integer
            Return If(ColList(c).Hidden, 0, ColWidth(c))
        End Function

        Private ReadOnly Property DataArea As Rectangle
            Get
                Dim rc = ClientRectangle
                If BorderStyle <> Util.BaseControls.BorderStyleEnum.None Then rc.Inflate(-1, -1)
                If VBar.Visible Then rc.Width -= VBar.Width
                If HBar.Visible Then rc.Height -= HBar.Height
                Return rc
            End Get
        End Property

        ''' <summary>Rows shown: {index, top, height}.</summary>
        Private Function LayoutRows(Optional all As Boolean = False) As List(Of Integer())
            Dim list As New List(Of Integer()), area = DataArea, y = area.Top
            For r = 0 To Rows - 1
                If r = TopRowMin AndAlso mTopRow > r Then r = mTopRow
                If y >= area.Bottom AndAlso Not all Then Exit For
                Dim h = RowH(r)
                If h > 0 Then list.Add({r, y, h})
                y += h
            Next
            Return list
        End Function

        ''' <summary>Columns shown: {index, left, width}; with ExtendLastCol the last one fills the width.</summary>
        Private Function LayoutCols(Optional all As Boolean = False) As List(Of Integer())
            Dim list As New List(Of Integer()), area = DataArea, x = area.Left
            For c = 0 To Cols - 1
                If c = mFixedCols AndAlso mLeftCol > c Then c = mLeftCol
                If x >= area.Right AndAlso Not all Then Exit For
                Dim w = ColW(c)
                If w > 0 Then list.Add({c, x, w})
                x += w
            Next
            If ExtendLastCol AndAlso list.Count > 0 AndAlso list(list.Count - 1)(0) = Cols - 1 Then
                Dim last = list(list.Count - 1)
                last(2) = Math.Max(last(2), area.Right - last(1))
            End If
            Return list
        End Function

        Private Function MaxTop() As Integer
            Dim avail = DataArea.Height
            For r = 0 To TopRowMin - 1
                avail -= RowH(r)
            Next
            Dim t = Rows - 1
            Do While t > TopRowMin
                avail -= RowH(t)
                If avail - RowH(t - 1) < 0 Then Exit Do
                t -= 1
            Loop
            Return Math.Max(TopRowMin, If(avail >= 0 OrElse t = Rows - 1, t, t + 1))
        End Function

        Private Function MaxLeft() As Integer
            Dim avail = DataArea.Width
            For c = 0 To mFixedCols - 1
                avail -= ColW(c)
            Next
            Dim t = Cols - 1
            Do While t > mFixedCols
                avail -= ColW(t)
                If avail - ColW(t - 1) < 0 Then Exit Do
                t -= 1
            Loop
            Return Math.Max(mFixedCols, t)
        End Function

        Private Sub UpdateScrollBars()
            Dim total = 0, fixedH = 0, totalW = 0
            For r = 0 To Rows - 1
                total += RowH(r)
            Next
            For c = 0 To Cols - 1
                totalW += ColW(c)
            Next
            Dim rc = ClientRectangle
            Dim needV = (ScrollBars And ScrollBars.Vertical) <> 0 AndAlso total > rc.Height - 2
            Dim needH = (ScrollBars And ScrollBars.Horizontal) <> 0 AndAlso totalW > rc.Width - 2 - If(needV, VBar.Width, 0)
            needV = needV OrElse ((ScrollBars And ScrollBars.Vertical) <> 0 AndAlso needH AndAlso total > rc.Height - 2 - HBar.Height)
            VBar.SetBounds(rc.Right - VBar.Width, 0, VBar.Width, rc.Height - If(needH, HBar.Height, 0))
            HBar.SetBounds(0, rc.Bottom - HBar.Height, rc.Width - If(needV, VBar.Width, 0), HBar.Height)
            VBar.Visible = needV : HBar.Visible = needH
            ' A grid grown (or scrolled while it had no size) keeps no rows or columns scrolled past that now fit
            mTopRow = Math.Max(TopRowMin, Math.Min(mTopRow, MaxTop()))
            mLeftCol = Math.Max(mFixedCols, Math.Min(mLeftCol, MaxLeft()))
            SetBar(VBar, TopRowMin, MaxTop(), mTopRow, Math.Max(1, Rows - MaxTop()))
            SetBar(HBar, mFixedCols, MaxLeft(), mLeftCol, Math.Max(1, Cols - MaxLeft()))
        End Sub

        Private Shared Sub SetBar(bar As ScrollBar, min As Integer, max As Integer, value As Integer, page As Integer)
            bar.Minimum = min : bar.LargeChange = page : bar.Maximum = Math.Max(min, max) + page - 1
            bar.Value = Math.Max(min, Math.Min(value, max))
        End Sub

        Public Function HitTest(pt As Point) As HitTestInfo
            Dim hr = -1, hc = -1
            For Each lr In LayoutRows()
                If pt.Y >= lr(1) AndAlso pt.Y < lr(1) + lr(2) Then hr = lr(0)
            Next
            For Each lc In LayoutCols()
                If pt.X >= lc(1) AndAlso pt.X < lc(1) + lc(2) Then hc = lc(0)
            Next
            Return New HitTestInfo(hr, hc)
        End Function

        ''' <summary>A cell's rectangle in client pixels, also for cells scrolled past the bottom or right.</summary>
        Public Function GetCellRect(row As Integer, col As Integer) As Rectangle
            Return CellRect(row, col, True)
        End Function

        Private Function CellRect(r As Integer, c As Integer, Optional all As Boolean = False) As Rectangle
            Dim lr = LayoutRows(all).FirstOrDefault(Function(a) a(0) = r), lc = LayoutCols(all).FirstOrDefault(Function(a) a(0) = c)
            If lr Is Nothing OrElse lc Is Nothing Then Return Rectangle.Empty
            Return New Rectangle(lc(1), lr(1), lc(2), lr(2))
        End Function
#End Region

#Region "Drawing"
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If Not mRedraw Then Return
            UpdateScrollBars()
            Dim g = e.Graphics
            g.Clear(BackColorBkg)
            Dim cols = LayoutCols(), rows = LayoutRows()
            For k = 0 To rows.Count - 1
                Dim r = rows(k)(0), i = 0, h = rows(k)(2)
                While i < cols.Count
                    Dim c = cols(i)(0), w = cols(i)(2), j = i
                    Dim txt = CellText(r, c)
                    If txt <> "" AndAlso ((MergeCells <> MergeSettings.flexMergeNever AndAlso RowList(r).Merge) OrElse
                                          (AllowMergingFixed <> AllowMergingEnum.None AndAlso r < mFixedRows)) Then
                        While j + 1 < cols.Count AndAlso CellText(r, cols(j + 1)(0)) = txt AndAlso (cols(j + 1)(0) < mFixedCols) = (c < mFixedCols)
                            j += 1 : w += cols(j)(2)
                        End While
                    End If
                    ' An outline's heading row runs on over the empty cells beside its text
                    If txt <> "" AndAlso MergeCells = MergeSettings.flexMergeOutline AndAlso RowList(r).Subtotal Then
                        While j + 1 < cols.Count AndAlso CellText(r, cols(j + 1)(0)) = ""
                            j += 1 : w += cols(j)(2)
                        End While
                    End If
                    Dim cellH = h
                    If j = i AndAlso txt <> "" AndAlso MergeCells <> MergeSettings.flexMergeNever AndAlso ColList(c).Merge Then
                        Dim sameRegion = Function(m As Integer) (rows(m)(0) < mFixedRows) = (r < mFixedRows)
                        If k > 0 AndAlso sameRegion(k - 1) AndAlso CellText(rows(k - 1)(0), c) = txt Then i += 1 : Continue While
                        Dim m2 = k + 1
                        While m2 < rows.Count AndAlso sameRegion(m2) AndAlso CellText(rows(m2)(0), c) = txt
                            cellH += rows(m2)(2) : m2 += 1
                        End While
                    End If
                    DrawCell(g, r, c, New Rectangle(cols(i)(1), rows(k)(1), w, cellH))
                    i = j + 1
                End While
            Next
            If BorderStyle <> Util.BaseControls.BorderStyleEnum.None Then
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Highlighted: the selected block, and rows picked one by one, less the cursor cell.</summary>
        Private Function InSelection(r As Integer, c As Integer) As Boolean
            If r < mFixedRows OrElse c < mFixedCols OrElse HighLight = HighLightEnum.Never OrElse (r = mRow AndAlso c = mCol) Then Return False
            If HighLight = HighLightEnum.WithFocus AndAlso Not ContainsFocus Then Return False
            Dim inRows = r >= Math.Min(mRow, mRowSel) AndAlso r <= Math.Max(mRow, mRowSel)
            Return (inRows AndAlso c >= Math.Min(mCol, mColSel) AndAlso c <= Math.Max(mCol, mColSel)) OrElse (RowList(r).Selected AndAlso Not inRows)
        End Function

        Private Sub DrawCell(g As Graphics, r As Integer, c As Integer, rc As Rectangle)
            Dim cd = GetCell(r, c, False)
            Dim isFixed = r < mFixedRows OrElse c < mFixedCols
            Dim back = If(isFixed, BackColorFixed, BackColor), fore = If(isFixed, ForeColorFixed, ForeColor)
            If cd IsNot Nothing AndAlso Not cd.BackColor.IsEmpty Then back = cd.BackColor
            If cd IsNot Nothing AndAlso Not cd.ForeColor.IsEmpty Then fore = cd.ForeColor
            If InSelection(r, c) Then back = BackColorSel : fore = ForeColorSel
            Using br As New SolidBrush(back), pen As New Pen(If(isFixed, GridColorFixed, GridColor))
                g.FillRectangle(br, rc)
                g.DrawLine(pen, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
                g.DrawLine(pen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            End Using
            Dim inner = Rectangle.Inflate(New Rectangle(rc.X, rc.Y, rc.Width - 1, rc.Height - 1), -2, -1)
            Dim a = CellAlign(r, c)
            If c = OutlineCol AndAlso OutlineBar <> 0 AndAlso RowList(r).Subtotal Then  ' outline [+] / [-] box
                Dim ob As New Rectangle(inner.X, inner.Y + (inner.Height - 9) \ 2, 8, 8)
                g.DrawRectangle(SystemPens.ControlDark, ob)
                g.DrawLine(SystemPens.ControlText, ob.X + 2, ob.Y + 4, ob.X + 6, ob.Y + 4)
                If RowList(r).Collapsed Then g.DrawLine(SystemPens.ControlText, ob.X + 4, ob.Y + 2, ob.X + 4, ob.Y + 6)
                inner = New Rectangle(inner.X + 12, inner.Y, Math.Max(0, inner.Width - 12), inner.Height)
            End If
            If cd IsNot Nothing AndAlso (cd.Check > 0 OrElse cd.Picture IsNot Nothing) Then
                Dim sz = If(cd.Check > 0, New Size(13, 13), cd.Picture.Size)
                Dim pa = If(cd.PicAlign < 0, 1, cd.PicAlign)  ' left-centre unless set
                Dim box As New Rectangle(inner.X + (inner.Width - sz.Width) * ((pa \ 3) Mod 3) \ 2,
                                         inner.Y + (inner.Height - sz.Height) * (pa Mod 3) \ 2, sz.Width, sz.Height)
                If cd.Check > 0 Then
                    Dim st = ButtonState.Flat
                    If cd.Check = CheckEnum.Checked OrElse cd.Check = CheckEnum.TSChecked Then st = st Or ButtonState.Checked
                    If cd.Check = CheckEnum.TSGrayed Then st = st Or ButtonState.Inactive
                    ControlPaint.DrawCheckBox(g, box, st)
                Else
                    g.DrawImage(cd.Picture, box)
                End If
                If pa \ 3 = 0 Then inner = New Rectangle(box.Right + 3, inner.Y, Math.Max(0, inner.Right - box.Right - 3), inner.Height)
            End If
            Dim flags = TextFormatFlags.NoPrefix Or If(isFixed, TextFormatFlags.WordBreak, TextFormatFlags.EndEllipsis) Or
                {TextFormatFlags.Left, TextFormatFlags.HorizontalCenter, TextFormatFlags.Right}(a \ 3) Or
                {TextFormatFlags.Top, TextFormatFlags.VerticalCenter, TextFormatFlags.Bottom}(a Mod 3)
            Dim fnt = Font
            If cd IsNot Nothing AndAlso (cd.Italic OrElse cd.Bold) Then fnt = New Font(Font, If(cd.Italic, FontStyle.Italic, FontStyle.Regular) Or If(cd.Bold, FontStyle.Bold, FontStyle.Regular))
            TextRenderer.DrawText(g, CellText(r, c), fnt, inner, fore, flags)
            If fnt IsNot Font Then fnt.Dispose()
            If r = mRow AndAlso c = mCol AndAlso Not isFixed AndAlso Focused AndAlso FocusRect <> FocusRectEnum.None Then
                ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(rc, -1, -1))
            End If
        End Sub
#End Region

#Region "Mouse and keyboard"
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim bm As New BeforeMouseDownEventArgs(e)
            RaiseEvent BeforeMouseDown(Me, bm)
            If bm.Cancel Then Return
            If Not Focused AndAlso mEditor Is Nothing Then Focus()
            Dim hit = HitTest(e.Location)
            If e.Button = MouseButtons.Left AndAlso hit.Row >= 0 AndAlso hit.Row < mFixedRows AndAlso ResizeEdge(e.X) >= 0 Then
                sizingCol = ResizeEdge(e.X) : sizingX = e.X - ColWidth(sizingCol)
            ElseIf hit.Row >= 0 AndAlso hit.Column = OutlineCol AndAlso OutlineBar <> 0 AndAlso RowList(hit.Row).Subtotal AndAlso
                    e.X < CellRect(hit.Row, hit.Column).X + 14 Then
                IsCollapsed(hit.Row) = Not RowList(hit.Row).Collapsed
            ElseIf hit.Row >= mFixedRows AndAlso hit.Column >= mFixedCols Then
                Dim wasCurrent = hit.Row = mRow AndAlso hit.Column = mCol AndAlso mEditor Is Nothing
                If e.Button = MouseButtons.Left AndAlso (ModifierKeys And Keys.Shift) <> 0 Then
                    SetSel(mRow, mCol, hit.Row, hit.Column)
                ElseIf e.Button = MouseButtons.Left OrElse Not RowList(hit.Row).Selected Then
                    SetSel(hit.Row, hit.Column, hit.Row, hit.Column)
                End If
                If e.Button = MouseButtons.Left AndAlso mRow = hit.Row AndAlso mCol = hit.Column AndAlso MouseEdits Then
                    Dim cd = GetCell(hit.Row, hit.Column, False)
                    If (cd IsNot Nothing AndAlso cd.Check > 0) OrElse wasCurrent Then StartEditing(hit.Row, hit.Column)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>The column whose right edge lies under x, when columns may be resized.</summary>
        Private Function ResizeEdge(x As Integer) As Integer
            If AllowUserResizing = AllowUserResizeSettings.flexResizeNone Then Return -1
            For Each lc In LayoutCols()
                If Math.Abs(lc(1) + lc(2) - x) <= 2 Then Return lc(0)
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If sizingCol >= 0 Then
                ColWidth(sizingCol) = Math.Max(4, e.X - sizingX)
            Else
                Dim hit = HitTest(e.Location)
                Cursor = If(hit.Row >= 0 AndAlso hit.Row < mFixedRows AndAlso ResizeEdge(e.X) >= 0, Cursors.VSplit, Cursors.Default)
                If hit.Row <> hotRow OrElse hit.Column <> hotCol Then
                    If hotRow >= 0 AndAlso hotCol >= 0 Then RaiseEvent MouseLeaveCell(Me, New RowColEventArgs(hotRow, hotCol))
                    hotRow = hit.Row : hotCol = hit.Column
                    If hotRow >= 0 AndAlso hotCol >= 0 Then RaiseEvent MouseEnterCell(Me, New RowColEventArgs(hotRow, hotCol))
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            sizingCol = -1
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            If hotRow >= 0 AndAlso hotCol >= 0 Then RaiseEvent MouseLeaveCell(Me, New RowColEventArgs(hotRow, hotCol))
            hotRow = -1 : hotCol = -1
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If mEditor Is Nothing AndAlso MouseEdits Then StartEditing()
        End Sub

        ''' <summary>Scrolls three rows a notch, unless a handler of MouseWheel scrolled already.</summary>
        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            Dim before = mTopRow
            MyBase.OnMouseWheel(e)
            If mTopRow = before Then TopRow = mTopRow - Math.Sign(e.Delta) * 3
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                    Return True
                Case Keys.Tab
                    Return TabBehavior = TabBehaviorSettings.flexTabCells
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse Rows = 0 OrElse Cols = 0 Then Return
            Dim r = Math.Max(mRow, mFixedRows), c = Math.Max(mCol, mFixedCols)
            Dim page = Math.Max(1, LayoutRows().Count - TopRowMin - 1)
            Select Case e.KeyCode
                Case Keys.Up : r = NextVisibleRow(r, -1)
                Case Keys.Down : r = NextVisibleRow(r, 1)
                Case Keys.PageUp : r = Math.Max(mFixedRows, r - page)
                Case Keys.PageDown : r = Math.Min(Rows - 1, r + page)
                Case Keys.Left : c = NextVisibleCol(c, -1)
                Case Keys.Right : c = NextVisibleCol(c, 1)
                Case Keys.Home : c = mFixedCols
                Case Keys.End : c = Cols - 1
                Case Keys.Tab
                    c = NextVisibleCol(c, If(e.Shift, -1, 1))
                    If c = mCol Then r = NextVisibleRow(r, If(e.Shift, -1, 1)) : c = If(e.Shift, Cols - 1, mFixedCols)
                Case Keys.F2, Keys.Space
                    If mEditable <> EditableSettings.flexEDNone Then StartEditing()
                    e.Handled = True
                    Return
                Case Else
                    Return
            End Select
            e.Handled = True
            If e.Shift AndAlso e.KeyCode <> Keys.Tab Then
                SetSel(mRow, mCol, r, c)
            Else
                SetSel(r, c, r, c)
            End If
            ShowCell(r, c)
        End Sub

        Private Function NextVisibleRow(r As Integer, dir As Integer) As Integer
            Dim n = r + dir
            While n >= mFixedRows AndAlso n < Rows
                If Not RowList(n).Hidden Then Return n
                n += dir
            End While
            Return r
        End Function

        Private Function NextVisibleCol(c As Integer, dir As Integer) As Integer
            Dim n = c + dir
            While n >= mFixedCols AndAlso n < Cols
                If Not ColList(n).Hidden Then Return n
                n += dir
            End While
            Return c
        End Function

        ''' <summary>Typing on a cell starts an edit that begins with the typed character.</summary>
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse e.KeyChar = " "c OrElse mEditable = EditableSettings.flexEDNone Then Return
            If StartEditing() AndAlso mEditor Is EditBox Then
                EditBox.Text = e.KeyChar : EditBox.SelectionStart = 1
                e.Handled = True
            End If
        End Sub
#End Region

#Region "Editing"
        ''' <summary>Pipe-separated items for the next edit's drop-down list; empty for a text box.</summary>
        Public Property ComboList As String = ""

        ''' <summary>The active editor, a text box or a drop-down list.</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return mEditor
            End Get
        End Property

        Public Property EditText As String
            Get
                Return If(mEditor Is Nothing, "", mEditor.Text)
            End Get
            Set(value As String)
                If mEditor Is EditList Then
                    EditList.SelectedIndex = EditList.Items.IndexOf(value)
                ElseIf mEditor IsNot Nothing Then
                    mEditor.Text = value
                End If
            End Set
        End Property

        Public Function ComboItem(index As Integer) As String
            Dim items = If(ComboList, "").Split("|"c).Where(Function(s) s <> "").ToArray
            Return If(index >= 0 AndAlso index < items.Length, items(index), "")
        End Function

        Public Property ComboIndex As Integer
            Get
                Return If(mEditor Is EditList, EditList.SelectedIndex, -1)
            End Get
            Set(value As Integer)
                If mEditor Is EditList Then EditList.SelectedIndex = value
            End Set
        End Property

        ''' <summary>Editing by mouse: any editable setting but keyboard-only (1); VB6 code sets True (-1).</summary>
        Private ReadOnly Property MouseEdits As Boolean
            Get
                Return mEditable <> EditableSettings.flexEDNone AndAlso CInt(mEditable) <> 1
            End Get
        End Property

        Private Function CanEdit(r As Integer, c As Integer) As Boolean
            Return mEditable <> EditableSettings.flexEDNone AndAlso r >= mFixedRows AndAlso c >= mFixedCols AndAlso
                r < Rows AndAlso c < Cols AndAlso ColList(c).AllowEditing
        End Function

        Public Function StartEditing() As Boolean
            Return StartEditing(mRow, mCol)
        End Function

        ''' <summary>Edits a cell: BeforeEdit may cancel; a check box cell toggles at once, others get an editor.</summary>
        Public Function StartEditing(row As Integer, col As Integer) As Boolean
            If Not CanEdit(row, col) OrElse Not FinishEditing() Then Return False
            SetSel(row, col, row, col)
            Dim be As New RowColEventArgs(row, col)
            RaiseEvent BeforeEdit(Me, be)
            If be.Cancel Then Return False
            Dim cd = GetCell(row, col)
            If cd.Check > 0 Then
                cd.Check = If(cd.Check = CheckEnum.Checked, CheckEnum.Unchecked, CheckEnum.Checked)
                Invalidate()
                RaiseEvent AfterEdit(Me, New RowColEventArgs(row, col))
                Return True
            End If
            ShowCell(row, col)
            Dim rc = CellRect(row, col)
            If rc.IsEmpty Then Return False
            ' A leading pipe makes no difference here: empty items are dropped and the editor is
            ' always a DropDownList. In the library, a list that starts with a pipe gives a combo
            ' the user can also type into.
            Dim items = If(ComboList, "").Split("|"c).Where(Function(s) s <> "").ToArray
            If items.Length > 0 AndAlso ComboList <> "..." Then
                EditList.Items.Clear() : EditList.Items.AddRange(items)
                EditList.SelectedIndex = EditList.Items.IndexOf(CellText(row, col))
                mEditor = EditList
            Else
                EditBox.Text = CellText(row, col)
                EditBox.Multiline = False
                EditBox.ReadOnly = ComboList = "..."
                mEditor = EditBox
            End If
            editRow = row : editCol = col
            mEditor.Font = Font
            mEditor.SetBounds(rc.X + 1, rc.Y + 1, rc.Width - 2, rc.Height - 2)
            RaiseEvent StartEdit(Me, New RowColEventArgs(row, col))
            RaiseEvent SetupEditor(Me, New RowColEventArgs(row, col))
            If mEditor Is Nothing Then Return False
            If ComboList = "..." Then
                mEditor.Width -= rc.Height
                EditButton.SetBounds(rc.Right - rc.Height, rc.Y, rc.Height, rc.Height)
                EditButton.Visible = True : EditButton.BringToFront()
            End If
            mEditor.Visible = True : mEditor.BringToFront() : mEditor.Focus()
            If mEditor Is EditBox Then EditBox.SelectAll()
            Return True
        End Function

        ''' <summary>Ends the edit: ValidateEdit may refuse the text (the editor then stays), else it
        ''' is stored and AfterEdit follows. Returns False only when the edit stays open.</summary>
        Public Function FinishEditing(Optional cancel As Boolean = False) As Boolean
            If mEditor Is Nothing OrElse inFinish Then Return mEditor Is Nothing
            inFinish = True
            Try
                Dim r = editRow, c = editCol
                If Not cancel Then
                    Dim ve As New ValidateEditEventArgs(r, c)
                    RaiseEvent ValidateEdit(Me, ve)
                    If ve.Cancel Then
                        If mEditor IsNot Nothing AndAlso mEditor.Visible Then mEditor.Focus()
                        Return False
                    End If
                    If mEditor Is Nothing Then Return True
                    SetText(r, c, mEditor.Text)
                End If
                Dim ed = mEditor
                mEditor = Nothing
                Dim hadFocus = ed.Focused
                ed.Visible = False : EditButton.Visible = False
                If hadFocus Then Focus()
                Invalidate()
                If Not cancel Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
                Return True
            Finally
                inFinish = False
            End Try
        End Function

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            If mEditor Is Nothing Then Return
            Dim ke As New KeyEditEventArgs(editRow, editCol, e.KeyData)
            RaiseEvent KeyDownEdit(Me, ke)
            If ke.Handled OrElse mEditor Is Nothing Then e.Handled = True : e.SuppressKeyPress = True : Return
            Dim r = editRow, c = editCol
            Select Case e.KeyCode
                Case Keys.Escape
                    FinishEditing(True)
                Case Keys.Enter
                    FinishEditing()
                Case Keys.Tab
                    If FinishEditing() Then OnKeyDown(New KeyEventArgs(e.KeyData))
                Case Keys.Up, Keys.Down
                    If mEditor Is EditList AndAlso Not e.Alt Then Return
                    If FinishEditing() Then Me.Select(NextVisibleRow(r, If(e.KeyCode = Keys.Up, -1, 1)), c)
                Case Else
                    Return
            End Select
            e.Handled = True : e.SuppressKeyPress = True
        End Sub

        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            If mEditor IsNot Nothing AndAlso (keyData = Keys.Enter OrElse keyData = Keys.Escape OrElse
                    ((keyData And Keys.KeyCode) = Keys.Tab AndAlso TabBehavior = TabBehaviorSettings.flexTabCells)) Then
                EditorKeyDown(mEditor, New KeyEventArgs(keyData))
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function
#End Region

    End Class

    ''' <summary>
    ''' C1FlexGrid adds nothing to the base here. The base also carries the classic members
    ''' (TextMatrix, Cell, Editable, RowData, ColData and the Redraw settings), which the library
    ''' keeps on C1FlexGridClassic rather than on C1FlexGrid.
    ''' </summary>
    Public Class C1FlexGrid
        Inherits C1FlexGridBase
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None
        FixedSingle
    End Enum
End Namespace
