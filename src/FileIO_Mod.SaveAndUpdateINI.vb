Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Module FileIO_Mod
    Public Sub Read_INI_VisualPref(ByVal SourceType As Integer, ByVal LocalOutputUDT As Graphics.VisualPrefInfo)
        'This subroutine reads in the array
        'Note that it uses the position of the heading and entry in two arrays
        'to define the data type
        'Therefore, the header and entries array must always agree in this
        'via the sheader and sentries text file
        'Change the array data in the text file and retain this data structure

        Dim FileNum As Integer
        Dim RetStr As String
        Dim HeadingPos As Long
        Dim Heading As String
        Dim LoopCount As Integer

        If SourceType = 1 Then
            Dim DBSourceType As Integer
            Dim DBIndex As Integer
            Output_Mod.GetDBDefault(10, DBSourceType, DBIndex)
            Select Case DBSourceType
                ' Database source types 0 and 2 read the visual preferences from the settings
                ' file instead of a database file.
                Case 0, 2
                    SourceType = 0
                Case 1
                    Dim FileName As String = ComponentData.DatabaseObj(DBIndex).CheckDBFileName()
                    RetStr = "Opening " & FileName & " file"
                    FileNum = FreeFile()
                    ' If this file lacks the section heading, it is closed below and the
                    ' settings file is read instead.
                    FileOpen(FileNum, FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            End Select
        End If
startagain:
        If SourceType = 0 Then
            'Open the ini file for input
            RetStr = "Opening " & INI_FileName
            FileNum = FreeFile()
            FileOpen(FileNum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        End If

        'Begin Get_Heading_Data INI_FILE process
        Heading = ComponentData.DatabaseObj(1).GetDBSectionHeader(10, False)
        'Get the position in file of this modeul's heading
        LoadHeadingData(FileNum, Heading, HeadingPos, False, False)
        If HeadingPos = 0 Then
            If SourceType = 0 Then
                RetStr = "Can't find heading " & ComponentData.DatabaseObj(1).GetDBSectionHeader(10, False)
                GoTo Cleanup
            Else
                'Close the file
                FileClose(FileNum)

                'Reopen the default ini file and get the data
                SourceType = 0
                ' Fall back to the settings file once. SourceType is now 0, so if the heading
                ' is missing there too, control goes to Cleanup instead of looping again.
                GoTo startagain
            End If
        End If

        ' Start from defaults so that entries BuildVRControlData does not find keep their
        ' default values.
        ResetVRSettings(LocalOutputUDT)

        Dim ErrorFound As Integer
        Dim SearchStr As String

        'Go through all this data, matching the structure node type to get the attribute
        ErrorFound = 0
        LoopCount = -1
        SearchStr = ""
        RetStr = ""
        BuildVRControlData(LoopCount, LocalOutputUDT, SearchStr, RetStr)

        If RetStr <> "" Then
        Else
            ' This path keeps the values BuildVRControlData stored. Only the Cleanup path
            ' resets them.
            FileClose(FileNum)
            Exit Sub
        End If

Cleanup:
        ' No warning is shown when the file position is already at its end, but the defaults
        ' are still applied below.
        If Not EOF(FileNum) Then
            Dim ShowStr As String = "Error reading " & INI_FileName & " custom visual report preferences. " & AppName & " default visual report preferences were used."
            If Not String.IsNullOrEmpty(RetStr) Then
                ShowStr &= vbCrLf & RetStr
            End If
            ShowMessage(ShowStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
        End If

        FileClose(FileNum)

        ' Discard any values read before the failure, so only defaults remain, as the message
        ' says.
        ResetVRSettings(LocalOutputUDT)
    End Sub

    Public Sub SaveDBConnects(ByRef StreamWriter As StreamWriter)
        'This save database connects to INI-File
        If EXE_Mode Then On Error Resume Next
        Dim k As Integer, index As Integer


        'Write out the data
        index = 0
        For k = NumStaticDatabases + 1 To ComponentData.NumDatabases
            If ComponentData.DatabaseObj(k).DBCategory = DatabaseObject.DBCategoryEnum.UserDB Then
                index = index + 1
            End If
        Next k
        StreamWriter.WriteLine("Number of Databases= " & index)
        index = 0
        ' Entries up to NumStaticDatabases are never written, and of the rest only user
        ' databases are. They are renumbered from 1, so Database2 need not be
        ' DatabaseObj(NumStaticDatabases + 2).
        For k = NumStaticDatabases + 1 To ComponentData.NumDatabases
            If ComponentData.DatabaseObj(k).DBCategory = DatabaseObject.DBCategoryEnum.UserDB Then
                index = index + 1
                StreamWriter.WriteLine("Database" & ToSTR(index) & "= " & ComponentData.DatabaseObj(k).BuildDBString())
            End If
        Next k

    End Sub
    Public Sub SaveAddLoss(ByRef StreamWriter As System.IO.StreamWriter)

    End Sub
    Public Sub SaveWorkspacePref(ByRef StreamWriter As System.IO.StreamWriter)
        'This save the workspace preferences to the INI-file

        If EXE_Mode Then On Error Resume Next

        Dim WorkString As String

        'Safer
        With ComponentData.WorkspacePref
            'Write all out all the data in the file under heading
            StreamWriter.WriteLine("JunctionLabelColor=" & Drawing.ColorTranslator.ToOle(.JctLabelColor))
            StreamWriter.WriteLine("PipeLabelColor=" & Drawing.ColorTranslator.ToOle(.PipeLabelColor))
            StreamWriter.WriteLine("PipeColor=" & Drawing.ColorTranslator.ToOle(.PipeColor))
            StreamWriter.WriteLine("SelectColor=" & Drawing.ColorTranslator.ToOle(.SelectColor))
            StreamWriter.WriteLine("WorkspaceColor=" & Drawing.ColorTranslator.ToOle(.WorkspaceBaseColor))
            StreamWriter.WriteLine("WorkspaceChildColor=" & Drawing.ColorTranslator.ToOle(.WorkspaceChildColor))
            StreamWriter.WriteLine("WorkspaceGrandChildColor=" & Drawing.ColorTranslator.ToOle(.WorkspaceGrandChildColor))
            StreamWriter.WriteLine("WorkspaceGen3Color=" & Drawing.ColorTranslator.ToOle(.WorkspaceGen3Color))
            StreamWriter.WriteLine("WorkspaceGen4Color=" & Drawing.ColorTranslator.ToOle(.WorkspaceGen4Color))
            StreamWriter.WriteLine("WorkspaceOptimizedColor=" & Drawing.ColorTranslator.ToOle(.WorkspaceOptimizedColor))
            StreamWriter.WriteLine("WorkspaceGridColor=" & Drawing.ColorTranslator.ToOle(.GridColor))
            StreamWriter.WriteLine("UndefinedColor=" & Drawing.ColorTranslator.ToOle(.UndefinedColor))
            StreamWriter.WriteLine("ClosedJctColor=" & Drawing.ColorTranslator.ToOle(.ClosedJctColor))
            StreamWriter.WriteLine("GridSize=" & .GridSizeIndex)
            StreamWriter.WriteLine("GridShow=" & CBooleanWrite(.ShowGrid))

            ' When the grid is hidden, a negative style is written as 0 and the in-memory
            ' GridLineStyle is set to 0 as well. A shown grid writes the value unchanged.
            If .ShowGrid Then
                StreamWriter.WriteLine("GridLineStyle=" & .GridLineStyle)
            Else
                'Added to fix a bug caused by code setting this to -1
                If .GridLineStyle < 0 Then
                    .GridLineStyle = 0
                End If
                StreamWriter.WriteLine("GridLineStyle=" & .GridLineStyle)
            End If

            StreamWriter.WriteLine("GridOn=" & .SnapToGrid)
            StreamWriter.WriteLine("Pipe Thickness=" & .PipeLineThickness)
            StreamWriter.WriteLine("Vary Thickness=" & .VaryThickness)
            ' The four values are written comma separated in the order (1,1), (1,2), (2,1),
            ' (2,2), and must be read back in that order.
            WorkString = "Thickness Parameters=" & CDecimalWrite(ToSTR(.DiaThickValues(1, 1))) & ","
            WorkString = WorkString & CDecimalWrite(ToSTR(.DiaThickValues(1, 2))) & ","
            WorkString = WorkString & CDecimalWrite(ToSTR(.DiaThickValues(2, 1))) & ","
            WorkString = WorkString & CDecimalWrite(ToSTR(.DiaThickValues(2, 2)))
            StreamWriter.WriteLine(WorkString)
            StreamWriter.WriteLine("Thick Units=" & .DiaThickUnits)
            StreamWriter.WriteLine("Closed Pipe Style=" & .ClosedPipeStyle)
            StreamWriter.WriteLine("Junction Size=" & .JunctionIconSize)
            StreamWriter.WriteLine("Workspace Font Name=" & .WkspFont.Name)
            StreamWriter.WriteLine("Workspace Font Size=" & CDecimalWrite(.WkspFont.Size))
            ' Bold and Italic use the default Boolean text, not CBooleanWrite as GridShow and
            ' Popup do.
            StreamWriter.WriteLine("Workspace Font Bold=" & .WkspFont.Bold)
            StreamWriter.WriteLine("Workspace Font Italic=" & .WkspFont.Italic)

            ' No Workspace Labels line is written when AllJctTypeObj is Nothing, or when
            ' WSLabelDefaultLocation is True and IconIndex is above 1. This key has spaces
            ' around the equals sign.
            If Not AllJctTypeObj Is Nothing Then
                If Not AllJctTypeObj.WSLabelDefaultLocation Then
                    StreamWriter.WriteLine("Workspace Labels = " & "True")
                Else
                    If AllJctTypeObj.IconIndex > 1 Then

                    Else
                        StreamWriter.WriteLine("Workspace Labels = " & AllJctTypeObj.CheckAndSetIconColors(0))
                    End If
                End If
            End If
            StreamWriter.WriteLine("Reverse CTRL=" & .ReverseCTRL)
            StreamWriter.WriteLine("Use Shift For Labels=" & .UseShiftForLabelDrags)
            ' Key text such as JunctionLableLocation and OrthogonalGridOnly is the name stored
            ' in existing settings files, so renaming a key here would leave old entries under
            ' the old name.
            StreamWriter.WriteLine("JunctionLableLocation=" & .JctLabelLoc)
            StreamWriter.WriteLine("JunctionIconStyle=" & .JctIconStyle)
            StreamWriter.WriteLine("AutoIncPipe=" & .AutoIncPipeLabel)
            StreamWriter.WriteLine("AutoIncJct=" & .AutoIncJctLabel)
            StreamWriter.WriteLine("PipeArrow=" & .ArrowsOnPipes)
            StreamWriter.WriteLine("ReverseSelectBehavior=" & .ReverseSelectBehavior)
            StreamWriter.WriteLine("Popup=" & CBooleanWrite(.Popup))
            StreamWriter.WriteLine("AutoAdjust=" & CBooleanWrite(.AutoAdjust))
            StreamWriter.WriteLine("BackgroundPictureScaling=" & CDecimalWrite(ToSTR(.BackgroundPictureScaling)))
            StreamWriter.WriteLine("OrthogonalGridOnly=" & .PipeDrawMode)
        End With

    End Sub

    Public Sub SaveWorkspaceSymbPref(ByRef StreamWriter As System.IO.StreamWriter)

        'This save the workspace preferences to the INI-file
        If EXE_Mode Then On Error Resume Next

        'Safer
        With ComponentData.WorkspacePref
            StreamWriter.WriteLine("Use Flow Symbols=" & .UseFlowSymbols)
            StreamWriter.WriteLine("Inflow=" & .InflowSymbol)
            StreamWriter.WriteLine("Outflow=" & .OutflowSymbol)
            StreamWriter.WriteLine("Use Closed Symbols=" & .UseClosedSymbols)
            StreamWriter.WriteLine("Show Closed Jct Border=" & .ShowClosedJctBorder)
            StreamWriter.WriteLine("Pipes=" & .ClosedPipeSymbol)
            StreamWriter.WriteLine("Junctions=" & .ClosedJctSymbol)
            StreamWriter.WriteLine("Pipe Fittings=" & .PipeFittingSymbol)
            StreamWriter.WriteLine("Transient Data=" & .TransientExistsSymbol)
            StreamWriter.WriteLine("Transient Special Con=" & .TransientSpecialConditionSymbol)
            StreamWriter.WriteLine("Infinite Pipe=" & .InfinitePipeSpecialConditionSymbol)
        End With

    End Sub

    Public Sub UnitPrefRead(ByRef AllRequired As Integer, ByRef ErrLocation As String, Optional ByVal OnlyResetIfSameUnitSystem As Boolean = False)
        ' This subroutine looks in the INI file for unit information including
        ' unit sustem, filter, default, and preferred units.  The file pointer begins
        ' immediately after the heading in the calling subroutine.
        Dim Pos As Integer
        Dim InLine As String
        Dim DimLoop As Integer

        ErrLocation = ""

        Dim RetCode As Integer = 0

        'Read in the custom units before loading the selections
        Units_Mod.RemoveAllCustomUnits()
        ' Custom units are cleared and reloaded first so that the preferred unit checks below
        ' see the current set.
        Units_Mod.ReadCustomUnits(ErrLocation)

        'Unit System
        GetInputLine("Unit System", RetCode, InLine, ErrLocation)

        ' A missing entry aborts only when AllRequired is nonzero. Fields applied before that
        ' entry stay applied.
        If RetCode = 0 AndAlso AllRequired <> 0 Then
            Exit Sub
        End If

        ' In this mode nothing further is applied unless the stored unit system matches the
        ' current one, and a missing entry counts as a mismatch. Custom units have already
        ' been reloaded either way.
        If OnlyResetIfSameUnitSystem = True Then
            If RetCode > 0 And ComponentData.ParameterData.UnitSystem = CInteger(InLine, False) Then
                'Do nothing
            Else
                'Exit
                ErrLocation = "Unit System does not match"
                Exit Sub
            End If
        Else
            If RetCode > 0 Then ComponentData.ParameterData.UnitSystem = CInteger(InLine, False)
        End If
        'SI Use Defaults
        GetInputLine("SI Defaults", RetCode, InLine, ErrLocation)


        If RetCode = 0 AndAlso AllRequired <> 0 Then Exit Sub

        If OnlyResetIfSameUnitSystem = True Then
            If RetCode > 0 And ComponentData.ParameterData.SIDefault = CBoolean(InLine) Then
                'Do nothing
            Else
                'Exit
                ErrLocation = "SI default does not match"
                Exit Sub
            End If
        Else
            If RetCode > 0 Then ComponentData.ParameterData.SIDefault = CBoolean(InLine)
        End If

        'Unit Filter
        GetInputLine("Unit Filter", RetCode, InLine, ErrLocation)


        If RetCode = 0 AndAlso AllRequired <> 0 Then Exit Sub
        If RetCode > 0 Then ComponentData.ParameterData.UnitFilter = CInteger(InLine, False)

        'Unit Industries
        GetInputLine("Unit Industries", RetCode, InLine, ErrLocation)


        If RetCode = 0 AndAlso AllRequired <> 0 Then Exit Sub

        'Put the value back but we need to remove the trailing comma
        If RetCode > 0 Then ComponentData.ParameterData.UnitIndustries = ReadCSVDataToIntList(InLine, True)


        'Preferred Units
        GetInputLine("Preferred Units", RetCode, InLine, ErrLocation)

        If RetCode = 0 AndAlso AllRequired <> 0 Then Exit Sub

        If RetCode > 0 Then
            ' GetStringArray is given 45 entries. The check loop below covers the same indices
            ' 0 to 44, so change both together.
            DimLoop = 45

            ErrLocation = "Preferred Units"
            Call GetStringArray(InLine, 0, DimLoop, ComponentData.ParameterData.PreferredUnits, Pos, ErrLocation)

            'Force preferred values to allowable values
            For DimLoop = 0 To 44

                'If no unit, then the unit is no longer in database 'defaults
                If IsUnitsInFamily(DimLoop, ComponentData.ParameterData.PreferredUnits(DimLoop)) = False Or GetUnitIndex(DimLoop, ComponentData.ParameterData.PreferredUnits(DimLoop)) <= 0 Then
                    ' Example: if entry 7 names a unit not in its family, it becomes the
                    ' default unit for family 7 in the current UnitSystem.
                    ComponentData.ParameterData.PreferredUnits(DimLoop) = GetDefaultUnits(DimLoop, ComponentData.ParameterData.UnitSystem, False)
                End If

            Next DimLoop
        End If

        ' This runs even when Preferred Units is missing, provided AllRequired is 0.
        Units_Mod.ReadUnitConfig(ErrLocation, False)

        ' AllRequired is an Integer, so Not works bitwise here. Only -1 gives False and keeps
        ' ErrLocation. A value such as 1 gives Not 1 = -2, which counts as True, so
        ' ErrLocation is cleared even though the checks above treated 1 as required.
        If Not AllRequired Then
            ErrLocation = ""
        End If

    End Sub

    Public Sub UnitPrefRead_CustomOnly(ByRef ErrLocation As String)
        ' This subroutine looks in the INI file for unit information including
        ' unit sustem, filter, default, and preferred units.  The file pointer begins
        ' immediately after the heading in the calling subroutine.

        ErrLocation = ""

        'Read in the custom units before loading the selections
        Units_Mod.RemoveAllCustomUnits()
        ' Unlike UnitPrefRead, no Unit System, SI Defaults, Unit Filter, Unit Industries or
        ' Preferred Units lines are read here.
        Units_Mod.ReadUnitConfig(ErrLocation, True)

    End Sub

    Friend Sub LoadUserUnitPrefOnly()

        'Open the ini file for input
        Dim RetStr = "Opening " & INI_FileName

        'Open the ini file for input
        Dim FileNum As Integer = FreeFile()
        FileOpen(FileNum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

        'Begin Get_Heading_Data INI_FILE process
        Dim Heading As String = ComponentData.DatabaseObj(1).GetDBSectionHeader(8, False)
        'Get the position in file of this modeul's heading
        Dim HeadingPos As Integer
        LoadHeadingData(FileNum, Heading, HeadingPos, False, False)


        ' Without the unit heading, the current unit settings are left unchanged.
        If HeadingPos = 0 Then
            FileClose(FileNum)
        Else
            ' AllRequired 0 skips missing entries, and True applies the section only when its
            ' unit system and SI default match the current ones. Reading continues from where
            ' LoadHeadingData left the file. The error text returned in RetStr is not shown.
            Call UnitPrefRead(0, RetStr, True)

            'Close the file
            FileClose(FileNum)
        End If
    End Sub

    '2015A
    Public Sub Update_INI_Data()

        If EXE_Mode Then On Error Resume Next
        'Sub to update ini file for all the preference sections that are written often and are unique to this user

        Write_INI_LastFiles()
        ' The recent fluid list is updated before it is written so that the current project's
        ' fluids are included.
        UpdateRecentFluidList()
        Write_INI_RecentFulids()

        Write_INI_GeneralPref()

        Write_INI_Primary()

        ' The window layout is saved only when the save window positions on exit menu item is
        ' checked.
        If FORMMenus.TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT.Checked = True Then
            Write_INI_Layout()
        End If

        Write_INI_LastProtection()

    End Sub
    Public Sub Update_INI_LastFiles()
        'Save the file names opened in most recently opend order
        'Files are numbered 1 - 4

        If EXE_Mode Then On Error Resume Next


        RemoveMissingLastFiles()


        ' Option Compare Text makes this test and the list search below case-insensitive, so
        ' paths that differ only in case count as the same file.
        If ProjectPathName = "Untitled" Then
            'Nothing to save
            Exit Sub
        Else
            'Is this name already saved on the list
            Dim i As Integer = 1
            ' The loop stops at the first matching slot. If none of slots 1 to 4 match, i ends
            ' at 5 without LastFile(5) being read.
            Do Until LastFile(i) = ProjectPathName
                i = i + 1
                If i > 4 Then
                    Exit Do
                End If
            Loop

            ' For a new file the slots move down one and the old slot 4 entry is dropped, so
            ' A,B,C,D becomes E,A,B,C. Empty slots are not copied over the ones after them.
            If i > 4 Then
                'This is a new file name. Shift the list back
                'Change dimension when number of other preferred files can be specified within program
                'Change this INI_Lib enumeration when the entries in INI_Array are added or subtracted

                If LastFile(3) <> "" Then
                    LastFile(4) = LastFile(3)
                End If
                If LastFile(2) <> "" Then
                    LastFile(3) = LastFile(2)
                End If
                If LastFile(1) <> "" Then
                    LastFile(2) = LastFile(1)
                End If

            Else
                Dim j As Integer
                ' For a file already in slot i, the entries above it move down one and
                ' overwrite slot i, so reopening C in A,B,C,D gives C,A,B,D.
                For j = i - 1 To 1 Step -1
                    If LastFile(j) <> "" Then
                        LastFile(j + 1) = LastFile(j)

                    End If
                Next
            End If

            'Finally insert this file
            LastFile(1) = ProjectPathName

        End If

    End Sub


    Friend Sub UpdateRecentFluidList()

        Dim RecentNum As Integer, LookupString As String
        Dim FluidNum As Integer, x As Integer

        Try

            If SystemData.NumberOfProjectFluids > 0 Then

                ' Each qualifying fluid moves to slot 1 in turn, so the last one in project
                ' order ends up first.
                For x = 1 To SystemData.NumberOfProjectFluids

                    Select Case SystemData.ProjectFluid(x).FluidType
                        ' Only database fluids go on the recent list. Unset, constant-density
                        ' and CoolProp fluids are skipped.
                        Case ModelData.FluidTypeEnum.NotSet, ModelData.FluidTypeEnum.Manualdensity_constant, ModelData.FluidTypeEnum.CoolProp
                            Continue For
                        Case Else
                            'ChemPAK
                            'Get to the start of the fluids data
                            With SystemData.ProjectFluid(x)

                                'Save user info
                                LookupString = RemoveFluidComma(.FluidName, "", True)
                                ' Example: a name Water with 10 % Sand gives "Water: 10 %
                                ' Sand". ToString formats the concentration in the current
                                ' culture.
                                If .NumSolidsAdded > 0 Then
                                    'Add the extra solid info
                                    LookupString = LookupString & ": " & .SolidConcentration.ToString & " " & .SolidConcentrationUnits
                                    LookupString = LookupString & " " & .FluidSolid.SolidName
                                End If
                            End With

                            'Find this fluid
                            FluidNum = 0
                            For RecentNum = 1 To NumRecentFluids

                                'Possibly add a pump property later to distinguish between fluids
                                If (RecentFluidList(RecentNum).Name = LookupString) AndAlso (RecentFluidList(RecentNum).FluidDBType = SystemData.ProjectFluid(x).FluidType) Then
                                    FluidNum = RecentNum
                                    Exit For
                                End If

                            Next RecentNum

                            If FluidNum = 0 Then
                                'Add a new fluid and remove the last
                                'Look to see if the list needs expanding
                                NumRecentFluids = NumRecentFluids + 1
                                ' At MaxRecentFluids the list stops growing and the last slot
                                ' is reused, so the shift below drops the oldest entry.
                                If NumRecentFluids > MaxRecentFluids Then
                                    NumRecentFluids = MaxRecentFluids
                                End If
                                ' Index 0 is not used, and the upper bound equals the fluid
                                ' count.
                                ReDim Preserve RecentFluidList(NumRecentFluids)
                                FluidNum = NumRecentFluids

                            End If


                            ' Entries 1 to FluidNum - 1 move down one slot. Every field must
                            ' be copied here and set again below, or a newly added field stays
                            ' with its old slot.
                            For RecentNum = FluidNum - 1 To 1 Step -1
                                RecentFluidList(RecentNum + 1).Name = RecentFluidList(RecentNum).Name
                                RecentFluidList(RecentNum + 1).FluidDBType = RecentFluidList(RecentNum).FluidDBType
                                RecentFluidList(RecentNum + 1).Pressure = RecentFluidList(RecentNum).Pressure
                                RecentFluidList(RecentNum + 1).PressureUnits = RecentFluidList(RecentNum).PressureUnits
                                RecentFluidList(RecentNum + 1).Temperature = RecentFluidList(RecentNum).Temperature
                                RecentFluidList(RecentNum + 1).TemperatureUnits = RecentFluidList(RecentNum).TemperatureUnits
                                RecentFluidList(RecentNum + 1).FluidIR = RecentFluidList(RecentNum).FluidIR
                                RecentFluidList(RecentNum + 1).IsMixture = RecentFluidList(RecentNum).IsMixture
                                RecentFluidList(RecentNum + 1).MassMoleFlag = RecentFluidList(RecentNum).MassMoleFlag
                                RecentFluidList(RecentNum + 1).Phase = RecentFluidList(RecentNum).Phase
                                RecentFluidList(RecentNum + 1).Accuracy = RecentFluidList(RecentNum).Accuracy
                                RecentFluidList(RecentNum + 1).ModelHT = RecentFluidList(RecentNum).ModelHT
                                RecentFluidList(RecentNum + 1).FluidString = RecentFluidList(RecentNum).FluidString

                            Next RecentNum

                            'Save fluid info
                            RecentFluidList(1).Name = LookupString
                            RecentFluidList(1).FluidDBType = SystemData.ProjectFluid(x).FluidType
                            ' Pressure and temperature come from the system data, so every
                            ' fluid added in this pass gets the same values.
                            RecentFluidList(1).Pressure = SystemData.Pressure
                            RecentFluidList(1).PressureUnits = SystemData.PressureUnits
                            RecentFluidList(1).Temperature = SystemData.Temperature
                            RecentFluidList(1).TemperatureUnits = SystemData.TemperatureUnits
                            Select Case SystemData.ProjectFluid(x).FluidType
                                Case ModelData.FluidTypeEnum.CPFluid
                                    RecentFluidList(1).FluidIR = SystemData.ProjectFluid(x).CPFluid_IR
                                    If SystemData.ProjectFluid(x).CPNumFluidsInMixture = 0 Then
                                        RecentFluidList(1).IsMixture = 0
                                    Else
                                        ' -1 marks a mixture and 0 a single fluid.
                                        RecentFluidList(1).IsMixture = -1
                                    End If
                                Case ModelData.FluidTypeEnum.Multiphase
                                    ' Not clear what to store here but doesn't seem to be used elsewhere
                                    ' seems like CPFluid_IR is old and needs to be replaced
                                    RecentFluidList(1).FluidIR = SystemData.ProjectFluid(x).CPFluid_IR
                                    If SystemData.ProjectFluid(x).CPNumFluidsInMixture = 0 Then
                                        RecentFluidList(1).IsMixture = 0
                                    Else
                                        RecentFluidList(1).IsMixture = -1
                                    End If
                                Case Else
                                    RecentFluidList(1).FluidIR = 0
                                    RecentFluidList(1).IsMixture = 0
                            End Select

                            RecentFluidList(1).MassMoleFlag = SystemData.FractionUnitsType
                            RecentFluidList(1).Phase = SystemData.ChempakPhase
                            RecentFluidList(1).Accuracy = SystemData.InterpolationAccuracy
                            RecentFluidList(1).ModelHT = SystemData.VariableProperties

                            'Build a string of the fluid
                            '2015A First Step in Energy System Enable Vapor
                            RecentFluidList(1).FluidString = SystemData.ProjectFluid(x).BuildData(False, False)

                    End Select
                Next x
            End If

        Catch ex As Exception

        End Try

    End Sub

End Module
