' Writes the heading cells for a pump model-data table into a classic C1 FlexGrid, one block of
' columns for each pump parameter number. A table's header is built by calling LoadJctTypeMDHeader
' once per parameter, with one integer column cursor passed by reference through all the calls.
' Each call moves that cursor forward by the width of its block, so each block starts right after
' the previous one. Each block writes through the grid's current-cell Col and Text properties and
' then hands the column to CommonControls.SetGridColAlignment. Several blocks change width with
' state read at the moment of the call: SlurryMode, SSLEnabled, IsHeatTransferModeled and
' ComponentData.ShowTransientFeatures. The final column count therefore depends on those settings
' as well as on the list of parameters passed.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class Pump

    ''' <summary>
    ''' Adds the heading cells for one pump parameter, ParamNum, to LocalGrid. GridCol is a running
    ''' cursor shared across calls. It comes in as the last column already used and goes out as the
    ''' last column this call wrote, so the caller must pass the same variable to each call in turn.
    ''' A ParamNum with no Case here adds nothing and leaves GridCol unchanged. Passing the same
    ''' ParamNum twice adds its headings twice.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1FlexGridClassic, ByRef GridCol As Integer, ByVal ParamNum As Integer)

        ' Only when EXE_Mode is True does an error while writing a heading get skipped. The
        ' GridCol increments still run, so each ParamNum keeps its usual column count. With
        ' EXE_Mode False, the first error leaves this Sub and goes to the caller, and the
        ' remaining headings of that case are not written.
        If EXE_Mode = True Then On Error Resume Next

        ' Inside this block, .Col and .Text act on LocalGrid. LocalGrid is never reassigned here,
        ' so of the two ByRef parameters only the change to GridCol reaches the caller. Every
        ' SetGridColAlignment call below passes 1 and TextAlignEnum.CenterTop as its last two
        ' arguments, so the alignment argument is the only thing that varies between headings.
        With LocalGrid
            ' The order of the Case blocks has no effect on the grid. Column order is set only by
            ' the sequence in which the caller passes ParamNum values. Each block steps GridCol
            ' before writing, so a heading never lands on the column the previous call filled.
            Select Case ParamNum

                ' ParamNum 102 adds one column, Pump Type, aligned LeftBottom. Example: with
                ' GridCol 0 coming in, the heading goes into column 1 and GridCol goes out as 1.
                Case 102
                    ' Every heading below follows this pattern: step GridCol, make it the current
                    ' column, then write .Text. In the classic FlexGrid API, .Text goes into the
                    ' cell at the current row and column. No row is chosen here, so the caller
                    ' must already have set .Row to the heading row.
                    GridCol = GridCol + 1
                    ' The increment has to come before this assignment. If .Col were set from the
                    ' incoming GridCol, the heading would overwrite the last column the previous
                    ' call filled.
                    .Col = GridCol
                    ' vbNewLine breaks the heading over two lines within one cell. Headings
                    ' without it, such as Bore, Speed or User CH, stay on one line.
                    .Text = "Pump" & vbNewLine & "Type"
                    ' Throughout this Sub, value headings use RightBottom and their matching Units
                    ' headings use LeftBottom. A few text-style headings, such as this one, also
                    ' use LeftBottom.
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

                ' ParamNum 184 adds one column, Pump Category, with no units column. Unlike Pump
                ' Type in case 102, it is aligned RightBottom. Example: with GridCol 3 coming in,
                ' it writes column 4 and GridCol goes out as 4.
                Case 184
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump" & vbNewLine & "Category"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Example: with GridCol 5 coming in, the suction link heading goes to column 6 and
                ' the discharge link heading to column 7, and GridCol goes out as 7. Both headings
                ' are aligned RightBottom and neither has a units column.
                Case 185
                    ' Adds two columns, the suction link followed by the discharge link.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Interstage Bleed" & vbNewLine & "Link, Suction"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Interstage Bleed" & vbNewLine & "Link, Discharge"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 186
                    ' Adds five columns under an Acceleration Head prefix: pump type and its
                    ' constant C, fluid type and its constant K, then pump speed in rpm. Example:
                    ' with GridCol 2 coming in, GridCol goes out as 7.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' The two type headings in this case are aligned RightBottom, like the numeric
                    ' constants around them. This differs from Pump Type in case 102 and Flow Rate
                    ' Type in case 196, which are both LeftBottom.
                    .Text = "Acceleration Head" & vbNewLine & "Pump Type"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Acceleration Head" & vbNewLine & "Pump Type Constant (C)"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Acceleration Head" & vbNewLine & "Fluid Type"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Acceleration Head" & vbNewLine & "Fluid Type Constant (K)"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' This heading carries its unit, rpm, inside the text itself, so no units
                    ' column follows it. That is why case 186 ends on this column, while Operating
                    ' Speed in cases 196 and 208 is followed by its own Operating Speed Units
                    ' column.
                    .Text = "Acceleration Head" & vbNewLine & "Pump Speed (rpm)"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Flow Rate and Flow Rate Units are written in every slurry mode. The optional
                ' Flow Type column below is added only when SlurryMode equals slurrymodeSettling,
                ' so any other SlurryMode value gives the two-column form.
                Case 105
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow" & vbNewLine & "Rate"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow" & vbNewLine & "Rate Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' Settling slurry mode adds a third column, Flow Type. This case therefore
                    ' adds two or three columns, and every heading after it moves one column right
                    ' when settling is on. Example: with GridCol 7 coming in, Flow Rate is 8 and
                    ' its units 9. With settling, Flow Type is 10 and GridCol goes out as 10
                    ' instead of 9.
                    If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
                        ' SlurryMode is read at the time of each call, not captured once for the
                        ' whole table. The width of this block, and the position of every later
                        ' heading, therefore follows whatever mode is current when case 105 runs.
                        GridCol = GridCol + 1
                        .Col = GridCol
                        ' This is the same Flow Type heading as in case 152. If both ParamNums are
                        ' passed in settling mode, the grid shows two Flow Type columns.
                        .Text = "Flow" & vbNewLine & "Type"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 196
                    ' Adds ten columns: flow rate type and number of heads, then value and units
                    ' pairs for operating speed, bore, stroke and rod length. Example: with
                    ' GridCol 4 coming in, GridCol goes out as 14.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow Rate" & vbNewLine & "Type"
                    ' Flow Rate Type is a text heading and is aligned LeftBottom. Number of Heads,
                    ' next to it, is RightBottom like the numeric values.
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Number of" & vbNewLine & "Heads"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' The four value and units pairs start here. Example: with GridCol 4 coming
                    ' in, Operating Speed is column 7 and its units 8, then Bore 9 and 10, Stroke
                    ' 11 and 12, and Rod Length 13 and 14. Each value heading sits on an odd
                    ' column and its units on the even column right after it.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Operating" & vbNewLine & "Speed"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Operating" & vbNewLine & "Speed Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Bore"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Bore" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Stroke"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Stroke" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rod" & vbNewLine & "Length"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rod Length" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

                Case 208
                    ' Adds twenty-eight columns in a fixed order. The eight headings from
                    ' Operating Speed through Rod Length Units appear in the same order as in case
                    ' 196, but they start one column later here, after Number of Cylinders.
                    ' Example: with GridCol 4 coming in, GridCol goes out as 32.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Single" & vbNewLine & "Acting"
                    ' The first three headings of case 208 are all aligned LeftBottom, including
                    ' Number of Cylinders. The comparable count heading in case 196, Number of
                    ' Heads, is aligned RightBottom.
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cylinder" & vbNewLine & "Arrangement"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Number of" & vbNewLine & "Cylinders"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' Example: with GridCol 4 coming in, Single Acting, Cylinder Arrangement and
                    ' Number of Cylinders take columns 5 to 7. Operating Speed then lands on 8 and
                    ' its units on 9, one column later than in case 196 for the same starting
                    ' GridCol.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Operating" & vbNewLine & "Speed"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Operating" & vbNewLine & "Speed Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Bore"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Bore" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Stroke"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Stroke" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rod" & vbNewLine & "Length"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rod Length" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' Rod Diameter is the first heading of this case that case 196 does not have.
                    ' Every heading from here to the end belongs only to case 208. Example: with
                    ' GridCol 4 coming in, Rod Diameter is 16 and its units 17.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rod" & vbNewLine & "Diameter"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rod Diameter" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' Cylinder Clearance and Crank End Clearance each add a value column and a
                    ' units column. Example: with GridCol 4 coming in, they fill columns 18 to 21
                    ' in the order value, units, value, units.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cylinder" & vbNewLine & "Clearance"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cylinder Clearance" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Crank End" & vbNewLine & "Clearance"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Crank End" & vbNewLine & "Clearance Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' Pressure Ratio has no units column and is aligned LeftBottom, so it breaks
                    ' the value and units rhythm. Example: with GridCol 4 coming in, Pressure
                    ' Ratio is column 22. Before it, value headings sit on even columns 8 to 20.
                    ' After it, the phase shift and the four valve angles take the odd columns 23
                    ' to 31, and their units take the even columns 24 to 32.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pressure" & vbNewLine & "Ratio"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Crankshaft Phase" & vbNewLine & "Shift"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Crankshaft Phase" & vbNewLine & "Shift Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' The four valve-timing angles follow in a fixed order: suction opening,
                    ' suction closing, discharge opening, then discharge closing. Each angle is
                    ' followed directly by its own units column, and these eight headings are the
                    ' last of the case.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Suction Opening" & vbNewLine & "Angle"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Suction Opening" & vbNewLine & "Angle Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Suction Closing" & vbNewLine & "Angle"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Suction Closing" & vbNewLine & "Angle Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Discharge Opening" & vbNewLine & "Angle"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Discharge Opening" & vbNewLine & "Angle Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Discharge Closing" & vbNewLine & "Angle"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Discharge Closing" & vbNewLine & "Angle Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

                ' ParamNum 103 adds one column, Current Configuration, aligned LeftBottom as a
                ' text heading, with no units column. Example: with GridCol 9 coming in, it writes
                ' column 10 and GridCol goes out as 10.
                Case 103
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Current" & vbNewLine & "Configuration"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Example: with GridCol 10 coming in, Independent Variable goes to column 11 and
                ' its units to 12, then Dependent Variable to 13 and its units to 14. GridCol goes
                ' out as 14.
                Case 118
                    ' Adds four columns in pairs: independent variable and its units, then
                    ' dependent variable and its units. Both units headings here use RightBottom,
                    ' unlike most units columns.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Independent" & vbNewLine & "Variable"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Ind. Variable" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' Here the alignment call comes before .Text, the reverse of every other
                    ' heading in this Sub. Both steps are given the column just stepped to in
                    ' GridCol, so they still refer to the same column.
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .Text = "Dependent" & vbNewLine & "Variable"
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Dep. Variable" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                ' ParamNum 114 adds two columns: Reference Density, aligned RightBottom, then its
                ' units, aligned LeftBottom. Example: with GridCol 12 coming in, they land on 13
                ' and 14, and GridCol goes out as 14.
                Case 114
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Density"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Density Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Example: with GridCol 14 coming in, Inlet Pressure is 15 and its units 16, then
                ' Inlet Temperature is 17 and its units 18. GridCol goes out as 18. All four
                ' headings share the Reference first line.
                Case 197
                    ' Adds four columns: inlet pressure and its units, then inlet temperature and
                    ' its units.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Inlet Pressure"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Inlet Pressure Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Inlet Temperature"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Inlet Temperature Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Example: with GridCol 20 coming in, constants a to e fill columns 21 to 25 in
                ' alphabetical order, and GridCol goes out as 25. Every constant heading is
                ' aligned RightBottom.
                Case 119
                    ' Adds five curve constants, a to e, one column each, with no units column.
                    ' Cases 120 and 121 use the same five-column layout for the NPSH curve and the
                    ' efficiency or power curve.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbNewLine & "Constant a"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbNewLine & "Constant b"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbNewLine & "Constant c"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbNewLine & "Constant d"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump Curve" & vbNewLine & "Constant e"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' This block has the same shape as case 119, five RightBottom constants a to e
                ' under the NPSH Curve prefix. Example: if the caller passes 119 and then 120
                ' starting from GridCol 20, the NPSH constants take columns 26 to 30.
                Case 120
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbNewLine & "Constant a"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbNewLine & "Constant b"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbNewLine & "Constant c"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbNewLine & "Constant d"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Curve" & vbNewLine & "Constant e"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Continuing that example, passing 121 right after 119 and 120 puts the
                ' Efficiency/Power Curve constants a to e in columns 31 to 35. GridCol then goes
                ' out as 35, fifteen columns after it started.
                Case 121
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbNewLine & "Constant a"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbNewLine & "Constant b"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbNewLine & "Constant c"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbNewLine & "Constant d"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Efficiency/Power Curve" & vbNewLine & "Constant e"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 122 adds one RightBottom column, NPSH Speed Affinity Exponent, with no
                ' units column. Example: with GridCol 35 coming in, it writes column 36 and
                ' GridCol goes out as 36.
                Case 122
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Speed" & vbNewLine & "Affinity Exponent"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 123 adds the runout flow rate, aligned RightBottom, and its units,
                ' aligned LeftBottom. Example: with GridCol 36 coming in, they take 37 and 38, and
                ' GridCol goes out as 38.
                Case 123
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Runout Flow" & vbNewLine & "Rate"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Runout Flow" & vbNewLine & "Rate Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Example: with GridCol 12 coming in, Speed is written to column 13 and GridCol
                ' goes out as 13. The heading is a single word, so it has no line break.
                Case 106
                    ' Adds a single column with no units column. Cases 122, 162 and 182 are built
                    ' the same way.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Speed"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 152
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control" & vbNewLine & "Value"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control" & vbNewLine & "Value Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' Flow Type sits between the control value units and Control Type, so the
                    ' position of Control Type depends on SlurryMode. Example: with GridCol 20
                    ' coming in, Control Value is 21 and its units 22. Control Type is then 24 in
                    ' settling mode and 23 otherwise.
                    If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Flow" & vbNewLine & "Type"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                    ' Control Type is written in every slurry mode; only its index moves.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control" & vbNewLine & "Type"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 107
                    ' This is the only heading in the Sub aligned CenterBottom.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control When" & vbNewLine & "Exceeded Only"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)

                ' ParamNum 110 adds two columns: Heat Added To Fluid, aligned RightBottom, then
                ' Heat Added Units, aligned LeftBottom. Example: with GridCol 24 coming in, they
                ' go to 25 and 26.
                Case 110
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Heat Added" & vbNewLine & "To Fluid"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Heat Added" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 108 adds one RightBottom column, Viscosity Correction, with no units
                ' column. Example: with GridCol 26 coming in, GridCol goes out as 27.
                Case 108
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Viscosity" & vbNewLine & "Correction"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 112 adds the shaft size value and its units as a RightBottom and
                ' LeftBottom pair. Example: with GridCol 27 coming in, they take 28 and 29.
                Case 112
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Shaft" & vbNewLine & "Size"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Shaft" & vbNewLine & "Size Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Example: with GridCol 8 coming in, Max Impeller Diameter is 9, Min Impeller
                ' Diameter is 10 and the shared units column is 11. GridCol goes out as 11. Both
                ' diameter headings are RightBottom and the units heading is LeftBottom.
                Case 113
                    ' Adds three columns. The max and min diameters share one units column, which
                    ' comes after both.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Max Impeller" & vbNewLine & "Diameter"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Min Impeller" & vbNewLine & "Diameter"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Max/Min Impeller" & vbNewLine & "Diameter Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 111
                    ' Adds three columns: Current Seal Drag first, then the Seal Drag value and
                    ' its units.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Current" & vbNewLine & "Seal Drag"
                    ' Current Seal Drag is aligned LeftBottom like the other text headings. The
                    ' Seal Drag value beside it is RightBottom. Example: with GridCol 15 coming
                    ' in, the three columns are 16, 17 and 18.
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Seal" & vbNewLine & "Drag"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Seal Drag" & vbNewLine & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 127 adds the NPSH reference elevation and its units. The units heading
                ' abbreviates Elevation to Elev. to keep the two lines short. Example: with
                ' GridCol 29 coming in, they land on 30 and 31.
                Case 127
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Ref." & vbNewLine & "Elevation"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "NPSH Ref." & vbNewLine & "Elev. Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 140 adds one RightBottom column, Number Of Pumps, with no units column.
                ' Example: with GridCol 31 coming in, GridCol goes out as 32.
                Case 140
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Number Of" & vbNewLine & "Pumps"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                ' ParamNum 141 adds one RightBottom column, Impeller Ratio, with no units column.
                ' Example: with GridCol 32 coming in, it writes 33.
                Case 141
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Impeller" & vbNewLine & "Ratio"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                ' Cases 115, 116 and 117 each add a single LeftBottom heading with no units
                ' column: Sizing Level, Pump List and Design Requirements. Example: passing all
                ' three in turn from GridCol 33 fills columns 34, 35 and 36.
                Case 115
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbNewLine & "Level"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 116
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pump" & vbNewLine & "List"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 117
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Design" & vbNewLine & "Requirements"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 142
                    ' The transient headings for 142 to 149 appear only while
                    ' ShowTransientFeatures returns True. Otherwise GridCol is left as it was and
                    ' no column is reserved, so later headings move one column left for each
                    ' hidden case, up to eight in all. The check runs again on every call rather
                    ' than once per table.
                    If ComponentData.ShowTransientFeatures() = True Then
                        ' The result of ComponentData.ShowTransientFeatures is compared with True.
                        ' Any other result skips the whole block, including the GridCol increment.
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & vbNewLine & "Data Exists"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 143
                    ' Same gate as case 142: with transient features hidden, this adds no column.
                    If ComponentData.ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & vbNewLine & "Data Exists"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 148
                    ' Same gate: no column is added when transient features are hidden.
                    If ComponentData.ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & vbNewLine & "Event"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                ' ParamNum 149 adds Second Event, a single RightBottom column, under the same
                ' transient gate as the cases above. Example: with transient features shown and
                ' GridCol 50 coming in, it writes column 51.
                Case 149
                    If ComponentData.ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & vbNewLine & "Event"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                ' Example for the gated group: if the caller passes 142 through 149 in a row
                ' starting from GridCol 50, GridCol ends at 58 with transient features shown. With
                ' them hidden it stays at 50. Each of the eight cases adds at most one RightBottom
                ' column and never a units column.
                Case 144
                    If ComponentData.ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & vbNewLine & "Transient Data"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 145
                    If ComponentData.ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbNewLine & "Special Condition"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 146
                    If ComponentData.ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & vbNewLine & "Transient"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                ' Transient Start is gated the same way. When ShowTransientFeatures is True, this
                ' case adds one column, and it adds none otherwise.
                Case 147
                    If ComponentData.ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbNewLine & "Start"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                ' ParamNum 128 adds Nominal Efficiency and its units. The units heading shortens
                ' Efficiency to Eff. Example: with GridCol 36 coming in, they take 37 and 38.
                Case 128
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Nominal" & vbNewLine & "Efficiency"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Nominal" & vbNewLine & "Eff. Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 129 adds Nominal NPSH, aligned RightBottom, and its units, aligned
                ' LeftBottom. Example: with GridCol 38 coming in, GridCol goes out as 40.
                Case 129
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Nominal" & vbNewLine & "NPSH"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Nominal" & vbNewLine & "NPSH Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 150
                    ' Adds five columns: check valve, then closure velocity and reopening delta
                    ' pressure, each followed by its units. Example: with GridCol 40 coming in,
                    ' GridCol goes out as 45.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Check" & vbNewLine & "Valve"
                    ' Check Valve has no units column of its own. The two value and units pairs
                    ' that follow give this case an odd width of five: one plus two plus two.
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Closure" & vbNewLine & "Velocity"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Closure" & vbNewLine & "Velocity Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reopening Delta" & vbNewLine & "Pressure"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reopening Delta" & vbNewLine & "Pressure Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' The pressure and depth pairs are written in every case. Example: with GridCol 30
                ' coming in, pressure is 31 and its units 32, then depth is 33 and its units 34,
                ' before the optional temperature pair.
                Case 156
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Submerged Pump" & vbNewLine & "Pressure"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Submerged Pump" & vbNewLine & "Pressure Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Submerged Pump" & vbNewLine & "Depth"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Submerged Pump" & vbNewLine & "Depth Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' The temperature columns exist only when heat transfer is modeled, so this
                    ' case adds four or six columns. Example: with GridCol 30 coming in, GridCol
                    ' goes out as 34 without heat transfer and 36 with it.
                    If IsHeatTransferModeled() Then
                        ' IsHeatTransferModeled is evaluated on every call that reaches this case.
                        ' When it returns True, the temperature value and its units take the next
                        ' two columns, 35 and 36 in the example above.
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Submerged Pump" & vbNewLine & "Temperature"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Submerged Pump" & vbNewLine & "Temperature Units"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                ' ParamNum 165 adds one RightBottom column, Backwards Rotation Allowed, with no
                ' units column. Example: with GridCol 44 coming in, it writes 45.
                Case 165
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Backwards Rotation" & vbNewLine & "Allowed"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 189 adds one RightBottom column, Transient Type. Unlike the transient
                ' headings in cases 142 to 149, this one does not depend on ShowTransientFeatures.
                Case 189
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient" & vbNewLine & "Type"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                ' ParamNum 161 adds Rotating Inertia, aligned RightBottom, and its units, aligned
                ' LeftBottom. Example: with GridCol 46 coming in, they take 47 and 48.
                Case 161
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rotating" & vbNewLine & "Inertia"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rotating" & vbNewLine & "Inertia Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 162 adds one RightBottom column, Rated Speed, with no units column.
                ' Example: with GridCol 48 coming in, GridCol goes out as 49.
                Case 162
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbNewLine & "Speed"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 188 adds one RightBottom column, Performance Curve In Simulation, with
                ' no units column.
                Case 188
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Performance Curve" & vbNewLine & "In Simulation"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 164
                    ' Adds three columns, none of them a units column.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' Example: with GridCol 60 coming in, Four Quad Data Source is 61, Number Four
                    ' Quad Increments is 62 and Angle Definition is 63. GridCol goes out as 63,
                    ' and all three headings are RightBottom.
                    .Text = "Four Quad" & vbNewLine & "Data Source"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Number Four Quad" & vbNewLine & "Increments"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Angle" & vbNewLine & "Definition"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' ParamNum 169 adds one RightBottom column, Four Quad Dimensional Reference Point.
                ' It is separate from case 164, so it lands next to those three columns only if
                ' the caller passes 169 right after 164.
                Case 169
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Four Quad Dimensional" & vbNewLine & "Reference Point"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 154
                    ' De-Rate Method is written first in both branches, so it always lands at
                    ' GridCol plus one. With SSLEnabled, three more follow (Impeller Size, its
                    ' units and Percent Fines), giving four columns instead of one. Any heading
                    ' after this case moves by three between the two settings.
                    If SSLEnabled Then
                        ' Example: with GridCol 40 coming in and SSLEnabled True, De-Rate Method
                        ' is 41, Impeller Size 42, its units 43 and Percent Fines 44, and GridCol
                        ' goes out as 44. With SSLEnabled False, De-Rate Method is still 41 and
                        ' GridCol goes out as 41.
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "De-Rate" & vbNewLine & "Method"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Impeller" & vbNewLine & "Size"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Impeller" & vbNewLine & "Size Units"
                        ' This units heading is aligned RightBottom, like the value beside it.
                        ' Most units headings in this Sub are LeftBottom.
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Percent" & vbNewLine & "Fines"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Else
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "De-Rate" & vbNewLine & "Method"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 166
                    ' With SSLEnabled False, cases 166, 167 and 168 each add nothing and leave
                    ' GridCol unchanged, the same as an unknown ParamNum.
                    If SSLEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "User CH"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                ' Example: with SSLEnabled True and GridCol 70 coming in, passing 166, 167 and 168
                ' in turn puts User CH, User CQ and User CE at 71, 72 and 73. With SSLEnabled
                ' False, GridCol stays at 70.
                Case 167
                    If SSLEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "User CQ"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 168
                    If SSLEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "User CE"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 155
                    ' This case is also gated on SSLEnabled; without it, no column is added.
                    If SSLEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Efficiency" & vbNewLine & "De-Rating"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If

                ' ParamNum 182 adds one RightBottom column with no units column. It is not gated,
                ' so it is written in every mode. Example: with GridCol 73 coming in, it writes
                ' 74.
                Case 182
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Mimimum" & vbNewLine & "Speed"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                ' ParamNum 183 adds one column, Common Piping Group Name. Although it is a text
                ' heading, it is aligned RightBottom.
                Case 183
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Common Piping" & vbNewLine & "Group Name"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                Case 173

                    ' Adds three columns: the POR source, then lower and upper.
                    GridCol = GridCol + 1

                    .Col = GridCol

                    .Text = "POR" & vbNewLine & "Source"

                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                    ' Example: with GridCol 80 coming in, POR Source is 81, POR Lower is 82 and
                    ' POR Upper is 83. GridCol goes out as 83. All three headings are RightBottom,
                    ' and there is no units column among them.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "POR" & vbNewLine & "Lower"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "POR" & vbNewLine & "Upper"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                Case 176

                    ' Adds five columns. The single flow units heading comes first, before all
                    ' four AOR limits. Elsewhere in this Sub each units column follows its own
                    ' value.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR" & vbNewLine & "Flow Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)


                    ' Example: with GridCol 83 coming in, AOR Flow Units is 84, the two lower
                    ' limits are 85 and 86, and the two upper limits are 87 and 88. GridCol goes
                    ' out as 88. Every heading here, including the units column, is RightBottom.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR Lower" & vbNewLine & "at 100%"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR Lower" & vbNewLine & "at Min"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR Upper" & vbNewLine & "at 100%"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "AOR Upper" & vbNewLine & "at Min"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)


            End Select
        End With
    End Sub

End Class
