' Reads and writes the text records that store workspace layer settings, and holds those settings
' in memory. Each class has a constructor that parses a delimited build string and a writer that
' appends the same layout to a StringBuilder, so each reader and its writer must keep the same
' field order and separators. Parameter combinations and per-object display text records make up a
' layer's display specification. A layer snapshot stores layer visibility and edit states, the
' view position and a preset ID. New preset IDs come from a shared counter.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports System.ServiceModel
Imports System.Text
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports NationalInstruments.Analysis.Conversion
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraLayout.Customization
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Math
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraSplashScreen

Partial Module Workspace_Layers_Module
    #Region "Data Framework"

    Partial Class WorkspaceLayers_GlobalSettings
        ' Variable declarations

        Public Sub New(ByVal BuildStr As String)
            ' Runs the parameterless constructor first, so anything it sets up is in place before
            ' parsing. Any field the string leaves out keeps that state.
            Me.New()
            Dim spl1() As String
            ' Fields are pipe-separated in the order described below. The first seven are read by
            ' fixed index, so a shorter string raises an index error.
            spl1 = BuildStr.Split(CChar("|"))
            Dim StandardFontSpl() As String
            Dim LocationSplit() As String

            ' Format is NumDigits | Text display options | Label font | Title font | Legend Font | TitleLoc | LegendLoc | ColorMapLegendLoc | AnimationTimeLabelLoc

            ' Param 1 - Number of Digits After Decimal Place
            NumDigits = CInt(spl1(0))

            ' Param 2 - Text Options
            Dim TxtOptStr() As String
            ' The i-th flag goes to enum value i. A list shorter than the enum leaves the later
            ' options untouched.
            TxtOptStr = spl1(1).Split(CChar(","))
            For i As Integer = 0 To TxtOptStr.Length - 1
                ' For example, a list of three values sets only textoptTitle, textoptFileName and
                ' textoptComment_DEAD.
                TextOptions(CType(i, textoptEnum)) = CBool(TxtOptStr(i))
            Next

            ' Param 3 - Label Font
            StandardFontSpl = spl1(2).Split(CChar(","))
            ' A font field is "name,size,style". The style is the integer value of the FontStyle
            ' flags, so 3 gives Bold plus Italic.
            LabelFont = New Font(StandardFontSpl(0), CSingle(StandardFontSpl(1), True, False), CType(CInt(StandardFontSpl(2)), FontStyle))

            ' Param 4 - Title Font
            StandardFontSpl = spl1(3).Split(CChar(","))
            TitleFont = New Font(StandardFontSpl(0), CSingle(StandardFontSpl(1), True, False), CType(CInt(StandardFontSpl(2)), FontStyle))

            ' Param 5 - Legend Font
            StandardFontSpl = spl1(4).Split(CChar(","))
            LegendFont = New Font(StandardFontSpl(0), CSingle(StandardFontSpl(1), True, False), CType(CInt(StandardFontSpl(2)), FontStyle))

            ' Param 6 - Title Location
            LocationSplit = spl1(5).Split(CChar(","))
            TitleLocation = New PointF(CSingle(LocationSplit(0), True, False), CSingle(LocationSplit(1), True, False))

            ' Param 7 - Legend Location
            LocationSplit = spl1(6).Split(CChar(","))
            LegendLocation = New PointF(CSingle(LocationSplit(0), True, False), CSingle(LocationSplit(1), True, False))

            ' Param 8 - ColorMapLegend Location
            If spl1.Length > 7 Then
                LocationSplit = spl1(7).Split(CChar(","))
                ColorMapLegendLocation = New PointF(CSingle(LocationSplit(0), True, False), CSingle(LocationSplit(1), True, False))
            End If

            ' Param 9 - AnimationTimeLabel Location
            If spl1.Length > 8 Then
                LocationSplit = spl1(8).Split(CChar(","))
                AnimationTimeLabelLocation = New PointF(CSingle(LocationSplit(0), True, False), CSingle(LocationSplit(1), True, False))
            End If
        End Sub

        ''' <summary>
        ''' Writes one line in the layout that the parsing constructor reads, after a
        ''' "GlobalLayerSettings=" key.
        ''' </summary>
        Friend Sub WriteToFile(ByVal sb As StringBuilder)

            Dim WriteStr As String
            WriteStr = "GlobalLayerSettings="
            WriteStr &= NumDigits ' Number of digits to round to
            WriteStr &= "|"
            Dim FirstFlag As Boolean = True

            ' Enum.GetValues returns the values in ascending order, 0 to 11. That matches the
            ' index the constructor uses for each flag.
            For Each txtopt As textoptEnum In System.Enum.GetValues(GetType(textoptEnum))
                If Not FirstFlag Then WriteStr &= ","
                WriteStr &= CBooleanWrite(TextOptions(txtopt))
                FirstFlag = False
            Next

            Dim LabelFonts As New List(Of Font) From {LabelFont, TitleFont, LegendFont}
            For Each ff As Font In LabelFonts
                With ff
                    ' CStr of a FontStyle gives its numeric value, which matches the CInt the
                    ' constructor uses to read it back.
                    WriteStr &= "|" & .Name & "," & CDecimalWrite(CStr(.Size)) & "," & CStr(.Style)
                End With
            Next

            WriteStr &= "|" & CDecimalWrite(CStr(TitleLocation.X)) & "," & CDecimalWrite(CStr(TitleLocation.Y))
            WriteStr &= "|" & CDecimalWrite(CStr(LegendLocation.X)) & "," & CDecimalWrite(CStr(LegendLocation.Y))
            ' Both optional locations are always written, so a saved line always has nine fields.
            WriteStr &= "|" & CDecimalWrite(CStr(ColorMapLegendLocation.X)) & "," & CDecimalWrite(CStr(ColorMapLegendLocation.Y))
            WriteStr &= "|" & CDecimalWrite(CStr(AnimationTimeLabelLocation.X)) & "," & CDecimalWrite(CStr(AnimationTimeLabelLocation.Y))
            sb.AppendLine(WriteStr)
        End Sub

        ''' <summary>
        ''' Every option falls through to Case Else, so the result is False for any value.
        ''' </summary>
        Private Function TextOptionDefaultValue(ByVal TextOption As textoptEnum) As Boolean
            Select Case TextOption
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Copies the digit count, every text option flag and the three font references from the
        ''' other object. The Font objects are shared, not cloned.
        ''' </summary>
        Public Sub CopyMeFrom(ByVal OtherGlobalSettings As WorkspaceLayers_GlobalSettings)
            ' This copies data into the current object from another object

            With OtherGlobalSettings
                NumDigits = .NumDigits
                For i As Integer = 0 To TextOptions.Count - 1
                    TextOptions(CType(i, textoptEnum)) = .TextOptions(CType(i, textoptEnum))
                Next
                LabelFont = .LabelFont
                TitleFont = .TitleFont
                LegendFont = .LegendFont
            End With
        End Sub

        ''' <summary>
        ''' Positions of the fields in the pipe-separated build string, in the order the constructor
        ''' reads them.
        ''' </summary>
        Private Enum DataField
            NumDigits = 0
            TextOptions = 1
            LabelFont = 2
            TitleFont = 3
            LegendFont = 4
            TitleLocation = 5
            LegendLocation = 6
            ColorMapLegendLocation = 7
            AnimationTimeLabelLocation = 8
        End Enum

        ' ********************* SETTINGS THAT GO TO IPF FILE
        Friend Enum textoptEnum
            textoptTitle
            textoptFileName
            textoptComment_DEAD
            textoptLegendUnits 'units of legend
            textoptScenarioName
            textoptGrid_DEAD
            textoptBackPicture_DEAD
            textoptClosedSymbols_DEAD
            textoptClosedStyle_DEAD
            textoptXTSTime
            textoptLinkedPipes_DEAD
            textoptWkspcSymbols_DEAD
        End Enum
    End Class

    ''' <summary>
    ''' Identifies one output parameter by group, ID and units.
    ''' </summary>
    Class ParameterCombination
        Friend Group As ComponentData.OutputParamGroupEnum
        Friend ID As Integer
        Friend Units As String

        Sub New(GroupIn As ComponentData.OutputParamGroupEnum, IDIn As Integer, UnitsIn As String)
            Group = GroupIn
            ID = IDIn
            Units = UnitsIn
        End Sub
        Sub New(ParameterComboIn As ParameterCombination)
            With ParameterComboIn
                Group = .Group
                ID = .ID
                Units = .Units
            End With
        End Sub
        ''' <summary>
        ''' Builds a combination from a tuple whose three items are group, ID and units.
        ''' </summary>
        Sub New(ParameterTupleIn As Tuple(Of ComponentData.OutputParamGroupEnum, Integer, String))
            With ParameterTupleIn
                Group = .Item1
                ID = .Item2
                Units = .Item3
            End With
        End Sub
        ''' <summary>
        ''' Two combinations are equal only when group, ID and units all match. Anything that is not
        ''' a ParameterCombination, or is Nothing, is unequal.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing Then Return False
            Dim ExistParam As ParameterCombination = TryCast(obj, ParameterCombination)
            If ExistParam Is Nothing Then Return False
            ' Test the ID 
            If Me.Group = ExistParam.Group And Me.ID = ExistParam.ID And Me.Units = ExistParam.Units Then
                Return True
            Else
                Return False
            End If
        End Function
    End Class

    ''' <summary>
    ''' Describes which parameters a layer shows next to pipes and junctions, and which objects the
    ''' text is applied to.
    ''' </summary>
    Class LayerDisplayTextSpecification
        Friend PipeParameterCombinations As List(Of ParameterCombination)
        Friend JunctionParameterCombinations As List(Of ParameterCombination)
        Friend ShowPipeSymbols As Boolean
        Friend ShowJctSymbols As Boolean
        ''' <summary>
        ''' When True, the applied objects are all pipes and junctions of the layer, not a stored
        ''' list.
        ''' </summary>
        Friend AppliedObjectsSameAsLayerObjects As Boolean
        Friend AppliedPipeTags As Dictionary(Of Integer, ObjectDisplayText)
        Friend AppliedJctTags As Dictionary(Of Integer, ObjectDisplayText)

        Sub New()
            PipeParameterCombinations = New List(Of ParameterCombination)
            JunctionParameterCombinations = New List(Of ParameterCombination)
            ShowPipeSymbols = False
            ShowJctSymbols = False
            AppliedObjectsSameAsLayerObjects = True
            AppliedPipeTags = New Dictionary(Of Integer, ObjectDisplayText)
            AppliedJctTags = New Dictionary(Of Integer, ObjectDisplayText)
        End Sub
        ''' <summary>
        ''' The first string has the form "pipe entries:junction entries". Within each part, entries
        ''' are separated by "|" and each entry is "group,ID,units", for example
        ''' "1,4,psia|1,7,ft:2,3,psia". The second string has the form "flag|pipe tags:junction
        ''' tags".
        ''' </summary>
        Sub New(ByVal SelectedParametersBuildStr As String, ByVal AppliedObjectsBuildStr As String, ByVal LayerID As Integer, Optional OnConversion As Boolean = False)
            ' Constructor built from WriteToFile features of the object.
            Dim SelectedPipeParamsStr As String
            Dim SelectedJunctionParamsStr As String
            Dim SpecStr() As String

            PipeParameterCombinations = New List(Of ParameterCombination)
            JunctionParameterCombinations = New List(Of ParameterCombination)
            ShowPipeSymbols = False
            ShowJctSymbols = False
            AppliedObjectsSameAsLayerObjects = True
            AppliedPipeTags = New Dictionary(Of Integer, ObjectDisplayText)
            AppliedJctTags = New Dictionary(Of Integer, ObjectDisplayText)

            ' 1. Parameter combinations specified in layer.
            SpecStr = SelectedParametersBuildStr.Split(CChar(":")) ' Pipe/Jct separated by ":". Note that cannot split pipe groups by ":" because ":" is in Pipe Class name.
            ' Now separately add pipe and junction params.
            SelectedPipeParamsStr = SpecStr(0)
            ' Only the first two pieces are read, so a string without ":" raises an index error.
            SelectedJunctionParamsStr = SpecStr(1)
            Dim ParamStrs() As String
            Dim ParamSpec() As String
            ParamStrs = SelectedPipeParamsStr.Split(CChar("|"))
            For Each item As String In ParamStrs
                If String.IsNullOrEmpty(item) Then Continue For ' Allow "continue" when not array.
                ' Units are taken from the third comma piece only. A units text must not contain
                ' ",", "|" or ":" or it will not read back whole.
                ParamSpec = item.Split(CChar(","))
                'If Converting ImpComponentsOnly, but gets a ComponentProperty, then skip.
                If OnConversion AndAlso
                    CInt(ParamSpec(0)) <> 21 Then
                    Continue For
                End If
                PipeParameterCombinations.Add(New ParameterCombination(CType(CInt(ParamSpec(0)), ComponentData.OutputParamGroupEnum), CInt(ParamSpec(1)), CStr(ParamSpec(2))))
            Next
            ParamStrs = SelectedJunctionParamsStr.Split(CChar("|"))
            For Each item As String In ParamStrs
                If String.IsNullOrEmpty(item) Then Continue For
                ParamSpec = item.Split(CChar(","))
                'If Converting ImpComponentsOnly, but gets a ComponentProperty, then skip.
                If OnConversion AndAlso
                    CInt(ParamSpec(0)) <> 22 Then
                    Continue For
                End If
                ' Junction entries are read the same way as pipe entries, but go into the junction
                ' list.
                JunctionParameterCombinations.Add(New ParameterCombination(CType(CInt(ParamSpec(0)), ComponentData.OutputParamGroupEnum), (CInt(ParamSpec(1))), CStr(ParamSpec(2))))
            Next

            ' 2. Parse and execute code applying specified objects in layer
            AppliedObjectsSameAsLayerObjects = CBoolean(AppliedObjectsBuildStr.Split(CChar("|"))(0))
            Dim AppliedObjsList As String() = AppliedObjectsBuildStr.Split(CChar("|"))(1).Split(CChar(":"))
            Dim AppliedPipesStr As String = AppliedObjsList(0)
            Dim AppliedJctsStr As String = AppliedObjsList(1)
            Dim AppliedPipeTagStrs As String() = AppliedPipesStr.Split(CChar(","))
            ' An empty tag list splits into a single empty string, which the loops below skip.
            Dim AppliedJctTagStrs As String() = AppliedJctsStr.Split(CChar(","))

            ' When the flag is set, the stored tag lists are ignored and the tags are read from
            ' the layer's current contents. Each object gets a new ObjectDisplayText with no text
            ' lines.
            If AppliedObjectsSameAsLayerObjects Then
                For Each PipeTag As Integer In GetAllPipeTagsInLayer(LayerID)
                    AppliedPipeTags.Add(PipeTag, New ObjectDisplayText(True, PipeTag))
                Next
                For Each JctTag As Integer In GetAllJctTagsInLayer(LayerID)
                    AppliedJctTags.Add(JctTag, New ObjectDisplayText(False, JctTag))
                Next
            Else
                For Each AppliedPipeTagStr As String In AppliedPipeTagStrs
                    If String.IsNullOrEmpty(AppliedPipeTagStr) Then Continue For ' Allow "continue" when not array.
                    ' Dictionary.Add throws if the same tag is listed twice.
                    AppliedPipeTags.Add(CInt(AppliedPipeTagStr), New ObjectDisplayText(True, CInt(AppliedPipeTagStr)))
                Next
                For Each AppliedJctTagStr As String In AppliedJctTagStrs
                    If String.IsNullOrEmpty(AppliedJctTagStr) Then Continue For ' Allow "continue" when not array.
                    AppliedJctTags.Add(CInt(AppliedJctTagStr), New ObjectDisplayText(False, CInt(AppliedJctTagStr)))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Writes the parameter lists in the layout the parsing constructor reads. An empty pipe or
        ''' junction list writes nothing before or after the ":", and the reader turns that back
        ''' into an empty list.
        ''' </summary>
        Public Sub WriteSelectedParamsToFile(ByVal sb As StringBuilder)
            ' Parameters Selected
            ' Transfer pipe selected parameters from index to string
            Dim FirstFlag As Boolean = True
            For Each ParamCombo As ParameterCombination In PipeParameterCombinations
                If Not FirstFlag Then sb.Append("|")
                ' CStr of the enum Group gives its number, which the reader parses with CInt.
                sb.Append(CStr(ParamCombo.Group) & "," & CStr(ParamCombo.ID) & "," & ParamCombo.Units)
                FirstFlag = False
            Next
            sb.Append(":")
            FirstFlag = True
            For Each ParamCombo As ParameterCombination In JunctionParameterCombinations
                If Not FirstFlag Then sb.Append("|")
                sb.Append(CStr(ParamCombo.Group) & "," & CStr(ParamCombo.ID) & "," & ParamCombo.Units)
                FirstFlag = False
            Next
            sb.AppendLine("")
        End Sub
        ''' <summary>
        ''' Writes "flag|pipe tags:junction tags", the second string the parsing constructor reads.
        ''' The tag keys are written even when the flag is set, although the reader then ignores
        ''' them.
        ''' </summary>
        Public Sub WriteAppliedObjectsToFile(ByVal sb As StringBuilder)
            Dim WriteStr As String
            WriteStr = CBooleanWrite(AppliedObjectsSameAsLayerObjects) & "|"
            Dim FirstFlag As Boolean = True
            For Each PipeTag As Integer In AppliedPipeTags.Keys
                WriteStr &= If(FirstFlag, "", ",") & PipeTag
                FirstFlag = False
            Next
            WriteStr &= ":"
            FirstFlag = True
            For Each JctTag As Integer In AppliedJctTags.Keys
                WriteStr &= If(FirstFlag, "", ",") & JctTag
                FirstFlag = False
            Next
            sb.AppendLine(WriteStr)
        End Sub

    End Class

    ''' <summary>
    ''' Holds the text lines shown beside one pipe or junction, identified by its tag.
    ''' </summary>
    Friend Class ObjectDisplayText
        Friend isPipe As Boolean
        Friend ObjTag As Integer
        Friend DisplayTexts As List(Of String) ' Each item is the text line next to the component.
        ' NOTE: DisplayTexts does NOT include units. Rather units are included in the actual string result.
        Sub New(isPipeIn As Boolean, ObjTagIn As Integer)
            isPipe = isPipeIn
            ObjTag = ObjTagIn
            DisplayTexts = New List(Of String)
        End Sub
        ''' <summary>
        ''' Copies into a new list, so changing the copy's lines does not change the source's lines.
        ''' </summary>
        Sub New(CopyObj As ObjectDisplayText)
            With CopyObj
                isPipe = .isPipe
                ObjTag = .ObjTag
                DisplayTexts = New List(Of String)(.DisplayTexts)
            End With
        End Sub


    End Class
    #End Region

    #Region "Layer Manipulation Facilities - properties"

    Friend Enum LayerDisplayTextSyncType
        CurrentAppliedObjects
        CurrentSelectedParameters
        CurrentLayerObjects
        SelectedWorkspaceObjects
    End Enum

    ''' <summary>
    ''' GeneralModelData has the same value as Standard, so the two cannot be told apart at run
    ''' time. All uses -1, outside the other values.
    ''' </summary>
    Friend Enum LayerCategoryEnum
        Standard
        ColorResultsAnimations
        ScenarioComparison
        GeneralModelData = Standard
        All = -1
    End Enum

    #End Region
    ''' <summary>
    ''' The values start at 1, so the default 0 is not a valid member.
    ''' </summary>
    Friend Enum ParamValidEnum
        ParamValid = 1
        ParamInvalid = 2
        GroupInvalid = 3 ' this in the case when the Project or Model are invalidated
    End Enum

    Friend Enum LayersImportItems
        Numbers = 1
        Names = 2
        Sizes = 3
        Schedules = 4
        Styles = 5
    End Enum

    ''' <summary>
    ''' Stores a named view preset: each layer's visible and editable flags, a view position with
    ''' zoom, and whether that position is applied.
    ''' </summary>
    Class LayerSnapshot
        Private SnapshotName As String
        Private PresetID As Integer
        Private LayerStates As Dictionary(Of Integer, Tuple(Of Boolean, Boolean)) ' Key = LayerID, Value = Tuple(Of Visibility, Editable)
        Private WorkspaceLocation As Tuple(Of PointF, Single) ' Location, Zoom
        Private UseWorkspaceInfo As Boolean
        ''' <summary>
        ''' Objects built for file reading get PresetID 0 and take their ID from the file. Other
        ''' objects take the next number from the shared counter, so loading does not use up counter
        ''' values.
        ''' </summary>
        Sub New(Optional FromFile As Boolean = False)
            LayerStates = New Dictionary(Of Integer, Tuple(Of Boolean, Boolean))
            WorkspaceLocation = Tuple.Create(New PointF(0, 0), 100.0F) ' Default unzoomed at center.
            UseWorkspaceInfo = False
            SnapshotName = ""
            If FromFile Then
                PresetID = 0
            Else
                PresetID = GetNewPresetID()
            End If
        End Sub
        ''' <summary>
        ''' The string is comma-separated: name, layer count, one "ID,visible,editable" triple per
        ''' layer, then X, Y, zoom, the use-position flag and the preset ID. With a count of 2, the
        ''' triples fill positions 2 to 7 and X is read from position 8.
        ''' </summary>
        Sub New(ByVal SnapFromFile As String)
            Me.New(True) ' Pass FromFile = True to default Constructor
            ' Init constructor from Snapshot
            Dim SnapSplit() As String = SnapFromFile.Split(CChar(","))
            ' The name goes through AddFluidComma on reading and RemoveFluidComma on writing, so
            ' these two calls must stay paired.
            SnapshotName = AddFluidComma(SnapSplit(0), True)

            Dim LayerStr_Count As Integer = CInt(SnapSplit(1))
            Dim SplitIndex As Integer = 2
            For i As Integer = 0 To LayerStr_Count - 1
                LayerStates.Add(CInt(SnapSplit(SplitIndex)), Tuple.Create(CBool(SnapSplit(SplitIndex + 1)), CBool(SnapSplit(SplitIndex + 2))))
                ' Each layer uses three fields, so the index moves by 3 for each layer.
                SplitIndex += 3
            Next
            WorkspaceLocation = Tuple.Create(New PointF(CSingle(SnapSplit(SplitIndex), True, False), CSingle(SnapSplit(SplitIndex + 1), True, False)), CSingle(SnapSplit(SplitIndex + 2), True, False))
            UseWorkspaceInfo = CBool(SnapSplit(SplitIndex + 3))
            PresetID = CInt(SnapSplit(SplitIndex + 4))
        End Sub

        Property LayerStatesDict As Dictionary(Of Integer, Tuple(Of Boolean, Boolean))
            Get
                Return LayerStates
            End Get
            Set(value As Dictionary(Of Integer, Tuple(Of Boolean, Boolean)))
                LayerStates = value
            End Set
        End Property
        Property WorkspaceLocationInfo As Tuple(Of PointF, Single)
            Get
                Return WorkspaceLocation
            End Get
            Set(value As Tuple(Of PointF, Single))
                WorkspaceLocation = value
            End Set
        End Property
        Property UseWorkspaceLocation As Boolean
            Get
                Return UseWorkspaceInfo
            End Get
            Set(value As Boolean)
                UseWorkspaceInfo = value
            End Set
        End Property
        Property LayerSnapshotName As String
            Get
                Return SnapshotName
            End Get
            Set(value As String)
                SnapshotName = value
            End Set
        End Property
        Property LayerPresetID As Integer
            Get
                Return PresetID
            End Get
            Set(value As Integer)
                PresetID = value
            End Set
        End Property
        ''' <summary>
        ''' Clears the old states first, so layers that have since been removed do not remain. Tree
        ''' nodes above level 0 are layers whose Tag is a LayerRow. A LayerID that appears twice
        ''' makes Add throw.
        ''' </summary>
        Public Sub CaptureSnapshot(ByVal TreeList As TreeList)
            LayerStates.Clear()
            ' Iterate through layers and capture their Visible and Editable state.
            Dim LayerNodes As List(Of TreeListNode) = TreeList.GetNodeList
            For Each LayerNode As TreeListNode In LayerNodes
                If LayerNode.Level > 0 Then ' Is a layer.
                    With CType(LayerNode.Tag, Workspace_Layers_DS.LayerRow)
                        LayerStates.Add(.LayerID, Tuple.Create(.LayerVisible, .LayerEditable))
                    End With
                End If
            Next
            ' Capture the Workspace Location and Zoom level.
            WorkspaceLocation = Tuple.Create(FORMWorkspace.DiagramWS.DocPosition, FORMWorkspace.DiagramWS.DocScale)
        End Sub

        ''' <summary>
        ''' Returns the counter's current value, then increments it. With the counter at 5, this
        ''' returns 5 and leaves 6.
        ''' </summary>
        Private Function GetNewPresetID() As Integer
            Dim ReturnVal As Integer = NextPresetID
            NextPresetID += 1
            Return ReturnVal
        End Function

        ''' <summary>
        ''' Copies the name, layer states, position and use-position flag into the other snapshot,
        ''' but not PresetID. A new dictionary is built, so the two snapshots do not share one; the
        ''' Tuples are immutable.
        ''' </summary>
        Public Sub CopyTo(OtherSnapshot As LayerSnapshot)
            Dim NewLayerStates As New Dictionary(Of Integer, Tuple(Of Boolean, Boolean))
            Dim NewName As String = SnapshotName
            For i As Integer = 0 To LayerStates.Count - 1
                Dim LayerID As Integer = LayerStates.Keys(i)
                NewLayerStates.Add(LayerID, Tuple.Create(LayerStates(LayerID).Item1, LayerStates(LayerID).Item2))
            Next
            Dim NewWSLocation As Tuple(Of PointF, Single) = Tuple.Create(WorkspaceLocation.Item1, WorkspaceLocation.Item2)
            Dim NewUseWSLoc As Boolean = UseWorkspaceLocation

            With OtherSnapshot
                .LayerSnapshotName = NewName
                .LayerStatesDict = NewLayerStates
                .WorkspaceLocationInfo = NewWSLocation
                .UseWorkspaceLocation = NewUseWSLoc
            End With
        End Sub
        ''' <summary>
        ''' Builds one "SnapshotN=" line in the layout the string constructor reads, with N taken
        ''' from IdentifierNum.
        ''' </summary>
        Friend Function GetSnapshotFileWriteLine(IdentifierNum As Integer) As String
            Dim sb As New StringBuilder
            sb.Append("Snapshot" & IdentifierNum & "=")
            ' Snapshot name
            sb.Append(CommonStrings.RemoveFluidComma(SnapshotName, "", True) & ",")
            ' Layer states
            sb.Append(LayerStates.Count & ",")
            For Each LayerID As Integer In LayerStates.Keys
                ' The Booleans are turned into "True"/"False" text, which CBool reads back in the
                ' constructor.
                sb.Append(LayerID & "," & LayerStates(LayerID).Item1 & "," & LayerStates(LayerID).Item2 & ",")
            Next
            sb.Append(CDecimalWrite(CStr(WorkspaceLocation.Item1.X)) & "," & CDecimalWrite(CStr(WorkspaceLocation.Item1.Y)) & "," & CDecimalWrite(CStr(WorkspaceLocation.Item2)) & ",")
            sb.Append(UseWorkspaceLocation & ",")
            ' The preset ID is the last field, so nothing follows it.
            sb.Append(PresetID)
            Return sb.ToString
        End Function

    End Class
End Module
