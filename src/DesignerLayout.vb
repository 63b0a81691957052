' A plain layout for the designer parts written anew for windows whose designer files are missing:
' a container's children go in rows, left to right in the order given (which is also their tab
' order), and a frame or panel takes the size that holds them.

Friend Module DesignerLayout

    Friend Sub Place(ByVal Parent As Control, ByVal ParamArray Children() As Control)
        Dim Wide As Boolean = TypeOf Parent Is Form OrElse TypeOf Parent Is TabPage
        Dim Room As Integer = If(Wide, 840, 420), Top As Integer = If(TypeOf Parent Is GroupBox, 20, 4)
        Dim x As Integer = 6, y As Integer = Top, RowH As Integer = 0, W As Integer = 0, H As Integer = 0
        For i As Integer = 0 To Children.Length - 1
            Dim c As Control = Children(i)
            c.TabIndex = i
            FitOption(c)
            If Not TypeOf c Is TabPage Then
                If x > 6 AndAlso x + c.Width > Room Then x = 6 : y += RowH + 4 : RowH = 0
                c.Location = New Point(x, y)
                x += c.Width + 6 : RowH = Math.Max(RowH, c.Height)
            End If
            Parent.Controls.Add(c)
        Next
        For Each c As Control In Parent.Controls
            Dim r As Rectangle = c.Bounds
            If TypeOf c Is TabPage Then r = New Rectangle(0, 0, Extent(c).Width + 12, Extent(c).Height + 34)
            W = Math.Max(W, r.Right) : H = Math.Max(H, r.Bottom)
        Next
        If TypeOf Parent Is Form Then
            DirectCast(Parent, Form).AutoScroll = True
            Parent.ClientSize = New Size(Math.Min(W + 12, 1000), Math.Min(H + 12, 720))
        ElseIf Not TypeOf Parent Is TabPage Then
            Parent.Size = New Size(Math.Max(W + 6, 40), Math.Max(H + 6, 24))
        End If
    End Sub

    ' The room the children of a container take.
    Private Function Extent(ByVal Parent As Control) As Size
        Dim W As Integer, H As Integer
        For Each c As Control In Parent.Controls
            W = Math.Max(W, c.Right) : H = Math.Max(H, c.Bottom)
        Next
        Return New Size(W, H)
    End Function

    ' A plain panel holding the controls given: option buttons of one choice that share their
    ' container with other controls go in one, so that checking one clears only the others of its
    ' choice.
    Friend Function OptionGroup(ByVal ParamArray Controls() As Control) As Panel
        Dim p As New Panel
        Place(p, Controls)
        Return p
    End Function


    ' Puts Ctl into Parent at X, Y, with the width and height given (0 keeps its own, a size given
    ' is kept) and, when given, its text; the controls put into a container take the tab order
    ' in which they are put, as Place gives it.
    Friend Sub Put(ByVal Parent As Control, ByVal Ctl As Control, ByVal X As Integer, ByVal Y As Integer, Optional ByVal W As Integer = 0,
                  Optional ByVal H As Integer = 0, Optional ByVal Text As String = Nothing)
        If W > 0 OrElse H > 0 Then Ctl.AutoSize = False
        If W > 0 Then Ctl.Width = W
        If H > 0 Then Ctl.Height = H
        If Text IsNot Nothing Then Ctl.Text = Text
        FitOption(Ctl)
        Ctl.Location = New Point(X, Y)
        If Ctl.Parent IsNot Parent Then Ctl.TabIndex = Parent.Controls.Count
        Parent.Controls.Add(Ctl)
    End Sub

    ' An option or check box sized to its text takes the room its text needs, not the default
    ' size that would cover its neighbours.
    Private Sub FitOption(ByVal Ctl As Control)
        If Ctl.AutoSize AndAlso (TypeOf Ctl Is RadioButton OrElse TypeOf Ctl Is CheckBox) Then
            Ctl.AutoSize = False
            Ctl.Size = New Size(TextRenderer.MeasureText(Ctl.Text, Ctl.Font).Width + 20, 20)
        End If
    End Sub

    ' A window's control of that name (its WithEvents property or its field), or Nothing.
    Private Function Part(ByVal Frm As Control, ByVal Name As String) As Control
        Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim p As Reflection.PropertyInfo = Frm.GetType().GetProperty(Name, Flags)
        If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return TryCast(p.GetValue(Frm, Nothing), Control)
        Dim f As Reflection.FieldInfo = Frm.GetType().GetField(Name, Flags)
        Return If(f Is Nothing, Nothing, TryCast(f.GetValue(Frm), Control))
    End Function

    ' Puts the window's controls named in Specs ("NAME X Y W H Text", W and H 0 to keep the
    ' control's own, no text to keep its own) into Parent; a name the window lacks is passed over.
    Friend Sub Lay(ByVal Frm As Control, ByVal Parent As Control, ByVal ParamArray Specs() As String)
        If Parent Is Nothing Then Exit Sub
        For Each Spec As String In Specs
            Dim w() As String = Spec.Split(New Char() {" "c}, 6)
            Dim c As Control = Part(Frm, w(0))
            If c IsNot Nothing Then Put(Parent, c, CInt(w(1)), CInt(w(2)), CInt(w(3)), CInt(w(4)), If(w.Length > 5, w(5), Nothing))
        Next
    End Sub

    ' The parts the junction windows share, where the air valve and turbine windows' designers put
    ' them: number, name, library and copy boxes with their labels at the top left, OK, Cancel,
    ' Jump and Help at X; on their pages the event and transient data boxes, the design alerts,
    ' notes and status lists and the optional page's frames.
    Friend Sub JunctionHeader(ByVal Frm As Form, ByVal X As Integer)
        Lay(Frm, Frm, "LBL_JctNumber 19 16 0 0 Num&ber:", "TXT_JctNumber 128 12 65 20", "LBL_ReadOnly 252 6 86 27 READ-ONLY INFORMATION",
            "LBL_Name 19 39 0 0 Na&me:", "CMB_Name 128 35 220 21", "TXT_Name 128 35 220 20", "LBL_CustomList 19 62 0 0 &Library Jct:",
            "CMB_CustomList 128 58 220 21", "LBL_SameAs 19 85 0 0 Copy Data From J&ct...", "CMB_SameAs 138 82 210 21",
            "BTN_OK " & X & " 11 85 27 &OK", "BTN_Cancel " & X & " 39 85 27 Cancel", "BTN_Jump " & X & " 67 85 27 &Jump...",
            "BTN_Help " & X & " 95 85 27 &Help")
        Dim r As Control = Part(Frm, "LBL_ReadOnly")
        If r IsNot Nothing Then
            DirectCast(r, Label).AutoSize = False : r.ForeColor = Color.Red : r.Visible = False
        End If
    End Sub
    Friend Sub EventFields(ByVal Frm As Form, ByVal Suffix As String)
        Dim p As Control = Part(Frm, "FRM_EventTab_" & Suffix)
        Lay(Frm, p, "LBL_EventParameter_" & Suffix & " 9 17 0 0 Event Type:", "CMB_EventParameter_" & Suffix & " 86 13 201 21",
            "LBL_Operator_" & Suffix & " 9 41 0 0 Condition:", "CMB_EventOperator_" & Suffix & " 86 37 166 21",
            "LBL_EventValue_" & Suffix & " 9 65 0 0 Value:", "TXT_EventValue_" & Suffix & " 86 61 51 20", "CMB_EventValueUnits_" & Suffix & " 140 61 112 21",
            "LBL_EventFirstObject_" & Suffix & " 9 90 0 0 Junction:", "CMB_EventFirstObject_" & Suffix & " 86 86 115 21",
            "CMB_EventFirstLocation_" & Suffix & " 204 86 83 21", "LBL_EventSecondObject_" & Suffix & " 9 115 0 0 Second Pipe:",
            "CMB_EventSecondObject_" & Suffix & " 86 111 115 21", "CMB_EventSecondLocation_" & Suffix & " 204 111 83 21")
        p.Dock = DockStyle.Fill
    End Sub
    Friend Sub TransientDataFields(ByVal Frm As Form, ByVal Suffix As String, ByVal W As Integer, ByVal H As Integer)
        Dim p As Control = Part(Frm, "FRM_TransientTab_" & Suffix)
        Lay(Frm, p, "GRD_TransientData_" & Suffix & " 5 5 " & W - 10 & " " & H - 62, "BTN_EditTransGrid_" & Suffix & " 4 " & H - 52 & " 103 23 Edit Table",
            "BTN_ShowGraph_" & Suffix & " 114 " & H - 52 & " 103 23 Sho&w Graph...", "CHK_RepeatTransient_" & Suffix & " 5 " & H - 27 & " 140 23 &Repeat Transient")
        p.Dock = DockStyle.Fill
    End Sub
    Friend Sub CommonPages(ByVal Frm As Form, ByVal DesignAlerts As Control, ByVal Notes As Control, ByVal Status As Control, ByVal W As Integer, ByVal H As Integer)
        Lay(Frm, DesignAlerts, "Label3 26 16 0 0 D&efined Design Alerts:", "LST_DesignAlerts 28 33 448 130", "BTN_DAAll 28 183 45 23 All",
            "BTN_DANone 73 183 45 23 None", "BTN_DAInvert 118 183 50 23 Invert", "BTN_DAManager 319 183 157 27 Design Alert &Manager...")
        Lay(Frm, Notes, "TXT_Notes 20 27 " & W - 40 & " " & H - 70, "BTN_ClearText " & W \ 2 - 52 & " " & H - 32 & " 105 23 Clear Te&xt")
        Lay(Frm, Status, "LBL_Undefined 17 17 0 0 Undefined Items:", "LST_Undefined 20 36 " & W - 40 & " " & H - 80)
        Dim t As TextBox = TryCast(Part(Frm, "TXT_Notes"), TextBox)
        If t IsNot Nothing Then t.Multiline = True : t.ScrollBars = ScrollBars.Vertical
    End Sub
    Friend Sub OptionalFrames(ByVal Frm As Form, ByVal Page As Control)
        Lay(Frm, Part(Frm, "FRM_InitialPressure"), "LBL_InitialPressure 15 19 0 0 Initial &Pressure:", "OPT_InitialPressure_Head 16 16 0 0 Hea&d (HGL)",
            "OPT_InitialPressure_Pressure 112 16 0 0 Pressu&re", "TXT_InitialPressure 14 40 67 20", "CMB_InitialPressureUnits 89 40 96 21",
            "LBL_InitialTemperature 15 66 0 0 Initial Temperatu&re:", "TXT_InitialTemperature 14 82 67 20", "CMB_InitialTemperatureUnits 89 82 96 21")
        Lay(Frm, Part(Frm, "FRM_Design"), "LBL_DesignFactor 16 21 0 0 Junction &Friction Loss:", "LBL_DesignFactorJct 16 21 0 0 Junction &Friction Loss:",
            "TXT_DesignFactorJct 180 18 40 20")
        Lay(Frm, Part(Frm, "FRM_Icon"), "IMG_Icon 16 17 42 32", "BTN_ChangeIcon 73 22 110 23 Change &Icon...",
            "CHK_DefaultIconSize 16 55 0 0 Use &Workspace Default for Size", "LBL_IconSize 33 78 0 0 Custom Icon Si&ze:", "CMB_IconSize 140 75 60 21")
        Lay(Frm, Part(Frm, "FRM_Display"), "CHK_DisplayNumber 16 20 127 19 Junction Numb&er", "CHK_DisplayName 16 45 127 19 J&unction Name")
        Lay(Frm, Page, "FRM_InitialPressure 14 8 210 110 Initial Guesses", "FRM_Design 14 124 230 45 Design Factor", "FRM_Icon 14 175 230 104 Workspace Icon",
            "FRM_SpecialCondition 250 8 181 72 Special Condition", "FRM_Display 250 91 149 72 Display on Workspace", "LBL_LayersInfoHelp 250 175 234 56")
        ' The initial guess options name the box, as the windows that hide the caption have it.
        If Part(Frm, "LBL_InitialPressure") IsNot Nothing Then Part(Frm, "LBL_InitialPressure").Visible = False
        Dim l As Label = TryCast(Part(Frm, "LBL_LayersInfoHelp"), Label)
        If l IsNot Nothing Then
            l.AutoSize = False
            l.Text = "The settings for junction color, size, name, etc. are now defined on Workspace Layers. Click here for more information."
        End If
    End Sub

End Module
