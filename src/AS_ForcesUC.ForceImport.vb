Imports C1.Win.C1FlexGrid.Classic

Partial Public Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads force sets from the given file.
    ''' </summary>
    Friend Function ForceImport_ReadForceSetsFromCSVFile(ByVal OverwriteCurrentForceSets As Boolean,
                                                         ByVal ImportFilePath As String,
                                                         ByRef sender As Object,
                                                         ByRef e As EventArgs) As Boolean

        Dim File As List(Of String)

        Dim GeneralMessage As String
        Try
            If (IO.File.Exists(ImportFilePath)) Then
                ' The whole file is read at once inside the Try, so a missing file, a missing
                ' folder or a locked file each becomes a message instead of an exception.
                File = New List(Of String)(IO.File.ReadAllLines(ImportFilePath))
            Else
                GeneralMessage = "Cannot find the selected file."
                ShowMessage(GeneralMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                ' This leaves before the wait cursor is set, so the early exits have no cursor to
                ' restore.
                Exit Function
            End If
        Catch ex As IO.DirectoryNotFoundException
            GeneralMessage = "Cannot find the directory that holds the file."
            ShowMessage(GeneralMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            Exit Function
        Catch ex As IO.IOException
            GeneralMessage = "Cannot access the selected file. It may be open in another program. Please close it before selecting it for import."
            ShowMessage(GeneralMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            Exit Function
        Catch ex As Exception
            ShowMessage(ex, Nothing, "")
            Exit Function
        End Try

        ' The cursor is set only after the file has been read, so every exit in the Try block
        ' leaves the cursor as it was.
        Cursor = Cursors.WaitCursor

        ' The key is the file line number, so later errors can cite the original line. Each number
        ' appears once, so Add never meets a duplicate key.
        Dim FileForceSetsToAddDictionary As New Dictionary(Of Integer, List(Of String))
        Dim Errors As New List(Of String)
        Dim FileLineNumber As Integer = 0

        ' The counter is bumped before blank and "#" lines are skipped, so reported numbers match
        ' the file, blank and comment lines included.
        For Each line As String In File
            ' Increment the line counter.
            FileLineNumber += 1

            ' If the line is surrounded by quotes, remove the quotes.
            If line.StartsWith("""") And line.EndsWith("""") Then line = StripQuotes(line)

            ' Skip the line if it is commented out or empty.
            If line.StartsWith("#") Or String.IsNullOrWhiteSpace(line) Then Continue For

            ' Split the line at its commas and store the force set in a list.
            Dim ForceSet As New List(Of String)(line.Split(","))

            ' Remove extra whitespace.
            Dim iLast As Integer = ForceSet.Count - 1
            ' Fields are trimmed so that " Point , 7 " compares and parses the same as "Point,7".
            For i As Integer = 0 To iLast
                ForceSet(i) = ForceSet(i).Trim()
            Next i

            ' Standardize the force type name.
            Dim ForceType As String = ForceSet(0).ToLower()
            ' The match ignores case.
            ' After this step, field 0 holds only "Point", "Difference", "Difference (3+ Pipes)",
            ' "Difference Exit" or "Difference Exit (3+ Pipes)".
            Select Case ForceType
                Case "point"
                    ForceSet(0) = "Point"
                Case "difference"
                    ForceSet(0) = "Difference"
                Case "difference (3+ pipes)"
                    ForceSet(0) = "Difference (3+ Pipes)"
                Case "difference exit"
                    ForceSet(0) = "Difference Exit"
                Case "difference exit (3+ pipes)"
                    ForceSet(0) = "Difference Exit (3+ Pipes)"
                Case Else
                    ' An unknown type is reported here and never reaches the field checks.
                    Errors.Add(ForceImport_GetErrorString(FileLineNumber, ForceSet(0) & " is not a valid Force Type."))
                    Continue For
            End Select

            FileForceSetsToAddDictionary.Add(FileLineNumber, ForceSet)
        Next

        ' Type errors collected here are passed on, so one dialog lists them together with the
        ' validation errors.
        ForceImport_ProcessForceSets(OverwriteCurrentForceSets, FileForceSetsToAddDictionary, Errors, sender, e)

        Cursor = Cursors.Default

    End Function

    ''' <summary>
    ''' Goes through the specification of validating the given force sets, displays errors if there are any, and then adds the valid forces to the force pairs grid.
    ''' </summary>
    Private Sub ForceImport_ProcessForceSets(ByVal OverwriteCurrentForceSets As Boolean,
                                             ByVal FileForceSetsToAdd As Dictionary(Of Integer, List(Of String)),
                                             ByVal Errors As List(Of String),
                                             ByRef sender As Object,
                                             ByRef e As EventArgs)


        ' Go through the force sets to add and validate them to determine which ones to actually add.
        Dim ValidForceSets As New List(Of List(Of String))
        Dim CurrentForceSets As New List(Of List(Of String))

        If OverwriteCurrentForceSets Then ' We are not concerned about our current force sets, so don't compile them as parameters for the Validate function.
            ' When overwriting, file names are checked only against each other, since the grid
            ' rows are about to be deleted.
            ValidForceSets = ForceImport_ValidateForceSets(FileForceSetsToAdd, Errors)
        Else ' We are not overwriting our current force sets. Load them as a parameter so there aren't recurring problems (such as duplicate names).
            ' When appending, the grid rows are loaded so that a file name equal to an existing
            ' grid name is rejected.
            CurrentForceSets = GetCurrentForceSetsList()
            ValidForceSets = ForceImport_ValidateForceSets(FileForceSetsToAdd, Errors, CurrentForceSets)
        End If

        ' Display the errors if there were any.
        If Errors.Count > 0 Then
            ' The array has Errors.Count + 1 slots and is filled from index 1, leaving slot 0
            ' empty. For 3 errors, the array has length 4, slots 1 to 3 are filled, and Length - 1
            ' = 3 is passed as the count.
            Dim ErrorsArray(Errors.Count) As String
            Dim i As Integer = 1
            For Each [Error] As String In Errors
                ErrorsArray(i) = [Error]
                i += 1
            Next
            Using ErrorForm As New General_Info_Form()
            With ErrorForm
                .HideHelp()
                .Text = "Import Error(s)"
                .LBL_Header.Text = "Import Error(s):"
                .ShowDataWithArray(0, 0, ErrorsArray, ErrorsArray.Length - 1, True, True)
                .StartPosition = FormStartPosition.CenterParent
                ' The dialog is modal, so the grid is not touched until the user closes it.
                .ShowDialog(ParentForm)
            End With
            End Using
        End If

        ' Existing rows are cleared only after validation and the error dialog. Only valid sets
        ' are added afterwards.
        If OverwriteCurrentForceSets Then BTN_DeleteAllForcePairs_Click(sender, e)

        For Each ForceSet As List(Of String) In ValidForceSets
            ForceImport_AddForceSetToGrid(ForceSet)
        Next

    End Sub

    ''' <summary>
    ''' Validates the given force sets and returns a new list with the valid force sets. Parameters passed by reference will hold errors.
    ''' </summary>
    ''' <returns>List of list of String containing the force pairs deemed valid</returns>
    Private Function ForceImport_ValidateForceSets(ByVal ForceSetsToAddDictionary As Dictionary(Of Integer, List(Of String)),
                                                   ByRef Errors As List(Of String),
                                                   Optional ByVal CurrentForceSets As List(Of List(Of String)) = Nothing) As List(Of List(Of String))

        ' Current sets are seeded into the result only so the duplicate-name check sees them. The
        ' block below removes them again.
        Dim ValidForceSets As New List(Of List(Of String))

        If CurrentForceSets IsNot Nothing Then
            For Each ForceSet As List(Of String) In CurrentForceSets
                ValidForceSets.Add(ForceSet)
            Next
        End If

        For Each kvpair As KeyValuePair(Of Integer, List(Of String)) In ForceSetsToAddDictionary
            Dim FileLineNumber As Integer = kvpair.Key
            Dim ForceSet As List(Of String) = kvpair.Value

            Dim IsValid As Boolean = True ' Set to false if ForceSet is found to be invalid.

            ' Validate the form force set individual parts.
            For ForceSetField As ForceSetFields = ForceSetFields.Type To ForceSetFields.Z
                Select Case ForceSetField
                    Case ForceSetFields.Type
                        IsValid = ForceImport_IsNumFieldsValid(ForceSet.Item(0), ForceSet.Count, FileLineNumber, Errors)
                    Case ForceSetFields.Name
                        If ValidForceSets.Count > 0 Then
                            For Each Force As List(Of String) In ValidForceSets
                                ' A set added by an earlier file line is already in
                                ' ValidForceSets, so the first line with a name wins and later
                                ' lines with that name are rejected.
                                If ForceSet.Item(1) = Force(1) Then
                                    Errors.Add(ForceImport_GetErrorString(FileLineNumber, "A force set with the name '" & ForceSet.Item(1) & "' has already been added."))
                                    IsValid = False
                                End If
                            Next
                        End If
                    Case ForceSetFields.StartPipeTag
                        IsValid = ForceImport_IsPipeTagValid("Start", ForceSet.Item(2), FileLineNumber, Errors)
                    Case ForceSetFields.StartPipeLength
                        IsValid = ForceImport_IsPipeLengthValid("Start Node", CInt(ForceSet.Item(2)), ForceSet.Item(3), FileLineNumber, Errors)
                    Case ForceSetFields.EndPipeTag
                        ' Point forces have no end pipe. For them, fields 4 and 5 hold other
                        ' values and must not be read as a tag and length.
                        If ForceSet.Item(0) <> "Point" Then IsValid = ForceImport_IsPipeTagValid("End", ForceSet.Item(4), FileLineNumber, Errors)
                    Case ForceSetFields.EndPipeLength
                        ' The start tag and length are passed so that an end on the same pipe
                        ' cannot lie before the start.
                        If ForceSet.Item(0) <> "Point" Then IsValid = ForceImport_IsPipeLengthValid("End Node", CInt(ForceSet.Item(4)), ForceSet.Item(5), FileLineNumber, Errors, CInt(ForceSet.Item(2)), CSng(ForceSet.Item(3)))
                    Case ForceSetFields.AmbientPressure
                        IsValid = ForceImport_IsAmbientPressureValid(ForceSet, FileLineNumber, Errors)
                    Case ForceSetFields.ExitArea
                        IsValid = ForceImport_IsExitAreaValid(ForceSet, FileLineNumber, Errors)
                    Case ForceSetFields.X, ForceSetFields.Y, ForceSetFields.Z
                        IsValid = ForceImport_IsVectorValid(ForceSetField, ForceSet, FileLineNumber, Errors)
                End Select
                If Not IsValid Then Exit For
            Next

            ' Adding the set here is what makes the duplicate-name check cover later lines of the
            ' same file.
            If IsValid Then ValidForceSets.Add(ForceSet)
        Next

        If CurrentForceSets IsNot Nothing Then
            For Each ForceSet As List(Of String) In CurrentForceSets
                ' List(Of String) compares by reference, so this removes exactly the grid-derived
                ' instances. A file set with the same values stays in the result.
                ValidForceSets.Remove(ForceSet)
            Next
        End If

        Return ValidForceSets

    End Function

    ''' <summary>
    ''' Returns a list of current forces in the force pairs grid.
    ''' </summary>
    ''' <returns>List of list of String</returns>
    Private Function GetCurrentForceSetsList() As List(Of List(Of String))

        Dim CurrentForceSets As New List(Of List(Of String))

        With GRD_ForcePairs

            ' Row 0 and column 0 are skipped, so only data cells are read.
            For Row As Integer = 1 To .Rows - 1
                Dim FullForceSet As New List(Of String)
                ' Only these column ranges are copied, so index 1 of each list lines up with the
                ' name field that the duplicate check compares against Item(1) of a file line.
                For Column As Integer = 1 To .Cols - 1
                    ' Don't add the ambient pressure values if the data is not coming from the user.
                    If (Column >= ForceGridCols.Type And Column <= ForceGridCols.EndTag) Or
                    (Column >= ForceGridCols.EndLength And Column <= ForceGridCols.AmbientPressure) Or
                    (Column >= ForceGridCols.AmbientArea) Then
                        FullForceSet.Add(.Cell(CellPropertySettings.flexcpData, Row, Column))
                    End If
                Next
                CurrentForceSets.Add(FullForceSet)
            Next

        End With

        Return CurrentForceSets

    End Function

#Region "ForceImport_Validation"

    ''' <summary>
    ''' Adds the specified number of expected fields of the given type to the generic invalid number of fields string.
    ''' </summary>
    ''' <returns>String for invalid number of fields.</returns>
    Private Function ForceImport_GetInvalidNumFieldsText(ByVal ForceTypeName As String,
                                                         ByVal NumExpectedFields As Integer) As String
        Return "Data invalid for " & ForceTypeName & ". There should be " & NumExpectedFields & " fields total for this line."
    End Function

    ''' <summary>
    ''' Gets the error text to display with the given file line number.
    ''' </summary>
    ''' <returns>The error text</returns>
    Private Function ForceImport_GetErrorString(ByVal FileLineNumber As Integer,
                                                ByVal ErrorMessage As String) As String
        Return "Line " & FileLineNumber & ":" & vbTab & ErrorMessage & " Skipping line."
    End Function

    ''' <summary>
    ''' Returns the number of fields expected for the given force type.
    ''' </summary>
    ''' <returns>Number of fields for that force type.</returns>
    Private Function ForceImport_GetNumExpectedFieldsForType(ByVal ForceType As String) As Integer

        ' Get the additional amount of user-specified ambient condition fields.
        Dim NumAdditionalAmbientFields As Integer = If(OPT_AmbientPressure_User.Checked, 1, 0)

        ' A type matching no case falls through and returns 0. Example: Point with user ambient
        ' gives 4 + 1 = 5 fields.
        Select Case ForceType
            Case "Point"
                Return 4 + NumAdditionalAmbientFields
            Case "Difference"
                Return 6
            Case "Difference (3+ Pipes)"
                Return 7
            Case "Difference Exit"
                Return 7 + NumAdditionalAmbientFields
            Case "Difference Exit (3+ Pipes)"
                Return 8 + NumAdditionalAmbientFields
        End Select

    End Function

    ''' <summary>
    ''' Checks whether a force type with the specified number of fields is a valid option. If not add error message.
    ''' </summary>
    ''' <returns>Boolean indicating validity.</returns>
    Private Function ForceImport_IsNumFieldsValid(ByVal ForceTypeName As String,
                                                  ByVal NumFieldsGiven As Integer,
                                                  ByVal ForceSetLineNum As Integer,
                                                  ByRef Errors As List(Of String)) As Boolean
        Dim NumExpectedFields As Integer = ForceImport_GetNumExpectedFieldsForType(ForceTypeName)

        ' A line may have exactly the base count or three more for X, Y and Z. For Difference,
        ' that means 6 or 9 fields.
        If NumFieldsGiven <> NumExpectedFields And NumFieldsGiven <> (NumExpectedFields + 3) Then
            Errors.Add(ForceImport_GetErrorString(ForceSetLineNum, ForceImport_GetInvalidNumFieldsText(ForceTypeName, NumExpectedFields)))
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks whether pipe tag is valid for a given PipeLocation.
    ''' </summary>
    ''' <returns>Boolean indicating validity</returns>
    Private Function ForceImport_IsPipeTagValid(ByVal PipeLocation As String,
                                                ByVal PipeTagGiven As String,
                                                ByVal FileLineNumber As Integer,
                                                ByRef Errors As List(Of String)) As Boolean

        Dim PipeTag = PipeTagGiven

        ' TryParse only checks the form of the text; the parsed value is discarded. Membership is
        ' then tested on the text as written, so "07" passes this test but fails unless the list
        ' holds "07".
        If Integer.TryParse(PipeTag, Nothing) Then
            Dim PipeTags As New List(Of String)(PipeListCombo(True).Split("|"))
            If Not PipeTags.Contains(PipeTagGiven) Then
                Errors.Add(ForceImport_GetErrorString(FileLineNumber, "Pipe " & PipeTagGiven & " does not exist."))
                Return False
            End If
        Else
            Errors.Add(ForceImport_GetErrorString(FileLineNumber, PipeLocation & ": " & PipeTagGiven & " is invalid. Must be an integer matching an existing pipe number."))
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks that the pipe length is valid based on the pipe tag, and PipeLocation.
    ''' </summary>
    ''' <returns>Boolean indicating validity.</returns>
    Private Function ForceImport_IsPipeLengthValid(ByVal PipeLocation As String,
                                                   ByVal PipeTag As Integer,
                                                   ByVal PipeLengthGiven As String,
                                                   ByVal FileLineNumber As Integer,
                                                   ByRef Errors As List(Of String),
                                                   Optional ByVal FromTag As Integer = -1,
                                                   Optional ByVal FromLength As Single = Single.NaN) As Object
        Dim PipeLength As Single
        If Single.TryParse(PipeLengthGiven, PipeLength) Then
            ' The limit is the pipe's total length in feet converted to the unit selected in the
            ' combo, so file lengths are read in that unit.
            Dim MaxLength As Single = (PipeObj(PipeIndexFromTag(PipeTag)).LengthTotalFeet) * Convert_From_Feet(CMB_LengthUnits.SelectedItem.ToString())
            If PipeLength < 0.0F Then
                Errors.Add(ForceImport_GetErrorString(FileLineNumber, PipeLocation & ": " & PipeLengthGiven & " length is invalid. Must be greater than 0."))
                Return False
            ElseIf PipeLength > MaxLength Then
                Errors.Add(ForceImport_GetErrorString(FileLineNumber, PipeLocation & ": " & PipeLengthGiven & " length is invalid. Must be less than " & MaxLength))
                Return False
            ElseIf FromLength <> Single.NaN Then
                ' Ordering is enforced only when both ends are on the same pipe. Ends on different
                ' pipes are not compared.
                If FromLength > PipeLength And FromTag = PipeTag Then
                    Errors.Add(ForceImport_GetErrorString(FileLineNumber, PipeLocation & ": " & PipeLengthGiven & "length is invalid. The length cannot be less than the Start Node."))
                    Return False
                End If
            End If
        Else
            Errors.Add(ForceImport_GetErrorString(FileLineNumber, PipeLocation & ": " & PipeLengthGiven & " is invalid. Must be a positive real number."))
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Determines whether pressure is valid based on given force set, and returns boolean.
    ''' </summary>
    ''' <returns>Boolean indicating validity.</returns>
    Private Function ForceImport_IsAmbientPressureValid(ByVal ForceSet As List(Of String),
                                                        ByVal FileLineNumber As Integer,
                                                        ByRef Errors As List(Of String)) As Boolean

        Dim Index As Integer
        Select Case ForceSet.Item(0)
            Case "Point"
                ' With user ambient, a Point line is type, name, tag, length, pressure, which puts
                ' the pressure at index 4.
                Index = If(OPT_AmbientPressure_User.Checked, 4, -1)
            Case "Difference", "Difference (3+ Pipes)"
                Index = -1
            Case "Difference Exit"
                Index = If(OPT_AmbientPressure_User.Checked, 6, -1)
            Case "Difference Exit (3+ Pipes)"
                Index = If(OPT_AmbientPressure_User.Checked, 7, -1)
        End Select

        ' -1 marks a line with no ambient pressure field.
        If Index > 0 Then
            Return ForceImport_ValidateSingleValue("Ambient Pressure", ForceSet(Index), True, FileLineNumber, Errors)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns whether exit area for this force set is a valid real number, and adds to Errors list if it is not.
    ''' </summary>
    ''' <returns>Boolean determining validity.</returns>
    Private Function ForceImport_IsExitAreaValid(ByVal ForceSet As List(Of String),
                                                 ByVal FileLineNumber As Integer,
                                                 ByRef Errors As List(Of String)) As Boolean

        Dim Index As Integer
        Select Case ForceSet.Item(0)
            Case "Point", "Difference", "Difference (3+ Pipes)"
                Index = -1
            Case "Difference Exit"
                ' Exit area follows the ambient pressure field when that field is present. For
                ' Difference Exit, this gives index 6 without it and 7 with it.
                Index = 6 + If(OPT_AmbientPressure_User.Checked, 1, 0)
            Case "Difference Exit (3+ Pipes)"
                Index = 7 + If(OPT_AmbientPressure_User.Checked, 1, 0)
        End Select

        If Index >= 0 Then
            Return ForceImport_ValidateSingleValue("Exit Area", ForceSet(Index), False, FileLineNumber, Errors)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns whether vector for this force set is a valid real number, and adds to Errors list if it is not.
    ''' </summary>
    ''' <returns>Boolean determining validity.</returns>
    Private Function ForceImport_IsVectorValid(ByVal Vector As ForceSetFields,
                                               ByVal ForceSet As List(Of String),
                                               ByVal FileLineNumber As Integer,
                                               ByRef Errors As List(Of String)) As Boolean

        Dim VectorIndex As Integer
        Dim VectorString As String

        Select Case Vector
            Case ForceSetFields.X
                VectorIndex = 0
                VectorString = "X"
            Case ForceSetFields.Y
                VectorIndex = 1
                VectorString = "Y"
            Case ForceSetFields.Z
                VectorIndex = 2
                VectorString = "Z"
        End Select

        Dim NumExpectedFields As Integer = ForceImport_GetNumExpectedFieldsForType(ForceSet.Item(0))

        ' X, Y and Z are the last three fields, starting right after the base count. For a Point
        ' line without user ambient, the base count is 4, so X, Y and Z sit at indexes 4, 5 and 6
        ' of 7 fields.
        If ForceSet.Count = NumExpectedFields + 3 Then
            Return ForceImport_ValidateSingleValue(VectorString, ForceSet(NumExpectedFields + VectorIndex), True, FileLineNumber, Errors)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Checks that the given field is a valid real number, and returns a boolean. Adds error message to Errors.
    ''' </summary>
    ''' <returns>Boolean determining validity</returns>
    Private Function ForceImport_ValidateSingleValue(ByVal FieldName As String,
                                                     ByVal ValueGiven As String,
                                                     ByVal CanBeNegative As Boolean,
                                                     ByVal FileLineNumber As Integer,
                                                     ByRef Errors As List(Of String)) As Boolean
        Dim ValueToValidate As Single
        ' Single.TryParse uses the current culture's number format. The values can never contain
        ' commas, because lines were split at commas first.
        If Single.TryParse(ValueGiven, ValueToValidate) Then
            ' Zero passes here even when negatives are refused.
            If Not CanBeNegative And ValueToValidate < 0.0F Then
                Errors.Add(ForceImport_GetErrorString(FileLineNumber, FieldName & ": " & ValueGiven & " is invalid. Must be a positive real number."))
                Return False
            End If
        Else
            Errors.Add(ForceImport_GetErrorString(FileLineNumber, FieldName & ": " & ValueGiven & " is invalid. Must be a " & If(CanBeNegative, "", "positive ") & "real number."))
            Return False
        End If
        Return True
    End Function
#End Region

End Class
