Option Strict Off
Option Explicit On

' The global edit grid's choices for the common junction data, and the named values the common
' junction data starts from.
Partial Friend Class JunctionCommon

    'The choice made in the global edit grid for each common field: the option's text, or the
    'whole list while none is picked (then the first option holds)
    Friend Shared geJctInitialPressureComboText As String, geJctInitialTemperatureComboText As String
    Friend Shared geJctDesignLimitsComboText As String, geJctNotesComboText As String, geJctShowOnWorkspaceComboText As String
    Private Shared ReadOnly GEValueOptions As String() = {"Use New Value", "Only Where Undefined", "Keep Current", "Delete"}
    Private Shared ReadOnly GEShowOptions As String() = {"Name", "Number", "None"}
    Friend Enum GEJctInitialPressureComboEnum
        jctComboNewValue = 0
        jctComboNew2 = 1
    End Enum
    Friend Enum GEJctInitialTemperatureComboEnum
        jctComboNewValue = 0
        jctComboNew2 = 1
    End Enum
    Friend Enum GEJctNotesComboEnum
        jctComboNewValue = 0
        jctComboNew2 = 1
    End Enum
    Friend Enum GEJctDesignLimitsComboEnum
        jctComboNewValue = 0
        jctComboNew2 = 1
        jctComboCurrent = 2
        jtcComboDelete = 3
    End Enum
    Friend Enum GEJctShowOnWorkspaceComboEnum
        jctComboName = 0
        jctComboNumber = 1
        jctComboNone = 2
    End Enum

    ''' <summary>The options of a common field's combo in the global edit grid, as its list text.</summary>
    Friend Shared Function GetGEJctGridComboListText(ByVal Field As Integer) As String
        Return String.Join("|", GEValueOptions)
    End Function

    ''' <summary>The number of the option chosen (its place in its list); 0 while none is.</summary>
    Friend Shared Function GetGEJctGridComboListEnum(ByVal ComboText As String) As Integer
        If String.IsNullOrEmpty(ComboText) OrElse ComboText.Contains("|") Then Return 0
        Dim i As Integer = Array.IndexOf(GEValueOptions, ComboText.Trim)
        If i < 0 Then i = Array.IndexOf(GEShowOptions, ComboText.Trim)
        Return Math.Max(i, 0)
    End Function

    'Starting values: status OK, no special condition, shown in Model Data and Output by default (-1)
    Friend Enum enumJunctionData
        statusOK = 0
    End Enum
    Friend Enum enumSpecialCondition
        SPCcNotSpecified = 0
    End Enum
    Friend Enum enumShowValues
        Show_UnknownOrDefault = -1
    End Enum
    'SystemData.VariableProperties: one fluid for the whole system, or each pipe's own
    Friend NotInheritable Class SystemDataClass
        Friend Enum VariablePropertiesEnum
            VarPropsOneFluid = ComponentData.VariablePropertiesEnum.EntireSystem
            VarPropsAllFluids = ComponentData.VariablePropertiesEnum.varfluidactive
        End Enum
    End Class
    Friend NotInheritable Class TransientControlClass
        Friend Enum CavitationModelEnum
            CavitationModelNone = GlobalDeclarations.cavitationModelEnum.cavitationModelNone
        End Enum
    End Class

End Class
