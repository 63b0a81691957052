' Handles the curve-fit form's configuration controls, keeping a shared PumpConfigDataStatus that
' edits push toward statusEditing or statusOtherData and that fitting or viewing set to
' statusCurveDone or statusView. Grid events gate header-cell edits to the data grid and validate
' the values typed into both grids. Values typed into the constants grid are stored in
' ColCurveFitConstants before the graph is redrawn. The radio-button handler switches between one
' configuration and a tree of several. Switching to several first runs BTN_Accept_Click and backs
' out unless the status has returned to statusNONE. Picking a leaf in that tree loads its
' configuration.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.TextEditController
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraNavBar
Imports CodeBase.CodeBase.mod
Imports CodeBase.CodeBase.GlobalDeclarations
Imports CodeBase.Fluid_Dynamics
Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shown only while the multiple-configuration layout is active; for compressor maps it is
    ''' moved and resized each time that layout is entered.
    ''' </summary>
    Public WithEvents LBL_RefDensityAllConfigs As System.Windows.Forms.Label
    ''' <summary>
    ''' Holds the label's Top from the first compressor-map repositioning, so repeated switches
    ''' always place it 10 pixels above that same base instead of drifting upward each time.
    ''' </summary>
    Private mvarRefDensityLabelBaseTop As Integer? = Nothing

    ''' <summary>
    ''' Takes the graph directly instead of event arguments, so other code must call it. It prints a
    ''' snapshot of the graph as a single image placed at 10,10 on a fresh diagram. The diagram uses
    ''' a clone of page configuration 4 with export set to jpg.
    ''' </summary>
    Private Sub BTN_PrintGraph_Click(ByVal gra As AFTGraph)
        Dim oldcolor As System.Drawing.Color
        Dim frmPrint As New Print_Form
        Dim dia As New AFTDiagram
        Dim img As New Northwoods.Go.GoImage

        oldcolor = gra.BackColor
        ' The background is switched to the window color only while the bitmap is captured, and
        ' the original color is restored after printing.
        gra.BackColor = System.Drawing.SystemColors.Window

        img.Image = gra.GetBitmap
        img.Top = 10
        img.Left = 10
        dia.Document.Add(img)
        dia.Margin = New System.Windows.Forms.Padding(10)
        dia.AFTPageConfiguration = Printer_Mod.PrintPageConfigs(4).Clone()
        dia.AFTPageConfiguration.ExportAs = Printer_Mod.ExportEnum.jpg
        dia.Print()

        gra.BackColor = oldcolor
    End Sub

    ''' <summary>
    ''' Builds the display text of the fitted equation, with the symbol from column 2 on the left
    ''' and the column 1 symbol as the variable. For example, a Cv column with volume flow gives "Cv
    ''' = a + bQ + cQ^2 + dQ^3 + eQ^4".
    ''' </summary>
    Function EquationString() As String
        Dim EqString As String
        Dim sFlow As String
        Dim sPressure As String
        ' A flow column picks its symbol from FlowType 0 to 3, and a head/pressure column picks dH
        ' or dP from PressureType.
        Select Case ColDataType(1)  ' Flow Unit
            Case colDataTypeEnum.colDataTypeVolMassFlow
                Select Case FlowType
                    Case 0
                        sFlow = "Q"     ' Volume flow
                    Case 1
                        sFlow = "m'"    ' Mass Flow
                    Case 2
                        sFlow = "V"     ' Velocity
                    Case 3
                        sFlow = "Re"    ' Reynolds Number
                End Select

            Case colDataTypeEnum.colDataTypeHeadPressure
                Select Case PressureType
                    Case 0
                        sFlow = "dH"    ' dH
                    Case 1
                        sFlow = "dP"    ' dp
                End Select
        End Select

        Select Case ColDataType(2)
            Case colDataTypeEnum.colDataTypeHeadPressure
                Select Case PressureType
                    Case 0
                        sPressure = "dH"
                    Case 1
                        sPressure = "dP"
                End Select

            Case colDataTypeEnum.colDataTypeKVariable
                sPressure = "K"
            Case colDataTypeEnum.colDataTypeCvVariable
                sPressure = "Cv"
            Case colDataTypeEnum.colDataTypeKvVariable
                sPressure = "Kv"
            Case colDataTypeEnum.colDataTypeHeatRate
                sPressure = "q"
            ' NPSH and efficiency/power columns assign no left-hand symbol.
            Case colDataTypeEnum.colDataTypeNPSH
                '            NO EFFICIENCY AND POWER HERE
            Case colDataTypeEnum.colDataTypeEffPower
                '            Do Nothing
        End Select


        ' Loss factor K uses a power-law last term, so volume flow gives "K = a + bQ + cQ^2 +
        ' dQ^e" instead of the quartic form.
        If sPressure = "K" Then
            EqString = sPressure & " = a + b" & sFlow & " + c" & sFlow & "^2 + d" & sFlow & "^e"
        Else
            EqString = sPressure & " = a + b" & sFlow & " + c" & sFlow & "^2 + d" & sFlow & "^3 + e" & sFlow & "^4"
        End If

        EquationString = EqString
    End Function

    ''' <summary>
    ''' Moves the status to statusEditing only from statusNONE and leaves any other status alone. It
    ''' then recomputes the equation for the new curve order.
    ''' </summary>
    Private Sub CMB_CurveOrder_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If mvarPumpConfigDataStatus = ConfigStatus.statusNONE Then mvarPumpConfigDataStatus = ConfigStatus.statusEditing
        Call UpdateEqn()
    End Sub

    ''' <summary>
    ''' Editing a field before any curve exists (statusNONE or statusEditing) leaves the status at
    ''' statusEditing. Once the curve is done or is being viewed, the edit changes only non-curve
    ''' data, so the status becomes statusOtherData. statusOtherData itself is left unchanged.
    ''' </summary>
    Private Sub CMB_ImpellerDia_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Select Case PumpConfigDataStatus
            Case ConfigStatus.statusNONE, ConfigStatus.statusEditing
                PumpConfigDataStatus = ConfigStatus.statusEditing
            Case ConfigStatus.statusCurveDone, ConfigStatus.statusView
                PumpConfigDataStatus = ConfigStatus.statusOtherData
        End Select

    End Sub

    ''' <summary>
    ''' Same status transition as the impeller diameter text handler.
    ''' </summary>
    Private Sub CMB_ImpellerDiaUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Select Case PumpConfigDataStatus
            Case ConfigStatus.statusNONE, ConfigStatus.statusEditing
                PumpConfigDataStatus = ConfigStatus.statusEditing
            Case ConfigStatus.statusCurveDone, ConfigStatus.statusView
                PumpConfigDataStatus = ConfigStatus.statusOtherData
        End Select

    End Sub

    ''' <summary>
    ''' Same status transition as the impeller diameter text handler.
    ''' </summary>
    Private Sub CMB_RPM_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Select Case PumpConfigDataStatus
            Case ConfigStatus.statusNONE, ConfigStatus.statusEditing
                PumpConfigDataStatus = ConfigStatus.statusEditing
            Case ConfigStatus.statusCurveDone, ConfigStatus.statusView
                PumpConfigDataStatus = ConfigStatus.statusOtherData
        End Select

    End Sub

    ''' <summary>
    ''' Same status transition as the impeller diameter text handler.
    ''' </summary>
    Private Sub CMB_CorrectedSpeed_TextChanged(sender As Object, e As EventArgs) Handles CMB_CorrectedSpeed.TextChanged

        Select Case PumpConfigDataStatus

            Case ConfigStatus.statusNONE, ConfigStatus.statusEditing
                PumpConfigDataStatus = ConfigStatus.statusEditing
            Case ConfigStatus.statusCurveDone, ConfigStatus.statusView
                PumpConfigDataStatus = ConfigStatus.statusOtherData
        End Select

    End Sub
    ''' <summary>
    ''' Same status transition as the impeller diameter text handler.
    ''' </summary>
    Private Sub CMB_IGV_Angle_TextChanged(sender As Object, e As EventArgs) Handles CMB_IGV_Angle.TextChanged

        Select Case PumpConfigDataStatus
            Case ConfigStatus.statusNONE, ConfigStatus.statusEditing
                PumpConfigDataStatus = ConfigStatus.statusEditing
            Case ConfigStatus.statusCurveDone, ConfigStatus.statusView
                PumpConfigDataStatus = ConfigStatus.statusOtherData
        End Select

    End Sub

    ''' <summary>
    ''' Re-highlights the current configuration every time the form regains focus. It passes False,
    ''' whereas True is passed right after the tree is rebuilt.
    ''' </summary>
    Private Sub CurveFitConfigurationForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        HighlightCurrentConfig(False)

    End Sub

    Private Sub GRD_Constants_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Constants.AfterEdit
        ' Runs after ValidateEdit has stored the new constant, so the redrawn graph uses the
        ' updated value.
        UpdateGraph(0)
    End Sub

    Private Sub GRD_Constants_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Constants.BeforeEdit
        ' Column 0 is blocked, and so are rows whose RowData is zero or negative. Only rows tagged
        ' with a positive column-and-constant code can be edited.
        If eventArgs.Col < 1 Or GRD_Constants.RowData(eventArgs.Row) <= 0 Then
            eventArgs.Cancel = True
        Else
        End If
    End Sub

    Private Sub GRD_Constants_ValidateEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_Constants.ValidateEdit
        Dim ColNumber, ConstantNumber As Integer
        Dim sngValue As Single
        Dim mMsg As String

        With GRD_Constants
            ' An empty cell is committed as 0 instead of being rejected.
            If String.IsNullOrEmpty(.EditText) Then
                .EditText = "0"
            Else
                If Single.TryParse(.EditText, sngValue) = False Then
                    mMsg = "Only real numbers are allowed for loss factors. Please select a loss factor."
                    ShowMessage(mMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    eventArgs.Cancel = True
                    Exit Sub
                End If
            End If

            ' RowData packs the target as column times 100 plus constant index. For example, 203
            ' gives column 2 and constant 3.
            ConstantNumber = .RowData(eventArgs.Row)
            ColNumber = ConstantNumber / 100
            ConstantNumber = ConstantNumber - (ColNumber * 100)
            ColCurveFitConstants(ColNumber).ConstVal(ConstantNumber) = CommonNumbers.CSingle(.EditText, False, False)
            ' Entering a constant directly counts as a finished curve, which affects how later
            ' field edits move the status.
            PumpConfigDataStatus = ConfigStatus.statusCurveDone
            eventArgs.Cancel = False

        End With

    End Sub

    Private Sub GRD_Data_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Data.BeforeEdit
        ' In EXE_Mode any runtime error in this handler is skipped silently.
        If EXE_Mode Then On Error Resume Next
        With GRD_Data
            eventArgs.Cancel = False
            ' Clearing the list first stops a combo list left over from another cell from
            ' appearing in this one.
            .ComboList = ""

            If eventArgs.Col < 1 Then eventArgs.Cancel = True : Exit Sub       'Do not open this cell
            ' Rows below the frozen header rows are ordinary data cells and are always allowed to
            ' edit.
            If eventArgs.Row > .FrozenRows Then
                Exit Sub
            End If

            Select Case eventArgs.Row
                ' Row 1 chooses what a column holds. Property tables, special valves and
                ' non-Newtonian models keep fixed columns, and a K column can never change type.
                Case 1                          ' Header Row for Units
                    Select Case mvarFormUsageType
                        Case formusageEnum.formusageFluidProperties, formusageEnum.formusagePipeProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageSpecialValve, formusageEnum.formusageSolidProperties, formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLHerschelBulkley
                            eventArgs.Cancel = True : Exit Sub

                        Case Else

                            Select Case ColDataType(eventArgs.Col)
                                Case colDataTypeEnum.colDataTypeKVariable
                                    eventArgs.Cancel = True : Exit Sub
                            End Select

                            SetGridParameterComboBoxLists(eventArgs.Col, eventArgs.Cancel)

                            ' If no list could be built for this column, the cell is not opened at
                            ' all.
                            If GRD_Data.ComboList Is Nothing Then eventArgs.Cancel = True : Exit Sub
                    End Select

                    If eventArgs.Cancel Then Exit Sub               ' Check to make sure that a combo list is assigned

                ' Row 2 chooses units. Property tables allow this only for columns tied to a
                ' property object (index 0 or more) or for temperature columns. Special valves
                ' never allow it, and K columns never change units.
                Case 2                          ' Header Row For Values
                    Select Case mvarFormUsageType

                        Case formusageEnum.formusagePipeProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageSolidProperties
                            If ColPropertyObjIndex(eventArgs.Col) >= 0 Then
                                SetGridParameterUnitsComboBoxLists(eventArgs.Col, eventArgs.Cancel)
                            ElseIf ColDataType(eventArgs.Col) = colDataTypeEnum.colDataTypeTemperature Then
                                SetGridParameterUnitsComboBoxLists(eventArgs.Col, eventArgs.Cancel)
                            Else
                                eventArgs.Cancel = True
                            End If

                        Case formusageEnum.formusageFluidProperties
                            If ColPropertyObjIndex(eventArgs.Col) >= 0 Then
                                SetGridParameterUnitsComboBoxLists(eventArgs.Col, eventArgs.Cancel)
                            ElseIf ColDataType(eventArgs.Col) = colDataTypeEnum.colDataTypeTemperature Then
                                SetGridParameterUnitsComboBoxLists(eventArgs.Col, eventArgs.Cancel)
                            Else
                                eventArgs.Cancel = True
                            End If

                        Case formusageEnum.formusageSpecialValve
                            eventArgs.Cancel = True
                        Case Else
                            Select Case ColDataType(eventArgs.Col)
                                Case colDataTypeEnum.colDataTypeKVariable
                                    eventArgs.Cancel = True : Exit Sub
                            End Select

                            SetGridParameterUnitsComboBoxLists(eventArgs.Col, eventArgs.Cancel)
                    End Select

                    If eventArgs.Cancel Then Exit Sub

            End Select

        End With
    End Sub

    Private Sub GRD_Data_KeyDownEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_Data.KeyDownEdit
        ' Ctrl+Shift+F loads three sample pump rows, each with four values.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F And eventArgs.Shift And eventArgs.Control Then
            Dim Str2 As String
            With GRD_Data

                ' If the first data cell already has text, only the raw data is cleared; otherwise
                ' the whole grid is cleared.
                If Not String.IsNullOrEmpty(.TextMatrix(3, 1)) Then
                    ClearRawData(EditGridEnum.editgridData)
                Else
                    ClearGrid(EditGridEnum.editgridData)
                End If

                Try
                    If mvarFormUsageType = formusageEnum.formusagePump Then
                        ' Chr(9) separates columns and vbNewLine separates rows, so assigning Clip
                        ' to the selection spanning rows 3 to 5 and columns 1 to 4 fills it in one
                        ' step.
                        Str2 = "0" & Chr(9) & "100" & Chr(9) & "4" & Chr(9) & "70"
                        Str2 = Str2 & vbNewLine & "100" & Chr(9) & "90" & Chr(9) & "5" & Chr(9) & "85"
                        Str2 = Str2 & vbNewLine & "200" & Chr(9) & "70" & Chr(9) & "7" & Chr(9) & "40"
                        .Select(3, 1, 5, 4)
                        .Clip = Str2
                        GRD_Data.FinishEditing(True)

                    End If
                Catch ex As Exception
                End Try

            End With
        ElseIf eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.V Then

            PasteFromClipboard(GRD_Data)
            ' After pasting, the selection is moved back to the first data cell, row 3 column 1.
            GRD_Data.Select(3, 1)

        End If

    End Sub

    Private Sub GRD_Data_ValidateEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_Data.ValidateEdit
        Dim MSgstr As String
        Dim sngValue As Single
        With GRD_Data
            ' Header rows are skipped because their values come from combo lists, not from typed
            ' numbers.
            If eventArgs.Row <= .FrozenRows Then Exit Sub

            ' An empty entry is accepted as it is. Only non-empty text that fails Single parsing
            ' is rejected.
            If Not String.IsNullOrEmpty(.EditText) Then
                If Single.TryParse(.EditText, sngValue) = False Then
                    ' The wording of the message depends only on the form usage and, for pumps, on
                    ' the component type; the validation rule is the same for all of them.
                    Select Case mvarFormUsageType
                        Case formusageEnum.formusagePump
                            Select Case PumpCompType
                                Case pumpcomptypeEnum.pumpcomptypePump
                                    MSgstr = "Only real numbers are allowed for pump data. Please enter a new value."
                                Case pumpcomptypeEnum.pumpcomptypeCompressor, pumpcomptypeEnum.pumpcomptypeCompressorMap
                                    MSgstr = "Only real numbers are allowed for compressor data. Please enter a new value."
                                Case pumpcomptypeEnum.pumpcomptypeFan
                                    MSgstr = "Only real numbers are allowed for fan data. Please enter a new value."
                                Case Else
                            End Select
                        Case formusageEnum.formusageNonPumpJct
                            MSgstr = "Only real numbers are allowed for loss factors. Please enter a new loss factor."
                        Case formusageEnum.formusageFluidProperties, formusageEnum.formusagePipeProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageSolidProperties, formusageEnum.formusageCheckValveDecelData
                            MSgstr = "Only real numbers are allowed. Please enter a new value."
                        Case formusageEnum.formusageSpecialValve
                            MSgstr = "Only real numbers are allowed. Please enter a new value."
                        Case formusageEnum.formusageHexHeatRate
                            MSgstr = "Only real numbers are allowed. Please enter a new value."
                        Case formusageEnum.formusageNSLPowerLaw, formusageEnum.formusageNSLBinghamPlastic, formusageEnum.formusageNSLHerschelBulkley
                            MSgstr = "Only real numbers are allowed. Please enter a new value."
                        Case formusageEnum.formusageReliefValve
                            MSgstr = "Only real numbers are allowed. Please enter a new value."
                        Case Else
                            MSgstr = "Only real numbers are allowed. Please enter a new value."
                    End Select
                    ShowMessage(MSgstr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    eventArgs.Cancel = True

                    Exit Sub
                End If
            End If
            eventArgs.Cancel = False
        End With
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, and it runs for the button being unchecked as well.
    ''' Only the button that is now checked acts.
    ''' </summary>
    Private Sub OPT_ConfigurationMethod_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_ConfigurationMethod_Simple.CheckedChanged, OPT_ConfigurationMethod_Multiple.CheckedChanged

        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            Select Case CType(eventSender, System.Windows.Forms.RadioButton).Name
                Case OPT_ConfigurationMethod_Simple.Name
                    PNL_PumpConfigs.Hide()
                    Me.MinimumSize = New Size(New Point(610, 430))
                    Me.Width = SinglePumpFormWidth                'Restore original width of form
                    EnableTabs(True)
                    ' A configOther type is kept as it is; any other type becomes configSimple.
                    If mvarConfigType <> pumpconfigtype.configOther Then mvarConfigType = pumpconfigtype.configSimple
                    LBL_RefDensityAllConfigs.Visible = False

                Case OPT_ConfigurationMethod_Multiple.Name
                    ' Before the tree is shown, pending edits are accepted through the Accept
                    ' button handler. If the status is still not statusNONE afterwards, the accept
                    ' did not complete, so the choice reverts to Simple and the handler exits.
                    ' Setting Checked reruns this handler down the Simple branch.
                    Select Case PumpConfigDataStatus
                        Case ConfigStatus.statusNONE
                            'do nothing
                        Case Else
                            Call BTN_Accept_Click(BTN_Accept, New System.EventArgs())
                            Select Case PumpConfigDataStatus
                                Case ConfigStatus.statusNONE
                                    'do nothing
                                Case Else
                                    OPT_ConfigurationMethod_Simple.Checked = True
                                    Exit Sub
                            End Select
                    End Select

                    PNL_PumpConfigs.Show()

                    Me.MinimumSize = New Size(New Point(795, 520))
                    Me.Width = MultiplePumpFormWidth                'Widen form for treeview

                    ' With exactly one configuration it becomes current and the tabs stay usable.
                    ' Otherwise nothing is selected and the tabs stay disabled until a tree node
                    ' is picked.
                    If mvarNumPumpConfigs = 1 Then
                        mvarCurrentConfig = 1
                        EnableTabs(True)
                    Else
                        mvarCurrentConfig = 0
                        EnableTabs(False)
                    End If

                    mvarConfigType = pumpconfigtype.configMultiple
                    Call BuildConfigTree()
                    HighlightCurrentConfig(True)
                    LBL_RefDensityAllConfigs.Visible = True
                    ' For compressor maps the label is brought to the front, placed at x 200 and
                    ' 10 pixels above its base Top, and sized to 240 by 15.
                    If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                        LBL_RefDensityAllConfigs.BringToFront()
                        LBL_RefDensityAllConfigs.Left = 200
                        If Not mvarRefDensityLabelBaseTop.HasValue Then mvarRefDensityLabelBaseTop = LBL_RefDensityAllConfigs.Top
                        LBL_RefDensityAllConfigs.Top = mvarRefDensityLabelBaseTop.Value - 10
                        LBL_RefDensityAllConfigs.Width = 240
                        LBL_RefDensityAllConfigs.Height = 15
                    End If
                    ' The button flashes only after loading, so opening the form in multiple mode
                    ' does not trigger it.
                    If LoadFlag = False Then
                        ButtonFlash(True)
                    End If

            End Select
        End If      'If not checked, do nothing (event was called because some other radio button is now checked)
    End Sub

    Private Sub TAB_Data_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Data.SelectedPageChanged
        ' The Static local gets its starting value once, on the first call, and after that holds
        ' the most recently selected page index between calls.
        Static PrevData As Integer = TAB_Data.SelectedIndex

        PrevData = TAB_Data.SelectedIndex
    End Sub

    Private Sub TVW_PumpConfigs_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TVW_PumpConfigs.AfterSelect
        If EXE_Mode Then On Error Resume Next

        ' A node with children, or the root, is a group rather than a configuration. Selecting one
        ' clears the fields, sets the current configuration to 0 and disables the tabs and Delete.
        If (TVW_PumpConfigs.SelectedNode.Nodes.Count > 0) Or (TVW_PumpConfigs.SelectedNode.Parent Is Nothing) Then
            Call ClearPumpConfig()
            mvarCurrentConfig = 0
            EnableTabs(False)
            BTN_Delete.Enabled = False
        Else
            BTN_Delete.Enabled = True
            ' A leaf node's Tag holds its configuration number. The data is loaded before the
            ' status is set to statusView, because the loading may itself fire the text handlers
            ' that change the status.
            mvarCurrentConfig = TVW_PumpConfigs.SelectedNode.Tag
            LoadConfigData()
            PumpConfigDataStatus = ConfigStatus.statusView
        End If

    End Sub

    ''' <summary>
    ''' Same status transition as the impeller diameter text handler.
    ''' </summary>
    Private Sub TXT_ConfigName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_ConfigName.TextChanged
        Select Case PumpConfigDataStatus
            Case ConfigStatus.statusNONE, ConfigStatus.statusEditing
                PumpConfigDataStatus = ConfigStatus.statusEditing
            Case ConfigStatus.statusCurveDone, ConfigStatus.statusView
                PumpConfigDataStatus = ConfigStatus.statusOtherData
        End Select
    End Sub
    ''' <summary>
    ''' Same status transition as the impeller diameter text handler, for the compressor map's
    ''' configuration name.
    ''' </summary>
    Private Sub TXT_CompressorMap_ConfigName_TextChanged(sender As Object, e As EventArgs) Handles TXT_CompressorMap_ConfigName.TextChanged

        Select Case PumpConfigDataStatus
            Case ConfigStatus.statusNONE, ConfigStatus.statusEditing
                PumpConfigDataStatus = ConfigStatus.statusEditing
            Case ConfigStatus.statusCurveDone, ConfigStatus.statusView
                PumpConfigDataStatus = ConfigStatus.statusOtherData
        End Select

    End Sub
End Class
