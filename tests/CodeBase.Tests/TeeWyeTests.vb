Imports Xunit
Imports CodeBase

Public Class TeeWyeTests

    Private Const Eps As Single = 0.0001!

    <Fact>
    Public Sub StraightRunWithoutBranchFlowLosesNothing()
        ' dividing tee: tau_s q^2 for a trickle into the branch, small and large branches
        Assert.Equal(0.0, TeeWye_Mod.TAU(0.001!, 0.2!) * 0.001 ^ 2, 5)
        Assert.Equal(0.0, TeeWye_Mod.TAU(0.001!, 1.0!) * 0.001 ^ 2, 5)
        ' straight leg of the same size taking all the flow
        Assert.Equal(0.0, TeeWye_Mod.K_DivergingAreaChange(1.0!, 1.0!, 90.0!), 6)
        ' the straight passage's correction stays a few hundredths at most, nil at shallow and steep angles
        Assert.Equal(0.0, TeeWye_Mod.KsDPrime(1.0!, 15.0!), 6)
        Assert.Equal(0.0, TeeWye_Mod.KsDPrime(1.0!, 90.0!), 6)
        Assert.InRange(TeeWye_Mod.KsDPrime(1.0!, 45.0!), 0.0!, 0.15!)
    End Sub

    <Fact>
    Public Sub BranchTakingAllTheFlowLosesAboutOneVelocityHead()
        ' 90 degree tee, equal areas, q = 1: dividing A' (1 + 1), converging A (1 + 1)
        Assert.InRange(TeeWye_Mod.APrime(1.0!, 1.0!, 90.0!) * 2.0!, 0.8!, 1.5!)
        Assert.InRange(TeeWye_Mod.A_Tee(1.0!, 1.0!) * 2.0!, 0.8!, 1.5!)
        ' Fs + Fb = Fc wye at 90 degrees: 1 + (1 - K') - 0
        Assert.Equal(1.0, 1.0 + (1.0 - TeeWye_Mod.KsPrime(90.0!)), 4)
        For FlowCase As Integer = 1 To 4
            Assert.InRange(TeeWye_Mod.MillerTeeBranchFlow(FlowCase, 1.0), 0.5!, 2.5!)
        Next
        ' a 0/0 ratio (no branch flow) still gives a finite number
        Assert.False(Single.IsNaN(TeeWye_Mod.MillerTeeBranchFlow(1, Double.NaN)))
    End Sub

    <Fact>
    Public Sub CoefficientsMeetAtTheirBreakpoints()
        Assert.Equal(0.0, TeeWye_Mod.TAU(0.5! - Eps, 1.0!), 3)
        Assert.Equal(0.0, TeeWye_Mod.TAU(0.5! + Eps, 1.0!), 3)
        ' the published tables step by a few hundredths at most
        Assert.InRange(Math.Abs(TeeWye_Mod.A_Tee(0.4! - Eps, 1.0!) - TeeWye_Mod.A_Tee(0.4! + Eps, 1.0!)), 0.0!, 0.02!)
        Assert.InRange(Math.Abs(TeeWye_Mod.APrime(0.4! - Eps, 0.2!, 90.0!) - TeeWye_Mod.APrime(0.4! + Eps, 0.2!, 90.0!)), 0.0!, 0.05!)
        Assert.InRange(Math.Abs(TeeWye_Mod.APrime(0.6! - Eps, 1.0!, 90.0!) - TeeWye_Mod.APrime(0.6! + Eps, 1.0!, 90.0!)), 0.0!, 0.02!)
        ' in the angle: A' from 1 at 60 degrees to the 90 degree table, K' through its tabulated points
        Assert.Equal(1.0, TeeWye_Mod.APrime(0.8!, 1.0!, 60.0! + Eps), 3)
        Assert.Equal(0.6, TeeWye_Mod.APrime(0.8!, 1.0!, 90.0! - Eps), 3)
        Assert.Equal(0.04, TeeWye_Mod.KsPrime(15.0!), 4)
        Assert.Equal(0.36, TeeWye_Mod.KsPrime(45.0!), 4)
        Assert.Equal(0.64, TeeWye_Mod.KsPrime(60.0! + Eps), 3)
        Assert.Equal(TeeWye_Mod.Kss(0.5!, 60.0! - Eps), TeeWye_Mod.Kss(0.5!, 60.0! + Eps), 3)
        Assert.Equal(TeeWye_Mod.KsDPrime(0.3! - Eps, 45.0!), TeeWye_Mod.KsDPrime(0.3! + Eps, 45.0!), 3)
    End Sub

    ' A tee/wye's custom (library) data reads back as written: the read went on past its end for the
    ' diagram arrangement and flipped flag, which custom data leaves out, and failed.
    <Fact>
    Public Sub CustomDataReadsBackAsWritten()
        Dim Data = (New TeeWye With {.TYType = 3, .Angle = 45}).BuildJctTypeData(True)
        Dim Back As New TeeWye, ErrFlag As Integer
        Back.ParseJctTypeData(Data, 2, 0, True, 0, ErrFlag)
        Assert.Equal(0, ErrFlag)
        Assert.Equal(45, Back.Angle)
    End Sub

End Class
