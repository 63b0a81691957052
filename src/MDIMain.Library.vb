Imports DevExpress.XtraBars

' The main window's commands for the libraries, the force sets and force file, and the
' configuration wizard, and the place of the pulsation panel under the graph list.
Partial Class MDIMain

    Friend WithEvents tb_Database_FluidLibrary As New AFTBarButtonItem With {.Name = "tb_Database_FluidLibrary", .Caption = "&Fluid Library..."}
    Friend WithEvents tb_Database_SolidsLibrary As New AFTBarButtonItem With {.Name = "tb_Database_SolidsLibrary", .Caption = "&Solids Library..."}
    Friend WithEvents tb_Edit_CreateForceSets As New AFTBarButtonItem With {.Name = "tb_Edit_CreateForceSets", .Caption = "Create &Force Sets..."}
    Friend WithEvents tb_File_ExportForceFile As New AFTBarSubItem With {.Name = "tb_File_ExportForceFile", .Caption = "Export Force File"}
    Friend WithEvents tb_Configure_Wizard As New AFTBarButtonItem With {.Name = "tb_Configure_Wizard", .Caption = "Application Configuration &Wizard..."}

    'The pipe stress programs a force file is written for
    Private ReadOnly ForceFileSoftware As String() = {"CAESAR II", "TRIFLEX", "ROHR2", "AutoPIPE"}

    'Adds the commands to the menus (before the bars are made) and puts the pulsation panel in its place
    Private Sub BuildLibraryMenus()
        ts_Database.CommandLinks.Add(tb_Database_FluidLibrary)
        ts_Database.CommandLinks.Add(tb_Database_SolidsLibrary)
        ts_Edit.CommandLinks.Add(tb_Edit_CreateForceSets)
        ts_Popupsi.LinksPersistInfo.Add(New LinkPersistInfo(tb_Edit_CreateForceSets))
        For Each Software As String In ForceFileSoftware
            Dim Item As New AFTBarButtonItem With {.Name = "tb_File_ExportForceFile_" & Software, .Caption = Software & Convert.ToChar(174) & "..."}
            AddHandler Item.ItemClick, AddressOf tb_File_ExportForceFile_ItemClick
            tb_File_ExportForceFile.CommandLinks.Add(Item)
        Next
        ts_File.CommandLinks.Add(tb_File_ExportForceFile)
        tb_Configure.CommandLinks.Add(tb_Configure_Wizard)
        FORMMDIControls.MdiControlsGraph1.pnlPFA.Controls.Add(PulsationMgrControl1)
    End Sub

    Private Sub tb_Database_FluidLibrary_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Database_FluidLibrary.ItemClick
        Using Library As New DBManage_Fluid_Form
            Library.ShowDialog(Me)
        End Using
    End Sub

    Private Sub tb_Database_SolidsLibrary_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Database_SolidsLibrary.ItemClick
        Using Library As New LibraryMgr_Form(LibraryMgr_Form.LibrarySection.Solids)
            Library.ShowDialog(Me)
        End Using
    End Sub

    'Force sets for the pipes selected on the Workspace
    Private Sub tb_Edit_CreateForceSets_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Edit_CreateForceSets.ItemClick
        Dim CreateForm As New CreateForceSet_Form
        CreateForm.ShowDialog(Me)
    End Sub

    'The force file of the last transient run, for the pipe stress program chosen
    Private Sub tb_File_ExportForceFile_ItemClick(sender As Object, e As ItemClickEventArgs)
        ForceFilePipeStressSoftwareName = e.Item.Caption.TrimEnd("."c)
        Using ForceFileForm As New CaesarIIForceFileForm
            ForceFileForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub tb_Configure_Wizard_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Configure_Wizard.ItemClick
        Using Wizard As New AppConfigWizard_Form
            Wizard.ShowDialog(Me)
        End Using
    End Sub

End Class
