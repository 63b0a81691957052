' Keeps one scenario's junction and pipe membership as parallel lists, where the tag, data string,
' name and type for an object share one index, along with dictionaries of per-section settings.
' FindObjIndexInScenarioList finds a tag either in the scenario lists or in the total lists.
' RemoveScenarioJctPipe and ChangeScenarioJctPipe use that index to delete or retag the entry at
' the same position in each parallel list, and ChangeTagInDataString rewrites the tag field stored
' inside the comma-separated data string. BuildSectioningData has a scenario send its data to the
' read module, then copies named input lines into a sectioning structure. When EXE_Mode is set,
' each method swallows runtime errors through On Error Resume Next.
Option Strict Off
Option Explicit On

Imports System
Imports C1.Win.C1FlexGrid
Imports System.ServiceModel

Imports DevExpress.Utils
Imports DevExpress.Data
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Blending
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows

Imports DevExpress.Office.Services
Imports DevExpress.Office.Utils
Imports DevExpress.Utils.Serializing
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.Export.Xl
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraExport
Imports DevExpress.Office.Export
Imports DevExpress.XtraSpreadsheet.Export
Imports DevExpress.Office.Export.OpenXml
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Printing

Imports C1.C1Report
Imports ImpulseMatWrapper

Imports ErrorMessageLevels = ImpComptrollers.ProteusMessage.MessageLevels
Imports MessageCodes10 = CommonMessageCodes.MessageCodes10
Imports HelpFilePaths = ImpProtLib.CommonDefinitions.HelpFilePaths

Partial Friend Class Scenario

    ''' <summary>
    ''' Tag list and data list are parallel: entry i of mvarScenarioJctTagsList describes the same
    ''' junction as entry i of mvarScenarioJctDataList, so every insert or removal must touch both
    ''' at the same index.
    ''' </summary>
    Private mvarScenarioJctTagsList As List(Of Integer) = New List(Of Integer)
    Private mvarScenarioJctDataList As List(Of String) = New List(Of String)
    Private mvarScenarioJctDataSaveList As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Parallel in the same way as the junction pair above: pipe tag i goes with pipe data string
    ''' i.
    ''' </summary>
    Private mvarScenarioPipeTagsList As List(Of Integer) = New List(Of Integer)
    Private mvarScenarioPipeDataList As List(Of String) = New List(Of String)
    Private mvarScenarioPipeDataSaveList As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Total lists for junctions hold tag, name and type at matching indexes; RemoveScenarioJctPipe
    ''' removes all three at the index of the tag.
    ''' </summary>
    Private mvarScenarioJctTagsTotal As List(Of Integer) = New List(Of Integer)
    Private mvarScenarioJctNameTotal As List(Of String) = New List(Of String)
    Private mvarScenarioJctTypeTotal As List(Of Integer) = New List(Of Integer)
    Private mvarScenarioJctDataTotal As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Pipe totals keep only tag and name in parallel; there is no pipe type list.
    ''' </summary>
    Private mvarScenarioPipeTagsTotal As List(Of Integer) = New List(Of Integer)
    Private mvarScenarioPipeNameTotal As List(Of String) = New List(Of String)
    Private mvarScenarioPipeDataTotal As List(Of String) = New List(Of String)
    Private mvarScenarioGroupDataLineTitle As List(Of String) = New List(Of String)
    Private mvarScenarioGroupDataLine As List(Of String) = New List(Of String)
    Private mvarScenarioGroupDataOperation As List(Of String) = New List(Of String)
    Private mvarScenarioGroupDataGroupName As List(Of String) = New List(Of String)
    Private mvarScenarioGroupDataGroupType As List(Of Group_Cls.grouptypeEnum) = New List(Of Group_Cls.grouptypeEnum)
    Private mvarParentSysProps As New ComponentData.SystemProperties
    Private ScenarioSysProps As New ComponentData.SystemProperties
    Private mvarSysPropData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarSettingsData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarOutputData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarTransientControlData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarPFAParameterData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarSectioningData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarForceSetData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarCostSettingsData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarOptCtrlData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarParentGSCVariables As DynamicArray
    Private mvarParentGSCGoals As DynamicArray
    Private ScenarioGSCVariables As DynamicArray
    Private ScenarioGSCGoals As DynamicArray
    Private mvarGSCCtrlData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarExcelExportApplyData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarVRData As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private mvarDBConnection As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Declared with upper bound 8, so VB gives it nine elements, indexes 0 through 8.
    ''' </summary>
    Private ScenarioChecklist(8) As Integer
    ''' <summary>
    ''' Typed as Object, but it starts out holding a List(Of String).
    ''' </summary>
    Private mvarMsgMgrArchiveLines As Object = New List(Of String)

    ''' <summary>
    ''' Any exception from Class_Initialize_Renamed is caught and dropped, so construction never
    ''' fails even if initialization stops partway.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
        Try
            Class_Initialize_Renamed()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ObjType 1 selects the junction lists and 2 the pipe lists. ListType 0 searches the scenario
    ''' tag lists and 1 the total tag lists. Any other combination returns -1. For example, with
    ''' junction tags {5, 9, 12}, ObjTag 9 gives index 1. If a tag is duplicated, IndexOf gives only
    ''' the first match.
    ''' </summary>
    Friend Function FindObjIndexInScenarioList(ByVal ObjType As Integer, ByVal ObjTag As Integer, Optional ByVal ListType As Integer = 0) As Integer
        '***********************************************************************************
        'Searches Scenario Jct/Pipe Tag Lists for the given ObjType and ObjTag
        Dim LocalObjIndex As Integer
        ' Errors are suppressed only in EXE_Mode; otherwise they pass up to the caller.
        If EXE_Mode Then On Error Resume Next

        'First, initialze the return value
        '----------------------------------
        LocalObjIndex = -1

        'Get the index in the appropriate array
        'Note: Hard-coded objecttype numbers
        '---------------------------------------
        'IndexOf returns -1 if not found
        If ListType = 0 Then
            If ObjType = 1 Then
                LocalObjIndex = mvarScenarioJctTagsList.IndexOf(ObjTag)
            ElseIf ObjType = 2 Then
                LocalObjIndex = mvarScenarioPipeTagsList.IndexOf(ObjTag)
            End If

        ElseIf ListType = 1 Then
            If ObjType = 1 Then
                LocalObjIndex = mvarScenarioJctTagsTotal.IndexOf(ObjTag)
            ElseIf ObjType = 2 Then
                LocalObjIndex = mvarScenarioPipeTagsTotal.IndexOf(ObjTag)
            End If
        End If

        Return LocalObjIndex

    End Function

    ''' <summary>
    ''' The object can be in the scenario lists, the total lists, both or neither, so each is
    ''' checked on its own and an absent tag leaves that group unchanged. The ByRef arguments are
    ''' read but never assigned.
    ''' </summary>
    Friend Sub RemoveScenarioJctPipe(ByRef ObjType As Integer, ByRef ObjTag As Integer)
        '***********************************************************************
        'Removes the given object type and objecttag from ScenarioJct/PipeTag
        'and ScenarioJct/PipeData lists.
        'IMPORTANT NOTE: This process needs to remain identical to
        'RemoveScenarioJctPipe in the Scenario Object.

        Dim Index As Integer

        If EXE_Mode Then On Error Resume Next

        'Is the object in the current scenario list?
        '-------------------------------------------
        Index = FindObjIndexInScenarioList(ObjType, ObjTag, ListType:=0)
        If Index > -1 Then
            'Remove it from appropriate lists
            '---------------------------------
            If ObjType = 1 Then
                ' The data entry is removed at the same index as the tag, which keeps the two
                ' lists aligned for later lookups.
                mvarScenarioJctTagsList.RemoveAt(Index)
                mvarScenarioJctDataList.RemoveAt(Index)
            ElseIf ObjType = 2 Then
                mvarScenarioPipeTagsList.RemoveAt(Index)
                mvarScenarioPipeDataList.RemoveAt(Index)
            End If
        End If

        'Is the object in the total object lists?
        '-----------------------------------------
        Index = FindObjIndexInScenarioList(ObjType, ObjTag, ListType:=1)
        If Index > -1 Then
            'Remove it from appropriate lists
            '----------------------------------
            If ObjType = 1 Then
                ' Name and type are removed at the tag's index so all three junction total lists
                ' stay aligned.
                mvarScenarioJctTagsTotal.RemoveAt(Index)
                mvarScenarioJctNameTotal.RemoveAt(Index)
                mvarScenarioJctTypeTotal.RemoveAt(Index)
            ElseIf ObjType = 2 Then
                mvarScenarioPipeTagsTotal.RemoveAt(Index)
                mvarScenarioPipeNameTotal.RemoveAt(Index)
            End If
        End If

    End Sub

    '***********************************************************************
    Friend Sub ChangeScenarioJctPipe(ByRef ObjType As ComponentData.objtypesEnum, ByRef OldTag As Integer, ByRef NewTag As Integer, ByRef ObjName As String, ByRef JctType As Integer)
        Dim Index As Integer

        If EXE_Mode Then On Error Resume Next

        Index = FindObjIndexInScenarioList(ObjType, OldTag, 0)
        If Index > -1 Then
            If ObjType = ComponentData.objtypesEnum.objtypeJct Then
                mvarScenarioJctTagsList(Index) = NewTag
            ElseIf ObjType = ComponentData.objtypesEnum.objtypePipe Then
                mvarScenarioPipeTagsList(Index) = NewTag
            End If
            ChangeTagInDataString(ObjType, Index, OldTag, NewTag)
        End If
        Index = FindObjIndexInScenarioList(ObjType, OldTag, 1)
        ' With OldTag 0 and no total entry, a new entry is added under NewTag using ObjName and
        ' JctType. If OldTag is 0 but is found, the ElseIf branch retags it instead. A nonzero
        ' OldTag that is missing from the totals changes nothing there.
        If OldTag = 0 And Index = -1 Then
            'adding a ColdorChill fluid to a domestic or irrigation loop
            If ObjType = ComponentData.objtypesEnum.objtypeJct Then
                AddJctTagNameToList(NewTag, ObjName, JctType)
            ElseIf ObjType = ComponentData.objtypesEnum.objtypePipe Then
                AddPipeTagNameToList(NewTag, ObjName)
            End If
        ElseIf Index > -1 Then
            If ObjType = ComponentData.objtypesEnum.objtypeJct Then
                ' Only the tag is replaced; the stored name and type stay as they were, and
                ' ObjName and JctType go unused in this branch.
                mvarScenarioJctTagsTotal(Index) = NewTag
            ElseIf ObjType = ComponentData.objtypesEnum.objtypePipe Then
                mvarScenarioPipeTagsTotal(Index) = NewTag
            End If
        End If

    End Sub

    '***********************************************************************
    Private Sub ChangeTagInDataString(ByRef ObjType As Integer, ByRef ObjIndex As Integer, ByRef OldTag As Integer, ByRef NewTag As Integer)
        ' The data string may start with the 7-character "DELETED" plus one separator, so the
        ' first field starts at 8; otherwise it starts at 0. For pipes the tag is the first field,
        ' and for junctions it is the second. Example pipe: "DELETED,14,abc" gives FirstRepeat 8
        ' and SecondRepeat 10, so tag 14 becomes 21 in "DELETED,21,abc".
        Dim DataString As String
        Dim NewDataString As String
        Dim FirstRepeat As Integer
        Dim SecondRepeat As Integer

        If EXE_Mode Then On Error Resume Next

        If ObjType = 1 Then
            DataString = mvarScenarioJctDataList(ObjIndex)
        ElseIf ObjType = 2 Then
            DataString = mvarScenarioPipeDataList(ObjIndex)
        End If
        If DataString.Substring(0, 7) = "DELETED" Then
            FirstRepeat = 8
        Else
            FirstRepeat = 0
        End If
        SecondRepeat = DataString.IndexOf(",", FirstRepeat)
        ' For junctions, skip one more field. Example: "3,14,abc" gives SecondRepeat 1, then
        ' FirstRepeat 2 and SecondRepeat 4, so the result is "3," & "21" & ",abc".
        If ObjType = 1 Then
            FirstRepeat = SecondRepeat + 1
            SecondRepeat = DataString.IndexOf(",", FirstRepeat)
        End If
        NewDataString = ""
        ' When the tag starts at 0 there is nothing before it to keep.
        If FirstRepeat > 0 Then
            NewDataString = DataString.Substring(0, FirstRepeat)
        End If
        ' The part from SecondRepeat onward starts with the comma after the old tag, so the
        ' separator is kept.
        NewDataString = NewDataString & CommonStrings.ToSTR(NewTag) & DataString.Substring(SecondRepeat)
        If ObjType = 1 Then
            mvarScenarioJctDataList(ObjIndex) = NewDataString
        ElseIf ObjType = 2 Then
            mvarScenarioPipeDataList(ObjIndex) = NewDataString
        End If

    End Sub

    ''' <summary>
    ''' Releases object references on teardown. ProjectFluid is cleared from 1 to
    ''' NumberOfProjectFluids, so it is indexed from 1.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        Dim i As Integer
        With ScenarioSysProps
            For i = 1 To .NumberOfProjectFluids
                .ProjectFluid(i) = Nothing
            Next i
        End With
        mvarParentFluidGroupApplied = Nothing
        ScenarioFluidGroupApplied = Nothing
        mvarParentGSCGoals = Nothing
        mvarParentGSCVariables = Nothing
        ScenarioGSCGoals = Nothing
        ScenarioGSCVariables = Nothing
        mvarParentForceSets = Nothing
        ScenarioForceSets = Nothing
    End Sub

    ''' <summary>
    ''' Returns the scenario's own ScenarioForceSets, not mvarParentForceSets.
    ''' </summary>
    Friend Property ForceSetsApplied() As DynamicArray
        Get
            Return Me.ScenarioForceSets
        End Get
        Set(ByVal value As DynamicArray)

        End Set
    End Property

    '***********************************************************************
    Private Sub BuildSectioningData(ByVal ScenarioIndex As Integer, ByRef LocalSectioningUDT As ComponentData.SectioningProperties, ByRef ErrLocation As String)
        ' ScenarioIndex 0 means this scenario sends its own data; any other value sends the data
        ' of that scenario from ScenarioMgr. Each key is then looked up with GetInputLine. A
        ' LineNumber above 0 means the line was found and its value assigned. A missing key leaves
        ' that field of LocalSectioningUDT as the caller passed it in, so defaults set by the
        ' caller survive.
        Dim LineNumber As Long
        Dim LineString As String
        Dim OtherError As Integer

        If EXE_Mode Then On Error Resume Next

        OtherError = False
        LineNumber = 0
        ErrLocation = ""
        If ScenarioIndex = 0 Then
            SendDataToReadMod(8)
        Else
            ' SendDataToReadMod(8) must run before any GetInputLine call, since the lookups read
            ' from what the read module was given.
            ComponentData.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(8)
        End If
        ModelFileRead_Mod.GetInputLine("ShowDetailedSearchOpt", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        ' CInteger converts the found line text to the field's integer value.
        If LineNumber > 0 Then LocalSectioningUDT.ShowDetailedSearchOpt = CInteger(LineString)
        ModelFileRead_Mod.GetInputLine("MinSections", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.MinSections = CInteger(LineString)
        ModelFileRead_Mod.GetInputLine("MaxSections", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.MaxSections = CInteger(LineString)
        ModelFileRead_Mod.GetInputLine("MaxErrorOption", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.MaxPercentageErrorOption = CInteger(LineString, True)
        ModelFileRead_Mod.GetInputLine("MaxError", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.MaxPercentageError = CSingle(LineString, True)
        ModelFileRead_Mod.GetInputLine("PctBandwidth", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.PercentBandwidth = CSingle(LineString, True)
        ModelFileRead_Mod.GetInputLine("PctIncrement", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.PercentageIncrement = CSingle(LineString, True)
        ModelFileRead_Mod.GetInputLine("ShowIncludePipe", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.ShowIncludePipe = CInteger(LineString)
        ModelFileRead_Mod.GetInputLine("Sort", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        ' The text is read as a Boolean and then passed through CInt, so True is stored as -1 and
        ' False as 0.
        If LineNumber > 0 Then LocalSectioningUDT.Sort = CInt(CBoolean(LineString))
        ModelFileRead_Mod.GetInputLine("TimeStep", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.TimeStep = CSingle(LineString, True)
        ModelFileRead_Mod.GetInputLine("IdealSections", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.ControllingPipeIdealNumSections = CSingle(LineString, True)
        ModelFileRead_Mod.GetInputLine("Search", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.Search = CInteger(LineString, True)
        ModelFileRead_Mod.GetInputLine("SolutionGridType", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.SolutionGridType = CInteger(LineString, True)
        ModelFileRead_Mod.GetInputLine("MaxEstTemp", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        If LineNumber > 0 Then LocalSectioningUDT.MaxTempEst = CSingle(LineString, True)
        ModelFileRead_Mod.GetInputLine("MaxEstTempUnits", LineNumber, LineString, ErrLocation)
        If LineNumber = 0 And OtherError Then Exit Sub
        ' The units are stored as the raw line text, with no conversion.
        If LineNumber > 0 Then LocalSectioningUDT.MaxtempEst_Units = LineString
        ' With OtherError false, any location text left by the GetInputLine calls is cleared
        ' before returning.
        If Not OtherError Then ErrLocation = ""

    End Sub

End Class
