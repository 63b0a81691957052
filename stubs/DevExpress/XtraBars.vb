' Stands in for DevExpress.XtraBars (bar manager, bars, bar items and links shown as Windows Forms tool strips).
Imports System.Drawing
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars
    ''' <summary>
    ''' Renders bars as Windows Forms tool strips. At EndInit the manager hands itself to every item
    ''' and bar, then builds each bar's strip and places it in one of three spots: the bar's
    ''' standalone dock control, else the first empty dock panel on the matching side, else straight
    ''' on the form. Links are rebuilt from LinksPersistInfo whenever ItemLinks is read and the
    ''' counts differ. Each link creates and updates one tool strip item. Setting an item's caption,
    ''' enabled state, visibility or check state refreshes the strip items of all its links, and an
    ''' edit item keeps its value and each link's editor control in step. DevExpress paints bars
    ''' itself and lets users drag, float and customize them, while the strips here stay where
    ''' EndInit put them.
    ''' </summary>
    Public Enum BarItemVisibility
        Always = 0 : Never = 1 : OnlyInCustomizing = 2 : OnlyInRuntime = 3
    End Enum
    Public Enum BarItemPaintStyle
        Standard = 0 : Caption = 1 : CaptionInMenu = 2 : CaptionGlyph = 3
    End Enum
    Public Enum BarItemLinkAlignment
        [Default] = 0 : Left = 1 : Right = 2
    End Enum
    <Flags> Public Enum BarLinkUserDefines
        None = 0 : Caption = 1 : Glyph = 2 : PaintStyle = 4 : Width = 8 : KeyTip = 16
    End Enum
    Public Enum BarStaticItemSize
        None = 0 : Content = 1 : Spring = 2
    End Enum
    Public Enum BarDockStyle
        None = 0 : Left = 1 : Top = 2 : Right = 3 : Bottom = 4 : Standalone = 5
    End Enum
    <Flags> Public Enum BarCanDockStyle
        None = 0 : Floating = 1 : Left = 2 : Top = 4 : Right = 8 : Bottom = 16 : Standalone = 32 : All = 63
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property Link As BarItemLink
        Public Sub New(item As BarItem, link As BarItemLink)
            Me.Item = item : Me.Link = link
        End Sub
    End Class
    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    ' Builds a tool strip for each bar when initialisation ends and puts it in the dock control that matches the bar's side.
    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize
        Public ReadOnly Property Bars As New List(Of Bar)
        Public Sub New()
        End Sub
        ''' <summary>As a designer makes it: added to the form's components, so it is disposed with them.</summary>
        Public Sub New(container As System.ComponentModel.IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public ReadOnly Property DockControls As New List(Of BarDockControl)
        Public ReadOnly Property Items As New List(Of BarItem)
        Public Property Form As Control
        Public Property Images As Object
        Public Property MaxItemId As Integer
        Public Property StatusBar As Bar
        Public Property ToolTipController As ToolTipController
        ''' <summary>
        ''' Nothing here reads the customization switches, so no customization window or
        ''' quick-customization menu ever appears, unlike DevExpress, which offers them when these
        ''' are set.
        ''' </summary>
        Public Property AllowCustomization As Boolean
        Public Property AllowMdiChildButtons As Boolean
        Public Property AllowMoveBarOnToolbar As Boolean
        Public Property AllowQuickCustomization As Boolean
        Public Property AllowShowToolbarsPopup As Boolean
        Public Property CloseButtonAffectAllTabs As Boolean
        Public Property Controller As BarAndDockingController
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            For Each i In Items
                i.Manager = Me
            Next
            For Each b In Bars
                b.Manager = Me
                Dim host As Control = b.StandaloneBarDockControl
                If host Is Nothing Then
                    Dim want = If(b Is StatusBar OrElse b.DockStyle = BarDockStyle.Bottom, DockStyle.Bottom, If(b.DockStyle = BarDockStyle.Left, DockStyle.Left, If(b.DockStyle = BarDockStyle.Right, DockStyle.Right, DockStyle.Top)))
                    host = DockControls.FirstOrDefault(Function(d) d.Dock = want AndAlso Not TypeOf d Is StandaloneBarDockControl AndAlso d.Controls.Count = 0)
                End If
                Dim strip = b.CreateStrip()
                If host IsNot Nothing Then
                    strip.Dock = DockStyle.Fill
                    host.Controls.Add(strip)
                    If host.Dock = DockStyle.Top OrElse host.Dock = DockStyle.Bottom Then host.Height = strip.PreferredSize.Height
                ElseIf Form IsNot Nothing Then
                    strip.Dock = If(b Is StatusBar OrElse b.DockStyle = BarDockStyle.Bottom, DockStyle.Bottom, DockStyle.Top)
                    Form.Controls.Add(strip)
                End If
            Next
        End Sub
        Friend Function GetImage(index As Integer) As Image
            Dim il = TryCast(Images, ImageList)
            If il IsNot Nothing AndAlso index >= 0 AndAlso index < il.Images.Count Then Return il.Images(index)
            Dim ic = TryCast(Images, ImageCollection)
            If ic IsNot Nothing AndAlso index >= 0 AndAlso index < ic.Images.Count Then Return ic.Images(index)
            Return Nothing
        End Function
    End Class
    Public Class BarAndDockingController
        Inherits Component
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
    End Class

    ''' <summary>
    ''' None of these options is read, so bars here never wrap onto extra lines, stretch over a
    ''' whole row or draw a size grip, as DevExpress bars can.
    ''' </summary>
    Public Class BarOptions
        Public Property AllowQuickCustomization As Boolean = True
        Public Property DrawDragBorder As Boolean = True
        Public Property MultiLine As Boolean
        Public Property RotateWhenVertical As Boolean = True
        Public Property UseWholeRow As Boolean
        Public Property DrawSizeGrip As Boolean
    End Class

    Public Class LinkPersistInfo
        Public ReadOnly Property Item As BarItem
        Public Property BeginGroup As Boolean
        Public Property UserDefine As BarLinkUserDefines
        Public Property UserWidth As Integer
        Public Property UserCaption As String = ""
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
        Public Sub New(item As BarItem, beginGroup As Boolean)
            Me.Item = item : Me.BeginGroup = beginGroup
        End Sub
        ''' <summary>
        ''' The visible and mostRecentlyUsed arguments are dropped. UserCaption is stored but never
        ''' applied to the link, whereas DevExpress shows the user caption when UserDefine includes
        ''' Caption.
        ''' </summary>
        Public Sub New(userDefine As BarLinkUserDefines, item As BarItem, caption As String, beginGroup As Boolean, visible As Boolean, mostRecentlyUsed As Boolean, width As Integer)
            Me.Item = item : Me.UserDefine = userDefine : Me.UserCaption = caption : Me.BeginGroup = beginGroup : Me.UserWidth = width
        End Sub
    End Class

    Public Class BarItemLinkCollection
        Inherits List(Of BarItemLink)
    End Class

    ' The items of a bar or sub-menu, made from LinksPersistInfo.
    Public MustInherit Class BarLinksHolder
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)
        Private _links As BarItemLinkCollection
        Public ReadOnly Property ItemLinks As BarItemLinkCollection
            Get
                If _links Is Nothing OrElse _links.Count <> LinksPersistInfo.Count Then
                    _links = New BarItemLinkCollection
                    For Each p In LinksPersistInfo
                        Dim l = p.Item.CreateLink()
                        l.BeginGroup = p.BeginGroup
                        If (p.UserDefine And BarLinkUserDefines.Width) <> 0 Then l.Width = p.UserWidth
                        _links.Add(l)
                    Next
                End If
                Return _links
            End Get
        End Property
        Friend Sub FillStrip(items As ToolStripItemCollection)
            For Each l In ItemLinks
                If l.BeginGroup AndAlso items.Count > 0 Then items.Add(New ToolStripSeparator)
                If TypeOf l.Item Is BarEditItem AndAlso l.Item.PaintStyle <> BarItemPaintStyle.Standard AndAlso l.Item.Caption <> "" Then
                    l.CaptionLabel = New ToolStripLabel(l.Item.Caption)
                    items.Add(l.CaptionLabel)
                End If
                items.Add(l.CreateStripItem())
            Next
        End Sub
    End Class

    Public Class Bar
        Inherits BarLinksHolder
        Friend Manager As BarManager
        Private Strip As ToolStrip
        Private _visible As Boolean = True
        Public Property BarName As String = ""
        Public Property Text As String = ""
        Public Property BarItemHorzIndent As Integer
        Public Property CanDockStyle As BarCanDockStyle = BarCanDockStyle.All
        Public Property DockCol As Integer
        Public Property DockRow As Integer
        ''' <summary>
        ''' Only the side is read, and Standalone or None ends up at the top. DockRow, DockCol,
        ''' FloatLocation, FloatSize and CanDockStyle are kept but unused, so a bar can't float or
        ''' be redocked as it can in DevExpress.
        ''' </summary>
        Public Property DockStyle As BarDockStyle = BarDockStyle.Top
        Public Property FloatLocation As Point
        Public Property FloatSize As Size
        Public Property StandaloneBarDockControl As StandaloneBarDockControl
        Public ReadOnly Property OptionsBar As New BarOptions
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Strip IsNot Nothing Then Strip.Visible = value
            End Set
        End Property
        Friend Function CreateStrip() As ToolStrip
            Strip = If(Manager IsNot Nothing AndAlso Manager.StatusBar Is Me, New StatusStrip, New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden})
            Strip.Text = Text
            FillStrip(Strip.Items)
            Strip.Visible = _visible
            Return Strip
        End Function
    End Class

    ' A command of a bar; each link shows it once, as a tool strip item.
    Public Class BarItem
        Inherits Component
        Friend Manager As BarManager
        Public ReadOnly Property Links As New BarItemLinkCollection
        Private _caption As String = "", _enabled As Boolean = True, _vis As BarItemVisibility
        Public Property Name As String = ""
        Public Property Id As Integer
        Public Property Tag As Object
        Public Property Hint As String = ""
        Public Property PaintStyle As BarItemPaintStyle
        Public Property Alignment As BarItemLinkAlignment
        Public Property SuperTip As SuperToolTip
        Public Property AllowHtmlText As DefaultBoolean = DefaultBoolean.Default
        Public Property Size As Size
        Public ReadOnly Property ImageOptions As New ImageOptions
        Public ReadOnly Property ItemAppearance As New StateAppearances
        Public Event ItemClick As ItemClickEventHandler
        Public Event ItemPress As ItemClickEventHandler
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Refresh()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : Refresh()
            End Set
        End Property
        Public Property Visibility As BarItemVisibility
            Get
                Return _vis
            End Get
            Set(value As BarItemVisibility)
                _vis = value : Refresh()
            End Set
        End Property
        Friend Overridable Function CreateLink() As BarItemLink
            Dim l As New BarItemLink(Me)
            Links.Add(l)
            Return l
        End Function
        Public Overridable Function CreateStripItem(link As BarItemLink) As ToolStripItem
            Return New ToolStripButton
        End Function
        Friend Function Image() As Image
            If ImageOptions.Image IsNot Nothing Then Return ImageOptions.Image
            Return If(Manager Is Nothing, Nothing, Manager.GetImage(ImageOptions.ImageIndex))
        End Function
        ' Puts the item's present state on every tool strip item that shows it.
        Public Overridable Sub Refresh()
            For Each l In Links
                l.UpdateStripItem()
            Next
        End Sub
        Friend Sub OnClick(link As BarItemLink)
            RaiseEvent ItemPress(Me, New ItemClickEventArgs(Me, link))
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me, link))
        End Sub
    End Class
    Public Class BarButtonItem
        Inherits BarItem
        Public Property DropDownControl As PopupMenu
        Private _down As Boolean
        ' A check button's state, shown as its tool strip buttons' check.
        Public Property Down As Boolean
            Get
                Return _down
            End Get
            Set(value As Boolean)
                _down = value : Refresh()
            End Set
        End Property
        Public Overrides Function CreateStripItem(link As BarItemLink) As ToolStripItem
            If DropDownControl Is Nothing Then Return New ToolStripButton
            Dim d As New ToolStripSplitButton
            AddHandler d.DropDownOpening, Sub()
                                              d.DropDownItems.Clear()
                                              DropDownControl.FillStrip(d.DropDownItems)
                                          End Sub
            Return d
        End Function
        Friend Overrides Function CreateLink() As BarItemLink
            Dim l As New BarButtonItemLink(Me)
            Links.Add(l)
            Return l
        End Function
    End Class
    Public Class BarStaticItem
        Inherits BarItem
        Public Shadows Property AutoSize As BarStaticItemSize = BarStaticItemSize.Content
        Public Overrides Function CreateStripItem(link As BarItemLink) As ToolStripItem
            Return New ToolStripStatusLabel With {.Spring = (AutoSize = BarStaticItemSize.Spring), .TextAlign = ContentAlignment.MiddleLeft}
        End Function
    End Class
    Public Class BarSubItem
        Inherits BarItem
        Public ReadOnly Property Holder As New SubLinks
        Public Class SubLinks
            Inherits BarLinksHolder
        End Class
        Public ReadOnly Property LinksPersistInfo As List(Of LinkPersistInfo)
            Get
                Return Holder.LinksPersistInfo
            End Get
        End Property
        Public ReadOnly Property ItemLinks As BarItemLinkCollection
            Get
                Return Holder.ItemLinks
            End Get
        End Property
        Public Overrides Function CreateStripItem(link As BarItemLink) As ToolStripItem
            Dim d As New ToolStripDropDownButton
            Holder.FillStrip(d.DropDownItems)
            Return d
        End Function
    End Class
    Public Class BarListItem
        Inherits BarItem
        Public ReadOnly Property Strings As New List(Of String)
        Public Property ItemIndex As Integer = -1
        Public Overrides Function CreateStripItem(link As BarItemLink) As ToolStripItem
            Dim d As New ToolStripDropDownButton
            For i = 0 To Strings.Count - 1
                Dim n = i
                d.DropDownItems.Add(Strings(i), Nothing, Sub() PickString(n, link))
            Next
            Return d
        End Function
        Private Sub PickString(n As Integer, link As BarItemLink)
            ItemIndex = n
            OnClick(link)
        End Sub
    End Class
    ' An item that holds an editor (text box, track bar, combo ...) made by its repository item.
    Public Class BarEditItem
        Inherits BarItem
        Private _value As Object
        Private Setting As Boolean
        Public Property Edit As RepositoryItem
        Public Property EditWidth As Integer = 100
        Public Event EditValueChanged As EventHandler
        Public Event ShownEditor As ItemClickEventHandler
        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Equals(_value, value) Then Return
                _value = value
                Setting = True
                For Each l In Links
                    PutValue(l.Editor)
                Next
                Setting = False
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Private Sub PutValue(c As Control)
            If c Is Nothing Then Return
            If TypeOf c Is TrackBar Then
                Dim t = CType(c, TrackBar), v As Integer
                If Integer.TryParse(Convert.ToString(_value), v) Then t.Value = Math.Max(t.Minimum, Math.Min(t.Maximum, v))
            ElseIf TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedItem = _value
            ElseIf TypeOf c Is Button AndAlso TypeOf _value Is Color Then
                c.BackColor = CType(_value, Color)
            ElseIf Not TypeOf c Is ProgressBar Then
                c.Text = Convert.ToString(_value)
            End If
        End Sub
        Public Overrides Function CreateStripItem(link As BarItemLink) As ToolStripItem
            Dim c = If(Edit, New RepositoryItemTextEdit).CreateEditor()
            c.Width = If(link.Width > 0, link.Width, EditWidth)
            link.Editor = c
            PutValue(c)
            Dim take = Sub()
                           If Setting Then Return
                           Dim v As Object = If(TypeOf c Is TrackBar, CType(c, TrackBar).Value, If(TypeOf c Is ComboBox, CType(c, ComboBox).SelectedItem, If(TypeOf c Is Button, CObj(c.BackColor), c.Text)))
                           If TypeOf c Is TextBox Then _value = v : RaiseEvent EditValueChanged(Me, EventArgs.Empty) Else EditValue = v
                       End Sub
            If TypeOf c Is TrackBar Then
                AddHandler CType(c, TrackBar).ValueChanged, Sub() take()
            ElseIf TypeOf c Is ComboBox Then
                AddHandler CType(c, ComboBox).SelectedIndexChanged, Sub() take()
            ElseIf TypeOf c Is Button Then
                AddHandler c.BackColorChanged, Sub() take()
            Else
                AddHandler c.TextChanged, Sub() take()
            End If
            AddHandler c.GotFocus, Sub() RaiseEvent ShownEditor(Me, New ItemClickEventArgs(Me, link))
            Return New StripHost(c)
        End Function
    End Class

    ' A context menu made of bar item links.
    Public Class PopupMenu
        Inherits BarLinksHolder
        Public Property Manager As BarManager
        Public Sub ShowPopup(screenPoint As Point)
            Dim m As New ContextMenuStrip
            FillStrip(m.Items)
            m.Show(screenPoint)
        End Sub
    End Class

    Public Class BarItemLink
        Public ReadOnly Property Item As BarItem
        Friend StripItem As ToolStripItem, CaptionLabel As ToolStripLabel
        Friend Editor As Control
        Friend Width As Integer
        Private _visible As Boolean = True
        Public Property BeginGroup As Boolean
        Friend Sub New(item As BarItem)
            Me.Item = item
        End Sub
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : UpdateStripItem()
            End Set
        End Property
        Private _caption As String
        ''' <summary>The item's caption unless this link was given its own.</summary>
        Public Overridable Property Caption As String
            Get
                Return If(_caption, Item.Caption)
            End Get
            Set(value As String)
                _caption = value : UpdateStripItem()
            End Set
        End Property
        Friend Function CreateStripItem() As ToolStripItem
            StripItem = Item.CreateStripItem(Me)
            If Not TypeOf StripItem Is ToolStripControlHost AndAlso Not TypeOf Item Is BarListItem Then AddHandler StripItem.Click, Sub() Item.OnClick(Me)
            If Item.Alignment = BarItemLinkAlignment.Right Then StripItem.Alignment = ToolStripItemAlignment.Right
            UpdateStripItem()
            Return StripItem
        End Function
        Public Sub Refresh()
            UpdateStripItem()
        End Sub
        Friend Sub UpdateStripItem()
            If StripItem Is Nothing Then Return
            Dim it = Item
            StripItem.Visible = _visible AndAlso it.Visibility <> BarItemVisibility.Never AndAlso it.Visibility <> BarItemVisibility.OnlyInCustomizing
            StripItem.Enabled = it.Enabled
            If TypeOf StripItem Is ToolStripButton AndAlso TypeOf it Is BarButtonItem Then CType(StripItem, ToolStripButton).Checked = CType(it, BarButtonItem).Down
            If CaptionLabel IsNot Nothing Then CaptionLabel.Visible = StripItem.Visible : CaptionLabel.Text = Caption : CaptionLabel.Alignment = StripItem.Alignment
            If Not TypeOf StripItem Is ToolStripControlHost Then
                ' Tag-like text is stripped from the caption whatever AllowHtmlText says, so it
                ' never formats the text as DevExpress draws it when HTML text is allowed.
                StripItem.Text = System.Text.RegularExpressions.Regex.Replace(Caption, "<[^>]*>", "")
                StripItem.Image = it.Image()
                StripItem.DisplayStyle = If(StripItem.Image Is Nothing OrElse it.PaintStyle = BarItemPaintStyle.CaptionGlyph OrElse TypeOf StripItem Is ToolStripStatusLabel, If(StripItem.Image Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.ImageAndText), If(it.PaintStyle = BarItemPaintStyle.Caption, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image))
            End If
            ' Only the Normal appearance is applied, so hovered, pressed and disabled appearances
            ' change nothing here, unlike DevExpress.
            Dim n = it.ItemAppearance.Normal
            If n.Options.UseBackColor Then StripItem.BackColor = n.BackColor
            If n.Options.UseForeColor Then StripItem.ForeColor = n.ForeColor
            If n.Options.UseFont Then StripItem.Font = n.Font
            StripItem.ToolTipText = If(it.SuperTip IsNot Nothing, it.SuperTip.ToString(), it.Hint)
        End Sub
    End Class
    Public Class BarButtonItemLink
        Inherits BarItemLink
        Friend Sub New(item As BarItem)
            MyBase.New(item)
        End Sub
    End Class

    Public Class BarDockControl
        Inherits Panel
        Public Property Manager As BarManager
    End Class
    Public Class StandaloneBarDockControl
        Inherits BarDockControl
    End Class
    ' A tool strip host whose finalizer leaves its control alone: a strip rebuilt drops its old hosts
    ' undisposed, and Mono's finalizer would dispose their controls on its own thread, where the
    ' strip's layout then measures fonts already freed.
    Friend Class StripHost
        Inherits ToolStripControlHost
        Friend Sub New(c As Control)
            MyBase.New(c)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
