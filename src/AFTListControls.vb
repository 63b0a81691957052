Imports System.Runtime.CompilerServices

'############################################################################################################
' The program's list controls. Each item is an AFTListItem: the text shown, the name the
' program stores and an integer value (an index, an ID or an enum). AFTList reads and writes the
' control's own Items; BindStart empties the list and holds drawing until BindEnd.
'############################################################################################################

Public Class AFTListItem
    Public Name As String = ""
    Public Value As Integer = -1
    Public Sub New()
    End Sub
    Public Sub New(ByVal Name As String, ByVal Value As Integer)
        Me.Name = Name
        Me.Value = Value
    End Sub
    ' The name stored (a unit's internal name).
    Public ReadOnly Property InternalName As String
        Get
            Return Name
        End Get
    End Property
    ' The text shown in the list.
    Public Overridable ReadOnly Property DisplayText As String
        Get
            Return Name
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return DisplayText
    End Function
End Class

' An item whose shown text differs from the name stored, as a unit's custom display name.
Public Class AFTListPairItem
    Inherits AFTListItem
    Public DisplayName As String
    Public Sub New(ByVal DisplayName As String, ByVal Name As String, ByVal Value As Integer)
        MyBase.New(Name, Value)
        Me.DisplayName = DisplayName
    End Sub
    Public Overrides ReadOnly Property DisplayText As String
        Get
            Return DisplayName
        End Get
    End Property
End Class

' The items of a list control, seen as AFTListItems.
Public Class AFTListItems
    Implements IEnumerable(Of AFTListItem)
    Private ReadOnly Owner As Control
    Friend Sub New(ByVal Owner As Control)
        Me.Owner = Owner
    End Sub
    Private ReadOnly Property Items As IList
        Get
            If TypeOf Owner Is ComboBox Then Return DirectCast(Owner, ComboBox).Items
            Return DirectCast(Owner, ListBox).Items
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Integer) As AFTListItem
        Get
            Return DirectCast(Items(Index), AFTListItem)
        End Get
    End Property
    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property
    Public Sub Add(ByVal Item As AFTListItem)
        Items.Add(Item)
    End Sub
    Public Sub Insert(ByVal Index As Integer, ByVal Item As AFTListItem)
        Items.Insert(Index, Item)
    End Sub
    Public Sub Remove(ByVal Item As AFTListItem)
        Items.Remove(Item)
    End Sub
    Public Sub Clear()
        Items.Clear()
    End Sub
    Public Function GetEnumerator() As IEnumerator(Of AFTListItem) Implements IEnumerable(Of AFTListItem).GetEnumerator
        Return Items.OfType(Of AFTListItem)().GetEnumerator()
    End Function
    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

' What the program's combo boxes, list boxes and checked list boxes share.
Public Interface AFTListControl
    ReadOnly Property AFTList As AFTListItems
    Sub BindStart()
    Sub BindEnd()
End Interface

Public Class AFTComboBox
    Inherits ComboBox
    Implements AFTListControl
    ' Item values of the mesh data type list.
    Public Enum ListIndexes
        MeshCustom = 0
        MeshPreDefTyler = 1
        MeshASABE = 2
    End Enum
    Private ReadOnly mList As New AFTListItems(Me)
    Public ReadOnly Property AFTList As AFTListItems Implements AFTListControl.AFTList
        Get
            Return mList
        End Get
    End Property
    Public Sub BindStart() Implements AFTListControl.BindStart
        BeginUpdate()
        Items.Clear()
    End Sub
    Public Sub BindEnd() Implements AFTListControl.BindEnd
        EndUpdate()
    End Sub
    ' The selected item's value (-1 when none is selected), as the list box gives it; setting it
    ' selects the item of that value.
    Public Shadows Property SelectedValue As Object
        Get
            Return Me.AFTListSelectedValue
        End Get
        Set(ByVal Value As Object)
            Me.AFTListSetSelectedItem(CInt(Value))
        End Set
    End Property
End Class

' A combo box of the units of one family (filled by Units_Mod.LoadUnitsInCombo): each item's name
' is the unit's internal name, its shown text the user's display name for it.
Public Class AFTUnitComboBox
    Inherits AFTComboBox
    ' Selects the unit with this internal name; False when the list does not hold it.
    Public Function Change_ComboBox_ListIndex(ByVal UnitName As String) As Boolean
        Dim i As Integer = Me.AFTListGetIndex(UnitName)
        If i >= 0 Then SelectedIndex = i
        Return i >= 0
    End Function
End Class

Public Class AFTListBox
    Inherits ListBox
    Implements AFTListControl
    Private ReadOnly mList As New AFTListItems(Me)
    ' The item selected last (in a multiple selection, the one clicked last).
    Public Property SelectedIndexLast As Integer = -1
    Public ReadOnly Property AFTList As AFTListItems Implements AFTListControl.AFTList
        Get
            Return mList
        End Get
    End Property
    Public Sub BindStart() Implements AFTListControl.BindStart
        BeginUpdate()
        Items.Clear()
    End Sub
    Public Sub BindEnd() Implements AFTListControl.BindEnd
        EndUpdate()
    End Sub
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        If SelectedIndex >= 0 Then SelectedIndexLast = SelectedIndex
        MyBase.OnSelectedIndexChanged(e)
    End Sub
    ' The selected item's value (-1 when none is selected).
    Public Shadows ReadOnly Property SelectedValue As Object
        Get
            Return Me.AFTListSelectedValue
        End Get
    End Property
End Class

Public Class AFTCheckedListBox
    Inherits CheckedListBox
    Implements AFTListControl
    Private ReadOnly mList As New AFTListItems(Me)
    Public Property SelectedIndexLast As Integer = -1
    Public ReadOnly Property AFTList As AFTListItems Implements AFTListControl.AFTList
        Get
            Return mList
        End Get
    End Property
    Public Sub BindStart() Implements AFTListControl.BindStart
        BeginUpdate()
        Items.Clear()
    End Sub
    Public Sub BindEnd() Implements AFTListControl.BindEnd
        EndUpdate()
    End Sub
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        If SelectedIndex >= 0 Then SelectedIndexLast = SelectedIndex
        MyBase.OnSelectedIndexChanged(e)
    End Sub
    ' True when the item with this value is checked.
    Public Function AFTListItemDataIsChecked(ByVal Value As Integer) As Boolean
        Dim i As Integer = Me.AFTListGetIndex(Value)
        Return i >= 0 AndAlso GetItemChecked(i)
    End Function
    Public Sub AFTListSetCheckedItem(ByVal Value As Integer)
        Dim i As Integer = Me.AFTListGetIndex(Value)
        If i >= 0 Then SetItemChecked(i, True)
    End Sub
End Class

' The list members the three list controls share.
Public Module AFTListControlMembers
    Private Function Selected(ByVal c As AFTListControl) As AFTListItem
        Dim i As Integer = DirectCast(c, ListControl).SelectedIndex
        If i < 0 OrElse i >= c.AFTList.Count Then Return Nothing
        Return c.AFTList(i)
    End Function

    <Extension()> Public Sub AFTListAdd(ByVal c As AFTListControl, ByVal Text As String, Optional ByVal Value As Integer = -1)
        c.AFTList.Add(New AFTListItem(Text, Value))
    End Sub
    ' An item shown as DisplayText and stored as Name.
    <Extension()> Public Sub AFTListAdd(ByVal c As AFTListControl, ByVal DisplayText As String, ByVal Name As String, ByVal Value As Integer)
        c.AFTList.Add(New AFTListPairItem(DisplayText, Name, Value))
    End Sub
    <Extension()> Public Sub AFTListInsert(ByVal c As AFTListControl, ByVal Index As Integer, ByVal Text As String, Optional ByVal Value As Integer = -1)
        c.AFTList.Insert(Index, New AFTListItem(Text, Value))
    End Sub

    ' The index of the item with this value (a number) or this name or shown text (a string); -1
    ' when there is none.
    <Extension()> Public Function AFTListGetIndex(ByVal c As AFTListControl, ByVal Key As Object) As Integer
        Dim l As AFTListItems = c.AFTList
        If TypeOf Key Is String Then
            For i As Integer = 0 To l.Count - 1
                If l(i).Name = CStr(Key) Then Return i
            Next
            For i As Integer = 0 To l.Count - 1
                If l(i).DisplayText = CStr(Key) Then Return i
            Next
        Else
            For i As Integer = 0 To l.Count - 1
                If l(i).Value = CInt(Key) Then Return i
            Next
        End If
        Return -1
    End Function
    ' The value of the item with this name; -1 when there is none.
    <Extension()> Public Function AFTListGetValue(ByVal c As AFTListControl, ByVal Name As String) As Integer
        Dim i As Integer = c.AFTListGetIndex(Name)
        Return If(i < 0, -1, c.AFTList(i).Value)
    End Function

    <Extension()> Public Function AFTListSelectedValue(ByVal c As AFTListControl) As Integer
        Dim s As AFTListItem = Selected(c)
        Return If(s Is Nothing, -1, s.Value)
    End Function
    <Extension()> Public Function AFTListSelectedNameText(ByVal c As AFTListControl) As String
        Dim s As AFTListItem = Selected(c)
        Return If(s Is Nothing, "", s.Name)
    End Function
    <Extension()> Public Function AFTListSelectedNameDisplayText(ByVal c As AFTListControl) As String
        Dim s As AFTListItem = Selected(c)
        Return If(s Is Nothing, "", s.DisplayText)
    End Function

    ' Selects the item with this value (a number) or name (a string). With ExactMatch False a name
    ' matches whatever its case and surrounding blanks. Nothing changes when no item matches.
    <Extension()> Public Sub AFTListSetSelectedItem(ByVal c As AFTListControl, ByVal Key As Object, Optional ByVal ExactMatch As Boolean = True)
        Dim i As Integer = c.AFTListGetIndex(Key)
        If i < 0 AndAlso TypeOf Key Is String AndAlso Not ExactMatch Then
            For j As Integer = 0 To c.AFTList.Count - 1
                If String.Equals(c.AFTList(j).Name.Trim, CStr(Key).Trim, StringComparison.OrdinalIgnoreCase) Then i = j : Exit For
            Next
        End If
        If i >= 0 Then DirectCast(c, ListControl).SelectedIndex = i
    End Sub
    ' Selects the item shown as this text.
    <Extension()> Public Sub AFTListSetSelectedItembyCustomName(ByVal c As AFTListControl, ByVal DisplayText As String, Optional ByVal ExactMatch As Boolean = True)
        For i As Integer = 0 To c.AFTList.Count - 1
            If c.AFTList(i).DisplayText = DisplayText OrElse (Not ExactMatch AndAlso String.Equals(c.AFTList(i).DisplayText.Trim, DisplayText.Trim, StringComparison.OrdinalIgnoreCase)) Then
                DirectCast(c, ListControl).SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub

    ' Renames the item at Index, keeping its value.
    <Extension()> Public Sub AFTListChangeNameText(ByVal c As AFTListControl, ByVal Index As Integer, ByVal Text As String)
        Dim old As AFTListItem = c.AFTList(Index)
        If old.Name = Text Then Exit Sub
        Dim chk As Boolean = TypeOf c Is CheckedListBox AndAlso DirectCast(c, CheckedListBox).GetItemChecked(Index)
        Dim sel As Boolean = DirectCast(c, ListControl).SelectedIndex = Index
        c.AFTList.Remove(old)
        c.AFTList.Insert(Index, New AFTListItem(Text, old.Value))
        If chk Then DirectCast(c, CheckedListBox).SetItemChecked(Index, True)
        If sel Then DirectCast(c, ListControl).SelectedIndex = Index
    End Sub
    ' Removes the item with this value.
    <Extension()> Public Sub AFTDeleteItem(ByVal c As AFTListControl, ByVal Value As Integer)
        Dim i As Integer = c.AFTListGetIndex(Value)
        If i >= 0 Then c.AFTList.Remove(c.AFTList(i))
    End Sub
End Module
