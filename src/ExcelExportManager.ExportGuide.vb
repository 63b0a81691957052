' Writes an "Export Guide" worksheet into the Excel workbook held in this class's fields, then
' closes and releases the Excel automation objects. BuildExportGuide finds or creates the guide
' sheet as the first sheet. It writes six header lines, then the combined list, turning
' indentation into column offsets. ExitExcelIfNeeded closes only what the IsNewInstanceOfExcel and
' IsNewWorkbook flags mark as opened here. ReleaseExcelObjects frees the COM references and clears
' those flags, so it has to run after ExitExcelIfNeeded, which reads them.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Imports AFT.HTMLHelper
Imports DevExpress.Office.Utils
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraSpreadsheet.Commands.Internal
Imports CodeBase.CommonStrings
Imports DevExpress.Data.Linq
Imports DevExpress.Data.Linq.Helpers
Imports DevExpress.Utils.CodeParser
Imports DevExpress.Utils.Extensions
Imports DevExpress.Utils.Text
Imports DevExpress.XtraSpreadsheet.Model
Imports DevEx = DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Menu
Imports Convert = System.Convert
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Localization
Imports DevExpress.XtraRichEdit.Utils
Imports DevExpress.XtraBars
Imports System.ServiceModel.Activities
Imports DevExpress.XtraPrinting.Native.WebClientUIControl
Imports DevExpress.XtraCharts
Imports System.Security.Cryptography
Imports DevExpress.ClipboardSource.SpreadsheetML
Imports DevExpress.Compression
Imports DevExpress.XtraEditors.Popup.Implementation
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Filtering.Internal
Imports DevExpress.XtraSpreadsheet.Mouse.Handlers
Imports DevExpress.XtraSpreadsheet.Model.History
Imports DevExpress.Pdf.Native
Imports DevExpress.CodeParser
Imports DevExpress.Spreadsheet.Commands
Imports DevExpress.Export.Xl
Imports DevExpress.XtraExport.Implementation
Imports DevExpress.Data.IO
Imports DevExpress.XtraSpreadsheet.Import.Xls
Imports DevExpress.Office.Drawing
Imports DevExpress.Export
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.Office.History
Imports DevExpress.Office
Imports DevExpress.CodeParser.SynEdit
Imports DevExpress.Office.Model
Imports DevExpress.Printing.ExportInterop
Imports Microsoft.Win32
Imports DevExpress.Data.Filtering
Imports TicsAndSettings
Imports DevExpress.Office.UI
Imports C1.C1Excel
Imports C1.Framework
Imports C1.Win.C1Ribbon
Imports System.Text.RegularExpressions.Regex
Imports INFO_10
Imports DevExpress.Utils.Base
Imports DevExpress.Office.CustomKeys
Imports DevExpress.Utils.CodeParser.SqlAnalysis
Imports DevExpress.XtraEditors.Filtering.Templates
Imports DevExpress.Utils.Commands

#Region "ExcelExportManager"
'------------------------------------------------------------------------------------------------------------------
'Begin ExcelExportManager partial class
'------------------------------------------------------------------------------------------------------------------

#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Friend Class ExcelExportManager

#Region "Private Variables"

    ''' <summary>
    ''' Start index handed to BuildCombinedList when batch export mode is 2; in every other case 0
    ''' is used.
    ''' </summary>
    Private StartingScenarioIndex As Integer

    ''' <summary>
    ''' BuildExportGuide declares locals with these two names, so the indices that BuildCombinedList
    ''' returns there go to the locals, not to these fields.
    ''' </summary>
    Private ErrorListStartingIndex As Integer
    Private CompletedTaskListStartingIndex As Integer

    ''' <summary>
    ''' Shared Excel references used by every routine here; each routine that picks a sheet resets
    ''' ExcelWorksheet to Nothing first.
    ''' </summary>
    Private ExcelWorkbook As Excel.Workbook
    Private ExcelWorksheet As Excel.Worksheet
    Private ExcelApp As Excel.Application

    ''' <summary>
    ''' Ownership flags. ExitExcelIfNeeded quits Excel only when the first is set, and otherwise
    ''' closes the workbook only when the second is set.
    ''' </summary>
    Private IsNewInstanceOfExcel As Boolean
    Private IsNewWorkbook As Boolean
    ''' <summary>
    ''' Batch-mode state that BuildExportGuide reads to decide whether a missing workbook is
    ''' reported or skipped without a message.
    ''' </summary>
    Private ExportCancelled As Boolean
    Private ExceptionThrown As Boolean
    Private StopProcessing As Boolean
#End Region

#Region "Private Methods"


    ''' <summary>
    ''' Close(False) discards unsaved changes. A workbook that was already open in a running Excel
    ''' is left untouched, because neither flag is set for it.
    ''' </summary>
    Private Sub ExitExcelIfNeeded()

        If IsNewInstanceOfExcel And (ExcelApp IsNot Nothing) Then
            If ExcelWorkbook IsNot Nothing Then
                ExcelWorkbook.Close(False)
            End If

            ExcelApp.Quit()
        ElseIf IsNewWorkbook Then
            If ExcelWorkbook IsNot Nothing Then
                ExcelWorkbook.Close(False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes only the first sheet named exactly "Sheet1", and only when another sheet exists,
    ''' since Excel cannot leave a workbook with no sheets.
    ''' </summary>
    Private Sub RemoveSheet1FromExcel()
        ExcelWorksheet = Nothing

        If ExcelWorkbook IsNot Nothing AndAlso ExcelWorkbook.Sheets.Count > 1 Then

            Dim CurrentWorksheetCount As Integer = ExcelWorkbook.Sheets.Count

            For IterateIndex As Integer = 1 To CurrentWorksheetCount

                If ExcelWorkbook.Sheets(IterateIndex).Name = "Sheet1" Then
                    ExcelWorkbook.Sheets(IterateIndex).Delete()
                    ' Leaving right after Delete is required: the deletion shifts later sheets
                    ' down one index, and the loop bound would then pass the real count.
                    Exit For
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Writes the guide sheet of the current workbook, or adds an error and returns when no
    ''' workbook or sheet is available.
    ''' </summary>
    Private Sub BuildExportGuide(Optional ByVal IsBatchMode As Boolean = False)
        ExcelWorksheet = Nothing

        If ExcelWorkbook Is Nothing Then

            ' Batch mode with StopProcessing set exits without a message. Non-batch mode, or batch
            ' mode after a cancel or an exception, reports the missing workbook. Any other batch
            ' case also exits without a message.
            If IsBatchMode AndAlso StopProcessing Then
                Exit Sub
            End If

            If (Not IsBatchMode) OrElse (IsBatchMode AndAlso (ExportCancelled OrElse ExceptionThrown)) Then
                AddError(AFTAppName & " could not find a workbook to write to. Please try again.")
                Exit Sub
            End If

            Exit Sub

        End If

        ' Sheets is 1-based. An existing guide sheet is reused with all of its cells cleared, so a
        ' repeated export replaces the old content rather than adding to it.
        Dim CurrentWorksheetCount As Integer = ExcelWorkbook.Sheets.Count
        Dim IterateIndex As Integer
        For IterateIndex = 1 To CurrentWorksheetCount

            If ExcelWorkbook.Sheets(IterateIndex).Name = "Export Guide" Then
                ExcelWorksheet = CType(ExcelWorkbook.Sheets(IterateIndex), Excel.Worksheet)

                ExcelWorksheet.Cells.Clear()

                Exit For
            End If

        Next IterateIndex

        If ExcelWorksheet Is Nothing Then
            Try
                ' The new sheet is moved before the current first worksheet, so the guide always
                ' ends up leftmost.
                ExcelWorksheet = CType(ExcelWorkbook.Worksheets.Add, Excel.Worksheet)

                ExcelWorksheet.Move(ExcelWorkbook.Worksheets(1))

                Try
                    ' Renaming fails if the name is rejected. The sheet just added is then
                    ' deleted, so no sheet with a default name is left behind.
                    ExcelWorksheet.Name = "Export Guide"
                Catch ex As Exception
                    ExcelWorksheet.Delete()

                    AddError("The Worksheet name ""Export Guide"" could not be added to Excel because it is an invalid name.")
                    ExcelWorksheet = Nothing
                End Try

            Catch exArgEx As ArgumentException

                ' An ArgumentException from Add or Move is reported as the workbook having too
                ' many sheets.
                AddError("The Worksheet name ""Export Guide"" could not be added to Excel because there are too many sheets in the Workbook """ & ExcelWorkbook.Name & """.")
                ExcelWorksheet = Nothing

            End Try
        End If

        If ExcelWorksheet IsNot Nothing Then
            Dim TempString As String = ""

            Dim GuideRowNumber As Integer = 0
            Dim CurrentGuideRowNumber As Integer
            Dim ExcelColumn As Integer
            Dim CellAddressStr As String

            ' The start row and column come from the reference "A1" and are filled through the
            ' ByRef arguments.
            ConvertExcelCellReferenceToRC("A1", CurrentGuideRowNumber, ExcelColumn, CellAddressStr)

            TempString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Input File") & ": " & ProjectPathName
            ' CheckForCellData is called before every write with the exact target cell;
            ' GuideRowNumber stays 0 for the whole guide.
            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.GuideData, GuideRowNumber, CurrentGuideRowNumber, ExcelColumn)
            ExcelWorksheet.Cells(CurrentGuideRowNumber, ExcelColumn).Value2 = TempString
            CurrentGuideRowNumber += 1

            TempString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Title") & ": " & OutputData.Title.Trim
            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.GuideData, GuideRowNumber, CurrentGuideRowNumber, ExcelColumn)
            ExcelWorksheet.Cells(CurrentGuideRowNumber, ExcelColumn).Value2 = TempString
            CurrentGuideRowNumber += 1

            TempString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Scenario") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath
            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.GuideData, GuideRowNumber, CurrentGuideRowNumber, ExcelColumn)
            ExcelWorksheet.Cells(CurrentGuideRowNumber, ExcelColumn).Value2 = TempString
            CurrentGuideRowNumber += 1

            TempString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Analysis run on") & ": " & StartDateAndTime
            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.GuideData, GuideRowNumber, CurrentGuideRowNumber, ExcelColumn)
            ExcelWorksheet.Cells(CurrentGuideRowNumber, ExcelColumn).Value2 = TempString
            CurrentGuideRowNumber += 1

            TempString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupEXCEL_INFO, "Export run on") & ": " & Now()
            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.GuideData, GuideRowNumber, CurrentGuideRowNumber, ExcelColumn)
            ExcelWorksheet.Cells(CurrentGuideRowNumber, ExcelColumn).Value2 = TempString
            CurrentGuideRowNumber += 1

            TempString = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSOLUTION_INFO, "Output File") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).TransientOutputFileNameFullPath()
            CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.GuideData, GuideRowNumber, CurrentGuideRowNumber, ExcelColumn)
            ExcelWorksheet.Cells(CurrentGuideRowNumber, ExcelColumn).Value2 = TempString
            ' Advancing by two leaves one blank row between the header lines and the list below.
            CurrentGuideRowNumber += 2

            Dim ErrorListStartingIndex As Integer
            Dim CompletedTaskListStartingIndex As Integer

            ClearCombinedList()

            ' Only batch mode 2 starts the combined list at StartingScenarioIndex. Because And
            ' does not short-circuit, both operands are evaluated here.
            If IsBatchMode And (BatchExportMode = 2) Then
                BuildCombinedList(IsBatchMode, True, StartingScenarioIndex, ErrorListStartingIndex, CompletedTaskListStartingIndex)
            Else
                BuildCombinedList(IsBatchMode, True, 0, ErrorListStartingIndex, CompletedTaskListStartingIndex)
            End If

            For Each BuildString As String In GetCombinedList()

                Dim ExcelColumnOffset As Integer = 0

                ' The eight-space test must come first, because any string containing eight spaces
                ' also contains four. The match can be anywhere in the string, not only at the
                ' start. Example: "    Item" (four spaces) lands one column right as "  Item",
                ' because Substring(2) removes only two characters.
                If BuildString.Contains("        ") Then
                    ExcelColumnOffset += 2
                    BuildString = BuildString.Substring(4)

                ElseIf BuildString.Contains("    ") Then
                    ExcelColumnOffset += 1
                    BuildString = BuildString.Substring(2)
                End If

                ' An empty entry writes nothing but still advances the row, so blank list entries
                ' become blank rows.
                If BuildString <> "" Then
                    CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.GuideData, GuideRowNumber, CurrentGuideRowNumber, ExcelColumn + ExcelColumnOffset)
                    ExcelWorksheet.Cells(CurrentGuideRowNumber, ExcelColumn + ExcelColumnOffset).Value2 = BuildString
                End If

                CurrentGuideRowNumber += 1

            Next

            ' Clearing the list again afterward leaves no guide entries behind for the next
            ' BuildCombinedList call.
            ClearCombinedList()

        End If
    End Sub

    ''' <summary>
    ''' Releases the worksheet, then the workbook, then the application. It then resets the fields
    ''' and flags, so a later ExitExcelIfNeeded call finds nothing to close.
    ''' </summary>
    Private Sub ReleaseExcelObjects()
        ReleaseObject(ExcelWorksheet)
        ReleaseObject(ExcelWorkbook)
        ReleaseObject(ExcelApp)

        ExcelWorksheet = Nothing
        ExcelWorkbook = Nothing
        ExcelApp = Nothing

        IsNewInstanceOfExcel = False
        IsNewWorkbook = False

    End Sub

    ''' <summary>
    ''' Calls ReleaseComObject repeatedly until the returned count reaches 0. When obj is Nothing,
    ''' the count stays 0 and the loop ends after one pass. Exceptions are swallowed, and GC.Collect
    ''' runs on every call through Finally.
    ''' </summary>
    Private Sub ReleaseObject(ByVal obj As Object)

        Try
            Dim rlsCnt As Integer = 0

            Do
                If obj IsNot Nothing Then
                    rlsCnt = System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
                End If
            Loop While rlsCnt > 0
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try

    End Sub
#End Region

End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#End Region
