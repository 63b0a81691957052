' Sets up the surge tank junction editing form and copies its controls back into the junction's
' surge tank data. New_JctLoad picks the working copy FormJctObj, either from the template
' JctObj(0) for a new or global edit or from JctObj(CurrentJctIndex) for an existing junction. It
' then fills the unit combos, lists and grids, and applies the read-only or jump rules.
' Transfer_SurgeTank_Data works in the other direction: after the common junction fields, it reads
' each box, option group and grid into FormJctObj.JSurgeTank. LoadFlag stays True while loading,
' so ToggleHighlightTwice does nothing until New_JctLoad clears it.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class SurgeTank_Form
	Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iCommonJunctionTransientform

    ''' <summary>
    ''' Fills every units combo. Several length combos share one length list, and the flow area
    ''' combo reuses the area list. It finishes with the volume grid headers, so it must run after
    ''' the volume grid exists.
    ''' </summary>
    Private Sub Load_Units()
        Units_Mod.Load_Length_Units(CMB_TankHeightUnits)
        Units_Mod.Load_Area_Units(CMB_TankAreaUnits)
        Units_Mod.Load_Volume_Units(CMB_TankVolumeUnits)
        Units_Mod.Load_Pressure_Units(CMB_SurfacePressureUnits)
        Units_Mod.Load_Area_Units(CMB_FlowAreaUnits)
        Units_Mod.Load_Diameter_Units(CMB_PipeDiameterUnits)
        Units_Mod.Load_Length_Units(CMB_LengthUnits)
        Units_Mod.Load_Length_Units(CMB_ElevChangeUnits)
        Units_Mod.Load_Length_Units(CMB_ElevDeltaUnits)
        Units_Mod.Load_Length_Units(CMB_DippingTubeHeightUnits)
        Units_Mod.Load_Length_Units(CMB_ReferencePressureUnits)
        LoadVolumeGridHeaders()

    End Sub


    ''' <summary>
    ''' Decides which junction object the form edits, then loads the controls from FormJctObj. The
    ''' order matters: the copy into FormJctObj must happen before Load_Units and Load_SurgeTankData
    ''' read from it.
    ''' </summary>
    Private Sub New_JctLoad()
        ' this subroutine is the initialization routine. It is executed only when the
        ' junction is first opened.

        ' on entry, we can have two separate cases:
        ' case 1. a new junction is being created
        ' case2. the junction is being made editable
        ' now this form can be called from two entry ports:
        ' 1. from the user clicking the menu item to edit the junction data
        ' 2. from the graphic node clicking a blue field to edit the data
        ' case 1 can only occur from option 1 above
        ' case 2 can only occur from option 2 above
        ' we need to set the form up to load the correct data in each case
        If EXE_Mode Then On Error Resume Next
        Dim iPipeSum, NumUp, nRows, iCol As Integer
        Dim JctObjCommon As JunctionCommon
        Dim pipeIndex As Integer
        Dim [readOnly] As Boolean


        BTN_Cancel.Enabled = True
        ' LoadFlag marks the form as loading until it is reset near the end. While it is set,
        ' ToggleHighlightTwice skips its key simulation.
        LoadFlag = True
        Popup = 0
        ' An index of 0 means there is no existing junction, and JctObj(0) serves as the template
        ' that the working copy is built from.
        If (CurrentJctIndex = 0) Then
            ' this is case 1, so the user is creating a new model from scratch
            ' all we get is a very basic form, with all assumed input data 
            ' set to zero
            SetGlblEdt()
            ' A custom junction review copies the whole template, while other new-junction cases
            ' copy only the icon index and rotation.
            If (mvarFormUsage = specwinUsageEnum.specwinUsageCustomJctReview) Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            Else
                With FormJctObj
                    .IconIndex = JctObj(0).IconIndex
                    .IconRotation = JctObj(0).IconRotation
                End With

                ' Global edit adds one pipe to both the template and the working copy, so the pipe
                ' grid has a row to edit across many junctions.
                If (mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit) Then
                    ' check first time through and add a pipe if global edit
                    JctObj(0).AddPipe(0, 0, False)
                    FormJctObj.AddPipe(0, 0, False)
                End If
            End If

            If (mvarFormUsage = specwinUsageEnum.specwinUsageGlobalEdit) Then
                ' Copying again after the pipe was added leaves FormJctObj matching the template,
                ' including that added pipe.
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            End If

        Else

            ' this is case 2, if this junction is already connected, we will reset our
            ' pipe quantities based on what all is connected in the network
            NumUp = JctObj(CurrentJctIndex).SetConnectedPipes(True)  ' check for new connections
            ' The copy comes after SetConnectedPipes, so the working copy carries the refreshed
            ' pipe connections.
            FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
            TXT_JctNumber.Text = FormJctObj.Number.ToString
            FormJctObj.JctIndex = CurrentJctIndex
            FormJctObj.SpecificJunctionType.ParentJctIndex = -CurrentJctIndex
        End If

        ' The grid needs four columns before SizeGrid and the transfer code address columns 0 to
        ' 3: pipe, direction, K into the pipe and K out of the pipe.
        GRD_PipeData.Cols = 4
        Call Load_Units()
        Call LoadCustomData(CMB_CustomList, 24)

        Call Junction_Mod.LoadJctsIntoCombo(CMB_SameAs, 24, False, FormJctObj.Number, False, False, True, False)

        ' A positive index means the scenario manager found a parent junction. The extra "Parent
        ' Junction Data" entry goes at the top of the same-as list, with nothing selected, so
        ' loading does not act on it.
        Dim ArrayIdx As Integer = ComponentData.ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctIndex).Number)
        If ArrayIdx > 0 Then
            CMB_SameAs.AFTListInsert(0, "Parent Junction Data", ArrayIdx)
            CMB_SameAs.SelectedIndex = -1
        End If

        FillGrid = -1
        Load_SurgeTankData()

        GRD_PipeData.col = 1
        ' The current cell is placed on the first pipe row when pipes exist; otherwise it stays on
        ' header row 0.
        If (FormJctObj.NumberOfPipes > 0) Then
            GRD_PipeData.row = 1
        Else
            GRD_PipeData.row = 0
        End If

        Call LoadVolumeGridHeaders()

        ' GRD_PipeData.Left is added to convert the grid column position into form coordinates, so
        ' the combo lines up with the right edge of the grid's last column (column 3).
        iCol = GRD_PipeData.Left + GRD_PipeData.ColPos(3) + GRD_PipeData.ColWidth(3)
        CMB_ElevDeltaUnits.Left = iCol

        ' Review modes and read-only scenarios both lock the form. Only a normal edit in the
        ' no-jump mode keeps the form editable but disables the Jump button.
        If (mvarFormUsage = specwinUsageEnum.specwinUsageDataReview Or mvarFormUsage = specwinUsageEnum.specwinUsageCustomJctReview) Then
            Call SetupReadOnly()

        Else
            If ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
                Call SetupReadOnly()
            Else
                If mvarFormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
                    BTN_Jump.Enabled = False
                End If
            End If
        End If

        ' Selecting the whole junction number lets typing replace it outright.
        With TXT_JctNumber
            .SelectionStart = 0
            .SelectionLength = .Text.Length
        End With

        LoadFlag = False
        CloseFormFlag = False
        HighlightOn = (CheckHighlight())  ' toggles if the current highlight status

        ' Runs the F2 branch of the form's own KeyDown handler once, through a synthetic key event
        ' rather than a real key press.
        Call SurgeTankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))

        ' A blank elevation is filled from the last elevation data through SetLastElevationData,
        ' using the elevation units combo.
        If String.IsNullOrEmpty(TXT_Elevation.Text) Then
            Call SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
        End If

        ' The three initial liquid height diagrams are placed at fixed form coordinates, stacked
        ' at one x position.
        IMG_InitialLiquidHeight_Diagram_Unknown.Location = New Point(529, 223)
        IMG_InitialLiquidHeight_Diagram_KnownZero.Location = New Point(529, 260)
        IMG_InitialLiquidHeight_Diagram_KnownPossible.Location = New Point(529, 299)

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' For a new or global edit there is no single junction number, so the number field and the
    ''' Jump button are cleared and disabled.
    ''' </summary>
    Private Sub SetGlblEdt()

        TXT_JctNumber.Text = ""
        TXT_JctNumber.Enabled = False
        LBL_JctNumber.Enabled = False
        BTN_Jump.Enabled = False

    End Sub

    ''' <summary>
    ''' Formats the pipe grid: every column is centered, the pipe and direction columns are
    ''' read-only, and the header text is written. Rows and columns are then auto-sized to fit.
    ''' </summary>
    Private Sub SizeGrid(NRows As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer

        With GRD_PipeData
            For i = 0 To .Cols - 1
                .FixedAlignment(i) = AlignmentSettings.flexAlignCenterBottom
                If i >= .FixedCols Then
                    .ColAlignment(i) = AlignmentSettings.flexAlignCenterBottom
                End If
                If (i < 2) Then .ColumnCollection(i).AllowEditing = False
            Next

            ' Row 1 is hidden when its pipe cell is empty or "0". Transfer_SurgeTank_Data uses the
            ' same test to decide whether any pipe K values are read.
            If String.IsNullOrEmpty(.TextMatrix(1, 0)) OrElse .TextMatrix(1, 0) = "0" Then
                .RowHidden(1) = True
            Else
                .RowHidden(1) = False
            End If
            .TextMatrix(0, 0) = "Pipe"
            .TextMatrix(0, 1) = "Dir."
            .TextMatrix(0, 2) = "K - Flow" & vbCrLf & "into pipe"
            .TextMatrix(0, 3) = "K - Flow" & vbCrLf & "out of pipe"

            .AutoSizeCols(0, 0, .Rows - 1, .Cols - 1, 0, AutoSizeFlags.None)
            .AutoSizeRows(0, 0, .Rows - 1, .Cols - 1, 0, AutoSizeFlags.None)
            ' A vertical scroll bar appears only above four rows, so NRows = 5 shows one and NRows
            ' = 4 does not.
            If NRows > 4 Then
                .ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Else
                .ScrollBars = System.Windows.Forms.ScrollBars.None
            End If
        End With

    End Sub


    ''' <summary>
    ''' Sends F2 to the form's KeyDown handler twice, so the highlight toggle ends where it started.
    ''' Nothing happens while the form is still loading.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        If Not LoadFlag Then
            Call SurgeTankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
            Call SurgeTankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
        End If
    End Sub

    ''' <summary>
    ''' Writes the form's controls into FormJctObj.JSurgeTank. ChangeTag goes only to
    ''' XferCommonJctData. Most disabled or blank inputs become 0 with units "None"; some blank
    ''' fields keep their earlier value, as noted below.
    ''' </summary>
    Private Sub Transfer_SurgeTank_Data(ChangeTag As Boolean)
        Dim SourceType As datasourceEnum

        ' In EXE_Mode, On Error Resume Next makes a failed conversion skip only that statement.
        ' For example, a CSingle on non-numeric text leaves the field unchanged and the transfer
        ' continues.
        If EXE_Mode Then On Error Resume Next

        Dim JctTypeStr As String
        Dim TempStr As String
        Dim iPipe As Integer
        Dim iTransient As Integer

        'call to common routines to load in the standard data
        Call XferCommonJctData(Me, ChangeTag)

        With FormJctObj.JSurgeTank
            ' Tank height and surface pressure follow the section's usual rule: text present
            ' stores the value and its combo units, while a blank stores 0 and "None".
            If Not String.IsNullOrEmpty(TXT_TankHeight.Text) Then
                .TankHeightUnits = CMB_TankHeightUnits.Text
                .TankHeight = CSingle(TXT_TankHeight.Text)
            Else
                .TankHeight = 0
                .TankHeightUnits = "None"
            End If

            If Not String.IsNullOrEmpty(TXT_SurfacePressure.Text) Then
                .SurfacePressureUnits = CMB_SurfacePressureUnits.Text
                .SurfacePressure = CSingle(TXT_SurfacePressure.Text)
            Else
                .SurfacePressure = 0
                .SurfacePressureUnits = "None"
            End If

            ' CBool of CheckState is True for both Checked and Indeterminate, so only Unchecked
            ' turns the restrictor off.
            .FlowRestrictor = CBool(FRM_FlowRestrictor.AFTCheckBox.CheckState)
            If .FlowRestrictor Then
                ' A blank Cd or flow area while the restrictor is on leaves the previous value in
                ' place. Turning the restrictor off writes -1 for both coefficients and zero area.
                If Not String.IsNullOrEmpty(TXT_Cd_In.Text) Then .Cd_In = CSingle(TXT_Cd_In.Text)
                If Not String.IsNullOrEmpty(TXT_Cd_Out.Text) Then .Cd_Out = CSingle(TXT_Cd_Out.Text)

                If Not String.IsNullOrEmpty(TXT_FlowArea.Text) Then
                    .FlowArea = CSingle(TXT_FlowArea.Text)
                    .FlowAreaUnits = CMB_FlowAreaUnits.Text
                Else
                End If
            Else
                .Cd_In = -1
                .Cd_Out = -1
                .FlowArea = 0
                .FlowAreaUnits = "None"
            End If

            .ConnectorPipe = CBool(FRM_ShortPipe.AFTCheckBox.CheckState)
            If .ConnectorPipe Then
                If Not String.IsNullOrEmpty(TXT_FrictionFactor.Text) Then .FrictionFactor = CSingle(TXT_FrictionFactor.Text)
                If Not String.IsNullOrEmpty(TXT_PipeDiameter.Text) Then
                    .PipeDiameter = CSingle(TXT_PipeDiameter.Text)
                    .PipeDiameterUnits = CMB_PipeDiameterUnits.Text
                Else
                    .PipeDiameter = 0
                    .PipeDiameterUnits = "None"
                End If
                If Not String.IsNullOrEmpty(TXT_PipeDiameter.Text) Then
                    ' The connector pipe area is derived in square feet from the diameter
                    ' converted to feet. A diameter that converts to 0.5 ft gives 3.1415927 × 0.25
                    ' / 4 ≈ 0.19635 Feet2.
                    .PipeArea = CSng(3.1415927 * (CSingle(TXT_PipeDiameter.Text) * Convert_To_Feet(CMB_PipeDiameterUnits.Text)) ^ 2 / 4)
                    .PipeAreaUnits = "Feet2"
                Else
                    .PipeArea = 0
                    .PipeAreaUnits = "None"
                End If
                If Not String.IsNullOrEmpty(TXT_Length.Text) Then
                    .Length = CSingle(TXT_Length.Text)
                    .LengthUnits = CMB_LengthUnits.Text
                Else
                    .Length = 0
                    .LengthUnits = "None"
                End If
                If Not String.IsNullOrEmpty(TXT_ElevChange.Text) Then
                    .ElevChange = CSingle(TXT_ElevChange.Text)
                    .ElevChangeUnits = CMB_ElevChangeUnits.Text
                Else
                    .ElevChange = 0
                    .ElevChangeUnits = "None"
                End If
            Else
                .FrictionFactor = 0
                .PipeDiameter = 0
                .PipeDiameterUnits = "None"
                .PipeArea = 0
                .PipeAreaUnits = "None"
                .Length = 0
                .LengthUnits = "None"
                .ElevChange = 0
                .ElevChangeUnits = "None"
            End If

            .OneWaySurgeTank = IsCheckBoxChecked(FRM_CheckValve.AFTCheckBox)
            If .OneWaySurgeTank Then
                ' A Cv above zero is stored; zero or a negative value is stored as -1. With no
                ' check valve, Cv is -1 and the initial valve state is 1.
                If CSingle(TXT_CheckValveCv.Text) > 0 Then
                    .CheckValveCv = CSingle(TXT_CheckValveCv.Text)
                Else
                    .CheckValveCv = -1
                End If
                .DeltaPressureType = GetOption(FRM_DeltaPressureType, -1)

                If Not String.IsNullOrEmpty(TXT_DeltaPressure.Text) Then
                    .DeltaPressureUnits = CMB_DeltaPressureUnits.Text
                    .DeltaPressure = CSingle(TXT_DeltaPressure.Text)
                Else
                    .DeltaPressure = 0
                    .DeltaPressureUnits = "None"
                End If
                .InitialCheckValveState = GetOption(FRM_InitialCheckValveState, -1)
            Else
                .CheckValveCv = -1
                .DeltaPressure = 0
                .DeltaPressureUnits = "None"
                .InitialCheckValveState = 1
            End If


            ' Area and accumulated-volume data are reset before the mode is read, so only the
            ' selected mode leaves data behind.
            .TankArea = 0 ' Defaults 
            .ClearAllTankAccVolData()
            ' Option 0 uses a single tank area. Any other option reads the volume table from the
            ' grid, starting at row 1 and column 1.
            .UseTankAccumulatedVolData = GetOption(FRM_SurgeTankArea, -1)
            If .UseTankAccumulatedVolData = 0 Then
                If Not String.IsNullOrEmpty(TXT_TankArea.Text) Then
                    .TankAreaUnits = CMB_TankAreaUnits.Text
                    .TankArea = CSingle(TXT_TankArea.Text)
                Else
                    .TankArea = 0
                    .TankAreaUnits = "None"

                End If
            Else
                .TankAccVolData.TransferDataFromGrid(GRD_SurgeTankVolume, 1, 1, 1)

                ' When the table has points, the volume units become both TankAreaUnits and the
                ' table's Y units, and the height units become its X units.
                If (.TankAccVolData.NumDataPoints > 0) Then
                    .TankAreaUnits = CMB_TankVolumeUnits.Text
                    .TankAccVolData.YUnits(1) = .TankAreaUnits
                    .TankHeightUnits = CMB_TankHeightUnits.Text
                    .TankAccVolData.XUnits = .TankHeightUnits
                Else
                    .TankAreaUnits = "None"
                End If
            End If

            'Surge Tank Tn or CV Transient fields
            If OPT_LiquidHeightKnown_ZeroFlow.Checked Then
                .UseReferencePressure = 1 ' gsUseReferencePressureZero 
                ' For both known-height options, a blank reference height leaves the stored number
                ' unchanged and sets its units to "None". Only the unknown option zeroes the
                ' value.
                If Not String.IsNullOrEmpty(TXT_ReferencePressure.Text) Then
                    .ReferenceLiquidHeight = CSingle(TXT_ReferencePressure.Text)
                    .ReferenceLiquidHeightUnits = CMB_ReferencePressureUnits.Text
                Else
                    .ReferenceLiquidHeightUnits = "None"
                End If
            Else
                If OPT_LiquidHeightKnown_PossibleFlow.Checked Then
                    .UseReferencePressure = 2 ' gsUseReferencePressurePossible 
                    If Not String.IsNullOrEmpty(TXT_ReferencePressure.Text) Then
                        .ReferenceLiquidHeight = CSingle(TXT_ReferencePressure.Text)
                        .ReferenceLiquidHeightUnits = CMB_ReferencePressureUnits.Text
                    Else
                        .ReferenceLiquidHeightUnits = "None"
                    End If
                Else
                    .UseReferencePressure = 0 ' gsDontUseReferenceHeight 
                    .ReferenceLiquidHeight = 0
                    .ReferenceLiquidHeightUnits = "None"
                End If
            End If

            ''Dipping Tubes
            .DippingTubeUsed = CBool(FRM_DippingTube.AFTCheckBox.CheckState)
            If .DippingTubeUsed Then
                ' With a dipping tube, the bottom height and polytropic value are converted
                ' directly, with no blank check. Without one, both are zeroed.
                .DippingTubeBottom = CSingle(TXT_DippingTubeHeight.Text)
                .DippingTubeBottomUnits = CMB_DippingTubeHeightUnits.Text
                .Polytropic = CSingle(TXT_Polytropic.Text)
            Else
                .DippingTubeBottom = 0
                .DippingTubeBottomUnits = "None"
                .Polytropic = 0
            End If

            ' Each of the two transient tables is cleared and then refilled from its own grid,
            ' starting at row 1 and column 1, along with its repeat flag.
            For iTransient = 0 To 1
                .ClearAllTransientData(iTransient)
                Select Case iTransient
                    Case 0
                        .TransientData(iTransient).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1)
                        .RepeatTransient(iTransient) = CBool(CHK_RepeatTransient_FirstTransient.CheckState)
                    Case 1
                        .TransientData(iTransient).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1)
                        .RepeatTransient(iTransient) = CBool(CHK_RepeatTransient_SecondTransient.CheckState)

                End Select


            Next
            .PctDependentValues = GetOption(FRM_TransientData, -1)
            ' The special condition falls back to its current value as GetOption's default, while
            ' the other option groups here pass -1.
            .TransientSpecialCondition = GetOption(FRM_ApplyTransient, .TransientSpecialCondition)


            .AbsoluteTime = GetOption(FRM_Event, -1)
            ' With PctDependentValues 0, both tables take pressure units: the stored surface
            ' pressure units when UnitsExist accepts them, otherwise the combo text. Any other
            ' value labels both tables "Percent".
            If .PctDependentValues = 0 Then
                If UnitsExist(.SurfacePressureUnits) Then
                    TempStr = .SurfacePressureUnits
                Else
                    TempStr = CMB_SurfacePressureUnits.Text
                End If
                .TransientData(0).YUnits(1) = TempStr
                .TransientData(1).YUnits(1) = TempStr
            Else
                .TransientData(0).YUnits(1) = "Percent"
                .TransientData(1).YUnits(1) = "Percent"
            End If

            ' AbsoluteTime controls how many events are read. A value of 1 fills only event 0, and
            ' 2 or more fills both; below 1, neither event is changed.
            For iTransient = 0 To 1
                Select Case iTransient
                    Case 0
                        If .AbsoluteTime >= 1 Then
                            .EventParameter(iTransient) = CMB_EventParameter_FirstEvent.AFTListSelectedValue

                            ' For parameter 31, the operator comes from the multi-condition
                            ' control stored in the event tab's Tag. Its current ID has its first
                            ' character dropped and is converted to an integer, so an ID of "x12"
                            ' gives 12. Units and locations are then fixed values.
                            If .EventParameter(iTransient) = 31 Then
                                .EventOperator(iTransient) = CInteger(CStr(CType(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1)))
                                .EventValueUnits(iTransient) = "sec"
                                .EventFirstLocation(iTransient) = 0
                                .EventFirstObject(iTransient) = 0
                                .EventSecondLocation(iTransient) = -1
                                .EventSecondObject(iTransient) = -1

                            Else
                                .EventOperator(iTransient) = CMB_EventOperator_FirstEvent.AFTListSelectedValue

                                ' A blank event value stores 0 with units "None". Otherwise the
                                ' units combo text is stored trimmed.
                                If Not String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) Then
                                    .EventValue(iTransient) = CSingle(TXT_EventValue_FirstEvent.Text)

                                    .EventValueUnits(iTransient) = Trim(CMB_EventValueUnits_FirstEvent.Text)
                                Else
                                    .EventValue(iTransient) = 0
                                    .EventValueUnits(iTransient) = "None"
                                End If

                                ' Each location or object is written only when its combo has a
                                ' selection. With index -1, the earlier value is kept.
                                If CMB_EventFirstLocation_FirstEvent.SelectedIndex >= 0 Then .EventFirstLocation(iTransient) = CMB_EventFirstLocation_FirstEvent.AFTListSelectedValue
                                If CMB_EventFirstObject_FirstEvent.SelectedIndex >= 0 Then .EventFirstObject(iTransient) = CMB_EventFirstObject_FirstEvent.AFTListSelectedValue
                                If CMB_EventSecondLocation_FirstEvent.SelectedIndex >= 0 Then .EventSecondLocation(iTransient) = CMB_EventSecondLocation_FirstEvent.AFTListSelectedValue
                                If CMB_EventSecondObject_FirstEvent.SelectedIndex >= 0 Then .EventSecondObject(iTransient) = CMB_EventSecondObject_FirstEvent.AFTListSelectedValue
                            End If
                        End If
                    Case 1
                        If .AbsoluteTime >= 2 Then
                            .EventParameter(iTransient) = CMB_EventParameter_SecondEvent.AFTListSelectedValue

                            ' The second event repeats the first event's rules, reading the second
                            ' event's tab and combos into index 1.
                            If .EventParameter(iTransient) = 31 Then
                                .EventOperator(iTransient) = CInteger(CStr(CType(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1)))
                                .EventValueUnits(iTransient) = "sec"
                                .EventFirstLocation(iTransient) = 0
                                .EventFirstObject(iTransient) = 0
                                .EventSecondLocation(iTransient) = -1
                                .EventSecondObject(iTransient) = -1

                            Else
                                .EventOperator(iTransient) = CMB_EventOperator_SecondEvent.AFTListSelectedValue

                                If Not String.IsNullOrEmpty(TXT_EventValue_SecondEvent.Text) Then
                                    .EventValue(iTransient) = CSingle(TXT_EventValue_SecondEvent.Text)

                                    .EventValueUnits(iTransient) = Trim(CMB_EventValueUnits_SecondEvent.Text)
                                Else
                                    .EventValue(iTransient) = 0
                                    .EventValueUnits(iTransient) = "None"
                                End If

                                If CMB_EventFirstLocation_SecondEvent.SelectedIndex >= 0 Then .EventFirstLocation(iTransient) = CMB_EventFirstLocation_SecondEvent.AFTListSelectedValue
                                If CMB_EventFirstObject_SecondEvent.SelectedIndex >= 0 Then .EventFirstObject(iTransient) = CMB_EventFirstObject_SecondEvent.AFTListSelectedValue
                                If CMB_EventSecondLocation_SecondEvent.SelectedIndex >= 0 Then .EventSecondLocation(iTransient) = CMB_EventSecondLocation_SecondEvent.AFTListSelectedValue
                                If CMB_EventSecondObject_SecondEvent.SelectedIndex >= 0 Then .EventSecondObject(iTransient) = CMB_EventSecondObject_SecondEvent.AFTListSelectedValue


                            End If
                        End If

                End Select

            Next

            ' Moves the current cell to row 1, column 0 so the Text property reads the first pipe
            ' cell.
            GRD_PipeData.col = 0
            GRD_PipeData.row = 1
            ' An empty or "0" first pipe cell means no pipe rows are read, which matches the row
            ' SizeGrid hides.
            If String.IsNullOrEmpty(GRD_PipeData.Text) Or GRD_PipeData.Text = "0" Then
            Else
                ' K values are indexed by grid row, so grid row n feeds pipe index n. Column 2
                ' supplies K into the pipe and column 3 supplies K out of the pipe.
                For iPipe = 1 To GRD_PipeData.Rows - 1
                    .K_In(iPipe) = CSingle(GRD_PipeData.TextMatrix(iPipe, 2))
                Next
                For iPipe = 1 To GRD_PipeData.Rows - 1
                    .K_Out(iPipe) = CSingle(GRD_PipeData.TextMatrix(iPipe, 3))
                Next

                ' Every pipe's elevation delta is reset to 0. Only the shared units are taken from
                ' the combo.
                For iPipe = 1 To GRD_PipeData.Rows - 1
                    .ElevationDelta(iPipe) = 0
                Next
            End If

            .ElevationDeltaUnits = CMB_ElevDeltaUnits.Text

            ' Outside global edit, a special transient condition is cleared when both transient
            ' tables have no points.
            If (mvarFormUsage <> specwinUsageEnum.specwinUsageGlobalEdit) Then
                If (.TransientSpecialCondition > 0) Then
                    If .TransientData(0).NumDataPoints = 0 And .TransientData(1).NumDataPoints = 0 Then
                        .TransientSpecialCondition = 0

                    End If
                End If
            End If

        End With

        ' For a junction with a custom name, the surge tank data is rebuilt as a scenario string
        ' against OriginalCustomData. If AreAllFieldsNull does not report it all null, the custom
        ' name becomes "None".
        If Not EmptyString(FormJctObj.CustomName) Then
            JctTypeStr = FormJctObj.JSurgeTank.BuildJctTypeData(True)
            TempStr = FormJctObj.JSurgeTank.BuildJctTypeScenarioData(3, 2, JctTypeStr, 0, 2, OriginalCustomData, 0, 0, SourceType, "", -1, 0, 0, 0)
            If Not AreAllFieldsNull(TempStr, 1) Then
                FormJctObj.CustomName = "None"
            End If
        End If
    End Sub


End Class
