Option Strict Off
Option Explicit On

Imports ImpulsePDTypeLibrary
Imports EGIS.ShapeFileLib
Imports NationalInstruments.Analysis.Math

Partial Module ComponentData

#Region "Global Variables"
    '# of component types containted in database (junction, jct type, pipe, etc)

#End Region

#Region "Subroutines"

    Friend Sub LoadWorkspacePrefDefaults()
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("In LoadWorkspacePrefDefaults")
        End If

        ' In EXE_Mode a failing assignment is skipped, and the remaining defaults are still set.
        If EXE_Mode Then On Error Resume Next
        With WorkspacePref

            '****$ Colors
            'Set default color values
            .JctLabelColor = ColorTranslator.FromOle(0) 'black
            ' FromOle reads 0x00BBGGRR, so 255 is pure red, &HFFFFFF is white, and &H808000 gives
            ' R=0, G=&H80, B=&H80.
            .PipeLabelColor = ColorTranslator.FromOle(0) 'black
            .PipeColor = ColorTranslator.FromOle(&H808000) 'green
            .SelectColor = ColorTranslator.FromOle(255) 'red
            .WorkspaceBaseColor = ColorTranslator.FromOle(&HFFFFFF) 'white
            .WorkspaceChildColor = .WorkspaceBaseColor
            .WorkspaceGrandChildColor = .WorkspaceBaseColor
            .WorkspaceGen3Color = .WorkspaceBaseColor
            .WorkspaceGen4Color = .WorkspaceBaseColor
            .WorkspaceOptimizedColor = .WorkspaceBaseColor
            .UndefinedColor = ColorTranslator.FromOle(255) 'red
            .ClosedJctColor = ColorTranslator.FromOle(255) 'red
            .GridColor = ColorTranslator.FromOle(&HFFFF80) 'blue
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                WriteDebugLineToFile("Done setting colors")
            End If

            '****$ Grids
            .SnapToGrid = -1
            .GridSizeIndex = 2
            .GridLineStyle = -1
            .ShowGrid = False
            ' ShowGrid is set before the call, so the stored preference matches the state that is
            ' applied.
            SetShowGrid(.ShowGrid, True)
            SetSnapToState(.SnapToGrid)
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                WriteDebugLineToFile("Done showing the grid")
            End If

            '****$ Junction icon sizes
            .JunctionIconSize = 100

            '****$ Fonts
            .WkspFont = FORMWorkspace.Font
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                WriteDebugLineToFile("Font Name = " & .WkspFont.Name)
            End If
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                WriteDebugLineToFile("Done setting fonts")
            End If

            '****$ Flow symbols and pipeline thickness
            .UseFlowSymbols = -1
            .InflowSymbol = "v"
            .OutflowSymbol = "^"
            .PipeLineThickness = 3
            .ClosedPipeStyle = Drawing2D.DashStyle.Dot
            .VaryThickness = 0
            ' These start at opposite extremes so that the first real pipe diameter replaces both.
            .MaxDiameter = -999999
            .MinDiameter = 999999

            '****$ Closed pipes and junctions
            .UseClosedSymbols = -1
            .ShowClosedJctBorder = -1
            .ClosedPipeSymbol = "X" 'alt 120
            .ClosedJctSymbol = "X" 'alt 120
            .PipeFittingSymbol = "&" 'alt 116
            .TransientSpecialConditionSymbol = "#" '121
            .InfinitePipeSpecialConditionSymbol = "*" '117
            .TransientExistsSymbol = "T" '84
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                WriteDebugLineToFile("Done setting symbols")
            End If

            '****$ General
            .ReverseCTRL = -1
            .UseShiftForLabelDrags = 0
            .ShowNameNum = 1
            .JctLabelLoc = 0 'centered
            .JctIconStyle = JctIconStyleEnum.jcticonstyleTransparent
            .AutoIncPipeLabel = 1
            .AutoIncJctLabel = 1
            .ArrowsOnPipes = 150 'half of length above which double arrows appear
            .ReverseSelectBehavior = -1
            .Popup = True
            .AutoAdjust = True
            .BackgroundPictureScaling = 1.0#
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                WriteDebugLineToFile("Done setting other defaults")
            End If

            '****$ Set pipe draw mode
            .PipeDrawMode = PipeDrawModeEnum.Line

            'Remove any old polylines prior to turning orthogonal off
            SetOrthogonalState(False, True)
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                WriteDebugLineToFile("Back from SetOrthogonalState")
            End If

        End With
    End Sub

    Public Sub ModelChangeEffect(ByRef ClearDefinedCheck As Integer, Optional ByRef ConfirmOutputClear As Boolean = False, Optional ByRef UserCancel As Boolean = False)

        'If the user changes anything potentially affecting the analysis,
        '   clear solution output note model saved status unless it is already
        '   flagged as "model not saved AND ready to erase output".  In this instance,
        '   an erase output procedure NEVER requested the user to clear output.  However, the user changed
        '   something which did not affect the analysis (and did not clear the output even though it could have).
        '   Now they are trying to close the program anyway.  Keep the message the same.
        '**See also SaveFile procedure

        If Not SuppressClearOutput And Not IsImportInProgress Then
            ' ClearOutputWindows can set UserCancel. If it is set, the save flag, the defined
            ' status and WorkspaceChangeFlag below are all left unchanged.
            Call ClearOutputWindows(False, True, ConfirmOutputClear, UserCancel, False)
        End If


    If Not UserCancel Then

        ' A pending "erase output" state is kept, so a later harmless change cannot downgrade it.
        If ModelSavedFlag <> ModelSaveFlagEnum.modelNotSavedEraseOutputRequired Then
            'Don't change the current status IF the model is NotSavedEraseOutputRequired
            'otherwise, set to not saved, don't erase output
            ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
        End If


        ' Only 1 clears the defined status here. With 0 only the save status and change flag are
        ' affected, which is how SetModelDefinedStatus calls this.
        If ClearDefinedCheck = 1 Then
            'This procedure called when a change is made for at least the current
            'component that makes all components that SHOULD be defined but aren't
            'no longer be defined.  Thus, ModelDefined status would be False
            'NOTE:  The functionality to make other components defined is not in this
            '   procedure because this procedure is called from MANY places.  Obviously
            '   if a new component is added that is not defined and the model (did) end
            '   in a simulation.

            'NOTE:  It is important to clear the ModelDefinedStatus so that the changes
            ' above can be detected the next time a simulation is requested (and the
            ' dialog will then show the "Save changes prior to simulation?" note
            FORMMDI.MDIFile_MenuItems(3) = False

        ElseIf ClearDefinedCheck = -1 Then
            'Note:  following is still needed since changes in flow directions and
            '      component definition can change ClearDefinedCheck DEFINED status
            ' from undefined to defined (hence, if changes were only made WHICH
            ' would affect the Defined status, clear output prompt is not made)
            'Because the was so many places where this forgot to check whether
            ' changing a component property may affect its Defined status, a new function
            ' was created that checks for change AND sets the DEFINED status of
            ' the objects before returning depending on UseDeviceChanged function
            ' which checks if the component WOULD affect DEFINED status
            If WorkspaceComparer.DidConnectionsChange(False) Then
                ' When processing flow I set the 'brand new defined check to false
                Call ModelChangeEffect(1)
            End If
        End If

        WorkspaceChangeFlag = True 'Use SaveWorkspaceAsUndoFile to clear
    End If

    End Sub
    Public Sub MassageMatrix(ByVal Mtrx(,) As Double, ByVal Vctr() As Double, ByVal Size As Integer)

        'This sub is used to normalize the matrix in preparation for
        'solving the simultaneous equations using the dependent head
        'method.  The first element of each row is forced to 1 by
        'dividing the row by the present value of the first element in the
        'row.  This
        '*seems* to give better results for larger matricies that a plain
        'gauss elimination method.

        Dim k, M As Integer

        If EXE_Mode Then On Error Resume Next

        ' Rows and columns are 1-based, so index 0 is ignored. The arrays are passed ByVal, but
        ' array elements are still changed in the caller's arrays. A zero first element gives
        ' Infinity or NaN, because Double division does not throw.
        For M = 1 To Size
            ' Column 1 is the divisor, so it is skipped here and set to 1 only after the rest of
            ' the row has been scaled.
            For k = 2 To Size
                'normalize the first element
                Mtrx(M, k) = Mtrx(M, k) / Mtrx(M, 1)
            Next k
            ' The vector must be divided before Mtrx(M, 1) is overwritten with 1, or it would be
            ' divided by 1. For example, row [2, 4, 6] with Vctr 8 becomes [1, 2, 3] with 4.
            Vctr(M) = Vctr(M) / Mtrx(M, 1)
            Mtrx(M, 1) = 1.0
        Next M
    End Sub
    Public Sub PrintConnections()

        Dim J, Num, JctNum, Number As Integer
        Dim ThisJct As JunctionCommon


        '# This code checks that the connections made are appropriate
        For JctNum = 1 To MaxJctIndex
            ThisJct = JctObj(JctNum)
            '# of pipes connected to the junction
            Number = ThisJct.NumberOfPipes    'DB edit self pipenum
            For J = 1 To Number
                Num = 0
                Num = ThisJct.PipeNumber(J)   'DB edit self get pipe Num
            Next J
            ThisJct = Nothing
        Next

        For Num = 1 To MaxPipeIndex
        Next

    End Sub

    '****$ least squares curve fit, -this involves the least squares fitting of the data
    'set to a polynomial.  i.e. y=a + b*x^1 + c*x^2 + ...
    'this subroutine is used in the transient convolution of wave speeds smaller than the
    'natural speed of liquid and yields a line fit with the form y=b + c*x^1
    'the original subroutine was written by a member of the delft hydraulics group as
    'published by Wylie and Streeter in their book, "Fluid Mechanics" 1983.
    'I havew redone it to be generic and useful for any curvefitting problem
    Friend Sub PolynomialCurveFitD(ByRef XData() As Double, ByRef YData() As Double, ByRef ArraySize As Integer, ByRef CurveOrder As Integer, ByRef Constants() As Double)

        Dim i, j, k As Integer
        Dim pMatrix(,) As Double
        Dim b() As Double

        If EXE_Mode Then On Error Resume Next
        ' CurveOrder is ByRef, so a clamped order is passed back to the caller. For example, 3
        ' points with order 3 becomes order 2, which fits the 3 points exactly.
        If CurveOrder + 1 >= ArraySize Then CurveOrder = ArraySize - 1
        ReDim pMatrix(CurveOrder + 1, CurveOrder + 1)
        ReDim b(CurveOrder + 1)
        'b vector
        For k = 1 To ArraySize
            For i = 1 To CurveOrder + 1
                'The following is sum (Xm * Yi)
                For j = 1 To CurveOrder + 1
                    ' These are the normal equations: entry (i, j) sums x^(i+j-2). For points
                    ' (1,2) and (2,4) with order 1, pMatrix is [[2,3],[3,5]] and b is [6,10],
                    ' which gives y = 0 + 2x.
                    pMatrix(i, j) = pMatrix(i, j) + XData(k) ^ (i + j - 2)
                Next j
                'sum
                b(i) = b(i) + YData(k) * XData(k) ^ (i - 1)
            Next i
        Next k

        'solve the simultaneous equations.  no attempt is made to see
        'if the matrix is half solved already.
        Call GaussElimStandard(pMatrix, b, CurveOrder + 1)

        'write the constants of the fit into array Constants
        For i = 1 To CurveOrder + 1
            ' Constants is zero-based, with Constants(0) as the intercept. It must hold at least
            ' CurveOrder + 1 elements.
            Constants(i - 1) = b(i)
        Next i
    End Sub

    Public Sub printjctinfo()

        Dim i As Integer
        Dim str As String

        For i = 1 To MaxJctIndex
            str = i.ToString.PadLeft(5)
            str = str & JctObj(i).Number.ToString.PadLeft(5)

            str = str & JctObj(i).ImageIndex.ToString.PadLeft(5)
            If JctObj(i).ImageIndex > 0 Then
            Else
                str = str & "    N/A "
            End If
            str = str & "  "
            str = str & JctObj(i).ShowOnWorkspace.ToString.PadLeft(5)
            str = str & Space(3)
            str = str & JctObj(i).NumberOfPipes.ToString.PadLeft(5)
        Next
    End Sub
    Public Sub RemovePipeConnections(ByRef PipeIndex As Integer)

        Dim UJI, DJI As Integer
        Dim t As Integer
        Dim ThisPipe As Pipe_Cls
        Dim ThisJct As JunctionCommon

        ThisPipe = PipeObj(PipeIndex)

        UJI = Workspace_Mod.JctIndexFromTag(ThisPipe.UpstreamJctLabel)
        ' An index of 0 or less means no junction matches the label, so that end is skipped.
        If UJI > 0 Then
            ThisJct = JctObj(UJI)
            ' The pipe is removed from both end junctions. A pipe with both ends on one junction
            ' gets two RemovePipe calls there.
            t = ThisJct.RemovePipe(ThisPipe.Number)
        End If

        DJI = Workspace_Mod.JctIndexFromTag(ThisPipe.DownstreamJctLabel)
        If DJI > 0 Then
            ThisJct = JctObj(DJI)
            t = ThisJct.RemovePipe(ThisPipe.Number)
        End If

        ThisPipe = Nothing

    End Sub

    ''' <summary>
    ''' Units are tried in order: InputUnits, then PreferredUnits(0), then PreferredUnits(6). The
    ''' first entry found in the list is selected.
    ''' </summary>
    Public Sub SetListIndexToUnits(ByRef ListBox As AFTComboBox, ByRef InputUnits As String)
        'use for converting ComboBoxes that contain units
        If CommonControls.Change_ComboBox_ListIndex(ListBox, InputUnits, False, False, False) Then
            ' Do nothing
        ElseIf CommonControls.Change_ComboBox_ListIndex(ListBox, ParameterData.PreferredUnits(0), False, False, False) Then
            ' Do nothing
        ElseIf CommonControls.Change_ComboBox_ListIndex(ListBox, ParameterData.PreferredUnits(6), False, False, False) Then
            ' Do nothing
        End If
    End Sub

    Public Sub SetListIndexToUnits(ByRef ListBox As AFTUnitComboBox, ByRef InputUnits As String)
        'use for converting ComboBoxes that contain units
        If CommonControls.Change_ComboBox_ListIndex(ListBox, InputUnits, False, False, False) Then
            ' Do nothing
        ElseIf CommonControls.Change_ComboBox_ListIndex(ListBox, ParameterData.PreferredUnits(0), False, False, False) Then
            ' Do nothing
        ElseIf CommonControls.Change_ComboBox_ListIndex(ListBox, ParameterData.PreferredUnits(6), False, False, False) Then
            ' Do nothing
        End If
    End Sub
    Friend Sub SetModelDefinedStatus(ByRef OneOrAll As Integer, ByRef CurrentObjDefined As Boolean)
        'Many watnet objects AFTER defined cannot be changed/added
        '   Enforce this by DISABLING menu items once completely defined
        ' This subroutine sets a global variable "ModelDefined" to true if and only if
        '   the passed component is defined and all other watnet components are defined
        ' NOTE:  It is NOT sufficient to simply do a "contains" option on a dataview
        '   or hasmany parent relationship because Model CAN be undefined due
        '   to a child DATA (NOT child object) property being undefined or improper

        If EXE_Mode Then On Error Resume Next

        ' With 0, the status is recomputed from every object and CurrentObjDefined is ignored.
        If OneOrAll = 0 Then 'OneorAll's meaning is overrided by statows
            'check ALL junctions and pipes (each by its own check first: a panel's OK may have marked objects undefined)
            FORMMDI.MDIFile_MenuItems(3) = AutoDefineAll() And AreAllObjDefined()

        ElseIf FORMMDI.MDIFile_MenuItems(3) = True Then
            'Model defined, this change so make model undefined
            ' Since this change affects the defined status of
            ' watnet objects in the MODEL, but the watnet object
            ' for the "dialog"'s object may not have been deleted
            ' the Dialog_Mod unload fcn will set the TRUE DEFINED status
            ' HOWEVER, the "sure model undefined" dialog
            ' refused to undefine the MODEL by setting this global to
            FORMMDI.MDIFile_MenuItems(3) = False
            ' ModelChangeEffect(0) does not touch MDIFile_MenuItems(3), so the False set above
            ' stays unless the line below restores it.
            Call ModelChangeEffect(0)
            ' The model stays defined only if the changed object itself is defined. Otherwise it
            ' stays undefined.
            If CurrentObjDefined Then FORMMDI.MDIFile_MenuItems(3) = True

        Else
            'Model NOT defined, this change so will not affect model's definition status
            Call ModelChangeEffect(0, False, False)
        End If
        ' Run Model follows the checklist: with every object checked its marks are set from the
        ' analysis data, and an undefined model clears the pipes and junctions mark
        If OneOrAll = 0 Then Call New AnalysisSetup.DataComplete().UpdateChecklistStatus()
        If Not FORMMDI.MDIFile_MenuItems(3) Then FORMMDI(ChecklistEnum.checkListDefinePipesJcts) = False : FORMMDI.UpdateCheckList()

    End Sub

    ''' <summary>
    ''' ShowTransientFeatures. </summary>
    Friend Function ShowTransientFeatures() As Boolean
        Return True
    End Function

    Friend Sub VarFluidChange()

        'FluidChange
        Dim i, j As Integer
        Dim ThisTank As Tank

        ' Text display updates are suppressed while many objects change. They are then applied
        ' once, at the end.
        Dialog_Mod.SuppressApplyDisplayText = True

        'Heat transfer enforces avg and -viscosity index
        '  note that avg fricion works with vel ,heads, pressure, and entahaly (head loss and vel change specific enthalies.)
        If IsHeatTransferModeled() Then

            If ParameterData.FlowType = ImpulseParameterData.FlowTypeEnum.flowtypeTransient Then
                ParameterData.FlowType = ImpulseParameterData.FlowTypeEnum.flowtypeAverage
                ' The stored solution no longer matches the forced flow type, so menu item 0 is
                ' turned off.
                If SolutionData.FlowType <> ImpulseParameterData.FlowTypeEnum.flowtypeAverage Then FORMMDI.MDIFile_MenuItems(0) = False
            End If

            If ParameterData.PressureType = ImpulseParameterData.PressureTypeEnum.pressuretypeElastic Then
                ParameterData.PressureType = ImpulseParameterData.PressureTypeEnum.pressuretypeRigid
                ' The same applies when the pressure type is forced to rigid.
                If SolutionData.PressureType <> ImpulseParameterData.PressureTypeEnum.pressuretypeRigid Then FORMMDI.MDIFile_MenuItems(0) = False
            End If

            ' The temperature or enthalpy in use must be positive. If it is not, the reference
            ' switches to relative with a small positive value.
            If (SolutionData.RelTemperatureEnthalpy <= 0 And SolutionData.TemperatureEnthalpyType <> ImpulseParameterData.TemperatureTypeEnum.temperaturetypeAbsolute) Or
                    (SolutionData.AbsTemperatureEnthalpy <= 0 And ComponentData.SolutionData.TemperatureEnthalpyType <> ImpulseParameterData.TemperatureTypeEnum.temperaturetypeRelative) Then
                SolutionData.TemperatureEnthalpyType = ImpulseParameterData.TemperatureTypeEnum.temperaturetypeRelative
                SolutionData.RelTemperatureEnthalpy = 0.0001
            End If
        End If

        'Update all tanks with default properties -- thus an undefined state can arise
        If SystemData.VariableProperties = ComponentData.VariablePropertiesEnum.varfluidactive Then
            If NumberOfComponentTypes(ComponentData.ComponentTypeEnum.tankType) > 0 Then
                If UnitsExist(SystemData.DensityUnits) Then
                    'Default props are entered; update tanks to have defaults
                    For i = 1 To NumberOfComponentTypes(ComponentData.ComponentTypeEnum.tankType)
                        ThisTank = JctTank(i).JTank
                        ThisTank.Density = SystemData.Density
                        ThisTank.DensityUnits = SystemData.DensityUnits
                        ThisTank = Nothing
                    Next i
                Else
                    'Default props are not entered; make ALL Tanks undefined
                    '   also clear model defined status if it is defined
                    For i = 1 To MaxJctIndex
                        If JctObj(i).JctType = ComponentData.ComponentTypeEnum.tankType Then JctObj(i).Defined = 0
                    Next i
                    FORMMDI.MDIFile_MenuItems(3) = False
                End If
            End If
        End If

        ' This runs after the tank update, so each junction's defined status reflects the new
        ' defaults.
        For i = 1 To MaxJctIndex
            'following updates the DEFINED status of junctions including tanks
            j = 0
            Call JctObj(i).IsJctDefined(False)
        Next i

        'Determine MODEL's defined status
        Call ComponentData.SetModelDefinedStatus(0, True)

        ' Update the default "FluidIndex" and density, viscosity, vp and K in data table.
        If SystemData.VariableProperties = ComponentData.VariablePropertiesEnum.varfluidactive Then
            For i = 1 To MaxPipeIndex
                With PipeObj(i)
                    ' Only properties with missing units take the system defaults, so values
                    ' already entered on a pipe are kept.
                    If Not UnitsExist(.FluidDensityUnits) Then
                        .FluidDensity = SystemData.Density
                        .FluidDensityUnits = SystemData.DensityUnits.Trim
                    End If
                    If Not UnitsExist(.FluidViscosityUnits) Then
                        .FluidViscosity = SystemData.Viscosity
                        .FluidViscosityUnits = SystemData.ViscosityUnits.Trim
                    End If
                    If Not UnitsExist(.FluidBulkModulusUnits) Then
                        .FluidBulkModulus = SystemData.BulkModulus
                        .FluidBulkModulusUnits = SystemData.BulkModulusUnits.Trim
                    End If
                    If Not UnitsExist(.FluidVaporPressureUnits) Then
                        .FluidVaporPressure = SystemData.VaporPressure
                        .FluidVaporPressureUnits = SystemData.VaporPressureUnits.Trim
                    End If
                    ' A FluidIndex of 0 is treated as unset and replaced with the first fluid.
                    If .FluidIndex = 0 Then .FluidIndex = 1
                End With
            Next i
        End If

        Dialog_Mod.SuppressApplyDisplayText = False

        ' This runs after the flag is cleared, so the layer text is refreshed a single time.
        Call Workspace_Layers_Module.LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypeBoth)

    End Sub

#End Region
End Module
