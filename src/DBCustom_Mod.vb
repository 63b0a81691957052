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

    ''' <summary>The file of the connected library with this description, or "None".</summary>
    Friend Function GetDBFileName(ByVal Description As String) As String
        Dim Index As Integer = GetDBIndex(Description)
        Return If(Index > 0, DatabaseObj(Index).FileName, "None")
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
        Dim Combo As ComboBox = JctForm.CMB_CustomList
        Dim CustomName As String = JctForm.FormJctObj.CustomName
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
        If FluidObj.EnthalpyCurveFitType = CurveFitEnum.tbFit Then Return 2
        If FluidObj.EnthalpyCurveFitType = CurveFitEnum.CpFit Or FluidObj.SpecificHeatCurveFitType = CurveFitEnum.CpFit Then Return 1
        Return 0
    End Function

    ''' <summary>Adds a fluid to the custom fluids, as one of the user's local library.</summary>
    Friend Sub AddCustomFluid(ByVal NewFluid As Fluid)
        NumCustomFluids += 1
        ReDim Preserve CustomFluidObj(NumCustomFluids)
        NewFluid.DBSourceNum = 2
        CustomFluidObj(NumCustomFluids) = NewFluid
    End Sub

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
