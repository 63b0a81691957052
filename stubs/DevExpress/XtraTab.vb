' Stands in for DevExpress.XtraTab, DevExpress.XtraLayout and DevExpress.XtraNavBar (tab pages, layout items, nav bar groups).
Imports System.Drawing
Imports DevExpress.Utils

Namespace DevExpress.XtraTab
    ''' <summary>
    ''' Imitates the DevExpress tab control, layout control and nav bar on top of the WinForms
    ''' TabControl and Panel. A hidden tab page leaves the base strip and waits in the control's
    ''' Hidden list together with the index it held. TabPages rebuilds the full order on every call
    ''' by putting hidden pages back at those indexes. The layout and nav bar stubs set their child
    ''' controls' bounds in OnLayout. The Root, Visibility and Expanded setters and the group
    ''' AddRange call PerformLayout so those bounds follow the change.
    ''' </summary>
    Public Enum TabHeaderLocation
        Top = 0 : Left = 1 : Right = 2 : Bottom = 3
    End Enum
    Public Class TabPageChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property PrevPage As XtraTabPage
        Public ReadOnly Property Page As XtraTabPage
        Public Sub New(prev As XtraTabPage, page As XtraTabPage)
            PrevPage = prev : Me.Page = page
        End Sub
    End Class
    Public Delegate Sub TabPageChangedEventHandler(sender As Object, e As TabPageChangedEventArgs)
    Public Class XtraTabControl
        Inherits TabControl
        Implements System.ComponentModel.ISupportInitialize
        ' The designer's initialisation brackets; nothing waits for them here.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Private Prev As XtraTabPage
        Public Event SelectedPageChanged As TabPageChangedEventHandler
        Public Property HeaderLocation As TabHeaderLocation
            Get
                Return CType(Array.IndexOf({TabAlignment.Top, TabAlignment.Left, TabAlignment.Right, TabAlignment.Bottom}, Alignment), TabHeaderLocation)
            End Get
            Set(v As TabHeaderLocation)
                Alignment = {TabAlignment.Top, TabAlignment.Left, TabAlignment.Right, TabAlignment.Bottom}(v)
            End Set
        End Property
        Public Property SelectedTabPage As XtraTabPage
            Get
                If MyBase.SelectedIndex >= BasePages().Count Then Return Nothing ' a page was taken out of the strip
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(v As XtraTabPage)
                SelectedTab = v
            End Set
        End Property
        ' The index among all the pages, hidden ones included
        Public Property SelectedTabPageIndex As Integer
            Get
                Return TabPages.IndexOf(SelectedTabPage)
            End Get
            Set(v As Integer)
                SelectedTabPage = TabPages(v)
            End Set
        End Property
        ' SelectedIndex counts the hidden pages too, as SelectedTabPageIndex and TabPages do; a hidden
        ' page is not selected.
        Public Shadows Property SelectedIndex As Integer
            Get
                Return SelectedTabPageIndex
            End Get
            Set(v As Integer)
                If v < 0 OrElse v >= TabPages.Count Then
                    MyBase.SelectedIndex = v
                ElseIf TabPages(v).PageVisible Then
                    SelectedTabPage = TabPages(v)
                End If
            End Set
        End Property
        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent SelectedPageChanged(Me, New TabPageChangedEventArgs(Prev, SelectedTabPage))
            Prev = SelectedTabPage
        End Sub
        ' Pages whose PageVisible is False: out of the tab strip, still counted in TabPages.
        Friend ReadOnly Hidden As New List(Of XtraTabPage)
        Public Shadows ReadOnly Property TabPages As XtraTabPageCollection
            Get
                Return New XtraTabPageCollection(Me)
            End Get
        End Property
        Friend Function BasePages() As TabPageCollection
            Return MyBase.TabPages
        End Function
    End Class
    ' The pages in their order, hidden ones included, so an index names the same page whatever is shown.
    Public Class XtraTabPageCollection
        Implements IEnumerable
        Private ReadOnly Owner As XtraTabControl
        Friend Sub New(o As XtraTabControl)
            Owner = o
        End Sub
        Friend Function All() As List(Of TabPage)
            Dim l As New List(Of TabPage)(Owner.BasePages().Cast(Of TabPage))
            For Each p In Owner.Hidden.OrderBy(Function(h) h.HomeIndex)
                l.Insert(Math.Min(p.HomeIndex, l.Count), p)
            Next
            Return l
        End Function
        Default Public ReadOnly Property Item(i As Integer) As XtraTabPage
            Get
                Return DirectCast(All()(i), XtraTabPage)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Owner.BasePages().Count + Owner.Hidden.Count
            End Get
        End Property
        Public Sub Add(p As TabPage)
            Owner.BasePages().Add(p)
        End Sub
        Public Sub AddRange(ParamArray pages() As TabPage)
            Owner.BasePages().AddRange(pages)
        End Sub
        Public Sub Remove(p As TabPage)
            Owner.Hidden.Remove(TryCast(p, XtraTabPage)) : Owner.BasePages().Remove(p)
        End Sub
        Public Sub Clear()
            Owner.Hidden.Clear() : Owner.BasePages().Clear()
        End Sub
        Public Function Contains(p As TabPage) As Boolean
            Return All().Contains(p)
        End Function
        Public Function IndexOf(p As TabPage) As Integer
            Return All().IndexOf(p)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return All().GetEnumerator()
        End Function
    End Class
    ' A tab page that can be taken out of its tab control and put back in its place.
    Public Class XtraTabPage
        Inherits TabPage
        Private Home As XtraTabControl
        Friend HomeIndex As Integer
        ''' <summary>
        ''' The image is only stored: this stub never draws it in the page header, unlike
        ''' DevExpress, which shows it beside the page caption.
        ''' </summary>
        Public Property Image As Image
        Public Property PageEnabled As Boolean
            Get
                Return Enabled
            End Get
            Set(v As Boolean)
                Enabled = v
            End Set
        End Property
        Public Property PageVisible As Boolean
            Get
                Return Home Is Nothing
            End Get
            Set(v As Boolean)
                Dim tc = TryCast(Parent, XtraTabControl)
                If Not v AndAlso tc IsNot Nothing Then
                    ' Taken out of the strip; it keeps its place among the control's pages.
                    HomeIndex = tc.TabPages.IndexOf(Me) : tc.BasePages().Remove(Me) : tc.Hidden.Add(Me) : Home = tc
                ElseIf v AndAlso Home IsNot Nothing Then
                    Home.Hidden.Remove(Me)
                    Dim shown = Home.TabPages.All().Take(HomeIndex).Count(Function(p) p.Parent Is Home)
                    ' The page in front stays in front (Mono kept its index, showing the page put back
                    ' in the strip as chosen over the page still drawn).
                    Dim front = Home.SelectedTab
                    Home.BasePages().Insert(shown, Me)
                    If front IsNot Nothing Then Home.SelectedTab = front
                    Home = Nothing
                End If
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraLayout
    Public Enum SizeConstraintsType
        [Default] = 0 : SupportHorzAlignment = 1 : Custom = 2
    End Enum
    Public Class CustomizationFormOptions
        Public Property DesignTimeCustomizationFormPositionAndSize As Rectangle
    End Class
    ' Places each item's control at the place the designer gave the item, scaled to the control's width.
    Public Class LayoutControl
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize
        ' The designer's initialisation brackets; nothing waits for them here.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Private _root As LayoutControlGroup
        Public ReadOnly Property OptionsCustomizationForm As New CustomizationFormOptions
        Public Property Root As LayoutControlGroup
            Get
                Return _root
            End Get
            Set(v As LayoutControlGroup)
                _root = v
                If v IsNot Nothing Then v.Owner = Me
                PerformLayout()
            End Set
        End Property
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If _root Is Nothing OrElse _root.Size.Width = 0 Then Return
            Dim sx = ClientSize.Width / CDbl(_root.Size.Width), sy = ClientSize.Height / CDbl(Math.Max(1, _root.Size.Height))
            ' Only LayoutControlItems held directly by the root group get bounds in this stub;
            ' nested groups and their items are not placed, unlike DevExpress, which lays out
            ' every level.
            For Each it In _root.Items.OfType(Of LayoutControlItem)()
                If it.Control Is Nothing Then Continue For
                ' Only Never hides the control here. OnlyInCustomization is treated like Always,
                ' whereas DevExpress hides such items outside customization mode.
                it.Control.Visible = it.Visibility <> Utils.LayoutVisibility.Never
                Dim r As New Rectangle(CInt(it.Location.X * sx) + 10, CInt(it.Location.Y * sy) + 10, CInt(it.Size.Width * sx) - 4, CInt(it.Size.Height * sy) - 4)
                If it.SizeConstraintsType = SizeConstraintsType.Custom AndAlso it.MaxSize.Width > 0 Then r.Width = Math.Min(r.Width, it.MaxSize.Width)
                If it.TextVisible AndAlso it.TextSize.Width > 0 Then r.X += it.TextSize.Width : r.Width -= it.TextSize.Width
                it.Control.Bounds = r
            Next
        End Sub
    End Class
    Public Class BaseLayoutItem
        Inherits Component
        Implements System.ComponentModel.ISupportInitialize
        ' The designer's initialisation brackets; nothing waits for them here.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Friend Owner As LayoutControl
        Private _vis As Utils.LayoutVisibility
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Location As Point
        Public Property Size As Size
        Public Property TextSize As Size
        Public Property TextVisible As Boolean = True
        Public Property AllowHotTrack As Boolean = True
        Public Property Visibility As Utils.LayoutVisibility
            Get
                Return _vis
            End Get
            Set(v As Utils.LayoutVisibility)
                _vis = v : Owner?.PerformLayout()
            End Set
        End Property
    End Class
    Public Class LayoutControlItem
        Inherits BaseLayoutItem
        Public Property Control As Control
        Public Property ContentVertAlignment As VertAlignment
        Public Property MaxSize As Size
        Public Property MinSize As Size
        Public Property SizeConstraintsType As SizeConstraintsType
    End Class
    Public Class EmptySpaceItem
        Inherits BaseLayoutItem
    End Class
    Public Class LayoutControlGroup
        Inherits BaseLayoutItem
        Public Property EnableIndentsWithoutBorders As DefaultBoolean
        Public Property GroupBordersVisible As Boolean = True
        Public ReadOnly Property Items As New LayoutItems(Me)
        Public Class LayoutItems
            Inherits List(Of BaseLayoutItem)
            Private ReadOnly Group As LayoutControlGroup
            Friend Sub New(g As LayoutControlGroup)
                Group = g
            End Sub
            ''' <summary>
            ''' Items added here get no Owner unless Root is set again afterwards, so their later
            ''' Visibility changes do not relayout the control in this stub, unlike DevExpress.
            ''' </summary>
            Public Shadows Sub AddRange(items As IEnumerable(Of BaseLayoutItem))
                MyBase.AddRange(items)
            End Sub
        End Class
        Friend Shadows WriteOnly Property Owner As LayoutControl
            Set(v As LayoutControl)
                MyBase.Owner = v
                For Each i In Items
                    i.Owner = v
                Next
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraLayout.Utils
    Public Enum LayoutVisibility
        Always = 0 : Never = 1 : OnlyInCustomization = 2 : OnlyInRuntime = 3
    End Enum
End Namespace

Namespace DevExpress.XtraNavBar
    Public Enum NavBarGroupStyle
        [Default] = 0 : SmallIconsText = 1 : LargeIconsText = 2 : SmallIconsList = 3 : LargeIconsList = 4 : ControlContainer = 5
    End Enum
    Public Enum NavBarHitTest
        None = 0 : GroupCaption = 1 : GroupClient = 2
    End Enum
    Public Class NavBarAppearances
        Public ReadOnly Property Background As New AppearanceObject
        Public ReadOnly Property Item As New AppearanceObject
        Public ReadOnly Property GroupHeader As New AppearanceObject
    End Class
    Public Class NavPaneOptions
        Public Property ExpandedWidth As Integer
    End Class
    ' Group captions one under another; an expanded group shows its control container under its caption.
    Public Class NavBarControl
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize
        ' The designer's initialisation brackets; nothing waits for them here.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Friend Const CaptionHeight As Integer = 22
        Public Property ActiveGroup As NavBarGroup
        Public ReadOnly Property Appearance As New NavBarAppearances
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public ReadOnly Property OptionsNavPane As New NavPaneOptions
        Public ReadOnly Property Groups As New NavBarGroups(Me)
        Public Class NavBarGroups
            Inherits List(Of NavBarGroup)
            Private ReadOnly Nav As NavBarControl
            Friend Sub New(nav As NavBarControl)
                Me.Nav = nav
            End Sub
            Public Shadows Sub AddRange(items As IEnumerable(Of NavBarGroup))
                For Each g In items
                    ' The inherited List Add neither sets Nav nor lays out again; in this stub
                    ' only AddRange ties a group to its nav bar, while a DevExpress group
                    ' collection attaches a group however it is added.
                    g.Nav = Nav : Add(g)
                Next
                Nav.PerformLayout() : Nav.Invalidate()
            End Sub
        End Class
        Public Sub New()
            DoubleBuffered = True
        End Sub
        Private Function CaptionRects() As List(Of Tuple(Of NavBarGroup, Rectangle))
            Dim l As New List(Of Tuple(Of NavBarGroup, Rectangle)), y = 0
            For Each g In Groups
                l.Add(Tuple.Create(g, New Rectangle(0, y, ClientSize.Width, CaptionHeight)))
                y += CaptionHeight + If(g.Expanded, g.GroupClientHeight, 0)
            Next
            Return l
        End Function
        Public Function CalcHitInfo(pt As Point) As NavBarHitInfo
            Dim h As New NavBarHitInfo
            For Each t In CaptionRects()
                If t.Item2.Contains(pt) Then h.Group = t.Item1 : h.HitTest = NavBarHitTest.GroupCaption
                If t.Item1.Expanded AndAlso pt.Y >= t.Item2.Bottom AndAlso pt.Y < t.Item2.Bottom + t.Item1.GroupClientHeight Then h.Group = t.Item1 : h.HitTest = NavBarHitTest.GroupClient
            Next
            Return h
        End Function
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            For Each t In CaptionRects()
                Dim c = t.Item1.ControlContainer
                If c Is Nothing Then Continue For
                c.Visible = t.Item1.Expanded
                c.Bounds = New Rectangle(0, t.Item2.Bottom, ClientSize.Width, t.Item1.GroupClientHeight)
            Next
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each t In CaptionRects()
                Dim r = t.Item2, g = t.Item1
                e.Graphics.FillRectangle(SystemBrushes.ControlLight, r)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                Dim f = If(g.Appearance.Options.UseFont, g.Appearance.Font, Font)
                TextRenderer.DrawText(e.Graphics, If(g.Expanded, "▲ ", "▼ ") & g.Caption, f, r, If(g.Appearance.Options.UseForeColor, g.Appearance.ForeColor, ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            Next
        End Sub
    End Class
    Public Class NavBarGroup
        Inherits Component
        Friend Nav As NavBarControl
        Private _expanded As Boolean
        Public Property Name As String = ""
        Public Property Caption As String = ""
        Public Property ControlContainer As NavBarGroupControlContainer
        Public Property GroupClientHeight As Integer = 60
        ''' <summary>
        ''' Stored but never read: a group in this stub shows only its caption and, when expanded,
        ''' its control container, never the item links that DevExpress draws for the other styles.
        ''' </summary>
        Public Property GroupStyle As NavBarGroupStyle
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property AppearanceBackground As New AppearanceObject
        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(v As Boolean)
                _expanded = v
                If Nav IsNot Nothing Then Nav.PerformLayout() : Nav.Invalidate()
            End Set
        End Property
    End Class
    Public Class NavBarHitInfo
        Public Property HitTest As NavBarHitTest
        Public Property Group As NavBarGroup
    End Class
    Public Class NavBarGroupControlContainer
        Inherits Panel
        Public ReadOnly Property Appearance As New AppearanceObject
    End Class
End Namespace
