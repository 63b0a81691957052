Option Strict Off
Option Explicit On

' Pipe_Mod: the list sentinels, the material lookup and the area-change loss correlations its
' callers use.
Partial Module Pipe_Mod

    ' IsPipeSelected returns these rather than a Boolean.
    Friend Const TrueValue As Integer = -1
    Friend Const FalseValue As Integer = 0

    ' Item values of the sentinel entries ahead of the materials (materials are 1-based).
    Friend Const UserSpecifiedValue As Integer = -1
    Friend Const NoneSelected As Integer = 0
    Friend Const USER_SPECIFIED_TEXT As String = "(User Specified)"
    Friend Const NoneSelectedText As String = "(None)"

    ''' <summary>1-based index of the pipe material named MatName (case and outer spaces ignored); 0 when none has it.</summary>
    Friend Function GetMatNameIndex(ByVal MatName As String) As Integer
        If MatName Is Nothing Then Return 0
        MatName = MatName.Trim
        For I As Integer = 1 To ComponentData.NumberOfPipeMaterials
            If String.Compare(ComponentData.PipeMaterialList(I).Name.Trim, MatName, True) = 0 Then Return I
        Next
        Return 0
    End Function

    ' Loss factors of an area change, on the small-pipe velocity, for AreaRatio = small area over
    ' large area (0 to 1) and Theta the included angle in degrees.
    Friend Function K_Contraction_Abrupt(ByVal AreaRatio As Single) As Single
        Return 0.5 * (1 - Clamp01(AreaRatio))
    End Function

    Friend Function K_Expansion_Abrupt(ByVal AreaRatio As Single) As Single
        Return (1 - Clamp01(AreaRatio)) ^ 2
    End Function

    Friend Function K_Contraction_Conical(ByVal AreaRatio As Single, ByVal Theta As Single) As Single
        Dim S As Double = Math.Sin(Theta * Math.PI / 360)
        If Theta <= 45 Then Return 0.8 * S * (1 - Clamp01(AreaRatio))
        Return 0.5 * Math.Sqrt(S) * (1 - Clamp01(AreaRatio))
    End Function

    Friend Function K_Expansion_Conical(ByVal AreaRatio As Single, ByVal Theta As Single) As Single
        If Theta <= 45 Then Return 2.6 * Math.Sin(Theta * Math.PI / 360) * (1 - Clamp01(AreaRatio)) ^ 2
        Return (1 - Clamp01(AreaRatio)) ^ 2
    End Function

    Private Function Clamp01(ByVal Value As Single) As Single
        Return Math.Max(0, Math.Min(1, Value))
    End Function


    ' Width and height of a duct (the two cross-section dimensions of its material, size and type), in feet; 0 when not found.
    Friend Function GetMaterialDuctWidth_Feet(ByVal MatName As String, ByVal MatSize As String, ByVal MatType As String) As Single
        Dim T As PipeTypeSchedule = FindPipeType(MatName, MatSize, MatType)
        If T Is Nothing Then Return 0
        Return T.NonCylinder1 * Convert_To_Feet(T.NonCylinder1Units)
    End Function

    Friend Function GetMaterialDuctHeight_Feet(ByVal MatName As String, ByVal MatSize As String, ByVal MatType As String) As Single
        Dim T As PipeTypeSchedule = FindPipeType(MatName, MatSize, MatType)
        If T Is Nothing Then Return 0
        Return T.NonCylinder2 * Convert_To_Feet(T.NonCylinder2Units)
    End Function

    Private Function FindPipeType(ByVal MatName As String, ByVal MatSize As String, ByVal MatType As String) As PipeTypeSchedule
        Dim M As Integer = GetMatNameIndex(MatName)
        If M = 0 Then Return Nothing
        Dim S As Integer = ComponentData.PipeMaterialList(M).GetSizeIndex(If(MatSize, "").Trim)
        If S = 0 Then Return Nothing
        Dim T As Integer = ComponentData.PipeMaterialList(M).PipeSize(S).GetTypeIndex(If(MatType, "").Trim)
        If T = 0 Then Return Nothing
        Return ComponentData.PipeMaterialList(M).PipeSize(S).PipeType(T)
    End Function
End Module
