#Region " Imports "

Imports System.Text
Imports DevExpress.XtraNavBar

#End Region

''' <summary>
''' Dialog that builds force sets for the selected pipes and keeps the user's choices in
''' ForceSetManager.Session_CreateForceSetUserOptions between uses.
''' </summary>
Public Class CreateForceSet_Form

#Region " Class Variables"

    ' form load flag
    Dim LoadFlag As Boolean = False ' True if form is in the loading process, false if form is loaded.

    ' form variables
    Private NumberOfForceSetsToCreate As Integer ' Total number of force sets to be created.
    ''' <summary>
    ''' -1 means no selected pipe has a name other than "Pipe".
    ''' </summary>
    Private PipeIndexWithNameForExample As Integer = -1
    Private TemporaryUserAppendedText As String = "" ' When IncludeAppendedText is set to true, stores the format of the text that will be added to the end of the force set name.
    ''' <summary>
    ''' Holds the session IncludePipeName value while it is overridden for a creation call.
    ''' </summary>
    Private TemporaryPreviousIncludePipeNameSetting As cCreateForceSetUserOptions.IncludePipeNameSetting ' Stores the state of the IncludeMultiPipeName setting.
#End Region

#Region " Constructors & Destructors "

    ''' <summary>
    ''' Reads the current pipe selection and the session options. The option buttons are set last
    ''' because their handlers change the checkboxes.
    ''' </summary>
    Friend Sub New()

        ' This call is required by the designer. 
        InitializeComponent()

        ' Get a count of the total number of force sets to create.
        NumberOfForceSetsToCreate = SelectedObjs.GetSelectedPipes.Count

        ' Get the temporary pipe number.
        For Each PipeIndex As Integer In SelectedObjs.GetSelectedPipes

            ' A pipe named "Pipe" is treated as unnamed. Only the first selected pipe with another
            ' name is kept, and the value stays -1 if there is none or the selection is empty.
            If PipeObj(PipeIndex).Name <> "Pipe" Then
                PipeIndexWithNameForExample = PipeIndex
                Exit For
            End If

        Next

        ' Include text in an appropriate tense for the number of force sets to create.
        If NumberOfForceSetsToCreate > 1 Then
            Text = "Create Force Sets"
            LBL_Summary.Text = "You will be creating " & NumberOfForceSetsToCreate & " force sets."
        Else
            Text = "Create Force Set"
            ' A count of zero also takes this singular branch.
            LBL_Summary.Text = "You will be creating " & NumberOfForceSetsToCreate & " force set."
        End If
        ' Integer division is not used here, so the Double result is rounded half to even. For
        ' example, a width of 436 and a label of 159 give 138.5, stored as 138.
        LBL_Summary.Left = Me.Width / 2 - LBL_Summary.Width / 2

        ' Store information on the "Include Appended Text" checkbox.
        CHK_IncludeAppendedText.Checked = ForceSetManager.Session_CreateForceSetUserOptions.IncludeAppendedText
        ' Kept even when appended text is off, so checking the box later restores it.
        TemporaryUserAppendedText = ForceSetManager.Session_CreateForceSetUserOptions.AppendedText

        ' Override default controls and load the appended text and checkbox.
        If ForceSetManager.Session_CreateForceSetUserOptions.IncludeAppendedText Then
            TXT_AppendedText.Text = TemporaryUserAppendedText

            ' Enable the appended text text box.
            TXT_AppendedText.Enabled = True
        Else
            TXT_AppendedText.Text = ""

            ' Disable the appended text text box.
            TXT_AppendedText.Enabled = False
        End If

        ' Override default controls and load the pipe name checkbox.
        If PipeIndexWithNameForExample = -1 Then

            ' Pipe name checkbox disabled since no pipes have names in the selected workspace.
            CHK_IncludePipeName.Checked = False
            CHK_IncludePipeName.Enabled = False
        ElseIf ForceSetManager.Session_CreateForceSetUserOptions.IncludePipeName = cCreateForceSetUserOptions.IncludePipeNameSetting.Yes Then

            ' Pipe name checkbox enabled since at least one of the pipes has a name.
            CHK_IncludePipeName.Checked = True
            CHK_IncludePipeName.Enabled = True
        ElseIf ForceSetManager.Session_CreateForceSetUserOptions.IncludePipeName = cCreateForceSetUserOptions.IncludePipeNameSetting.No Then

            ' Pipe name checkbox enabled since at least one of the pipes has a name.
            CHK_IncludePipeName.Checked = False
            CHK_IncludePipeName.Enabled = True
        End If

        ' Set the force set name option buttons.
        Select Case ForceSetManager.Session_CreateForceSetUserOptions.ForceSetNameType
            Case "Junction Number"
                OPT_UseJctNumbers.Checked = True
            Case "Pipe Information"
                OPT_UsePipeInfo.Checked = True

                ' Reload the saved checkbox choices, which the option button handler overrides.
                CHK_IncludePipeName.Checked = PipeIndexWithNameForExample <> -1 AndAlso ForceSetManager.Session_CreateForceSetUserOptions.IncludePipeName = cCreateForceSetUserOptions.IncludePipeNameSetting.Yes
                CHK_IncludeAppendedText.Checked = ForceSetManager.Session_CreateForceSetUserOptions.IncludeAppendedText
            Case Else
                OPT_UseJctNames.Checked = True
        End Select

        ' Load prior values in unit vector text box.
        If ForceSetManager.Session_CreateForceSetUserOptions.XUnitVectorValue = 0 Then
            ' The numeric value is converted to text implicitly, so zero shows as "0".
            TXT_XUnitVector.Text = 0
        Else
            TXT_XUnitVector.Text = ForceSetManager.Session_CreateForceSetUserOptions.XUnitVectorValue
        End If
        If ForceSetManager.Session_CreateForceSetUserOptions.YUnitVectorValue = 0 Then
            TXT_YUnitVector.Text = 0
        Else
            TXT_YUnitVector.Text = ForceSetManager.Session_CreateForceSetUserOptions.YUnitVectorValue
        End If
        If ForceSetManager.Session_CreateForceSetUserOptions.ZUnitVectorValue = 0 Then
            TXT_ZUnitVector.Text = 0
        Else
            TXT_ZUnitVector.Text = ForceSetManager.Session_CreateForceSetUserOptions.ZUnitVectorValue
        End If

        ' Force unity vector group should only be expanded if it has changed from the default values.
        If ForceSetManager.Session_CreateForceSetUserOptions.UnitVectorsDefaultsChanged Then
            ' Changed values force the group open regardless of how it was last left.
            NBG_XYZCoord.Expanded = True
        Else
            NBG_XYZCoord.Expanded = ForceSetManager.Session_CreateForceSetUserOptions.UnitVectorsExpanded
        End If

        ' Set whether or not the force set transient control should be shown.
        CHK_ShowTransCtrl.Checked = ForceSetManager.Session_CreateForceSetUserOptions.ShowTransientControl

    End Sub

#End Region

#Region " Form Events "

    ''' <summary>
    ''' LoadFlag stays True from here until Activated clears it. Until then, text checks return
    ''' False silently.
    ''' </summary>
    Private Sub CreateForceSet_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Load the The ok button with a default click if the enter to close form environmental variable has been set to enabled.
        If GeneralPref.EnterToCloseForm Then
            Me.AcceptButton = BTN_Create
        Else
            Me.AcceptButton = Nothing
        End If

        ' Set the form load flag to true.
        LoadFlag = True

        ' Set form styles.
        SetFormStyles(Me, HelpSource.FormHelpEnum.CreateForceSet)

        ' Set the fonts of all controls on the form.
        SetFonts(Me)

    End Sub

#End Region

#Region " Event Code "

    ''' <summary>
    '''   Checks to see if all invalid textbox controls are filled in.  If so, contacts the 
    '''   model related class to create the force sets; then closes the form.
    ''' </summary>
    Private Sub BTN_Create_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Create.Click

        ' Check all data on the form for invalid input.
        If Not CheckDataOnOK() Then Exit Sub

        ' Clear out the output windows.
        Dim Cancelled As Boolean
        ' If the user cancels clearing the output windows, nothing is stored and the form stays
        ' open.
        ClearOutputWindows(False, True, True, Cancelled, False)
        If Not Cancelled Then

            ' Store "Create" options.
            If CHK_IncludeAppendedText.Checked Then
                ' The text is stored trimmed, matching what the Leave handler keeps.
                ForceSetManager.Session_CreateForceSetUserOptions.AppendedText = TXT_AppendedText.Text.Trim
            Else
                ' Set AppendedText back to the temporary user generated text. 
                ForceSetManager.Session_CreateForceSetUserOptions.AppendedText = TemporaryUserAppendedText
            End If
            ForceSetManager.Session_CreateForceSetUserOptions.IncludeAppendedText = CHK_IncludeAppendedText.Checked
            ' The checkbox is also disabled whenever either junction option is selected, not only
            ' when no selected pipe has a name. Those runs also set NoPipeNamesExist for the
            ' creation call and restore the saved value afterwards.
            If CHK_IncludePipeName.Enabled = False Then ' No pipes have names in this workspace.

                ' Make a copy of the current IncludeMultiPipeName state.
                TemporaryPreviousIncludePipeNameSetting = ForceSetManager.Session_CreateForceSetUserOptions.IncludePipeName

                ' Set the state of IncludeMultiPipeName to NoPipeNamesExist.
                ForceSetManager.Session_CreateForceSetUserOptions.IncludePipeName = cCreateForceSetUserOptions.IncludePipeNameSetting.NoPipeNamesExist
            Else ' At least one pipe in this workspace has a name.
                If CHK_IncludePipeName.Checked Then
                    ForceSetManager.Session_CreateForceSetUserOptions.IncludePipeName = cCreateForceSetUserOptions.IncludePipeNameSetting.Yes
                Else
                    ForceSetManager.Session_CreateForceSetUserOptions.IncludePipeName = cCreateForceSetUserOptions.IncludePipeNameSetting.No
                End If
            End If
            ' Only X is tested here. The check on Create guarantees that if X has text, Y and Z
            ' were also validated.
            If TXT_XUnitVector.Text <> "" Then
                ForceSetManager.Session_CreateForceSetUserOptions.XUnitVectorValue = TXT_XUnitVector.Text
                ForceSetManager.Session_CreateForceSetUserOptions.YUnitVectorValue = TXT_YUnitVector.Text
                ForceSetManager.Session_CreateForceSetUserOptions.ZUnitVectorValue = TXT_ZUnitVector.Text
            End If
            ForceSetManager.Session_CreateForceSetUserOptions.UserDuplicateOptionsExpanded = NBG_DuplicateOptions.Expanded
            ForceSetManager.Session_CreateForceSetUserOptions.UnitVectorsExpanded = NBG_XYZCoord.Expanded
            ForceSetManager.Session_CreateForceSetUserOptions.ShowTransientControl = CHK_ShowTransCtrl.Checked

            ' Setup force set types.
            Dim SwitchOn As Boolean = True
            ' Select Case True runs the first Case whose radio button is checked, so the order of
            ' the cases decides which option wins. If none is checked, ForceSetNameType keeps its
            ' previous session value.
            Select Case SwitchOn
                Case OPT_UseJctNames.Checked
                    ForceSetManager.Session_CreateForceSetUserOptions.ForceSetNameType = "Junction Name"
                Case OPT_UseJctNumbers.Checked
                    ForceSetManager.Session_CreateForceSetUserOptions.ForceSetNameType = "Junction Number"
                Case OPT_UsePipeInfo.Checked
                    ForceSetManager.Session_CreateForceSetUserOptions.ForceSetNameType = "Pipe Information"
            End Select

            ' Hide the GUI to increase perceived speed.
            Me.Hide()

            ' Create the force sets.
            ForceSetManager.CreateForceSetsFromWorkspace()

            ' Reinstate the previous IncludeMultiPipeName state if it was set.
            If CHK_IncludePipeName.Enabled = False Then
                ' Runs after creation, so the NoPipeNamesExist value applies only to that call.
                ForceSetManager.Session_CreateForceSetUserOptions.IncludePipeName = TemporaryPreviousIncludePipeNameSetting
            End If

            ' Kill this form.
            Call MyBase.Dispose()
        End If
    End Sub

    ''' <summary>
    '''   Checks all solutions on the form against the data type required and raises warning if not
    '''   consistent. 
    ''' </summary>
    ''' <returns>
    '''   Returns the value True if checks pass, false otherwise with an error message.
    ''' </returns>
    Private Function CheckDataOnOK() As Boolean

        ' Initialize the function return value.
        Dim FunctionReturn As Boolean = False

        ' Initialize the ErrorMessageList object and craete an instance.
        Dim ErrorMessageList As New List(Of String)

        ' If valid, check validity of Create Force Set is concerned; raise an error if invalid.
        If CHK_IncludeAppendedText.Checked Then
            CheckTextBoxDataOK(TXT_AppendedText.Name, TXT_AppendedText.Text, True, ErrorMessageList)
        End If

        ' Check that the force unit vectors are defined correctly
        If TXT_XUnitVector.Text <> "" Or TXT_YUnitVector.Text <> "" Or TXT_ZUnitVector.Text <> "" Then
            CheckTextBoxDataOK(TXT_XUnitVector.Name, TXT_XUnitVector.Text, True, ErrorMessageList)
            CheckTextBoxDataOK(TXT_YUnitVector.Name, TXT_YUnitVector.Text, True, ErrorMessageList)
            CheckTextBoxDataOK(TXT_ZUnitVector.Name, TXT_ZUnitVector.Text, True, ErrorMessageList)
        End If

        ' Set the return value to false if any invalid user inputs were detected.
        If ErrorMessageList.Count > 0 Then ' Not valid if an error message buffer entry has been made.

            ' Error string builder.
            Dim ErrorString As New StringBuilder
            Dim ErrorStringToOutput As StringBuilder = FormatStringForMessageBox(ErrorMessageList)

            ' Display proper error message as based on number of errors.
            If ErrorMessageList.Count > 1 Then
                ' The heading appears only for two or more errors. With a count of zero, neither
                ' branch adds the colon.
                ErrorString.Append("The following errors must be resolved before you can create the force set")
                If NumberOfForceSetsToCreate = 1 Then
                    ErrorString.AppendLine(":")
                ElseIf NumberOfForceSetsToCreate > 1 Then
                    ErrorString.AppendLine("s:")
                End If
                ErrorString.AppendLine()
            End If
            ErrorString.Append(ErrorStringToOutput.ToString)

            ' Throw an error message.
            Call ShowMessage(ErrorString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)

            ' Set Boolean function return to False.
            FunctionReturn = False
        Else

            ' Set Boolean function return to false.
            FunctionReturn = True
        End If

        ' Return the function return value.
        Return FunctionReturn

    End Function

    ''' <summary>
    '''   Formats the error string for the HS messagebox function. 
    ''' </summary>
    ''' <param name="StringListIn">
    '''   The incoming string list.
    ''' </param>
    ''' <returns>
    '''   Returns the StringBuilder with the formatted text.
    ''' </returns>
    Private Function FormatStringForMessageBox(ByRef StringListIn As List(Of String)) As StringBuilder

        ' Setup and intialize a string builder object.
        Dim OutPutString As New StringBuilder

        ' A single error is shown without a number. An empty list returns an empty builder.
        If StringListIn.Count = 1 Then
            OutPutString.AppendLine(StringListIn(0))
        ElseIf StringListIn.Count > 1 Then
            For C As Integer = 0 To StringListIn.Count - 1

                ' Set up and intialize the list item text and get its length.
                Dim TxtItemTemp As String = CStr(C + 1) & "." & StringListIn(C).PadLeft(StringListIn(C).Length + 3)
                Dim LenOfTxtItem As Integer = TxtItemTemp.Length

                ' Check to see if the string will be longer than the standard message and split it to the 
                '  next line.
                If LenOfTxtItem > 59 Then

                    ' Setup and initialize the string builder.
                    Dim MultiLineItemString As New StringBuilder

                    ' Split the string on white space (space).
                    Dim SplitStringItem() As String = StringListIn(C).Split(Chr(32))

                    ' Add the list item.
                    MultiLineItemString.Append(C + 1).Append(".").Append("  ")

                    ' Run through each section of the item and build the string until it needs to word wrap.
                    For Each Section As String In SplitStringItem
                        ' Should an space be allowed at the start of the line?
                        If MultiLineItemString.Length + Section.Length + 1 < 59 Then
                            ' Append " " PLUS the Section.
                            MultiLineItemString.Append(Convert.ToChar(32)).Append(Section)
                        Else

                            ' Appending the section will cause the string to be longer than the MessageBox
                            '  string length limit of 59.
                            ' Add the current contents of the string builder to the output string and a new line marker.
                            OutPutString.AppendLine(MultiLineItemString.ToString)

                            ' Clear the string builder.
                            MultiLineItemString.Clear()

                            ' Add the next word wrapped section and put in the correct amount of padding 
                            '  to line it up with the characters after the dot (.) in the string above.
                            MultiLineItemString.Append(Section.PadLeft(Section.Length + 7))
                        End If
                    Next

                    ' Add a hanging line to the output string and a new line marker.
                    If MultiLineItemString.Length > 0 Then OutPutString.AppendLine(MultiLineItemString.ToString)

                Else
                    ' Add the string to the output string and a new line marker.
                    OutPutString.AppendLine(TxtItemTemp)
                End If

            Next
        End If

        ' Return the string builder to the calling method.
        Return OutPutString

    End Function
    ''' <summary>
    '''   Closes the GUI, effectively canceling the creation of a force set.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Cancel.Click

        ' Closes the form without storing any options.
        Call MyBase.Dispose()

    End Sub

    ''' <summary>
    '''   Sets the Form Load flag to false.  Causes textBox data entry checks to actually cause
    '''   Textbox data entry checks to be performed.
    ''' </summary>
    Private Sub CreateForceSet_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated

        ' Set the form load flag to false.
        LoadFlag = False

    End Sub

    ''' <summary>
    '''   Expands or collapses duplicate options group.
    ''' </summary>
    Private Sub NBC_DuplicateOptions_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles NBC_DuplicateOptions.MouseDown

        ' Get information aboutthe current hit point.
        Dim Hitinfo As NavBarHitInfo = NBC_DuplicateOptions.CalcHitInfo(e.Location)

        ' When a group header is clicked, invert its expanded state.
        If Hitinfo.HitTest = NavBarHitTest.GroupCaption Then Hitinfo.Group.Expanded = Not Hitinfo.Group.Expanded

    End Sub

    ''' <summary>
    '''   Expands or collapses force unit vectors group.
    ''' </summary>
    Private Sub NBC_XYZCoord_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles NBC_XYZCoord.MouseDown

        ' Get information aboutthe current hit point.
        Dim Hitinfo As NavBarHitInfo = NBC_XYZCoord.CalcHitInfo(e.Location)

        ' When a group header is clicked, invert its expanded state.
        If Hitinfo.HitTest = NavBarHitTest.GroupCaption Then Hitinfo.Group.Expanded = Not Hitinfo.Group.Expanded

    End Sub

#End Region

#Region " Error Checking"

    ''' <summary>
    '''   Checks appended text textbox data entry for page level validity.
    ''' </summary>
    Private Sub TXT_AppendedText_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_AppendedText.Leave

        ' Setup general textbox data entry error checking variables.
        Dim TextBoxName As String = sender.name, TextBoxText As String = sender.text
        ' False shows the message immediately instead of collecting it.
        Dim LoadErrorMessagesIntoStringBuilder As Boolean = False
        Dim ErrorMessageList As List(Of String) = Nothing

        ' If valid, check validity of Create Force Set is concerned; raise an error if invalid.
        If CheckTextBoxDataOK(TextBoxName, TextBoxText, LoadErrorMessagesIntoStringBuilder, ErrorMessageList) Then

            ' store the contents of the appended text field.
            TemporaryUserAppendedText = TXT_AppendedText.Text.Trim

        End If

    End Sub

    ''' <summary>
    '''   Checks X coordinate textbox data entry for page level validity.
    ''' </summary>
    Private Sub TXT_XUnitVector_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_XUnitVector.Leave
        ' A blank box is not reported on leaving. It is caught on Create only when another vector
        ' box has text.
        If TXT_XUnitVector.Text <> "" Then
            ' Setup general textbox data entry error checking variables.
            Dim TextBoxName As String = sender.name, TextBoxText As String = sender.text
            Dim LoadErrorMessagesIntoStringBuilder As Boolean = False
            Dim ErrorMessageList As List(Of String) = Nothing
            ' Check textbox data entry validity. 
            CheckTextBoxDataOK(TextBoxName, TextBoxText, LoadErrorMessagesIntoStringBuilder, ErrorMessageList)
        End If

    End Sub

    ''' <summary>
    '''   Checks Y coordinate textbox data entry for page level validity.
    ''' </summary>
    Private Sub TXT_YUnitVector_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_YUnitVector.Leave
        If TXT_YUnitVector.Text <> "" Then
            ' Setup general textbox data entry error checking variables.
            Dim TextBoxName As String = sender.name, TextBoxText As String = sender.text
            Dim LoadErrorMessagesIntoStringBuilder As Boolean = False
            Dim ErrorMessageList As List(Of String) = Nothing
            ' Check textbox data entry validity. 
            CheckTextBoxDataOK(TextBoxName, TextBoxText, LoadErrorMessagesIntoStringBuilder, ErrorMessageList)
        End If

    End Sub

    ''' <summary>
    '''   Checks Z coordinate textbox data entry for page level validity.
    ''' </summary>
    Private Sub TXT_ZUnitVector_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_ZUnitVector.Leave
        If TXT_ZUnitVector.Text <> "" Then
            ' Setup general textbox data entry error checking variables.
            Dim TextBoxName As String = sender.name, TextBoxText As String = sender.text
            Dim LoadErrorMessagesIntoStringBuilder As Boolean = False
            Dim ErrorMessageList As List(Of String) = Nothing
            ' Check textbox data entry validity. 
            CheckTextBoxDataOK(TextBoxName, TextBoxText, LoadErrorMessagesIntoStringBuilder, ErrorMessageList)
        End If

    End Sub


    ''' <summary>
    ''' Checks textbox data entry for page level validity.
    ''' </summary>
    ''' <param name="SenderName">The senders name.</param>
    ''' <param name="SenderText">The senders text value.</param>
    ''' <param name="LoadErrorMessagesIntoStringBuilder">True to add error messages to the list instead of
    '''   showing them.</param>
    ''' <param name="ErrorMessageList">The list to add error messages to.</param>
    ''' <returns>True if valid, false otherwise</returns>
    Private Function CheckTextBoxDataOK(ByVal SenderName As String, ByVal SenderText As String,
                                        Optional ByVal LoadErrorMessagesIntoStringBuilder As Boolean = False,
                                        Optional ByRef ErrorMessageList As List(Of String) = Nothing) As Boolean

        ' Initialize function return value.
        CheckTextBoxDataOK = False

        ' Exit if the form is still in the loading process.
        If LoadFlag = True Then Exit Function

        ' Setup variables to store information about textbox containing the invalid entry.
        Dim ParamName As Char = Nothing

        ' Initialize local variables.
        Dim ErrorMessage As String = ""

        ' Check all textboxes on the form for invalid (i.e. non-double) data entries.
        Dim TextValidityCheck As ValidateTextReturn = ValidateTextReturn.Invalid
        Select Case SenderName
            Case NameOf(TXT_AppendedText)
                ' A String instance selects the string branch, so only empty or whitespace text
                ' fails.
                TextValidityCheck = ValidateText(SenderText, New String(""))
                If TextValidityCheck <> ValidateTextReturn.Valid Then
                    ErrorMessage = "The Force Set name needs to be filled out."
                End If
            ' Callers pass the control's Name, and the designer sets it equal to the field name,
            ' so NameOf matches. If a control is renamed in only one place, no Case matches. The
            ' check then stays Invalid and reports an empty message.
            Case NameOf(TXT_XUnitVector), NameOf(TXT_YUnitVector), NameOf(TXT_ZUnitVector)
                If SenderName = NameOf(TXT_XUnitVector) Then
                    ParamName = "X"
                ElseIf SenderName = NameOf(TXT_YUnitVector) Then
                    ParamName = "Y"
                ElseIf SenderName = NameOf(TXT_ZUnitVector) Then
                    ParamName = "Z"
                End If

                ' A Single instance selects the Single branch. The text is parsed with
                ' Single.TryParse using the current culture.
                TextValidityCheck = ValidateText(SenderText, New Single)
                If TextValidityCheck <> ValidateTextReturn.Valid Then
                    ErrorMessage = "The " & Convert.ToString(ParamName) & " coordinate force vector unit needs to be a valid number."
                End If
        End Select

        ' Respond to invalid textbox data entries.
        If TextValidityCheck <> ValidateTextReturn.Valid Then

            ' Put up an error message.
            If LoadErrorMessagesIntoStringBuilder = True Then
                ' Load the error message into the error message list container if one was passed into this method.
                If Not ErrorMessageList Is Nothing Then
                    ' With no list passed, the message is dropped rather than shown.
                    Call ErrorMessageList.Add(ErrorMessage)
                End If

            Else
                Call ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
            End If

            ' Set function return to false.
            Return False
        Else
            ' Otherwise set the function return to true.
            Return True
        End If

    End Function

    ''' <summary>
    '''   Checks the passed value to ensure double/single validity
    ''' </summary>
    ''' <param name="TextToTest">
    '''   The value to check.
    ''' </param>
    ''' <returns>
    '''   ValidateTextReturn.Valid if OK, ValidateTextReturn.EmptyOrWhiteSpace for null or whitespace values, 
    '''   and ValidateTextReturn.Invalid for text that is not numeric.
    ''' </returns>
    Private Function ValidateText(ByVal TextToTest As String, ByRef ObjectTypeToTest As Object) As ValidateTextReturn

        ' Only the runtime type of ObjectTypeToTest is used; its value is ignored. Any type other
        ' than Double, Single or String returns EmptyOrWhiteSpace.
        If ObjectTypeToTest.GetType Is GetType(Double) Then
            If String.IsNullOrWhiteSpace(TextToTest) Then
                Return ValidateTextReturn.EmptyOrWhiteSpace
            Else
                If Double.TryParse(TextToTest, New Double()) Then
                    Return ValidateTextReturn.Valid
                Else
                    Return ValidateTextReturn.Invalid
                End If
            End If

        ElseIf ObjectTypeToTest.GetType Is GetType(Single) Then
            If String.IsNullOrWhiteSpace(TextToTest) Then
                Return ValidateTextReturn.EmptyOrWhiteSpace
            Else
                If Single.TryParse(TextToTest, New Single()) Then
                    Return ValidateTextReturn.Valid
                Else
                    Return ValidateTextReturn.Invalid
                End If
            End If

        ElseIf ObjectTypeToTest.GetType Is GetType(String) Then
            If String.IsNullOrWhiteSpace(TextToTest) Then
                Return ValidateTextReturn.EmptyOrWhiteSpace
            Else
                Return ValidateTextReturn.Valid
            End If
        Else

            ' Return empty or whitespace if none of the three tests above are met.
            Return ValidateTextReturn.EmptyOrWhiteSpace
        End If

    End Function

    ' Enumeration for return.
    Private Enum ValidateTextReturn
        ''' <summary>
        ''' Callers compare only against Valid, so EmptyOrWhiteSpace and Invalid both count as
        ''' failure.
        ''' </summary>
        EmptyOrWhiteSpace = 0
        Invalid = 1
        Valid = 2
    End Enum

    ''' <summary>
    '''   Generates sample force set names
    ''' </summary>
    ''' <param name="TypeOfExample">
    '''   Type of force set name to display as an example
    ''' </param>
    ''' <returns>
    '''   Sample force set name
    ''' </returns>
    Private Function getExample(ByVal TypeOfExample As String) As String

        ' first force set name found in the list of selected pipes
        Dim FirstForceSetName As String = Nothing
        ' selected pipes
        Dim SelectedPipes As List(Of Integer) = SelectedObjs.GetSelectedPipes
        ' table junctions
        Dim UpIndex, DnIndex As Integer
        ' table junction names and numbers
        Dim UpJctName, DnJctName, UpJctNumber, DnJctNumber As String
        ' force set name
        Dim ForceSetName As String

        Select Case TypeOfExample

            ' These keys are plural and differ from the singular texts stored in ForceSetNameType.
            ' Callers must pass exactly these strings.
            Case "Junction Numbers"

                ' get the example from the first pipe run in the list
                Dim FirstPipeIndex As Integer = SelectedPipes(0)

                ' get the number of the upstream junction
                UpIndex = PipeObj(FirstPipeIndex).UpstreamJctIndex
                ' The number is prefixed with "J". For example, junctions 3 and 7 give "J3-J7".
                UpJctNumber = "J" & JctObj(UpIndex).Number
                ' get the number of the downstream junction
                DnIndex = PipeObj(FirstPipeIndex).DownstreamJctIndex
                DnJctNumber = "J" & JctObj(DnIndex).Number

                ' setup the force set name
                ForceSetName = UpJctNumber & "-" & DnJctNumber

                Return ForceSetName

            ' Every selected pipe is examined, but the loop returns at the first pipe whose two
            ' junctions both have non-default names. That example can come from a later pipe.
            ' Otherwise the name built for the first selected pipe is returned. For example, with
            ' a default-named upstream junction numbered 3 and a downstream junction named Outlet,
            ' the result is "J3-Outlet".
            Case "Junction Names"

                ' go through all pipes
                ' identify the junctions and use the names if they are not default names
                For Each PipeIndex As Integer In SelectedPipes

                    ' initialize the force set name
                    ForceSetName = String.Empty

                    ' get the name of the upstream junction
                    UpIndex = PipeObj(PipeIndex).UpstreamJctIndex
                    UpJctName = JctObj(UpIndex).Name
                    UpJctNumber = "J" & JctObj(UpIndex).Number

                    ' get the name of the downstream junction
                    DnIndex = PipeObj(PipeIndex).DownstreamJctIndex
                    DnJctName = JctObj(DnIndex).Name
                    DnJctNumber = "J" & JctObj(DnIndex).Number

                    ' add the junctions name to the force set name if they are not default names
                    ' default junction names bare the name of the junction type
                    If (UpJctName <> ComponentData.JunctionTypeText(JctObj(UpIndex).JctType)) AndAlso (DnJctName <> ComponentData.JunctionTypeText(JctObj(DnIndex).JctType)) Then
                        ' non standard names for both junctions
                        ForceSetName = UpJctName & "-" & DnJctName
                        Return ForceSetName

                    Else
                        ' at least one default name in the pipe list
                        If (UpJctName = ComponentData.JunctionTypeText(JctObj(UpIndex).JctType) AndAlso (DnJctName = ComponentData.JunctionTypeText(JctObj(DnIndex).JctType))) Then
                            ForceSetName = UpJctNumber & "-" & DnJctNumber

                        ElseIf (UpJctName = ComponentData.JunctionTypeText(JctObj(UpIndex).JctType)) Then
                            ForceSetName = UpJctNumber & "-" & DnJctName

                        ElseIf (DnJctName = ComponentData.JunctionTypeText(JctObj(DnIndex).JctType)) Then
                            ForceSetName = UpJctName & "-" & DnJctNumber
                        End If
                    End If

                    ' grab the first force set name if multiple pipes are selected
                    If PipeIndex = SelectedPipes(0) Then
                        FirstForceSetName = ForceSetName
                    End If

                Next

                Return FirstForceSetName

            ' An unknown key returns Nothing, so TXT_ReadOnly is left blank.
            Case Else
                ' just leave the function if the type of example is unknown
        End Select

    End Function

#End Region

#Region " Help "

    ''' <summary>
    '''   Opens the help form when the user presses the help button
    ''' </summary>
    Private Sub CreateForceSet_HelpButtonClicked(ByVal sender As Object,
                                                     ByVal e As System.ComponentModel.CancelEventArgs) _
                                                     Handles MyBase.HelpButtonClicked


        ' load the appropriate help file
        AFTHelp(HelpEnum.Defining_Force_Sets).OpenHelpFile()

        ' keep the form from closing
        e.Cancel = True

    End Sub

#End Region

    ''' <summary>
    '''   Updates the example force set name when the pipe name checkbox changes.
    ''' </summary>
    ''' <param name="sender">The sender</param>
    ''' <param name="e">The event args</param>
    Private Sub CHK_IncludePipeName_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
            Handles CHK_IncludePipeName.CheckedChanged

        ' Both pipe-number branches require at least one selected pipe.
        If CHK_IncludePipeName.Checked Then
            If PipeIndexWithNameForExample = -1 Then ' No pipes have names in this workspace, use pipe number.
                TXT_ReadOnly.Text = "P" & PipeObj(SelectedObjs.GetSelectedPipes(0)).Number
            Else
                TXT_ReadOnly.Text = PipeObj(PipeIndexWithNameForExample).NumberAndName(True, 1, False)
            End If
        Else
            If Not CHK_IncludePipeName.Checked AndAlso Not PipeIndexWithNameForExample = -1 Then ' At least one pipe in this workspace has a name.
                TXT_ReadOnly.Text = "P" & PipeObj(PipeIndexWithNameForExample).Number
            ElseIf Not CHK_IncludePipeName.Checked AndAlso PipeIndexWithNameForExample = -1 Then ' No pipes have names in this workspace, use pipe number.
                TXT_ReadOnly.Text = PipeObj(SelectedObjs.GetSelectedPipes(0)).NumberAndName(True, 0, True)
            End If
        End If

    End Sub

    ''' <summary>
    '''   Changes the checked state of the appended text checkbox based on the contents of the
    '''   appending text text box.
    ''' </summary>
    ''' <param name="sender">The sender</param>
    ''' <param name="e">The event args</param>
    Private Sub CHK_IncludeAppendedText_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_IncludeAppendedText.CheckedChanged

        ' Unchecking clears the box but keeps TemporaryUserAppendedText, which is restored on
        ' re-checking.
        If CHK_IncludeAppendedText.Checked Then
            TXT_AppendedText.Text = TemporaryUserAppendedText

            ' Enable the appended text text box.
            TXT_AppendedText.Enabled = True
        Else
            TXT_AppendedText.Text = ""

            ' Disable the appended text text box.
            TXT_AppendedText.Enabled = False
        End If

    End Sub

    ''' <summary>
    '''   Changes the text on the pipe name checkbox when the checkbox is disabled.
    ''' </summary>
    ''' <param name="sender">The sender</param>
    ''' <param name="e">The event arguments</param>
    Private Sub CHK_IncludePipeName_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_IncludePipeName.EnabledChanged
        ' The caption follows the enabled state, including when a junction option disables the
        ' checkbox.
        If CHK_IncludePipeName.Enabled Then
            CHK_IncludePipeName.Text = "Include Pipe Name"
        Else
            CHK_IncludePipeName.Text = "Include Pipe Name (None Exist)"
        End If
    End Sub

    ''' <summary>
    '''   Loads the help file.
    ''' </summary>
    ''' <param name="sender">The sender</param>
    ''' <param name="e">The event argument</param>
    Private Sub BTN_Help_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Help.Click

        AFTHelp(HelpEnum.Defining_Force_Sets).OpenHelpFile()

    End Sub

    Private Sub CreateForceSet_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown

        If Not EXE_Mode Then ' Process keyboard hot keys if not in EXE mode.
            ' KeyPreview lets the form see these keys first. Modifiers must equal Ctrl alone, so
            ' Ctrl+Shift+F does nothing.
            If e.Modifiers = Keys.Control And e.KeyCode = Keys.F Then ' CTRL+F to re-arange force unit vector controls.

                ' Rearange the Force Unit Vector Controls
                If NBC_XYZCoord.Left = 12 Then

                    ' Move the NavBar
                    NBC_XYZCoord.Location = New Point(83, 95)
                    NBG_XYZCoord.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

                    ' X Coordinate
                    LBL_XCoord.Location = New Point(12, 3)
                    TXT_XUnitVector.Location = New Point(35, 0)

                    ' Y Coordinate
                    LBL_YCoord.Location = New Point(83, 3)
                    TXT_YUnitVector.Location = New Point(106, 0)

                    ' Z Coordinate
                    LBL_ZCoord.Location = New Point(154, 3)
                    TXT_ZUnitVector.Location = New Point(177, 0)
                Else

                    ' Move the NavBar
                    NBC_XYZCoord.Location = New Point(12, 95)
                    NBG_XYZCoord.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far

                    ' X Coordinate
                    LBL_XCoord.Location = New Point(22, 3)
                    TXT_XUnitVector.Location = New Point(45, 0)

                    ' Y Coordinate
                    LBL_YCoord.Location = New Point(93, 3)
                    TXT_YUnitVector.Location = New Point(116, 0)

                    ' Z Coordinate
                    LBL_ZCoord.Location = New Point(164, 3)
                    TXT_ZUnitVector.Location = New Point(187, 0)

                End If
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.T Then ' CTRL+T to re-arange the transient control checkbox.

                ' Rearange the Transient Control Checkbox
                If CHK_ShowTransCtrl.Left = 12 Then
                    CHK_ShowTransCtrl.Location = New Point(74, 156)
                Else
                    CHK_ShowTransCtrl.Location = New Point(12, 156)
                End If

            End If
        End If

    End Sub

    Private Sub OPT_UseJctNames_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_UseJctNames.CheckedChanged
        If OPT_UseJctNames.Checked Then
            OPT_UseJctNumbers.Checked = False
            OPT_UsePipeInfo.Checked = False

            CHK_IncludePipeName.Checked = False
            CHK_IncludeAppendedText.Checked = False

            CHK_IncludePipeName.Enabled = False
            CHK_IncludeAppendedText.Enabled = False

            ' This must run after the checkbox changes above. Unchecking CHK_IncludePipeName
            ' raises its handler, which writes TXT_ReadOnly, and this line then overwrites that
            ' text.
            TXT_ReadOnly.Text = getExample("Junction Names")
        End If
    End Sub

    Private Sub OPT_UseJctNumbers_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_UseJctNumbers.CheckedChanged
        If OPT_UseJctNumbers.Checked Then
            OPT_UseJctNames.Checked = False
            OPT_UsePipeInfo.Checked = False

            CHK_IncludePipeName.Checked = False
            CHK_IncludeAppendedText.Checked = False

            CHK_IncludePipeName.Enabled = False
            CHK_IncludeAppendedText.Enabled = False

            TXT_ReadOnly.Text = getExample("Junction Numbers")
        End If
    End Sub

    ''' <summary>
    ''' Pipe information is the only option that enables the pipe name and appended text checkboxes.
    ''' </summary>
    Private Sub OPT_UsePipeInfo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_UsePipeInfo.CheckedChanged
        If OPT_UsePipeInfo.Checked Then
            OPT_UseJctNames.Checked = False
            OPT_UseJctNumbers.Checked = False

            ' Changing this to True raises CHK_IncludePipeName_CheckedChanged, which writes the
            ' preview text. This option has no getExample call of its own. When no selected pipe
            ' has a name the box stays unchecked, so the handler is called directly.
            CHK_IncludePipeName.Checked = PipeIndexWithNameForExample <> -1
            CHK_IncludeAppendedText.Checked = True

            CHK_IncludePipeName.Enabled = PipeIndexWithNameForExample <> -1
            CHK_IncludeAppendedText.Enabled = True
            If PipeIndexWithNameForExample = -1 Then CHK_IncludePipeName_CheckedChanged(CHK_IncludePipeName, EventArgs.Empty)
        End If
    End Sub

End Class
