Partial Friend Class GraphData_Form

    ' The images of the graph kind tabs, from GraphIconsloaded on: pump vs. system, system curve,
    ' transient pipe, transient junction, profile, gradeline, solutions, extended time, slurry
    ' system, forces and pulsation. The program ships no icon set for them here, so they are
    ' blank images of the tab size.
    Private ReadOnly GraphIcons As ImageList = BlankIcons(11)
    Private ReadOnly GraphIconsloaded As Integer = 0

    Private Shared Function BlankIcons(ByVal Count As Integer) As ImageList
        Dim List As New ImageList With {.ImageSize = New Size(16, 16)}
        For i As Integer = 1 To Count
            List.Images.Add(New Bitmap(16, 16))
        Next
        Return List
    End Function

    ' Set once the form is disposed.
    Private fTerminateCalled As Boolean
    ' No graph guide window is shown by this program.
    Private ReadOnly FormGraphGuide As Object = Nothing
    ' Valve state changes are not offered for system curves.
    Private SystemCurveValveStateChangesAllowed As Boolean

    ' The unit type of a parameter shown without units.
    Private Const pfaXYNoUnits As Integer = -1

    ' Junction types of other programs that the transient junction list checks for.
    Private Enum JctTyp
        WhitewaterDFPI = -1
    End Enum

    ' Unit families of the graph axes.
    Private Enum Params
        TIME = 24
    End Enum

    Friend Enum eYesNo
        eNo = 0
        eYes = 1
    End Enum

    ' ShowMaxMin of a graph set: 0 none, 1 both, 2 maximum only, 3 minimum only.
    Friend Enum GraphMaxMinDistanceEnum
        ShowNone = 0
        ShowBoth = 1
        ShowMax = 2
        ShowMin = 3
    End Enum

    ' ShowAnimationUsing of a graph set: what an animated gradeline or profile is drawn from.
    Friend Enum AnimateUsingEnum
        AnimateUsingNone = 0
        AnimateUsingOutput = 1
        AnimateUsingSolver = 2
    End Enum

    Friend Enum GraphAnimationUsingEnum
        AnimationNone = AnimateUsingEnum.AnimateUsingNone
        AnimationOutput = AnimateUsingEnum.AnimateUsingOutput
        AnimationSolver = AnimateUsingEnum.AnimateUsingSolver
    End Enum

    ' The colors that mark the graph set shown: a new one not yet saved, a saved one edited, and
    ' a saved one as it is.
    Private Shared ReadOnly GraphHighlightcolorEditNew As Color = Color.LightGoldenrodYellow
    Private Shared ReadOnly GraphHighlightcolorEdit As Color = Color.MistyRose
    Private Shared ReadOnly GraphHighlightcolor As Color = Color.LightSteelBlue

    ' The plotting calls go to FORMGraph; this points it at the graph control to draw in.
    Private Sub SetGraphForm(ByVal Graph As Graph_UC)
        FORMGraph = Graph
    End Sub

    ' The legend titles of the pump curves: one per pump checked in the multiple pump list (one
    ' pump when PumpCount is 1), from slot 1 on, then with AllCurves or more than one pump the
    ' combined curve in the next free slot.
    Private Sub SetPumpTitles(ByVal PumpCount As Integer, ByVal PumpText As String, ByVal AllCurves As Boolean)
        Dim Names As New List(Of String)
        If PumpCount > 1 Then
            For i As Integer = 0 To chklst_PvSMultiplePumps.Items.Count - 1
                If chklst_PvSMultiplePumps.GetItemChecked(i) Then Names.Add(PumpText & " " & chklst_PvSMultiplePumps.Items(i).ToString)
            Next
        Else
            Names.Add(PumpText)
        End If
        If PumpCount > 1 OrElse AllCurves Then Names.Add("Combined " & PumpText & " Curve")
        Dim Slot As Integer = 1
        For Each Title As String In Names
            If Slot > Graphics.NumSetTitles.GetUpperBound(0) Then ReDim Preserve Graphics.NumSetTitles(Slot)
            Graphics.NumSetTitles(Slot) = Title
            Slot += 1
        Next
    End Sub

End Class
