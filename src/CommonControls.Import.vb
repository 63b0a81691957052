Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Partial Friend Module CommonControls

    ''' <summary>
    ''' Reads the columns of a delimited text file into a grid. Lines are split at SepType
    ''' (sepTypeEnum: comma, colon, tab, or any of these and spaces); the first line is skipped when
    ''' IgnoreFirstLine is set. Up to NumCols fields of each line go to the grid from column FirstCol
    ''' (1 when negative) and row FirstRow on, at most MaxRows lines (all when
    ''' negative); the grid grows as needed. RowsRead is the number of data
    ''' lines read, -1 when the file cannot be read; StartRow is the next grid row.
    ''' </summary>
    Friend Sub ImportRawDataFromFile(ByVal Grid As C1FlexGridClassic, ByVal FileName As String, ByRef StartRow As Integer, ByVal SepType As Integer,
                                     ByVal IgnoreFirstLine As Boolean, ByRef RowsRead As Integer, ByVal NumCols As Integer, ByVal MaxRows As Integer,
                                     ByVal FirstRow As Integer, ByVal FirstCol As Integer, ByVal NumbersOnly As Boolean)
        Dim Lines() As String
        RowsRead = -1
        Try
            Lines = System.IO.File.ReadAllLines(FileName)
        Catch ex As Exception
            CommonFiles.WriteLog(ex)
            Exit Sub
        End Try
        If FirstCol < 0 Then FirstCol = 1
        If MaxRows < 0 Then MaxRows = Lines.Length
        Dim Seps() As Char
        Select Case SepType
            Case sepTypeEnum.septypeColon : Seps = {":"c}
            Case sepTypeEnum.sepTypeTab : Seps = {ControlChars.Tab}
            Case sepTypeEnum.septypeAny, sepTypeEnum.General : Seps = {","c, ":"c, ControlChars.Tab, " "c, ";"c}
            Case Else : Seps = {","c}
        End Select
        Dim Row As Integer = FirstRow
        RowsRead = 0
        For L As Integer = If(IgnoreFirstLine, 1, 0) To Lines.Length - 1
            If RowsRead >= MaxRows Then Exit For
            If Lines(L).Trim.Length = 0 Then Continue For
            Dim Fields() As String = Lines(L).Split(Seps, If(Seps.Length > 1, StringSplitOptions.RemoveEmptyEntries, StringSplitOptions.None))
            If Grid.Rows <= Row Then Grid.Rows = Row + 1
            If Grid.Cols < FirstCol + NumCols Then Grid.Cols = FirstCol + NumCols
            For C As Integer = 0 To Math.Min(NumCols, Fields.Length) - 1
                Dim Text As String = Fields(C).Trim.Trim(""""c)
                If NumbersOnly AndAlso Not IsNumeric(Text) Then Text = ""
                Grid.TextMatrix(Row, FirstCol + C) = Text
            Next
            Row += 1
            RowsRead += 1
        Next
        StartRow = Row
    End Sub


    ''' <summary>"Prefix n of Total" for the checked items of a checked list.</summary>
    Friend Function BuildSelectedItemCountDescription(ByVal List As CheckedListBox, ByVal Total As Integer, ByVal Prefix As String) As String
        Return Prefix & " " & List.CheckedItems.Count & " of " & Math.Max(Total, 0)
    End Function
End Module
