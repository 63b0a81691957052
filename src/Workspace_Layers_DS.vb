' Builds an in-memory layer model from four tables whose columns come from name/type pairs passed
' to one generic base table, with each table keyed on its identifying columns. The settings and
' object tables are tied to Layer by LayerID relations, so child rows can only refer to existing
' layers. Row classes read and write columns by name and convert them with CInt, CBool or CStr.
' The Add helpers fill a row positionally in column order, and the Find helpers look rows up by
' primary key.
Imports System.Data

''' <summary>
''' Typed data set of the workspace layers: the layers, the per-layer pipe/junction settings,
''' the objects (type 1 junction, 2 pipe, 4 annotation) each layer holds, and the combined
''' settings that ApplyPipeAndJunctionLayersStandard builds from the visible layers. The table
''' and column names and the column order are those the model file's [Layer] section is written
''' and read with (SaveLayerTable / ReadAllLayers).
''' </summary>
Partial Friend Class Workspace_Layers_DS
    Inherits DataSet

    Friend ReadOnly Layer As New LayerDataTable
    Friend ReadOnly LayerSettingPipesJunctions As New LayerSettingPipesJunctionsDataTable
    Friend ReadOnly LayerObject As New LayerObjectDataTable
    Friend ReadOnly LayerSettingPipesJunctionsCombined As New LayerSettingPipesJunctionsCombinedDataTable

    Friend Sub New()
        DataSetName = "Workspace_Layers_DS"
        ' Tables must be in the data set before Relations.Add runs, because a relation can only
        ' link columns of tables in the same data set.
        Tables.AddRange({Layer, LayerSettingPipesJunctions, LayerObject, LayerSettingPipesJunctionsCombined})
        ' Relations.Add with two columns also creates constraints by default. A
        ' LayerSettingPipesJunctions or LayerObject row whose LayerID has no Layer row is
        ' rejected, and deleting or renumbering a layer cascades to its child rows.
        Relations.Add("Layer_LayerSettingPipesJunctions", Layer.Columns("LayerID"), LayerSettingPipesJunctions.Columns("LayerID"))
        Relations.Add("Layer_LayerObject", Layer.Columns("LayerID"), LayerObject.Columns("LayerID"))
    End Sub

    Friend Class LayerDataTable
        Inherits TypedDataTable(Of LayerRow)
        Friend Sub New()
            ' The key names LayerID, so each layer ID occurs once. The remaining arguments
            ' alternate between column name and type, which gives six columns here.
            MyBase.New("Layer", {"LayerID"}, "LayerID", GetType(Integer), "LayerCategory", GetType(Integer), "LayerSort", GetType(Integer),
                       "LayerName", GetType(String), "LayerVisible", GetType(Boolean), "LayerEditable", GetType(Boolean))
        End Sub
        ''' <summary>
        ''' Without this override, NewRow would create plain DataRow objects, and the CType to
        ''' LayerRow in AddRow and Find would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal Builder As DataRowBuilder) As DataRow
            Return New LayerRow(Builder)
        End Function
        Friend Function AddLayerRow(ByVal LayerID As Integer, ByVal LayerCategory As Integer, ByVal LayerSort As Integer, ByVal LayerName As String, ByVal LayerVisible As Boolean, ByVal LayerEditable As Boolean) As LayerRow
            ' Values are matched by position, so this argument order must follow the column order
            ' declared in the constructor.
            Return AddRow(LayerID, LayerCategory, LayerSort, LayerName, LayerVisible, LayerEditable)
        End Function
        ''' <summary>
        ''' Returns Nothing when no layer has this ID.
        ''' </summary>
        Friend Function FindByLayerID(ByVal LayerID As Integer) As LayerRow
            Return Find(LayerID)
        End Function
    End Class

    Friend Class LayerRow
        Inherits DataRow
        Friend Sub New(ByVal Builder As DataRowBuilder)
            MyBase.New(Builder)
        End Sub
        Friend Property LayerID As Integer
            Get
                ' CInt fails if the column holds DBNull. Rows created through AddRow have every
                ' column set, so that only happens to rows built another way and left unfilled.
                Return CInt(Me("LayerID"))
            End Get
            Set(value As Integer)
                Me("LayerID") = value
            End Set
        End Property
        Friend Property LayerCategory As Integer
            Get
                Return CInt(Me("LayerCategory"))
            End Get
            Set(value As Integer)
                Me("LayerCategory") = value
            End Set
        End Property
        Friend Property LayerSort As Integer
            Get
                Return CInt(Me("LayerSort"))
            End Get
            Set(value As Integer)
                Me("LayerSort") = value
            End Set
        End Property
        Friend Property LayerName As String
            Get
                Return CStr(Me("LayerName"))
            End Get
            Set(value As String)
                Me("LayerName") = value
            End Set
        End Property
        Friend Property LayerVisible As Boolean
            Get
                Return CBool(Me("LayerVisible"))
            End Get
            Set(value As Boolean)
                Me("LayerVisible") = value
            End Set
        End Property
        Friend Property LayerEditable As Boolean
            Get
                Return CBool(Me("LayerEditable"))
            End Get
            Set(value As Boolean)
                Me("LayerEditable") = value
            End Set
        End Property
    End Class

    Friend Class LayerSettingPipesJunctionsDataTable
        Inherits TypedDataTable(Of LayerSettingPipesJunctionsRow)
        Friend Sub New()
            ' Because LayerID alone is the key, a layer has at most one pipe/junction settings
            ' row.
            MyBase.New("LayerSettingPipesJunctions", {"LayerID"}, "LayerID", GetType(Integer), "PipeColor", GetType(Integer), "PipeThickness", GetType(Integer),
                       "JunctionColor", GetType(Integer), "JunctionSize", GetType(Integer))
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal Builder As DataRowBuilder) As DataRow
            Return New LayerSettingPipesJunctionsRow(Builder)
        End Function
        Friend Function AddLayerSettingPipesJunctionsRow(ByVal Layer As LayerRow, ByVal PipeColor As Integer, ByVal PipeThickness As Integer, ByVal JunctionColor As Integer, ByVal JunctionSize As Integer) As LayerSettingPipesJunctionsRow
            ' The LayerID is taken from the given layer row. That layer must already be in the
            ' Layer table, or the foreign-key constraint rejects the add.
            Return AddRow(Layer.LayerID, PipeColor, PipeThickness, JunctionColor, JunctionSize)
        End Function
        Friend Function FindByLayerID(ByVal LayerID As Integer) As LayerSettingPipesJunctionsRow
            Return Find(LayerID)
        End Function
    End Class

    Friend Class LayerSettingPipesJunctionsRow
        Inherits DataRow
        Friend Sub New(ByVal Builder As DataRowBuilder)
            MyBase.New(Builder)
        End Sub
        Friend ReadOnly Property LayerRow As LayerRow
            Get
                ' The lookup goes through the relation named in the data-set constructor, so the
                ' relation and constraint names must stay in step.
                Return CType(GetParentRow("Layer_LayerSettingPipesJunctions"), LayerRow)
            End Get
        End Property
        Friend Property LayerID As Integer
            Get
                Return CInt(Me("LayerID"))
            End Get
            Set(value As Integer)
                Me("LayerID") = value
            End Set
        End Property
        Friend Property PipeColor As Integer
            Get
                Return CInt(Me("PipeColor"))
            End Get
            Set(value As Integer)
                Me("PipeColor") = value
            End Set
        End Property
        Friend Property PipeThickness As Integer
            Get
                Return CInt(Me("PipeThickness"))
            End Get
            Set(value As Integer)
                Me("PipeThickness") = value
            End Set
        End Property
        Friend Property JunctionColor As Integer
            Get
                Return CInt(Me("JunctionColor"))
            End Get
            Set(value As Integer)
                Me("JunctionColor") = value
            End Set
        End Property
        Friend Property JunctionSize As Integer
            Get
                Return CInt(Me("JunctionSize"))
            End Get
            Set(value As Integer)
                Me("JunctionSize") = value
            End Set
        End Property
    End Class

    Friend Class LayerObjectDataTable
        Inherits TypedDataTable(Of LayerObjectRow)
        Friend Sub New()
            ' The three-column key lets the same tag appear on several layers, or under different
            ' object types on one layer. Only the exact triple must be unique.
            MyBase.New("LayerObject", {"LayerID", "LayerObjectType", "LayerObjectTag"}, "LayerID", GetType(Integer), "LayerObjectType", GetType(Integer),
                       "LayerObjectTag", GetType(Integer), "Color", GetType(Integer), "Size", GetType(Integer), "Visible", GetType(Boolean))
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal Builder As DataRowBuilder) As DataRow
            Return New LayerObjectRow(Builder)
        End Function
        ''' <summary>
        ''' The new row is detached and every column is DBNull. The key columns must be set before
        ''' it is added, because primary-key columns do not allow nulls. Reading Color, Size or
        ''' Visible before they are set fails in the conversions.
        ''' </summary>
        Friend Function NewLayerObjectRow() As LayerObjectRow
            Return CType(NewRow(), LayerObjectRow)
        End Function
        Friend Sub AddLayerObjectRow(ByVal Row As LayerObjectRow)
            Rows.Add(Row)
        End Sub
        ''' <summary>
        ''' This overload builds and adds the row in one step. The other overload adds a row the
        ''' caller has already filled.
        ''' </summary>
        Friend Function AddLayerObjectRow(ByVal Layer As LayerRow, ByVal LayerObjectType As Integer, ByVal LayerObjectTag As Integer, ByVal Color As Integer, ByVal Size As Integer, ByVal Visible As Boolean) As LayerObjectRow
            Return AddRow(Layer.LayerID, LayerObjectType, LayerObjectTag, Color, Size, Visible)
        End Function
        Friend Function FindByLayerIDLayerObjectTypeLayerObjectTag(ByVal LayerID As Integer, ByVal LayerObjectType As Integer, ByVal LayerObjectTag As Integer) As LayerObjectRow
            Return Find(LayerID, LayerObjectType, LayerObjectTag)
        End Function
    End Class

    Friend Class LayerObjectRow
        Inherits DataRow
        Friend Sub New(ByVal Builder As DataRowBuilder)
            MyBase.New(Builder)
        End Sub
        Friend Property LayerID As Integer
            Get
                Return CInt(Me("LayerID"))
            End Get
            Set(value As Integer)
                Me("LayerID") = value
            End Set
        End Property
        Friend Property LayerObjectType As Integer
            Get
                Return CInt(Me("LayerObjectType"))
            End Get
            Set(value As Integer)
                Me("LayerObjectType") = value
            End Set
        End Property
        Friend Property LayerObjectTag As Integer
            Get
                Return CInt(Me("LayerObjectTag"))
            End Get
            Set(value As Integer)
                Me("LayerObjectTag") = value
            End Set
        End Property
        Friend Property Color As Integer
            Get
                Return CInt(Me("Color"))
            End Get
            Set(value As Integer)
                Me("Color") = value
            End Set
        End Property
        Friend Property Size As Integer
            Get
                Return CInt(Me("Size"))
            End Get
            Set(value As Integer)
                Me("Size") = value
            End Set
        End Property
        Friend Property Visible As Boolean
            Get
                Return CBool(Me("Visible"))
            End Get
            Set(value As Boolean)
                Me("Visible") = value
            End Set
        End Property
    End Class

    Friend Class LayerSettingPipesJunctionsCombinedDataTable
        Inherits TypedDataTable(Of LayerSettingPipesJunctionsCombinedRow)
        Friend Sub New()
            ' This table has no relation to Layer. It is keyed by object type and tag alone, so it
            ' holds one combined row per object whatever the number of layers.
            MyBase.New("LayerSettingPipesJunctionsCombined", {"ObjectType", "ObjectTag"}, "ObjectType", GetType(Integer), "ObjectTag", GetType(Integer),
                       "Color", GetType(Integer), "Size", GetType(Integer))
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal Builder As DataRowBuilder) As DataRow
            Return New LayerSettingPipesJunctionsCombinedRow(Builder)
        End Function
        Friend Function AddLayerSettingPipesJunctionsCombinedRow(ByVal ObjectType As Integer, ByVal ObjectTag As Integer, ByVal Color As Integer, ByVal Size As Integer) As LayerSettingPipesJunctionsCombinedRow
            Return AddRow(ObjectType, ObjectTag, Color, Size)
        End Function
        Friend Function FindByObjectTypeObjectTag(ByVal ObjectType As Integer, ByVal ObjectTag As Integer) As LayerSettingPipesJunctionsCombinedRow
            Return Find(ObjectType, ObjectTag)
        End Function
    End Class

    Friend Class LayerSettingPipesJunctionsCombinedRow
        Inherits DataRow
        Friend Sub New(ByVal Builder As DataRowBuilder)
            MyBase.New(Builder)
        End Sub
        ''' <summary>
        ''' The properties are read-only, so the values of a combined row are fixed when AddRow
        ''' creates it.
        ''' </summary>
        Friend ReadOnly Property ObjectType As Integer
            Get
                Return CInt(Me("ObjectType"))
            End Get
        End Property
        Friend ReadOnly Property ObjectTag As Integer
            Get
                Return CInt(Me("ObjectTag"))
            End Get
        End Property
        Friend ReadOnly Property Color As Integer
            Get
                Return CInt(Me("Color"))
            End Get
        End Property
        Friend ReadOnly Property Size As Integer
            Get
                Return CInt(Me("Size"))
            End Get
        End Property
    End Class
End Class

''' <summary>A typed data set's table whose rows are of type TRow; from GetRowType, Select gives TRow arrays.</summary>
Friend MustInherit Class TypedDataTable(Of TRow As DataRow)
    Inherits DataTable
    Implements IEnumerable

    ''' <summary>
    ''' Cols must have an even length, with a name at each even index and its Type at the next
    ''' index. An odd count fails on Cols(i + 1).
    ''' </summary>
    Protected Sub New(ByVal Name As String, ByVal Key As String(), ByVal ParamArray Cols As Object())
        MyBase.New(Name)
        For i As Integer = 0 To Cols.Length - 1 Step 2
            ' Example: six name/type pairs give twelve entries, and i runs 0, 2, ..., 10 to add
            ' six columns in that order. AddRow and ItemArray later rely on this order.
            Columns.Add(CStr(Cols(i)), CType(Cols(i + 1), Type))
        Next
        ' Key entries are looked up by column name, so they must name columns added in the loop
        ' above. Setting PrimaryKey also makes those columns unique and non-null.
        PrimaryKey = Key.Select(Function(C) Columns(C)).ToArray
    End Sub

    ''' <summary>
    ''' Returning TRow makes methods that build typed row arrays, such as Select, give TRow arrays
    ''' instead of DataRow arrays.
    ''' </summary>
    Protected Overrides Function GetRowType() As Type
        Return GetType(TRow)
    End Function

    Protected Function AddRow(ByVal ParamArray Values As Object()) As TRow
        ' The cast works only because each derived table overrides NewRowFromBuilder to create
        ' TRow.
        Dim Row As TRow = CType(NewRow(), TRow)
        ' Supplying more values than there are columns raises an error. Values are converted to
        ' each column's type as they are stored.
        Row.ItemArray = Values
        ' Constraints are checked here. A duplicate key raises a ConstraintException, and a child
        ' row with no parent layer raises an InvalidConstraintException.
        Me.Rows.Add(Row)
        Return Row
    End Function

    Protected Function Find(ByVal ParamArray Key As Object()) As TRow
        ' Key values must follow the PrimaryKey column order. Rows.Find returns Nothing when no
        ' row matches, and the cast keeps that Nothing.
        Return CType(Rows.Find(Key), TRow)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Enumeration yields the rows as Object, so callers cast each item to TRow. Rows marked
        ' deleted but not yet accepted are still in the collection.
        Return Rows.GetEnumerator
    End Function
End Class
