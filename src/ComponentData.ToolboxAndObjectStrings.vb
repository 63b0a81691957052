' Sets up the per-junction-type toolbox defaults, builds junction objects and registers them in
' per-type arrays, and converts older junction and pipe data lines. It also connects and checks
' every pipe and junction, walks pipe paths through two-pipe junctions, and pulls tag and name
' fields out of data strings. The methods share module state: ToolboxData, JctObj, PipeObj, the
' per-type junction arrays, NumberOfComponentTypes, MaxJctIndex and MaxPipeIndex. Option Compare
' Text makes the = string comparisons below case-insensitive, but not the String.Replace and
' StartsWith calls.
Option Compare Text
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Statistics
Imports NationalInstruments.Math
Imports NationalInstruments.Analysis
Imports C1.Win.C1FlexGrid
Imports ImpControls
Imports System.ServiceModel
Imports CodeBase.ComponentData
Imports CodeBase.GlobalDeclarations
Imports CodeBase.Workspace_Mod


Partial Module ComponentData

#Region "Additions"

    ''' <summary>
    ''' Fills ToolboxData entries 1 through 29 with a built-in position, icon and color for each
    ''' junction type, then copies those built-in values into the user defaults. This overwrites any
    ''' user icon, rotation or color chosen earlier. A non-empty defaultcolor replaces every type's
    ''' built-in color. For example, Color.Red makes every matched type red, while Color.Empty gives
    ''' AirValve Gainsboro, ControlValve Lime and Pump Yellow.
    ''' </summary>
    Friend Sub LoadToolboxPrefDefaults(ByVal defaultcolor As System.Drawing.Color)

        Dim tmpColor As System.Drawing.Color
        tmpColor = defaultcolor
        Dim ToolIind As Integer
        For ToolIind = 1 To 29
            With ToolboxData(ToolIind)
                ' Preset before the Select so an index that matches no case keeps the
                ' HorizontalPipet icon. The Case Else branch also never assigns AFTDefaultColor,
                ' so such an entry keeps whatever color it already held.
                .AFTDefaultIcon = ToolboxIcon.HorizontalPipet
                Select Case ToolIind
                    Case JunctionType.AirValve
                        .AFTPosition = ToolboxPosition.AirValve
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        ' The same test appears in every case: only the fallback color differs by
                        ' type, and a non-empty argument always wins.
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.AreaChange
                        .AFTPosition = ToolboxPosition.AreaChange
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.Branch
                        .AFTPosition = ToolboxPosition.Branch
                        .AFTDefaultIcon = ToolboxIcon.Hexagon
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.CheckValve
                        .AFTPosition = ToolboxPosition.CheckValve
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.ControlValve
                        .AFTPosition = ToolboxPosition.ControlValve
                        .AFTDefaultIcon = ToolboxIcon.LightningBolt
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Lime
                        End If
                    Case JunctionType.DeadEnd
                        .AFTPosition = ToolboxPosition.DeadEnd
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.Elbow
                        .AFTPosition = ToolboxPosition.Elbow
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.FlowKnown
                        .AFTPosition = ToolboxPosition.FlowKnown
                        .AFTDefaultIcon = ToolboxIcon.Circlet_UpBut
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.NavajoWhite
                        End If
                    Case JunctionType.GasAcc
                        .AFTPosition = ToolboxPosition.GasAccumulator
                        .AFTDefaultIcon = ToolboxIcon.LightningBolt
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Cyan
                        End If
                    Case JunctionType.GenComp
                        .AFTPosition = ToolboxPosition.GenericComp
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.LiquidAcc
                        .AFTPosition = ToolboxPosition.LiquidAccumulator
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Cyan
                        End If
                    Case JunctionType.Orifice
                        .AFTPosition = ToolboxPosition.Orifice
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.Pressure
                        .AFTPosition = ToolboxPosition.Pressure
                        .AFTDefaultIcon = ToolboxIcon.DoubleArrow_UpBut
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.DarkBlue
                        End If
                    Case JunctionType.Pump
                        .AFTPosition = ToolboxPosition.Pump
                        .AFTDefaultIcon = ToolboxIcon.DoubleArrow
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Yellow
                        End If
                    Case JunctionType.ReliefValve
                        .AFTPosition = ToolboxPosition.ReliefValve
                        .AFTDefaultIcon = ToolboxIcon.Arrow
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.Screen
                        .AFTPosition = ToolboxPosition.Screen
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.Tank
                        .AFTPosition = ToolboxPosition.Tank
                        .AFTDefaultIcon = ToolboxIcon.UpTriangle45Solid
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Cyan
                        End If
                    Case JunctionType.Spray
                        .AFTPosition = ToolboxPosition.Spray
                        .AFTDefaultIcon = ToolboxIcon.UpTriangle45Solid
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.SurgeD
                        .AFTPosition = ToolboxPosition.SurgeTank
                        .AFTDefaultIcon = ToolboxIcon.LightningBolt
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Cyan
                        End If
                    Case JunctionType.Tee
                        .AFTPosition = ToolboxPosition.Tee
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.Valve
                        .AFTPosition = ToolboxPosition.Valve
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.Venturi
                        .AFTPosition = ToolboxPosition.Venturi
                        .AFTDefaultIcon = ToolboxIcon.Circlet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.VolBal
                        .AFTPosition = ToolboxPosition.VolumeBalance
                        .AFTDefaultIcon = ToolboxIcon.Arrow
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Gainsboro
                        End If
                    Case JunctionType.Weir
                        .AFTPosition = ToolboxPosition.Weir
                        .AFTDefaultIcon = ToolboxIcon.HorizontalPipet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Cyan
                        End If
                    Case JunctionType.Turbine
                        .AFTPosition = ToolboxPosition.Turbine
                        .AFTDefaultIcon = ToolboxIcon.HorizontalPipet
                        If tmpColor.IsEmpty = False Then
                            .AFTDefaultColor = tmpColor
                        Else
                            .AFTDefaultColor = System.Drawing.Color.Cyan
                        End If

                    ' Indices with no matching junction type get NoPosition, which Position then
                    ' copies below.
                    Case Else 'JunctionType.BadJctType
                        .AFTPosition = ToolboxPosition.NoPosition
                End Select
                ' Every entry gets rotation None. Position and the user defaults are copied from
                ' the built-in values after the Select, so every index, matched or not, ends with
                ' identical built-in and user settings.
                .AFTDefaultRotation = ToolboxRotation.None
                .Position = .AFTPosition
                .UserDefaultIcon = .AFTDefaultIcon
                .UserDefaultRotation = .AFTDefaultRotation
                .UserDefaultColor = .AFTDefaultColor
            End With
        Next ToolIind
        'Set Branch as default active menu item/toolbox button
        ToolboxData(JunctionType.Branch).ShowShortcutButton = True
        ToolboxData(JunctionType.Branch).ShowShortcutLabel = True

    End Sub

    ''' <summary>
    ''' Sets only the user default color of entries 1 through 29 and leaves the built-in AFT colors
    ''' alone, so LoadToolboxPrefDefaults can still restore them.
    ''' </summary>
    Friend Sub LoadToolboxColors(ByVal c As System.Drawing.Color)

        ' An empty color falls back to White for every type here. This differs from
        ' LoadToolboxPrefDefaults, which falls back to a per-type color.
        If c.IsEmpty Then
            c = System.Drawing.Color.White
        End If
        For tbInd As Integer = 1 To 29
            With ToolboxData(tbInd)
                .UserDefaultColor = c
            End With
        Next

    End Sub

    '    CreateJctObject
    '
    '    Called by:  FillJctAMLListfromWS,  ReadArchivedFile .
    '
    '    The purpose of this subroutine is to initialize a junction object for
    '    the junction specified by the passed JctIndex value.  The JctTypeFromString
    '    variable contains the type of the junction to be created.
    '
    '    Normally, a specific junction of a specific type will be created.
    '    However,  on the case of reading in a data file, only the type of the
    '    junction is passed.  The specific junctions of each type are created
    '    as the file is read in.  Therefore, in this case, the array of junctions
    '    must be resized by 1.
    Friend Sub CreateJctObject(ByRef WholeLine As String, ByRef JctIndex As Integer, ByRef JctTypeFromString As Integer, _
                ByRef OnlyJctType As Boolean, ByRef ErrFlag As Integer)

        Dim intData, BadLoc, sepType As Integer

        ' intData is the starting position handed to GetIntegerData. sepType starts as SepTypeNone
        ' for the field reader.
        intData = 0
        sepType = sepTypeEnum.SepTypeNone
        ' A non-empty line is parsed and its integer overwrites the caller's JctTypeFromString,
        ' because the argument is ByRef. An empty or Nothing line keeps the type the caller
        ' passed.
        If Not String.IsNullOrEmpty(WholeLine) Then
            GetIntegerData(WholeLine, intData, sepType, JctTypeFromString, ErrFlag)
            ' A parse error leaves before JctObj is resized or touched, so a bad line creates
            ' nothing.
            If ErrFlag <> 0 Then Exit Sub
        Else
        End If

        'Fill in the Junction Object
        ReDim Preserve JctObj(MaxJctIndex)
        ' MaxJctIndex must already be at least JctIndex, because the ReDim above sizes JctObj to
        ' MaxJctIndex. When OnlyJctType is True no new object is made, so JctObj(JctIndex) must
        ' already exist. Only its type is initialized again.
        If OnlyJctType = False Then
            JctObj(JctIndex) = New JunctionCommon
        End If
        JctObj(JctIndex).InitializeJctType(JctTypeFromString)
        Dim ThisJctTypeIndex As Integer
        ' Index 0 skips per-type registration entirely, and ThisJctTypeIndex then stays 0.
        If JctIndex > 0 Then
            ' The per-type count doubles as a 1-based slot number. For example, a third Pump moves
            ' NumberOfComponentTypes(Pump) from 2 to 3, grows JctPump to upper bound 3, and stores
            ' this junction in slot 3.
            NumberOfComponentTypes(JctTypeFromString) += 1
            ThisJctTypeIndex = NumberOfComponentTypes(JctTypeFromString)
            ' A type with no case here still increments its count but gets no per-type array
            ' entry.
            Select Case JctTypeFromString
                Case JunctionType.AirValve
                    ReDim Preserve JctAirValve(ThisJctTypeIndex)
                    JctAirValve(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.AreaChange
                    ReDim Preserve JctAreaChange(ThisJctTypeIndex)
                    JctAreaChange(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Branch
                    ReDim Preserve JctBranch(ThisJctTypeIndex)
                    JctBranch(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.CheckValve
                    ReDim Preserve JctCheckValve(ThisJctTypeIndex)
                    JctCheckValve(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.ControlValve
                    ReDim Preserve JctControlValve(ThisJctTypeIndex)
                    JctControlValve(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.DeadEnd
                    ReDim Preserve JctDeadEnd(ThisJctTypeIndex)
                    JctDeadEnd(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Elbow
                    ReDim Preserve JctElbow(ThisJctTypeIndex)
                    JctElbow(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.FlowKnown
                    ReDim Preserve JctFlowKnown(ThisJctTypeIndex)
                    JctFlowKnown(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.GasAcc
                    ReDim Preserve JctGasAccumulator(ThisJctTypeIndex)
                    JctGasAccumulator(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.GenComp
                    ReDim Preserve JctGenComp(ThisJctTypeIndex)
                    JctGenComp(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Orifice
                    ReDim Preserve JctOrifice(ThisJctTypeIndex)
                    JctOrifice(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.LiquidAcc
                    ReDim Preserve JctLiquidAccumulator(ThisJctTypeIndex)
                    JctLiquidAccumulator(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Pressure
                    ReDim Preserve JctPressureKnown(ThisJctTypeIndex)
                    JctPressureKnown(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Pump
                    ReDim Preserve JctPump(ThisJctTypeIndex)
                    JctPump(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.ReliefValve
                    ReDim Preserve JctReliefValve(ThisJctTypeIndex)
                    JctReliefValve(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Tank
                    ReDim Preserve JctTank(ThisJctTypeIndex)
                    JctTank(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Screen
                    ReDim Preserve JctScreen(ThisJctTypeIndex)
                    JctScreen(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Spray
                    ReDim Preserve JctSpray(ThisJctTypeIndex)
                    JctSpray(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.SurgeD
                    ReDim Preserve JctSurgeTank(ThisJctTypeIndex)
                    JctSurgeTank(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Tee
                    ReDim Preserve JctTeeWye(ThisJctTypeIndex)
                    JctTeeWye(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Valve
                    ReDim Preserve JctValve(ThisJctTypeIndex)
                    JctValve(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Venturi
                    ReDim Preserve JctVenturi(ThisJctTypeIndex)
                    JctVenturi(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.VolBal
                    ReDim Preserve JctVolBal(ThisJctTypeIndex)
                    JctVolBal(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Weir
                    ReDim Preserve JctWeir(ThisJctTypeIndex)
                    JctWeir(ThisJctTypeIndex) = JctObj(JctIndex)

                Case JunctionType.Turbine
                    ReDim Preserve JctTurbine(ThisJctTypeIndex)
                    JctTurbine(ThisJctTypeIndex) = JctObj(JctIndex)

            End Select
        End If

        ' The object records its own global index and its slot in the per-type array, so later
        ' code can move between the two lists.
        JctObj(JctIndex).JctIndex = JctIndex
        JctObj(JctIndex).JctTypeIndex = ThisJctTypeIndex
        With JctObj(JctIndex)
            ' Both icon fields are set to -1 for every newly created or re-typed junction.
            .IconIndex = -1
            .IconRotation = -1
        End With
        ' Each junction is stamped with the scenario path that is current at creation time.
        JctObj(JctIndex).ScenarioName = ScenarioMgr.CurrentPathName

    End Sub

    ''' <summary>
    ''' Replaces every occurrence of "True" with "-1" and "False" with "0" anywhere in the line,
    ''' including inside name text. String.Replace matches case exactly despite Option Compare Text.
    ''' For example, "1,Pipe,True,False" becomes "1,Pipe,-1,0".
    ''' </summary>
    Friend Function ConvertA2PipeDataLine(ByVal OrigDataLine As String) As String

        'Called by:  Impact only - RetrieveAFile
        Dim NewDataLine As String

        NewDataLine = OrigDataLine
        NewDataLine = NewDataLine.Replace("True", "-1")
        NewDataLine = NewDataLine.Replace("False", "0")
        Return NewDataLine

    End Function

    ''' <summary>
    ''' Rewrites an older junction line after the same True/False replacement. The first two integer
    ''' fields, the old type and the item number, are read with FirstIndex advancing past each. The
    ''' line is then rebuilt as new type, item number, the literals 6 and 0, and the part of the
    ''' line kept by RightX after the second field.
    ''' </summary>
    Friend Function ConvertA2JctDataLine(ByVal OrigDataLine As String) As String

        'Called by:  Impact only - RetrieveAFile
        Dim NewDataLine As String
        Dim OrigJctType, NewJctType, ItemNum As Integer
        Dim FirstIndex As Integer = 1
        Dim FirstSepType As Integer = sepTypeEnum.SepTypeComma
        ' FirstIndex and FirstSepType are passed by reference to GetIntegerData, so the second
        ' call below reads the field after the first.
        Dim ItemNumError, JctTypeIndex As Integer     'ItemNumError is not used here but is needed in call to the following function

        NewDataLine = OrigDataLine
        NewDataLine = NewDataLine.Replace("True", "-1")
        NewDataLine = NewDataLine.Replace("False", "0")

        'A1 added a 7th data element to bal vol JA data.  Indicates jct is initial balance vol wne 1 or final wne -1
        GetIntegerData(NewDataLine, FirstIndex, FirstSepType, OrigJctType, ItemNumError)
        ' The old type code is mapped before the rebuild, so the output line always carries the
        ' new numbering.
        NewJctType = ConvertA2JctType(OrigJctType)
        GetIntegerData(NewDataLine, FirstIndex, FirstSepType, ItemNum, ItemNumError)
        ' The two literal fields 6 and 0 are inserted between the item number and the remaining
        ' data for every converted line.
        NewDataLine = ToSTR(NewJctType) & "," & ToSTR(ItemNum) & "," & CStr(6) & "," & CStr(0) & RightX(NewDataLine, (FirstIndex - 2))
        JctTypeIndex = AllJctTypeObj.SetInternalToJctType(NewJctType, True)

        'Update steam headers
        If (NewDataLine.IndexOf("Steam (Simplified)") < 0) = False Then
            ' The test is true only when "Steam (Simplified)" appears in the line. The "
            ' (Simplified)" suffix is then removed, so that text reads "Steam".
            NewDataLine = ReplaceStringWithString(NewDataLine, " (Simplified)", "", False)
        End If

        Return NewDataLine

    End Function

    ''' <summary>
    ''' Maps old junction type codes to current ones. Codes 1, 2, 3, 16 and 17 become Tank,
    ''' FlowKnown, Branch, Pump and GenComp. Codes 4 through 15, and any other code, pass through
    ''' unchanged, so 16 becomes Pump while 9 stays 9.
    ''' </summary>
    Private Function ConvertA2JctType(ByRef OrigJctType As Integer) As Integer

        'Called by:  Impact only - RetrieveAFile,  FileInpImpactArchive

        Select Case OrigJctType
            Case 1
                ConvertA2JctType = JunctionType.Tank
            Case 2
                ConvertA2JctType = JunctionType.FlowKnown
            Case 3
                ConvertA2JctType = JunctionType.Branch
            Case 4 To 15
                ConvertA2JctType = OrigJctType
            Case 16
                ConvertA2JctType = JunctionType.Pump
            Case 17
                ConvertA2JctType = JunctionType.GenComp
            Case Else
                ConvertA2JctType = OrigJctType
        End Select


    End Function

    ''' <summary>
    ''' Connects junctions first and then pipes, runs the definition check on every object, and
    ''' marks the model status. BeginUpdate and EndUpdate bracket the whole pass so the diagram is
    ''' not redrawn for each object.
    ''' </summary>
    Friend Sub AutoConnectAll(ByRef FastCheck As Boolean, Optional ByVal FromLoad As Boolean = False)

        FORMWorkspace.DiagramWS.BeginUpdate()
        Dim PipeInd, JctInd, tmpInt As Integer
        Dim TotError As Integer

        TotError = 0
        For JctInd = 1 To MaxJctIndex
            ' The status bar updates every 200 items in fast mode and every 50 otherwise. For
            ' example, with 1000 junctions and FastCheck False, item 50 shows "5%" and item 100
            ' shows "10%".
            If JctInd Mod If(FastCheck, 200, 50) = 0 Then
                FORMMDI.displayStatus("Connecting Junctions (" & FormatNumber((JctInd / MaxJctIndex) * 100.0, 0) & "%)")
            End If
            ' Every junction gets its pipe connections set before any pipe gets its junction
            ' connections set.
            TotError = JctObj(JctInd).SetConnectedPipes(FastCheck, FromLoad)
        Next JctInd

        For PipeInd = 1 To MaxPipeIndex
            If PipeInd Mod If(FastCheck, 200, 50) = 0 Then
                FORMMDI.displayStatus("Connecting Pipes (" & FormatNumber((PipeInd / MaxPipeIndex) * 100.0, 0) & "%)")
            End If
            TotError = PipeObj(PipeInd).SetConnectedJcts(FastCheck, FromLoad)
        Next PipeInd

        ' AutoDefineAll runs after all connections exist, because the definition checks are done
        ' on the connected model. Its Boolean result is kept only as an integer here.
        tmpInt = CInt(AutoDefineAll)
        SetModelDefinedStatus(0, True)
        ' Restores the status bar to the current scenario path once the progress messages are
        ' finished.
        FORMMDI.displayStatus(ScenarioMgr.CurrentPathName)
        FORMWorkspace.DiagramWS.EndUpdate()

    End Sub

    ''' <summary>
    ''' Returns True only when every pipe and every junction passes its definition check. The loops
    ''' do not stop at the first failure, so every object is checked. With no pipes and no
    ''' junctions, the result stays True.
    ''' </summary>
    Friend Function AutoDefineAll() As Boolean

        Dim PipeInd, JctInd As Integer
        Dim bSuccess As Boolean
        AutoDefineAll = True
        For PipeInd = 1 To MaxPipeIndex
            bSuccess = PipeObj(PipeInd).IsPipeDefined(False, False)
            If bSuccess = False Then
                AutoDefineAll = False
            End If
        Next PipeInd
        For JctInd = 1 To MaxJctIndex
            ' IsJctDefined returns a number, and any nonzero value counts as defined.
            bSuccess = JctObj(JctInd).IsJctDefined(False, False) <> 0
            If bSuccess = False Then
                AutoDefineAll = False
            End If
        Next JctInd

    End Function

    ''' <summary>
    ''' Walks upstream from AnchorPipe through junctions that have exactly two pipes and are not
    ''' FlowKnown. It returns the pipe index where the walk stops in FirstPipe and a junction label,
    ''' not an index, in FirstJct. FirstJct is 0 when the walk ends at a zero junction label.
    ''' </summary>
    Friend Sub FirstPipeInPath(ByRef AnchorPipe As Integer, ByRef FirstPipe As Integer, ByRef FirstJct As Integer)

        'Find first pipe in tank to tank path
        'Called by:    FilePrintTTNData    NameTTNPaths    PrintTTNPaths    SpecifyTTNJctVals    SpecifyTTNPipeVals
        Dim NextJctTag As Integer
        Dim PreviousJctTag As Integer
        Dim JctIndex As Integer
        Dim PipeIndex, LastPipeIndex As Integer
        Dim FirstTime As Boolean

        PipeIndex = AnchorPipe
        Select Case PipeIndex

            ' An anchor of 0 returns zeros at once without looking at any pipe.
            Case 0
                FirstPipe = 0
                FirstJct = 0
                Exit Sub
        End Select

        'First time through or first time at the current jct after starting at the known first pipe
        FirstTime = True
        ' The walk starts at the anchor's upstream junction. PreviousJctTag tracks the junction
        ' just passed, so the walk never turns back along the pipe it came in on.
        PreviousJctTag = PipeObj(PipeIndex).UpstreamJctLabel
        NextJctTag = PreviousJctTag
        Select Case NextJctTag
            Case 0
                FirstPipe = PipeIndex
                FirstJct = 0
            Case Else

                JctIndex = JctIndexFromTag(NextJctTag)
                ' The loop continues only through plain two-pipe junctions. A junction with any
                ' other pipe count, or a FlowKnown junction, ends the walk at that junction.
                Do While JctObj(JctIndex).NumberOfPipes = 2 And JctObj(JctIndex).JctType <> JunctionType.FlowKnown

                    'Get pipe index for the pipe that's not the one just processed
                    Dim TempIndex As Integer
                    ' The junction's pipe numbers may be signed, so their magnitude is used as the
                    ' tag. Of the junction's two pipes, the one that is not the current pipe
                    ' becomes the next pipe.
                    TempIndex = PipeIndexFromTag(Math.Abs(JctObj(JctIndex).PipeNumber(1)))
                    If TempIndex = PipeIndex Then
                        PipeIndex = PipeIndexFromTag(Math.Abs(JctObj(JctIndex).PipeNumber(2)))
                    Else
                        PipeIndex = TempIndex
                    End If

                    'Return data if reached anchor pipe
                    If PipeIndex = AnchorPipe Then
                        'This condition only occurs if the anchor pipe is in a circular pipe path
                        FirstPipe = PipeIndex
                        ' Coming back to the anchor means the path is a closed loop. The anchor is
                        ' returned together with its downstream junction label.
                        FirstJct = PipeObj(PipeIndex).DownstreamJctLabel
                        Exit Sub
                    End If

                    'Reset REJJFP so that it contains the upstream junction label of the next PipeIndex found by just above procedure
                    NextJctTag = PipeObj(PipeIndex).UpstreamJctLabel

                    ' Picks the far end of the new pipe. For example, a pipe with upstream J5 and
                    ' downstream J7, entered through J5, continues at J7.
                    If NextJctTag = PreviousJctTag Then
                        NextJctTag = PipeObj(PipeIndex).DownstreamJctLabel
                    End If

                    'Get the index for the next junction
                    PreviousJctTag = NextJctTag

                    'Return data if reached a tank
                    If NextJctTag = 0 Then
                        FirstPipe = PipeIndex
                        FirstJct = 0
                        Exit Sub
                    End If
                    JctIndex = JctIndexFromTag(NextJctTag)
                Loop

                'Return with the jct and pipe data if the junction with the more than 2 pipes was foundd
                FirstPipe = PipeIndex
                FirstJct = NextJctTag
        End Select

    End Sub

    ''' <summary>
    ''' Searches type numbers 1 through NumJunctionTypes - 1 in order and returns the first whose
    ''' text matches. Option Compare Text makes the match case-insensitive. An unmatched name
    ''' returns 0.
    ''' </summary>
    Friend Function GetJctTypeFromName(ByRef JctTypeName As String) As Integer
        'Find JctType tag value (integer) with known JctTypeText

        If EXE_Mode Then On Error Resume Next
        For ijt As Integer = 1 To NumJunctionTypes - 1
            If JctTypeName = JunctionTypeText(ijt) Then Return ijt
        Next
        Return 0

    End Function

    ''' <summary>
    ''' Replaces only the tag field of a pipe or junction data line. StartIndex here just selects
    ''' which field is the tag: field 0 for pipes and field 1 for junctions.
    ''' </summary>
    Friend Sub ChangeObjTagOnString(ByRef ObjType As Integer, ByRef DataString As String, ByVal NewTag As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim StartIndex, EndIndex As Integer
        Dim sepType As Integer
        StartIndex = 0
        sepType = sepTypeEnum.SepTypeNone

        Select Case ObjType
            Case ObjectType.PipeObj
                StartIndex = 0
            Case ObjectType.JctObj
                StartIndex = 1
            ' Any other object type leaves DataString exactly as it was.
            Case Else
                'exit routine if Obj type is not Pipe or Jct
                Exit Sub
        End Select

        ' With SepTypeNone, the tag field (the second field for junctions, after their type, the
        ' first for pipes) is replaced by NewTag and the separators and other fields are kept.
        ' Example: "12,Pipe A,..." as a pipe line with NewTag 40 becomes "40,Pipe A,...".
        Dim TagStart As Integer = 0
        ' For junctions, the tag begins just after the first separator, which skips the type
        ' field. For pipes, it begins at position 0.
        If StartIndex > 0 Then TagStart = DataString.IndexOf(GetSepTypeCharacter(sepType)) + 1
        ' The tag ends at the next separator, which must exist. Everything from that separator
        ' onward is kept.
        EndIndex = DataString.IndexOf(GetSepTypeCharacter(sepType), TagStart)

        DataString = DataString.Substring(0, TagStart) & NewTag.ToString & DataString.Substring(EndIndex)

    End Sub

    ''' <summary>
    ''' Reads the tag of a pipe or junction line. A line that begins with ConstStr_DeletedText is
    ''' parsed from just after that prefix, so deleted lines still yield their tag.
    ''' </summary>
    Friend Function GetObjTag(ByRef ObjType As Integer, ByRef DataString As String) As Integer

        If EXE_Mode Then On Error Resume Next

        Dim StartIndex As Integer
        Dim sepType As Integer
        sepType = sepTypeEnum.SepTypeNone
        Dim BadLoc As Integer
        Dim sValue As String
        Dim bdelete As Boolean
        If DataString.StartsWith(ConstStr_DeletedText) Then
            ' StartIndex is 1-based here, so a prefix of length n makes parsing start at position
            ' n + 1.
            StartIndex = Len(ConstStr_DeletedText) + 1
            bdelete = True          'removing StartIndex line (similar to workspace.substrindex) caused very intermittiant error
        Else
            StartIndex = 1
            bdelete = False
        End If
        ' StartIndex is passed on to GetStringData again for junctions, which relies on the first
        ' call having advanced it past the first field.
        GetStringData(DataString, StartIndex, sepType, sValue, BadLoc, True)
        ' Junction lines begin with the junction type, so their tag is the second field. Pipe
        ' lines begin with the tag.
        If ObjType = ObjectType.JctObj Then
            GetStringData(DataString, StartIndex, sepType, sValue, BadLoc, True)
        End If

        ' The text field is converted with CInteger, so the caller gets a number even though the
        ' field is read as a string.
        Return CInteger(sValue, False)

    End Function

    ''' <summary>
    ''' Reads a name field from a data line, skipping a leading ConstStr_DeletedText prefix the same
    ''' way GetObjTag does. For pipes, the first field is skipped and the second is returned. For
    ''' any other type, the first field is returned.
    ''' </summary>
    Friend Function GetObjName(ByRef ObjType As Integer, ByRef DataString As String) As String

        ' Starts as an empty string, so the function returns "" rather than Nothing if parsing
        ' stops early.
        GetObjName = ""
        If EXE_Mode Then On Error Resume Next

        Dim StartIndex As Integer
        Dim bOK As Boolean
        Dim sepType As Integer
        sepType = sepTypeEnum.SepTypeNone
        Dim BadLoc As Integer
        If DataString.StartsWith(ConstStr_DeletedText) Then
            StartIndex = Len(ConstStr_DeletedText) + 1
            bOK = False
        Else
            StartIndex = 1
            bOK = True
        End If
        ' The pipe-only extra read consumes the tag, so the shared read below then lands on the
        ' following field.
        If ObjType = ObjectType.PipeObj Then
            GetStringData(DataString, StartIndex, sepType, GetObjName, BadLoc, True)
        End If
        GetStringData(DataString, StartIndex, sepType, GetObjName, BadLoc, True)

        'Trim GetObjName
        GetObjName = Trim(GetObjName)

    End Function

    ''' <summary>
    ''' Maps a flow unit type to the trimmed preferred unit text from ParameterData. UnitType.None
    ''' returns the literal "None", and any unlisted type returns Nothing because no value is
    ''' assigned.
    ''' </summary>
    Friend Function GetPreferredFlowUnits(ByRef LocalFlowType As Integer) As String

        'Called by:  PipeFlowPerfChangedFlowType    JctFlowPerfDone    PipeFlowPerformance    JctFlowPerformance    JctFlowHistory    PipeFlowHistory    PipeFlowHistoryDone
        'JctFlowHistoryDone       JctInputs    FileInpCSV      PipeCreationDialog  PipeDevResolve     PropertyPerfChangedUnitType   CreateCSVArchive
        Select Case LocalFlowType
            Case UnitType.Volumetric
                GetPreferredFlowUnits = ParameterData.PreferredUnits(ParmUnits.PreferredFlowRate_Volumetric).Trim()
            Case UnitType.Mass
                GetPreferredFlowUnits = ParameterData.PreferredUnits(ParmUnits.PreferredFlowRate_Mass).Trim()
            Case UnitType.Speed
                GetPreferredFlowUnits = ParameterData.PreferredUnits(ParmUnits.PreferredFlowRate_Speed).Trim()
            Case UnitType.None
                GetPreferredFlowUnits = "None"
        End Select

    End Function

    ''' <summary>
    ''' Maps a pressure unit type to the trimmed preferred unit text. The Differential flag matters
    ''' only for Gage. Absolute ignores it, and any other type returns Nothing.
    ''' </summary>
    Friend Function GetPreferredPressureUnits(ByRef LocalPressureType As Integer, Optional ByRef Differential As Boolean = False) As String
        Select Case LocalPressureType
            Case UnitType.Absolute
                GetPreferredPressureUnits = ParameterData.PreferredUnits(ParmUnits.PreferredPressure_Absolute).Trim()
            Case UnitType.Gage
                If Differential Then
                    GetPreferredPressureUnits = ParameterData.PreferredUnits(ParmUnits.PreferredPressure_Differential).Trim()
                Else
                    GetPreferredPressureUnits = ParameterData.PreferredUnits(ParmUnits.PreferredPressure_Gage).Trim()
                End If
        End Select
    End Function

#End Region ' Additions

End Module
