' Rebuilds two per-scenario key/value collections, mvarOutputData from the scenario's output
' display options and mvarSettingsData from its general settings and solution controls. Each
' method clears its collection and then adds an entry only where the scenario's value differs from
' the matching parent value. A rule flag skips that comparison and writes every entry: it is set
' for the scenario at index 1 in ScenarioMgr, when ForceFullBuild is passed, or when
' DisconnectedFlag is set. AddOutputParameterToLists serves the output method by turning each
' display-order table into an order string and a units string.
Option Strict Off
Option Explicit On

Imports System.IO
Imports NationalInstruments.Analysis
Imports NationalInstruments.Common
Imports CodeBase.CommonNumbers
Imports CodeBase.CommonStrings
Imports System.Resources
Imports DevExpress.Spreadsheet

Partial Friend Class Scenario
	
	
	' 3/10/2016
	' Solution Control Properties
	
	
	'Settings data
    'unique output data defined here

	Private ScenarioLastWorkspaceXValue As Single
	''' <summary>
	''' Workspace X/Y and zoom are written to mvarSettingsData on every call, with no comparison
	''' against a parent value.
	''' </summary>
	Private ScenarioLastWorkspaceYValue As Single
	Private ScenarioLastZoom As Single
	
	
	''' <summary>
	''' Written as the "OutputFile" setting: the text is trimmed, and "None" is stored when the
	''' field is Nothing or empty.
	''' </summary>
	Private mvarScenarioOutputFileName As String
	''' <summary>
	''' The analysis type, the SLR model and the PFA access value are stored through ToSTR then
	''' CDecimalWrite; PFA access is written only while PFAEnabled is set.
	''' </summary>
	Private ScenarioAnalysisType As Integer
	Private ScenarioSSLModel As Integer
    Private ScenarioPFAAccess As Integer
    ''' <summary>
    ''' Adds two entries for one output table, keyed "&lt;OutputClassName&gt; Order" and
    ''' "&lt;OutputClassName&gt; Units", each a comma-joined list over elements 1 to NumParamsUsed,
    ''' so element 0 of the array is never read. For example, three parameters with ParamIDs 5, 2, 9
    ''' give an Order value of "5,2,9". A count of zero or less adds both keys with empty strings.
    ''' </summary>
    Private Sub AddOutputParameterToLists(ByVal NumParamsUsed As Integer, ByVal CurrentOutputDisplayStruct() As ComponentData.OutputDisplayStruct, ByVal OutputClassName As String)

        ' One builder is reused for both strings and is emptied between them.
        Dim temp_string As New System.Text.StringBuilder

        For i = 1 To NumParamsUsed
            ' The separator goes before every element except the first, so there is no leading or
            ' trailing comma.
            If i > 1 Then
                temp_string.Append(",")
            End If
            temp_string.Append(ToSTR(CurrentOutputDisplayStruct(i).ParamID))
        Next i

        mvarOutputData.Add(OutputClassName & " Order", temp_string.ToString)
        ' Without this Clear, the Units string would start with the whole Order list.
        temp_string.Clear()

        For i = 1 To NumParamsUsed
            If i > 1 Then
                temp_string.Append(",")
            End If
            temp_string.Append(CurrentOutputDisplayStruct(i).OutputDisplayUnits)
        Next i
        mvarOutputData.Add(OutputClassName & " Units", temp_string.ToString)
    End Sub

	
	''' <summary>
	''' Builds mvarOutputData as the scenario's output settings that differ from the parent's. Each
	''' display-order table is handled the same way: if it differs in any way, it is written out in
	''' full. Scalar options are written one by one, and the valve/detail flags are packed into one
	''' positional string. The rule flag forces every entry. The slurry tables are the exception and
	''' appear only in settling mode.
	''' </summary>
	Friend Sub UpdateCurrentScenarioOutputData(Optional ByRef ForceFullBuild As Boolean = False)

        Dim tempstring As New System.Text.StringBuilder
        Dim i As Integer

        Dim DataChanged As Boolean
        Dim rule_check As Boolean

        ' Only in EXE_Mode does a failing statement get skipped while the rest of the build goes
        ' on, which can leave a partial collection. In other modes errors propagate to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        rule_check = False

        ' The collection is rebuilt from scratch each call, so entries from an earlier call cannot
        ' linger.
        mvarOutputData.Clear()

        ' Any one of three conditions makes rule_check true, and then every section below is
        ' written regardless of the parent comparison.
        If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            rule_check = True
        Else
            If ForceFullBuild Then
                rule_check = True
            ElseIf DisconnectedFlag Then
                rule_check = True
            End If
        End If

        'PIPE DATA PARAMETER ID BY COLUMN DISPLAY NUMBER
        With ScenarioOutputData
            DataChanged = False
            ' A table counts as changed when the used counts differ, or the rule is on, or any
            ' element from 1 to the count has a different ParamID or different units. Checking the
            ' counts first keeps the element loop inside the parent's used range. The loop stops
            ' at the first difference.
            If (.NumPipeParamsUsed <> mvarParentOutputData.NumPipeParamsUsed) Or rule_check Then
                DataChanged = True
            Else
                For i = 1 To .NumPipeParamsUsed
                    If .DisplayOrderPipe(i).ParamID <> mvarParentOutputData.DisplayOrderPipe(i).ParamID Then
                        DataChanged = True
                        Exit For
                    ElseIf .DisplayOrderPipe(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderPipe(i).OutputDisplayUnits Then
                        DataChanged = True
                        Exit For
                    End If
                Next i
            End If
            If DataChanged Then
                ' The whole pipe table is written, not only the elements that differ, so a reader
                ' always receives a complete order and unit list.
                Call AddOutputParameterToLists(.NumPipeParamsUsed, .DisplayOrderPipe, "Pipe Data")
            End If

            'JUNCTION DATA PARAMETER ID BY COLUMN DISPLAY NUMBER
            DataChanged = False
            ' Junction columns use the same change test and full rewrite as the pipe table, under
            ' the key prefix "Junction Data".
            If (.NumJctParamsUsed <> mvarParentOutputData.NumJctParamsUsed) Or rule_check Then
                DataChanged = True
            Else
                For i = 1 To .NumJctParamsUsed
                    If .DisplayOrderJct(i).ParamID <> mvarParentOutputData.DisplayOrderJct(i).ParamID Then
                        DataChanged = True
                        Exit For
                    ElseIf .DisplayOrderJct(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderJct(i).OutputDisplayUnits Then
                        DataChanged = True
                        Exit For
                    End If
                Next i
            End If
            If DataChanged Then
                Call AddOutputParameterToLists(.NumJctParamsUsed, .DisplayOrderJct, "Junction Data")
            End If

            'PIPE TRANSIENT DATA PARAMETER ID BY COLUMN DISPLAY NUMBER
            DataChanged = False
            ' Same change test and full rewrite for the pipe transient table, under "Pipe
            ' Transient Data".
            If (.NumPipeTransParamsUsed <> mvarParentOutputData.NumPipeTransParamsUsed) Or rule_check Then
                DataChanged = True
            Else
                For i = 1 To .NumPipeTransParamsUsed
                    If .DisplayOrderPipeTrans(i).ParamID <> mvarParentOutputData.DisplayOrderPipeTrans(i).ParamID Then
                        DataChanged = True
                        Exit For
                    ElseIf .DisplayOrderPipeTrans(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits Then
                        DataChanged = True
                        Exit For
                    End If
                Next i
            End If
            If DataChanged Then
                Call AddOutputParameterToLists(.NumPipeTransParamsUsed, .DisplayOrderPipeTrans, "Pipe Transient Data")
            End If

            'JCT TRANSIENT DATA PARAMETER ID BY COLUMN DISPLAY NUMBER
            DataChanged = False
            ' Same change test and full rewrite for the junction transient table; its key prefix
            ' is "Jct Transient Data".
            If (.NumJctTransParamsUsed <> mvarParentOutputData.NumJctTransParamsUsed) Or rule_check Then
                DataChanged = True
            Else
                For i = 1 To .NumJctTransParamsUsed
                    If .DisplayOrderJctTrans(i).ParamID <> mvarParentOutputData.DisplayOrderJctTrans(i).ParamID Then
                        DataChanged = True
                        Exit For
                    ElseIf .DisplayOrderJctTrans(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderJctTrans(i).OutputDisplayUnits Then
                        DataChanged = True
                        Exit For
                    End If
                Next i
            End If
            If DataChanged Then
                Call AddOutputParameterToLists(.NumJctTransParamsUsed, .DisplayOrderJctTrans, "Jct Transient Data")
            End If

            'PUMP SUMMARY PARAMETER ID BY COLUMN DISPLAY NUMBER
            DataChanged = False
            ' Same change test and full rewrite for the pump summary table, under "Pump Summary".
            If (.NumPumpSumParamsUsed <> mvarParentOutputData.NumPumpSumParamsUsed) Or rule_check Then
                DataChanged = True
            Else
                For i = 1 To .NumPumpSumParamsUsed
                    If .DisplayOrderPumpSum(i).ParamID <> mvarParentOutputData.DisplayOrderPumpSum(i).ParamID Then
                        DataChanged = True
                        Exit For
                    ElseIf .DisplayOrderPumpSum(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderPumpSum(i).OutputDisplayUnits Then
                        DataChanged = True
                        Exit For
                    End If
                Next i
            End If
            If DataChanged Then
                Call AddOutputParameterToLists(.NumPumpSumParamsUsed, .DisplayOrderPumpSum, "Pump Summary")
            End If

            'VALVE SUMMARY PARAMETER ID BY COLUMN DISPLAY NUMBER
            DataChanged = False
            ' Same change test and full rewrite for the valve summary table, under "Valve
            ' Summary".
            If (.NumValveSumParamsUsed <> mvarParentOutputData.NumValveSumParamsUsed) Or rule_check Then
                DataChanged = True
            Else
                For i = 1 To .NumValveSumParamsUsed
                    If .DisplayOrderValveSum(i).ParamID <> mvarParentOutputData.DisplayOrderValveSum(i).ParamID Then
                        DataChanged = True
                        Exit For
                    ElseIf .DisplayOrderValveSum(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderValveSum(i).OutputDisplayUnits Then
                        DataChanged = True
                        Exit For
                    End If
                Next i
            End If
            If DataChanged Then
                Call AddOutputParameterToLists(.NumValveSumParamsUsed, .DisplayOrderValveSum, "Valve Summary")
            End If

            ' The slurry tables are considered only in settling slurry mode. In any other mode no
            ' slurry keys are added, even when rule_check is true.
            If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
                'SLURRY DATA PARAMETER ID BY COLUMN DISPLAY NUMBER
                DataChanged = False
                If (.NumSlurryParamsUsed <> mvarParentOutputData.NumSlurryParamsUsed) Or rule_check Then
                    DataChanged = True
                Else
                    For i = 1 To .NumSlurryParamsUsed
                        If .DisplayOrderSlurry(i).ParamID <> mvarParentOutputData.DisplayOrderSlurry(i).ParamID Then
                            DataChanged = True
                            Exit For
                        ElseIf .DisplayOrderSlurry(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderSlurry(i).OutputDisplayUnits Then
                            DataChanged = True
                            Exit For
                        End If
                    Next i
                End If
                If DataChanged Then
                    Call AddOutputParameterToLists(.NumSlurryParamsUsed, .DisplayOrderSlurry, "Slurry Output")
                End If
            End If

            ' The slurry transient table has the same settling-mode condition and the same change
            ' test as the slurry table above.
            If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
                'SLURRY TRANS DATA PARAMETER ID BY COLUMN DISPLAY NUMBER
                DataChanged = False
                If (.NumSlurryTransParamsUsed <> mvarParentOutputData.NumSlurryTransParamsUsed) Or rule_check Then
                    DataChanged = True
                Else
                    For i = 1 To .NumSlurryTransParamsUsed
                        If .DisplayOrderSlurryTrans(i).ParamID <> mvarParentOutputData.DisplayOrderSlurryTrans(i).ParamID Then
                            DataChanged = True
                            Exit For
                        ElseIf .DisplayOrderSlurryTrans(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits Then
                            DataChanged = True
                            Exit For
                        End If
                    Next i
                End If
                If DataChanged Then
                    Call AddOutputParameterToLists(.NumSlurryTransParamsUsed, .DisplayOrderSlurryTrans, "Slurry Transient")
                End If
            End If
            'FORCE SUMMARY PARAMETER ID BY COLUMN DISPLAY NUMBER
            DataChanged = False
            ' The force summary is checked in every slurry mode, with the same change test as the
            ' other tables.
            If (.NumForceSumParamsUsed <> mvarParentOutputData.NumForceSumParamsUsed) Or rule_check Then
                DataChanged = True
            Else
                For i = 1 To .NumForceSumParamsUsed
                    If .DisplayOrderForceSum(i).ParamID <> mvarParentOutputData.DisplayOrderForceSum(i).ParamID Then
                        DataChanged = True
                        Exit For
                    ElseIf .DisplayOrderForceSum(i).OutputDisplayUnits <> mvarParentOutputData.DisplayOrderForceSum(i).OutputDisplayUnits Then
                        DataChanged = True
                        Exit For
                    End If
                Next i
            End If
            If DataChanged Then
                Call AddOutputParameterToLists(.NumForceSumParamsUsed, .DisplayOrderForceSum, "Force Summary Data")
            End If

            'OTHER OUTPUT PARAMETERS
            tempstring.Clear()
            ' A positional, comma-separated record starts with seven empty fields. Each append
            ' below adds exactly one comma, either with a value or alone, so every flag keeps a
            ' fixed position whether it changed or not. BalanceDetail lands in field 8, the valve
            ' flags in fields 9 to 12, DetailedOptControls in 13, field 14 stays empty, and
            ' ShowThreeWayValves is in 15, for 15 fields in all.
            tempstring.Append(",,,,,,")   'PIPING, FITTINGS, EQ, PUMPS, VALVES

            'BALANCE DETAIL
            If Not (.BalanceDetail = mvarParentOutputData.BalanceDetail) Or rule_check Then
                tempstring.Append("," & ToSTR(.BalanceDetail))
            Else
                ' An unchanged flag still takes its slot as an empty field, so the values that
                ' follow do not shift position.
                tempstring.Append(",")
            End If

            'SHOW VALVES FLAG
            If Not (.ShowControlValves = mvarParentOutputData.ShowControlValves) Or rule_check Then
                tempstring.Append("," & ToSTR(.ShowControlValves))
            Else
                tempstring.Append(",")
            End If

            If Not (.ShowReliefValves = mvarParentOutputData.ShowReliefValves) Or rule_check Then
                tempstring.Append("," & ToSTR(.ShowReliefValves))
            Else
                tempstring.Append(",")
            End If

            If Not (.ShowCheckValves = mvarParentOutputData.ShowCheckValves) Or rule_check Then
                tempstring.Append("," & ToSTR(.ShowCheckValves))
            Else
                tempstring.Append(",")
            End If

            If Not (.ShowRegularValves = mvarParentOutputData.ShowRegularValves) Or rule_check Then
                tempstring.Append("," & ToSTR(.ShowRegularValves))
            Else
                tempstring.Append(",")
            End If

            If Not (.DetailedOptControls = mvarParentOutputData.DetailedOptControls) Or rule_check Then
                tempstring.Append("," & ToSTR(.DetailedOptControls))
            Else
                tempstring.Append(",")
            End If

            ' This comma keeps field 14 empty on every call, which places ShowThreeWayValves in
            ' field 15.
            tempstring.Append(",")

            If Not (.ShowThreeWayValves = mvarParentOutputData.ShowThreeWayValves) Or rule_check Then
                tempstring.Append("," & ToSTR(.ShowThreeWayValves))
            Else
                tempstring.Append(",")
            End If

            Dim outputstring As String
            outputstring = tempstring.ToString
            ' When no flag in the record was written, AreAllFieldsNull lets the "General Section
            ' Options" entry be left out, so an all-empty record is never stored.
            If Not CodeBase.CommonStrings.AreAllFieldsNull(outputstring) Then
                mvarOutputData.Add("General Section Options", tempstring.ToString)
            End If

            'COLUMN HEADER NUMBER WRAP
            If Not (.WrapHeaders = mvarParentOutputData.WrapHeaders) Or rule_check Then '(3,5,0,41)
                ' From here on, each scalar output option is compared with the parent on its own
                ' and written as a separate key.
                mvarOutputData.Add("Wrap Headers", ToSTR(.WrapHeaders))
            End If

            'ACCURACY INCLUDING EXPONENTIAL #'S (5,1,0,42)
            If Not (.Digits = mvarParentOutputData.Digits) Or rule_check Then
                mvarOutputData.Add("Digits", ToSTR(.Digits))
            End If

            'ACCURACY INCLUDING EXPONENTIAL #'S (5,1,0,42)
            If Not (.Exponential = mvarParentOutputData.Exponential) Or rule_check Then
                mvarOutputData.Add("Use Exponential", ToSTR(.Exponential))
            End If

            'ACCURACY INCLUDING EXPONENTIAL #'S (5,1,0,42)
            If Not (.DecAlign = mvarParentOutputData.DecAlign) Or rule_check Then
                mvarOutputData.Add("Column Alignment", ToSTR(.DecAlign))
            End If

            'ACCURACY INCLUDING EXPONENTIAL #'S (5,1,0,42)
            If Not (.Limit = mvarParentOutputData.Limit) Or rule_check Then
                mvarOutputData.Add("Magnitude Limit", ToSTR(.Limit))
            End If

            'PRINT OUTPUT
            If Not (.OutputToPrinter = mvarParentOutputData.OutputToPrinter) Or rule_check Then
                mvarOutputData.Add("Output To Printer", ToSTR(.OutputToPrinter))
            End If

            'OUTPUT FILE SELECTION (5,6,0,46)
            If Not (.OutputToFile = mvarParentOutputData.OutputToFile) Or rule_check Then
                mvarOutputData.Add("Output To File", ToSTR(.OutputToFile))
            End If

            'AUTO TRANSFER RESULTS
            If Not (.AutoTransfer = mvarParentOutputData.AutoTransfer) Or rule_check Then
                mvarOutputData.Add("Auto Transfer Results", ToSTR(.AutoTransfer))
            End If

            'TRANSFER VALVE STATE
            If Not (.XferValveState = mvarParentOutputData.XferValveState) Or rule_check Then
                mvarOutputData.Add("Transfer Valve State", ToSTR(.XferValveState))
            End If

            'SAVE MODEL AFTER TRANSFER?
            If Not (.SaveModel = mvarParentOutputData.SaveModel) Or rule_check Then
                mvarOutputData.Add("Save Model After Transfer", ToSTR(.SaveModel))
            End If

            'PRINT OUTPUT TITLE ON REPORTS (5,4,0,44)
            If .Title <> mvarParentOutputData.Title Or rule_check Then
                mvarOutputData.Add("Analysis Title", .Title)
            End If

            'PRINT OUTPUT REFERENCE ON REPORTS (5,4,0,44)
            If .OutputReference <> mvarParentOutputData.OutputReference Or rule_check Then
                mvarOutputData.Add("Analysis Reference", RemoveNotesCRLF(.OutputReference))
            End If

            'GUI COLORS
            If Not (.DesignAlertReverseColors = mvarParentOutputData.DesignAlertReverseColors) Or rule_check Then
                ' The reverse-colors flag passes through its string form and CBool before
                ' CBooleanWrite formats the stored value.
                mvarOutputData.Add("DAReverseColors", CBooleanWrite(CBool(.DesignAlertReverseColors.ToString)))
            End If

            ' Color inequality in System.Drawing also compares name and known-color state, so a
            ' named color and an unnamed color with the same ARGB count as different and get
            ' written. The stored value is the OLE color from ColorTranslator.ToOle, which drops
            ' alpha and puts red in the low byte, so Color.Red is stored as 255.
            If .DesignAlertBackColor <> mvarParentOutputData.DesignAlertBackColor Or rule_check Then
                mvarOutputData.Add("DABackColor", ToSTR(System.Drawing.ColorTranslator.ToOle(.DesignAlertBackColor)))
            End If

            If .DesignAlertForeColor <> mvarParentOutputData.DesignAlertForeColor Or rule_check Then
                mvarOutputData.Add("DAForeColor", ToSTR(System.Drawing.ColorTranslator.ToOle(.DesignAlertForeColor)))
            End If

            ' The grid header and fixed-column colors follow the same compare-then-ToOle pattern
            ' as the design alert colors.
            If .HeaderColor <> mvarParentOutputData.HeaderColor Or rule_check Then
                mvarOutputData.Add("GridHeaderColor", ToSTR(System.Drawing.ColorTranslator.ToOle(.HeaderColor)))
            End If

            If .FixedColColor <> mvarParentOutputData.FixedColColor Or rule_check Then
                mvarOutputData.Add("GridFixedColumnColor", ToSTR(System.Drawing.ColorTranslator.ToOle(.FixedColColor)))
            End If

            ' ShowGridsBW is turned to text with ToSTR, converted by CBool, and then formatted by
            ' CBooleanWrite. This differs from the neighbouring flags, which are stored with ToSTR
            ' alone.
            If Not (.ShowGridsBW = mvarParentOutputData.ShowGridsBW) Or rule_check Then
                mvarOutputData.Add("ShowGridsBW", CBooleanWrite(CBool(ToSTR(.ShowGridsBW))))
            End If

            If Not (.ShowResultsDiagCol = mvarParentOutputData.ShowResultsDiagCol) Or rule_check Then
                mvarOutputData.Add("ShowResultsDiagCol", ToSTR(.ShowResultsDiagCol))
            End If

            ' The transient max/min table type and the per-junction message limit are stored as
            ' plain ToSTR text when they differ from the parent.
            If Not (.MaxMinTransientType = mvarParentOutputData.MaxMinTransientType) Or rule_check Then
                mvarOutputData.Add("MaxMin Table", ToSTR(.MaxMinTransientType))
            End If

            If Not (.MaxMesagesPerJct = mvarParentOutputData.MaxMesagesPerJct) Or rule_check Then
                mvarOutputData.Add("Max Trans Messages", ToSTR(.MaxMesagesPerJct))
            End If

            ' The force-summary friction and momentum options are written one by one, independent
            ' of whether the force summary table above changed.
            If Not (.ForceIncFriction = mvarParentOutputData.ForceIncFriction) Or rule_check Then
                mvarOutputData.Add("Include Friction", ToSTR(.ForceIncFriction))
            End If

            If Not (.ForceIncMomemtum = mvarParentOutputData.ForceIncMomemtum) Or rule_check Then
                mvarOutputData.Add("Include Momentum", ToSTR(.ForceIncMomemtum))
            End If

            If Not (.ShowJctConnectors = mvarParentOutputData.ShowJctConnectors) Or rule_check Then
                mvarOutputData.Add("Show Jct Connectors", ToSTR(.ShowJctConnectors))
            End If

        End With

    End Sub
	
	
	
	''' <summary>
	''' Builds mvarSettingsData, which holds the scenario-level values plus solution-control
	''' settings that differ from mvarParentSolutionCtrl. The rule_override flag comes from the same
	''' three conditions as rule_check in UpdateCurrentScenarioOutputData and forces every compared
	''' entry. A few scenario entries are written on every call with no comparison.
	''' </summary>
	Friend Sub UpdateCurrentScenarioSettings(Optional ByRef ForceFullBuild As Boolean = False)
		
        ' As in the output method, errors are skipped only in EXE_Mode, which can leave the
        ' settings collection partly built.
        If EXE_Mode Then
            On Error Resume Next
        End If
		
		Dim DataChanged As Boolean
		Dim rule_override As Boolean
		
		With Me
			
			' Clearing first means that a setting which now matches the parent disappears from the
			' collection instead of keeping an old value.
			mvarSettingsData.Clear()
			
			rule_override = False
			' Index 1 in ScenarioMgr, ForceFullBuild or DisconnectedFlag each make every compared
			' setting below be written.
			If ScenarioMgr.GetScenarioIndex(.FullPath) = 1 Then
				rule_override = True
			Else
				If ForceFullBuild Then
					rule_override = True
				ElseIf DisconnectedFlag Then
					rule_override = True
				End If
			End If
			
			'scenario parameters
			
            mvarSettingsData.Add("ChecklistFlags", ToSTR(ScenarioChecklist(0)) & ", " & ToSTR(ScenarioChecklist(1)) & ", " & ToSTR(ScenarioChecklist(2)) & ", " & ToSTR(ScenarioChecklist(3)) & ", " & ToSTR(ScenarioChecklist(4)) & ", " & ToSTR(ScenarioChecklist(5)) & ", " & ToSTR(ScenarioChecklist(6)) & ", " & ToSTR(ScenarioChecklist(7)) & ", " & ToSTR(ScenarioChecklist(8)))

			' ChecklistFlags, AnalysisType, SLRModel, the workspace position, Zoom and OutputFile
			' are added on every call without a parent check. Their numeric values go through
			' ToSTR and then CDecimalWrite.
			mvarSettingsData.Add("AnalysisType", CDecimalWrite(ToSTR(ScenarioAnalysisType)))
			
			mvarSettingsData.Add("SLRModel", CDecimalWrite(ToSTR(ScenarioSSLModel)))
			
            ' The PFA access entry is left out entirely when PFAEnabled is false, even under
            ' rule_override.
            If PFAEnabled Then
                mvarSettingsData.Add("PFA Access", CDecimalWrite(ToSTR(ScenarioPFAAccess)))
            End If
			
			mvarSettingsData.Add("LastWorkspaceXValue", CDecimalWrite(ToSTR(ScenarioLastWorkspaceXValue)))
			mvarSettingsData.Add("LastWorkspaceYValue", CDecimalWrite(ToSTR(ScenarioLastWorkspaceYValue)))
			mvarSettingsData.Add("Zoom", CDecimalWrite(ToSTR(ScenarioLastZoom)))
			
			' The background picture path is the only scenario-level value here that is compared
			' with a parent value.
			If ScenarioBackgroundPicturePath <> mvarParentBackgroundPicturePath Or rule_override Then
                mvarSettingsData.Add("BackgroundPicturePath", ScenarioBackgroundPicturePath)
			End If
			' A name of only spaces is not empty, so it passes the check and is stored as an empty
			' string after Trim. Only Nothing or "" produce "None".
			mvarSettingsData.Add("OutputFile", If(Not String.IsNullOrEmpty(mvarScenarioOutputFileName), mvarScenarioOutputFileName.Trim, "None"))
			
			
			' The entries below compare mvarScenarioSolutionCtrl with mvarParentSolutionCtrl field
			' by field, and each one is written when it differs or when rule_override is set.
			With mvarScenarioSolutionCtrl
				
				'PRESSURE TOLERANCE TYPE
				If .PressureType <> mvarParentSolutionCtrl.PressureType Or rule_override Then
                    mvarSettingsData.Add("PresTolType", ToSTR(.PressureType))
				End If
				
				'ABSOLUTE PRESSURE TOLERANCE TYPE
				If .AbsPressureType <> mvarParentSolutionCtrl.AbsPressureType Or rule_override Then
                    mvarSettingsData.Add("PresAbsTolType", ToSTR(.AbsPressureType))
				End If
				
				'ABSOLUTE PRESSURE TOLERANCE VALUE
				If .AbsPressure <> mvarParentSolutionCtrl.AbsPressure Or .PressureUnits <> mvarParentSolutionCtrl.PressureUnits Or rule_override Then
                    mvarSettingsData.Add("PresAbsTol", CDecimalWrite(ToSTR(.AbsPressure)) & "," & .PressureUnits)
				End If
				
				'RELATIVE PRESSURE TOLERANCE
				If .RelPressure <> mvarParentSolutionCtrl.RelPressure Or rule_override Then
                    mvarSettingsData.Add("PresRelTol", CDecimalWrite(ToSTR(.RelPressure)))
				End If
				
				'EXHAUSTIVE
				If .UseExhaustivePressureTolerance <> mvarParentSolutionCtrl.UseExhaustivePressureTolerance Or rule_override Then
                    mvarSettingsData.Add("Exhaustive", CDecimalWrite(ToSTR(.UseExhaustivePressureTolerance)))
				End If
				
				'FLOW TOLERANCE TYPE
				If .FlowType <> mvarParentSolutionCtrl.FlowType Or rule_override Then
                    ' The flow tolerance entries mirror the pressure ones: type, absolute type,
                    ' absolute value with units, and relative value.
                    mvarSettingsData.Add("FlowTolType", ToSTR(.FlowType))
				End If
				
				'ABSOLUTE FLOW TOLERANCE TYPE
				If .AbsFlowType <> mvarParentSolutionCtrl.AbsFlowType Or rule_override Then
                    mvarSettingsData.Add("FlowAbsTolType", ToSTR(.AbsFlowType))
				End If
				
				'ABSOLUTE FLOW TOLERANCE VALUE
				If .AbsFlow <> mvarParentSolutionCtrl.AbsFlow Or .FlowUnits <> mvarParentSolutionCtrl.FlowUnits Or rule_override Then
                    mvarSettingsData.Add("FlowAbsTol", CDecimalWrite(ToSTR(.AbsFlow)) & "," & .FlowUnits)
				End If
				
				'RELATIVE FLOW TOLERANCE
				If .RelFlow <> mvarParentSolutionCtrl.RelFlow Or rule_override Then
                    mvarSettingsData.Add("FlowRelTol", CDecimalWrite(ToSTR(.RelFlow)))
				End If
				
				'CONCENTRATION TOLERANCE TYPE
				If .ConcentrationType <> mvarParentSolutionCtrl.ConcentrationType Or rule_override Then
                    ' Concentration has no absolute-type entry of its own. Only its type, its
                    ' absolute value with units and its relative value are written.
                    mvarSettingsData.Add("ConsTolType", ToSTR(.ConcentrationType))
				End If
				
				'ABSOLUTE CONCENTRATION TOLERANCE VALUE
				If .AbsConcentration <> mvarParentSolutionCtrl.AbsConcentration Or .ConcentrationUnits <> mvarParentSolutionCtrl.ConcentrationUnits Or rule_override Then
                    mvarSettingsData.Add("ConsAbsTol", CDecimalWrite(ToSTR(.AbsConcentration)) & "," & .ConcentrationUnits)
				End If
				
				'RELATIVE CONCENTRATION TOLERANCE
				If .RelConcentration <> mvarParentSolutionCtrl.RelConcentration Or rule_override Then
                    mvarSettingsData.Add("ConsRelTol", CDecimalWrite(ToSTR(.RelConcentration)))
				End If
				
				'RELAXATION TYPE
				If .RelaxationType <> mvarParentSolutionCtrl.RelaxationType Or rule_override Then
                    mvarSettingsData.Add("RelaxationType", ToSTR(.RelaxationType))
				End If
				
				'FLOW RELAXATION VALUE
				If .FlowRelaxation <> mvarParentSolutionCtrl.FlowRelaxation Or rule_override Then
                    mvarSettingsData.Add("FlowRelaxation", CDecimalWrite(ToSTR(.FlowRelaxation)))
				End If
				
				'PRESSURE RELAXATION VALUE
				If .PressureRelaxation <> mvarParentSolutionCtrl.PressureRelaxation Or rule_override Then
                    mvarSettingsData.Add("PresRelaxation", CDecimalWrite(ToSTR(.PressureRelaxation)))
				End If
				
				'RESISTANCE RELAXATION VALUE
				If .ResistanceRelaxation <> mvarParentSolutionCtrl.ResistanceRelaxation Or rule_override Then
                    mvarSettingsData.Add("ResistRelaxation", CDecimalWrite(ToSTR(.ResistanceRelaxation)))
				End If
				
				'temporature upper limit
				If .MaxTemperatureLimit <> mvarParentSolutionCtrl.MaxTemperatureLimit Or .MaxMinTemperatureLimitUnits <> mvarParentSolutionCtrl.MaxMinTemperatureLimitUnits Or rule_override Then
                    mvarSettingsData.Add("TempLimitUpper", CDecimalWrite(ToSTR(.MaxTemperatureLimit)) & "," & .MaxMinTemperatureLimitUnits)
				End If
				
				'temperature lower limit
				If .MinTemperatureLimit <> mvarParentSolutionCtrl.MinTemperatureLimit Or .MaxMinTemperatureLimitUnits <> mvarParentSolutionCtrl.MaxMinTemperatureLimitUnits Or rule_override Then
                    mvarSettingsData.Add("TempLimitLower", CDecimalWrite(ToSTR(.MinTemperatureLimit)) & "," & .MaxMinTemperatureLimitUnits)
				End If
				
				
				'pressure upper limit
				If .MaxPressureLimit <> mvarParentSolutionCtrl.MaxPressureLimit Or .MaxMinPressureLimitUnits <> mvarParentSolutionCtrl.MaxMinPressureLimitUnits Or rule_override Then
                    mvarSettingsData.Add("PresLimitUpper", CDecimalWrite(ToSTR(.MaxPressureLimit)) & "," & .MaxMinPressureLimitUnits)
				End If
				
				'pressure lower limit
				If .MinPressureLimit <> mvarParentSolutionCtrl.MinPressureLimit Or .MaxMinPressureLimitUnits <> mvarParentSolutionCtrl.MaxMinPressureLimitUnits Or rule_override Then
                    mvarSettingsData.Add("PresLimitLower", CDecimalWrite(ToSTR(.MinPressureLimit)) & "," & .MaxMinPressureLimitUnits)
				End If
				
				
				'FLOW BALANCE?
				If .FlowBalance <> mvarParentSolutionCtrl.FlowBalance Or rule_override Then
                    mvarSettingsData.Add("FlowBalance", CBooleanWrite(.FlowBalance))
				End If
				
				'ENERGY BALANCE?
				If .EnergyBalance <> mvarParentSolutionCtrl.EnergyBalance Or rule_override Then
                    mvarSettingsData.Add("EnergyBalance", CBooleanWrite(.EnergyBalance))
				End If
                
				'CONCENTRATION BALANCE?
				If .ConcentrationBalance <> mvarParentSolutionCtrl.ConcentrationBalance Or rule_override Then
                    mvarSettingsData.Add("ConcentrationBalance", CBooleanWrite(.ConcentrationBalance))
				End If
				
				'SOLUTION MAX ITERATIONS
				If .MaxIterations <> mvarParentSolutionCtrl.MaxIterations Or rule_override Then
                    mvarSettingsData.Add("Maximum Iterations", ToSTR(.MaxIterations))
				End If
				
				'KEEP SOLUTION HISTORY
				If .KeepHistory <> mvarParentSolutionCtrl.KeepHistory Or rule_override Then
                    mvarSettingsData.Add("Keep Iteration History", ToSTR(.KeepHistory))
				End If
				
				'MATRIX METHOD SCALING
				If .MatrixMethod <> mvarParentSolutionCtrl.MatrixMethod Or rule_override Then
                    mvarSettingsData.Add("Matrix Method", ToSTR(.MatrixMethod))
				End If
				
				'GS SOLUTION METHOD RELAXATION
				If .GSRelax <> mvarParentSolutionCtrl.GSRelax Or rule_override Then
                    mvarSettingsData.Add("GS Relax", CDecimalWrite(ToSTR(.GSRelax)))
				End If
				
				'MAX ITER BT FLOW CHANGE DETECT
				If .MaxIterBetweenFlowChangeLowering <> mvarParentSolutionCtrl.MaxIterBetweenFlowChangeLowering Or rule_override Then
                    mvarSettingsData.Add("AutoDetect", ToSTR(.MaxIterBetweenFlowChangeLowering))
				End If
				
				'AUTO RELAX
				If .UseAutoRelaxWhenFixed <> mvarParentSolutionCtrl.UseAutoRelaxWhenFixed Or rule_override Then
                    mvarSettingsData.Add("AutoRelax", ToSTR(.UseAutoRelaxWhenFixed))
				End If
				
				
				' VsmMultiplier is the last compared setting and uses the same decimal formatting
				' as the other numeric factors.
				If .VsmMultiplier <> mvarParentSolutionCtrl.VsmMultiplier Or rule_override Then
                    mvarSettingsData.Add("VsmMultiplier", CDecimalWrite(ToSTR(.VsmMultiplier)))
                End If
            End With
        End With
		
	End Sub
	
End Class
