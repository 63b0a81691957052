Imports System.IO
Imports System.Text

''' <summary>
''' The connected libraries (ComponentData.DatabaseObj) and what they hold: the program's own
''' static libraries, the custom fluids and custom components looked up by name, and the solids
''' kept in the libraries' files.
''' </summary>
Friend Module DBCustom_Mod

    ''' <summary>
    ''' Sets the connections back to the program's own libraries: 1 the program's library
    ''' (read only), 2 the user's local library, where the user's own fluids, solids and components
    ''' are kept.
    ''' </summary>
    Friend Sub SetStaticDatabases()
        ReDim DatabaseObj(2)
        DatabaseObj(1) = New DatabaseObject With {.Description = "Internal Library", .FileName = PathObj(4).FileNameAndPath,
            .DBSourceType = DatabaseObject.dbsourcetypeEnum.dbsourcetypeInternal, .DBReadOnly = True}
        DatabaseObj(2) = New DatabaseObject With {.Description = "Local User Library", .FileName = PathObj(1).FileNameAndPath,
            .DBSourceType = DatabaseObject.dbsourcetypeEnum.dbsourcetypeLocalUser}
        NumDatabases = 2
        NumStaticDatabases = 2
    End Sub

    ''' <summary>The number of the connected library with this description, or 0.</summary>
    Friend Function GetDBIndex(ByVal Description As String) As Integer
        For i As Integer = 1 To NumDatabases
            If DatabaseObj(i) IsNot Nothing AndAlso String.Equals(DatabaseObj(i).Description, Description, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>The file of the library with this description, connected or listed, or "None".</summary>
    Friend Function GetDBFileName(ByVal Description As String) As String
        Dim Index As Integer = GetDBIndex(Description)
        If Index > 0 Then Return DatabaseObj(Index).FileName
        Dim Library As DatabaseObject = AvailableLibraries.FirstOrDefault(Function(L) String.Equals(L.Description, Description, StringComparison.OrdinalIgnoreCase))
        Return If(Library Is Nothing, "None", Library.FileName)
    End Function

    ''' <summary>The number of the custom fluid of this name (1 to NumCustomFluids), or 0.</summary>
    Friend Function GetCustomFluidIndex(ByVal FluidName As String) As Integer
        For i As Integer = 1 To NumCustomFluids
            If CustomFluidObj(i) IsNot Nothing AndAlso String.Equals(CustomFluidObj(i).FluidName, FluidName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>The number of the custom component of this name (1 to NumCustomJcts), or 0.</summary>
    Friend Function GetCustomCompIndex(ByVal CustomName As String) As Integer
        For i As Integer = 1 To NumCustomJcts
            If CustomJctObj(i) IsNot Nothing AndAlso String.Equals(CustomJctObj(i).CustomName, CustomName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Fills FluidObj with the data of the custom fluid FluidName (Mode is always 0: all of it).
    ''' ReturnCode is 0 when the fluid was found and 1 when it was not, leaving FluidObj as it was.
    ''' </summary>
    Friend Sub SetUpCustomFluidData(ByVal FluidName As String, ByRef FluidObj As Fluid, ByVal Mode As Integer, Optional ByRef ReturnCode As Integer = 0)
        Dim Index As Integer = GetCustomFluidIndex(FluidName)
        If Index = 0 Then
            ReturnCode = 1
        Else
            FluidObj.CopyMeFromFluidData(CustomFluidObj(Index))
            ReturnCode = 0
        End If
    End Sub

    ''' <summary>Selects the junction's custom component in the junction window's custom list.</summary>
    Friend Sub SetCustomCombo(ByVal JctForm As Object)
        ' Read through the junction window interface: some windows keep FormJctObj Friend.
        Dim Form As Junction_Mod.iCommonJunctionForm = JctForm
        Dim Combo As ComboBox = Form.cCMB_CustomList
        Dim CustomName As String = Form.cFormJCTObj.CustomName
        For i As Integer = 0 To Combo.Items.Count - 1
            If String.Equals(Combo.GetItemText(Combo.Items(i)), CustomName, StringComparison.OrdinalIgnoreCase) Then
                Combo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The heat transfer a fluid's data allows: 2 with enthalpy tables (a table fit), 1 with only
    ''' a specific heat fit, 0 without either.
    ''' </summary>
    Friend Function HTModel(ByVal FluidObj As Fluid) As Integer
        If FluidObj.EnthalpyCurveFitType = Fluid.CurveFitEnum.tbFit Then Return 2
        If FluidObj.EnthalpyCurveFitType = Fluid.CurveFitEnum.CpFit Or FluidObj.SpecificHeatCurveFitType = Fluid.CurveFitEnum.CpFit Then Return 1
        Return 0
    End Function

    ''' <summary>Adds a fluid to the custom fluids, as one of the user's local library, and writes that library.</summary>
    Friend Sub AddCustomFluid(ByVal NewFluid As Fluid)
        NumCustomFluids += 1
        ReDim Preserve CustomFluidObj(NumCustomFluids)
        NewFluid.DBSourceNum = 2
        CustomFluidObj(NumCustomFluids) = NewFluid
        WriteCustomFluids(2)
    End Sub

    ''' <summary>
    ''' Reloads the custom fluids (1 to NumCustomFluids) from the fluid constants sections of the
    ''' connected libraries: one fluid a record, as Fluid.BuildData writes it.
    ''' </summary>
    Friend Sub ReadCustomFluids()
        Dim Fluids As New List(Of Fluid)
        For i As Integer = 1 To NumDatabases
            If DatabaseObj(i) Is Nothing Then Continue For
            For Each Record As String In ReadRecords(DatabaseObj(i), ProjectDBSectionEnum.FluidConstantsSection)
                Dim NewFluid As New Fluid
                NewFluid.ParseData(Record)
                NewFluid.DBSourceNum = i
                NewFluid.FluidReadOnly = DatabaseObj(i).DBReadOnly
                Fluids.Add(NewFluid)
            Next
        Next
        ReDim CustomFluidObj(Fluids.Count)
        For i As Integer = 1 To Fluids.Count
            CustomFluidObj(i) = Fluids(i - 1)
        Next
        NumCustomFluids = Fluids.Count
    End Sub

    ''' <summary>Writes the fluid constants section of library DBIndex anew from its custom fluids.</summary>
    Private Sub WriteCustomFluids(ByVal DBIndex As Integer)
        Dim Records As New List(Of String)
        For i As Integer = 1 To NumCustomFluids
            If CustomFluidObj(i) IsNot Nothing AndAlso CustomFluidObj(i).DBSourceNum = DBIndex Then Records.Add(CustomFluidObj(i).BuildData())
        Next
        WriteRecords(DatabaseObj(DBIndex), ProjectDBSectionEnum.FluidConstantsSection, Records)
    End Sub

    ''' <summary>Renames the custom fluid OldName of library DBIndex; FluidNum comes back its number (0 when not found).</summary>
    Friend Sub ChngCstmFluidName(ByVal DBIndex As Integer, ByVal OldName As String, ByVal NewName As String, ByRef FluidNum As Integer)
        FluidNum = CustomFluidNumber(DBIndex, OldName)
        If FluidNum > 0 Then CustomFluidObj(FluidNum).FluidName = NewName
        If FluidNum > 0 Then WriteCustomFluids(DBIndex)
    End Sub

    ''' <summary>Removes the custom fluid FluidName of library DBIndex from the custom fluids.</summary>
    Friend Sub DelCstmFluid(ByVal DBIndex As Integer, ByVal FluidName As String)
        Dim Num As Integer = CustomFluidNumber(DBIndex, FluidName)
        If Num = 0 Then Exit Sub
        For i As Integer = Num To NumCustomFluids - 1
            CustomFluidObj(i) = CustomFluidObj(i + 1)
        Next
        NumCustomFluids -= 1
        ReDim Preserve CustomFluidObj(NumCustomFluids)
        WriteCustomFluids(DBIndex)
    End Sub

    Private Function CustomFluidNumber(ByVal DBIndex As Integer, ByVal FluidName As String) As Integer
        For i As Integer = 1 To NumCustomFluids
            If CustomFluidObj(i) IsNot Nothing AndAlso CustomFluidObj(i).DBSourceNum = DBIndex AndAlso String.Equals(CustomFluidObj(i).FluidName, FluidName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

#Region "Available libraries"
    ' The libraries a user can connect are listed in the program's library list (PathObj(2)) and
    ' the user's own (PathObj(3)): one library a line, as a connection line (DatabaseObject).

    ''' <summary>The libraries of both lists, their files found in the list's folder or the library locations.</summary>
    Private Function AvailableLibraries() As List(Of DatabaseObject)
        Dim Libraries As New List(Of DatabaseObject)
        For Each ListObj As FilePathObj In {PathObj(2), PathObj(3)}
            If ListObj Is Nothing OrElse Not File.Exists(ListObj.FileNameAndPath) Then Continue For
            For Each Line As String In File.ReadAllLines(ListObj.FileNameAndPath, Encoding.Default)
                If Line.Trim = "" Then Continue For
                Dim Library As New DatabaseObject
                Library.ParseDBInfo(Line)
                Library.FileName = FindLibraryFile(Library.FileName, ListObj.CurrentPath)
                Libraries.Add(Library)
            Next
        Next
        Return Libraries
    End Function

    Private Function FindLibraryFile(ByVal FileName As String, ByVal ListFolder As String) As String
        If Path.IsPathRooted(FileName) Then Return FileName
        Dim Folders As New List(Of String) From {ListFolder}
        If GeneralPref.DatabaseLocations IsNot Nothing Then Folders.AddRange(GeneralPref.DatabaseLocations.Where(Function(F) Not String.IsNullOrEmpty(F)))
        For Each Folder As String In Folders
            If File.Exists(Path.Combine(Folder, FileName)) Then Return Path.Combine(Folder, FileName)
        Next
        Return Path.Combine(ListFolder, FileName)
    End Function

    ''' <summary>Whether a library of this description is in the library lists.</summary>
    Friend Function DBExists(ByVal Description As String) As Boolean
        Return AvailableLibraries.Any(Function(L) String.Equals(L.Description, Description, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>The description of the library in this file (the file's name when it is not listed); WithFile adds the file.</summary>
    Friend Function GetDBName(ByVal FileName As String, ByVal WithFile As Boolean) As String
        Dim Library As DatabaseObject = AvailableLibraries.FirstOrDefault(Function(L) String.Equals(Path.GetFileName(L.FileName), Path.GetFileName(FileName), StringComparison.OrdinalIgnoreCase))
        Dim Name As String = If(Library Is Nothing, Path.GetFileNameWithoutExtension(FileName), Library.Description)
        Return If(WithFile, Name & " (" & FileName & ")", Name)
    End Function

    ''' <summary>The listed pipe material libraries (1 to Count): file, description, source type, read only.</summary>
    Friend Sub FindMaterialDBs(ByRef Count As Integer, ByRef FileNames() As String, ByRef Descriptions() As String, ByRef SourceTypes() As DatabaseObject.dbsourcetypeEnum, ByRef ReadOnlyFiles() As Boolean)
        Dim Materials As List(Of DatabaseObject) = AvailableLibraries.Where(Function(L) L.DBSourceType = DatabaseObject.dbsourcetypeEnum.dbsourcetypePipeMaterial).ToList
        Count = Materials.Count
        ReDim FileNames(Count), Descriptions(Count), SourceTypes(Count), ReadOnlyFiles(Count)
        For i As Integer = 1 To Count
            FileNames(i) = Materials(i - 1).FileName
            Descriptions(i) = Materials(i - 1).Description
            SourceTypes(i) = Materials(i - 1).DBSourceType
            ReadOnlyFiles(i) = CheckDatbaseReadOnly(Materials(i - 1).FileName)
        Next
    End Sub

    ''' <summary>Adds libraries (1 to Count) to the user's library list.</summary>
    Friend Sub AddFilesToDatabaseLib(ByVal Count As Integer, ByVal FileNames() As String, ByVal Descriptions() As String, ByVal Categories() As DatabaseObject.dbcategoryEnum, ByVal ParentFileNames() As String, ByVal ParentDescriptions() As String)
        Dim Lines As New List(Of String)
        For i As Integer = 1 To Count
            Dim Library As New DatabaseObject With {.FileName = FileNames(i), .Description = Descriptions(i), .DBCategory = Categories(i),
                .DBParentFileName = If(ParentFileNames(i), "None"), .DBParentDesc = If(ParentDescriptions(i), "")}
            Lines.Add(Library.BuildDBString())
        Next
        Directory.CreateDirectory(PathObj(3).CurrentPath)
        File.AppendAllLines(PathObj(3).FileNameAndPath, Lines, Encoding.Default)
    End Sub
#End Region


#Region "Solids libraries"
    ' A library file keeps its solids in the section headed GetDBSectionHeader(SolidsSection): a
    ' "Number = n" line and n records, one solid each as Solid.BuildSolidsString writes it.

    ''' <summary>Reloads SolidsObj (1 to NumSolidsObjs) from the solids sections of the connected libraries.</summary>
    Friend Sub ReadSolids()
        Dim Solids As New List(Of Solid)
        For i As Integer = 1 To NumDatabases
            If DatabaseObj(i) Is Nothing Then Continue For
            For Each Record As String In ReadRecords(DatabaseObj(i), ProjectDBSectionEnum.SolidsSection)
                Dim NewSolid As Solid = ParseSolid(Record)
                NewSolid.DBSourceNum = i
                NewSolid.SolidsReadOnly = DatabaseObj(i).DBReadOnly
                Solids.Add(NewSolid)
            Next
        Next
        ReDim SolidsObj(Solids.Count)
        For i As Integer = 1 To Solids.Count
            SolidsObj(i) = Solids(i - 1)
        Next
        NumSolidsObjs = Solids.Count
    End Sub

    ''' <summary>Adds a solid to the library DBIndex; DBIndex comes back 0 when it cannot be written.</summary>
    Friend Sub AddCustomSolids(ByRef DBIndex As Integer, ByVal NewSolid As Solid)
        Try
            Dim Records As List(Of String) = ReadRecords(DatabaseObj(DBIndex), ProjectDBSectionEnum.SolidsSection)
            Records.Add(NewSolid.BuildSolidsString())
            WriteRecords(DatabaseObj(DBIndex), ProjectDBSectionEnum.SolidsSection, Records)
        Catch ex As Exception
            DBIndex = 0
        End Try
    End Sub

    ''' <summary>Replaces the solid named OldName in the library DBIndex with ChangedSolid.</summary>
    Friend Sub ChangeSolidsData(ByVal DBIndex As Integer, ByVal ChangedSolid As Solid, ByVal OldName As String)
        Dim Records As List(Of String) = ReadRecords(DatabaseObj(DBIndex), ProjectDBSectionEnum.SolidsSection)
        Dim Index As Integer = Records.FindIndex(Function(R) String.Equals(ParseSolid(R).SolidName, OldName, StringComparison.OrdinalIgnoreCase))
        If Index < 0 Then Exit Sub
        Records(Index) = ChangedSolid.BuildSolidsString()
        WriteRecords(DatabaseObj(DBIndex), ProjectDBSectionEnum.SolidsSection, Records)
    End Sub

    ''' <summary>Deletes the solid named SolidName from the library DBIndex.</summary>
    Friend Sub DelCstmSolids(ByVal DBIndex As Integer, ByVal SolidName As String)
        Dim Records As List(Of String) = ReadRecords(DatabaseObj(DBIndex), ProjectDBSectionEnum.SolidsSection)
        If Records.RemoveAll(Function(R) String.Equals(ParseSolid(R).SolidName, SolidName, StringComparison.OrdinalIgnoreCase)) > 0 Then
            WriteRecords(DatabaseObj(DBIndex), ProjectDBSectionEnum.SolidsSection, Records)
        End If
    End Sub

    Private Function ParseSolid(ByVal Record As String) As Solid
        Dim NewSolid As New Solid
        Dim IPos As Integer = 1
        NewSolid.ParseSolidsString(Record, IPos)
        Return NewSolid
    End Function

    ''' <summary>The records of a section of the library's file (none when the file or section is missing).</summary>
    Private Function ReadRecords(ByVal Library As DatabaseObject, ByVal Section As Integer) As List(Of String)
        Dim Records As New List(Of String)
        If Not File.Exists(Library.FileName) Then Return Records
        Dim Lines As String() = File.ReadAllLines(Library.FileName, Encoding.Default)
        Dim Start As Integer = Array.FindIndex(Lines, Function(L) String.Equals(L.Trim, Library.GetDBSectionHeader(Section), StringComparison.OrdinalIgnoreCase))
        If Start < 0 OrElse Start + 1 >= Lines.Length OrElse Not Lines(Start + 1).Contains("=") Then Return Records
        Dim Count As Integer = CInt(Val(Lines(Start + 1).Split("="c)(1)))
        For i As Integer = Start + 2 To Math.Min(Start + 1 + Count, Lines.Length - 1)
            Records.Add(Lines(i))
        Next
        Return Records
    End Function

    ''' <summary>Writes a section of the library's file anew, in place of the old one or at the end.</summary>
    Private Sub WriteRecords(ByVal Library As DatabaseObject, ByVal Section As Integer, ByVal Records As List(Of String))
        Dim Lines As New List(Of String)
        If File.Exists(Library.FileName) Then Lines.AddRange(File.ReadAllLines(Library.FileName, Encoding.Default))
        Dim Header As String = Library.GetDBSectionHeader(Section)
        Dim Start As Integer = Lines.FindIndex(Function(L) String.Equals(L.Trim, Header, StringComparison.OrdinalIgnoreCase))
        If Start < 0 Then
            Lines.Add("")
            Lines.Add(Header)
            Start = Lines.Count - 1
        Else
            Dim HasCount As Boolean = Start + 1 < Lines.Count AndAlso Lines(Start + 1).Contains("=")
            If HasCount Then Lines.RemoveRange(Start + 1, Math.Min(ReadRecords(Library, Section).Count + 1, Lines.Count - Start - 1))
        End If
        Lines.Insert(Start + 1, "Number = " & CStr(Records.Count))
        Lines.InsertRange(Start + 2, Records)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(Library.FileName)))
        File.WriteAllLines(Library.FileName, Lines, Encoding.Default)
    End Sub
#End Region

End Module
