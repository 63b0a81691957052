Option Strict Off
Option Explicit On

Partial Friend Module Junction_Mod

    ''' <summary>
    ''' Lays out a window's loss entry: Mode 0 a constant loss typed in the loss box, 1 a loss
    ''' curve whose constants the Constants button opens.
    ''' </summary>
    Friend Sub LossControlArrangement(ByVal Form As iSpecWinOptimization, ByVal Mode As Integer)
        Form.cLBL_Loss.Visible = (Mode = 0)
        Form.cTXT_Loss.Visible = (Mode = 0)
        Form.cBTN_Constants.Visible = (Mode = 1)
    End Sub

    'Base area types (BaseAreaType): 0 and 4 the upstream pipe, 1 and 5 the downstream pipe (4
    'and 5 its reduced area), 2 an area and 3 a diameter the user gives
    Private ReadOnly BaseAreaTypeTexts() As String = {"Upstream Pipe Area", "Downstream Pipe Area", "User Specified Area", "User Specified Diameter", "Upstream Pipe Reduced Area", "Downstream Pipe Reduced Area"}

    ''' <summary>Fills a base area type list and selects SelectedType; PipeAreasOnly leaves out the user ones.</summary>
    Friend Sub LoadUserBaseAreaTypes(ByVal Combo As AFTComboBox, Optional ByVal SelectedType As Integer = 0, Optional ByVal PipeAreasOnly As Boolean = False)
        Combo.BindStart()
        For i As Integer = 0 To BaseAreaTypeTexts.GetUpperBound(0)
            If PipeAreasOnly And (i = 2 Or i = 3) Then Continue For
            Combo.AFTListAdd(BaseAreaTypeTexts(i), i)
        Next
        Combo.BindEnd()
        Combo.SelectedIndex = Combo.AFTListGetIndex(SelectedType)
    End Sub

    ''' <summary>
    ''' Shows on a window the base area its base area type gives (ft2): the connected pipe's
    ''' area, or the user's area or diameter; blank when it cannot be known yet.
    ''' </summary>
    Friend Sub SetBaseAreaOnSpecWindow(ByVal Form As iSpecWinOptimization)
        Dim Area As Single = -1, Value As Single
        Dim Units As String = Form.cCMB_UserBaseAreaUnits.Text
        Dim BaseType As Integer = If(Form.cCMB_BaseAreaType.SelectedIndex < 0, -1, Form.cCMB_BaseAreaType.AFTListSelectedValue)
        Select Case BaseType
            Case 2, 3
                If Single.TryParse(Form.cTXT_UserBaseArea.Text, Value) AndAlso UnitsExist(Units) Then
                    Area = If(BaseType = 2, Value * Convert_To_Feet_Squared(Units), 0.785398175 * (Value * Convert_To_Feet(Units)) ^ 2)
                End If
            Case 0, 1, 4, 5
                Dim Jct As JunctionCommon = TryCast(Form, iSpecWinCurveData)?.cFormJctObj
                If Jct IsNot Nothing AndAlso Jct.NumberOfPipes > 0 Then
                    Dim PipeIndex As Integer = PipeIndexFromTag(Math.Abs(Jct.PipeNumber(If((BaseType = 1 Or BaseType = 5) And Jct.NumberOfPipes > 1, 2, 1))))
                    If PipeIndex > 0 Then Area = PipeObj(PipeIndex).Area(If(BaseType >= 4, diaChangeEnum.diaSolverReduced, diaChangeEnum.diaSolver))
                End If
        End Select
        Form.cTXT_BaseArea.Text = If(Area > 0, "Base Area = " & ToSTR(Area) & " ft2", "")
    End Sub

    ''' <summary>
    ''' The choices (C1 combo list) of a loss curve's parameter and units rows (GridDataType):
    ''' the flow or pressure parameters, or the units of the given flow or pressure type.
    ''' </summary>
    Friend Function GetGridPipeString(ByVal RowType As Integer, Optional ByVal ParameterType As Integer = 0, Optional ByVal Unused1 As Integer = 0, Optional ByVal Unused2 As Integer = 0, Optional ByVal NoEmpty As Boolean = True) As String
        Select Case RowType
            Case GridDataType.gridDataTypeFlowParameter
                Return FlowParameterText(0) & "|" & FlowParameterText(1)
            Case GridDataType.gridDataTypeFlowUnits
                Return GetGridComboUnitString(If(ParameterType = 1, 5, 4), NoEmpty)
            Case GridDataType.gridDataTypePressureParameter
                Return PressureParameterText(0, 0) & "|" & PressureParameterText(1, 0)
            Case GridDataType.gridDataTypePressureUnits
                Return GetGridComboUnitString(If(ParameterType = 0, 0, 6), NoEmpty)
        End Select
        Return ""
    End Function

End Module
