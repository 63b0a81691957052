Partial Friend Module Dialog_Mod

    ' ConvertFileOnReadIn's ErrorFlag.
    Private Const NOERRORS As Integer = 0
    Private Const WARNING As Integer = 1
    Private Const ERROR_Renamed As Integer = -1
    ' The version of the model file being read (the digits after the point of its version text).
    Private FileVersion As Long

    ''' <summary>
    ''' Shows the main window's save dialog (FORMMDI.CMDialogSave, whose FileName the callers then
    ''' read) with the title, filter, default extension and file name given.
    ''' </summary>
    Friend Function DisplaySaveFileDialog(ByVal Title As String, ByVal Filter As String, ByVal DefaultExt As String, ByVal FileName As String,
                                          Optional ByVal Owner As IWin32Window = Nothing, Optional ByVal InitialDirectory As String = Nothing,
                                          Optional ByVal OverwritePrompt As Boolean = True) As DialogResult
        With FORMMDI.CMDialogSave
            .Title = Title
            .Filter = Filter
            .DefaultExt = DefaultExt.TrimStart("."c)
            .AddExtension = True
            .OverwritePrompt = OverwritePrompt
            .FileName = If(FileName Is Nothing OrElse FileName.Contains("*"), "", FileName)
            .InitialDirectory = If(String.IsNullOrEmpty(InitialDirectory), ProjectDir, InitialDirectory)
            Return If(Owner Is Nothing, .ShowDialog, .ShowDialog(Owner))
        End With
    End Function

    ''' <summary>
    ''' Opens a file, program or web address with the program the system gives it; False when it
    ''' cannot be started. With CaptureOutput the call waits for the program to end.
    ''' </summary>
    Friend Function LaunchApp(ByVal FileName As String, ByVal WindowStyle As Integer, ByVal CaptureOutput As Boolean, ByVal CommandLine As String) As Boolean
        Try
            Dim Info As New ProcessStartInfo(FileName, If(CommandLine, "")) With {.UseShellExecute = True}
            If WindowStyle = 0 Then Info.WindowStyle = ProcessWindowStyle.Hidden
            Dim P As Process = Process.Start(Info)
            If CaptureOutput AndAlso P IsNot Nothing Then P.WaitForExit()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' The number of text lines of a grid's header row (its most lines in one cell).
    Friend Function GetGridNumberHeaderLines(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Integer
        Dim Most As Integer = 1
        For c As Integer = 0 To Grid.Cols - 1
            Dim t As String = If(Grid.TextMatrix(0, c), "")
            Most = Math.Max(Most, t.Replace(vbCrLf, vbLf).Split(ControlChars.Lf).Length)
        Next
        Return Most
    End Function

    ' A scenario's path shortened for lists and messages: the first and last parts of a long path
    ' with "..." between.
    Friend Function TrimScenarioName(ByVal FullPath As String) As String
        Const MaxLen As Integer = 80
        If FullPath Is Nothing OrElse FullPath.Length <= MaxLen Then Return FullPath
        Return FullPath.Substring(0, 20) & "..." & FullPath.Substring(FullPath.Length - (MaxLen - 23))
    End Function

    ' The preferred unit of every family is made available even when the user had disabled it.
    Friend Sub MakeAllPreferredUnitsAvailable()
        For F As Integer = 0 To UnitFamily.Length - 1
            If F > ComponentData.ParameterData.PreferredUnits.GetUpperBound(0) Then Exit For
            Dim I As Integer = GetUnitIndex(F, ComponentData.ParameterData.PreferredUnits(F))
            If I > 0 Then UnitFamily(F).UnitType(I).Status = UnitStatusEnum.UnitEnabled
        Next
    End Sub

    ' The main window's caption names the program and the model.
    Friend Sub SetWindowCaptions()
        FORMMDI.Text = My.Application.Info.Title & " - " & ProjectName
    End Sub

    ' The model's settings, the shared pipe and junction data and the registers of the pipe and
    ' junction numbers start over before a model is read into them.
    Friend Sub InitializeProjectObjects()
        ComponentData.Initialize()
        ComponentData.PipeTagRegister = New TagRegistry(2)
        ComponentData.JctTagRegister = New TagRegistry(1)
        GeneralPipeDataObj = New Pipe_Cls
        AllJctTypeObj = New JunctionCommon
        AllJctTypeObj.SetObjWithAllJctTypes()
    End Sub

    ' The labels of all pipes and junctions take the Workspace font of the preferences.
    Friend Sub UpdateWorkspaceLabelFonts()
        Dim F As Font = ComponentData.WorkspacePref.WkspFont
        If F Is Nothing Then Exit Sub
        For i As Integer = 1 To MaxPipeIndex
            SetLabelFont(PipeObj(i)?.GoPipe?.Label, F)
        Next
        For i As Integer = 1 To MaxJctIndex
            SetLabelFont(JctObj(i)?.GoJunction?.AFTLabel, F)
        Next
    End Sub

    Private Sub SetLabelFont(ByVal Label As AFTDiagramLabel, ByVal F As Font)
        If Label Is Nothing Then Exit Sub
        Label.FamilyName = F.Name
        Label.FontSize = F.SizeInPoints
        Label.Bold = F.Bold
    End Sub

End Module
