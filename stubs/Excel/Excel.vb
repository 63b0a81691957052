' Stands in for Excel automation (Microsoft.Office.Interop.Excel): Excel itself is a host program
' and is not rebuilt. This plain stand-in holds workbooks, worksheets and cells in memory, reads
' and writes them as real .xlsx files through ClosedXML, and carries the ProgId the program's
' CreateObject("Excel.Application") asks for.
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property ActiveWindow As Window
        ''' <summary>
        ''' DisplayAlerts, ScreenUpdating and Interactive are only stored and change nothing here,
        ''' while Excel uses them to hold back prompts, screen redraws and user input.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property Interactive As Boolean = True
        Private _visible As Boolean

        ''' <summary>Showing Excel shows its window, which hands the active workbook over (see Window).</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value Then ActiveWindow.WindowState = XlWindowState.xlNormal
            End Set
        End Property

        Public Sub New()
            Workbooks = New Workbooks(Me)
            ActiveWindow = New Window(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property

        ''' <summary>Ends this instance: its workbooks are closed without saving.</summary>
        Public Sub Quit()
            Workbooks.CloseAll()
        End Sub
    End Class

    ''' <summary>
    ''' The Excel window. Showing it (any state other than minimized) hands the active workbook to
    ''' the user: with no Excel to show it in, it is written to its file, a new workbook into the
    ''' Documents folder, so the export can be opened.
    ''' </summary>
    Public Class Window
        Private ReadOnly _app As Application
        Private _state As XlWindowState = XlWindowState.xlNormal

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public Property WindowState As XlWindowState
            Get
                Return _state
            End Get
            Set(value As XlWindowState)
                _state = value
                Dim wb = _app.ActiveWorkbook
                If value <> XlWindowState.xlMinimized AndAlso wb IsNot Nothing Then
                    If wb.Path = "" Then
                        wb.SaveAs(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), wb.Name & ".xlsx"))
                    Else
                        wb.Save()
                    End If
                End If
            End Set
        End Property
    End Class

    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly _app As Application
        Private ReadOnly _list As New List(Of Workbook)
        Private _newCount As Integer

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Friend ReadOnly Property Active As Workbook
            Get
                Return If(_list.Count = 0, Nothing, _list(_list.Count - 1))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Workbook
            Get
                If TypeOf index Is String Then
                    Dim found = _list.Find(Function(w) String.Equals(w.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                    If found Is Nothing Then Throw New COMException("No open workbook is named " & CStr(index) & ".")
                    Return found
                End If
                ' A position out of range raises the list's ArgumentOutOfRangeException here,
                ' where Excel raises a COMException.
                Return _list(CInt(index) - 1)
            End Get
        End Property

        ''' <summary>Adds a new, unsaved workbook with one sheet, "Sheet1".</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            ' Template is ignored, so the new workbook is always blank with one sheet, while Excel
            ' builds it from the template file or sheet type given.
            _newCount += 1
            Dim wb As New Workbook(Me, "Book" & _newCount, "")
            wb.Worksheets.Add()
            _list.Add(wb)
            Return wb
        End Function

        ''' <summary>Opens an .xlsx file; a missing or unreadable file raises an error as Excel does.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            ' UpdateLinks and ReadOnly are ignored here, while Excel honours them, so a workbook
            ' opened with ReadOnly can still be saved back over its file in this stub.
            Dim fullName = System.IO.Path.GetFullPath(Filename)
            If Not File.Exists(fullName) Then Throw New COMException("'" & Filename & "' could not be found.")
            Dim wb As New Workbook(Me, System.IO.Path.GetFileName(fullName), System.IO.Path.GetDirectoryName(fullName))
            wb.Load(fullName)
            _list.Add(wb)
            Return wb
        End Function

        Friend Sub Remove(wb As Workbook)
            _list.Remove(wb)
        End Sub

        Friend Sub CloseAll()
            _list.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _owner As Workbooks
        Public ReadOnly Property Name As String
        Public ReadOnly Property Path As String
        Public ReadOnly Property Worksheets As Sheets

        Friend Sub New(owner As Workbooks, name As String, path As String)
            _owner = owner
            Me.Name = name
            Me.Path = path
            Worksheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        ''' <summary>The path and file name, or the bare name while the workbook has never been saved.</summary>
        Public ReadOnly Property FullName As String
            Get
                Return If(Path = "", Name, System.IO.Path.Combine(Path, Name))
            End Get
        End Property

        Friend Sub Load(fileName As String)
            Using xl As New XLWorkbook(fileName)
                For Each xs In xl.Worksheets
                    Dim sheet = Worksheets.Add(After:=If(Worksheets.Count = 0, Nothing, Worksheets(Worksheets.Count)))
                    sheet.Name = xs.Name
                    For Each c In xs.CellsUsed(XLCellsUsedOptions.Contents Or XLCellsUsedOptions.Comments)
                        Dim cell = sheet.Cells(c.Address.RowNumber, c.Address.ColumnNumber)
                        cell.Value2 = FromCellValue(c.Value)
                        If c.HasComment Then cell.AddComment(c.GetComment().Text)
                    Next
                Next
            End Using
        End Sub

        Private Shared Function FromCellValue(v As XLCellValue) As Object
            Select Case v.Type
                Case XLDataType.Blank : Return Nothing
                Case XLDataType.Boolean : Return v.GetBoolean()
                Case XLDataType.Number : Return v.GetNumber()
                Case XLDataType.DateTime : Return v.GetDateTime().ToOADate()
                Case XLDataType.TimeSpan : Return v.GetTimeSpan().TotalDays
                ' Error cells come back as their text here, while Excel's Value2 gives an Integer
                ' error code for them.
                Case Else : Return v.ToString()
            End Select
        End Function

        Private Shared Function ToCellValue(value As Object) As XLCellValue
            If value Is Nothing Then Return Blank.Value
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.Boolean : Return CBool(value)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return CDbl(value)
                Case TypeCode.DateTime : Return CDate(value)
                Case Else : Return value.ToString()
            End Select
        End Function

        Public Sub SaveAs(Filename As Object)
            Dim fullName = System.IO.Path.GetFullPath(CStr(Filename))
            If System.IO.Path.GetExtension(fullName) = "" Then fullName &= ".xlsx"
            ' Writes over an existing file without asking, where Excel asks first unless
            ' DisplayAlerts is False.
            Write(fullName)
            _Name = System.IO.Path.GetFileName(fullName)
            _Path = System.IO.Path.GetDirectoryName(fullName)
        End Sub

        Public Sub Save()
            If Path = "" Then
                SaveAs(Name)
            Else
                Write(FullName)
            End If
        End Sub

        Private Sub Write(fileName As String)
            Using xl As New XLWorkbook()
                For Each sheet As Worksheet In Worksheets
                    Dim xs = xl.Worksheets.Add(sheet.Name)
                    For Each kv In sheet.CellData
                        Dim c = xs.Cell(kv.Key.Item1, kv.Key.Item2)
                        c.Value = ToCellValue(kv.Value.Value2)
                        If kv.Value.NumberFormat IsNot Nothing Then c.Style.NumberFormat.Format = CStr(kv.Value.NumberFormat)
                        If kv.Value.Comment IsNot Nothing Then c.CreateComment().AddText(kv.Value.Comment.Text())
                    Next
                Next
                xl.SaveAs(fileName)
            End Using
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            ' With SaveChanges left out, a changed workbook is closed unsaved here, while Excel
            ' asks the user whether to save it when DisplayAlerts is True.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            _owner.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly _book As Workbook
        Private ReadOnly _list As New List(Of Worksheet)
        Private _active As Worksheet
        Private _newCount As Integer

        Friend Sub New(book As Workbook)
            _book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        ''' <summary>A sheet by its 1-based position or by its name.</summary>
        Default Public ReadOnly Property Item(index As Object) As Worksheet
            Get
                If TypeOf index Is String Then
                    Dim found = _list.Find(Function(s) String.Equals(s.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                    If found Is Nothing Then Throw New COMException("Subscript out of range: no sheet is named " & CStr(index) & ".")
                    Return found
                End If
                Return _list(CInt(index) - 1)
            End Get
        End Property

        ''' <summary>Adds a sheet named SheetN before the active sheet (or where Before/After say) and makes it active.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Worksheet
            ' Count and Type are ignored, so exactly one worksheet is added, while Excel adds
            ' Count sheets of the given Type.
            Dim name As String
            Do
                _newCount += 1
                name = "Sheet" & _newCount
            Loop While _list.Exists(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            Dim sheet As New Worksheet(Me, name)
            _list.Insert(Position(Before, After, If(_active Is Nothing, _list.Count, _list.IndexOf(_active))), sheet)
            _active = sheet
            Return sheet
        End Function

        Private Function Position(before As Object, after As Object, fallback As Integer) As Integer
            If before IsNot Nothing Then Return _list.IndexOf(DirectCast(before, Worksheet))
            If after IsNot Nothing Then Return _list.IndexOf(DirectCast(after, Worksheet)) + 1
            Return fallback
        End Function

        Friend Function NameInUse(name As String, sheet As Worksheet) As Boolean
            Return _list.Exists(Function(s) s IsNot sheet AndAlso String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Sub Move(sheet As Worksheet, before As Object, after As Object)
            ' A sheet moved before or after itself stays where it is, as in Excel.
            If before Is sheet OrElse after Is sheet Then Exit Sub
            _list.Remove(sheet)
            _list.Insert(Position(before, after, _list.Count), sheet)
        End Sub

        Friend Sub Delete(sheet As Worksheet)
            ' Deletes without asking, where Excel asks before deleting a sheet with data unless
            ' DisplayAlerts is False.
            If _list.Count = 1 Then Throw New COMException("A workbook must contain at least one visible worksheet.")
            Dim i = _list.IndexOf(sheet)
            _list.RemoveAt(i)
            If _active Is sheet Then _active = _list(Math.Min(i, _list.Count - 1))
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly _sheets As Sheets
        Private _name As String
        Friend ReadOnly CellData As New SortedDictionary(Of Tuple(Of Integer, Integer), Range)

        Friend Sub New(sheets As Sheets, name As String)
            _sheets = sheets
            _name = name
            Cells = New Range(Me, 0, 0)
        End Sub

        ''' <summary>Every cell of the sheet; Cells(row, column) is one cell.</summary>
        Public ReadOnly Property Cells As Range

        ''' <summary>As in Excel, a name must be 1 to 31 characters, without : \ / ? * [ ], and not used by another sheet.</summary>
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                ' Excel also refuses a name that begins or ends with an apostrophe, and this check
                ' lets such a name through.
                If String.IsNullOrEmpty(value) OrElse value.Length > 31 OrElse value.IndexOfAny(":\/?*[]".ToCharArray()) >= 0 _
                   OrElse _sheets.NameInUse(value, Me) Then
                    Throw New COMException("That sheet name is not valid or is already taken: " & value)
                End If
                _name = value
            End Set
        End Property

        Public Sub Move(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            _sheets.Move(Me, Before, After)
        End Sub

        Public Sub Delete()
            _sheets.Delete(Me)
        End Sub

        Friend Function Cell(row As Integer, column As Integer) As Range
            Dim key = Tuple.Create(row, column)
            Dim r As Range = Nothing
            If Not CellData.TryGetValue(key, r) Then
                r = New Range(Me, row, column)
                CellData.Add(key, r)
            End If
            Return r
        End Function
    End Class

    ''' <summary>One cell, or (row 0, column 0) all the cells of a sheet.</summary>
    Public Class Range
        Private ReadOnly _sheet As Worksheet
        Private ReadOnly _row As Integer
        Private ReadOnly _column As Integer

        Friend Sub New(sheet As Worksheet, row As Integer, column As Integer)
            _sheet = sheet
            _row = row
            _column = column
        End Sub

        Default Public ReadOnly Property Item(RowIndex As Object, ColumnIndex As Object) As Range
            Get
                Return _sheet.Cell(Math.Max(_row, 1) + CInt(RowIndex) - 1, Math.Max(_column, 1) + CInt(ColumnIndex) - 1)
            End Get
        End Property

        Public Property Value2 As Object
        Public Property NumberFormat As Object
        Public Property Comment As Comment

        ''' <summary>
        ''' Value gives the same object as Value2 here, while Excel's Value returns date-formatted
        ''' cells as Date and currency-formatted ones as Decimal.
        ''' </summary>
        Public Property Value As Object
            Get
                Return Value2
            End Get
            Set(v As Object)
                Value2 = v
            End Set
        End Property

        Public Function AddComment(Optional Text As Object = Nothing) As Comment
            If Comment IsNot Nothing Then Throw New COMException("The cell already has a comment.")
            Comment = New Comment(If(Text Is Nothing, "", CStr(Text)))
            Return Comment
        End Function

        Public Sub ClearComments()
            If _row = 0 Then
                For Each c In _sheet.CellData.Values
                    c.Comment = Nothing
                Next
            Else
                Comment = Nothing
            End If
        End Sub

        Public Sub Clear()
            If _row = 0 Then
                _sheet.CellData.Clear()
            Else
                Value2 = Nothing
                NumberFormat = Nothing
                Comment = Nothing
            End If
        End Sub
    End Class

    Public Class Comment
        Private ReadOnly _text As String

        Friend Sub New(text As String)
            _text = text
        End Sub

        ''' <summary>
        ''' Only reads the text, while Excel's Comment.Text also takes optional Text, Start and
        ''' Overwrite arguments to change the comment.
        ''' </summary>
        Public Function Text() As String
            Return _text
        End Function
    End Class

End Namespace
