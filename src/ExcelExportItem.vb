Option Strict Off
Option Explicit On

''' <summary>
''' One row of the Excel export list (ExcelExportManager): what is exported (object type, object
''' tag, output parameter and units, or a graph list item), how (ExportType), and where (sheet,
''' start and end cell), with the header, units and comment options.
''' </summary>
Friend Class ExcelExportItem

    ''' <summary>ExportType of output tables (ExcelExportManager.ExportTypeEnum: single value, column, row, table).</summary>
    Friend Enum expExportType
        Entire_params = 0       ' one parameter of one object
        All_fromObject = 1      ' one parameter of every object
        Params_for_1obj = 2     ' every parameter of one object
        Spc_param_alltags = 3   ' every parameter of every object
    End Enum

    ''' <summary>The same kinds for transient output.</summary>
    Friend Enum ExportTypeEnum
        SingleObject = 0
        AllObjects = 1
        AllParameters = 2
        AllObjectsAllParameters = 3
    End Enum

    Friend ExportItemID As Integer
    Friend ApplyToExport As Boolean = True
    Friend ExportType As Integer
    Friend SourceObjectType As ComponentData.objtypesEnum
    Friend ObjectTag As Integer
    Friend ParameterID As Integer
    Friend UnitFamily As Integer
    Friend Units As String = ""
    Friend GraphListName As String = ""
    Friend SheetName As String = ""
    Friend StartCell As String = ""
    Friend EndCell As String = ""
    Friend ExcelHeader As Boolean = True
    Friend ExcelUnits As Boolean = True
    Friend ExcelComments As Boolean

    Private Shared ReadOnly Sep As String = ChrW(30)

    ''' <summary>The fields on one line (ParseData reads them back).</summary>
    Friend Function BuildData() As String
        Return String.Join(Sep, ExportItemID.ToString, If(ApplyToExport, "1", "0"), ExportType.ToString, CInt(SourceObjectType).ToString, ObjectTag.ToString,
                           ParameterID.ToString, UnitFamily.ToString, Units, GraphListName, SheetName, StartCell, EndCell,
                           If(ExcelHeader, "1", "0"), If(ExcelUnits, "1", "0"), If(ExcelComments, "1", "0"))
    End Function

    Friend Sub ParseData(ByVal DataString As String)
        Dim p() As String = DataString.Trim.Split(New String() {Sep}, StringSplitOptions.None)
        If p.Length < 15 Then ReDim Preserve p(14)
        Dim Int = Function(s As String) As Integer
                      Dim v As Integer
                      Integer.TryParse(s, v)
                      Return v
                  End Function
        ExportItemID = Int(p(0)) : ApplyToExport = p(1) <> "0" : ExportType = Int(p(2))
        SourceObjectType = CType(Int(p(3)), ComponentData.objtypesEnum) : ObjectTag = Int(p(4))
        ParameterID = Int(p(5)) : UnitFamily = Int(p(6)) : Units = If(p(7), "")
        GraphListName = If(p(8), "") : SheetName = If(p(9), "") : StartCell = If(p(10), "") : EndCell = If(p(11), "")
        ExcelHeader = p(12) <> "0" : ExcelUnits = p(13) <> "0" : ExcelComments = p(14) = "1"
    End Sub

End Class
