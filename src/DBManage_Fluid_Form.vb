' Shows the custom fluids held in CustomFluidObj in a list, writes the selected fluid's property
' curve fits into a second list, and plots one chosen property against its independent variable on
' an embedded quick-graph form. Load_User_Fluids fills the fluid list and stores each fluid's
' 1-based CustomFluidObj index as the item value; the rename and delete handlers use that value to
' read the fluid's database source and read-only flag. Selecting a fluid rebuilds CurrentFluidObj
' through SetUpCustomFluidData, refills the graphable-property combo and writes the property text.
' It then calls the combo handler, which redraws the graph. The LoadingPropertyTypes flag stops
' the combo from redrawing while it is being refilled, so the selection handler redraws once at
' its end.
Option Strict Off
Option Explicit On
#Region "Start of small File Class"
Friend Class DBManage_Fluid_Form
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The fluid whose data is shown and graphed. The selection and delete handlers replace it with
	''' a new, empty Fluid. The rename handler instead sets its FluidName in place, so the renamed
	''' entry can be found again after the list reloads. LoadPhysicalPropertyTypes does nothing
	''' while this field is Nothing, which is its state until a fluid is selected or another caller
	''' assigns it.
	''' </summary>
	Friend CurrentFluidObj As Fluid
	''' <summary>
	''' One graph form is created with the field and reused for every redraw. The load handler
	''' embeds it in Panel1, and each BTN_Graph_Click pass clears and refills its chart series and
	''' text labels instead of creating a new form.
	''' </summary>
	Private FORMQuickGraph As New QuickGraph_Form(True)
	''' <summary>
	''' True only while LoadPhysicalPropertyTypes refills the property combo. During that time
	''' CMB_GraphPropertyTypes_SelectedIndexChanged skips the redraw that each selection change
	''' raised by the refill would otherwise start.
	''' </summary>
	Private LoadingPropertyTypes As Boolean = False

    Private Sub BTN_AddFluid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_AddFluid.Click
        If EXE_Mode Then On Error Resume Next

    End Sub


	Private Sub BTN_ChangeFluidConstants_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeFluidConstants.Click
		If EXE_Mode Then On Error Resume Next

    End Sub

	''' <summary>
	''' Renames the selected writable fluid through a text dialog. It first checks for a selection,
	''' then checks the read-only flag of the CustomFluidObj entry named by the list item's value.
	''' Choosing OK with the same text, or with a blank or whitespace name, changes nothing. A name
	''' for which GetCustomFluidIndex returns above zero is refused. Any other name is passed to
	''' ChngCstmFluidName and copied into CurrentFluidObj, and the list is reloaded and reselected
	''' by the new name.
	''' </summary>
	Private Sub BTN_ChangeFluidName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeFluidName.Click
		' When EXE_Mode is set, a runtime error in any later statement of this handler is skipped
		' and execution continues with the next statement. When it is not set, errors are raised
		' to the caller.
		If EXE_Mode Then On Error Resume Next

		Dim OldFluidName As String
        ' customfluidNum is never assigned in this handler, so ChngCstmFluidName receives 0 for
        ' it.
        Dim dbIndex, customfluidNum As Integer

		Dim svMsg As String
		Dim ans As System.Windows.Forms.DialogResult
		If LST_Fluid.SelectedIndex < 0 Then
			
			svMsg = "No Fluid is currently selected."
			ShowMessage(svMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
			
			Exit Sub
		End If
		
		' The item value is the 1-based CustomFluidObj index that Load_User_Fluids stored with the
		' name. The read-only test therefore reads the fluid's own entry and not a list position,
		' which can differ whenever read-only fluids are filtered out.
		If CustomFluidObj((LST_Fluid.SelectedItem).Value).FluidReadOnly = True Then
			
			svMsg = "Data for this fluid cannot be changed because it is in a read-only file."
			ShowMessage(svMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
			
			Exit Sub
		End If
		' Rerunning the selection handler rebuilds CurrentFluidObj from the selected name. As a
		' result, the FluidName set after a successful rename belongs to the fluid actually being
		' renamed, and the property text matches it.
		LST_Fluid_SelectedIndexChanged(LST_Fluid, New System.EventArgs())
		
		Dim Frm As New General_Textbox_Form
		
		Frm.Text = "Custom Fluid Name"
		Frm.TXT_Name.Text = LST_Fluid.Text
		' The dialog opens with the current name already filled in. Only an OK result is acted on;
		' Cancel falls through to the shared disposal below with nothing changed.
		ans = Frm.ShowDialog
        Select Case ans
            Case Windows.Forms.DialogResult.OK
                
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' An unchanged name leaves the Select at once. The dialog is still disposed and
                ' the cursor is still reset after End Select.
                If Frm.TXT_Name.Text = LST_Fluid.Text Then
                    Exit Select
                ElseIf GetCustomFluidIndex(Frm.TXT_Name.Text) > 0 Then
                    
                    ' A positive result from GetCustomFluidIndex is taken to mean another fluid
                    ' already uses the typed name, which fits the 1-based CustomFluidObj indexes.
                    ' This branch resets the cursor and disposes the dialog itself because it
                    ' exits before the shared cleanup at the end of the handler.
                    svMsg = "That name is already being used for a fluid."
                    ShowMessage(svMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                    
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Frm.Dispose()
                    Exit Sub

                ElseIf Not String.IsNullOrWhiteSpace(Frm.TXT_Name.Text) Then
                    ' The old name and database source both come from the CustomFluidObj entry
                    ' behind the selected item, and are passed to ChngCstmFluidName together with
                    ' the new name.
                    OldFluidName = CustomFluidObj((LST_Fluid.SelectedItem).Value).FluidName
                    
                    dbIndex = CustomFluidObj((LST_Fluid.SelectedItem).Value).DBSourceNum
                    
                    ChngCstmFluidName(dbIndex, OldFluidName, Frm.TXT_Name.Text, customfluidNum)

                    CurrentFluidObj.FluidName = Frm.TXT_Name.Text

                    ' Reloading rebuilds the list items, so the renamed fluid is located by name
                    ' with Find_ListBox_ListIndex. Setting SelectedIndex to a different index
                    ' raises SelectedIndexChanged, which reloads CurrentFluidObj and the property
                    ' text for the renamed fluid.
                    Load_User_Fluids()
                    
                    LST_Fluid.SelectedIndex = Find_ListBox_ListIndex(LST_Fluid, CurrentFluidObj.FluidName)
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                End If
        End Select
        Frm.Dispose()
        Frm = Nothing
        
        Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub

    Private Sub BTN_Close_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Close.Click

    End Sub


	''' <summary>
	''' Deletes the selected writable fluid after a Yes/No prompt. DelCstmFluid receives the
	''' database source number of the fluid's CustomFluidObj entry and the name from the list text.
	''' Afterwards CurrentFluidObj becomes an empty Fluid, the fluid list is reloaded and the
	''' property list is rebound with no rows, so nothing from the removed fluid stays on screen.
	''' </summary>
	Private Sub BTN_DeleteFluid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_DeleteFluid.Click
		If EXE_Mode Then On Error Resume Next

		Dim ans As System.Windows.Forms.DialogResult
		Dim svMsg, sCustom As String

        Dim newdbIndex As Integer
		
		If LST_Fluid.SelectedIndex < 0 Then

			svMsg = "No Fluid is currently selected."
			ShowMessage(svMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
			
			Exit Sub
		End If
		
		
		If CustomFluidObj((LST_Fluid.SelectedItem).Value).FluidReadOnly = True Then
			
			svMsg = "This fluid cannot be deleted because it is in a read-only file."
			ShowMessage(svMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
			
			Exit Sub
        End If

        sCustom = New Text.StringBuilder().Append("Deleting Fluid '").Append(LST_Fluid.Text).Append("' will remove all data for this fluid from the user data file. " & "Are sure you want to delete this fluid?").ToString()

        ' Button2 makes No the default answer, so pressing Enter on the prompt does not delete.
        ' Answering No moves focus to Close when that button is enabled and visible, and the
        ' handler returns with nothing deleted.
        ans = ShowMessage(sCustom, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
        
        If ans = System.Windows.Forms.DialogResult.No Then
            
            If BTN_Close.Enabled And BTN_Close.Visible Then BTN_Close.Focus()
            
            Exit Sub
            
        End If
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' The database source is read from the current selection before DelCstmFluid and
		' Load_User_Fluids run, while the selected item and its stored index still refer to the
		' fluid being deleted.
		newdbIndex = CustomFluidObj((LST_Fluid.SelectedItem).Value).DBSourceNum
		DelCstmFluid(newdbIndex, LST_Fluid.Text)
		
		CurrentFluidObj = Nothing
		' A fresh Fluid replaces the deleted one, so later graph, rename or property code reads no
		' data from the removed fluid.
		CurrentFluidObj = New Fluid
		Load_User_Fluids()
		' BindStart and BindEnd run with nothing added between them, which leaves the properties
		' list without rows. CHK_Include_CheckedChanged uses the same pair when no fluid is
		' selected.
		LST_Properties.BindStart()
		LST_Properties.BindEnd()
		
		Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

	''' <summary>
	''' Draws the property chosen in CMB_GraphPropertyTypes for CurrentFluidObj. It first writes the
	''' fit kind, formula and constants into the graph form's labels. It also collects what sampling
	''' needs: constants in ConstantData, the raw data set and column for interpolated data, the
	''' Y-axis title, and the fit type in rawDataFlag. It then samples from MinTemp to MaxTemp and
	''' adds one line series unless a value falls below -9999. Other handlers call it with Nothing
	''' arguments because neither argument is read.
	''' </summary>
	Private Sub BTN_Graph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Graph.Click
		' In EXE mode, a runtime error while filling the labels or sampling points is skipped and
		' the next statement runs.
		If EXE_Mode Then On Error Resume Next
		
		' Five slots, indexes 0 to 4, hold constants a to e. The array is created new on each
		' call, so any slot a branch does not fill stays 0.
		Dim ConstantData(4) As Single

        Dim iPropType, knt As Integer
		Dim YValue, xvalue, diff, YVALUE2, XPoint As Single
        Dim rawDataFlag, iColumn As Integer
		Dim tempDataSet As RawDataSet
		Dim IV, YV, GraphTitle, ConstTxt As String
        
		' With no fluid selected, only the existing series are removed; the text labels keep
		' whatever the previous pass wrote.
		If LST_Fluid.SelectedIndex < 0 Then
			
			FORMQuickGraph.GRA_Curve.Series.Clear()
			
			Exit Sub
		End If
        
		With FORMQuickGraph
			
			' The selected value is the property index that LoadPhysicalPropertyTypes stored with
			' each combo entry. It is compared below against the fluidPropertyTypeEnum members.
			iPropType = CMB_GraphPropertyTypes.AFTListSelectedValue
			.LBL_Text_0.Text = CurrentFluidObj.FluidName
			.GRA_Curve.SetDefaultStyle(True, Nothing, Nothing)
            
            .GRA_Curve.Series.Clear()

			rawDataFlag = 0
			' Argument 0 of FluidIndVarText gives the text for the X-axis title and each label's
			' "vs." part. Argument 1 gives the symbol placed into every formula string, for
			' example after "b" and before "^2".
			IV = FluidIndVarText(CurrentFluidObj.IndependentVariableType, True, 0)
			
			YV = FluidIndVarText(CurrentFluidObj.IndependentVariableType, True, 1)
            
			' Units are appended only for the three listed independent variable types: the fluid's
			' temperature units in parentheses, or "(%)" for either solubility type. Any other
			' type leaves the label without units.
			Select Case CurrentFluidObj.IndependentVariableType
                Case sepIndepVarType.TemperatureIndepVar
                    IV = IV & " (" & CurrentFluidObj.TemperatureUnits & ")"
                Case sepIndepVarType.SolubilitySodiumAluminateIndepVar
					IV = IV & " (%)"
				Case sepIndepVarType.SolubilitySodiumOxalateIndepVar
					IV = IV & " (%)"
			End Select
			
			GraphTitle = ""
			ConstTxt = ""

            ' Each property branch follows the same pattern. Label 1 names the fit kind and units.
            ' For equation fits, labels 2 to 7 show the formula and the constants, which are also
            ' copied into ConstantData. After the inner Select, the Y-axis title and rawDataFlag
            ' are set from the property's units and fit type. A fit type not listed in a branch
            ' leaves the labels untouched.
            Select Case iPropType
                Case fluidPropertyTypeEnum.fpDensity
                    Select Case CurrentFluidObj.DensityCurveFitType
                        Case curveFitTypeEnum.xyCurveFit
                            .LBL_Text_1.Text = "X-Y Interpolated Data, Rho (" & CurrentFluidObj.DensityUnits & ") vs. " & IV
                            ' For interpolated data the points come straight from the fluid's
                            ' RawDataSet. The column is one past the property index, so a property
                            ' stored in the combo with value 2 reads column 3.
                            tempDataSet = CurrentFluidObj.RawDataSet
                            iColumn = iPropType + 1
               
                        Case curveFitTypeEnum.polynomialCurveFit
                            .LBL_Text_1.Text = "Polynomial, Rho (" & CurrentFluidObj.DensityUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Rho(" & YV & ") = a + b" & YV & " + c" & YV & "^2 + d" & YV & "^3 + e" & YV & "^4"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.DensityConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.DensityConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.DensityConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.DensityConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.DensityConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.DensityConstant(knt)
                            Next

                        Case curveFitTypeEnum.functionCurveFit
                            .LBL_Text_1.Text = "Function, Rho (" & CurrentFluidObj.DensityUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Rho(" & YV & ") = 10^(a + b /" & YV & " + c * Log10(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.DensityConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.DensityConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.DensityConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.DensityConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.DensityConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.DensityConstant(knt)
                            Next
                    End Select             

                    ConstTxt = "Rho (" & CurrentFluidObj.DensityUnits & ")"
                    ' rawDataFlag carries the fit type into the sampling loop. There it selects
                    ' between interpolation, the fluid's own vapor pressure or viscosity method,
                    ' and GetCstmFluidProp with ConstantData.
                    rawDataFlag = CurrentFluidObj.DensityCurveFitType

                Case fluidPropertyTypeEnum.fpDynamicViscosity
                    Select Case CurrentFluidObj.ViscosityCurveFitType
                        Case curveFitTypeEnum.polynomialCurveFit
                            .LBL_Text_1.Text = "Polynomial, Mu (" & CurrentFluidObj.ViscosityUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Mu(" & YV & ") = a + b" & YV & " + c" & YV & "^2 + d" & YV & "^3 + e" & YV & "^4"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.ViscosityConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.ViscosityConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.ViscosityConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.ViscosityConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.ViscosityConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.ViscosityConstant(knt)
                            Next

                        Case curveFitTypeEnum.xyCurveFit
                            .LBL_Text_1.Text = "X-Y Interpolated Data, Mu (" & CurrentFluidObj.ViscosityUnits & ") vs. " & IV
                            tempDataSet = CurrentFluidObj.RawDataSet
                            iColumn = iPropType + 1
                        ' This viscosity form has four constants, a to d, so label 7 is not
                        ' written by it and ConstantData(4) stays 0. Its plotted points come from
                        ' GetViscosityValue, not from ConstantData.
                        Case curveFitTypeEnum.exponentialCooperCurveFit
                            .LBL_Text_1.Text = "Function, Mu (" & CurrentFluidObj.ViscosityUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Mu(" & YV & ") = 10^(a + b /" & YV & " + c *" & YV & " + d" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.ViscosityConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.ViscosityConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.ViscosityConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.ViscosityConstant(3))

                            For knt = 0 To 3
                                ConstantData(knt) = CurrentFluidObj.ViscosityConstant(knt)
                            Next
                        Case curveFitTypeEnum.functionCurveFit
                            .LBL_Text_1.Text = "Function, Mu (" & CurrentFluidObj.ViscosityUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Mu(" & YV & ") = 10^(a + b /" & YV & " + c * Log10(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.ViscosityConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.ViscosityConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.ViscosityConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.ViscosityConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.ViscosityConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.ViscosityConstant(knt)
                            Next
                    End Select

                    ConstTxt = "Mu (" & CurrentFluidObj.ViscosityUnits & ")"
                    rawDataFlag = CurrentFluidObj.ViscosityCurveFitType

                ' Specific heat and thermal conductivity have graph branches here, although the
                ' selection handler writes no text section for either property into
                ' LST_Properties.
                Case fluidPropertyTypeEnum.fpSpecificHeat
                    Select Case CurrentFluidObj.SpecificHeatCurveFitType
                        Case curveFitTypeEnum.polynomialCurveFit
                            .LBL_Text_1.Text = "Polynomial, Cp (" & CurrentFluidObj.SpecificHeatUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Cp(" & YV & ") = a + b" & YV & " + c" & YV & "^2 + d" & YV & "^3 + e" & YV & "^4"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.SpecificHeatConstant(knt)
                            Next

                        Case curveFitTypeEnum.xyCurveFit
                            .LBL_Text_1.Text = "X-Y Interpolated Data, Cp (" & CurrentFluidObj.SpecificHeatUnits & ") vs. " & IV
                            tempDataSet = CurrentFluidObj.RawDataSet
                            iColumn = iPropType + 1
                        Case curveFitTypeEnum.functionCurveFit
                            .LBL_Text_1.Text = "Function, Cp (" & CurrentFluidObj.SpecificHeatUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Cp(" & YV & ") = 10^(a + b /" & YV & " + c * Log10(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.SpecificHeatConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.SpecificHeatConstant(knt)
                            Next
                    End Select
                    
                    ConstTxt = "Cp (" & CurrentFluidObj.SpecificHeatUnits & ")"
                    rawDataFlag = CurrentFluidObj.SpecificHeatCurveFitType

                Case fluidPropertyTypeEnum.fpThermalConductivity
                    Select Case CurrentFluidObj.ThermalConductivityCurveFitType
                        Case curveFitTypeEnum.polynomialCurveFit
                            .LBL_Text_1.Text = "Polynomial, kt (" & CurrentFluidObj.ThermalConductivityUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "kt(" & YV & ") = a + b" & YV & " + c" & YV & "^2 + d" & YV & "^3 + e" & YV & "^4"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(4))
                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.ThermalConductivityConstant(knt)
                            Next

                        Case curveFitTypeEnum.xyCurveFit
                            .LBL_Text_1.Text = "X-Y Interpolated Data, kt (" & CurrentFluidObj.ThermalConductivityUnits & ") vs. " & IV
                            tempDataSet = CurrentFluidObj.RawDataSet
                            iColumn = iPropType + 1
                        Case curveFitTypeEnum.functionCurveFit
                            .LBL_Text_1.Text = "Function, kt (" & CurrentFluidObj.ThermalConductivityUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "kt(" & YV & ") = 10^(a + b /" & YV & " + c * Log10(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.ThermalConductivityConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.ThermalConductivityConstant(knt)
                            Next
                    End Select
                    
                    ConstTxt = "kt (" & CurrentFluidObj.ThermalConductivityUnits & ")"
                    rawDataFlag = CurrentFluidObj.ThermalConductivityCurveFitType

                Case fluidPropertyTypeEnum.fpVaporPressure     
                    Select Case CurrentFluidObj.VaporPressureCurveFitType
                        Case curveFitTypeEnum.polynomialCurveFit
                            .LBL_Text_1.Text = "Polynomial, Pv (" & CurrentFluidObj.VaporPressureUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Pv(" & YV & ") = a + b" & YV & " + c" & YV & "^2 + d" & YV & "^3 + e" & YV & "^4"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.VaporPressureConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.VaporPressureConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.VaporPressureConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.VaporPressureConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.VaporPressureConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.VaporPressureConstant(knt)
                            Next

                        Case curveFitTypeEnum.xyCurveFit
                            .LBL_Text_1.Text = "X-Y Interpolated Data, Pv (" & CurrentFluidObj.VaporPressureUnits & ") vs. " & IV
                            tempDataSet = CurrentFluidObj.RawDataSet
                            iColumn = iPropType + 1
                        ' Vapor pressure is the only property with this exponential form, whose
                        ' formula uses a natural log term. Its points come from
                        ' GetVaporPressureValue in the sampling loop rather than from
                        ' ConstantData.
                        Case curveFitTypeEnum.exponentialCurveFit
                            .LBL_Text_1.Text = "Function, Pv (" & CurrentFluidObj.VaporPressureUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Pv(" & YV & ") = 10^(a + b /" & YV & " + c * LN(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.VaporPressureConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.VaporPressureConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.VaporPressureConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.VaporPressureConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.VaporPressureConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.VaporPressureConstant(knt)
                            Next

                        Case curveFitTypeEnum.functionCurveFit
                            .LBL_Text_1.Text = "Function, Pv (" & CurrentFluidObj.VaporPressureUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Pv(" & YV & ") = 10^(a + b /" & YV & " + c * Log10(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.VaporPressureConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.VaporPressureConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.VaporPressureConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.VaporPressureConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.VaporPressureConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.VaporPressureConstant(knt)
                            Next
                    End Select
                    
                    ConstTxt = "Pv (" & CurrentFluidObj.VaporPressureUnits & ")"
                    rawDataFlag = CurrentFluidObj.VaporPressureCurveFitType

                Case fluidPropertyTypeEnum.fpBulkModOfElasticity
                    Select Case CurrentFluidObj.BulkModulusCurveFitType
                        Case curveFitTypeEnum.polynomialCurveFit
                            .LBL_Text_1.Text = "Polynomial, K (" & CurrentFluidObj.BulkModulusUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "K(" & YV & ") = a + b" & YV & " + c" & YV & "^2 + d" & YV & "^3 + e" & YV & "^4"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.BulkModulusConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.BulkModulusConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.BulkModulusConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.BulkModulusConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.BulkModulusConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.BulkModulusConstant(knt)
                            Next

                        Case curveFitTypeEnum.xyCurveFit
                            .LBL_Text_1.Text = "X-Y Interpolated Data, K (" & CurrentFluidObj.BulkModulusUnits & ") vs. " & IV
                            tempDataSet = CurrentFluidObj.RawDataSet
                            iColumn = iPropType + 1
                        Case curveFitTypeEnum.functionCurveFit
                            .LBL_Text_1.Text = "Function, K (" & CurrentFluidObj.BulkModulusUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "K(" & YV & ") = 10^(a + b /" & YV & " + c * Log10(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.BulkModulusConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.BulkModulusConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.BulkModulusConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.BulkModulusConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.BulkModulusConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.BulkModulusConstant(knt)
                            Next
                    End Select

                    ConstTxt = "K (" & CurrentFluidObj.BulkModulusUnits & ")"
                    rawDataFlag = CurrentFluidObj.BulkModulusCurveFitType

                ' Rigidity coefficient and yield stress are described in the property text only
                ' for sodium oxalate fluids, but they are graphed whenever the combo offers them.
                Case fluidPropertyTypeEnum.fpRigidityCoef
                    Select Case CurrentFluidObj.RigidityCoefCurveFitType
                        Case curveFitTypeEnum.polynomialCurveFit
                            .LBL_Text_1.Text = "Polynomial, Rc (" & CurrentFluidObj.RigidityCoefUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Rc(" & YV & ") = a + b" & YV & " + c" & YV & "^2 + d" & YV & "^3 + e" & YV & "^4"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.RigidityCoefConstant(knt)
                            Next
                        Case curveFitTypeEnum.xyCurveFit
                            .LBL_Text_1.Text = "X-Y Interpolated Data, Rc (" & CurrentFluidObj.RigidityCoefUnits & ") vs. " & IV
                            tempDataSet = CurrentFluidObj.RawDataSet
                            iColumn = iPropType + 1
                        Case curveFitTypeEnum.functionCurveFit
                            .LBL_Text_1.Text = "Function, Rc (" & CurrentFluidObj.RigidityCoefUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "Rc(" & YV & ") = 10^(a + b /" & YV & " + c * Log10(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.RigidityCoefConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.RigidityCoefConstant(knt)
                            Next
                    End Select
                    
                    ConstTxt = "Rig. Coef. (" & CurrentFluidObj.RigidityCoefUnits & ")"
                    rawDataFlag = CurrentFluidObj.RigidityCoefCurveFitType

                Case fluidPropertyTypeEnum.fpYieldPoint
                    Select Case CurrentFluidObj.YieldStressCurveFitType
                        Case curveFitTypeEnum.polynomialCurveFit
                            .LBL_Text_1.Text = "Polynomial, YS (" & CurrentFluidObj.YieldStressUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "YS(" & YV & ") = a + b" & YV & " + c" & YV & "^2 + d" & YV & "^3 + e" & YV & "^4"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.YieldStressConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.YieldStressConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.YieldStressConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.YieldStressConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.YieldStressConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.YieldStressConstant(knt)
                            Next

                        Case curveFitTypeEnum.xyCurveFit
                            .LBL_Text_1.Text = "X-Y Interpolated Data, YS (" & CurrentFluidObj.YieldStressUnits & ") vs. " & IV
                            tempDataSet = CurrentFluidObj.RawDataSet
                            iColumn = iPropType + 1
                        Case curveFitTypeEnum.functionCurveFit
                            .LBL_Text_1.Text = "Function, YS (" & CurrentFluidObj.YieldStressUnits & ") vs. " & IV
                            .LBL_Text_2.Text = "YS(" & YV & ") = 10^(a + b /" & YV & " + c * Log10(" & YV & ") + d" & YV & " + e" & YV & "^2)"
                            .LBL_Text_3.Text = "a: " & ToSTR(CurrentFluidObj.YieldStressConstant(0))
                            .LBL_Text_4.Text = "b: " & ToSTR(CurrentFluidObj.YieldStressConstant(1))
                            .LBL_Text_5.Text = "c: " & ToSTR(CurrentFluidObj.YieldStressConstant(2))
                            .LBL_Text_6.Text = "d: " & ToSTR(CurrentFluidObj.YieldStressConstant(3))
                            .LBL_Text_7.Text = "e: " & ToSTR(CurrentFluidObj.YieldStressConstant(4))

                            For knt = 0 To 4
                                ConstantData(knt) = CurrentFluidObj.YieldStressConstant(knt)
                            Next
                    End Select
                    
                    ConstTxt = "Yld Stress (" & CurrentFluidObj.YieldStressUnits & ")"
                    rawDataFlag = CurrentFluidObj.YieldStressCurveFitType

            End Select

            With .GRA_Curve
                GraphTitle = IV
                ' The X range comes from the fluid's MinTemp and MaxTemp, whatever independent
                ' variable type the fluid uses.
                xvalue = CurrentFluidObj.MaxTemp
                YVALUE2 = CurrentFluidObj.MinTemp
                
                ' When the maximum does not exceed the minimum, xvalue is raised to 1.01 times the
                ' minimum, but nothing is drawn because all plotting sits in the Else branch. The
                ' chart therefore stays empty after the Series.Clear call above.
                If xvalue <= YVALUE2 Then
                    xvalue = YVALUE2 * 1.01
                Else
                    ' The step is (max - min - 0.000001) divided by
                    ' MaxDataPointsInTablesThisModel, just under an even split of the range. For
                    ' example, MinTemp 0, MaxTemp 100 and 50 table points give a step just under
                    ' 2, which samples about 51 points from 0 up to just below 100.
                    diff = (xvalue - YVALUE2 - 0.000001) / ParameterData.MaxDataPointsInTablesThisModel
                    .AxisX.WholeRange.SetMinMaxValues(YVALUE2, xvalue)

                    Dim Series1 As DevExpress.XtraCharts.Series
                    ' Create an empty line series.
                    Series1 = New DevExpress.XtraCharts.Series("Curve Fit", DevExpress.XtraCharts.ViewType.Line)

                    For XPoint = YVALUE2 To xvalue Step diff
                        Dim pnt As DevExpress.XtraCharts.SeriesPoint
                        ' Interpolated data reads column iColumn of tempDataSet at XPoint. The
                        ' exponential vapor pressure form and the four-constant viscosity form
                        ' call the fluid's own methods. Every other fit type, including polynomial
                        ' and function, goes to GetCstmFluidProp with the fit type and
                        ' ConstantData.
                        Select Case rawDataFlag
                            Case curveFitTypeEnum.xyCurveFit
                                YValue = tempDataSet.GetInterpolatedValue(XPoint, iColumn, True)
                            Case curveFitTypeEnum.exponentialCurveFit
                                YValue = CurrentFluidObj.GetVaporPressureValue(XPoint)
                            Case curveFitTypeEnum.exponentialCooperCurveFit
                                YValue = CurrentFluidObj.GetViscosityValue(XPoint, True)
                            Case Else
                                YValue = GetCstmFluidProp(rawDataFlag, XPoint, ConstantData)
                        End Select

                        ' A value below -9999 ends sampling. YValue keeps that value after the
                        ' loop, so the check below then leaves the whole series out of the chart.
                        If YValue < -9999.0# Then Exit For
                        ' A NaN value becomes a point with an argument but no value, which leaves
                        ' a gap in the line. YValue is then set to 0 because NaN compares false
                        ' against -9999, and a NaN left in YValue after the last point would drop
                        ' the series.
                        If Single.IsNaN(YValue) Then
                            pnt = New DevExpress.XtraCharts.SeriesPoint(XPoint)
                            YValue = 0
                        Else
                            pnt = New DevExpress.XtraCharts.SeriesPoint(XPoint, YValue)
                        End If
                        Series1.Points.Add(pnt)
                    Next

                    ' Series styling and the axis titles are applied only when the series is kept.
                    ' The X title is the independent variable text and the Y title is the property
                    ' text collected above.
                    If YValue > -9999.0# Then
                        .Series.Add(Series1)
                        FORMQuickGraph.GRA_Curve.SetDefaultStyle(True, Nothing, Nothing)
                        FORMQuickGraph.GRA_Curve(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                        FORMQuickGraph.GRA_Curve(0).LineStyle.Thickness = 2
                        FORMQuickGraph.GRA_Curve(0).Color = Drawing.Color.DarkBlue
                        FORMQuickGraph.GRA_Curve.AxisX.Title.Text = GraphTitle
                        FORMQuickGraph.GRA_Curve.AxisY.Title.Text = ConstTxt
                    End If
                End If
            End With
        End With
        tempDataSet = Nothing
	End Sub

    ''' <summary>
    ''' F1 in the form's KeyDown handler opens the same help topic through this handler.
    ''' </summary>
    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(HelpSource.HelpEnum.Adding_Custom_Fluid_Properties_to_the_Fluid_Database).OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Toggling whether read-only fluids are shown reloads the fluid list and then redraws. When
    ''' the reload leaves nothing selected, the graph pass only clears the series, and the
    ''' properties list is emptied here.
    ''' </summary>
    Private Sub CHK_Include_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Include.CheckedChanged
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Load_User_Fluids()
        ' Nothing arguments are enough because the graph handler reads neither of them.
        BTN_Graph_Click(Nothing, Nothing)
        If LST_Fluid.SelectedIndex < 0 Then
            LST_Properties.BindStart()
            LST_Properties.BindEnd()
        End If

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    Private Sub CHK_Include_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_Include.CheckStateChanged

    End Sub


    ''' <summary>
    ''' Refills CMB_GraphPropertyTypes with the properties of CurrentFluidObj that can be graphed.
    ''' It checks indexes 0 to 9 and keeps those reported both polynomial and enabled, always
    ''' dropping 8 and 9; each entry is added with its index as the value. Index 0 is then selected
    ''' and the previous text is reapplied through Change_ComboBox_ListIndex. An empty result leaves
    ''' no selection.
    ''' </summary>
    Private Sub LoadPhysicalPropertyTypes()
        If CurrentFluidObj Is Nothing Then Exit Sub
        ' The flag is set before the combo is rebound and cleared after the saved selection is
        ' reapplied. Every selection change raised in between is ignored by the combo's
        ' SelectedIndexChanged handler.
        LoadingPropertyTypes = True
        With CMB_GraphPropertyTypes
            ' The current text is captured before rebinding so the same property can be reselected
            ' for the next fluid when its new list offers it.
            Dim savetext As String = .Text
            Dim iProp As Integer
            .BindStart()
            For iProp = 0 To 9
                If CurrentFluidObj.PhysicalPropertyIsPolynomial(iProp) And CurrentFluidObj.PhysicalPropertyEnabled(iProp) And iProp <> 8 And iProp <> 9 Then
                    .AFTListAdd(GetFluidPropertyText(iProp), iProp)
                End If
            Next
            .BindEnd()
            If .AFTList.Count > 0 Then
                ' Selecting index 0 first means a property is chosen even when there was no
                ' previous text to restore.
                .SelectedIndex = 0
                If Not String.IsNullOrEmpty(savetext) Then
                    Dim ValueHasBeenSet As Boolean = Change_ComboBox_ListIndex(CMB_GraphPropertyTypes, savetext)
                End If
            End If
        End With
        LoadingPropertyTypes = False
    End Sub

    Friend Sub TransferEditedFluidDataUsingOldMethod()

    End Sub

    ''' <summary>
    ''' Redraws only when no refill is running. The selection handler calls this directly with
    ''' Nothing arguments after LoadingPropertyTypes is back to False, so that call does redraw.
    ''' </summary>
    Private Sub CMB_GraphPropertyTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_GraphPropertyTypes.SelectedIndexChanged
        If Not LoadingPropertyTypes Then
            BTN_Graph_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' F10 flips the Enabled state of BTN_ChangeFluidConstants, but only when EXE_Mode is off. F1
    ''' opens help through BTN_Help_Click. The form load hides the constants button, so F10 changes
    ''' its Enabled state without making it visible.
    ''' </summary>
    Private Sub FluidEditListForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000

        If eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = 75 Then
            
        ElseIf KeyCode = Keys.F10 And Not EXE_Mode Then
            BTN_ChangeFluidConstants.Enabled = Not BTN_ChangeFluidConstants.Enabled
        ElseIf KeyCode = Keys.F1 Then
            BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0

        End If

    End Sub
    ''' <summary>
    ''' Sets the fonts and the include-checkbox text, then checks the box so read-only fluids are
    ''' listed. It fills the combo and the fluid list, embeds the graph form in Panel1 and runs one
    ''' graph pass. Finally it hides the add, constants, rename and delete buttons, leaving
    ''' selection, the include checkbox, graphing and help.
    ''' </summary>
    Private Sub FluidEditListForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim LBFluidIndex As Integer

        SetFonts(Me)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        CHK_Include.Text = "Show Fluids Provided by " & AFTAppName.Trim()
        ' Checking the box in code raises CheckedChanged when the box was unchecked beforehand.
        ' That runs Load_User_Fluids and a graph pass before the steps below repeat them.
        CHK_Include.CheckState = System.Windows.Forms.CheckState.Checked

        ' Nothing happens here unless CurrentFluidObj was assigned before the form loaded, since
        ' the field starts as Nothing. Otherwise the selection handler fills the combo when a
        ' fluid is picked.
        LoadPhysicalPropertyTypes()
        Load_User_Fluids()

        LBFluidIndex = SetTabStopsInAFTListBox(LST_Fluid, New Integer() {80})

        ' The graph form is embedded before the first graph pass. Resetting its MinimumSize to 0
        ' by 0 lets the docked form shrink with the panel.
        ShowFormInControl(Me.Panel1, FORMQuickGraph, DockStyle.Fill)
        FORMQuickGraph.MinimumSize = New Size(0, 0)

        ' No fluid is selected yet, so this pass only clears the chart's series.
        BTN_Graph_Click(Nothing, Nothing)

        Cursor.Current = System.Windows.Forms.Cursors.Default
        BTN_AddFluid.Visible = False
        BTN_ChangeFluidConstants.Visible = False
        BTN_ChangeFluidName.Visible = False
        BTN_DeleteFluid.Visible = False


    End Sub

    ''' <summary>
    ''' Rebuilds LST_Fluid from CustomFluidObj(1) through CustomFluidObj(NumCustomFluids), storing
    ''' each 1-based index as the item value that the other handlers read back. A fluid whose
    ''' database has DBSourceType 1 appears only while CHK_Include is checked; every other fluid
    ''' always appears.
    ''' </summary>
    Private Sub Load_User_Fluids()
        If EXE_Mode Then On Error Resume Next
        

        Dim I, ReadFilFlag As Integer

        ' ReadFilFlag is -1, the Integer value of True, or 0. With Option Strict Off, the Boolean
        ' comparison below combines with this Integer through a bitwise Or. True Or 0 and False Or
        ' -1 both give -1, so the fluid is added; False Or 0 gives 0, so it is skipped.
        If CHK_Include.CheckState = System.Windows.Forms.CheckState.Checked Then
            ReadFilFlag = -1
        Else
            ReadFilFlag = 0
        End If

        LST_Fluid.BindStart()

        For I = 1 To NumCustomFluids

            ' DBSourceType is 1 if read only
            If DatabaseObj(CustomFluidObj(I).DBSourceNum).DBSourceType <> 1 Or ReadFilFlag Then
                ' only add fluid if can be modified (true) or ReadFilFlag is set
                LST_Fluid.AFTListAdd(CustomFluidObj(I).FluidName, I)
            End If
        Next


        LST_Fluid.BindEnd()
    End Sub

	''' <summary>
	''' Rebuilds CurrentFluidObj for the fluid named in the list, then writes its properties into
	''' LST_Properties. For FluidType 1 it shows each property's fit, either as interpolated data
	''' rows or as a formula with constants. Other fluid types show six composition values and
	''' disable the graph frame. The handler ends by calling the combo handler, so the graph follows
	''' the new fluid.
	''' </summary>
	Private Sub LST_Fluid_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Fluid.SelectedIndexChanged
		' put selected fluids data into listbox

		Dim dbIndex, istat As Integer
		Dim svIVUnit As String = Nothing
		Dim svYvsXText As String = Nothing
		Dim svTxt As String
		Dim AlphaName As String
        Dim Ctr As Integer
		Dim YExists As Boolean
		Dim stsTmp() As String

		' A new Fluid is created even when the list text is empty. In that case CurrentFluidObj is
		' blank, while the property list keeps its earlier rows because the handler exits before
		' BindStart.
		CurrentFluidObj = Nothing
		CurrentFluidObj = New Fluid
		If EmptyString(LST_Fluid.Text) Then
			Exit Sub
		End If
        
		' SetUpCustomFluidData looks the fluid up by the list text, fills CurrentFluidObj and
		' returns a status in dbIndex. BindStart comes first so that the not-found branch can
		' close the binding with its own BindEnd.
		SetUpCustomFluidData((LST_Fluid.Text), CurrentFluidObj, 0, dbIndex)
		LST_Properties.BindStart()
		
		' Any nonzero status takes this branch. The properties list is closed without new rows,
		' and the graph is not redrawn because the handler exits before its final combo call.
		If dbIndex Then ' If Fluid was not Found display message
			Cursor.Current = System.Windows.Forms.Cursors.Default
			
			svTxt = "Could not find fluid in library."
			ShowMessage(svTxt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
			LST_Properties.BindEnd()
			
			Exit Sub
		End If
		
		' The combo is refilled only after the fluid data is loaded, because its entries depend on
		' which of this fluid's properties are polynomial and enabled. The redraw it would trigger
		' is held back until the end of this handler.
		LoadPhysicalPropertyTypes()
		
		' If fluid is retrieved
		
		With CurrentFluidObj
			' FluidType 1 holds property curve fits. Any other type is described by its
			' composition values in the Else branch.
			If .FluidType = 1 Then
				' Print data to listbox - Default User Defined Fluid Data
				
				If .FluidReadOnly = True Then
					' A read-only fluid disables delete, rename and constant changes and shows
					' LBL_ReadOnly. The Else branch for other fluid types repeats the same toggle.
					LBL_ReadOnly.Visible = True
					BTN_DeleteFluid.Enabled = False
					BTN_ChangeFluidConstants.Enabled = False
					BTN_ChangeFluidName.Enabled = False
                Else
                    LBL_ReadOnly.Visible = False
                    BTN_DeleteFluid.Enabled = True
					BTN_ChangeFluidConstants.Enabled = True
					BTN_ChangeFluidName.Enabled = True
				End If
                ' Argument 1 of FluidIndVarText is the symbol used in every formula line below.
                ' svIVUnit, set in the Select, names the X quantity; for types the Select does not
                ' list it stays Nothing and is appended as empty text.
                svYvsXText = FluidIndVarText(.IndependentVariableType, True, 1)
				
                Select Case .IndependentVariableType
                    Case sepIndepVarType.TemperatureIndepVar
                        svIVUnit = FluidIndVarText(sepIndepVarType.TemperatureIndepVar, True, 0) & " (" & .TemperatureUnits & ")"
                        ' Temperature-based fluids also list their valid temperature range. They
                        ' list the pressure the fits were made at only when UnitsExist accepts
                        ' that pressure's units.
                        LST_Properties.AFTListAdd("Max Temperature= " & ToSTR(.MaxTemp) & " (" & .TemperatureUnits & ")")
                        
                        LST_Properties.AFTListAdd("Min Temperature= " & ToSTR(.MinTemp) & " (" & .TemperatureUnits & ")")
                        
                        If UnitsExist(.PressurePointForDataUnits) Then LST_Properties.AFTListAdd("Curve Fits At Pressure = " & ToSTR(.PressurePointForData) & " (" & .PressurePointForDataUnits & ")")
                        
                    Case sepIndepVarType.SolubilitySodiumAluminateIndepVar, sepIndepVarType.SolubilitySodiumOxalateIndepVar
                        svIVUnit = FluidIndVarText(.IndependentVariableType, True, 0) & " (%)"
                        
                End Select

                LST_Properties.AFTListAdd("================================")
				
                LST_Properties.AFTListAdd("Density:")
                ' gets the vs X fluid property according to DensityCurveFitType
                Select Case .DensityCurveFitType
                    Case curveFitTypeEnum.xyCurveFit
                        ' An interpolated fit with no raw data points shows "Not defined".
                        ' Otherwise the column given by InterpolatedColumn(0) is read as
                        ' tab-separated text and split on line breaks into rows. The ?. operator
                        ' turns a Nothing result into a Nothing array, which also shows "Not
                        ' defined".
                        If CurrentFluidObj.RawDataSet.NumDataPoints = 0 Then
                            LST_Properties.AFTListAdd("Not defined")
                        Else
							
							istat = .InterpolatedColumn(0)
                            stsTmp = CurrentFluidObj.RawDataSet.DataList(istat, True, sepTypeEnum.sepTypeTab, True)?.Split({vbNewLine}, StringSplitOptions.None)
                            If Not stsTmp Is Nothing Then
                                LST_Properties.AFTListAdd("X-Y Interpolated Data")
                                LST_Properties.AFTListAdd("Rho (" & .DensityUnits & ") vs. " & svIVUnit)
                                LST_Properties.AFTListAdd("Num" & vbTab & "X Data" & vbTab & "Y Data")
                                ' The rows are added sorted and follow the Num, X Data and Y Data
                                ' header added just above. The other interpolated sections use the
                                ' same layout.
                                AddStringArrayToListBox(LST_Properties, stsTmp, sortRequested:=True)
                            Else
                                LST_Properties.AFTListAdd("Not defined")
                            End If
                       
                        End If
					Case curveFitTypeEnum.polynomialCurveFit
						
						' A fit counts as undefined when every constant from 0 to
						' NumDensityCurveFitConstants - 1 is exactly 0; the first nonzero constant
						' ends the scan. Each equation section below uses the same test with its
						' own constant count.
						YExists = False
						For Ctr = 0 To .NumDensityCurveFitConstants - 1
							If Not .DensityConstant(Ctr) = 0.0# Then
								YExists = True
								Exit For
							End If
							
						Next Ctr
						If YExists = False Then
							'No data exists
							LST_Properties.AFTListAdd("Not defined")
						Else
							LST_Properties.AFTListAdd("Polynomial")

							LST_Properties.AFTListAdd("Rho (" & .DensityUnits & ") vs. " & svIVUnit)
							LST_Properties.AFTListAdd("Rho(" & svYvsXText & ") = a + b" & svYvsXText & " + c" & svYvsXText & "^2 + d" & svYvsXText & "^3 + e" & svYvsXText & "^4")
							For Ctr = 0 To .NumDensityCurveFitConstants - 1
								' Convert.ToChar(97 + Ctr) labels constants by letter: Ctr 0 gives
								' "a" and Ctr 1 gives "b", up to Ctr 4 giving "e" when there are
								' five constants.
								AlphaName = Convert.ToChar(97 + Ctr)
								LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.DensityConstant(Ctr)))
							Next Ctr
						End If
					Case curveFitTypeEnum.functionCurveFit
						YExists = False
						For Ctr = 0 To .NumDensityCurveFitConstants - 1
							If Not .DensityConstant(Ctr) = 0.0# Then
								YExists = True
								Exit For
							End If
							
						Next Ctr
						If YExists = False Then
							'No data exists
							LST_Properties.AFTListAdd("No Density Data Defined")
						Else
							LST_Properties.AFTListAdd("Function")

							LST_Properties.AFTListAdd("Rho (" & .DensityUnits & ") vs. " & svIVUnit)
							LST_Properties.AFTListAdd("Rho(" & svYvsXText & ") = 10^(a + b /" & svYvsXText & " + c * Log10(" & svYvsXText & ") + d" & svYvsXText & " + e" & svYvsXText & "^2)")
							For Ctr = 0 To .NumDensityCurveFitConstants - 1
								AlphaName = Convert.ToChar(97 + Ctr)
								LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.DensityConstant(Ctr)))
							Next Ctr
						End If
				End Select
                '============================================================================
                ' Viscosity
                '============================================================================
				
                LST_Properties.AFTListAdd(" ")
                LST_Properties.AFTListAdd("================================")
                LST_Properties.AFTListAdd("Dynamic Viscosity:")
                ' Viscosity follows the density layout, reading its interpolated rows from
                ' InterpolatedColumn(1). It adds the four-term function form, whose formula has no
                ' log term.
                Select Case .ViscosityCurveFitType
                    Case curveFitTypeEnum.xyCurveFit
						
						If CurrentFluidObj.RawDataSet.NumDataPoints = 0 Then
                            LST_Properties.AFTListAdd("Not defined")
                        Else
							
							istat = .InterpolatedColumn(1)
                            stsTmp = CurrentFluidObj.RawDataSet.DataList(istat, True, sepTypeEnum.sepTypeTab, True)?.Split({vbNewLine}, StringSplitOptions.None)
                            If Not stsTmp Is Nothing Then
                                LST_Properties.AFTListAdd("X-Y Interpolated Data")
                                LST_Properties.AFTListAdd("Mu (" & .ViscosityUnits & ") vs. " & svIVUnit)
                                LST_Properties.AFTListAdd("Num" & vbTab & "X Data" & vbTab & "Y Data")
                                AddStringArrayToListBox(LST_Properties, stsTmp, sortRequested:=True)
                            Else
                                LST_Properties.AFTListAdd("Not defined")
                            End If
                        End If
                        
                    Case curveFitTypeEnum.polynomialCurveFit
                        YExists = False
                        For Ctr = 0 To .NumViscosityCurveFitConstants - 1
                            If Not .ViscosityConstant(Ctr) = 0.0# Then
                                YExists = True
                                Exit For
                            End If

                        Next Ctr
                        If YExists = False Then
                            'No data exists
                            LST_Properties.AFTListAdd("Not defined")
                        Else
                            LST_Properties.AFTListAdd("Polynomial")

                            LST_Properties.AFTListAdd("Mu (" & .ViscosityUnits & ") vs. " & svIVUnit)
                            LST_Properties.AFTListAdd("Mu(" & svYvsXText & ") = a + b" & svYvsXText & " + c" & svYvsXText & "^2 + d" & svYvsXText & "^3 + e" & svYvsXText & "^4")
                            For Ctr = 0 To .NumViscosityCurveFitConstants - 1
                                AlphaName = Convert.ToChar(97 + Ctr)

                                LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.ViscosityConstant(Ctr)))
                            Next Ctr
                        End If
                        
                    ' The constants are scanned and listed up to NumViscosityCurveFitConstants.
                    ' The number of lettered rows therefore follows the fluid's own constant
                    ' count, not the number of terms in the formula text.
                    Case curveFitTypeEnum.exponentialCooperCurveFit
                        YExists = False
                        For Ctr = 0 To .NumViscosityCurveFitConstants - 1
                            If Not .ViscosityConstant(Ctr) = 0.0# Then
                                YExists = True
                                Exit For
                            End If

                        Next Ctr
                        If YExists = False Then
                            'No data exists
                            LST_Properties.AFTListAdd("Not defined")
                        Else
                            LST_Properties.AFTListAdd("Function")

                            LST_Properties.AFTListAdd("Mu (" & .ViscosityUnits & ") vs. " & svIVUnit)
                            LST_Properties.AFTListAdd("Mu(" & svYvsXText & ") = 10^(a + b /" & svYvsXText & " + c *" & svYvsXText & " + d" & svYvsXText & "^2)")
                            For Ctr = 0 To .NumViscosityCurveFitConstants - 1
                                AlphaName = Convert.ToChar(97 + Ctr)

                                LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.ViscosityConstant(Ctr)))
                            Next Ctr
                        End If
                    Case curveFitTypeEnum.functionCurveFit
                        YExists = False
                        For Ctr = 0 To .NumViscosityCurveFitConstants - 1
                            If Not .ViscosityConstant(Ctr) = 0.0# Then
                                YExists = True
                                Exit For
                            End If

                        Next Ctr
                        If YExists = False Then
                            'No data exists
                            LST_Properties.AFTListAdd("No Viscosity Data Defined")
                        Else
                            LST_Properties.AFTListAdd("Function")

                            LST_Properties.AFTListAdd("Mu (" & .ViscosityUnits & ") vs. " & svIVUnit)
                            LST_Properties.AFTListAdd("Mu(" & svYvsXText & ") = 10^(a + b /" & svYvsXText & " + c * Log10(" & svYvsXText & ") + d" & svYvsXText & " + e" & svYvsXText & "^2)")
                            For Ctr = 0 To .NumViscosityCurveFitConstants - 1
                                AlphaName = Convert.ToChar(97 + Ctr)

                                LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.ViscosityConstant(Ctr)))
                            Next Ctr
                        End If
                End Select
                LST_Properties.AFTListAdd(" ")

                LST_Properties.AFTListAdd("================================")
                LST_Properties.AFTListAdd("Bulk Modulus of Elasticity:")
                ' Bulk modulus follows the same layout and reads its interpolated rows from
                ' InterpolatedColumn(5).
                Select Case .BulkModulusCurveFitType
                    Case curveFitTypeEnum.xyCurveFit
                        If CurrentFluidObj.RawDataSet.NumDataPoints = 0 Then
                            LST_Properties.AFTListAdd("Not defined")
                        Else
							
							istat = .InterpolatedColumn(5)
                            stsTmp = CurrentFluidObj.RawDataSet.DataList(istat, True, sepTypeEnum.sepTypeTab, True)?.Split({vbNewLine}, StringSplitOptions.None)
                            If Not stsTmp Is Nothing Then
                                LST_Properties.AFTListAdd("X-Y Interpolated Data")
                                LST_Properties.AFTListAdd("K (" & .BulkModulusUnits & ") vs. " & svIVUnit)
                                LST_Properties.AFTListAdd("Num" & vbTab & "X Data" & vbTab & "Y Data")
                                AddStringArrayToListBox(LST_Properties, stsTmp, sortRequested:=True)
                            Else
                                LST_Properties.AFTListAdd("Not defined")
                            End If
                        End If
						
					Case curveFitTypeEnum.polynomialCurveFit
						
						YExists = False
						For Ctr = 0 To .NumBulkModulusCurveFitConstants - 1
							If Not .BulkModulusConstant(Ctr) = 0.0# Then
								YExists = True
								Exit For
							End If
							
						Next Ctr
						If YExists = False Then
							'No data exists
							LST_Properties.AFTListAdd("Not defined")
						Else
							LST_Properties.AFTListAdd("Polynomial")

							LST_Properties.AFTListAdd("K (" & .BulkModulusUnits & ") vs. " & svIVUnit)
							LST_Properties.AFTListAdd("K(" & svYvsXText & ") = a + b" & svYvsXText & " + c" & svYvsXText & "^2 + d" & svYvsXText & "^3 + e" & svYvsXText & "^4")
							For Ctr = 0 To .NumBulkModulusCurveFitConstants - 1
								AlphaName = Convert.ToChar(97 + Ctr)
								LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.BulkModulusConstant(Ctr)))
							Next Ctr
						End If
					Case curveFitTypeEnum.functionCurveFit
						YExists = False
						For Ctr = 0 To .NumBulkModulusCurveFitConstants - 1
							If Not .BulkModulusConstant(Ctr) = 0.0# Then
								YExists = True
								Exit For
							End If
							
						Next Ctr
						If YExists = False Then
							'No data exists
							LST_Properties.AFTListAdd("No Bul kModulus Data Defined")
						Else
							LST_Properties.AFTListAdd("Function")

							LST_Properties.AFTListAdd("K (" & .BulkModulusUnits & ") vs. " & svIVUnit)
							LST_Properties.AFTListAdd("K(" & svYvsXText & ") = 10^(a + b /" & svYvsXText & " + c * Log10(" & svYvsXText & ") + d" & svYvsXText & " + e" & svYvsXText & "^2)")
							For Ctr = 0 To .NumBulkModulusCurveFitConstants - 1
								AlphaName = Convert.ToChar(97 + Ctr)
								LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.BulkModulusConstant(Ctr)))
							Next Ctr
						End If
				End Select
				
				' Temperature and sodium aluminate fluids then list only vapor pressure, which can
				' use the natural-log exponential form. Sodium oxalate fluids list rigidity
				' coefficient, yield stress and then vapor pressure, without the exponential form.
				' Any other independent variable type adds nothing here.
				Select Case .IndependentVariableType
					Case sepIndepVarType.TemperatureIndepVar, sepIndepVarType.SolubilitySodiumAluminateIndepVar
						
						LST_Properties.AFTListAdd(" ")

                        LST_Properties.AFTListAdd("================================")
                        LST_Properties.AFTListAdd("Vapor Pressure:")
                        Select Case .VaporPressureCurveFitType
                            Case curveFitTypeEnum.xyCurveFit
                                If CurrentFluidObj.RawDataSet.NumDataPoints = 0 Then
                                    LST_Properties.AFTListAdd("Not defined")
                                Else

                                    ' Both vapor pressure sections read their interpolated rows
                                    ' from InterpolatedColumn(4).
                                    istat = .InterpolatedColumn(4)
                                    stsTmp = CurrentFluidObj.RawDataSet.DataList(istat, True, sepTypeEnum.sepTypeTab, True)?.Split({vbNewLine}, StringSplitOptions.None)
                                    If Not stsTmp Is Nothing Then
                                        LST_Properties.AFTListAdd("X-Y Interpolated Data")
                                        LST_Properties.AFTListAdd("Pv (" & .VaporPressureUnits & ") vs. " & svIVUnit)
                                        LST_Properties.AFTListAdd("Num" & vbTab & "X Data" & vbTab & "Y Data")
                                        AddStringArrayToListBox(LST_Properties, stsTmp, sortRequested:=True)
                                    Else
                                        LST_Properties.AFTListAdd("Not defined")
                                    End If
                                End If

                            Case curveFitTypeEnum.polynomialCurveFit
                                YExists = False
                                For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                    If Not .VaporPressureConstant(Ctr) = 0.0# Then
                                        YExists = True
                                        Exit For
                                    End If

                                Next Ctr
                                If YExists = False Then
                                    'No data exists
                                    LST_Properties.AFTListAdd("Not defined")
                                Else
                                    LST_Properties.AFTListAdd("Polynomial")

                                    LST_Properties.AFTListAdd("Pv (" & .VaporPressureUnits & ") vs. " & svIVUnit)
                                    LST_Properties.AFTListAdd("Pv(" & svYvsXText & ") = a + b" & svYvsXText & " + c" & svYvsXText & "^2 + d" & svYvsXText & "^3 + e" & svYvsXText & "^4")
                                    For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                        AlphaName = Convert.ToChar(97 + Ctr)

                                        LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.VaporPressureConstant(Ctr)))
                                    Next Ctr
                                End If

                            Case curveFitTypeEnum.exponentialCurveFit
                                YExists = False
                                For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                    If Not .VaporPressureConstant(Ctr) = 0.0# Then
                                        YExists = True
                                        Exit For
                                    End If

                                Next Ctr
                                If YExists = False Then
                                    'No data exists
                                    LST_Properties.AFTListAdd("No Vapor Pressure Data Defined")
                                Else
                                    LST_Properties.AFTListAdd("Function")

                                    LST_Properties.AFTListAdd("Pv (" & .VaporPressureUnits & ") vs. " & svIVUnit)
                                    LST_Properties.AFTListAdd("Pv(" & svYvsXText & ") = 10^(a + b /" & svYvsXText & " + c * LN(" & svYvsXText & ") + d" & svYvsXText & " + e" & svYvsXText & "^2)")
                                    For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                        AlphaName = Convert.ToChar(97 + Ctr)

                                        LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.VaporPressureConstant(Ctr)))
                                    Next Ctr
                                End If
                            Case curveFitTypeEnum.functionCurveFit
                                YExists = False
                                For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                    If Not .VaporPressureConstant(Ctr) = 0.0# Then
                                        YExists = True
                                        Exit For
                                    End If

                                Next Ctr
                                If YExists = False Then
                                    'No data exists
                                    LST_Properties.AFTListAdd("No Vapor Pressure Data Defined")
                                Else
                                    LST_Properties.AFTListAdd("Function")

                                    LST_Properties.AFTListAdd("Pv (" & .VaporPressureUnits & ") vs. " & svIVUnit)
                                    LST_Properties.AFTListAdd("Pv(" & svYvsXText & ") = 10^(a + b /" & svYvsXText & " + c * Log10(" & svYvsXText & ") + d" & svYvsXText & " + e" & svYvsXText & "^2)")
                                    For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                        AlphaName = Convert.ToChar(97 + Ctr)

                                        LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.VaporPressureConstant(Ctr)))
                                    Next Ctr
                                End If
                        End Select

                    Case sepIndepVarType.SolubilitySodiumOxalateIndepVar
						'Rigidity
						
						LST_Properties.AFTListAdd(" ")
						LST_Properties.AFTListAdd("================================")
						LST_Properties.AFTListAdd("Rigidity Coefficient:")
						' Rigidity reads interpolated rows from InterpolatedColumn(6), and yield
						' stress below reads them from InterpolatedColumn(7). Only polynomial and
						' interpolated fits are described for these two properties.
						Select Case .RigidityCoefCurveFitType
							Case curveFitTypeEnum.polynomialCurveFit
								
								YExists = False
								For Ctr = 0 To .NumRigidityCoefCurveFitConstants - 1
									If Not .RigidityCoefConstant(Ctr) = 0.0# Then
										YExists = True
										Exit For
									End If
									
								Next Ctr
								If YExists = False Then
									'No data exists
									LST_Properties.AFTListAdd("Not defined")
								Else
                                    LST_Properties.AFTListAdd("Rc (" & .RigidityCoefUnits & ") vs. " & svIVUnit)
									LST_Properties.AFTListAdd("Rc(" & svYvsXText & ") = a + b" & svYvsXText & " + c" & svYvsXText & "^2 + d" & svYvsXText & "^3 + e" & svYvsXText & "^4")
									For Ctr = 0 To .NumRigidityCoefCurveFitConstants - 1
										AlphaName = Convert.ToChar(97 + Ctr)
										LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.RigidityCoefConstant(Ctr)))
									Next Ctr
								End If
							Case curveFitTypeEnum.xyCurveFit
								If CurrentFluidObj.RawDataSet.NumDataPoints = 0 Then
									LST_Properties.AFTListAdd("Not defined")
								Else
									
									istat = .InterpolatedColumn(6)
                                    stsTmp = CurrentFluidObj.RawDataSet.DataList(istat, True, sepTypeEnum.sepTypeTab, True)?.Split({vbNewLine}, StringSplitOptions.None)
                                    If Not stsTmp Is Nothing Then
                                        LST_Properties.AFTListAdd("X-Y Interpolated Data")
                                        LST_Properties.AFTListAdd("Rc (" & .RigidityCoefUnits & ") vs. " & svIVUnit)
                                        LST_Properties.AFTListAdd("Num" & vbTab & "X Data" & vbTab & "Y Data")
                                        AddStringArrayToListBox(LST_Properties, stsTmp, sortRequested:=True)
                                    Else
                                        LST_Properties.AFTListAdd("Not defined")
                                    End If
                                End If
                        End Select

                        'Yield Stress
                        LST_Properties.AFTListAdd(" ")
                        LST_Properties.AFTListAdd("================================")
                        LST_Properties.AFTListAdd("Yield Stress:")
                        Select Case .YieldStressCurveFitType
                            Case curveFitTypeEnum.polynomialCurveFit

                                YExists = False
                                For Ctr = 0 To .NumYieldStressCurveFitConstants - 1
                                    If Not .YieldStressConstant(Ctr) = 0.0# Then
                                        YExists = True
                                        Exit For
                                    End If

                                Next Ctr
                                If YExists = False Then
                                    'No data exists
                                    LST_Properties.AFTListAdd("Not defined")
                                Else
                                    LST_Properties.AFTListAdd("YS (" & .YieldStressUnits & ") vs. " & svIVUnit)
                                    LST_Properties.AFTListAdd("YS(" & svYvsXText & ") = a + b" & svYvsXText & " + c" & svYvsXText & "^2 + d" & svYvsXText & "^3 + e" & svYvsXText & "^4")
                                    For Ctr = 0 To .NumYieldStressCurveFitConstants - 1
                                        AlphaName = Convert.ToChar(97 + Ctr)
                                        LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.YieldStressConstant(Ctr)))
                                    Next Ctr
                                End If

                            Case curveFitTypeEnum.xyCurveFit
                                If CurrentFluidObj.RawDataSet.NumDataPoints = 0 Then
                                    LST_Properties.AFTListAdd("Not defined")
                                Else

                                    istat = .InterpolatedColumn(7)
                                    stsTmp = CurrentFluidObj.RawDataSet.DataList(istat, True, sepTypeEnum.sepTypeTab, True)?.Split({vbNewLine}, StringSplitOptions.None)
                                    If Not stsTmp Is Nothing Then
                                        LST_Properties.AFTListAdd("X-Y Interpolated Data")
                                        LST_Properties.AFTListAdd("YS (" & .YieldStressUnits & ") vs. " & svIVUnit)
                                        LST_Properties.AFTListAdd("Num" & vbTab & "X Data" & vbTab & "Y Data")
                                        AddStringArrayToListBox(LST_Properties, stsTmp, sortRequested:=True)
                                    End If
                                End If

                        End Select
                        LST_Properties.AFTListAdd(" ")

                        LST_Properties.AFTListAdd("================================")
                        LST_Properties.AFTListAdd("Vapor Pressure:")
                        Select Case .VaporPressureCurveFitType
                            Case curveFitTypeEnum.xyCurveFit
                                If CurrentFluidObj.RawDataSet.NumDataPoints = 0 Then
                                    LST_Properties.AFTListAdd("Not defined")
                                Else

                                    istat = .InterpolatedColumn(4)
                                    stsTmp = CurrentFluidObj.RawDataSet.DataList(istat, True, sepTypeEnum.sepTypeTab, True)?.Split({vbNewLine}, StringSplitOptions.None)
                                    If Not stsTmp Is Nothing Then
                                        LST_Properties.AFTListAdd("X-Y Interpolated Data")
                                        LST_Properties.AFTListAdd("Pv (" & .VaporPressureUnits & ") vs. " & svIVUnit)
                                        LST_Properties.AFTListAdd("Num" & vbTab & "X Data" & vbTab & "Y Data")
                                        AddStringArrayToListBox(LST_Properties, stsTmp, sortRequested:=True)
                                    Else
                                        LST_Properties.AFTListAdd("Not defined")
                                    End If
                                End If

                            Case curveFitTypeEnum.polynomialCurveFit
                                YExists = False
                                For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                    If Not .VaporPressureConstant(Ctr) = 0.0# Then
                                        YExists = True
                                        Exit For
                                    End If

                                Next Ctr
                                If YExists = False Then
                                    'No data exists
                                    LST_Properties.AFTListAdd("Not defined")
                                Else
                                    LST_Properties.AFTListAdd("Polynomial")

                                    LST_Properties.AFTListAdd("Pv (" & .VaporPressureUnits & ") vs. " & svIVUnit)
                                    LST_Properties.AFTListAdd("Pv(" & svYvsXText & ") = a + b" & svYvsXText & " + c" & svYvsXText & "^2 + d" & svYvsXText & "^3 + e" & svYvsXText & "^4")
                                    For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                        AlphaName = Convert.ToChar(97 + Ctr)

                                        LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.VaporPressureConstant(Ctr)))
                                    Next Ctr
                                End If
                            Case curveFitTypeEnum.functionCurveFit
                                YExists = False
                                For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                    If Not .VaporPressureConstant(Ctr) = 0.0# Then
                                        YExists = True
                                        Exit For
                                    End If

                                Next Ctr
                                If YExists = False Then
                                    'No data exists
                                    LST_Properties.AFTListAdd("No Vapor Pressure Data Defined")
                                Else
                                    LST_Properties.AFTListAdd("Function")

                                    LST_Properties.AFTListAdd("Pv (" & .VaporPressureUnits & ") vs. " & svIVUnit)
                                    LST_Properties.AFTListAdd("Pv(" & svYvsXText & ") = 10^(a + b /" & svYvsXText & " + c * Log10(" & svYvsXText & ") + d" & svYvsXText & " + e" & svYvsXText & "^2)")
                                    For Ctr = 0 To .NumVaporPressureCurveFitConstants - 1
                                        AlphaName = Convert.ToChar(97 + Ctr)

                                        LST_Properties.AFTListAdd(AlphaName & "= " & Chr(9) & ToSTR(.VaporPressureConstant(Ctr)))
                                    Next Ctr
                                End If
                        End Select

                End Select

                ' The graph frame is enabled only when EnableJalbeliaFeatures is set; otherwise it
                ' keeps its previous state. The designer also hides the frame.
                If EnableJalbeliaFeatures = True Then
					EnableControlsInContainer(Me, FRA_Graph, True)
				End If
				
			Else
				' A fluid that is not FluidType 1 is described by TA, TC, A, Cl, SO4 and TOC, each
				' in grams per liter of liquor. The graph frame's controls are then disabled.
				LST_Properties.AFTListAdd("TA = " & ToSTR(.BayerTA) & " grams / liter liquor")
				LST_Properties.AFTListAdd("TC = " & ToSTR(.BayerTC) & " grams / liter liquor")
				LST_Properties.AFTListAdd("A = " & ToSTR(.BayerA) & " grams / liter liquor")
				LST_Properties.AFTListAdd("Cl = " & ToSTR(.BayerCl) & " grams / liter liquor")
				LST_Properties.AFTListAdd("SO4 = " & ToSTR(.BayerSO4) & " grams / liter liquor")
				LST_Properties.AFTListAdd("TOC = " & ToSTR(.BayerTOC) & " grams / liter liquor")
				
				EnableControlsInContainer(Me, FRA_Graph, False)
				
				If .FluidReadOnly = True Then
					
					LBL_ReadOnly.Visible = True
					BTN_DeleteFluid.Enabled = False
					BTN_ChangeFluidConstants.Enabled = False
					BTN_ChangeFluidName.Enabled = False
				Else
					
					LBL_ReadOnly.Visible = False
					BTN_DeleteFluid.Enabled = True
					BTN_ChangeFluidConstants.Enabled = True
					BTN_ChangeFluidName.Enabled = True
				End If
			End If
		End With
		' BindEnd closes the binding opened after the fluid lookup. The combo handler is called
		' directly afterwards because the refill suppressed its redraw; LoadingPropertyTypes is
		' False by now, so the call redraws.
		LST_Properties.BindEnd()
		
            CMB_GraphPropertyTypes_SelectedIndexChanged(Nothing, Nothing)
        
	End Sub


    ''' <summary>
    ''' Returns False when CurrentFluidObj is not FluidType 1. Otherwise it returns True if the
    ''' density, viscosity, vapor pressure, specific heat or thermal conductivity curve fit type
    ''' equals 1, checking in that order, and False if none does. CurrentFluidObj must not be
    ''' Nothing.
    ''' </summary>
    Private Function FluidHasAwkData() As Boolean

        With CurrentFluidObj
            If (.FluidType <> 1) And (.FluidType <> 1) Then
                FluidHasAwkData = False
                Exit Function
            ElseIf .DensityCurveFitType = 1 Then
                FluidHasAwkData = True
                Exit Function
            ElseIf .ViscosityCurveFitType = 1 Then
                FluidHasAwkData = True
                Exit Function
            ElseIf .VaporPressureCurveFitType = 1 Then
                FluidHasAwkData = True
                Exit Function
            ElseIf .SpecificHeatCurveFitType = 1 Then
                FluidHasAwkData = True
                Exit Function
            ElseIf .ThermalConductivityCurveFitType = 1 Then
                FluidHasAwkData = True
                Exit Function
            Else
                FluidHasAwkData = False
            End If
        End With

    End Function

    ''' <summary>
    ''' Resets the five properties that FluidHasAwkData checks to polynomial fits and empties their
    ''' equation text. Their constants and the other properties of CurrentFluidObj are left
    ''' unchanged, and CurrentFluidObj must not be Nothing.
    ''' </summary>
    Private Sub DeleteAwkData()

        With CurrentFluidObj
            .DensityCurveFitType = curveFitTypeEnum.polynomialCurveFit
            .DensityEquation = ""
            .ViscosityCurveFitType = curveFitTypeEnum.polynomialCurveFit
            .ViscosityEquation = ""
            .VaporPressureCurveFitType = curveFitTypeEnum.polynomialCurveFit
            .VaporPressureEquation = ""
            .SpecificHeatCurveFitType = curveFitTypeEnum.polynomialCurveFit
            .SpecificHeatEquation = ""
            .ThermalConductivityCurveFitType = curveFitTypeEnum.polynomialCurveFit
            .ThermalConductivityEquation = ""
        End With

    End Sub


    Private Function AllTextConstantsZero(ByRef PropertyTypeFlag As fluidPropertyTypeEnum, ByVal NFirst As Integer, ByVal NLast As Integer) As Boolean
	End Function
End Class
#End Region
#Region "End of small File Class"
#End Region
