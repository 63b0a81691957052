' Stands in for the Easy GIS shapefile layer (EGIS.ShapeFileLib) and the program's EGISWrapper
' over it: one shapefile layer read through NetTopologySuite.IO.Esri.Shapefile, with the
' attribute fields and units chosen for the import, as the workspace GIS import places them.
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri

Public Class EGISWrapper
    Public ReadOnly Property FilePath As String
    ''' <summary>The program's object type of the layer (pipe, or a junction layer).</summary>
    Public Property ShapeFileObjectType As Integer
    ''' <summary>The junction type placed for each point of a junction layer.</summary>
    Public Property JunctionObjectType As Integer
    ''' <summary>Pipe lengths per shapefile coordinate unit.</summary>
    Public Property ScalingFactor As Double = 1
    ''' <summary>Workspace units per shapefile coordinate unit.</summary>
    Public Property WorkspaceScalingFactor As Double = 1
    ''' <summary>The layer's top-left corner (least X, greatest Y).</summary>
    Public ReadOnly Property XOffset As Double
    Public ReadOnly Property YOffset As Double

    ' Attribute field chosen for each value (-1: none) and the units chosen for it ("-1": none).
    Public LabelIndex As Integer = -1, InnerDiameterIndex As Integer = -1, FrictionDataIndex As Integer = -1,
           LengthDataIndex As Integer = -1, ElevationDataIndex As Integer = -1, AssignedFlowRateIndex As Integer = -1,
           LiquidElevationIndex As Integer = -1, FrictionMethodSelection As Integer
    Public InnerDiameterUnits As String = "-1", FrictionUnits As String = "-1", LengthUnits As String = "-1",
           ElevationUnits As String = "-1", AssignedFlowRateUnits As String = "-1", LiquidElevationUnits As String = "-1"

    Private ReadOnly _shapes As New List(Of ShapeData)
    Private ReadOnly _partLengths As New List(Of Double)

    Public Sub New(filePath As String, shapeFileObjectType As Integer, Optional junctionObjectType As Integer = -1)
        Me.FilePath = filePath
        Me.ShapeFileObjectType = shapeFileObjectType
        Me.JunctionObjectType = junctionObjectType
        Dim bounds As New Envelope()
        Dim index = 0
        For Each feature In Shapefile.ReadAllFeatures(filePath)
            Dim values = If(feature.Attributes Is Nothing, New Object() {}, feature.Attributes.GetValues())
            Dim shape As New ShapeData(index, values)
            Dim geometry = feature.Geometry
            If geometry IsNot Nothing AndAlso Not geometry.IsEmpty Then
                bounds.ExpandToInclude(geometry.EnvelopeInternal)
                For Each part In Parts(geometry)
                    shape.AddPart(part.Coordinates)
                    _partLengths.Add(part.Length)
                Next
            End If
            _shapes.Add(shape)
            index += 1
        Next
        If Not bounds.IsNull Then
            XOffset = bounds.MinX
            YOffset = bounds.MaxY
        End If
    End Sub

    ''' <summary>A multi-geometry gives one part per member, a polygon one per ring.</summary>
    Private Shared Iterator Function Parts(geometry As Geometry) As IEnumerable(Of Geometry)
        If TypeOf geometry Is Polygon Then
            Dim p = DirectCast(geometry, Polygon)
            Yield p.ExteriorRing
            For Each hole In p.InteriorRings
                Yield hole
            Next
        ElseIf TypeOf geometry Is GeometryCollection AndAlso Not TypeOf geometry Is MultiPoint Then
            For i = 0 To geometry.NumGeometries - 1
                For Each part In Parts(geometry.GetGeometryN(i))
                    Yield part
                Next
            Next
        Else
            Yield geometry
        End If
    End Function

    Public Function GetShapes() As List(Of ShapeData)
        Return _shapes
    End Function

    Public Function GetTotalNumberOfPoints() As Integer
        Return _shapes.Sum(Function(s) s.GetParts().Values.Sum(Function(p) p.Count))
    End Function

    ''' <summary>The length of the n-th part of the layer (counting parts across shapes), in pipe length units.</summary>
    Public Function GetScaledPipeLengths(partIndex As Integer) As Double
        Return _partLengths(partIndex) * ScalingFactor
    End Function

    Public Function GetSelectedLabelIndex() As Integer
        Return LabelIndex
    End Function
    Public Function GetInnerDiameterIndex() As Integer
        Return InnerDiameterIndex
    End Function
    Public Function GetFrictionDataIndex() As Integer
        Return FrictionDataIndex
    End Function
    Public Function GetLengthDataIndex() As Integer
        Return LengthDataIndex
    End Function
    Public Function GetElevationDataIndex() As Integer
        Return ElevationDataIndex
    End Function
    Public Function GetAssignedFlowRateIndex() As Integer
        Return AssignedFlowRateIndex
    End Function
    Public Function GetLiquidElevationIndex() As Integer
        Return LiquidElevationIndex
    End Function
    Public Function GetFrictionMethodSelection() As Integer
        Return FrictionMethodSelection
    End Function
    Public Function GetInnerDiameterUnits() As String
        Return InnerDiameterUnits
    End Function
    Public Function GetFrictionUnits() As String
        Return FrictionUnits
    End Function
    Public Function GetLengthUnits() As String
        Return LengthUnits
    End Function
    Public Function GetElevationUnits() As String
        Return ElevationUnits
    End Function
    Public Function GetAssignedFlowRateUnits() As String
        Return AssignedFlowRateUnits
    End Function
    Public Function GetLiquidElevationUnits() As String
        Return LiquidElevationUnits
    End Function
End Class

''' <summary>One shape (record) of a layer: its parts and its attribute row.</summary>
Public Class ShapeData
    Private ReadOnly _index As Integer
    Private ReadOnly _fields As Object()
    Private ReadOnly _parts As New Dictionary(Of Integer, List(Of PointData))

    Friend Sub New(index As Integer, fields As Object())
        _index = index
        _fields = fields
    End Sub

    Friend Sub AddPart(coordinates As Coordinate())
        Dim points As New List(Of PointData)
        For Each c In coordinates
            points.Add(New PointData(points.Count, c.X, c.Y))
        Next
        _parts.Add(_parts.Count, points)
    End Sub

    Public Function GetShapeIndex() As Integer
        Return _index
    End Function

    Public Function GetParts() As Dictionary(Of Integer, List(Of PointData))
        Return _parts
    End Function

    Public Function GetFieldData(fieldIndex As Integer) As Object
        Return _fields(fieldIndex)
    End Function
End Class

Public Class PointData
    Private ReadOnly _number As Integer
    Private ReadOnly _x As Double
    Private ReadOnly _y As Double

    Friend Sub New(number As Integer, x As Double, y As Double)
        _number = number
        _x = x
        _y = y
    End Sub

    Public Function GetpointNumber() As Integer
        Return _number
    End Function
    Public Function GetX() As Double
        Return _x
    End Function
    Public Function GetY() As Double
        Return _y
    End Function
End Class
