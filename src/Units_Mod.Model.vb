Option Explicit On

' The parts of Units_Mod that read the model's unit settings (ParameterData, SystemData) and the
' preference file.
Partial Friend Module Units_Mod

    Private Sub GetUnitSystem(ByRef UnitSystem As Integer, ByRef SIDefault As Boolean)
        UnitSystem = ComponentData.ParameterData.UnitSystem
        SIDefault = ComponentData.ParameterData.SIDefault
    End Sub

    Private Sub GetPreferredUnit(ByVal Family As Integer, ByRef Units As String)
        If ComponentData.ParameterData.PreferredUnits IsNot Nothing AndAlso Family >= 0 AndAlso Family <= UBound(ComponentData.ParameterData.PreferredUnits) Then Units = ComponentData.ParameterData.PreferredUnits(Family)
    End Sub

    Private Sub GetSystemPAmbient(ByRef PAmbient As Single)
        PAmbient = ComponentData.SystemData.PAmbientPSIA
    End Sub

    ''' <summary>Reads the "Custom Units" line of the preference file.</summary>
    Friend Sub ReadCustomUnits(ByRef ErrLocation As String)
        Dim RetCode As Integer = 0, InLine As String = ""
        GetInputLine("Custom Units", RetCode, InLine, ErrLocation)
        If RetCode > 0 Then ApplyUnitListText(InLine.Trim, True)
    End Sub

    ''' <summary>Reads the "Disabled Units" line, after the custom units when ReadCustom is set.</summary>
    Friend Sub ReadUnitConfig(ByRef ErrLocation As String, ByVal ReadCustom As Boolean)
        If ReadCustom Then ReadCustomUnits(ErrLocation)
        Dim RetCode As Integer = 0, InLine As String = ""
        GetInputLine("Disabled Units", RetCode, InLine, ErrLocation)
        If RetCode > 0 Then ApplyUnitListText(InLine.Trim, False)
    End Sub

End Module
