Option Strict Off
Option Explicit On

''' <summary>
''' A custom (library) junction: its name, its junction type and the type's data as the library
''' holds it (what BuildJctTypeData writes for custom data), with the raw data sets (pump and
''' loss curves ...) by configuration number. SetUpCustomData builds the type object from the
''' data, for a junction to take over (SetInternalToCustomJct); UnloadCustomData lets it go.
''' </summary>
Friend Class CustomJct

    Public CustomName As String = ""
    Public JctType As Integer
    Public JctTypeData As String = ""
    Public ReadOnly RawDataConfig As New Dictionary(Of Integer, RawDataSet)
    Private mvarInternalJctObj As Object

    Public ReadOnly Property InternalJctObj() As Object
        Get
            Return mvarInternalJctObj
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal ConfigIndex As Integer) As RawDataSet
        Get
            Return RawDataConfig(ConfigIndex)
        End Get
    End Property

    Public Function IsThereRawData(ByVal ConfigIndex As Integer) As Boolean
        Return RawDataConfig.ContainsKey(ConfigIndex) AndAlso RawDataConfig(ConfigIndex) IsNot Nothing
    End Function

    ''' <summary>
    ''' Makes the type object from the library data (or DataString, which then becomes the
    ''' library data); ErrFlag is the parse's error flag.
    ''' </summary>
    Public Sub SetUpCustomData(Optional ByRef ErrFlag As Integer = 0, Optional ByVal DataString As String = "")
        If Not String.IsNullOrEmpty(DataString) Then JctTypeData = DataString
        Dim Jct As New JunctionCommon
        Jct.InitializeJctType(JctType)
        mvarInternalJctObj = Jct.SpecificJunctionType
        If mvarInternalJctObj Is Nothing Then ErrFlag = 1 : Exit Sub
        ErrFlag = 0
        If String.IsNullOrEmpty(JctTypeData) Then Exit Sub
        Dim IPos As Integer = If(JctTypeData.StartsWith(","), 2, 1)
        mvarInternalJctObj.ParseJctTypeData(JctTypeData, IPos, 0, True, Jct.JctDataVersion, ErrFlag)
    End Sub

    Public Sub UnloadCustomData()
        mvarInternalJctObj = Nothing
    End Sub

End Class
