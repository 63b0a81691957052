' Prepares the graph form's controls and reads pump and pipe data for plotting. PumpCurveExists
' and GetPumpSpeedLocal read pump records through JctObj, using indexes that JctIndexFromTag gives
' for the selected list items. The pipe-profile loader fills the parameter combos first. It then
' builds unit choices from the rows the tree control creates for those parameters.
' GetNumPointsInFlowPath sizes a profile from PipeObj section counts, and the node-type helpers
' translate between profile node type labels and indexes. Option Compare Text makes the string
' comparisons here case-insensitive.
Option Compare Text

Imports DevExpress.XtraCharts

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form


    Private Sub SetDefaultColors(Optional ByRef NewSetsOnly As Boolean = False)

        Dim GraphObj As Graph_UC = FORMGraph

        If NewSetsOnly = False Then
            If mFormUsageType = formusageEnum.formusagePumpSystemCurve And chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked Then

            End If
        Else

        End If

        GraphObj = Nothing

    End Sub

    ''' <summary>
    ''' The Y2 title is shown only when a second Y axis exists, so single-axis graphs are left
    ''' alone; the legend is made visible in every case.
    ''' </summary>
    Private Sub ApplyLabelsToGraph()
        Dim GraphObj As Graph_UC = FORMGraph

        If (GraphObj.GraphAxisY2 Is Nothing) = False Then
            GraphObj.GraphAxisY2.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
        End If

        GraphObj.GRA_Data.Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
        GraphObj = Nothing

    End Sub


    ''' <summary>
    ''' Returns True only when at least one pump is chosen and none of the chosen pumps has a
    ''' PumpType above zero. Curve type index 0 reads the single-selection list, and any other index
    ''' reads the checked list.
    ''' </summary>
    Private Function PumpCurveExists() As Boolean
        Dim j As Integer
        Dim k As Integer
        Dim ok As Boolean

        ok = True

        Select Case cmb_PvSCurveType.SelectedIndex
            Case 0
                With lst_PvSSinglePumps
                    ' With nothing selected there is no pump curve to show.
                    If .SelectedIndex < 0 Then
                        ok = False
                    Else
                        j = JctIndexFromTag(CInt(lst_PvSSinglePumps.Items.Item(.SelectedIndex).Value))

                        If JctObj(j).JPump.PumpType > 0 Then
                            ok = False
                        End If
                    End If
                End With
            Case Else
                If chklst_PvSMultiplePumps.CheckedItems.Count = 0 Then
                    ok = False
                Else
                    With chklst_PvSMultiplePumps
                        ' Item values are pump tags, which are converted to JctObj indexes. The
                        ' first checked pump with a positive PumpType ends the scan with False.
                        For k = 0 To .Items.Count - 1
                            If .GetItemChecked(k) Then
                                j = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items.Item(k).Value))

                                If JctObj(j).JPump.PumpType > 0 Then
                                    ok = False
                                    Exit For
                                End If
                            End If
                        Next
                    End With
                End If
        End Select

        Return ok

    End Function

    Private Function GetPumpSpeedLocal(ByRef JctIndex As Integer, Optional ByRef ForceActualSpeed As Boolean = False) As Single
        ' Return current pump speed in RPM (JPump.Speed plus ActualCurrentSpeed added later)
        ' For controlling speed pump: use solved speed
        '     ForceActualSpeed is mainly used in static and XTS cases of extending a curve below minimum speed of synthetic curve,
        '     but it could be used if CurrentValues is filled with solution values from SS or current iteration.
        '     ForceActualSpeed is passed to GetPumpSpeed, which uses Controller.CC, Controller.Hd, and Controller.Q from JctObj(JctIndex) .ActualValues or .CurrentValues, whichever is filled.
        ' Else return nominal speed (JPump.Speed)

        If ForceActualSpeed Or JctObj(JctIndex).JPump.IsPumpControlling Then
            ' GetPumpSpeed always gets False as its second argument here; ForceActualSpeed only
            ' decides whether this branch is taken.
            Return GetPumpSpeed(JctIndex, False)
        Else
            ' Only a pump with PumpType 0 and ControlType 0 reports its nominal Speed; any other
            ' pump that is not controlling returns 1.
            If (JctObj(JctIndex).JPump.PumpType = 0 And JctObj(JctIndex).JPump.ControlType = 0) Then
                Return JctObj(JctIndex).JPump.Speed
            Else
                Return 1
            End If
        End If

    End Function


    ''' <summary>
    ''' Fills the profile parameter combo and tree with every parameter, keyed by its index. It then
    ''' builds unit choices for each tree row and sets which value sets the tree shows, based on the
    ''' analysis type.
    ''' </summary>
    Private Sub LoadPipeProfileParametersIntoList()

        Dim ParamCount As Integer
        Const BLANK_STRING As String = ""
        Dim s As String
        Dim dt As Integer
        Dim grp As LangGroupEnum
        Dim DefaultUnit As String

        Dim HeAndHL As Dictionary(Of Integer, String)

        With cmb_ProfileParameters
            .AFTList.Clear()

            tvw_ProfileParameters.ParametersClear()
            tvw_ProfileParameters.RENVEVIADefaultParameter = 6

            ' Each entry's value is its index in PipeProfileParameters. The tree also records the
            ' unit type of the parameter's InletPipeOutputType so units can be matched to it
            ' later.
            For ParamCount = 0 To NumPipeProfileParameters - 1
                grp = LangGroupEnum.langgroupGRAPH_INFO
                s = LanguageObj.GetLangString(grp, PipeProfileParameters(ParamCount).Description)
                .AFTListAdd(s, ParamCount)
                dt = PipeOutputParams(PipeProfileParameters(ParamCount).InletPipeOutputType).UnitType
                tvw_ProfileParameters.ParametersAdd(s, ParamCount, dt)
            Next ParamCount

        End With

        Dim CBO As AFTComboBox = cmb_ProfileParametersY2
        With CBO
            .AFTList.Clear()
            ' The Y2 combo starts with a -1 entry so the second axis can be left unused; the
            ' parameter entries then use the same indexes as the first combo.
            .AFTListAdd("(none)", -1)
            For ParamCount = 0 To NumPipeProfileParameters - 1
                grp = LangGroupEnum.langgroupGRAPH_INFO
                .AFTListAdd(LanguageObj.GetLangString(grp, PipeProfileParameters(ParamCount).Description), ParamCount)
            Next
        End With

        ' load units into MGP
        DefaultUnit = ""
        HeAndHL = New Dictionary(Of Integer, String)
        tvw_ProfileParameters.UnitsClear()


        Dim units As Integer

        ' Column 1 of each row holds the parameter index. Rows holding -1 are skipped, and a
        ' negative unit type adds no units. Any exception skips that row's units and the loop
        ' moves on.
        For Each row As DataRow In tvw_ProfileParameters.ParametersAndUnits.Tables(0).Rows
            Try
                If row.Item(1) > -1 Then
                    units = PipeOutputParams(PipeProfileParameters(CInt(row.Item(1))).InletPipeOutputType).UnitType
                    If units >= 0 Then

                        DefaultUnit = ParameterData.PreferredUnits(units)
                        GetCustomDisplayUnit(units, DefaultUnit)
                        ' LoadPipeList returns unit text keyed by unit index, and each pair is
                        ' added under this parameter's unit type.
                        HeAndHL = LoadPipeList(PipeProfileParameters(CInt(row.Item(1))).InletPipeOutputType, DefaultUnit)
                        Dim unitIndex As Integer
                        For Each unitIndex In HeAndHL.Keys
                            tvw_ProfileParameters.UnitsAdd(HeAndHL.Item(unitIndex), unitIndex, units)
                        Next
                    Else
                        DefaultUnit = "None"
                    End If
                End If
            Catch ex As Exception
            End Try

        Next

        tvw_ProfileParameters.CheckUnits()

        ' Transient XTS runs show the maximum, minimum and steady-state sets and static runs hide
        ' them; design alerts are shown in both.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            tvw_ProfileParameters.RENVEVIAShowMaximum = True
            tvw_ProfileParameters.RENVEVIAShowMinimum = True
            tvw_ProfileParameters.RENVEVIAShowSteadyState = True
            tvw_ProfileParameters.RENVEVIAShowDesignAlerts = True
        Else 'static
            tvw_ProfileParameters.RENVEVIAShowMaximum = False
            tvw_ProfileParameters.RENVEVIAShowMinimum = False
            tvw_ProfileParameters.RENVEVIAShowSteadyState = False

            tvw_ProfileParameters.RENVEVIAShowDesignAlerts = True
        End If

    End Sub


    ''' <summary>
    ''' Pipe numbers of zero or less are skipped and add no points. For example, pipes with 10 and 5
    ''' sections give 11 + 6 = 17 points.
    ''' </summary>
    Private Function GetNumPointsInFlowPath(ByRef PipeList As List(Of Integer), ByVal TimeStep As Integer) As Integer
        ' Add NSections + 1 to count for each pipe in list.

        Dim TotNumPoints As Integer = 0
        Dim pindex As Integer

        For Each pipenumber As Integer In PipeList
            If pipenumber <= 0 Then
            Else
                pindex = PipeIndexFromTag(pipenumber)
                TotNumPoints += PipeObj(pindex).NSections + 1
            End If
        Next

        Return TotNumPoints

    End Function


    Private Function GetNodeTypeIndex(ByRef NodeText As String) As Integer
        ' Return index in cmb_ProfileNodeType.Items
        ' Caution: These items can only be changed with tvw...Click or tvw_ProfileNodes_ItemSelectionChanged.
        '          Do not change the items without updating icons.

        Dim ReturnValue As Integer

        ' Under Option Compare Text, "point" or "POINT" also match. Any text other than the two
        ' labels returns 0, the same as "Difference".
        If NodeText = "Difference" Then
            ReturnValue = 0
        ElseIf NodeText = "Point" Then
            ReturnValue = 1
        End If

        Return ReturnValue

    End Function

    Private Function GetNodeTypeText(ByRef NodeType As Integer) As String
        ' Return the text for a profile node type, or Nothing for other types
        ' Caution: These items can only be changed with tvw...Click or tvw_ProfileNodes_ItemSelectionChanged.
        '          Do not change the items without updating icons.

        Dim ReturnValue As String

        ' Types 0 and 2 share the "Difference" label, and types 3 and 4 share "Difference Exit".
        ' Mapping a label back with GetNodeTypeIndex therefore does not recover the original type,
        ' and "Difference Exit" gives 0.
        Select Case NodeType
            Case 0, 2
                ReturnValue = "Difference"
            Case 1
                ReturnValue = "Point"
            Case 3, 4
                ReturnValue = "Difference Exit"
            Case Else


        End Select

        Return ReturnValue

    End Function


End Class
