Imports System.ComponentModel

'############################################################################################################
' The helpers the windows share for their controls: text boxes, option buttons grouped in a frame,
' check boxes, combo and list boxes, tree views, tab controls, fonts, form placement and the
' magnitude checks of the values typed in. The grid helpers are in CommonControls.Grid.vb, those
' that draw quick graphs in CommonControls.Graph.vb.
'############################################################################################################

Friend Module CommonControls

    ' The timer a junction window flashes its buttons with; it is stopped when the window closes.
    Friend MyTimer As New Timer

    ' The control variables of a pump's speed control, in the order of the control options.
    Friend Enum OptionVariableNumber
        VOL_FLOW = 1
        MASSFLOW = 2
        HEAD_UPSTREAM = 3
        PRESSURE_UPSTREAM = 4
        HEAD_DOWNSTREAM = 5
        PRESSURE_DOWNSTREAM = 6
    End Enum

    ' The names some windows give the bound types of the magnitude checks.
    Friend Const magnitudeMustBeGreaterThan As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeExclusive
    Friend Const magnitudeMustBeGreaterThanOrEqualTo As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeInclusive
    Friend Const magnitudeGreaterThanOrEqualTo As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeInclusive
    Friend Const magnitudeMustBeLessThanOrEqualTo As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeInclusive
    Friend Const magnitudeNoMaximum As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeNoLimit
    Friend Const magnitudeNoMinimum As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeNoLimit
    Friend Const apValueLLE As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeInclusive
    Friend Const apValueLE As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeNoLimit
    Friend Const STRICTLY_POSITIVE As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeExclusive
    Friend Const RELOP_GT As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeExclusive
    Friend Const RELOP_NE As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeNoLimit

    ' Imported by the graph data window; it holds nothing the program calls yet.
    Friend Class InternetFunctions
    End Class

#Region "Text boxes"

    ' Turns a text box on or off. An enabled box takes input on the window colour. A box turned
    ' off keeps its text; AlwaysDisabled gives it the grey background of a field the user cannot
    ' set here, and AlwaysEnabled keeps its text readable (read-only rather than greyed) because
    ' the program shows a value of its own in it.
    Friend Sub EnableTextBox(ByVal Box As Control, Optional ByVal Enabled As Boolean = True, Optional ByVal AlwaysDisabled As Boolean = False, Optional ByVal AlwaysEnabled As Boolean = False)
        If Box Is Nothing Then Exit Sub
        Dim t As TextBoxBase = TryCast(Box, TextBoxBase)
        If Enabled Then
            Box.Enabled = True
            If t IsNot Nothing Then t.ReadOnly = False
            Box.BackColor = SystemColors.Window
            Box.TabStop = True
        ElseIf AlwaysEnabled AndAlso t IsNot Nothing Then
            Box.Enabled = True
            t.ReadOnly = True
            Box.TabStop = False
            Box.BackColor = If(AlwaysDisabled, SystemColors.Control, SystemColors.Window)
        Else
            Box.Enabled = False
            Box.BackColor = If(AlwaysDisabled, SystemColors.Control, SystemColors.Window)
        End If
    End Sub

    ' Lets the user type in the box or makes it read-only (the value still shows and can be copied).
    Friend Sub ChangeTextBoxEditing(ByVal Editable As Boolean, ByVal Box As TextBoxBase)
        If Box Is Nothing Then Exit Sub
        Box.ReadOnly = Not Editable
        Box.TabStop = Editable
        Box.BackColor = If(Editable, SystemColors.Window, SystemColors.Control)
    End Sub

#End Region

#Region "Frames, option buttons and check boxes"

    ' Every control inside Container, at all depths; with OwnFrame, none inside a frame (GroupBox)
    ' nested in it.
    Private Iterator Function ControlsIn(ByVal Container As Control, Optional ByVal OwnFrame As Boolean = False) As IEnumerable(Of Control)
        If Container Is Nothing Then Return
        For Each c As Control In Container.Controls
            Yield c
            If OwnFrame AndAlso TypeOf c Is GroupBox Then Continue For
            For Each d As Control In ControlsIn(c, OwnFrame)
                Yield d
            Next
        Next
    End Function

    ' The option buttons of a frame, in option order: the number in each one's Tag, else the tab
    ' order. Those of a frame nested in it are a group of their own (the pump window's Start Speed
    ' frame in its Transient Data frame), as they are to the window.
    Private Function OptionButtons(ByVal Container As Control) As List(Of RadioButton)
        Dim l As List(Of RadioButton) = ControlsIn(Container, True).OfType(Of RadioButton)().ToList()
        Return l.OrderBy(Function(r) r.TabIndex).ToList()
    End Function
    Private Function OptionNumber(ByVal Buttons As List(Of RadioButton), ByVal r As RadioButton) As Integer
        Dim n As Integer
        If r.Tag IsNot Nothing AndAlso Integer.TryParse(r.Tag.ToString, n) Then Return n
        Return Buttons.IndexOf(r)
    End Function

    ' The number of the option checked in the frame; Default when none is.
    Friend Function GetOption(ByVal Container As Control, Optional ByVal [Default] As Integer = -1) As Integer
        Dim l As List(Of RadioButton) = OptionButtons(Container)
        For Each r As RadioButton In l
            If r.Checked Then Return OptionNumber(l, r)
        Next
        Return [Default]
    End Function
    ' The same for the graph data window's panels of options.
    Friend Function GetOptionGD(ByVal Container As Control) As Integer
        Return GetOption(Container, -1)
    End Function
    ' Unchecks every option of the frame.
    Friend Sub ClearOptions(ByVal Container As Control)
        For Each r As RadioButton In OptionButtons(Container)
            r.Checked = False
        Next
    End Sub

    ' Turns every control inside the container on or off, text boxes as EnableTextBox does with the
    ' same flags. The frame itself stays enabled so its caption reads. A checked frame's own tick is
    ' left alone and its contents are turned on or off as the tick turns them, so that the tick brings
    ' them back; Form is not needed here.
    Friend Sub EnableControlsInContainer(ByVal Form As Object, ByVal Container As Control, Optional ByVal Enabled As Boolean = True, Optional ByVal AlwaysDisabled As Boolean = False, Optional ByVal AlwaysEnabled As Boolean = False)
        If Container Is Nothing Then Exit Sub
        If Enabled Then Container.Enabled = True
        For Each c As Control In ControlsIn(Container)
            Dim CheckedFrame As AFTCheckedGroupBox = TryCast(c.Parent, AFTCheckedGroupBox)
            If CheckedFrame IsNot Nothing AndAlso c Is CheckedFrame.AFTCheckBox Then
                Continue For
            ElseIf TypeOf c Is TextBoxBase AndAlso CheckedFrame Is Nothing Then
                EnableTextBox(c, Enabled, AlwaysDisabled, AlwaysEnabled)
            Else
                c.Enabled = Enabled
            End If
        Next
    End Sub

    ' Hides every control inside the frame.
    Friend Sub HideAllControlsinFrame(ByVal Form As Object, ByVal Container As Control)
        If Container Is Nothing Then Exit Sub
        For Each c As Control In Container.Controls
            c.Visible = False
        Next
    End Sub

    Friend Sub SetCheckBox(ByVal Box As CheckBox, ByVal Value As Boolean)
        Box.CheckState = If(Value, CheckState.Checked, CheckState.Unchecked)
    End Sub
    Friend Function IsCheckBoxChecked(ByVal Box As CheckBox) As Boolean
        Return Box.CheckState = CheckState.Checked
    End Function

#End Region

#Region "Combo and list boxes"

    ' The text an item shows, and the name it stores.
    Private Function ItemTexts(ByVal Item As Object) As String()
        Dim a As AFTListItem = TryCast(Item, AFTListItem)
        If a IsNot Nothing Then Return {a.Name, a.DisplayText}
        Return {If(Item Is Nothing, "", Item.ToString)}
    End Function

    ' The index of the item named or shown as Text; -1 when there is none. PartialMatch finds the
    ' first item that holds Text; case matters only with MatchCase.
    Friend Function Find_ComboBox_ListIndex(ByVal Combo As ComboBox, ByVal Text As String, Optional ByVal PartialMatch As Boolean = False, Optional ByVal MatchCase As Boolean = False) As Integer
        If Combo Is Nothing OrElse Text Is Nothing Then Return -1
        Dim cmp As StringComparison = If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        For pass As Integer = 0 To If(PartialMatch, 1, 0)
            For i As Integer = 0 To Combo.Items.Count - 1
                For Each s As String In ItemTexts(Combo.Items(i))
                    If If(pass = 0, String.Equals(s.Trim, Text.Trim, cmp), s.IndexOf(Text.Trim, cmp) >= 0) Then Return i
                Next
            Next
        Next
        Return -1
    End Function

    ' Selects the item named or shown as Text (a unit, a material ...); False when the list does not
    ' hold it. Then ClearIfNotFound leaves nothing selected; otherwise the selection stays.
    Friend Function Change_ComboBox_ListIndex(ByVal Combo As ComboBox, ByVal Text As String, Optional ByVal PartialMatch As Boolean = False, Optional ByVal MatchCase As Boolean = False, Optional ByVal ClearIfNotFound As Boolean = False) As Boolean
        Dim i As Integer = Find_ComboBox_ListIndex(Combo, Text, PartialMatch, MatchCase)
        If i >= 0 Then
            Combo.SelectedIndex = i
        ElseIf ClearIfNotFound AndAlso Combo IsNot Nothing Then
            Combo.SelectedIndex = -1
        End If
        Return i >= 0
    End Function

    ' Turns a unit combo on or off; ClearList empties it (a quantity with no unit).
    Friend Sub EnableUnitComboBox(ByVal Combo As ComboBox, ByVal Enabled As Boolean, Optional ByVal ClearList As Boolean = False)
        If Combo Is Nothing Then Exit Sub
        If ClearList Then
            Combo.Items.Clear()
            Combo.Text = ""
        End If
        Combo.Enabled = Enabled
    End Sub

    ' Fills a combo with the numbers From to [To] by StepBy, each followed by Suffix.
    Friend Sub FillComboNumbers(ByVal Combo As ComboBox, ByVal From As Integer, ByVal [To] As Integer, ByVal StepBy As Integer, ByVal Suffix As String, ByVal ClearFirst As Boolean)
        If ClearFirst Then Combo.Items.Clear()
        For n As Integer = From To [To] Step StepBy
            If TypeOf Combo Is AFTListControl Then
                DirectCast(Combo, AFTListControl).AFTListAdd(n.ToString & Suffix, n)
            Else
                Combo.Items.Add(n.ToString & Suffix)
            End If
        Next
    End Sub

    ' The index of the list item whose value is Value; -1 when there is none.
    Friend Function Find_ListBox_ItemData_ListIndex(ByVal List As AFTListControl, ByVal Value As Integer) As Integer
        Return List.AFTListGetIndex(Value)
    End Function

    Friend Function ItemIsInList(ByVal List As ListControl, ByVal Text As String) As Boolean
        Dim items As IList = If(TypeOf List Is ComboBox, DirectCast(DirectCast(List, ComboBox).Items, IList), DirectCast(List, ListBox).Items)
        For Each o As Object In items
            If ItemTexts(o).Contains(Text) Then Return True
        Next
        Return False
    End Function

    ' Adds lines to a list, each an item whose value is its place among them; SkipEmpty leaves out empty lines.
    Friend Sub AddStringArrayToListBox(ByVal List As AFTListControl, ByVal Lines As IEnumerable(Of String), Optional ByVal SkipEmpty As Boolean = False, Optional ByVal sortRequested As Boolean = False)
        If Lines Is Nothing Then Exit Sub
        Dim l As List(Of String) = Lines.Where(Function(s) Not (SkipEmpty AndAlso String.IsNullOrEmpty(s))).ToList()
        If sortRequested Then l.Sort(StringComparer.CurrentCultureIgnoreCase)
        For i As Integer = 0 To l.Count - 1
            List.AFTListAdd(If(l(i), ""), i)
        Next
    End Sub
    ' The same for a plain list box; SkipEmpty leaves out empty lines.
    Friend Sub AddStringArrayToListBox_NotAFT(ByVal List As ListBox, ByVal Lines As IEnumerable(Of String), Optional ByVal SkipEmpty As Boolean = False, Optional ByVal sortRequested As Boolean = False)
        If Lines Is Nothing Then Exit Sub
        Dim l As List(Of String) = Lines.Where(Function(s) Not (SkipEmpty AndAlso String.IsNullOrEmpty(s))).ToList()
        If sortRequested Then l.Sort(StringComparer.CurrentCultureIgnoreCase)
        List.BeginUpdate()
        For Each s As String In l
            List.Items.Add(If(s, ""))
        Next
        List.EndUpdate()
    End Sub

    ' A single string is taken one line an item.
    Friend Sub AddStringArrayToListBox(ByVal List As AFTListControl, ByVal Lines As String, Optional ByVal SkipEmpty As Boolean = False, Optional ByVal sortRequested As Boolean = False)
        If Lines IsNot Nothing Then AddStringArrayToListBox(List, SplitLines(Lines), SkipEmpty, sortRequested)
    End Sub
    Friend Sub AddStringArrayToListBox_NotAFT(ByVal List As ListBox, ByVal Lines As String, Optional ByVal SkipEmpty As Boolean = False, Optional ByVal sortRequested As Boolean = False)
        If Lines IsNot Nothing Then AddStringArrayToListBox_NotAFT(List, SplitLines(Lines), SkipEmpty, sortRequested)
    End Sub
    Private Function SplitLines(ByVal Lines As String) As String()
        Return Lines.Split({vbCrLf, vbLf}, StringSplitOptions.None)
    End Function

    Friend Sub CopyListToList(Of T)(ByVal Source As List(Of T), ByRef Destination As List(Of T))
        If Destination Is Nothing Then Destination = New List(Of T)
        Destination.Clear()
        If Source IsNot Nothing Then Destination.AddRange(Source)
    End Sub

    ' Sets the tab stops (in pixels) that tabs in the items' text line up at; returns how many.
    Friend Function SetTabStopsInAFTListBox(ByVal List As ListBox, ByVal TabStops() As Integer) As Integer
        List.UseCustomTabOffsets = True
        List.UseTabStops = True
        List.CustomTabOffsets.Clear()
        List.CustomTabOffsets.AddRange(TabStops)
        Return TabStops.Length
    End Function
    Friend Function SetTabStopsInCheckedListBox(ByVal List As ListBox, ByVal TabStops() As Integer) As Integer
        Return SetTabStopsInAFTListBox(List, TabStops)
    End Function
    Friend Function SetTabStopsInRENVEVIAListBox(ByVal List As ListBox, ByVal TabStops() As Integer) As Integer
        Return SetTabStopsInAFTListBox(List, TabStops)
    End Function
    Friend Function SetTabStopsInListBox(ByVal List As ListBox, ByVal TabStops() As Integer) As Integer
        Return SetTabStopsInAFTListBox(List, TabStops)
    End Function

    ' Readies the window's lists: items put in by the designer as plain text become list items
    ' whose value is their place.
    Friend Sub InitListControls(ByVal Owner As Control)
        For Each c As Control In ControlsIn(Owner)
            Dim l As AFTListControl = TryCast(c, AFTListControl)
            If l Is Nothing Then Continue For
            Dim items As IList = If(TypeOf c Is ComboBox, DirectCast(DirectCast(c, ComboBox).Items, IList), DirectCast(c, ListBox).Items)
            For i As Integer = 0 To items.Count - 1
                If Not TypeOf items(i) Is AFTListItem Then items(i) = New AFTListItem(If(items(i) Is Nothing, "", items(i).ToString), i)
            Next
        Next
    End Sub

    ' Keeps which items of the list are checked, to tell later whether the user changed them.
    Friend Sub StoreListSelections(ByVal List As CheckedListBox, ByRef NumSelected As Integer, ByRef Selected() As Boolean)
        ReDim Selected(Math.Max(List.Items.Count - 1, 0))
        NumSelected = List.Items.Count
        For i As Integer = 0 To List.Items.Count - 1
            Selected(i) = List.GetItemChecked(i)
        Next
    End Sub
    Friend Function CheckListSelectionChanged(ByVal List As CheckedListBox, ByVal NumSelected As Integer, ByVal Selected() As Boolean) As Boolean
        If NumSelected <> List.Items.Count OrElse Selected Is Nothing Then Return True
        For i As Integer = 0 To List.Items.Count - 1
            If Selected(i) <> List.GetItemChecked(i) Then Return True
        Next
        Return False
    End Function

#End Region

#Region "Tree views"

    ' Adds a node shown as Text and keyed Key, under ParentNode, else under the node keyed
    ' ParentKey, else at the top.
    Friend Function AddNodeToTreeView(ByVal Tree As TreeView, ByVal ParentKey As String, ByVal Key As String, ByVal Text As String, Optional ByVal Image As Integer = -1, Optional ByVal ParentNode As TreeNode = Nothing) As TreeNode
        Dim nodes As TreeNodeCollection = Tree.Nodes
        If ParentNode IsNot Nothing Then
            nodes = ParentNode.Nodes
        ElseIf Not String.IsNullOrEmpty(ParentKey) Then
            Dim p As TreeNode = FindTreeNodeByNameKey(Tree, ParentKey)
            If p IsNot Nothing Then nodes = p.Nodes
        End If
        Dim n As TreeNode = nodes.Add(Key, Text)
        n.Tag = Key ' the callers read a node's key as its Tag
        If Image >= 0 Then
            n.ImageIndex = Image
            n.SelectedImageIndex = Image
        End If
        Return n
    End Function

    Private Iterator Function AllNodes(ByVal Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each n As TreeNode In Nodes
            Yield n
            For Each m As TreeNode In AllNodes(n.Nodes)
                Yield m
            Next
        Next
    End Function
    Friend Function FindTreeNodeByText(ByVal Tree As TreeView, ByVal Text As String) As TreeNode
        Return AllNodes(Tree.Nodes).FirstOrDefault(Function(n) n.Text = Text)
    End Function
    Friend Function FindTreeNodeByNameKey(ByVal Tree As TreeView, ByVal Key As String) As TreeNode
        Return AllNodes(Tree.Nodes).FirstOrDefault(Function(n) n.Name = Key)
    End Function
    ' The node whose Tag reads Tag, selected and brought into view when SelectNode.
    Friend Function FindTreeNodebyTag(ByVal Tree As TreeView, ByVal Tag As String, ByVal SelectNode As Boolean) As TreeNode
        Dim n As TreeNode = AllNodes(Tree.Nodes).FirstOrDefault(Function(x) x.Tag IsNot Nothing AndAlso x.Tag.ToString = Tag)
        If n IsNot Nothing AndAlso SelectNode Then
            Tree.SelectedNode = n
            n.EnsureVisible()
        End If
        Return n
    End Function
    ' Selects the node keyed Key and brings it into view.
    Friend Sub HighlightCurrentNode(ByVal Tree As TreeView, ByVal Key As String)
        Dim n As TreeNode = FindTreeNodeByNameKey(Tree, Key)
        If n Is Nothing Then Exit Sub
        Tree.SelectedNode = n
        n.EnsureVisible()
    End Sub

#End Region

#Region "Tabs"

    ' Takes the page named PageName out of the tab control.
    Friend Sub RemoveTabFromTabStrip(ByVal Tabs As TabControl, ByVal PageName As String)
        For Each p As TabPage In Tabs.TabPages
            If p.Name = PageName Then
                Tabs.TabPages.Remove(p)
                Exit Sub
            End If
        Next
    End Sub
    ' Only the selected page's controls take focus and input.
    Friend Sub DisableTabs(ByVal Tabs As TabControl)
        For Each p As TabPage In Tabs.TabPages
            p.Enabled = p Is Tabs.SelectedTab
        Next
    End Sub

#End Region

#Region "Forms and fonts"

    ' Places the window in the middle of Over where given, else of its owner, else of the main
    ' window, else of the screen.
    Friend Sub CenterForm(ByVal Form As Form, Optional ByVal Over As Form = Nothing)
        If Over Is Form Then Over = Nothing
        Dim host As Form = If(Over, If(Form.Owner, If(Application.OpenForms.Count > 0 AndAlso Application.OpenForms(0) IsNot Form, Application.OpenForms(0), Nothing)))
        Dim area As Rectangle = If(host IsNot Nothing AndAlso host.Visible, host.Bounds, Screen.FromControl(Form).WorkingArea)
        Form.StartPosition = FormStartPosition.Manual
        Form.Location = New Point(area.Left + (area.Width - Form.Width) \ 2, area.Top + (area.Height - Form.Height) \ 2)
    End Sub

    ' Gives every control of the window the window's font, so a window shown in the user's font
    ' shows it throughout.
    Friend Sub SetFonts(ByVal Owner As Control)
        If Owner Is Nothing Then Exit Sub
        For Each c As Control In ControlsIn(Owner)
            If c.Font.Name <> Owner.Font.Name Then c.Font = New Font(Owner.Font.FontFamily, c.Font.Size, c.Font.Style)
        Next
    End Sub

    ' A font as text and back, the way the print settings are written to file.
    Friend Function FontToString(ByVal Value As Font) As String
        Return New FontConverter().ConvertToInvariantString(Value)
    End Function
    Friend Function FontFromString(ByVal Text As String) As Font
        Try
            Return DirectCast(New FontConverter().ConvertFromInvariantString(Text), Font)
        Catch ex As Exception
            Return SystemFonts.DefaultFont
        End Try
    End Function

    ' True when the dialog was closed with Cancel.
    Friend Function FormWasCancelled(ByVal Form As Form) As Boolean
        Return Form.DialogResult = DialogResult.Cancel
    End Function

    ' Frees the controls of a window (or of any control) once it is done with.
    Friend Sub DisposeControls(ByVal Owner As Object)
        Dim c As Control = TryCast(Owner, Control)
        If c Is Nothing OrElse c.IsDisposed Then Exit Sub
        For i As Integer = c.Controls.Count - 1 To 0 Step -1
            Dim child As Control = c.Controls(i)
            DisposeControls(child)
            If Not child.IsDisposed Then child.Dispose()
        Next
    End Sub

#End Region

#Region "Magnitude checks"

    ' The message a failed check shows, or "" when Value meets both bounds. A "typically" bound is
    ' only a warning (Warning True).
    Private Function MagnitudeMessage(ByVal Value As Double, ByVal Name As String, ByVal MinValue As Double, ByVal MinType As magnitudeValueTypeEnum, ByVal MaxValue As Double, ByVal MaxType As magnitudeValueTypeEnum, ByRef Warning As Boolean) As String
        Warning = False
        Select Case MinType
            Case magnitudeValueTypeEnum.magnitudeInclusive
                If Value < MinValue Then Return Name & " must be greater than or equal to " & MinValue & "."
            Case magnitudeValueTypeEnum.magnitudeExclusive
                If Value <= MinValue Then Return Name & " must be greater than " & MinValue & "."
            Case magnitudeValueTypeEnum.magnitudeTypical
                If Value < MinValue Then Warning = True : Return Name & " is typically greater than or equal to " & MinValue & "."
        End Select
        ' A maximum not above the minimum is no bound (the windows pass 0 for "none").
        If MaxValue <= MinValue Then Return ""
        Select Case MaxType
            Case magnitudeValueTypeEnum.magnitudeInclusive
                If Value > MaxValue Then Return Name & " must be less than or equal to " & MaxValue & "."
            Case magnitudeValueTypeEnum.magnitudeExclusive
                If Value >= MaxValue Then Return Name & " must be less than " & MaxValue & "."
            Case magnitudeValueTypeEnum.magnitudeTypical
                If Value < MaxValue Then Warning = True : Return Name & " is typically greater than or equal to " & MaxValue & "."
        End Select
        Return ""
    End Function

    ' Checks the number in a text box against a lower and an upper bound (each greater/less than,
    ' or equal to as well, or not checked). A box without a number, or one out of bounds, sets
    ' ErrorFlag (which is never cleared here), says why and puts the cursor in the box; an empty
    ' box passes unless BlankIsError. A "typically" bound only warns. In change detection mode
    ' nothing is shown. A box not in use (BoxInUse) is not checked.
    Friend Sub CheckParameterMagnitude(ByVal Box As Control, ByVal Name As String, ByVal MinValue As Double, ByVal MinType As magnitudeValueTypeEnum, ByVal MaxValue As Double, ByVal MaxType As magnitudeValueTypeEnum, ByRef ErrorFlag As Boolean, Optional ByVal BlankIsError As Boolean = True, Optional ByVal bChangeDetectionMode As Boolean = False)
        Dim failed As Boolean
        If Not BoxInUse(Box) OrElse (Not BlankIsError AndAlso String.IsNullOrWhiteSpace(Box.Text)) Then Exit Sub
        CheckParameterMagnitudeAsValue(Box.Text, Name, MinValue, MinType, MaxValue, MaxType, Not bChangeDetectionMode, "", failed)
        If failed Then
            ErrorFlag = True
            If Not bChangeDetectionMode AndAlso Box.CanFocus Then Box.Focus()
        End If
    End Sub

    ' A box the window disables (or makes read-only, as EnableTextBox does), itself or its frame,
    ' or hides while it is shown, is not in use; a box hidden (or, under Mono, disabled) only by a
    ' tab page not in front still is.
    Private Function BoxInUse(ByVal Box As Control) As Boolean
        If TypeOf Box Is TextBoxBase AndAlso DirectCast(Box, TextBoxBase).ReadOnly Then Return False
        Dim f As Form = Box.FindForm()
        Dim Shown As Boolean = Box.Visible OrElse f Is Nothing OrElse Not f.Visible
        Dim c As Control = Box
        Do While c IsNot Nothing AndAlso c IsNot f
            If Not TypeOf c Is TabPage AndAlso (Not OwnState(c, "is_enabled", 4) OrElse (Not Shown AndAlso Not OwnState(c, "is_visible", 2))) Then Return False
            c = c.Parent
        Loop
        Return True
    End Function
    ' A control's own Enabled or Visible setting, which those do not tell while a parent is off
    ' (Mono keeps them in is_enabled and is_visible, the framework in state bits 4 and 2).
    Private Function OwnState(ByVal c As Control, ByVal Field As String, ByVal Bit As Integer) As Boolean
        Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim Own As Reflection.FieldInfo = GetType(Control).GetField(Field, Flags)
        If Own IsNot Nothing Then Return CBool(Own.GetValue(c))
        Dim State As Reflection.MethodInfo = GetType(Control).GetMethod("GetState", Flags, Nothing, {GetType(Integer)}, Nothing)
        Return If(State Is Nothing, If(Bit = 4, c.Enabled, c.Visible), CBool(State.Invoke(c, New Object() {Bit})))
    End Function

    ' The same check for a value (a number or its text); Extra is added to the message.
    Friend Sub CheckParameterMagnitudeAsValue(ByVal Value As Object, ByVal Name As String, ByVal MinValue As Double, ByVal MinType As magnitudeValueTypeEnum, ByVal MaxValue As Double, ByVal MaxType As magnitudeValueTypeEnum, ByVal ShowMessage As Boolean, ByVal Extra As String, ByRef ErrorFlag As Boolean)
        Dim v As Double, msg As String, warn As Boolean
        Dim s As String = If(Value Is Nothing, "", Convert.ToString(Value, Globalization.CultureInfo.CurrentCulture).Trim)
        If Not Double.TryParse(s, v) Then
            msg = "Please enter a number for " & Name & "."
        Else
            msg = MagnitudeMessage(v, Name, MinValue, MinType, MaxValue, MaxType, warn)
        End If
        If msg = "" Then Exit Sub
        If Not warn Then ErrorFlag = True
        If ShowMessage Then Common_Mod.ShowMessage(msg & If(String.IsNullOrEmpty(Extra), "", " " & Extra), MessageBoxButtons.OK, If(warn, MessageBoxIcon.Information, MessageBoxIcon.Exclamation))
    End Sub

#End Region

End Module
