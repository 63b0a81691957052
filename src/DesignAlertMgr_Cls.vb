' Holds the program's design alert sets in a 1-based array and keeps them in step with the pipes,
' junctions and force sets that use them. Sets are created, found by name or ID, renamed, swapped
' and deleted here. Their indexes shift on delete or move, so anything kept long term names a set
' by its DASetID. ReMapAllObjectsAndSets rebuilds each set's object list from the objects' own ID
' lists, and RestoreObjectsToWhatIsInManager pushes the sets' lists back onto the objects. The
' same array feeds a text file section, tree and list views, a flat integer record array for
' results, and two lookups between alert parameters and calculated output IDs.
Option Strict Off
Option Explicit On
Imports DevExpress.Office.Utils
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Drawing.Imaging
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Menu
Imports DevExpress.XtraSpreadsheet.Commands
Imports RENVEVIASecurity


''' <summary>
''' Several methods below reach the sets through ComponentData.DesignAlertMgr rather than through
''' this instance: ReadAllDesignAlerts for its duplicate-name check, ConvertAndAddOldDA,
''' ReMapAllObjectsAndSets and ConvertOldAlertsToOneParam. Those calls act on this instance's sets
''' only when this object is that manager.
''' </summary>
Friend Class DesignAlertMgr_Cls

    ''' <summary>
    ''' Count of sets and also the highest used index of DesignAlertSet. No method here ever fills
    ''' slot 0, so every loop runs 1 To NumDesignAlertSets.
    ''' </summary>
    Friend NumDesignAlertSets As Integer

    ''' <summary>
    ''' Kept one above the ID most recently handed out by CreateNewDASet. It is written to and read
    ''' back from build files and is copied by CopyMeFrom. New IDs come from the scan in
    ''' GetNextDASetID, not from this stored value.
    ''' </summary>
    Friend NextDesignAlertID As Integer

    ''' <summary>
    ''' Sets held at indexes 1..NumDesignAlertSets. After a create or a delete, ReDim Preserve makes
    ''' the upper bound equal to the count; ReadAllDesignAlerts may size the array ahead of the
    ''' count while it reads.
    ''' </summary>
    Friend DesignAlertSet() As DesignAlertGroup


    ''' <summary>
    ''' Written as the first of the three header records by GetOutFileRecArray.
    ''' </summary>
    Friend Const DAOutFileVersion As Integer = 1
    ''' <summary>
    ''' Written as the third header record. SetOutFileRecArray steps over a stored set's hit records
    ''' using the value found in the file rather than this constant.
    ''' </summary>
    Friend Const NumOutFileRecsPerObj As Integer = 3

    ''' <summary>
    ''' Positions of the images FillDesignAlertTreeView adds to its ImageList, in the same order.
    ''' The image numbers passed to AddNodeToTreeView match these values, e.g. 5 for a single pipe
    ''' and 12 for a force set.
    ''' </summary>
    Private Enum daimagelistEnum
        daimagelistBlackTirangle = 0
        daimagelistMultiRedTriangle = 1
        daimagelistRedTriangle = 2
        daimagelistGears = 3
        daimagelistMultiPipes = 4
        daimagelistPipe = 5
        daimagelistMultiJct = 6
        daimagelistJunction = 7
        daimagelistPump = 8
        daimagelistValve = 9
        daimagelistHeatExchanger = 10
        daimagelistTank = 11
        daimagelistForce = 12
    End Enum

    ''' <summary>
    ''' Appends a set at index NumDesignAlertSets + 1 and returns that index. The count is raised
    ''' before GetNextDASetID runs, so that scan also reads the new slot's DASetID before it is
    ''' assigned. Example: with sets whose IDs are 1 and 4, the new set gets ID 5, and
    ''' NextDesignAlertID ends at 6 after the extra increment below. An exception is swallowed and
    ''' the function then returns 0.
    ''' </summary>
    Friend Function CreateNewDASet(ByVal NewSetName As String, ByVal NewSetObjType As ComponentData.objtypesEnum, ByVal NewSetAction As DesignAlertGroup.actiontypeEnum) As Integer
        Try
            NumDesignAlertSets = NumDesignAlertSets + 1
            ' Preserve keeps the existing sets, and the upper bound becomes the new count, leaving
            ' slot 0 unused.
            ReDim Preserve DesignAlertSet(NumDesignAlertSets)
            DesignAlertSet(NumDesignAlertSets) = New DesignAlertGroup
            With DesignAlertSet(NumDesignAlertSets)
                .DASetID = GetNextDASetID()
                .DASetName = NewSetName
                .DASetObjType = NewSetObjType
                .ActionType = NewSetAction
            End With
            ' Leaves NextDesignAlertID one above the ID just assigned; SaveAllDesignAlerts writes
            ' this value for build files.
            NextDesignAlertID = NextDesignAlertID + 1
            Return NumDesignAlertSets
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the highest DASetID among the current sets plus one, or 1 when there are none, and
    ''' stores the result in NextDesignAlertID. Because the result depends only on the live maximum,
    ''' removing the set with the top ID lets that ID be given out again. Example: with IDs 2 and 3,
    ''' deleting 3 and then creating a set gives the new set ID 3.
    ''' </summary>
    Friend Function GetNextDASetID() As Integer
        Dim a As Integer

        ' Reset so that the result depends only on the sets present now, not on earlier calls.
        NextDesignAlertID = 0

        For a = 1 To NumDesignAlertSets
            If DesignAlertSet(a).DASetID > NextDesignAlertID Then NextDesignAlertID = DesignAlertSet(a).DASetID
        Next

        NextDesignAlertID = NextDesignAlertID + 1

        Return NextDesignAlertID

    End Function

    ''' <summary>
    ''' Compares names after ToUpperRENVEVIA on both sides, so letter case is ignored. Returns the
    ''' first matching index, or 0.
    ''' </summary>
    Friend Function GetDAIndexFromName(ByVal LocalDAName As String) As Integer

        Dim LocalUpperDAName As String
        Dim a As Integer
        LocalUpperDAName = ToUpperRENVEVIA(LocalDAName)

        ' Linear scan, so a name held by two sets resolves to the lower index. Callers such as
        ' ReadAllDesignAlerts, ConvertAndAddOldDA and RenameDesignAlertSet read 0 as not found.
        For a = 1 To NumDesignAlertSets
            If ToUpperRENVEVIA(DesignAlertSet(a).DASetName) = LocalUpperDAName Then Return a
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Returns the 1-based index of the first set carrying this DASetID, or 0 if none does. IDs
    ''' stored on pipes, junctions, force sets and output records are turned back into current
    ''' positions this way after deletes or moves.
    ''' </summary>
    Friend Function GetDAIndexFromSetID(ByVal LocalDASetID As Integer) As Integer
        Dim mm As Integer

        For mm = 1 To NumDesignAlertSets
            If DesignAlertSet(mm).DASetID = LocalDASetID Then Return mm
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Removes the set at DAIndex by shifting each later set down one place, then shrinks the array
    ''' to the new count. An index outside 1..NumDesignAlertSets is ignored. Example: with 4 sets,
    ''' deleting 2 copies set 3 into slot 2 and set 4 into slot 3, leaving 3 sets. Later sets'
    ''' indexes drop by one, so keys built from indexes go stale, while DASetIDs are unchanged.
    ''' Objects that listed the removed set's ID are not touched here.
    ''' </summary>
    Friend Sub DeleteDesignAlert(ByVal DAIndex As Integer)

        Dim i As Integer

        If DAIndex <= 0 Or DAIndex > NumDesignAlertSets Then Exit Sub

        For i = DAIndex To NumDesignAlertSets - 1
            DesignAlertSet(i) = DesignAlertSet(i + 1)
        Next

        NumDesignAlertSets = NumDesignAlertSets - 1
        ' Before this shrink the last slot and the one below it hold the same moved-down set;
        ' cutting the array to the new count drops the extra reference.
        ReDim Preserve DesignAlertSet(NumDesignAlertSets)

    End Sub

    ''' <summary>
    ''' Draws the sets as a tree: one node per set, keyed "da" plus its index, with its parameters
    ''' and the objects it applies to beneath it. With UpdateOnlySetIndex left at -1, the tree is
    ''' cleared and every set is added. With an index, the existing set node is found by its key and
    ''' only its children are rebuilt, so that node must already exist and its own text is not
    ''' refreshed. Keys follow the pattern da3-p1, da3-phead, da3-o2 and da3-ohead, so they depend
    ''' on current indexes.
    ''' </summary>
    Friend Sub FillDesignAlertTreeView(ByRef LocalTreeView As TreeView, Optional ByVal UpdateOnlySetIndex As Integer = -1)

        Dim ObjectIndexInList As Integer
        Dim DANode As TreeNode
        Dim DAKey As String
        Dim TreeNodeKey As String
        Dim SubTreeNode As TreeNode
        Dim SubNodeKey As String
        Dim SubNodeText As String
        Dim LoopIndex As Integer
        Dim SubLoopIndex As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer

        ' A new ImageList is built on every call and loaded in daimagelistEnum order. Only a full
        ' rebuild attaches it to the tree.
        Dim ImageList As New ImageList
        If ImageList.Images.Count = 0 Then
            'add the design alert images
            ImageList.Images.Add(My.Resources.DesignAlertBlack)
            ImageList.Images.Add(My.Resources.DesignAlertRedMulti)
            ImageList.Images.Add(My.Resources.DesignAlertRed)
            ImageList.Images.Add(My.Resources.Gears_Meshed_Gold)
            ImageList.Images.Add(My.Resources.OptSumry_LinkedPipes)
            ImageList.Images.Add(My.Resources.OptSumry_Pipe)
            ImageList.Images.Add(My.Resources.COSTDB_JunctionType)
            ImageList.Images.Add(My.Resources.OptSumry_Junction)
            ImageList.Images.Add(My.Resources.ocPumps)
            ImageList.Images.Add(My.Resources.ocValves)
            ImageList.Images.Add(My.Resources.ocHEX)
            ImageList.Images.Add(My.Resources.ocReservoirs)
            ImageList.Images.Add(My.Resources.ocForces16)
        End If

        ' The tree is hidden while nodes are added and shown again once all of them are in place.
        LocalTreeView.Visible = False

        'set up search range
        If UpdateOnlySetIndex < 0 Then
            ' Only a full rebuild clears the nodes and sets the image list; a single-set update
            ' keeps every other set's nodes.
            LocalTreeView.Nodes.Clear()
            LocalTreeView.ImageList = ImageList
            StartIndex = 1
            EndIndex = NumDesignAlertSets
        Else
            StartIndex = UpdateOnlySetIndex
            EndIndex = UpdateOnlySetIndex
        End If

        'loop through alert sets - do just the setindex if it is specified
        For LoopIndex = StartIndex To EndIndex

            'add alert set name as a node
            TreeNodeKey = "da" & LoopIndex.ToString
            If UpdateOnlySetIndex < 0 Then
                'all alerts
                DANode = CommonControls.AddNodeToTreeView(LocalTreeView, "", TreeNodeKey, DesignAlertSet(LoopIndex).DASetName, 0, Nothing)
            Else
                'update one alert set (maybe delete all subnode kids or update some)
                DANode = CommonControls.FindTreeNodeByNameKey(LocalTreeView, TreeNodeKey)
                ' Drops the set's old parameter and object nodes, so the code below adds them
                ' afresh rather than beside the old ones.
                DANode.Nodes.Clear()
            End If

            'deal with parameters
            If DesignAlertSet(LoopIndex).NumDesignAlertParams = 1 Then

                'only one parameter - don't need parameter header
                SubLoopIndex = 1
                ' With exactly one parameter, that parameter hangs straight under the set node as
                ' da<index>-p1. A set with no parameters takes the other branch and gets a
                ' "Parameters (0 ...)" header with no children.
                SubNodeKey = TreeNodeKey & "-p" & SubLoopIndex.ToString
                SubNodeText = DesignAlertSet(LoopIndex).DesignAlertParam(SubLoopIndex).GetDisplayString()
                CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, SubNodeKey, SubNodeText, 2, DANode)

            Else

                'more than 1 parameter - need a parameter header
                'find parameter header
                DAKey = TreeNodeKey & "-phead"
                ' Header text example: a pipe set with 3 parameters reads "Parameters (3 pipe
                ' parameters)", with the type word chosen from DASetObjType.
                SubNodeText = "Parameters (" & DesignAlertSet(LoopIndex).NumDesignAlertParams.ToString
                Select Case DesignAlertSet(LoopIndex).DASetObjType
                    Case ComponentData.objtypesEnum.objtypePipe
                        SubNodeText = SubNodeText & " pipe parameters)"
                    Case ComponentData.objtypesEnum.objtypeJct
                        SubNodeText = SubNodeText & " junction parameters)"
                    Case ComponentData.objtypesEnum.objtypePumpSummary
                        SubNodeText = SubNodeText & " pump parameters)"
                    Case ComponentData.objtypesEnum.objtypeValveSummary
                        SubNodeText = SubNodeText & " valve parameters)"
                    Case ComponentData.objtypesEnum.objtypeHexSummary
                        SubNodeText = SubNodeText & " heat exchanger parameters)"
                    Case ComponentData.objtypesEnum.objtypeTankSummary
                        SubNodeText = SubNodeText & " reservoir parameters)"
                    Case ComponentData.objtypesEnum.objtypeForceSet
                        SubNodeText = SubNodeText & " force parameters)"
                End Select
                ' When there is a header, the parameter nodes go under it rather than under the
                ' set node.
                SubTreeNode = CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, DAKey, SubNodeText, 1, DANode)

                'add parameters to set
                For SubLoopIndex = 1 To DesignAlertSet(LoopIndex).NumDesignAlertParams
                    SubNodeKey = TreeNodeKey & "-p" & SubLoopIndex.ToString
                    SubNodeText = DesignAlertSet(LoopIndex).DesignAlertParam(SubLoopIndex).GetDisplayString()
                    CommonControls.AddNodeToTreeView(LocalTreeView, DAKey, SubNodeKey, SubNodeText, 2, SubTreeNode)
                Next

            End If

            'deal with objects
            If DesignAlertSet(LoopIndex).NumObjectsListed() = 0 Then
                'no objects
            ElseIf DesignAlertSet(LoopIndex).NumObjectsListed() = 1 Then
                'no need for header - just one object
                SubLoopIndex = 1
                ' A single object is shown directly under the set node. Pump, valve, heat
                ' exchanger and tank summary sets hold junction indexes, so their names come from
                ' JctObj; only the image number differs by type.
                SubNodeKey = TreeNodeKey & "-o" & SubLoopIndex.ToString
                ObjectIndexInList = DesignAlertSet(LoopIndex).GetObjectIndexInList(SubLoopIndex)
                ' Only a positive index is looked up; otherwise no object node is added for this
                ' set.
                If ObjectIndexInList > 0 Then
                    'make sure DA hasn't been deleted
                    Select Case DesignAlertSet(LoopIndex).DASetObjType
                        Case ComponentData.objtypesEnum.objtypePipe
                            SubNodeText = PipeObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, SubNodeKey, SubNodeText, 5, DANode)
                        Case ComponentData.objtypesEnum.objtypeJct
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, SubNodeKey, SubNodeText, 7, DANode)
                        Case ComponentData.objtypesEnum.objtypePumpSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, SubNodeKey, SubNodeText, 8, DANode)
                        Case ComponentData.objtypesEnum.objtypeValveSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, SubNodeKey, SubNodeText, 9, DANode)
                        Case ComponentData.objtypesEnum.objtypeHexSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, SubNodeKey, SubNodeText, 10, DANode)
                        Case ComponentData.objtypesEnum.objtypeTankSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, SubNodeKey, SubNodeText, 11, DANode)
                        Case ComponentData.objtypesEnum.objtypeForceSet
                            SubNodeText = ForceSetManager(ObjectIndexInList).ForceSetName
                            CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, SubNodeKey, SubNodeText, 12, DANode)
                    End Select
                End If
            Else
                'more than 1 object - need a parameter header
                DAKey = TreeNodeKey & "-ohead"
                ' Builds a header such as "Applied To (4 pipes)" and places each object under it.
                ' These object nodes are added without the positive-index check used for a single
                ' object.
                SubNodeText = "Applied To (" & DesignAlertSet(LoopIndex).NumObjectsListed.ToString
                Select Case DesignAlertSet(LoopIndex).DASetObjType
                    Case ComponentData.objtypesEnum.objtypePipe
                        SubNodeText = SubNodeText & " pipes)"
                        SubTreeNode = CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, DAKey, SubNodeText, 4, DANode)
                    Case ComponentData.objtypesEnum.objtypeJct
                        SubNodeText = SubNodeText & " junctions)"
                        SubTreeNode = CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, DAKey, SubNodeText, 6, DANode)
                    Case ComponentData.objtypesEnum.objtypePumpSummary
                        SubNodeText = SubNodeText & " pumps)"
                        SubTreeNode = CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, DAKey, SubNodeText, 8, DANode)
                    Case ComponentData.objtypesEnum.objtypeValveSummary
                        SubNodeText = SubNodeText & " valves)"
                        SubTreeNode = CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, DAKey, SubNodeText, 9, DANode)
                    Case ComponentData.objtypesEnum.objtypeHexSummary
                        SubNodeText = SubNodeText & " heat exchangers)"
                        SubTreeNode = CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, DAKey, SubNodeText, 10, DANode)
                    Case ComponentData.objtypesEnum.objtypeTankSummary
                        SubNodeText = SubNodeText & " reservoir)"
                        SubTreeNode = CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, DAKey, SubNodeText, 11, DANode)
                    Case ComponentData.objtypesEnum.objtypeForceSet
                        SubNodeText = SubNodeText & " force sets)"
                        SubTreeNode = CommonControls.AddNodeToTreeView(LocalTreeView, TreeNodeKey, DAKey, SubNodeText, 12, DANode)
                End Select
                'should be loop here to add objects
                For SubLoopIndex = 1 To DesignAlertSet(LoopIndex).NumObjectsListed()
                    ' Object keys da<index>-o1, -o2 and so on follow the order of the set's object
                    ' list.
                    SubNodeKey = TreeNodeKey & "-o" & SubLoopIndex.ToString
                    ObjectIndexInList = DesignAlertSet(LoopIndex).GetObjectIndexInList(SubLoopIndex)
                    Select Case DesignAlertSet(LoopIndex).DASetObjType
                        Case ComponentData.objtypesEnum.objtypePipe
                            SubNodeText = PipeObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, DAKey, SubNodeKey, SubNodeText, 5, SubTreeNode)
                        Case ComponentData.objtypesEnum.objtypeJct
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, DAKey, SubNodeKey, SubNodeText, 7, SubTreeNode)
                        Case ComponentData.objtypesEnum.objtypePumpSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, DAKey, SubNodeKey, SubNodeText, 8, SubTreeNode)
                        Case ComponentData.objtypesEnum.objtypeValveSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, DAKey, SubNodeKey, SubNodeText, 9, SubTreeNode)
                        Case ComponentData.objtypesEnum.objtypeHexSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, DAKey, SubNodeKey, SubNodeText, 10, SubTreeNode)
                        Case ComponentData.objtypesEnum.objtypeTankSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                            CommonControls.AddNodeToTreeView(LocalTreeView, DAKey, SubNodeKey, SubNodeText, 11, SubTreeNode)
                        Case ComponentData.objtypesEnum.objtypeForceSet
                            SubNodeText = ForceSetManager(ObjectIndexInList).ForceSetName
                            CommonControls.AddNodeToTreeView(LocalTreeView, DAKey, SubNodeKey, SubNodeText, 12, SubTreeNode)
                    End Select
                Next
            End If

        Next LoopIndex

        LocalTreeView.Visible = True

        ' After a full rebuild nothing is selected. After a one-set update, the set's node is
        ' highlighted again through the DANode left by the loop, which in that mode is the only
        ' set node handled.
        If UpdateOnlySetIndex < 0 Then
            LocalTreeView.SelectedNode = Nothing
        Else
            CommonControls.HighlightCurrentNode(LocalTreeView, DANode.Name)
        End If

    End Sub

    ''' <summary>
    ''' Writes the same outline as FillDesignAlertTreeView into a flat ListBox, indented with the
    ''' ParamDispString and ObjectDispString prefixes, and only for sets whose DASetObjType equals
    ''' ShowObjType. Passing ClearList False on a full fill appends after the existing items, so
    ''' calls for several types can share one list. A single-set update never clears the list and
    ''' appends that set's lines at the end rather than replacing its old ones.
    ''' </summary>
    Friend Sub FillDesignAlertMDList(ByRef LocalList As ListBox, ByVal ShowObjType As ComponentData.objtypesEnum, Optional ByVal UpdateOnlySetIndex As Integer = -1, Optional ByVal ClearList As Boolean = True)

        Dim ObjectIndexInList As Integer
        Dim DANode As TreeNode
        Dim DAKey As String
        Dim TreeNodeKey As String
        Dim SubNodeText As String
        Dim LoopIndex As Integer
        Dim SubLoopIndex As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        ' Produces lines such as the set name, then " |---- Parameters (2 pipe parameters)", then
        ' each parameter after the deeper "        |---- " prefix. Objects use the same two
        ' levels.
        Dim ParamDispString As String = " |---- "
        Dim ObjectDispString As String = "        |---- "

        LocalList.Visible = False

        'set up search range
        If UpdateOnlySetIndex < 0 Then
            If ClearList Then LocalList.Items.Clear()
            StartIndex = 1
            EndIndex = NumDesignAlertSets
        Else
            StartIndex = UpdateOnlySetIndex
            EndIndex = UpdateOnlySetIndex
        End If

        'loop through alert sets - do just the setindex if it is specified
        For LoopIndex = StartIndex To EndIndex

            ' Sets of any other object type add nothing. A single-set update for such a set
            ' therefore only hides the list and shows it again.
            If DesignAlertSet(LoopIndex).DASetObjType <> ShowObjType Then Continue For

            'add alert set name as a node

            LocalList.Items.Add(DesignAlertSet(LoopIndex).DASetName)

            'deal with parameters
            If DesignAlertSet(LoopIndex).NumDesignAlertParams = 1 Then

                'only one parameter - don't need parameter header
                SubLoopIndex = 1
                SubNodeText = DesignAlertSet(LoopIndex).DesignAlertParam(SubLoopIndex).GetDisplayString()
                LocalList.Items.Add(ParamDispString & SubNodeText)

            Else

                'more than 1 parameter - need a parameter header
                'find parameter header
                SubNodeText = "Parameters (" & DesignAlertSet(LoopIndex).NumDesignAlertParams.ToString
                Select Case DesignAlertSet(LoopIndex).DASetObjType
                    Case ComponentData.objtypesEnum.objtypePipe
                        SubNodeText = SubNodeText & " pipe parameters)"
                    Case ComponentData.objtypesEnum.objtypeJct
                        SubNodeText = SubNodeText & " junction parameters)"
                    Case ComponentData.objtypesEnum.objtypePumpSummary
                        SubNodeText = SubNodeText & " pump parameters)"
                    Case ComponentData.objtypesEnum.objtypeValveSummary
                        SubNodeText = SubNodeText & " valve parameters)"
                    Case ComponentData.objtypesEnum.objtypeHexSummary
                        SubNodeText = SubNodeText & " heat exchanger parameters)"
                    Case ComponentData.objtypesEnum.objtypeTankSummary
                        SubNodeText = SubNodeText & " reservoir parameters)"
                    Case ComponentData.objtypesEnum.objtypeForceSet
                        SubNodeText = SubNodeText & " force parameters)"
                End Select
                ' In the list the parameter header sits at the first indent and the individual
                ' parameters at the second, mirroring the tree's levels.
                LocalList.Items.Add(ParamDispString & SubNodeText)

                'add parameters to set
                For SubLoopIndex = 1 To DesignAlertSet(LoopIndex).NumDesignAlertParams
                    SubNodeText = DesignAlertSet(LoopIndex).DesignAlertParam(SubLoopIndex).GetDisplayString()
                    LocalList.Items.Add(ObjectDispString & SubNodeText)
                Next

            End If

            'deal with objects
            If DesignAlertSet(LoopIndex).NumObjectsListed() = 0 Then
                'no objects
            ElseIf DesignAlertSet(LoopIndex).NumObjectsListed() = 1 And 0 <> 0 Then
                'no need for header - just one object
                SubLoopIndex = 1
                ObjectIndexInList = DesignAlertSet(LoopIndex).GetObjectIndexInList(SubLoopIndex)
                If ObjectIndexInList > 0 Then
                    'make sure DA hasn't been deleted
                    Select Case DesignAlertSet(LoopIndex).DASetObjType
                        Case ComponentData.objtypesEnum.objtypePipe
                            SubNodeText = PipeObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeJct
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypePumpSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeValveSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeHexSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeTankSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeForceSet
                            SubNodeText = ForceSetManager(ObjectIndexInList).ForceSetName
                    End Select
                    LocalList.Items.Add(ParamDispString & SubNodeText)
                End If
            Else
                'more than 1 object - need a parameter header
                SubNodeText = "Applied To (" & DesignAlertSet(LoopIndex).NumObjectsListed.ToString
                ' Header text such as "Applied To (3 valves)"; the loop below then adds each
                ' object at the second indent.
                Select Case DesignAlertSet(LoopIndex).DASetObjType
                    Case ComponentData.objtypesEnum.objtypePipe
                        SubNodeText = SubNodeText & " pipes)"
                    Case ComponentData.objtypesEnum.objtypeJct
                        SubNodeText = SubNodeText & " junctions)"
                    Case ComponentData.objtypesEnum.objtypePumpSummary
                        SubNodeText = SubNodeText & " pumps)"
                    Case ComponentData.objtypesEnum.objtypeValveSummary
                        SubNodeText = SubNodeText & " valves)"
                    Case ComponentData.objtypesEnum.objtypeHexSummary
                        SubNodeText = SubNodeText & " heat exchangers)"
                    Case ComponentData.objtypesEnum.objtypeTankSummary
                        SubNodeText = SubNodeText & " reservoirs)"
                    Case ComponentData.objtypesEnum.objtypeForceSet
                        SubNodeText = SubNodeText & " force sets)"
                End Select
                LocalList.Items.Add(ParamDispString & SubNodeText)
                'should be loop here to add objects
                For SubLoopIndex = 1 To DesignAlertSet(LoopIndex).NumObjectsListed()
                    ' Summary-type sets hold junction indexes, so JctObj supplies their number and
                    ' name. Force sets use the force set's name instead.
                    ObjectIndexInList = DesignAlertSet(LoopIndex).GetObjectIndexInList(SubLoopIndex)
                    Select Case DesignAlertSet(LoopIndex).DASetObjType
                        Case ComponentData.objtypesEnum.objtypePipe
                            SubNodeText = PipeObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeJct
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypePumpSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeValveSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeHexSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeTankSummary
                            SubNodeText = JctObj(ObjectIndexInList).NumberAndName(True, 1, True)
                        Case ComponentData.objtypesEnum.objtypeForceSet
                            SubNodeText = ForceSetManager(ObjectIndexInList).ForceSetName
                    End Select
                    LocalList.Items.Add(ObjectDispString & SubNodeText)
                Next
            End If

        Next LoopIndex

        LocalList.Visible = True

    End Sub

    ''' <summary>
    ''' Writes the [DESIGN ALERTS] section as "key =value" lines. With no sets, nothing is written,
    ''' not even the header. Only build files carry NextDesignAlertID. Each set becomes one line
    ''' whose value is its BuildData text, keyed by its current index, so the order on disk is the
    ''' list order.
    ''' </summary>
    Friend Sub SaveAllDesignAlerts(ByRef StreamWriter As System.IO.StreamWriter, ByVal IsBuildFile As Boolean)

        ' In EXE_Mode a failing statement is skipped and the next one runs, so an error can leave
        ' the section partly written.
        If EXE_Mode Then On Error Resume Next
        Dim DANDX As Integer
        Dim TextString As String

        'don't write section header if not needed
        If NumDesignAlertSets = 0 Then Exit Sub

        'write header
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[DESIGN ALERTS]")

        If IsBuildFile Then StreamWriter.WriteLine("NextDesignAlertID =" & ToSTR(NextDesignAlertID))
        StreamWriter.WriteLine("NumberOfDesignAlerts =" & ToSTR(NumDesignAlertSets))

        'write out alert sets
        For DANDX = 1 To NumDesignAlertSets
            ' This key text must stay character for character the same as the one
            ' ReadAllDesignAlerts builds, because the reader finds each line by that exact key.
            TextString = "Densign Alert Set " & ToSTR(DANDX) & " =" & DesignAlertSet(DANDX).BuildData()
            StreamWriter.WriteLine(TextString)
        Next

    End Sub

    ''' <summary>
    ''' Reads the section written by SaveAllDesignAlerts. For a build file, the current sets are
    ''' erased and NextDesignAlertID is restored; otherwise the file's sets are appended after the
    ''' current ones. A set whose line is missing or fails ParseData is not added, and a set whose
    ''' name is already taken is renamed rather than dropped. ErrLocation is reset here and passed
    ''' to every GetInputLine call.
    ''' </summary>
    Friend Sub ReadAllDesignAlerts(ByRef FileNum As Integer, ByVal IsBuildFile As Boolean, ByRef ErrLocation As String)

        If EXE_Mode Then On Error Resume Next

        Dim DANDX As Integer
        Dim TextString As String
        Dim LineNum As Integer = 0
        Dim LineData As String
        Dim ii As Integer
        Dim jj As Integer
        Dim kk As Integer
        Dim TotalDANumber As Integer
        Dim ParseDataError As Integer
        Dim IsDuplicate As Integer
        Dim DuplicateName As String

        ErrLocation = ""

        TotalDANumber = 0

        If IsBuildFile Then
            ' Runs before the array is grown below, so a build file replaces the current sets
            ' rather than adding to them.
            ClearAllDesignAlertSets()
            GetInputLine("NextDesignAlertID", LineNum, LineData, ErrLocation)
            If LineNum > 0 Then NextDesignAlertID = CInteger(LineData, False)
        End If

        GetInputLine("NumberOfDesignAlerts", LineNum, LineData, ErrLocation)

        If LineNum > 0 Then
            TotalDANumber = CInteger(LineData, False)
            ' Sized for the case where every listed set loads, so the upper bound can stay above
            ' NumDesignAlertSets when some do not. Example: 2 sets already present and a count of
            ' 3 give an upper bound of 5.
            ReDim Preserve DesignAlertSet(NumDesignAlertSets + TotalDANumber)
        End If

        'increment init value so we don't overwrite data
        jj = NumDesignAlertSets + 1

        ' ii walks the file's numbering 1..TotalDANumber, while jj is the next free slot. jj only
        ' advances when a set is kept, so the slot of a set that failed to parse is reused by the
        ' next one.
        For ii = 1 To TotalDANumber

            'make sure it exists before we try and read it in
            TextString = "Densign Alert Set " & ToSTR(ii)
            GetInputLine(TextString, LineNum, LineData, ErrLocation)

            'if it is there process it
            If LineNum > 0 Then
                ' A new group is made for every attempt and replaces whatever a failed earlier
                ' attempt left in this slot.
                DesignAlertSet(jj) = New DesignAlertGroup()
                ParseDataError = DesignAlertSet(jj).ParseData(LineData, IsBuildFile)
                If ParseDataError = 0 Then
                    ' The set at jj is not yet counted in NumDesignAlertSets, so this lookup can
                    ' match only a set already loaded, never the set itself.
                    IsDuplicate = ComponentData.DesignAlertMgr.GetDAIndexFromName(DesignAlertSet(jj).DASetName)
                    If IsDuplicate = 0 Then
                        'success
                        NumDesignAlertSets = NumDesignAlertSets + 1
                        jj = jj + 1
                    Else
                        kk = 0
                        DuplicateName = ""
                        ' Tries the suffixes " (1)", " (2)" and so on until a name is free. If
                        ' "Max Flow" and "Max Flow (1)" both exist, the new set becomes "Max Flow
                        ' (2)". Each candidate is built from the set's own name, so suffixes do
                        ' not stack.
                        Do While IsDuplicate <> 0
                            kk = kk + 1
                            DuplicateName = DesignAlertSet(jj).DASetName & " (" & kk & ")"
                            IsDuplicate = ComponentData.DesignAlertMgr.GetDAIndexFromName(DuplicateName)
                        Loop
                        DesignAlertSet(jj).DASetName = DuplicateName
                        NumDesignAlertSets = NumDesignAlertSets + 1
                        jj = jj + 1
                    End If
                End If

                'check for any bad sets and null them out
                If ii = TotalDANumber Then
                    ' After the last record, a slot still holding a set that failed to parse is
                    ' cleared and the array cut back to the count, so that group does not stay
                    ' reachable past NumDesignAlertSets.
                    If ParseDataError <> 0 Or IsDuplicate > 0 Then
                        DesignAlertSet(jj) = Nothing
                        ReDim Preserve DesignAlertSet(NumDesignAlertSets)
                    End If
                End If
            End If

        Next ii

    End Sub

    ''' <summary>
    ''' Empties the array and the count but leaves NextDesignAlertID as it is; the next ReDim
    ''' Preserve then starts a new array from this empty state. Runs before loading a build file and
    ''' before copying another manager.
    ''' </summary>
    Private Sub ClearAllDesignAlertSets()
        Erase DesignAlertSet
        NumDesignAlertSets = 0
    End Sub

    ''' <summary>
    ''' Fills a checked list with one item per matching set. ObjType -2 takes every set; otherwise
    ''' only sets of that type are taken, plus junction-type sets when ShowCommonJctItemsAlso is
    ''' True. Each item's Value is the set's DASetID rather than its index, so a stored choice still
    ''' finds its set after reorders or deletes. The text is the name followed by the single
    ''' parameter's display string, or by a count such as "(3 parameters)"; a set with no parameters
    ''' shows "(0 parameters)".
    ''' </summary>
    Friend Sub FillDesignAlertCheckedList(ByRef LocalCheckedList As AFTCheckedListBox, ByRef ObjType As Integer, Optional ByVal ShowCommonJctItemsAlso As Boolean = False)

        Dim NewItem As AFTListItem
        Dim NewItemString As String
        Dim ii As Integer

        LocalCheckedList.BindStart()

        For ii = 1 To NumDesignAlertSets
            If ObjType = -2 Or ObjType = DesignAlertSet(ii).DASetObjType Or (ShowCommonJctItemsAlso And DesignAlertSet(ii).DASetObjType = ComponentData.objtypesEnum.objtypeJct) Then
                NewItem = New AFTListItem
                NewItemString = DesignAlertSet(ii).DASetName
                If DesignAlertSet(ii).NumDesignAlertParams = 1 Then
                    NewItemString = NewItemString & " (" & DesignAlertSet(ii).DesignAlertParam(1).GetDisplayString() & ")"
                Else
                    NewItemString = NewItemString & " (" & DesignAlertSet(ii).NumDesignAlertParams & " parameters)"
                End If
                NewItem.Name = NewItemString
                NewItem.Value = DesignAlertSet(ii).DASetID
                LocalCheckedList.AFTList.Add(NewItem)
            End If
        Next ii

        LocalCheckedList.BindEnd()

    End Sub

    ''' <summary>
    ''' Turns one old-style pipe or slurry alert limit into a single-parameter pipe set and returns
    ''' that set's index. The name is built from "Max " (only when OldMaxMin is 1) or "Min ", then
    ''' the output parameter's name with its average/max/min words stripped, then the value and the
    ''' units. If a set already has that name, its index is returned and no parameter is added, so
    ''' repeated identical old alerts share one set.
    ''' </summary>
    Friend Function ConvertAndAddOldDA(ByVal OldParam As Integer, ByVal OldMaxMin As Integer, ByVal OldVlaue As Single, ByVal OldUnits As String) As Integer

        'create design alert name
        Dim DAName As String
        If OldMaxMin = 1 Then
            DAName = "Max "
        Else
            DAName = "Min "
        End If
        ' A zero or positive OldParam indexes PipeOutputParams. A negative one indexes
        ' SlurryOutputParams by its absolute value, so -3 reads slot 3.
        If OldParam >= 0 Then
            'pipe param
            DAName = DAName & StripAvgMaxMinWords(ComponentData.PipeOutputParams(OldParam).OutputCtrlName)
        Else
            'slurry param
            DAName = DAName & StripAvgMaxMinWords(ComponentData.SlurryOutputParams(Math.Abs(OldParam)).OutputCtrlName)
        End If
        ' When UnitsExist returns False, the units are left out of the name and "None" is stored
        ' on the parameter. Example: OldMaxMin 1, a value of 10 and known units "ft/sec" give a
        ' name ending in " 10 ft/sec".
        If UnitsExist(OldUnits) Then
            DAName = DAName & " " & OldVlaue.ToString() & " " & OldUnits
        Else
            DAName = DAName & " " & OldVlaue.ToString()
            OldUnits = "None"
        End If

        'create design alert
        Dim DAIndex As Integer
        DAIndex = ComponentData.DesignAlertMgr.GetDAIndexFromName(DAName)
        If DAIndex = 0 Then
            ' Sets made on this path are pipe sets with the all-AND action, each holding the one
            ' converted parameter.
            DAIndex = ComponentData.DesignAlertMgr.CreateNewDASet(DAName, ComponentData.objtypesEnum.objtypePipe, DesignAlertGroup.actiontypeEnum.actiontypeAll_AND)
            With ComponentData.DesignAlertMgr.DesignAlertSet(DAIndex)
                .AddDAParameter(OldParam, OldMaxMin, OldVlaue, OldUnits)
            End With
        End If

        Return DAIndex

    End Function

    ''' <summary>
    ''' Runs RemoveObjectTag on every set, so a single call detaches an object tag from all sets at
    ''' once.
    ''' </summary>
    Friend Sub ClearObjTagFromAllSets(ByVal ObjectTag As Integer)
        Dim DANDX As Integer

        For DANDX = 1 To NumDesignAlertSets
            DesignAlertSet(DANDX).RemoveObjectTag(ObjectTag)
        Next DANDX

    End Sub

    ''' <summary>
    ''' Adds the tag only when DASetIndex lies in 1..NumDesignAlertSets; any other index is ignored,
    ''' and exceptions are swallowed.
    ''' </summary>
    Friend Function AddObjectTagToDASet(ByVal ObjectTag As Integer, ByVal DASetIndex As Integer)
        Try

            If DASetIndex > 0 And DASetIndex <= NumDesignAlertSets Then DesignAlertSet(DASetIndex).AddObjectTag(ObjectTag)

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Applies the same range check as AddObjectTagToDASet but records an object's array index.
    ''' ReMapAllObjectsAndSets uses it to rebuild each set's object list.
    ''' </summary>
    Friend Function AddObjectIndexToDASet(ByVal ObjectIndex As Integer, ByVal DASetIndex As Integer)
        Try

            If DASetIndex > 0 And DASetIndex <= NumDesignAlertSets Then DesignAlertSet(DASetIndex).AddObjectIndex(ObjectIndex)

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Empties every set's object list. This is the first step of ReMapAllObjectsAndSets, so each
    ''' list is then rebuilt from the objects alone.
    ''' </summary>
    Friend Sub ClearAllObjectsFromAllASets()
        Dim DAIndex As Integer
        For DAIndex = 1 To NumDesignAlertSets
            DesignAlertSet(DAIndex).ClearAllObjects()
        Next

    End Sub

    ''' <summary>
    ''' Treats each object's own list of set IDs as the source and rebuilds every set's object list
    ''' from it: one pass for pipes, five for junctions and one for force sets. An ID that no longer
    ''' resolves to a set, or that names a set of the wrong type for that object, is removed from
    ''' the object's list. IDs to remove are gathered during an object's scan and removed after it,
    ''' because removing inside the loop would shift the list that DAIDXItm walks.
    ''' </summary>
    Friend Sub ReMapAllObjectsAndSets()

        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim ForceSetIndex As Integer
        Dim DesignAlertIndex As Integer
        Dim DAIDX As Integer
        Dim DAIDXItm As Integer
        Dim ReMapQuitFlag As Boolean
        Dim NumInvalidDesignAlerts As Integer
        ' Reused for every object and regrown to that object's count of rejected IDs; only entries
        ' 1..NumInvalidDesignAlertsThisObject are meaningful at any time.
        Dim HoldDAIndex() As Long
        Dim DAItemObjTypeOK As Boolean
        Dim NumInvalidDesignAlertsThisObject As Integer

        ' Must run first, because the passes below only add indexes; without it, sets would keep
        ' objects from an earlier mapping.
        ClearAllObjectsFromAllASets()

        For PipeIndex = 1 To MaxPipeIndex

            NumInvalidDesignAlertsThisObject = 0
            ' Example: a pipe listing IDs 4 and 9, where 4 belongs to a pipe set and 9 matches no
            ' set, is added to set 4's list and has 9 removed from its own.
            For DAIDXItm = 1 To PipeObj(PipeIndex).NumDesignAlerts
                DesignAlertIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(PipeObj(PipeIndex).DesignAlertSetID(DAIDXItm))

                'pipe can potentially have several different DA set types assigned to it
                DAItemObjTypeOK = False

                If DesignAlertIndex > 0 Then
                    Select Case ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType
                        Case ComponentData.objtypesEnum.objtypePipe
                            'compare alert set objecttag to actual pipe
                            ComponentData.DesignAlertMgr.AddObjectIndexToDASet(PipeIndex, DesignAlertIndex)
                            DAItemObjTypeOK = True
                    End Select
                End If

                ' Plain Or works here because the condition reads no array. The summary passes
                ' below use OrElse because they index DesignAlertSet with DesignAlertIndex, which
                ' is 0 for a missing set.
                If DesignAlertIndex = 0 Or Not DAItemObjTypeOK Then
                    'compare alert set objecttag to actual pipe
                    NumInvalidDesignAlertsThisObject = NumInvalidDesignAlertsThisObject + 1
                    ReDim Preserve HoldDAIndex(NumInvalidDesignAlertsThisObject)
                    HoldDAIndex(NumInvalidDesignAlertsThisObject) = PipeObj(PipeIndex).DesignAlertSetID(DAIDXItm)
                End If
            Next

            For DAIDX = 1 To NumInvalidDesignAlertsThisObject
                ' RemoveDesignAlert receives the set ID rather than a position, so earlier
                ' removals that shift the pipe's list do not change which entry goes.
                PipeObj(PipeIndex).RemoveDesignAlert(HoldDAIndex(DAIDX))
            Next
        Next PipeIndex


        ' Each junction pass accepts one set type; the first leaves the summary sets to the passes
        ' below, and each of those rejects only a set of its own type on another kind of junction.
        For JctIndex = 1 To MaxJctIndex

            NumInvalidDesignAlertsThisObject = 0
            For DAIDXItm = 1 To JctObj(JctIndex).NumDesignAlerts
                DesignAlertIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctIndex).DesignAlertSetID(DAIDXItm))

                'can potentially have several different DA set types assigned to it
                DAItemObjTypeOK = False

                If DesignAlertIndex > 0 Then
                    Select Case ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType
                        Case ComponentData.objtypesEnum.objtypeJct
                            'compare alert set objecttag to actual pipe
                            ComponentData.DesignAlertMgr.AddObjectIndexToDASet(JctIndex, DesignAlertIndex)
                            DAItemObjTypeOK = True
                        Case ComponentData.objtypesEnum.objtypePumpSummary, ComponentData.objtypesEnum.objtypeValveSummary, ComponentData.objtypesEnum.objtypeHexSummary, ComponentData.objtypesEnum.objtypeTankSummary
                            'the summary sets are checked by their own passes below
                            DAItemObjTypeOK = True
                    End Select
                End If

                ' This pass rejects only IDs that match no set and sets of a type that does not
                ' belong on a junction, such as a pipe or force set.
                If DesignAlertIndex = 0 Or Not DAItemObjTypeOK Then
                    'compare alert set objecttag to actual pipe
                    NumInvalidDesignAlertsThisObject = NumInvalidDesignAlertsThisObject + 1
                    ReDim Preserve HoldDAIndex(NumInvalidDesignAlertsThisObject)
                    HoldDAIndex(NumInvalidDesignAlertsThisObject) = JctObj(JctIndex).DesignAlertSetID(DAIDXItm)
                End If
            Next

            For DAIDX = 1 To NumInvalidDesignAlertsThisObject
                JctObj(JctIndex).RemoveDesignAlert(HoldDAIndex(DAIDX))
            Next
        Next JctIndex


        For JctIndex = 1 To MaxJctIndex

            NumInvalidDesignAlertsThisObject = 0
            For DAIDXItm = 1 To JctObj(JctIndex).NumDesignAlerts
                DesignAlertIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctIndex).DesignAlertSetID(DAIDXItm))

                'can potentially have several different DA set types assigned to it
                DAItemObjTypeOK = False

                If DesignAlertIndex > 0 Then
                    ' Example: a pump junction listing a pump summary set is added to that set's
                    ' list, while a valve junction listing it loses the ID in this pass. Sets of
                    ' other types are left for their own passes.
                    If ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType = ComponentData.objtypesEnum.objtypePumpSummary And JctObj(JctIndex).JctType = ComponentData.JctTypesEnum.JctType_Pump Then
                        'compare alert set objecttag to actual pipe
                        ComponentData.DesignAlertMgr.AddObjectIndexToDASet(JctIndex, DesignAlertIndex)
                        DAItemObjTypeOK = True
                    End If
                End If

                ' Rejects only an ID that matches no set or a pump summary set on a non-pump
                ' junction; other set types pass untouched. OrElse and AndAlso stop before
                ' DesignAlertSet is indexed with 0.
                If DesignAlertIndex = 0 OrElse (Not DAItemObjTypeOK AndAlso ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType = ComponentData.objtypesEnum.objtypePumpSummary) Then
                    'compare alert set objecttag to actual pipe
                    NumInvalidDesignAlertsThisObject = NumInvalidDesignAlertsThisObject + 1
                    ReDim Preserve HoldDAIndex(NumInvalidDesignAlertsThisObject)
                    HoldDAIndex(NumInvalidDesignAlertsThisObject) = JctObj(JctIndex).DesignAlertSetID(DAIDXItm)
                End If
            Next

            For DAIDX = 1 To NumInvalidDesignAlertsThisObject
                JctObj(JctIndex).RemoveDesignAlert(HoldDAIndex(DAIDX))
            Next
        Next JctIndex


        For JctIndex = 1 To MaxJctIndex

            NumInvalidDesignAlertsThisObject = 0
            For DAIDXItm = 1 To JctObj(JctIndex).NumDesignAlerts
                DesignAlertIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctIndex).DesignAlertSetID(DAIDXItm))

                'can potentially have several different DA set types assigned to it
                DAItemObjTypeOK = False

                If DesignAlertIndex > 0 Then
                    ' Valve summary sets are accepted on any of the five valve junction types
                    ' listed: TCV, CRV, PSV, FCV and THCV.
                    If ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType = ComponentData.objtypesEnum.objtypeValveSummary And (JctObj(JctIndex).JctType = ComponentData.JctTypesEnum.JctType_ValveTCV Or JctObj(JctIndex).JctType = ComponentData.JctTypesEnum.JctType_ValveCRV Or JctObj(JctIndex).JctType = ComponentData.JctTypesEnum.JctType_ValvePSV Or JctObj(JctIndex).JctType = ComponentData.JctTypesEnum.JctType_ValveFCV Or JctObj(JctIndex).JctType = ComponentData.JctTypesEnum.JctType_ValveTHCV) Then
                        'compare alert set objecttag to actual pipe
                        ComponentData.DesignAlertMgr.AddObjectIndexToDASet(JctIndex, DesignAlertIndex)
                        DAItemObjTypeOK = True
                    End If
                End If

                If DesignAlertIndex = 0 OrElse (Not DAItemObjTypeOK AndAlso ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType = ComponentData.objtypesEnum.objtypeValveSummary) Then
                    'compare alert set objecttag to actual pipe
                    NumInvalidDesignAlertsThisObject = NumInvalidDesignAlertsThisObject + 1
                    ReDim Preserve HoldDAIndex(NumInvalidDesignAlertsThisObject)
                    HoldDAIndex(NumInvalidDesignAlertsThisObject) = JctObj(JctIndex).DesignAlertSetID(DAIDXItm)
                End If
            Next

            For DAIDX = 1 To NumInvalidDesignAlertsThisObject
                JctObj(JctIndex).RemoveDesignAlert(HoldDAIndex(DAIDX))
            Next
        Next JctIndex

        For JctIndex = 1 To MaxJctIndex

            NumInvalidDesignAlertsThisObject = 0
            For DAIDXItm = 1 To JctObj(JctIndex).NumDesignAlerts
                DesignAlertIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctIndex).DesignAlertSetID(DAIDXItm))

                'pipe can potentially have several different DA set types assigned to it
                DAItemObjTypeOK = False

                If DesignAlertIndex > 0 Then
                    ' Heat exchanger summary sets are accepted only on heat exchanger junctions;
                    ' the rejection test below follows the pump pass.
                    If ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType = ComponentData.objtypesEnum.objtypeHexSummary And JctObj(JctIndex).JctType = ComponentData.JctTypesEnum.JctType_HeatExch Then
                        'compare alert set objecttag to actual pipe
                        ComponentData.DesignAlertMgr.AddObjectIndexToDASet(JctIndex, DesignAlertIndex)
                        DAItemObjTypeOK = True
                    End If
                End If

                If DesignAlertIndex = 0 OrElse (Not DAItemObjTypeOK AndAlso ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType = ComponentData.objtypesEnum.objtypeHexSummary) Then
                    'compare alert set objecttag to actual pipe
                    NumInvalidDesignAlertsThisObject = NumInvalidDesignAlertsThisObject + 1
                    ReDim Preserve HoldDAIndex(NumInvalidDesignAlertsThisObject)
                    HoldDAIndex(NumInvalidDesignAlertsThisObject) = JctObj(JctIndex).DesignAlertSetID(DAIDXItm)
                End If
            Next

            For DAIDX = 1 To NumInvalidDesignAlertsThisObject
                JctObj(JctIndex).RemoveDesignAlert(HoldDAIndex(DAIDX))
            Next
        Next JctIndex

        For JctIndex = 1 To MaxJctIndex

            NumInvalidDesignAlertsThisObject = 0
            For DAIDXItm = 1 To JctObj(JctIndex).NumDesignAlerts
                DesignAlertIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctIndex).DesignAlertSetID(DAIDXItm))

                'pipe can potentially have several different DA set types assigned to it
                DAItemObjTypeOK = False

                If DesignAlertIndex > 0 Then
                    ' Tank summary sets are accepted only on tank junctions; as in the other
                    ' summary passes, only a missing ID or a tank set on another junction is
                    ' removed.
                    If ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType = ComponentData.objtypesEnum.objtypeTankSummary And JctObj(JctIndex).JctType = ComponentData.JctTypesEnum.JctType_Tank Then
                        'compare alert set objecttag to actual pipe
                        ComponentData.DesignAlertMgr.AddObjectIndexToDASet(JctIndex, DesignAlertIndex)
                        DAItemObjTypeOK = True
                    End If
                End If

                If DesignAlertIndex = 0 OrElse (Not DAItemObjTypeOK AndAlso ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType = ComponentData.objtypesEnum.objtypeTankSummary) Then
                    'compare alert set objecttag to actual pipe
                    NumInvalidDesignAlertsThisObject = NumInvalidDesignAlertsThisObject + 1
                    ReDim Preserve HoldDAIndex(NumInvalidDesignAlertsThisObject)
                    HoldDAIndex(NumInvalidDesignAlertsThisObject) = JctObj(JctIndex).DesignAlertSetID(DAIDXItm)
                End If
            Next

            For DAIDX = 1 To NumInvalidDesignAlertsThisObject
                JctObj(JctIndex).RemoveDesignAlert(HoldDAIndex(DAIDX))
            Next
        Next JctIndex


        ' Force sets keep their ID list under DesignAlertID and accept only force-set-type sets,
        ' in the same gather-then-remove way as pipes.
        For ForceSetIndex = 1 To ForceSetManager.NumberofForceSets

            NumInvalidDesignAlertsThisObject = 0
            For DAIDXItm = 1 To ForceSetManager(ForceSetIndex).NumDesignAlerts
                DesignAlertIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(ForceSetManager(ForceSetIndex).DesignAlertID(DAIDXItm))

                'pipe can potentially have several different DA set types assigned to it
                DAItemObjTypeOK = False

                If DesignAlertIndex > 0 Then
                    Select Case ComponentData.DesignAlertMgr.DesignAlertSet(DesignAlertIndex).DASetObjType
                        Case ComponentData.objtypesEnum.objtypeForceSet
                            'compare alert set objecttag to actual pipe
                            ComponentData.DesignAlertMgr.AddObjectIndexToDASet(ForceSetIndex, DesignAlertIndex)
                            DAItemObjTypeOK = True
                    End Select
                End If

                If DesignAlertIndex = 0 Or Not DAItemObjTypeOK Then
                    'compare alert set objecttag to actual pipe
                    NumInvalidDesignAlertsThisObject = NumInvalidDesignAlertsThisObject + 1
                    ReDim Preserve HoldDAIndex(NumInvalidDesignAlertsThisObject)
                    HoldDAIndex(NumInvalidDesignAlertsThisObject) = ForceSetManager(ForceSetIndex).DesignAlertID(DAIDXItm)
                End If
            Next

            For DAIDX = 1 To NumInvalidDesignAlertsThisObject
                ForceSetManager(ForceSetIndex).RemoveDesignAlert(HoldDAIndex(DAIDX))
            Next
        Next ForceSetIndex

    End Sub

    ''' <summary>
    ''' Works in the reverse direction of ReMapAllObjectsAndSets. Every pipe, junction and force set
    ''' first loses all its alert IDs, then each set's DASetID is added to every object in the set's
    ''' own list, so the sets become the source. Summary set types add their ID to junctions and
    ''' pass their type to AddDesignAlert.
    ''' </summary>
    Friend Sub RestoreObjectsToWhatIsInManager()

        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim ForceSetIndex As Integer
        Dim DAIDX As Integer

        'clear all existing design alerts first
        For PipeIndex = 1 To MaxPipeIndex
            PipeObj(PipeIndex).ClearAllDesignAlerts()
        Next

        For JctIndex = 1 To MaxJctIndex
            JctObj(JctIndex).ClearAllDesignAlerts()
        Next

        For ForceSetIndex = 1 To ForceSetManager.NumberofForceSets
            ForceSetManager(ForceSetIndex).ClearAllDesignAlerts()
        Next


        'now put back alerts for each object in each set based on manager
        For DAIDX = 1 To NumDesignAlertSets

            ' Each listed index picks an entry in PipeObj, JctObj or ForceSetManager, according to
            ' the set's type.
            For ObjectIndex = 1 To DesignAlertSet(DAIDX).NumObjectsListed()
                Select Case DesignAlertSet(DAIDX).DASetObjType
                    Case ComponentData.objtypesEnum.objtypePipe
                        PipeIndex = DesignAlertSet(DAIDX).GetObjectIndexInList(ObjectIndex)
                        PipeObj(PipeIndex).AddDesignAlert(DesignAlertSet(DAIDX).DASetID, 2)
                    Case ComponentData.objtypesEnum.objtypeJct
                        JctIndex = DesignAlertSet(DAIDX).GetObjectIndexInList(ObjectIndex)
                        JctObj(JctIndex).AddDesignAlert(DesignAlertSet(DAIDX).DASetID, 2, ComponentData.objtypesEnum.objtypeJct)
                    Case ComponentData.objtypesEnum.objtypePumpSummary
                        JctIndex = DesignAlertSet(DAIDX).GetObjectIndexInList(ObjectIndex)
                        JctObj(JctIndex).AddDesignAlert(DesignAlertSet(DAIDX).DASetID, 2, ComponentData.objtypesEnum.objtypePumpSummary)
                    Case ComponentData.objtypesEnum.objtypeValveSummary
                        JctIndex = DesignAlertSet(DAIDX).GetObjectIndexInList(ObjectIndex)
                        JctObj(JctIndex).AddDesignAlert(DesignAlertSet(DAIDX).DASetID, 2, ComponentData.objtypesEnum.objtypeValveSummary)
                    Case ComponentData.objtypesEnum.objtypeHexSummary
                        JctIndex = DesignAlertSet(DAIDX).GetObjectIndexInList(ObjectIndex)
                        JctObj(JctIndex).AddDesignAlert(DesignAlertSet(DAIDX).DASetID, 2, ComponentData.objtypesEnum.objtypeHexSummary)
                    Case ComponentData.objtypesEnum.objtypeTankSummary
                        JctIndex = DesignAlertSet(DAIDX).GetObjectIndexInList(ObjectIndex)
                        JctObj(JctIndex).AddDesignAlert(DesignAlertSet(DAIDX).DASetID, 2, ComponentData.objtypesEnum.objtypeTankSummary)
                    Case ComponentData.objtypesEnum.objtypeForceSet
                        ForceSetIndex = DesignAlertSet(DAIDX).GetObjectIndexInList(ObjectIndex)
                        ForceSetManager(ForceSetIndex).AddDesignAlert(DesignAlertSet(DAIDX).DASetID, 2, ComponentData.objtypesEnum.objtypeForceSet)
                End Select
            Next
        Next


    End Sub

    ''' <summary>
    ''' Replaces this manager's sets with copies of OtherDAManager's sets in the same order, each in
    ''' a new DesignAlertGroup, and takes over its NextDesignAlertID. What each copy carries is
    ''' decided by DesignAlertGroup.CopyMeFrom and the two False flags passed to it.
    ''' </summary>
    Friend Sub CopyMeFrom(ByVal OtherDAManager As DesignAlertMgr_Cls)

        Dim DAIndex As Integer

        ClearAllDesignAlertSets()

        For DAIndex = 1 To OtherDAManager.NumDesignAlertSets
            NumDesignAlertSets = NumDesignAlertSets + 1
            ReDim Preserve DesignAlertSet(NumDesignAlertSets)
            DesignAlertSet(NumDesignAlertSets) = New DesignAlertGroup
            With DesignAlertSet(NumDesignAlertSets)
                .CopyMeFrom(OtherDAManager.DesignAlertSet(DAIndex), False, False)
            End With
        Next

        NextDesignAlertID = OtherDAManager.NextDesignAlertID

    End Sub

    ''' <summary>
    ''' Passes the time step to every set so each can record its own hits. Hits stay on the sets
    ''' until ClearAllDAHitStatus runs, which SetOutFileRecArray also calls.
    ''' </summary>
    Friend Sub CheckDAHitStatus(ByVal TimeStep As Long)

        Dim DAIndex As Integer

        For DAIndex = 1 To NumDesignAlertSets
            DesignAlertSet(DAIndex).CheckDAHitStatus(TimeStep)
        Next DAIndex

    End Sub

    ''' <summary>
    ''' With OnlyForces True, only force-set-type sets are reset and the others keep their hits;
    ''' otherwise every set is reset.
    ''' </summary>
    Friend Sub ClearAllDAHitStatus(Optional ByVal OnlyForces As Boolean = False)

        Dim DAIndex As Integer

        If OnlyForces Then
            For DAIndex = 1 To NumDesignAlertSets
                If DesignAlertSet(DAIndex).DASetObjType = ComponentData.objtypesEnum.objtypeForceSet Then
                    DesignAlertSet(DAIndex).ResetAllDAHitStatus()
                End If
            Next
        Else
            For DAIndex = 1 To NumDesignAlertSets
                DesignAlertSet(DAIndex).ResetAllDAHitStatus()
            Next
        End If

    End Sub

    Friend Sub dbgPrintAllHitStatus()
        Dim DAIDX As Integer

        For DAIDX = 1 To NumDesignAlertSets
            ' Forwards to each set's dbgPrintAllHitStatus in list order.
            DesignAlertSet(DAIDX).dbgPrintAllHitStatus()
        Next

    End Sub

    Friend Sub GetOutputDisplayStrings_DEAD(ByRef CheckObjectType As ComponentData.objtypesEnum, ByRef NumItemsInHitString As Integer, ByRef HitDispString() As String)

    End Sub

    ''' <summary>
    ''' Each set adds its own hits; the sets are visited in list order.
    ''' </summary>
    Friend Sub AddDAHitsToMessageManager()

        Dim DAIndex As Integer

        For DAIndex = 1 To NumDesignAlertSets
            DesignAlertSet(DAIndex).AddDAHitsToMessageManager()
        Next

    End Sub

    ''' <summary>
    ''' Deletes every set that has at least one parameter with no calculated output, judged by
    ''' GetCalcOutputParamIDFromAlertParam with output index 1; a parameter fails when NumCalcParams
    ''' is 0 or CalcParamID is not positive. DASetDeleteFlag starts True and turns False at the
    ''' first failing parameter, and False leads to deletion. A set with no parameters keeps the
    ''' flag True and stays. Example: a pipe set using parameter -38 is deleted unless the slurry
    ''' mode is settling.
    ''' </summary>
    Friend Sub MakeAllDASetsValidForApp()
        Dim DASetIndex As Integer
        Dim DAParamIndex As Integer
        Dim DASetDeleteFlag As Boolean
        Dim NumCalcParams As Integer
        Dim CalcParamID As Integer
        Dim CalcLocation As Integer
        Dim TransCalcParamID As Integer

        ' Walks from the end because DeleteDesignAlert shifts later sets down; going backwards,
        ' only sets already checked move.
        For DASetIndex = NumDesignAlertSets To 1 Step -1
            DASetDeleteFlag = True
            With DesignAlertSet(DASetIndex)
                For DAParamIndex = 1 To .NumDesignAlertParams
                    With .DesignAlertParam(DAParamIndex)
                        GetCalcOutputParamIDFromAlertParam(.ObjType, .Parameter, 1, .MinMax, NumCalcParams, CalcParamID, CalcLocation, TransCalcParamID)
                        If CalcParamID <= 0 Or NumCalcParams = 0 Then
                            DASetDeleteFlag = False
                            Exit For
                        End If
                    End With
                Next
            End With
            If Not DASetDeleteFlag Then
                DeleteDesignAlert(DASetIndex)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Maps an alert parameter of a given object type to the calculated outputs it is checked
    ''' against. NumCalcParams is how many outputs exist, and the 1-based CalcParmIndex picks one,
    ''' returning its CalcParamID and CalcLocation. TransCalcParamID is the matching translated
    ''' parameter, or -1 when there is none. Parameters with no entry return the defaults set first,
    ''' and object types with no case, such as the heat exchanger and tank summaries, always do.
    ''' </summary>
    Friend Sub GetCalcOutputParamIDFromAlertParam(ByVal DAObjType As ComponentData.objtypesEnum, ByVal DAParamID As Integer, ByVal CalcParmIndex As Integer, ByVal MinMaxFlag As GlobalDeclarations.MaxMinEnum, ByRef NumCalcParams As Integer, ByRef CalcParamID As Integer, ByRef CalcLocation As Integer, ByRef TransCalcParamID As Integer)

        ' These defaults are returned unchanged by any combination below that sets nothing.
        NumCalcParams = 0
        CalcParamID = -1
        CalcLocation = -1
        TransCalcParamID = -1

        Select Case DAObjType
            Case ComponentData.objtypesEnum.objtypePipe
                Select Case DAParamID
                    Case 3
                        'Pipe Pressure Drop
                        NumCalcParams = 1
                        ' Only CalcParmIndex 1 is answered; any other index leaves CalcParamID at
                        ' -1 even though NumCalcParams is 1.
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 3
                                CalcLocation = 3
                                TransCalcParamID = 8
                        End Select
                    ' Cases such as 4, 7, 23 and 34 ignore CalcParmIndex and give the same answer
                    ' for any index.
                    Case 4
                        'Pipe Friction Factor
                        NumCalcParams = 1
                        CalcParamID = 4
                        CalcLocation = 3
                        TransCalcParamID = 5
                    Case 7
                        'Pipe Reynolds Number
                        NumCalcParams = 1
                        CalcParamID = 7
                        CalcLocation = 3
                        TransCalcParamID = 11
                    ' Velocity has three outputs. Indexes 1 and 2 give 8 at location 1 and 9 at
                    ' location 2. Index 3 gives 15 with MinFlag and 14 with any other flag, both
                    ' at location 3. TransCalcParamID is 2 for every index.
                    Case 10
                        'Pipe Velocity
                        NumCalcParams = 3
                        Select Case CalcParmIndex
                            Case 1
                                'first velocity
                                CalcParamID = 8
                                CalcLocation = 1
                            Case 2
                                'second velocity
                                CalcParamID = 9
                                CalcLocation = 2
                            Case 3
                                'third velocity
                                If MinMaxFlag = GlobalDeclarations.MaxMinEnum.MinFlag Then
                                    CalcParamID = 15
                                Else
                                    CalcParamID = 14
                                End If
                                CalcLocation = 3
                        End Select
                        TransCalcParamID = 2
                    Case 13
                        'Pipe Slope
                        NumCalcParams = 2
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 11
                                CalcLocation = 1
                            Case 2
                                CalcParamID = 12
                                CalcLocation = 2
                        End Select
                        TransCalcParamID = 1
                    Case 23
                        'Pipe dP/L
                        NumCalcParams = 1
                        CalcParamID = 23
                        CalcLocation = 3
                        TransCalcParamID = -1
                    Case 34
                        'Pipe flow in volume: Nominal Hourly Capacity 
                        NumCalcParams = 1
                        CalcParamID = 34
                        CalcLocation = 3
                        TransCalcParamID = -1
                    Case 37
                        'Pipe Temperature
                        NumCalcParams = 2
                        Select Case CalcParmIndex
                            Case 1
                                'temperature 1
                                CalcParamID = 35
                                CalcLocation = 1
                            Case 2
                                'temperature 2
                                CalcParamID = 36
                                CalcLocation = 2
                        End Select
                        TransCalcParamID = -1
                    Case 41
                        'Pipe Viscosity
                        NumCalcParams = 2
                        Select Case CalcParmIndex
                            Case 1
                                'Viscosity 1
                                CalcParamID = 39
                                CalcLocation = 1
                            Case 2
                                'Viscosity 2
                                CalcParamID = 40
                                CalcLocation = 2
                        End Select
                        TransCalcParamID = -1
                    ' The -38 parameter maps to an output only in settling slurry mode; otherwise
                    ' NumCalcParams stays 0, and MakeAllDASetsValidForApp deletes sets that use
                    ' it.
                    Case -38
                        If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                            NumCalcParams = 1
                            CalcParamID = -38
                            CalcLocation = 3
                            TransCalcParamID = 28
                        Else
                            NumCalcParams = 0
                        End If
                    Case 125
                        'sediment concentration
                        NumCalcParams = 2
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 125
                                CalcLocation = 1
                            Case 2
                                CalcParamID = 126
                                CalcLocation = 2
                        End Select
                        TransCalcParamID = -1
                    Case 140
                        NumCalcParams = 1
                        CalcParamID = 140
                        CalcLocation = 3
                        TransCalcParamID = 3
                    Case 141
                        NumCalcParams = 1
                        CalcParamID = 141
                        CalcLocation = 3
                        TransCalcParamID = 4
                    Case 44
                        'Pipe Flow Direction
                        NumCalcParams = 2
                        Select Case CalcParmIndex
                            Case 1
                                'flow direction 1
                                CalcParamID = 42
                                CalcLocation = 1
                            Case 2
                                'flow direction 2
                                CalcParamID = 43
                                CalcLocation = 2
                        End Select
                        TransCalcParamID = -1
                    Case 85
                        NumCalcParams = 2
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 83
                                CalcLocation = 1
                            Case 2
                                CalcParamID = 84
                                CalcLocation = 2
                        End Select
                        TransCalcParamID = -1
                    Case 150
                        NumCalcParams = 1
                        CalcParamID = 150
                        CalcLocation = 1
                        TransCalcParamID = -1
                    Case 151
                        NumCalcParams = 1
                        CalcParamID = 151
                        CalcLocation = 2
                        TransCalcParamID = -1
                    Case 164
                        NumCalcParams = 1
                        CalcParamID = 164
                        CalcLocation = 3
                        TransCalcParamID = -1
                    Case 123
                        NumCalcParams = 2
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 123
                                CalcLocation = 1
                            Case 2
                                CalcParamID = 124
                                CalcLocation = 2
                        End Select
                        TransCalcParamID = -1
                End Select
            ' Listed junction parameters map one-to-one to a CalcParamID of the same number and
            ' never have a translated parameter. Unlisted ones return the defaults.
            Case ComponentData.objtypesEnum.objtypeJct
                TransCalcParamID = -1
                Select Case DAParamID
                    Case 1 'jct all pressures
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 1
                                CalcLocation = 1
                        End Select
                    Case 2 'jct elevation
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 2
                                CalcLocation = 2
                        End Select
                    Case 3 'demand
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 3
                                CalcLocation = 1
                        End Select
                    Case 4 'inflow
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 4
                                CalcLocation = 2
                        End Select
                    Case 5 'tank flowrate
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 5
                                CalcLocation = 3
                        End Select
                    Case 6 'tank min volume
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 6
                                CalcLocation = 3
                        End Select
                    Case 7 'ICV VP
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 7
                                CalcLocation = 1
                        End Select
                    Case 8 'tank level
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 8
                                CalcLocation = 2
                        End Select
                    Case 9 'jct all heads
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 9
                                CalcLocation = 1
                        End Select
                    Case 10 'pump eff
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 10
                                CalcLocation = 2
                        End Select
                    Case 69 'heat exchanger DT
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 69
                                CalcLocation = 3
                        End Select
                End Select
            ' Every pump summary parameter maps to itself, so any pump parameter counts as valid.
            ' Only the location varies (42 and 44 at 1, 43 and 45 at 2, all others at 3), and only
            ' parameter 6 has a translated parameter, 5.
            Case ComponentData.objtypesEnum.objtypePumpSummary
                TransCalcParamID = -1
                Select Case DAParamID
                    Case 42, 44
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 1
                        End Select
                    Case 43, 45
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 2
                        End Select
                    Case 6 'pump eff
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 3
                        End Select
                        TransCalcParamID = 5
                    Case Else
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 3
                        End Select
                End Select
            ' Every valve summary parameter also maps to itself: 6 and 17 sit at locations 1 and 2
            ' and all others at 3. Parameters 7, 23, 8 and 9 have translated parameters 24, 40, 44
            ' and 48, the same pairs that GetDAIDFromOutputParam maps back.
            Case ComponentData.objtypesEnum.objtypeValveSummary
                TransCalcParamID = -1
                Select Case DAParamID
                    Case 6 'jct all heads
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 1
                        End Select
                    Case 17 'jct all heads
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 2
                        End Select

                    Case 7 'valve dp
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 3
                        End Select
                        TransCalcParamID = 24

                    Case 23 'valve dp/dL
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 3
                        End Select
                        TransCalcParamID = 40

                    Case 8 '%Closure
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 3
                        End Select
                        TransCalcParamID = 44

                    Case 9 'RW Flow
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 3
                        End Select
                        TransCalcParamID = 48

                    Case Else
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 3
                        End Select
                End Select
            ' Force set parameters 2, 4, 6 and 11 map to themselves at location 3. Parameters 3, 5
            ' and any others return the defaults, so MakeAllDASetsValidForApp deletes a force set
            ' that uses one of them.
            Case ComponentData.objtypesEnum.objtypeForceSet
                TransCalcParamID = -1
                Select Case DAParamID
                    Case 2, 4, 6
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = DAParamID
                                CalcLocation = 3
                        End Select
                    Case 11 'Change Flow Area
                        NumCalcParams = 1
                        Select Case CalcParmIndex
                            Case 1
                                CalcParamID = 11
                                CalcLocation = 3
                        End Select
                    Case 3
                    Case 5
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Maps in the other direction: from a calculated output (IsTransParam False) or a translated
    ''' parameter (IsTransParam True) back to the alert parameter ID. It inverts the pairs in
    ''' GetCalcOutputParamIDFromAlertParam; for example, pipe outputs 8, 9, 14 and 15 all give
    ''' velocity 10, and translated 8 gives 3. Numbers with no entry come back unchanged, while an
    ''' object type with no case, such as the heat exchanger summary, returns 0.
    ''' </summary>
    Friend Function GetDAIDFromOutputParam(ByVal DAObjType As ComponentData.objtypesEnum, ByVal OutputParam As Integer, ByVal IsTransParam As Boolean) As Integer

        Select Case DAObjType
            Case ComponentData.objtypesEnum.objtypePipe
                If IsTransParam Then
                    ' Each pair matches a TransCalcParamID above: 3 with 8, 4 with 5, 7 with 11,
                    ' 10 with 2, 13 with 1, 140 with 3, 141 with 4, and -38 with 28.
                    Select Case OutputParam
                        'case translated output params
                        Case 8
                            GetDAIDFromOutputParam = 3 'trans param for pipe pres drop is Pipe_ParamIndex_Headloss
                        Case 5
                            GetDAIDFromOutputParam = 4 'trans param for pipe fric fctr is Pipe_ParamIndex_FricFactorStored
                        Case 11
                            GetDAIDFromOutputParam = 7 'trans param for pipe Re # is Pipe_ParamIndex_ReynoldsNum
                        Case 2
                            GetDAIDFromOutputParam = 10 'trans param for velocity is Pipe_ParamIndex_Velocity
                        Case 1
                            GetDAIDFromOutputParam = 13 'trans param for slope is Pipe_ParamIndex_setSourceType
                        Case 3
                            GetDAIDFromOutputParam = 140
                        Case 4
                            GetDAIDFromOutputParam = 141
                        Case 28
                            GetDAIDFromOutputParam = -38
                        Case Else
                            GetDAIDFromOutputParam = OutputParam
                    End Select
                Else
                    ' Each group lists the outputs one alert parameter fans out to; for example,
                    ' 35 and 36 both give 37 (temperature), and 125 and 126 both give 125.
                    Select Case OutputParam
                        'case output params
                        Case 1, 2, 3
                            GetDAIDFromOutputParam = 3
                        Case 4
                            GetDAIDFromOutputParam = 4
                        Case 5, 6, 7
                            GetDAIDFromOutputParam = 7
                        Case 8, 9, 14, 15
                            GetDAIDFromOutputParam = 10
                        Case 11, 12 'pipe slope
                            GetDAIDFromOutputParam = 13
                        Case 32, 33, 34
                            GetDAIDFromOutputParam = 34
                        Case 35, 36
                            GetDAIDFromOutputParam = 37
                        Case 39, 40
                            GetDAIDFromOutputParam = 41
                        Case 42, 43
                            GetDAIDFromOutputParam = 44
                        Case 83, 84
                            GetDAIDFromOutputParam = 85
                        Case -38
                            GetDAIDFromOutputParam = -38
                        Case 125, 126
                            GetDAIDFromOutputParam = 125
                        Case 140
                            GetDAIDFromOutputParam = 140
                        Case 141
                            GetDAIDFromOutputParam = 141
                        Case 123, 124
                            GetDAIDFromOutputParam = 123
                        Case Else
                            GetDAIDFromOutputParam = OutputParam
                    End Select
                End If
            Case ComponentData.objtypesEnum.objtypeJct
                ' Junction outputs share their alert IDs, so both branches return the number
                ' unchanged.
                Select Case OutputParam
                    'case translated output params
                    Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 69
                        GetDAIDFromOutputParam = OutputParam
                    Case Else
                        GetDAIDFromOutputParam = OutputParam
                End Select
            Case ComponentData.objtypesEnum.objtypePumpSummary
                If IsTransParam Then
                    ' Translated 5 maps to 6, the reverse of parameter 6's TransCalcParamID; every
                    ' other number, translated or not, passes through.
                    Select Case OutputParam
                        'case translated output params
                        Case 5
                            GetDAIDFromOutputParam = 6
                        Case Else
                            GetDAIDFromOutputParam = OutputParam
                    End Select
                Else
                    Select Case OutputParam
                        'case output params
                        Case 6
                            GetDAIDFromOutputParam = 6
                        Case Else
                            GetDAIDFromOutputParam = OutputParam
                    End Select
                End If
            Case ComponentData.objtypesEnum.objtypeValveSummary
                If IsTransParam Then
                    ' Translated 24, 40, 44 and 48 map back to 7, 23, 8 and 9.
                    Select Case OutputParam
                        'case translated output params
                        Case 24 'valve dp
                            GetDAIDFromOutputParam = 7
                        Case 40 'valve dp/dL
                            GetDAIDFromOutputParam = 23

                        Case 44 '%Closure
                            GetDAIDFromOutputParam = 8

                        Case 48 'RW Flow
                            GetDAIDFromOutputParam = 9
                        Case Else
                            GetDAIDFromOutputParam = OutputParam
                    End Select
                Else
                    Select Case OutputParam
                        'case output params
                        Case 7
                            GetDAIDFromOutputParam = 7
                        Case 23
                            GetDAIDFromOutputParam = 23

                        Case 8
                            GetDAIDFromOutputParam = 8

                        Case 9
                            GetDAIDFromOutputParam = 9
                        Case Else
                            GetDAIDFromOutputParam = OutputParam
                    End Select
                End If
            Case ComponentData.objtypesEnum.objtypeTankSummary
                ' Tank summary and force set outputs use the alert IDs directly.
                Select Case OutputParam
                    'case translated output params
                    'jct summary output is the same
                    Case Else
                        GetDAIDFromOutputParam = OutputParam
                End Select
            Case ComponentData.objtypesEnum.objtypeForceSet
                Select Case OutputParam
                    'case translated output params
                    'force summary output is the same
                    Case Else
                        GetDAIDFromOutputParam = OutputParam
                End Select
        End Select


    End Function

    ''' <summary>
    ''' Renames by index, or, when LocalDASetIndex is 0, by finding OldDAName with a
    ''' case-insensitive lookup; if that finds nothing, the call does nothing. NewDAName is stored
    ''' as given. Only the name changes, so the DASetID and every object link stay as they were.
    ''' </summary>
    Friend Sub RenameDesignAlertSet(ByVal LocalDASetIndex As Integer, ByVal OldDAName As String, ByVal NewDAName As String)

        Dim ii As Integer

        If LocalDASetIndex = 0 Then
            LocalDASetIndex = GetDAIndexFromName(OldDAName)
        End If

        If LocalDASetIndex = 0 Then
            Exit Sub
        End If

        DesignAlertSet(LocalDASetIndex).DASetName = NewDAName

    End Sub

    ''' <summary>
    ''' Swaps the set at LocalDASetIndex with the one Direction places away and returns True. It
    ''' returns False and changes nothing when either index would fall outside
    ''' 1..NumDesignAlertSets. Example: with 3 sets, index 2 and Direction -1 swaps sets 1 and 2,
    ''' while index 3 and Direction 1 returns False. A larger step swaps the two sets directly,
    ''' without shifting the sets between them, and DASetIDs travel with their sets.
    ''' </summary>
    Friend Function MoveDesignAlertSet(ByVal LocalDASetIndex As Integer, ByVal Direction As Integer) As Boolean

        Dim tempDA As DesignAlertGroup

        If LocalDASetIndex <= 0 Or LocalDASetIndex > NumDesignAlertSets Then
            Exit Function
        End If

        If Direction > 0 And LocalDASetIndex + Direction > NumDesignAlertSets Then
            Exit Function
        ElseIf Direction < 0 And LocalDASetIndex + Direction < 1 Then
            Exit Function
        End If

        'if we get here we can reorder
        tempDA = DesignAlertSet(LocalDASetIndex)
        ' Only the array slots change; the groups themselves are not copied.
        DesignAlertSet(LocalDASetIndex) = DesignAlertSet(LocalDASetIndex + Direction)
        DesignAlertSet(LocalDASetIndex + Direction) = tempDA
        MoveDesignAlertSet = True

    End Function


#Region " M A S S   O U T   S T U F F "

    ''' <summary>
    ''' Counts the integers GetOutFileRecArray will write: 3 header records plus each set's own
    ''' count, or 0 when there are no sets. Example: two sets reporting 10 and 7 records give 20.
    ''' </summary>
    Friend Function GetTotalDAOutputRecords() As Integer

        Dim DAIndex As Integer
        Dim DASetRecs As Integer

        GetTotalDAOutputRecords = 0

        If NumDesignAlertSets > 0 Then
            GetTotalDAOutputRecords = 3

            For DAIndex = 1 To NumDesignAlertSets
                DASetRecs = DesignAlertSet(DAIndex).GetTotalDAOutputRecords()
                GetTotalDAOutputRecords = GetTotalDAOutputRecords + DASetRecs
            Next DAIndex
        End If

    End Function

    ''' <summary>
    ''' Writes the header (version, set count, records per object) and then each set's records into
    ''' OutFileRecs from index 1 upward, with each set continuing from the running OutFileRecIndex.
    ''' NumRecords 0, which GetTotalDAOutputRecords returns when there are no sets, writes nothing.
    ''' An exception stops the writing without notice and leaves the later records unset.
    ''' </summary>
    Friend Sub GetOutFileRecArray(ByRef NumRecords As Integer, ByRef OutFileRecs() As Integer)

        Dim DAIndex As Integer
        Dim OutFileRecIndex As Integer
        If NumRecords = 0 Then Exit Sub

        OutFileRecIndex = 0

        Try
            If NumDesignAlertSets > 0 Then

                OutFileRecIndex = OutFileRecIndex + 1
                OutFileRecs(OutFileRecIndex) = ComponentData.DesignAlertMgr.DAOutFileVersion

                OutFileRecIndex = OutFileRecIndex + 1
                OutFileRecs(OutFileRecIndex) = NumDesignAlertSets

                OutFileRecIndex = OutFileRecIndex + 1
                OutFileRecs(OutFileRecIndex) = ComponentData.DesignAlertMgr.NumOutFileRecsPerObj

                For DAIndex = 1 To NumDesignAlertSets
                    DesignAlertSet(DAIndex).GetOutFileRecArray(NumRecords, OutFileRecs, OutFileRecIndex)
                Next DAIndex

            End If

            If OutFileRecIndex <> NumRecords Then
            End If

        Catch ex As Exception
            'unable to write data to mass file
        End Try

    End Sub


    ''' <summary>
    ''' Reads records written by GetOutFileRecArray back into the sets' hit data. The header's set
    ''' count and records-per-object come from the file, not from this manager. When this manager
    ''' holds no sets, the records are not read at all, and an exception stops reading without
    ''' notice.
    ''' </summary>
    Friend Sub SetOutFileRecArray(ByRef NumRecords As Integer, ByRef OutFileRecs() As Integer)

        Dim DAIndex As Integer
        Dim LocalNumDesignAlertSets As Integer
        Dim LocalNumOutFileRecsPerObj As Integer
        Dim OutFileRecIndex As Integer
        Dim LocalDASetID As Integer
        Dim LocalDAIndex As Integer

        If NumRecords = 0 Then Exit Sub

        ' Clears hits on every set, including sets with no records in the file, before any hits
        ' are filled in.
        ClearAllDAHitStatus(False)

        OutFileRecIndex = 0

        Try
            ' Records are matched to the current sets by ID, so at least one set must exist for
            ' anything to be read.
            If NumDesignAlertSets > 0 Then

                OutFileRecIndex = OutFileRecIndex + 1
                Dim iRec = OutFileRecs(OutFileRecIndex)

                OutFileRecIndex = OutFileRecIndex + 1
                LocalNumDesignAlertSets = OutFileRecs(OutFileRecIndex)

                OutFileRecIndex = OutFileRecIndex + 1
                LocalNumOutFileRecsPerObj = OutFileRecs(OutFileRecIndex)

                ' Each set's records start with its DASetID, so sets are found by ID and the saved
                ' order need not match the current order. A set no longer here has its records
                ' (parameter count, then per parameter its two records, hit count and hits) passed over.
                For DAIndex = 1 To LocalNumDesignAlertSets
                    OutFileRecIndex = OutFileRecIndex + 1
                    LocalDASetID = OutFileRecs(OutFileRecIndex)
                    LocalDAIndex = GetDAIndexFromSetID(LocalDASetID)
                    If LocalDAIndex > 0 Then
                        DesignAlertSet(LocalDAIndex).SetOutFileRecArray(NumRecords, OutFileRecs, LocalNumOutFileRecsPerObj, OutFileRecIndex)
                    Else
                        OutFileRecIndex = OutFileRecIndex + 1
                        For ParamIndex As Integer = 1 To OutFileRecs(OutFileRecIndex)
                            OutFileRecIndex = OutFileRecIndex + 3
                            ' Example: with a parameter count of 1, the index moves 3 on to the
                            ' hit count; with 2 hits and 3 records per object it then moves 6
                            ' further, onto the last hit record, so the next set's ID is read from
                            ' the record after it.
                            OutFileRecIndex = OutFileRecIndex + OutFileRecs(OutFileRecIndex) * LocalNumOutFileRecsPerObj
                        Next
                    End If
                Next DAIndex

            End If

            If OutFileRecIndex <> NumRecords Then
                'OK
            End If

        Catch ex As Exception
            'unable to write data to mass file
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Splits every set with more than one parameter into single-parameter sets. Parameters 2..n
    ''' each go to a new all-AND set of the same object type, named after the old set plus " -" and
    ''' Str(i); because Str puts a space before a positive number, a set named "Limits" yields
    ''' "Limits - 2", "Limits - 3" and so on. The old set keeps only parameter 1. ConvertedAlertIDs
    ''' is replaced on each call and maps each split set's DASetID to its new sets' IDs, in
    ''' parameter order.
    ''' </summary>
    Friend Sub ConvertOldAlertsToOneParam()
        Dim NewDASetIndex As Integer
        Dim OldParam As DesignAlert

        ConvertedAlertIDs = New Dictionary(Of Integer, List(Of Integer))

        ' For Each reads the array reference once, and the ReDim Preserve in CreateNewDASet makes
        ' a new array, so the sets created inside this loop are not visited. Nothing entries, such
        ' as the unused slot 0, are skipped.
        For Each olddaset In ComponentData.DesignAlertMgr.DesignAlertSet

            If olddaset Is Nothing Then
                Continue For
            End If


            If olddaset.NumDesignAlertParams > 1 Then

                ConvertedAlertIDs.Add(olddaset.DASetID, New List(Of Integer))

                For i = 2 To olddaset.NumDesignAlertParams
                    NewDASetIndex = ComponentData.DesignAlertMgr.CreateNewDASet(olddaset.DASetName & " -" & Str(i), olddaset.DASetObjType, DesignAlertGroup.actiontypeEnum.actiontypeAll_AND)
                    ConvertedAlertIDs(olddaset.DASetID).Add(ComponentData.DesignAlertMgr.DesignAlertSet(NewDASetIndex).DASetID)

                    With olddaset.DesignAlertParam(i)
                        ComponentData.DesignAlertMgr.DesignAlertSet(NewDASetIndex).AddDAParameter(.Parameter, .MinMax, .Value, .Units)
                    End With
                Next

                ' Parameter 1 is read before ClearAllDAParameters and then added back from the
                ' held values, leaving it as the set's only parameter.
                OldParam = olddaset.DesignAlertParam(1)

                olddaset.ClearAllDAParameters()

                olddaset.AddDAParameter(OldParam.Parameter, OldParam.MinMax, OldParam.Value, OldParam.Units)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares set by set at equal indexes, so the same sets in a different order are not
    ''' equivalent. Differing counts return False at once, and two empty managers are equivalent.
    ''' </summary>
    Friend Function IsEquivalentTo(ByVal OtherDAMgr As DesignAlertMgr_Cls) As Boolean

        Dim DAIndex As Integer

        If OtherDAMgr.NumDesignAlertSets = 0 And NumDesignAlertSets = 0 Then
            Return True

        ElseIf OtherDAMgr.NumDesignAlertSets <> NumDesignAlertSets Then
            Return False

        Else
            For DAIndex = 1 To NumDesignAlertSets
                If Not DesignAlertSet(DAIndex).IsEquivalentTo(OtherDAMgr.DesignAlertSet(DAIndex)) Then
                    Return False
                End If
            Next

            Return True
        End If

    End Function

End Class
