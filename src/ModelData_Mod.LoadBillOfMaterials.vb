' Builds a text bill of materials for the pipe model in a ListBox. It lists the pipes first, then
' one section per component kind. LoadBillOfMaterials drives it: for each section it clears a
' shared string buffer, calls a Create…Data routine, and passes the filled buffer and count to
' DisplayData. Each Create…Data routine here gathers junction components of one kind plus matching
' legacy fittings stored as additional losses on pipes. Each entry is labelled with the pipe's
' diameter and units, and the labels are sorted by diameter. Because of Option Compare Text, every
' string equality test and Select Case in the module ignores case, so "none" matches "None" and
' "tee" matches "Tee".
Option Compare Text

#Region " Imports "

Imports System.Drawing.Drawing2D

#End Region

Partial Module ModelData_Mod


#Region " Component Bill of Materials Routines"

    ''' <summary>
    ''' Collects one label per orifice, from two sources. Orifice junctions contribute one label
    ''' each, taken from the first pipe they connect to. Legacy orifice fittings on pipes contribute
    ''' one label per unit of their quantity. On return, InfoString(1..InfoIndex) holds the labels
    ''' ordered by pipe diameter; index 0 is unused, as in every routine here.
    ''' </summary>
    Private Sub CreateOrificeData(ByRef InfoString() As String, ByRef InfoIndex As Integer)


        Dim PipeIndex As Integer
        Dim ListIndex As Integer
        Dim NumLosses As Integer
        Dim LossIndex As Integer
        Dim TCount As Integer
        ' Working arrays run from 0 to 10000 and are filled from index 1, so at most 10000 entries
        ' fit. TestDia holds the numeric sort key and TestInfoString the display label at the same
        ' index.
        Dim TestDia(10000) As Single
        Dim TestInfoString(10000) As String
        Dim Total As Integer
        Dim i As Integer
        Dim NumInline As Integer
        Dim Item As JunctionCommon
        Dim PFL As PipeFittingLoss

        ' Errors are ignored only when EXE_Mode is True. In that case a failing statement is
        ' skipped and the loop carries on with the next one. Otherwise any error propagates to the
        ' caller.
        If EXE_Mode = True Then On Error Resume Next

        ' Total is the running count and next free slot for both passes, so legacy entries are
        ' appended after the junction entries.
        Total = 0

        'Do all jct orifices
        '--------------------
        For ListIndex = 1 To NumberOfComponentTypes(ComponentEnum.JctOrifice)

            Item = JctOrifice(ListIndex)
            Total = Total + 1
            ' The pipe number can be negative, so the sign is dropped before the tag is turned
            ' into an index into PipeObj.
            PipeIndex = PipeIndexFromTag(Math.Abs(Item.PipeNumber(1)))
            ' The sort key is the diameter in feet rather than the displayed ID. Pipes entered in
            ' different units therefore still sort on one scale, for example 0.5 ft against 4 in.
            TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
            ' A CustomName of "None" means no custom label, so only diameter and units are shown.
            ' Otherwise the custom name is appended, giving for example "4 in MyOrifice".
            If Item.CustomName = "None" Then
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
            Else
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & Item.CustomName
            End If
            Item = Nothing

        Next

        'Now do the legacy fittings with orifices:
        '------------------------------------------

        For PipeIndex = 1 To MaxPipeIndex
            ' Only pipes that carry additional losses are examined; all others add nothing to the
            ' legacy pass.
            If PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0 Then
                PFL = PipeObj(PipeIndex).AddLossObj
                NumLosses = PFL.NumAddLosses
                For LossIndex = 1 To NumLosses
                    'Orifices
                    '--------------
                    If PFL(LossIndex) = FittingsEnum.Orifice Then
                        ' A legacy fitting stores a quantity of identical inline units. Each unit
                        ' becomes its own entry: a quantity of 3 on a 2 in pipe adds three "2 in"
                        ' labels and raises Total by 3.
                        NumInline = PFL.Quantity(LossIndex)
                        For TCount = 1 To NumInline
                            Total = Total + 1
                            TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                            TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
                        Next
                    End If
                Next
                PFL = Nothing
            End If
        Next

        ' Sorts the first Total diameters descending and moves each label along with its diameter,
        ' so keys and labels stay paired.
        SortSingleArrayWithStringDescending(TestDia, TestInfoString, Total)
        ' The count is returned through InfoIndex, and only that many labels are copied into the
        ' caller's buffer; slots past it are left as they were.
        InfoIndex = Total
        For i = 1 To InfoIndex
            InfoString(i) = TestInfoString(i)
        Next

    End Sub

    ''' <summary>
    ''' Lists relief valve junctions whose JReliefValve.ValveType equals the ValveType argument,
    ''' labelled and sorted like the other routines. LoadBillOfMaterials calls it with 1 for the
    ''' internal group and with 2 for the exit group. A ValveType of zero or below returns a count
    ''' of 0, and there is no legacy fitting pass.
    ''' </summary>
    Private Sub CreateReliefValveData(ByRef InfoString() As String, ByRef InfoIndex As Integer, ByVal ValveType As Integer)


        Dim PipeIndex As Integer
        Dim ListIndex As Integer
        Dim TestDia(10000) As Single
        Dim TestInfoString(10000) As String
        Dim Total As Integer
        Dim i As Integer
        Dim Item As JunctionCommon

        If EXE_Mode = True Then On Error Resume Next

        Total = 0

        If ValveType > 0 Then
            For ListIndex = 1 To NumberOfComponentTypes(ComponentEnum.JctReliefValve)

                Item = JctReliefValve(ListIndex)
                ' Valves of any other type are skipped without using a slot, so Total counts only
                ' matching valves.
                If Item.JReliefValve.ValveType = ValveType Then
                    Total = Total + 1
                    PipeIndex = PipeIndexFromTag(Math.Abs(Item.PipeNumber(1)))
                    TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                    If Item.CustomName = "None" Then
                        TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
                    Else
                        TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & Item.CustomName
                    End If
                End If
                Item = Nothing

            Next
        End If

        SortSingleArrayWithStringDescending(TestDia, TestInfoString, Total)
        InfoIndex = Total
        For i = 1 To InfoIndex
            InfoString(i) = TestInfoString(i)
        Next

    End Sub

    Private Sub CreateScreenData(ByRef InfoString() As String, ByRef InfoIndex As Integer)

    End Sub

    ''' <summary>
    ''' Lists every spray discharge junction by the diameter of its first connected pipe, with the
    ''' custom name appended unless it is "None". The result is sorted by diameter and returned
    ''' through InfoString and InfoIndex.
    ''' </summary>
    Private Sub CreateSprayData(ByRef InfoString() As String, ByRef InfoIndex As Integer)
        Dim PipeIndex As Integer
        Dim ListIndex As Integer
        Dim TestDia(10000) As Single
        Dim TestInfoString(10000) As String
        Dim Total As Integer
        Dim i As Integer
        Dim Item As JunctionCommon

        If EXE_Mode = True Then On Error Resume Next

        Total = 0

        'Do all jct spray discharges
        '--------------------
        For ListIndex = 1 To NumberOfComponentTypes(ComponentEnum.JctSprayDischarge)

            Item = JctSpray(ListIndex)
            Total = Total + 1
            PipeIndex = PipeIndexFromTag(Math.Abs(Item.PipeNumber(1)))
            TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
            If Item.CustomName = "None" Then
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
            Else
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & Item.CustomName
            End If
            Item = Nothing

        Next


        SortSingleArrayWithStringDescending(TestDia, TestInfoString, Total)
        InfoIndex = Total
        For i = 1 To InfoIndex
            InfoString(i) = TestInfoString(i)
        Next

    End Sub

    ''' <summary>
    ''' Lists every three-way valve junction, labelled and sorted like the spray and venturi
    ''' routines. The pipe comes from the junction's first connection rather than from its stored
    ''' pipe number.
    ''' </summary>
    Private Sub CreateThreeWayValveData(ByRef InfoString() As String, ByRef InfoIndex As Integer)
        Dim PipeIndex As Integer
        Dim ListIndex As Integer
        Dim TestDia(10000) As Single
        Dim TestInfoString(10000) As String
        Dim Total As Integer
        Dim i As Integer
        Dim Item As JunctionCommon

        If EXE_Mode = True Then On Error Resume Next

        Total = 0

        'Do all jct three-way valves
        '--------------------
        For ListIndex = 1 To NumberOfComponentTypes(ComponentEnum.JctThreeWayValve)

            Item = JctThreeWayValve(ListIndex)
            Total = Total + 1
            ' GetNthPipeIndex is asked for connection 1 of this junction; the third argument is
            ' passed as False.
            PipeIndex = GetNthPipeIndex(Item.JctIndex, 1, False)
            TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
            If Item.CustomName = "None" Then
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
            Else
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & Item.CustomName
            End If
            Item = Nothing

        Next


        SortSingleArrayWithStringDescending(TestDia, TestInfoString, Total)
        InfoIndex = Total
        For i = 1 To InfoIndex
            InfoString(i) = TestInfoString(i)
        Next

    End Sub

    ''' <summary>
    ''' Lists tees from two sources. Tee/wye junctions contribute one label each, using the pipe
    ''' chosen by their TYType. Legacy general-component fittings whose loss type is "Tee"
    ''' contribute one label per unit of quantity. Tee labels never carry a custom name.
    ''' </summary>
    Private Sub CreateTeeData(ByRef InfoString() As String, ByRef InfoIndex As Integer)


        Dim PipeIndex As Integer
        Dim ListIndex As Integer
        Dim NumLosses As Integer
        Dim LossIndex As Integer
        Dim TCount As Integer
        Dim TestDia(10000) As Single
        Dim TestInfoString(10000) As String
        Dim Total As Integer
        Dim i As Integer
        Dim NumInline As Integer
        Dim Item As JunctionCommon
        Dim PFL As PipeFittingLoss
        ' The legacy loss type name that marks a general-component fitting as a tee. The
        ' comparison is case-insensitive under Option Compare Text.
        Dim TeeString As String = "Tee"

        If EXE_Mode = True Then On Error Resume Next

        Total = 0

        'Do all jct Tees
        '--------------------
        For ListIndex = 1 To NumberOfComponentTypes(ComponentEnum.JctTeeWye)

            Item = JctTeeWye(ListIndex)
            ' The choice of pipe depends on TYType. Any type whose enum value is at or below YTY
            ' uses connection 1, AYABY uses connection 2 and BYABY uses connection 3. Any other
            ' type adds no entry. This relies on the order of the TeeYType values.
            If Item.JTeeWye.TYType <= TeeYType.YTY Then
                Total = Total + 1
                PipeIndex = GetNthPipeIndex(Item.JctIndex, 1, False)
                TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
            Else
                If Item.JTeeWye.TYType = TeeYType.AYABY Then
                    Total = Total + 1
                    PipeIndex = GetNthPipeIndex(Item.JctIndex, 2, False)
                    TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                    TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
                Else
                    If Item.JTeeWye.TYType = TeeYType.BYABY Then
                        Total = Total + 1
                        PipeIndex = GetNthPipeIndex(Item.JctIndex, 3, False)
                        TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                        TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
                    End If
                End If
            End If
            Item = Nothing

        Next


        'Now do the legacy fittings with Tees:
        '------------------------------------------

        For PipeIndex = 1 To MaxPipeIndex
            If PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0 Then
                PFL = PipeObj(PipeIndex).AddLossObj
                NumLosses = PFL.NumAddLosses
                For LossIndex = 1 To NumLosses
                    'Tees
                    '--------------
                    If PFL(LossIndex) = FittingsEnum.GenComp Then
                        If AddLossMgr.AddLossItem(PFL.LossIndex(LossIndex)).AddLossType = TeeString Then
                            NumInline = PFL.Quantity(LossIndex)
                            For TCount = 1 To NumInline
                                Total = Total + 1
                                TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
                            Next
                        End If
                    End If
                Next
                PFL = Nothing
            End If
        Next


        SortSingleArrayWithStringDescending(TestDia, TestInfoString, Total)
        InfoIndex = Total
        For i = 1 To InfoIndex
            InfoString(i) = TestInfoString(i)
        Next

    End Sub

    ''' <summary>
    ''' Lists valves for one valve type. While ValveType is positive, every valve junction is
    ''' counted, whatever its kind. When LossTypeString is not empty, legacy valve fittings whose
    ''' loss item name equals LossTypeString are also counted, one entry per unit of quantity. The
    ''' caller passes -1 for named types, so only the legacy pass applies to them.
    ''' </summary>
    Private Sub CreateValveData(ByRef InfoString() As String, ByRef InfoIndex As Integer, ByVal ValveType As Integer, ByVal LossTypeString As String)


        Dim PipeIndex As Integer
        Dim ListIndex As Integer
        Dim NumLosses As Integer
        Dim LossIndex As Integer
        Dim TCount As Integer
        Dim TestDia(10000) As Single
        Dim TestInfoString(10000) As String
        Dim Total As Integer
        Dim i As Integer
        Dim NumInline As Integer
        Dim Item As JunctionCommon
        Dim PFL As PipeFittingLoss

        If EXE_Mode = True Then On Error Resume Next

        Total = 0

        ' A ValveType of zero or below skips the junction pass entirely. LoadBillOfMaterials
        ' passes -1 for every named valve type, so junction valves are counted at most in the
        ' "None" group.
        If ValveType > 0 Then
            For ListIndex = 1 To NumberOfComponentTypes(ComponentEnum.JctValve)

                Item = JctValve(ListIndex)
                Total = Total + 1
                PipeIndex = PipeIndexFromTag(Math.Abs(Item.PipeNumber(1)))
                TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                If Item.CustomName = "None" Then
                    TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
                Else
                    TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & Item.CustomName
                End If
                Item = Nothing

            Next
        End If

        'Now do the legacy fittings with valves:
        '------------------------------------------


        If EmptyString(LossTypeString) = False Then
            For PipeIndex = 1 To MaxPipeIndex
                If PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0 Then
                    PFL = PipeObj(PipeIndex).AddLossObj
                    NumLosses = PFL.NumAddLosses
                    For LossIndex = 1 To NumLosses
                        'Valves
                        '--------------
                        If PFL(LossIndex) = FittingsEnum.valve Then
                            ' The fitting's loss item name must match the requested type. For
                            ' example, with LossTypeString "Gate", only valve fittings whose item
                            ' is named "Gate" in any case are counted.
                            If AddLossMgr.AddLossItem(PFL.LossIndex(LossIndex)).AddLossType = LossTypeString Then
                                NumInline = PFL.Quantity(LossIndex)
                                For TCount = 1 To NumInline
                                    Total = Total + 1
                                    TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                                    TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
                                Next
                            End If
                        End If
                    Next
                    PFL = Nothing
                End If
            Next
        End If

        SortSingleArrayWithStringDescending(TestDia, TestInfoString, Total)
        InfoIndex = Total
        For i = 1 To InfoIndex
            InfoString(i) = TestInfoString(i)
        Next

    End Sub

    ''' <summary>
    ''' Lists every venturi junction by the diameter and units of its first pipe, with any custom
    ''' name appended. The result is sorted by diameter and returned through InfoString and
    ''' InfoIndex.
    ''' </summary>
    Private Sub CreateVenturiData(ByRef InfoString() As String, ByRef InfoIndex As Integer)


        Dim PipeIndex As Integer
        Dim ListIndex As Integer
        Dim TestDia(10000) As Single
        Dim TestInfoString(10000) As String
        Dim Total As Integer
        Dim i As Integer
        Dim Item As JunctionCommon

        If EXE_Mode = True Then On Error Resume Next

        Total = 0

        'Do all jct venturis
        '--------------------
        For ListIndex = 1 To NumberOfComponentTypes(ComponentEnum.JctVenturi)

            Item = JctVenturi(ListIndex)
            Total = Total + 1
            PipeIndex = PipeIndexFromTag(Math.Abs(Item.PipeNumber(1)))
            TestDia(Total) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
            If Item.CustomName = "None" Then
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
            Else
                TestInfoString(Total) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & Item.CustomName
            End If
            Item = Nothing

        Next


        SortSingleArrayWithStringDescending(TestDia, TestInfoString, Total)
        InfoIndex = Total
        For i = 1 To InfoIndex
            InfoString(i) = TestInfoString(i)
        Next

    End Sub


    ''' <summary>
    ''' Fills LocalList with the whole bill of materials. The pipe list comes first, with repeated
    ''' lines merged into counts. Then each component section is added in a fixed order, from elbows
    ''' through to reservoirs. A section is produced only when the model has junctions of that kind
    ''' or, for fitting-based kinds, when CreatePipeInfo reports that category as used.
    ''' </summary>
    Friend Sub LoadBillOfMaterials(ByRef LocalList As ListBox, ByVal ClearList As Boolean, ByVal ShowHeader As Boolean)

        ' This one buffer is reused by every section. It is redimensioned before each Create…Data
        ' call so entries from an earlier section cannot survive past a shorter list.
        Dim ItemString(10000) As String
        Dim NumItems As Integer
        Dim AILIndex As Integer
        Dim CtrlValveHeader As Boolean
        Dim ConHeader As Boolean
        Dim AreaHeader As Boolean
        Dim LossTypeString As String
        Dim TypeVal As Integer
        Dim SublevelVal As Integer
        Dim PipeFlg As Integer
        Dim QuanTotal As Integer
        ' Flags set by CreatePipeInfo and indexed by FittingsEnum value (0 to 7). Each marks a
        ' fitting category that appears as an additional loss on some pipe. The flags let a
        ' section appear even when no junction of that kind exists.
        Dim AddLossCatUsed(7) As Boolean


        ' When the list is not cleared, a blank line separates this output from what is already
        ' there.
        If ClearList = True Then
            LocalList.Items.Clear()
        Else
            LocalList.Items.Add(" ")
        End If

        If ShowHeader = True Then
            LocalList.Items.Add("")
            LocalList.Items.Add("***** Bill of Materials *****")
            LocalList.Items.Add("")
        End If

        '*** Get data for a list of all the Pipes ****
        '----------------------------------------------
        CreatePipeInfo(ItemString, NumItems, AddLossCatUsed)

        'Compressed list
        '-------------------
        With LocalList
            ' QuanTotal counts consecutive identical lines so a run can be shown once with its
            ' count.
            QuanTotal = 1
            ' Merges the pipe lines. An empty entry becomes a blank line. The first entry, and any
            ' entry right after a blank one, is treated as a heading: it is shown as is and the
            ' count restarts at 1. Lines containing the segment-count or total-length text are
            ' also shown as is. Any other line is held back while the next entry is identical and
            ' then shown once, tab-separated, with its count.
            For AILIndex = 1 To NumItems
                If ItemString(AILIndex).Length = 0 Then
                    .Items.Add(" ")
                Else
                    If AILIndex = 1 OrElse ItemString(AILIndex - 1).Length = 0 Then
                        QuanTotal = 1
                        .Items.Add(ItemString(AILIndex))
                    Else
                        If ItemString(AILIndex).IndexOf("Number of Pipe Segments") >= 0 Then
                            .Items.Add(ItemString(AILIndex))
                        Else
                            If ItemString(AILIndex).IndexOf("Total Length of Pipe") >= 0 Then
                                .Items.Add(ItemString(AILIndex))
                            Else
                                ' Example: for the entries "2 in", "2 in", "3 in", the first
                                ' comparison raises QuanTotal to 2. The second adds a tab, "2 in",
                                ' a tab and "2", then resets QuanTotal to 1. The "3 in" line is
                                ' added next with a count of 1 if the entry after it differs.
                                If ItemString(AILIndex) = ItemString(AILIndex + 1) Then
                                    QuanTotal = QuanTotal + 1
                                Else
                                    .Items.Add(vbTab & ItemString(AILIndex) & vbTab & Str(QuanTotal).Trim)
                                    QuanTotal = 1
                                End If
                            End If
                        End If
                    End If
                End If
            Next


            'Elbows
            '--------
            If NumberOfComponentTypes(ComponentEnum.JctBend) > 0 Or AddLossCatUsed(FittingsEnum.elbow) = True Then
                .Items.Add(" ")
                .Items.Add("-- Elbows --")
                'Outer Loop to cycle through the different types of user defined components
                For TypeVal = 0 To AddLossMgr(FittingsEnum.elbow).NumTypes
                    If TypeVal = 0 Then
                        LossTypeString = "None"
                    Else
                        LossTypeString = AddLossMgr(FittingsEnum.elbow).TypeName(TypeVal)
                    End If
                    ' Three built-in elbow names map to their own sublevel constants, and "None"
                    ' maps to Unspecified. Any other user-defined name gets -1, so CreateBendData
                    ' relies on LossTypeString to select those fittings. Matching is
                    ' case-insensitive.
                    Select Case LossTypeString
                        Case "None"
                            PipeFlg = ComponentEnum.JctBend
                            SublevelVal = ComponentSublevels.elbow.Unspecified
                        Case "Standard Threaded"
                            PipeFlg = ComponentEnum.JctBend
                            SublevelVal = ComponentSublevels.elbow.StandardThreaded
                        Case "Mitre"
                            PipeFlg = ComponentEnum.JctBend
                            SublevelVal = ComponentSublevels.elbow.Mitre
                        Case "Smooth Flanged"
                            PipeFlg = ComponentEnum.JctBend
                            SublevelVal = ComponentSublevels.elbow.SmoothFlanged
                        Case Else
                            PipeFlg = ComponentEnum.JctBend
                            SublevelVal = -1
                    End Select
                    ReDim ItemString(10000)
                    CreateBendData(ItemString, NumItems, SublevelVal, LossTypeString)
                    If NumItems > 0 Then
                        ' An empty type name is shown as "User Specified"; otherwise the type name
                        ' itself is used as the subheading.
                        If EmptyString(LossTypeString) Then
                            .Items.Add("User Specified")
                        Else
                            .Items.Add(LossTypeString)
                        End If
                        .Items.Add("Total= " & ToSTR(NumItems))
                        DisplayData(LocalList, ItemString, NumItems)
                    End If
                Next
            End If


            'Tees
            '-------
            If NumberOfComponentTypes(ComponentEnum.JctTeeWye) > 0 Or AddLossCatUsed(FittingsEnum.GenComp) = True Then
                .Items.Add(" ")
                .Items.Add("-- Tees --")
                ReDim ItemString(10000)
                CreateTeeData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Branches
            '------------
            If NumberOfComponentTypes(ComponentEnum.JctBranch) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Branches --")
                ReDim ItemString(10000)
                CreateBranchData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Dead Ends
            '--------------
            If NumberOfComponentTypes(ComponentEnum.JctDeadEnd) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Dead Ends --")
                ReDim ItemString(10000)
                CreateDeadEndData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'SprayExits
            '---------------
            If NumberOfComponentTypes(ComponentEnum.JctSprayDischarge) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Spray Discharge Exits --")
                ReDim ItemString(10000)
                CreateSprayData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Valves
            '---------
            '	Pipe With AddLoss
            If NumberOfComponentTypes(ComponentEnum.JctValve) > 0 Or AddLossCatUsed(FittingsEnum.valve) = True Then
                .Items.Add(" ")
                .Items.Add("-- Valves --")

                'Loop through each type of valve 
                '--------------------------------
                For TypeVal = 0 To AddLossMgr(FittingsEnum.valve).NumTypes
                    If TypeVal = 0 Then
                        LossTypeString = "None"
                    Else
                        LossTypeString = AddLossMgr(FittingsEnum.valve).TypeName(TypeVal)
                    End If
                    Select Case LossTypeString
                        Case "None"
                            PipeFlg = ComponentEnum.JctValve
                            SublevelVal = ComponentSublevels.valve.Unspecified
                        Case Else
                            PipeFlg = ComponentEnum.JctValve
                            SublevelVal = -1
                    End Select
                    ReDim ItemString(10000)
                    CreateValveData(ItemString, NumItems, SublevelVal, LossTypeString)
                    If NumItems > 0 Then
                        If EmptyString(LossTypeString) Then
                            .Items.Add("User Specified")
                        Else
                            .Items.Add(LossTypeString)
                        End If
                        .Items.Add("Total= " & ToSTR(NumItems))
                        DisplayData(LocalList, ItemString, NumItems)
                    End If
                Next

            End If

            'Control Valves
            '------------------


            '	Create a local flag to determine when to show the control valve header
            '		so it isn't shown prior to any valves being shown
            '---------------------------------------------------------

            If NumberOfComponentTypes(ComponentEnum.JctControlValve) > 0 Then
                CtrlValveHeader = False

                'PRV's
                ReDim ItemString(10000)
                CreateControlValveData(ItemString, NumItems, ControlValveEnum.PRV)
                If NumItems > 0 Then
                    If CtrlValveHeader = False Then
                        .Items.Add(" ")
                        .Items.Add("-- Control Valves --")
                        CtrlValveHeader = True
                    End If
                    .Items.Add("PRV's")
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
                'PSV's
                ReDim ItemString(10000)
                CreateControlValveData(ItemString, NumItems, ControlValveEnum.PSV)
                If NumItems > 0 Then
                    If CtrlValveHeader = False Then
                        .Items.Add(" ")
                        .Items.Add("-- Control Valves --")
                        CtrlValveHeader = True
                    End If
                    .Items.Add("PSV's")
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
                'FCV's
                ReDim ItemString(10000)
                CreateControlValveData(ItemString, NumItems, ControlValveEnum.FCV)
                If NumItems > 0 Then
                    If CtrlValveHeader = False Then
                        .Items.Add(" ")
                        .Items.Add("-- Control Valves --")
                        CtrlValveHeader = True
                    End If
                    .Items.Add("FCV's")
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If


            'Check Valves
            '---------------
            '	Pipe With AddLoss
            If NumberOfComponentTypes(ComponentEnum.JctCheckValve) > 0 Or AddLossCatUsed(FittingsEnum.CheckValve) = True Then
                .Items.Add(" ")
                .Items.Add("-- Check Valves --")

                'Loop through each type of CheckValve 
                '--------------------------------
                For TypeVal = 0 To AddLossMgr(FittingsEnum.CheckValve).NumTypes
                    If TypeVal = 0 Then
                        LossTypeString = "None"
                    Else
                        LossTypeString = AddLossMgr(FittingsEnum.CheckValve).TypeName(TypeVal)
                    End If
                    Select Case LossTypeString
                        Case "None"
                            PipeFlg = ComponentEnum.JctValve
                            SublevelVal = ComponentSublevels.CheckValve.Unspecified
                        Case Else
                            PipeFlg = ComponentEnum.JctValve
                            SublevelVal = -1
                    End Select
                    ReDim ItemString(10000)
                    CreateCheckValveData(ItemString, NumItems, SublevelVal, LossTypeString)
                    If NumItems > 0 Then
                        If EmptyString(LossTypeString) Then
                            .Items.Add("User Specified")
                        Else
                            .Items.Add(LossTypeString)
                        End If
                        .Items.Add("Total= " & ToSTR(NumItems))
                        DisplayData(LocalList, ItemString, NumItems)
                    End If
                Next

            End If

            'Three-way valves
            '---------------
            If NumberOfComponentTypes(ComponentEnum.JctThreeWayValve) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Three-Way Valves --")
                ReDim ItemString(10000)
                CreateThreeWayValveData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Relief Valves
            '---------------
            If NumberOfComponentTypes(ComponentEnum.JctReliefValve) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Relief Valves --")

                ReDim ItemString(10000)
                ' Type 1 is listed as internal relief valves and type 2 as relief valves at exit.
                ' Each group is shown only when it has entries.
                CreateReliefValveData(ItemString, NumItems, 1)
                If NumItems > 0 Then
                    .Items.Add("Relief Valves Internal")
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
                ReDim ItemString(10000)
                CreateReliefValveData(ItemString, NumItems, 2)
                If NumItems > 0 Then
                    .Items.Add("Relief Valves at Exit")
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If

            End If

            'Orifices
            '------------
            '	Pipe with orifice add loss
            If NumberOfComponentTypes(ComponentEnum.JctOrifice) > 0 Or AddLossCatUsed(FittingsEnum.Orifice) = True Then
                .Items.Add(" ")
                .Items.Add("-- Orifices --")
                ReDim ItemString(10000)
                CreateOrificeData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Screens
            '------------
            If NumberOfComponentTypes(ComponentEnum.JctScreen) > 0 Or AddLossCatUsed(FittingsEnum.GenComp) = True Then
                ReDim ItemString(10000)
                CreateScreenData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add(" ")
                    .Items.Add("-- Screens --")
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Venturis
            '------------
            If NumberOfComponentTypes(ComponentEnum.JctVenturi) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Venturis --")
                ReDim ItemString(10000)
                CreateVenturiData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Area Changes
            '---------------
            If NumberOfComponentTypes(ComponentEnum.JctAreaChange) > 0 Or AddLossCatUsed(FittingsEnum.Contraction) = True Then
                '	Create a local flag to determine when to show the area change header
                '		so it isn't shown prior to any area changes being shown
                '---------------------------------------------------------
                AreaHeader = False


                'Contractions
                '----------------
                ReDim ItemString(10000)
                CreateAreaChangeData(ItemString, NumItems, AreaChangeEnum.Contraction)
                If NumItems > 0 Then
                    If AreaHeader = False Then
                        .Items.Add(" ")
                        .Items.Add("-- Area Changes --")
                        AreaHeader = True
                    End If
                    .Items.Add("Contractions")
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If

                'Expansions
                '---------------
                ReDim ItemString(10000)
                CreateAreaChangeData(ItemString, NumItems, AreaChangeEnum.Expansion)
                If NumItems > 0 Then
                    If AreaHeader = False Then
                        .Items.Add(" ")
                        .Items.Add("-- Area Changes --")
                        AreaHeader = True
                    End If
                    .Items.Add("Expansions")
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Heat Exchangers
            '--------------
            If NumberOfComponentTypes(ComponentEnum.JctHex) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Heat Exchangers --")
                ReDim ItemString(10000)
                CreateHexData(ItemString, NumItems)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If


            '*** General Components ***
            '-----------------------------
            If NumberOfComponentTypes(ComponentEnum.JctGenComp) > 0 Or AddLossCatUsed(FittingsEnum.GenComp) = True Then

                'Cycle through each of the addloss types of the general components
                '-----------------

                ConHeader = False
                For TypeVal = 0 To AddLossMgr(FittingsEnum.GenComp).NumTypes

                    If TypeVal = 0 Then
                        LossTypeString = "None"
                    Else
                        LossTypeString = AddLossMgr(FittingsEnum.GenComp).TypeName(TypeVal)
                    End If

                    'Assign the sublevel constant to be passed to CreateGenCompData
                    '------------------------------------------------
                    Select Case LossTypeString
                        Case "None"
                            PipeFlg = ComponentEnum.JctGenComp
                            SublevelVal = ComponentSublevels.GenComp.Unspecified
                        Case "Screen"
                            LossTypeString = "None"
                            PipeFlg = ComponentEnum.JctGenComp
                            SublevelVal = -1
                        Case "Tee"
                            LossTypeString = "None"
                            PipeFlg = ComponentEnum.JctGenComp
                            SublevelVal = -1
                        Case Else
                            PipeFlg = ComponentEnum.JctGenComp
                            SublevelVal = -1
                    End Select

                    ReDim ItemString(10000)
                    CreateGenCompData(ItemString, NumItems, SublevelVal, LossTypeString)
                    If NumItems > 0 Then
                        If ConHeader = False Then
                            .Items.Add(" ")
                            .Items.Add("-- General Components --")
                            ConHeader = True
                        End If

                        If EmptyString(LossTypeString) Then
                            .Items.Add("User Specified")
                        Else
                            .Items.Add(LossTypeString)
                        End If
                        .Items.Add("Total= " & ToSTR(NumItems))
                        DisplayData(LocalList, ItemString, NumItems)
                    End If

                Next
            End If

            'Pumps
            '----------
            If NumberOfComponentTypes(ComponentEnum.JctPumpSuction) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Pumps --")
                ReDim ItemString(10000)
                ' Pumps, jet pumps and reservoirs all go through CreateMiscData, which receives
                ' the component kind to list.
                CreateMiscData(ItemString, NumItems, ComponentEnum.JctPumpSuction)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Jet Pumps
            '----------
            If NumberOfComponentTypes(ComponentEnum.JctJetPump) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Jet Pumps --")
                ReDim ItemString(10000)
                CreateMiscData(ItemString, NumItems, ComponentEnum.JctJetPump)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If

            'Reservoirs
            '-------------
            If NumberOfComponentTypes(ComponentEnum.JctReservoir) > 0 Then
                .Items.Add(" ")
                .Items.Add("-- Reservoirs --")
                ReDim ItemString(10000)
                CreateMiscData(ItemString, NumItems, ComponentEnum.JctReservoir)
                If NumItems > 0 Then
                    .Items.Add("Total= " & ToSTR(NumItems))
                    DisplayData(LocalList, ItemString, NumItems)
                End If
            End If


        End With 'LocalList


    End Sub

#End Region

End Module
