Imports System.Globalization
Imports Northwoods.Go

''' <summary>
''' A text annotation of the model: its text and font, the form it belongs to (1 the Workspace,
''' 2 the Visual Report), the scenario it was made in, and its view on the Workspace (GoAnnotation,
''' which holds its place, size, border shape, colours and leader line) and its copy on the
''' Visual Report (VRObject).
''' </summary>
Friend Class Annotation

    ''' <summary>The border shapes of the annotation tool.</summary>
    Friend Enum AnnotationShapeEnum
        Rectangle = 0
        Ellipse
        RoundedRectangle
        Diamond
        Hexagon
        Line
        Octagon
        Pentagon
        Cloud
        Triangle
    End Enum

    Private mvarText As String = ""
    Private mvarTextFont As Font

    Friend Property ID As Integer
    Friend Property OwnerForm As Integer = 1
    ''' <summary>The scenario the annotation was made in; it shows there and in its child scenarios.</summary>
    Friend Property ScenarioName As String = ""
    Friend Property Selected As Boolean
    Public Property Locked As Boolean
    Friend Property LineClicked As Boolean
    ''' <summary>Selecting the annotation on the Workspace edits it in the properties tab (else in a dialog).</summary>
    Friend Property WorkspaceAllowSelect As Boolean = True
    Friend Property GoAnnotation As AFTView_Annotation
    Friend Property VRObject As AFTView_Annotation

    Friend Sub New(ByVal View As AFTView_Annotation)
        GoAnnotation = View
        If View IsNot Nothing Then View.AFTAnnotation = Me
    End Sub

    ''' <summary>The text; the properties that are Public are the ones the annotation property editor shows.</summary>
    Public Property Text As String
        Get
            Return mvarText
        End Get
        Set(ByVal value As String)
            mvarText = value
            Repaint()
        End Set
    End Property

    Public Property TextFont As Font
        Get
            Return mvarTextFont
        End Get
        Set(ByVal value As Font)
            mvarTextFont = value
            Repaint()
        End Set
    End Property

    Private Sub Repaint()
        If GoAnnotation IsNot Nothing Then GoAnnotation.InvalidateViews()
        If VRObject IsNot Nothing Then VRObject.InvalidateViews()
    End Sub

    Public Property Shape As AnnotationShapeEnum
        Get
            Return GoAnnotation.BorderShape
        End Get
        Set(ByVal value As AnnotationShapeEnum)
            GoAnnotation.BorderShape = value
        End Set
    End Property

    ''' <summary>Whether the leader line shows.</summary>
    Public Property LineShow As Boolean
        Get
            Return GoAnnotation.Line.Visible
        End Get
        Set(ByVal value As Boolean)
            GoAnnotation.Line.Visible = value
        End Set
    End Property

    ''' <summary>Whether the annotation shows on Form (1 Workspace, 2 Visual Report) in the scenario ScenarioPath.</summary>
    Default Friend ReadOnly Property ShowOnThisForm(ByVal Form As Integer, ByVal ScenarioPath As String) As Boolean
        Get
            Return Form = OwnerForm AndAlso (ScenarioName = "" OrElse (ScenarioPath & "").StartsWith(ScenarioName, StringComparison.OrdinalIgnoreCase))
        End Get
    End Property

    ''' <summary>The view on Form: the Visual Report's copy of a Workspace annotation, else GoAnnotation.</summary>
    Friend Function View(ByVal Form As Integer) As AFTView_Annotation
        Return If(Form = 2 AndAlso OwnerForm = 1, VRObject, GoAnnotation)
    End Function

    ''' <summary>One line of the [ANNOTATIONS] section: the fields separated by ",", commas and line breaks in text written as Chr(20) and Chr(21).</summary>
    Friend Function BuildData() As String
        Dim V As AFTView_Annotation = GoAnnotation
        Dim P0 As PointF = V.Line.GetPoint(0), P1 As PointF = V.Line.GetPoint(1)
        Dim Fields As Object() = {ID, OwnerForm, CInt(V.BorderShape), V.Left, V.Top, V.Width, V.Height, V.Line.Visible, P0.X, P0.Y, P1.X, P1.Y,
            V.Line.lockedalign, Locked, WorkspaceAllowSelect, V.BackgroundColor.ToArgb, V.borderColor.ToArgb, V.TextColor.ToArgb,
            If(TextFont Is Nothing, "", New FontConverter().ConvertToInvariantString(TextFont)), ScenarioName, Text}
        Return String.Join(",", Fields.Select(Function(F) Convert.ToString(F, CultureInfo.InvariantCulture).Replace(",", Chr(20)).Replace(vbCrLf, Chr(21))))
    End Function

    ''' <summary>Reads a line BuildData wrote into this annotation and its view.</summary>
    Friend Sub ParseData(ByVal Data As String)
        Dim F As String() = Data.Split(","c).Select(Function(S) S.Replace(Chr(20), ",").Replace(Chr(21), vbCrLf)).ToArray
        Dim N = Function(i As Integer) Single.Parse(F(i), CultureInfo.InvariantCulture)
        Dim V As AFTView_Annotation = GoAnnotation
        ID = CInt(F(0))
        OwnerForm = CInt(F(1))
        V.BorderShape = CType(CInt(F(2)), AnnotationShapeEnum)
        V.Bounds = New RectangleF(N(3), N(4), N(5), N(6))
        V.Line.Visible = CBool(F(7))
        V.Line.SetPoint(0, New PointF(N(8), N(9)))
        V.Line.SetPoint(1, New PointF(N(10), N(11)))
        V.Line.lockedalign = CInt(F(12))
        Locked = CBool(F(13))
        WorkspaceAllowSelect = CBool(F(14))
        V.BackgroundColor = Color.FromArgb(CInt(F(15)))
        V.borderColor = Color.FromArgb(CInt(F(16)))
        V.TextColor = Color.FromArgb(CInt(F(17)))
        If F(18) <> "" Then TextFont = CType(New FontConverter().ConvertFromInvariantString(F(18)), Font)
        ScenarioName = F(19)
        Text = String.Join(",", F.Skip(20))
    End Sub

End Class

''' <summary>The model's annotations, numbered from 1, and what the Workspace and Visual Report do with them.</summary>
Friend Class AnnotationMgr_Cls

    ''' <summary>The OwnerForm of the Visual Report's own annotations.</summary>
    Friend Const FORMVR As Integer = 2

    Private ReadOnly Items As New List(Of Annotation)

    Friend ReadOnly Property NumAnnotations As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Friend ReadOnly Property Item(ByVal Index As Integer) As Annotation
        Get
            Return Items(Index - 1)
        End Get
    End Property

    Friend ReadOnly Property Annotation(ByVal Index As Integer) As Annotation
        Get
            Return Items(Index - 1)
        End Get
    End Property

    Friend ReadOnly Property AnnotationDetail(ByVal Index As Integer) As Annotation
        Get
            Return Items(Index - 1)
        End Get
    End Property

    Friend Function GetMaxID() As Integer
        Return If(Items.Count = 0, 0, Items.Max(Function(A) A.ID))
    End Function

    Friend Function GetAnnotationByID(ByVal ID As Integer) As Annotation
        Return Items.FirstOrDefault(Function(A) A.ID = ID)
    End Function

    ''' <summary>The number of the annotation shown by View (on either form), or 0.</summary>
    Friend Function GetAnnotationIndex(ByVal View As AFTView_Annotation) As Integer
        Return Items.FindIndex(Function(A) A.GoAnnotation Is View OrElse A.VRObject Is View OrElse A Is View.AFTAnnotation) + 1
    End Function

    ''' <summary>Adds a Workspace annotation for the view just drawn, in the current scenario.</summary>
    Friend Function CreateNew(ByVal View As AFTView_Annotation) As Annotation
        Dim NewAnnotation As New Annotation(View) With {.ID = GetMaxID() + 1, .ScenarioName = ComponentData.ScenarioMgr.CurrentPathName}
        Items.Add(NewAnnotation)
        Return NewAnnotation
    End Function

    ''' <summary>Gives the annotation the default font and its view the default colours; a new one is selected.</summary>
    Friend Function SetDefaults(ByVal Annot As Annotation, ByVal IsNew As Boolean) As Annotation
        Annot.TextFont = New Font("Arial", 10)
        Annot.GoAnnotation.BackgroundColor = Color.Empty
        Annot.GoAnnotation.borderColor = Color.Black
        Annot.GoAnnotation.TextColor = Color.Black
        Annot.Selected = IsNew
        Return Annot
    End Function

    Friend Sub DoAnnotationDoubleClick(ByVal Form As Integer, ByVal View As AFTView_Annotation)
        If View IsNot Nothing AndAlso View.AFTAnnotation IsNot Nothing Then FORMWorkspace.LoadAnnotationForm(View.AFTAnnotation, Form = 1)
    End Sub

    Private Function FormView(ByVal Form As Integer) As GoView
        Return If(Form = FORMVR, CType(FORMVisual.DiagramVR, GoView), FORMWorkspace.DiagramWS)
    End Function

    ''' <summary>The number of the first annotation on Form whose box holds the point, or 0.</summary>
    Friend Function FindAnnotationClick(ByVal Form As Integer, ByVal X As Single, ByVal Y As Single) As Integer
        Return Items.FindIndex(Function(A) A.View(Form) IsNot Nothing AndAlso A.View(Form).Bounds.Contains(X, Y)) + 1
    End Function

    Friend Sub SelectAnnotation(ByVal Form As Integer, ByVal Index As Integer)
        Dim A As Annotation = Items(Index - 1)
        A.Selected = True
        If A.View(Form) IsNot Nothing Then FormView(Form).Selection.Add(A.View(Form))
    End Sub

    ''' <summary>Unselects the annotations on Form.</summary>
    Friend Sub HideHandles(ByVal Form As Integer)
        For Each A As Annotation In Items
            A.Selected = False
            A.LineClicked = False
            If A.View(Form) IsNot Nothing Then FormView(Form).Selection.Remove(A.View(Form))
        Next
    End Sub

    ''' <summary>Moves an annotation on the Visual Report, with its leader line, by the offsets.</summary>
    Friend Sub MoveAnnotation(ByVal Index As Integer, ByVal Xoffset As Single, ByVal Yoffset As Single)
        Dim V As AFTView_Annotation = Items(Index - 1).View(FORMVR)
        If V Is Nothing Then Exit Sub
        V.Position = New PointF(V.Position.X + Xoffset, V.Position.Y + Yoffset)
        V.Line.SetPoint(0, New PointF(V.Line.GetPoint(0).X + Xoffset, V.Line.GetPoint(0).Y + Yoffset))
        V.Line.Attach()
    End Sub

    ''' <summary>Drops the annotations' views from Form's diagram (the Visual Report's copies are forgotten).</summary>
    Friend Sub ClearImages(ByVal Form As Integer)
        For Each A As Annotation In Items
            Dim V As AFTView_Annotation = A.View(Form)
            If V IsNot Nothing AndAlso V.Document IsNot Nothing Then
                V.Document.Remove(V.Line)
                V.Document.Remove(V)
            End If
            If Form = FORMVR Then A.VRObject = Nothing
        Next
    End Sub

    ''' <summary>Puts the annotations above the other objects of their layers, in their order.</summary>
    Friend Sub SetZorders()
        For Each A As Annotation In Items
            For Each V As GoObject In {A.GoAnnotation, A.VRObject}
                If V IsNot Nothing AndAlso V.Layer IsNot Nothing Then V.Layer.MoveAfter(Nothing, V)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Deletes an annotation and its views. Unless KeepOrder is set the last annotation takes its
    ''' number (switched into its place) before it goes.
    ''' </summary>
    Friend Sub SwitchAndDeleteAnnotation(ByVal Index As Integer, ByVal KeepOrder As Boolean, ByVal RemoveViews As Boolean)
        Dim A As Annotation = Items(Index - 1)
        If RemoveViews Then
            For Each V As AFTView_Annotation In {A.GoAnnotation, A.VRObject}
                If V IsNot Nothing AndAlso V.Document IsNot Nothing Then
                    V.Document.Remove(V.Line)
                    V.Document.Remove(V)
                End If
            Next
        End If
        If Not KeepOrder Then
            Items(Index - 1) = Items(Items.Count - 1)
            Index = Items.Count
        End If
        Items.RemoveAt(Index - 1)
    End Sub

    Friend Sub SaveAllAnnotations(ByRef StreamWriter As System.IO.StreamWriter)
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[ANNOTATIONS]")
        StreamWriter.WriteLine("NumberOfAnnotations =" & CStr(Items.Count))
        For i As Integer = 1 To Items.Count
            StreamWriter.WriteLine("Annotation " & CStr(i) & " =" & Items(i - 1).BuildData())
        Next
    End Sub

    ''' <summary>Replaces the annotations with those of the [ANNOTATIONS] section; an entry that fails to parse is dropped.</summary>
    Friend Sub ReadAllAnnotations(ByRef FileNum As Integer, ByRef ErrLocation As String, ByVal AppNum As Integer, ByVal FileVersion As Single)
        Dim LineNum As Integer, LineData As String = "", Unread As String = ""
        Items.Clear()
        GetInputLine("NumberOfAnnotations", LineNum, LineData, ErrLocation)
        If LineNum = 0 Then
            ErrLocation = ""
            Exit Sub
        End If
        For i As Integer = 1 To CInt(LineData)
            GetInputLine("Annotation " & CStr(i), LineNum, LineData, ErrLocation)
            If LineNum = 0 Then Continue For
            Dim A As New Annotation(New AFTView_Annotation)
            Try
                A.ParseData(LineData)
                Items.Add(A)
            Catch ex As Exception
                Unread &= If(Unread = "", "Annotations not read: ", ", ") & CStr(i)
            End Try
        Next
        ErrLocation = Unread
    End Sub

End Class
