Option Strict Off
Option Explicit On

Partial Module Dialog_Mod

    ' Set when the workspace changed since the model data window was last filled.
    Friend WorkspaceChangeFlag As Boolean

    ''' <summary>
    ''' Shows the main window's open dialog (FORMMDI.CMDialogOpen, where callers read the file
    ''' name) with this title, filter, default extension and file name; Cancel when closed without
    ''' a file. InitialFolder, when given, is where it opens.
    ''' </summary>
    Friend Function DisplayOpenFileDialog(ByVal Title As String, ByVal Filter As String, ByVal DefaultExt As String, ByVal FileName As String,
                                          ByVal Owner As IWin32Window, Optional ByVal InitialFolder As String = "") As DialogResult
        With FORMMDI.CMDialogOpen
            .Title = Title
            .Filter = Filter
            .DefaultExt = If(DefaultExt, "").TrimStart("."c)
            .FileName = If(FileName Is Nothing OrElse FileName.Contains("*"), "", FileName)
            If Not String.IsNullOrEmpty(InitialFolder) Then .InitialDirectory = InitialFolder
            .CheckFileExists = True
            Return If(Owner Is Nothing, .ShowDialog(), .ShowDialog(Owner))
        End With
    End Function

End Module
