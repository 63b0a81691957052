' Gathers graph traces into columns for copying as text, and draws two movable annotation nodes on
' the diagram. CollectUniqueX groups the traces of all graphs by identical X title and data, using
' GraphData_X_Comparer. UniqueSetToText then writes each X column followed by its Y columns, row
' by row. CollectUniqueX must run first, because it fills UniqueSet and the column total the
' writer uses to place separators. The scale annotation draws a heat-map bar with eleven labels
' from the selected layer's animation settings, and the timestep annotation draws one boxed line
' of text; both size themselves while painting. Option Compare Text makes string "="
' case-insensitive, so a ParamUnits of "none" also counts as "None".
Option Compare Text

Imports Northwoods.Go

Partial Module Graphics

    Partial Private Class GraphData_AllData

        ''' <summary>
        ''' Reverses Graphs in place, so each call flips the stored order again. UniqueSet and both
        ''' counters are rebuilt from zero every time.
        ''' </summary>
        Friend Sub CollectUniqueX()
            Graphs.Reverse() 'reversing the order will fetch items from first layer.
            UniqueSet = New Dictionary(Of GraphData_X, List(Of GraphData_Y))(New GraphData_X_Comparer())
            TotalUniqueCols = 0
            TotalUniqueSets = 0

            For Each SingleGraph In Graphs
                For Each SingleTrace In SingleGraph.Traces
                    ' A new X adds two columns (the X and its first Y). A repeated X adds one Y
                    ' column and counts one shared set. For example, three traces where two share
                    ' an X give 2 + 1 + 2 = 5 columns and 1 set.
                    If UniqueSet.ContainsKey(SingleTrace.X) Then
                        UniqueSet(SingleTrace.X).Add(SingleTrace.Y)
                        TotalUniqueCols += 1
                        TotalUniqueSets += 1
                    Else
                        UniqueSet.Add(SingleTrace.X, New List(Of GraphData_Y) From {SingleTrace.Y})
                        TotalUniqueCols += 2
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Builds a text table with one column group per unique X: the X column followed by its Y
        ''' columns. Data rows come from TotalRowCount. With headers, row 0 holds the axis titles,
        ''' and row 1 holds a blank under each X and the legend name under each Y. Any list shorter
        ''' than the table is padded with WriteBlanksAs.
        ''' </summary>
        Friend Function UniqueSetToText(Optional ByVal IncludeHeaders As Boolean = True, Optional ByVal WriteBlanksAs As String = "BLANK", Optional ByVal SpacesBetweenSets As Integer = 1, Optional ByVal Separator As String = ControlChars.Tab, Optional ByVal NewLine As String = ControlChars.NewLine) As String
            Dim TotalRows As Integer = TotalRowCount 'Data rows

            If IncludeHeaders Then
                TotalRows += 2 'Top header rows
            End If

            Dim SB As New Text.StringBuilder()
            Dim RowNum As Integer, ColNum As Integer

            For i As Integer = 0 To TotalRows - 1 'Starting with row 0.
                If IncludeHeaders Then 'If headers are included, this is considered the data index.
                    ' Header rows 0 and 1 give a negative RowNum, but the header branch below
                    ' handles them before any data index is read.
                    RowNum = i - 2 'Because first two rows have header names.
                Else
                    RowNum = i
                End If
                ColNum = 0

                For Each X As GraphData_X In UniqueSet.Keys
                    ColNum += 1
                    If IncludeHeaders AndAlso (i <= 1) Then
                        If i = 0 Then 'Need top header row
                            SB.Append(X.XAxisTitle)
                        Else
                            SB.Append("")
                        End If
                    ElseIf X.XData.Count > RowNum Then
                        SB.Append(X.XData(RowNum))
                    Else
                        SB.Append(WriteBlanksAs)
                    End If
                    ' An X column is always followed by a separator, since at least one Y follows
                    ' it.
                    SB.Append(Separator)

                    For Each Y In UniqueSet(X)
                        ColNum += 1
                        If IncludeHeaders AndAlso (i <= 1) Then
                            If i = 0 Then 'Need top header row
                                SB.Append(Y.YAxisTitle)
                            Else
                                SB.Append(Y.LegendName)
                            End If
                        ElseIf Y.YData.Count > RowNum Then
                            SB.Append(Y.YData(RowNum))
                        Else
                            SB.Append(WriteBlanksAs)
                        End If
                        ' The last column of the whole row ends without a trailing separator. For
                        ' example, one X with two Ys gives 3 columns: "x", sep, "y1", sep, "y2".
                        If ColNum = TotalUniqueCols Then
                            Exit For
                        End If
                        SB.Append(Separator)
                    Next

                    ' Between groups, SpacesBetweenSets extra separators leave empty columns. With
                    ' two groups of one Y each and one space, a row reads x1, sep, y1, sep, sep,
                    ' x2, sep, y2.
                    If ColNum <> TotalUniqueCols Then 'Don't put extra space at the last
                        For i2 As Integer = 1 To SpacesBetweenSets
                            SB.Append(Separator)
                        Next
                    End If
                Next

                SB.Append(NewLine)
            Next

            Return SB.ToString()
        End Function

    End Class

    Private Class GraphData_SingleGraph
        Friend Traces As New List(Of GraphData_SingleTrace)
    End Class

    Private Class GraphData_SingleTrace
        Friend X As New GraphData_X()
        Friend Y As New GraphData_Y()
    End Class

    Private Class GraphData_X 'This represent one trace
        Friend XAxisTitle As String
        Friend XData As New List(Of Double)

        ''' <summary>
        ''' Two X entries are equal when they have the same title and the same values in the same
        ''' order. These methods are not overrides of the Object versions, so the dictionary reaches
        ''' them only through GraphData_X_Comparer.
        ''' </summary>
        Public Function Equals(ByVal Other As GraphData_X) As Boolean
            If Other Is Nothing OrElse Not Me.GetType().Equals(Other.GetType()) Then Return False

            Return XData.SequenceEqual(Other.XData) AndAlso XAxisTitle.Equals(Other.XAxisTitle)
        End Function

        Public Function GetHashCode() As Integer
            ' Starts from the title's hash and folds in each value. The running value is kept in a
            ' Long and reduced modulo Integer.MaxValue at every step, so multiplying by 31 cannot
            ' overflow and the result fits an Integer. Equal keys produce equal hashes, as the
            ' dictionary requires.
            Dim hash As Long = XAxisTitle.GetHashCode()

            For Each item In XData
                hash = (hash * 31 + item.GetHashCode()) Mod Integer.MaxValue
            Next

            Return hash
        End Function
    End Class

    ''' <summary>
    ''' Lets UniqueSet key on X content instead of object identity, so traces with identical X data
    ''' share one column group.
    ''' </summary>
    Private Class GraphData_X_Comparer
        Implements IEqualityComparer(Of GraphData_X)

        Public Overloads Function Equals(ByVal x As GraphData_X, ByVal y As GraphData_X) As Boolean Implements IEqualityComparer(Of GraphData_X).Equals
            Return x.Equals(y)
        End Function

        Public Overloads Function GetHashCode(ByVal obj As GraphData_X) As Integer Implements IEqualityComparer(Of GraphData_X).GetHashCode
            Return obj.GetHashCode()
        End Function
    End Class

    Private Class GraphData_Y 'This represent one trace
        Friend YAxisTitle As String 'This is needed only when copying traces onto clipboard.
        Friend LegendName As String
        Friend YData As New List(Of Double)
    End Class

    ''' <summary>
    ''' Animation display settings for one layer. These defaults stay in place when a layer is not
    ''' restored from a saved string.
    ''' </summary>
    Friend Class AnimationSettings
        Friend AnimParameter As transFilePipeEnum = transFilePipeEnum.transFilePipePressureStatic
        Friend AnimParamUnits As String = "psia"
        Friend DataType As AnimDataTypeEnum = Graphics.AnimDataTypeEnum.AbsValue
        Friend UseGradient As Boolean = False
        Friend ShowBorders As Boolean = True
        Friend ShowLines As Boolean = False
        Friend PipeThickness As Integer = 10
        Friend JunctionSize As Integer = 10
        Friend AutoScale As Boolean = True
        Friend InvertScale As Boolean = False
        Friend ScaleMax As Single = 0.0F
        Friend ScaleMin As Single = 0.0F
        Friend AnimColors() As Color = Common_Mod.GenerateColorSpectrum(1000)
        Friend AnimParamString As String = "Pressure Static"

        ''' <summary>
        ''' Positions of the animation fields within a ColorMapInfo build string. Setting
        ''' IsAnimLayer = 9 places them after layer fields 0 to 8. The other members count up from
        ''' there, ending with ParamString at 22.
        ''' </summary>
        Friend Enum AnimDataField
            IsAnimLayer = 9
            Parameter
            Units
            [Type]
            Gradient
            Borders
            JctLines
            PipeThick
            JctSize
            AutoScale
            Invert
            Max
            Min
            ParamString
        End Enum
    End Class

    Friend Class AFTAnimationScaleAnnotation
        Inherits GoNode

        ''' <summary>
        ''' Height starts at 0 and is set during Paint from the laid-out labels. Width ends up at
        ''' least 150.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Selectable = True
            Movable = True
            Me.Resizable = False
            Me.PickableBackground = True
            Me.Width = 150
            Me.Height = 0
        End Sub

        ''' <summary>
        ''' Draws for the layer returned by CurrentColorMapLayerID and draws nothing when that is
        ''' -1. From the top down: the header sits 8 below the node top, the data-type line one
        ''' header height below that, and the bar starts two header heights plus one legend line
        ''' down. Any exception is swallowed, leaving whatever was already drawn.
        ''' </summary>
        Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal view As GoView)
            Try
                Dim P As Point = New Point(Me.Location.X, Me.Location.Y)

                Dim WSLFont As Font = GlobalLayerSettings.LegendFont
                Using HeaderFont As Font = New Font(WSLFont, WSLFont.Style Or FontStyle.Bold)
                Dim Brush1 As Brush = Brushes.Black

                'Change: anytime user selects a new layerID this function will run.
                Dim SelectedLayerID As Integer = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID()
                If SelectedLayerID = -1 Then
                    Exit Sub
                Else
                    Dim ColorMapInfoForSelectedLayer As ColorMapInfo
                    If SelectedLayerID > -1 Then
                        If ColorMapInfoByLayer.ContainsKey(SelectedLayerID) Then
                            ColorMapInfoForSelectedLayer = ColorMapInfoByLayer(SelectedLayerID)
                        End If
                    End If

                    Dim DataTypeString As String
                    Select Case ColorMapInfoForSelectedLayer.AnimSettings.DataType
                        Case AnimDataTypeEnum.AbsValue
                            DataTypeString = "Absolute Values"
                        Case AnimDataTypeEnum.RelChange
                            DataTypeString = "Relative Changes"
                        Case AnimDataTypeEnum.MaxValues
                            DataTypeString = "Maximum Values"
                        Case AnimDataTypeEnum.MinValues
                            DataTypeString = "Minimum Values"
                    End Select

                    Dim ParamString As String = ColorMapInfoForSelectedLayer.AnimSettings.AnimParamString
                    Dim ParamUnits As String = ColorMapInfoForSelectedLayer.AnimSettings.AnimParamUnits
                    Dim HeaderString As String = ParamString & IIf(ParamUnits = "None", "", " (" & ParamUnits & ")")

                    Dim HeaderSize = g.MeasureString(HeaderString, HeaderFont)
                    Dim HeaderFontHeight = HeaderSize.Height
                    Using TextFont As Font = New Font(WSLFont.FontFamily.Name, WSLFont.SizeInPoints - 2, WSLFont.Style)
                    Dim LegendTextSize = g.MeasureString(HeaderString, TextFont)
                    Dim LegendFontHeight = LegendTextSize.Height

                    'Draw animation scale colors
                    Dim ScaleImageLeftX As Integer = P.X + 10
                    Dim ScaleImageTopY As Integer = P.Y + 2 * HeaderFontHeight + LegendTextSize.Height
                    ' The bar is 50 wide and ten legend lines tall, so eleven labels spaced one
                    ' line apart run exactly from its top edge to its bottom edge.
                    Dim ScaleRect = New Rectangle(ScaleImageLeftX, ScaleImageTopY, 50, 10 * LegendTextSize.Height)
                    'Ruler strings
                    Dim ScaleIntermediateValues As List(Of Single) = CalculateScaleIntermediateValues(ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin)
                    ' Labels run in order: ScaleMax, the nine intermediate values, then ScaleMin.
                    Dim ScaleStrings() As String = {FormattedNumber(ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(0), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(1), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(2), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(3), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(4), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(5), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(6), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(7), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ScaleIntermediateValues(8), ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits), FormattedNumber(ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMax, ColorMapInfoForSelectedLayer.AnimSettings.ScaleMin, GlobalLayerSettings.NumDigits)}

                    ' Labels start half a line above the bar top, so each label is vertically
                    ' centred on its tick.
                    Dim LegendTextPoint As PointF = New PointF(ScaleRect.Right + 4, ScaleRect.Top - LegendFontHeight / 2)
                    ' Height reaches the bottom of the last label, measured from the node's top.
                    ' Width grows past 150 when the header plus margins needs more room.
                    Height = LegendTextPoint.Y + ScaleStrings.Length * LegendFontHeight - P.Y
                    Width = Math.Max(150, HeaderSize.Width + 12)

                    ' Bounds is filled after the size is set, so the white background covers the
                    ' newly computed extent.
                    g.FillRectangle(Brushes.White, Bounds)
                    g.DrawString(HeaderString, HeaderFont, Brush1, P.X + 6, P.Y + 8)
                    g.DrawString(DataTypeString, WSLFont, Brush1, P.X + 6, P.Y + HeaderFontHeight + 8)
                    Using HeatMapImage As Image = My.Resources.HeatMap
                        g.DrawImage(HeatMapImage, ScaleRect)
                    End Using
                    g.DrawRectangle(Pens.Black, ScaleRect)
                    For i As Integer = 0 To ScaleStrings.Length - 1
                        g.DrawString(ScaleStrings(i), TextFont, Brush1, LegendTextPoint)
                        LegendTextPoint.Y += LegendFontHeight
                    Next
                    g.DrawRectangle(Pens.Black, Me.Left, Me.Top, Me.Width - 1, Me.Height - 1)
                    End Using
                End If
                End Using
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Returns nine evenly spaced values strictly between max and min, starting from the max
        ''' side: interval = (max - min) / 10, and each value is max - k * interval for k = 1 to 9.
        ''' With max 100 and min 0 this gives 90, 80, ..., 10. With max 0 and min 100 the interval
        ''' is negative, so the list ascends: 10, 20, ..., 90.
        ''' </summary>
        Private Function CalculateScaleIntermediateValues(ByVal max As Single, ByVal min As Single) As List(Of Single)
            Dim vals As New List(Of Single)
            Dim bigVal As Single, smallVal As Single

            If max >= min Then
                bigVal = max
                smallVal = min
            Else
                bigVal = min
                smallVal = max
            End If

            Dim interval As Double = (max - min) / 10
            Dim currVal As Double = max - interval

            For i As Integer = 1 To 9
                vals.Add(currVal)
                currVal -= interval
            Next

            Return vals
        End Function

        Public Overrides Property Bounds() As RectangleF
            Get
                Return MyBase.Bounds
            End Get
            Set(ByVal value As RectangleF)
                MyBase.Bounds = value
            End Set
        End Property

    End Class

    Friend Class AFTAnimationTimestepAnnotation
        Inherits GoNode

        Private timeText As String = ""

        Public Sub New()
            MyBase.New()
            Selectable = True
            Movable = True
            Me.Resizable = False
            Me.PickableBackground = True
            Me.Width = 100
            Me.Height = 0
        End Sub

        ''' <summary>
        ''' On every paint the node resizes to the measured text plus a 5-unit margin on each side,
        ''' so a new TimestepText takes effect at the next paint. Exceptions are swallowed.
        ''' </summary>
        Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal view As GoView)
            Try
                Dim Brush1 As Brush = Brushes.Black
                Dim P As Point = New Point(Me.Location.X, Me.Location.Y)
                Dim MeasuredString = g.MeasureString(timeText, GlobalLayerSettings.LegendFont)
                Dim StrWidth As Integer = MeasuredString.Width
                Dim StrHeight As Integer = MeasuredString.Height

                Me.Width = StrWidth + 10
                Me.Height = StrHeight + 10

                g.DrawString(timeText, GlobalLayerSettings.LegendFont, Brush1, New PointF(P.X + 5, P.Y + 5))
                g.DrawRectangle(Pens.Black, Me.Left, Me.Top, Me.Width - 1, Me.Height - 1)
            Catch ex As Exception
            End Try
        End Sub

        Public Overrides Property Bounds() As RectangleF
            Get
                Return MyBase.Bounds
            End Get
            Set(ByVal value As RectangleF)
                MyBase.Bounds = value
            End Set
        End Property

        ''' <summary>
        ''' The setter only stores the text; size and drawing update when Paint next runs.
        ''' </summary>
        Public Property TimestepText() As String
            Get
                Return timeText
            End Get
            Set(ByVal value As String)
                timeText = value
            End Set
        End Property

    End Class

End Module
