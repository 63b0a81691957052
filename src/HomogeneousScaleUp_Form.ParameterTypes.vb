Option Strict Off
Option Explicit On

' HomogeneousScaleUp_Form: reading the parameter type rows of its data grid, and its error report.
Partial Friend Class HomogeneousScaleUp_Form

    ' Unit family of the pipe inside diameter.
    Friend Class EnumStructs
        Friend Enum ParamType
            pipe_ID = UnitFamilyEnum.Diameter
        End Enum
    End Class

    ' The flow and pressure (y) parameters of the data grid and the graph: the types their headings read as.
    Private Enum FlowParameter
        Q = FlowTypeEnum.TYPE_VOLFLOW
        M = FlowTypeEnum.TYPE_MASSFLOW
        V = FlowTypeEnum.TYPE_VELOCITY
        tau = FlowTypeEnum.TYPE_8VD
    End Enum
    Private Enum PressureParameter
        h_f = PressureTypeEnum.TYPE_JM
        Gradient_dP_dL = PressureTypeEnum.TYPE_PRESSURE_GRADIENT
        P = PressureTypeEnum.TYPE_SHEARSTRESS_TAU
    End Enum
    ' Head loss gradient (ft/ft), pressure gradient (psi/ft) and wall shear stress (pressure x D/4).
    Private Const TYPE_STPG_FF As Integer = PressureParameter.h_f, TYPE_RESPG_UM As Integer = PressureParameter.Gradient_dP_dL, TYPE_STPG_JM As Integer = PressureParameter.P

    ''' <summary>The flow type of a flow column heading (the texts of its type list); -1 for other text.</summary>
    Private Function GetFlowTypeFromText(ByVal Text As String) As Integer
        If TextIs(Text, "8V/D") Then Return FlowTypeEnum.TYPE_8VD
        If TextIs(Text, FlowParameterText(1, 2)) Then Return FlowTypeEnum.TYPE_MASSFLOW
        If TextIs(Text, FlowParameterText(4, 2)) Then Return FlowTypeEnum.TYPE_VELOCITY
        If TextIs(Text, FlowParameterText(0, 2)) Then Return FlowTypeEnum.TYPE_VOLFLOW
        If TextIs(Text, FlowParameterText(2, 2)) Then Return FlowTypeEnum.TYPE_8VD
        Return -1
    End Function

    ''' <summary>The pressure type of a pressure column heading (the texts of its type list); -1 for other text.</summary>
    Private Function GetPressureTypeFromText(ByVal Text As String) As Integer
        If TextIs(Text, PressureParameterText(4, 2, 2, False)) Then Return PressureTypeEnum.TYPE_JM
        If TextIs(Text, PressureParameterText(6, 2, 2, False)) Then Return PressureTypeEnum.TYPE_PRESSURE_GRADIENT
        If TextIs(Text, PressureParameterText(7, 2, 2, False)) Then Return PressureTypeEnum.TYPE_SHEARSTRESS_TAU
        Return -1
    End Function

    Private Shared Function TextIs(ByVal Text As String, ByVal Heading As String) As Boolean
        Return String.Compare(If(Text, "").Replace(vbNewLine, " ").Trim, If(Heading, "").Replace(vbNewLine, " ").Trim, True) = 0
    End Function

    ' Reports an error caught in the form's handlers and logs it.
    Private Sub ErrorMessage(ByVal Text As String)
        CommonFiles.WriteLog(Text)
        ShowMessage(Text, MessageBoxButtons.OK, MessageBoxIcon.Error, Me)
    End Sub

End Class
