' Holds workspace preference copying, the saving and loading of chosen output label parameters,
' and the per-component lists of graph parameters. WorkspaceInfo.Initialize sizes the preference
' arrays, and CopyMeFrom calls it before copying each field from another instance.
' WorkspaceLabelDefaults rebuilds grouped parameter dictionaries from the current pipe and
' junction selections while writing them as "group,ID,units" lines, each section ended by a blank
' line. The matching load methods stop at that blank line. GraphParamSelection keeps one list of
' integer IDs per GraphOptionsEnum key, filled from hardcoded defaults, XTS parameters, another
' instance or the INI file, and saved as "Name= ids" lines.
Imports System.Drawing.Drawing2D
Imports DevExpress.Utils


Partial Module ComponentData

#Region "User Selectable Global Preference"
    Partial Public Structure WorkspaceInfo
        ''' <summary>
        ''' Sizes the arrays before use, because structure array fields start as Nothing.
        ''' DiaThickValues gets indices 0 to 2 in both dimensions, ColorArray gets 101 slots (0 to
        ''' 100) and ColorRGB gets 0 to 3. It also sets a default 8.25 point font.
        ''' </summary>
        Friend Sub Initialize()
            ReDim DiaThickValues(2, 2)
            ReDim ColorArray(100)
            ReDim ColorRGB(3)
            WkspFont = New Drawing.Font("Microsoft Sans Serif", 8.25!)
        End Sub

        ''' <summary>
        ''' Initialize runs first so that this instance gets its own new arrays, and the element
        ''' loops below then fill them. A plain structure assignment would leave both instances
        ''' sharing the same array objects. The source is passed ByRef but is only read.
        ''' </summary>
        Friend Sub CopyMeFrom(ByRef OtherWorkspacePref As WorkspaceInfo)
            Me.Initialize()
            Me.GridSizeIndex = OtherWorkspacePref.GridSizeIndex
            Me.ShowGrid = OtherWorkspacePref.ShowGrid
            Me.GridLineStyle = OtherWorkspacePref.GridLineStyle
            Me.SnapToGrid = OtherWorkspacePref.SnapToGrid
            Me.PipeDrawMode = OtherWorkspacePref.PipeDrawMode
            Me.PipeLineThickness = OtherWorkspacePref.PipeLineThickness
            Me.ReverseCTRL = OtherWorkspacePref.ReverseCTRL
            Me.VaryThickness = OtherWorkspacePref.VaryThickness
            ' Only indices 1 and 2 of each dimension are copied; row and column 0 keep the values
            ' set by Initialize.
            Me.DiaThickValues(1, 1) = OtherWorkspacePref.DiaThickValues(1, 1)
            Me.DiaThickValues(1, 2) = OtherWorkspacePref.DiaThickValues(1, 2)
            Me.DiaThickValues(2, 1) = OtherWorkspacePref.DiaThickValues(2, 1)
            Me.DiaThickValues(2, 2) = OtherWorkspacePref.DiaThickValues(2, 2)
            Me.DiaThickUnits = OtherWorkspacePref.DiaThickUnits
            Me.ClosedPipeStyle = OtherWorkspacePref.ClosedPipeStyle
            Me.ArrowsOnPipes = OtherWorkspacePref.ArrowsOnPipes
            Me.AutoAdjust = OtherWorkspacePref.AutoAdjust
            Me.JctIconStyle = OtherWorkspacePref.JctIconStyle
            Me.JunctionIconSize = OtherWorkspacePref.JunctionIconSize
            Me.JctLabelLoc = OtherWorkspacePref.JctLabelLoc
            Me.ShowClosedJctBorder = OtherWorkspacePref.ShowClosedJctBorder
            Me.AutoIncPipeLabel = OtherWorkspacePref.AutoIncPipeLabel
            Me.AutoIncJctLabel = OtherWorkspacePref.AutoIncJctLabel
            Me.ShowNameNum = OtherWorkspacePref.ShowNameNum
            Me.UseShiftForLabelDrags = OtherWorkspacePref.UseShiftForLabelDrags
            Me.PipeLabelColor = OtherWorkspacePref.PipeLabelColor
            Me.JctLabelColor = OtherWorkspacePref.JctLabelColor
            Me.WorkspaceBaseColor = OtherWorkspacePref.WorkspaceBaseColor
            Me.WorkspaceChildColor = OtherWorkspacePref.WorkspaceChildColor
            Me.WorkspaceGrandChildColor = OtherWorkspacePref.WorkspaceGrandChildColor
            Me.WorkspaceGen3Color = OtherWorkspacePref.WorkspaceGen3Color
            Me.WorkspaceGen4Color = OtherWorkspacePref.WorkspaceGen4Color
            Me.WorkspaceOptimizedColor = OtherWorkspacePref.WorkspaceOptimizedColor
            Me.UndefinedColor = OtherWorkspacePref.UndefinedColor
            Me.PipeColor = OtherWorkspacePref.PipeColor
            Me.SelectColor = OtherWorkspacePref.SelectColor
            Me.ClosedJctColor = OtherWorkspacePref.ClosedJctColor
            Me.GridColor = OtherWorkspacePref.GridColor
            ' Font is a reference type, so both instances end up pointing at the same font object,
            ' and the font made by Initialize is dropped.
            Me.WkspFont = OtherWorkspacePref.WkspFont
            Me.InflowSymbol = OtherWorkspacePref.InflowSymbol
            Me.OutflowSymbol = OtherWorkspacePref.OutflowSymbol
            Me.ClosedPipeSymbol = OtherWorkspacePref.ClosedPipeSymbol
            Me.ClosedJctSymbol = OtherWorkspacePref.ClosedJctSymbol
            Me.PipeFittingSymbol = OtherWorkspacePref.PipeFittingSymbol
            Me.TransientSpecialConditionSymbol = OtherWorkspacePref.TransientSpecialConditionSymbol
            Me.TransientExistsSymbol = OtherWorkspacePref.TransientExistsSymbol
            Me.InfinitePipeSpecialConditionSymbol = OtherWorkspacePref.InfinitePipeSpecialConditionSymbol
            Me.GSCVariable = OtherWorkspacePref.GSCVariable
            Me.GSCGoal = OtherWorkspacePref.GSCGoal

            Me.ReverseSelectBehavior = OtherWorkspacePref.ReverseSelectBehavior
            Me.Popup = OtherWorkspacePref.Popup
            Me.BackgroundPictureScaling = OtherWorkspacePref.BackgroundPictureScaling
            Me.UseFlowSymbols = OtherWorkspacePref.UseFlowSymbols
            Me.UseClosedSymbols = OtherWorkspacePref.UseClosedSymbols
            Me.ForceUpdateConnections = OtherWorkspacePref.ForceUpdateConnections
            Me.MaxDiameter = OtherWorkspacePref.MaxDiameter
            Me.MinDiameter = OtherWorkspacePref.MinDiameter
            ' The bound 100 matches the ReDim ColorArray(100) in Initialize, so all 101 entries
            ' are copied.
            For i As Integer = 0 To 100
                Me.ColorArray(i) = OtherWorkspacePref.ColorArray(i)
            Next
            Me.ColorKey = OtherWorkspacePref.ColorKey
            Me.ColorOffSet = OtherWorkspacePref.ColorOffSet
            ' Index 0 of ColorRGB is skipped; only the three slots 1 to 3 come from the source.
            For i As Integer = 1 To 3
                Me.ColorRGB(i) = OtherWorkspacePref.ColorRGB(i)
            Next

        End Sub

    End Structure
#End Region

    ''' <summary>
    ''' LossName is Nothing until Initialize is called, which gives it eight slots (0 to 7).
    ''' </summary>
    Public Structure AddLossType
        Friend Sub Initialize()
            ReDim LossName(7)
        End Sub

        Public LossName() As String

    End Structure

    ''' <summary>
    ''' Keeps the chosen output label parameters as lists of (ID, units) pairs, grouped by output
    ''' group, one dictionary for pipes and one for junctions. The Save methods also refresh these
    ''' dictionaries from the current global selections.
    ''' </summary>
    Friend Class WorkspaceLabelDefaults
        Sub New()
            PipeParameters = New Dictionary(Of OutputParamGroupEnum, List(Of Tuple(Of Integer, String)))
            JctParameters = New Dictionary(Of OutputParamGroupEnum, List(Of Tuple(Of Integer, String)))

            ' In order to maintain the order of editing parameters on the Preferences form, they must be sorted
            ' Hardcode adding defaults for Special group which happen to be the first two items in the preferences form
            PipeParameters.Add(OutputParamGroupEnum.paramGroupPipeSpecial, New List(Of Tuple(Of Integer, String)))
            ' The pipe Special group starts with IDs 2 and 5 and the junction Special group with
            ' IDs 2 and 3, all with units "None". These defaults last only until a Save or Load
            ' method clears the dictionary.
            PipeParameters(OutputParamGroupEnum.paramGroupPipeSpecial).Add(Tuple.Create(Of Integer, String)(Convert.ToInt32(2), "None"))
            PipeParameters(OutputParamGroupEnum.paramGroupPipeSpecial).Add(Tuple.Create(Of Integer, String)(Convert.ToInt32(5), "None"))

            JctParameters.Add(OutputParamGroupEnum.paramGroupJctSpecial, New List(Of Tuple(Of Integer, String)))
            JctParameters(OutputParamGroupEnum.paramGroupJctSpecial).Add(Tuple.Create(Of Integer, String)(Convert.ToInt32(2), "None"))
            JctParameters(OutputParamGroupEnum.paramGroupJctSpecial).Add(Tuple.Create(Of Integer, String)(Convert.ToInt32(3), "None"))
        End Sub

        ''' <summary>
        ''' Clears PipeParameters and rebuilds it from CurrentPipeSelectedParameters while writing,
        ''' so after the call the dictionary matches what was written. Entries in the same group are
        ''' appended in the order they are found, and dictionary keys appear in first-seen order.
        ''' </summary>
        Public Sub SavePipePrefsToFile(ByRef writer As IO.StreamWriter)
            PipeParameters.Clear()

            For i As Integer = 0 To CurrentPipeSelectedParameters.Count - 1
                Dim group As OutputParamGroupEnum = CurrentPipeSelectedParameters(i).Group
                Dim currentID As Integer = CurrentPipeSelectedParameters(i).ID
                Dim currentUnits As String = CurrentPipeSelectedParameters(i).Units
                If PipeParameters.Keys.Contains(group) Then
                    PipeParameters(group).Add(Tuple.Create(Of Integer, String)(currentID, currentUnits))
                Else
                    PipeParameters.Add(group, New List(Of Tuple(Of Integer, String)))
                    PipeParameters(group).Add(Tuple.Create(Of Integer, String)(currentID, currentUnits))
                End If

                ' Str puts a leading space before non-negative numbers, so Trim is needed. For
                ' example, group 3, ID 5 and units "ft" are written as "3,5,ft".
                writer.WriteLine(Str(group).Trim & "," & Str(currentID).Trim & "," & currentUnits)
            Next

            ' The blank line marks the end of this section, and it is what makes
            ' LoadPipePrefsFromFile stop reading.
            writer.WriteLine() 'Section separator
        End Sub

        ''' <summary>
        ''' Reads "group,ID,units" lines from the reader's current position into PipeParameters,
        ''' after clearing it. It stops at the first empty line or at the end of the stream, where
        ''' ReadLine returns Nothing. Each line needs at least three comma-separated fields.
        ''' </summary>
        Public Sub LoadPipePrefsFromFile(ByRef reader As IO.StreamReader)
            PipeParameters.Clear()

            Dim group As OutputParamGroupEnum
            Dim currentID As Integer
            Dim currentUnits As String

            ' The non-empty starting value lets the loop be entered; the loop is actually left
            ' through the Return below.
            Dim staticLine As String = "temp"
            While Not String.IsNullOrEmpty(staticLine)
                staticLine = reader.ReadLine()
                If String.IsNullOrEmpty(staticLine) = True Then Return

                Dim splitStr() As String = staticLine.Split(New Char() {","c})
                ' The text field is converted to its number and then to the enum, so "3" becomes
                ' group 3. The ID string is converted to Integer by implicit conversion.
                group = CType(splitStr(0), OutputParamGroupEnum)
                currentID = splitStr(1)
                currentUnits = splitStr(2)

                ' Adds the pair to an existing group list, or creates the list the first time a
                ' group is seen.
                If PipeParameters.Keys.Contains(group) Then
                    PipeParameters(group).Add(Tuple.Create(Of Integer, String)(currentID, currentUnits))
                Else
                    PipeParameters.Add(group, New List(Of Tuple(Of Integer, String)))
                    PipeParameters(group).Add(Tuple.Create(Of Integer, String)(currentID, currentUnits))
                End If
            End While
        End Sub


        ''' <summary>
        ''' Works the same way as SavePipePrefsToFile, but uses CurrentJctSelectedParameters and
        ''' JctParameters. It writes the same line format and ends with its own blank-line
        ''' separator.
        ''' </summary>
        Public Sub SaveJctPrefsToFile(ByRef writer As IO.StreamWriter)
            JctParameters.Clear()
            Dim group As OutputParamGroupEnum
            Dim currentID As Integer
            Dim currentUnits As String
            For i As Integer = 0 To CurrentJctSelectedParameters.Count - 1

                group = CurrentJctSelectedParameters(i).Group
                currentID = CurrentJctSelectedParameters(i).ID
                currentUnits = CurrentJctSelectedParameters(i).Units
                If JctParameters.Keys.Contains(group) Then
                    JctParameters(group).Add(Tuple.Create(Of Integer, String)(currentID, currentUnits))
                Else
                    JctParameters.Add(group, New List(Of Tuple(Of Integer, String)))
                    JctParameters(group).Add(Tuple.Create(Of Integer, String)(currentID, currentUnits))
                End If

                writer.WriteLine(Str(group).Trim & "," & Str(currentID).Trim & "," & currentUnits)
            Next

            writer.WriteLine() 'Section separator
        End Sub


        ''' <summary>
        ''' Works the same way as LoadPipePrefsFromFile, but fills JctParameters. The reader must be
        ''' positioned at the start of the junction section, which means after the pipe section's
        ''' blank line if both were written to one file.
        ''' </summary>
        Public Sub LoadJctPrefsFromFile(ByRef reader As IO.StreamReader)
            JctParameters.Clear()

            Dim group As OutputParamGroupEnum
            Dim currentID As Integer
            Dim currentUnits As String

            Dim staticLine As String = "temp"

            While Not String.IsNullOrEmpty(staticLine)
                staticLine = reader.ReadLine()
                If String.IsNullOrEmpty(staticLine) = True Then Return

                Dim splitStr() As String = staticLine.Split(New Char() {","c})

                group = CType(splitStr(0), OutputParamGroupEnum)
                currentID = splitStr(1)
                currentUnits = splitStr(2)

                If JctParameters.Keys.Contains(group) Then
                    JctParameters(group).Add(Tuple.Create(Of Integer, String)(currentID, currentUnits))
                Else
                    JctParameters.Add(group, New List(Of Tuple(Of Integer, String)))
                    JctParameters(group).Add(Tuple.Create(Of Integer, String)(currentID, currentUnits))
                End If
            End While
        End Sub

        ''' <summary>
        ''' Each group maps to an ordered list of (parameter ID, units text) pairs.
        ''' </summary>
        Public PipeParameters As Dictionary(Of OutputParamGroupEnum, List(Of Tuple(Of Integer, String)))
        Public JctParameters As Dictionary(Of OutputParamGroupEnum, List(Of Tuple(Of Integer, String)))

    End Class

    ''' <summary>
    ''' Keeps the selected graph parameter IDs for each of the 17 GraphOptionsEnum keys. Positions 0
    ''' to 16 line up with ParamStrs and with the enum values cast from those integers.
    ''' </summary>
    Friend Class GraphParamSelection
        ''' <summary>
        ''' Every key gets its list in AddComponentContainers. The methods below only clear or
        ''' append to these lists and never remove keys, so indexing by a key does not fail.
        ''' </summary>
        Public Selected As New Dictionary(Of GraphOptionsEnum, List(Of Integer))

        ''' <summary>
        ''' All 17 empty lists are created first. When Temporary is True, the global
        ''' ComponentData.GraphParameters selections are copied in, so the new instance can be
        ''' edited without changing the global one.
        ''' </summary>
        Public Sub New(Optional ByVal Temporary As Boolean = False)
            AddComponentContainers()

            If Temporary = True Then
                CopyData(ComponentData.GraphParameters)
            End If
        End Sub

        ''' <summary>
        ''' Clears this instance and then appends each source list by position to the list whose key
        ''' has the same numeric value. The source lists are only read.
        ''' </summary>
        Public Sub CopyData(ByVal FromObj As GraphParamSelection)
            ClearAllSelections()
            For i As Integer = 0 To 16
                For Each value As Integer In FromObj.Selected.Values(i)
                    Selected(i).Add(value)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Empties every list but keeps all keys in place.
        ''' </summary>
        Public Sub ClearAllSelections()
            For Each list As List(Of Integer) In Selected.Values
                list.Clear()
            Next
        End Sub

        ''' <summary>
        ''' Starts at 3, which leaves out the two profile entries and TransientPipe. Each remaining
        ''' option gets the IDs of its XTS parameters appended without clearing, so calling this
        ''' twice would add duplicates.
        ''' </summary>
        Public Sub LoadXTSDefaults()
            For i As Integer = 3 To 16
                Dim xtsParams() As OutputParameter = GetXTSParams(CType(i, GraphOptionsEnum), True)
                Dim paramList As New List(Of Integer)
                For Each item As OutputParameter In xtsParams
                    paramList.Add(item.ID)
                Next
                Selected(CType(i, GraphOptionsEnum)).AddRange(paramList)
            Next
        End Sub

        ''' <summary>
        ''' When EXE_Mode is on, On Error Resume Next makes a failed write move on to the next line
        ''' instead of raising an error.
        ''' </summary>
        Public Sub SaveUserDefaults(ByVal StreamWriter As System.IO.StreamWriter)
            If EXE_Mode = True Then
                On Error Resume Next
            End If

            For i As Integer = 0 To 16
                ' Writes one line per option, for example "AirValve= 18,16,19". An empty list
                ' gives "AirValve= ".
                StreamWriter.WriteLine(ParamStrs(i) & "= " & String.Join(Of Integer)(",", Selected(CType(i, GraphOptionsEnum)).ToArray))
            Next
        End Sub

        ''' <summary>
        ''' Clears all lists, opens the INI file in shared input mode and uses LoadHeadingData to
        ''' find how many entries the section header has. Then it reads one value per ParamStrs name
        ''' and appends the parsed IDs.
        ''' </summary>
        Public Sub ReadTransferUserDefaults()
            ClearAllSelections()
            Dim ErrMsgStr As String = "Opening " & INI_FileName
            Dim fnum As Integer = FreeFile() 'next available file number
            FileOpen(fnum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)

            Dim SectionCount As Integer

            'Load the element heading data to the database
            Dim obj As DatabaseObject = DatabaseObj(1)
            Dim Heading As String = obj.GetDBSectionHeader(24, False) 'THIS must be changed every time the number of sections changes.
            LoadHeadingData(fnum, Heading, SectionCount, False, False) 'this routine loads the data into the graph parameters database

            ' If the INI file has no such section, the hardcoded application defaults are loaded
            ' instead and the file is closed before returning.
            If SectionCount = 0 Then
                LoadAppDefaults(False)
                FileClose(fnum)
                Exit Sub
            End If

            Dim LineCount As Integer
            Dim DataString As String

            For i As Integer = 0 To 16
                GetInputLine(ParamStrs(i), LineCount, DataString, ErrMsgStr)
                If LineCount > 0 Then
                    ' If a key is present but has no IDs, that option's list stays empty. Each
                    ' comma-separated item must convert to Int32, or Convert.ToInt32 throws.
                    If DataString.Length = 0 Then Continue For
                    Dim optionList As New List(Of Integer)
                    For Each item As String In DataString.Split(","c)
                        optionList.Add(Convert.ToInt32(item))
                    Next
                    Selected(CType(i, GraphOptionsEnum)).AddRange(optionList)
                End If
            Next

            FileClose(fnum)
        End Sub

        ''' <summary>
        ''' Adds the 17 keys in the same order as ParamStrs. Adding a key that is already present
        ''' would throw, so this should run only once per instance, from the constructor.
        ''' </summary>
        Private Sub AddComponentContainers()
            Selected.Add(GraphOptionsEnum.ProfileSteadyPipe, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.ProfileTransientPipe, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientPipe, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientAirValve, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientCheckValve, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientControlValve, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientGasAccu, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientLiquidAccu, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientPump, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientReliefValve, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientReservoir, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientSpray, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientSurgeTank, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientTurbine, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientValve, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientWeir, New List(Of Integer))
            Selected.Add(GraphOptionsEnum.TransientCommonJct, New List(Of Integer))
        End Sub

        ''' <summary>
        ''' These names are the keys of the INI lines. Their order must stay in step with the enum
        ''' values 0 to 16 that SaveUserDefaults and ReadTransferUserDefaults cast from the loop
        ''' index.
        ''' </summary>
        Private ParamStrs() As String = {"ProfileSteadyPipe", "ProfileTransientPipe", "TransientPipe", "AirValve", "CheckValve", "ControlValve", "GasAccu", "LiquidAccu", "Pump",
                "ReliefValve", "Reservoir", "SprayDisch", "SurgeTank", "Turbine", "Valve", "Weir", "Common"}

        ''' <summary>
        ''' Clears all lists and fills them with fixed ID lists, kept in the order given.
        ''' TransientCommonJct receives no IDs, so it stays empty.
        ''' </summary>
        Public Sub LoadAppDefaults(Optional ByVal SkipXTSCall As Boolean = False)
            ClearAllSelections()

            'Profile
            Selected(GraphOptionsEnum.ProfileSteadyPipe).AddRange(New Integer() {1, 4, 5, 6, 7, 14})
            ' The transient profile and the transient pipe options get the same 11 IDs in the same
            ' order.
            Selected(GraphOptionsEnum.ProfileTransientPipe).AddRange(New Integer() {3, 4, 5, 7,
                                                                           1, 2, 14, 8,
                    10, 9, 6})

            'Transient pipe
            Selected(GraphOptionsEnum.TransientPipe).AddRange(New Integer() {3, 4, 5, 7,
                                                                           1, 2, 14, 8,
                    10, 9, 6})


            'Transient components
            Selected(GraphOptionsEnum.TransientAirValve).AddRange(New Integer() {18, 16, 19})
            Selected(GraphOptionsEnum.TransientCheckValve).AddRange(New Integer() {26, 46, 42})
            Selected(GraphOptionsEnum.TransientControlValve).AddRange(New Integer() {25, 45, 41, 49})
            Selected(GraphOptionsEnum.TransientGasAccu).AddRange(New Integer() {98, 99, 97, 1, 95, 2, 3, 96, 4})
            ' The liquid accumulator option gets a single ID, so Add is used instead of AddRange.
            Selected(GraphOptionsEnum.TransientLiquidAccu).Add(50)
            Selected(GraphOptionsEnum.TransientPump).AddRange(New Integer() {94, 93, 61, 79, 60,
                    59, 5, 81, 80})
            Selected(GraphOptionsEnum.TransientReliefValve).AddRange(New Integer() {27, 47, 43, 28, 30, 71, 69})
            Selected(GraphOptionsEnum.TransientReservoir).AddRange(New Integer() {57, 53, 55, 58, 54, 56})
            Selected(GraphOptionsEnum.TransientSpray).AddRange(New Integer() {6, 8, 9, 7})
            Selected(GraphOptionsEnum.TransientSurgeTank).AddRange(New Integer() {14, 10, 12, 15, 13, 11})
            Selected(GraphOptionsEnum.TransientTurbine).AddRange(New Integer() {52, 51})
            Selected(GraphOptionsEnum.TransientValve).AddRange(New Integer() {24, 44, 40, 48})
            Selected(GraphOptionsEnum.TransientWeir).AddRange(New Integer() {37, 36, 32, 34, 39, 38, 33, 35})

        End Sub
    End Class

    ''' <summary>
    ''' 0 stands for an undefined method, and 1 and 2 are the two selectable values.
    ''' </summary>
    Friend Enum ATKFMethodEnum
        atkfUndefined = 0
        atkfOriginal = 1
        atkfImproved = 2
    End Enum

    ''' <summary>
    ''' The values are grouped by tens: 1 to 3 are numeric changes, 11 to 12 are integer changes,
    ''' and 21 to 23 are string changes.
    ''' </summary>
    Public Enum ChangeCodeEnum
        chngSetEqualTo = 1
        chngAddValue = 2
        chngAddValuePct = 3
        chngSetIntegerTo = 11
        chngAddIntegerValue = 12
        chngSetStringTo = 21
        chngAddString = 22
        chngDeleteString = 23
    End Enum

    ''' <summary>
    ''' 0 means success and every other value names one failure reason.
    ''' </summary>
    Public Enum ChangeObjErrorEnum
        chngerrNone = 0
        chngerrObjNotFound = 1
        chngerrInvalidParamID = 2
        chngerrParamConflict = 3
        chngerrParamValueInvalid = 4
        chngerrChangeTypeInvalid = 5
        chngerrExcelDataInvalid = 6
        chngerrParamNoUnits = 7
        chngerrObjTypeInvalid = 8
        chngerrScenarioNotFound = 9
        chngerrScenarioNotUnique = 10
        chngerrJctTypeInvalid = 11
        chngerrErrorInRoutine = 12
    End Enum

End Module
