' Builds a data set holding one typed table whose rows are JoinTableRow objects, created through
' the NewRowFromBuilder override. Rows are added through AddJoinTableRow, and the typed properties
' read back the four columns the join form needs.
Imports System.Data

''' <summary>
''' Typed data set of JoinPipes.JoinManager: one JoinTable row per junction, with whether it is
''' to be joined, its index, tag (number) and name, the classification details and JoinType,
''' and whether it is selected and shown.
''' </summary>
Friend Class JoinPipesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created with the set and added to Tables in the constructor, so the field and the set's
    ''' table collection refer to the same instance.
    ''' </summary>
    Friend ReadOnly JoinTable As New JoinTableDataTable

    Friend Sub New()
        DataSetName = "JoinPipesDataSet"
        Tables.Add(JoinTable)
    End Sub

    Friend Class JoinTableDataTable
        Inherits TypedDataTable(Of JoinTableRow)
        Friend Sub New()
            ' Columns are given as name and type pairs, and AddJoinTableRow passes its values in
            ' this same order.
            MyBase.New("JoinTable", {}, "Join", GetType(Boolean), "Index", GetType(Integer), "Tag", GetType(Integer), "Name", GetType(String),
                       "Details", GetType(String), "Type", GetType(Integer), "Selected", GetType(Boolean), "Shown", GetType(Boolean))
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal Builder As DataRowBuilder) As DataRow
            ' The join form casts each row it loops over to JoinTableRow, which works because rows
            ' are made here.
            Return New JoinTableRow(Builder)
        End Function
        Friend Function AddJoinTableRow(ByVal Join As Boolean, ByVal Index As Integer, ByVal Tag As Integer, ByVal Name As String, ByVal Details As String, ByVal Type As Integer, ByVal Selected As Boolean, ByVal Shown As Boolean) As JoinTableRow
            Return AddRow(Join, Index, Tag, Name, Details, Type, Selected, Shown)
        End Function
    End Class

    Friend Class JoinTableRow
        Inherits DataRow
        Friend Sub New(ByVal Builder As DataRowBuilder)
            MyBase.New(Builder)
        End Sub
        Friend ReadOnly Property Join As Boolean
            Get
                ' CBool and CInt throw on a DBNull cell, so each of these columns needs a value.
                Return CBool(Me("Join"))
            End Get
        End Property
        Friend ReadOnly Property Tag As Integer
            Get
                Return CInt(Me("Tag"))
            End Get
        End Property
        Friend ReadOnly Property Type As Integer
            Get
                Return CInt(Me("Type"))
            End Get
        End Property
        Friend ReadOnly Property Shown As Boolean
            Get
                Return CBool(Me("Shown"))
            End Get
        End Property
    End Class
End Class
