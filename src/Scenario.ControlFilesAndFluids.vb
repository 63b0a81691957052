Partial Friend Class Scenario

    ''' <summary>
    ''' Writes two sections, transient control then force set control. Each is written only when its
    ''' line count is non-zero and is preceded by a blank line. The header text must match what the
    ''' Read routines search for.
    ''' </summary>
    Friend Sub WriteScenarioTransientControl(ByRef StreamWriter As IO.StreamWriter, ByRef ScenarioNum As Integer)

        'DESCRIPTION
        'This routine writes the transient control data to the model file for the scenario

        Dim HeaderName As String
        Dim Key As String

        ' Errors are swallowed only in EXE_Mode; otherwise they propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        If NumTransientControlLines <> 0 Then
            ' Scenario 1 uses the plain header, and other scenarios add the number and Name.
            ' Renaming a scenario therefore changes the header the reader must find, e.g. scenario
            ' 3 named Pump Trip gives "[TRANSIENT CONTROL -- SCENARIO #" & ToSTR(3) & " -- Pump
            ' Trip]".
            If ScenarioNum = 1 Then
                HeaderName = "[TRANSIENT CONTROL]"
            Else
                HeaderName = "[TRANSIENT CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & _
                             " -- " & Name & "]"
            End If
            StreamWriter.WriteLine()
            StreamWriter.WriteLine(HeaderName)
            For Each Key In mvarTransientControlData.Keys
                ' One "Key = Value" line per entry, in the dictionary's enumeration order.
                StreamWriter.WriteLine(Key & " = " & mvarTransientControlData.Item(Key))
            Next Key
        End If

        If NumForceSetDataLines <> 0 Then
            If ScenarioNum = 1 Then
                HeaderName = "[FORCE SET CONTROL]"
            Else
                HeaderName = "[FORCE SET CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & _
                             " -- " & Name & "]"
            End If
            StreamWriter.WriteLine()
            StreamWriter.WriteLine(HeaderName)
            For Each Key In mvarForceSetData.Keys
                StreamWriter.WriteLine(Key & " = " & mvarForceSetData.Item(Key))
            Next Key
        End If

    End Sub

    Friend Sub WriteScenarioPFAParameters(ByRef StreamWriter As IO.StreamWriter, ByRef ScenarioNum As Integer)

        'DESCRIPTION
        'This routine writes the PFA parameters to the model file

        Dim HeaderName As String
        Dim Key As String

        If EXE_Mode Then On Error Resume Next

        ' With no PFA lines nothing is written, not even the blank line or the header.
        If NumPFAParameterLines = 0 Then Exit Sub

        If ScenarioNum = 1 Then
            HeaderName = "[PFA PARAMETERS]"
        Else
            HeaderName = "[PFA PARAMETERS -- SCENARIO #" & ToSTR(ScenarioNum) & _
                         " -- " & Name & "]"
        End If

        StreamWriter.WriteLine()
        StreamWriter.WriteLine(HeaderName)
        For Each Key In mvarPFAParameterData.Keys
            StreamWriter.WriteLine(Key & " = " & mvarPFAParameterData.Item(Key))
        Next Key

    End Sub

    Friend Sub ReadScenarioSectioning(ByRef FileNum As Integer, _
                                      ByRef ScenarioNum As Integer, _
                                      ByRef ErrLocation As String)

        'DESCRIPTION
        'This routine reads the Sectioning info from the model file (if it exists)

        Dim HeaderName As String
        Dim LineCount As Integer

        If EXE_Mode Then On Error Resume Next

        ' ErrLocation names the section being read so a failure outside EXE_Mode can be reported.
        ' It is cleared only on reaching the end.
        ErrLocation = "Scenario Sectioning"
        LineCount = 0
        ' Scenario 1 tries the plain header first and falls back to its numbered header. Other
        ' scenarios accept only their numbered header.
        If ScenarioNum = 1 Then
            'We look for both sectioning for base and sectioning for scenarios in the base scenario.
            HeaderName = "[SECTIONING]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            If LineCount = 0 Then 'open sectioning header for the scenario
                HeaderName = "[SECTIONING -- SCENARIO #" & ToSTR(ScenarioNum) & _
                    " -- " & Name & "]"
                NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            End If
        Else
            'Look for sectioning heading for the scenario.
            HeaderName = "[SECTIONING -- SCENARIO #" & ToSTR(ScenarioNum) & _
                " -- " & Name & "]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
        End If
        ' When no header is found the dictionary keeps whatever it held before.
        If LineCount > 0 Then ReturnLinesStoredAsDictionary(mvarSectioningData)

        ErrLocation = ""

    End Sub

    Friend Sub ReadScenarioTransientControl(ByRef FileNum As Integer, _
                                            ByRef ScenarioNum As Integer, _
                                            ByRef ErrLocation As String)

        'DESCRIPTION
        'This routine reads the transient control info from the model file (if it exists)

        Dim HeaderName As String
        Dim LineCount As Integer

        If EXE_Mode Then On Error Resume Next

        ErrLocation = "Scenario Transient Control"
        LineCount = 0
        If ScenarioNum = 1 Then
            'We look for both transient control for base and transient control for scenarios in the base scenario.
            HeaderName = "[TRANSIENT CONTROL]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            If LineCount = 0 Then 'open transient control header for the scenario
                HeaderName = "[TRANSIENT CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & _
                    " -- " & Name & "]"
                NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            End If
        Else
            'Look for transient control heading for the scenario.
            HeaderName = "[TRANSIENT CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & _
                " -- " & Name & "]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
        End If
        If LineCount > 0 Then ReturnLinesStoredAsDictionary(mvarTransientControlData)

        ' Switched before the force set read so that a failure there is reported against that
        ' section.
        ErrLocation = "Force Set Data"
        LineCount = 0
        If ScenarioNum = 1 Then
            'We look for both Force Set data for base and Force Set data for scenarios in the base scenario.
            HeaderName = "[FORCE SET CONTROL]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            If LineCount = 0 Then 'open Force Set header for the scenario
                HeaderName = "[FORCE SET CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & _
                    " -- " & Name & "]"
                NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            End If
        Else
            'Look for Force Set heading for the scenario.
            HeaderName = "[FORCE SET CONTROL -- SCENARIO #" & ToSTR(ScenarioNum) & _
                " -- " & Name & "]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
        End If
        If LineCount > 0 Then ReturnLinesStoredAsDictionary(mvarForceSetData)

        ErrLocation = ""

    End Sub

    Friend Sub ReadScenarioPFAParameters(ByRef FileNum As Integer, _
                                         ByRef ScenarioNum As Integer, _
                                         ByRef ErrLocation As String)

        'DESCRIPTION
        'This routine reads the PFA parameters from the model file

        Dim HeaderName As String
        Dim LineCount As Integer

        If EXE_Mode Then On Error Resume Next

        ErrLocation = "Scenario PFA Parameters"
        LineCount = 0
        If ScenarioNum = 1 Then
            'The PFA parameters header is needed in the base scenario just in case this was used with a
            'prior version of the program that allowed the PFA parameters to be assigned to scenarios.
            HeaderName = "[PFA PARAMETERS]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            If LineCount = 0 Then 'open PFA parameters header for the scenario
                HeaderName = "[PFA PARAMETERS -- SCENARIO #" & ToSTR(ScenarioNum) & _
                    " -- " & Name & "]"
                NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            End If
        Else
            'Look for PFA parameters heading for the scenario.
            HeaderName = "[PFA PARAMETERS -- SCENARIO #" & ToSTR(ScenarioNum) & _
                " -- " & Name & "]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
        End If
        If LineCount > 0 Then ReturnLinesStoredAsDictionary(mvarPFAParameterData)

        ErrLocation = ""

    End Sub

    ''' <summary>
    ''' Fills LocalForceSets from the ForceSetsApplied line. ScenarioIndex 0 sends this scenario's
    ''' data to the read module; any other value sends that scenario's data from ScenarioMgr.
    ''' </summary>
    Private Sub BuildForceSetControlData(ByRef ScenarioIndex As Integer, ByRef LocalForceSets As DynamicArray, ByRef ErrLocation As String)

        Dim InputLine As String
        Dim LineIndex As Long, IntData As Integer
        Dim ErrCode As Integer
        Dim Counter As Integer
        Dim IntDummy1 As Long
        Dim MaxUpperBound As Integer
        Dim sepType As Integer = 0
        Dim ExitCode As Integer = 0

        LineIndex = 0
        ErrLocation = ""
        If ScenarioIndex = 0 Then
            SendDataToReadMod(-3)
        Else
            ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(-3)
        End If

        ' Cleared first so that a missing ForceSetsApplied line leaves the list empty.
        LocalForceSets.ClearAllElements()
        GetInputLine("ForceSetsApplied", LineIndex, InputLine, ErrLocation)
        If (LineIndex = 0) And ExitCode Then Exit Sub
        If LineIndex > 0 Then
            ' The list is written with colons (BuildDataString(2, ...)); the number readers split at commas.
            InputLine = InputLine.Replace(":"c, ","c)
            IntDummy1 = 1
            ' The first integer on the line is the count of entries that follow, and the same
            ' IntDummy1 is passed to every read. E.g. "3 2 0 5" gives a count of 3; then 2, 0 and
            ' 5 are read, and only 2 and 5 are added.
            GetIntegerData(InputLine, IntDummy1, sepType, MaxUpperBound, ErrCode)
            If ErrCode = 0 Then 'there was at least one integer
                For Counter = 1 To MaxUpperBound
                    GetIntegerData(InputLine, IntDummy1, sepType, IntData, ErrCode)
                    ' Reading stops at the first entry that fails to parse, so fewer entries than
                    ' the count may be added.
                    If ErrCode <> 0 Then Exit For
                    ' Zero and negative numbers are dropped.
                    If IntData > 0 Then LocalForceSets.AddElement(IntData, -1)
                Next Counter
            End If
        End If

        If Not ExitCode Then ErrLocation = ""

    End Sub

    Private Function CheckProjectFluids() As Integer

        'This function will check the project fluids to see if the fluids data
        '(fluid file, average molecular weight, vapor pressure constants,
        ' viscosity constants) match with the custom library.
        'If some do not match then it asks the user if they want to use the library
        'data (and update the project fluids) or use the project fluid data (OK).
        '  1 - Update with fluid from library
        '  2 - Keep using the fluid defined in this scenario
        '  3 - Cancel loading the scenario
        'Note: solid data is not checked--just the base fluid.
        'There is also an exception for fluids in the custom liquid file (i.e. water).
        'For those fluids, if the project data did not match the first fluid found in the
        'custom archive, the data is automatically updated and a message box is displayed
        'telling the user to check the new settings for the fluid.  This was coded up
        'because if the user adds a oil with a fabricated name (i.e. based on their
        'own data not generated from the Fluid Property form), then it causes problems
        'in the transient solver.  Water and other fluids get special treatment because
        'they are used so commonly.

        'Returns
        '1 if the Base Scenario fluid was updated
        '2 if the scenario will continue to use the fluids defined at the scenario level
        '0 if user pressed cancel
        '-1 if program was in error

        Const BaseScenarioUpdate As Integer = 1
        Const ScenarioUpdate As Integer = 2
        Const ErrorReturn As Integer = -1
        Const UserCancel As Integer = 0

        Dim UniqueNames() As String, NumberOfUniqueNames As Integer
        Dim CustomIndex As Integer, CustomIndexArray() As Integer
        Dim ActiveVaporPressureConstants As Boolean, SolidsFound As Boolean
        Dim UpperBound As Integer, Counter As Integer
        Dim Tempr As Single, FluidsAreSame As String, CustomFluidData As String
        Dim VaporConstSum As Single, SingleSnapShot As Single
        Dim i As Integer, j As Integer
        Dim ErrString As String
        Dim ProjFluid As Fluid, Msg As String
        Dim FormMessageVisibleFlag As Boolean, CursorHolder As Cursor
        Dim OptChosen As Integer

        If EXE_Mode Then On Error Resume Next

        ' And binds tighter than Or, so this reads (BatchMode And Not BatchFlagConvertFiles) Or
        ' ImprovedPLUS Or ViewerVersion. A batch run that converts files still gets the fluid
        ' check.
        If BatchMode And Not (BatchFlagConvertFiles) Or DemoType = ProductTypeEnum.ImprovedPLUS Or ViewerVersion Then
            ' When the check is skipped the function returns 0, the same value it uses for a user
            ' cancel.
            CheckProjectFluids = 0
        Else

            Msg = ""

            With SystemData

                ' Indexed 1 to NumberOfProjectFluids to match ProjectFluid(i). Entry 0 is unused.
                ReDim CustomIndexArray(.NumberOfProjectFluids)

                'Check the fluids in the project
                For i = 1 To .NumberOfProjectFluids
                    ProjFluid = .ProjectFluid(i)
                    ActiveVaporPressureConstants = False
                    SolidsFound = False
                    CustomIndexArray(i) = 0
                    If ProjFluid.FluidType = FluidTypeEnum.Liquid Then

                        'Check if the project fluid contains any solids?
                        If ProjFluid.NumSolidsAdded > 0 Then
                            SolidsFound = True
                        Else

                            'Check if the project fluid name has already been added to the unique names array.
                            If SolidsFound Then
                            Else
                                ' ActiveVaporPressureConstants is used here to mean the name is
                                ' already in UniqueNames. That skips the library comparison, so
                                ' each name is compared once.
                                For j = 1 To NumberOfUniqueNames
                                    If UniqueNames(j) = ProjFluid.FluidName Then
                                        ActiveVaporPressureConstants = True
                                        Exit For
                                    End If
                                Next j
                            End If

                        End If

                        'If the project fluid is not already found in the list of unique fluids, then add
                        'the fluid to the list.
                        If Not ActiveVaporPressureConstants Then

                            ' UniqueNames is 1-based and grows by one slot per new name. Slot 0 is
                            ' never used.
                            NumberOfUniqueNames += 1
                            ReDim Preserve UniqueNames(NumberOfUniqueNames)
                            UniqueNames(NumberOfUniqueNames) = ProjFluid.FluidName

                            'Check if project fluid file (i.e. water.tpf) matches with the project.
                            'The file may have been updated (new properties or units).
                            'Or the project fluid does not have a match within the file.
                            ErrString = ProjFluid.FluidNameAlias '1/28/06
                            ' The project alias is swapped for the library alias only while
                            ' BuildData runs, so a differing alias alone never counts as a
                            ' property difference. It is restored before anything else reads it.
                            CustomIndex = GetCustomFluidIndex(ProjFluid.FluidName)
                            If CustomIndex > 0 Then
                                CustomFluidObj(CustomIndex).SetUpCustomData(UpperBound, True)
                                ' Both strings pass through ToUpperRENVEVIA the same way, so they
                                ' are compared on equal terms.
                                CustomFluidData = ToUpperRENVEVIA(CustomFluidObj(CustomIndex).BuildData(True, True))
                                ProjFluid.FluidNameAlias = CustomFluidObj(CustomIndex).FluidNameAlias '1/28/06
                                FluidsAreSame = ToUpperRENVEVIA(ProjFluid.BuildData(True, True))
                                ProjFluid.FluidNameAlias = ErrString '1/28/06
                                If FluidsAreSame <> CustomFluidData Then

                                    'The fluid properties are different.  Now check if water.tpf has the vapor pressure constants defined.
                                    'If the vapor pressure constants were deleted, then don't show the update message.
                                    'This came up when a user removed the vapor pressure and it was wiping the constants out when the
                                    'fluid was selected in the transient window.
                                    VaporConstSum = 0
                                    SingleSnapShot = 0
                                    For Counter = 0 To ProjFluid.NumVaporPressureCurveFitConstants - 1
                                        VaporConstSum += ProjFluid.VaporPressureConstant(Counter)
                                    Next Counter
                                    For Counter = 0 To CustomFluidObj(CustomIndex).NumVaporPressureCurveFitConstants - 1
                                        SingleSnapShot += CustomFluidObj(CustomIndex).VaporPressureConstant(Counter)
                                    Next Counter

                                    If VaporConstSum = 0 AndAlso SingleSnapShot <> 0 Then  'the project fluid does not have constants, but water.tpf does.

                                        ' Silent update: the library data replaces the project
                                        ' fluid without asking, the alias is kept, the archive is
                                        ' cleared and the model is marked unsaved with its output
                                        ' to be erased. The fluid is not added to Msg, so it never
                                        ' reaches the dialog.
                                        ErrString = ProjFluid.FluidNameAlias
                                        ProjFluid.CopyMeFromFluidData(CustomFluidObj(CustomIndex), True, True, False)
                                        ProjFluid.FluidNameAlias = ErrString

                                        ScenarioMgr.ClearCurrentArchive(True)
                                        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
                                        ModelLoadError = ModelLoadErrorEnum.FluidsHaveBeenUpdated

                                    Else

                                        'Add the fluid data to the message used to notify the user.
                                        If Msg.Length > 0 Then Msg = Msg & vbNewLine
                                        Msg = Msg & ProjFluid.FluidName
                                        If ProjFluid.NumSolidsAdded > 0 Then Msg = Msg & " - with solids"
                                        ' A non-zero entry marks this fluid for the library copy
                                        ' if the update option is chosen. 0 leaves it untouched.
                                        CustomIndexArray(i) = CustomIndex

                                    End If

                                End If
                            End If
                        End If
                    End If
                    ProjFluid = Nothing
                Next i

                ' When no fluid was listed, no return value is assigned, so the result is 0. This
                ' holds even if a fluid was updated silently above.
                If Not String.IsNullOrEmpty(Msg) Then

                    If ScenarioMgr.CurrentNumber = 1 Then
                        Msg = "The following fluid(s) used in the Base Scenario have " & _
                              "different property data than what is currently in the library:" & vbNewLine & vbNewLine & Msg
                    Else
                        Msg = "The following fluid(s) used in the scenario have " & _
                              "different property data than what is currently in the library:" & vbNewLine & vbNewLine & Msg
                        Msg = Msg & vbNewLine & vbNewLine & _
                                  "NOTE: Fluid updates should be done in the Base Scenario (or the scenario where the fluid is first used)."
                    End If

                    ' The current cursor and the global message form are set aside so the dialog
                    ' is usable. Both are restored after the choice, whatever the outcome.
                    CursorHolder = Cursor.Current
                    Cursor.Current = Cursors.Default
                    If FormGlobalMesssage.Visible Then
                        FormGlobalMesssage.Visible = False
                        FormMessageVisibleFlag = True
                    End If

                    'Ask the user which fluids to use.
                    Dim GenRadioForm As New General_RadioButtons_Form
                    ' The earlier decision to take the Base Scenario fluids is applied without
                    ' showing the form. FluidsInBaseHaveBeenUpdated makes later prompts preselect
                    ' option 2.
                    If ModelLoadError = ModelLoadErrorEnum.FluidUpdateInBaseScenario Then
                        'Do not prompt the user for which fluids to use.  It has already been determined that the
                        'user want to use whatever fluids in in the base scenario.
                        GenRadioForm.DialogResult = System.Windows.Forms.DialogResult.OK
                        OptChosen = 1
                        FluidsInBaseHaveBeenUpdated = True
                    ElseIf BatchFlagConvertFiles Then
                        GenRadioForm.DialogResult = System.Windows.Forms.DialogResult.OK
                        OptChosen = 0
                    Else
                        With GenRadioForm
                            .Text = "Update Fluids"
                            .LBL_GeneralOptions.Text = Msg
                            If ScenarioMgr.CurrentNumber = 1 Then
                                .NumOptions = 3
                                .OPT_GeneralOptions_Option1.Text = "Update fluid(s) from library"
                                .OPT_GeneralOptions_Option2.Text = "Keep using the fluids defined in this scenario"
                                .OPT_GeneralOptions_Option3.Text = "Cancel loading the scenario"
                            Else
                                .NumOptions = 4
                                .OPT_GeneralOptions_Option1.Text = "Change to Base Scenario and update fluid(s) from library"
                                .OPT_GeneralOptions_Option2.Text = "Update THIS scenario with fluid(s) from library"
                                .OPT_GeneralOptions_Option3.Text = "Keep using the fluids defined in this scenario"
                                .OPT_GeneralOptions_Option4.Text = "Cancel loading the scenario"
                            End If
                            If FluidsInBaseHaveBeenUpdated Then
                                .OPT_GeneralOptions_Option2.Checked = True
                            Else
                                .OPT_GeneralOptions_Option1.Checked = True
                            End If
                            .ShowHelp = True
                            .HelpContextID = 243
                            .ShowRemember = False
                            .ShowDialog()
                            OptChosen = .OptChosen
                            If ScenarioMgr.CurrentNumber = 1 Then
                                'Option 1 is "Change to the Base Scenario and update FROM the library".
                                'Option 2 is "NO change to the Base Scenario and update FROM the library" which isn't a choice here.
                                If .OptChosen > 0 Then OptChosen += 1
                            End If
                        End With
                    End If 'Model ModelLoadError is set to user doesn't want to use fluids in base.

                    ' Any dialog result other than OK gives -1, whichever option was set.
                    If GenRadioForm.DialogResult <> DialogResult.OK Then
                        CheckProjectFluids = ErrorReturn
                    Else

                        'User pressed 'OK'
                        If ScenarioMgr.CurrentNumber = 1 And OptChosen = 0 Then OptChosen = 1

                        ' Mapping of choice to result: 0 gives 2 (ScenarioUpdate), 1 gives 1
                        ' (BaseScenarioUpdate), 2 gives 0 (UserCancel), and anything else gives
                        ' -1.
                        Select Case OptChosen

                            Case 0 'Keep using the fluids defined in this scenario
                                CheckProjectFluids = ScenarioUpdate

                            Case 1 'Update fluid(s) from library

                                'Update the project fluids
                                CheckProjectFluids = BaseScenarioUpdate
                                For i = 1 To .NumberOfProjectFluids
                                    If CustomIndexArray(i) > 0 Then
                                        ProjFluid = .ProjectFluid(i)
                                        ErrString = ProjFluid.FluidNameAlias '2/27/06
                                        ProjFluid.CopyMeFromFluidData(CustomFluidObj(CustomIndexArray(i)), True, True, False)
                                        ProjFluid.FluidNameAlias = ErrString '2/27/06

                                        ' Only the first project fluid drives the system-level
                                        ' density, viscosity, vapor pressure and bulk modulus.
                                        If i = 1 Then

                                            ' For type 0 the system temperature is converted into
                                            ' the fluid's temperature units. For types 1 and 2 the
                                            ' system value is used as it stands. Any other type
                                            ' leaves Tempr as it was.
                                            Select Case ProjFluid.IndependentVariableType
                                                Case 0
                                                    'at temps
                                                    Tempr = ConvertTemperature(SystemData.Temperature, _
                                                            SystemData.TemperatureUnits, ProjFluid.TemperatureUnits)
                                                Case 1
                                                    'at pressures--assume same temp input in SystemData.
                                                    Tempr = SystemData.Temperature
                                                Case 2
                                                    'at average molecular weight--assume same temp input in SystemData.
                                                    Tempr = SystemData.Temperature
                                            End Select

                                            'Update density, viscosity, vapor pressure, and bulk modulus units and values
                                            .Density = ProjFluid.GetDensityValue(Tempr, True) * Convert_To_lbm_ft3(ProjFluid.DensityUnits) _
                                                * Convert_From_lbm_ft3(SystemData.DensityUnits)
                                            .Viscosity = ProjFluid.GetViscosityValue(Tempr, True) * Convert_To_lbm_p_sec_ft(ProjFluid.ViscosityUnits) _
                                                * Convert_From_lbm_p_sec_ft(SystemData.ViscosityUnits)

                                            ' Vapor pressure is converted only when both the
                                            ' system and the fluid have units. Otherwise it is
                                            ' zeroed and the units are set to "None".
                                            If UnitsExist(.VaporPressureUnits) And UnitsExist(ProjFluid.VaporPressureUnits) Then
                                                .VaporPressure = ConvertPressure(ProjFluid.GetVaporPressureValue( _
                                                                        Tempr), ProjFluid.VaporPressureUnits, .VaporPressureUnits, -1)
                                            Else
                                                .VaporPressure = 0
                                                .VaporPressureUnits = "None"
                                            End If

                                            ' When the system has no bulk modulus units, the
                                            ' fluid's value and units are taken over directly. The
                                            ' exception is a fluid with solids that lack a bulk
                                            ' modulus: then the system value stays as it was, the
                                            ' user is warned, and the project fluids checklist
                                            ' mark is cleared.
                                            If UnitsExist(.BulkModulusUnits) Then
                                                .BulkModulus = ConvertPressure(ProjFluid.GetBulkModulusValue(Tempr, True), _
                                                                    ProjFluid.BulkModulusUnits, .BulkModulusUnits, -1)
                                            Else
                                                If .ProjectFluid(i).NumSolidsAdded > 0 Then
                                                    If UnitsExist(.ProjectFluid(i).FluidSolid.BulkModulusUnits) = False _
                                                    Or .ProjectFluid(i).FluidSolid.NumBulkModulusCurveFitConstants = 0 Then
                                                        ErrString = "The fluid " & .ProjectFluid(i).FluidName & _
                                                                    " contains solids that do not have a bulk modulus defined. "
                                                        ErrString = ErrString & "Please open the Fluid Properties and set the bulk modulus for the solids."
                                                        ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, _
                                                                    HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)
                                                        FORMMDI(FormsPresentEnum.frmProjectFluids) = False
                                                    Else
                                                        .BulkModulus = ProjFluid.GetBulkModulusValue(Tempr, True)
                                                        .BulkModulusUnits = ProjFluid.BulkModulusUnits
                                                    End If
                                                Else
                                                    .BulkModulus = ProjFluid.GetBulkModulusValue(Tempr, True)
                                                    .BulkModulusUnits = ProjFluid.BulkModulusUnits
                                                End If
                                            End If

                                            'check if temperature is within the minimum and maximum range
                                            If Tempr < ProjFluid.MinTemp Or Tempr > ProjFluid.MaxTemp Then
                                                Msg = "The system temperature of " & ToSTR(SystemData.Temperature) & " " & SystemData.TemperatureUnits & _
                                                          " is out of the fluid range. Please update the fluid in Fluid Properties."
                                                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, _
                                                            HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)
                                            End If

                                        End If
                                        ' Tempr is recomputed for each updated fluid in its own
                                        ' units. For the first fluid this happens after the system
                                        ' values above have used it.
                                        Tempr = ConvertTemperature(SystemData.Temperature, _
                                         SystemData.TemperatureUnits, ProjFluid.TemperatureUnits)
                                        'Don't alter the phase amounts.  We want to assign 0% solids.
                                        ProjFluid.SetSolidFractions(0, Tempr)
                                        ProjFluid = Nothing
                                    End If
                                Next i

                                'If we have a single fluid project with a water fluid property object or
                                ' a refrigerant fluid property object update the name in that object and
                                ' the associated temperature pressure data.  This will correct data in the TPF
                                ' object in systems that are under pre 9 system data
                                If .VariableProperties = VariablePropertiesEnum.Single_Fluid And .ProjectFluid(1).FluidType = FluidTypeEnum.Liquid Then
                                    For j = 1 To MaxPipeIndex
                                        Select Case PipeObj(j).FluidName
                                            Case "Water at 1 atm"
                                                PipeObj(j).FluidName = "Water (liquid)"
                                            Case "Methylene Chloride (new liquid)"
                                                PipeObj(j).FluidName = "Methylene Chloride (liquid)"
                                            Case "Refrigerant 22 @ 1atm (vapor)"
                                                PipeObj(j).FluidName = "Refrigerant 22 @ 1 atm (vapor)"
                                        End Select
                                        ' i is reused here because the fluid loop above has
                                        ' finished. A result of 0 leaves the pipe's values
                                        ' unchanged.
                                        i = FindProjectFluidIndex(SystemData, PipeObj(j).FluidName, 1, j, Nothing)
                                        If i > 0 Then 'should find a match
                                            ProjFluid = .ProjectFluid(i)
                                            Tempr = ConvertTemperature(PipeObj(j).FluidTemperature, _
                                                                  PipeObj(j).FluidTemperatureUnits, ProjFluid.TemperatureUnits)
                                            PipeObj(j).FluidDensity = ProjFluid.GetDensityValue(Tempr, True) _
                                                * Convert_To_lbm_ft3(ProjFluid.DensityUnits) _
                                                * Convert_From_lbm_ft3(PipeObj(j).FluidDensityUnits)
                                            PipeObj(j).FluidViscosity = ProjFluid.GetViscosityValue(Tempr, True) _
                                                * Convert_To_lbm_p_sec_ft(ProjFluid.ViscosityUnits) _
                                                * Convert_From_lbm_p_sec_ft(PipeObj(j).FluidViscosityUnits)
                                            If UnitsExist(PipeObj(j).FluidVaporPressureUnits) And UnitsExist(ProjFluid.VaporPressureUnits) Then
                                                PipeObj(j).FluidVaporPressure = ConvertPressure(ProjFluid.GetVaporPressureValue( _
                                                                                Tempr), ProjFluid.VaporPressureUnits, PipeObj(j).FluidVaporPressureUnits, -1)
                                            Else
                                                PipeObj(j).FluidVaporPressure = 0
                                                PipeObj(j).FluidVaporPressureUnits = "None"
                                            End If
                                            ProjFluid = Nothing
                                        End If
                                    Next j
                                End If

                                ' Same bookkeeping as the silent update: stored results are
                                ' cleared, and the model must be saved again with its output
                                ' erased.
                                ScenarioMgr.ClearCurrentArchive(True)
                                ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
                                ModelLoadError = ModelLoadErrorEnum.FluidsHaveBeenUpdated

                                'Force the system, pipe and transient control check marks to be erased.
                                'These three have possible problems related to the use of new fluids.
                                'PFA and Excel export are global settings (project wide) and should apply
                                'to all fluids, so don't erase the check marks for these two items.
                                FORMMDI(FormsPresentEnum.frmSystemData) = False
                                ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)
                                FORMMDI(FormsPresentEnum.frmTransientControl) = False
                                'Force the transient control checklist not to do a warning message. FALSE parameter value. '12/4/08 added parameter.
                                ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, False)

                            Case 2 'Cancel the loading of the scenario.

                                CheckProjectFluids = UserCancel

                            Case Else
                                CheckProjectFluids = ErrorReturn

                        End Select

                    End If
                    GenRadioForm.Dispose()

                    If FormMessageVisibleFlag Then
                        FormGlobalMesssage.Visible = True
                        FormGlobalMesssage.Refresh()
                        FormMessageVisibleFlag = False
                    End If
                    Cursor.Current = CursorHolder

                End If

            End With

        End If

    End Function

    Friend Sub WriteScenarioExcelExportApply(ByRef StreamWriter As IO.StreamWriter, ByRef ScenarioNum As Integer)

        'DESCRIPTION
        'This routine writes the Excel export apply data to the model file

        Dim HeaderName As String
        Dim Key As String

        If EXE_Mode Then On Error Resume Next

        If NumExcelExportApplyLines = 0 Then Exit Sub

        If ScenarioNum = 1 Then
            HeaderName = "[EXCEL EXPORT APPLY]"
        Else
            HeaderName = "[EXCEL EXPORT APPLY -- SCENARIO #" & ToSTR(ScenarioNum) & _
                         " -- " & Name & "]"
        End If

        StreamWriter.WriteLine()
        StreamWriter.WriteLine(HeaderName)
        For Each Key In mvarExcelExportApplyData.Keys
            StreamWriter.WriteLine(Key & " = " & mvarExcelExportApplyData.Item(Key))
        Next Key

    End Sub

    Friend Sub ReadScenarioExcelExportApply(ByRef FileNum As Integer, _
                                            ByRef ScenarioNum As Integer, _
                                            ByRef ErrLocation As String)

        'DESCRIPTION
        'This routine reads the Excel export apply info from the model file (if it exists)

        Dim HeaderName As String
        Dim LineCount As Integer

        If EXE_Mode Then On Error Resume Next

        ErrLocation = "Scenario Excel Export Apply Information"
        LineCount = 0
        If ScenarioNum = 1 Then
            'Look for Excel Export Apply head for base scenario.
            HeaderName = "[EXCEL EXPORT APPLY]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            If LineCount = 0 Then 'open head for the scenario
                HeaderName = "[EXCEL EXPORT APPLY -- SCENARIO #" & ToSTR(ScenarioNum) & _
                    " -- " & Name & "]"
                NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
            End If
        Else
            'Look for Excel Export Apply heading for the scenario.
            HeaderName = "[EXCEL EXPORT APPLY -- SCENARIO #" & ToSTR(ScenarioNum) & _
                " -- " & Name & "]"
            NEWLoadHeadingData(FileNum, HeaderName, LineCount, False, False, True)
        End If
        ' As with the other sections, a missing header leaves mvarExcelExportApplyData as it was.
        If LineCount > 0 Then ReturnLinesStoredAsDictionary(mvarExcelExportApplyData)

        ErrLocation = ""

    End Sub

End Class
