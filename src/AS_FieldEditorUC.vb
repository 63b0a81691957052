Option Strict Off
Option Explicit On

Imports System.Reflection

''' <summary>
''' The small analysis setup panels (modules, cavitation, PD pump, tolerance, iterations,
''' threading): a row for each named field of their data, a check box for a Boolean and a text
''' box for a number or text, read back into the data by ReadFields.
''' </summary>
Friend Class AS_FieldEditorUC
    Inherits UserControl

    Private ReadOnly Table As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2, .Padding = New Padding(8)}
    Private ReadOnly Editors As New Dictionary(Of String, Control)

    Friend Sub New()
        AutoScroll = True
        Controls.Add(Table)
    End Sub

    ''' <summary>Adds a row for each of Names, a field of Source (an object or a boxed structure).</summary>
    Protected Sub AddFields(ByVal Source As Object, ByVal ParamArray Names() As String)
        For Each Name As String In Names
            Dim F As FieldInfo = Source.GetType.GetField(Name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If F Is Nothing Then Continue For
            Dim Value As Object = F.GetValue(Source)
            Dim Editor As Control
            If F.FieldType Is GetType(Boolean) Then
                Editor = New CheckBox With {.Text = SpacedName(Name), .Checked = CBool(Value), .AutoSize = True}
                Table.Controls.Add(Editor) : Table.SetColumnSpan(Editor, 2)
            Else
                Table.Controls.Add(New Label With {.Text = SpacedName(Name) & ":", .AutoSize = True, .Anchor = AnchorStyles.Left})
                Editor = New TextBox With {.Text = If(Value Is Nothing, "", ToSTR(Value)), .Width = 160}
                Table.Controls.Add(Editor)
            End If
            Editors(Name) = Editor
        Next
    End Sub

    ''' <summary>Enables or disables the row of field Name.</summary>
    Protected Sub EnableField(ByVal Name As String, ByVal Enabled As Boolean)
        If Editors.ContainsKey(Name) Then Editors(Name).Enabled = Enabled
    End Sub

    ''' <summary>Writes the rows back into Target (an object, or a boxed structure that is returned changed).</summary>
    Protected Function ReadFields(ByVal Target As Object) As Object
        For Each Pair In Editors
            Dim F As FieldInfo = Target.GetType.GetField(Pair.Key, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If TypeOf Pair.Value Is CheckBox Then
                F.SetValue(Target, DirectCast(Pair.Value, CheckBox).Checked)
            ElseIf F.FieldType Is GetType(String) Then
                F.SetValue(Target, Pair.Value.Text)
            ElseIf IsNumeric(Pair.Value.Text) Then
                F.SetValue(Target, Convert.ChangeType(CDbl(Pair.Value.Text), If(F.FieldType.IsEnum, [Enum].GetUnderlyingType(F.FieldType), F.FieldType)))
            End If
        Next
        Return Target
    End Function

    Private Shared Function SpacedName(ByVal Name As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(Name.Replace("_", " "), "(?<=[a-z])(?=[A-Z])", " ")
    End Function

End Class
