' Loads up to ten lines of a file into a read-only preview and guesses the separator and heading
' setting from the first line. The user can correct both before the caller reads Separator and
' IgnoreFirstLine. Both public Show methods lead to the same ShowFormat and differ only in the
' text the caller passes. OK and Cancel close the dialog through their DialogResult, with no click
' handlers.
Imports System.Windows.Forms

''' <summary>
''' Asks how a data file to import is laid out: the separator between values and whether the
''' first line holds headings. It shows the expected column layout and the file's first lines.
''' After OK, Separator and IgnoreFirstLine hold the answers.
''' </summary>
Friend Class ImportFileFormat_Form
    Inherits Form

    Friend WithEvents LBL_Format As New Label With {.Location = New Drawing.Point(12, 10), .Size = New Drawing.Size(420, 32)}
    Friend WithEvents TXT_Preview As New TextBox With {.Location = New Drawing.Point(12, 46), .Size = New Drawing.Size(420, 110), .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}
    ''' <summary>
    ''' Comma starts checked and stays the answer whenever the first line gives no other hint.
    ''' </summary>
    Friend WithEvents OPT_Comma As New RadioButton With {.Text = "Comma", .Location = New Drawing.Point(90, 164), .Size = New Drawing.Size(80, 20), .Checked = True}
    Friend WithEvents OPT_Tab As New RadioButton With {.Text = "Tab", .Location = New Drawing.Point(180, 164), .Size = New Drawing.Size(80, 20)}
    Friend WithEvents OPT_Space As New RadioButton With {.Text = "Space", .Location = New Drawing.Point(260, 164), .Size = New Drawing.Size(80, 20)}
    Friend WithEvents OPT_Colon As New RadioButton With {.Text = "Colon", .Location = New Drawing.Point(350, 164), .Size = New Drawing.Size(80, 20)}
    Friend WithEvents CHK_IgnoreFirstLine As New CheckBox With {.Text = "First line holds headings (skip it)", .Location = New Drawing.Point(12, 192), .AutoSize = True}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Location = New Drawing.Point(276, 222), .Width = 75, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Location = New Drawing.Point(357, 222), .Width = 75, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Import File Format"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(444, 256)
        Controls.AddRange(New Control() {LBL_Format, TXT_Preview, New Label With {.Text = "Separator:", .Location = New Drawing.Point(12, 167), .AutoSize = True}, OPT_Comma, OPT_Tab, OPT_Space, OPT_Colon, CHK_IgnoreFirstLine, BTN_OK, BTN_Cancel})
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    ''' <summary>Shows the layout of curve data (FormatText: the columns expected) and the file.</summary>
    Friend Sub ShowPumpFormat(ByVal FileName As String, ByVal FormatText As String)
        ShowFormat(FileName, FormatText)
    End Sub

    ''' <summary>Shows the layout of resistance data (FormatText: a sample line) and the file.</summary>
    Friend Sub ShowResistanceFormat(ByVal FileName As String, ByVal FormatText As String)
        ShowFormat(FileName, FormatText)
    End Sub

    Private Sub ShowFormat(ByVal FileName As String, ByVal FormatText As String)
        LBL_Format.Text = "Each line holds: " & FormatText
        Dim Lines As New List(Of String)
        ' A file that cannot be read is passed over silently: the preview shows the lines read so
        ' far, possibly none, and the defaults stay.
        Try
            For Each Line As String In IO.File.ReadLines(FileName)
                Lines.Add(Line)
                ' Stopping at ten lines keeps the preview short, and ReadLines reads lazily, so
                ' the rest of the file is not loaded.
                If Lines.Count = 10 Then Exit For
            Next
        Catch ex As Exception
        End Try
        TXT_Preview.Lines = Lines.ToArray
        If Lines.Count = 0 Then Exit Sub
        ' Tab takes precedence, a colon counts only when no comma is present, and any other line
        ' without a comma means space. For example, "1.5:20" picks Colon, "1.5 20" picks Space,
        ' and "1.5,20" leaves Comma.
        If Lines(0).Contains(vbTab) Then
            OPT_Tab.Checked = True
        ElseIf Not Lines(0).Contains(",") And Lines(0).Contains(":") Then
            OPT_Colon.Checked = True
        ElseIf Not Lines(0).Contains(",") Then
            OPT_Space.Checked = True
        End If
        Dim First As String = Lines(0).Trim
        ' The first line counts as headings when its first non-blank character cannot start a
        ' number. "Flow,Head" checks the box, while "-3.2,10", ".5,1" and a blank line leave it
        ' clear.
        CHK_IgnoreFirstLine.Checked = First <> "" AndAlso Not (Char.IsDigit(First(0)) Or First(0) = "-"c Or First(0) = "."c)
    End Sub

    Friend ReadOnly Property Separator As sepTypeEnum
        Get
            If OPT_Tab.Checked Then Return sepTypeEnum.sepTypeTab
            ' The Space choice is returned as septypeAny.
            If OPT_Space.Checked Then Return sepTypeEnum.septypeAny
            If OPT_Colon.Checked Then Return sepTypeEnum.septypeColon
            Return sepTypeEnum.SepTypeComma
        End Get
    End Property

    Friend ReadOnly Property IgnoreFirstLine As Boolean
        Get
            Return CHK_IgnoreFirstLine.Checked
        End Get
    End Property
End Class
