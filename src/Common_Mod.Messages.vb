''' <summary>
''' The members of Common_Mod that use the program's globals (BatchMode, AFTAppName, the
''' application numbers) and the language texts.
''' </summary>
Partial Friend Module Common_Mod

    ''' <summary>
    ''' Shows Message in a message box and returns the button pressed.
    ''' In batch mode nothing is shown: the message goes to the log and the default button's
    ''' result is returned, so an unattended run never waits. HelpID is accepted for the
    ''' callers' help topics.
    ''' </summary>
    Friend Function ShowMessage(ByVal Message As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK,
                                Optional ByVal Icon As MessageBoxIcon = MessageBoxIcon.Exclamation, Optional ByVal Owner As Object = Nothing,
                                Optional ByVal HelpID As Integer = -1, Optional ByVal DefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
                                Optional ByVal Caption As String = Nothing, Optional ByVal Options As MessageBoxOptions = 0) As DialogResult
        If String.IsNullOrEmpty(Caption) Then Caption = AFTAppName
        Dim Text As String = If(Message, "")
        If BatchMode Then
            CommonFiles.WriteLog(Caption & ": " & Text)
            Return DefaultResult(Buttons, DefaultButton)
        End If
        Dim Window As IWin32Window = TryCast(Owner, IWin32Window)
        If Window IsNot Nothing Then Return MessageBox.Show(Window, Text, Caption, Buttons, Icon, DefaultButton, Options)
        Return MessageBox.Show(Text, Caption, Buttons, Icon, DefaultButton, Options)
    End Function

    Friend Function ShowMessage(ByVal Message As System.Text.StringBuilder, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK,
                                Optional ByVal Icon As MessageBoxIcon = MessageBoxIcon.Exclamation, Optional ByVal Owner As Object = Nothing,
                                Optional ByVal HelpID As Integer = -1, Optional ByVal DefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
                                Optional ByVal Caption As String = Nothing, Optional ByVal Options As MessageBoxOptions = 0) As DialogResult
        Return ShowMessage(Message.ToString, Buttons, Icon, Owner, HelpID, DefaultButton, Caption, Options)
    End Function

    ''' <summary>
    ''' Logs the exception and shows its message, with Text before it when Text is a string (one
    ''' caller passes a button and an icon code there instead).
    ''' </summary>
    Friend Function ShowMessage(ByVal ex As Exception, Optional ByVal Owner As Object = Nothing, Optional ByVal Text As Object = "") As DialogResult
        CommonFiles.WriteLog(ex)
        Dim Prefix As String = TryCast(Text, String)
        Dim Message As String = If(String.IsNullOrEmpty(Prefix), ex.Message, Prefix & vbNewLine & ex.Message)
        Return ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Error, Owner)
    End Function

    Private Function DefaultResult(ByVal Buttons As MessageBoxButtons, ByVal DefaultButton As MessageBoxDefaultButton) As DialogResult
        Dim Results() As DialogResult
        Select Case Buttons
            Case MessageBoxButtons.OKCancel : Results = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore : Results = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case MessageBoxButtons.YesNoCancel : Results = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo : Results = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.RetryCancel : Results = {DialogResult.Retry, DialogResult.Cancel}
            Case Else : Results = {DialogResult.OK}
        End Select
        Dim Index As Integer = DefaultButton \ MessageBoxDefaultButton.Button2
        Return Results(Math.Min(Index, Results.Length - 1))
    End Function

    ''' <summary>The text shown for a value that is not applicable.</summary>
    Friend Function GetSpecialOutputTextNA() As String
        Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "", "", "")
    End Function

    ''' <summary>
    ''' The text shown in place of a special output flag: N/A (0, a value that does not apply, and
    ''' 3), See General (1), See Losses (2), No Solution (4); other flags show blank.
    ''' </summary>
    Friend Function GetSpecialOutputText(ByVal Value As Double) As String
        Select Case GetSpecialOutputFlagIndex(Value)
            Case 1 : Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See General", "", "", "", "", "", "")
            Case 2 : Return LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "See Losses", "", "", "", "", "", "")
            Case 0, INVALID_VALUE : Return GetSpecialOutputTextNA()
            Case 4 : Return LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' The application number of this program, or of the application AppName names (as in
    ''' appNumbers, e.g. "Fathom").
    ''' </summary>
    Friend Function GetAppNumber(Optional ByVal AppName As String = "") As Integer
        If Not String.IsNullOrEmpty(AppName) Then
            Dim Number As appNumbers
            If [Enum].TryParse(Of appNumbers)("appNumber" & AppName.Trim, True, Number) Then Return Number
        End If
        Return appNumbers.appNumberImpulse
    End Function

    ''' <summary>The major version of this program, from its version text ("Version 10 ...").</summary>
    Friend Function GetAppVersion(Optional ByVal AppName As String = "") As Single
        Return CSng(Val(Version.GetAppVersionString(7)))
    End Function

End Module
