' Manages which numbered model-data parameters a control valve shows in report grids, and offers
' copy and rename helpers for its optimization data. The selected codes are kept in order in the
' 1-based array mvarMDParameters, with mvarNumMDParameters as the count. MDParamIndex searches
' that array, and SetJctTypeMDParam adds or removes codes through it. JctTypeMDParamIsSelected and
' SelectJctTypeMDParamsInListBox read the array to show the current choice in a checked list.
' GetJctTypeMDParamDictionary supplies the codes and captions that can be chosen.
' LoadJctTypeMDHeader writes the grid header columns for one code at a time, passing the column
' position back to the caller through GridCol.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic

Partial Friend Class ControlValve
	

    ''' <summary>
    ''' GridCol is ByRef and is raised before each column is written. On entry it therefore holds
    ''' the last filled column, and on exit the last column this call wrote. Example: GridCol = 4
    ''' with ParamNum = 103 writes columns 5, 6 and 7 and returns 7. A code with no matching Case,
    ''' such as 101 or 124, writes nothing and returns GridCol unchanged, so the next code's columns
    ''' start where this one would have.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        ' The error trap is only switched on in EXE_Mode. In any other mode a grid error is raised
        ' to the caller rather than skipped.
        If EXE_Mode = True Then On Error Resume Next
        With LocalGrid
            Select Case ParamNum
                ' Each header is split over two lines with vbCrLf. Every column's alignment is set
                ' right after its text, while .Col still points at that column.
                Case 102 'MD_BY_CTLVALVE_TYPE
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve" & vbCrLf & "Type"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.LeftBottom), GridCol, 1, TextAlignEnum.CenterTop)
                ' A single code can fill more than one column. Here 103 takes three columns, and
                ' 104 and 105 below take two each, so the caller must not assume one column per
                ' code.
                Case 103 'MD_BY_CTLVALVE_SETTINGS
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control" & vbCrLf & "Setting"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.LeftBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pressure/" & vbCrLf & "Head Type"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.LeftBottom), GridCol, 1, TextAlignEnum.CenterTop)
                Case 132 ' DataGrid.MD_BY_CTLVALVE_ALWAYS_CONTROL
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Always" & vbCrLf & "Control"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.LeftBottom), GridCol, 1, TextAlignEnum.CenterTop)
                Case 104 'MD_BY_CTLVALVE_FAILURE_TYPE
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Inlet" & vbCrLf & "Failure Type"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.LeftBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Outlet" & vbCrLf & "Failure Type"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.LeftBottom), GridCol, 1, TextAlignEnum.CenterTop)
                Case 105 'MD_BY_CTLVALVE_FO_LOSS
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Full Open" & vbCrLf & "Loss Type"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.CenterBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Full Open" & vbCrLf & "Loss"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                ' This code matches a Case but adds no column, so GridCol stays where it was.
                Case 137 ' MD_BY_CTLVALVE_STATUS - do not disply status column in Report outputs
                Case 107 'MD_BY_CTLVALVE_OPEN_PERCENT_DATA_EXISTS
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Open Pct." & vbCrLf & "Data Exists"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.CenterBottom), GridCol, 1, TextAlignEnum.CenterTop)
                Case 136 ' DataGrid.MD_BY_CTLVALVE_LIMITED
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Apply" & vbCrLf & "Rate Limits"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                Case 122 'MD_BY_CTLVALVE_TRANSIENT_DATA_EXISTS
                    ' The transient codes only add a column when ShowTransientFeatures() returns
                    ' True. When it returns False, GridCol is left as is and the following columns
                    ' move left by one.
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & vbCrLf & "Data Exists"
                        SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 123 ' DataGrid.MD_BY_CTLVALVE_SECOND_TRANSIENT
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & vbCrLf & "Data Exists"
                        SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 130 ' DataGrid.MD_BY_CTLVALVE_TRANSIENT_EVENT
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & vbCrLf & "Event"
                        SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 131 ' DataGrid.MD_BY_CTLVALVE_SECOND_TRANSIENT_EVENT
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & vbCrLf & "Event"
                        SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 126 'MD_BY_CTLVALVE_TRANSIENT_ABSOLUTE
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & vbCrLf & "Transient Data"
                        SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 127 'MD_BY_CTLVALVE_TRANSIENT_SPECIAL_CONDITION
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Special Condition"
                        SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 128 'MD_BY_CTLVALVE_TRANSIENT_REPEAT
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & vbCrLf & "Transient"
                        SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 129 'MD_BY_CTLVALVE_TRANSIENT_START
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Start"
                        SetGridColAlignment(LocalGrid, (TextAlignEnum.RightBottom), GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case 108 ' DataGrid.MD_BY_CTLVALVE_SIZING_LEVEL
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbCrLf & "Level"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.CenterBottom), GridCol, 1, TextAlignEnum.CenterTop)
                Case 109 ' DataGrid.MD_BY_CTLVALVE_LIST
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Control Valve" & vbCrLf & "List"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.LeftBottom), GridCol, 1, TextAlignEnum.CenterTop)
                Case 110 ' DataGrid.MD_BY_CTLVALVE_DESIGN_REQ_LIST
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Design" & vbCrLf & "Requirements"
                    SetGridColAlignment(LocalGrid, (TextAlignEnum.LeftBottom), GridCol, 1, TextAlignEnum.CenterTop)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Linear search over positions 1 to mvarNumMDParameters that returns the position of the first
    ''' match. It returns 0 when the code is absent or the count is 0. Slot 0 of the array is never
    ''' searched, so 0 can serve as the "not selected" result that SetJctTypeMDParam and
    ''' JctTypeMDParamIsSelected rely on.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        MDParamIndex = 0
        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                MDParamIndex = i
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Selecting a code appends it only when MDParamIndex reports it absent, so the array never
    ''' holds duplicates, and the order in which codes were chosen is kept. Deselecting closes the
    ''' gap by moving later entries down one place. Example: [102, 105, 108] with 105 deselected
    ''' gives ind = 2, then 108 is copied into position 2, and the count drops to 2, leaving [102,
    ''' 108]. Selecting a code that is already present, or deselecting one that is absent, changes
    ''' nothing.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim ind As Integer

        ind = MDParamIndex(Param)
        If Selected = True And ind = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ' The upper bound is set to the count, which keeps index 0 as a spare slot and the
            ' codes at 1 to count.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Selected = False And ind > 0 Then
            For i = ind + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ' When the last code is removed the array is resized to bound 0, which leaves just the
            ' spare slot.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub

    ''' <summary>
    ''' Fills a dictionary that the caller owns with code-to-caption pairs. Dictionary.Add throws
    ''' when a key is already present, so the caller should pass a dictionary without these keys. In
    ''' EXE_Mode that error is skipped and the remaining Adds still run. The entries offered depend
    ''' on ComplexityLevel, ShowTransientFeatures() and IsAutomatedSizingUsedAny() at the moment of
    ''' the call.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then On Error Resume Next
        With LocalDictionary
            .Add(101, "Special Condition") 'MD_BY_CTLVALVE_SPECIAL_COND
            .Add(102, "Control Valve Type") 'MD_BY_CTLVALVE_TYPE
            .Add(103, "Control Setting") 'MD_BY_CTLVALVE_SETTINGS
            .Add(132, "Always Control") 'MD_BY_CTLVALVE_ALWAYS_CONTROL

            .Add(104, "Action On Failure") 'MD_BY_CTLVALVE_FAILURE_TYPE
            .Add(105, "Fully Open Loss") 'MD_BY_CTLVALVE_FO_LOSS

            'Only show percent open column in report output if the percent open option is enabled
            'Userid may be so novice that they would not want to be burdened with this sizing option
            If ComplexityLevel < 100 Then
                .Add(107, "Open Percentage") 'MD_BY_CTLVALVE_OPEN_PERCENT_DATA_EXISTS
            End If

            .Add(136, "Rate Limits Applied") 'DataGrid.MD_BY_CTLVALVE_LIMITED

            ' The transient entries use the same condition as the transient header columns in
            ' LoadJctTypeMDHeader, so these codes are only offered when those columns can appear.
            If ShowTransientFeatures() Then
                .Add(124, "Transient Opening Data Exists") 'DataGrid.MD_BY_CTLVALVE_TRANSIENT_OPEN_DATA_EXISTS
                .Add(125, "Transient Closing Data Exists") 'DataGrid.MD_BY_CTLVALVE_TRANSIENT_CLOSE_DATA_EXISTS
                .Add(122, "Control Transient Data Exists") 'MD_BY_CTLVALVE_TRANSIENT_DATA_EXISTS
                .Add(126, "Absolute Transient Data") 'MD_BY_CTLVALVE_TRANSIENT_ABSOLUTE
                .Add(133, "Relative Control Transient")
                .Add(127, "Transient Special Condition") ' DataGrid.MD_BY_CTLVALVE_TRANSIENT_SPECIAL_CONDITION
                .Add(128, "Repeat Transient") ' DataGrid.MD_BY_CTLVALVE_TRANSIENT_REPEAT
                .Add(129, "Transient Start") ' DataGrid.MD_BY_CTLVALVE_TRANSIENT_START
                .Add(130, "First Event") ' DataGrid.MD_BY_CTLVALVE_TRANSIENT_EVENT
            End If
            ' The sizing entries are only offered when IsAutomatedSizingUsedAny() returns True.
            If IsAutomatedSizingUsedAny() Then
                .Add(108, "Sizing Level") ' DataGrid.MD_BY_CTLVALVE_SIZING_LEVEL
                .Add(110, "Design Requirement List") ' DataGrid.MD_BY_CTLVALVE_DESIGN_REQ_LIST
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns True exactly when MDParamIndex finds the code at a position of 1 or more.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        JctTypeMDParamIsSelected = (MDParamIndex(iMDParam) > 0)
    End Function

    ''' <summary>
    ''' Sets the checked state of every item in the list, so items whose Value is not a selected
    ''' code are unchecked, not just left alone. There is no error trap here, so a failure inside
    ''' the loop reaches the caller.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        With LocalList
            For i As Integer = 0 To .AFTList.Count - 1
                .SetItemChecked(i, JctTypeMDParamIsSelected(LocalList.AFTList.Item(i).Value))
            Next
        End With
    End Sub


    ''' <summary>
    ''' Makes this valve's optimization data match OtherCV. It copies the optimize flag, the list
    ''' name and the link data, then rebuilds the constraint list name by name. Constraint names are
    ''' read from 1 to OtherCV.NumConstraints, so a count of 0 leaves this valve with no
    ''' constraints.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherCV As ControlValve)
        If EXE_Mode Then On Error Resume Next

        Dim NumConstraints As Integer
        Dim ConstraintName As String
        Dim i As Integer

        With OtherCV
            ' The existing constraints are cleared first. Without this, the copied names would be
            ' appended to the ones this valve already had instead of replacing them.
            ClearConstraints()
            mvarOptimizeFlag = .OptimizeFlag
            CVListName = .CVListName
            LinkData = .LinkData
            NumConstraints = CInt(.NumConstraints)
            For i = 1 To NumConstraints
                ConstraintName = CStr(.ConstraintName(i))
                AddConstraint(ConstraintName)
            Next i
        End With
    End Sub

	''' <summary>
	''' Index is 1-based, and a value outside 1 to mvarNumConstraints is silently ignored. Example:
	''' with 3 constraints, an Index of 0 or 4 changes nothing.
	''' </summary>
	Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
		If Index > 0 And Index <= mvarNumConstraints Then mvarConstraintName(Index) = NewName
	End Sub

    ''' <summary>
    ''' Returns a fixed bracketed label that does not depend on any state of the instance.
    ''' </summary>
    Public Function GetCustomHeader() As String
        Return "[Control Valve List]"
    End Function


End Class
