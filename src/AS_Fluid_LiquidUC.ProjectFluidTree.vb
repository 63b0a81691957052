' Lists the project's fluids in a tree on this liquid-fluid control, answers name lookups against
' that list, and adds the current fluid to the user fluid library. Both loaders read a range of
' ComponentData.SystemData.ProjectFluid entries. They add one root node per pure fluid or mixture,
' with a child per mixture component, and register each name's alias. They then select the first
' root and call the node click handler, so the rest of the form fills as if the user had clicked
' it. Option Compare Text makes every = string comparison here case-insensitive, including the
' name checks and the reserved Bayer liquor name.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports CodeBase.MathR
Imports CodeBase.RefProp
Imports EGIS.ShapeFileLib
Imports Chempak
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

#Region "   Local Vars"

#End Region

#Region "   Rich Code"

    ''' <summary>
    ''' Returns True when a fluid with this name is already in the project. The value of the option
    ''' decides where it looks: at or below 3 it reads the stored project fluid data, and above 3 it
    ''' reads the root node texts of the tree. The name is only read, never changed, despite ByRef.
    ''' </summary>
    Friend Function FluidAlreadyInProject(ByRef FluidName As String) As Boolean

        Dim FoundName As Boolean 'Assume failure to find name
        FoundName = False

        If GetOption(FRM_Constant, eFluidConstantsOp.eCP_Property) <= 3 Then

            For indx As Integer = 1 To ComponentData.SystemData.NumberOfProjectFluids
                With ComponentData.SystemData.ProjectFluid(indx)
                    ' Entries whose CPNumFluidsInMixture is zero are skipped, so on this path only
                    ' entries listing at least one component can produce a match.
                    If .CPNumFluidsInMixture > 0 Then
                        If .FluidName = FluidName Then
                            FoundName = True 'Found it
                            Exit For
                        End If
                    End If
                End With
            Next

        Else
            'Not Chempak, must be RefProp or Fundamental
            For Each Node As TreeNode In TVW_ProjectFluids.Nodes
                If Node.Parent Is Nothing Then

                    'Only Look at root fluids in the project
                    Dim currentText As String
                    ' A root whose tag gives fluid type 1 has its trailing parenthetical part
                    ' removed before the compare, so the bare fluid name is matched rather than
                    ' the displayed text.
                    If Fluid_Mod.SysPropFluidType(CType(Node.Tag, String)) = 1 Then
                        'Remove mixture information from node text for compare
                        currentText = CommonStrings.RemoveEndParentheticalString(Node.Text)
                    Else
                        currentText = Node.Text
                    End If

                    If currentText = FluidName Then
                        FoundName = True 'Found it
                        Exit For
                    End If

                End If

            Next

        End If
        Return FoundName

    End Function
    ''' <summary>
    ''' Treats an empty, Nothing or "None" name as available. Otherwise it returns True only when
    ''' some root node's text equals the name exactly, whatever fluid type the form shows. With an
    ''' empty tree the result stays False.
    ''' </summary>
    Private Function FluidAvailable(ByRef FluidName As String) As Boolean

        If String.IsNullOrEmpty(FluidName) Or FluidName = "None" Then
            Return True 'Proceed, None Name Provided
        End If

        FluidAvailable = False
        If Not CommonStrings.EmptyString(FluidName) And TVW_ProjectFluids.Nodes.Count > 0 Then

            For Each Node As TreeNode In TVW_ProjectFluids.Nodes

                If GetFluidTypeFromForm() = 2 Then
                    Dim nodeTest As String = Node.Text
                    If FluidName = nodeTest And Node.Parent Is Nothing Then
                        FluidAvailable = True 'Proceed, Fluid Found
                        Exit For
                    End If
                Else
                    Dim nodeText As String = Node.Text
                    If FluidName = nodeText And Node.Parent Is Nothing Then
                        FluidAvailable = True 'Proceed, Fluid Found
                        Exit For
                    End If
                End If

            Next

        End If

    End Function

    ''' <summary>
    ''' Finds the alias for a full fluid name by a linear search of TempCPFluidname from 1 to
    ''' NumFluidAlias. Exit For leaves X at the matching index. For example, a match at 3 returns
    ''' TempCPFluidnameAlias(3). With no match the input name is returned unchanged, and the
    ''' out-of-range X is never read.
    ''' </summary>
    Private Function GetAliasName(ByRef FullFluidName As String) As String
        'return chempak alias name

        Dim X As Integer
        Dim Handled As Boolean

        Handled = False

        For X = 1 To NumFluidAlias
            If TempCPFluidname(X) = FullFluidName Then
                Handled = True
                Exit For
            End If
        Next X

        If Handled Then
            GetAliasName = TempCPFluidnameAlias(X)
        Else
            GetAliasName = FullFluidName
        End If

    End Function

    ''' <summary>
    ''' Tries "New Mixture 1", "New Mixture 2" and so on until FluidAlreadyInProject reports the
    ''' name free. If 1 and 2 are taken, the result is "New Mixture 3". On the data path only
    ''' mixture entries count as taken.
    ''' </summary>
    Private Function GetNewMixtureDefaultName() As String

        Dim baseName As String = "New Mixture "
        Dim mixtureNumber As Integer = 1

        Do While FluidAlreadyInProject(baseName & CommonStrings.ToSTR(mixtureNumber))
            mixtureNumber += 1
        Loop

        Return baseName & CommonStrings.ToSTR(mixtureNumber)

    End Function

    ''' <summary>
    ''' Fills the tree from stored project fluid data. Entries with an empty FluidName are skipped.
    ''' A positive CPFluid_IR gives a single root node. Any other value gives a mixture root with
    ''' one child per component, and the mixture root is expanded.
    ''' </summary>
    Private Sub LoadChempakIntoTree()

        ' Every runtime error in this routine jumps to ErrSection, whose Resume Next continues at
        ' the statement after the one that failed, so loading goes on past a bad entry.
        On Error GoTo ErrSection

        Dim ParentNode As TreeNode
        Dim newButton As TreeNode = Nothing

        Dim MixKey As String
        Dim i As Integer
        Dim IR As String
        Dim startIndex As Integer
        Dim endIndex As Integer
        Dim nodeKey As String
        Dim fluidIndex As Integer


        ' When showing all fluids, an option at or below eTemperature_Pressure limits the range to
        ' entry 1, and otherwise covers every project fluid. Any other usage type shows only the
        ' entry at PipeFluidObjectIndex.
        If mvarFormUsageType = Fluid_Mod.eUsageTypes.ShowAllFluids Then

            If GetOption(FRM_Constant, eFluidConstantsOp.eCP_Property) <= eGasMixOps.eTemperature_Pressure Then
                startIndex = 1 'beginning of list
                endIndex = 1 'end of list
            Else
                startIndex = 1 'beginning of list
                endIndex = ComponentData.SystemData.NumberOfProjectFluids
            End If

        Else
            startIndex = PipeFluidObjectIndex
            endIndex = PipeFluidObjectIndex
        End If

        With ComponentData.SystemData
            fluidIndex = startIndex
            Do While fluidIndex <= endIndex

                If Not String.IsNullOrEmpty(.ProjectFluid(fluidIndex).FluidName) Then
                    Select Case .ProjectFluid(fluidIndex).CPFluid_IR
                        Case Is > 0 'Pure fluid

                            ' The root key is the eTag key prefix followed by the fluid's IR
                            ' number, and the node text is the fluid name.
                            newButton = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", Fluid_Mod.MixKey(eSystemPropFluidKeys.eTag) & CStr(.ProjectFluid(fluidIndex).CPFluid_IR), .ProjectFluid(fluidIndex).FluidName)
                            Me.AddNewAlias(newButton.Text)
                            Me.SetAliasName(newButton.Text, .ProjectFluid(fluidIndex).FluidNameAlias)

                        Case Else

                            MixKey = Fluid_Mod.MixKey(eSystemPropFluidKeys.eMixture, .ProjectFluid(fluidIndex).CPMixtureNumber)
                            'Add tag to identify If fluid Is mixture
                            newButton = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", MixKey, .ProjectFluid(fluidIndex).FluidName & _
                                                                                                  " " & _
                                                                                                  My.Resources.FluidUI_Text_Fluid_Mixture_Descriptor)


                            For i = 1 To .ProjectFluid(fluidIndex).CPNumFluidsInMixture
                                ' Child text is the component name with its fraction as a
                                ' percentage, so a MixtureFraction of 0.25 is shown as "(25%)".
                                IR = .ProjectFluid(fluidIndex).CPMixture(i).Fluidname & " (" & CommonStrings.ToSTR(100 * .ProjectFluid(fluidIndex).CPMixture(i).MixtureFraction) & "%)"

                                'Create a unique Node key that can be parsed to rebuild mix later. 
                                nodeKey = Fluid_Mod.MixKey(CInt(eSystemPropFluidKeys.eMixtureComponent), .ProjectFluid(fluidIndex).CPMixtureNumber)


                                ' The component key is the mixture's eMixtureComponent key with
                                ' the component IR appended, so each child key carries both the
                                ' mixture number and the component.
                                nodeKey &= CStr(.ProjectFluid(fluidIndex).CPMixture(i).Fluid_IR)

                                ' The root's Tag is passed as the parent key, which places this
                                ' child under the mixture root just added.
                                Dim LiquidButton As TreeNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, CType(newButton.Tag, String), nodeKey, IR)
                                Me.AddNewAlias(.ProjectFluid(fluidIndex).CPMixture(i).Fluidname)

                                Me.SetAliasName(.ProjectFluid(fluidIndex).CPMixture(i).Fluidname, .ProjectFluid(fluidIndex).CPMixture(i).FluidNameAlias)

                                ' From here the child's Tag holds the component's fraction, a
                                ' number, in place of whatever AddNodeToTreeView stored there.
                                LiquidButton.Tag = .ProjectFluid(fluidIndex).CPMixture(i).MixtureFraction
                            Next i

                            newButton.Expand()
                    End Select
                End If

                fluidIndex += 1

            Loop

        End With

        If TVW_ProjectFluids.Nodes.Count > 0 Then
            ParentNode = TVW_ProjectFluids.Nodes.Item(0)
            TVW_ProjectFluids.SelectedNode = ParentNode
            ' A synthetic single left click on the first root runs the same handler a user click
            ' would, so the form's fields load for that fluid.
            Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(ParentNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
            With TXT_Temperature
                ' Focus is moved only when the temperature box is both enabled and visible.
                If .Enabled And .Visible Then .Focus()
            End With
        End If

        ErrorExit:
        On Error GoTo 0
        Exit Sub
        ' Resume Next carries on at the statement after the one that raised the error.
        ErrSection:
        Resume Next

    End Sub

    ''' <summary>
    ''' Does the same as the Chempak loader, with the same range rules, node keys, texts, fraction
    ''' Tags and first-node selection. It also initializes RefProp for each pure fluid, and it
    ''' passes the key kinds 1 and 2 as literals where the Chempak loader uses named enum members.
    ''' </summary>
    Private Sub LoadRefPropIntoTree()

        On Error GoTo ErrSection

        Dim ParentNode As TreeNode
        Dim Activebutton As TreeNode = Nothing

        Dim mixtureKey As String
        Dim i As Integer
        Dim IR As String
        Dim Startindex As Integer
        Dim Endindex As Integer
        Dim NodeKey As String
        Dim FluidIndex As Integer

        If mvarFormUsageType = Fluid_Mod.eUsageTypes.ShowAllFluids Then
            If GetOption(FRM_Constant, eFluidConstantsOp.eCP_Property) <= eGasMixOps.eTemperature_Pressure Then
                Startindex = 1 'beginning of list
                Endindex = 1 'end of list
            Else
                Startindex = 1 'beginning of list
                Endindex = ComponentData.SystemData.NumberOfProjectFluids
            End If
        Else
            Startindex = PipeFluidObjectIndex
            Endindex = PipeFluidObjectIndex
        End If

        With ComponentData.SystemData
            FluidIndex = Startindex
            Do While FluidIndex <= Endindex

                If Not String.IsNullOrEmpty(.ProjectFluid(FluidIndex).FluidName) Then
                    Select Case .ProjectFluid(FluidIndex).CPFluid_IR
                        Case Is > 0 'Pure fluid
                            Activebutton = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", Fluid_Mod.MixKey(eSystemPropFluidKeys.eTag) & CStr(.ProjectFluid(FluidIndex).CPFluid_IR), .ProjectFluid(FluidIndex).FluidName)
                            Me.AddNewAlias(Activebutton.Text)
                            Me.SetAliasName(Activebutton.Text, .ProjectFluid(FluidIndex).FluidNameAlias)
                            ' RefProp is initialized with the pure fluid's IR number as each root
                            ' node is added.
                            Call RefProp.Initialize(.ProjectFluid(FluidIndex).CPFluid_IR, True)

                        Case Else

                            mixtureKey = Fluid_Mod.MixKey(1, .ProjectFluid(FluidIndex).CPMixtureNumber)
                            'Add tag to identify the fluid Is a mixture
                            Activebutton = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", mixtureKey, .ProjectFluid(FluidIndex).FluidName & _
                                                                                                  " " & _
                                                                                                  My.Resources.FluidUI_Text_Fluid_Mixture_Descriptor)

                            For i = 1 To .ProjectFluid(FluidIndex).CPNumFluidsInMixture
                                IR = .ProjectFluid(FluidIndex).CPMixture(i).Fluidname & " (" & CommonStrings.ToSTR(100 * .ProjectFluid(FluidIndex).CPMixture(i).MixtureFraction) & "%)"

                                'Create a unique Node key that can be parsed to rebuild mix later. 
                                NodeKey = Fluid_Mod.MixKey(2, .ProjectFluid(FluidIndex).CPMixtureNumber)
                                NodeKey &= CStr(.ProjectFluid(FluidIndex).CPMixture(i).Fluid_IR)

                                Dim LiquidButton As TreeNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, _
                                                                                                CType(Activebutton.Tag, String), _
                                                                                                NodeKey, IR)

                                Me.AddNewAlias(.ProjectFluid(FluidIndex).CPMixture(i).Fluidname)
                                Me.SetAliasName(.ProjectFluid(FluidIndex).CPMixture(i).Fluidname, .ProjectFluid(FluidIndex).CPMixture(i).FluidNameAlias)

                                LiquidButton.Tag = .ProjectFluid(FluidIndex).CPMixture(i).MixtureFraction
                            Next i
                            Activebutton.Expand()
                    End Select
                End If
                FluidIndex += 1
            Loop
        End With

        If TVW_ProjectFluids.Nodes.Count > 0 Then
            ParentNode = TVW_ProjectFluids.Nodes.Item(0)
            TVW_ProjectFluids.SelectedNode = ParentNode
            Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(ParentNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
            With TXT_Temperature
                If .Enabled And .Visible Then .Focus()
            End With
        End If

        ErrorExit:
        On Error GoTo 0
        Exit Sub
        ErrSection:
        Resume Next

    End Sub

    ''' <summary>
    ''' Asks for a library name, confirms with the user, copies CurrentFluidObj into a new Fluid and
    ''' stores it in the custom library. It then reloads the available list. For fluid type 5 with a
    ''' fluid already in the project, it also replaces the project's placeholder node with the new
    ''' library fluid.
    ''' </summary>
    Private Sub BTN_AddToDatabase_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_AddToDatabase.Click


        Dim ans As DialogResult
        Dim newName As String
        Dim newFluid As Fluid
        Dim lvItem As ListViewItem
        Dim newNode As TreeNode
        Dim noFluidInProject As Boolean

        ' The prompt form is disposed at End Using, including on each early Return or Exit Sub
        ' below.
        Using prompt As General_Textbox_Form = New General_Textbox_Form

        If TVW_ProjectFluids.Nodes.Count = 0 Then
            'If there is no fluid in the project, then just add a fluid from the fluid library
            noFluidInProject = True
        Else
            noFluidInProject = False
        End If


        'New Capability to create a Bayer liquor from the fluid library.
        If CurrentFluidObj.FluidType = 5 Then

            ' With a fluid already in the project the prompt opens blank; with an empty project it
            ' opens showing the current fluid's name.
            newName = ""
            If noFluidInProject Then
                newName = CurrentFluidObj.FluidName
            ElseIf TVW_ProjectFluids.SelectedNode.Tag <> "n0" Then
                'This should never happen but is here in case the tag is set incorrectly.
                Call Common_Mod.ShowMessage("You cannot add a fluid that is already added to the library. Please remove the fluid first by clicking Edit Fluids from the Library menu.", MessageBoxButtons.OK,
                                            MessageBoxIcon.Exclamation,
                                            Me, HelpSource.HelpEnum.NULL_HELP, MessageBoxDefaultButton.Button1, Nothing, 0)
                Return
            End If

            'Get the fluid name and add to library
            Do
                With prompt
                    .Text = "Fluid Name"
                    .TXT_Name.Text = newName
                    ans = .ShowDialog()
                    newName = .TXT_Name.Text
                    ' Case-insensitive under Option Compare Text, so any casing of the reserved
                    ' name is rejected.
                    If newName = "User Specified Bayer Liquor" Then
                        'Check if bad name. This is a bayer liquor token name.
                        ' Not a valid fluid name.
                        Call Common_Mod.ShowMessage("That name is invalid for a library fluid. Please enter a new name.", MessageBoxButtons.OK,
                                                    MessageBoxIcon.Exclamation,
                                                    Me, HelpSource.HelpEnum.NULL_HELP, MessageBoxDefaultButton.Button1, Nothing, 0)
                        ' Blanking a rejected name keeps the loop going, because the loop ends
                        ' only on a non-OK result or a non-empty name.
                        newName = ""
                    ElseIf GetCustomFluidIndex(newName) > 0 Then
                        'Check if already used as a library fluid.
                        Call Common_Mod.ShowMessage("That name is already used as a library fluid. Please enter a new name.", MessageBoxButtons.OK,
                                                    MessageBoxIcon.Exclamation,
                                                    Me, HelpSource.HelpEnum.NULL_HELP, MessageBoxDefaultButton.Button1, Nothing, 0)
                        newName = ""
                    End If
                End With

            Loop Until ans <> DialogResult.OK Or Not String.IsNullOrEmpty(newName)

            ' A cancelled prompt leaves without adding anything, even if a name was typed.
            If ans <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            If Not noFluidInProject Then
                ' The existing project fluid is saved before CurrentFluidObj is renamed below.
                SaveBayerUserSpecifiedFluid()
            End If

            CurrentFluidObj.FluidName = newName
            CurrentFluidObj.FluidNameAlias = newName

        Else

            'Check if name already in the project
            newName = CurrentFluidObj.FluidName

            If TVW_ProjectFluids.Nodes.Count > 0 Then
                'Find first node and check the name
                If TVW_ProjectFluids.Nodes(0).Text = newName Then
                    If GetCustomFluidIndex(newName) > 0 Then
                        'Fluid already exists in user library. Get a new name.
                        Do
                            With prompt
                                .Text = "Fluid Name"
                                ' The prompt suggests the current name with "_1" appended, for
                                ' example "Water" becomes "Water_1". The user may edit it, and it
                                ' is re-checked against the library on each pass.
                                .TXT_Name.Text = newName & "_1"
                                ans = .ShowDialog()
                                newName = .TXT_Name.Text
                                If GetCustomFluidIndex(newName) > 0 Then
                                    'Check if already used as a library fluid.
                                    Call Common_Mod.ShowMessage("That name is already used as a library fluid. Please enter a new name.", MessageBoxButtons.OK,
                                                                MessageBoxIcon.Exclamation,
                                                                Me, HelpSource.HelpEnum.NULL_HELP, MessageBoxDefaultButton.Button1, Nothing, 0)
                                    newName = ""
                                End If
                            End With

                        Loop Until ans <> DialogResult.OK Or Not String.IsNullOrEmpty(newName)

                        If ans <> Windows.Forms.DialogResult.OK Then
                            Exit Sub
                        End If

                    End If
                End If
            End If


        End If

        Dim msg As String = "Do you want to add '" & newName & "' to the fluid library?"
        ans = Common_Mod.ShowMessage(msg, MessageBoxButtons.YesNo,
                                     MessageBoxIcon.Exclamation,
                                     Me, HelpSource.HelpEnum.NULL_HELP, MessageBoxDefaultButton.Button1, Nothing, 0)

        ' Only a Yes answer goes on to build and store the fluid.
        If ans = Windows.Forms.DialogResult.Yes Then

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            newFluid = Nothing
            newFluid = New Fluid

            With newFluid
                ' The copy is made only when the current fluid has a real name, neither "None" nor
                ' blank. The copy then gets the new name, is marked not read-only and takes the
                ' fluid type chosen on the form.
                If CurrentFluidObj.FluidName <> "None" And Not String.IsNullOrWhiteSpace(CurrentFluidObj.FluidName) Then
                    .CopyMeFromFluidData(CurrentFluidObj, False, False, False)
                    .FluidName = newName
                    .FluidReadOnly = False
                    .FluidType = GetFluidTypeFromForm()
                Else
                    ' The cursor is reset here because the Exit Sub that follows skips the reset
                    ' at the end.
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    msg = "Could not find fluid in library."
                    Call Common_Mod.ShowMessage(msg, MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation,
                                    Me, HelpSource.HelpEnum.NULL_HELP, MessageBoxDefaultButton.Button1, Nothing, 0)
                    Exit Sub
                End If
            End With

            ' After the fluid is stored, the list of that fluid type is reloaded. The last
            ' argument is True only when the user library option is checked, so the new fluid
            ' appears in the list only then.
            Call DBCustom_Mod.AddCustomFluid(newFluid)

            If Me.OPT_Database_UserLib.Checked Then
                'Update current list with new fluid
                LoadFluidsIntoList(newFluid.FluidType, LVW_AvailableFluids, True, True)
            Else
                'The list will not show user defined fluids.
                LoadFluidsIntoList(newFluid.FluidType, LVW_AvailableFluids, True, False)
            End If

            ' The placeholder project fluid is removed and the tree is cleared. A single root is
            ' then built from the list item whose text begins with the new name, using that item's
            ' Tag as the key, and a synthetic click loads it into the form.
            If CurrentFluidObj.FluidType = 5 And Not noFluidInProject Then
                'If this was a bayer liquor in the project, then replace the place holder name in the project with an
                'actual bayer liquor fluid.
                RemoveFluid() 'Remove the "User Specified Bayer Liquor" fluid from the project
                'Add the new Bayer liquor fluid to the project
                lvItem = LVW_AvailableFluids.FindItemWithText(newName)
                ' The list item is deselected so that the list selection does not stand for the
                ' newly added project fluid.
                lvItem.Selected = False
                TVW_ProjectFluids.Nodes.Clear()

                newNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", CStr(lvItem.Tag), lvItem.Text, -1, Nothing)
                TVW_ProjectFluids.SelectedNode = newNode
                Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(newNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))

                lvItem = Nothing
                newNode = Nothing

            End If

            Cursor.Current = System.Windows.Forms.Cursors.Default

        End If

        End Using

    End Sub

    ''' <summary>
    ''' Recalculates the fluid properties, passing True to CalculateFluidProperties.
    ''' </summary>
    Private Sub BTN_Calculate_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_Calculate.Click
        CalculateFluidProperties(True)
    End Sub


#End Region

End Class
