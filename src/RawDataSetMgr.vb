Option Strict Off
Option Explicit On

''' <summary>
''' The model's raw data sets (curve data junctions refer to by their RawDataFileName, which is the
''' set's RefKey), numbered from 1, and which objects of which scenarios use each set. Sets and
''' references are saved under [RAW DATA SETS] and [RAW DATA REFERENCES].
''' </summary>
Friend Class RawDataSetMgr

    Private Sets As New List(Of RawDataSet)
    Private NextRef As Integer = 1

    Friend ReadOnly Property NumRawDataSets As Integer
        Get
            Return Sets.Count
        End Get
    End Property

    ''' <summary>Set Index (1 to NumRawDataSets); Nothing outside.</summary>
    Default Friend ReadOnly Property Item(ByVal Index As Integer) As RawDataSet
        Get
            If Index < 1 OrElse Index > Sets.Count Then Return Nothing
            Return Sets(Index - 1)
        End Get
    End Property

    Friend ReadOnly Property RawDataSets(ByVal Index As Integer) As RawDataSet
        Get
            Return Item(Index)
        End Get
    End Property

    Friend ReadOnly Property DataSet(ByVal Index As Integer) As RawDataSet
        Get
            Return Item(Index)
        End Get
    End Property

    ''' <summary>The index of the set with this key, 0 when there is none.</summary>
    Friend Function GetDataSetIndex(ByVal RefKey As String) As Integer
        If String.IsNullOrEmpty(RefKey) Then Return 0
        Return Sets.FindIndex(Function(s) String.Equals(s.RefKey, RefKey, StringComparison.OrdinalIgnoreCase)) + 1
    End Function

    ''' <summary>A key no set has yet.</summary>
    Friend Function GetNextRawDataRef() As String
        Dim Key As String
        Do
            Key = "RawData" & NextRef.ToString
            NextRef += 1
        Loop While GetDataSetIndex(Key) > 0
        Return Key
    End Function

    ''' <summary>A new empty set with this key; returns its index.</summary>
    Friend Function CreateRawDataSet(ByVal RefKey As String) As Integer
        Dim NewSet As New RawDataSet
        NewSet.RefKey = RefKey
        Sets.Add(NewSet)
        Return Sets.Count
    End Function

#Region "References"
    ''' <summary>Object ObjTag of scenario ScenarioNum uses the set RefKey. Returns the set's index, 0 when there is no such set or it holds another type of object.</summary>
    Friend Function AddRawDataReference(ByVal RefKey As String, ByVal ObjTag As Integer, ByVal ScenarioNum As Integer, ByVal RefObjType As Integer) As Integer
        Dim Index As Integer = GetDataSetIndex(RefKey)
        If Index = 0 Then Return 0
        If Item(Index).AddRefObj(ObjTag, ScenarioNum, RefObjType) = 0 Then Return 0
        Return Index
    End Function

    Friend Sub RemoveRawDataReference(ByVal RefKey As String, ByVal ObjTag As Integer, ByVal ScenarioNum As Integer)
        Dim Index As Integer = GetDataSetIndex(RefKey)
        If Index > 0 Then Item(Index).RemoveRefObj(ObjTag, ScenarioNum)
    End Sub

    ''' <summary>Drops every reference of scenario ScenarioNum (0: of all scenarios).</summary>
    Friend Sub ClearAllReferences(ByVal ScenarioNum As Integer)
        For Each OneSet As RawDataSet In Sets
            OneSet.ClearAllReferences(ScenarioNum)
        Next
    End Sub

    ''' <summary>Drops the references of object ObjTag (of type ObjType) in scenario ScenarioNum from every set.</summary>
    Friend Sub RemoveAllReferencesOfTag(ByVal ObjTag As Integer, ByVal ObjType As Integer, ByVal ScenarioNum As Integer)
        For Each OneSet As RawDataSet In Sets
            If OneSet.RefObjType = ObjType OrElse OneSet.NumRefObjects = 0 Then OneSet.RemoveRefObj(ObjTag, ScenarioNum)
        Next
    End Sub

    Friend Function IsObjectReferenced(ByVal RefKey As String, ByVal ObjTag As Integer) As Boolean
        Dim Index As Integer = GetDataSetIndex(RefKey)
        If Index = 0 Then Return False
        With Item(Index)
            For i As Integer = 1 To .NumRefObjects
                If .RefObject(i) = ObjTag Then Return True
            Next
        End With
        Return False
    End Function

    ''' <summary>Object ObjTag of the current scenario moves from set OldKey to set NewKey.</summary>
    Friend Sub ChangeRawDataRefsOnDataSetChange(ByVal ObjTag As Integer, ByVal RefObjType As Integer, ByVal OldKey As String, ByVal NewKey As String)
        If String.Equals(OldKey, NewKey, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        RemoveRawDataReference(OldKey, ObjTag, ScenarioMgr.CurrentNumber)
        AddRawDataReference(NewKey, ObjTag, ScenarioMgr.CurrentNumber, RefObjType)
    End Sub

    ''' <summary>
    ''' After the data of set OldKey was saved as the new set NewKey: the other junctions of the
    ''' same type in this scenario that used OldKey (for a pump, in configuration ConfigIndex when it
    ''' is above 0) use NewKey too.
    ''' </summary>
    Friend Sub UpdateDataForAllReferences(ByVal SourceJct As JunctionCommon, ByVal RefObjType As Integer, ByVal OldKey As String, ByVal NewKey As String, ByVal ConfigIndex As Integer)
        If String.Equals(OldKey, NewKey, StringComparison.OrdinalIgnoreCase) OrElse GetDataSetIndex(NewKey) = 0 Then Exit Sub
        For JctIndex As Integer = 1 To MaxJctIndex
            Dim Jct = JctObj(JctIndex)
            If Jct Is Nothing OrElse Jct.JctType <> SourceJct.JctType OrElse Jct.Number = SourceJct.Number Then Continue For
            If ConfigIndex > 0 Then
                If ConfigIndex > Jct.JPump.NumConfigs Then Continue For
                If Not String.Equals(Jct.JPump.PumpConfig(ConfigIndex).RawDataFileName, OldKey, StringComparison.OrdinalIgnoreCase) Then Continue For
                Jct.JPump.PumpConfig(ConfigIndex).RawDataFileName = NewKey
            Else
                If Not String.Equals(Jct.RawDataFileName, OldKey, StringComparison.OrdinalIgnoreCase) Then Continue For
                Jct.RawDataFileName = NewKey
            End If
            ChangeRawDataRefsOnDataSetChange(Jct.Number, RefObjType, OldKey, NewKey)
        Next
    End Sub
#End Region

#Region "File"
    Friend Sub WriteAllRawDataSets(ByVal SaveFile As IO.StreamWriter)
        SaveFile.WriteLine()
        SaveFile.WriteLine("[RAW DATA SETS]")
        SaveFile.WriteLine("NumberOfRawDataSets =" & Sets.Count.ToString)
        SaveFile.WriteLine("NextRawDataRef =" & NextRef.ToString)
        For i As Integer = 1 To Sets.Count
            SaveFile.WriteLine("Raw Data Set " & i.ToString & " =" & Sets(i - 1).BuildDataSetData(True))
        Next
    End Sub

    ''' <summary>Reads the [RAW DATA SETS] section; the sets read replace those held.</summary>
    Friend Sub ReadAllRawDataSets(ByVal FileDes As Integer)
        Dim xLen As Integer, LineCount As Integer, Text As String = "", ErrLocation As String = ""
        Sets.Clear() : NextRef = 1
        NEWLoadHeadingData(FileDes, "[RAW DATA SETS]", xLen)
        If xLen <= 0 Then Exit Sub
        Call GetInputLine("NextRawDataRef", LineCount, Text, ErrLocation)
        If LineCount > 0 Then NextRef = Math.Max(1, CInteger(Text))
        Call GetInputLine("NumberOfRawDataSets", LineCount, Text, ErrLocation)
        Dim Count As Integer = If(LineCount > 0, CInteger(Text), 0)
        For i As Integer = 1 To Count
            Call GetInputLine("Raw Data Set " & i.ToString, LineCount, Text, ErrLocation)
            If LineCount = 0 Then Continue For
            Dim NewSet As New RawDataSet
            NewSet.RefKey = "None"
            Dim Pos As Integer = 1
            NewSet.ParseDataSetData(Text, Pos, True)
            Sets.Add(NewSet)
        Next
    End Sub

    ''' <summary>The references of each set that has any; OnlyIncludeScenariosWritten for a save of part of the scenarios.</summary>
    Friend Sub WriteAllRawDataReferences(ByVal SaveFile As IO.StreamWriter, ByVal OnlyIncludeScenariosWritten As Boolean)
        Dim Lines As New List(Of String)
        For Each OneSet As RawDataSet In Sets
            If OneSet.NumRefObjects > 0 Then Lines.Add(OneSet.BuildDataSetReference(OnlyIncludeScenariosWritten))
        Next
        SaveFile.WriteLine()
        SaveFile.WriteLine("[RAW DATA REFERENCES]")
        SaveFile.WriteLine("NumberOfRawDataReferences =" & Lines.Count.ToString)
        For i As Integer = 1 To Lines.Count
            SaveFile.WriteLine("Raw Data Reference " & i.ToString & " =" & Lines(i - 1))
        Next
    End Sub

    Friend Sub ReadRawDataReferences(ByVal FileDes As Integer)
        Dim xLen As Integer, LineCount As Integer, Text As String = "", ErrLocation As String = ""
        NEWLoadHeadingData(FileDes, "[RAW DATA REFERENCES]", xLen)
        If xLen <= 0 Then Exit Sub
        Call GetInputLine("NumberOfRawDataReferences", LineCount, Text, ErrLocation)
        Dim Count As Integer = If(LineCount > 0, CInteger(Text), 0)
        For i As Integer = 1 To Count
            Call GetInputLine("Raw Data Reference " & i.ToString, LineCount, Text, ErrLocation)
            If LineCount = 0 Then Continue For
            ' the line starts with the set's key
            Dim Index As Integer = GetDataSetIndex(Text.Split(","c)(0).Trim)
            If Index = 0 Then Continue For
            Dim Pos As Integer = 1
            Item(Index).ParseDataSetReferences(Text, Pos)
        Next
    End Sub
#End Region

End Class
