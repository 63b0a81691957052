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
    Private Shared Function OpenJunction(ByVal Window As Junction_Mod.iCommonJunctionForm, ByVal JctIndex As Integer) As Form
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
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim J = GlobalDeclarations.MaxJctIndex
            Using Frm = DirectCast(OpenJunction(New Pump_Form, J), Pump_Form)
                Frm.TXT_Inert_PumpSpeed.Text = "1800"
                Frm.TXT_MaxEffFlowRate.Text = "100"
                Frm.TXT_InertRot.Text = "2"
                Frm.TXT_Trans_StartupSpeedSyncRPM.Text = "1750"
                Frm.BTN_OK.PerformClick()
                Assert.Equal(DialogResult.OK, Frm.DialogResult)
            End Using
            Using Frm = DirectCast(OpenJunction(New Pump_Form, J), Pump_Form)
                Assert.Equal("1800", Frm.TXT_Inert_PumpSpeed.Text)
            End Using
        Finally
            Finish(Main)
        End Try
    End Sub

End Class
