' Drive the Excel export of the Output window's pipe table through the application's own windows
' and menus. Each test runs a steady model between two reservoirs. It then opens the table's
' right-click menu by sending the grid a right mouse down and a window message carrying the cell's
' screen point, and clicks the menu's first item to add the table to the Excel Export Manager.
' Where the run or the export opens modal windows, a 200 ms WinForms timer fills in the manager,
' presses its buttons and answers other dialogs; its ticks run on the UI thread inside those
' windows' message loops. Each test ends by replacing the global ExcelExportMgr and calling File
' New, so added items and the model do not reach the next test.
Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class ExcelExportTests

    ' After the steady run of two reservoirs (100 ft and 50 ft, 1000 ft of 6.065 in pipe), the
    ' pipe table's right-click menu adds the table to the Excel Export Manager, whose Export writes
    ' it into the workbook named: the workbook's flow is the Output window's.
    <Fact>
    Public Sub PipeTableExportsToTheWorkbook()
        ' Invoking the non-public OnCreateMainForm by reflection builds the main window and sets
        ' GlobalDeclarations.FORMMDI, which the next line reads; the test never starts the
        ' application's own run loop.
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        ' The same toolbox button is dropped at X 100 and at X 400. DragEventArgs carries screen
        ' coordinates, hence the PointToScreen. The DataObject is keyed by the ToolStripItem type
        ' name.
        For Each X In {100, 400}
            Dim Button = GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox02", Flags).GetValue(W)
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(X, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        ' The pipe tool's mouse down arms drawing; then a down at X 100, moves through 250 to 400
        ' and an up at 400 draw pipe 1 between the two junctions. The handler name is built as
        ' "OnMouse" plus Down, Move or Up.
        GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Step1 In {Tuple.Create("Down", 100), Tuple.Create("Move", 250), Tuple.Create("Move", 400), Tuple.Create("Up", 400)}
            W.DiagramWS.GetType().GetMethod("OnMouse" & Step1.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step1.Item2, 100, 0)})
        Next
        ' Surfaces at 100 ft and 50 ft, both at 0 psig, leave a 50 ft head difference to drive the
        ' flow through the pipe.
        For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(2, 50.0!)}
            With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
        Next
        With CodeBase.GlobalDeclarations.PipeObj(1)
            ' ClearAllLengthSegments first, so the pipe holds only the 1000 ft segment rather than
            ' adding it to the drawn length.
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
        End With
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ExcelExportTests.imp")
        Dim Book = IO.Path.Combine(IO.Path.GetTempPath(), "ExcelExportTests.xlsx")
        ' The workbook is made beforehand with one sheet, so the export finds an existing file;
        ' the next test covers a file that does not exist.
        Using Empty As New ClosedXML.Excel.XLWorkbook
            Empty.Worksheets.Add("Sheet1")
            Empty.SaveAs(Book)
        End Using
        ' The progress window's View Output, the manager's workbook and Export, and every message closed
        Dim Exported As Boolean
        ' The run blocks in modal windows, so this timer drives them. Each tick copies OpenForms
        ' into a list first, because clicking or closing a form changes that collection during the
        ' loop.
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_ViewOutput.Enabled Then F.BTN_ViewOutput.PerformClick()
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        Dim Manager = TryCast(Box, CodeBase.ExcelExportManager_Form)
                                        ' Exported lets the manager be filled only once.
                                        ' BeginInvoke posts the Export click to run after this
                                        ' tick returns, so the export's own dialogs are met by
                                        ' later ticks instead of blocking this one.
                                        If Manager IsNot Nothing AndAlso Not Exported Then
                                            Exported = True
                                            Manager.CMB_FileLocationType.SelectedIndex = 1
                                            Manager.TXT_WorkBookPathName.Text = Book
                                            Manager.BeginInvoke(Sub() Manager.BTN_Export.PerformClick())
                                        ElseIf Box.Modal AndAlso Box IsNot F AndAlso Box.Visible Then
                                            Box.DialogResult = DialogResult.Cancel
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        ' The Run toolbar's private handler is called with its own item, as a click would; the
        ' timer answers every window the run opens.
        GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        ' A right-click on the table's top left cell, Add to Excel Export Manager
        Dim Grid = CodeBase.GlobalDeclarations.FORMOutput.GRD_PipeOutput
        ' The point 2 pixels inside cell (0, 0) is taken in screen coordinates for the window
        ' message and turned back into client coordinates for the mouse event.
        Dim Corner = Grid.PointToScreen(New Drawing.Point(Grid.GetCellRect(0, 0).Left + 2, Grid.GetCellRect(0, 0).Top + 2))
        GetType(Control).GetMethod("OnMouseDown", Flags).Invoke(Grid, {New MouseEventArgs(MouseButtons.Right, 1, Grid.PointToClient(Corner).X, Grid.PointToClient(Corner).Y, 0)})
        ' The same point goes into lParam, with Y shifted into the high 16 bits and X masked to
        ' the low 16. Items(0) of the grid's ContextMenuStrip is then clicked and the menu closed.
        GetType(Control).GetMethod("WndProc", Flags).Invoke(Grid, {Message.Create(Grid.Handle, &H7B, Grid.Handle, New IntPtr((Corner.Y << 16) Or (Corner.X And &HFFFF)))})
        Grid.ContextMenuStrip.Items(0).PerformClick()
        Grid.ContextMenuStrip.Close()
        ' The timer is stopped only after the menu click, because that add opens the manager whose
        ' Export the timer presses.
        Closer.Stop()
        ' The first column after column 0 whose header starts with "Vol. Flow" is used, in the
        ' first data row. Val takes the leading number of the cell text.
        Dim Flow As Double = Val(Grid.TextMatrix(1, Enumerable.Range(1, Grid.Cols - 1).First(Function(C) Grid.TextMatrix(0, C).StartsWith("Vol. Flow"))))
        Using Written As New ClosedXML.Excel.XLWorkbook(Book)
            Dim Sheet = Written.Worksheet("Pipe")
            ' The "Pipe" sheet is searched the same way in its header row, and row 3 holds the
            ' pipe's value. The ratio must lie within 0.05%: a grid flow of 400 accepts 399.8 to
            ' 400.2.
            Dim Column = Sheet.Row(1).CellsUsed().First(Function(C) C.GetString().StartsWith("Vol. Flow")).Address.ColumnNumber
            Assert.InRange(Sheet.Cell(3, Column).GetDouble() / Flow, 0.9995, 1.0005)
        End Using
        ' A fresh ExcelExportManager replaces the global one, so this test's added table is not
        ' listed in the next test's manager.
        CodeBase.GlobalDeclarations.ExcelExportMgr = New CodeBase.ExcelExportManager
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A check valve (K 1) between reservoirs of 10 ft and 50 ft run steady, the pipe table added to
    ' the Excel Export Manager and exported to a workbook that does not exist, the offer of a new
    ' workbook declined: the export ends with its message that it was cancelled (before the mend
    ' closing the Excel it had started closed the workbook that never opened, and the export stopped
    ' on a NullReferenceException with no message).
    <Fact>
    Public Sub DecliningANewWorkbookCancelsTheExport()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        ' A check valve from IMGToolbox10 gets a constant K of 1 and is closed with OK; the model
        ' then runs steady between reservoirs at 10 ft and 50 ft.
        ValveExitTests.RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10,
                                                                       Sub(CV)
                                                                           CV.TXT_Elevation.Text = "0" : CV.OPT_Loss_KConstant.Checked = True : CV.TXT_Loss.Text = "1"
                                                                           CV.TXT_CloseVelocity.Text = "0" : CV.TXT_DeltaPressure.Text = "1"
                                                                           CV.BTN_OK.PerformClick()
                                                                       End Sub, 200, 10, 50)
        Dim Grid = CodeBase.GlobalDeclarations.FORMOutput.GRD_PipeOutput, Flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim Messages As New List(Of String), Exported As Boolean
        ' The timer is disposed when the Using block ends, after the menu click and everything it
        ' opened have returned.
        Using Exporter As New Timer With {.Interval = 200}
            AddHandler Exporter.Tick, Sub()
                                          For Each F As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                              Dim Manager = TryCast(F, CodeBase.ExcelExportManager_Form)
                                              If Manager IsNot Nothing AndAlso Not Exported Then
                                                  Exported = True
                                                  Manager.CMB_FileLocationType.SelectedIndex = 1
                                                  ' NoSuchBook.xlsx in the temp folder is the workbook
                                                  ' that does not exist, which brings the offer of a
                                                  ' new one.
                                                  Manager.TXT_WorkBookPathName.Text = IO.Path.Combine(IO.Path.GetTempPath(), "NoSuchBook.xlsx")
                                                  Manager.BeginInvoke(Sub() Manager.BTN_Export.PerformClick())
                                              ElseIf F.Modal AndAlso F.Visible Then
                                                  Messages.Add(StartTests.SaveChangesAnswer.Text(F))
                                                  F.DialogResult = DialogResult.Cancel
                                              End If
                                          Next
                                      End Sub
            Exporter.Start()
            Dim Corner = Grid.PointToScreen(New Drawing.Point(Grid.GetCellRect(0, 0).Left + 2, Grid.GetCellRect(0, 0).Top + 2))
            GetType(Control).GetMethod("OnMouseDown", Flags).Invoke(Grid, {New MouseEventArgs(MouseButtons.Right, 1, Grid.PointToClient(Corner).X, Grid.PointToClient(Corner).Y, 0)})
            GetType(Control).GetMethod("WndProc", Flags).Invoke(Grid, {Message.Create(Grid.Handle, &H7B, Grid.Handle, New IntPtr((Corner.Y << 16) Or (Corner.X And &HFFFF)))})
            Grid.ContextMenuStrip.Items(0).PerformClick()
            Grid.ContextMenuStrip.Close()
        End Using
        ' This passes if any kept text holds the cancellation message, whatever other dialogs came
        ' first.
        Assert.Contains(Messages, Function(M) M.Contains("The export was cancelled."))
        CodeBase.GlobalDeclarations.ExcelExportMgr = New CodeBase.ExcelExportManager
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' The pipe table of a steady run between reservoirs of 10 ft and 50 ft added twice from its
    ' right-click menu, with existing items set to Add New Item and the manager set not to open
    ' when adding: the second add is listed as a new item (it was loaded into the unshown manager
    ' and never saved).
    <Fact>
    Public Sub AddNewItemWithoutTheManagerListsTheSecondItem()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        ValveExitTests.RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10,
                                                                       Sub(CV)
                                                                           CV.TXT_Elevation.Text = "0" : CV.OPT_Loss_KConstant.Checked = True : CV.TXT_Loss.Text = "1"
                                                                           CV.TXT_CloseVelocity.Text = "0" : CV.TXT_DeltaPressure.Text = "1"
                                                                           CV.BTN_OK.PerformClick()
                                                                       End Sub, 200, 10, 50)
        Dim Grid = CodeBase.GlobalDeclarations.FORMOutput.GRD_PipeOutput, Flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim Manager = CodeBase.GlobalDeclarations.ExcelExportMgr
        ' With OpenWhenAdding False no manager window opens on adding, so this test needs no
        ' timer. AddNewItem makes the second add of the same table a new item.
        Manager.OpenWhenAdding = False : Manager.ForExistingItems = CodeBase.ExcelExportManager.ExcelExportExistingItemEnum.AddNewItem
        ' Each pass repeats the same right-click and menu click on the table's corner cell.
        For Each Add In {1, 2}
            Dim Corner = Grid.PointToScreen(New Drawing.Point(Grid.GetCellRect(0, 0).Left + 2, Grid.GetCellRect(0, 0).Top + 2))
            GetType(Control).GetMethod("OnMouseDown", Flags).Invoke(Grid, {New MouseEventArgs(MouseButtons.Right, 1, Grid.PointToClient(Corner).X, Grid.PointToClient(Corner).Y, 0)})
            GetType(Control).GetMethod("WndProc", Flags).Invoke(Grid, {Message.Create(Grid.Handle, &H7B, Grid.Handle, New IntPtr((Corner.Y << 16) Or (Corner.X And &HFFFF)))})
            Grid.ContextMenuStrip.Items(0).PerformClick()
            Grid.ContextMenuStrip.Close()
        Next
        ' The count is read from the global manager object itself, since no window showed the
        ' items; two means one per add.
        Assert.Equal(2, Manager.GetExcelExportItemList.Count)
        CodeBase.GlobalDeclarations.ExcelExportMgr = New CodeBase.ExcelExportManager
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

End Class
