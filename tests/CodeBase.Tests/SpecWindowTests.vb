Imports System.Reflection
Imports System.Windows.Forms
Imports CodeBase
Imports Xunit

' The pipe and junction windows take data in and keep it: each is opened as OpenSpecWindow
' opens it, given values, closed by its own OK and opened again.
Public Class SpecWindowTests

    Private Shared Function StartBehindTheGate() As MDIMain
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = GlobalDeclarations.FORMMDI
        Main.Show()
        GlobalDeclarations.ViewerVersion = False
        Return Main
    End Function

    Private Shared Sub Finish(ByVal Main As MDIMain)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A junction's window as OpenSpecWindow sets it up, shown
    Friend Shared Function OpenJunction(ByVal Window As Junction_Mod.iCommonJunctionForm, ByVal JctIndex As Integer) As Form
        Window.cFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormal
        Window.cCurrentJctIndex = JctIndex
        Window.cSetupFormBeforeLoad()
        Dim Frm = DirectCast(Window, Form)
        Frm.Show()
        Return Frm
    End Function

    <Fact>
    Public Sub PipeWindowKeepsWhatIsEntered()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.MaxPipeIndex = 1
            ReDim Preserve GlobalDeclarations.PipeObj(1)
            GlobalDeclarations.PipeObj(1) = New Pipe_Cls With {.PipeIndex = 1}
            Using Frm As New Pipe_Form(1, GlobalDeclarations.specwinUsageEnum.specwinUsageNormal)
                Frm.Show()
                Frm.Fields(0).TXT_Value.Text = "250"
                Frm.Fields(1).TXT_Value.Text = "6"
                Frm.BTN_OK.PerformClick()
                Assert.Equal(DialogResult.OK, Frm.DialogResult)
            End Using
            Using Frm As New Pipe_Form(1, GlobalDeclarations.specwinUsageEnum.specwinUsageDataReview)
                Assert.Equal("250", Frm.Fields(0).TXT_Value.Text)
                Assert.Equal("6", Frm.Fields(1).TXT_Value.Text)
                Assert.True(Frm.Fields(0).TXT_Value.ReadOnly)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    <Fact>
    Public Sub ValveWindowKeepsItsLossAndTransientTable()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(8, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim J = GlobalDeclarations.MaxJctIndex
            Using Frm = DirectCast(OpenJunction(New JunctionSpec_Form(8), J), JunctionSpec_Form)
                Frm.Fields(1).TXT_Value.Text = "2.5"
                Frm.GRD_Transient.TextMatrix(1, 1) = "0" : Frm.GRD_Transient.TextMatrix(1, 2) = "100"
                Frm.GRD_Transient.TextMatrix(2, 1) = "1" : Frm.GRD_Transient.TextMatrix(2, 2) = "20"
                Frm.BTN_OK.PerformClick()
            End Using
            Assert.Equal(2.5!, GlobalDeclarations.JctObj(J).JValve.LossValueUser)
            Using Frm = DirectCast(OpenJunction(New JunctionSpec_Form(8), J), JunctionSpec_Form)
                Assert.Equal("2.5", Frm.Fields(1).TXT_Value.Text)
                Assert.Equal("20", Frm.GRD_Transient.TextMatrix(2, 2))
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    <Fact>
    Public Sub PumpWindowKeepsItsRatedSpeed()
        Dim Main = StartBehindTheGate()
        ' A message the OK gives is counted and closed, the curve fit window is given a curve as it
        ' opens: the pump's OK passes with its curve and rated speed, and again when the defined
        ' pump is opened once more in the model saved and opened again (File > Save, File > 1).
        Dim Messages As Integer, T As New Timer With {.Interval = 200}
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "Pump" & Guid.NewGuid.ToString("N") & ".imp")
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If F.GetType().Name = "MessageBoxForm" Then Messages += 1 : F.Close()
                                   If TypeOf F Is CurveFit_Form AndAlso F.Visible Then
                                       Dim C = DirectCast(F, CurveFit_Form)
                                       For R = 0 To 2
                                           C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 1) = {"0", "500", "1000"}(R)
                                           C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 2) = {"100", "90", "70"}(R)
                                       Next
                                       C.BTN_Select_All.PerformClick() : C.BTN_PerformCurveFit.PerformClick() : C.BTN_OK.PerformClick()
                                   End If
                               Next
                           End Sub
        Try
            T.Start()
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim J = GlobalDeclarations.MaxJctIndex
            For Each Speed In {"1800", ""}
                Using Frm = DirectCast(OpenJunction(New Pump_Form, J), Pump_Form)
                    If Speed = "" Then Assert.Equal("1800", Frm.TXT_Inert_PumpSpeed.Text) Else Frm.TXT_Inert_PumpSpeed.Text = Speed : Frm.BTN_PumpConfig.PerformClick()
                    Frm.BTN_OK.PerformClick()
                    Assert.Equal(DialogResult.OK, Frm.DialogResult)
                End Using
                If Speed = "" Then Exit For
                GlobalDeclarations.ProjectPathName = Path : GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
                Main.MNU_FileSave()
                Main.MNU_FileNew()
                GlobalDeclarations.LastFile(1) = Path
                GetType(MDIMain).GetMethod("tb_File_Previous_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Previous1, Nothing)})
            Next
            Assert.Equal(1, GlobalDeclarations.JctObj(J).JPump.CurrentConfig)
            Assert.Equal(0, Messages)
        Finally
            T.Dispose()
            Finish(Main)
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & ".*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' A reservoir picked to start its transient by Dual Event Sequential takes its Second Transient
    ' table: the table, hidden while the start was by time, stayed disabled.
    <Fact>
    Public Sub ReservoirSecondTransientTableIsOpenForInput()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(2, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Tank_Form, GlobalDeclarations.MaxJctIndex), Tank_Form)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                Frm.OPT_StartTransient_DualSequential.Checked = True
                Frm.TAB_TransientData.SelectedTab = Frm.TAB_TransientData_SecondTransient
                Assert.True(Frm.GRD_TransientData_SecondTransient.Enabled)
                Assert.True(Frm.BTN_EditTransGrid_SecondTransient.Enabled)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' An assigned flow's Periodic Flow tick, clicked on its Transient page, opens Amplitude and
    ' Frequency for typing, and OK keeps what is typed: the tick's handler was joined to nothing, so
    ' both stayed read-only.
    <Fact>
    Public Sub AssignedFlowPeriodicTickOpensAmplitudeAndFrequency()
        Dim Main = StartBehindTheGate()
        Try
            WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox03, New Drawing.Point(200, 200))
            Using Frm = DirectCast(OpenJunction(New AssignedFlow_Form, GlobalDeclarations.MaxJctIndex), AssignedFlow_Form)
                Frm.TAB_Specs.SelectedTabPage = Frm.TAB_Transient
                GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Frm.CHK_Periodic, {EventArgs.Empty})
                Assert.False(Frm.TXT_Amplitude.ReadOnly OrElse Frm.TXT_Frequency.ReadOnly)
                Frm.TXT_Amplitude.Text = "2" : Frm.CMB_AmplitudeUnits.Text = "lbm/sec" : Frm.TXT_Frequency.Text = "0.25"
                Frm.BTN_OK.PerformClick()
            End Using
            With GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex).JFlowKnown
                Assert.True(CBool(.Periodic))
                Assert.Equal(2, .Amplitude, 3)
                Assert.Equal(0.25, .Frequency, 3)
            End With
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A pump as turbine given a rated turbine speed of 0 keeps 0: it took the pump speed box's.
    <Fact>
    Public Sub TurbineRatedSpeedOfZeroIsKept()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Pump_Form, 1), Pump_Form)
                Frm.TXT_Inert_PumpSpeed.Text = "1800"
                Frm.OPT_Category_PAT.Checked = True
                Frm.TXT_PAT_RatedTurbineSpeed.Text = "0"
                Frm.BTN_OK.PerformClick()
            End Using
            Assert.Equal(0!, GlobalDeclarations.JctObj(1).JPump.RatedSpeed)
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A pump window, opened as the workspace opens it, takes a click on its Model Combined Check Valve
    ' and Pump tick, and the tick opens its close velocity for typing and Trip: the window's arrangement
    ' turned off all in the frame, the tick too, and left the boxes read-only under the tick.
    <Fact>
    Public Sub PumpCheckValveTickTakesAClick()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Pump_Form, GlobalDeclarations.MaxJctIndex), Pump_Form)
                Assert.True(Frm.FRM_CloseVelocity.AFTCheckBox.Enabled)
                Frm.FRM_CloseVelocity.AFTCheckBox.Checked = True
                Assert.True(Frm.TXT_CloseVelocity.Enabled AndAlso Not Frm.TXT_CloseVelocity.ReadOnly)
                Assert.True(Frm.OPT_Trans_Trip.Enabled)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A pump window's Single Event picked as a check valve's state takes "Valve Closes", and the pick
    ' comes back on reopen: the operator list's change dropped its Equal To item from item 2 of a list
    ' that a check valve's two states do not reach, and threw.
    <Fact>
    Public Sub PumpEventOnACheckValveTakesValveCloses()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(10, GlobalDeclarations.JunctionTypeEnum), 400, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Pump_Form, 1), Pump_Form)
                Frm.FRM_CloseVelocity.AFTCheckBox.Checked = True
                Frm.OPT_Trans_Trip.Checked = True : Frm.TXT_InertRot.Text = "2.5"
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(GlobalDeclarations.eventEnum.eventCheckValve)
                Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the check valve, junction 2
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(1) ' Valve Opens
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(0) ' Valve Closes
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm = DirectCast(OpenJunction(New Pump_Form, 1), Pump_Form)
                Assert.Equal("Valve Closes", Frm.CMB_EventOperator_FirstEvent.Text)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' The reservoir window's Single Event on a check valve's state takes "Valve Closes" as the pump's
    ' does: its operator list's change read item 2 of the check valve's two states, and threw.
    <Fact>
    Public Sub ReservoirEventOnACheckValveTakesValveCloses()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(2, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(10, GlobalDeclarations.JunctionTypeEnum), 400, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Tank_Form, 1), Tank_Form)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(GlobalDeclarations.eventEnum.eventCheckValve)
                Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the check valve, junction 2
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(1) ' Valve Opens
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(0) ' Valve Closes
                Assert.Equal("Valve Closes", Frm.CMB_EventOperator_FirstEvent.Text)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' An assigned flow whose Single Event is a relief valve's state ("Valve Is Open", picked in its
    ' window) is defined: its status asked the event value's units, which a valve state has none of,
    ' as Pipe_Mod.EventParameterType put the relief valve's event code (9) with the differences
    ' across a junction (ParameterListEnum numbered 0 to 16 in a row).
    <Fact>
    Public Sub AssignedFlowOnAReliefValveStateIsDefined()
        Dim Main = StartBehindTheGate()
        Try
            Dim W = GlobalDeclarations.FORMWorkspace
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 100)) : WorkspaceTests.Drop(W.IMGToolbox03, New Drawing.Point(300, 100)) : WorkspaceTests.Drop(W.IMGToolbox21, New Drawing.Point(300, 300))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(300, 100))
            Using Frm = DirectCast(OpenJunction(New AssignedFlow_Form, 2), AssignedFlow_Form)
                Frm.TXT_Elevation.Text = "0" : Frm.OPT_Flow_Mass.Checked = True : Frm.TXT_Flow.Text = "1" : Frm.CMB_FlowUnits.Text = "lbm/sec"
                For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "100"), Tuple.Create(2, 1, "0.1"), Tuple.Create(2, 2, "0")}
                    Frm.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                    Frm.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                    Frm.GRD_TransientData_FirstTransient.FinishEditing()
                Next
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(GlobalDeclarations.eventEnum.eventReliefValve)
                Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the relief valve, junction 3
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(1) ' Valve Is Open
                Frm.BTN_OK.PerformClick()
            End Using
            Assert.True(GlobalDeclarations.JctObj(2).Defined)
        Finally
            Finish(Main)
        End Try
    End Sub

    ' An assigned flow's Single Event on a control valve's state, picked in its window, reads the
    ' same in the window, in the junction's transient data (Model Data) and in its Workspace popup
    ' (the window and popup said "Valve Opens" where the junction's own text says "Valve Is Open").
    <Fact>
    Public Sub AssignedFlowOnAControlValveStateReadsAsItsData()
        Dim Main = StartBehindTheGate()
        Try
            Dim W = GlobalDeclarations.FORMWorkspace, Picked As String
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 100)) : WorkspaceTests.Drop(W.IMGToolbox03, New Drawing.Point(300, 100)) : WorkspaceTests.Drop(W.IMGToolbox09, New Drawing.Point(300, 300))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(300, 100))
            Using Frm = DirectCast(OpenJunction(New AssignedFlow_Form, 2), AssignedFlow_Form)
                Frm.TXT_Elevation.Text = "0" : Frm.OPT_Flow_Mass.Checked = True : Frm.TXT_Flow.Text = "1" : Frm.CMB_FlowUnits.Text = "lbm/sec"
                For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "100"), Tuple.Create(2, 1, "0.1"), Tuple.Create(2, 2, "0")}
                    Frm.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                    Frm.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                    Frm.GRD_TransientData_FirstTransient.FinishEditing()
                Next
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(GlobalDeclarations.eventEnum.eventControlValve)
                Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the control valve, junction 3
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(1)
                Picked = Frm.CMB_EventOperator_FirstEvent.Text
                Frm.BTN_OK.PerformClick()
            End Using
            Assert.Contains("Event Criteria: " & Picked, GlobalDeclarations.JctObj(2).JFlowKnown.GetTransientTextData())
            Assert.Contains("First Event = Control Valve at Junction 3 " & Picked, CType(GlobalDeclarations.JctObj(2).FillPopUp(GlobalDeclarations.PopUpConstants.popupAllData), String()))
        Finally
            Finish(Main)
        End Try
    End Sub

    ' An assigned flow whose Single Event is the model's multi-condition event M001 (the relief valve
    ' "Valve Is Open" and Time >= 0.3 s, as a model file's event lists give them), picked in its
    ' window, is defined: the window showed no multi-condition picker (its OK read one from the
    ' event tab's Tag, which nothing set), and the status refused the time condition's "Greater Than
    ' or Equal To" (1) as an Equal To, operatorEnum.operatorEqualTo being 1, not TestEvent's 2.
    <Fact>
    Public Sub AssignedFlowOnAMultiConditionEventIsDefined()
        Dim Main = StartBehindTheGate()
        Try
            Dim W = GlobalDeclarations.FORMWorkspace
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 100)) : WorkspaceTests.Drop(W.IMGToolbox03, New Drawing.Point(300, 100)) : WorkspaceTests.Drop(W.IMGToolbox21, New Drawing.Point(300, 300))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(300, 100))
            For Each Line In {"S001|9|1|0||0|3|-1|-1", "S002|0|1|0.3|seconds|0|0|-1|-1"}
                TransientEventMod.TransientEventSimpleList.Add(Line.Substring(0, 4), New TransientEventSimple(Line))
            Next
            TransientEventMod.TransientEventMultiConditionList.Add("M001", New TransientEventMultiCondition("M001|0|S001|S002"))
            Using Frm = DirectCast(OpenJunction(New AssignedFlow_Form, 2), AssignedFlow_Form)
                Frm.TXT_Elevation.Text = "0" : Frm.OPT_Flow_Mass.Checked = True : Frm.TXT_Flow.Text = "1" : Frm.CMB_FlowUnits.Text = "lbm/sec"
                For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "1"), Tuple.Create(2, 1, "0.1"), Tuple.Create(2, 2, "0")}
                    Frm.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                    Frm.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                    Frm.GRD_TransientData_FirstTransient.FinishEditing()
                Next
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(GlobalDeclarations.eventEnum.eventMultiCondition)
                Frm.FRM_EventTab_FirstEvent.Controls.OfType(Of TransEventMultiCondition_UC).Single().CMB_MultiCondition.SelectedItem = "M001"
                Frm.BTN_OK.PerformClick()
            End Using
            Assert.True(GlobalDeclarations.JctObj(2).Defined)
        Finally
            TransientEventMod.TransientEventSimpleList.Clear()
            TransientEventMod.TransientEventMultiConditionList.Clear()
            Finish(Main)
        End Try
    End Sub

    ' The four quadrant data typed in its window reaches the pump once the pump has a curve with
    ' efficiencies: the curve fit and the four quadrant window are answered as they open.
    <Fact>
    Public Sub FourQuadrantDataReachesThePump()
        Dim Main = StartBehindTheGate()
        Dim T As New Timer With {.Interval = 200}
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim J = GlobalDeclarations.MaxJctIndex
            AddHandler T.Tick, Sub()
                                   For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf F Is CurveFit_Form AndAlso F.Visible Then
                                           Dim C = DirectCast(F, CurveFit_Form)
                                           C.GRD_Data.Rows = C.GRD_Data.FrozenRows + 4
                                           For R = 0 To 2
                                               C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 1) = {"0", "500", "1000"}(R)
                                               C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 2) = {"100", "90", "70"}(R)
                                               C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 4) = {"5", "65", "75"}(R)
                                           Next
                                           C.BTN_Select_All.PerformClick()
                                           C.BTN_PerformCurveFit.PerformClick()
                                           C.BTN_OK.PerformClick()
                                       ElseIf TypeOf F Is FourQuadDataEntry_Form AndAlso F.Visible Then
                                           Dim Q = DirectCast(F, FourQuadDataEntry_Form)
                                           Q.CMB_FourQuadDataSource.SelectedIndex = 1
                                           Q.TXT_NumAngleIncr.Text = "4"
                                           For R = 1 To 5
                                               Q.GRD_FourQuad.TextMatrix(R, 1) = {"1", "0.5", "-0.3", "0.2", "1"}(R - 1)
                                               Q.GRD_FourQuad.TextMatrix(R, 2) = {"0.8", "0.1", "-0.6", "0.4", "0.8"}(R - 1)
                                           Next
                                           Q.BTN_OK.PerformClick()
                                           If Q.Visible Then Q.Close()
                                       End If
                                   Next
                               End Sub
            T.Start()
            Using Frm = DirectCast(OpenJunction(New Pump_Form, J), Pump_Form)
                Frm.TXT_Inert_PumpSpeed.Text = "1800"
                Frm.TXT_MaxEffFlowRate.Text = "100"
                Frm.TXT_InertRot.Text = "2"
                Frm.TXT_Trans_StartupSpeedSyncRPM.Text = "1750"
                Frm.BTN_PumpConfig.PerformClick()
                Frm.OPT_HydroModel_4Q.Checked = True
                Frm.OPT_HydroModel_4Q_UserSelected.Checked = True
                Frm.BTN_HydroModel_4Q.PerformClick()
                Frm.BTN_OK.PerformClick()
                Assert.Equal(DialogResult.OK, Frm.DialogResult)
            End Using
            With GlobalDeclarations.JctObj(J).JPump
                Assert.Equal(1, .CurrentConfig)
                Assert.Equal(5, .FourQuadData.NumDataPoints)
                Assert.Equal(0.5!, .FourQuadData.YValue(2, 1))
            End With
        Finally
            T.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' A curve pump (1800 rpm, 10 in impeller, run once) offers its trimmed impeller's Actual
    ' Diameter (it was never offered), and 9 in runs the curve by the affinity laws: the run's
    ' rise at its flow is 0.81 H(Q / 0.9) of the curve typed, 100 - 0.01 Q - 0.00002 Q² ft.
    <Fact>
    Public Sub TrimmedImpellerByActualDiameterRunsTheAffinityCurve()
        Dim Answer As New Timer With {.Interval = 200}, Again As New Timer With {.Interval = 200}
        Dim Main = PumpSystemGraphTests.RunPumpModel(Answer, TenInchesAt1800)
        Try
            Answer.Stop()
            ' The clearing of the first run's results is confirmed, the run's output viewed
            AddHandler Again.Tick, Sub()
                                       For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           AnswerRunWindows(F)
                                       Next
                                   End Sub
            Again.Start()
            Using Frm = ModelFileRoundTripTests.PumpWindow(2)
                Frm.FRM_ImpellerRatio.AFTCheckBox.Checked = True
                Assert.True(Frm.OPT_ImpellerRatio_ActualImpeller.Enabled)
                Frm.OPT_ImpellerRatio_ActualImpeller.Checked = True
                Frm.TXT_ImpellerTrim.Text = "9"
                Frm.BTN_OK.PerformClick()
            End Using
            RunsAtNineInches(Main)
        Finally
            Answer.Dispose()
            Again.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' A second impeller configuration at the same speed, added in the pump's curve window,
    ' is offered in the pump window's Impeller list, and picked there it runs its own curve
    <Fact>
    Public Sub SecondImpellerConfigurationPickedInTheImpellerListRunsItsCurve()
        Dim Answer As New Timer With {.Interval = 200}, Again As New Timer With {.Interval = 200}
        Dim Main = PumpSystemGraphTests.RunPumpModel(Answer, TenInchesAt1800)
        Try
            Answer.Stop()
            Dim Entered As Boolean
            ' 1800 rpm with a 9 in curve (the 10 in one by affinity) added as a second configuration
            AddHandler Again.Tick, Sub()
                                       For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If TypeOf F Is CurveFit_Form AndAlso F.Visible AndAlso Not Entered Then
                                               Entered = True
                                               F.BeginInvoke(Sub()
                                                                 Dim C = DirectCast(F, CurveFit_Form)
                                                                 C.OPT_ConfigurationMethod_Multiple.Checked = True
                                                                 C.BTN_Create.PerformClick()
                                                                 C.CMB_RPM.Text = "1800" : C.CMB_ImpellerDia.Text = "9"
                                                                 C.CMB_ImpellerDiaUnits.SelectedIndex = C.CMB_ImpellerDiaUnits.AFTListGetIndex("inches")
                                                                 For R = 0 To 2
                                                                     For Each Cell In {Tuple.Create(1, {"0", "450", "900"}(R)), Tuple.Create(2, {"81", "72.9", "56.7"}(R)), Tuple.Create(4, {"5", "65", "75"}(R))}
                                                                         C.GRD_Data.StartEditing(C.GRD_Data.FrozenRows + 1 + R, Cell.Item1)
                                                                         C.GRD_Data.Editor.Text = Cell.Item2
                                                                         C.GRD_Data.FinishEditing()
                                                                     Next
                                                                 Next
                                                                 C.BTN_Select_All.PerformClick() : C.BTN_PerformCurveFit.PerformClick()
                                                                 C.BTN_Accept.PerformClick() : C.BTN_OK.PerformClick()
                                                             End Sub)
                                           End If
                                           AnswerRunWindows(F)
                                       Next
                                   End Sub
            Again.Start()
            Using Frm = ModelFileRoundTripTests.PumpWindow(2)
                Frm.BTN_PumpConfig.PerformClick()
                Assert.True(Frm.CMB_PumpConfig_Impeller.Visible)
                Frm.CMB_PumpConfig_Impeller.SelectedIndex = Frm.CMB_PumpConfig_Impeller.FindStringExact("9 inches")
                Frm.BTN_OK.PerformClick()
            End Using
            RunsAtNineInches(Main)
        Finally
            Answer.Dispose()
            Again.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' The curve window's pump configuration: 1800 rpm, a 10 in impeller
    Private Shared ReadOnly TenInchesAt1800 As Action(Of CurveFit_Form) = Sub(C)
                                                                           C.CMB_RPM.Text = "1800" : C.CMB_ImpellerDia.Text = "10"
                                                                           C.CMB_ImpellerDiaUnits.SelectedIndex = C.CMB_ImpellerDiaUnits.AFTListGetIndex("inches")
                                                                       End Sub

    ' Confirms the clearing of a run's results and views the run's output
    Friend Shared Sub AnswerRunWindows(ByVal F As Form)
        If TypeOf F Is General_RadioButtons_Form AndAlso F.Visible Then F.BeginInvoke(Sub() DirectCast(F, General_RadioButtons_Form).BTN_OK.PerformClick())
        If F Is GlobalDeclarations.FORMSolutionProgress AndAlso F.Visible AndAlso GlobalDeclarations.FORMSolutionProgress.BTN_ViewOutput.Enabled Then F.BeginInvoke(Sub() GlobalDeclarations.FORMSolutionProgress.BTN_ViewOutput.PerformClick())
    End Sub

    ' Run Model: the rise at the run's flow is the 10 in curve by the affinity laws at 9 in,
    ' 0.81 H(Q / 0.9) of 100 - 0.01 Q - 0.00002 Q² ft
    Private Shared Sub RunsAtNineInches(ByVal Main As MDIMain)
        GetType(MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        Dim Q = GlobalDeclarations.PipeObj(1).OutputFlowPipe / GlobalDeclarations.PipeObj(1).rho * 448.83 / 0.9
        Dim Rise = (GlobalDeclarations.PipeObj(2).OutputPressureStag(1) - GlobalDeclarations.PipeObj(1).OutputPressureStag(2)) * 144 / GlobalDeclarations.PipeObj(1).rho
        Assert.InRange(Rise, 0.81 * (100 - 0.01 * Q - 0.00002 * Q ^ 2) - 0.05, 0.81 * (100 - 0.01 * Q - 0.00002 * Q ^ 2) + 0.05)
    End Sub

    ' Edit > Renumber Wizard, Junctions, next number 1, "Swap with the object using the number":
    ' the third junction clicked on the renumbering overview takes 1 and the first junction its 3
    <Fact>
    Public Sub RenumberSwapOptionSwapsTheNumberInUse()
        Dim Main = StartBehindTheGate()
        Try
            For Each X In {100, 250, 400}
                GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(2, GlobalDeclarations.JunctionTypeEnum), X, 100, 0, False, Nothing, "")
            Next
            GetType(MDIMain).GetMethod("tb_Edit_RenumberWizard_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Edit_RenumberWizard, Nothing)})
            Main.Renumberer.FRM_ObjectRenumber.Controls.OfType(Of RadioButton).Single(Function(R) R.Text = "Junctions").Checked = True
            Main.Renumberer.FRM_NumberConflicts.Controls.OfType(Of RadioButton).Single(Function(R) R.Text = "Swap with the object using the number").Checked = True
            Main.Renumberer.TXT_NextNumber.Text = "1"
            Dim View = GlobalDeclarations.FORMWorkspace.DiagramRenumber
            Dim At = GlobalDeclarations.JctObj(3).GoJunction.Center
            Dim Click As New MouseEventArgs(MouseButtons.Left, 1, CInt((At.X - View.DocPosition.X) * View.DocScale), CInt((At.Y - View.DocPosition.Y) * View.DocScale), 0)
            For Each Name In {"OnMouseDown", "OnMouseUp"}
                GetType(Control).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(View, {Click})
            Next
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(View, {EventArgs.Empty})
            Assert.Equal(1, GlobalDeclarations.JctObj(3).Number)
            Assert.Equal(3, GlobalDeclarations.JctObj(1).Number)
        Finally
            Finish(Main)
        End Try
    End Sub

    ' Analysis Setup's Fluid panel, as Fluid on the toolbar opens it: a new model's Standard accuracy
    ' and mass basis stay after OK, and Mole picked is stored as 2, the numbers the solver, the
    ' output and Chempak read (Standard 2, Mass 1, Mole 2); Chempak picked opens its accuracy and basis
    ' options (they stayed off, as the new model's panel had turned them off)
    <Fact>
    Public Sub FluidPanelKeepsAccuracyAndFractionBasis()
        Dim Main = StartBehindTheGate()
        Dim Seen As New HashSet(Of Form), Done As New HashSet(Of Form), ChempakOptionsOpen As Boolean
        Dim Pick As Action(Of AS_Fluid_LiquidUC) = Nothing
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each Window In Application.OpenForms.OfType(Of AnalysisSetup_Form).Where(Function(F) F.Visible AndAlso Not Seen.Add(F) AndAlso Done.Add(F)).ToList()
                                        Window.BeginInvoke(Sub()
                                                              If Pick IsNot Nothing Then Pick(CType(Window.PNL_SectionUCSpace.Controls(0), AS_Fluid_LiquidUC))
                                                              Window.BTN_OK.PerformClick()
                                                          End Sub)
                                    Next
                                End Sub
        Dim Click = GetType(MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Try
            Closer.Start()
            Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_SystemProperties, Nothing)})
            Assert.Equal(2, ComponentData.SystemData.InterpolationAccuracy)
            Assert.Equal(1, ComponentData.SystemData.FractionUnitsType)
            Pick = Sub(Fluid)
                       Fluid.OPT_Database_Chempak.Checked = True
                       ChempakOptionsOpen = Fluid.OPT_PropertyAccuracy_High.Enabled AndAlso Fluid.OPT_MixtureFraction_Mole.Enabled
                       Fluid.OPT_MixtureFraction_Mole.Checked = True
                   End Sub
            Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_SystemProperties, Nothing)})
            Assert.Equal(2, ComponentData.SystemData.FractionUnitsType)
            Assert.True(ChempakOptionsOpen)
        Finally
            Closer.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' The control valve's Valve box takes one of the codes it lists, a whole number from 0 to 3,
    ' and says so otherwise: 1.5 was stored as 2 (a flow control valve) and 7 as 7.
    <Fact>
    Public Sub ControlValveTypeTakesOnlyTheCodesListed()
        Dim Main = StartBehindTheGate()
        Dim Messages As New HashSet(Of Form), T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If F.GetType().Name = "MessageBoxForm" AndAlso Messages.Add(F) Then F.BeginInvoke(Sub() F.Close())
                               Next
                           End Sub
        Try
            T.Start()
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(9, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim J = GlobalDeclarations.MaxJctIndex
            For Each Typed In {"1.5", "7", "1"}
                Using Frm = DirectCast(OpenJunction(New JunctionSpec_Form(9), J), JunctionSpec_Form)
                    Frm.Fields(1).TXT_Value.Text = Typed : Frm.Fields(3).TXT_Value.Text = "500"
                    Frm.BTN_OK.PerformClick()
                End Using
                Assert.Equal(If(Typed = "1", 1, 0), GlobalDeclarations.JctObj(J).JControlValve.ValveType)
            Next
            Assert.Equal(2, Messages.Count)
        Finally
            T.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' A reservoir's Single Event on a relief valve's state, with no transient table, comes back with
    ' its Condition and Junction lists shown: the load read their visibility from the event frame,
    ' which a reservoir with no transient model holds disabled until its Transient tab shows.
    <Fact>
    Public Sub ReservoirEventOnAReliefValveComesBackShown()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(2, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(21, GlobalDeclarations.JunctionTypeEnum), 400, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Tank_Form, 1), Tank_Form)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(GlobalDeclarations.eventEnum.eventReliefValve)
                Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the relief valve, junction 2
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(1) ' Valve Is Open
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm = DirectCast(OpenJunction(New Tank_Form, 1), Tank_Form)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                Assert.True(Frm.CMB_EventOperator_FirstEvent.Visible AndAlso Frm.CMB_EventFirstObject_FirstEvent.Visible)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A turbine's Single Event on a check valve's state comes back with its state and junction
    ' picked: the sorted event list puts "Check Valve State" first, where the load took the
    ' multi-condition entry and stopped.
    <Fact>
    Public Sub TurbineEventOnACheckValveComesBackPicked()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(29, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(10, GlobalDeclarations.JunctionTypeEnum), 400, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Turbine_Form, 1), Turbine_Form)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(GlobalDeclarations.eventEnum.eventCheckValve)
                Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the check valve, junction 2
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(0) ' Valve Closes
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm = DirectCast(OpenJunction(New Turbine_Form, 1), Turbine_Form)
                Assert.Equal("Valve Closes", Frm.CMB_EventOperator_FirstEvent.Text)
                Assert.Equal("2 (Check Valve)", Frm.CMB_EventFirstObject_FirstEvent.Text)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A turbine's four-quadrant head graph shown from its window, then Cancel, leaves the turbine
    ' without head data (the window's copy shared the turbine's tables, so the graph kept the edit).
    <Fact>
    Public Sub TurbineFourQuadrantGraphThenCancelKeepsNothing()
        Dim Main = StartBehindTheGate()
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each Shown In Application.OpenForms.OfType(Of QuickGraph_Form).Where(Function(F) F.Visible).ToList()
                                        Shown.BeginInvoke(Sub() Shown.Close())
                                    Next
                                End Sub
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(29, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Turbine_Form, 1), Turbine_Form)
                Frm.GRD_FH_FourQuadData.TextMatrix(1, 1) = "0.9"
                Closer.Start()
                Frm.BTN_ShowGraph_FhData.PerformClick()
                Frm.BTN_Cancel.PerformClick()
            End Using
            Assert.Equal(0, GlobalDeclarations.JctObj(1).JTurbine.WH.NumDataPoints)
        Finally
            Closer.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' With the filter option hidden (as a new install has it), the pulsation panel forces
    ' low-pass filtering on: a model stored with filtering off was kept off, with no box to
    ' turn it on.
    <Fact>
    Public Sub PulsationPanelForcesFilteringOnWhenItsOptionIsHidden()
        Dim Main = StartBehindTheGate()
        Try
            Assert.False(FileIO_Mod.ShowPFAFilterOption)
            ComponentData.PFAParameters.PFAUseFiltering = False
            Using Panel As New AS_PFAPulsationSetupUC(New AnalysisSetup.PulsationData, 10, "seconds")
                Panel.TransferData()
            End Using
            Assert.True(ComponentData.PFAParameters.PFAUseFiltering)
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A control valve timed by two events whose first is unset and second set (as a model file gives
    ' it) shows its second event in its Workspace popup, with no blank line for the first (the line
    ' was counted and left empty, and the second event was never shown).
    <Fact>
    Public Sub ControlValvePopupShowsItsSecondEvent()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(9, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim Jct = GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex)
            With Jct.JControlValve
                .AbsoluteTime = 2
                .EventParameter(1) = 0 : .EventOperator(1) = 1 : .EventValue(1) = 0.3! : .EventValueUnits(1) = "seconds"
            End With
            Dim Lines = CType(Jct.FillPopUp(GlobalDeclarations.PopUpConstants.popupAllData), String()).Skip(1).Take(Jct.NumPopUpLines).ToList()
            Assert.DoesNotContain(Lines, Function(L) String.IsNullOrEmpty(L))
            Assert.Contains(Lines, Function(L) L.StartsWith("Second Event = ") AndAlso L.Length > "Second Event = ".Length)
        Finally
            Finish(Main)
        End Try
    End Sub

    ' Analysis Setup's Fluid panel shows its Constant and Variable Fluid Properties options whole:
    ' the layout took 50 off the Fluid Properties frame after sizing it to them, so the frame cut
    ' off the Variable option.
    <Fact>
    Public Sub FluidPanelShowsThePropertyVariationOptions()
        Dim Main = StartBehindTheGate()
        Dim Seen As New HashSet(Of Form), FrameHeight As Integer, OptionBottom As Integer
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each Window In Application.OpenForms.OfType(Of AnalysisSetup_Form).Where(Function(F) F.Visible AndAlso Seen.Add(F)).ToList()
                                        Window.BeginInvoke(Sub()
                                                              Dim Fluid = CType(Window.PNL_SectionUCSpace.Controls(0), AS_Fluid_LiquidUC)
                                                              FrameHeight = Fluid.FRM_Constant.Height
                                                              OptionBottom = Fluid.OPT_PropertyVariation_Variable.Bottom
                                                              Window.BTN_OK.PerformClick()
                                                          End Sub)
                                    Next
                                End Sub
        Dim Click = GetType(MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Try
            Closer.Start()
            Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_SystemProperties, Nothing)})
            Assert.True(OptionBottom > 0)
            Assert.True(FrameHeight > OptionBottom, $"frame {FrameHeight}, Variable option's bottom {OptionBottom}")
        Finally
            Closer.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' A gas accumulator's window asked for the diameter of a tank 1 ft long holding 100 ft3 (more than
    ' any diameter holds between its ASME F&D caps) says N/A (it showed the cubic's lone negative root).
    <Fact>
    Public Sub GasAccumulatorTankTooFullForItsLengthHasNoDiameter()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(22, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New GasAccumulator_Form, GlobalDeclarations.MaxJctIndex), GasAccumulator_Form)
                Frm.OPT_Diameter.Checked = True
                Frm.TXT_TankHeightOrLength.Text = "1" : Frm.CMB_TankHeightOrLengthUnits.AFTListSetSelectedItem("feet")
                Frm.TXT_TankVolume.Text = "100" : Frm.CMB_TankVolumeUnits.AFTListSetSelectedItem("feet3")
                Frm.CMB_CapType.AFTListSetSelectedItem("ASME F&D")
                Assert.Equal("N/A", Frm.TXT_TankDiameter.Text)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A reservoir whose Single Event is junction 2's check valve state follows the valve when the
    ' valve's window renumbers it 7 (the event kept 2: the renumbering looked for tag 0).
    <Fact>
    Public Sub ReservoirEventFollowsItsRenumberedCheckValve()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(2, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(10, GlobalDeclarations.JunctionTypeEnum), 400, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Tank_Form, 1), Tank_Form)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(GlobalDeclarations.eventEnum.eventCheckValve)
                Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the check valve, junction 2
                Frm.BTN_OK.PerformClick()
            End Using
            Assert.Equal(2, GlobalDeclarations.JctObj(1).JTank.EventFirstObject(0))
            Using Frm = DirectCast(OpenJunction(New CheckValve_Form, 2), CheckValve_Form)
                Frm.TXT_JctNumber.Text = "7" : Frm.TXT_Loss.Text = "1" : Frm.TXT_DeltaPressure.Text = "1"
                Frm.BTN_OK.PerformClick()
            End Using
            Assert.Equal(7, GlobalDeclarations.JctObj(2).Number)
            Assert.Equal(7, GlobalDeclarations.JctObj(1).JTank.EventFirstObject(0))
        Finally
            Finish(Main)
        End Try
    End Sub

    ' Of two liquid accumulators (elasticity 1000 and 2000, typed), saved, the first one's window jumps
    ' (Jump, junction 2 picked) to the second, and OK with nothing changed leaves the model saved (it
    ' compared junction 2 with junction 1's data as loaded, found a change, and, after a run, asked
    ' to clear the results).
    <Fact>
    Public Sub OKAfterJumpingToAnotherLiquidAccumulatorChangesNothing()
        Dim Main = StartBehindTheGate()
        Dim Picker As New Timer With {.Interval = 200}
        AddHandler Picker.Tick, Sub()
                                    For Each Find In Application.OpenForms.OfType(Of FindWkspcObjects_Form).Where(Function(F) F.Visible).ToList()
                                        Find.BeginInvoke(Sub()
                                                             Find.LST_Objects.SelectedIndex = Find.LST_Objects.AFTListGetIndex(2)
                                                             Find.BTN_OK.PerformClick()
                                                         End Sub)
                                    Next
                                End Sub
        Try
            For Each X In {200, 400}
                GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(23, GlobalDeclarations.JunctionTypeEnum), X, 200, 0, False, Nothing, "")
            Next
            For Each J In {1, 2}
                Using Frm = DirectCast(OpenJunction(New LiquidAccumulator_Form, J), LiquidAccumulator_Form)
                    Frm.TXT_Elasticity.Text = (1000 * J).ToString()
                    Frm.BTN_OK.PerformClick()
                End Using
            Next
            GlobalDeclarations.ProjectPathName = IO.Path.Combine(IO.Path.GetTempPath(), "Jump" & Guid.NewGuid.ToString("N") & ".imp")
            GlobalDeclarations.ProjectName = IO.Path.GetFileName(GlobalDeclarations.ProjectPathName)
            Main.MNU_FileSave()
            Using Frm = DirectCast(OpenJunction(New LiquidAccumulator_Form, 1), LiquidAccumulator_Form)
                Picker.Start()
                Frm.BTN_Jump.PerformClick()
                Assert.Equal(2, Frm.cCurrentJctIndex)
                Frm.BTN_OK.PerformClick()
                Assert.Equal(GlobalDeclarations.ModelSaveFlagEnum.modelIsSaved, Frm.ModelSavedStateAfterClose)
            End Using
        Finally
            Picker.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' A liquid accumulator's, surge tank's, air valve's or weir's window opened for data review, as
    ' OpenSpecWindow opens it in the viewer, is read only: its setup set it back to normal use, and
    ' Jump saved what was typed into the model.
    <Fact>
    Public Sub JunctionDataReviewIsReadOnly()
        Dim Main = StartBehindTheGate()
        Try
            Dim Types = {23, 24, 25, 28}
            Dim Windows As Junction_Mod.iCommonJunctionForm() = {New LiquidAccumulator_Form, New SurgeTank_Form, New AirValve_Form, New Weir_Form}
            For n = 0 To 3
                GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(Types(n), GlobalDeclarations.JunctionTypeEnum), 200 + 100 * n, 200, 0, False, Nothing, "")
                Windows(n).cFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageDataReview
                Windows(n).cCurrentJctIndex = GlobalDeclarations.MaxJctIndex
                Windows(n).cSetupFormBeforeLoad()
                Using Frm = DirectCast(Windows(n), Form)
                    Frm.Show()
                    Assert.False(Frm.Controls.Find("BTN_Jump", True)(0).Enabled, Frm.Name)
                End Using
            Next
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A reservoir's OK with a design factor of 0 says so once and keeps the window open: the checks
    ' of surface pressure, density and design factor ran twice, and each message came twice.
    <Fact>
    Public Sub ReservoirOKWithAZeroDesignFactorSaysSoOnce()
        Dim Main = StartBehindTheGate()
        Dim Messages As Integer, T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).Where(Function(M) M.GetType().Name = "MessageBoxForm").ToList()
                                   Messages += 1 : F.Close()
                               Next
                           End Sub
        Try
            T.Start()
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(2, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(OpenJunction(New Tank_Form, 1), Tank_Form)
                Frm.TXT_LiquidElevation.Text = "100" : Frm.TXT_DesignFactorJct.Text = "0"
                Frm.BTN_OK.PerformClick()
                Assert.Equal(DialogResult.None, Frm.DialogResult)
            End Using
            Assert.Equal(1, Messages)
        Finally
            T.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' A quick graph of grid rows that all read 2 pads its axes around the 2 (the pad came out as -1,
    ' and each axis ran from 3 to 3.3, past the points).
    <Fact>
    Public Sub QuickGraphOfConstantValuesKeepsThemOnItsAxes()
        Dim Main = StartBehindTheGate()
        Dim Grid As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Cols = 3, .Rows = 3, .FixedRows = 1}
        For R = 1 To 2 : Grid.TextMatrix(R, 1) = "2" : Grid.TextMatrix(R, 2) = "2" : Next
        Try
            Using Graph As New QuickGraph_Form
                AddHandler Graph.Shown, Sub() Graph.BeginInvoke(Sub() Graph.Close())
                Graph.ShowGridData(Grid, 1, 2, 1, 2, "", False)
                For Each Axis In {Graph.GRA_Curve.AxisX, Graph.GRA_Curve.AxisY}
                    Assert.InRange(2.0, CDbl(Axis.WholeRange.MinValue), CDbl(Axis.WholeRange.MaxValue))
                Next
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A two-stage pump's specific speed estimate, taken from its best efficiency point (gal/min and
    ' feet, on a mass flow curve too), comes back on opening the four quadrant window as Calculate
    ' works it out: from the head of one stage.
    <Fact>
    Public Sub FourQuadrantEstimateComesBackPerStageAsCalculated()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Q As New FourQuadDataEntry_Form(New FourQuadEntryInfo With {.ns_numStages = 2, .ns_PumpSpeed = 1800, .ns_FlowType = GlobalDeclarations.FlowTypeEnum.TYPE_MASSFLOW}, GlobalDeclarations.JctObj(1))
                Q.SetBEPs(500, 90, 75, 62.4!, 0, 1)
                Q.Show()
                Dim Restored = Q.LBL_NsMetricActual.Text
                Q.BTN_EstNs.PerformClick()
                Q.BTN_Est_Calc.PerformClick()
                Assert.Equal(Q.LBL_NsMetricActual.Text, Restored)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A custom estimate from a pressure rise, 1000 gal/min and 50 psid at 1800 rpm, for a liquid of
    ' 46.8 lbm/ft3 takes 50 * 144 / 46.8 ft of head: Ns 25.2 in m3/s units (water's 2.306 gave 31.3).
    <Fact>
    Public Sub FourQuadrantEstimateTakesAPressureAtTheLiquidsDensity()
        Dim Main = StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Q As New FourQuadDataEntry_Form(New FourQuadEntryInfo, GlobalDeclarations.JctObj(1))
                Q.SetBEPs(500, 90, 75, 46.8!, 0, 1)
                Q.Show()
                Q.BTN_EstNs.PerformClick()
                Q.OPT_Est_Custom.Checked = True : Q.OPT_Est_FlowVol.Checked = True : Q.OPT_Est_HeadPress.Checked = True
                Q.CMB_Est_FlowUnits.SelectedIndex = Q.CMB_Est_FlowUnits.AFTListGetIndex("gal/min")
                Q.CMB_Est_HeadUnits.SelectedIndex = Q.CMB_Est_HeadUnits.AFTListGetIndex("psid")
                Q.TXT_Est_Flow.Text = "1000" : Q.TXT_Est_Head.Text = "50" : Q.TXT_Est_Speed.Text = "1800"
                Q.BTN_Est_Calc.PerformClick()
                Assert.Equal("25.2", Q.LBL_NsMetricActual.Text)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

    ' A gas accumulator's global edit with only the calculated tank dimension row ticked takes that
    ' dimension from the source accumulator (the row fell to the gas volume calculation type's case).
    <Fact>
    Public Sub GasAccumulatorGlobalEditCopiesTheCalculatedDimension()
        Dim Source As New JunctionCommon
        Source.SetInternalToJctType(GlobalDeclarations.JctTypeEnum.jctGasAccumulator, True)
        Source.JGasAccumulator.CalculatedTankDimension = GasAccumulator.tankDimension.height
        Dim Grid As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Cols = 2, .Rows = 1}
        Grid.RowData(0) = 122 ' the calculated dimension row
        Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, 0, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
        Dim Target As New GasAccumulator
        Assert.True(Target.CopyJctTypeDataFromGrid(Source, Grid))
        Assert.Equal(GasAccumulator.tankDimension.height, Target.CalculatedTankDimension)
    End Sub

    ' Analysis Setup's Variable Fluids panel shows a model's heat transfer choice and leaves it as
    ' stored: loading the panel set any choice above Variable to Constant in the model's data.
    <Fact>
    Public Sub VariableFluidsPanelKeepsTheHeatTransferChoice()
        Dim Main = StartBehindTheGate()
        Try
            ComponentData.SystemData.VariableProperties = 2
            Using Panel As New AS_HeatTransferUC(New AnalysisSetup.FluidPropertiesData)
                Panel.ShowSystemData()
                Assert.True(Panel.OPT_PropertyVariation_HT.Checked)
            End Using
            Assert.Equal(2, ComponentData.SystemData.VariableProperties)
        Finally
            Finish(Main)
        End Try
    End Sub

    ' The Slurry Definition panel's Calculate button works out the slurry's properties at the
    ' temperature entered, the out-of-range question answered Yes: it ran its checks and stopped,
    ' leaving the property boxes empty.
    <Fact>
    Public Sub SlurryDefinitionCalculateShowsTheSlurryProperties()
        Dim Main = StartBehindTheGate()
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).Where(Function(M) M.GetType().Name = "MessageBoxForm").ToList()
                                   F.DialogResult = DialogResult.Yes : F.Close()
                               Next
                           End Sub
        Try
            T.Start()
            Using Panel As New AS_SSLSolidsSlurryDefUC(New AnalysisSetup.FluidPropertiesData, AS_SSLSolidsSlurryDefUC.SlurryFormUsageEnum.SlurryDef)
                Panel.ShowSystemData()
                Panel.TXT_SimpleTemperature.Text = "60"
                GetType(AS_SSLSolidsSlurryDefUC).GetMethod("BTN_CalcSlurryProps_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Panel, {Panel.BTN_CalcSlurryProps, EventArgs.Empty})
                Assert.NotEqual("", Panel.TXT_PureFluidDensity.Text)
            End Using
        Finally
            T.Dispose()
            Finish(Main)
        End Try
    End Sub

    ' The Slurry panel's user specified Bayer liquor takes every Bayer box when it is saved for the
    ' library: a blank box raised in the conversion and the boxes after it were left unread.
    <Fact>
    Public Sub BayerLiquorSaveTakesTheBoxesAfterABlankOne()
        Dim Main = StartBehindTheGate()
        Try
            Using Panel As New AS_SSLSolidsSlurryDefUC(New AnalysisSetup.FluidPropertiesData, AS_SSLSolidsSlurryDefUC.SlurryFormUsageEnum.SlurryDef)
                Panel.ShowSystemData()
                Panel.TVW_ProjectFluids.Nodes.Add("User Specified Bayer Liquor")
                Panel.TXT_BayerTA.Text = "150" : Panel.TXT_BayerTC.Text = "" : Panel.TXT_BayerTOC.Text = "20"
                GetType(AS_SSLSolidsSlurryDefUC).GetMethod("SaveBayerUserSpecifiedFluid", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Panel, Nothing)
                Dim Fluid = GetType(AS_SSLSolidsSlurryDefUC).GetField("CurrentFluidObj", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Panel)
                Assert.Equal(20.0!, CType(Fluid, Fluid).BayerTOC)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

End Class
