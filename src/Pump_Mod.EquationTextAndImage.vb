Option Strict Off
Option Explicit On

' Pump_Mod: the texts, colour and equation picture the pump and curve fit windows share.
Partial Module Pump_Mod

    ' Back colour of the optional columns of a curve table (and of its legend label).
    Friend ReadOnly OptionalColor As Color = Color.FromArgb(255, 255, 204)

    ''' <summary>
    ''' PowerType 0 is the efficiency, 1 the power. TextType as in FlowParameterText: 0 the full
    ''' name, 1 the short name of a data file column, 2 a grid header.
    ''' </summary>
    Friend Function EfficiencyParameterText(ByVal PowerType As Integer, ByVal TextType As Integer) As String
        Dim Names() As String
        If PowerType = 1 Then Names = {"Power", "Power", "Power"} Else Names = {"Efficiency", "Efficiency", "Efficiency"}
        If TextType < 0 Or TextType > 2 Then TextType = 0
        Return Names(TextType)
    End Function

    ''' <summary>
    ''' Shows the curve fit equation in Picture: Y against X, for FunctionType a
    ''' curvefittypeEnums value and NumConsts constants (the polynomial order plus one). X is the
    ''' flow of XType (FlowParameterText), Y the pressure of YType (PressureParameterText), or
    ''' "Y" for a type those do not name (4 and above).
    ''' </summary>
    Friend Sub LoadEqnImage(ByVal XType As Integer, ByVal YType As Integer, ByVal FunctionType As Integer, ByVal NumConsts As Integer,
                            ByVal Inverse As Boolean, ByVal Picture As PictureBox)
        If Picture Is Nothing Then Exit Sub
        Dim X As String = "Q", Y As String = If(YType >= 4, "Y", If(YType = 0 Or YType = 3, "H", "P"))
        If Inverse Then Dim T As String = X : X = Y : Y = T
        Dim Terms As New List(Of String)
        Dim Letters As String = "abcdefghij"
        Select Case FunctionType
            Case curvefittypeEnums.curvefittypeConstant
                Terms.Add("a")
            Case curvefittypeEnums.curvefittypeVariableK
                Terms.Add("K·" & X & "²")
            Case curvefittypeEnums.curvefittypeXYInterpolation
                Terms.Add("interpolated " & X & " data")
            Case Else
                For I As Integer = 0 To Math.Max(1, Math.Min(NumConsts, Letters.Length)) - 1
                    Terms.Add(Letters(I) & If(I = 0, "", If(I = 1, X, X & "^" & I)))
                Next
        End Select
        Dim Text As String = Y & " = " & String.Join(" + ", Terms)
        Dim W As Integer = Math.Max(Picture.Width, 1), H As Integer = Math.Max(Picture.Height, 1)
        Dim Bmp As New Bitmap(W, H)
        Using G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bmp)
            G.Clear(Picture.BackColor)
            TextRenderer.DrawText(G, Text, Picture.Font, New Rectangle(0, 0, W, H), Color.Black,
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.WordBreak)
        End Using
        Picture.Image = Bmp
    End Sub

End Module
