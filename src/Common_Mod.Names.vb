Partial Friend Module Common_Mod

    ' The product name of a program number (appNumbers), as file messages show it.
    Friend Function GetAppNameFromNumber(ByVal AppNumber As Integer) As String
        For Each Name As String In [Enum].GetNames(GetType(appNumbers))
            If Name = "appNumberCurrent" OrElse Name = "appNumberNone" Then Continue For
            If CInt([Enum].Parse(GetType(appNumbers), Name)) = AppNumber Then Return Name.Substring("appNumber".Length)
        Next
        Return "Unknown"
    End Function

    ' Adds an empty line to a list of output lines unless it is empty or ends with one, so the
    ' next group of lines stands apart.
    Friend Sub AddBlankLineIfNeeded(ByVal List As Object)
        If List.Items.Count > 0 AndAlso CStr(List.Items(List.Items.Count - 1).ToString).Trim <> "" Then List.Items.Add("")
    End Sub

End Module

Partial Friend Module Common_Mod

    ' The color of Colors (a spectrum from GenerateColorSpectrum) for Value on the scale Min to
    ' Max; values outside take the end colors.
    Friend Function SelectColorFromSpectrum(ByVal Colors() As Color, ByVal Value As Single, ByVal Min As Single, ByVal Max As Single) As Color
        If Colors Is Nothing OrElse Colors.Length = 0 Then Return Color.Black
        Dim Fraction As Double = If(Max <> Min, (Value - Min) / (Max - Min), 0)
        Fraction = Math.Max(0, Math.Min(1, Fraction))
        Return Colors(CInt(Math.Round(Fraction * (Colors.Length - 1))))
    End Function

    ' Sets the border of the grids on the pages of an output tab control (a C1 border style).
    Friend Sub SetControlBorders(ByVal Tab As Control, ByVal Style As Integer)
        For Each Ctl As Control In Tab.Controls
            If TypeOf Ctl Is C1.Win.C1FlexGrid.C1FlexGrid Then
                DirectCast(Ctl, C1.Win.C1FlexGrid.C1FlexGrid).BorderStyle = CType(Style, C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum)
            ElseIf Ctl.HasChildren Then
                SetControlBorders(Ctl, Style)
            End If
        Next
    End Sub

    ' The name of the Ctrl key in the help texts.
    Friend Const vusCTRL As String = "Ctrl"

End Module

' The text color (black or white) that reads best on a background color, and the junction
' icons the user added.
Friend Module JunctionImages

    Friend Function IdealTextColor(ByVal BackColor As Color) As Color
        Dim Brightness As Double = BackColor.R * 0.299 + BackColor.G * 0.587 + BackColor.B * 0.114
        Return If(Brightness > 140 OrElse BackColor.A < 100, Color.Black, Color.White)
    End Function

    ' The icons the user saved for junctions, read from the Custom Icons folder of the user's
    ' data folder when the Workspace opens.
    Friend ReadOnly CustomImages As New List(Of Image)

    Friend Sub AddSavedCustomImages()
        CustomImages.Clear()
        Dim Folder As String = BuildFilePath("Custom Icons", 8)
        If Not IO.Directory.Exists(Folder) Then Exit Sub
        For Each FileName As String In IO.Directory.GetFiles(Folder)
            Select Case IO.Path.GetExtension(FileName).ToLower
                Case ".png", ".bmp", ".gif", ".ico", ".jpg"
                    Try
                        Using Img As Image = Image.FromFile(FileName)
                            CustomImages.Add(New Bitmap(Img))
                        End Using
                    Catch ex As OutOfMemoryException
                        ' not an image
                    End Try
            End Select
        Next
    End Sub

End Module

Partial Friend Module Common_Mod
    ' The list without repeated numbers, in the order they first come.
    Friend Function GetIntegerListDupesRemoved(ByVal List As List(Of Integer)) As List(Of Integer)
        Return List.Distinct.ToList
    End Function
End Module

Partial Friend Module Common_Mod
    ' The message of a file or dialog error number for the error boxes.
    Friend Function CMDialogErrorCheck(ByVal ErrNumber As Integer) As String
        Return "Error " & ErrNumber.ToString & ": " & ErrorToString(ErrNumber)
    End Function
End Module
