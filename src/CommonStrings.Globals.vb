Imports System.IO

''' <summary>
''' The members of CommonStrings that use the program's globals: separator types, the project
''' name and the data sources of the scenario compare.
''' </summary>
Partial Friend Module CommonStrings

    ''' <summary>The separator type of comma separated model data.</summary>
    Friend Const COMMA As Integer = sepTypeEnum.SepTypeComma

    ''' <summary>The character a separator type stands for (a comma unless tab or colon).</summary>
    Friend Function GetSepTypeCharacter(ByVal SepType As Integer) As String
        Select Case SepType
            Case sepTypeEnum.sepTypeTab : Return vbTab
            Case sepTypeEnum.septypeColon : Return ":"
            Case Else : Return ","
        End Select
    End Function

    ''' <summary>
    ''' Text with field FieldNumber blanked, fields counted from 0 between the separators of
    ''' SepType (with a leading separator, field 1 is the first value).
    ''' </summary>
    Friend Function NullFieldInString(ByVal Text As String, ByVal FieldNumber As Integer, ByVal SepType As Integer) As String
        If Text Is Nothing Then Return ""
        Dim Sep As String = GetSepTypeCharacter(SepType)
        Dim Fields() As String = Text.Split({Sep}, StringSplitOptions.None)
        If FieldNumber < 0 OrElse FieldNumber >= Fields.Length Then Return Text
        Fields(FieldNumber) = ""
        Return String.Join(Sep, Fields)
    End Function

    ''' <summary>
    ''' The path without its extension; with no path, the name of the open project without its
    ''' extension.
    ''' </summary>
    Friend Function FileNameWithoutExtension(Optional ByVal FileName As String = "") As String
        If String.IsNullOrEmpty(FileName) Then Return Path.GetFileNameWithoutExtension(If(ProjectName, ""))
        Return Path.Combine(If(Path.GetDirectoryName(FileName), ""), Path.GetFileNameWithoutExtension(FileName))
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Scenario data. A child scenario stores only the fields that differ from its parent; a
    ' blank field takes the parent's value. ActionType 1 (compare the active model to the saved
    ' case) builds such a string of differences; every other action merges the scenario's
    ' fields over the parent's.
    ' ---------------------------------------------------------------------------------------

    Private Function FieldGiven(ByVal Value As String, ByVal ReadFlag As Integer) As Boolean
        Return ReadFlag = 0 AndAlso Not String.IsNullOrWhiteSpace(Value)
    End Function

    ''' <summary>
    ''' Appends one field to Build: the difference (ActionType 1) or the merged value. DataSource
    ''' tells whether it came from the scenario or the parent. ScenarioFlag and ParentFlag are
    ''' the read flags of GetStringData (0 when the field was there). CounterSource is accepted
    ''' for the counter fields, whose list sizes SetCounterFieldInfo has set.
    ''' </summary>
    Friend Sub CompareDataString(ByVal ActionType As Integer, ByRef Build As String, ByVal ScenarioValue As String, ByVal ParentValue As String,
                                 ByRef DataSource As datasourceEnum, ByRef ObjectDataSource As datasourceEnum,
                                 ByVal ScenarioFlag As Integer, ByVal ParentFlag As Integer, ByVal CounterSource As Integer)
        Dim Value As String
        Dim FromScenario As Boolean
        If ActionType = 1 Then
            FromScenario = FieldGiven(ScenarioValue, ScenarioFlag) AndAlso (ParentFlag <> 0 OrElse ScenarioValue.Trim <> If(ParentValue, "").Trim)
            Value = If(FromScenario, ScenarioValue.Trim, "")
        Else
            FromScenario = FieldGiven(ScenarioValue, ScenarioFlag)
            Value = If(FromScenario, ScenarioValue.Trim, If(ParentFlag = 0, If(ParentValue, "").Trim, ""))
        End If
        DataSource = If(FromScenario, datasourceEnum.datasourceScenario, datasourceEnum.datasourceParent)
        Build &= "," & Value
    End Sub

    ''' <summary>
    ''' Reads the count field of a variable length list: NumParentItems gets the parent's count
    ''' and NumScenarioItems the scenario's, which is the parent's when the scenario leaves it
    ''' blank. CounterSource tells which one gave the count.
    ''' </summary>
    Friend Sub SetCounterFieldInfo(ByVal ActionType As Integer, ByVal FieldsPerItem As Integer, ByRef NumScenarioItems As Integer,
                                   ByRef ScenarioPosition As Integer, ByVal ScenarioString As String, ByRef NumParentItems As Integer,
                                   ByRef ParentPosition As Integer, ByVal ParentString As String, ByVal SepType As Integer,
                                   ByVal ScenarioValue As String, ByVal ParentValue As String, ByVal ScenarioFlag As Integer,
                                   ByRef CounterSource As Integer, ByVal Unused As Integer)
        NumParentItems = If(String.IsNullOrWhiteSpace(ParentValue), 0, CommonNumbers.CInteger(ParentValue))
        If FieldGiven(ScenarioValue, ScenarioFlag) Then
            NumScenarioItems = CommonNumbers.CInteger(ScenarioValue)
            CounterSource = datasourceEnum.datasourceScenario
        Else
            NumScenarioItems = NumParentItems
            CounterSource = datasourceEnum.datasourceParent
        End If
    End Sub

    ''' <summary>
    ''' Reads a variable length list of NumScenarioItems (scenario) and NumParentItems (parent)
    ''' items of FieldsPerItem fields each (NumLists times over) and appends it to Build. With
    ''' ActionType 1 unchanged fields are left blank, unless the counts differ; otherwise a
    ''' blank scenario field takes the parent's. NoScenarioData is set when the scenario gave no
    ''' field; ObjectDataSource becomes the scenario when it gave any. DefaultValue (other than
    ''' -999) fills fields that neither gives.
    ''' </summary>
    Friend Sub CompareVariableDataString(ByVal ActionType As Integer, ByVal NumLists As Integer, ByVal SlotID As Integer, ByVal FieldsPerItem As Integer,
                                         ByRef Build As String, ByVal NumScenarioItems As Integer, ByRef ScenarioPosition As Integer, ByVal ScenarioString As String,
                                         ByVal NumParentItems As Integer, ByRef ParentPosition As Integer, ByVal ParentString As String, ByVal SepType As Integer,
                                         ByRef ObjectDataSource As datasourceEnum, ByVal ScenarioName As String, ByVal CounterSource As Integer,
                                         ByRef NoScenarioData As Boolean, ByVal DefaultValue As Double)
        Dim PerItem As Integer = Math.Max(1, FieldsPerItem) * Math.Max(1, NumLists)
        Dim ScenarioFields As List(Of String) = ReadFields(ScenarioString, ScenarioPosition, Math.Max(0, NumScenarioItems) * PerItem)
        Dim ParentFields As List(Of String) = ReadFields(ParentString, ParentPosition, Math.Max(0, NumParentItems) * PerItem)
        Dim FromScenario As Boolean = False
        For i As Integer = 0 To ScenarioFields.Count - 1
            Dim Scenario As String = ScenarioFields(i).Trim
            Dim Parent As String = If(i < ParentFields.Count, ParentFields(i).Trim, Nothing)
            Dim Value As String
            If ActionType = 1 Then
                Value = If(NumScenarioItems <> NumParentItems OrElse Scenario <> Parent, Scenario, "")
            ElseIf Scenario.Length > 0 Then
                Value = Scenario
            ElseIf Parent IsNot Nothing Then
                Value = Parent
            Else
                Value = If(DefaultValue <> -999, CommonNumbers.CDecimalWrite(DefaultValue), "")
            End If
            If Scenario.Length > 0 Then FromScenario = True
            Build &= "," & Value
        Next
        NoScenarioData = Not FromScenario
        If FromScenario Then ObjectDataSource = datasourceEnum.datasourceScenario
    End Sub

    Private Function ReadFields(ByVal Source As String, ByRef Position As Integer, ByVal Count As Integer) As List(Of String)
        Dim Fields As New List(Of String)
        For i As Integer = 1 To Count
            Dim Value As String = ""
            Dim Flag As Integer
            ModelFileRead_Mod.GetStringData(Source, Position, 0, Value, Flag, True)
            Fields.Add(If(Flag = 0, Value, ""))
        Next
        Return Fields
    End Function

End Module
