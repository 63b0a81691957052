' Shows the project's fluids in a tree view, lets the user copy the current fluid into the custom
' fluid library, and calculates fluid properties when Calculate is pressed. Loading the tree and
' adding a Bayer fluid both end by selecting a node and calling TVW_ProjectFluids_NodeClick
' directly, so the rest of the form is filled in as if the user had clicked it. Calculate checks
' the temperature and pressure boxes according to the fluid type read from the form, then hands
' off to one calculator per type. These routines share CurrentFluidObj, SystemData,
' FormDisplayMode and SolverError with the rest of the class.
Option Compare Text
Option Strict Off
Option Explicit On

Imports NationalInstruments.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports EGIS.ShapeFileLib
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports System.Runtime.Serialization.Formatters.Binary
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraEditors.Filtering.Templates
Imports DevExpress.XtraEditors.Mask.Design
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraEditors.Filtering
Partial Friend Class AS_ViscosityModelUC
	Inherits System.Windows.Forms.UserControl
	
    ''' <summary>
    ''' Builds one tree node per named project fluid. A pure RefProp fluid becomes a single node,
    ''' and a mixture becomes a parent node with one child per component. Each fluid name, including
    ''' every mixture component name, is registered in the alias list and given its stored alias.
    ''' After loading, the first node is selected so the form shows that fluid.
    ''' </summary>
    Private Sub LoadRefPropIntoTree()
        Dim i As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        Dim ChildID As String
        Dim ParentID As String
        Dim ChildNodeName As String
        Dim ParentNodeName As String
        Dim j As Integer
        Dim FluidIndex As Integer
        Dim node As TreeNode
        Dim mixnode As TreeNode
        Dim nodeName As String
        Dim mixID As String
        Dim nodeID As String

        'Load in both pure and mixture fluids
        'Project fluids can have both library and custom fluids in them
        If EXE_Mode Then On Error Resume Next

        ' Picks the range of ProjectFluid entries to show. In pure-fluid usage, the FRM_Constant
        ' option decides: a value of 3 or less shows only entry 1, and anything higher shows
        ' entries 1 to NumberOfProjectFluids. Pipe usage shows only the entry at
        ' PipeFluidObjectIndex.
        If mvarFormUsageType = 1 Then 'pure fluids
            If GetOption(FRM_Constant) <= 3 Then
                StartIndex = 1
                EndIndex = 1
            Else
                StartIndex = 1
                EndIndex = SystemData.NumberOfProjectFluids
            End If
        Else 'Pipe fluids

            StartIndex = PipeFluidObjectIndex
            EndIndex = PipeFluidObjectIndex

        End If
        With SystemData  'the current project (applies to Long fileformat)
            For FluidIndex = StartIndex To EndIndex
                ' Entries with an empty name are skipped, so gaps in the ProjectFluid array
                ' produce no node.
                If Not String.IsNullOrEmpty(.ProjectFluid(FluidIndex).FluidName) Then
                    ' A positive CPFluid_IR marks a pure RefProp fluid. Zero or any negative value
                    ' falls to the mixture branch.
                    Select Case .ProjectFluid(FluidIndex).CPFluid_IR 'RefProp fluid index
                        Case Is > 0
                            'This is a pure RefProp fluid
                            node = AddNodeToTreeView(TVW_ProjectFluids, "", MixKey(0) & .ProjectFluid(FluidIndex).CPFluid_IR, .ProjectFluid(FluidIndex).FluidName)
                            ' The alias is registered under the node text, which is the fluid
                            ' name, so SetAliasName can then find that entry.
                            AddNewAlias(node.Text)
                            SetAliasName(node.Text, .ProjectFluid(FluidIndex).FluidNameAlias)
                            'switch to new RefProp fluid
                            Call RefProp.Initialize(.ProjectFluid(FluidIndex).CPFluid_IR, True)
                        Case Else
                            'This is a mixture
                            ParentID = MixKey(1, .ProjectFluid(FluidIndex).CPMixtureNumber)
                            node = AddNodeToTreeView(TVW_ProjectFluids, "", ParentID, .ProjectFluid(FluidIndex).FluidName & " (mixture)")
                            For j = 1 To .ProjectFluid(FluidIndex).CPNumFluidsInMixture
                                ' The mass fraction is shown as a percentage. A component named
                                ' Water with fraction 0.25 is labelled "Water (25%)", with the
                                ' number formatted by ToSTR.
                                ChildNodeName = .ProjectFluid(FluidIndex).CPMixture(j).Fluidname & " (" & ToSTR(100 * .ProjectFluid(FluidIndex).CPMixture(j).MixtureFraction) & "%)"
                                ChildID = MixKey(2, .ProjectFluid(FluidIndex).CPMixtureNumber) & ToSTR(.ProjectFluid(FluidIndex).CPMixture(j).Fluid_IR)
                                mixnode = AddNodeToTreeView(TVW_ProjectFluids, node.Tag, ChildID, ChildNodeName)

                                'add to alias list
                                AddNewAlias(.ProjectFluid(FluidIndex).CPMixture(j).Fluidname)

                                SetAliasName(.ProjectFluid(FluidIndex).CPMixture(j).Fluidname, .ProjectFluid(FluidIndex).CPMixture(j).FluidNameAlias)

                                ' The child's Tag is overwritten with its mixture fraction after
                                ' the node is created. Code that reads a component node's Tag
                                ' therefore gets the fraction, not the key passed to
                                ' AddNodeToTreeView.
                                mixnode.Tag = .ProjectFluid(FluidIndex).CPMixture(j).MixtureFraction

                            Next j
                            node.Expand()
                    End Select
                End If
            Next FluidIndex
        End With
        ' Calling the click handler directly runs the same display logic as a real mouse click on
        ' the first node. Focus is only moved when the temperature box is enabled and visible.
        If TVW_ProjectFluids.Nodes.Count > 0 Then
            node = TVW_ProjectFluids.Nodes(0)
            TVW_ProjectFluids.SelectedNode = node
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
            With TXT_Temperature
                If .Enabled And .Visible Then .Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Copies the current fluid into the custom fluid library under a name chosen by the user. An
    ''' empty tree means a new fluid is being defined. For a Bayer fluid, a non-empty tree is only
    ''' accepted when the selected node's Tag is "n0"; anything else is already a library fluid and
    ''' is refused.
    ''' </summary>
    Private Sub BTN_AddToDatabase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_AddToDatabase.Click
        Dim INPUTFORM As New General_Textbox_Form
        Dim Answer As DialogResult
        Dim NewName As String
        Dim NewFluidObj As Fluid
        Dim listItem As ListViewItem
        Dim topNode As TreeNode
        Dim AddNewFluidFlag As Boolean

        If TVW_ProjectFluids.Nodes.Count = 0 Then
            AddNewFluidFlag = True
        Else
            AddNewFluidFlag = False
        End If

        If CurrentFluidObj.FluidType = eFluidType.ftBayer Then
            NewName = ""
            If AddNewFluidFlag Then
                NewName = CurrentFluidObj.FluidName
            Else
                If TVW_ProjectFluids.SelectedNode.Tag <> "n0" Then
                    ShowMessage("You cannot add a fluid that is already added to the library. Please remove the fluid first by clicking Edit Fluid from the Library menu.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    Exit Sub
                End If
            End If
            ' Prompts again until the user cancels or gives an acceptable non-empty name. With
            ' Option Compare Text, both the reserved-name check and the equality tests ignore
            ' case, so "user specified bayer liquor" is also rejected.
            Do
                With INPUTFORM
                    .Text = "Fluid Name"
                    .TXT_Name.Text = NewName
                    Answer = .ShowDialog()
                    NewName = .TXT_Name.Text
                    If NewName = "User Specified Bayer Liquor" Then
                        ShowMessage("That name is invalid for a library fluid. Please enter a new name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        NewName = ""
                    ElseIf GetCustomFluidIndex(NewName) > 0 Then
                        ShowMessage("That name is already used as a library fluid. Please enter a new name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        NewName = ""
                    End If
                End With
            Loop Until Not (Answer = DialogResult.OK) Or Not String.IsNullOrEmpty(NewName)

            If Not (Answer = DialogResult.OK) Then
                Exit Sub
            End If

            ' When replacing the fluid shown in the tree, the user-specified Bayer data is saved
            ' before CurrentFluidObj is renamed.
            If AddNewFluidFlag = False Then
                Call SaveBayerUserSpecifiedFluid()
            End If

            ' Both the name and its alias take the new name, so the alias list and the library
            ' agree.
            CurrentFluidObj.FluidName = NewName
            CurrentFluidObj.FluidNameAlias = NewName

        Else 'Not a Bayer fluid
            ' A non-Bayer fluid keeps its current name unless the first tree node shows that name
            ' and it already exists in the library. In that case the prompt suggests a suffixed
            ' name, for example "Brine" becomes "Brine_1", and rejects any name already used.
            NewName = CurrentFluidObj.FluidName
            If TVW_ProjectFluids.Nodes.Count > 0 Then
                If TVW_ProjectFluids.Nodes.Item(0).Text = NewName Then
                    If GetCustomFluidIndex(NewName) > 0 Then
                        Do
                            With INPUTFORM
                                .Text = "Fluid Name"
                                .TXT_Name.Text = NewName & "_1"
                                Answer = .ShowDialog()
                                NewName = .TXT_Name.Text
                                If GetCustomFluidIndex(NewName) > 0 Then
                                    ShowMessage("That name is already used as a library fluid. Please enter a new name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                    NewName = ""
                                End If
                            End With
                        Loop Until Not (Answer = DialogResult.OK) Or Not String.IsNullOrEmpty(NewName)

                        If Not (Answer = DialogResult.OK) Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        Dim msg As String
        msg = "Do you want to add '" & NewName & "' to the fluid library?"
        Answer = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me)
        ' On Yes, the new Fluid is built as a copy of the current one, renamed, made writable, and
        ' typed from the form. A current fluid named "None" or blank aborts the add with a
        ' message, and the cursor is restored first.
        If Answer = DialogResult.Yes Then
            Cursor.Current = Cursors.WaitCursor
            NewFluidObj = Nothing
            NewFluidObj = New Fluid
            With NewFluidObj
                If CurrentFluidObj.FluidName <> "None" And Not String.IsNullOrWhiteSpace(CurrentFluidObj.FluidName) Then
                    .CopyMeFromFluidData(CurrentFluidObj, False, False, False)
                    .FluidName = NewName
                    .FluidReadOnly = False
                    .FluidType = GetFluidTypeFromForm()
                Else
                    Cursor.Current = Cursors.Default
                    msg = "Could not find fluid in library."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    Exit Sub
                End If
            End With
            ' The available-fluids list is reloaded for the new fluid's type, so the added entry
            ' can be found by name just below.
            AddCustomFluid(NewFluidObj)
            LoadFluidsIntoList(NewFluidObj.FluidType, LVW_AvailableFluids, True)
            ' Only when an existing user-specified Bayer fluid was replaced: the old fluid is
            ' removed, and the tree is rebuilt to hold just the new library entry, keyed by its
            ' list item Tag. The click handler is then run so the form reloads from the library
            ' copy.
            If CurrentFluidObj.FluidType = eFluidType.ftBayer And AddNewFluidFlag = False Then
                RemoveFluid()
                listItem = LVW_AvailableFluids.FindItemWithText(NewName)
                listItem.Selected = False
                TVW_ProjectFluids.Nodes.Clear()
                topNode = AddNodeToTreeView(TVW_ProjectFluids, "", listItem.Tag, listItem.Text)
                TVW_ProjectFluids.SelectedNode = topNode
                TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New TreeNodeMouseClickEventArgs(topNode, MouseButtons.Left, 1, 0, 0))
            End If
            Cursor.Current = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Validates input for the fluid type shown on the form, then runs the matching calculator.
    ''' Missing input shows a message and moves focus to the empty box. For most types, an
    ''' out-of-range temperature asks whether to continue; the default button is No, and No clears
    ''' the displayed properties. In advanced slurry mode, the calculation stops if the solids
    ''' information check fails.
    ''' </summary>
    Private Sub BTN_Calculate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Calculate.Click
        Dim Message As String
        Dim Title As String
        Dim Answer As DialogResult
        Dim Value As Double

        Try

            Select Case GetFluidTypeFromForm()
                Case eFluidType.ftSteam, eFluidType.ftLiquid
                    ' For steam and liquid, pressure is required except when IsLDBFluid is true.
                    ' Temperature is always required.
                    If String.IsNullOrEmpty(TXT_Pressure.Text) And Not IsLDBFluid() Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            Message = "First enter a pressure and temperature."
                        Else
                            Message = "First enter a pressure."
                        End If
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        With TXT_Pressure
                            If .Enabled And .Visible Then
                                .Focus()
                            End If
                        End With
                        Exit Sub
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        Message = "First enter a temperature."
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        With TXT_Temperature
                            If .Enabled And .Visible Then
                                .Focus()
                            End If
                        End With
                        Exit Sub
                    ElseIf OutOfTemperatureRange() <> 0 Then
                        Message = "Temperature is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
                        Answer = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                        If Answer = DialogResult.No Then
                            Call ClearProperties()
                            Exit Sub
                        End If
                    End If
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then Exit Sub
                        If Not IsConcentrationOK() Then
                        End If
                    End If
                    CalculateChempakProps()
                    ' After steam, liquid, steam PT and RefProp calculations, HeatXferAvailable is
                    ' set to 2. The 100 percent and Bayer branches leave it unchanged.
                    SystemData.HeatXferAvailable = 2
                ' For this type, the temperature box holds whichever independent variable the
                ' fluid uses. The messages therefore take their wording from FluidIndVarText
                ' rather than saying "temperature".
                Case eFluidType.ft100Percent
                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        Message = "First enter a " & FluidIndVarText(CurrentFluidObj.IndependentVariableType) & "."
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        With TXT_Temperature
                            If .Enabled And .Visible Then
                                .Focus()
                            End If
                        End With
                        Exit Sub
                    ElseIf OutOfTemperatureRange() <> 0 Then
                        Message = FluidIndVarText(CurrentFluidObj.IndependentVariableType, True) & " is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
                        Answer = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                        If Answer = DialogResult.No Then
                            Call ClearProperties()
                            Exit Sub
                        End If
                    End If
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then Exit Sub
                        If Not IsConcentrationOK() Then
                        End If
                    End If
                    Call TransferCustomPropertyData(CloseFormFlag)
                ' Same checks as steam and liquid, except that pressure is always required here.
                Case eFluidType.ftSteam_PT
                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            Message = "First enter a pressure and temperature."
                        Else
                            Message = "First enter a pressure."
                        End If
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        With TXT_Pressure
                            If .Visible And .Enabled Then
                                Call .Focus()
                            End If
                        End With
                        Exit Sub
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        Message = "First enter a temperature."
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        With TXT_Temperature
                            If .Visible And .Enabled Then
                                Call .Focus()
                            End If
                        End With
                        Exit Sub
                    ElseIf OutOfTemperatureRange() <> 0 Then
                        Message = "Temperature is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
                        Answer = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                        If Answer = DialogResult.No Then
                            Call ClearProperties()
                            Exit Sub
                        End If
                    End If
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then Exit Sub
                        If Not IsConcentrationOK() Then
                        End If
                    End If
                    Call SteamCalcPropsForForm()
                    SystemData.HeatXferAvailable = 2
                ' A Bayer fluid needs only its independent variable. No range check is made before
                ' the data is transferred.
                Case eFluidType.ftBayer
                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        Message = "First enter a " & FluidIndVarText(CurrentFluidObj.IndependentVariableType) & "."
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        With TXT_Temperature
                            If .Enabled And .Visible Then
                                .Focus()
                            End If
                        End With
                        Exit Sub
                    End If
                    If Not IsConcentrationOK() Then
                    End If
                    Call TransferBayerPropertyData(CloseFormFlag)
                ' For RefProp fluids, an out-of-range temperature is a hard stop: the user is not
                ' offered the choice to continue, and the properties are cleared.
                Case eFluidType.ftRefPropPT, eFluidType.ftREFPROPDLL
                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            Message = "First enter a pressure and temperature."
                        Else
                            Message = "First enter a pressure."
                        End If
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        If TXT_Pressure.Visible And TXT_Pressure.Enabled Then
                            Call TXT_Pressure.Focus()
                        End If
                        Exit Sub
                    ElseIf String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        Message = "First enter a temperature."
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        If TXT_Temperature.Visible And TXT_Temperature.Enabled Then
                            Call TXT_Temperature.Focus()
                        End If
                        Exit Sub
                    ElseIf OutOfTemperatureRange() <> 0 Then
                        Message = "NIST REFPROP requires a valid temperature and pressure before properties can be calculated."
                        Call ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        Call ClearProperties()
                        Exit Sub
                    End If
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then Exit Sub
                        If Not IsConcentrationOK() Then
                        End If
                    End If
                    Call CalculateRefPropPropsForForm()
                    SystemData.HeatXferAvailable = 2

            End Select


        Catch ex As Exception
            ' Any exception from validation or from the calculators is shown in a message instead
            ' of escaping the click handler.
            ShowMessage(ex, Me)
        End Try

    End Sub
    ''' <summary>
    ''' Calculates steam density, viscosity, bulk modulus and vapour pressure in internal units,
    ''' then shows them in the selected display units. The temperature passed to GetSolidEffect is
    ''' labelled "deg. R", density "lbm/ft3" and viscosity "lbm/s-ft", which are the internal units
    ''' used here. In advanced slurry mode, the density and viscosity are also corrected for solids.
    ''' </summary>
    Private Sub SteamCalcPropsForForm()
        Dim Value As Single
        Dim P As Single
        Dim T As Single
        Dim Rho As Single
        Dim Mu As Single
        Dim dblP As Double
        Dim dblT As Double
        Dim BulkModulus As Single
        Dim Pvp As Single
        Dim StatusFlag As Integer

        Cursor.Current = Cursors.WaitCursor
        ' Under On Error Resume Next, a failing statement is skipped. For example, an unreadable
        ' text box leaves T or P at 0 and the calculation goes on.
        If EXE_Mode Then On Error Resume Next

        ' SolverError is reset first, so an error left from an earlier calculation cannot stop
        ' this one at the density check.
        SolverError = SolverErrorEnum.NO_ERRORS
        StatusFlag = 0
        T = CSingle(TXT_Temperature.Text, False, False)
        P = CSingle(TXT_Pressure.Text, False, False)
        dblT = ConvertTemperature(T, CMB_TemperatureUnits.Text)
        dblP = ConvertPressure(P, CMB_PressureUnits.Text)
        ' Density is calculated first, from pressure and temperature. If that call sets the steam
        ' solver error, the routine leaves at once with the text boxes unchanged.
        Rho = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, dblP, dblT, StatusFlag)

        If SolverError = SolveMod.SolverErrorEnum.STMCALC_ERROR Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        Mu = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcViscosity, dblP, dblT, StatusFlag)
        BulkModulus = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcBulkModulus, dblP, dblT, StatusFlag)
        ' Vapour pressure is only calculated while StatusFlag is still 0 after the viscosity and
        ' bulk modulus calls. It is the saturated-liquid pressure at dblT, with 0 passed as the
        ' unused second input.
        If StatusFlag = 0 Then
            Pvp = SteamCalcProp(stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcSaturatedLiquid, stmcalcPropEnum.stmcalcPressure, dblT, CDbl(0), StatusFlag)
        Else
            Pvp = 0
        End If

        If SolverError = SolveMod.SolverErrorEnum.STMCALC_ERROR Then
            'Unable to calculate properties
        End If

        ' Each internal value is multiplied by a factor for the chosen unit. For example, 62.4
        ' lbm/ft3 with a factor of 16.02 is shown as about 999.6.
        TXT_Density.Text = ToSTR(Rho * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
        TXT_Viscosity.Text = ToSTR(Mu * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
        TXT_BulkModulus.Text = ToSTR(ConvertPressure(BulkModulus, , CMB_BulkModulusUnits.Text))
        ' A non-zero status leaves the vapour pressure box blank rather than showing the 0
        ' placeholder.
        If StatusFlag = 0 Then
            TXT_VaporPressure.Text = ToSTR(ConvertPressure(Pvp, , CMB_VaporPressureUnits.Text))
        Else
            TXT_VaporPressure.Text = ""
        End If

        ' In normal mode, the solids data is reset so that it is not applied. In advanced slurry
        ' mode, the solids data is passed at this pressure and temperature, and Rho and Mu are
        ' replaced by their solids-corrected values. The plain fields above keep the liquid
        ' values, while the slurry fields show the corrected ones. Vapour pressure is copied over
        ' unchanged.
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            'if not in slurry mode then reset solids info data so solidsobjinfo will not be used
            Call ResetSolidsObjInfo()
        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            Call TransferSolidsInfo(CSng(dblP), CSng(dblT))
            Rho = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, Rho, "lbm/ft3", dblT, "deg. R")
            Mu = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, Mu, "lbm/s-ft", dblT, "deg. R")
            TXT_SlurryDensityAdv.Text = ToSTR(Rho * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
            TXT_SlurryViscosityAdv.Text = ToSTR(Mu * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
            'no effect on vapor pressure
            TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
        End If

        Cursor.Current = Cursors.Default

    End Sub


End Class
