Imports System.IO

''' <summary>The sections of the program's data files (settings file, model file, libraries) that GetDBSectionHeader names.</summary>
Friend Enum ProjectDBSectionEnum
    FluidConstantsSection = 1
    OutputSection = 4
    WorkspaceSection = 5
    ToolboxSection = 6
    ParametersSection = 7
    UnitsSection = 8
    ModelDataSection = 9
    VisReportSection = 10
    PipeParametersSection = 11
    GraphPDFParametersSection = 12
    SolidsSection = 19
    GraphFormatSection = 21
    FittingsAndLossesFavoritesSection = 22
    PrintPageConfigSection = 23
    GraphParametersSection = 24
End Enum

''' <summary>
''' A connected library (database) of the program (ComponentData.DatabaseObj, 1 to NumDatabases;
''' the first NumStaticDatabases are the program's own). Its connection line, as kept in the
''' settings file, the model file and each scenario, is the fields
''' need, type, install section, description, category, source type, parent file name, parent
''' description, file name, connected fields (";"), section values ("section:value;...") separated
''' by ","; a line starting "-1," names (by its description) a connection a scenario drops.
''' </summary>
Friend Class DatabaseObject

    Friend Enum dbsourcetypeEnum
        dbsourcetypeInternal = 1
        dbsourcetypeLocalUser = 2
        dbsourcetypePipeMaterial = 7
    End Enum

    Friend Enum dbcategoryEnum
        dbcategoryEngineering = 1
        UserDB = 1
        dbcategoryCost = 2
        dbcategoryEnergyCost = 3
        dbcategoryMeansCostData = 4
        dbcategoryKnowledgeBase = 5
    End Enum

    Friend Enum dbtypeEnum
        dbPipeTypes = 1
    End Enum

    Friend Property NeedFlag As Integer = 1
    Friend Property DBType As Integer
    Friend Property InstallSection As Integer = 1
    Friend Property Description As String = ""
    Friend Property DBCategory As dbcategoryEnum = dbcategoryEnum.dbcategoryEngineering
    Friend Property DBSourceType As dbsourcetypeEnum = dbsourcetypeEnum.dbsourcetypeLocalUser
    Friend Property DBParentFileName As String = "None"
    Friend Property DBParentDesc As String = ""
    Friend Property FileName As String = ""
    Friend Property DBReadOnly As Boolean
    ''' <summary>Set for a "-1" line: the scenario drops this connection of its parent.</summary>
    Friend Property DBDeletedFlag As Boolean
    ''' <summary>The cost fields the library supplies; empty means all.</summary>
    Private ReadOnly ConnectedFields As New List(Of Integer)
    ''' <summary>The defaults the library supplies, by section (see Output_Mod.GetDBDefault).</summary>
    Private ReadOnly SectionValues As New Dictionary(Of Integer, Integer)

    ''' <summary>The heading of a section of the data files, e.g. "[UNITS]"; OpenEnded leaves off the "]" for a scenario suffix.</summary>
    Friend Function GetDBSectionHeader(ByVal Section As Integer, Optional ByVal OpenEnded As Boolean = False) As String
        Dim Name As String
        Select Case CType(Section, ProjectDBSectionEnum)
            Case ProjectDBSectionEnum.FluidConstantsSection : Name = "FLUID CONSTANTS"
            Case ProjectDBSectionEnum.OutputSection : Name = "OUTPUT"
            Case ProjectDBSectionEnum.WorkspaceSection : Name = "WORKSPACE"
            Case ProjectDBSectionEnum.ToolboxSection : Name = "TOOLBOX"
            Case ProjectDBSectionEnum.ParametersSection : Name = "PARAMETERS"
            Case ProjectDBSectionEnum.UnitsSection : Name = "UNITS"
            Case ProjectDBSectionEnum.ModelDataSection : Name = "MODEL DATA"
            Case ProjectDBSectionEnum.VisReportSection : Name = "VISUAL REPORT"
            Case ProjectDBSectionEnum.PipeParametersSection : Name = "PIPE PARAMETERS"
            Case ProjectDBSectionEnum.GraphPDFParametersSection : Name = "GRAPH PDF PARAMETERS"
            Case ProjectDBSectionEnum.SolidsSection : Name = "SOLIDS"
            Case ProjectDBSectionEnum.GraphFormatSection : Name = "GRAPH FORMAT"
            Case ProjectDBSectionEnum.FittingsAndLossesFavoritesSection : Name = "FITTINGS AND LOSSES FAVORITES"
            Case ProjectDBSectionEnum.PrintPageConfigSection : Name = "PrintPageConfig"
            Case ProjectDBSectionEnum.GraphParametersSection : Name = "GRAPH PARAMETERS"
            Case Else : Name = "SECTION " & CStr(Section)
        End Select
        Return "[" & Name & If(OpenEnded, "", "]")
    End Function

    Friend Function IsDBFieldConnected(ByVal Field As Integer) As Boolean
        Return ConnectedFields.Count = 0 OrElse ConnectedFields.Contains(Field)
    End Function

    ''' <summary>What the library holds for a section (e.g. 1 for data it supplies); 0 when nothing.</summary>
    Default Friend Property DataBaseValue(ByVal Section As Integer) As Integer
        Get
            Dim Value As Integer
            SectionValues.TryGetValue(Section, Value)
            Return Value
        End Get
        Set(ByVal value As Integer)
            SectionValues(Section) = value
        End Set
    End Property

    Friend Function GetDataBaseValue(ByVal Section As Integer) As Integer
        Return DataBaseValue(Section)
    End Function

    ''' <summary>The library's file; when it is not where it was, the same file name in the library locations.</summary>
    Friend Function CheckDBFileName() As String
        If Not File.Exists(FileName) AndAlso GeneralPref.DatabaseLocations IsNot Nothing Then
            For Each Folder As String In GeneralPref.DatabaseLocations
                If Not String.IsNullOrEmpty(Folder) AndAlso File.Exists(Path.Combine(Folder, Path.GetFileName(FileName))) Then
                    FileName = Path.Combine(Folder, Path.GetFileName(FileName))
                    Exit For
                End If
            Next
        End If
        Return FileName
    End Function

    Friend Function BuildDBString() As String
        Return String.Join(",", {CStr(NeedFlag), CStr(DBType), CStr(InstallSection), Description, CStr(CInt(DBCategory)), CStr(CInt(DBSourceType)),
            DBParentFileName, DBParentDesc, Path.GetFileName(FileName), String.Join(";", ConnectedFields),
            String.Join(";", SectionValues.Select(Function(KV) CStr(KV.Key) & ":" & CStr(KV.Value)))})
    End Function

    ''' <summary>Reads a connection line; FullFileName, when given, is where the library's file is.</summary>
    Friend Sub ParseDBInfo(ByVal Info As String, Optional ByVal FullFileName As String = "")
        Dim F As String() = Info.Split(","c).Select(Function(S) S.Trim).ToArray
        Dim Field = Function(i As Integer) If(i < F.Length, F(i), "")
        DBDeletedFlag = Field(0) = "-1"
        If DBDeletedFlag Then
            Description = Field(1)
            Exit Sub
        End If
        NeedFlag = CInt(Val(Field(0)))
        DBType = CInt(Val(Field(1)))
        InstallSection = CInt(Val(Field(2)))
        Description = Field(3)
        If Field(4) <> "" Then DBCategory = CType(CInt(Val(Field(4))), dbcategoryEnum)
        If Field(5) <> "" Then DBSourceType = CType(CInt(Val(Field(5))), dbsourcetypeEnum)
        DBParentFileName = If(Field(6) = "", "None", Field(6))
        DBParentDesc = Field(7)
        FileName = If(FullFileName <> "", FullFileName, Field(8))
        ConnectedFields.Clear()
        ConnectedFields.AddRange(Field(9).Split(";"c).Where(Function(S) S <> "").Select(Function(S) CInt(Val(S))))
        SectionValues.Clear()
        For Each Pair As String In Field(10).Split(";"c).Where(Function(S) S.Contains(":"))
            SectionValues(CInt(Val(Pair.Split(":"c)(0)))) = CInt(Val(Pair.Split(":"c)(1)))
        Next
    End Sub

    ''' <summary>
    ''' Compares a scenario's connection line with its parent's, field by field, the way the
    ''' scenario data of the model objects is built: the fields that differ are kept.
    ''' </summary>
    Friend Function BuildScenarioData(ByVal ActionType As Integer, ByVal IPos As Integer, ByVal ScenarioString As String, ByVal ParentPos As Integer, ByVal ParentString As String, ByVal SepType As Integer, ByVal ScenarioName As String) As String
        Dim Result As String = ""
        Dim ScenarioData As String = "", ParentData As String = ""
        Dim ScenarioSize, ParentSize As Integer
        Dim DataSource As datasourceEnum
        For Counter As Integer = 1 To 11
            GetStringData(ScenarioString, IPos, SepType, ScenarioData, ScenarioSize, True)
            GetStringData(ParentString, ParentPos, SepType, ParentData, ParentSize, True)
            CompareDataString(ActionType, Result, ScenarioData, ParentData, DataSource, DataSource, ScenarioSize, ParentSize, 0)
        Next
        Return Result
    End Function

End Class
