Option Strict Off
Option Explicit On

Imports ImpMath
Imports DevExpress.XtraCharts
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module Output_Mod

#Region "Print Out Parameters To File"
    '------------------------------------------------------------------------
    'PURPOSE: Saves off parameters to file for debugging purposes
    '         This is not called by anything so it can manually be called from the immediate window in debug mode
    Private Sub PrintParametersToFile()
        ' A relative path, so the file lands in the current working directory and replaces any
        ' earlier file of that name.
        Dim O_File As New System.IO.StreamWriter("OutputParameters.txt")
        'List all output Params in order of their object

        Dim OutParam As OutputParameter

        Dim ArrayOfArrays As Object = New OutputParameter()() {PipeOutputParams, JctOutputParams, PipeInternalParams, PipeOptOutputParams, _
                PumpSumOutputParams, ValveSumOutputParams, HexSumOutputParams, TankSumOutputParams, CostReportOutputParams, PipeHTOutputParams, _
                SlurryOutputParams, ForceSumOutputParams}
        For Each outputParamArray As OutputParameter() In ArrayOfArrays
            ' The divider is written even for a Nothing array, so the blocks always match the
            ' order of the arrays listed above.
            O_File.WriteLine("====================")
            If Not outputParamArray Is Nothing Then
                For Each OutParam In outputParamArray
                    If Not OutParam Is Nothing Then
                        O_File.WriteLine(OutParam.OutputCtrlName & vbTab & OutParam.Description & vbTab & OutParam.VRText)
                    End If
                Next
            End If

        Next

        O_File.Close()
    End Sub
#End Region

    '------------------------------------------------------------------------
    'PURPOSE: Change the pertinent Slurry Output Params to match the current slurryType
    Friend Sub ChangeSlurryOutputParameters(ByVal LocalOutputParams() As OutputParameter)
        Dim StringName As String
        Dim OutParam1 As OutputParameter

        ' The slots 7, 36, 37 and 44 to 47 are fixed positions in the caller's array. Reordering
        ' that array relabels the wrong parameters. The simple slurry type gets water labels (Iw,
        ' Sw), and every other type gets fluid labels (If, Sf).
        OutParam1 = LocalOutputParams(7)
        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            OutParam1.OutputCtrlName = "Iw"
            StringName = "Iw"
            OutParam1.SetHeaderText(StringName)
            OutParam1.Description = "Head loss of clear water only per length of pipe - does not include the added head gradient due to slurry"

        Else
            OutParam1.OutputCtrlName = "If"
            StringName = "If"
            OutParam1.SetHeaderText(StringName)
            OutParam1.Description = "Head loss of clear fluid only per length of pipe - does not include the added head gradient due to slurry"
        End If
        OutParam1 = Nothing

        OutParam1 = LocalOutputParams(36)
        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            OutParam1.OutputCtrlName = "Im - Iw / Sm - Sw"
            StringName = "(Im - Iw) / (Sm - Sw)"
            OutParam1.SetHeaderText(StringName)
        Else
            OutParam1.OutputCtrlName = "Im - If / Sm - Sf"
            StringName = "(Im - If) / (Sm - Sf)"
            OutParam1.SetHeaderText(StringName)
        End If
        OutParam1 = Nothing

        OutParam1 = LocalOutputParams(37)
        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            OutParam1.OutputCtrlName = "Im - Iw"
            StringName = "Im - Iw"
            OutParam1.SetHeaderText(StringName)
        Else
            OutParam1.OutputCtrlName = "Im - If"
            StringName = "Im - If"
            OutParam1.SetHeaderText(StringName)
        End If
        OutParam1 = Nothing

        ' Slots 44 to 47 change only the control name and description. Their header text is left
        ' as set elsewhere.
        OutParam1 = LocalOutputParams(44)
        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            OutParam1.OutputCtrlName = "Velocity Standard (at Jm equals Iw)"
            OutParam1.Description = "Mean velocity of slurry based on entire pipe diameter when Jm = Iw with horizontal orientation"
        Else
            OutParam1.OutputCtrlName = "Velocity Standard (at Jm equals If)"
            OutParam1.Description = "Mean velocity of slurry based on entire pipe diameter when Jm = If with horizontal orientation"
        End If
        OutParam1 = Nothing

        OutParam1 = LocalOutputParams(45)
        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            OutParam1.OutputCtrlName = "Jm Standard (at Jm equals Iw)"
            OutParam1.Description = "Value of head loss of slurry mixture per length of pipe which equals Iw with horizontal orientation"
        Else
            OutParam1.OutputCtrlName = "Jm Standard (at Jm equals If)"
            OutParam1.Description = "Value of head loss of slurry mixture per length of pipe which equals If with horizontal orientation"
        End If
        OutParam1 = Nothing

        OutParam1 = LocalOutputParams(46)
        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            OutParam1.OutputCtrlName = "Volumetric Flow Standard (at Jm equals Iw)"
            OutParam1.Description = "Volumetric flow rate of slurry when Jm = Iw with horizontal orientation"
        Else
            OutParam1.OutputCtrlName = "Volumetric Flow Standard (at Jm equals If)"
            OutParam1.Description = "Volumetric flow rate of slurry when Jm = If with horizontal orientation"
        End If
        OutParam1 = Nothing

        OutParam1 = LocalOutputParams(47)
        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            OutParam1.OutputCtrlName = "Mass Flow Standard (at Jm equals Iw)"
            OutParam1.Description = "Mass flow rate of slurry when Jm = Iw with horizontal orientation"
        Else
            OutParam1.OutputCtrlName = "Mass Flow Standard (at Jm equals If)"
            OutParam1.Description = "Mass flow rate of slurry when Jm = If with horizontal orientation"
        End If
        OutParam1 = Nothing

        ' Called once after all seven entries have been relabelled, not after each one.
        GlobalDeclarations.LanguageObj.UpdateLanguage(False, False)
    End Sub

    '------------------------------------------------------------------------
    'PURPOSE: Clean up output units when loading runs from archiving
    Friend Sub CheckOutputUnits()
        With OutputData
            ' Each parameter array is checked against its own display order and its own used
            ' count. Mixing the pairs would validate units against the wrong parameter.
            CheckAndResetOutputUnits(PipeOutputParams, .DisplayOrderPipe, .NumPipeParamsUsed)
            CheckAndResetOutputUnits(JctOutputParams, .DisplayOrderJct, .NumJctParamsUsed)
            CheckAndResetOutputUnits(PipeTransOutputParams, .DisplayOrderPipeTrans, .NumPipeTransParamsUsed)
            CheckAndResetOutputUnits(PumpSumOutputParams, .DisplayOrderPumpSum, .NumPumpSumParamsUsed)
            CheckAndResetOutputUnits(ValveSumOutputParams, .DisplayOrderValveSum, .NumValveSumParamsUsed)
            CheckAndResetOutputUnits(ForceSumOutputParams, .DisplayOrderForceSum, .NumForceSumParamsUsed)
        End With
    End Sub
    Private Sub CheckAndResetOutputUnits(ByRef LocalOutputObj() As OutputParameter, ByRef OutputOrder() As ComponentData.OutputDisplayStruct, ByRef NumShown As Integer)
        Dim n, outputID As Integer
        ' OutputOrder is read from index 1 through NumShown, so it must hold at least NumShown + 1
        ' entries. When NumShown is 0, nothing is checked.
        For n = 1 To NumShown
            outputID = OutputOrder(n).ParamID
            ' Display-order entries whose ParamID has no parameter object are left untouched.
            If LocalOutputObj(outputID) IsNot Nothing Then
                With LocalOutputObj(outputID)
                    ' Parameters without units, or with UnitType -1, keep whatever display unit
                    ' was stored.
                    If .UsesUnits = True And Not .UnitType = -1 Then
                        ' A unit that does not exist is replaced first. Only an existing unit is
                        ' then tested against the parameter's unit family. Either failure falls
                        ' back to the preferred unit for that UnitType, and a valid stored choice
                        ' is kept.
                        If UnitsExist(OutputOrder(n).OutputDisplayUnits) = False Then
                            OutputOrder(n).OutputDisplayUnits = ParameterData.PreferredUnits(.UnitType)
                        Else
                            If IsUnitsInFamily(.UnitType, OutputOrder(n).OutputDisplayUnits) = False Then
                                OutputOrder(n).OutputDisplayUnits = ParameterData.PreferredUnits(.UnitType)
                            End If
                        End If
                    End If
                End With

            End If
        Next
    End Sub

    '------------------------------------------------------------------------
    'PURPOSE: Create a list of output parameters
    'Creates a list of output parameters using the list box provided
    'ShowTextParameters is set TRUE when loading the Plot list to allow TEXT parameters
    '------------------------------------------------------------------------
    'This one loads a list box
    Friend Sub LoadOutputParametersIntoList(ByRef List1 As AFTListBox, ByRef ObjType As objtypesEnum, Optional ByRef AllParameters As Boolean = False, Optional ByRef ShowTextParameters As Boolean = False)
        ' Errors are suppressed only in EXE_Mode. Otherwise a failure inside the listing
        ' propagates to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim X As Integer
        Dim OutputParameters() As OutputParameter
        Dim NumOutputParams As Integer
        Dim Transient As Boolean
        Select Case ObjType
            Case objtypesEnum.objtypePipe
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPid_Pipe
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = PipeOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypePipeTransient
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPid_Pipe
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = PipeTransOutputParams(X)
                Next X
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypeJct
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPid_FJunc
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = JctOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypeJctTransient
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPid_FJunc
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = JctTransOutputParams(X)
                Next X
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypePumpSummary
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPSum_Pump
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = PumpSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypePumpTransient
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPSum_Pump
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = PumpTransSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypeValveSummary
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPSum_Valve
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = ValveSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypeValveTransient
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPSum_Valve
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = ValveTransSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = True
            ' Hex, cost, projection, slurry, force, structure and head-tank types leave
            ' NumOutputParams at 0. The listing loops then run zero times, so the unallocated
            ' OutputParameters array is never indexed.
            Case objtypesEnum.objtypeHexSummary
            Case objtypesEnum.objtypeHexTransient
            Case objtypesEnum.objtypeTankSummary
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPSum_Tank
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = TankSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypeTankTransient
                'Fill array of output parameters to be listed
                NumOutputParams = NSOPSum_Tank
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = TankTransSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypeCostReport
            Case (objtypesEnum.objtypeProjectionReport)
            Case objtypesEnum.objtypeSlurryOutput
                'SlurryOutput parameters now directly inserted into the slurry output form, no list needed.
            Case ObjItemTypeEnum.ObjtypeForceSummary
            Case ObjItemTypeEnum.ObjTypeSTLStructure
            Case ObjItemTypeEnum.ObjTypeStructLib
            Case objtypesEnum.objtypePipeHTOutput
                'Pipe Head Tanks do not appear in Runs - so actions for output parameters can be ignored
        End Select

        List1.BindStart()
        List1.BindEnd()
        For X = 1 To NumOutputParams

            'Don't allow not available parameters
            If OutputParameters(X).DisplayStatus >= 0 Then
                'If AllParameters is True then ignore the Display Status
                If AllParameters = True Or OutputParameters(X).DisplayStatus > 0 Then
                    ' In a transient listing, only parameters with ArchiveTransient set are
                    ' offered. A steady-state listing ignores that flag.
                    If Transient = False Or OutputParameters(X).ArchiveTransient <> False Then
                        If ShowTextParameters = True Or OutputParameters(X).TextOnlyOutput = False Then
                            ' The list box stores the position X, which equals the index in the
                            ' source array because nothing is skipped in this version.
                            List1.AFTListAdd(OutputParameters(X).OutputCtrlName, X)
                        End If
                    End If
                End If
            End If
        Next X
        'Clean up, including clearing references to other variables
        For X = 1 To NumOutputParams
            OutputParameters(X) = Nothing
        Next X
    End Sub

    'This one loads a combo box
    Friend Sub LoadOutputParametersIntoList(ByRef List1 As AFTComboBox, ByRef ObjType As objtypesEnum, Optional ByRef AllParameters As Boolean = False, Optional ByRef ShowTextParameters As Boolean = False)
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim X As Integer

        Dim OutputParameters() As OutputParameter
        Dim NumOutputParams As Integer
        Dim Transient As Boolean
        Dim LoopFirst As Integer
        Select Case ObjType
            Case objtypesEnum.objtypePipe
                'Fill array of output parameters to be listed
                NumOutputParams = 196
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = PipeOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypePipeTransient
                'Fill array of output parameters to be listed
                NumOutputParams = 196
                ReDim OutputParameters(NumOutputParams)
                LoopFirst = 0
                For X = 1 To NumOutputParams
                    ' These three IDs are left out of the transient pipe list. Later entries move
                    ' up one slot for each one skipped, so only the kept entries stay contiguous
                    ' from slot 1.
                    Select Case PipeTransOutputParams(X).ID
                        Case 56, 57, 58
                            Continue For
                    End Select
                    LoopFirst += 1
                    OutputParameters(LoopFirst) = PipeTransOutputParams(X)
                Next
                ' The array keeps its full size, but only the first LoopFirst slots are filled and
                ' the rest stay Nothing. The listing loop below must run only to this reduced
                ' count, or it would read the empty tail.
                NumOutputParams = LoopFirst 'Change count of output parameters to exclude those unused
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypeJct
                'Fill array of output parameters to be listed
                NumOutputParams = 69
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = JctOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypeJctTransient
                'Fill array of output parameters to be listed
                NumOutputParams = 69
                ReDim OutputParameters(NumOutputParams)
                LoopFirst = 0
                For X = 1 To NumOutputParams
                    ' The same packing as for pipes. IDs 31, 32 and 33 are left out of the
                    ' transient junction list.
                    Select Case JctTransOutputParams(X).ID
                        Case 31, 32, 33
                            Continue For
                    End Select
                    LoopFirst += 1
                    OutputParameters(LoopFirst) = JctTransOutputParams(X)
                Next
                NumOutputParams = LoopFirst 'Change count of output parameters to exclude those unused
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypePumpSummary
                'Fill array of output parameters to be listed
                NumOutputParams = 55
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = PumpSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypePumpTransient
                'Fill array of output parameters to be listed
                NumOutputParams = 55
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = PumpTransSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypeValveSummary
                'Fill array of output parameters to be listed
                NumOutputParams = 26
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = ValveSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypeValveTransient
                'Fill array of output parameters to be listed
                NumOutputParams = 26
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = ValveTransSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypeHexSummary
            Case objtypesEnum.objtypeHexTransient
            Case objtypesEnum.objtypeTankSummary
                'Fill array of output parameters to be listed
                NumOutputParams = 16
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = TankSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = False
            Case objtypesEnum.objtypeTankTransient
                'Fill array of output parameters to be listed
                NumOutputParams = 16
                ReDim OutputParameters(NumOutputParams)
                For X = 1 To NumOutputParams
                    OutputParameters(X) = TankTransSumOutputParams(X)
                Next X
                'Determine if transient run
                Transient = True
            Case objtypesEnum.objtypeCostReport
            Case (objtypesEnum.objtypeProjectionReport)
            Case objtypesEnum.objtypeSlurryOutput
                'SlurryOutput parameters now directly inserted into the slurry output form, no list needed.
            Case ObjItemTypeEnum.ObjtypeForceSummary
            Case ObjItemTypeEnum.ObjTypeSTLStructure
            Case ObjItemTypeEnum.ObjTypeStructLib
            Case objtypesEnum.objtypePipeHTOutput
                'Pipe Head Tanks do not appear in Runs - so actions for output parameters can be ignored


        End Select

        List1.BindStart()
        List1.BindEnd()
        For X = 1 To NumOutputParams

            'Don't allow not available parameters
            If OutputParameters(X).DisplayStatus >= 0 Then
                'If AllParameters is True then ignore the Display Status
                If AllParameters = True Or OutputParameters(X).DisplayStatus > 0 Then
                    If Transient = False Or OutputParameters(X).ArchiveTransient <> False Then
                        If ShowTextParameters = True Or OutputParameters(X).TextOnlyOutput = False Then
                            ' The combo stores the parameter's own ID, not its position X. In the
                            ' transient cases entries are skipped and packed, so a position here
                            ' no longer matches the source index.
                            List1.AFTListAdd(OutputParameters(X).OutputCtrlName, OutputParameters(X).ID)
                        End If
                    End If
                End If
            End If
        Next X
        'Clean up, including clearing references to other variables
        For X = 1 To NumOutputParams
            OutputParameters(X) = Nothing
        Next X
    End Sub


    '------------------------------------------------------------------------
    'PURPOSE: Returns the grand total number of sections in a run (used for progress indicator.)
    'Ignores pipes that are not set to be shown in output
    'Created 3/14/2007
    '------------------------------------------------------------------------
    Friend Function TotalNumberOfSections(Optional ByRef IgnorePipesNotShown As Boolean = False) As Long
        Dim I As Integer
        ' With MaxPipeIndex at 0 the loop does not run and the total is 0.
        TotalNumberOfSections = 0
        For I = 1 To MaxPipeIndex
            ' When IgnorePipesNotShown is False every pipe counts. Because Or does not
            ' short-circuit, PipeObj(I) is read for every index from 1 to MaxPipeIndex either way.
            If Not IgnorePipesNotShown Or PipeObj(I).ShowInOutput <> 0 Then
                TotalNumberOfSections = TotalNumberOfSections + PipeObj(I).NumTransientOutputSections
            End If
        Next I
    End Function

    Friend Function TotalNumberOfSectionsMaxMin(Optional ByRef IgnorePipesNotShown As Boolean = False) As Long
        Dim I As Integer
        TotalNumberOfSectionsMaxMin = 0
        For I = 1 To MaxPipeIndex
            If Not IgnorePipesNotShown Or PipeObj(I).ShowInOutput <> 0 Then
                ' Each pipe contributes NSections + 1 entries. For example, three shown pipes of
                ' 10 sections each give 33.
                TotalNumberOfSectionsMaxMin = TotalNumberOfSectionsMaxMin + PipeObj(I).NSections + 1
            End If
        Next I
    End Function

    '------------------------------------------------------------------------
    'Purpose: Export Grid to Excel
    '------------------------------------------------------------------------
    Friend Sub ExportGrid(ByRef FileNum As Integer, ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Separator As String, ByVal Quote As String)
        ' FileNum must already be opened by the caller with FileOpen. This routine neither opens
        ' nor closes it.
        Dim I, J As Integer
        Dim TextX As String

        With Grid1
            For I = 0 To .Rows - 1
                ' Every column but the last is followed by the separator. The last cell ends the
                ' line with PrintLine, so rows carry no trailing separator. Row 0 and column 0 are
                ' included, so fixed header cells are exported too.
                For J = 0 To .Cols - 2
                    TextX = Grid1.TextMatrix(I, J)
                    ' Commas are stripped before the text test, so a number like "1,234.5" is
                    ' written unquoted as 1234.5. Text cells are written from the original cell
                    ' text, so their commas stay inside the quotes.
                    TextX = TextX.Replace(",", "")
                    If IsText(TextX) = True Then
                        Print(FileNum, Quote & Non_vbCrLf_String(.TextMatrix(I, J)) & Quote & Separator)
                    Else
                        Print(FileNum, TextX & Separator)
                    End If
                Next J
                TextX = Grid1.TextMatrix(I, .Cols - 1)
                TextX = TextX.Replace(",", "")
                If IsText(TextX) = True Then
                    PrintLine(FileNum, Quote & Non_vbCrLf_String(.TextMatrix(I, .Cols - 1)) & Quote)
                Else
                    PrintLine(FileNum, TextX)
                End If
            Next I
        End With
    End Sub

    Friend Sub ExportTree(ByVal FileNum As Integer, ByVal Tree As DevExpress.XtraTreeList.TreeList, ByVal Quote As String)
        For Each nde As DevExpress.XtraTreeList.Nodes.TreeListNode In Tree.Nodes
            ExportNode(FileNum, nde, Quote)
        Next
    End Sub

    ''' <summary>
    ''' Writes the node's first-column text, then its children, depth first. No indentation is
    ''' written, so the hierarchy shows only through the order of the lines.
    ''' </summary>
    Friend Sub ExportNode(ByVal FileNum As Integer, ByVal Node As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal Quote As String)
        PrintLine(FileNum, Quote & Node.GetDisplayText(0) & Quote)
        For Each nde As DevExpress.XtraTreeList.Nodes.TreeListNode In Node.Nodes
            ExportNode(FileNum, nde, Quote)
        Next
    End Sub

    '------------------------------------------------------------------------
    'PURPOSE: Export all pipe transients
    'Created 4/29/2008
    '------------------------------------------------------------------------
    Private Sub ExportAllPipeTransients(ByRef FileNum As Integer, ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Separator As String, ByVal Quote As String)
        Dim TransSection As Long
        Dim TransTime As Single
        Dim SavedValue As Long
        ' Only for file data type 1 are the arrays set up in solver units before any time is
        ' stepped through.
        If FORMOutput.TransientFileDataType = 1 Then
            FORMOutput.TransientFileData.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
        End If
        ' The slider position is saved here and restored after the loop, so the form returns to
        ' the time the user was viewing.
        SavedValue = FORMOutput.SLD_TransientGrid.Value
        ' Only every Frequency-th time step is visited, so Frequency must be greater than zero.
        ' For example, with Frequency 10 and TimeStep 0.01, steps 0, 10 and 20 give times 0, 0.1
        ' and 0.2 and slider positions 0, 1 and 2.
        For TransSection = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
            TransTime = TransSection * SectioningData.TimeStep
            ' Times that the detailed-output filter rejects are skipped entirely and leave no
            ' blank line.
            If FORMOutput.ShowCurrentTimeInDetailedOutput(TransTime) Then
                FORMOutput.SLD_TransientGrid.Value = TransSection \ TransientControl.Frequency
                ' The scroll handler is called directly after each Value change. ExportGrid then
                ' reads Grid1 immediately after it.
                FORMOutput.SLD_TransientGrid_Scroll(FORMOutput.SLD_TransientGrid, New System.EventArgs)
                ' Each exported time block is preceded by a blank line to separate it from the
                ' previous one.
                PrintLine(FileNum, "")
                ExportGrid(FileNum, Grid1, Separator, Quote)
            End If
        Next
        FORMOutput.SLD_TransientGrid.Value = SavedValue
        FORMOutput.SLD_TransientGrid_Scroll(FORMOutput.SLD_TransientGrid, New System.EventArgs)
    End Sub

    '------------------------------------------------------------------------
    'PURPOSE: Export list
    'Created 4/29/2008
    '------------------------------------------------------------------------
    Private Sub ExportList(ByRef FileNum As Integer, ByRef List1 As System.Windows.Forms.ListBox, ByVal Separator As String, ByVal Quote As String)
        Dim I As Integer
        With List1
            For I = 0 To .Items.Count - 1
                ' Empty or Nothing items are skipped, so the file has no blank quoted lines.
                If Not String.IsNullOrEmpty(List1.Items(I)) Then
                    PrintLine(FileNum, Quote & List1.Items(I) & Quote)
                End If
            Next I
        End With
    End Sub

End Module
