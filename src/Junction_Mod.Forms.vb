Option Strict Off
Option Explicit On

Partial Friend Module Junction_Mod

    'SetRawData's option for a raw data set that updates the one already in the model's file, so
    'every reference to the original is updated too.
    Friend Enum RawDataOverwriteEnum
        rawdataObjDuplicatedInHdwFile = 2
    End Enum

    'Fittings of the equivalent length table of a pipe (L/D method), as the output names them.
    Friend ReadOnly EquivLengthLossTypeText_Elbows() As String = {"Standard Elbow, 90 deg.", "Standard Elbow, 45 deg.", "Long Radius Elbow, 90 deg."}
    Friend ReadOnly EquivLengthLossTypeText_Tees() As String = {"Standard Tee, Flow Through Run"}
    Friend ReadOnly EquivLengthLossTypeText_Valves() As String = {"Gate Valve, Fully Open", "Globe Valve, Fully Open", "Ball Valve, Fully Open"}

    'The elevation last entered on a junction window, offered for a new junction.
    Private LastElevation As String = ""
    Private LastElevationUnits As String = ""

    ''' <summary>
    ''' Lists junctions (by number) in a list or combo, as LoadJctsIntoCombo does.
    ''' </summary>
    Friend Sub LoadJctsIntoList(ByVal List As AFTListControl, Optional ByVal JctType As Integer = 0, Optional ByVal IncludeNone As Boolean = False, Optional ByVal ExcludeNumber As Integer = 0, Optional ByVal AllTypes As Boolean = False, Optional ByVal OnlyDefined As Boolean = False, Optional ByVal ShowName As Boolean = True, Optional ByVal ShowJ As Boolean = False)
        List.BindStart()
        List.AFTList.Clear()
        If IncludeNone Then List.AFTListAdd("(None)", 0)
        For I As Integer = 1 To MaxJctIndex
            With JctObj(I)
                If (AllTypes Or .JctType = JctType) And .Number <> ExcludeNumber Then
                    If Not OnlyDefined OrElse .IsJctDefined(False, False) <> 0 Then
                        List.AFTListAdd(If(ShowName, .NumberAndName(ShowJ, 1), ToSTR(.Number)), .Number)
                    End If
                End If
            End With
        Next
        List.BindEnd()
    End Sub

    ''' <summary>
    ''' The junction to jump to from a window (F5): the next one after the junction at
    ''' |StartIndex|, or the previous one when StartIndex is negative, going round the model;
    ''' SameType keeps to junctions of its type. 0 when there is none.
    ''' </summary>
    Friend Function FindNextJct(ByVal StartIndex As Integer, ByVal SameType As Boolean) As Integer
        Dim Start As Integer = Math.Abs(StartIndex)
        If MaxJctIndex < 1 Then Return 0
        Dim Dir As Integer = If(StartIndex < 0, -1, 1)
        Dim I As Integer = Math.Max(Start, 1)
        For N As Integer = 1 To MaxJctIndex
            I += Dir
            If I > MaxJctIndex Then I = 1
            If I < 1 Then I = MaxJctIndex
            If I = Start Then Exit For
            If Not SameType OrElse Start < 1 OrElse JctObj(I).JctType = JctObj(Start).JctType Then Return I
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The name box of a window: the junction's name, with the names the other junctions of its
    ''' type have to choose from.
    ''' </summary>
    Friend Sub SetupJctName(ByRef Form As iCommonJunctionForm)
        Dim Jct As JunctionCommon = Form.cFormJCTObj
        With Form.cCMB_Name
            .BindStart()
            .AFTList.Clear()
            Dim Names As New List(Of String)
            For I As Integer = 1 To MaxJctIndex
                If JctObj(I).JctType = Jct.JctType AndAlso Not String.IsNullOrEmpty(JctObj(I).Name) AndAlso Not Names.Contains(JctObj(I).Name) Then Names.Add(JctObj(I).Name)
            Next
            Names.Sort(StringComparer.OrdinalIgnoreCase)
            For Each S As String In Names
                .AFTListAdd(S)
            Next
            .BindEnd()
            .Text = Jct.Name
        End With
    End Sub

    ''' <summary>
    ''' Shows the data every junction window has: elevations, initial pressure and temperature,
    ''' design factor, special condition, labels, icon size and image, and notes.
    ''' </summary>
    Friend Sub LoadCommonJctData(ByRef Form As iCommonJunctionForm)
        Dim Jct As JunctionCommon = Form.cFormJCTObj
        With Form
            Load_Length_Units(.cCMB_ElevationUnits)
            If UnitsExist(Jct.ElevationUnits) Then
                .cTXT_Elevation.Text = ToSTR(Jct.Elevation)
                .cCMB_ElevationUnits.Change_ComboBox_ListIndex(Jct.ElevationUnits)
            Else
                .cTXT_Elevation.Text = ""
            End If
            If .cTXT_ElevationOut IsNot Nothing Then
                .cCHK_ElevationSame.Checked = (Jct.SecondElevationUsed = 0)
                .cTXT_ElevationOut.Text = If(Jct.SecondElevationUsed <> 0 And UnitsExist(Jct.ElevationUnits), ToSTR(Jct.ElevationOut), .cTXT_Elevation.Text)
            End If
            If .cTXT_InitialPressure IsNot Nothing Then
                If Jct.InitialPressureType = 0 Then .cOPT_InitialPressureHead.Checked = True Else .cOPT_InitialPressurePressure.Checked = True
                LoadInitialPressureUnits(Jct.InitialPressureType, .cCMB_InitialPressureUnits, False)
                If UnitsExist(Jct.InitialPressureUnits) Then
                    .cTXT_InitialPressure.Text = ToSTR(Jct.InitialPressure)
                    .cCMB_InitialPressureUnits.Change_ComboBox_ListIndex(Jct.InitialPressureUnits)
                Else
                    .cTXT_InitialPressure.Text = ""
                End If
            End If
            If .cTXT_InitialTemperature IsNot Nothing Then
                Load_Temperature_Units(.cCMB_InitialTemperatureUnits)
                If UnitsExist(Jct.InitialTemperatureUnits) Then
                    .cTXT_InitialTemperature.Text = ToSTR(Jct.InitialTemperature)
                    .cCMB_InitialTemperatureUnits.Change_ComboBox_ListIndex(Jct.InitialTemperatureUnits)
                Else
                    .cTXT_InitialTemperature.Text = ""
                End If
            End If
            If .cTXT_DesignFactorJct IsNot Nothing Then .cTXT_DesignFactorJct.Text = ToSTR(Jct.DesignFactor)
            Dim Special() As RadioButton = {.cOPT_SpecialCondition_None, .cOPT_SpecialCondition_Alt1, .cOPT_SpecialCondition_Alt2, .cOPT_SpecialCondition_Alt3}
            If Jct.SpecialCondition >= 0 And Jct.SpecialCondition <= 3 AndAlso Special(Jct.SpecialCondition) IsNot Nothing Then Special(Jct.SpecialCondition).Checked = True
            If .cCHK_DisplayName IsNot Nothing Then .cCHK_DisplayName.Checked = (Jct.ShowNameNum And 1) <> 0
            If .cCHK_DisplayNumber IsNot Nothing Then .cCHK_DisplayNumber.Checked = (Jct.ShowNameNum And 2) <> 0
            If .cCMB_IconSize IsNot Nothing Then
                .cCMB_IconSize.BindStart()
                .cCMB_IconSize.AFTList.Clear()
                For Each Size As Integer In JctIconSizes
                    .cCMB_IconSize.AFTListAdd(ToSTR(Size) & "%", Size)
                Next
                .cCMB_IconSize.BindEnd()
                .cCMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(CInt(Jct.ImageSize))
                .cCHK_DefaultIconSize.Checked = (Jct.ImageSize <= 0)
                .cCMB_IconSize.Enabled = Not .cCHK_DefaultIconSize.Checked
            End If
            If .cIMG_Icon IsNot Nothing Then ChangeJctIcon(.cIMG_Icon, Jct)
            If .cTXT_Notes IsNot Nothing Then .cTXT_Notes.Text = Jct.Notes
        End With
    End Sub

    ''' <summary>
    ''' Takes the common data from a window into its junction; ChangeTag takes the number typed
    ''' as the junction's new number. The elevation becomes the one offered to the next junction.
    ''' </summary>
    Friend Sub XferCommonJctData(ByRef Form As iCommonJunctionForm, ByVal ChangeTag As Boolean)
        Dim Jct As JunctionCommon = Form.cFormJCTObj
        With Form
            If ChangeTag AndAlso CInteger(.cTXT_JctNumber.Text, False) > 0 Then Jct.Number = CInteger(.cTXT_JctNumber.Text, False)
            Jct.Name = .cCMB_Name.Text.Trim
            If String.IsNullOrWhiteSpace(.cTXT_Elevation.Text) Then
                Jct.Elevation = 0 : Jct.ElevationUnits = "None"
            Else
                Jct.Elevation = CSingle(.cTXT_Elevation.Text, False, False)
                Jct.ElevationUnits = .cCMB_ElevationUnits.AFTListSelectedNameText
                LastElevation = .cTXT_Elevation.Text : LastElevationUnits = Jct.ElevationUnits
            End If
            If .cTXT_ElevationOut IsNot Nothing Then
                Jct.SecondElevationUsed = If(.cCHK_ElevationSame.Checked, 0, -1)
                Jct.ElevationOut = If(Jct.SecondElevationUsed <> 0 And Not String.IsNullOrWhiteSpace(.cTXT_ElevationOut.Text), CSingle(.cTXT_ElevationOut.Text, False, False), Jct.Elevation)
            End If
            If .cTXT_InitialPressure IsNot Nothing Then
                Jct.InitialPressureType = If(.cOPT_InitialPressureHead.Checked, 0, 1)
                If String.IsNullOrWhiteSpace(.cTXT_InitialPressure.Text) Then
                    Jct.InitialPressure = 0 : Jct.InitialPressureUnits = "None"
                Else
                    Jct.InitialPressure = CSingle(.cTXT_InitialPressure.Text, False, False)
                    Jct.InitialPressureUnits = .cCMB_InitialPressureUnits.AFTListSelectedNameText
                End If
            End If
            If .cTXT_InitialTemperature IsNot Nothing Then
                If String.IsNullOrWhiteSpace(.cTXT_InitialTemperature.Text) Then
                    Jct.InitialTemperature = 0 : Jct.InitialTemperatureUnits = "None"
                Else
                    Jct.InitialTemperature = CSingle(.cTXT_InitialTemperature.Text, False, False)
                    Jct.InitialTemperatureUnits = .cCMB_InitialTemperatureUnits.AFTListSelectedNameText
                End If
            End If
            If .cTXT_DesignFactorJct IsNot Nothing Then Jct.DesignFactor = If(String.IsNullOrWhiteSpace(.cTXT_DesignFactorJct.Text), 1, CSingle(.cTXT_DesignFactorJct.Text, False, False))
            Dim Special() As RadioButton = {.cOPT_SpecialCondition_None, .cOPT_SpecialCondition_Alt1, .cOPT_SpecialCondition_Alt2, .cOPT_SpecialCondition_Alt3}
            For I As Integer = 0 To 3
                If Special(I) IsNot Nothing AndAlso Special(I).Checked Then Jct.SpecialCondition = I
            Next
            If .cCHK_DisplayName IsNot Nothing Then Jct.ShowNameNum = If(.cCHK_DisplayName.Checked, 1, 0) Or If(.cCHK_DisplayNumber.Checked, 2, 0)
            If .cCMB_IconSize IsNot Nothing Then Jct.ImageSize = If(.cCHK_DefaultIconSize.Checked, -1, .cCMB_IconSize.AFTListSelectedValue)
            If .cTXT_Notes IsNot Nothing Then Jct.Notes = .cTXT_Notes.Text
        End With
    End Sub

    ''' <summary>
    ''' A new junction's blank elevation takes the elevation last entered on a junction window.
    ''' </summary>
    Friend Sub SetLastElevationData(ByRef CMB_Units As AFTUnitComboBox, ByRef TXT_Elevation As TextBox)
        If String.IsNullOrEmpty(LastElevation) Then Exit Sub
        TXT_Elevation.Text = LastElevation
        CMB_Units.Change_ComboBox_ListIndex(LastElevationUnits)
    End Sub

    ''' <summary>
    ''' Marks a window's sizing tab when the junction takes part in sizing or cost: an
    ''' optimization level of 0 or more, a cost option above 0 or any constraint.
    ''' </summary>
    Friend Sub CheckOptimizationOnTab(ByRef TAB_Sizing As AFTTabPage, ByVal OptimizationLevel As Integer, ByVal CostOption As Integer, ByVal NumConstraints As Integer)
        Dim Title As String = TAB_Sizing.Text.TrimEnd("*"c).TrimEnd()
        TAB_Sizing.Text = If(OptimizationLevel >= 0 Or CostOption > 0 Or NumConstraints > 0, Title & " *", Title)
    End Sub

    Friend Function GetWeirTypeText(ByVal WeirType As Integer) As String
        Select Case WeirType
            Case WeirTypeEnum.RectangularSharp : Return "Rectangular, Sharp-Crested"
            Case WeirTypeEnum.VNotchSharp : Return "V-Notch, Sharp-Crested"
            Case WeirTypeEnum.Cipolletti : Return "Cipolletti (Trapezoidal)"
        End Select
        Return "Unspecified"
    End Function

    ''' <summary>
    ''' Shows a junction's loss curve on its window: Mode 0 the whole display (axis limit, axis
    ''' titles and curve), 2 the curve only, 3 the axis titles only. The curve is the junction's
    ''' fitted constants up to MaxGraphX, with the window's raw data points over it.
    ''' </summary>
    Friend Sub DisplaySpecWinCurveData(ByRef Form As iSpecWinCurveData, ByRef Jct As JunctionCommon, ByVal Mode As Integer)
        Dim TypeObj As Object = Jct.SpecificJunctionType
        If TypeObj Is Nothing Then Exit Sub
        Dim Graph As AFTGraph = Form.cGRA_Curve
        If Mode = 0 And TypeObj.MaxGraphX > 0 Then Form.cTXT_MaxAxisValue.Text = ToSTR(TypeObj.MaxGraphX)
        If Mode = 0 Or Mode = 3 Then
            Graph.AxisX.Title.Text = FlowParameterText(TypeObj.FlowType, 0) & " (" & TypeObj.FlowUnits & ")"
            Graph.AxisY.Title.Text = PressureParameterText(TypeObj.PressureType, 1, 0) & " (" & TypeObj.PressureUnits & ")"
        End If
        If Mode = 3 Then Exit Sub
        Dim N As Integer = TypeObj.NumCurveFitConsts
        Dim Consts(Math.Max(N, 1) - 1) As Single
        For I As Integer = 0 To N - 1
            Consts(I) = TypeObj.CurveFitConstant(I)
        Next
        Dim XMax As Single = If(TypeObj.MaxGraphX > 0, CSng(TypeObj.MaxGraphX), 50.0!), XMin As Single = 0, NumPoints As Integer = 50
        Graph.Series.Clear()
        Graph.SetDefaultStyle(False, New Single() {0, -1, -1}, New Single() {XMax, -1, -1})
        If N > 0 Then Graph.DrawCurve(TypeObj.CurveFitType, N, Consts, XMax, XMin, NumPoints, False, 0, "Curve Fit")
        Dim Raw As RawDataSet = Form.cTempRawDataObj
        If Raw IsNot Nothing AndAlso Raw.NumDataPoints > 0 Then
            Dim X(Raw.NumDataPoints) As Single, Y(Raw.NumDataPoints) As Single
            For I As Integer = 1 To Raw.NumDataPoints
                X(I) = Raw.XValue(I) : Y(I) = Raw.YValue(I)
            Next
            Graph.OverlayDataPointsOnGraph(Raw.NumDataPoints, X, Y, False)
        End If
    End Sub

    ''' <summary>
    ''' Copies a window's data grid to the clipboard, tab separated, one line a row with data:
    ''' the data columns, also the fixed columns when WithFixedColumns, and first the header rows
    ''' when WithHeaders.
    ''' </summary>
    Friend Sub SpecWindowCopyMultipliers(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal WithFixedColumns As Boolean, ByVal WithHeaders As Boolean)
        Dim Text As New System.Text.StringBuilder
        Dim FirstCol As Integer = If(WithFixedColumns, 0, Grid.FixedCols)
        For R As Integer = If(WithHeaders, 0, Grid.FixedRows) To Grid.Rows - 1
            Dim Cells As New List(Of String)
            Dim HasData As Boolean = R < Grid.FixedRows
            For C As Integer = FirstCol To Grid.Cols - 1
                Cells.Add(Grid.TextMatrix(R, C))
                If C >= Grid.FixedCols AndAlso Not String.IsNullOrWhiteSpace(Grid.TextMatrix(R, C)) Then HasData = True
            Next
            If HasData Then Text.AppendLine(String.Join(vbTab, Cells))
        Next
        If Text.Length > 0 Then Clipboard.SetText(Text.ToString)
    End Sub

    ''' <summary>
    ''' Pastes tab separated text from the clipboard into a window's data grid at the selected
    ''' cell, or at the first data cell when FromFirstCell; the grid grows to take the rows.
    ''' </summary>
    Friend Sub SpecWindowPasteMultipliers(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByVal FromFirstCell As Boolean = False)
        If Not Clipboard.ContainsText Then Exit Sub
        PutTextInGrid(Grid, Clipboard.GetText, If(FromFirstCell, Grid.FixedRows, Math.Max(Grid.Row, Grid.FixedRows)), If(FromFirstCell, Grid.FixedCols, Math.Max(Grid.Col, Grid.FixedCols)))
    End Sub

    ''' <summary>
    ''' Reads a text file of values (tab, comma or space separated lines) chosen by the user into
    ''' a window's data grid, from its first data row and the data column FirstColumn (0 the
    ''' first); Append puts them after the rows that have data.
    ''' </summary>
    Friend Sub SpecWindowImportMultipliers(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal FirstColumn As Integer, ByVal Append As Boolean)
        Using Dialog As New OpenFileDialog
            Dialog.Filter = "Text files (*.txt;*.csv;*.dat)|*.txt;*.csv;*.dat|All files (*.*)|*.*"
            If Dialog.ShowDialog <> DialogResult.OK Then Exit Sub
            Dim Row As Integer = Grid.FixedRows
            If Append Then
                Do While Row < Grid.Rows AndAlso Not String.IsNullOrWhiteSpace(Grid.TextMatrix(Row, Grid.FixedCols))
                    Row += 1
                Loop
            End If
            Dim Lines As New List(Of String)
            For Each Line As String In System.IO.File.ReadAllLines(Dialog.FileName)
                Dim Fields() As String = Line.Split({vbTab(0), ","c, " "c}, StringSplitOptions.RemoveEmptyEntries)
                If Fields.Length > 0 AndAlso IsNumeric(Fields(0)) Then Lines.Add(String.Join(vbTab, Fields))
            Next
            PutTextInGrid(Grid, String.Join(vbLf, Lines), Row, Grid.FixedCols + FirstColumn)
        End Using
    End Sub

    ''' <summary>
    ''' Adds a time the user enters to the times (the first data column) of a window's data grid.
    ''' </summary>
    Friend Sub SpecWindowAddTimeOffset(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Owner As Form)
        Dim Answer As String = InputBox("Time to add to every time in the table:", "Add Time Offset", "0")
        If String.IsNullOrWhiteSpace(Answer) OrElse Not IsNumeric(Answer) Then Exit Sub
        Dim Offset As Double = CDbl(Answer)
        Dim C As Integer = Grid.FixedCols
        For R As Integer = Grid.FixedRows To Grid.Rows - 1
            If IsNumeric(Grid.TextMatrix(R, C)) Then Grid.TextMatrix(R, C) = ToSTR(CDbl(Grid.TextMatrix(R, C)) + Offset)
        Next
    End Sub

    'Tab separated lines into a grid from a cell on, the grid growing to take them.
    Private Sub PutTextInGrid(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Text As String, ByVal Row As Integer, ByVal Col As Integer)
        For Each Line As String In Text.Replace(vbCr, "").Split({vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
            If Row >= Grid.Rows Then Grid.Rows = Row + 1
            Dim Fields() As String = Line.Split(vbTab(0))
            For I As Integer = 0 To Fields.Length - 1
                If Col + I < Grid.Cols Then Grid.TextMatrix(Row, Col + I) = Fields(I).Trim
            Next
            Row += 1
        Next
    End Sub

End Module
