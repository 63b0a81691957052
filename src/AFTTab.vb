'############################################################################################################
' The program's tab control and tab page, on the DevExpress tab control the windows were laid out
' with.
'############################################################################################################

Public Class AFTTab
    Inherits DevExpress.XtraTab.XtraTabControl
    Private mShowTabs As Boolean = True
    Private mHeader As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.True
    Private mSpacing As Integer
    Private ShownItemSize As Size
    Public Property ShowTabHeader As DevExpress.Utils.DefaultBoolean
        Get
            Return mHeader
        End Get
        Set(ByVal value As DevExpress.Utils.DefaultBoolean)
            mHeader = value
            ApplyHeaders()
        End Set
    End Property
    ' False hides the tab headers and shows only the selected page.
    Public Property ShowTabs As Boolean
        Get
            Return mShowTabs
        End Get
        Set(ByVal value As Boolean)
            mShowTabs = value
            ApplyHeaders()
        End Set
    End Property
    Private Sub ApplyHeaders()
        Dim show As Boolean = mShowTabs AndAlso mHeader <> DevExpress.Utils.DefaultBoolean.False
        Appearance = If(show, TabAppearance.Normal, TabAppearance.FlatButtons)
        SizeMode = If(show, TabSizeMode.Normal, TabSizeMode.Fixed)
        If Not show AndAlso ShownItemSize.IsEmpty Then ShownItemSize = ItemSize
        If Not ShownItemSize.IsEmpty Then ItemSize = If(show, ShownItemSize, New Size(0, 1))
    End Sub
    ' Extra room, in pixels, on either side of each tab's text.
    Public Property TabsSpacing As Integer
        Get
            Return mSpacing
        End Get
        Set(ByVal value As Integer)
            mSpacing = value
            Padding = New Point(6 + value, Padding.Y)
        End Set
    End Property
    ' The page whose Name is Key, or Nothing.
    Public Function TabPageFromKey(ByVal Key As String) As TabPage
        For Each Page As TabPage In TabPages
            If Page.Name = Key Then Return Page
        Next
        Return Nothing
    End Function
End Class

Public Class AFTTabPage
    Inherits DevExpress.XtraTab.XtraTabPage
    Public Class PageAppearance
        Public ReadOnly Property PageClient As New DevExpress.Utils.AppearanceObject
    End Class
    Public ReadOnly Property Appearance As New PageAppearance
    ' Whether the page's tab shows in its tab control.
    Public Property TabVisible As Boolean
        Get
            Return PageVisible
        End Get
        Set(ByVal value As Boolean)
            PageVisible = value
        End Set
    End Property
    ' True when this is the selected page of its tab control.
    Public ReadOnly Property IsSelected As Boolean
        Get
            Dim tc As TabControl = TryCast(Parent, TabControl)
            Return tc IsNot Nothing AndAlso tc.SelectedTab Is Me
        End Get
    End Property
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If Appearance.PageClient.Options.UseBackColor Then
            Using b As New SolidBrush(Appearance.PageClient.BackColor)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
        Else
            MyBase.OnPaintBackground(e)
        End If
    End Sub
End Class
