' Validates and copies pipe data for one pipe, and stores duct width and height for either the
' user input or the solver. The duct setters keep separate input and solver values and recompute
' the pipe area only when a value actually changes. IsPipeDefined rebuilds a checklist of labels
' with 0/1 status flags, stores the combined result in Defined, and notifies the model only when
' that result flips. CopyMeFrom raises LoadFlag while it copies another pipe's fields, so the
' setters skip their recalculation, then recomputes area, wall thickness and wavespeed once at the
' end. RoughnessChange also returns early while LoadFlag is set, and CopyLevel limits which
' identity, connection and display fields are copied.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary
Imports C1.C1FlexGrid

Partial Friend Class Pipe_Cls
#Region "Element Specific Data Declarations"

#End Region

    ''' <summary>
    ''' Stores the width in the input field or the solver field, as chosen by diaChangeType, and
    ''' recomputes the area of that variant only when the stored value changes. Reduced variants are
    ''' not stored; they only call WriteLog.
    ''' </summary>
    Friend Sub DuctWidthFeetSet(ByRef vdata As Double, Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)
        ' Only in EXE_Mode are errors skipped so execution carries on with the next statement; in
        ' other modes errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        Select Case diaChangeType
            Case diaChangeEnum.diaInput
                ' This is an exact Double comparison, so setting 2.0 when 2.0 is already stored
                ' skips CalcPipeArea entirely.
                If mvarDuctWidthFeet <> vdata Then
                    mvarDuctWidthFeet = vdata
                    CalcPipeArea(diaChangeEnum.diaInput, False)
                End If
            Case diaChangeEnum.diaSolver
                If mvarSolverDuctWidthFeet <> vdata Then
                    mvarSolverDuctWidthFeet = vdata
                    CalcPipeArea(diaChangeEnum.diaSolver, False)
                End If
            ' Neither reduced variant changes any field here.
            Case diaChangeEnum.diaSolverReduced, diaChangeEnum.diaInputReduced
                WriteLog()
        End Select
    End Sub
    ''' <summary>
    ''' Per-section value read from mvarDZ with 1-based indexing. For an index outside 1..NSections
    ''' the Get reaches End Get without a Return and yields the Single default, 0.
    ''' </summary>
    Friend Property dz(ByVal LocalSection As Long) As Single
        Get
            If LocalSection >= 1 And LocalSection <= NSections Then
                Return mvarDZ(LocalSection)
            End If
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property
    ''' <summary>
    ''' Mirrors DuctWidthFeetSet for the height: input and solver values are kept apart, and each
    ''' recomputes its own area only when the value differs from the stored one.
    ''' </summary>
    Friend Sub DuctHeightFeetSet(ByRef vdata As Double, Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)
        If EXE_Mode Then On Error Resume Next

        Select Case diaChangeType
            Case diaChangeEnum.diaInput
                If mvarDuctHeightFeet <> vdata Then
                    mvarDuctHeightFeet = vdata
                    CalcPipeArea(diaChangeEnum.diaInput, False)
                End If
            Case diaChangeEnum.diaSolver
                If mvarSolverDuctHeightFeet <> vdata Then
                    mvarSolverDuctHeightFeet = vdata
                    CalcPipeArea(diaChangeEnum.diaSolver, False)
                End If
            Case diaChangeEnum.diaSolverReduced, diaChangeEnum.diaInputReduced
                WriteLog()
        End Select
    End Sub
    ''' <summary>
    ''' Rebuilds the property checklist: each applicable item appends a label to mvarPropDefString
    ''' and a 1 (ok) or 0 (missing) to mvarPropDefStatus at position mvarNumPropDefs. Returns True
    ''' only when no item failed, and also stores that result in Defined.
    ''' </summary>
    Friend Function IsPipeDefined(Optional ByRef UpdateTheCheckList As Boolean = True, Optional ByVal FromLoad As Boolean = False) As Boolean

        If EXE_Mode Then On Error Resume Next

        Dim localerrors As Boolean
        Dim ETemp As Single
        Dim ElOutput As Boolean
        Dim NoAutoPropCalc As Boolean

        ' Despite its name, localerrors True means "everything defined"; it starts True and is
        ' only ever switched to False, so a single failing item makes the pipe undefined.
        localerrors = True
        ' ReDim without Preserve wipes the previous checklist. Slots run 0..20, but the count is
        ' incremented before each write, so entries start at 1. The longest path adds 17 entries
        ' (non-connector with Herschel-Bulkley and every optional item), which fits.
        ReDim mvarPropDefString(20)
        ReDim mvarPropDefStatus(20)
        mvarNumPropDefs = 0
        ' Zero-length junction connectors have no length to enter, so the length item is omitted
        ' for them.
        If Not isJctConnector Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Pipe Length"
            If Not UnitsExist(mvarLengthUnits) Then
                localerrors = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        ' The diameter check applies to connectors as well as ordinary pipes.
        mvarPropDefString(mvarNumPropDefs) = "Pipe Inner Diameter"
        If Not UnitsExist(mvarIDUnits) Then
            localerrors = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        'Upstream Junction
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Upstream Junction"
        ' A junction label of 0 means no junction is attached at that end.
        If UpstreamJctLabel = 0 Then
            localerrors = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        'Downstream Junction
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Downstream Junction"
        If DownstreamJctLabel = 0 Then
            localerrors = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        ' For connectors, the length segments are replaced by one zero-length segment before
        ' SetEndElevationsToJcts runs. Calling this check therefore rewrites a connector's
        ' geometry, and the begin elevation is then compared with segment 1's end elevation.
        If isJctConnector Then

            'End elevations must be equal to begin elevation
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "End Junctions Must be the Same Elevation For Zero-Length Connectors"
            ClearAllLengthSegments()
            AddLengthSegment(0.0!, 0.0!)
            SetEndElevationsToJcts()
            If Not (NearRealNumbers(mvarBeginElevationFeet, mvarLengthSegmentEndElevFeet(1), 0.99999)) Then
                localerrors = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If isJctConnector = False Then

            ' NoAutoPropCalc suppresses the roughness item. It is set when the active viscosity
            ' model is nonzero, the ATKF method is not the original one, and slurry mode is not
            ' settling. The active model is the system-wide one when VariableProperties is 0 and
            ' this pipe's own one when it is 1.
            NoAutoPropCalc = False
            If (ComponentData.SystemData.VariableProperties = 0 AndAlso ComponentData.SystemData.ViscosityData.ViscosityModelType <> 0) OrElse
                (ComponentData.SystemData.VariableProperties = 1 AndAlso mvarViscosityData.ViscosityModelType <> 0) Then
                If ComponentData.SystemData.ATKFMethod <> ComponentData.ATKFMethodEnum.atkfOriginal AndAlso Not SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                    NoAutoPropCalc = True
                End If
            End If

            'Roughness
            If Not NoAutoPropCalc Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Roughness/Friction"
                ' Type 0 needs roughness units; types 3 and 4 need a nonzero value; every other
                ' type passes without a check.
                If mvarRoughnessType = 0 And Not UnitsExist(mvarRoughnessUnits) Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                ElseIf mvarRoughnessType = 3 And mvarRoughness = 0 Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                ElseIf mvarRoughnessType = 4 And mvarRoughness = 0 Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

            'Coil Diameter
            If Geometry = 3 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Coil Diameter"
                If Not UnitsExist(NonCylinderDimension1Units) Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

            'Viscosity constants
            With mvarViscosityData
                ' Models 0, 5, 6, 7, 9 and 10 add no items. Cases 5 to 7 are separate empty
                ' branches, and VB does not fall through between them, so only model 8 gets the
                ' three Herschel-Bulkley checks.
                Select Case .ViscosityModelType
                    Case 0
                    Case 1, 2
                        'K value
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Brecht & Heller Constant"
                        ' Only a negative constant fails here; zero passes.
                        If .ViscosityConstant(1) < 0# Then
                            localerrors = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Case 3
                        'K value
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Power Law Constant #1"
                        If Not UnitsExist(.ViscosityConstantUnits(1)) Then
                            localerrors = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                        'n value
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Power Law Constant #2"
                        ' The second power-law constant is judged by its value, not its units, so
                        ' n = 0 fails.
                        If .ViscosityConstant(2) = 0 Then
                            localerrors = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Case 4
                        'tau zero
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        ' Both Bingham items are judged by units, for constants 1 and 2
                        ' respectively.
                        mvarPropDefString(mvarNumPropDefs) = "Bingham Plastic Constant #1"
                        If Not UnitsExist(.ViscosityConstantUnits(1)) Then
                            localerrors = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                        'eta
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Bingham Plastic Constant #2"
                        If Not UnitsExist(.ViscosityConstantUnits(2)) Then
                            localerrors = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Case 5
                    Case 6
                    Case 7
                    Case 8
                        'tau zero
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Herschel-Bulkley Constant #1"
                        If Not UnitsExist(.ViscosityConstantUnits(1)) Then
                            localerrors = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                        'K
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Herschel-Bulkley Constant #2"
                        ' Constant #2 is judged by the value of ViscosityConstant(2), while
                        ' constant #3 below is judged by ViscosityConstantUnits(2).
                        If .ViscosityConstant(2) = 0 Then
                            localerrors = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                        'n
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Herschel-Bulkley Constant #3"
                        If Not UnitsExist(.ViscosityConstantUnits(2)) Then
                            localerrors = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Case 9
                    Case 10
                End Select
            End With
            'density and viscosity
            If ComponentData.SystemData.VariableProperties = 1 Then
                If FluidType <> 0 Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Pipe Fluid"
                    If EmptyString(FluidName) = True Then
                        localerrors = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Viscosity"
                If Not UnitsExist(FluidViscosityUnits) Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

            ' Density is required only with per-pipe properties and when ConstantDensity is 0.
            If ComponentData.SystemData.VariableProperties = 1 And ComponentData.SystemData.ConstantDensity = 0 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Density"
                If Not UnitsExist(FluidDensityUnits) Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

            'wavespeed
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Wavespeed"
                If Not UnitsExist(WavespeedUnits) Or Wavespeed <= 0.0# Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                    ' When the wavespeed is calculated from fluid data, the label is replaced with
                    ' a hint saying where the missing properties are entered; the status stays 0
                    ' in either case.
                    If WavespeedSource = 1 Then 'calculated from fluid property data
                        If ComponentData.SystemData.VariableProperties = 0 Then
                            ' A fresh FluidPropertiesData is created only to read its Status
                            ' across all sections; a nonzero status selects the Analysis Setup
                            ' hint.
                            Dim fluidprops As AnalysisSetup.FluidPropertiesData = New AnalysisSetup.FluidPropertiesData()
                            If fluidprops.Status(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) <> 0 Then
                                mvarPropDefString(mvarNumPropDefs) = "Wavespeed - fluid properties are needed to calculate wavespeed - these are entered in the Fluid Properties panel in Analysis Setup"
                            End If
                        Else
                            If Not UnitsExist(FluidDensityUnits) Or Not UnitsExist(FluidBulkModulusUnits) Then
                                mvarPropDefString(mvarNumPropDefs) = "Wavespeed - fluid properties are needed to calculate wavespeed - these are entered on the Fluid Properties tab"
                            End If
                        End If
                    End If
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

            'bulk modulus
            If ComponentData.SystemData.VariableProperties = 1 And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Bulk Modulus"
                If Not UnitsExist(FluidBulkModulusUnits) Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

            'impedance
            If localerrors = True And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And B <= 0 Then
                localerrors = False
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Impedance"
                mvarPropDefStatus(mvarNumPropDefs) = 0
            End If

            ' Runs only when diameter units exist. ReducedHydraulicDiameterForInternalInsulation
            ' reports through its ByRef ElOutput flag, and a True result marks the item as failed;
            ' the returned diameter is not used by this check.
            If UnitsExist(mvarIDUnits) = True And InternalInsulationExists = True Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Internal Insulation Thicker than Pipe Dimensions"
                ElOutput = False
                Dim theDiaChangeEnum As diaChangeEnum = diaChangeEnum.diaInput
                ETemp = ReducedHydraulicDiameterForInternalInsulation(theDiaChangeEnum, ElOutput)
                If ElOutput = True Then
                    localerrors = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

        End If

        'Equivalent length units
        If ShowEquivalentLengths = True Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Equivalent Length Units"
            If Not UnitsExist((EquivLengthUnits)) Then
                localerrors = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

        End If


        'set the hand off flag if the defined status changes
        'this will ONLY be true for initial set up of adding data
        If Defined <> localerrors And UpdateTheCheckList = True And FromLoad = False Then
            Call ComponentData.SetModelDefinedStatus(1, localerrors)
            GraphicsChange = True
        End If
        Defined = localerrors

        ' Workspace labels are refreshed only while the object-status view button is pressed and
        ' the pipe has a label index above 0.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed = True Then
            If WSLabelIndex > 0 Then
                Call UpdateWorkspaceLabels(WSLabelIndex)
            End If
        End If
        IsPipeDefined = localerrors

    End Function
    ''' <summary>
    ''' Derives mvareps from the solver roughness according to mvarRoughnessType. It does nothing
    ''' while LoadFlag is set, which is the case throughout CopyMeFrom.
    ''' </summary>
    Private Sub RoughnessChange()
        If EXE_Mode Then On Error Resume Next

        If LoadFlag Then Exit Sub

        Select Case mvarRoughnessType
            Case 0
                ' Absolute roughness is converted to feet; if Convert_To_Feet returns 1/12 for the
                ' stored units, 0.06 becomes 0.005. Without units, mvareps falls back to 0.
                If UnitsExist(mvarSolverRoughnessUnits) Then
                    mvareps = mvarSolverRoughness * Convert_To_Feet(mvarSolverRoughnessUnits)
                Else
                    mvareps = 0
                End If
            ' Type 10 is converted with Convert_To_s2_ft5 instead of a length conversion, again
            ' falling back to 0 when units are missing.
            Case 10
                If UnitsExist(mvarSolverRoughnessUnits) Then
                    mvareps = mvarSolverRoughness * Convert_To_s2_ft5(mvarSolverRoughnessUnits)
                Else
                    mvareps = 0
                End If
            ' Relative roughness is scaled by the solver diameter, e.g. 0.001 × 0.5 ft = 0.0005
            ' ft.
            Case 1
                mvareps = mvarRoughness * mvarSolverIDFeet
            Case 2
                ' Types not listed here, such as 3 and 4, leave mvareps unchanged.
                mvareps = 0
        End Select

    End Sub

    ''' <summary>
    ''' Copies another pipe's data into this one. Higher CopyLevel values copy less: below 2 the
    ''' junction links are copied, below 3 the number, and below 5 the drawn path, status, workspace
    ''' placement and label styling. At level 3, for example, this pipe keeps its own number and
    ''' junctions but takes the source's path and labels.
    ''' </summary>
    Friend Sub CopyMeFrom(ByRef OtherPipe As Pipe_Cls, ByRef CopyLevel As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim Datapasses As Integer
        Dim ConstraintsFoundStr As String
        Dim LoadFlagPassed As Boolean
        Dim ConstraintsFound As Integer
        Dim TempB As Single
        Dim TempL As Single

        ' The caller's LoadFlag is saved and LoadFlag is forced True so setters such as
        ' RoughnessChange skip recalculation while fields arrive one by one; the saved value is
        ' restored at the very end.
        LoadFlagPassed = LoadFlag
        LoadFlag = True

        ' B and the total length are captured before copying so a later comparison can tell
        ' whether sectioning must be redone.
        TempB = B
        TempL = LengthTotalFeet

        With OtherPipe
            If CopyLevel < 3 Then Number = .Number
            Name = .Name

            ' Segments are cleared first so the copied list replaces this pipe's list rather than
            ' being appended to it.
            Call ClearAllLengthSegments()

            mvarLengthUnits = .LengthUnits
            mvarElevationUnits = .ElevationUnits
            mvarBeginElevation = .BeginElevation
            For Datapasses = 1 To .NumLengthSegments
                Call AddLengthSegment(.LengthSegmentLength(Datapasses), .LengthSegmentEndElev(Datapasses))
            Next
            ' The stroke's points are cleared and rebuilt from the source's workspace coordinates.
            ' The actual X/Y/Z arrays are resized to the source's vertex count without Preserve,
            ' which empties them.
            If CopyLevel < 5 Then
                ' (issue 2007) empty the swimlane when copying pipe
                CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).ClearPoints()
                '
                VertexType = .VertexType
                ReDim mvarXactual(.NumVerticies)
                ReDim mvarYactual(.NumVerticies)
                ReDim mvarZactual(.NumVerticies)
                For Datapasses = 1 To .NumVerticies
                    CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).AddPoint(New PointF(.Xwksp(Datapasses), .Ywksp(Datapasses)))
                Next
            End If
            ActualXYZUnits = .ActualXYZUnits

            ' Defined is copied as stored rather than recomputed through IsPipeDefined.
            Defined = .Defined
            Locked = .Locked
            If CopyLevel < 2 Then
                UpstreamJctLabel = .UpstreamJctLabel
                DownstreamJctLabel = .DownstreamJctLabel
                UpstreamJctIndex = .UpstreamJctIndex
                DownstreamJctIndex = .DownstreamJctIndex
            End If
            isJctConnector = .isJctConnector
            Geometry = .Geometry
            ID = .ID
            IDUnits = .IDUnits
            ' When the source diameter is discrete or dependent, ResetIDData runs after ID and
            ' IDUnits are assigned. IDChange follows the non-cylinder dimensions so every
            ' dimension is in place before it runs.
            If .IsPipeDiscreteOrDependent = True Then
                ResetIDData()
            End If
            NonCylinderDimension1 = .NonCylinderDimension1
            NonCylinderDimension1Units = .NonCylinderDimension1Units
            NonCylinderDimension2 = .NonCylinderDimension2
            NonCylinderDimension2Units = .NonCylinderDimension2Units
            IDChange()
            RoughnessDB = .RoughnessDB
            RoughnessType = .RoughnessType
            Roughness = .Roughness
            RoughnessUnits = .RoughnessUnits
            mvarViscosityData.CopyMeFrom(.ViscosityData)
            Material = .Material
            Size = .Size
            MaterialType = .MaterialType

            Losses = .Losses
            PipeLossString = .PipeLossString

            NumberOfEquivLengthTypes = .NumberOfEquivLengthTypes
            PipeTotalEquivLengthFeet = .PipeTotalEquivLengthFeet
            ' The equivalent-length table holds eight quantities, indexed 0..7.
            For Datapasses = 0 To 7
                PipeEquivLengthTableQuantities(Datapasses) = .PipeEquivLengthTableQuantities(Datapasses)
            Next


            ' Only the input design factor is copied here; the solver variant is not touched.
            DesignFactor(diaChangeEnum.diaInput) = .DesignFactor(diaChangeEnum.diaInput)
            DesignFactorLosses = .DesignFactorLosses
            DesignFactorHeatTransfer = .DesignFactorHeatTransfer

            NumParallelPipes = .NumParallelPipes
            InitialFlowType = .InitialFlowType
            InitialFlow = .InitialFlow
            InitialFlowUnits = .InitialFlowUnits

            FluidType = .FluidType
            FluidName = .FluidName
            FluidPressure = .FluidPressure
            FluidPressureUnits = .FluidPressureUnits
            FluidTemperature = .FluidTemperature
            FluidTemperatureUnits = .FluidTemperatureUnits
            FluidDensity = .FluidDensity
            FluidDensityUnits = .FluidDensityUnits
            FluidViscosity = .FluidViscosity
            FluidViscosityUnits = .FluidViscosityUnits
            FluidBulkModulus = .FluidBulkModulus
            FluidBulkModulusUnits = .FluidBulkModulusUnits
            FluidVaporPressure = .FluidVaporPressure
            FluidVaporPressureUnits = .FluidVaporPressureUnits
            FluidIndex = .FluidIndex

            PartialFullPct = .PartialFullPct

            WallThickness = .WallThickness
            WallThicknessUnits = .WallThicknessUnits

            ModulusElasticity = .ModulusElasticity
            ModulusElasticityUnits = .ModulusElasticityUnits

            PoissonRatio = .PoissonRatio

            B = .B

            NSections = .NSections
            WavespeedSource = .WavespeedSource
            Wavespeed = .Wavespeed
            WavespeedUnits = .WavespeedUnits

            RestraintType = .RestraintType
            RestraintValue = .RestraintValue
            RockSoilRigidity = .RockSoilRigidity
            RockSoilRigidityUnits = .RockSoilRigidityUnits
            BuriedPipePercentWavespeedIncreased = .BuriedPipePercentWavespeedIncreased

            SpecialCondition = .SpecialCondition
            ShowNameNum = .ShowNameNum
            If CopyLevel < 5 Then
                ModelStatus = .ModelStatus
                SolutionStatus = .SolutionStatus
                PipeClosedBy = .PipeClosedBy

                WorkspaceID = .WorkspaceID
                LabelX = .LabelX
                LabelY = .LabelY
                VRLabelX = .VRLabelX
                VRLabelY = .VRLabelY

                ShowOnWorkspace = .ShowOnWorkspace
                ShowInModelData = .ShowInModelData
                ShowInOutput = .ShowInOutput
                ShowOnVR = .ShowOnVR
            End If
            PipeColor = .PipeColor
            PipeStyle = .PipeStyle
            PipeThickness = .PipeThickness


            'This is temporary to provide a default when loading older projects
            U_Units = "None"
            HeatFluxWithConvectionUnits = "None"
            HeatTransferModel = .HeatTransferModel
            U = .U
            U_Units = .U_Units

            Internal_hc = .Internal_hc

            AmbientTemperature = .AmbientTemperature
            AmbientTemperatureUnits = .AmbientTemperatureUnits

            AmbientFluidDB = .AmbientFluidDB
            AmbientFluidType = .AmbientFluidType
            AmbientFluidName = .AmbientFluidName
            AmbientFluidID = .AmbientFluidID
            AmbientFluidPhase = .AmbientFluidPhase
            AmbientFluidPressure = .AmbientFluidPressure
            AmbientFluidPressureUnits = .AmbientFluidPressureUnits

            AmbientFluidVelocity = .AmbientFluidVelocity
            AmbientFluidVelocityUnits = .AmbientFluidVelocityUnits

            PipeSoilDepthUnits = .PipeSoilDepthUnits

            HTAreaRatio = .HTAreaRatio
            HeatFluxWithConvection = .HeatFluxWithConvection
            HeatFluxWithConvectionUnits = .HeatFluxWithConvectionUnits

            UseTemperatureOverride = .UseTemperatureOverride
            TemperatureOverride = .TemperatureOverride
            TemperatureOverrideUnits = .TemperatureOverrideUnits

            ShowEquivalentLengths = .ShowEquivalentLengths
            EquivLengthUnits = .EquivLengthUnits

            Notes = .Notes

            If CopyLevel < 5 Then
                WSLabelDefaultLocation = .WSLabelDefaultLocation
                WSLabelFontname = .WSLabelFontname
                WSLabelFontSize = .WSLabelFontSize
                WSLabelFontBold = .WSLabelFontBold
                WSLabelFontItalic = .WSLabelFontItalic
                WSLabelColor = .WSLabelColor
            End If

            mvarOptimizeFlag = .OptimizeFlag
            PipeSizeRangeName = .PipeSizeRangeName

            LinkData = .LinkData

            ' Constraints are rebuilt by name, so this pipe ends with exactly the source's list.
            Call ClearConstraints()
            ConstraintsFound = .NumConstraints
            For Datapasses = 1 To ConstraintsFound
                ConstraintsFoundStr = .ConstraintName(Datapasses)
                Call AddConstraint(ConstraintsFoundStr)
            Next

            StaticBoundaryAngle = .StaticBoundaryAngle
            StaticBoundaryAngleDownstream = .StaticBoundaryAngleDownstream
            MomentumMixingLossUpstream = .MomentumMixingLossUpstream
            ConductivityUnits = .ConductivityUnits
            ThicknessUnits = .ThicknessUnits
            ResistanceGeometry = .ResistanceGeometry

            TraceType = .TraceType
            PowerPerLen = .PowerPerLen
            PowerPerLenUnits = .PowerPerLenUnits
            NumTurnsPerLen = .NumTurnsPerLen
            NumTurnsPerLenUnits = .NumTurnsPerLenUnits

            NoSnap = .NoSnap

            ScalingFactor(diaChangeEnum.diaInput) = .ScalingFactor(diaChangeEnum.diaInput)

            Call ClearAllDesignAlerts()
            ' Design alerts are re-added by set ID and version after clearing, so none of this
            ' pipe's old alerts remain.
            For Datapasses = 1 To .NumDesignAlerts
                Call AddDesignAlert(.DesignAlertSetID(Datapasses), .DesignAlertVersion(Datapasses))
            Next

            Call ClearAllCostDBs()
            For Datapasses = 1 To .NumCostDBsUsed
                ' ConstraintsFoundStr is reused here to carry each cost database description.
                ConstraintsFoundStr = .CostDBDesc(Datapasses)
                Call AddCostDB(ConstraintsFoundStr)
            Next

            mvarCostMultUnits = .CostMultUnits

            ' This loop runs over this pipe's own multiplier types and fetches the source's value
            ' for each type. A type that the source has but this pipe lacks is not copied.
            For Datapasses = 1 To mvarNumCostMults
                SetCostMult(mvarCostMultType(Datapasses), .GetCostMult(mvarCostMultType(Datapasses)))
            Next
            ServiceUnits = .ServiceUnits
            ServiceStart = .ServiceStart
            ServiceEnd = .ServiceEnd
            ZeroCostIfOptIsInitial = .ZeroCostIfOptIsInitial

            TransientOutputType = .TransientOutputType
            NumTransientOutputSections = .NumTransientOutputSections

            ' The loop bound is this pipe's NumTransientOutputSectionsUser, read after the section
            ' count was assigned on the line above.
            For Datapasses = 1 To NumTransientOutputSectionsUser
                TransientOutputSectionsUser(Datapasses) = .TransientOutputSectionsUser(Datapasses)
            Next

            NumThermalPipeSections = .NumThermalPipeSections
            OutputFlowPipe = .OutputFlowPipe
            PipeHeatFlux = .PipeHeatFlux
            ReferencePressureType = .ReferencePressureType
            ReferencePressure = .ReferencePressure
            ReferencePressureUnits = .ReferencePressureUnits
            ReferencePressureLocation = .ReferencePressureLocation

            IncludeInSectioning = .IncludeInSectioning
            SegmentLenghtDisplayType = .SegmentLenghtDisplayType

            PipeInWhichLeg = .PipeInWhichLeg
            Selected = .Selected

        End With
        ' The scenario name comes from the current scenario path, not from the source pipe.
        ScenarioName = ComponentData.ScenarioMgr.CurrentPathName
        ' LoadFlag is cleared so the derived values are computed once here, after every input is
        ' in place.
        LoadFlag = False

        CalcPipeArea(diaChangeEnum.diaInput, False)

        UpdateWallThickness(diaChangeEnum.diaInput)
        UpdateWavespeed()


        ' Sectioning is flagged when B or the total length moved beyond the NearRealNumbers
        ' tolerance; a source with the same B and length leaves SectioningChange False.
        If NearRealNumbers(TempB, B, 0.99999) = False Or
            NearRealNumbers(TempL, LengthTotalFeet, 0.99999) = False Then
            SectioningChange = True
        Else
            SectioningChange = False
        End If
        ' Restoring the saved flag means a caller that was already loading stays in load mode
        ' after the copy.
        LoadFlag = LoadFlagPassed
    End Sub

End Class
