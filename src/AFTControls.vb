' Holds the program's custom Windows Forms controls, each a subclass that keeps its own state and
' extends the base control by overriding its events. Several own a child control that is created
' in a field initializer, added in the constructor and wired to a property. The group box's check
' box enables the children and folds the box, the expanding panel's header button toggles
' IsExpanded, and the label layout's button toggles AFTCollapse. The painting overrides draw
' borders, frames and arrows on top of what the base control paints. AFTHSLColor converts between
' RGB and a 0 to 240 HSL scale in both directions through widening conversions. AFTScreenRecorder
' must be started so its timer can save frames, then stopped before its frames are encoded by an
' external ffmpeg process.
Imports System.Drawing.Drawing2D
Imports System.IO

'############################################################################################################
' The program's own small Windows Forms controls and helpers: the checked group box, the gradient
' and expanding panels, the split button, the track bar, the graph window's table layouts, the
' tooltips, the search boxes, the HSL color, the screen recorder and the API flags.
'############################################################################################################

' A group box with a check box in its caption. Unchecking disables the controls inside it and,
' when AFTCollapses is set, folds the box down to its caption.
Public Class AFTCheckedGroupBox
    Inherits GroupBox
    ''' <summary>
    ''' The check box sits on the frame's top line. Its AutoSize height sets where OnPaint draws
    ''' that line and how tall the collapsed box is.
    ''' </summary>
    Private ReadOnly mCheckBox As New CheckBox With {.AutoSize = True, .Location = New Point(7, 0)}
    Public Event CheckedChanged As EventHandler
    Public Property AFTLineColor As Color = Color.LightGray
    Public Property AFTCollapses As Boolean
    ''' <summary>
    ''' This is the height restored on checking when AFTCollapses is set. It is not taken from the
    ''' current height, so the caller must set it.
    ''' </summary>
    Public Property AFTExpandedHeight As Integer
    Public Sub New()
        Controls.Add(mCheckBox)
        ' Forwarding to the overridable OnCheckedChanged lets subclasses and CheckedChanged
        ' listeners see every toggle, whether it comes from a click or from AFTChecked.
        AddHandler mCheckBox.CheckedChanged, Sub(s, e) OnCheckedChanged(e)
    End Sub
    Public ReadOnly Property AFTCheckBox As CheckBox
        Get
            Return mCheckBox
        End Get
    End Property
    Public Property AFTText As String
        Get
            Return mCheckBox.Text
        End Get
        Set(ByVal value As String)
            mCheckBox.Text = value
        End Set
    End Property
    Public Property AFTChecked As Boolean
        Get
            Return mCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            mCheckBox.Checked = value
        End Set
    End Property
    Protected Overridable Sub OnCheckedChanged(ByVal e As EventArgs)
        ' The check box itself is skipped so it stays enabled and the box can be checked again.
        For Each c As Control In Controls
            If c IsNot mCheckBox Then c.Enabled = mCheckBox.Checked
        Next
        ' The collapsed height is the check box height plus 2. For example, a 17 px check box
        ' gives 19 px, so the frame drawn from y = 8 still closes below the caption.
        If AFTCollapses Then Height = If(mCheckBox.Checked, AFTExpandedHeight, mCheckBox.Height + 2)
        RaiseEvent CheckedChanged(Me, e)
    End Sub
    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' Controls added later take the current state, so children added to a box that starts
        ' unchecked come in disabled.
        If e.Control IsNot mCheckBox Then e.Control.Enabled = mCheckBox.Checked
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The frame's top sits at half the check box height, so the line runs through the caption.
        ' The base OnPaint is not called, so this rectangle serves as the whole frame.
        Dim y As Integer = mCheckBox.Height \ 2
        Using p As New Pen(AFTLineColor)
            e.Graphics.DrawRectangle(p, 0, y, Width - 1, Height - y - 1)
        End Using
    End Sub
End Class

' A panel with a caption, a gradient background (lighter while the mouse is over it) and a light
' and dark border on the sides chosen.
Public Class AFTPanel
    Inherits Panel
    Public Enum FrameStyleEnum
        None = 0
        PictureFrame = 1
    End Enum
    Public Property FrameStyle As FrameStyleEnum
    Public Property Caption As String = ""
    Public Property TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Public Property GradientAngle As Single = 90
    Public Property GradientButtonNormalLight As Color = SystemColors.Control
    Public Property GradientButtonNormalDark As Color = SystemColors.Control
    Public Property GradientButtonHoverLight As Color = SystemColors.Control
    Public Property GradientButtonHoverDark As Color = SystemColors.Control
    Public Property BorderColorLight As Color = SystemColors.ControlLightLight
    Public Property BorderColorDark As Color = SystemColors.ControlDark
    ''' <summary>
    ''' When set, the top and left edges are drawn dark as well, giving a one-color border.
    ''' </summary>
    Public Property BorderColorShowDarkOnly As Boolean
    Public Property BorderShowLeft As Boolean = True
    Public Property BorderShowRight As Boolean = True
    Public Property BorderShowTop As Boolean = True
    Public Property BorderShowBottom As Boolean = True
    Private Hover As Boolean
    Public Sub New()
        ' ResizeRedraw makes the gradient get recomputed over the new ClientRectangle after a
        ' resize. Double buffering keeps the hover repaints from flickering.
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' Invalidate makes OnPaintBackground run again with the hover color pair.
        Hover = True : Invalidate() : MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        Hover = False : Invalidate() : MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' A LinearGradientBrush cannot be built on an empty rectangle, so a zero-sized panel skips
        ' its background.
        If Width < 1 OrElse Height < 1 Then Exit Sub
        ' With the default angle of 90 the light color starts at the top and the dark color ends
        ' at the bottom.
        Using b As New LinearGradientBrush(ClientRectangle, If(Hover, GradientButtonHoverLight, GradientButtonNormalLight), If(Hover, GradientButtonHoverDark, GradientButtonNormalDark), GradientAngle)
            e.Graphics.FillRectangle(b, ClientRectangle)
        End Using
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Caption <> "" Then
            ' Word wrapping is always on, and the horizontal and vertical flags are picked
            ' separately from TextAlign. Left and top need no flag because they are TextRenderer's
            ' defaults. For example, BottomRight gives WordBreak, Right and Bottom.
            Dim f As TextFormatFlags = TextFormatFlags.WordBreak
            Select Case TextAlign
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter : f = f Or TextFormatFlags.HorizontalCenter
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : f = f Or TextFormatFlags.Right
            End Select
            Select Case TextAlign
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight : f = f Or TextFormatFlags.VerticalCenter
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : f = f Or TextFormatFlags.Bottom
            End Select
            TextRenderer.DrawText(e.Graphics, Caption, Font, ClientRectangle, ForeColor, f)
        End If
        Dim light As Color = If(BorderColorShowDarkOnly, BorderColorDark, BorderColorLight)
        ' r and b are the last pixel column and row, so the lines stay inside the control.
        Dim r As Integer = Width - 1, b As Integer = Height - 1
        Using pl As New Pen(light), pd As New Pen(BorderColorDark)
            ' Top and left are drawn light and bottom and right dark, for a raised look. The dark
            ' lines are drawn last, so they take the top-right and bottom-left corners.
            If BorderShowTop Then e.Graphics.DrawLine(pl, 0, 0, r, 0)
            If BorderShowLeft Then e.Graphics.DrawLine(pl, 0, 0, 0, b)
            If BorderShowBottom Then e.Graphics.DrawLine(pd, 0, b, r, b)
            If BorderShowRight Then e.Graphics.DrawLine(pd, r, 0, r, b)
        End Using
    End Sub
End Class

' A panel with a header button that folds it down to the header and opens it again to
' ExpandedHeight (or, with ExpandToFillContainer, to the room left in its container).
Public Class AFTPanelXpand
    Inherits Panel
    Public Event PanelExpanded(ByVal p As AFTPanelXpand)
    Public Event PanelContracted(ByVal p As AFTPanelXpand)
    Private ReadOnly Header As New Button With {.Dock = DockStyle.Top, .FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft, .ImageAlign = ContentAlignment.MiddleRight, .TextImageRelation = TextImageRelation.TextBeforeImage}
    ''' <summary>
    ''' The panel starts expanded, but no height is applied until IsExpanded is set, so a new panel
    ''' keeps its designer height.
    ''' </summary>
    Private mExpanded As Boolean = True
    Public Property ExpandedHeight As Integer = 100
    ''' <summary>
    ''' A HeightMax of 0 means no upper limit. HeightMin is applied after HeightMax, so it wins when
    ''' the two conflict.
    ''' </summary>
    Public Property HeightMin As Integer
    Public Property HeightMax As Integer
    Public Property ExpandedImage As Image
    Public Property CollapsedImage As Image
    Public Property ExpandToFillContainer As Boolean
    Public Property FillHeaderWithButton As Boolean = True
    Public Property BorderColor As Color = SystemColors.ControlDark
    Public Property BorderTop As Boolean
    Public Property BorderBottom As Boolean
    Public Property BorderLeft As Boolean
    Public Property BorderRight As Boolean
    Public Property BorderUnderHeader As Boolean
    Public Sub New()
        Header.FlatAppearance.BorderSize = 0
        ' The header height is also the collapsed height of the panel.
        Header.Height = 25
        Controls.Add(Header)
        ' The header is docked at the top, so it stays visible as the panel shrinks to its height.
        AddHandler Header.Click, Sub() IsExpanded = Not IsExpanded
    End Sub
    Public Property Caption As String
        Get
            Return Header.Text
        End Get
        Set(ByVal value As String)
            Header.Text = value
        End Set
    End Property
    Public Property HeaderHeight As Integer
        Get
            Return Header.Height
        End Get
        Set(ByVal value As Integer)
            Header.Height = value
        End Set
    End Property
    Public Property HasHeader As Boolean
        Get
            Return Header.Visible
        End Get
        Set(ByVal value As Boolean)
            Header.Visible = value
        End Set
    End Property
    Public Property IsExpanded As Boolean
        Get
            Return mExpanded
        End Get
        Set(ByVal value As Boolean)
            ' changed is taken before the store, so setting the same value again reapplies the
            ' height (for example after ExpandedHeight changes) without raising an event.
            Dim changed As Boolean = value <> mExpanded
            mExpanded = value
            Header.Image = If(value, ExpandedImage, CollapsedImage)
            If value Then
                Dim h As Integer = ExpandedHeight
                ' For example, a parent 400 px high with the panel's Top at 120 gives 280. A
                ' HeightMax of 250 then cuts that to 250, and HeightMin raises it if it is larger.
                If ExpandToFillContainer AndAlso Parent IsNot Nothing Then h = Parent.ClientSize.Height - Top
                If HeightMax > 0 Then h = Math.Min(h, HeightMax)
                Height = Math.Max(h, HeightMin)
            Else
                ' With the header hidden, the panel collapses to nothing.
                Height = If(HasHeader, HeaderHeight, 0)
            End If
            If Not changed Then Exit Property
            If value Then RaiseEvent PanelExpanded(Me) Else RaiseEvent PanelContracted(Me)
        End Set
    End Property
    ' Opens or folds every expanding panel inside Container.
    Public Shared Sub ExpandAllPanels(ByVal Container As Control, ByVal Expand As Boolean)
        ' The search is recursive and also descends into each expanding panel, so nested panels
        ' are set too.
        For Each c As Control In Container.Controls
            If TypeOf c Is AFTPanelXpand Then DirectCast(c, AFTPanelXpand).IsExpanded = Expand
            ExpandAllPanels(c, Expand)
        Next
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim r As Integer = Width - 1, b As Integer = Height - 1
        Using p As New Pen(BorderColor)
            If BorderTop Then e.Graphics.DrawLine(p, 0, 0, r, 0)
            If BorderBottom Then e.Graphics.DrawLine(p, 0, b, r, b)
            If BorderLeft Then e.Graphics.DrawLine(p, 0, 0, 0, b)
            If BorderRight Then e.Graphics.DrawLine(p, r, 0, r, b)
            ' The line lies at the docked header's bottom edge.
            If BorderUnderHeader AndAlso HasHeader Then e.Graphics.DrawLine(p, 0, HeaderHeight, r, HeaderHeight)
        End Using
    End Sub
End Class

' A button with a drop-down arrow at its right: a click on the arrow drops SplitMenuStrip (or
' SplitMenu) below the button and raises DropdownRectangleClicked instead of Click.
Public Class AFTButtonSplit
    Inherits Button
    ''' <summary>
    ''' The arrow zone is the rightmost 16 px over the full height of the button.
    ''' </summary>
    Private Const ArrowWidth As Integer = 16
    Public Event DropdownRectangleClicked As EventHandler
    Public Property SplitMenuStrip As ContextMenuStrip
    Public Property SplitMenu As ContextMenu
    ''' <summary>
    ''' OnClick gets no mouse position, so the press in OnMouseDown records whether the click that
    ''' follows belongs to the arrow.
    ''' </summary>
    Private OnArrow As Boolean
    Private ReadOnly Property DropdownRectangle As Rectangle
        Get
            Return New Rectangle(Width - ArrowWidth, 0, ArrowWidth, Height)
        End Get
    End Property
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        OnArrow = DropdownRectangle.Contains(e.Location)
        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        If Not OnArrow Then
            MyBase.OnClick(e)
            Exit Sub
        End If
        ' Cleared so the next click is decided by its own press.
        OnArrow = False
        ' SplitMenuStrip takes precedence over SplitMenu. DropdownRectangleClicked is raised even
        ' when neither menu is set.
        If SplitMenuStrip IsNot Nothing Then
            ' The point (0, Height) is in button coordinates, so the menu drops just below the
            ' button's left edge.
            SplitMenuStrip.Show(Me, 0, Height)
        ElseIf SplitMenu IsNot Nothing Then
            SplitMenu.Show(Me, New Point(0, Height))
        End If
        RaiseEvent DropdownRectangleClicked(Me, e)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim r As Rectangle = DropdownRectangle
        ' The triangle is centred in the arrow zone. For example, a 75 by 23 button gives a centre
        ' of (67, 11) and points at (63, 9), (71, 9) and (67, 13).
        Dim x As Integer = r.Left + r.Width \ 2, y As Integer = r.Top + r.Height \ 2
        e.Graphics.FillPolygon(If(Enabled, SystemBrushes.ControlText, SystemBrushes.GrayText), {New Point(x - 4, y - 2), New Point(x + 4, y - 2), New Point(x, y + 2)})
        ' The separator line runs at the zone's left edge, inset 4 px from the top and bottom.
        e.Graphics.DrawLine(SystemPens.ControlDark, r.Left, 4, r.Left, Height - 5)
    End Sub
End Class

' A slim track bar; its colors are kept for the designer.
Public Class AFTTrackBar
    Inherits TrackBar
    Public Enum ColorSchemes
        AFTGreen = 0
    End Enum
    Public Property ColorScheme As ColorSchemes
    Public Property ColorBarInner As Color
    Public Property ColorBarOuter As Color
    Public Property ColorBarPen As Color
    Public Property ColorElapsedInner As Color
    Public Property ColorElapsedOuter As Color
    Public Property ColorThumbInner As Color
    Public Property ColorThumbOuter As Color
    Public Property ColorThumbPen As Color
    Public Property BorderRoundRectSize As Size
    Public Property ThumbRoundRectSize As Size
    Public Sub New()
        ' Turning AutoSize off lets the bar be set to a slim height, and TickStyle None removes
        ' the tick marks.
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        AutoSize = False
        TickStyle = TickStyle.None
    End Sub
End Class

' The graph window's table layouts; AFTHeightAdjust is added to the height the layout asks for.
Public Class AFTTableLayout
    Inherits TableLayoutPanel
    Public Property AFTHeightAdjust As Integer
    Public Overrides Function GetPreferredSize(ByVal proposedSize As Size) As Size
        Dim s As Size = MyBase.GetPreferredSize(proposedSize)
        ' Only the height changes. For example, a preferred height of 120 with an adjust of 8
        ' gives 128, and a negative adjust trims it.
        Return New Size(s.Width, s.Height + AFTHeightAdjust)
    End Function
End Class

' A label with a button beside it that folds the label to one line (AFTCollapse) or shows all
' of its text.
Public Class AFTTableLayoutLabelWithButton
    Inherits TableLayoutPanel
    Public Event Collapse(ByVal collapsed As Boolean)
    ''' <summary>
    ''' AutoEllipsis ends a collapsed line that is too wide with an ellipsis.
    ''' </summary>
    Private ReadOnly Lbl As New Label With {.Dock = DockStyle.Fill, .AutoEllipsis = True}
    Private ReadOnly Btn As New Button With {.Size = New Size(20, 20), .FlatStyle = FlatStyle.Flat}
    Private mCollapse As Boolean
    Public Sub New()
        ColumnCount = 2
        RowCount = 1
        AutoSize = True
        ' The label column takes all remaining width, and the button column sizes to the 20 px
        ' button.
        ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Controls.Add(Lbl, 0, 0)
        Controls.Add(Btn, 1, 0)
        AddHandler Btn.Click, Sub() AFTCollapse = Not AFTCollapse
        ' Called here so the button shows its sign from the start.
        UpdateText()
    End Sub
    Public Property AFTCollapse As Boolean
        Get
            Return mCollapse
        End Get
        Set(ByVal value As Boolean)
            ' The text is always refreshed, but Collapse is raised only on a real change.
            Dim changed As Boolean = value <> mCollapse
            mCollapse = value
            UpdateText()
            If changed Then RaiseEvent Collapse(value)
        End Set
    End Property
    ' Shows the control's Text in the label, on one line when collapsed.
    Public Sub UpdateText()
        Btn.Text = If(mCollapse, "+", "-")
        ' CRLF is replaced before a bare LF. Done the other way round, "a" CRLF "b" would become
        ' "a", CR, space, "b".
        Lbl.Text = If(mCollapse, Text.Replace(vbCrLf, " ").Replace(vbLf, " "), Text)
        Lbl.AutoSize = Not mCollapse
        ' When expanded, AutoSize with a width limit and a height of 0 lets the label wrap onto as
        ' many lines as it needs. For example, a width of 200 gives 174. The minimum of 1 keeps a
        ' narrow control from giving a zero or negative width.
        Lbl.MaximumSize = If(mCollapse, Size.Empty, New Size(Math.Max(Width - Btn.Width - 6, 1), 0))
    End Sub
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' The layout's own Text is the label's source, so each change of Text refreshes the label.
        MyBase.OnTextChanged(e)
        UpdateText()
    End Sub
End Class

' A tooltip that can show a title line or a picture for a control.
Public Class AFTToolTip
    Inherits ToolTip
    ''' <summary>
    ''' Holds one picture per control. Calling SetToolTipImage again replaces it.
    ''' </summary>
    Private ReadOnly Images As New Dictionary(Of Control, Image)
    Public Sub New()
        ' Popup sizes the tip to the picture and Draw paints it. Both take effect only with
        ' OwnerDraw on.
        AddHandler Popup, AddressOf SizeToImage
        AddHandler Draw, AddressOf DrawImage
    End Sub
    Public Sub New(ByVal cont As System.ComponentModel.IContainer)
        ' MyClass.New attaches the handlers, and the container then owns the tooltip for disposal.
        MyClass.New()
        cont.Add(Me)
    End Sub
    Public Property Delay As Integer
        Get
            Return InitialDelay
        End Get
        Set(ByVal value As Integer)
            InitialDelay = value
        End Set
    End Property
    Public Sub SetToolTipTitle(ByVal ctl As Control, ByVal Title As String)
        SetToolTip(ctl, Title)
    End Sub
    ' The picture is drawn when OwnerDraw is on; otherwise the control's text shows.
    Public Sub SetToolTipImage(ByVal ctl As Control, ByVal Img As Image)
        Images(ctl) = Img
        ' A ToolTip does not pop up for empty text, so the control's own text is registered when
        ' the control has none. This lets Popup and Draw fire.
        If GetToolTip(ctl) = "" Then SetToolTip(ctl, ctl.Text)
    End Sub
    Private Sub SizeToImage(ByVal sender As Object, ByVal e As PopupEventArgs)
        ' The tip is given exactly the picture's size, so the picture fills it.
        If OwnerDraw AndAlso e.AssociatedControl IsNot Nothing AndAlso Images.ContainsKey(e.AssociatedControl) Then e.ToolTipSize = Images(e.AssociatedControl).Size
    End Sub
    Private Sub DrawImage(ByVal sender As Object, ByVal e As DrawToolTipEventArgs)
        If e.AssociatedControl IsNot Nothing AndAlso Images.ContainsKey(e.AssociatedControl) Then
            e.Graphics.DrawImage(Images(e.AssociatedControl), e.Bounds.Location)
        Else
            ' Controls without a picture get the standard background, border and text.
            e.DrawBackground() : e.DrawBorder() : e.DrawText()
        End If
    End Sub
End Class

' A tooltip fed with simple HTML (text and tables): rows become lines and cells are separated by
' tabs.
Public Class AFTTooltipHTML2
    Inherits ToolTip
    Private Owner As IWin32Window
    Public Sub ShowToolTipHTML(ByVal Html As String, ByVal Window As IWin32Window, ByVal Location As Point, ByVal Width As Integer)
        ' Line-breaking tags become CRLF and closing cells become tabs. The remaining tags are
        ' then stripped and entities decoded. For example, a row with cells A and 1 gives "A" tab
        ' "1" tab CRLF, which Trim reduces to "A" tab "1".
        Dim t As String = System.Text.RegularExpressions.Regex.Replace(Html, "<\s*(br|/tr|/p|/div)[^>]*>", vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        t = System.Text.RegularExpressions.Regex.Replace(t, "<\s*/t[dh]\s*>", vbTab, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' Decoding runs after tag stripping, so encoded angle brackets survive as literal text
        ' instead of being removed as tags.
        t = System.Net.WebUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Replace(t, "<[^>]*>", "")).Trim
        ' Owner is kept so the hide call targets the same window. Clearing it afterwards makes a
        ' second hide do nothing.
        Owner = Window
        Show(t, Window, Location)
    End Sub
    Public Sub HideToolTipHTML()
        If Owner IsNot Nothing Then Hide(Owner)
        Owner = Nothing
    End Sub
End Class

Public Class AFTTextBoxSearch
    Inherits TextBox
End Class

Public Class AFTComboBoxSearch
    Inherits ComboBox
End Class

' A message window of the workspace.
Public Class AFTMsg
    Inherits Form
End Class

' A color held as hue, saturation and luminosity on the 0 to 240 scale of the Windows color
' dialog. Two colors are equal when their RGB values are.
Public Class AFTHSLColor
    ''' <summary>
    ''' The three fields are kept on the 0 to 240 scale. S and L are not clamped.
    ''' </summary>
    Private H, S, L As Double
    Public Sub New()
    End Sub
    Public Sub New(ByVal Hue As Double, ByVal Saturation As Double, ByVal Luminosity As Double)
        ' The hue goes through the property so it wraps, while saturation and luminosity are
        ' stored as given.
        Me.Hue = Hue : S = Saturation : L = Luminosity
    End Sub
    Public Sub New(ByVal c As Color)
        ' The RGB channels are scaled to 0..1 before the usual RGB-to-HSL steps.
        Dim r As Double = c.R / 255, g As Double = c.G / 255, b As Double = c.B / 255
        Dim mx As Double = Math.Max(r, Math.Max(g, b)), mn As Double = Math.Min(r, Math.Min(g, b))
        Dim d As Double = mx - mn, lum As Double = (mx + mn) / 2, hh As Double = 0, ss As Double = 0
        If d > 0 Then
            ' The saturation formula depends on which half of the lightness range the color lies
            ' in.
            ss = If(lum <= 0.5, d / (mx + mn), d / (2 - mx - mn))
            If mx = r Then
                ' hh counts sixths of the color wheel and can range from -1 to 5. Times 40, six
                ' sixths fill 240. For example, magenta (255, 0, 255) gives hh = -1, so -40, which
                ' Hue wraps to 200.
                hh = (g - b) / d
            ElseIf mx = g Then
                hh = 2 + (b - r) / d
            Else
                hh = 4 + (r - g) / d
            End If
        End If
        Hue = hh * 40 : S = ss * 240 : L = lum * 240
    End Sub
    ' Turning past 240 comes round to red again.
    Public Property Hue As Double
        Get
            Return H
        End Get
        Set(ByVal value As Double)
            ' The double Mod keeps negative values in 0 to 240. For example, -40 Mod 240 is -40,
            ' plus 240 is 200, and Mod 240 leaves 200. A value of 480 becomes 0.
            H = ((value Mod 240) + 240) Mod 240
        End Set
    End Property
    Public Sub CopyMeFrom(ByVal c As AFTHSLColor)
        ' The raw fields are copied, with no wrapping or conversion.
        H = c.H : S = c.S : L = c.L
    End Sub
    Public Function ToColor() As Color
        Dim hh As Double = H / 240, ss As Double = S / 240, ll As Double = L / 240
        ' With no saturation every channel equals the lightness. For example, L = 120 gives 127.5,
        ' which CInt rounds to 128.
        If ss = 0 Then Return Color.FromArgb(CInt(ll * 255), CInt(ll * 255), CInt(ll * 255))
        ' q and p are the upper and lower channel levels. Red, green and blue sample the hue
        ' shifted by plus a third, zero and minus a third.
        Dim q As Double = If(ll < 0.5, ll * (1 + ss), ll + ss - ll * ss), p As Double = 2 * ll - q
        Return Color.FromArgb(Part(p, q, hh + 1 / 3), Part(p, q, hh), Part(p, q, hh - 1 / 3))
    End Function
    Private Shared Function Part(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Integer
        If t < 0 Then t += 1
        If t > 1 Then t -= 1
        ' The channel rises below 1/6, holds q up to 1/2, falls until 2/3, and is p beyond that.
        ' For example, H 0, S 240, L 120 gives q = 1 and p = 0, so red samples 1/3 to reach 255
        ' while green and blue reach 0.
        Dim v As Double = If(t < 1 / 6, p + (q - p) * 6 * t, If(t < 1 / 2, q, If(t < 2 / 3, p + (q - p) * (2 / 3 - t) * 6, p)))
        ' Clamping keeps out-of-range S or L values within 0..255.
        Return CInt(Math.Round(Math.Max(0, Math.Min(1, v)) * 255))
    End Function
    Public Shared Widening Operator CType(ByVal c As AFTHSLColor) As Color
        Return c.ToColor()
    End Operator
    Public Shared Widening Operator CType(ByVal c As Color) As AFTHSLColor
        Return New AFTHSLColor(c)
    End Operator
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Equality is by ARGB after conversion, so different HSL triples that round to the same
        ' RGB compare equal. GetHashCode uses the same value to match.
        Return TypeOf obj Is AFTHSLColor AndAlso DirectCast(obj, AFTHSLColor).ToColor().ToArgb() = ToColor().ToArgb()
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return ToColor().ToArgb()
    End Function
End Class

' Records a part of the screen as frames and writes them out as a movie through ffmpeg, when the
' machine has it.
Public Class AFTScreenRecorder
    ''' <summary>
    ''' Holds the frame file paths in capture order. Their count gives the next frame's number.
    ''' </summary>
    Private ReadOnly Frames As New List(Of String)
    ''' <summary>
    ''' 100 ms makes 10 frames per second, the rate Encode passes to ffmpeg. Tick runs on the UI
    ''' thread, since this is the Windows Forms timer.
    ''' </summary>
    Private WithEvents Clock As New Timer With {.Interval = 100}
    Private Area As Rectangle
    Private WithCursor As Boolean
    Private Folder As String
    ' Starts recording Rect (screen coordinates); False when it cannot.
    Public Function RecordStart(ByVal Rect As Rectangle, ByVal CaptureCursor As Boolean) As Boolean
        ' Rounding down to even sizes would leave a 1 px side at zero.
        If Rect.Width < 2 OrElse Rect.Height < 2 Then Return False
        Try
            ' Each recording gets its own temporary folder, so frames from earlier recordings are
            ' not read by ffmpeg.
            Folder = Path.Combine(Path.GetTempPath(), "AFTScreenRecorder_" & Guid.NewGuid.ToString("N"))
            Directory.CreateDirectory(Folder)
        Catch
            Return False
        End Try
        Frames.Clear()
        ' Video encoders want even sizes.
        Area = New Rectangle(Rect.Location, New Size(Rect.Width And Not 1, Rect.Height And Not 1))
        WithCursor = CaptureCursor
        Clock.Start()
        Return True
    End Function
    Public Sub RecordStop()
        Clock.Stop()
    End Sub
    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        Try
            Using bmp As New Bitmap(Area.Width, Area.Height), g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                g.CopyFromScreen(Area.Location, Point.Empty, Area.Size)
                ' Cursor.Position is in screen coordinates, so the area's origin is subtracted.
                ' The default arrow is drawn whatever the real cursor shape is.
                If WithCursor Then Cursors.Default.Draw(g, New Rectangle(Cursor.Position - New Size(Area.Location), Cursors.Default.Size))
                ' The six-digit index matches the f%06d pattern Encode gives ffmpeg. Frames.Count
                ' only grows after a save succeeds, so the numbering has no gaps.
                Dim f As String = Path.Combine(Folder, "f" & Frames.Count.ToString("000000") & ".png")
                bmp.Save(f, Imaging.ImageFormat.Png)
                Frames.Add(f)
            End Using
        Catch
            ' A failed capture or save stops the clock, and the frames already saved are kept.
            Clock.Stop()
        End Try
    End Sub
    ' Writes the frames to an MP4 file.
    Public Function RecordCopy(ByVal FileName As String) As Boolean
        Return Encode(FileName, "-c:v libx264 -pix_fmt yuv420p")
    End Function
    ''' <summary>
    ''' Writes the frames with the wmv2 codec instead of x264.
    ''' </summary>
    Public Function RecordCopyToWMV(ByVal FileName As String) As Boolean
        Return Encode(FileName, "-c:v wmv2")
    End Function
    Private Function Encode(ByVal FileName As String, ByVal Codec As String) As Boolean
        ' With nothing recorded, False is returned without starting ffmpeg.
        If Frames.Count = 0 Then Return False
        Try
            ' -y overwrites an existing output, and the quotes let paths contain spaces.
            ' UseShellExecute False makes "ffmpeg" be looked up as a program. If it cannot start,
            ' the exception is caught and False is returned.
            Dim psi As New ProcessStartInfo("ffmpeg", "-y -framerate 10 -i """ & Path.Combine(Folder, "f%06d.png") & """ " & Codec & " """ & FileName & """") With {.UseShellExecute = False, .CreateNoWindow = True}
            Using p As Process = Process.Start(psi)
                p.WaitForExit()
                ' Success needs both exit code 0 and the output file present.
                Return p.ExitCode = 0 AndAlso File.Exists(FileName)
            End Using
        Catch
            Return False
        End Try
    End Function
End Class

' The automation interface: what a caller may get or set, and whether the program is being run
' by it (never here: no automation host drives this build).
Public Class AFTAPI
    Public Enum ObjectType
        Pipe = 0
        Junction = 1
    End Enum
    Public Enum SetType
        SetEqualTo = 0
        AddTo = 1
        ChangeByPercentage = 2
    End Enum
    Public Enum GetParameters
        VolumetricFlowRate = 1
        MassFlowRate = 2
    End Enum
    Public Shared ReadOnly Property APICall As Boolean
        Get
            Return False
        End Get
    End Property
End Class
