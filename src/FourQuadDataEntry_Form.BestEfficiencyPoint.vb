Option Strict Off
Option Explicit On

' The pump's best efficiency point handed over by the pump window before the form shows.
Partial Public Class FourQuadDataEntry_Form

    ''' <summary>
    ''' Flow in gal/min, head rise in the pump's head, efficiency in percent, density in lbm/ft3.
    ''' A density not given (0 or less) is taken from the pump's pipe when it has one.
    ''' </summary>
    Friend Sub SetBEPs(ByVal FlowGPM As Single, ByVal Head As Single, ByVal EffPercent As Single, ByVal Density As Single, ByVal PipeIndex As Integer, ByVal JctIndex As Integer)
        BEPFlow = FlowGPM
        BEPHead = Head
        BEPEff = EffPercent
        If Density <= 0 AndAlso PipeIndex > 0 AndAlso PipeIndex <= MaxPipeIndex Then Density = PipeObj(PipeIndex).rho
        rho = Density
        currentJctIndex = JctIndex
    End Sub

End Class
