' Runs the model-open flow and the print commands, and locks the UI around a save.
' OpenProjectDialog first settles any unsaved changes, calling SaveProjectDialog or discarding
' unsaved output. It then browses for a file, clears the current model and output windows,
' reinitializes, loads the build file and marks the model saved. Each print routine sets
' Print_Form.PrimaryWindow, calls SetBasicPrinterProperties and then Printer_Mod.PrintReport.
' SaveProcessStart and SaveProcessEnd pair up: the first shows the shared formCancel and disables
' menus, toolbars and dock documents, and the second re-enables them and closes formCancel.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Text
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Data.Common
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraRichEdit
Imports System.Windows.Forms
Imports NationalInstruments
Imports System.IO


Partial Module Dialog_Mod

#Region "Dialog Windows Procedures"

#Region "Project Dialogs"
    ''' <summary>
    ''' Nothing is cleared until the save question is settled and a file is picked, so every early
    ''' exit leaves the current model loaded.
    ''' </summary>
    Friend Sub OpenProjectDialog()

        Dim WordBuilder As StringBuilder
        Dim SavedStatus As DialogResult
        Dim SaveCanceled As Boolean
        Dim ProjectNameBeforeSave As String

        '******************************************************
        'if the current model hasn't been saved then the user needs
        'to be asked if they want to save the model.
        '******************************************************
        ProjectNameBeforeSave = ProjectName

        ' The prompt appears only for the two unsaved flag values, and never in the viewer or the
        ' student version; the parentheses make both Or cases subject to the two And checks.
        If ((ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput) Or (ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired)) _
                And ViewerVersion = False And DemoType <> DemoEnum.STUDENT_VERSION Then
            WordBuilder = New StringBuilder
            ' The erase warning is added only when output exists and the flag says output must be
            ' erased; otherwise the plain question is shown.
            If (ComponentData.OutputData.IsThereOutput And (ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired)) Then
                WordBuilder.Append("Save changes to '" & ProjectNameBeforeSave & "'?")
                WordBuilder.Append(ControlChars.NewLine & ControlChars.NewLine & "If the model is not saved the output will be erased.")
            Else
                WordBuilder.Append("Save changes to '" & ProjectNameBeforeSave & "'?")
            End If
            'offer the chance to save the current model before opening a new one
            SavedStatus = ShowMessage(WordBuilder, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, ,, MessageBoxDefaultButton.Button3)

            ' Button3 (Cancel) is the default, so pressing Enter abandons the open without saving
            ' or clearing anything.
            If SavedStatus = DialogResult.Cancel Then
                GoTo ExitOpenProject
            ElseIf SavedStatus = DialogResult.Yes Then
                ' SaveProjectDialog reports back through SaveCanceled; if the save was cancelled,
                ' the open is abandoned too.
                SaveProjectDialog(SaveCanceled, True)
                If SaveCanceled = True Then GoTo ExitOpenProject
            Else
                ' On "No" with output that must be erased, UserCancelCheck gives one more chance
                ' to back out. Only then is the active scenario marked unsaved and its unsaved
                ' output files deleted.
                If (ComponentData.OutputData.IsThereOutput And (ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired)) Then
                    If UserCancelCheck(False, False) Then
                        SaveCanceled = True
                        GoTo ExitOpenProject
                    End If
                    ComponentData.ScenarioMgr.ActiveScenario.ScenarioDataSavedFlag = False
                    ComponentData.ScenarioMgr.DeleteAllUnSavedOutFiles()
                End If
            End If
        End If

        '*****************************************************
        'open a current model.
        '*****************************************************
        ' Open File Dialog Filter
        If BrowseToFile("Open Model", ProjectPathName, ProjectName) <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' The import flyout is hidden and blocked, and old model objects are cleared, before the
        ' new project objects are initialized.
        Workspace_Layers_Module.CanShowLayersImportFlyout = False
        FORMMDI.WorkspaceLayers.HideImportInfoFlyout()
        ClearModelObjects()
        'clear the output
        Call ClearOutputWindows(False, False, False, False, False)

        Call InitializeProjectObjects()

        'open a new database file
        If (ProjectName.IndexOf(".isf") >= 0) Then

        Else
            ' Only names without ".isf" are loaded through OpenNamedBuildFile.
            Call OpenNamedBuildFile()
        End If

        'set the workspace to the current project
        FORMWorkspace.SaveLastWorkspaceView(False)

        'load undefined objects listboxes
        FORMWorkspace.UndefinedObjectsForm1.FillList()


        ' Set after the load so that an open done straight away does not prompt to save the model
        ' just loaded.
        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved

' Target of both cancel paths; ModelSavedFlag and the loaded model are left as they were.
ExitOpenProject:
    End Sub

    Friend Function OpenSuperfile_DEAD() As Boolean

    End Function

    ' Print Dialog Boxes
    Friend Sub PrintGraphDialog()


        ' The limited demo blocks graph printing before any printer setup is done.
        If DemoType = DemoEnum.LIMITED_VERSION Then
            Dim msg As String = "You cannot print graphs in Demo Option 1."
            Call ShowMessage(msg)
            Exit Sub
        End If

        ' set printing parameters for output report
        Call SetBasicPrinterProperties()

        ' Report
        My.Forms.Print_Form.PrimaryWindow = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
        ' PrintReport runs after PrimaryWindow and the printer properties are set, so it uses this
        ' window's settings.
        Call Printer_Mod.PrintReport()

        'set pointer back to default
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Unlike graph, output and visual report printing, model input printing has no demo check.
    ''' </summary>
    Friend Sub PrintInputDialog()

        ' Report
        My.Forms.Print_Form.PrimaryWindow = PrimaryWindowEnum.MODEL_DATA_WINDOW

        ' set printing parameters for output report
        Call SetBasicPrinterProperties()

        Call Printer_Mod.PrintReport()

        'set pointer back to default
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    Friend Sub PrintOutputDialog()

        ' The limited demo blocks output printing before any printer setup is done.
        If DemoType = DemoEnum.LIMITED_VERSION Then
            Dim msg As String = "You cannot print output in Demo Option 1."
            Call ShowMessage(msg)
            Exit Sub
        End If

        ' OUTPUT REPORT
        My.Forms.Print_Form.PrimaryWindow = PrimaryWindowEnum.OUTPUT_WINDOW

        ' set printing parameters for output report
        Call SetBasicPrinterProperties()

        Call Printer_Mod.PrintReport()

        'set pointer back to default
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    Private Sub PrintSetupDialog()

        ' Uses the dialog held on FORMMDI, and the outcome is read from Err rather than from a
        ' return value.
        With FORMMDI.CMDialogPrint
            .ShowHelp = True
            .ShowDialog()
        End With

        ' Exit Sub if user cancels
        If Err.Number = 2 Then Exit Sub

        ' System Err
        If Err.Number Then

            Dim msg As New StringBuilder

            msg.AppendLine("The following error occurred while accessing printer setup:")
            msg.AppendLine()

            ' Indents the error text six spaces under the heading.
            msg.Append(" "c, 6)
            ' CMDialogErrorCheck turns the error number into the text shown.
            msg.AppendLine(CMDialogErrorCheck(Err.Number))
            Call ShowMessage(msg)

        End If

    End Sub

    ' print Visual Results
    Friend Sub PrintVisualResultsDialog()

        If DemoType = DemoEnum.LIMITED_VERSION Then
            Dim msg As String = "You cannot print Visual Report window in Demo Option 1."
            Call ShowMessage(msg)
            Exit Sub
        End If

        My.Forms.Print_Form.PrimaryWindow = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
        ' The window is passed explicitly here, unlike the graph, input and output routines, which
        ' use the default call.
        Call SetBasicPrinterProperties(PrimaryWindowEnum.VISUAL_REPORT_WINDOW)
        Call Printer_Mod.PrintReport()

    End Sub

    ' Print Workspace
    Friend Sub PrintWorkspaceDialog()

        ' Both the normal and the error path restore the default cursor.
        Try

            ' Report
            Dim frmCustom As New Print_Form
            ' PrimaryWindow is set on a new local Print_Form rather than on My.Forms.Print_Form;
            ' the window also reaches printing through SetBasicPrinterProperties.
            frmCustom.PrimaryWindow = PrimaryWindowEnum.WORKSPACE_WINDOW

            ' set printing parameters for output report
            Call SetBasicPrinterProperties(PrimaryWindowEnum.WORKSPACE_WINDOW)

            Call Printer_Mod.PrintReport()

            'set pointer back to default
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Call ShowMessage("The following error occurred while printing the workspace:" & ControlChars.NewLine & ControlChars.NewLine & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Call before saving and pair with SaveProcessEnd, which undoes every change made here.
    ''' </summary>
    Public Sub SaveProcessStart(Optional SuppressCancelForm As Boolean = False)

        ' When suppressed, no form is created and formCancel keeps whatever it already referenced,
        ' possibly Nothing.
        If SuppressCancelForm = True Then

        Else
            formCancel = New Cancel_Form
            formCancel.Show()
            formCancel.ShowGenericMessage(AFTAppName, "Saving model. Please wait...", False)
            formCancel.BringToFront()
        End If


        ' The Nothing check covers the suppressed path, where formCancel may never have been
        ' assigned.
        If formCancel IsNot Nothing Then formCancel.Cursor = Cursors.WaitCursor
        FORMMDIControls.Enabled = False
        Call AFTBarEnable(FORMMDI.ts_Main, False)
        Call AFTBarEnable(FORMMDI.tsb_Common, False)

        ' Blocks activation of all six dock documents so the user cannot switch windows during the
        ' save.
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.SIZING_WINDOW).Properties.AllowActivate = DefaultBoolean.False

    End Sub

    Public Sub SaveProcessEnd(Optional SuppressCancelForm As Boolean = False)

        ' Restores exactly what SaveProcessStart disabled, document by document.
        If formCancel IsNot Nothing Then formCancel.Cursor = Cursors.Default
        FORMMDIControls.Enabled = True
        Call AFTBarEnable(FORMMDI.ts_Main, True)
        Call AFTBarEnable(FORMMDI.tsb_Common, True)

        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.SIZING_WINDOW).Properties.AllowActivate = DefaultBoolean.True

        ' Lets pending UI messages run, such as repaints from the re-enabled controls, before the
        ' progress form is closed.
        Application.DoEvents()

        ' Pass the same SuppressCancelForm value used in SaveProcessStart, so a form that was
        ' never shown is not closed.
        If SuppressCancelForm = True Then
            'do nothing here
        Else
            If formCancel Is Nothing Then
                Exit Sub
            Else
                ' The form is closed, but formCancel still refers to it afterwards.
                formCancel.Close()
            End If
        End If

    End Sub

#End Region

#End Region

End Module
