' Fills the project-fluid tree from the project fluid records, adds the fluid being edited to the
' custom fluid library, and checks the entered conditions before handing off to the property
' calculation for the fluid type. Both tree loaders read SystemData.ProjectFluid over a range
' chosen by mvarFormUsageType and PipeFluidObjectIndex. Each loader ends by selecting the first
' node and calling TVW_ProjectFluids_NodeClick directly, so the rest of the form is filled as if
' the user had clicked that node. The library and calculate handlers work on the shared
' CurrentFluidObj and the tree and list controls. CalculateFluidProperties returns True both after
' a calculation and when it stops to ask for missing input.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.LookAndFeel.DesignService

Imports VB = Microsoft.VisualBasic
Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds one root node per named project fluid. A pure fluid gets one node keyed by MixKey(0,
    ''' 0) plus its index. A mixture gets a root node labelled with " (mixture)" and one child per
    ''' component, labelled with 100 times its fraction. For example, a fraction of 0.25 gives 25,
    ''' which ToSTR then formats inside the brackets.
    ''' </summary>
    Private Sub LoadChempakIntoTree()
        ' When EXE_Mode is set, a runtime error skips to the next statement, so one bad record
        ' does not stop the rest of the tree from loading.
        If EXE_Mode Then On Error Resume Next

        Dim newnode, childnode As TreeNode
        Dim ctr As Integer
        Dim MixNodeKey, fkey, fname As String
        Dim pointer As Integer
        Dim StartPtr, EndPtr As Integer

        ' Usage type 1 shows only the first project fluid when GetOption(FRM_Constant) is 3 or
        ' less, and all project fluids above that. Any other usage type shows only the fluid at
        ' PipeFluidObjectIndex.
        If mvarFormUsageType = 1 Then
            If GetOption(FRM_Constant) <= 3 Then
                StartPtr = 1
                EndPtr = 1
            Else
                StartPtr = 1
                EndPtr = SystemData.NumberOfProjectFluids
            End If
        Else
            StartPtr = PipeFluidObjectIndex
            EndPtr = PipeFluidObjectIndex
        End If

        With SystemData
            For pointer = StartPtr To EndPtr
                ' Records with an empty name are skipped, so gaps in the fluid array create no
                ' nodes.
                If Not String.IsNullOrEmpty(.ProjectFluid(pointer).FluidName) Then
                    Select Case .ProjectFluid(pointer).CPFluid_IR
                        ' Only a positive CPFluid_IR is treated as a single fluid. Zero or a
                        ' negative value falls through to the mixture branch.
                        Case Is > 0
                            newnode = AddNodeToTreeView(TVW_ProjectFluids, "", MixKey(0, 0) + CStr(.ProjectFluid(pointer).CPFluid_IR), .ProjectFluid(pointer).FluidName)
                            AddNewAlias(newnode.Text)
                            SetAliasName(newnode.Text, .ProjectFluid(pointer).FluidNameAlias)

                        Case Else
                            MixNodeKey = MixKey(1, CInt(.ProjectFluid(pointer).CPMixtureNumber))

                            newnode = AddNodeToTreeView(TVW_ProjectFluids, "", MixNodeKey, .ProjectFluid(pointer).FluidName & " (mixture)")

                            For ctr = 1 To .ProjectFluid(pointer).CPNumFluidsInMixture
                                fname = .ProjectFluid(pointer).CPMixture(ctr).Fluidname & " (" & ToSTR(100 * .ProjectFluid(pointer).CPMixture(ctr).MixtureFraction) & "%)"

                                fkey = MixKey(2, CInt(.ProjectFluid(pointer).CPMixtureNumber)) & CStr(.ProjectFluid(pointer).CPMixture(ctr).Fluid_IR)

                                ' The child is attached by passing the mixture node's Tag as the
                                ' parent. Its own Tag is then replaced with the numeric mixture
                                ' fraction, so code that reads a component node's Tag gets the
                                ' fraction, not a key.
                                childnode = AddNodeToTreeView(TVW_ProjectFluids, CStr(newnode.Tag), fkey, fname)
                                ' Component aliases are registered under the component name. The
                                ' pure-fluid branch registers the node text, which is the fluid
                                ' name.
                                AddNewAlias(.ProjectFluid(pointer).CPMixture(ctr).Fluidname)
                                SetAliasName(.ProjectFluid(pointer).CPMixture(ctr).Fluidname, .ProjectFluid(pointer).CPMixture(ctr).FluidNameAlias)
                                childnode.Tag = .ProjectFluid(pointer).CPMixture(ctr).MixtureFraction
                            Next ctr
                            newnode.Expand()
                    End Select
                End If
            Next
        End With

        ' With an empty tree, no selection or NodeClick happens, and the form is left as it was.
        If TVW_ProjectFluids.Nodes.Count > 0 Then

            newnode = TVW_ProjectFluids.Nodes(0)
            TVW_ProjectFluids.SelectedNode = newnode
            ' Calling the handler directly with a synthetic left click makes the form load the
            ' first fluid's data without user input. The temperature box is focused afterwards,
            ' only if it can take focus.
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(newnode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

            With TXT_Temperature
                If .Enabled And .Visible Then .Focus()
            End With

        End If

        newnode = Nothing

    End Sub

    ''' <summary>
    ''' Same logic as LoadChempakIntoTree, except that each pure fluid in the range is also passed
    ''' to RefProp.Initialize. Mixtures are added to the tree without that call. Changes to the tree
    ''' layout or the key scheme should be made in both loaders.
    ''' </summary>
    Private Sub LoadRefPropIntoTree()
        If EXE_Mode Then On Error Resume Next

        Dim newnode, childnode As TreeNode
        Dim ctr As Integer
        Dim MixNodeKey, fkey, fname As String
        Dim pointer As Integer
        Dim StartPtr, EndPtr As Integer

        If mvarFormUsageType = 1 Then
            If GetOption(FRM_Constant) <= 3 Then
                StartPtr = 1
                EndPtr = 1
            Else
                StartPtr = 1
                EndPtr = SystemData.NumberOfProjectFluids
            End If
        Else
            StartPtr = PipeFluidObjectIndex
            EndPtr = PipeFluidObjectIndex
        End If

        With SystemData

            For pointer = StartPtr To EndPtr
                If Not String.IsNullOrEmpty(.ProjectFluid(pointer).FluidName) Then
                    Select Case .ProjectFluid(pointer).CPFluid_IR
                        Case Is > 0
                            newnode = AddNodeToTreeView(TVW_ProjectFluids, "", MixKey(0, 0) + CStr(.ProjectFluid(pointer).CPFluid_IR), .ProjectFluid(pointer).FluidName)
                            AddNewAlias(newnode.Text)
                            SetAliasName(newnode.Text, .ProjectFluid(pointer).FluidNameAlias)
                            ' Initialize is called once per pure fluid in the range, so with
                            ' several project fluids it runs several times in loop order.
                            RefProp.Initialize(.ProjectFluid(pointer).CPFluid_IR, True)

                        Case Else
                            MixNodeKey = MixKey(1, CInt(.ProjectFluid(pointer).CPMixtureNumber))

                            newnode = AddNodeToTreeView(TVW_ProjectFluids, "", MixNodeKey, .ProjectFluid(pointer).FluidName & " (mixture)")

                            For ctr = 1 To .ProjectFluid(pointer).CPNumFluidsInMixture
                                fname = .ProjectFluid(pointer).CPMixture(ctr).Fluidname & " (" & ToSTR(100 * .ProjectFluid(pointer).CPMixture(ctr).MixtureFraction) & "%)"

                                fkey = MixKey(2, CInt(.ProjectFluid(pointer).CPMixtureNumber)) & CStr(.ProjectFluid(pointer).CPMixture(ctr).Fluid_IR)

                                childnode = AddNodeToTreeView(TVW_ProjectFluids, CStr(newnode.Tag), fkey, fname)
                                AddNewAlias(.ProjectFluid(pointer).CPMixture(ctr).Fluidname)
                                SetAliasName(.ProjectFluid(pointer).CPMixture(ctr).Fluidname, .ProjectFluid(pointer).CPMixture(ctr).FluidNameAlias)
                                childnode.Tag = .ProjectFluid(pointer).CPMixture(ctr).MixtureFraction
                            Next ctr
                            newnode.Expand()
                    End Select
                End If
            Next
        End With

        If TVW_ProjectFluids.Nodes.Count > 0 Then

            newnode = TVW_ProjectFluids.Nodes(0)
            TVW_ProjectFluids.SelectedNode = newnode
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(newnode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

            With TXT_Temperature
                If .Enabled And .Visible Then .Focus()
            End With

        End If

        newnode = Nothing

    End Sub

    ''' <summary>
    ''' Picks a library name for CurrentFluidObj, asks for confirmation, and copies the fluid into a
    ''' new Fluid. It then adds that fluid to the custom library and reloads the available-fluids
    ''' list for its type. For a Bayer liquor that was already in the tree, it also replaces the
    ''' tree with the new library entry.
    ''' </summary>
    Private Sub BTN_AddToDatabase_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_AddToDatabase.Click
        Dim AddFluidForm As New General_Textbox_Form
        Dim response As DialogResult
        Dim NewFluidName As String
        Dim NewFluidObj As Fluid
        Dim lvwitem As ListViewItem
        Dim newnode As TreeNode
        Dim empty_flag As Boolean

        ' empty_flag records whether the tree was empty before anything below changes it. It
        ' decides both the Bayer naming rules and the later tree rebuild.
        If TVW_ProjectFluids.Nodes.Count = 0 Then
            empty_flag = True
        Else
            empty_flag = False
        End If

        Dim dialogResponse As DialogResult

        ' For a Bayer liquor with a non-empty tree, only a selected node whose Tag is "n0" may be
        ' added. Any other selection is refused with a message.
        If CurrentFluidObj.FluidType = eFluidType.BayerLiquor Then

            NewFluidName = ""

            If empty_flag = True Then
                NewFluidName = CurrentFluidObj.FluidName
            ElseIf TVW_ProjectFluids.SelectedNode.Tag <> "n0" Then
                ShowMessage("You cannot add a fluid that is already added to the library. Please remove the fluid first by clicking Edit Fluids from the Library menu.", , , Me)
                Exit Sub
            End If

            ' The loop repeats until the user cancels or gives an acceptable name. A rejected name
            ' is cleared, and an empty name with OK also repeats the prompt. Rejected names are
            ' the reserved "User Specified Bayer Liquor" and any name GetCustomFluidIndex already
            ' finds in the library.
            Do
                AddFluidForm.Text = "Fluid Name"
                AddFluidForm.TXT_Name.Text = NewFluidName
                dialogResponse = AddFluidForm.ShowDialog()

                NewFluidName = AddFluidForm.TXT_Name.Text

                If NewFluidName = "User Specified Bayer Liquor" Then
                    ShowMessage("That name is invalid for a library fluid. Please enter a new name.", , , Me)
                    NewFluidName = ""
                ElseIf GetCustomFluidIndex(NewFluidName) > 0 Then
                    ShowMessage("That name is already used as a library fluid. Please enter a new name.", , , Me)
                    NewFluidName = ""
                End If
            Loop Until dialogResponse <> DialogResult.OK Or Not String.IsNullOrEmpty(NewFluidName)

            If dialogResponse <> DialogResult.OK Then Exit Sub

            'Save the liquor data.
            If empty_flag = False Then SaveBayerUserSpecifiedFluid()

            ' The current fluid is renamed before the confirmation prompt. Answering No later
            ' leaves it renamed, and with a non-empty tree the liquor data has already been saved.
            CurrentFluidObj.FluidName = NewFluidName
            CurrentFluidObj.FluidNameAlias = NewFluidName

        Else

            ' Other fluid types keep their current name. The user is prompted only when the first
            ' tree node shows that name and the library already holds it. For example, an existing
            ' "Water" suggests "Water_1", and the prompt repeats while the entry is still taken.
            NewFluidName = CurrentFluidObj.FluidName

            If TVW_ProjectFluids.Nodes.Count > 0 Then
                If TVW_ProjectFluids.Nodes(0).Text = NewFluidName Then
                    If GetCustomFluidIndex(NewFluidName) > 0 Then
                        Do
                            AddFluidForm.Text = "Fluid Name"
                            AddFluidForm.TXT_Name.Text = NewFluidName & "_1"
                            dialogResponse = AddFluidForm.ShowDialog()
                            NewFluidName = AddFluidForm.TXT_Name.Text
                            If GetCustomFluidIndex(NewFluidName) > 0 Then
                                ShowMessage("That name is already used as a library fluid. Please enter a new name.", , , Me)
                                NewFluidName = ""
                            End If
                        Loop Until dialogResponse <> DialogResult.OK Or Not String.IsNullOrEmpty(NewFluidName)
                        If dialogResponse <> DialogResult.OK Then Exit Sub
                    End If
                End If
            End If
        End If

        Dim message = "Do you want to add '" & NewFluidName & "' to the fluid library?"
        response = ShowMessage(message, MessageBoxButtons.YesNo, , Me)

        If response = DialogResult.Yes Then
            Cursor.Current = Cursors.WaitCursor
            NewFluidObj = Nothing ' used here to clear the properties of the object
            NewFluidObj = New Fluid

            With NewFluidObj
                ' A current name of "None" or a blank name means there is nothing to copy. The
                ' cursor is restored before the message and the exit. Otherwise the copy gets the
                ' new name, is made editable, and takes its fluid type from the form rather than
                ' from the source.
                If CurrentFluidObj.FluidName <> "None" And Not String.IsNullOrWhiteSpace(CurrentFluidObj.FluidName) Then
                    .CopyMeFromFluidData(CurrentFluidObj, False, False, False)
                    .FluidName = NewFluidName
                    .FluidReadOnly = False
                    .FluidType = GetFluidTypeFromForm()
                Else
                    Cursor.Current = Cursors.Default
                    message = "Could not find fluid in library."
                    ShowMessage(message, , , Me)
                    Exit Sub
                End If
            End With

            ' The list is reloaded for the new fluid's type, so the item searched for below is
            ' present.
            AddCustomFluid(NewFluidObj)
            LoadFluidsIntoList(NewFluidObj.FluidType, LVW_AvailableFluids, True)

            'Check if the fluid is defined for a project pipe and a new FLuidObj record was created in the project file.
            'If so, remove it.
            If CurrentFluidObj.FluidType = eFluidType.BayerLiquor And Not empty_flag Then

                RemoveFluid()

                'Remove the current fluidobj from the project pipe fluid list.
                lvwitem = LVW_AvailableFluids.FindItemWithText(NewFluidName)
                ' If no list item matches the name, the lines below cannot build the new node.
                lvwitem.Selected = False

                'Add the name of the fluid to the project fluid list and select the fluid in the list.
                TVW_ProjectFluids.Nodes.Clear()
                ' The tree is rebuilt with a single node keyed by the list item's Tag. The node is
                ' then selected and clicked through the handler, so the form shows the library
                ' copy.
                newnode = AddNodeToTreeView(TVW_ProjectFluids, "", lvwitem.Tag, lvwitem.Text)
                TVW_ProjectFluids.SelectedNode = newnode
                TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(newnode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

                lvwitem = Nothing
                newnode = Nothing

            End If
            ' The wait cursor is cleared on both the Bayer path and the others. Answering No skips
            ' it, because the cursor was never changed.
            Cursor.Current = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Shows messages to the user. The Boolean result is not used here.
    ''' </summary>
    Private Sub BTN_Calculate_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_Calculate.Click
        CalculateFluidProperties(True)
    End Sub

    ''' <summary>
    ''' Chooses the calculation by the fluid type on the form, not by CurrentFluidObj. True means
    ''' either that properties were calculated or that input is missing and the matching box got
    ''' focus. False means out-of-range conditions were refused and the properties cleared. When
    ''' ShowMessages is False, no messages appear and an "outside range" case is treated as a No
    ''' answer.
    ''' </summary>
    Friend Function CalculateFluidProperties(ShowMessages As Boolean) As Boolean
        Try
            Dim msg As String
            Dim responce As DialogResult
            Select Case Me.GetFluidTypeFromForm
                Case eFluidType.ChemPak, eFluidType.Standard

                    ' ChemPak and Standard fluids may leave pressure blank only when IsLDBFluid()
                    ' is true. Temperature is always required.
                    If String.IsNullOrEmpty(TXT_Pressure.Text) And Not IsLDBFluid() Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            msg = "First enter a pressure and temperature."
                        Else
                            msg = "First enter a pressure."
                        End If
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        With TXT_Pressure
                            If .Enabled And .Visible Then .Focus()
                        End With
                        Return True
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        msg = "First enter a temperature."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        With TXT_Temperature
                            If .Enabled And .Visible Then .Focus()
                        End With
                        Return True
                    End If

                    ' OutOfTemperatureRange returns 1 for below the freezing point, which always
                    ' clears and fails. It returns 2 for outside the listed range, which asks the
                    ' user with No as the default button. It is called again for the second test.
                    If Me.OutOfTemperatureRange = 1 Then
                        msg = "Temperature is below Freezing Point."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        Me.ClearProperties()
                        Return False
                    ElseIf Me.OutOfTemperatureRange = 2 Then
                        msg = "Temperature is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
                        If ShowMessages Then
                            responce = ShowMessage(msg, MessageBoxButtons.YesNo, , Me, , MessageBoxDefaultButton.Button2)
                            If responce = DialogResult.No Then
                                Me.ClearProperties()
                                Return False
                            End If
                        Else
                            Me.ClearProperties()
                            Return False
                        End If
                    End If

                    ' In advanced slurry mode, a failed solids check stops the calculation but
                    ' still returns True. The concentration result never blocks it.
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then
                            Return True
                        Else
                            If Not IsConcentrationOK() Then
                                'Permit flow.
                            End If
                        End If
                    End If

                    Call CalculateChempakProps()
                    ' HeatXferAvailable is marked calculated only after the ChemPak calculation
                    ' has run.
                    SystemData.HeatXferAvailable = PropStateEnum.CalcedState

                ' Non-compressible fluids need only the value in the temperature box. The prompt
                ' names the fluid's independent variable through FluidIndVarText, so that box may
                ' hold something other than a temperature.
                Case eFluidType.NonComp

                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        msg = "First enter a " & FluidIndVarText(Me.CurrentFluidObj.IndependentVariableType, False, 0) & "."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        With TXT_Temperature
                            If .Enabled And .Visible Then .Focus()
                        End With
                        Return True
                    End If

                    If Me.OutOfTemperatureRange = 1 Then
                        msg = "Temperature is below Freezing Point."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        Me.ClearProperties()
                        Return False
                    ElseIf Me.OutOfTemperatureRange = 2 Then
                        msg = FluidIndVarText(Me.CurrentFluidObj.IndependentVariableType, True, 0) + " is outside range of " + LBL_TempRange.Text + ". Do you want to calculate properties anyway?"
                        If ShowMessages Then
                            responce = ShowMessage(msg, MessageBoxButtons.YesNo, , Me, , MessageBoxDefaultButton.Button2)
                            If responce = DialogResult.No Then
                                Me.ClearProperties()
                                Return False
                            End If
                        Else
                            Me.ClearProperties()
                            Return False
                        End If
                    End If

                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then
                            Return True
                        Else
                            If Not IsConcentrationOK() Then
                                'Permit flow.
                            End If
                        End If
                    End If

                    ' This branch transfers custom property data and leaves HeatXferAvailable
                    ' unchanged.
                    TransferCustomPropertyData(CloseFormFlag)

                ' Steam always needs both pressure and temperature. It has no IsLDBFluid
                ' exception.
                Case eFluidType.Steam

                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            msg = "First enter a pressure and temperature."
                        Else
                            msg = "First enter a pressure."
                        End If
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        If TXT_Pressure.Visible And TXT_Pressure.Enabled Then TXT_Pressure.Focus()
                        Return True
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        msg = "First enter a temperature."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        If TXT_Temperature.Visible And TXT_Temperature.Enabled Then TXT_Temperature.Focus()
                        Return True
                    End If

                    If OutOfTemperatureRange() = 1 Then
                        msg = "Temperature is below Freezing Point."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        Me.ClearProperties()
                        Return False
                    ElseIf Me.OutOfTemperatureRange = 2 Then
                        msg = "Temperature is outside range of " + LBL_TempRange.Text + ". Do you want to calculate properties anyway?"
                        If ShowMessages Then
                            responce = ShowMessage(msg, MessageBoxButtons.YesNo, , Me, , MessageBoxDefaultButton.Button2)
                            If responce = DialogResult.No Then
                                Me.ClearProperties()
                                Return False
                            End If
                        Else
                            Me.ClearProperties()
                            Return False
                        End If
                    End If

                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then
                            Return True
                        Else
                            If Not IsConcentrationOK() Then
                                'Permit flow.
                            End If
                        End If
                    End If

                    SteamCalcPropsForForm()
                    SystemData.HeatXferAvailable = PropStateEnum.CalcedState

                ' Bayer liquor has no range check and no solids check. Only the temperature box
                ' must be filled before its data is transferred.
                Case eFluidType.BayerLiquor

                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        msg = "First enter a " & FluidIndVarText(Me.CurrentFluidObj.IndependentVariableType, False, 0) + "."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        With TXT_Temperature
                            If .Enabled And .Visible Then .Focus()
                        End With
                        Return True
                    End If

                    If Not IsConcentrationOK() Then
                        'Permit flow.
                    End If

                    TransferBayerPropertyData(CloseFormFlag)

                ' RefProp and CEA follow the Steam checks. Here a failed solids check in advanced
                ' slurry mode returns False, where the other types return True.
                Case eFluidType.RefProp, eFluidType.CEA

                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            msg = "First enter a pressure and temperature."
                        Else
                            msg = "First enter a pressure."
                        End If
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        If TXT_Pressure.Visible And TXT_Pressure.Enabled Then TXT_Pressure.Focus()
                        Return True
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        msg = "First enter a temperature."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        If TXT_Temperature.Visible And TXT_Temperature.Enabled Then TXT_Temperature.Focus()
                        Return True
                    End If

                    If OutOfTemperatureRange() = 1 Then
                        msg = "Temperature is below Freezing Point."
                        If ShowMessages Then ShowMessage(msg, , , Me)
                        Me.ClearProperties()
                        Return False
                    ElseIf Me.OutOfTemperatureRange = 2 Then
                        msg = "Temperature is outside range of " + LBL_TempRange.Text + ". Do you want to calculate properties anyway?"
                        If ShowMessages Then
                            responce = ShowMessage(msg, MessageBoxButtons.YesNo, , Me, , MessageBoxDefaultButton.Button2)
                            If responce = DialogResult.No Then
                                Me.ClearProperties()
                                Return False
                            End If
                        Else
                            Me.ClearProperties()
                            Return False
                        End If
                    End If

                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then
                            Return False
                        Else
                            If Not IsConcentrationOK() Then
                                'Permit flow.
                            End If
                        End If
                    End If

                    CalculateRefPropPropsForForm()
                    SystemData.HeatXferAvailable = PropStateEnum.CalcedState

            End Select

            ' This is also reached by a fluid type with no matching Case, which does nothing and
            ' returns True.
            Return True
        Catch ex As Exception
            ' After an exception is shown, the function returns without a value, so the caller
            ' gets False.
            ShowMessage(ex, Me)
        End Try
    End Function

End Class
