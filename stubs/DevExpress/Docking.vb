' Stands in for DevExpress.XtraBars.Navigation, .Docking and .Docking2010 (accordion menu, dock panels, tabbed documents).
Imports System.Drawing
Imports DevExpress.Utils

Namespace DevExpress.XtraBars.Navigation
    Public Enum ScrollBarMode
        [Default] = 0 : Touch = 1 : Auto = 2 : Hidden = 3
    End Enum
    Public Enum ElementStyle
        Group = 0 : Item = 1
    End Enum
    Public Class AccordionElementCollection
        Inherits List(Of AccordionControlElement)
        Private ReadOnly Owner As AccordionControlElement, Root As AccordionControl
        Friend Sub New(root As AccordionControl, owner As AccordionControlElement)
            Me.Root = root : Me.Owner = owner
        End Sub
        Private ReadOnly Property Control As AccordionControl
            Get
                Return If(Owner Is Nothing, Root, Owner.Control)
            End Get
        End Property
        Public Shadows Sub Add(e As AccordionControlElement)
            e.OwnerElement = Owner : e.Control = Control
            MyBase.Add(e) : Control?.Relayout()
        End Sub
        Public Shadows Sub AddRange(items As IEnumerable(Of AccordionControlElement))
            For Each e In items
                Add(e)
            Next
        End Sub
    End Class

    ' A scrolling menu of groups and items: a group header opens and closes its items, an item raises Click.
    Public Class AccordionControl
        Inherits Panel
        Private Updating As Integer
        Public ReadOnly Property Elements As AccordionElementCollection
        ''' <summary>
        ''' ScrollBarMode is only stored; the stub always scrolls with the panel's standard
        ''' AutoScroll bars, whatever mode is set.
        ''' </summary>
        Public Property ScrollBarMode As ScrollBarMode
        Public Sub New()
            Elements = New AccordionElementCollection(Me, Nothing)
            AutoScroll = True
        End Sub
        Public Sub BeginUpdate()
            Updating += 1
        End Sub
        Public Sub EndUpdate()
            Updating = Math.Max(0, Updating - 1) : Relayout()
        End Sub
        Friend Sub Relayout()
            If Updating > 0 Then Return
            SuspendLayout()
            Controls.Clear()
            Dim y = 0
            For Each g In Elements
                y = Place(g, 0, y)
            Next
            ResumeLayout()
        End Sub
        Private Function Place(e As AccordionControlElement, level As Integer, y As Integer) As Integer
            If Not e.Visible Then Return y
            ' AndAlso binds tighter than OrElse, so a row is a group when it has children or is a
            ' top-level element styled Group; a nested element styled Group with no children is
            ' drawn and clicked as an item here, whereas the library treats any Group element as a
            ' group.
            Dim isGroup = e.Elements.Count > 0 OrElse e.Style = ElementStyle.Group AndAlso e.OwnerElement Is Nothing
            ' Each row is a plain Label rebuilt on every Relayout, and only
            ' Appearance.Normal.BackColor is applied; the hovered and pressed looks the library
            ' draws are not shown here.
            Dim b As New Label With {.Text = e.Text, .Image = e.Image, .ImageAlign = ContentAlignment.MiddleLeft, .TextAlign = ContentAlignment.MiddleLeft,
                .Location = New Point(0, y - VerticalScroll.Value), .Size = New Size(ClientSize.Width, 26), .Padding = New Padding(6 + 14 * level + If(e.Image Is Nothing, 0, 20), 0, 0, 0),
                .Font = If(isGroup, New Font(Font, FontStyle.Bold), Font), .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top}
            If Not e.Appearance.Normal.BackColor.IsEmpty Then b.BackColor = e.Appearance.Normal.BackColor
            AddHandler b.Click, Sub()
                                    If isGroup Then e.Expanded = Not e.Expanded
                                    e.OnClick()
                                    Relayout() ' draws the colours the click gave the section opened
                                End Sub
            Controls.Add(b)
            y += b.Height
            If e.Expanded Then
                For Each c In e.Elements
                    y = Place(c, level + 1, y)
                Next
            End If
            Return y
        End Function
        Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
            MyBase.OnClientSizeChanged(e) : Relayout()
        End Sub
    End Class
    Public Class AccordionControlElement
        Inherits Component
        Private _elements As AccordionElementCollection
        Private _visible As Boolean = True, _expanded As Boolean, _text As String = "", _image As Image
        Private _control As AccordionControl
        Friend Property Control As AccordionControl
            Get
                Return _control
            End Get
            Set(v As AccordionControl)
                _control = v
                For Each c In Elements
                    c.Control = v
                Next
            End Set
        End Property
        Public Property OwnerElement As AccordionControlElement
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Style As ElementStyle
        ''' <summary>
        ''' SuperTip is only stored; the stub's layout shows no tooltip for it, unlike the library,
        ''' which shows it when the pointer rests on the element.
        ''' </summary>
        Public Property SuperTip As SuperToolTip
        Public ReadOnly Property Appearance As New StateAppearances
        Public Event Click As EventHandler
        Public ReadOnly Property Elements As AccordionElementCollection
            Get
                If _elements Is Nothing Then _elements = New AccordionElementCollection(Nothing, Me)
                Return _elements
            End Get
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(v As Boolean)
                _visible = v : Control?.Relayout()
            End Set
        End Property
        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(v As Boolean)
                _expanded = v : Control?.Relayout()
            End Set
        End Property
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(v As String)
                _text = v : Control?.Relayout()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(v As Image)
                _image = v : Control?.Relayout()
            End Set
        End Property
        Friend Sub OnClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class
    Public Class NavigationPage
        Inherits Panel
        Public Property Caption As String = ""
    End Class
End Namespace

Namespace DevExpress.XtraBars.Docking
    Public Enum DockVisibility
        Visible = 0 : Hidden = 1 : AutoHide = 2
    End Enum
    Public Enum DockingStyle
        Float = 0 : Top = 1 : Bottom = 2 : Left = 3 : Right = 4 : Fill = 5
    End Enum
    Public Class DockPanelOptions
        Public Property ShowCloseButton As Boolean = True
        Public Property AllowDockAsTabbedDocument As Boolean = True
        Public Property AllowDockTop As Boolean = True
        Public Property AllowDockBottom As Boolean = True
        Public Property AllowDockFill As Boolean = True
        Public Property AllowDockLeft As Boolean = True
        Public Property AllowDockRight As Boolean = True
        Public Property AllowFloating As Boolean = True
    End Class
    Public Class DockPanelCancelEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property Panel As DockPanel
        Public Sub New(panel As DockPanel)
            Me.Panel = panel
        End Sub
    End Class
    Public Delegate Sub DockPanelCancelEventHandler(sender As Object, e As DockPanelCancelEventArgs)
    Public Class EndSizingEventArgs
        Inherits EventArgs
        Public ReadOnly Property Panel As DockPanel
        Public Sub New(panel As DockPanel)
            Me.Panel = panel
        End Sub
    End Class
    Public Delegate Sub EndSizingEventHandler(sender As Object, e As EndSizingEventArgs)

    Public Class DockManager
        Inherits Component
        Public Property Form As Control
        Public Property Controller As BarAndDockingController
        ' The panel that has the focus; making a panel active shows it and brings it to the front.
        Private _active As DockPanel
        Public Property ActivePanel As DockPanel
            Get
                Return _active
            End Get
            Set(v As DockPanel)
                _active = v
                If v IsNot Nothing Then v.Visibility = DockVisibility.Visible : v.BringToFront()
            End Set
        End Property
        Public Event EndSizing As EndSizingEventHandler
        Public Event StartDocking As DockPanelCancelEventHandler
        Friend Sub OnEndSizing(p As DockPanel)
            RaiseEvent EndSizing(Me, New EndSizingEventArgs(p))
        End Sub
        Friend Function OnStartDocking(p As DockPanel) As Boolean
            Dim a As New DockPanelCancelEventArgs(p)
            RaiseEvent StartDocking(Me, a)
            Return Not a.Cancel
        End Function
    End Class

    ' A panel docked to a side of its form, or floating in a tool window of its own.
    Public Class DockPanel
        Inherits Panel
        Private _dock As DockingStyle = DockingStyle.Left
        Private HomeParent As Control
        Public Property DockManager As DockManager
        Public ReadOnly Property Options As New DockPanelOptions
        Public Property FloatForm As Form
        Public Property FloatLocation As Point
        Public Property FloatSize As Size = New Size(200, 400)
        Public Property ID As Guid
        Public Property OriginalSize As Size
        Public Event ClosingPanel As DockPanelCancelEventHandler
        Public Shadows Property Dock As DockingStyle
            Get
                Return _dock
            End Get
            Set(v As DockingStyle)
                If v <> DockingStyle.Float AndAlso FloatForm IsNot Nothing Then
                    Dim f = FloatForm : FloatForm = Nothing
                    If HomeParent IsNot Nothing Then Parent = HomeParent
                    f.Close()
                End If
                _dock = v
                If v = DockingStyle.Float Then
                    HomeParent = Parent
                    FloatForm = New Form With {.Text = Text, .FormBorderStyle = FormBorderStyle.SizableToolWindow, .ClientSize = FloatSize, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .Location = FloatLocation}
                    AddHandler FloatForm.FormClosing, AddressOf FloatClosing
                    AddHandler FloatForm.ResizeEnd, Sub() DockManager?.OnEndSizing(Me)
                    Parent = FloatForm
                    MyBase.Dock = DockStyle.Fill
                    If Visible Then FloatForm.Show(HomeParent?.FindForm())
                Else
                    MyBase.Dock = CType([Enum].Parse(GetType(DockStyle), v.ToString()), DockStyle)
                End If
                OnDockChanged(EventArgs.Empty)
            End Set
        End Property
        Private Sub FloatClosing(sender As Object, e As FormClosingEventArgs)
            If FloatForm Is Nothing Then Return
            Dim a As New DockPanelCancelEventArgs(Me)
            RaiseEvent ClosingPanel(Me, a)
            e.Cancel = True
            If Not a.Cancel Then Visibility = DockVisibility.Hidden
        End Sub
        ''' <summary>
        ''' The getter reports only Visible or Hidden, and setting AutoHide simply shows the panel;
        ''' the library collapses an AutoHide panel to a tab at the form's edge and reports
        ''' AutoHide.
        ''' </summary>
        Public Property Visibility As DockVisibility
            Get
                Return If(Visible, DockVisibility.Visible, DockVisibility.Hidden)
            End Get
            Set(v As DockVisibility)
                Visible = (v <> DockVisibility.Hidden)
                If FloatForm IsNot Nothing Then FloatForm.Visible = Visible
            End Set
        End Property
        Protected Overrides Sub OnDockChanged(e As EventArgs)
            MyBase.OnDockChanged(e)
        End Sub
        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            If FloatForm Is Nothing AndAlso Parent IsNot Nothing Then DockManager?.OnEndSizing(Me)
        End Sub
    End Class
    Public Class ControlContainer
        Inherits Panel
    End Class
End Namespace

Namespace DevExpress.XtraBars.Docking2010
    Public Enum ButtonStyle
        PushButton = 0 : CheckButton = 1
    End Enum
    Public Class BaseButtonEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As DevExpress.XtraEditors.ButtonPanel.IBaseButton
        Public Sub New(button As DevExpress.XtraEditors.ButtonPanel.IBaseButton)
            Me.Button = button
        End Sub
    End Class
    Public Delegate Sub BaseButtonEventHandler(sender As Object, e As BaseButtonEventArgs)
    ''' <summary>
    ''' Only stores its settings; nothing here turns the MdiParent's child forms into tabbed
    ''' documents as the library does, so Documents, DocumentGroups and Items hold just what the
    ''' calling code adds.
    ''' </summary>
    Public Class DocumentManager
        Inherits Component
        Public Property MdiParent As Form
        Public Property View As Views.BaseView
        Public ReadOnly Property ViewCollection As New List(Of Views.BaseView)
    End Class
End Namespace

Namespace DevExpress.XtraBars.Docking2010.Views
    Public Class BaseView
        Inherits Component
        Public ReadOnly Property Documents As New List(Of BaseDocument)
        Public ReadOnly Property Controller As New ViewController(Me)
    End Class
    Public Class ViewController
        Private ReadOnly View As BaseView
        Friend Sub New(view As BaseView)
            Me.View = view
        End Sub
        ' Closes the document's form and drops it from the view.
        Public Function Close(doc As BaseDocument) As Boolean
            If doc Is Nothing Then Return False
            ' Removes the document at once without raising closing events, whereas the library
            ' raises them on the view and lets a handler cancel the close.
            View.Documents.Remove(doc)
            Dim f = TryCast(doc.Control, Form)
            If f IsNot Nothing Then f.Close() Else doc.Control?.Hide()
            Return True
        End Function
    End Class
    Public Class BaseDocument
        Inherits Component
        Public Property Control As Control
        Public Property Caption As String = ""
        Public Property ControlName As String = ""
        Public Property Image As Image
        Public ReadOnly Property Properties As New DocumentProperties
    End Class
    Public Class DocumentProperties
        Public Property AllowActivate As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
    End Class
End Namespace

Namespace DevExpress.XtraBars.Docking2010.Views.Tabbed
    Public Class TabbedView
        Inherits BaseView
        Public ReadOnly Property DocumentGroups As New List(Of DocumentGroup)
    End Class
    Public Class DocumentGroup
        Public ReadOnly Property Items As New List(Of Document)
    End Class
    Public Class Document
        Inherits BaseDocument
    End Class
End Namespace
