Imports NationalInstruments.Analysis.Math
Imports ImpComponents
Imports ImpMain
Partial Module FileIO_Mod

  ''' <summary>
  ''' Returns Nothing for cost reports, pipe range sets and any type not listed. TimeStep reaches
  ''' the solver only for pipe, junction and valve transients; -1 is passed when no step is given.
  ''' </summary>
  Friend Function GetStringExcelExportValue(LocalTableSource As ComponentData.objtypesEnum, ObjTag As Integer, ObjIndex As Integer, OutType As Integer, Optional TimeStep As Integer = -1) As String
    Dim ValueText As String = Nothing

    Select Case LocalTableSource
      Case ComponentData.objtypesEnum.objtypePipe
        ' The array spans 0 to MaxPipeIndex so that any valid ObjIndex is a legal slot; only that
        ' slot is read back.
        Dim PipeValues(GlobalDeclarations.MaxPipeIndex) As String
        SolveMod.GetPipeInputVars(PipeValues, OutType, ObjIndex, -1, -1)
        ValueText = PipeValues(ObjIndex)

      Case ComponentData.objtypesEnum.objtypePipeHTOutput
        Dim PipeHTValues(GlobalDeclarations.MaxPipeIndex) As String
        SolveMod.GetPipeHTInputVars(PipeHTValues, OutType, ObjIndex)
        ValueText = PipeHTValues(ObjIndex)

      Case ComponentData.objtypesEnum.objtypeSlurryOutput
        ' Single-object requests use slot 1 with a count of 1; slot 0 is never read.
        Dim SlurryIndexes(1) As Integer
        SlurryIndexes(1) = ObjIndex
        Dim SlurryValues(1) As String
        SolveMod.GetSlurryTextOnlyVars(1, SlurryIndexes, SlurryValues, OutType, 1)
        ValueText = SlurryValues(1)

      Case ComponentData.objtypesEnum.objtypeJct
        Dim JctValues(GlobalDeclarations.MaxJctIndex) As String
        SolveMod.GetJctInputVars(JctValues, OutType, ObjIndex, -1)
        ValueText = JctValues(ObjIndex)

      Case ComponentData.objtypesEnum.objtypePumpSummary
        Dim PumpIndexes(1) As Integer
        PumpIndexes(1) = ObjIndex
        Dim PumpValues(1) As String
        SolveMod.GetPumpSumTextOnlyVars(1, PumpIndexes, PumpValues, OutType, 1)
        ValueText = PumpValues(1)

      Case ComponentData.objtypesEnum.objtypeValveSummary
        Dim ValveIndexes(1) As Integer
        ValveIndexes(1) = ObjIndex
        Dim ValveValues(1) As String
        ' A transient's valve state is read from the output file, which the Output window closed.
        Dim OpenedFile As Boolean = GlobalDeclarations.FORMMDI.AnalysisType <> GlobalDeclarations.analysisTypeEnum.analysisTypeSteady AndAlso Not GlobalDeclarations.TransOutFile.FileIsOpen
        If OpenedFile Then GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, False)
        SolveMod.GetValveSumTextOnlyVars(1, ValveIndexes, ValveValues, OutType, 1, -1)
        If OpenedFile Then GlobalDeclarations.TransOutFile.CloseFile(False)
        ValueText = ValveValues(1)

      Case ComponentData.objtypesEnum.objtypeHexSummary
        Dim HexIndexes(1) As Integer
        HexIndexes(1) = ObjIndex
        Dim HexValues(1) As String
        SolveMod.GetHexSumTextOnlyVars(1, HexIndexes, HexValues, OutType, 1)
        ValueText = HexValues(1)

      Case ComponentData.objtypesEnum.objtypeTankSummary
        Dim TankIndexes(1) As Integer
        TankIndexes(1) = ObjIndex
        Dim TankValues(1) As String
        SolveMod.GetTankSumTextOnlyVars(1, TankIndexes, TankValues, OutType, 1)
        ValueText = TankValues(1)

      Case ComponentData.objtypesEnum.objtypePipeTransient
        Dim PipeTransValues(GlobalDeclarations.MaxPipeIndex) As String
        SolveMod.GetPipeInputVars(PipeTransValues, OutType, ObjIndex, -1, TimeStep)
        ValueText = PipeTransValues(ObjIndex)

      Case ComponentData.objtypesEnum.objtypeSlurryTransient
        Dim SlurryTransIndexes(1) As Integer
        SlurryTransIndexes(1) = ObjIndex
        Dim SlurryTransValues(1) As String
        SolveMod.GetSlurryTextOnlyVars(1, SlurryTransIndexes, SlurryTransValues, OutType, 1)
        ValueText = SlurryTransValues(1)

      Case ComponentData.objtypesEnum.objtypeJctTransient
        Dim JctTransValues(GlobalDeclarations.MaxJctIndex) As String
        SolveMod.GetJctInputVars(JctTransValues, OutType, ObjIndex, TimeStep)
        ValueText = JctTransValues(ObjIndex)

      Case ComponentData.objtypesEnum.objtypePumpTransient
        Dim PumpTransIndexes(1) As Integer
        PumpTransIndexes(1) = ObjIndex
        Dim PumpTransValues(1) As String
        SolveMod.GetPumpSumTextOnlyVars(1, PumpTransIndexes, PumpTransValues, OutType, 1)
        ValueText = PumpTransValues(1)

      Case ComponentData.objtypesEnum.objtypeValveTransient
        Dim ValveTransIndexes(1) As Integer
        ValveTransIndexes(1) = ObjIndex
        Dim ValveTransValues(1) As String
        SolveMod.GetValveSumTextOnlyVars(1, ValveTransIndexes, ValveTransValues, OutType, 1, TimeStep)
        ValueText = ValveTransValues(1)

      Case ComponentData.objtypesEnum.objtypeHexTransient
        Dim HexTransIndexes(1) As Integer
        HexTransIndexes(1) = ObjIndex
        Dim HexTransValues(1) As String
        SolveMod.GetHexSumTextOnlyVars(1, HexTransIndexes, HexTransValues, OutType, 1)
        ValueText = HexTransValues(1)

      Case ComponentData.objtypesEnum.objtypeTankTransient
        Dim TankTransIndexes(1) As Integer
        TankTransIndexes(1) = ObjIndex
        Dim TankTransValues(1) As String
        SolveMod.GetTankSumTextOnlyVars(1, TankTransIndexes, TankTransValues, OutType, 1)
        ValueText = TankTransValues(1)

      Case ComponentData.objtypesEnum.objtypeForceSet
        Dim ForceSetIndexes(1) As Integer
        ForceSetIndexes(1) = ObjIndex
        Dim ForceSetValues(1) As String
        SolveMod.GetForceSetTextOnlyVars(1, ForceSetIndexes, ForceSetValues, OutType, 1)
        ValueText = ForceSetValues(1)

      ' No value is produced here, so Nothing is returned.
      Case ComponentData.objtypesEnum.objtypeCostReport

      Case ComponentData.objtypesEnum.objtypePipeRangeSet

    End Select

    Return ValueText
  End Function

  Friend Function GetMaxMinSummaryExcelValues(TransFileIndex As Integer, Factor As Integer, ParameterID As Integer, PipeIndex As Integer, ByRef nSec As Integer, MinMaxFlag As GlobalDeclarations.MaxMinEnum, Units As String) As Object
    ' The transient file is looked up by pipe Number, not by array index, so the index is
    ' translated first.
    Dim PipeNumber As Integer = GlobalDeclarations.PipeObj(PipeIndex).Number

    ' A negative Factor passes the caller's Units with False. Any other Factor passes "None" with
    ' True, and Units is then ignored.
    If Factor < 0 Then
      Return ExcelExportTransFile(TransFileIndex).GetMaxMinWHValueOverall(ParameterID, PipeNumber, nSec, MinMaxFlag, Units, False)
    Else
      Return ExcelExportTransFile(TransFileIndex).GetMaxMinWHValueOverall(ParameterID, PipeNumber, nSec, MinMaxFlag, "None", True)
    End If
  End Function

  ''' <summary>
  ''' Time units always come from the transient control settings, not from the caller.
  ''' </summary>
  Friend Function GetMaxMinSummaryExcelTime(TransFileIndex As Integer, ParameterID As Integer, PipeIndex As Integer, nSec As Integer, MinMaxFlag As GlobalDeclarations.MaxMinEnum) As Object
    Dim PipeNumber As Integer = GlobalDeclarations.PipeObj(PipeIndex).Number
    Dim TimeUnits As String = ComponentData.TransientControl.TimeUnits

    Return ExcelExportTransFile(TransFileIndex).GetMaxMinTransWHSummaryValueTime(ParameterID, PipeNumber, nSec, MinMaxFlag, TimeUnits, False)
  End Function

  Friend Function GetMaxMinDetailedExcelValues(TransFileIndex As Integer, ParameterID As Integer, PipeIndex As Integer, StationNumber As Integer, MinMaxFlag As GlobalDeclarations.MaxMinEnum) As Object
    Dim PipeNumber As Integer = GlobalDeclarations.PipeObj(PipeIndex).Number

    Return ExcelExportTransFile(TransFileIndex).GetMaxMinTransWHSummaryValue(ParameterID, PipeNumber, StationNumber, MinMaxFlag, "None", True)
  End Function

  Friend Function GetMaxMinDetailedExcelTime(TransFileIndex As Integer, ParameterID As Integer, PipeIndex As Integer, StationNumber As Integer, MinMaxFlag As GlobalDeclarations.MaxMinEnum) As Object
    Dim PipeNumber As Integer = GlobalDeclarations.PipeObj(PipeIndex).Number

    Return ExcelExportTransFile(TransFileIndex).GetMaxMinTransWHSummaryValueTime(ParameterID, PipeNumber, StationNumber, MinMaxFlag, "None", False)
  End Function

  Friend Function GetSortedTagIndexList(SourceObjectType As ComponentData.objtypesEnum) As SortedList(Of Integer, Integer)
    Dim i As Integer
    Dim TagIndexList As New SortedList(Of Integer, Integer)

    Select Case SourceObjectType
      ' PipeInternal and PipeTransientMaxMin are listed like pipes, although
      ' GetStringExcelExportValue returns Nothing for them.
      Case ComponentData.objtypesEnum.objtypePipe, ComponentData.objtypesEnum.objtypePipeInternal, ComponentData.objtypesEnum.objtypeSlurryOutput, ComponentData.objtypesEnum.objtypePipeHTOutput, ComponentData.objtypesEnum.objtypePipeTransient, ComponentData.objtypesEnum.objtypeSlurryTransient, ComponentData.objtypesEnum.objtypePipeTransientMaxMin
        For i = 1 To GlobalDeclarations.MaxPipeIndex
          ' SortedList.Add throws an ArgumentException on a duplicate key, so two shown objects
          ' with the same Number stop the whole listing. Keys are the user-visible Numbers, which
          ' sets the number order; values are the array indexes the Get... functions expect.
          If GlobalDeclarations.PipeObj(i).ShowInOutput Then TagIndexList.Add(GlobalDeclarations.PipeObj(i).Number, i)
        Next

      Case ComponentData.objtypesEnum.objtypeJct, ComponentData.objtypesEnum.objtypeJctTransient
        For i = 1 To GlobalDeclarations.MaxJctIndex
          If GlobalDeclarations.JctObj(i).ShowInOutput Then TagIndexList.Add(GlobalDeclarations.JctObj(i).Number, i)
        Next

      Case ComponentData.objtypesEnum.objtypePumpSummary, ComponentData.objtypesEnum.objtypePumpTransient
        For i = 1 To GlobalDeclarations.MaxJctIndex
          If GlobalDeclarations.JctObj(i).JctType = GlobalDeclarations.JctTypeEnum.jctPump And GlobalDeclarations.JctObj(i).ShowInOutput Then TagIndexList.Add(GlobalDeclarations.JctObj(i).Number, i)
        Next

      Case ComponentData.objtypesEnum.objtypeValveSummary, ComponentData.objtypesEnum.objtypeValveTransient
        For i = 1 To GlobalDeclarations.MaxJctIndex
          Select Case GlobalDeclarations.JctObj(i).JctType
            Case 8, 9, 10, 21, 27
              If GlobalDeclarations.JctObj(i).ShowInOutput Then TagIndexList.Add(GlobalDeclarations.JctObj(i).Number, i)
          End Select
        Next

      Case ComponentData.objtypesEnum.objtypeHexSummary, ComponentData.objtypesEnum.objtypeHexTransient
        For i = 1 To GlobalDeclarations.MaxJctIndex
          If GlobalDeclarations.JctObj(i).JctType = GlobalDeclarations.JctTypeEnum.jctHeatExchanger And GlobalDeclarations.JctObj(i).ShowInOutput Then TagIndexList.Add(GlobalDeclarations.JctObj(i).Number, i)
        Next

      Case ComponentData.objtypesEnum.objtypeTankSummary, ComponentData.objtypesEnum.objtypeTankTransient
        For i = 1 To GlobalDeclarations.MaxJctIndex
          If GlobalDeclarations.JctObj(i).JctType = GlobalDeclarations.JctTypeEnum.jctTank And GlobalDeclarations.JctObj(i).ShowInOutput Then TagIndexList.Add(GlobalDeclarations.JctObj(i).Number, i)
        Next

      Case ComponentData.objtypesEnum.objtypeForceSet
        For i = 1 To Pipe_Mod.ForceSetManager.NumberofForceSets
          ' Force sets are keyed by ForceSetID and are listed without any ShowInOutput filter.
          TagIndexList.Add(Pipe_Mod.ForceSetManager(i).ForceSetID, i)
        Next
    End Select

    ' A type not handled above yields an empty list.
    Return TagIndexList
  End Function

  ''' <summary>
  ''' Repeats the dialog until the chosen folder holds cp_ver.txt or the user cancels. On success it
  ''' returns the result of UpdateControlAFT(9); on cancel it returns False. An empty or
  ''' non-existent folder reopens the dialog with no message.
  ''' </summary>
  Friend Function BrowseToChempakFolder() As Boolean
    Dim FolderPath, VersionFile As String
    Dim ValidFolder As Boolean = False
    Dim PathResult As Integer
    Dim Updated As Boolean
    Dim FolderDialog As New FolderBrowserDialog

    Do
      ' Each pass reopens at the stored path 9, not at the folder just rejected.
      FolderDialog.SelectedPath = GlobalDeclarations.PathObj(9).CurrentPath
      FolderDialog.Description = "Chempak Data File Location"
      If FolderDialog.ShowDialog() = DialogResult.OK Then
        FolderPath = FolderDialog.SelectedPath
        VersionFile = FolderPath & "\cp_ver.txt"
        If FolderPath.Length = 0 Then
          ValidFolder = False
        ElseIf Not System.IO.Directory.Exists(FolderPath) Then
          ValidFolder = False
        ElseIf Not System.IO.File.Exists(VersionFile) Then
          Dim Message As New System.Text.StringBuilder
          Message.AppendLine("Could not find the Chempak version file where the Chempak data files are located.")
          Message.AppendLine()
          Message.AppendLine("Please seelct the folder where the Chempak data files are located.")
          Common_Mod.ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
          ValidFolder = False
        Else
          ValidFolder = True
        End If

        If ValidFolder Then
          GlobalDeclarations.PathObj(9).FullPathString = FolderPath
          PathResult = GlobalDeclarations.PathObj(9).FindPathToFile(1, False)
          Updated = UpdateControlRENVEVIA(9)
          Return Updated
        End If
      Else
        ' Cancel sets ValidFolder only to leave the loop; the function then returns False.
        ValidFolder = True
      End If
    Loop While Not ValidFolder

    Return False
  End Function

  ''' <summary>
  ''' Does nothing unless the transient output file is open, and always leaves it closed. The
  ''' run-terminated status is set first because the trailing writes below read it. The header is
  ''' updated in a second open, after the first close.
  ''' </summary>
  Friend Sub TruncateOUTFileToCurrentTimeStep()
    If Not GlobalDeclarations.TransOutFile.FileIsOpen Then Exit Sub

    Dim LastStep As Long = CLng(SolverTransientCommon.LastStepWritten)
    Dim TotalSteps As Object = ComponentData.TransientControl.TotalTimeSteps

    SolveMod.RunCompleteFlag = 2
    ' CInt throws an OverflowException if the last step written exceeds the Integer range; the
    ' header update below keeps the full Long.
    SolveMod.RunTerminatedTimeStep = CInt(LastStep)
    SolveMod.RunTerminatedTime = SolverTransientCommon.LastTimeWritten

    ' Force calculations are finalized before WriteForceSetInfo writes their results.
    SolveMod.FinalizeAllForceCalcs()
    GlobalDeclarations.TransOutFile.WriteWHSummaryOutput()
    GlobalDeclarations.TransOutFile.WriteWHDesignAlertStatus()
    GlobalDeclarations.TransOutFile.WriteForceSetInfo()
    ' The total passed is the configured TotalTimeSteps, not the last step written.
    GlobalDeclarations.TransOutFile.WriteRunCompleteStatus(SolveMod.RunCompleteFlag, CInt(TotalSteps), SolveMod.RunTerminatedTime)
    GlobalDeclarations.TransOutFile.CloseFile(False)

    GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, True)
    GlobalDeclarations.TransOutFile.UpdateHeaderForNewTruncatedTime(LastStep)
    GlobalDeclarations.TransOutFile.CloseFile(False)
  End Sub


#Region "API"

#Region "Helpers"
  ''' <summary>
  ''' Builds XML text in memory with two spaces of indentation per nesting level. A stack holds the
  ''' names of open elements so that end tags match their start tags in reverse order.
  ''' </summary>
  Friend Class XMLStringWriter
    Public Contents As System.Text.StringBuilder

    Public Sub New()
      Contents = New System.Text.StringBuilder
      ' The declaration is written first so it is always the first line of the output.
      Contents.AppendLine("<?xml version=""1.0"" encoding=""utf-8"" ?>")
      UnclosedElements = New Stack(Of String)
    End Sub

    ''' <summary>
    ''' Adds the full start tag, inner data, and end tag for an element.
    ''' </summary>
    ''' <param name="elementName">The name of the element.</param>
    ''' <param name="elementInnerData">The data between the starting & ending element tags.</param>
    ''' <param name="Attributes">(Optional) The attributes to be associated with the element.</param>
    ''' <remarks>The element name and keys for the attributes parameter cannot have spaces or other special characters.</remarks>
    Public Sub AddFullElement(elementName As String, elementInnerData As String, Optional Attributes As Dictionary(Of String, String) = Nothing)
      'Add the element Beginning
      BeginElement(elementName, False, Attributes) 'Prevent BeginElement() from adding a new line until after the inner data is added.

      'Now, add in the  inner data
      AddInnerDataToMostRecentOpenedElement(elementInnerData, False) 'Prevent Add...() from adding a new line until after the inner data is added.

      'Ok, finally, end the element
      EndElement(False) 'Close the element on the same line as its inner data.
    End Sub

    ''' <summary>
    ''' Adds an element start tag to the end of this XMLStringWriter instance. If NewLine is set to True (default), a new line is added after the start tag.
    ''' </summary>
    ''' <param name="elementName">The name of the element.</param>
    ''' <param name="NewLine">Appends the element start tag with a new line at the end. The default value is 'True'.</param>
    ''' <param name="Attributes">(Optional) The attributes to be associated with the element.</param>
    ''' <remarks>The element name and keys for the attributes parameter cannot have spaces or other special characters.</remarks>
    Public Sub BeginElement(elementName As String, Optional NewLine As Boolean = True, Optional Attributes As Dictionary(Of String, String) = Nothing)
      ' The indent is two spaces per element still open, counted before this name is pushed.
      ' Example: with two elements open, the new start tag gets 4 spaces.
      Dim strToAdd As String = Space(UnclosedElements.Count * 2) + "<" + elementName

      ' Add the element name to the stack of unclosed elements
      UnclosedElements.Push(elementName)

      ' Add in any attributes
      If Attributes IsNot Nothing Then
        For Each keyValPair As KeyValuePair(Of String, String) In Attributes
          ' Keys and values are written as given, so both must already be valid XML text apart
          ' from ampersands.
          strToAdd += " " + keyValPair.Key + "=""" + keyValPair.Value + """" 'Note that double quotes (") inside of a string are denoted by adding a double quote (").
        Next
      End If

      strToAdd += ">"
      If NewLine Then
        Me.Contents.AppendLine(strToAdd)
      Else
        Me.Contents.Append(strToAdd)
      End If

    End Sub
    ''' <summary>
    ''' Adds text information to the last element that was opened, but not closed.
    ''' </summary>
    ''' <param name="elementInnerData">The inner data to be added.</param>
    ''' <param name="NewLine">(Optional) Adds a line break after the inner data. Default is True.</param>
    Public Sub AddInnerDataToMostRecentOpenedElement(elementInnerData As String, Optional NewLine As Boolean = True)
      If NewLine Then
        Me.Contents.AppendLine(elementInnerData)
      Else
        Me.Contents.Append(elementInnerData)
      End If

    End Sub

    ''' <summary>
    ''' Closes the most recent element that was opened, but not closed. 
    ''' </summary>
    ''' <param name="NewLine">(Optional) Indents the closing tag to its nesting level. Default is True.</param>
    ''' <remarks>Closing all elements will allow for ToString() to execute properly and form valid XML content.</remarks>

    Public Sub EndElement(Optional NewLine As Boolean = True)
      ' Extra EndElement calls write a console message and return without changing Contents.
      If UnclosedElements.Count < 1 Then
        Console.WriteLine("Error: No elements are unclosed.")
        Exit Sub
      End If

      If NewLine Then
        ' The closing element is still on the stack while the indent is computed, hence the minus
        ' one, which matches its start tag. Example: closing a third-level element (count 3) gives
        ' 4 spaces, as its start tag got with count 2.
        Me.Contents.AppendLine(Space((UnclosedElements.Count - 1) * 2) + "</" + UnclosedElements.Pop + ">")
      Else
        ' Even with NewLine False, a line break still follows the end tag; only the indentation is
        ' dropped. AddFullElement relies on this to end each one-line element.
        Me.Contents.AppendLine("</" + UnclosedElements.Pop + ">")
      End If
    End Sub

    ''' <summary>
    ''' Closes all unclosed elements. 
    ''' </summary>
    ''' <remarks>Closing all elements will allow for ToString() to execute properly and form valid XML content.</remarks>
    Public Sub CloseAllOpenedElements()
      If UnclosedElements.Count > 0 Then
        'Close all elements in the stack until the stack is empty
        While UnclosedElements.Count
          EndElement()
        End While
      End If
    End Sub

    ''' <summary>
    ''' Returns the XML content as a string.
    ''' </summary>
    ''' <remarks>This invokes CloseAllOpenedElements()</remarks>
    Public Overrides Function toString() As String
      'Close all elements before converting to string
      CloseAllOpenedElements()

      'Sanitize input before converting to string
      SanitizeInput()

      Return Contents.ToString
    End Function

    ''' <summary>
    ''' Escapes the ampersands in the contents.
    ''' </summary>
    Public Function SanitizeInput()
      ' This escapes every ampersand in Contents, in element data and attribute values alike.
      Contents = Contents.Replace("&", "&amp;")
    End Function

    Private UnclosedElements As Stack(Of String)
  End Class

  Friend Class APIGetInfo
    Friend ObjectInfo As APIObjectInfo
    Friend ParamInfo As APIParameterInfo

    Public Sub New(ObjType As AFTAPI.ObjectType, ObjTag As Integer, ParamID As AFTAPI.GetParameters)
      ObjectInfo = New APIObjectInfo(ObjType, ObjTag)
      ParamInfo = New APIParameterInfo(ParamID)
    End Sub
  End Class

  Friend Class APISetInfo
    Friend SetType As AFTAPI.SetType
    Friend ParamPreviousValue As Object
    Friend UserValue As Object
    Friend UserUnits As String
    ''' <summary>
    ''' Unless changed, a set request uses the set-equal-to change code.
    ''' </summary>
    Friend ChangeCodeEquivalentID As ComponentData.ChangeCodeEnum = ComponentData.ChangeCodeEnum.chngSetEqualTo

    Friend ObjectInfo As APIObjectInfo
    Friend ParamInfo As APIParameterInfo

    Public Sub New(ObjType As AFTAPI.ObjectType, ObjTag As Integer, ParamID As Integer, SetTypeIn As AFTAPI.SetType, UserValueIn As Object, Optional UserUnitsIn As String = Nothing)
      SetType = SetTypeIn
      UserValue = UserValueIn
      UserUnits = UserUnitsIn
      ObjectInfo = New APIObjectInfo(ObjType, ObjTag)
      ParamInfo = New APIParameterInfo(ParamID)
    End Sub
  End Class

  Friend Class APIObjectInfo
    Friend Type As AFTAPI.ObjectType
    ''' <summary>
    ''' Only Type and Tag are set by the constructor; JctType, Index, Name and ObjError keep these
    ''' defaults until assigned.
    ''' </summary>
    Friend JctType As JunctionTypeEnum = CType(-1, JunctionTypeEnum)
    Friend Tag As Integer
    Friend Index As Integer = -1
    Friend Name As String = ""
    Friend ObjError As String = "None"

    Public Sub New(TypeIn As AFTAPI.ObjectType, TagIn As Integer)
      Type = TypeIn
      Tag = TagIn
    End Sub
  End Class

  Friend Class APIParameterInfo
    Friend ID As Integer
    Friend Name As String = ""
    Friend DataType As String = ""
    Friend Value As String = ""
    Friend Units As String = "None"
    ''' <summary>
    ''' A TimeStep of -1 matches the default GetStringExcelExportValue uses when no step is given.
    ''' </summary>
    Friend TimeStep As Integer = -1
    Friend ParamError As String = "None"
    Friend ChangeParamEquivalentID As ComponentData.ChangeParamsEnum = CType(-1, ComponentData.ChangeParamsEnum)
    Friend OutputParamEquivalentID As Integer = -1
    Public Sub New(IDIn As Integer)
      ID = IDIn
    End Sub
  End Class

  ''' <summary>
  ''' Members after NotInProgress take consecutive values, so Started is 2 and Complete is 19.
  ''' Inserting a member renumbers every later one.
  ''' </summary>
  Friend Enum ThreadedSaveState
    NotInProgress = 1
    Started
    Headers
    Preferences
    Annotations
    Bookmarks
    Groups
    DesignAlertsAndEvents
    Graphs
    GSCData
    ForceData
    ExcelExport
    Layers
    DatabaseConnections
    ScenarioManager
    UserAddLoss
    RawData
    OutputReferences
    Complete
  End Enum
#End Region

#End Region

End Module
