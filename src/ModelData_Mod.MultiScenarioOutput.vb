' Keeps per-row output information for a multi-scenario results grid, plus a module routine that
' writes a list of strings into a list box. The class holds seven parallel lists where one index
' identifies one grid row across all of them. AddGridItem appends rows, GetRowFromTag finds a row
' by tag and scenario, ReOrderGridInfo permutes the rows, and ClearAll empties them. Rows are
' numbered from 1, because slot 0 of every list holds a placeholder that the read-only properties
' never return.
Option Compare Text

Imports System.Collections.ObjectModel
Imports System.Windows.Forms
Imports System.Windows
Imports System.Data.OleDb
Imports System.Runtime.Serialization.Formatters.Binary
Imports GO = Northwoods.Go
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports NationalInstruments.Analysis.Monitoring
Imports DevExpress.Spreadsheet


Partial Module ModelData_Mod

	''' <summary>
	''' Reads InfoString from index 1 to InfoIndex, so index 0 is ignored, and adds one list box
	''' line per run of equal adjacent strings, tab-separated and followed by the run length. For
	''' example, "A","A","B" gives "A 2" then "B 1". An empty or null entry adds a blank line and
	''' restarts the count. Because of Option Compare Text, strings that differ only in case count
	''' as one run.
	''' </summary>
	Private Sub DisplayData(ByRef LocalList As System.Windows.Forms.ListBox, ByRef InfoString() As String, ByRef InfoIndex As Integer)

		Dim i As Integer
		Dim Count As Integer
		Count = 1
		For i = 1 To InfoIndex
			If String.IsNullOrEmpty(InfoString(i)) Then
				LocalList.Items.Add(" ")
				Count = 1
			ElseIf i < InfoIndex AndAlso InfoString(i) = InfoString(i + 1) Then 
				Count = Count + 1
			Else 
				LocalList.Items.Add(vbTab & InfoString(i) & vbTab & Str(Count).Trim)
				Count = 1
			End If
		Next 
	End Sub
End Module

Friend Class MultiScenarioOutput
	'Output methods
	'TAG
	' =index for monitor graph
	' =label coder for legends
	'Obj Index
	' =index into objects for OBJECT label, or OTHERS collection
	' =data are now stored in object's methods
	'CurrentScenObjIndex
	' =index of object if in current scenario
	' =currently used (for Branch power mag and angle)
	'ScenIndex
	' =index into scenarios
	'MSOUTScenIndex
	' =index into multiscenario output's scenarios
	'DispText
	' =text for listbox
	'ObjType
	'RowNum
	' =index into grid structure for TAG
	
	Friend GridType As ComponentData.objtypesEnum
	''' <summary>
	''' Counts real rows only, so each list holds NumItems + 1 entries once any row exists.
	''' </summary>
	Private mvarNumItems As Integer 'Number of items in collection
	
	''' <summary>
	''' These lists are parallel: the same index in each describes the same grid row.
	''' </summary>
	Private mvarObjIndex As New List(Of Integer)
	Private mvarCurrentScenObjIndex As New List(Of Integer)
	Private mvarObjTag As New List(Of Integer)
	Private mvarScenIndex As New List(Of Integer)
	Private mvarMSOutScenIndex As New List(Of Integer)
	Private mvarDispText As New List(Of String)
	Private mvarObjTypeIndex As New List(Of Integer)
	
	Friend Sub AddGridItem(ByRef LocalObjIndex As Integer, ByRef LocalCurrentScenarioObjIndex As Integer, ByRef LocalTag As Integer, ByRef LocalScenIndex As Integer, ByRef LocalMSOutScenIndex As Integer, ByRef LocalDispText As String, ByRef LocalObjTypeIndex As Integer)
		'Adds a a set of results to the list collection

		If EXE_Mode Then On Error Resume Next

		' The first row added after construction or ClearAll also inserts the slot 0 placeholders,
		' so row n lands at list index n, matching the 1-based checks in the properties.
		mvarNumItems += 1
		If mvarNumItems = 1 Then
			mvarObjIndex.Add(0)
			mvarCurrentScenObjIndex.Add(0)
			mvarObjTag.Add(0)
			mvarScenIndex.Add(0)
			mvarMSOutScenIndex.Add(0)
			mvarDispText.Add("0")
			mvarObjTypeIndex.Add(0)
		End If
		mvarObjIndex.Add(LocalObjIndex)
		mvarCurrentScenObjIndex.Add(LocalCurrentScenarioObjIndex)
		mvarObjTag.Add(LocalTag)
		mvarScenIndex.Add(LocalScenIndex)
		mvarMSOutScenIndex.Add(LocalMSOutScenIndex)
		mvarDispText.Add(LocalDispText)
		mvarObjTypeIndex.Add(LocalObjTypeIndex)
	End Sub

	Friend Sub ClearAll()
		'Clear all members
		
		mvarNumItems = 0
		mvarObjIndex.Clear()
		mvarCurrentScenObjIndex.Clear()
		mvarObjTag.Clear()
		mvarScenIndex.Clear()
		mvarMSOutScenIndex.Clear()
		mvarDispText.Clear()
		mvarObjTypeIndex.Clear()
	End Sub

	Friend Function GetRowFromTag(ByRef FindTag As Integer, ByRef InScenario As Integer) As Integer
		'Given the tag, return the grid data's row
		
		If EXE_Mode Then On Error Resume Next

		' IndexOf returns only the first matching tag, so a later row with the same tag in another
		' scenario is never found. A result of -1 (not found) or 0 (the placeholder) is rejected,
		' and any miss returns 0.
		Dim IndexTemp As Integer = mvarObjTag.IndexOf(FindTag)
		If IndexTemp > 0 And IndexTemp < mvarScenIndex.Count Then
			If mvarScenIndex.Item(IndexTemp) = InScenario Then
				GetRowFromTag = IndexTemp
			End If
		End If
	End Function

	Friend ReadOnly Property NumItems() As Integer
		Get
			NumItems = mvarNumItems
		End Get
	End Property

	''' <summary>
	''' As the default property, obj(i) reads this value. Like the other indexed properties, an
	''' index outside 1 to NumItems returns 0, or Nothing for DispText.
	''' </summary>
	Friend Default ReadOnly Property ObjIndex(ByVal Index As Integer) As Integer
		Get
			If Index > 0 And Index <= mvarNumItems Then
				ObjIndex = mvarObjIndex(Index)
			End If
		End Get
	End Property

	Friend ReadOnly Property CurrentScenarioObjIndex(ByVal Index As Integer) As Integer
		Get
			If Index > 0 And Index <= mvarNumItems Then
				CurrentScenarioObjIndex = mvarCurrentScenObjIndex(Index)
			End If
		End Get
	End Property

	Friend ReadOnly Property ObjTag(ByVal Index As Integer) As Integer
		Get
			If Index > 0 And Index <= mvarNumItems Then
				ObjTag = mvarObjTag(Index)
			End If
		End Get
	End Property

	Friend ReadOnly Property ScenIndex(ByVal Index As Integer) As Integer
		Get
			If Index > 0 And Index <= mvarNumItems Then
				ScenIndex = mvarScenIndex(Index)
			End If
		End Get
	End Property

	Friend ReadOnly Property MSOutScenIndex(ByVal Index As Integer) As Integer
		Get
			If Index > 0 And Index <= mvarNumItems Then
				MSOutScenIndex = mvarMSOutScenIndex(Index)
			End If
		End Get
	End Property

	Friend ReadOnly Property DispText(ByVal Index As Integer) As String
		Get
			If Index > 0 And Index <= mvarNumItems Then
				DispText = mvarDispText(Index)
			End If
		End Get
	End Property

	Friend ReadOnly Property ObjTypeIndex(ByVal Index As Integer) As Integer
		Get
			If Index > 0 And Index <= mvarNumItems Then
				ObjTypeIndex = mvarObjTypeIndex(Index)
			End If
		End Get
	End Property

	''' <summary>
	''' RefRowIndex is read from 1 to NumItems, and new row i takes the old row RefRowIndex(i). For
	''' example, RefRowIndex(1) = 3 moves the old third row to the top. Each entry must fall between
	''' 0 and NumItems. An entry of 0 copies the placeholder.
	''' </summary>
	Friend Sub ReOrderGridInfo(ByRef RefRowIndex() As Integer)

		If EXE_Mode Then On Error Resume Next
		' With zero or one rows there is nothing to permute.
		If mvarNumItems <= 1 Then Exit Sub
		Dim Index As Integer
		Dim MyObjIndex As New List(Of Integer)
		Dim MyCurrentScenObjIndex As New List(Of Integer)
		Dim MyObjTag As New List(Of Integer)
		Dim MyScenIndex As New List(Of Integer)
		Dim MyMSOutScenIndex As New List(Of Integer)
		Dim MyDispText As New List(Of String)
		Dim MyObjTypeIndex As New List(Of Integer)
		' The snapshot lists get their own slot 0 so that they share the 1-based numbering with
		' RefRowIndex values.
		MyObjIndex.Add(0)
		MyCurrentScenObjIndex.Add(0)
		MyObjTag.Add(0)
		MyScenIndex.Add(0)
		MyMSOutScenIndex.Add(0)
		MyDispText.Add("0")
		MyObjTypeIndex.Add(0)
		' The rows are copied out first because writing in place would overwrite rows that later
		' steps still need to read.
		For Index = 1 To mvarNumItems
			MyObjIndex.Add(mvarObjIndex(Index))
			MyCurrentScenObjIndex.Add(mvarCurrentScenObjIndex(Index))
			MyObjTag.Add(mvarObjTag(Index))
			MyScenIndex.Add(mvarScenIndex(Index))
			MyMSOutScenIndex.Add(mvarMSOutScenIndex(Index))
			MyDispText.Add(mvarDispText(Index))
			MyObjTypeIndex.Add(mvarObjTypeIndex(Index))
		Next 
		For Index = 1 To mvarNumItems
			mvarObjIndex(Index) = MyObjIndex.Item(RefRowIndex(Index))
			mvarCurrentScenObjIndex(Index) = MyCurrentScenObjIndex.Item(RefRowIndex(Index))
			mvarObjTag(Index) = MyObjTag.Item(RefRowIndex(Index))
			mvarScenIndex(Index) = MyScenIndex.Item(RefRowIndex(Index))
			mvarMSOutScenIndex(Index) = MyMSOutScenIndex.Item(RefRowIndex(Index))
			mvarDispText(Index) = MyDispText.Item(RefRowIndex(Index))
			mvarObjTypeIndex(Index) = MyObjTypeIndex.Item(RefRowIndex(Index))
		Next 
	End Sub

	Private Sub Class_Initialize_Renamed()
		'Initialize all members
		mvarNumItems = 0
	End Sub

	Friend Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

	''' <summary>
	''' Empties every list through ClearAll, so a later AddGridItem starts again from the
	''' placeholder row.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		'Kill all of the existing stuff

		Call ClearAll()
	End Sub

End Class
