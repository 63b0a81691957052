' Writes the column headings of a model-data grid for check-valve junction parameters, one
' parameter code per call. The caller passes a running column index and a code. For each heading
' the method advances the index, makes that column current, writes a two-line caption and sets the
' column's alignment through SetGridColAlignment. Because GridCol is passed ByRef, the caller can
' make successive calls with different codes and the headings are laid out left to right without
' gaps, and the caller reads back the last column used. A code with no matching case writes
' nothing and leaves the index as it was.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic

Partial Friend Class CheckValve

    '----------------------------------------------------------------------------------------------------------
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                           ByRef GridCol As Integer, ByRef ParamNum As Integer)
        ' This subrountine sets the headings in columns in a MD grid

        If EXE_Mode Then On Error Resume Next

        ' Every caption goes through the With block's .Col and .Text, so each is written to the
        ' grid's current row at the column just selected. The method never sets .Row, so the
        ' caller must place the grid on the heading row first. When EXE_Mode is set, a statement
        ' that raises an error is skipped and execution continues with the next one. GridCol is
        ' increased in its own statements, so it still advances past a heading whose text or
        ' alignment failed. When EXE_Mode is off, an error passes to the caller, and GridCol keeps
        ' the columns already counted.
        With LocalGrid

            ' ParamNum is only read, never changed. Each Case matches exactly one code, so the
            ' order of the cases does not affect which branch runs, and at most one branch runs
            ' per call.
            Select Case ParamNum

                ' Writes two columns: the value is right-aligned and its units column is
                ' left-aligned. Example: with GridCol = 5 on entry, the captions go to columns 6
                ' and 7, and the caller gets 7 back.
                Case Is = 106   'Restricted Area
                    ' The index is increased before the column is selected because on entry
                    ' GridCol holds the last column already filled. Selecting before increasing
                    ' would write over the caller's previous heading.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Restricted" & vbNewLine & "Area"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Restricted" & vbNewLine & "Area Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1)

                ' Writes a single column with no units column, so the index advances by exactly
                ' one.
                Case Is = 123       'Inertia model
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Inertia" & vbNewLine & "Model"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)


                ' Writes five consecutive columns. Example: GridCol = 10 on entry fills columns 11
                ' through 15 and returns 15.
                Case Is = 135       'Swing Check Data
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Performance" & vbNewLine & "Data Type"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Minimum" & vbNewLine & "Velocity"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' In this group, and in the groups for codes 139 and 141, the units columns
                    ' are right-aligned like the values. The code 106, 112, 120, 121 and 107
                    ' groups left-align their units columns instead.
                    .Text = "Valve Minimum" & vbNewLine & "Velocity Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Deceleration" & vbNewLine & "Calculation Interval"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve" & vbNewLine & "Type"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                ' This is the largest group, at twenty-five columns. Example: GridCol = 0 on entry
                ' fills columns 1 through 25 and returns 25. Most quantities come as a value
                ' column followed by its units column. Any code that fills the data rows beneath
                ' these headings has to use the same column order.
                Case Is = 139       ' Swing Check Data
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Distance to" & vbNewLine & "Disk CG"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Distance to" & vbNewLine & "Disk CG Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Swing Check" & vbNewLine & "Disk Area"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Swing Check" & vbNewLine & "Disk Area Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Swing Check" & vbNewLine & "Disk Weight"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Swing Check" & vbNewLine & "Disk Weight Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Disk" & vbNewLine & "Inertia"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Disk" & vbNewLine & "Inertia Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' "(Swing)" on the first line is the only thing that sets this caption apart
                    ' from the displaced-fluid mass caption under code 141. The units caption that
                    ' follows is the same in both groups.
                    .Text = "Displaced Fluid" & vbNewLine & "Mass (Swing)"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Displaced Fluid" & vbNewLine & "Mass Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    ' Each caption in the counterweight block starts with the same first line, so
                    ' only the second line tells these eight columns apart.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Counterweight Swing Check" & vbNewLine & "Distance to CG"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Counterweight Swing Check" & vbNewLine & "Distance to CG Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Counterweight Swing Check" & vbNewLine & "Total Weight"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Counterweight Swing Check" & vbNewLine & "Total Weight Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Counterweight Swing Check" & vbNewLine & "Total Inertia"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Counterweight Swing Check" & vbNewLine & "Total Inertia Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    ' The lever angle has no units column, so the spring constant pair starts
                    ' right after it.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Counterweight Swing Check" & vbNewLine & "Lever Angle"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Swing Check" & vbNewLine & "Spring Constant"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Swing Check" & vbNewLine & "Spring Constant Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Closed" & vbNewLine & "Spring Torgue"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Closed " & vbNewLine & "Spring Torgue Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    ' The two angles, the orientation and the orientation angle run as four single
                    ' columns with no units columns between them. They close the 139 group.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Open" & vbNewLine & "Angle"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Closed" & vbNewLine & "Angle"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve" & vbNewLine & "Orientation"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Orientation" & vbNewLine & "Angle"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)


                ' Writes one column for the loss-versus-position heading in terms of the angle.
                ' Code 152 gives the matching heading in terms of length.
                Case Is = 151       ' Swing Check Data
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Loss" & vbNewLine & "vs. Position (theta)"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                ' Writes fourteen columns in the same value-then-units pattern as the 139 group,
                ' but without inertia, counterweight or angle columns. Example: GridCol = 3 on
                ' entry fills columns 4 through 17.
                Case Is = 141       ' Lift Check Data
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Max Travel" & vbNewLine & "Length"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Max Travel" & vbNewLine & "Length Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Translating Check" & vbNewLine & "Disk Area"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Translating Check" & vbNewLine & "Disk Area Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Translating Check" & vbNewLine & "Disk Weight"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Translating Check" & vbNewLine & "Disk Weight Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' "(Translating)" tells this caption apart from its counterpart under code
                    ' 139. The units caption on the next column is the same in both groups.
                    .Text = "Displaced Fluid" & vbNewLine & "Mass (Translating)"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Displaced Fluid" & vbNewLine & "Mass Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Translating Check" & vbNewLine & "Spring Constant"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Translating Check" & vbNewLine & "Spring Constant Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Closed" & vbNewLine & "Spring Force"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Closed " & vbNewLine & "Spring Force Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' The last two captions match the last two of the 139 group word for word.
                    ' Columns of the two groups can only be told apart by the group they were
                    ' written for.
                    .Text = "Valve" & vbNewLine & "Orientation"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Orientation" & vbNewLine & "Angle"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                ' Writes one column: the length counterpart to the code 151 heading.
                Case Is = 152       ' Swing Check Data
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Loss" & vbNewLine & "vs. Position (length)"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                ' The loss model heading is left-aligned, unlike the numeric loss value heading
                ' under code 103, which is right-aligned.
                Case Is = 102       'Loss Model
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Model"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1)

                Case Is = 103       'Loss Value
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Value"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                ' Writes a value column and a units column. Only the units column is left-aligned.
                Case Is = 121       'Reference Density
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Density"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Density Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1)

                ' Writes four columns as two value/units pairs: independent variable first, then
                ' dependent. Example: GridCol = 8 on entry fills 9 through 12.
                Case Is = 104       'Length
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Independent" & vbNewLine & "Variable"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Ind. Variable" & vbNewLine & "Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Dependent" & vbNewLine & "Variable"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    .Text = "Dep. Variable" & vbNewLine & "Units"

                ' Writes the five constants a through e as five right-aligned columns with no
                ' units columns, advancing the index by five.
                Case Is = 105       'Loss Constants
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant a"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant b"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant c"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant d"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant e"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)


                ' The first caption here is a single line with no vbNewLine. Its units column, and
                ' almost every other heading in this method, uses two lines.
                Case Is = 107       'Base Area
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base Area"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base Area" & vbNewLine & "Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1)

                ' Writes a value column and a units column. The units column is left-aligned, as
                ' with the other paired headings outside the valve-data groups.
                Case Is = 112       ' Reopening Delta Pressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reopening Delta" & vbNewLine & "Pressure"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reopening Delta" & vbNewLine & "Pressure Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1)

                ' Sizing level is centred. Only this heading and the one for code 122 use
                ' CenterBottom.
                Case Is = 108       'Sizing Level
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbNewLine & "Level"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1)

                ' The cost library heading is left-aligned, like the loss model heading.
                Case Is = 111       'Cost Library
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbNewLine & "Library"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1)

                ' Codes 118, 119, 116 and 117 each add one right-aligned column. Calling them in
                ' sequence adds four columns in the order the codes are passed.
                Case Is = 118           'Transient Opening Data
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Opening Transient" & vbNewLine & "Data Exists"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                Case Is = 119           'Transient Closing Data
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Closing Transient" & vbNewLine & "Data Exists"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                Case Is = 116           'Transient Absolute Data
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Absolute" & vbNewLine & "Transient Data"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                Case Is = 117           'Transient Condition
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient" & vbNewLine & "Special Condition"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                ' Writes a value column and a units column. The blank line between the two
                ' headings does not change their order: the units column always follows the value
                ' column.
                Case Is = 120           'Closure Velocity
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Closure" & vbNewLine & "Velocity"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Closure" & vbNewLine & "Velocity Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1)

                ' The last case writes one centred column. Any code not matched by a case above,
                ' or by this one, leaves both the grid and GridCol unchanged.
                Case Is = 122       ' Allow_open_in_Trans
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Allow Open" & vbNewLine & "In Trans."
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1)

            End Select
        End With

    End Sub

End Class
