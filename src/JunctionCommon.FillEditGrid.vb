' Builds the junction's property edit grid and passes solver and transient requests on to the
' junction's internal type object. FillEditGrid clears the grid and then appends sections in a
' fixed order: general data, elevations, rows supplied by the internal type, design alerts and
' notes, and finally sizes the columns. The solver methods forward their arguments to
' mvarInternalType with no checks of their own, so that object must exist before they are called.
' TransientDataExists decides, by junction type, whether any input varies over time.
Option Strict Off
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraGrid
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraTreeList

Partial Friend Class JunctionCommon
	
	''' <summary>
	''' Each call to AddCheckBoxGridRow appends one row, so grid order follows call order. The
	''' result of each row call is ignored, and the function returns True whenever it reaches its
	''' end.
	''' </summary>
	Public Function FillEditGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
		' In EXE mode a failing step is skipped and the remaining rows are still added. In other
		' modes the error escapes to the caller and True is never assigned.
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next
		
        Dim GridSectionOK, GridEntryOK, Retval2 As Boolean
		Dim RowString, GridText, ParamTank, ParamStr As String
		GridText = "Unspecified"
		With GEGrid
			' Clearing the rows first means calling this again rebuilds the grid rather than
			' appending a second copy.
			.Rows = 0
			GridSectionOK = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "General Data")
			GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Name", mvarName, 0, 2)
            ' The Library Source row needs a non-empty CustomName. For a valve it also needs a
            ' user valve source, while every other junction type shows it unconditionally.
            If Not CommonStrings.EmptyString(CustomName) Then
                If JctType = GlobalDeclarations.enmValve Then
                    If JValve.ValveSource = GlobalDeclarations.valveSourceEnum.valveSourceUser Then
                        GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Library Source", CustomName, 0, 3)
                    End If
                Else
                    GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Library Source", CustomName, 0, 3)
                End If
            End If


            ' Both elevation rows are skipped when no elevation units exist. Without a second
            ' elevation, the outlet row shows fixed text instead of mvarElevationOut.
            If UnitsExist(mvarElevationUnits) Then
                If Not SecondElevationUsed Then
                    GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Inlet Elevation", CommonStrings.ToSTR(mvarElevation) & " " & GetCustomDisplayUnit(GlobalDeclarations.UnitTypeEnum.unitsCustomDistanceUnits, mvarElevationUnits), 0, 5)
                    GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Outlet Elevation", "Set Outlet Elev. Equal To Inlet", 0, 17)
                Else
                    GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Inlet Elevation", CommonStrings.ToSTR(mvarElevation) & " " & GetCustomDisplayUnit(GlobalDeclarations.UnitTypeEnum.unitsCustomDistanceUnits, mvarElevationUnits), 0, 5)
                    GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Outlet Elevation", CommonStrings.ToSTR(mvarElevationOut) & " " & GetCustomDisplayUnit(GlobalDeclarations.UnitTypeEnum.unitsCustomDistanceUnits, mvarElevationUnits), 0, 16)
                End If
            End If

            ' Rows specific to the junction type go between the elevations and the design alerts.
            ' They are skipped when no internal type exists, and the Boolean result is not used.
            If Not mvarInternalType Is Nothing Then
                Retval2 = mvarInternalType.FillJctTypeGrid(GEGrid, Me)
            End If


            'add in Design Alerts
            GridSectionOK = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Design Alerts")

            geJctDesignLimitsComboText = GetGEJctGridComboListText(GlobalDeclarations.geDialogFieldID.geJctDesignLimits)
            ' For example, NumDesignAlerts = 2 gives the text "( 2 defined )", while zero gives
            ' "(none)".
            If NumDesignAlerts = 0 Then
                GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Design Alerts", "(none)", 3, geDialogFieldID.geJctDesignLimits, geJctDesignLimitsComboText)
            Else
                GridEntryOK = CommonControls.AddCheckBoxGridRow(GEGrid, "Design Alerts", "( " & CommonStrings.ToSTR(NumDesignAlerts) & " defined )", 3, geDialogFieldID.geJctDesignLimits, geJctDesignLimitsComboText)
            End If


            'add in Notes stuff
            GridSectionOK = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Notes")


            geJctNotesComboText = GetGEJctGridComboListText(GlobalDeclarations.geDialogFieldID.geJctNotes)

            Dim checkNotes As String
            ' Notes come from JctObj(0) when that entry exists, otherwise from this junction. They
            ' only select between the "No Notes" and "New Notes" labels, and the note text itself
            ' is not shown.
            If Not IsNothing(GlobalDeclarations.JctObj(0)) Then
                checkNotes = JctObj(0).Notes
            Else
                checkNotes = Notes
            End If

            If EmptyString(checkNotes) Then
                RowString = "No Notes"
            Else
                RowString = "New Notes"
            End If

			GridEntryOK = AddCheckBoxGridRow(GEGrid, "Notes", RowString, 2, geDialogFieldID.geJctNotes, geJctNotesComboText)


			' Column 0 is fixed at 20 pixels. The other columns autosize to their content plus 10,
			' 20 or 5 pixels of extra space.
			.set_ColWidth(0, 20)
			.AutoSizeCols(1, 1, 10)
			.AutoSizeCols(2, 2, 20)
			.AutoSizeCols(3, .Cols - 1, 5)
		End With
		FillEditGrid = True
		
	End Function
	
	
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        mvarInternalType.TransferSolverValuesToUser(solverValueType, GSCParameter, ResetFlag)

    End Sub

    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0.0!)
        mvarInternalType.TransferXTSAndGSCValuesToSolver(solverValueType, GSCParameter, ValueToSet)

    End Sub

	''' <summary>
	''' The internal type's result goes through an Object and is converted back to Single on return,
	''' which Option Strict Off allows. ReturnUnits is ByRef, so any units text the internal type
	''' assigns reaches the caller.
	''' </summary>
	Public Function GetSolverValueInUserUnits(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0!) As Single
		Dim Retval2 As Object
		
		Retval2 = mvarInternalType.GetSolverValueInUserUnits(solverValueType, GSCParameter, ReturnUnits, SolverValue)
        Return (Retval2)

    End Function
	
	''' <summary>
	''' The internal type must be updated before the copy below, because the copy uses
	''' SpecialConditionSolver as it stands after the solve.
	''' </summary>
	Public Sub TransientUpdate()
		mvarInternalType.TransientUpdate()
		'-----------------------------------
		'The solver always sends the time step specific junction condition (specialConditionForTimeStep)
		'to the input data based on the previous time step.  If the junction has a limiting condition in the
		'current time step, then a new specialConditionForTimeStep is determined based on the current time step
		'and passed to the input data.  If the specialConditionForTimeStep doesn't change, then the junction
		'isn't called in the next time step. Since time varying/transient data can change each time step
		'specialConditionForTimeStep is set to specialConditionSolver since specialConditionSolver wasn't
		'determined until everything was solved
		'-----------------------------------
		SpecialConditionForTimeStep = SpecialConditionSolver
		
	End Sub
	
	Public Function TransientDataExists() As Boolean
		If GlobalDeclarations.EXE_Mode Then On Error Resume Next
		
		TransientDataExists = False
		
        ' The first two Case lists leave the result False, so these junction types never report
        ' transient data. A type missing from every list also gives False.
        Select Case JctType
            Case GlobalDeclarations.enmFixedHead, GlobalDeclarations.enmDemandTank, GlobalDeclarations.enmSprinkler, GlobalDeclarations.enmUserLossElement, GlobalDeclarations.enmPipeEntrance, GlobalDeclarations.enmPipeExit, GlobalDeclarations.enmElbow, GlobalDeclarations.enmFlowSetting, GlobalDeclarations.enmPressureSetting, GlobalDeclarations.enmLevelSetting, GlobalDeclarations.enmPIDAutomationValve, GlobalDeclarations.enmBiDensityValve, GlobalDeclarations.enmPlngUserLossElement
            Case GlobalDeclarations.enmGVC_Barrel, GlobalDeclarations.enmGVC_Orifice
                'Do nothing
            Case GlobalDeclarations.enmValve, GlobalDeclarations.enmBDVValve, GlobalDeclarations.enmInternalOrifice, GlobalDeclarations.enmEndLine, GlobalDeclarations.enmScadaValve, GlobalDeclarations.enmRPValve, GlobalDeclarations.enmPumWECEndCk, GlobalDeclarations.enmAirVac
                ' For valve-like types, only variation in the valve-disabled transient data
                ' counts.
                If CBool(mvarInternalType.TransientData(GlobalDeclarations.geValveDisabledTransData).YDataVaries()) Then TransientDataExists = True
            Case GlobalDeclarations.enmReservoir, GlobalDeclarations.enmDemandNode
                ' Or is not short-circuited here, so YDataVaries and Periodic are both evaluated.
                ' Either one being true is enough.
                If CBool(mvarInternalType.TransientData(GlobalDeclarations.geReservoirTransData).YDataVaries Or mvarInternalType.Periodic) Then
                    TransientDataExists = True
                End If
            Case GlobalDeclarations.enmPump
                Select Case JPump.TransientModel
                    Case GlobalDeclarations.PumpTransientModeEnum.ptRigidColumn, GlobalDeclarations.PumpTransientModeEnum.ptNone
                        TransientDataExists = False
                    Case Else 'elastic rigid column, simple surge tank model, or simple air chamber
                        If CBool(JPump.TransientData(GlobalDeclarations.gePumpExtractionHours).YDataVaries(1)) Then TransientDataExists = True
                        ' This check relies on the numeric order of PumpTransientModeEnum, so
                        ' ptElasticSurgeTank and every later mode report transient data even when
                        ' extraction hours do not vary.
                        If JPump.TransientModel >= GlobalDeclarations.PumpTransientModeEnum.ptElasticSurgeTank Then TransientDataExists = True
                End Select
        End Select

    End Function

End Class
