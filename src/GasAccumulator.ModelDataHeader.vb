' Writes the two-line column header captions for one gas-accumulator or tank parameter into a
' C1FlexGridClassic grid, choosing the captions by a numeric parameter code. GridCol is a column
' cursor passed by reference: on entry it holds the last column already used. Each caption moves
' it forward by one before writing, and on return it holds the last column this call wrote.
' Repeated calls over a list of codes therefore lay headers out left to right without gaps or
' overlaps. Each caption is written through .Col and .Text, so it lands in whatever row the caller
' made current.
Option Strict Off
Option Explicit On
Partial Friend Class GasAccumulator

    ''' <summary>
    ''' Adds zero to four header columns for ParamNum, starting at GridCol + 1, and leaves GridCol
    ''' on the last one written. For example, with GridCol = 5 and ParamNum = 104, it writes columns
    ''' 6, 7 and 8 and returns GridCol = 8. A code with no matching Case, such as 103, 108 or 122,
    ''' writes nothing and returns GridCol unchanged.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        'UPGRADE_WARNING: On Error Resume Next has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1279AB4A-56CA-4C73-8A18-362193ADFC4E"'
        If EXE_Mode = True Then On Error Resume Next


        ' .Text sets the caption of the current cell, which is the caller's current row and the
        ' column just assigned to .Col. The caller must therefore select the header row before
        ' calling, because this method never sets .Row.
        With LocalGrid
            ' The Case values are distinct, so their order in the code has no effect. The number
            ' of columns each Case adds decides where the next parameter's headers begin.
            Select Case ParamNum
                Case 102 'Polytropic Const.
                    ' The cursor is incremented before use because on entry it points at the last
                    ' column already filled, not the next free one.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Polytropic" & vbCrLf & "Const."
                    ' Numeric value captions pass RightBottom as the first alignment and CenterTop
                    ' as the last, with row argument 1. The same pattern repeats for every value
                    ' column below.
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                ' Code 104 adds three columns (type, value, units), so GridCol advances by 3.
                Case 104 'Gas Volume
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas Volume" & vbCrLf & "Type"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas" & vbCrLf & "Volume"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas Volume" & vbCrLf & "Units"
                    ' Units columns pass LeftBottom instead of RightBottom, which sets them apart
                    ' from the value column beside them.
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                ' Codes 105 and 106 each add a value column followed by its units column, an
                ' advance of 2.
                Case 105 'Precharge Gas Pressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Precharge" & vbCrLf & "Gas Pressure"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Precharge Gas" & vbCrLf & "Pressure Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 106 'Precharge Gas Temperature
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Precharge" & vbCrLf & "Gas Temperature"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Precharge Gas" & vbCrLf & "Temperature Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            'Start Accumulator Changes
                Case 107 'Temperature Type.
                    ' Code 107 adds three columns: source, temperature value and temperature
                    ' units. Only the units column is given LeftBottom; the first two use
                    ' RightBottom.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Steady State Liquid" & vbCrLf & "Temperature Source"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Steady State" & vbCrLf & "Liquid Temperature"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Steady State" & vbCrLf & "Liquid Temperature Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            'End Accumulator Changes

                Case 118 'Tank Max/Min Volume
                    ' Code 118 adds four columns in the order maximum, maximum units, minimum,
                    ' minimum units. The value and units alignments alternate, and GridCol
                    ' advances by 4.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Maximum" & vbCrLf & "Volume"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Maximum Volume" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Minimum" & vbCrLf & "Volume"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Minimum Volume" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 109 'Cd Inflow/Outflow
                    ' Code 109 adds two value columns, inflow and outflow, and no units column, so
                    ' both use RightBottom.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cd" & vbCrLf & "Inflow"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cd" & vbCrLf & "Outflow"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 110 'Orifice Area
                    ' Code 110 follows the usual value-then-units pair, an advance of 2.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow" & vbCrLf & "Area"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow Area" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 112 'Friction Factor
                    ' Code 112 adds a single column with no units, an advance of only 1.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Friction" & vbCrLf & "Factor"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 113 'Pipe Diameters
                    ' Codes 113 through 117 each add a value column and its units column, two
                    ' columns per code.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe" & vbCrLf & "Diameter"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Diam." & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 114 'Pipe Area
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe" & vbCrLf & "Area"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Area" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 115 'Pipe Length
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe" & vbCrLf & "Length"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Length" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 116 'Pipe Elev. Change
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Elev." & vbCrLf & "Change"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Elev." & vbCrLf & "Change Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 117 'Reference Pressure
                    ' For code 117, both captions begin with "Reference"; only the second line
                    ' tells the value column apart from the units column.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Pressure"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Pressure Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            'Start Accumulator Changes
                Case 119 'Pressure Relief Pressure
                    ' Code 119 adds a pair of columns, the relief pressure value and its units, in
                    ' the same value-then-units order as the other pairs.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Accumulator" & vbCrLf & "Relief Pressure"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Accumulator Relief" & vbCrLf & "Pressure Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 120 'Geometry Table Option
                    ' Codes 120 and 121 each add one type column. Although it holds a type, not a
                    ' number, it uses the RightBottom alignment of value columns.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Geometry" & vbCrLf & "Type"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 121 'Cap Type
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Cap" & vbCrLf & "Type"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 123
                    ' Code 123 adds the tank volume and its units, an advance of 2.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank" & vbCrLf & "Volume"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Volume" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 125
                    ' Code 125 adds four columns, height then length, each followed by its units.
                    ' One code thus produces two measurements, unlike code 124, which adds only a
                    ' diameter pair.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank" & vbCrLf & "Height"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Height" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank" & vbCrLf & "Length"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Length" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 124
                    ' Code 124 appears after 125 in the code, but that placement has no effect on
                    ' the result because Select Case matches by value, not by position.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank" & vbCrLf & "Diameter"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Diameter" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case 126
                    ' Code 126 adds a single column and, unlike the other single-column codes,
                    ' passes LeftBottom as its first alignment.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Variable" & vbCrLf & "Geometry Data"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            'End Accumulator Changes

            End Select
        End With

    End Sub
End Class
