' Keeps the relief valve's list of selected MD parameter property IDs and turns that list into
' table headers and check-list state. The selected IDs live in mvarMDParameters at positions 1 to
' mvarNumMDParameters. SetJctTypeMDParam adds or removes IDs, and MDParamIndex finds an ID's
' position, with 0 meaning not selected. GetJctTypeMDParamDictionary supplies the IDs a user may
' pick, with their display names. SelectJctTypeMDParamsInListBox checks the picked items in a list
' box, and LoadJctTypeMDHeader writes the header text for one property into grid columns through a
' shared column counter.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports C1.Win.C1FlexGrid

Partial Class ReliefValve
    ''' <summary>
    ''' Writes the header cells for one property ID and advances the caller's GridCol ByRef, so
    ''' repeated calls place each property's columns after the previous ones. Each column gets its
    ''' text plus a SetGridColAlignment call with a text alignment, the column, 1 and CenterTop.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        ' With EXE_Mode on, a failing step is skipped and the method goes on with the next
        ' statement; with it off, errors reach the caller.
        If EXE_Mode Then On Error Resume Next
        With LocalGrid
            ' An ID with no matching Case adds no column and returns GridCol unchanged. For
            ' example, GridCol 3 with SetPressure comes back as 5 after two columns are written.
            Select Case ParamNum
                Case ePropID.ValveType
                    ' The counter is raised before .Col is set, so GridCol always ends on the last
                    ' column written; a caller starting at 0 fills column 1 first.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' Only .Col is set here, so .Text lands in whatever row the grid already has
                    ' current; the caller must select the header row before calling.
                    .Text = "Valve" & vbNewLine & "Type"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.OpeningType
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Opening" & vbNewLine & "Type"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.ClosingType
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Closing" & vbNewLine & "Type"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.ConstantBackpressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Constant" & vbNewLine & "Backpressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.VarLossDataOption
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Variable Loss Data" & vbNewLine & "Type for Profile"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.SetPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Set" & vbNewLine & "Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    ' Properties that carry units take two columns, a value column and then a
                    ' units column; most value columns are right-aligned and most units columns
                    ' left-aligned.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Set" & vbNewLine & "Pressure Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.ExitPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Exit" & vbNewLine & "Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Exit" & vbNewLine & "Pressure Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.OverPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Over" & vbNewLine & "Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Over" & vbNewLine & "Pressure Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.BlowdownPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Blowdown" & vbNewLine & "Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Blowdown" & vbNewLine & "Pressure Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Writes eight columns for this one ID, running from the sensing flag through the
                ' setpoints to the remote pipe and location. GridCol 10 therefore returns as 18.
                Case ePropID.UseRemoteSensingLocation
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Use Remote" & vbNewLine & "Sensing"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "High Pressure" & vbNewLine & "Setpoint"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "High Pressure" & vbNewLine & "Setpoint Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Use Surge" & vbNewLine & "Anticipation"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Low Pressure" & vbNewLine & "Setpoint"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Low Pressure" & vbNewLine & "Setpoint Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Remote" & vbNewLine & "Pipe ID"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Remote" & vbNewLine & "Sensing Location"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' SpecialCondition is offered by GetJctTypeMDParamDictionary but matches an empty
                ' Case, so selecting it adds no header column here.
                Case ePropID.SpecialCondition
                Case ePropID.LossModel
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Model"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.LossValue
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Value"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Writes three columns: the data source, then the effective area and its units.
                Case ePropID.CDADataFmt
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "CdA Data" & vbNewLine & "Source"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Effective" & vbNewLine & "Orifice Area"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Effective Orifice" & vbNewLine & "Area Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.RateLimitsApplied
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Apply" & vbNewLine & "Rate Limits"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.ReferenceDensity
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Density"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbNewLine & "Density Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Writes four columns, an independent and a dependent variable each with units. In
                ' the last column alignment is set before the text, which changes nothing because
                ' both calls target the same GridCol.
                Case ePropID.CurveFitParameters
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Independent" & vbNewLine & "Variable"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Ind. Variable" & vbNewLine & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Dependent" & vbNewLine & "Variable"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .Text = "Dep. Variable" & vbNewLine & "Units"
                ' Writes five columns, one for each constant a through e, with no units column.
                Case ePropID.LossConstants
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant a"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant b"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant c"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant d"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Constant e"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.BaseArea
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base Area"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base Area" & vbNewLine & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' The only column here that uses centered alignment.
                Case ePropID.SizingLevel
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbNewLine & "Level"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.CostLibraryName
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbNewLine & "Library"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.CvOpenVsStem
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cv Vs. xT" & vbNewLine & "Data Exists"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.TransDataExists_AO
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient Open" & vbNewLine & "Data Exists"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.TransDataExists_AC
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient Close" & vbNewLine & "Data Exists"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.AbsoluteTransientData
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Absolute" & vbNewLine & "Transient Data"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case ePropID.TransientSpecialCondition
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient" & vbNewLine & "Special Condition"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Scans positions 1 to mvarNumMDParameters in order and returns the first position holding
    ''' Param, or 0 when none does. Position 0 is never searched, so 0 can serve as the "not
    ''' selected" result. Example: with (1)=ValveType and (2)=SetPressure, asking for SetPressure
    ''' returns 2.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim I As Integer
        ' The default result stands when the count is 0, because the loop then runs no passes.
        MDParamIndex = 0
        For I = 1 To mvarNumMDParameters
            If mvarMDParameters(I) = Param Then
                MDParamIndex = I
                Exit For
            End If
        Next I
    End Function
    ''' <summary>
    ''' Adds Param when Selected is true and removes it when false. Asking for the state a parameter
    ''' already has does nothing, so the list never holds the same ID twice.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        If EXE_Mode Then On Error Resume Next
        Dim index As Integer, I As Integer
        index = MDParamIndex(Param)
        ' New IDs are appended at the end, so the list keeps the order in which parameters were
        ' selected.
        If Selected And index = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ' ReDim Preserve to the new count makes the upper bound equal the count and keeps
            ' existing entries; slot 0 stays unused.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And index > 0 Then
            ' Shifts later entries down one place over the removed one. Example: [A,B,C] with B at
            ' index 2 copies C into position 2, and the count drops to 2.
            For I = index + 1 To mvarNumMDParameters
                mvarMDParameters(I - 1) = mvarMDParameters(I)
            Next I
            mvarNumMDParameters = mvarNumMDParameters - 1
            ' Trims the now-duplicated last slot; when the count reaches 0, only the unused slot 0
            ' remains.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub
    ''' <summary>
    ''' Fills the caller's dictionary with every property ID a user may choose, keyed by ID with its
    ''' display name. Dictionary.Add throws on a key already present, so the dictionary must not
    ''' already hold these IDs; in EXE_Mode such an error is skipped and later entries are still
    ''' added.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then On Error Resume Next
        With LocalDictionary
            .Add(ePropID.SpecialCondition, "Special Condition")
            .Add(ePropID.ValveType, "Valve Type")
            .Add(ePropID.OpeningType, "Opening Type")
            .Add(ePropID.ClosingType, "Closing Type")
            .Add(ePropID.ExitPressure, "Exit Pressure")
            .Add(ePropID.ConstantBackpressure, "Constant Backpressure")
            .Add(ePropID.OverPressure, "Overpressure")
            .Add(ePropID.SetPressure, "Set Pressure")
            .Add(ePropID.BlowdownPressure, "Blowdown Pressure")

            ' The Remote Sensing entry is offered only when ComplexityLevel is below the
            ' MicroTransients feature suite value.
            If ComplexityLevel < eFeatureSuite.MicroTransients Then
                .Add(ePropID.UseRemoteSensingLocation, "Remote Sensing")
            End If

            .Add(ePropID.LossModel, "Loss Model")
            .Add(ePropID.LossValue, "Loss Value")
            .Add(ePropID.CDADataFmt, "Effective Orifice Area")
            .Add(ePropID.VarLossDataOption, "Variable Loss Data Type")
            .Add(ePropID.RateLimitsApplied, "Rate Limits Applied")
            .Add(ePropID.BaseArea, "Base Area")
            .Add(ePropID.CurveFitParameters, "Curve Fit Parameters")
            .Add(ePropID.LossConstants, "Polynomial Constants")
            ' Sizing level and cost library are listed only when IsAutomatedSizingUsedAny returns
            ' True.
            If IsAutomatedSizingUsedAny() Then
                .Add(ePropID.SizingLevel, "Sizing Level")
                .Add(ePropID.CostLibraryName, "Cost Library")
            End If
            ' The transient entries are added whatever the complexity or sizing state.
            .Add(ePropID.TransDataExists_AO, "Transient Opening Data Exists")
            .Add(ePropID.TransDataExists_AC, "Transient Closing Data Exists")
            .Add(ePropID.AbsoluteTransientData, "Absolute Transient Data")
            .Add(ePropID.TransientSpecialCondition, "Transient Special Condition")
        End With
    End Sub
    ''' <summary>
    ''' True exactly when MDParamIndex finds the ID at a position of 1 or more.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(iMDParam As Integer) As Boolean
        Return MDParamIndex(iMDParam) > 0
    End Function
    ''' <summary>
    ''' Sets each item's check mark from the stored selection, checking items whose Value is
    ''' selected and unchecking the rest, so the list reflects the current state of
    ''' mvarMDParameters.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(LocalList As AFTCheckedListBox)
        ' There is no On Error guard here, so a failure while reading or checking items reaches
        ' the caller in every mode.
        With LocalList
            Dim i As Integer
            For i = 0 To .AFTList.Count - 1
                ' Value goes into an Integer parameter; with Option Strict Off, Visual Basic
                ' converts it implicitly at run time.
                .SetItemChecked(i, JctTypeMDParamIsSelected(LocalList.AFTList(i).Value))
            Next
        End With
    End Sub
    ''' <summary>
    ''' Returns a fixed section label as this class's implementation of
    ''' IComponentMultipleDataManager.GetCustomHeader; it does not depend on any instance state.
    ''' </summary>
    Public Function GetCustomHeader() As String Implements IComponentMultipleDataManager.GetCustomHeader
        Return "[Relief Valve List]"
    End Function
End Class
