' Rebuilds the recent-file entries on the File menu and loads workspace display preferences into
' the shared WorkspacePref object from keyed input lines. Each reader asks GetInputLine for a key
' and treats a returned Num above zero as a value being present; only then does it convert and
' store the value. In WorkspacePrefRead, a missing key with a nonzero AllRequired ends the read at
' once, so every later setting keeps its prior value. Some reads also push state straight into the
' UI through SetSnapToState, SetShowGrid, UpdateViewSettings and the draw-mode setters, so the
' order of keys affects what is applied before an early exit.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts
Imports ImpMapInterfaces.ImpConvert
Imports ImpMapInterfaces.ImpViewScenTreeViewMod
Imports DevExpress.XtraTreeList
Imports System.Security.Permissions
Imports DevExpress.XtraBars
Imports System.IO


Partial Module FileIO_Mod

#Region "Workspace Menu Update"

	''' <summary>
	''' Fills up to four recent-file menu slots from the LastFile array, using only files that still
	''' exist on disk.
	''' </summary>
	Public Sub Update_LastFileOnMenus()

		Dim FileDisplay As String
		Dim FileDir As String
		Dim FileName As String
		Dim FileDrive As String
		Dim Separator As String = System.IO.Path.DirectorySeparatorChar
		Dim MaxLen As Integer = 50
		Dim Drive As String
		Dim LastFileCnt As Integer = 1

		Drive = System.IO.Path.GetPathRoot(ProjectDir)


		' RemoveMissingLastFiles runs first. All four slots are then hidden and blanked, so a slot
		' left over from a longer earlier list cannot stay visible.
		RemoveMissingLastFiles()
		FORMMenus.tb_File_Previous1.Visible = False
		FORMMenus.tb_File_Previous2.Visible = False
		FORMMenus.tb_File_Previous3.Visible = False
		FORMMenus.tb_File_Previous4.Visible = False

		FORMMenus.tb_File_Previous1.Text = ""
		FORMMenus.tb_File_Previous2.Text = ""
		FORMMenus.tb_File_Previous3.Text = ""
		FORMMenus.tb_File_Previous4.Text = ""

		FORMMenus.tb_File_Previous1.UserData = ""
		FORMMenus.tb_File_Previous2.UserData = ""
		FORMMenus.tb_File_Previous3.UserData = ""
		FORMMenus.tb_File_Previous4.UserData = ""

		' LastFile is read from index 1 through NumLastFiles. Null, empty or deleted entries are
		' skipped here as a second check.
		For LastFileNum As Integer = 1 To NumLastFiles
			If (LastFile(LastFileNum) Is Nothing) Then Continue For
			If String.IsNullOrEmpty(LastFile(LastFileNum)) Then Continue For
			If Not System.IO.File.Exists(LastFile(LastFileNum)) Then Continue For
			FileDir = System.IO.Path.GetDirectoryName(LastFile(LastFileNum))
			FileName = System.IO.Path.GetFileName(LastFile(LastFileNum))
			FileDrive = System.IO.Path.GetPathRoot(LastFile(LastFileNum))
			' The display path is rebuilt from its folder and file name, then passed to
			' TrimFileName with a limit of MaxLen, which is 50.
			FileDisplay = TrimFileName(FileDir + Separator + FileName, MaxLen)

			' LastFileCnt counts only the files shown, not the array index, so the slots fill
			' without gaps. For example, if LastFile(1) is gone and LastFile(2) exists,
			' LastFile(2) appears as "&1". Once four files are shown, further files match no Case.
			Select Case LastFileCnt
				Case 1
					' The leading "&" plus the count makes the digit the item's access key.
					' UserData stores the same caption string.
					FORMMenus.tb_File_Previous1.Text = "&" + ToSTR(LastFileCnt) + " " + FileDisplay
					FORMMenus.tb_File_Previous1.UserData = "&" + ToSTR(LastFileCnt) + " " + FileDisplay
					FORMMenus.tb_File_Previous1.Visible = True
					' The hint holds the folder with a trailing separator, while the file name
					' appears only in the text.
					FORMMenus.tb_File_Previous1.Hint = (FileDir + Separator)
				Case 2
					FORMMenus.tb_File_Previous2.Text = "&" + ToSTR(LastFileCnt) + " " + FileDisplay
					FORMMenus.tb_File_Previous2.UserData = "&" + ToSTR(LastFileCnt) + " " + FileDisplay
					FORMMenus.tb_File_Previous2.Visible = True
					FORMMenus.tb_File_Previous2.Hint = (FileDir + Separator)
				Case 3
					FORMMenus.tb_File_Previous3.Text = "&" + ToSTR(LastFileCnt) + " " + FileDisplay
					FORMMenus.tb_File_Previous3.UserData = "&" + ToSTR(LastFileCnt) + " " + FileDisplay
					FORMMenus.tb_File_Previous3.Visible = True
					FORMMenus.tb_File_Previous3.Hint = (FileDir + Separator)
				Case 4
					FORMMenus.tb_File_Previous4.Text = "&" + ToSTR(LastFileCnt) + " " + FileDisplay
					FORMMenus.tb_File_Previous4.UserData = "&" + ToSTR(LastFileCnt) + " " + FileDisplay
					FORMMenus.tb_File_Previous4.Visible = True
					FORMMenus.tb_File_Previous4.Hint = (FileDir + Separator)
			End Select
			LastFileCnt += 1
		Next
	End Sub

#End Region

#Region "Workspace Preferences File Read/Write"


#Region "Util Area"

	''' <summary>
	''' Reads the optional flow and closed-state symbol settings. Each key is applied only if
	''' present, and AllRequired does not cause an early exit here.
	''' </summary>
	Public Sub WorkspaceFlowSymbolRead(ByRef AllRequired As Integer, ByRef ErrLocation As String)

		Dim Num As Integer = 0
		Dim InStr2 As String
		ErrLocation = ""

		GetInputLine("Use Flow Symbols", Num, InStr2, ErrLocation)
		If Num > 0 Then
			WorkspacePref.UseFlowSymbols = CInteger(InStr2, False)
		End If

		GetInputLine("Inflow", Num, InStr2, ErrLocation)
		If Num > 0 Then
			' A blank or whitespace value is stored as a single space character, because CChar
			' needs at least one character. Otherwise CChar keeps only the first character, so
			' "XY" stores 'X'. The same rule applies to every symbol key below.
			If String.IsNullOrWhiteSpace(InStr2) Then
				WorkspacePref.InflowSymbol = " "c
			Else
				WorkspacePref.InflowSymbol = CChar(InStr2)
			End If
		End If

		GetInputLine("Outflow", Num, InStr2, ErrLocation)
		If Num > 0 Then
			If String.IsNullOrWhiteSpace(InStr2) Then
				WorkspacePref.OutflowSymbol = " "c
			Else
				WorkspacePref.OutflowSymbol = CChar(InStr2)
			End If
		End If

		GetInputLine("Use Closed Symbols", Num, InStr2, ErrLocation)
		If Num > 0 Then
			WorkspacePref.UseClosedSymbols = CInteger(InStr2, False)
		End If

		GetInputLine("Show Closed Jct Border", Num, InStr2, ErrLocation)
		If Num > 0 Then
			WorkspacePref.ShowClosedJctBorder = CInteger(InStr2, False)
		End If

		GetInputLine("Pipes", Num, InStr2, ErrLocation)
		If Num > 0 Then
			If String.IsNullOrWhiteSpace(InStr2) Then
				WorkspacePref.ClosedPipeSymbol = " "c
			Else
				WorkspacePref.ClosedPipeSymbol = CChar(InStr2)
			End If
		End If

		GetInputLine("Junctions", Num, InStr2, ErrLocation)
		If Num > 0 Then
			If String.IsNullOrWhiteSpace(InStr2) Then
				WorkspacePref.ClosedJctSymbol = " "c
			Else
				WorkspacePref.ClosedJctSymbol = CChar(InStr2)
			End If
		End If

		GetInputLine("Pipe Fittings", Num, InStr2, ErrLocation)
		If Num > 0 Then
			If String.IsNullOrWhiteSpace(InStr2) Then
				WorkspacePref.PipeFittingSymbol = " "c
			Else
				WorkspacePref.PipeFittingSymbol = CChar(InStr2)
			End If
		End If

		GetInputLine("Transient Data", Num, InStr2, ErrLocation)
		If Num > 0 Then
			If String.IsNullOrWhiteSpace(InStr2) Then
				WorkspacePref.TransientExistsSymbol = " "c
			Else
				WorkspacePref.TransientExistsSymbol = CChar(InStr2)
			End If
		End If

		GetInputLine("Transient Special Con", Num, InStr2, ErrLocation)
		If Num > 0 Then
			If String.IsNullOrWhiteSpace(InStr2) Then
				WorkspacePref.TransientSpecialConditionSymbol = " "c
			Else
				WorkspacePref.TransientSpecialConditionSymbol = CChar(InStr2)
			End If
		End If

		GetInputLine("Infinite Pipe", Num, InStr2, ErrLocation)
		If Num > 0 Then
			If String.IsNullOrWhiteSpace(InStr2) Then
				WorkspacePref.InfinitePipeSpecialConditionSymbol = " "c
			Else
				WorkspacePref.InfinitePipeSpecialConditionSymbol = CChar(InStr2)
			End If
		End If


		' ErrLocation is cleared on the way out whatever GetInputLine left in it, so callers
		' always see an empty location from this reader.
		ErrLocation = ""
		Exit Sub

	End Sub

	''' <summary>
	''' Reads the main workspace preferences in a fixed key order. Colors, grid, line thickness,
	''' font, behavior flags and pipe draw mode are applied to WorkspacePref and, in part, to the
	''' workspace UI.
	''' </summary>
	Public Sub WorkspacePrefRead(ByRef AllRequired As Integer, ByRef ErrLocation As String)

		Dim Num As Integer
		Dim InStr2 As String
		Dim GetThicknessParam(4) As Single
		Num = 0
		Dim nentries As Integer
		Dim NumErr As Integer = 0
		Dim FontName As String
		ErrLocation = ""

		GetInputLine("JunctionLabelColor", Num, InStr2, ErrLocation)
		' AllRequired is an Integer, so with Option Strict Off the Boolean is widened to -1 and
		' combined bitwise. Because -1 has every bit set, any nonzero AllRequired makes the test
		' true when the key is missing.
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		' Colors are stored as OLE color integers. FromOle reads the low byte as red, so 255 gives
		' pure red.
		If (Num > 0) Then WorkspacePref.JctLabelColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("PipeLabelColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.PipeLabelColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("PipeColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.PipeColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("SelectColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.SelectColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("WorkspaceColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.WorkspaceBaseColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		' The child, grandchild, gen3, gen4 and optimized colors are seeded from the base color
		' before their own keys are read. A file that lacks those keys, read with AllRequired
		' zero, therefore gives them the base color.
		WorkspacePref.WorkspaceChildColor = WorkspacePref.WorkspaceBaseColor
		WorkspacePref.WorkspaceGrandChildColor = WorkspacePref.WorkspaceBaseColor
		WorkspacePref.WorkspaceGen3Color = WorkspacePref.WorkspaceBaseColor
		WorkspacePref.WorkspaceGen4Color = WorkspacePref.WorkspaceBaseColor
		WorkspacePref.WorkspaceOptimizedColor = WorkspacePref.WorkspaceBaseColor
		GetInputLine("WorkspaceChildColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.WorkspaceChildColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("WorkspaceGrandChildColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.WorkspaceGrandChildColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("WorkspaceGen3Color", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.WorkspaceGen3Color = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("WorkspaceGen4Color", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.WorkspaceGen4Color = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("WorkspaceOptimizedColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.WorkspaceOptimizedColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("WorkspaceGridColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.GridColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("UndefinedColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.UndefinedColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("ClosedJctColor", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then Exit Sub
		If (Num > 0) Then WorkspacePref.ClosedJctColor = System.Drawing.ColorTranslator.FromOle(CInteger((InStr2), False))
		GetInputLine("GridSize", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.GridSizeIndex = CInteger((InStr2), False)
		GetInputLine("GridShow", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.ShowGrid = CBoolean(InStr2)
		Dim ForceGrid As Boolean = False
		' ForceGrid records that GridShow was absent, so grid visibility is taken from the sign of
		' GridLineStyle instead.
		If Num = 0 Then ForceGrid = True
		GetInputLine("GridLineStyle", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.GridLineStyle = CInteger(InStr2, False)
		' When GridShow is missing, a style of 0 or more shows the grid. A negative style hides it
		' and is reset to 0; for example, -1 gives ShowGrid False with style 0. When GridShow is
		' present, a negative style is only clamped to 0.
		If ForceGrid Then
			If WorkspacePref.GridLineStyle >= 0 Then
				WorkspacePref.ShowGrid = True
			Else
				WorkspacePref.ShowGrid = False
				WorkspacePref.GridLineStyle = 0
			End If
		Else
			If WorkspacePref.GridLineStyle < 0 Then WorkspacePref.GridLineStyle = 0
		End If
		GetInputLine("GridOn", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		' GridOn is passed straight to SetSnapToState rather than stored here.
		If (Num > 0) Then SetSnapToState(CInteger(InStr2, False))

		' A grid size index below 1 is replaced by 2, and snapping is turned off and applied. For
		' example, an index of 0 becomes 2 with SnapToGrid set to 0.
		If WorkspacePref.GridSizeIndex < 1 Then
			WorkspacePref.GridSizeIndex = 2
			WorkspacePref.SnapToGrid = 0
			SetSnapToState(WorkspacePref.SnapToGrid)
		End If
		' Grid visibility is applied after snap state so the UI reflects both the final ShowGrid
		' and the corrected grid size.
		SetShowGrid(WorkspacePref.ShowGrid, True)


		'Initialize the grid in the workspace in case opening model
		UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS, Nothing, True)

		GetInputLine("Pipe Thickness", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.PipeLineThickness = CInteger((InStr2), False)
		GetInputLine("Vary Thickness", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.VaryThickness = CInteger((InStr2), False)
		GetInputLine("Thickness Parameters", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then
			' GetSingleArray fills indices 1 to 4 of the five-element array, and index 0 is never
			' used. ErrLocation is set to this key before parsing, so it labels the location for
			' GetSingleArray and for the early exit on a parse error.
			nentries = 4
			ErrLocation = "Thickness Parameters"
			GetSingleArray((InStr2), 1, nentries, GetThicknessParam, NumErr, ErrLocation)
			If (NumErr > 0) Then
				Exit Sub
			End If
			' The four numbers fill the 2-by-2 DiaThickValues table row by row: (1,1), (1,2),
			' (2,1), (2,2).
			WorkspacePref.DiaThickValues(1, 1) = GetThicknessParam(1)
			WorkspacePref.DiaThickValues(1, 2) = GetThicknessParam(2)
			WorkspacePref.DiaThickValues(2, 1) = GetThicknessParam(3)
			WorkspacePref.DiaThickValues(2, 2) = GetThicknessParam(4)
			' Thickness mode 2 is turned off when the second row's range is empty or reversed. For
			' example, "1 4 6 6" gives 6 - 6 = 0, so VaryThickness becomes 0.
			If WorkspacePref.DiaThickValues(2, 2) - WorkspacePref.DiaThickValues(2, 1) <= 0 And WorkspacePref.VaryThickness = 2 Then
				WorkspacePref.VaryThickness = 0
			End If
		End If
		GetInputLine("Thick Units", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.DiaThickUnits = (InStr2)
		GetInputLine("Closed Pipe Style", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		' The stored integer is cast directly to a GDI+ DashStyle, so its values follow that
		' enumeration.
		If (Num > 0) Then WorkspacePref.ClosedPipeStyle = CType(CInteger(InStr2, False), Drawing.Drawing2D.DashStyle)
		GetInputLine("Junction Size", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.JunctionIconSize = CInteger((InStr2), False)
		' The four font keys are not tested against Num or AllRequired. The font is built from the
		' name and size, then rebuilt twice, and each rebuild only sets or clears its own style
		' bit.
		GetInputLine("Workspace Font Name", Num, InStr2, ErrLocation)
		FontName = InStr2
		GetInputLine("Workspace Font Size", Num, InStr2, ErrLocation)
		WorkspacePref.WkspFont = New System.Drawing.Font(FontName, CSingle(InStr2, True, False))
		GetInputLine("Workspace Font Bold", Num, InStr2, ErrLocation)
		' A zero value clears Bold while leaving other bits, so an existing Italic survives. Any
		' nonzero value sets Bold.
		WorkspacePref.WkspFont = New System.Drawing.Font(WorkspacePref.WkspFont,
			If(CInteger(InStr2, False) = 0, WorkspacePref.WkspFont.Style And Not Drawing.FontStyle.Bold,
				WorkspacePref.WkspFont.Style Or Drawing.FontStyle.Bold))
		GetInputLine("Workspace Font Italic", Num, InStr2, ErrLocation)
		WorkspacePref.WkspFont = New System.Drawing.Font(WorkspacePref.WkspFont,
			If(CInteger(InStr2, False) = 0, WorkspacePref.WkspFont.Style And Not Drawing.FontStyle.Italic,
				WorkspacePref.WkspFont.Style Or Drawing.FontStyle.Italic))
		GetInputLine("Reverse CTRL", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.ReverseCTRL = CInteger((InStr2), False)
		GetInputLine("Use Shift For Labels", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.UseShiftForLabelDrags = CInteger((InStr2), False)
		GetInputLine("ShowNameNumber", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.ShowNameNum = CInteger((InStr2), False)
		GetInputLine("JunctionLableLocation", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.JctLabelLoc = CInteger((InStr2), False)
		GetInputLine("JunctionIconStyle", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.JctIconStyle = CType(CInteger(InStr2, False), JctIconStyleEnum)
		GetInputLine("AutoIncPipe", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.AutoIncPipeLabel = CInteger((InStr2), False)
		GetInputLine("AutoIncJct", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.AutoIncJctLabel = CInteger((InStr2), False)
		GetInputLine("PipeArrow", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		' A missing PipeArrow key sets 150. After that, only 0 or values from 125 to 500 are kept,
		' and anything else becomes 150. For example, 100 becomes 150, 0 stays 0 and 600 becomes
		' 150.
		If (Num > 0) Then WorkspacePref.ArrowsOnPipes = CInteger((InStr2), False) Else WorkspacePref.ArrowsOnPipes = 150
		If WorkspacePref.ArrowsOnPipes < 0 Then
			WorkspacePref.ArrowsOnPipes = 150
		ElseIf WorkspacePref.ArrowsOnPipes > 0 And WorkspacePref.ArrowsOnPipes < 125 Then
			WorkspacePref.ArrowsOnPipes = 150
		ElseIf WorkspacePref.ArrowsOnPipes > 500 Then
			WorkspacePref.ArrowsOnPipes = 150
		End If
		GetInputLine("ReverseSelectBehavior", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.ReverseSelectBehavior = CInteger((InStr2), False)
		GetInputLine("Popup", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.Popup = CBoolean((InStr2))
		GetInputLine("AutoAdjust", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.AutoAdjust = CBoolean((InStr2))
		GetInputLine("BackgroundPictureScaling", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.BackgroundPictureScaling = CSingle((InStr2), True, False)
		' A scaling of zero or below, read or left over, is replaced by 1, so the picture is never
		' scaled to nothing or flipped.
		If WorkspacePref.BackgroundPictureScaling <= 0 Then
			WorkspacePref.BackgroundPictureScaling = 1
		End If
		GetInputLine("OrthogonalGridOnly", Num, InStr2, ErrLocation)
		If ((Num = 0) And AllRequired) Then
			Exit Sub
		End If
		If (Num > 0) Then WorkspacePref.PipeDrawMode = CType(CInteger(InStr2, False), PipeDrawModeEnum)

		' The draw mode is applied to the UI even when the key was absent, using whatever
		' PipeDrawMode already held. Any mode other than Isometric or Orthogonal turns the
		' orthogonal state off.
		If WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Isometric Then
			SetIsometricState(True, True)
		ElseIf WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Orthogonal Then
			SetOrthogonalState(True, True)
		Else
			SetOrthogonalState(False, True)
		End If

		' Not on an Integer is bitwise. ErrLocation is kept only when AllRequired is 0 or -1; any
		' other value, such as 1, also clears it here.
		If (Not AllRequired) Then ErrLocation = ""


	End Sub

#End Region

#End Region

End Module
