' Handles three jobs on this form: converting the graph ID value when its units change, moving
' through and scrolling the data grid, and pasting tab-separated clipboard text into that grid.
' The units combo keeps the last applied units in its Tag, so each change can convert from the old
' units to the new ones. A Ctrl+V in the grid editor calls PasteFromClipboard, which sizes the
' paste from the clipboard text, grows the grid when needed, assigns the text through Clip and
' then blanks non-numeric cells.
Imports System.IO.IsolatedStorage
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid

Partial Friend Class HomogeneousScaleUp_Form
    Inherits System.Windows.Forms.Form

    Friend XUnits As String = ""
    Friend YUnits As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Converts through feet, so any two units work without a direct table: for example, a value of
    ''' 2 with a to-feet factor of 3 and a from-feet factor of 0.5 becomes 3.
    ''' </summary>
    Private Sub CMB_GraphIDUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_GraphIDUnits.SelectedIndexChanged
        Dim LOC_Value As Single
        Dim LOC_NewValue As Single
        Dim LOC_OldUnits As String
        Dim LOC_NewUnits As String

        ' When EXE_Mode is True, errors skip to the next line silently, so a failed conversion can
        ' leave the text unchanged.
        If EXE_Mode = True Then On Error Resume Next

        ' The graph is cleared before the units are checked, so unknown units still leave it
        ' empty; those units also never reach the Tag.
        GRA_Curve.Series.Clear()
        If UnitsExist(CMB_GraphIDUnits.Text) = False Then
            Exit Sub
        End If
        With CMB_GraphIDUnits
            If Not String.IsNullOrEmpty(TXT_GraphID.Text) Then
                If IsMSTSelected(CMB_GraphIDUnits) Then
                    LOC_NewUnits = .Text
                    LOC_OldUnits = CStr(.Tag)

                    LOC_Value = CommonNumbers.CSingle(TXT_GraphID.Text)
                    ' If either the old or the new units are empty, there is no factor to apply,
                    ' so the value is blanked instead.
                    If Not String.IsNullOrEmpty(LOC_OldUnits) And Not String.IsNullOrEmpty(LOC_NewUnits) Then
                        LOC_NewValue = LOC_Value * Convert_To_Feet(LOC_OldUnits) * Convert_From_Feet(LOC_NewUnits)
                        TXT_GraphID.Text = CStr(LOC_NewValue)
                    Else
                        TXT_GraphID.Text = ""
                    End If
                End If
            End If
            ' This runs whether or not a conversion happened, so the next change always converts
            ' from the units shown now.
            .Tag = .Text
        End With
    End Sub
    Private Sub mChangeMaxDataPoints_Click(sender As Object, e As EventArgs) Handles mChangeMaxDataPoints.Click
        Call ChangeMaxAllowedDataPoints(GRD_Data, Me)
    End Sub
    Private Sub GRD_Data_KeyDownEdit(sender As Object, e As KeyEditEventArgs) Handles GRD_Data.KeyDownEdit
        ' Modifiers must equal Control exactly, so Ctrl+Shift+V is not treated as a paste.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            'Cntrl+V Pressed
            BTN_EditGrid.Focus()
            Call PasteFromClipboard(GRD_Data)
            ' Row 3 is the first row below the parameter and units rows.
            GRD_Data.Select(3, 2)
        ElseIf e.KeyCode = Keys.Right Then
            ' At the last column the arrow keeps the cell and ends editing instead of leaving the
            ' grid.
            If e.Col < GRD_Data.Cols - 1 Then 'don't go past the last column
                GRD_Data.Select(e.Row, GRD_Data.Col + 1)
            Else
                GRD_Data.Select(e.Row, e.Col)
                GRD_Data.FinishEditing()
            End If
        ElseIf e.KeyCode = Keys.Left Then
            ' colFlow is the first editable column, so Left stops there.
            If e.Col > DataColumns.colFlow Then
                GRD_Data.Select(e.Row, GRD_Data.Col - 1)
            Else
                GRD_Data.Select(e.Row, e.Col)
                GRD_Data.FinishEditing()
            End If
        End If
    End Sub
    Private Sub GRD_Data_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GRD_Data.MouseWheel
        With GRD_Data
            ' Each wheel notch moves five rows; scrolling up stops once TopRow drops below the
            ' parameter row.
            If e.Delta > 0 And .TopRow >= DataRows.rowParameter Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

#Region "Copy and Paste Mthods"
    Private Enum ActionEnum
        ActionPaste = 1
        ActionClearTable = 2
        ActionClearAll = 3
        ActionImport = 4
        ActionCopy = 5
    End Enum
    Friend Enum DataColumns
        colFixed = 0
        colFlow = 1
        colPressureHead = 2
        colFlowRegime = 3
    End Enum

    Friend Enum DataRows
        rowFixed = 0
        rowParameter = 1
        rowParameterUnits = 2
    End Enum

    Private Sub PasteFromClipboard(ByRef LocalGrid As C1FlexGridClassic)
        Try
            With LocalGrid
                Dim LOC_NumberOfColumns As Integer, LOC_NumberOfRows As Integer
                Dim LOC_ClipBoardText As String, LOC_RowText As String
                Dim LOC_RowIndex As Integer, LOC_ColumnIndex As Integer, LOC_RowCount As Integer, LOC_ColumnCount As Integer
                Dim LOC_StartColumn As Integer, LOC_EndColumn As Integer
                Dim LOC_Found As Integer

                'get the text
                LOC_ClipBoardText = My.Computer.Clipboard.GetText()
                ' Only the first line sets the column count, while rows are counted by carriage
                ' returns; for example, "1\t2\r\n3\t4\r\n" gives 2 columns and 2 rows.
                LOC_Found = LOC_ClipBoardText.IndexOf(vbCrLf)
                If LOC_Found = -1 Then LOC_Found = LOC_ClipBoardText.Length 'If only one line is returned IndexOf returns -1

                LOC_RowText = LOC_ClipBoardText.Substring(0, LOC_Found)
                LOC_NumberOfColumns = CountCharacterOccurence(LOC_RowText, ControlChars.Tab) + 1
                LOC_NumberOfRows = CountCharacterOccurence(LOC_ClipBoardText, ControlChars.Cr)

                ' A paste as wide as the data columns starts at colFlow; a narrower one starts at
                ' the current cell if it fits and the cursor is on a data row. Otherwise it starts
                ' at colFlow. For example, with Cols = 4, two columns pasted at row 5, column 2
                ' fill columns 2 to 3.
                If LOC_NumberOfColumns >= .Cols - 1 Then
                    LOC_StartColumn = DataColumns.colFlow
                    LOC_EndColumn = .Cols - 1
                ElseIf (LOC_NumberOfColumns > 0 And .Col + LOC_NumberOfColumns - 1 <= .Cols - 1) And .Row > 2 Then
                    LOC_StartColumn = .Col
                    LOC_EndColumn = .Col + LOC_NumberOfColumns - 1
                ElseIf LOC_NumberOfColumns > 0 Then
                    LOC_StartColumn = DataColumns.colFlow
                    LOC_EndColumn = LOC_NumberOfColumns
                Else
                    If .Col = DataColumns.colFixed Then .Col = DataColumns.colFlow
                    LOC_StartColumn = .Col
                    LOC_EndColumn = .Cols - 1
                End If
                ' Keeps the paste from writing over the frozen and parameter header rows.
                If .Row < LocalGrid.FrozenRows + DataRows.rowParameter Then .Row = LocalGrid.FrozenRows + DataRows.rowParameter
                If LOC_NumberOfRows + .Row > .Rows - 1 Then
                    ' Adds rows so that every pasted line has a row to land in.
                    Call ResetMaxGridRowsOnDataLoad(LocalGrid, LOC_NumberOfRows + .Row - LocalGrid.FrozenRows - DataRows.rowParameter, LocalGrid.FrozenRows + DataRows.rowParameter, True)
                End If

                ' The selection runs to the last row, and Clip fills it from its top-left cell.
                .Select(.Row, LOC_StartColumn, .Rows - 1, LOC_EndColumn)
                .Clip = LOC_ClipBoardText
                LocalGrid.FinishEditing(True)

                ' The scan starts at row 3 and stops before the last column, so that column is
                ' never checked or stripped.
                For LOC_RowIndex = 3 To .Rows - 1
                    For LOC_ColumnIndex = DataColumns.colFlow To .Cols - 2
                        If Not IsNumeric(.TextMatrix(LOC_RowIndex, LOC_ColumnIndex)) Then .TextMatrix(LOC_RowIndex, LOC_ColumnIndex) = ""
                        .TextMatrix(LOC_RowIndex, LOC_ColumnIndex) = StripCharacter(.TextMatrix(LOC_RowIndex, LOC_ColumnIndex), Chr(10))
                        .TextMatrix(LOC_RowIndex, LOC_ColumnIndex) = StripCharacter(.TextMatrix(LOC_RowIndex, LOC_ColumnIndex), Chr(13))
                    Next
                Next
            End With
        Catch ex As Exception
            ' Any failure during the paste is reported to the user, and the grid keeps whatever
            ' was already written.
            ShowMessage(ex, Me)
        End Try
    End Sub

#End Region

End Class
