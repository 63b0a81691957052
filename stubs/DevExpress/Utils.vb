' Stands in for DevExpress.Utils (appearance settings, tooltips, flyout panels, image collections, shared enums).
Imports System.Drawing

Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True] = 0 : [False] = 1 : [Default] = 2
    End Enum
    Public Enum HorzAlignment
        [Default] = 0 : Near = 1 : Center = 2 : Far = 3
    End Enum
    Public Enum VertAlignment
        [Default] = 0 : Top = 1 : Center = 2 : Bottom = 3
    End Enum
    Public Enum Trimming
        [Default] = 0 : None = 1 : Character = 2 : Word = 3 : EllipsisCharacter = 4 : EllipsisWord = 5 : EllipsisPath = 6
    End Enum
    Public Enum WordWrap
        [Default] = 0 : NoWrap = 1 : Wrap = 2
    End Enum
    Public Enum GroupElementLocation
        [Default] = 0 : BeforeText = 1 : AfterText = 2
    End Enum

    ' Designer settings of look; kept so the code can read back what it set.
    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseTextOptions As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseImage As Boolean
    End Class
    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
        Public Property VAlignment As VertAlignment
        Public Property Trimming As Trimming
        Public Property WordWrap As WordWrap
    End Class
    Public Class AppearanceObject
        Public Property Font As Font = Control.DefaultFont
        Public Property ForeColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public Property BackColor2 As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property Image As Image
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
    End Class
    Public Class StateAppearances
        Public ReadOnly Property Normal As New AppearanceObject
        Public ReadOnly Property Hovered As New AppearanceObject
        Public ReadOnly Property Pressed As New AppearanceObject
        Public ReadOnly Property Disabled As New AppearanceObject
    End Class
    Public Class ImageOptions
        Public Property Image As Image
        Public Property ImageIndex As Integer = -1
        Public Property Images As Object
        Public Property SvgImage As Object
        Public Property Location As Object
    End Class

    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of BaseToolTipItem)
        Public Property AllowHtmlText As DefaultBoolean = DefaultBoolean.Default
        Public Property DistanceBetweenItems As Integer
        ' The tip as plain text: its items one to a line.
        Public Overrides Function ToString() As String
            ' OfType(Of ToolTipItem) also takes ToolTipTitleItem entries, so a title becomes one
            ' more plain line, and images and HTML are dropped; the library draws the title in its
            ' own style with the item images.
            Return String.Join(Environment.NewLine, Items.OfType(Of ToolTipItem)().Select(Function(i) i.Text))
        End Function
    End Class
    Public Class BaseToolTipItem
    End Class
    Public Class ToolTipItem
        Inherits BaseToolTipItem
        Public Property Text As String = ""
        Public Property Image As Image
    End Class
    Public Class ToolTipTitleItem
        Inherits ToolTipItem
    End Class

    Public Class ToolTipControllerShowEventArgs
        Inherits EventArgs
        Public Property ToolTip As String = ""
        Public Property Title As String = ""
        Public Property AllowHtmlText As DefaultBoolean
        Public Property ShowBeak As Boolean
        Public Property AutoHide As Boolean = True
        Public ReadOnly Property ImageOptions As New ImageOptions
    End Class

    ' Shows hints through a Windows Forms ToolTip.
    Public Class ToolTipController
        Inherits Component
        Private ReadOnly Tip As New ToolTip
        Public Sub New()
        End Sub
        ''' <summary>As a designer makes it: added to the form's components, so it is disposed with them.</summary>
        Public Sub New(container As System.ComponentModel.IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Private Shown As Control
        ''' <summary>
        ''' Appearance and AppearanceTitle are only stored; the standard ToolTip draws in the system
        ''' look, unlike the library, which applies them.
        ''' </summary>
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property AppearanceTitle As New AppearanceObject
        Public Property AutoPopDelay As Integer
            Get
                Return Tip.AutoPopDelay
            End Get
            Set(value As Integer)
                Tip.AutoPopDelay = value
            End Set
        End Property
        Public Sub SetSuperTip(ctl As Control, tip As SuperToolTip)
            Me.Tip.SetToolTip(ctl, If(tip Is Nothing, Nothing, tip.ToString()))
        End Sub
        Public Sub ShowHint(args As ToolTipControllerShowEventArgs, position As Point)
            Dim owner = Form.ActiveForm
            ' The hint is placed relative to the active form and nothing shows when none is
            ' active; ImageOptions, ShowBeak and AllowHtmlText are ignored, unlike the library. An
            ' AutoHide hint lasts at least 5000 ms, any other Integer.MaxValue ms.
            If owner Is Nothing Then Return
            HideHint()
            Tip.ToolTipTitle = args.Title
            Shown = owner
            Tip.Show(args.ToolTip, owner, owner.PointToClient(position), If(args.AutoHide, Math.Max(Tip.AutoPopDelay, 5000), Integer.MaxValue))
        End Sub
        Public Sub HideHint()
            If Shown IsNot Nothing Then Tip.Hide(Shown) : Shown = Nothing
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class FlyoutPanelOptions
        Public Property AnchorType As DevExpress.Utils.Win.PopupToolWindowAnchor
        ''' <summary>
        ''' CloseOnOutsideClick is only stored; the stub never hides the panel on an outside click,
        ''' unlike the library.
        ''' </summary>
        Public Property CloseOnOutsideClick As Boolean
        Public Property HorzIndent As Integer
        Public Property VertIndent As Integer
    End Class
    Public Class FlyoutPanelEventArgs
        Inherits EventArgs
    End Class

    ' A panel that pops up beside its owner control.
    Public Class FlyoutPanel
        Inherits Panel
        Public Property OwnerControl As Control
        Public ReadOnly Property Options As New FlyoutPanelOptions
        Public Event Showing As EventHandler(Of FlyoutPanelEventArgs)
        Public Event Shown As EventHandler(Of FlyoutPanelEventArgs)
        Public Event Hiding As EventHandler(Of FlyoutPanelEventArgs)
        Public Event Hidden As EventHandler(Of FlyoutPanelEventArgs)
        Public ReadOnly Property IsPopupOpen As Boolean
            Get
                Return Visible
            End Get
        End Property
        Public Sub ShowPopup()
            RaiseEvent Showing(Me, New FlyoutPanelEventArgs)
            Dim o = If(OwnerControl, Parent)
            If o IsNot Nothing AndAlso Parent IsNot Nothing AndAlso o IsNot Parent Then
                Dim r = Parent.RectangleToClient(o.RectangleToScreen(o.ClientRectangle))
                Dim x = r.Left + Options.HorzIndent, y = r.Top + Options.VertIndent
                Select Case Options.AnchorType
                    Case Win.PopupToolWindowAnchor.Left : x = r.Left - Width
                    Case Win.PopupToolWindowAnchor.Right : x = r.Right
                    Case Win.PopupToolWindowAnchor.Bottom : y = r.Bottom
                    Case Win.PopupToolWindowAnchor.Top : y = r.Top - Height
                    Case Win.PopupToolWindowAnchor.Center : x = r.Left + (r.Width - Width) \ 2 : y = r.Top + (r.Height - Height) \ 2
                End Select
                Location = New Point(x, y)
            End If
            Visible = True
            BringToFront()
            RaiseEvent Shown(Me, New FlyoutPanelEventArgs)
        End Sub
        Public Sub HidePopup()
            RaiseEvent Hiding(Me, New FlyoutPanelEventArgs)
            Visible = False
            RaiseEvent Hidden(Me, New FlyoutPanelEventArgs)
        End Sub
        ''' <summary>
        ''' immediate is ignored and no beak form with its callout arrow is shown, as the library
        ''' shows; this only calls ShowPopup.
        ''' </summary>
        Public Sub ShowBeakForm(Optional immediate As Boolean = False)
            ShowPopup()
        End Sub
        Public Sub HideBeakForm(Optional immediate As Boolean = False)
            HidePopup()
        End Sub
    End Class
    Public Class FlyoutPanelControl
        Inherits Panel
        Public Property FlyoutPanel As FlyoutPanel
    End Class

    Public Class ImageCollection
        Inherits Component
        Public ReadOnly Property Images As New List(Of Image)
        Public Property ImageSize As Size = New Size(16, 16)
    End Class
End Namespace

Namespace DevExpress.Utils.Win
    Public Enum PopupToolWindowAnchor
        Manual = 0 : Top = 1 : Bottom = 2 : Left = 3 : Right = 4 : TopLeft = 5 : TopRight = 6 : BottomLeft = 7 : BottomRight = 8 : Center = 9
    End Enum
End Namespace

Namespace DevExpress.LookAndFeel
    Public Enum LookAndFeelStyle
        Flat = 0 : UltraFlat = 1 : Style3D = 2 : Office2003 = 3 : Skin = 4
    End Enum
    Public Class UserLookAndFeel
        Public Property Style As LookAndFeelStyle = LookAndFeelStyle.Skin
        Public Property UseDefaultLookAndFeel As Boolean = True
        Public Property UseWindowsXPTheme As Boolean
        Public Property SkinName As String = ""
    End Class
End Namespace

Namespace DevExpress.XtraRichEdit.Utils
    ' A list kept in order: Add puts each item where the default comparer places it.
    Public Class SortedList(Of T)
        Inherits List(Of T)
        Public Shadows Sub Add(item As T)
            Dim i = BinarySearch(item)
            Insert(If(i < 0, Not i, i), item)
        End Sub
    End Class
End Namespace
