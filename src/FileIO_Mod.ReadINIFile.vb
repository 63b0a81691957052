' Reads the program's .INI file into global settings objects and rewrites one of its sections.
' Each section reader opens the file by name with FreeFile and FileOpen, finds a bracketed heading
' with LoadHeadingData, then calls GetInputLine with only a key name, whose FlagValue is 0 for a
' missing key and positive when a value was read. Read_INI_File and
' ReadApplicationInitializationFile call the section readers in a fixed order, and several readers
' fall back to defaults or write a fresh section when theirs is missing. Option Compare Text makes
' every = and <> string comparison here ignore case, so [annotation defaults] still matches its
' heading.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports DevExpress.Utils

Imports CodeBase.ModelFileRead_Mod
Imports CodeBase.CodeBase_Constants
Imports CodeBase.FileIO_Mod
Imports CodeBase.Workspace_Layers_Module


Partial Module FileIO_Mod
#Region "Parse Input Strings - Read Individual Sections"
	''' <summary>
	''' Copies each parameter-preference key into ComponentData.ParameterData in the order shown.
	''' When AllRequired is nonzero, a missing key stops the read, and the fields read before it
	''' keep their new values. Otherwise a missing key leaves its field unchanged. Numbers go
	''' through CInteger, CSingle and CBoolean, and the Last* names and DefaultMaterial are stored
	''' trimmed.
	''' </summary>
	Public Sub ParamPrefRead(ByRef AllRequired As Integer, ByRef ErrLocation As String)

		'Reads the parameter preferences data

		Dim FlagValue As Integer = 0
		' ErrLocation is cleared at the start, so text left from an earlier section is not read as
		' an error raised here.
		ErrLocation = ""
		Dim InputString As String = Nothing

		With ComponentData.ParameterData

			GetInputLine("HGL/Pressure", FlagValue, InputString, ErrLocation)
			' With Option Strict Off, FlagValue = 0 becomes -1 or 0 and is ANDed bitwise with
			' AllRequired. For AllRequired = 1, a missing key gives -1 And 1 = 1, which exits; a
			' found key gives 0 And 1 = 0, which continues.
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .PressureType = CInteger(InputString, False)

			GetInputLine("Flow Rate", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .FlowType = CInteger(InputString, False)

			GetInputLine("Power/Efficiency", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .PowerEffType = CInteger(InputString, False)

			GetInputLine("Loss Model", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .LossType = CInteger(InputString, False)

			GetInputLine("Elevation Specified", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .ElevationSpecified = CInteger(InputString, False)

			GetInputLine("Default Elevation", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then
				' ErrLocation is preset to the key name before the split. The sub returns whenever
				' ErrLocation is still non-empty afterwards, so a bad value or unit ends the rest
				' of the read.
				ErrLocation = "Default Elevation"
				SplitValueAndUnits(InputString, .DefaultElevation, .DefaultElevationUnits, ErrLocation)
				If Len(ErrLocation) > 0 Then Exit Sub
			End If

			GetInputLine("TankUseElev", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .TankDefaultUseElevation = CBoolean(InputString)

			GetInputLine("Always Control", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .ControlValveDefaultAlwaysControl = CBoolean(InputString)

			GetInputLine("PipeDesign", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .DesignFactorPipe = CSingle(InputString, True, False)

			GetInputLine("PipeDesignLosses", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .DesignFactorPipeLosses = CSingle(InputString, True, False)

			GetInputLine("PipeDesignHeatTransfer", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .DesignFactorHeatTransfer = CSingle(InputString, True, False)

			GetInputLine("JctDesign", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .DesignFactorJct = CSingle(InputString, True, False)

			GetInputLine("PumpDesign", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .DesignFactorPump = CSingle(InputString, True, False)

			GetInputLine("UseLastPipe", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .UseLastPipeAsDefault = CInteger(InputString, False)

			GetInputLine("LastMaterial", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .LastMaterial = InputString.Trim()

			GetInputLine("LastSize", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .LastSize = InputString.Trim()

			GetInputLine("LastType", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .LastType = InputString.Trim()

			GetInputLine("DefaultMaterial", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .DefaultMaterial = InputString.Trim()

			GetInputLine("MaxDataPointsInTablesThisModel", FlagValue, InputString, ErrLocation)
			If FlagValue = 0 And AllRequired Then Exit Sub
			If FlagValue > 0 Then .MaxDataPointsInTablesThisModel = CInteger(InputString, False)

		End With

        ' Not works bitwise on the Integer here. AllRequired = 0 gives -1 and clears ErrLocation,
        ' -1 gives 0 and keeps it, and 1 gives -2, which also clears it.
        If Not AllRequired Then ErrLocation = ""

    End Sub

	''' <summary>
	''' Reads one favourites string per add-loss category and passes each string found to that
	''' category's ParseFavoriteString. The key for each category is its display text from
	''' GetAddLossCatText. The AllRequired test and the ErrLocation clearing work as in
	''' ParamPrefRead.
	''' </summary>
	Public Sub FittingAndLossesFavoriteRead(ByRef AllRequired As Integer, ByRef ErrLocation As String)

        'Reads favories reference strings

        'NOTE the original implementation erroneously assumed that all add loss types started at 1
        'and went through 4.  Actually, the first category starts at 0 (First FittingLossItem.addlossCat ID)
        '   It was just that the original implementation looked specifically for elbow, exits... 
		'the add loss categories added combined configuration as a seperate category in v1.1.1089 in such a way 
		'       that it messed up the initial assumption of interating through categories
		'       only the Enum numbers for the original fittings were preserved - the addition of combined config added a category
		'This is corrected in by starting with the first category and iterating through
		'       adding loss favorites in order of the enum values 


        Dim inpType As Integer = 0
		ErrLocation = ""
		Dim InputString As String = Nothing
		Dim FittingName As String = ""

		' nadlossCats is the count marker, so the - 1 keeps it out of the loop while every
		' category before it is visited.
		For FittingName_enum As FittingLossItem.addlossCatEnum = FittingLossItem.addlossCatEnum.addlossCatElbow To FittingLossItem.addlossCatEnum.nadlossCats - 1

            FittingName = ComponentData.AddLossMgr.GetAddLossCatText(FittingName_enum)

			' Because the key is the category's text, changing that text changes which INI line is
			' matched.
			GetInputLine(FittingName, inpType, InputString, ErrLocation)
			If inpType = 0 And AllRequired Then Exit Sub
			If inpType > 0 Then ComponentData.AddLossMgr(FittingName_enum).ParseFavoriteString(InputString)

		Next

		If Not AllRequired Then ErrLocation = ""

    End Sub


#End Region


    'ROUTINES TO READ AND WRITE THE PROGRAM INITIALIZATION (.INI) FILE
#Region "Initialization (.INI) File Routines"
	''' <summary>
	''' Connects the library databases from the [DATABASE CONNECTIONS] section when that heading is
	''' found. Otherwise it falls back to the static databases and the pipe-material connection.
	''' Custom fluids and solids are read in both cases, after the file is closed.
	''' </summary>
	Public Sub Read_INI_Database()

		'Reads the library (database) connections section of the .INI file

		Dim Disp_String As String = "Opening " & GlobalDeclarations.INI_FileName
		Dim AllRequired As Integer
		Dim FlagValue As Integer
		Dim INIFile_Handle As Integer = FreeFile()
		FileOpen(INIFile_Handle, GlobalDeclarations.INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

		Disp_String = "Reading Library Connections"
		Dim ConnectErr As Integer
		LoadHeadingData(INIFile_Handle, "[DATABASE CONNECTIONS]", FlagValue, False, False)
		If FlagValue > 0 Then
			AllRequired = 0
			' Disp_String is reused as DBConnectRead's error location, and any text left in it
			' afterwards is shown as an error.
			DBConnectRead(AllRequired, Disp_String)
			If Not String.IsNullOrEmpty(Disp_String) Then Dialog_Mod.DispErrMsg(Disp_String, GlobalDeclarations.appNumbers.appNumberCurrent, 0, "")
		Else
			DBCustom_Mod.SetStaticDatabases()
			SetPipeMaterialDBConnect(ConnectErr)
		End If

		FileClose(INIFile_Handle)
		DBCustom_Mod.ReadCustomFluids()
		DBCustom_Mod.ReadSolids()

	End Sub

	''' <summary>
	''' Runs the preference section readers in a fixed order, passing SourceType to those that take
	''' it. The auto-vary controls are read only when EnableHPTFeatures is set. FileOpen throws if
	''' the file cannot be opened for input, so that failure happens before any section reader runs.
	''' </summary>
	Public Sub Read_INI_File(ByVal SourceType As Integer)

		'Reads the preference sections of the .INI file

		Dim INIFile_Handle As Integer = FreeFile()
		FileOpen(INIFile_Handle, GlobalDeclarations.INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
		FileClose(INIFile_Handle)

		Read_INI_UnitPref(SourceType)
		Read_INI_MDPref(SourceType)
		Read_INI_ToolboxPref(SourceType)
		Read_INI_ParameterPref(SourceType)
		Read_INI_WorkspacePref(SourceType)
		Read_INI_GraphPrefences(SourceType)
		Read_INI_PrintPageConfig()
		If GlobalDeclarations.EnableHPTFeatures Then Read_INI_AutoVaryControls()

		' Once ParameterData.Highlight has been read, it is compared with the highlight toolbar
		' button's checked state, and the MDI form's highlight handler is called when the two
		' disagree.
		If Not GlobalDeclarations.FORMMenus.tb_Options_Highlight.Checked = ComponentData.ParameterData.Highlight Then
			GlobalDeclarations.FORMMDI.MNU_OptionsHighlight(False)
			GlobalDeclarations.FORMMDI.MNU_OptionsHighlight(False)
		End If

		FileClose(INIFile_Handle)

	End Sub

	''' <summary>
	''' Loads the standard four-quadrant pump data, then runs the application-wide section readers
	''' in a fixed order. Read_INI_GeneralPref and Read_INI_GuideSettings receive 0. As in
	''' Read_INI_File, the opening FileOpen fails early if the file cannot be read.
	''' </summary>
	Friend Sub ReadApplicationInitializationFile()

		'Reads the application-wide sections of the .INI file

		Pump_Mod.LoadStandardFourQuadDataIntoArrays()

		Dim INIFile_Handle As Integer = FreeFile()
		FileOpen(INIFile_Handle, GlobalDeclarations.INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
		FileClose(INIFile_Handle)

		Read_INI_LastFiles()
		Read_INI_RecentFluids()
		Read_INI_Primary()
		Read_INI_AddLoss()
		Read_INI_Language()
		Read_INI_GeneralPref(0)
		Read_INI_PrintPageConfig()
		Read_INI_GuideSettings(0)
		Read_INI_VisualStyle()
		Read_INI_GlobalLayerPrefs()

		FileClose(INIFile_Handle)

	End Sub

	Public Sub Read_INI_HighlightPref_DEAD()

	End Sub

	''' <summary>
	''' Scans for the [Annotation Defaults] heading and returns the trimmed text after the AnnotDef
	''' key on the very next line. The result is an empty string when the heading is missing or is
	''' the last line.
	''' </summary>
	Friend Function Read_INI_AnnotDefault() As String

		'---------------------------------------------------------------------
		'Purpose: Reads the annotation default from the .INI file.
		'Returns: annotation text
		'---------------------------------------------------------------------
		Dim LineText As String	 'Input text line

		Dim INIFile_Handle As Integer = FreeFile()
		FileOpen(INIFile_Handle, GlobalDeclarations.INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
		'Find Defaults
		LineText = ""
		' Lines are compared untrimmed, so the heading is only matched when it starts in the first
		' column.
		Do Until LineText = "[Annotation Defaults]" Or EOF(INIFile_Handle)
			LineText = LineInput(INIFile_Handle)
		Loop

		If EOF(INIFile_Handle) Then
			Read_INI_AnnotDefault = ""
		Else
			'Read and format the first line
			LineText = LineInput(INIFile_Handle)
			LineText = LineText.Trim()
			' If the line after the heading is 8 characters or shorter, or does not start with
			' AnnotDef, control falls through and the function returns Nothing.
			If Len(LineText) > 8 AndAlso LineText.Substring(0, 8) = "AnnotDef" Then
				' Len > 8 guarantees at least nine characters, so Substring(9) stays in range and
				' skips the eight key letters plus one separator. For example, "AnnotDef=Blue
				' text" yields "Blue text"; a nine-character line yields an empty string.
				LineText = LineText.Substring(9)
				Read_INI_AnnotDefault = LineText.Trim()
				FileClose(INIFile_Handle)
				Exit Function
			End If
		End If

		FileClose(INIFile_Handle)

	End Function

	''' <summary>
	''' Loads the [INI Controls] section into ComponentData. When the heading is found, defaults are
	''' loaded first and then overridden by INIControlsRead. When it is not found, defaults are
	''' loaded, and an error message is shown unless the file was read to its end. ColorKey is set
	''' to 32 before either path runs.
	''' </summary>
	Public Sub Read_INI_INIControls()

		'Reads the initialization preference section for INI Controls

		Dim FlagValue As Integer
		Dim ErrLocation As String = Nothing
		Dim InputString As String

		Dim Disp_String As String = "Opening " & GlobalDeclarations.INI_FileName
		Dim INIFile_Handle As Integer = FreeFile()
		FileOpen(INIFile_Handle, GlobalDeclarations.INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

		ComponentData.WorkspacePref.ColorKey = 32

		LoadHeadingData(INIFile_Handle, "[INI Controls]", FlagValue, False, False)
		' A missing heading reaches SetParamsToDefault on both paths: through the GoTo at end of
		' file, and by falling past End If otherwise. The EOF test after the label then decides
		' whether the message is shown.
		If FlagValue = 0 Then
			If EOF(INIFile_Handle) Then GoTo SetParamsToDefault
		Else
			FlagValue = 0
			ComponentData.LoadINIControlDefaults()
			INIControlsRead(FlagValue, Disp_String)
			FileClose(INIFile_Handle)
			Exit Sub
		End If

SetParamsToDefault:

		ComponentData.LoadINIControlDefaults()

		If Not EOF(INIFile_Handle) Then
            Dim msg As String = "Error reading " & GlobalDeclarations.INI_FileName & " [INI Controls] section."
            msg &= GlobalDeclarations.AppName & " default parameters were used."
            If Not String.IsNullOrEmpty(Disp_String) Then msg &= vbNewLine & Disp_String
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, Nothing)
        End If

		FileClose(INIFile_Handle)

	End Sub

	Public Sub Read_INI_Language()

		'---------------------------------------------------------------------------------------------------
		'Purpose: 	Reads the language information from the [Language Preferences] section of the INI File.
		'Called By: ReadApplicationInitializationFile
		'Uses: GetInputLine  LoadHeadingData  FileClose FileOpen  Write_INI_Language
		'Modifies: LanguageObj
		'---------------------------------------------------------------------------------------------------

        Dim Disp_String As String = "Opening " & GlobalDeclarations.INI_FileName
        Dim FlagValue As Integer
        Dim AllRequired As Integer
        Dim ErrLocation As String
        Dim InputString As String
        Dim ErrMsg As String
		Dim INIFile_Handle As Integer = FreeFile()
		FileOpen(INIFile_Handle, GlobalDeclarations.INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
		' LanguageObj is cleared first, and every path below assigns a new Language, using English
		' whenever a key or the heading is missing or unreadable.
		GlobalDeclarations.LanguageObj = Nothing

		'Read the [Language Preferences] section

		LoadHeadingData(INIFile_Handle, "[Language Preferences]", FlagValue, False, False)
		If FlagValue = 0 Then
            Disp_String = "Can't find [Language Preferences] heading"
			GoTo SetLanguageToDefault
		End If

		FlagValue = 0
		' With AllRequired at 0, the missing-key jump on the next test never fires. A missing
		' Output Language key is handled by the outer Else instead.
		AllRequired = 0

        GetInputLine("Output Language", FlagValue, InputString, Disp_String)

        If FlagValue = 0 And AllRequired Then GoTo SetLanguageToDefault
        If FlagValue > 0 Then
            ' Only the UserSpecified code needs a second key, User Language File, which names the
            ' file to load. Any other code is passed straight to Language.
            If CInteger(InputString, False) = GlobalDeclarations.languageNames.UserSpecified Then
                GetInputLine("User Language File", FlagValue, InputString, Disp_String)
                If FlagValue = 0 Then GoTo SetLanguageToDefault
                If FlagValue > 0 Then
                    GlobalDeclarations.LanguageObj = New Language(GlobalDeclarations.languageNames.UserSpecified, False, InputString)
                Else
                    GlobalDeclarations.LanguageObj = New Language(GlobalDeclarations.languageNames.English, False, "")
                    GlobalDeclarations.LanguageObj.UserFileName = ""
                End If
            Else
                GlobalDeclarations.LanguageObj = New Language(CInteger(InputString, False), False, "")
            End If
        Else
            ' When Output Language is missing or flagged as an error, the input handle is closed,
            ' a fresh language section is written, and English is used.
            FileClose(INIFile_Handle)
            Write_INI_Language()
            GlobalDeclarations.LanguageObj = New Language(GlobalDeclarations.languageNames.English, False, "")
            Exit Sub
        End If


		FileClose(INIFile_Handle)
		Exit Sub

SetLanguageToDefault:

		' If the reader is not at end of file, the section exists but could not be read, so the
		' user is told and English is used.
		If Not EOF(INIFile_Handle) Then
			ErrMsg = "Error reading " & GlobalDeclarations.INI_FileName & " language preferences. "
			ErrMsg = ErrMsg & GlobalDeclarations.AppName & " default language preferences were used."
			If Not String.IsNullOrEmpty(Disp_String) Then ErrMsg = ErrMsg & vbNewLine & Disp_String
            ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, Nothing)
            GlobalDeclarations.LanguageObj = New Language(GlobalDeclarations.languageNames.English, False, "")
            FileClose(INIFile_Handle)
		Else
            'no language pref section in the INI file - this happens on a new installation
            '   create a new INI file language pref section
            GlobalDeclarations.LanguageObj = New Language(GlobalDeclarations.languageNames.English, False, "")
            FileClose(INIFile_Handle)
            Write_INI_Language()
        End If

	End Sub

	''' <summary>
	''' Reads the digit count, the text options and three fonts from [Global Layer Preferences] into
	''' GlobalLayerPrefs. A key that is missing or flagged as an error leaves its value in place,
	''' and a missing heading leaves all of them unchanged.
	''' </summary>
	Public Sub Read_INI_GlobalLayerPrefs()

		Dim Disp_String As String = "Opening " & GlobalDeclarations.INI_FileName
		Dim INIFile_Handle As Integer = FreeFile()
		FileOpen(INIFile_Handle, GlobalDeclarations.INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

		'Read the [Global Layer Preferences] section

		Dim FlagValue As Integer
        LoadHeadingData(INIFile_Handle, "[Global Layer Preferences]", FlagValue, False, False)
        If FlagValue = 0 Then
            Disp_String = "Can't find [Global Layer Preferences] heading"
        Else


            With Workspace_Layers_Module.GlobalLayerPrefs

                Dim InputString As String
                Dim SplitStr() As String

                'Flags: 0=Doesn't exist or value obsolete; 1=OK; anything else error
                GetInputLine("NumDigits", FlagValue, InputString, Disp_String)
                If FlagValue > 0 Then .NumDigits = CInteger(InputString, False)

                ' Keys run from TextOpt0 to TextOpt(Count - 1), the same names the writer
                ' produces. The loop index is cast to textoptEnum to select the option.
                For I As Integer = 0 To .TextOptions.Count - 1
                    GetInputLine("TextOpt" & I, FlagValue, InputString, Disp_String)
                    If FlagValue > 0 Then .TextOptions(CType(I, Workspace_Layers_Module.WorkspaceLayers_GlobalSettings.textoptEnum)) = CBool(InputString)
                Next

                GetInputLine("LabelFont", FlagValue, InputString, Disp_String)
                If FlagValue > 0 Then
                    ' The value has the form Name,Size,Style. For example, Arial,8.25,1 gives an
                    ' 8.25-point Arial font with FontStyle 1, which is Bold.
                    SplitStr = InputString.Split(",")
                    .LabelFont = New Font(SplitStr(0), CSingle(SplitStr(1), True, False), CType(CInt(SplitStr(2)), FontStyle))
                End If

                GetInputLine("TitleFont", FlagValue, InputString, Disp_String)
                If FlagValue > 0 Then
                    SplitStr = InputString.Split(",")
                    .TitleFont = New Font(SplitStr(0), CSingle(SplitStr(1), True, False), CType(CInt(SplitStr(2)), FontStyle))
                End If

                GetInputLine("LegendFont", FlagValue, InputString, Disp_String)
                If FlagValue > 0 Then
                    SplitStr = InputString.Split(",")
                    .LegendFont = New Font(SplitStr(0), CSingle(SplitStr(1), True, False), CType(CInt(SplitStr(2)), FontStyle))
                End If

            End With

        End If

        FileClose(INIFile_Handle)

	End Sub

    ''' <summary>
    ''' Rewrites the INI file through a temporary copy. Lines up to and including the [Global Layer
    ''' Preferences] heading are copied, the section body is regenerated from GlobalLayerSettings,
    ''' the old body is skipped up to the next heading, and the rest of the file is copied. The
    ''' temporary file then replaces the INI file, and a backup is made.
    ''' </summary>
    Public Sub Write_INI_GlobalLayerPrefs()

        'Writes the Global Layer Preferences section of the .INI file

        Dim LineText As String
        Dim TempFileName As String = Nothing
        Dim ErrorToReport As String
        Dim OutStream As IO.StreamWriter = Nothing
        Dim InStream As IO.StreamReader = Nothing


        Try

            TempFileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

            ' Open the input and output ini files
            OutStream = New IO.StreamWriter(TempFileName, False, System.Text.Encoding.Default)
            InStream = New IO.StreamReader(GlobalDeclarations.INI_FileName, System.Text.Encoding.Default)
            ' Find the heading in the .INI file
            LineText = ""
            ' Every copied line, the heading included, is written trimmed, so indentation in this
            ' part of the file is lost.
            Do Until (LineText = "[Global Layer Preferences]" Or InStream.EndOfStream)
                LineText = InStream.ReadLine
                LineText = LineText.Trim()
                OutStream.WriteLine(LineText)
            Loop


            ' If the stream ends without the heading, a blank line and a new heading are appended,
            ' so the section is added at the end of the file.
            If LineText <> "[Global Layer Preferences]" Then
                OutStream.WriteLine()
                OutStream.WriteLine("[Global Layer Preferences]")
            End If

            With Workspace_Layers_Module.GlobalLayerSettings

                ' Each key is written as "Key= value" under the same names
                ' Read_INI_GlobalLayerPrefs looks up. CStr turns the FontStyle into its integer,
                ' which the reader parses back with CInt, so a line such as "LabelFont=
                ' Arial,8.25,1" round-trips.
                OutStream.WriteLine("NumDigits= " & CStr(.NumDigits))
                For I As Integer = 0 To .TextOptions.Count - 1
                    OutStream.WriteLine("TextOpt" & I & "= " & CBooleanWrite(.TextOptions(CType(I, Workspace_Layers_Module.WorkspaceLayers_GlobalSettings.textoptEnum))))
                Next
                OutStream.WriteLine("LabelFont= " & .LabelFont.Name & "," _
                                    & CDecimalWrite(CStr(.LabelFont.Size)) & "," _
                                    & CStr(.LabelFont.Style))
                OutStream.WriteLine("TitleFont= " & .TitleFont.Name & "," _
                                    & CDecimalWrite(CStr(.TitleFont.Size)) & "," _
                                    & CStr(.TitleFont.Style))
                OutStream.WriteLine("LegendFont= " & .LegendFont.Name & "," _
                                    & CDecimalWrite(CStr(.LegendFont.Size)) & "," _
                                    & CStr(.LegendFont.Style))

                OutStream.WriteLine()

            End With

            'Just write the rest of the file out to the updated file
            LineText = ""
            ' Skips the old section body by reading until a line starts with [ or the stream ends.
            ' When the section was just appended, the stream is already at its end and nothing is
            ' skipped.
            Do Until (Not String.IsNullOrEmpty(LineText) AndAlso LineText.Substring(0, 1) = "[") Or InStream.EndOfStream
                LineText = InStream.ReadLine()
            Loop
            ' The skip loop has already consumed the next heading, so it is written here before
            ' the remaining lines are copied.
            If Not String.IsNullOrEmpty(LineText) AndAlso LineText.Substring(0, 1) = "[" Then
                OutStream.WriteLine(LineText)
                LineText = ""
                Do Until InStream.EndOfStream
                    LineText = InStream.ReadLine()
                    LineText = LineText.Trim()
                    OutStream.WriteLine(LineText)
                Loop
            End If

            ' Both streams are closed first, so neither file is held open when FileCopy overwrites
            ' the INI file.
            OutStream.Close()
            InStream.Close()

            FileCopy(TempFileName, GlobalDeclarations.INI_FileName)
            Kill(TempFileName)
            BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)

        Catch
            Dim NewINIStream As IO.StreamWriter
            ' If the INI file was not opened for reading and does not exist, an empty INI file is
            ' created in its place.
            If InStream Is Nothing Then
                If Not CommonFiles.FileExists(GlobalDeclarations.INI_FileName) Then
                    NewINIStream = New IO.StreamWriter(GlobalDeclarations.INI_FileName, False, System.Text.Encoding.Default)
                    NewINIStream.Close()
                End If
            Else
                InStream.Close()
            End If
            ' Inside the Catch, Err holds the caught exception's number and description, which go
            ' into the message.
            ErrorToReport = "Error updating initialization file general preferences. User updates not made. Error #" _
             & ToSTR(Err.Number) & ": " & Err.Description
            ShowMessage(ErrorToReport, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, Nothing)
            If OutStream IsNot Nothing Then OutStream.Close()
            ' The temporary file is deleted only if it was created before the failure.
            If CommonFiles.FileExists(TempFileName) Then Kill(TempFileName)

        End Try

    End Sub

#End Region

End Module
