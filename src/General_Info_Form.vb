Imports System.Windows.Forms

''' <summary>
''' Shows a header and a list of text lines given by the caller. By default it has one Close
''' button; ShowOKCancel and ShowYesNoCancelWithArray add a question with buttons, and the answer
''' is the DialogResult (ResponseYesorNo). Arrays are read from index 1 to the count given.
''' </summary>
Friend Class General_Info_Form
    Inherits Form

    Friend WithEvents LBL_Header As New Label With {.Dock = DockStyle.Top, .AutoSize = False, .Height = 24, .TextAlign = Drawing.ContentAlignment.BottomLeft}
    Friend WithEvents LST_Info As New AFTListBox With {.Dock = DockStyle.Fill, .HorizontalScrollbar = True, .IntegralHeight = False}
    Friend WithEvents PNL_SecondayButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 72, .Visible = False}
    Friend WithEvents LBL_Question As New Label With {.Dock = DockStyle.Top, .Height = 32}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 100, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_No As New Button With {.Text = "No", .Width = 100, .DialogResult = DialogResult.No, .Visible = False}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 100, .DialogResult = DialogResult.Cancel}
    Friend WithEvents PNL_Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Width = 90, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Help As New Button With {.Text = "Help", .Width = 90}

    ''' <summary>The topic the Help button opens; callers keep a topic already set.</summary>
    Friend HelpTopic As HelpSource.HelpEnum = HelpSource.HelpEnum.None

    Friend Sub New()
        Text = "Information"
        Size = New Drawing.Size(620, 440)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Flow As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Flow.Controls.AddRange(New Control() {BTN_Cancel, BTN_No, BTN_OK})
        PNL_SecondayButtons.Controls.Add(Flow)
        PNL_SecondayButtons.Controls.Add(LBL_Question)
        PNL_Buttons.Controls.AddRange(New Control() {BTN_Close, BTN_Help})
        Controls.AddRange(New Control() {LST_Info, LBL_Header, PNL_SecondayButtons, PNL_Buttons})
        LST_Info.BringToFront()
        AcceptButton = BTN_Close
        CancelButton = BTN_Close
    End Sub

    ' Shown without an owner (ShowDialog()), the window centres on the active window, as Windows takes it for the parent
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If StartPosition = FormStartPosition.CenterParent Then CenterForm(Me, If(Owner, ActiveForm))
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>Places the window (screen X, Y; 0, 0 centres it) and selects the first line.</summary>
    Friend Sub ShowData(ByVal X As Single, ByVal Y As Single, ByVal SelectFirstLine As Boolean)
        If X <> 0 Or Y <> 0 Then
            StartPosition = FormStartPosition.Manual
            Location = New Drawing.Point(CInt(X), CInt(Y))
        End If
        If SelectFirstLine And LST_Info.Items.Count > 0 And LST_Info.SelectedIndex < 0 Then LST_Info.SelectedIndex = 0
    End Sub

    Friend Sub ShowDataWithArray(ByVal X As Single, ByVal Y As Single, ByRef Lines() As String, ByVal NumLines As Integer, ByVal ClearList As Boolean, ByVal ShowNow As Boolean)
        If ClearList Then LST_Info.Items.Clear()
        If Lines IsNot Nothing Then
            For i As Integer = 1 To Math.Min(NumLines, Lines.Length - 1)
                LST_Info.AFTListAdd(If(Lines(i), ""))
            Next
        End If
        If ShowNow Then ShowData(X, Y, True)
    End Sub

    Friend Sub ShowDataWithList(ByVal X As Single, ByVal Y As Single, ByVal Lines As IEnumerable(Of String), ByVal ClearList As Boolean, ByVal ShowNow As Boolean)
        If ClearList Then LST_Info.Items.Clear()
        For Each Line As String In Lines
            LST_Info.AFTListAdd(Line)
        Next
        If ShowNow Then ShowData(X, Y, True)
    End Sub

    Friend Sub ShowDataWithStringBuilder(ByVal X As Single, ByVal Y As Single, ByVal Lines As System.Text.StringBuilder, ByVal ClearList As Boolean, ByVal ShowNow As Boolean)
        LoadListViewData(Lines, ClearList)
        If ShowNow Then ShowData(X, Y, True)
    End Sub

    ''' <summary>Adds each line of the text to the list.</summary>
    Friend Sub LoadListViewData(ByVal Lines As System.Text.StringBuilder, ByVal ClearList As Boolean)
        If ClearList Then LST_Info.Items.Clear()
        ShowDataWithList(0, 0, Lines.ToString.Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf).Split(ControlChars.Lf), False, False)
    End Sub

    ''' <summary>Shows LBL_Question with OK and Cancel in place of Close.</summary>
    Friend Sub ShowOKCancel()
        PNL_SecondayButtons.Visible = True
        PNL_Buttons.Controls.Remove(BTN_Close)
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    ''' <summary>Loads the lines and asks LBL_Question with Yes, No and Cancel.</summary>
    Friend Sub ShowYesNoCancelWithArray(ByRef Lines() As String, ByVal NumLines As Integer, ByVal ClearList As Boolean)
        ShowDataWithArray(0, 0, Lines, NumLines, ClearList, True)
        ShowOKCancel()
        BTN_OK.Text = "Yes"
        BTN_OK.DialogResult = DialogResult.Yes
        BTN_No.Visible = True
    End Sub

    ''' <summary>The button the user closed the window with (Yes, No, Cancel, OK).</summary>
    Friend ReadOnly Property ResponseYesorNo As DialogResult
        Get
            Return DialogResult
        End Get
    End Property

    Friend Sub HideHelp()
        BTN_Help.Visible = False
    End Sub

    ''' <summary>Adds the window's title, header and lines to the batch run messages.</summary>
    Friend Sub PrintFormToBatchLog(ByVal IncludeHeader As Boolean)
        If IncludeHeader Then
            AddStringToBatchErrorArray(Text)
            If LBL_Header.Text <> "" Then AddStringToBatchErrorArray(LBL_Header.Text)
        End If
        For Each Item As Object In LST_Info.Items
            AddStringToBatchErrorArray("  " & Item.ToString)
        Next
    End Sub

    Private Sub BTN_Help_Click(sender As Object, e As EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(HelpTopic).OpenHelpFile()
    End Sub
End Class
