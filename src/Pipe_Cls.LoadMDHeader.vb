' Writes the caption row of a pipe report grid, one or more columns per selected field code, and
' sets each column's alignment through SetGridColAlignment as it goes. The routine reads class
' state that must be set before it is called: the selection array mvarMDParameters, its count
' mvarNumMDParameters, the ShowEquivalentLengths flag, and the result of IsHeatTransferModeled. A
' single running column counter links every case, so each field's position depends on how many
' columns the fields before it produced. The grid is widened in blocks while captions are written,
' then cut back to the exact width used. Option Explicit On requires every variable to be
' declared. Option Strict Off allows implicit narrowing, such as reading an array element straight
' into an Integer.
Option Strict Off
Option Explicit On
#If PROJECTTYPE = "IMPULSE" Then
Imports CodeModular
#End If

Partial Friend Class Pipe_Cls
	
    ''' <summary>
    ''' Builds only row 0 of the grid. Column 0 is always "Pipe", followed by columns for each entry
    ''' of mvarMDParameters from index 1 to mvarNumMDParameters, in that order. A single field may
    ''' take from one to 28 columns. When EXE_Mode is set, a failing statement is skipped and the
    ''' routine carries on. Otherwise the first error leaves the routine and goes to the caller,
    ''' with the header only partly built.
    ''' </summary>
    Friend Sub LoadMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        '***********************************************************************************************
        'This routine is used to populate the grid header with the channels applicable to the
        'data set.  The routine uses the data configuration matrix and loads each field requested
        'to the grid.
        '
        'This routine is used instead of the one in the common module because the device uses some
        'un-common columns.
        '
        'Arguments:
        'Called From:   frmReports and frmVisualReport
        '
        '***********************************************************************************************
        If EXE_Mode Then On Error Resume Next

        ' FieldNum holds the code read from mvarMDParameters for the current pass, and it is the
        ' only value the Select Case tests. If two of the DMC_ constants had the same value, only
        ' the first Case listed for that value would run, because Select Case takes the first
        ' match.
        Dim FieldNum As Integer '                       -Current fields number being processed.
        ' FieldIndex starts at 1, so element 0 of mvarMDParameters is never read. When
        ' mvarNumMDParameters is zero or negative, the loop body never runs and the final trim
        ' leaves a single column that holds only "Pipe".
        Dim FieldIndex As Integer '                     -Position in the selected fields array.
        ' CurrentCol always equals the index of the last column written, starting at 0 for the
        ' "Pipe" column. Both capacity checks compare it with .Cols, and the final trim sets .Cols
        ' to CurrentCol + 1. Every case must therefore advance it exactly once for each column it
        ' writes, or later captions overwrite earlier ones or leave gaps.
        Dim CurrentCol As Integer '                     -Holding variable for the current column of the grid.
        ' TempStr is read only inside the insulation case. It carries a layer prefix, so the five
        ' captions of one layer all share it.
        Dim TempStr As String '                         -Temporary string holder for creating column headers
        ' PresentTherMod is set only when the insulation field is reached. If the insulation code
        ' appears twice in the selection, IsHeatTransferModeled is called again for the second
        ' occurrence.
        Dim PresentTherMod As Boolean '                 -Are we modeling heat transfer?
        ' The only effects InsMatrix has on the output are the number of passes, which is three,
        ' and the layer number in each caption.
        Dim InsMatrix As Integer '                       -Insulation looping variable; used in case it looks at the final index, not the field code

        ' Every grid member below goes through this With block to the grid passed in.
        ' SetGridColAlignment receives the same LocalGrid reference, so captions and alignments
        ' land on one grid object. The routine never sets .Rows, so the row count stays as the
        ' caller left it, while each change to .Cols affects every row.
        With LocalGrid
            'Initialize the grid to bare minimums and provide a column for the
            '   device ID fields. Format columns
            CurrentCol = 0
            ' This first write happens before any capacity check, so it relies on the grid already
            ' having a column 0.
            .Row = 0 : .Col = CurrentCol
            ' In the Classic grid, .Text reads and writes the cell at the current .Row and .Col.
            ' This is why every caption below is preceded by setting .Col. Column 0 gets this
            ' caption whatever fields are selected.
            .Text = "Pipe"
            ' Column 0 is left-aligned like the other text columns. Every call in this routine
            ' passes 1 as the last argument, along with the column just written.
            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)

            'For each one of the fields selected, add a column for the field
            For FieldIndex = 1 To mvarNumMDParameters

                'Test for available column space and add more if needed
                If CurrentCol >= .Cols - 4 Then
                    ' Capacity is checked only here, once per selected field and before that field
                    ' writes anything, so the margin of 4 limits how many columns one case can add
                    ' without another check. Growing in blocks of 35 means most fields need no
                    ' resize. For example, with 40 columns and CurrentCol at 37 the grid grows to
                    ' 75 columns. The spare columns are trimmed after the loop.
                    .Cols = .Cols + 35
                    ' After a resize the row is set back to 0, so every following .Text write
                    ' still lands in the header row. All writes in this routine go to row 0.
                    .Row = 0
                End If

                'Set the selected field
                FieldNum = mvarMDParameters(FieldIndex)

                'Set this column's header info
                Select Case FieldNum
                    ' There is no Case Else, so a field code not listed here adds no column and
                    ' raises no error. A code listed twice in the selection gets its columns
                    ' twice, in selection order.
                    Case DMC_PipeName
                        ' Each column follows the same three steps: advance CurrentCol, select
                        ' that column and write its text, then set its alignment. Advancing first
                        ' keeps CurrentCol on the last column written, which both the capacity
                        ' check and the final trim rely on.
                        CurrentCol = CurrentCol + 1
                        ' "Name" lands in column 1 only when this field is selected first, because
                        ' positions follow the selection order and are not fixed.
                        .Col = CurrentCol : .Text = "Name"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_DefinedPipeBoolean
                        CurrentCol = CurrentCol + 1
                        ' The stored caption is "Pipe" and "Defined" joined by vbNewLine, a
                        ' carriage return and line feed. It is therefore not equal to the two
                        ' words joined by a space. The same holds for every two-part caption
                        ' below.
                        .Col = CurrentCol : .Text = "Pipe" & vbNewLine & "Defined"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_ZeroLengthConnector
                        CurrentCol = CurrentCol + 1
                        ' This flag field gets a single left-aligned column with no units partner.
                        .Col = CurrentCol : .Text = "Zero-Length" & vbNewLine & "Connector"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' Value columns are mostly right-aligned and their units columns left-aligned.
                    ' A field with a unit writes the value first and its units in the next column.
                    Case DMC_Link_Length
                        ' For example, if this is the first selected field, the value goes in
                        ' column 1 and its units in column 2, and the next field starts at column
                        ' 3.
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Length"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        ' The units column always follows its value column directly, so for each
                        ' paired field the units sit at the value's index plus one.
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Length" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Link_Hyd_Dia
                        ' This field has the same value-then-units pair as Length. The units
                        ' caption shortens the word to "Diam.".
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Hydraulic" & vbNewLine & "Diameter"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Hydraulic" & vbNewLine & "Diam. Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' This field writes three columns: the friction data set, then the roughness
                    ' and its units.
                    Case DMC_FrictionDataSet
                        ' The data set column is left-aligned as text, while the roughness value
                        ' after it is right-aligned.
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Friction" & vbNewLine & "Data Set"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Roughness"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Roughness" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_AddedEquivLength
                        ' The same field code yields two columns when ShowEquivalentLengths is
                        ' set: the equivalent length and its units. When it is not set, the field
                        ' yields a single "Losses (K)" column. The column count for this field
                        ' therefore depends on that setting at the moment the header is built.
                        If ShowEquivalentLengths Then
                            ' In this branch the value column is LeftCenter, although most value
                            ' columns that have a units partner are RightCenter.
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Added Equivalent" & vbNewLine & "Length"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Equivalent" & vbNewLine & "Length Units"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                        Else
                            ' This branch writes one right-aligned column with no units column, so
                            ' the field adds one column here and two in the other branch.
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Losses (K)"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        End If
                    ' Each of the three design factor codes adds its own single right-aligned
                    ' column, so any subset of them can appear, in the order of the selection.
                    Case DMC_PipeDesignFactor
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Design" & vbNewLine & "Factor"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_PipeDesignFactorForLosses
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Design Factor" & vbNewLine & "For Losses"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_PipeDesignFactorForHeatTransfer
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Design Factor" & vbNewLine & "Heat Transfer"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    ' The percent sign is part of the caption, and this field has no separate
                    ' units column.
                    Case DMC_Link_Scaling_Factor
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Scaling" & vbNewLine & "Factor (%)"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    ' The scaled diameter has its own value and units pair, separate from the
                    ' Hydraulic Diameter pair, and both pairs can appear together.
                    Case DMC_Scaled_Link_Hyd_Dia
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Scaled" & vbNewLine & "Hyd. Diam."
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Scaled Hyd." & vbNewLine & "Diam. Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' This count field gets one right-aligned column and no units column.
                    Case DMC_ParallelPipeCount
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Number" & vbNewLine & "Parallel Pipes"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    ' This field gets a single right-aligned column.
                    Case DMC_PartiallyFullInitially
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Partially Full" & vbNewLine & "Initially"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    ' The source of the wavespeed is a separate field code from the wavespeed
                    ' value. It gets one left-aligned column, so either code can appear without
                    ' the other.
                    Case DMC_WavespeedSource
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Wavespeed Source"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The wavespeed is a value and units pair, two columns.
                    Case DMC_WaveSpeed
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Wavespeed"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Wavespeed" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The impedance is a value and units pair, with the units column left-aligned.
                    Case DMC_Impedance
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Impedance"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Impedance" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The initial flow is a value and units pair.
                    Case DMC_LinkFlowInitially
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Initial Flow"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Initial Flow" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' One left-aligned column names both end junctions in a single caption. Each
                    ' link therefore has one column for the two junctions, not two.
                    Case DMC_LinkUpDownJuncs
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Junctions" & vbNewLine & "(Up,Down)"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' Geometry, Material, Size and the SchedName code are four separate
                    ' single-column text fields, all left-aligned.
                    Case DMC_Link_Geometry
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Geometry"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Link_Material
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Material"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Link_Size
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Size"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The caption written for this code is "Type".
                    Case DMC_SchedName
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Type"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The thermal boundary gets one left-aligned column.
                    Case DMC_LinkThermalBoundary
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Thermal" & vbNewLine & "Boundary"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The ambient temperature is a value and units pair.
                    Case DMC_Link_Ambient_T
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Ambient Temp."
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Ambient Temp." & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The ambient fluid is a single text column. Its velocity is a separate code,
                    ' with its own value and units pair.
                    Case DMC_AmbientFluid
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Ambient Fluid"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_AmbientFluidVelocity
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Ambient Fluid" & vbNewLine & "Velocity"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Ambient Fluid" & vbNewLine & "Velocity Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The units caption breaks the line after the slash, so its first line ends in
                    ' "Heat Flux/".
                    Case DMC_Link_Therm_Flux
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Heat Flux/Rate"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Heat Flux/" & vbNewLine & "Rate Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' The heat trace group is four separate codes. The type gets one text column,
                    ' and flux, power per length and turns per length each get a value and units
                    ' pair.
                    Case DMC_HeatTraceType
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Heat Trace Type"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_HeatTraceFlux
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Heat Trace Flux"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Heat Trace" & vbNewLine & "Flux Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_HeatTracePowerPerLength
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Trace Power" & vbNewLine & "per Length"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Trace Power" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_HeatTraceTurnsPerLength
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Trace Turns" & vbNewLine & "per Length"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Trace Turns" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' This case writes far more columns than the per-field margin covers. It
                    ' writes 28 when heat transfer is modeled: 10 fixed, 5 for each of three
                    ' insulation layers, and 3 external. It writes 5 when heat transfer is not
                    ' modeled. It therefore does its own check, with a margin and a block size of
                    ' 36, before writing. For example, with CurrentCol at 30 and 60 columns, 30 >=
                    ' 24, so the grid grows to 96 before the block is written.
                    Case DMC_InsulationPropsForPipe
                        'Add a group of columns for all the insulation properties
                        If CurrentCol >= .Cols - 36 Then '   Columns for the insulation
                            ' Because the per-field check has already run for this field, both
                            ' checks can fire on the same pass. For example, with 40 columns and
                            ' CurrentCol at 37, the first check grows the grid to 75. Then 37 >=
                            ' 39 holds, so this one grows it to 111 before any insulation caption
                            ' is written.
                            .Cols = .Cols + 36 '             Add room for insulation columns
                            .Row = 0
                        End If
                        'Set the insulation header
                        PresentTherMod = IsHeatTransferModeled()
                        ' Whether heat transfer is modeled is read when this field is reached. It
                        ' decides both how many insulation columns there are and what they mean.
                        ' Every later column in the row shifts with this choice, so no field has a
                        ' fixed column index.
                        If PresentTherMod Then
                            ' Heat Transfer Geometry is the first of the ten fixed columns in this
                            ' branch.
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Heat Transfer" & vbNewLine & "Geometry"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            ' The three units columns come as one block ahead of the value columns
                            ' they relate to. This differs from the value-then-units order used by
                            ' the other fields in this routine.
                            .Col = CurrentCol : .Text = "Convection" & vbNewLine & "Units"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Conductivity" & vbNewLine & "Units"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Thickness" & vbNewLine & "Units"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            ' The internal columns come first: applied, area ratio, then
                            ' convection coefficient. The pipe wall group that follows uses
                            ' applied, area ratio, then conductivity.
                            .Col = CurrentCol : .Text = "Internal" & vbNewLine & "Applied"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Internal" & vbNewLine & "Area Ratio"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Internal" & vbNewLine & "Convection Coef."
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            ' The pipe wall group has three columns. Together with the four above
                            ' and the three before them, they make the ten fixed columns ahead of
                            ' the insulation layers.
                            .Col = CurrentCol : .Text = "Pipe Wall" & vbNewLine & "Applied"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Pipe Wall" & vbNewLine & "Area Ratio"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "Pipe Wall" & vbNewLine & "Conductivity"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                            ' The loop runs over 3, 4 and 5, and the label subtracts 2, giving
                            ' "Insulation #1" to "Insulation #3". Each pass writes five columns in
                            ' a fixed order: Applied, Insulation Type, Area Ratio, Thickness,
                            ' Conductivity.
                            For InsMatrix = 3 To 5
                                ' TempStr holds the layer prefix shared by the five headers of one
                                ' layer, and it is overwritten on each pass.
                                TempStr = "Insulation #" & ToSTR(InsMatrix - 2)
                                ' For example, with CurrentCol at 10 when this case starts, the
                                ' fixed columns are 11 to 20. Layer 1 takes 21 to 25, layer 2
                                ' takes 26 to 30, and layer 3 takes 31 to 35.
                                CurrentCol = CurrentCol + 1
                                .Col = CurrentCol : .Text = TempStr & vbNewLine & "Applied"
                                SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                                CurrentCol = CurrentCol + 1
                                .Col = CurrentCol : .Text = TempStr & vbNewLine & "Insulation Type"
                                SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                                CurrentCol = CurrentCol + 1
                                .Col = CurrentCol : .Text = TempStr & vbNewLine & "Area Ratio"
                                SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                                CurrentCol = CurrentCol + 1
                                .Col = CurrentCol : .Text = TempStr & vbNewLine & "Thickness"
                                SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                                CurrentCol = CurrentCol + 1
                                .Col = CurrentCol : .Text = TempStr & vbNewLine & "Conductivity"
                                SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                            Next InsMatrix
                            CurrentCol = CurrentCol + 1
                            ' The three external columns finish the block. In the example above
                            ' they are columns 36 to 38, so CurrentCol ends 28 above its starting
                            ' value.
                            .Col = CurrentCol : .Text = "External" & vbNewLine & "Applied"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "External" & vbNewLine & "Area Ratio"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = "External" & vbNewLine & "Convection"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)

                        Else '  we ARE NOT presently modeling heat transfer...display limited set of columns
                            '  for insulation data
                            CurrentCol = CurrentCol + 1
                            ' Without heat transfer, only the first insulation layer is shown, and
                            ' it has a Data Source column in place of Area Ratio and Conductivity.
                            ' None of the convection, pipe wall or external columns appear. This
                            ' branch always writes exactly five columns.
                            .Col = CurrentCol : .Text = "Thickness" & vbNewLine & "Units"
                            ' This branch also begins with a Thickness Units column, left-aligned,
                            ' but it has no convection or conductivity units columns.
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            ' The fixed prefix is the same text the first pass of the modeled loop
                            ' builds, so the first-layer captions read the same in both branches.
                            TempStr = "Insulation #1"
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = TempStr & vbNewLine & "Applied"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = TempStr & vbNewLine & "Insulation Type"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            .Col = CurrentCol : .Text = TempStr & vbNewLine & "Thickness"
                            ' Thickness is right-aligned in both branches.
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                            CurrentCol = CurrentCol + 1
                            ' Data Source is right-aligned and takes the place where the modeled
                            ' branch would write Area Ratio.
                            .Col = CurrentCol : .Text = TempStr & vbNewLine & "Data Source"
                            SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        End If
                    ' This field writes four columns from one code: soil conductivity and its
                    ' units, then buried pipe depth and its units.
                    Case DMC_SoilConductivity
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Soil" & vbNewLine & "Conductivity"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Soil" & vbNewLine & "Conductivity Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                        ' Soil conductivity and buried depth make four columns, the most a single
                        ' field writes outside the insulation case. With 40 columns and CurrentCol
                        ' at 35, 35 >= 36 fails and no growth happens. The four captions then land
                        ' in columns 36 to 39, the last of which is .Cols - 1.
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Buried Pipe" & vbNewLine & "Depth"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Buried Pipe" & vbNewLine & "Depth Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkLiquidViscosityModel
                        CurrentCol = CurrentCol + 1
                        ' The viscosity model gets one left-aligned text column.
                        .Col = CurrentCol : .Text = "Viscosity" & vbNewLine & "Model"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkDynamicViscosityArray
                        CurrentCol = CurrentCol + 1
                        ' The caption written for this code is "Stock Type", in one left-aligned
                        ' column.
                        .Col = CurrentCol : .Text = "Stock" & vbNewLine & "Type"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_ViscosityDataArray
                        CurrentCol = CurrentCol + 1
                        ' The viscosity data gets one right-aligned column with no units partner.
                        .Col = CurrentCol : .Text = "Viscosity" & vbNewLine & "Data"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_LinkCalculatedFluid
                        CurrentCol = CurrentCol + 1
                        ' This single column is right-aligned, although its caption names a fluid.
                        .Col = CurrentCol : .Text = "Fluid"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_LinkCalculatedP
                        CurrentCol = CurrentCol + 1
                        ' Each calculated property from here on (pressure, temperature, density,
                        ' viscosity, bulk modulus and vapor pressure) is a value and units pair of
                        ' two columns.
                        .Col = CurrentCol : .Text = "Pressure"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Pressure" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkCalculatedT
                        CurrentCol = CurrentCol + 1
                        ' The temperature pair follows the same layout as the pressure pair.
                        .Col = CurrentCol : .Text = "Temperature"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Temperature" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkCalculatedRho
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Density"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Density" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkCalculatedMu
                        CurrentCol = CurrentCol + 1
                        ' The calculated viscosity pair is separate from the model and data
                        ' columns above, and it has its own units column.
                        .Col = CurrentCol : .Text = "Viscosity"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Viscosity" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkCalculatedBulkMod
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Bulk Modulus"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Bulk Modulus" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkCalculatedPvap
                        CurrentCol = CurrentCol + 1
                        ' The vapor pressure pair is the last of the calculated property pairs.
                        .Col = CurrentCol : .Text = "Vapor Pressure"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Vapor Pressure" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Link_Wall_Thickness
                        CurrentCol = CurrentCol + 1
                        ' The wall thickness and the modulus of elasticity are both value and
                        ' units pairs.
                        .Col = CurrentCol : .Text = "Wall Thickness"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Wall Thickness" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Link_Modulus
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Mod. of Elasticity"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Mod. of Elasticity" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Link_PoissonRatio
                        CurrentCol = CurrentCol + 1
                        ' The Poisson ratio, the restraint constant and the restraint type each
                        ' get one right-aligned column with no units partner.
                        .Col = CurrentCol : .Text = "Poisson Ratio"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_Link_RestraintConstant
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Restraint" & vbNewLine & "Constant"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_Link_Restraint
                        CurrentCol = CurrentCol + 1
                        ' The restraint type is right-aligned, like the numeric columns around it.
                        .Col = CurrentCol : .Text = "Restraint" & vbNewLine & "Type"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_Link_Soil_SupportModulus
                        CurrentCol = CurrentCol + 1
                        ' The soil rigidity modulus is a value and units pair, and the units
                        ' caption repeats the full name.
                        .Col = CurrentCol : .Text = "Mod. of Rock/Soil Rigidity"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Mod. of Rock/Soil Rigidity" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Link_ExtraWaveSpeed
                        CurrentCol = CurrentCol + 1
                        ' The wavespeed increase gets one right-aligned column with no units
                        ' column.
                        .Col = CurrentCol : .Text = "Wavespeed" & vbNewLine & "Increase"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_OuterPipeID
                        CurrentCol = CurrentCol + 1
                        ' From here to the coil diameter, each dimension is a value and units
                        ' pair: outer ID, inner OD, duct width and height, flow area, wetted
                        ' perimeter and coil diameter.
                        .Col = CurrentCol : .Text = "Outer Pipe ID"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Outer Pipe ID" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_InnerPipeOD
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Inner Pipe OD"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Inner Pipe OD" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_DuctWidth
                        CurrentCol = CurrentCol + 1
                        ' The duct width and the duct height are separate codes, each with its own
                        ' pair.
                        .Col = CurrentCol : .Text = "Duct Width"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Duct Width" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_DuctHeight
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Duct Height"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Duct Height" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_FlowArea
                        CurrentCol = CurrentCol + 1
                        ' The flow area pair uses the same layout as the other dimension pairs.
                        .Col = CurrentCol : .Text = "Flow Area"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Flow Area" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_WettedPerimeter
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Wetted Perim."
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Wetted Perim." & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_CoilDiameter
                        CurrentCol = CurrentCol + 1
                        ' The coil diameter pair is the last of the dimension pairs.
                        .Col = CurrentCol : .Text = "Coil Diameter"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Coil Diameter" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_SpecialLinkCondition
                        CurrentCol = CurrentCol + 1
                        ' The special condition gets one left-aligned text column.
                        .Col = CurrentCol : .Text = "Special" & vbNewLine & "Condition"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' This field writes three columns: the stagnant pressure, its units, and a
                    ' location column.
                    Case DMC_Link_StagnantPressure
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Stagnant Pressure"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Stagnant Pressure" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        ' The location column is left-aligned and has no units partner of its own.
                        .Col = CurrentCol : .Text = "Stagnant Pressure" & vbNewLine & "Location"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_AlertsForDesignReqs
                        CurrentCol = CurrentCol + 1
                        ' The design alerts column is right-aligned.
                        .Col = CurrentCol : .Text = "Design" & vbNewLine & "Alerts"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_ShowNameOnDlgAndReports
                        CurrentCol = CurrentCol + 1
                        ' The caption lists four items after the break, but they all share one
                        ' column.
                        .Col = CurrentCol : .Text = "Show" & vbNewLine & "Number/Name/Size/Schedule"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Show_On_Workspace
                        CurrentCol = CurrentCol + 1
                        ' The workspace and output flags are left-aligned. The visual report flag
                        ' below is right-aligned.
                        .Col = CurrentCol : .Text = "Show On" & vbNewLine & "Workspace"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Show_In_Output
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Show In" & vbNewLine & "Output"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_Show_On_VisualReport
                        CurrentCol = CurrentCol + 1
                        ' This display flag is right-aligned, unlike the other two display flags
                        ' above it.
                        .Col = CurrentCol : .Text = "Show On" & vbNewLine & "Visual Report"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_SizingLevel
                        CurrentCol = CurrentCol + 1
                        ' The sizing level is right-aligned. The sizing-related columns after it
                        ' are left-aligned.
                        .Col = CurrentCol : .Text = "Sizing" & vbNewLine & "Level"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, CurrentCol, 1)
                    Case DMC_LinkCommonSizeGroup
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Common Size Group"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkCannotSizeMsg
                        CurrentCol = CurrentCol + 1
                        ' The caption written for this code is "Candidate Set".
                        .Col = CurrentCol : .Text = "Candidate Set"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkDesignReason
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Design" & vbNewLine & "Requirements"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_ZeroCostbool
                        CurrentCol = CurrentCol + 1
                        ' The zero-cost flag gets one left-aligned column.
                        .Col = CurrentCol : .Text = "Zero Cost" & vbNewLine & "If Initial"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkCostLibraries
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Cost Libraries" & vbNewLine & "Used"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkMaterialCostMultiplier
                        CurrentCol = CurrentCol + 1
                        ' Each cost multiplier is its own code with one left-aligned column and no
                        ' units column. There are four of them: material, installation,
                        ' maintenance, and fittings and losses.
                        .Col = CurrentCol : .Text = "Material" & vbNewLine & "Cost Multiplier"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkInstallationCostMultiplier
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Installation" & vbNewLine & "Cost Multiplier"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkMaintenanceCostMultiplier
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Maintenance" & vbNewLine & "Cost Multiplier"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_LinkMinorCostMultiplier
                        CurrentCol = CurrentCol + 1
                        ' The caption contains an ampersand as literal text, written into the cell
                        ' as shown.
                        .Col = CurrentCol : .Text = "Fittings & Losses" & vbNewLine & "Cost Multiplier"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_ServiceStartDate
                        CurrentCol = CurrentCol + 1
                        ' The service start and the service end are separate codes, each with one
                        ' left-aligned column. Only the caption is set here.
                        .Col = CurrentCol : .Text = "Service" & vbNewLine & "Start"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_ServiceEndDate
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Service" & vbNewLine & "End"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    Case DMC_NumIntermediateElevations
                        CurrentCol = CurrentCol + 1
                        ' The count of intermediate elevations is left-aligned.
                        .Col = CurrentCol : .Text = "Number of" & vbNewLine & "Int. Elevations"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                    ' This field adds its two columns whatever ShowEquivalentLengths is set to,
                    ' unlike the DMC_AddedEquivLength case.
                    Case DMC_ShowEquivalentLengthsbool
                        CurrentCol = CurrentCol + 1
                        .Col = CurrentCol : .Text = "Show Equiv." & vbNewLine & "Lengths"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                        CurrentCol = CurrentCol + 1
                        ' The units column follows the flag column directly, and it is the last
                        ' column this routine can write for any field.
                        .Col = CurrentCol : .Text = "Equiv. Length" & vbNewLine & "Units"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, CurrentCol, 1)
                End Select
            Next FieldIndex

            'Maximum column filled
            .Cols = CurrentCol + 1

            'Move back to the top of the screen
            .Row = 0 : .Col = 0
            ' Scrolling back to the first row and column means a grid that was scrolled before the
            ' reload shows the start of the new header.
            .TopRow = 0 : .LeftCol = 0

        End With

    End Sub
End Class
