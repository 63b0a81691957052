' Names the Visual Report code gives to its images and to closed junctions.
Partial Module Graphics

    ' The Visual Report images (VRParamFilter index): input, steady output, transient output.
    Friend Enum VisualReportImage
        Input = 0
        Output = 1
        Transient = 2
    End Enum

    ' Junction special conditions that close the junction (SpecCondEnum).
    Friend Enum SpecialCond
        scCLOSED = SpecCondEnum.SPECIAL_CLOSED
        scControlClosed = SpecCondEnum.SPECIAL_CLOSED
        scInlineClosed = SpecCondEnum.SPECIAL_CLOSED
    End Enum

End Module

Partial Module Graphics

    ' Pipe profile parameters (LoadPipeProfileParameters): the ID is the entry's index.
    Friend Const VRParam_EnergyGradeLine As Integer = 0
    Friend Const VRParam_Elevation As Integer = 1
    Friend Const VRParam_FrictionFactor As Integer = 2
    Friend Const VRParam_HydraulicGradeline As Integer = 3
    Friend Const VRParam_MFlow As Integer = 4
    Friend Const VRParam_PressureStag As Integer = 5
    Friend Const VRParam_PressureStatic As Integer = 6
    Friend Const VRParam_ResidenceTime As Integer = 7
    Friend Const VRParam_ReynoldsNumber As Integer = 8
    Friend Const VRParam_Temperature As Integer = 9
    Friend Const VRParam_Velocity As Integer = 10
    Friend Const VRParam_VolFlow As Integer = 11
    Friend Const VRParam_TemperatureWall As Integer = 12
    Friend Const VRParam_TemperatureOuterSurface As Integer = 13

    ' The pipe output parameter (GetPipeOutputVars) read at the inlet and at the outlet of a pipe
    ' for each profile parameter, as LoadInternalPipeSolutionParameters numbers them
    Friend Const q_OutletEGL As Integer = 29
    Friend Const q_EnergyGL As Integer = 30
    Friend Const q_Elevation_In As Integer = 130
    Friend Const q_Elevation_Out As Integer = 131
    Friend Const q_FrictionFactor As Integer = 86
    Friend Const q_HydraulicGL As Integer = 27
    Friend Const q_HydraulicGLOut As Integer = 28
    Friend Const q_MassFlowRate As Integer = 4
    Friend Const q_StagPressureInlet As Integer = 11
    Friend Const q_StagPressureOutlet As Integer = 12
    Friend Const q_StaticPressureIn As Integer = 8
    Friend Const q_StaticPressureOut As Integer = 9
    Friend Const q_ResTime As Integer = 128
    Friend Const q_ReynoldsNumber As Integer = 89
    Friend Const q_StagTempIn As Integer = 35
    Friend Const q_StagTempOut As Integer = 36
    Friend Const q_TWallInletOutput As Integer = 71
    Friend Const q_TWallOutletOutput As Integer = 72
    Friend Const q_InsulationOutsideTemperatureInletOutput As Integer = 165
    Friend Const q_InsulationOutsideTemperatureOutletOutput As Integer = 166
    Friend Const q_Velocity As Integer = 7
    Friend Const q_VolFlowRate As Integer = 3

End Module

Partial Module Graphics

    ' Whether the series of Values(1 to NumSeries, 1 to NumPoints) are all the same as the first.
    Friend Function AllArrayValuesSame(ByVal Values(,) As Double, ByVal NumSeries As Integer, ByVal NumPoints As Integer) As Boolean
        For i As Integer = 2 To NumSeries
            For j As Integer = 1 To NumPoints
                If Values(i, j) <> Values(1, j) AndAlso Not (Double.IsNaN(Values(i, j)) AndAlso Double.IsNaN(Values(1, j))) Then Return False
            Next
        Next
        Return True
    End Function

    ' Makes the Visual Report's object labels: one per pipe, then one per junction, each at its
    ' object's place, and gives the objects their label index.
    Friend Sub LoadVRLabCtrls()
        Dim Index As Integer = 0
        For i As Integer = 1 To MaxPipeIndex
            PipeObj(i).VRIndex = Index
            AddVRLabel(PipeObj(i).GoPipe.Label.Center)
            Index += 1
        Next
        For i As Integer = 1 To MaxJctIndex
            JctObj(i).VRIndex = Index
            AddVRLabel(JctObj(i).GoJunction.AFTLabel.Center)
            Index += 1
        Next
    End Sub

    Private Sub AddVRLabel(ByVal At As PointF)
        Dim Label As New AFTDiagramLabel With {.Text = ""}
        Label.Center = At
        FORMVisual.LBL_ObjText.Add(Label)
        FORMVisual.DiagramVR.Document.Add(Label)
    End Sub

End Module

Partial Module Graphics

    ' After the output is cleared, the windows drawn from it are emptied: the Graph Results graph
    ' and the Visual Report's object labels.
    Friend Sub ClearOutputDependentWindows()
        If FORMGraph IsNot Nothing Then FORMGraph.clear(False)
        If FORMVisual IsNot Nothing Then
            For Each Label As AFTDiagramLabel In FORMVisual.LBL_ObjText
                Label.Text = ""
            Next
        End If
    End Sub

End Module

Partial Module Graphics

    ''' <summary>
    ''' Writes the chosen parameter values into the Visual Report's object labels: the pipe groups
    ''' (steady or transient by the image shown, with heat transfer, slurry and sizing, and the
    ''' force sets on their pipes), then the junction groups (junctions, pumps, valves, tanks).
    ''' </summary>
    Friend Sub PlaceVRParameterValueTextOnDiagram(ByVal SetupOutput As Boolean, ByVal TimeStep As Integer, ByVal CallFromRun As Boolean)
        Dim Transient As Boolean = VisualOutput.CurrentVRImage = VisualReportImage.Transient
        Dim ScaleRatio As Single = 1, UseColor As Integer = 0
        Dim PipeValues As New List(Of Dictionary(Of Integer, Dictionary(Of Integer, String)))
        For Each Group As OutputParamGroupEnum In {If(Transient, OutputParamGroupEnum.paramGroupPipeTransient, OutputParamGroupEnum.paramGroupPipe),
                                                  OutputParamGroupEnum.paramGroupPipeHT,
                                                  If(Transient, OutputParamGroupEnum.paramGroupSlurryTransient, OutputParamGroupEnum.paramGroupSlurry),
                                                  OutputParamGroupEnum.paramGroupPipeSizing}
            PipeValues.Add(GetAllSelectedPipeVRParamValues(objtypesEnum.objtypePipe, Group, TimeStep))
        Next
        PipeValues.Add(GetAllSelectedForceVRParamValues(TimeStep))
        MakeAllVRLabels(True, ScaleRatio, UseColor, PipeValues, PipeValues.Count - 1)
        Dim JctValues As New List(Of Dictionary(Of Integer, Dictionary(Of Integer, String)))
        For Each Group As OutputParamGroupEnum In If(Transient,
                {OutputParamGroupEnum.paramGroupJctTransient, OutputParamGroupEnum.paramGroupPmpTransient, OutputParamGroupEnum.paramGroupValveTransient, OutputParamGroupEnum.paramGroupTankTransient},
                {OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupTankSmry})
            JctValues.Add(GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeJct, Group, TimeStep, CallFromRun))
        Next
        MakeAllVRLabels(False, ScaleRatio, UseColor, JctValues)
    End Sub

End Module

Partial Module Graphics

    ' The units a junction's input parameter is shown in ("None" for a parameter without units
    ' or a junction that does not exist).
    Friend Function ChkInUnits(ByVal JctIndex As Integer, ByVal ParamID As Integer) As String
        If JctIndex < 1 OrElse JctIndex > MaxJctIndex OrElse JctObj(JctIndex) Is Nothing Then Return "None"
        Return GetJctInUnits(ParamID)
    End Function

End Module
