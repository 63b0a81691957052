' The main window (FORMMDI): the MDI parent that holds the primary windows, the menus and the
' status bar. The primary windows and commands join it as their parts come into the build.
Friend Class MDIMain

    Private Sub MDIMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title
        'The licence key: without one nothing is unlocked and the program runs as the Viewer
        If Not (New aftHASPKey).Login() Then ViewerVersion = True
        BuildMenus()
    End Sub

    'Shows a message on the status bar
    Friend Sub displayStatus(ByVal Message As String)
        STA_Status.Text = Message
        STA_Main.Refresh()
    End Sub

    'The file dialogs, the help file and the window colour the other windows use
    Friend CMDialogOpen As New OpenFileDialog
    Friend CMDialogSave As New SaveFileDialog
    Friend CMDialogFont As New FontDialog
    Friend CMDialogPrint As New PrintDialog
    Friend Application_Help As New HelpProvider
    Friend MDIBackColor As Color = SystemColors.AppWorkspace

    'Preferences of the main window (written to and read from the preference file)
    Friend ShowTooltipsOnJunctions, ShowTooltipsOnToolbars, ShowTooltipsOnToolbox As Boolean
    Friend ToolbarsTextStyle As Integer
    Friend DockableMainMenu As Boolean
    Friend ClosingAnalysisSetup As Boolean

    'Enabled states of the File and Window menu commands, by position
    Friend MDIFile_MenuItems(10), mnuWindowItems(10) As Boolean


End Class
