' Keeps the tank geometry inputs of the gas accumulator form consistent and wires the form's grid
' and help controls. UpdateCalculatedTankDimension reads the two tank dimensions that are inputs,
' converts them to feet or cubic feet, and asks GasAccumulator.CalculateTankDimension for the
' third. It writes the result back in the units chosen for that field, or "N/A" when the
' calculation returns -1. The variable-geometry grid gets Ctrl+V paste and arrow and Enter
' navigation from a key handler, and a dropdown menu offers paste, clear, import, copy and a
' data-point limit. The help buttons show fixed explanations through ShowMessage, and Option
' Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Partial Class GasAccumulator_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checked option button decides which dimension is the output, and the other two text
    ''' boxes are the inputs. Inputs go to CalculateTankDimension in feet and cubic feet, and the
    ''' result is scaled back into the unit shown in the output field's combo box.
    ''' </summary>
    Sub UpdateCalculatedTankDimension()
        'Anything entered in an input on this form triggers this calc to update.
        Dim VolumeInFeetCubed As Single
        Dim DiameterInFeet As Single
        Dim HeightOrLengthInFeet As Single
        Dim CalculatedTankDimension As Single
        Dim capType As tankCapType

        'Whenever this function is called the Calculated Tank Dimension is recalculated
        'If necessary the Tank Height or the Volume is recalculated
        If EXE_Mode Then On Error Resume Next

        ' The cap type is read once here and passed unchanged to whichever branch runs.
        capType = CMB_CapType.AFTListSelectedValue

        ' Select Case True runs the first branch whose option is checked; if no option is checked,
        ' nothing is recalculated.
        Select Case True
            '-------------------------------------------------------------------------------------------
            'Volume Checked - Diameter and Height/Length Known - Calculate Volume
            '-------------------------------------------------------------------------------------------
            Case OPT_Volume.Checked
                'Make sure the Tank Height and Diameter have been entered.If not then clear the Tank Volume and exit.
                If Not IsNumeric(TXT_TankDiameter.Text) Or Not IsNumeric(TXT_TankHeightOrLength.Text) Then
                    'Clear the Tank Volume
                    TXT_TankVolume.Text = ""
                    ' Blanking the output when an input is empty or non-numeric stops an old
                    ' result from staying next to inputs that no longer match it.
                    Exit Sub
                End If

                'Everything checked out OK so use the input diameter and height/length to calculate the dimension.
                DiameterInFeet = CSng(TXT_TankDiameter.Text) * Convert_To_Feet(CMB_TankDiameterUnits.Text)
                HeightOrLengthInFeet = CSng(TXT_TankHeightOrLength.Text) * Convert_To_Feet(CMB_TankHeightOrLengthUnits.Text)

                ' The first argument names the dimension to compute, and the unused volume slot is
                ' passed as 0.
                CalculatedTankDimension = GasAccumulator.CalculateTankDimension(GasAccumulator.tankDimension.volume, capType, DiameterInFeet, HeightOrLengthInFeet, 0)

                ' -1 is the failure value, so it is tested before any unit scaling; scaling first
                ' would turn it into another number that this check would miss.
                If CalculatedTankDimension = -1 Then
                    'Data proved problematic
                    TXT_TankVolume.Text = "N/A"
                Else
                    ' The volume result is in cubic feet, so it uses the cubic conversion back
                    ' into the selected volume unit.
                    CalculatedTankDimension *= Convert_From_Feet_Cubed(CMB_TankVolumeUnits.Text)
                    TXT_TankVolume.Text = FormatNum(CalculatedTankDimension, 4, 0)
                End If

            '-------------------------------------------------------------------------------------------
            'Height(or Length) Checked - Diameter and Volume Known - Calculate Height (or Length)
            '-------------------------------------------------------------------------------------------
            Case OPT_HeightOrLength.Checked
                'Make sure the Tank Diameter and Volume have been entered.If not then clear the Tank Height/Length and exit.
                If Not IsNumeric(TXT_TankDiameter.Text) Or Not IsNumeric(TXT_TankVolume.Text) Then
                    'Clear the Tank Height/Length
                    TXT_TankHeightOrLength.Text = ""
                    Exit Sub
                End If

                'Everything checked out OK so use the input Diameter and Volume to calculate the dimension.
                DiameterInFeet = CSng(TXT_TankDiameter.Text) * Convert_To_Feet(CMB_TankDiameterUnits.Text)
                ' Volume is converted with the cubic factor, not the linear one used for diameter
                ' and height.
                VolumeInFeetCubed = CSng(TXT_TankVolume.Text) * Convert_To_Feet_Cubed(CMB_TankVolumeUnits.Text)

                ' Height is the output here, so its slot is passed as 0.
                CalculatedTankDimension = GasAccumulator.CalculateTankDimension(GasAccumulator.tankDimension.height, capType, DiameterInFeet, 0, VolumeInFeetCubed)

                If CalculatedTankDimension = -1 Then
                    'Data proved problematic
                    TXT_TankHeightOrLength.Text = "N/A"
                Else
                    CalculatedTankDimension *= Convert_From_Feet(CMB_TankHeightOrLengthUnits.Text)
                    TXT_TankHeightOrLength.Text = FormatNum(CalculatedTankDimension, 4, 0)
                End If
            '-------------------------------------------------------------------------------------------
            'Diameter Checked - Height (or Length) and Volume Known - Calculate Diameter
            '-------------------------------------------------------------------------------------------
            Case OPT_Diameter.Checked
                'Make sure the Tank Height and Volume have been entered.If not then clear the Tank Diameter and exit.
                If Not IsNumeric(TXT_TankHeightOrLength.Text) Or Not IsNumeric(TXT_TankVolume.Text) Then
                    'Clear the Tank Diameter
                    TXT_TankDiameter.Text = ""
                    Exit Sub
                End If

                'Everything checked out OK so use the input Height/Length and Volume to calculate the dimension.
                HeightOrLengthInFeet = CSng(TXT_TankHeightOrLength.Text) * Convert_To_Feet(CMB_TankHeightOrLengthUnits.Text)
                VolumeInFeetCubed = CSng(TXT_TankVolume.Text) * Convert_To_Feet_Cubed(CMB_TankVolumeUnits.Text)

                ' Diameter is the output here, so its slot is passed as 0, which mirrors the other
                ' two branches.
                CalculatedTankDimension = GasAccumulator.CalculateTankDimension(GasAccumulator.tankDimension.diameter, capType, 0, HeightOrLengthInFeet, VolumeInFeetCubed)

                If CalculatedTankDimension = -1 Then
                    'Data proved problematic
                    TXT_TankDiameter.Text = "N/A"
                Else
                    ' Diameter and height both come back in feet, so both use the linear
                    ' conversion from feet.
                    CalculatedTankDimension *= Convert_From_Feet(CMB_TankDiameterUnits.Text)
                    TXT_TankDiameter.Text = FormatNum(CalculatedTankDimension, 4, 0)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Adds paste and keyboard navigation to in-cell editing of the variable-geometry grid.
    ''' </summary>
    Private Sub GRD_VariableGeometry_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_VariableGeometry.KeyDownEdit
        'Paste option
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            ' Focus moves to the edit button first, which takes it off the grid's in-cell editor
            ' before the paste routine fills the grid.
            BTN_EditAreaGrid.Focus()
            SpecWindowPasteMultipliers(GRD_VariableGeometry, False)
        End If

        With GRD_VariableGeometry
            If e.KeyCode = Keys.Right Then
                ' The bounds test uses the edited cell's column, while the move uses the grid's
                ' current column. At the last column the selection stays put and the edit is
                ' committed.
                If e.Col < (.Cols - 1) Then
                    .Select(e.Row, (.Col + 1))
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                ' Left arrow never moves below column 1; at that column the edit is committed
                ' instead.
                If e.Col > 1 Then
                    .Select(e.Row, (.Col - 1))
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Enter Then
                ' Enter moves down one row in the same column, and on the last row it commits the
                ' edit.
                If e.Row < (.Rows - 1) Then
                    .Select((e.Row + 1), .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

    Private Sub BTN_Help_TankGeometry_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Help_TankGeometry.Click
        ' Each help button shows a fixed message tied to the Gas Accumulator specifications help
        ' topic.
        ShowMessage("Inputting tank geometry allows liquid height to be outputted and accounted for in results.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.Gas_Accumulator_Specifications_Window, MessageBoxDefaultButton.Button1, Nothing, 0)
    End Sub

    Private Sub BTN_Help_GasInitialPressure_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Help_GasInitialPressure.Click
        ShowMessage("Selecting the Known option treats the Gas Accumulator as a fixed reference pressure at the specified gas pressure in steady state." & vbCrLf & vbCrLf & "If tank geometry is entered, the fixed reference pressure will be the gas pressure plus hydrostatic pressure of the liquid.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.Gas_Accumulator_Specifications_Window, MessageBoxDefaultButton.Button1, Nothing, 0)

    End Sub

    Private Sub BTN_Help_Precharge_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Help_Precharge.Click
        ShowMessage("Isothermal assumes the temperature is constant and, therefore, PV is constant." & vbCrLf & vbCrLf &
                        "Non-Isothermal assumes an Ideal Gas with a constant mass and, therefore, PV/T is constant." & vbCrLf & vbCrLf &
                        "These thermodynamic process assumptions are only used to get the steady state gas volume. Transient gas volume changes use the Polytropic Constant in Transient input and assume a polytropic process.",
                        MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.Gas_Accumulator_Specifications_Window, MessageBoxDefaultButton.Button1, Nothing, 0)
    End Sub

    Private Sub BTN_Help_ShortConnectorPipe_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Help_ShortConnectorPipe.Click
        ShowMessage("A short connector pipe models the additional frictional loss from a short pipe connecting the accumulator to a main line." & vbCrLf & vbCrLf &
                    "No transient effects are considered within the short connector, it is treated as a lumped resistance." & vbCrLf & vbCrLf &
                    "This is useful for capturing losses without increasing transient runtime.",
                    MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.Gas_Accumulator_Specifications_Window, MessageBoxDefaultButton.Button1, Nothing, 0)

    End Sub

    ''' <summary>
    ''' Runs the action chosen from the grid's edit menu with a wait cursor showing. The menu is
    ''' hidden first, so it does not stay open during a paste or an import.
    ''' </summary>
    Private Sub mEditGrid_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mEditGrid.ItemClicked

        Me.Cursor = Cursors.WaitCursor
        mEditGrid.Hide()

        With e.ClickedItem
            Select Case .Name
                Case mPaste.Name
                    SpecWindowPasteMultipliers(GRD_VariableGeometry, False)
                Case mClear.Name
                    ' Clearing content also wipes the header text, so the headers are reloaded
                    ' right after.
                    GRD_VariableGeometry.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
                    Call LoadVolumeGridHeaders()
                Case mImport.Name
                    SpecWindowImportMultipliers(GRD_VariableGeometry, 0, False)
                Case mCopy.Name
                    ' Copy is called with both the add-time and invert-time flags off.
                    Dim addTime As Boolean = False
                    Dim invertTime As Boolean = False
                    SpecWindowCopyMultipliers(GRD_VariableGeometry, addTime, invertTime)
                Case mChangeMaxDataPoints.Name
                    ChangeMaxAllowedDataPoints(GRD_VariableGeometry, Me)
            End Select
        End With

        ' The cursor is restored only when the chosen action returns normally.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Handles both the button click and its dropdown arrow. mAddTime and its separator are hidden
    ''' before the menu opens below the button, and the cast to Button needs the sender to be a
    ''' Button.
    ''' </summary>
    Private Sub BTN_EditAreaGrid_Click(eventsender As Object, e As System.EventArgs) Handles BTN_EditAreaGrid.Click, BTN_EditAreaGrid.DropdownRectangleClicked
        mAddTime.Visible = False
        ToolStripSeparator2.Visible = False
        mEditGrid.Show(CType(eventsender, Control), 0, CType(eventsender, Button).Height)
    End Sub

    Private Sub LBL_LayersInfoHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked
        ' The link opens the home page of the help file, not the accumulator topic used by the
        ' buttons.
        HelpSource.AFTHelp(HelpSource.HelpEnum.Home).OpenHelpFile()
    End Sub

End Class
