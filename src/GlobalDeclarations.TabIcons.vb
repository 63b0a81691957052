Option Strict Off
Option Explicit On

Partial Module GlobalDeclarations

    ''' <summary>
    ''' Fills the image list the junction windows' tabs take their marks from, once: 0 a filter,
    ''' 1 a warning or data entered, 3 design alerts chosen, 4 a setting off its default, and 11
    ''' an option chosen (the slots between mark data entered too).
    ''' </summary>
    Friend Sub SetTabIconImages()
        If TabIcons.Images.Count > 0 Then Exit Sub
        TabIcons.ImageSize = New System.Drawing.Size(16, 16)
        For i As Integer = 0 To 11
            Select Case i
                Case ImageListEnum.FilterIcon : TabIcons.Images.Add(My.Resources.aft16_showSelected)
                Case ImageListEnum.WarningIcon : TabIcons.Images.Add(My.Resources.aft16_warning_yellowOctagon)
                Case 3 : TabIcons.Images.Add(My.Resources.aft16_Flag_Yellow)
                Case 4 : TabIcons.Images.Add(My.Resources.aft16_Flag_Blue)
                Case 11 : TabIcons.Images.Add(My.Resources.aft16_Flag_Green)
                Case Else : TabIcons.Images.Add(My.Resources.aft16_check)
            End Select
        Next i
    End Sub

End Module
