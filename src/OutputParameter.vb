Option Strict Off
Option Explicit On

''' <summary>
''' One output parameter (a column of the Output window, a graph or Visual Report parameter):
''' its names, unit family, group and the display, sort and archive settings Output_Mod gives it.
''' Indexing it with a unit gives its header with that unit.
''' </summary>
Friend Class OutputParameter

    Public ID As Integer
    Public ObjType As Integer
    Public JctType As Integer
    Public OutputCtrlName As String = ""
    Public VRText As String = ""
    Public Description As String = ""
    Public HeaderNoUnits As String = ""
    Public OutputCtrlNameENGLISH As String = ""
    Public HeaderTextENGLISH As String = ""
    Public VRTextENGLISH As String = ""
    Public DescriptionTextENGLISH As String = ""
    Public UsesUnits As Boolean
    Public UnitType As Integer = -1
    Public OutputGroup As Integer
    Public DisplayStatus As Integer
    Public AppDefault As Integer
    Public CanBeSorted As Boolean = True
    Public InputType As Boolean
    Public TextOnlyOutput As Boolean
    Public ArchiveTransient As Integer
    Public SpecialOptions As Integer
    Public Selected As Boolean

    Public Sub SetHeaderText(ByVal Text As String)
        HeaderNoUnits = Text
    End Sub

    ''' <summary>
    ''' The header on one line, with the unit in parentheses when the parameter has units.
    ''' </summary>
    Default Public ReadOnly Property HeaderText(ByVal Units As String) As String
        Get
            If UsesUnits And Not String.IsNullOrEmpty(Units) Then Return HeaderNoUnits & " (" & Units & ")"
            Return HeaderNoUnits
        End Get
    End Property

    ''' <summary>
    ''' The header wrapped for a narrow column: the name split at the space nearest its middle, and
    ''' the unit on the third line.
    ''' </summary>
    Public ReadOnly Property HeaderText3Lines(Optional ByVal Units As String = "") As String
        Get
            Dim Name As String = HeaderNoUnits
            Dim Best As Integer = -1
            For I As Integer = 0 To Name.Length - 1
                If Name(I) = " "c AndAlso (Best < 0 OrElse Math.Abs(I - Name.Length \ 2) < Math.Abs(Best - Name.Length \ 2)) Then Best = I
            Next
            If Best > 0 Then Name = Name.Substring(0, Best) & vbCrLf & Name.Substring(Best + 1) Else Name &= vbCrLf
            If UsesUnits And Not String.IsNullOrEmpty(Units) Then Return Name & vbCrLf & "(" & Units & ")"
            Return Name & vbCrLf
        End Get
    End Property

End Class
