Partial Module FileIO_Mod

    ' Set once the window layout was read from the INI file.
    Friend LayoutRead As Boolean

    ' The primary window of a layout entry: 1 Workspace, 2 Model Data, 3 Output, 4 Graph
    ' Results, 5 Visual Report.
    Friend Sub GetPrimaryForm(ByVal Number As Integer, ByRef Frm As Form)
        Select Case Number
            Case 1 : Frm = FORMWorkspace
            Case 2 : Frm = FORMInput
            Case 3 : Frm = FORMOutput
            Case 4 : Frm = FormGraphTabber
            Case 5 : Frm = FORMVisual
            Case Else : Frm = FORMMDI
        End Select
    End Sub

    ' Reads "X, Y" into X and Y; ErrLocation is emptied when both are read.
    Friend Sub ReadXYValues(ByVal Line As String, ByRef X As Single, ByRef Y As Single, ByRef ErrLocation As String)
        Dim Parts As String() = If(Line, "").Split(","c)
        If Parts.Length >= 2 AndAlso IsNumeric(Parts(0)) AndAlso IsNumeric(Parts(1)) Then
            X = CommonNumbers.CSingle(Parts(0))
            Y = CommonNumbers.CSingle(Parts(1))
            ErrLocation = ""
        End If
    End Sub

End Module
