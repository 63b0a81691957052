' Copies the properties chosen in a global-edit grid from a source junction onto this junction. A
' first pass over the grid decides whether the custom-component link must be refreshed, and that
' refresh runs before any field is copied. The error array is then reset, and a second pass walks
' every row ticked in column 1, dispatching on the row's RowData to copy, merge or delete the
' matching field. Combo texts choose between overwrite, keep-existing and delete modes, and
' group-membership failures are added to the shared error array. Unless the grid's top-left cell
' reads "Common Data", type-specific rows are then handed to the internal type object.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic

Partial Class JunctionCommon
	
    'Design Alerts

    'Misc.


    ''==========================================================
    ''====UTILITIES==============================================
    ''==========================================================
	''' <summary>
	''' Copies every row ticked in column 1 of GEGrid from SourceJct onto this junction. Returns
	''' True only when the material cost group step records an error, or when the type-specific copy
	''' returns True. Otherwise it returns False.
	''' </summary>
	Public Function CopyDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByRef GlobalJctChangeType As Integer = 1) As Boolean

		' Despite its name, this holds a workspace group index in the three max-cost-group cases,
		' where 0 means no matching group.
		Dim NewJctCurrentPumpConfigNum As Integer
		Dim jj As Integer
        Dim r As Integer
        ' Only element 1 is filled, with this junction's index, before the array is passed to
        ' UpdateCustomJcts with a count of 1.
        Dim JctIndeces(1) As Integer
        Dim tmpName As String
        Dim NumColors As Integer

		' In EXE mode any runtime error simply moves on to the next statement, so a failing row
		' does not stop the remaining rows from being copied; otherwise errors reach the caller.
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		CopyDataFromGrid = False
        Dim NeedsCustomUpdate As Boolean = False


        'UPDATE CUSTOM COMPONENT NAME HERE
        'AS A FUNCTION OF USER PREFERENCES.
        For r = 0 To GEGrid.Rows - 1
            ' The custom-name row is looked for before anything else is copied, because relinking
            ' the custom component must happen first and can change the source pump's
            ' configuration.
            Select Case GEGrid.RowData(r)
                Case jctcomlistItems.jctcomlistCustomName
                    'only update component database if name grid is checked
                    If GEGrid.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked Then
                        NeedsCustomUpdate = True

                    End If
                    ' The search stops at the first custom-name row whether or not it is ticked,
                    ' so a later duplicate row is never examined here.
                    Exit For

            End Select
        Next

        Dim SourceJctoldPump As Integer
        ' Runs only when the custom-name row was ticked; it adopts the source's custom name and
        ' re-registers this junction under that component's index.
        If NeedsCustomUpdate Then

            ' In case the user enters manual data that modifies the pump, which is common to data maps.
            If SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctPump Then
                ' The source's pump configuration is remembered because the custom update below
                ' can alter it.
                SourceJctoldPump = SourceJct.JPump.CurrentConfig
            End If

            'UPDATE ANY DATABASES THAT USE JCT OLDLIST INDEX - THIS JCT COULD
            '    ACTUALLY BE COPYING TO THE OLDLIST INDEX JCT
            JctIndeces(1) = JctIndexFromTag(mvarNumber)

            Dim CompIdx As Integer

            CompIdx = GetCustomCompIndex(SourceJct.CustomName)
            CustomName = SourceJct.CustomName

            UpdateCustomJcts(CompIdx, 1, JctIndeces, False, False)

            If SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctPump Then
                ' The saved configuration is written back only while it is still within the range
                ' 1 to NumConfigs; if the update left fewer configurations, the source keeps
                ' whatever the update set.
                If SourceJctoldPump <= SourceJct.JPump.NumConfigs Then                    'CHANGE PUMP PROPERTY (TAKES CARE OF COUNTCOMPLIST)
                    SourceJct.JPump.CurrentConfig = SourceJctoldPump
                End If
            End If

        End If


        ' The count is reset before the copy loop, so AddStringToErrorArray calls below start from
        ' an empty list that callers can read afterwards.
        ClearErrorArray()

		' Inside this block a leading dot reads from SourceJct, while an unqualified name reads or
		' writes this junction.
		With SourceJct

            For r = 0 To GEGrid.Rows - 1
                ' Column 1 holds the tick box; unticked rows are skipped, and rows whose RowData
                ' matches no case are ignored by Case Else.
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, r, 1) = CellCheckedSettings.flexChecked Then
                    Select Case GEGrid.RowData(r)
                        Case jctcomlistItems.jctcomlistName
                            Name = .Name
                        Case jctcomlistItems.jctcomlistCustomName
                            CustomName = .CustomName
                            'if the custom name is changed then we need to update any custom datbases this jct is in
                            NeedsCustomUpdate = True
                        Case jctcomlistItems.jctcomlistShow
                            ' Index 1 of IsTextShownOnWksp gives the number flag and index 2 gives
                            ' the name flag; the combo then decides how ShowNameNum follows them.
                            IsNumberShown = .IsTextShownOnWksp(1)
                            IsNameShown = .IsTextShownOnWksp(2)
                            ' The Name choice copies the source's whole ShowNameNum value, while
                            ' Number and None only touch the bits whose flag was just copied as
                            ' shown.
                            If GetGEJctGridComboListEnum(geJctShowOnWorkspaceComboText) = GEJctShowOnWorkspaceComboEnum.jctComboName Then
                                ShowNameNum = .ShowNameNum
                            ElseIf GetGEJctGridComboListEnum(geJctShowOnWorkspaceComboText) = GEJctShowOnWorkspaceComboEnum.jctComboNumber Then
                                If IsNumberShown Then
                                    ' PutBit is given 1 here and 0 in the None branch, at position
                                    ' 1 for the number and position 2 for the name; a flag that is
                                    ' not shown leaves its bit unchanged.
                                    PutBit(1, 1, ShowNameNum)
                                End If
                                If IsNameShown Then
                                    PutBit(1, 2, ShowNameNum)
                                End If
                            ElseIf GetGEJctGridComboListEnum(geJctShowOnWorkspaceComboText) = GEJctShowOnWorkspaceComboEnum.jctComboNone Then
                                If IsNumberShown Then
                                    PutBit(0, 1, ShowNameNum)
                                End If
                                If IsNameShown Then
                                    PutBit(0, 2, ShowNameNum)
                                End If
                            End If
                            
                        Case jctcomlistItems.jctcomlistElevation
                            'ELEVATION
                            If SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctGE Then
                            Else
                                ' Reached only when the source is not a GE junction; the units are
                                ' trimmed so that later unit comparisons see no padding.
                                Elevation = .Elevation
                                ElevationUnits = .ElevationUnits.Trim
                            End If
                        Case jctcomlistItems.jctcomlistElevationOut
                            'ELEVATION FOR OUTPUT
                            If SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctGE Then
                            Else
                                SecondElevationUsed = .SecondElevationUsed
                                ElevationOut = .ElevationOut
                                ' This junction's own stored elevation units are compared with the
                                ' source's, so the outlet value is copied even when they differ
                                ' and only a warning is shown.
                                If mvarElevationUnits <> .ElevationUnits.Trim Then
                                    tmpName = "There is an inconsistent units for the outlet elevation at junction J" & ToSTR(Number)
                                    ShowMessage(tmpName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                                End If
                            End If
                        Case jctcomlistItems.jctcomlistUseInElev
                            'ELEVATION FOR OUTPUT
                            If SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctGE Then
                            Else
                                SecondElevationUsed = .SecondElevationUsed
                                ' The outlet elevation is set from this junction's own Elevation,
                                ' which already holds the source value if the Elevation row came
                                ' earlier in the grid.
                                ElevationOut = Elevation
                            End If
                        Case jctcomlistItems.jctcomlistDesignFactor

                            'USER SPECIFIED DESIGN FACTOR (SEE ADVANCED TAB)
                            'E-07 DESIGN FACTOR NOT APPLICABLE TO JCT PUMPS
                            Select Case GlobalJctChangeType
                                ' Mode 0 copies to every junction except pumps, modes 1 and 2 copy
                                ' unconditionally, and any other mode leaves the design factor
                                ' alone; the parameter defaults to 1.
                                Case 0
                                    If JctType <> ComponentData.objtypesEnum.objtypeJctPump Then
                                        DesignFactor = SourceJct.DesignFactor
                                    End If
                                Case 1, 2
                                    DesignFactor = SourceJct.DesignFactor
                                Case Else
                            End Select
                        Case jctcomlistItems.jctcomlistInitialPressure
                            'INITIAL PRESSURE
                            If SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctGE Or SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctWQ Then
                            ElseIf GetGEJctGridComboListEnum(geJctInitialPressureComboText) = GEJctInitialPressureComboEnum.jctComboNewValue Then
                                'ALWAYS OVERWRITE TERM
                                InitialPressureType = SourceJct.InitialPressureType
                                ' Only the overwrite choice also copies InitialPressureType; the
                                ' keep-existing choice below copies just the value and units.
                                InitialPressure = SourceJct.InitialPressure
                                InitialPressureUnits = SourceJct.InitialPressureUnits.Trim
                            ElseIf GetGEJctGridComboListEnum(geJctInitialPressureComboText) = GEJctInitialPressureComboEnum.jctComboNew2 Then
                                'DON'T OVERWRITE ANY EXISTING TERMS (UNITS)
                                If Not UnitsExist(InitialPressureUnits) Then
                                    ' The keep-existing choice copies only when UnitsExist reports
                                    ' no units on this junction, so a junction that already has a
                                    ' pressure keeps it.
                                    InitialPressure = SourceJct.InitialPressure
                                    InitialPressureUnits = SourceJct.InitialPressureUnits.Trim
                                End If
                            End If
                        Case jctcomlistItems.jctcomlistInitialTemp
                            'INITIAL TEMPERATURE
                            If SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctGE Or SourceJct.JctType = ComponentData.objtypesEnum.objtypeJctWQ Then
                            ElseIf GetGEJctGridComboListEnum(geJctInitialTemperatureComboText) = GEJctInitialTemperatureComboEnum.jctComboNewValue Then
                                'ALWAYS OVERWRITE TERM
                                InitialTemperature = SourceJct.InitialTemperature
                                InitialTemperatureUnits = SourceJct.InitialTemperatureUnits.Trim
                            ElseIf GetGEJctGridComboListEnum(geJctInitialTemperatureComboText) = GEJctInitialTemperatureComboEnum.jctComboNew2 Then
                                'DON'T OVERWRITE TERMS IF UNITS CURRENTLY EXIST
                                If Not UnitsExist(InitialTemperatureUnits) Then
                                    ' As with pressure, a junction that already has temperature
                                    ' units keeps its own value.
                                    InitialTemperature = SourceJct.InitialTemperature
                                    InitialTemperatureUnits = SourceJct.InitialTemperatureUnits.Trim
                                End If
                            End If
                        Case jctcomlistItems.jctcomlistIcon
                            'ICON (ALSO UPDATED BY EXE IF ICONSIZE CHNAGES)
                            NumColors = .IconIndex 'QC200
                            ' The index is assigned before the ImageIndex test, so it is copied
                            ' even when no image is rebuilt.
                            IconIndex = .IconIndex
                            ' The picture is regenerated only when ImageIndex is above 0;
                            ' otherwise just the index changes and the colour and rotation are not
                            ' copied.
                            If ImageIndex > 0 Then
                                'LOAD NEW JUNCTION ICON
                                'QC254
                                Dim iColor As Color
                                iColor = SourceJct.WSLabelColor
                                ' An empty label colour and a negative icon index are replaced by
                                ' the toolbox defaults for the source's type, but only for drawing
                                ' the image.
                                If iColor.IsEmpty Then
                                    iColor = ComponentData.ToolboxData(SourceJct.JctType).UserDefaultColor
                                End If
                                Dim icoIndex As Integer = SourceJct.IconIndex
                                If icoIndex < 0 Then
                                    icoIndex = ComponentData.ToolboxData(SourceJct.JctType).UserDefaultIcon
                                End If

                                GoJunction.Image.Image = GetJunctionIcon(SourceJct.JctType, icoIndex, .IconRotation, iColor, False)
                                ' The stored values come straight from the source, so a negative
                                ' icon index or empty colour is kept as is even though the
                                ' defaults were used for drawing.
                                IconIndex = SourceJct.IconIndex
                                WSLabelColor = SourceJct.WSLabelColor
                                IconRotation = SourceJct.IconRotation

                            End If
                        Case jctcomlistItems.jctcomlistIconSize
                            'QC254
                            'IMAGE SIZE
                            ImageSize = SourceJct.ImageSize
                        Case jctcomlistItems.jctcomlistNotes
                            'Notes
                            If GetGEJctGridComboListEnum(geJctNotesComboText) = GEJctNotesComboEnum.jctComboNewValue Then
                                Notes = SourceJct.Notes
                            ElseIf GetGEJctGridComboListEnum(geJctNotesComboText) = GEJctNotesComboEnum.jctComboNew2 Then
                                ' When this junction already has notes, the source notes are
                                ' appended after a blank line and the result is passed through
                                ' RemoveNotesCRLF; with empty notes the source text is copied
                                ' directly.
                                If Not EmptyString(Notes) Then
                                    Notes = RemoveNotesCRLF(Notes & vbCrLf & vbCrLf & SourceJct.Notes, "", True)
                                Else
                                    Notes = SourceJct.Notes
                                End If
                            Else
                                ' A combo text that matches neither choice leaves the notes
                                ' unchanged and only writes a log entry.
                                WriteLog()
                            End If
                        Case jctcomlistItems.jctcomlistSpecialCondition
                            '[GE] SPECIAL CONDITIONS (TO BE IGNORED IN OPTIMISATION)
                            SpecialCondition = SourceJct.SpecialCondition
                        Case jctcomlistItems.jctcomlistDesignAlert

                            If GetGEJctGridComboListEnum(geJctDesignLimitsComboText) = GEJctDesignLimitsComboEnum.jctComboNewValue Then
                                ' The overwrite choice empties this junction's alerts and then
                                ' adds each source alert in turn, from 1 to NumDesignAlerts, with
                                ' its version.
                                ClearAllDesignAlerts()
                                For jj = 1 To SourceJct.NumDesignAlerts
                                    AddDesignAlert(SourceJct(jj), SourceJct.DesignAlertVersion(jj), ComponentData.objtypesEnum.objtypeJct)
                                Next
                            ElseIf GetGEJctGridComboListEnum(geJctDesignLimitsComboText) = GEJctDesignLimitsComboEnum.jctComboNew2 Then
                                For jj = 1 To SourceJct.NumDesignAlerts
                                    ' A result of 0 means this junction lacks that alert, so only
                                    ' missing ones are added and existing ones keep their
                                    ' versions.
                                    If GetDesignAlertIndexInObject(SourceJct(jj)) = 0 Then
                                        AddDesignAlert(SourceJct(jj), SourceJct.DesignAlertVersion(jj), ComponentData.objtypesEnum.objtypeJct)
                                    End If
                                Next
                            ElseIf GetGEJctGridComboListEnum(geJctDesignLimitsComboText) = GEJctDesignLimitsComboEnum.jctComboCurrent Then
                            ElseIf GetGEJctGridComboListEnum(geJctDesignLimitsComboText) = GEJctDesignLimitsComboEnum.jtcComboDelete Then
                                'DELETE ALL SELECTED
                                For jj = 1 To SourceJct.NumDesignAlerts
                                    ' The delete choice removes from this junction every alert
                                    ' that the source has and this junction also holds; alerts the
                                    ' source lacks are kept.
                                    Dim da As Integer = GetDesignAlertIndexInObject(SourceJct(jj))
                                    If da > 0 Then
                                        RemoveDesignAlert(SourceJct(jj))
                                    End If
                                Next
                            Else
                                WriteLog()
                            End If
                        Case jctcomlistItems.jctcomlistCostDBsUsed
                            ' Do nothing
                        Case jctcomlistItems.jctcomlistMaxGroupMaterial
                            ' The group type is picked from this junction's own type, not the
                            ' source's; any type other than control valve or pump gets 0 and so
                            ' ends up with "None".
                            Select Case JctType
                                Case ComponentData.objtypesEnum.objtypeJctControlValve
                                    NewJctCurrentPumpConfigNum = ComponentData.WkspGroups.GetGroupNameIndex(SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial), Group_Cls.grouptypeEnum.grouptypeMaxCostCVMaterial)
                                Case ComponentData.objtypesEnum.objtypeJctPump
                                    NewJctCurrentPumpConfigNum = ComponentData.WkspGroups.GetGroupNameIndex(SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial), Group_Cls.grouptypeEnum.grouptypeMaxCostPumpMaterial)
                                Case Else
                                    NewJctCurrentPumpConfigNum = 0
                            End Select
                            ' A 0 means the source's group name has no group of the matching type,
                            ' so the setting is cleared to "None" rather than left pointing at the
                            ' old group.
                            If NewJctCurrentPumpConfigNum = 0 Then
                                SetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial, "None")
                            Else
                                ' The group name is copied only if this junction is already a
                                ' member of that group; a result above 0 is its position in the
                                ' group.
                                jj = ComponentData.WkspGroups.GetObjIndexInGroup(NewJctCurrentPumpConfigNum, ComponentData.objtypesEnum.objtypeJct, Me.JctIndex, False, True)
                                If jj > 0 Then
                                    SetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial, SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial))
                                Else
                                    ' Only the material case records an error and makes the
                                    ' function return True when the junction is outside the group.
                                    mvarErrorString = "Junction " & ToSTR(mvarNumber) & ", error setting Max Cost Group to '" & SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial) & "'. Junction not in specified group."
                                    AddStringToErrorArray(mvarErrorString)
                                    CopyDataFromGrid = True
                                End If
                            End If
                        Case jctcomlistItems.jctcomlistMaxGroupInstallation
                            Select Case JctType
                                Case ComponentData.objtypesEnum.objtypeJctControlValve
                                    NewJctCurrentPumpConfigNum = ComponentData.WkspGroups.GetGroupNameIndex(SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation), Group_Cls.grouptypeEnum.grouptypeMaxCostCVInstall)
                                Case ComponentData.objtypesEnum.objtypeJctPump
                                    NewJctCurrentPumpConfigNum = ComponentData.WkspGroups.GetGroupNameIndex(SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation), Group_Cls.grouptypeEnum.grouptypeMaxCostPumpInstall)
                                Case Else
                                    NewJctCurrentPumpConfigNum = 0
                            End Select
                            If NewJctCurrentPumpConfigNum = 0 Then
                                SetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation, "None")
                            Else
                                jj = ComponentData.WkspGroups.GetObjIndexInGroup(NewJctCurrentPumpConfigNum, ComponentData.objtypesEnum.objtypeJct, Me.JctIndex, False, True)
                                ' Unlike the material case, a junction outside the group keeps its
                                ' installation setting and nothing is added to the error array.
                                If jj > 0 Then
                                    SetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation, SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation))

                                End If
                            End If
                        Case jctcomlistItems.jctcomlistMaxGroupMaintenance
                            Select Case JctType
                                Case ComponentData.objtypesEnum.objtypeJctControlValve
                                    NewJctCurrentPumpConfigNum = ComponentData.WkspGroups.GetGroupNameIndex(SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance), Group_Cls.grouptypeEnum.grouptypeMaxCostCVMaint)
                                Case ComponentData.objtypesEnum.objtypeJctPump
                                    NewJctCurrentPumpConfigNum = ComponentData.WkspGroups.GetGroupNameIndex(SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance), Group_Cls.grouptypeEnum.grouptypeMaxCostPumpMaint)
                                Case Else
                                    NewJctCurrentPumpConfigNum = 0
                            End Select
                            If NewJctCurrentPumpConfigNum = 0 Then
                                SetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance, "None")
                            Else
                                jj = ComponentData.WkspGroups.GetObjIndexInGroup(NewJctCurrentPumpConfigNum, ComponentData.objtypesEnum.objtypeJct, Me.JctIndex, False, True)
                                If jj > 0 Then
                                    SetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance, SourceJct.GetMaxCostGroup(GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance))
                                End If
                            End If
                        Case jctcomlistItems.jctcomlistServiceStart
                            ' Start and end share one units field, so taking the source's units
                            ' for the start means the existing end must first be re-expressed in
                            ' those units.
                            If SourceJct.ServiceUnits <> Me.ServiceUnits Then
                                If Me.ServiceEnd <> -9999 Then 'Only convert if not default
                                    Dim tmpValue As Single = Me.ServiceEnd
                                    ' The value goes to seconds in this junction's units and then
                                    ' from seconds into the source's units; with factors 3600 and
                                    ' 1/60, an end of 2 becomes 2 × 3600 × 1/60 = 120.
                                    Me.ServiceEnd = tmpValue * Convert_To_seconds(Me.ServiceUnits) * Convert_From_seconds(SourceJct.ServiceUnits)
                                End If
                            End If
                            Me.ServiceUnits = SourceJct.ServiceUnits
                            Me.ServiceStart = SourceJct.ServiceStart
                        Case jctcomlistItems.jctcomlistServiceEnd
                            ' This mirrors the start case: the existing start is converted into
                            ' the source's units before the end and units are copied, and -9999 is
                            ' left as it is.
                            If SourceJct.ServiceUnits <> Me.ServiceUnits Then
                                If Me.ServiceStart <> -9999 Then 'Only convert if not default
                                    Dim tmpValue As Single = Me.ServiceStart
                                    Me.ServiceStart = tmpValue * Convert_To_seconds(Me.ServiceUnits) * Convert_From_seconds(SourceJct.ServiceUnits)
                                End If
                            End If
                            Me.ServiceUnits = SourceJct.ServiceUnits
                            Me.ServiceEnd = SourceJct.ServiceEnd
                        Case Else
                    End Select
                End If
            Next r

        End With

		
		
		'IF GE COMMENTS THEN USE CALL SUB THROUGH INTERNALTYPE OBJECT
		If GEGrid.Cell(CellPropertySettings.flexcpText, 0, 0) <> "Common Data" Then
            ' The internal type object receives the same source and grid, and a True result from
            ' it is passed on; a False result never clears a True set by the material group step.
            Dim ret As Boolean = CBool(mvarInternalType.CopyJctTypeDataFromGrid(SourceJct, GEGrid))
            If ret = True Then CopyDataFromGrid = True
        End If

		' With On Error Resume Next active, this exit is also reached after any skipped error, so
		' the result reflects only the steps that ran.
		Exit Function
		
	End Function
	 ''' <summary>
	 ''' The count is set to 0 and the array is reallocated, which drops any messages from an
	 ''' earlier copy; no value is returned.
	 ''' </summary>
	 Private Function ClearErrorArray() As Object
        mvarNumErrorArray = 0
        ReDim mvarErrorArray(1)
    End Function
End Class
