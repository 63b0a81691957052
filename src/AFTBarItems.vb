' Wraps DevExpress bar items in the property names the menu and tool bar handlers use. Visible
' maps onto Visibility, Delimiter onto each link's BeginGroup, Checked and Pressed onto Down, and
' Text, Image and ImageIndex onto Caption and ImageOptions. AFTBarButtonItem and AFTBarSubItem
' both derive from AFTBarItem, so they share the visibility, delimiter and check members. A sub
' item owns a separate inner BarSubItem. CommandLinks, LinksPersistInfo, ItemLinks and
' CreateStripItem all read or write that inner item rather than the outer one.
Imports DevExpress.XtraBars

'############################################################################################################
' The main window's menu and tool bar items, on the DevExpress bar items: shown or hidden, a
' dividing line before them (Delimiter), a value for the handler (UserData), and for the sub
' menus the items they drop (CommandLinks).
'############################################################################################################

Public Class AFTBarItem
    Inherits BarButtonItem
    Public Property UserData As Object
    ''' <summary>
    ''' Any visibility other than Never reads as True. Setting True gives Always and setting False
    ''' gives Never, so OnlyInRuntime or OnlyInCustomizing become Always after a True is written.
    ''' </summary>
    Public Property Visible As Boolean
        Get
            Return Visibility <> BarItemVisibility.Never
        End Get
        Set(ByVal value As Boolean)
            Visibility = If(value, BarItemVisibility.Always, BarItemVisibility.Never)
        End Set
    End Property
    Public Property Delimiter As Boolean
        Get
            ' Only the first link is read. An item with no links yet reads False.
            Return Links.Count > 0 AndAlso Links(0).BeginGroup
        End Get
        Set(ByVal value As Boolean)
            ' Every link takes the same BeginGroup. Set before the item is placed on any bar, the
            ' loop runs over no links and nothing is kept.
            For Each l As BarItemLink In Links
                l.BeginGroup = value
            Next
        End Set
    End Property
    ' A check (or press) state the handlers read and set, shown as the button's Down; Pressed is
    ' the same state.
    Public Property Checked As Boolean
        Get
            Return Down
        End Get
        Set(ByVal value As Boolean)
            Down = value
        End Set
    End Property
    Public Property Pressed As Boolean
        Get
            Return Checked
        End Get
        Set(ByVal value As Boolean)
            Checked = value
        End Set
    End Property
End Class

Public Class AFTBarButtonItem
    Inherits AFTBarItem
    Public Property Image As Image
        Get
            Return ImageOptions.Image
        End Get
        Set(ByVal value As Image)
            ImageOptions.Image = value
        End Set
    End Property
    Public Property Text As String
        Get
            Return Caption
        End Get
        Set(ByVal value As String)
            Caption = value
        End Set
    End Property
    Public Property ImageIndex As Integer
        Get
            Return ImageOptions.ImageIndex
        End Get
        Set(ByVal value As Integer)
            ImageOptions.ImageIndex = value
        End Set
    End Property
End Class

Public Class AFTBarSubItem
    Inherits AFTBarItem
    ' The drop-down that shows the sub menu's items.
    Private ReadOnly Inner As New BarSubItem
    ''' <summary>
    ''' A view over the inner BarSubItem. Add appends a LinkPersistInfo to the owner's persisted
    ''' list, while enumeration walks the owner's current ItemLinks.
    ''' </summary>
    Public Class Commands
        Implements IEnumerable(Of BarItemLink)
        Private ReadOnly Owner As BarSubItem
        Friend Sub New(ByVal Owner As BarSubItem)
            Me.Owner = Owner
        End Sub
        Public Sub Add(ByVal Item As BarItem)
            Owner.LinksPersistInfo.Add(New LinkPersistInfo(Item))
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of BarItemLink) Implements IEnumerable(Of BarItemLink).GetEnumerator
            Return Owner.ItemLinks.GetEnumerator()
        End Function
        ''' <summary>
        ''' The non-generic enumerator forwards to the generic one, so For Each over either
        ''' interface yields the same links.
        ''' </summary>
        Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class
    Public ReadOnly Property CommandLinks As Commands
    Public ReadOnly Property LinksPersistInfo As List(Of LinkPersistInfo)
        Get
            Return Inner.LinksPersistInfo
        End Get
    End Property
    Public ReadOnly Property ItemLinks As BarItemLinkCollection
        Get
            Return Inner.ItemLinks
        End Get
    End Property
    Public Sub New()
        ' Inner is ReadOnly and is created with the instance, so CommandLinks stays bound to the
        ' same inner item for the object's whole life.
        CommandLinks = New Commands(Inner)
    End Sub
    Public Overrides Function CreateStripItem(ByVal link As BarItemLink) As ToolStripItem
        ' Strip items come from the inner item, so they show the links added through CommandLinks.
        Return Inner.CreateStripItem(link)
    End Function
    Public Property Text As String
        Get
            Return Caption
        End Get
        Set(ByVal value As String)
            Caption = value
        End Set
    End Property
    Public Property ImageIndex As Integer
        Get
            Return ImageOptions.ImageIndex
        End Get
        Set(ByVal value As Integer)
            ImageOptions.ImageIndex = value
        End Set
    End Property
End Class
