Imports DevExpress.XtraBars

' The main window's File menu commands for the model files: the recent files, the network
' imports, and the model file's lock at exit.
Partial Class MDIMain

    'Opens the recent file of the item (File > 1-4 is LastFile(1-4)) as File > Open opens a chosen one,
    'asking first to save unsaved changes (a Save As of them moves the list, so the file is read first)
    Private Sub tb_File_Previous_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_Previous1.ItemClick, tb_File_Previous2.ItemClick, tb_File_Previous3.ItemClick, tb_File_Previous4.ItemClick
        Dim Previous As String = LastFile(CInt(Val(e.Item.Name.Substring("tb_File_Previous".Length))))
        If Not SaveChangesFirst() Then Exit Sub
        ProjectName = Previous
        OldProject()
        FORMWorkspace.SaveLastWorkspaceView(False)
        FORMWorkspace.UndefinedObjectsForm1.FillList()
        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
    End Sub

    'Applies the object changes of an Excel workbook's transfer sheet, then shows their log
    Private Sub tb_File_Excel_Import_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_Excel_Import.ItemClick
        ReadExcelObjChanges()
    End Sub

    'Imports an EPANET model (.inp) onto the Workspace
    Private Sub tb_File_Import_EPANET_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_Import_EPANET.ItemClick
        Using ImportForm As New TransferEPA_Form
            ImportForm.ShowDialog(Me)
        End Using
        UpdateEditMenus()
    End Sub

    'Imports GIS shapefiles onto the Workspace: a layer of lines becomes pipes, a layer of points
    'branch junctions; the pipe layers go first, as the junctions are placed by their scale
    Private Sub tb_File_Import_GIS_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_Import_GIS.ItemClick
        Dim Layers As New List(Of EGISWrapper)
        Using Dlg As New OpenFileDialog With {.Title = "Import GIS Shapefiles", .Filter = "Shapefiles (*.shp)|*.shp", .Multiselect = True}
            If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            For Each FileName As String In Dlg.FileNames
                Dim Layer As New EGISWrapper(FileName, ComponentData.objtypesEnum.objtypePipe)
                'A pipe's length is the length of its line in the layer's coordinates, whose unit the
                'projection file (.prj) gives in metres (its last UNIT); without one they are taken
                'as the preferred length unit
                Dim Prj As String = IO.Path.ChangeExtension(FileName, ".prj")
                Dim Unit = System.Text.RegularExpressions.Regex.Match(If(IO.File.Exists(Prj), IO.File.ReadAllText(Prj), ""), "^\s*PROJCS.*UNIT\[""[^""]*"",\s*([0-9.Ee+-]+)", System.Text.RegularExpressions.RegexOptions.Singleline)
                Layer.ScalingFactor = If(Unit.Success, Val(Unit.Groups(1).Value), 1)
                Layer.LengthUnits = If(Unit.Success, "meters", ComponentData.ParameterData.PreferredUnits(0))
                If Layer.GetShapes.All(Function(s) s.GetParts.Values.All(Function(p) p.Count = 1)) Then
                    Layer.ShapeFileObjectType = ComponentData.objtypesEnum.objtypeJct
                    Layer.JunctionObjectType = JunctionTypeEnum.BRANCH
                End If
                Layers.Add(Layer)
            Next
        End Using
        Dim Ordered As New Dictionary(Of Integer, EGISWrapper)
        For Each Layer As EGISWrapper In Layers.OrderBy(Function(l) l.ShapeFileObjectType <> ComponentData.objtypesEnum.objtypePipe)
            Ordered.Add(Ordered.Count + 1, Layer)
        Next
        FORMWorkspace.GISPlaceComponents(Ordered)
        'The junctions were placed without their change effects: the network is joined where its ends lie
        AutoConnectAll(True)
        UpdateEditMenus()
    End Sub

    'Leaving a model with unsaved changes (File > New, File > 1-4, Edit > Clear, closing the main window) asks
    'to save it first, as File > Open does (not in the Viewer): Yes saves it, Cancel (or a canceled
    'save) keeps it, and the result is False
    Friend Function SaveChangesFirst() As Boolean
        If (ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput Or ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired) _
                And ViewerVersion = False And DemoType <> DemoEnum.STUDENT_VERSION Then
            Dim Question As String = "Save changes to '" & ProjectName & "'?"
            If OutputData.IsThereOutput And ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired Then Question &= ControlChars.NewLine & ControlChars.NewLine & "If the model is not saved the output will be erased."
            Select Case ShowMessage(Question, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, , , MessageBoxDefaultButton.Button3)
                Case DialogResult.Cancel
                    Return False
                Case DialogResult.Yes
                    Dim SaveCanceled As Boolean
                    SaveProjectDialog(SaveCanceled, True)
                    Return Not SaveCanceled
            End Select
        End If
        Return True
    End Function

    Private Sub MDIMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SaveChangesFirst() Then e.Cancel = True
    End Sub

    'A normal exit removes the lock file of the model it leaves
    Private Sub MDIMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim LockFile As String = ProjectPathNameLocked(ProjectPathName)
        If LockFile <> "" AndAlso IO.File.Exists(LockFile) Then
            IO.File.SetAttributes(LockFile, IO.FileAttributes.Normal)
            Kill(LockFile)
        End If
    End Sub

End Class
