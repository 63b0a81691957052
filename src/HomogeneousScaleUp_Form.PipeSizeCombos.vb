' Keeps two matching sets of pipe material, size and type combo boxes (one for the main inputs,
' one for the graph) in step with PipeMaterialList, and fills an inner diameter box from the
' chosen entry. Picking a material refills the sizes through Load_User_PipeSizes and selects the
' first size. Picking a size refills the types through Load_User_PipeTypes and tries to keep the
' earlier schedule. Picking a type converts the stored diameter into the preferred units and locks
' the box, while "(User Specified)" empties the lists and opens the box for typing. Graph-side
' handlers also clear GRA_Curve's series, and the file adds an F1 help key and a grid helper that
' spreads "Turbulent" down a column.
Partial Class HomogeneousScaleUp_Form
    Inherits System.Windows.Forms.Form

    Private Sub CMB_Material_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_Material.SelectedIndexChanged

        ' Errors are trapped only when EXE_Mode is set. Otherwise a runtime error goes up to the
        ' caller instead of reaching ErrorMessage at the end.
        If EXE_Mode Then
            On Error GoTo ERROR_HANDLER
        End If
        Dim LocalNewPipeMaterial As Integer
        Dim LocalLabel As String
        Dim LocalStatus As Boolean
        Dim LocalResult As Integer
        'DOES pointer actually point to a valid object???
        If CMB_Material.SelectedItem Is Nothing Then
            'Do Nothing
        Else
            ' Manual entry path. A BindStart/BindEnd pair with nothing added leaves the size and
            ' type lists empty, then both are disabled and the diameter box is opened for typing.
            If CMB_Material.Text = "(User Specified)" Then
                CMB_Size.BindStart()
                CMB_Size.BindEnd()
                CMB_Size.Enabled = False
                CMB_Type.BindStart()
                CMB_Type.BindEnd()
                CMB_Type.Enabled = False
                LBL_Size.Enabled = False
                LBL_Type.Enabled = False
                CommonControls.EnableTextBox(TXT_InnerDiameter, True, False, False)
                TXT_InnerDiameter.Text = ""
                ' The current unit label is saved before Load_Diameter_Units refills the list and
                ' is then reselected by its text, so the user's unit survives the reload.
                LocalLabel = CMB_InnerDiameterUnits.Text
                Units_Mod.Load_Diameter_Units(CMB_InnerDiameterUnits)
                LocalStatus = CommonControls.Change_ComboBox_ListIndex(CMB_InnerDiameterUnits, LocalLabel, False, False, False)
            Else
                LocalNewPipeMaterial = CMB_Material.SelectedItem.value
                LBL_Size.Enabled = True
                CMB_Size.Enabled = True
                ' Type stays disabled here. CMB_Size_SelectedIndexChanged enables it once a size
                ' is chosen.
                LBL_Type.Enabled = False
                CMB_Type.Enabled = False
                TXT_InnerDiameter.Text = ""
                ' Empties the units list. CMB_Type_SelectedIndexChanged refills it when a table
                ' diameter is shown.
                CMB_InnerDiameterUnits.BindStart()
                CMB_InnerDiameterUnits.BindEnd()
                Load_User_PipeSizes(CMB_Material, CMB_Size)
                LocalResult = 0
                ' Load_User_PipeSizes left no size selected, so choosing item 0 is a real change
                ' that runs the size change handler, which fills CMB_Type before the type count is
                ' checked below.
                If CMB_Size.AFTList.Count > 0 Then
                    CMB_Size.SelectedItem = CMB_Size.AFTList.Item(0)
                Else
                    LocalResult = -1
                End If
                ' The type handler is called directly so the diameter box is filled from whatever
                ' type the size handler selected.
                If CMB_Type.AFTList.Count > 0 Then
                    'Use the "Change Event"
                    CMB_Type_SelectedIndexChanged(CMB_Type, New System.EventArgs())
                Else
                    LocalResult = -1
                End If
                ' If the material has no sizes, or the chosen size has no types, the combo falls
                ' back to "(User Specified)". That selection comes back through this handler and
                ' takes the manual branch. Example: a material with NumSizes = 0 leaves CMB_Size
                ' empty, so LocalResult becomes -1.
                If LocalResult = -1 Then
                    CMB_Material.SelectedItem = CMB_Material.AFTList.Item(CMB_Material.AFTListGetIndex("(User Specified)"))
                End If
            End If 'If CMB_Material.Text = "(User Specified)" Then
        End If
        ' Keeps the normal path from falling into the error handler label.
        Exit Sub
ERROR_HANDLER:
        ErrorMessage("Error: frmMain: Change: CMB_Material " & CStr(Err.Number & ": " & Err.Description))
    End Sub

    ''' <summary>
    ''' Same steps as CMB_Material_SelectedIndexChanged, applied to the graph combos and
    ''' TXT_GraphID.
    ''' </summary>
    Private Sub CMB_GraphPipeMaterial_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_GraphPipeMaterial.SelectedIndexChanged

        If EXE_Mode Then
            On Error GoTo ERROR_HANDLER
        End If
        Dim LocalNewPipeMaterial As Integer
        Dim LocalLabel As String
        Dim LocalStatus As Boolean
        Dim LocalResult As Integer
        'DOES pointer actually point to a valid object???
        If CMB_GraphPipeMaterial.SelectedItem Is Nothing Then
            'Do Nothing
        Else
            ' Plotted curves belong to the old pipe, so they are dropped before anything else
            ' changes.
            GRA_Curve.Series.Clear()
            If CMB_GraphPipeMaterial.Text = "(User Specified)" Then
                CMB_GraphPipeSize.BindStart()
                CMB_GraphPipeSize.BindEnd()
                CMB_GraphPipeSize.Enabled = False
                CMB_GraphPipeType.BindStart()
                CMB_GraphPipeType.BindEnd()
                CMB_GraphPipeType.Enabled = False
                LBL_GraphPipeSize.Enabled = False
                LBL_GraphPipeType.Enabled = False
                CommonControls.EnableTextBox(TXT_GraphID, True, False, False)
                TXT_GraphID.Text = ""
                LocalLabel = CMB_GraphIDUnits.Text
                Units_Mod.Load_Diameter_Units(CMB_GraphIDUnits)
                LocalStatus = CommonControls.Change_ComboBox_ListIndex(CMB_GraphIDUnits, LocalLabel, False, False, False)
            Else
                LocalNewPipeMaterial = CMB_GraphPipeMaterial.SelectedItem.value
                LBL_GraphPipeSize.Enabled = True
                CMB_GraphPipeSize.Enabled = True
                LBL_GraphPipeType.Enabled = False
                CMB_GraphPipeType.Enabled = False
                TXT_GraphID.Text = ""
                CMB_GraphIDUnits.BindStart()
                CMB_GraphIDUnits.BindEnd()
                Load_User_PipeSizes(CMB_GraphPipeMaterial, CMB_GraphPipeSize)
                LocalResult = 0
                If CMB_GraphPipeSize.AFTList.Count > 0 Then
                    CMB_GraphPipeSize.SelectedItem = CMB_GraphPipeSize.AFTList.Item(0)
                Else
                    LocalResult = -1
                End If
                If CMB_GraphPipeType.AFTList.Count > 0 Then
                    'Use the "Change Event"
                    CMB_GraphPipeType_SelectedIndexChanged(CMB_GraphPipeType, New System.EventArgs())
                Else
                    LocalResult = -1
                End If
                If LocalResult = -1 Then
                    ' Same fallback as the main material handler: an empty size or type list
                    ' switches the graph material to "(User Specified)".
                    CMB_GraphPipeMaterial.SelectedItem = CMB_GraphPipeMaterial.AFTList.Item(CMB_GraphPipeMaterial.AFTListGetIndex("(User Specified)"))
                End If
            End If ' If CMB_GraphPipeMaterial.Text = "(User Specified)" Then
        End If
        Exit Sub
ERROR_HANDLER:
        ErrorMessage("Error: frmMain: Change: CMB_GraphPipeMaterial " & CStr(Err.Number & ": " & Err.Description))
    End Sub

    ''' <summary>
    ''' Fills LocalSize with one entry per size of the selected material. Each entry's value is its
    ''' 1-based index m, so later code can read PipeMaterialList(n).PipeSize(m) straight from the
    ''' item value. A material value of 0 or less leaves the list empty.
    ''' </summary>
    Private Sub Load_User_PipeSizes(ByRef LocalMaterial As AFTComboBox, ByRef LocalSize As AFTComboBox)

        If EXE_Mode Then
            On Error GoTo ERROR_HANDLER
        End If
        Dim m As Integer
        Dim n As Integer
        Dim SizeData As PipeMaterial
        ' LocalMaterial must have a selection. Both callers check this before calling.
        n = LocalMaterial.SelectedItem.value
        LocalSize.BindStart()
        If n > 0 Then
            SizeData = PipeMaterialList(n)
            With SizeData
                For m = 1 To .NumSizes
                    LocalSize.AFTListAdd(.PipeSize(m).Name, m)
                Next m
            End With
        End If
        LocalSize.BindEnd()
        ' Leaves no size selected, so the caller's later selection of item 0 counts as a change.
        LocalSize.SelectedIndex = -1
        Exit Sub
ERROR_HANDLER:
        ErrorMessage("Error in Load_User_PipeSizes: " & CStr(Err.Number) & ": " & Err.Description)
    End Sub

    ''' <summary>
    ''' Rebuilds the type list for the new size and tries to reselect an equivalent type, falling
    ''' back in turn to STD and then to the first entry.
    ''' </summary>
    Private Sub CMB_Size_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_Size.SelectedIndexChanged

        If EXE_Mode Then
            On Error GoTo ERROR_HANDLER
        End If

        Dim LocalLabel As String
        Dim BatchMode As String = "STD"
        Dim BatchMode2 As String = "XS"
        Dim BatchMode3 As String = "XXS"
        Dim StringIncludesSTD As Boolean
        Dim StringIncludesXS As Boolean
        Dim StringIncludesXXS As Boolean
        Dim GlobalListIndex As Integer

        CMB_Type.Enabled = True
        LBL_Type.Enabled = True
        ' The old type label is read before Load_User_PipeTypes rebuilds the list, because the
        ' rebuild discards it.
        LocalLabel = CMB_Type.Text
        StringIncludesSTD = False
        StringIncludesXS = False
        StringIncludesXXS = False
        ' Only for "Steel - ANSI", the old label's prefix is checked in the order STD, XS, XXS.
        ' Example: "XS 80" sets StringIncludesXS. "XXS" does not match "XS", because its first two
        ' characters are "XX".
        If CMB_Material.Text = "Steel - ANSI" Then
            If LocalLabel.Length >= BatchMode.Length AndAlso LocalLabel.Substring(0, BatchMode.Length) = BatchMode Then
                StringIncludesSTD = True
            Else
                If LocalLabel.Length >= BatchMode2.Length AndAlso LocalLabel.Substring(0, BatchMode2.Length) = BatchMode2 Then
                    StringIncludesXS = True
                Else
                    If LocalLabel.Length >= BatchMode3.Length AndAlso LocalLabel.Substring(0, BatchMode3.Length) = BatchMode3 Then
                        StringIncludesXXS = True
                    End If
                End If
            End If
        End If
        'TKT#97
        Load_User_PipeTypes(CMB_Material, CMB_Size, CMB_Type)
        ' For a remembered prefix, the new list is searched for that prefix with the first flag
        ' True. Otherwise the full old label is searched with it False.
        If StringIncludesSTD Then
            GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_Type, BatchMode, True, False)
        Else
            If StringIncludesXS Then
                GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_Type, BatchMode2, True, False)
            Else
                If StringIncludesXXS Then
                    GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_Type, BatchMode3, True, False)
                Else
                    GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_Type, LocalLabel, False, False)
                End If
            End If
        End If
        If GlobalListIndex >= 0 Then
            CMB_Type.SelectedItem = CMB_Type.AFTList.Item(GlobalListIndex)
        Else
            ' When nothing matched but an item is still selected on ANSI steel, the STD prefix is
            ' tried as a second choice.
            If Not CMB_Type.SelectedItem Is Nothing And CMB_Material.Text = "Steel - ANSI" Then
                'try STD
                GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_Type, BatchMode, True, False)
                If GlobalListIndex >= 0 Then
                    CMB_Type.SelectedItem = CMB_Type.AFTList.Item(GlobalListIndex)
                End If
            End If
        End If
        ' Final fallback so a non-empty type list never ends without a selection.
        If CMB_Type.SelectedItem Is Nothing And CMB_Type.AFTList.Count > 0 Then
            'select the first item
            CMB_Type.SelectedItem = CMB_Type.AFTList.Item(0)
        End If


        Exit Sub
ERROR_HANDLER:
        ErrorMessage("Error: frmMain: Change: CMB_Size " & CStr(Err.Number & ": " & Err.Description))
    End Sub

    ''' <summary>
    ''' Same steps as CMB_Size_SelectedIndexChanged for the graph combos, with the plotted series
    ''' cleared first.
    ''' </summary>
    Private Sub CMB_GraphPipeSize_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMB_GraphPipeSize.SelectedIndexChanged
        If EXE_Mode Then
            On Error GoTo ERROR_HANDLER
        End If

        Dim LocalLabel As String
        Dim BatchMode As String = "STD"
        Dim BatchMode2 As String = "XS"
        Dim BatchMode3 As String = "XXS"
        Dim StringIncludesSTD As Boolean
        Dim StringIncludesXS As Boolean
        Dim StringIncludesXXS As Boolean
        Dim GlobalListIndex As Integer

        ' Any size change drops the curves drawn for the previous pipe.
        GRA_Curve.Series.Clear()
        CMB_GraphPipeType.Enabled = True
        LBL_GraphPipeType.Enabled = True
        LocalLabel = CMB_GraphPipeType.Text
        StringIncludesSTD = False
        StringIncludesXS = False
        StringIncludesXXS = False
        If CMB_GraphPipeMaterial.Text = "Steel - ANSI" Then
            If LocalLabel.Length >= BatchMode.Length AndAlso LocalLabel.Substring(0, BatchMode.Length) = BatchMode Then
                StringIncludesSTD = True
            Else
                If LocalLabel.Length >= BatchMode2.Length AndAlso LocalLabel.Substring(0, BatchMode2.Length) = BatchMode2 Then
                    StringIncludesXS = True
                Else
                    If LocalLabel.Length >= BatchMode3.Length AndAlso LocalLabel.Substring(0, BatchMode3.Length) = BatchMode3 Then
                        StringIncludesXXS = True
                    End If
                End If
            End If
        End If
        'TKT#97
        Load_User_PipeTypes(CMB_GraphPipeMaterial, CMB_GraphPipeSize, CMB_GraphPipeType)
        If StringIncludesSTD Then
            GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_GraphPipeType, BatchMode, True, False)
        Else
            If StringIncludesXS Then
                GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_GraphPipeType, BatchMode2, True, False)
            Else
                If StringIncludesXXS Then
                    GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_GraphPipeType, BatchMode3, True, False)
                Else
                    GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_GraphPipeType, LocalLabel, False, False)
                End If
            End If
        End If
        If GlobalListIndex >= 0 Then
            CMB_GraphPipeType.SelectedItem = CMB_GraphPipeType.AFTList.Item(GlobalListIndex)
        Else
            If Not CMB_GraphPipeType.SelectedItem Is Nothing And CMB_GraphPipeMaterial.Text = "Steel - ANSI" Then
                'try STD
                GlobalListIndex = CommonControls.Find_ComboBox_ListIndex(CMB_GraphPipeType, BatchMode, True, False)
                If GlobalListIndex >= 0 Then
                    CMB_GraphPipeType.SelectedItem = CMB_GraphPipeType.AFTList.Item(GlobalListIndex)
                End If
            End If
        End If
        If CMB_GraphPipeType.SelectedItem Is Nothing And CMB_GraphPipeType.AFTList.Count > 0 Then
            'select the first item
            CMB_GraphPipeType.SelectedItem = CMB_GraphPipeType.AFTList.Item(0)
        End If


        Exit Sub
ERROR_HANDLER:
        ErrorMessage("Error: frmMain: Change: CMB_GraphPipeSize " & CStr(Err.Number & ": " & Err.Description))
    End Sub

    ''' <summary>
    ''' Fills LocalType with the type names of the selected material and size. Each entry's value is
    ''' its 1-based index into PipeType, and a warning is shown if the list ends up empty.
    ''' </summary>
    Private Sub Load_User_PipeTypes(ByRef LocalMaterial As AFTComboBox, ByRef LocalSize As AFTComboBox, ByRef LocalType As AFTComboBox)

        If EXE_Mode Then
            On Error GoTo ERROR_HANDLER
        End If
        Dim LocalNewPipeMaterial As Integer
        Dim LocalNewPipeSize As Integer
        Dim Message As String
        Dim SizeData As PipeSize
        Dim m As Integer
        LocalNewPipeMaterial = LocalMaterial.SelectedItem.value
        If LocalSize.SelectedItem Is Nothing Then
            LocalNewPipeSize = -1
            ' With no size selected, it returns before BindStart, so the existing type list is
            ' left as it was and no warning is shown.
            Exit Sub
        Else
            LocalNewPipeSize = LocalSize.SelectedItem.value
        End If
        LocalType.BindStart()
        ' If the material or size value is 0 or less, the list is bound empty, and the warning
        ' below follows.
        If LocalNewPipeMaterial > 0 And LocalNewPipeSize > 0 Then
            SizeData = PipeMaterialList(LocalNewPipeMaterial).PipeSize(LocalNewPipeSize)
            With SizeData
                For m = 1 To .NumTypes
                    LocalType.AFTListAdd(.PipeType(m).Name, m)
                Next m
            End With
        End If
        LocalType.BindEnd()
        ' An empty list means the user data had no types for this material and size, so the user
        ' is told instead of the form silently showing nothing.
        If LocalType.AFTList.Count = 0 Then
            Message = "Could not find specified custom pipe material size and type in user data file."
            ShowMessage(Message, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NoHelp, Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
        End If
        Exit Sub
ERROR_HANDLER:
        ErrorMessage("Error in Load_User_PipeTypes: " & CStr(Err.Number & ": " & Err.Description))
    End Sub

    ''' <summary>
    ''' Looks up the chosen material, size and type entry and shows its inner diameter in the
    ''' preferred pipe_ID units. The text box is then locked because the value comes from the table.
    ''' </summary>
    Private Sub CMB_Type_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_Type.SelectedIndexChanged

        If EXE_Mode Then
            On Error GoTo ERROR_HANDLER
        End If
        Dim LocalNewMaterial As Integer
        Dim LocalNewSize As Integer
        Dim LocalNewType As Integer
        Dim LocalStatus As Boolean
        Dim SizeData As PipeTypeSchedule
        Dim ConvertedValue As Single

        ' CMB_Material must have a selection here, or the error path is taken. A missing size or
        ' type becomes -1, and that skips the lookup.
        LocalNewMaterial = CMB_Material.SelectedItem.value
        If CMB_Size.SelectedItem Is Nothing Then
            LocalNewSize = -1
        Else
            LocalNewSize = CMB_Size.SelectedItem.value
        End If
        If CMB_Type.SelectedItem Is Nothing Then
            LocalNewType = -1
        Else
            LocalNewType = CMB_Type.SelectedItem.value
        End If
        If LocalNewMaterial > 0 And LocalNewSize > 0 And LocalNewType > 0 Then
            SizeData = PipeMaterialList(LocalNewMaterial).PipeSize(LocalNewSize).PipeType(LocalNewType)
            TXT_InnerDiameter.Text = ""
            ' The units list is reloaded and set to the display label of the preferred pipe_ID
            ' unit, so the label matches the converted number below.
            Units_Mod.Load_Diameter_Units(CMB_InnerDiameterUnits)
            LocalStatus = CommonControls.Change_ComboBox_ListIndex(CMB_InnerDiameterUnits, Units_Mod.GetCustomDisplayUnit(EnumStructs.ParamType.pipe_ID, ParameterData.PreferredUnits(EnumStructs.ParamType.pipe_ID)), False, False, False)
            ' Converts through feet: stored ID times the to-feet factor of IDUnits, times the
            ' from-feet factor of the preferred unit. Example: ID 2 with factors 0.5 and 4 gives 2
            ' * 0.5 * 4 = 4. The result is held as a Single.
            ConvertedValue = (SizeData.ID * Units_Mod.Convert_To_Feet(SizeData.IDUnits)) * Units_Mod.Convert_From_Feet(ParameterData.PreferredUnits(EnumStructs.ParamType.pipe_ID))
            TXT_InnerDiameter.Text = CStr(ConvertedValue)
            CommonControls.EnableTextBox(TXT_InnerDiameter, False, False, False)
        End If
        Exit Sub
ERROR_HANDLER:
        ErrorMessage("Error: frmMain: Change: CMB_Type " & CStr(Err.Number & ": " & Err.Description))
    End Sub

    ''' <summary>
    ''' Same lookup and conversion as CMB_Type_SelectedIndexChanged for the graph combos and
    ''' TXT_GraphID.
    ''' </summary>
    Private Sub CMB_GraphPipeType_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_GraphPipeType.SelectedIndexChanged

        If EXE_Mode Then
            On Error GoTo ERROR_HANDLER
        End If
        Dim LocalNewMaterial As Integer
        Dim LocalNewSize As Integer
        Dim LocalNewType As Integer
        Dim LocalStatus As Boolean
        Dim SizeData As PipeTypeSchedule
        Dim ConvertedValue As Single

        ' Clears the graph because the plotted pipe no longer matches the new type.
        GRA_Curve.Series.Clear()
        LocalNewMaterial = CMB_GraphPipeMaterial.SelectedItem.value
        If CMB_GraphPipeSize.SelectedItem Is Nothing Then
            LocalNewSize = -1
        Else
            LocalNewSize = CMB_GraphPipeSize.SelectedItem.value
        End If
        If CMB_GraphPipeType.SelectedItem Is Nothing Then
            LocalNewType = -1
        Else
            LocalNewType = CMB_GraphPipeType.SelectedItem.value
        End If
        If LocalNewMaterial > 0 And LocalNewSize > 0 And LocalNewType > 0 Then
            SizeData = PipeMaterialList(LocalNewMaterial).PipeSize(LocalNewSize).PipeType(LocalNewType)
            TXT_GraphID.Text = ""
            Units_Mod.Load_Diameter_Units(CMB_GraphIDUnits)
            LocalStatus = CommonControls.Change_ComboBox_ListIndex(CMB_GraphIDUnits, Units_Mod.GetCustomDisplayUnit(EnumStructs.ParamType.pipe_ID, ParameterData.PreferredUnits(EnumStructs.ParamType.pipe_ID)), False, False, False)
            ConvertedValue = (SizeData.ID * Units_Mod.Convert_To_Feet(SizeData.IDUnits)) * Units_Mod.Convert_From_Feet(ParameterData.PreferredUnits(EnumStructs.ParamType.pipe_ID))
            TXT_GraphID.Text = CStr(ConvertedValue)
            CommonControls.EnableTextBox(TXT_GraphID, False, False, False)
        End If

        Exit Sub
ERROR_HANDLER:
        ErrorMessage("Error: frmMain: Change: CMB_GraphPipeType " & CStr(Err.Number & ": " & Err.Description))
    End Sub

    ''' <summary>
    ''' F1 opens help by calling BTN_Help_Click directly.
    ''' </summary>
    Private Sub NSLScalingForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.K Then
        ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
            Call BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0
        End If

    End Sub

    ''' <summary>
    ''' When CHK_Turbulent is checked, it scans column 3 of GRD_Data from row 3 down and sets every
    ''' row after the first "Turbulent" one to "Turbulent". Example: rows 3 to 6 reading Laminar,
    ''' Turbulent, Laminar, Laminar end as Laminar, Turbulent, Turbulent, Turbulent. When unchecked,
    ''' nothing changes.
    ''' </summary>
    Private Sub AllTurbulentAfterFirstTurbulent()

        Dim k As Long
        Dim FoundTurbulent As Boolean

        FoundTurbulent = False
        If Me.CHK_Turbulent.Checked = True Then
            With GRD_Data
                ' Rows 0 to 2 are never read or changed.
                For k = 3 To .Rows - 1 'TKT#128
                    If FoundTurbulent Then
                        .TextMatrix(k, 3) = "Turbulent"
                    Else
                        If .TextMatrix(k, 3) = "Turbulent" Then
                            FoundTurbulent = True
                        End If
                    End If
                Next k
            End With
        End If

    End Sub

End Class
