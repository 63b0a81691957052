' Stands in for DevExpress.XtraEditors (labels, buttons, check edits, track bars, panels, repository items that make editors).
Imports System.Drawing
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors
    Public Enum LabelAutoSizeMode
        [Default] = 0 : None = 1 : Horizontal = 2 : Vertical = 3
    End Enum
    Public Class LabelControl
        Inherits Label
        Public Property AllowHtmlString As Boolean
        Public Property StyleController As Object
        Public ReadOnly Property Appearance As New AppearanceObject
        Private _mode As LabelAutoSizeMode
        Public Shadows Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _mode
            End Get
            Set(value As LabelAutoSizeMode)
                _mode = value
                AutoSize = (value = LabelAutoSizeMode.Horizontal OrElse value = LabelAutoSizeMode.Default)
                If value = LabelAutoSizeMode.Vertical Then FitHeight()
            End Set
        End Property
        Private Sub FitHeight()
            If _mode = LabelAutoSizeMode.Vertical AndAlso Width > 0 Then
                Height = TextRenderer.MeasureText(Text, Font, New Size(Width, Integer.MaxValue), TextFormatFlags.WordBreak).Height + Padding.Vertical
            End If
        End Sub
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e) : FitHeight()
        End Sub
        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e) : FitHeight()
        End Sub
        ' With AllowHtmlString the tags (<b>, <color=red>) format the text; the stand-in shows it without them.
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = If(AllowHtmlString AndAlso value IsNot Nothing, System.Text.RegularExpressions.Regex.Replace(value, "<[^>]*>", ""), value)
            End Set
        End Property
    End Class
    Public Class SimpleButton
        Inherits Button
    End Class
    Public Class CheckEdit
        Inherits CheckBox
    End Class
    Public Class ToggleSwitch
        Inherits CheckBox
        Public Event Toggled As EventHandler
        Public Sub New()
            Appearance = Windows.Forms.Appearance.Button
        End Sub
        Public Property IsOn As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property
        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            RaiseEvent Toggled(Me, e)
        End Sub
    End Class
    Public Class PanelControl
        Inherits Panel
        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property Appearance As New AppearanceObject
    End Class
    ' A group box whose header may carry extra buttons; they are shown as small buttons at the top right.
    Public Class GroupControl
        Inherits GroupBox
        Implements System.ComponentModel.ISupportInitialize
        ' The designer's initialisation brackets; nothing waits for them here.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Public ReadOnly Property AppearanceCaption As New AppearanceObject
        Public ReadOnly Property CaptionImageOptions As New ImageOptions
        Public ReadOnly Property CustomHeaderButtons As New HeaderButtons(Me)
        Public Property CustomHeaderButtonsLocation As GroupElementLocation
        Public Event CustomButtonClick As DevExpress.XtraBars.Docking2010.BaseButtonEventHandler
        Public Class HeaderButtons
            Inherits List(Of ButtonPanel.IBaseButton)
            Private ReadOnly Owner As GroupControl
            Friend Sub New(owner As GroupControl)
                Me.Owner = owner
            End Sub
            ''' <summary>
            ''' Only buttons passed through AddRange get a control here, and the location comes from
            ''' the group's width at the time of the call (width 200: first button at x 176, second
            ''' at 154). CustomHeaderButtonsLocation, ToolTip and Style are never read, whereas
            ''' DevExpress places and styles header buttons from these settings.
            ''' </summary>
            Public Shadows Sub AddRange(items As IEnumerable(Of ButtonPanel.IBaseButton))
                For Each b In items
                    Add(b)
                    Dim gb = b.Properties
                    If Not gb.Visible Then Continue For
                    Dim btn As New Button With {.Text = If(gb.ImageOptions?.Image Is Nothing, gb.Caption, ""), .Image = gb.ImageOptions?.Image, .Size = New Size(20, 18), .FlatStyle = FlatStyle.Flat, .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
                    btn.FlatAppearance.BorderSize = 0
                    btn.Location = New Point(Owner.Width - 22 * (Count - 1) - 24, 0)
                                        AddHandler btn.Click, Sub() Owner.OnCustomButtonClick(b)
                    Owner.Controls.Add(btn) : btn.BringToFront()
                Next
            End Sub
        End Class
        Friend Sub OnCustomButtonClick(b As ButtonPanel.IBaseButton)
            RaiseEvent CustomButtonClick(Me, New DevExpress.XtraBars.Docking2010.BaseButtonEventArgs(b))
        End Sub
    End Class
    Public Class SeparatorControl
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize
        ' The designer's initialisation brackets; nothing waits for them here.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Public Property LineColor As Color = SystemColors.ControlDark
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using p As New Pen(LineColor)
                If Width >= Height Then e.Graphics.DrawLine(p, 0, Height \ 2, Width, Height \ 2) Else e.Graphics.DrawLine(p, Width \ 2, 0, Width \ 2, Height)
            End Using
        End Sub
    End Class

    ' A track bar whose settings live in Properties; a change can be refused in Properties.EditValueChanging.
    Public Class TrackBarControl
        Inherits TrackBar
        Private _props As RepositoryItemTrackBar
        Private LastValue As Integer, Reverting As Boolean
        Public Event EditValueChanged As EventHandler
        Public Event BeforeShowValueToolTip As EventHandler(Of TrackBarValueToolTipEventArgs)
        Public Sub New()
            Me.New(New RepositoryItemTrackBar)
        End Sub
        Friend Sub New(props As RepositoryItemTrackBar)
            _props = props : props.Editors.Add(Me) : props.Apply(Me)
            LastValue = Value
        End Sub
        Public ReadOnly Property Properties As RepositoryItemTrackBar
            Get
                Return _props
            End Get
        End Property
        Public Property EditValue As Object
            Get
                Return Value
            End Get
            Set(v As Object)
                Value = Math.Max(Minimum, Math.Min(Maximum, CInt(v)))
            End Set
        End Property
        Protected Overrides Sub OnValueChanged(e As EventArgs)
            If Reverting Then Return
            ' Only Cancel is read back from the handler here; a handler that sets NewValue has no
            ' effect in this stub, whereas DevExpress applies the changed NewValue to the editor.
            Dim a As New ChangingEventArgs(LastValue, Value)
            _props.OnEditValueChanging(Me, a)
            If a.Cancel Then Reverting = True : Value = LastValue : Reverting = False : Return
            LastValue = Value
            MyBase.OnValueChanged(e)
            ' The value tooltip is never displayed in this stub, and BeforeShowValueToolTip is
            ' raised after every accepted value change; DevExpress raises it only when it is about
            ' to show the tooltip.
            Dim t As New TrackBarValueToolTipEventArgs
            t.ShowArgs.ToolTip = Value.ToString()
            RaiseEvent BeforeShowValueToolTip(Me, t)
            RaiseEvent EditValueChanged(Me, e)
            _props.OnEditValueChanged(Me, e)
        End Sub
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e) : _props.OnMouseDown(Me, e)
        End Sub
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e) : _props.OnMouseUp(Me, e)
        End Sub
    End Class
    Public Class ZoomTrackBarControl
        Inherits TrackBarControl
        Public Sub New()
            MyBase.New(New RepositoryItemZoomTrackBar)
        End Sub
        Friend Sub New(props As RepositoryItemZoomTrackBar)
            MyBase.New(props)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemZoomTrackBar
            Get
                Return CType(MyBase.Properties, RepositoryItemZoomTrackBar)
            End Get
        End Property
    End Class
    Public Class TrackBarValueToolTipEventArgs
        Inherits EventArgs
        Public ReadOnly Property ShowArgs As New ToolTipControllerShowEventArgs
    End Class
    Public Class PopupContainerControl
        Inherits Panel
        Public Property OwnerEdit As PopupBaseEdit
    End Class
    ' A text box whose button drops down a popup control.
    Public Class PopupBaseEdit
        Inherits TextBox
        Private Drop As ToolStripDropDown
        Friend PopupControl As Control
        Public Sub ShowPopup()
            If PopupControl Is Nothing Then Return
            Drop = New ToolStripDropDown
            Drop.Items.Add(New XtraBars.StripHost(PopupControl))
            PopupControl.Visible = True
            Drop.Show(Me, New Point(0, Height))
        End Sub
        Public Sub ClosePopup()
            If Drop IsNot Nothing Then Drop.Close()
        End Sub
        ''' <summary>
        ''' Any click inside the text box opens the popup here; in DevExpress a click on the text
        ''' area of a standard editor does not, and the popup opens from the editor's drop-down
        ''' button.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e) : ShowPopup()
        End Sub
    End Class
    Public Class TextBoxMaskBox
        Inherits TextBox
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls
    Public Enum BorderStyles
        [Default] = 0 : NoBorder = 1 : Simple = 2 : Flat = 3 : HotFlat = 4 : UltraFlat = 5 : Style3D = 6 : Office2003 = 7
    End Enum
    Public Enum ButtonPredefines
        Glyph = 0 : Close = 1 : Right = 2 : Left = 3 : Up = 4 : Down = 5 : Ellipsis = 6 : Combo = 7 : Plus = 8 : Minus = 9
    End Enum
    Public Class EditorButton
        Public Property Kind As ButtonPredefines
        Public Property Caption As String = ""
        Public Sub New()
        End Sub
        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
    End Class
    Public Class ButtonPressedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As EditorButton
        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub
    End Class
    Public Delegate Sub ButtonPressedEventHandler(sender As Object, e As ButtonPressedEventArgs)
    Public Class ChangingEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property OldValue As Object
        Public Property NewValue As Object
        Public Sub New(oldValue As Object, newValue As Object)
            Me.OldValue = oldValue : Me.NewValue = newValue
        End Sub
    End Class
    Public Delegate Sub ChangingEventHandler(sender As Object, e As ChangingEventArgs)
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Enum SmallChangeUseMode
        ArrowKeys = 0 : ArrowKeysAndMouse = 1
    End Enum
    Public Enum ScrollThumbStyle
        Rectangle = 0 : ArrowDownRight = 1 : ArrowUpLeft = 2
    End Enum
    ' The settings and events of an in-place editor; CreateEditor makes the Windows Forms control that edits the value.
    Public Class RepositoryItem
        Inherits Component
        Implements System.ComponentModel.ISupportInitialize
        ' The designer's initialisation brackets; nothing waits for them here.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Public Property Name As String = ""
        Public Property AutoHeight As Boolean = True
        Public Property AllowFocused As Boolean = True
        Public Property AllowMouseWheel As Boolean = True
        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property Buttons As New List(Of EditorButton)
        Friend ReadOnly Editors As New List(Of Control)
        Public Event EditValueChanging As ChangingEventHandler
        Public Event EditValueChanged As EventHandler
        Public Event ButtonPressed As ButtonPressedEventHandler
        Public Event MouseDown As MouseEventHandler
        Public Event MouseUp As MouseEventHandler
        Public Event KeyPress As KeyPressEventHandler
        Public Overridable Function CreateEditor() As Control
            Dim t As New TextBoxMaskBox With {.BorderStyle = If(BorderStyle = BorderStyles.NoBorder, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)}
            If Appearance.TextOptions.HAlignment = HorzAlignment.Far Then t.TextAlign = HorizontalAlignment.Right
            If Appearance.TextOptions.HAlignment = HorzAlignment.Center Then t.TextAlign = HorizontalAlignment.Center
            Return Track(t)
        End Function
        Protected Function Track(c As Control) As Control
            Editors.Add(c)
            AddHandler c.MouseDown, Sub(s, e) OnMouseDown(s, e)
            AddHandler c.MouseUp, Sub(s, e) OnMouseUp(s, e)
            AddHandler c.KeyPress, Sub(s, e) RaiseEvent KeyPress(s, e)
            Return c
        End Function
        Friend Sub OnEditValueChanging(sender As Object, e As ChangingEventArgs)
            RaiseEvent EditValueChanging(sender, e)
        End Sub
        Friend Sub OnEditValueChanged(sender As Object, e As EventArgs)
            RaiseEvent EditValueChanged(sender, e)
        End Sub
        Friend Sub OnButtonPressed(sender As Object, e As ButtonPressedEventArgs)
            RaiseEvent ButtonPressed(sender, e)
        End Sub
        Friend Sub OnMouseDown(sender As Object, e As MouseEventArgs)
            RaiseEvent MouseDown(sender, e)
        End Sub
        Friend Sub OnMouseUp(sender As Object, e As MouseEventArgs)
            RaiseEvent MouseUp(sender, e)
        End Sub
    End Class
    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
    End Class
    Public Class RepositoryItemTrackBar
        Inherits RepositoryItem
        Private _min As Integer, _max As Integer = 10, _small As Integer = 1, _large As Integer = 5, _tick As Integer = 1
        Public Property SmallChangeUseMode As SmallChangeUseMode
        Public Property ScrollThumbStyle As ScrollThumbStyle
        Public Property Middle As Integer
        Public ReadOnly Property LabelAppearance As New AppearanceObject
        Public Property Minimum As Integer
            Get
                Return _min
            End Get
            Set(v As Integer)
                _min = v : ApplyAll()
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return _max
            End Get
            Set(v As Integer)
                _max = v : ApplyAll()
            End Set
        End Property
        Public Property SmallChange As Integer
            Get
                Return _small
            End Get
            Set(v As Integer)
                _small = v : ApplyAll()
            End Set
        End Property
        Public Property LargeChange As Integer
            Get
                Return _large
            End Get
            Set(v As Integer)
                _large = v : ApplyAll()
            End Set
        End Property
        Public Property TickFrequency As Integer
            Get
                Return _tick
            End Get
            Set(v As Integer)
                _tick = v : ApplyAll()
            End Set
        End Property
        Private Sub ApplyAll()
            For Each t In Editors.OfType(Of TrackBar)()
                Apply(t)
            Next
        End Sub
        Friend Sub Apply(t As TrackBar)
            t.Minimum = Math.Min(_min, _max) : t.Maximum = Math.Max(_min, _max)
            t.SmallChange = Math.Max(0, _small) : t.LargeChange = Math.Max(0, _large) : t.TickFrequency = Math.Max(1, _tick)
        End Sub
        Public Overrides Function CreateEditor() As Control
            Return New TrackBarControl(Me) With {.AutoSize = False, .Height = 22, .TickStyle = TickStyle.None}
        End Function
    End Class
    Public Class RepositoryItemZoomTrackBar
        Inherits RepositoryItemTrackBar
        Public Overrides Function CreateEditor() As Control
            Return New ZoomTrackBarControl(Me) With {.AutoSize = False, .Height = 22, .TickStyle = TickStyle.None}
        End Function
    End Class
    Public Class RepositoryItemColorPickEdit
        Inherits RepositoryItemTextEdit
        Public Property AutomaticColor As Color = Color.Black
        Public Overrides Function CreateEditor() As Control
            Dim b As New Button With {.FlatStyle = FlatStyle.Flat, .BackColor = AutomaticColor, .Text = ""}
            AddHandler b.Click, Sub()
                                    Using d As New ColorDialog With {.Color = b.BackColor}
                                        If d.ShowDialog() = DialogResult.OK Then
                                            Dim a As New ChangingEventArgs(b.BackColor, d.Color)
                                            OnEditValueChanging(b, a)
                                            If Not a.Cancel Then b.BackColor = d.Color : OnEditValueChanged(b, EventArgs.Empty)
                                        End If
                                    End Using
                                End Sub
            Return Track(b)
        End Function
    End Class
    Public Class RepositoryItemComboBox
        Inherits RepositoryItemTextEdit
        Public ReadOnly Property Items As New List(Of Object)
        Public Overrides Function CreateEditor() As Control
            Dim c As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
            c.Items.AddRange(Items.ToArray())
            Return Track(c)
        End Function
    End Class
    Public Class RepositoryItemHyperLinkEdit
        Inherits RepositoryItemTextEdit
        Public Overrides Function CreateEditor() As Control
            Dim l As New LinkLabel With {.AutoSize = True}
            AddHandler l.LinkClicked, Sub(s, e) OnButtonPressed(l, New ButtonPressedEventArgs(New EditorButton))
            Return Track(l)
        End Function
    End Class
    Public Class RepositoryItemMarqueeProgressBar
        Inherits RepositoryItem
        Public Property StartColor As Color
        Public Property EndColor As Color
        Public Property Paused As Boolean
        ''' <summary>
        ''' StartColor and EndColor are never used, and Paused is read only when the editor is made,
        ''' so later changes to it don't reach that editor; in DevExpress, changes to repository
        ''' item settings reach the editors made from it.
        ''' </summary>
        Public Overrides Function CreateEditor() As Control
            Return Track(New ProgressBar With {.Style = If(Paused, ProgressBarStyle.Continuous, ProgressBarStyle.Marquee)})
        End Function
    End Class
    Public Class RepositoryItemPopupContainerEdit
        Inherits RepositoryItemTextEdit
        Public Property PopupControl As PopupContainerControl
        Public Overrides Function CreateEditor() As Control
            Dim b As New PopupBaseEdit With {.ReadOnly = True, .PopupControl = PopupControl}
            If PopupControl IsNot Nothing Then PopupControl.OwnerEdit = b
            Return Track(b)
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraEditors.ButtonPanel
    Public Interface IBaseButton
        ReadOnly Property Properties As ButtonProperties
    End Interface
    Public Class ButtonProperties
        Public Property Caption As String
        Public Property ImageOptions As ButtonsPanelControl.ButtonImageOptions
        Public Property Style As DevExpress.XtraBars.Docking2010.ButtonStyle
        Public Property Visible As Boolean = True
        Public Property ToolTip As String
        Public Property Tag As Object
    End Class
End Namespace

Namespace DevExpress.XtraEditors.ButtonsPanelControl
    Public Class ButtonImageOptions
        Inherits ImageOptions
    End Class
    Public Class GroupBoxButton
        Implements DevExpress.XtraEditors.ButtonPanel.IBaseButton
        Public ReadOnly Property Properties As New ButtonPanel.ButtonProperties Implements ButtonPanel.IBaseButton.Properties
        Public Sub New(caption As String, imageUri As Boolean, imageOptions As ButtonImageOptions, style As DevExpress.XtraBars.Docking2010.ButtonStyle, toolTip As String, width As Integer, enabled As Boolean, superTip As SuperToolTip, useCaption As Boolean, isChecked As Boolean, visible As Boolean, tag As Object, groupIndex As Integer)
            With Properties
                .Caption = caption : .ImageOptions = If(imageOptions, New ButtonImageOptions) : .Style = style
                .ToolTip = toolTip : .Visible = visible : .Tag = tag
            End With
        End Sub
    End Class
End Namespace
