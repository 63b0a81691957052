' Copies selected properties from a source pipe onto this pipe, where the choice of properties
' comes from the checked rows of a C1 checklist grid. CopyDataFromGrid walks every checked row,
' matches the row's data to one pipelistItems case, and then copies, merges or removes the
' matching fields of SourcePipe. Material, size and type are only flagged during the loop. They
' are resolved together through the pipe material library after the loop, because the three values
' must form a valid library entry. Afterward it recomputes the values that depend on geometry,
' marks sectioning as changed when the length data differs, and checks internal insulation. It
' returns True when any requested change could not be made. LoadFlag is held True during the copy
' and is put back to its earlier value on exit.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraTreeList.Nodes
Imports C1.Win.C1FlexGrid.Classic
Imports System.Windows.Forms.DataVisualization.Charting
Imports Northwoods.Go.Nodes
Imports Northwoods.Go
Imports Northwoods.Go.Layouts
Imports Northwoods.Go.Links
Imports DevExpress.XtraEditors
Imports DevExpress.Dialogs.Win.Workers
Imports DevExpress.XtraCharts.Native
Imports NationalInstruments.Analysis.Conversion
Partial Friend Class Pipe_Cls

#Region "CopyData Functions"
    ''' <summary>
    ''' Applies the checked grid rows from SourcePipe to Me and returns ErrorFlag. The result is
    ''' True when the library lookup for material, size and type fails, or when the MST restore path
    ''' runs, or when internal insulation no longer fits inside the new internal dimensions.
    ''' Messages for the first and last of these cases go to the error array. Every other checked
    ''' row is applied even if one of these checks fails. Neither ByRef argument is reassigned here.
    ''' </summary>
    Friend Function CopyDataFromGrid(ByRef SourcePipe As Pipe_Cls, ByRef DataGrid As C1FlexGridClassic) As Boolean
        Dim J As Integer
        Dim I As Integer

        ' When EXE_Mode is set, any runtime error jumps to the next statement instead of leaving
        ' the function. A failing row therefore does not stop the rest of the rows, and the
        ' function still reaches its cleanup and return.
        If EXE_Mode Then On Error Resume Next

        Dim CheckMST As Boolean
        Dim ErrorFlag As Boolean
        Dim GridRow As Integer
        Dim ReducedHyd As Single
        Dim MSTError As Integer
        Dim MSTErrorString As String
        Dim oldLoadFlag As Boolean
        Dim NewPipe As Pipe_Cls
        Dim MaterialFlag As Boolean
        Dim SizeFlag As Boolean
        Dim TypeFlag As Boolean
        Dim RoughnessFlag As Boolean
        Dim CheckMaterial As Boolean
        Dim CheckRoughness As Boolean
        Dim WetPerimFlag As Boolean
        Dim ComponentFound As Boolean
        Dim MaterialIndex As Integer
        Dim SizeIndex As Integer
        Dim SizeIDIndex As Integer
        Dim MSTStatus As Integer
        Dim MSTValue As String
        Dim TooThick As Boolean
        Dim OldNumberOfSegments As Single
        Dim OldLengthTotalFeet As Single

        ' The caller's LoadFlag is saved here and restored near the end. It stays True while
        ' fields are assigned and is switched to False only for the final
        ' UpdatePipeOnMSTAndIDChange call. If the function exits early, this order is lost.
        oldLoadFlag = LoadFlag
        LoadFlag = True

        CheckMST = False
        ErrorFlag = False

        MaterialFlag = False
        SizeFlag = False
        TypeFlag = False
        RoughnessFlag = False

        ' NewPipe keeps a snapshot of Me's current material, size and type data. It is the restore
        ' point that CopyMeFromMST(NewPipe, False) uses if the MST consistency check below reports
        ' a problem.
        NewPipe = New Pipe_Cls
        NewPipe.CopyMeFromMST(Me, False)

        ' The segment count and total length are captured before any row is copied. After the
        ' update they are compared against the new values to decide SectioningChange.
        OldNumberOfSegments = NumLengthSegments
        OldLengthTotalFeet = LengthTotalFeet

        CheckMaterial = False
        CheckRoughness = False
        WetPerimFlag = False

        ' The error array is cleared before the loop, so that messages added later in this call
        ' are the ones that go with the returned ErrorFlag.
        ClearErrorArray()
        ' Inside this With block, a dot-prefixed name such as .Name reads from SourcePipe. A name
        ' with Me or with no prefix writes to this pipe. Some unprefixed names, such as
        ' isJctConnector and InitialFlow, are Me's own members.
        With SourcePipe
            For GridRow = 0 To DataGrid.Rows - 1
                ' Only rows whose column-1 checkbox is checked are applied. RowData holds the
                ' pipelistItems value for the row, so rows are processed in grid order. A later
                ' row can therefore see changes made by an earlier one.
                If DataGrid.Cell(CellPropertySettings.flexcpChecked, GridRow, 1) = CellCheckedSettings.flexChecked Then
                    ' Use SELECT statement to decrease execution time
                    ' After each case is decided only statements for that case need to be processed
                    Select Case DataGrid.RowData(GridRow)
                        Case Pipe_Cls.pipelistItems.pipelistName
                            Me.Name = .Name

                        Case Pipe_Cls.pipelistItems.pipelistShow
                            ' V 2.40 fix text box ==> CheckBox
                            Dim ShowName, ShowID, ShowSpecial, ShowInfo As Boolean

                            ' The source's four text-visibility flags are read once. Each is then
                            ' applied to its own position in Me.ShowNameNum: 1 for name, 2 for
                            ' number, 3 for special condition and 4 for info.
                            ShowName = .IsTextShownOnWksp(TextFieldIndexEnum.PipeTextNameOrDesc)
                            ShowID = .IsTextShownOnWksp(TextFieldIndexEnum.PipeTextNumber)
                            ShowSpecial = .IsTextShownOnWksp(TextFieldIndexEnum.PipeTextSpecialCondition)
                            ShowInfo = .IsTextShownOnWksp(TextFieldIndexEnum.PipeTextInfo)

                            ' The workspace-show combo value decides how ShowNameNum is merged. A
                            ' value of 0 copies the whole number. A value of 2 calls PutBit with
                            ' 1, and a value of 4 calls it with 0, but only for the flags the
                            ' source shows. Flags the source does not show leave Me's positions as
                            ' they were. Any other combo value changes nothing.
                            If GetGEPipeGridComboListEnum(gePipeShowOnWorkspaceComboText) = 0 Then
                                Me.ShowNameNum = .ShowNameNum
                            ElseIf GetGEPipeGridComboListEnum(gePipeShowOnWorkspaceComboText) = 2 Then
                                If ShowName Then
                                    PutBit(1, 1, Me.ShowNameNum)
                                End If
                                If ShowID Then
                                    PutBit(1, 2, Me.ShowNameNum)
                                End If
                                If ShowSpecial Then
                                    PutBit(1, 3, Me.ShowNameNum)
                                End If
                                If ShowInfo Then
                                    PutBit(1, 4, Me.ShowNameNum)
                                End If
                            ElseIf GetGEPipeGridComboListEnum(gePipeShowOnWorkspaceComboText) = 4 Then
                                If ShowName Then
                                    PutBit(0, 1, Me.ShowNameNum)
                                End If
                                If ShowID Then
                                    PutBit(0, 2, Me.ShowNameNum)
                                End If
                                If ShowSpecial Then
                                    PutBit(0, 3, Me.ShowNameNum)
                                End If
                                If ShowInfo Then
                                    PutBit(0, 4, Me.ShowNameNum)
                                End If
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistSpecial
                            Me.SpecialCondition = .SpecialCondition

                        Case Pipe_Cls.pipelistItems.pipelistMaterial
                            CheckMaterial = True
                            ' A source material of "None" is copied directly together with every
                            ' dimension field, because no library entry is involved. Any other
                            ' material is only flagged here. It is checked together with size and
                            ' type after the loop and applied only if GetPipeMST finds all three
                            ' indices.
                            If .Material = "None" Then
                                Me.Material = .Material
                                Me.Size = .Size
                                Me.MaterialType = .MaterialType
                                Me.Geometry = .Geometry
                                Me.ID = .ID
                                Me.IDUnits = .IDUnits
                                Me.NonCylinderDimension1 = .NonCylinderDimension1
                                Me.NonCylinderDimension1Units = .NonCylinderDimension1Units
                                Me.NonCylinderDimension2 = .NonCylinderDimension2
                                Me.NonCylinderDimension2Units = .NonCylinderDimension2Units
                            Else
                                MaterialFlag = True
                            End If

                            ' The roughness copy in this case depends on Me's own RoughnessDB, not
                            ' the source's. When it runs it also sets RoughnessFlag, which later
                            ' stops the after-loop fallback from overwriting roughness.
                            If Me.RoughnessDB <> "None" Then
                                RoughnessFlag = True

                                'Units should have already been checked
                                Me.RoughnessDB = .RoughnessDB
                                Me.RoughnessType = .RoughnessType
                                Me.Roughness = .Roughness
                                Me.RoughnessUnits = .RoughnessUnits
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistGeometry
                            ' Geometry, ID, duct and flow-area rows only take effect while
                            ' Me.Material is "None". Because rows run in grid order, a checked
                            ' Material row that appears earlier and copies "None" makes these
                            ' later rows active in the same pass.
                            If Me.Material = "None" Then
                                Me.Geometry = .Geometry
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistID
                            If Me.Material = "None" Then
                                'need to set me.units not single . units
                                Me.ID = .ID
                                Me.IDUnits = .IDUnits
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistDuctWidth
                            If Me.Material = "None" Then
                                'need to set me.units not single . units
                                Me.NonCylinderDimension1 = .NonCylinderDimension1
                                Me.NonCylinderDimension1Units = .NonCylinderDimension1Units
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistDuctHeight
                            If Me.Material = "None" Then
                                'need to set me.units not single . units
                                Me.NonCylinderDimension2 = .NonCylinderDimension2
                                Me.NonCylinderDimension2Units = .NonCylinderDimension2Units
                            End If

                        ' Flow area and wetted perimeter reuse the two NonCylinderDimension
                        ' fields. WetPerimFlag makes IDChange run once after the loop instead of
                        ' once per row.
                        Case Pipe_Cls.pipelistItems.pipelistFlowArea
                            If Me.Material = "None" Then
                                'need to set me.units not single . units
                                Me.NonCylinderDimension1 = .NonCylinderDimension1
                                Me.NonCylinderDimension1Units = .NonCylinderDimension1Units
                                WetPerimFlag = True
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistWetPerimiter
                            If Me.Material = "None" Then
                                'need to set me.units not single . units
                                Me.NonCylinderDimension2 = .NonCylinderDimension2
                                Me.NonCylinderDimension2Units = .NonCylinderDimension2Units
                                WetPerimFlag = True
                            End If

                        ' Size and type are deferred like material. Setting them alone could
                        ' produce a combination the library lacks, so they are only applied after
                        ' GetPipeMST confirms the full triple.
                        Case Pipe_Cls.pipelistItems.pipelistSize
                            SizeFlag = True

                        Case Pipe_Cls.pipelistItems.pipelistType
                            TypeFlag = True

                        Case Pipe_Cls.pipelistItems.pipelistLength
                            ' Me's segments are cleared first, then the units and begin elevation
                            ' are set before any segment is added, so each AddLengthSegment sees
                            ' the source's units. Source segments are indexed from 1 to
                            ' NumLengthSegments. A source with 0 segments leaves Me with none.
                            Me.ClearAllLengthSegments()
                            Me.LengthUnits = .LengthUnits
                            Me.ElevationUnits = .ElevationUnits
                            Me.BeginElevation = .BeginElevation

                            Dim LengthSegmentLength As Single
                            Dim EndElev As Single
                            For I = 1 To .NumLengthSegments
                                LengthSegmentLength = .LengthSegmentLength(I)
                                EndElev = .LengthSegmentEndElev(I)
                                Me.AddLengthSegment(LengthSegmentLength, EndElev)
                            Next

                        Case Pipe_Cls.pipelistItems.pipelistIsJctConnector
                            ' Turning the connector on sets TransientOutputType to OutNone. It
                            ' also takes ShowInModelData and ShowInOutput from the two
                            ' ShowJctConnectors preferences before SetPipeAsJunctionConnector
                            ' runs. Turning it off always shows the pipe in both places.
                            isJctConnector = .isJctConnector

                            If isJctConnector Then
                                TransientOutputType = PB_Base_Cls.TransOutputTypeEnum.OutNone

                                'Fix for defect 67538
                                'if is junction add then set show in MD and Show in output according to preferences
                                If ComponentData.MDPref.ShowJctConnectors Then
                                    ShowInModelData = True
                                Else
                                    ShowInModelData = 0
                                End If

                                If ComponentData.OutputData.ShowJctConnectors Then
                                    ShowInOutput = True
                                Else
                                    ShowInOutput = 0
                                End If

                                Call SetPipeAsJunctionConnector()
                            Else
                                ShowInModelData = True
                                ShowInOutput = True
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistRoughness
                            ' A checked Roughness row copies all four roughness fields as a group.
                            ' RoughnessFlag stops the after-loop fallback from replacing them with
                            ' the source values a second time.
                            RoughnessFlag = True

                            'feet lb F may not be correct units for this op
                            Me.RoughnessDB = .RoughnessDB
                            Me.RoughnessType = .RoughnessType
                            Me.Roughness = .Roughness
                            Me.RoughnessUnits = .RoughnessUnits

                        Case Pipe_Cls.pipelistItems.pipelistViscModel
                            ' Viscosity data is copied member by member into Me's existing
                            ' mvarViscosityData object through CopyMeFrom, rather than by
                            ' assigning the source's reference.
                            mvarViscosityData.CopyMeFrom(.ViscosityData)

                        Case Pipe_Cls.pipelistItems.pipelistPipeColor
                            Me.PipeColor = .PipeColor

                        Case Pipe_Cls.pipelistItems.pipelistPipeThickness
                            Me.PipeThickness = .PipeThickness

                        Case Pipe_Cls.pipelistItems.pipelistLosses
                            ' When the source shows equivalent lengths, the unit, the total, the
                            ' type count and all eight table quantities (indices 0 to 7) are
                            ' copied as a set. The loss string is not touched. Otherwise the
                            ' losses combo decides the action.
                            If .ShowEquivalentLengths Then
                                Me.ShowEquivalentLengths = True
                                Me.EquivLengthUnits = .EquivLengthUnits
                                Me.PipeTotalEquivLengthFeet = .PipeTotalEquivLengthFeet
                                Me.NumberOfEquivLengthTypes = .NumberOfEquivLengthTypes
                                For I = 0 To 7
                                    Me.PipeEquivLengthTableQuantities(I) = .PipeEquivLengthTableQuantities(I)
                                Next I
                            Else
                                Me.ShowEquivalentLengths = False
                                'implement "Combine losses" and "Remove Losses" for "With Losses" control
                                ' Combine = With Loss control checked and "Combine" selected from comboBox
                                ' Remove = With Loss control unchecked 
                                If GetGEPipeGridComboListEnum(gePipeLossesComboText) = 0 Then
                                    Me.Losses = .Losses
                                    Me.PipeLossString = .PipeLossString
                                ElseIf GetGEPipeGridComboListEnum(gePipeLossesComboText) = 2 Then
                                    ' Loss dropdown set to 'combine'
                                    CombineLossesFromPipe(SourcePipe.PipeIndex)
                                ElseIf GetGEPipeGridComboListEnum(gePipeLossesComboText) = 4 Then
                                    ' Loss dropdown set to 'remove'
                                    RemoveLossesFromPipe(SourcePipe.PipeIndex)
                                Else
                                    WriteLog()
                                End If
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistDesignFactor
                            ' Both design factor and scaling factor are indexed by diaChangeEnum.
                            ' Only the diaInput slot is copied, so any other slots keep Me's
                            ' values.
                            Me.DesignFactor(diaChangeEnum.diaInput) = .DesignFactor(diaChangeEnum.diaInput)

                        Case Pipe_Cls.pipelistItems.pipelistDesignFactorLoss
                            'DesignFactorLosses 2.40 = design factor losses (new)
                            'DesignFactorFRI was equavlent in 2.22 = design factor debt equivalent (obselete)
                            Me.DesignFactorLosses = .DesignFactorLosses

                        Case Pipe_Cls.pipelistItems.pipelistDesignFactorHeatTransfer
                            Me.DesignFactorHeatTransfer = .DesignFactorHeatTransfer

                        Case Pipe_Cls.pipelistItems.pipelistNumParallelPipes
                            Me.NumParallelPipes = .NumParallelPipes

                        Case Pipe_Cls.pipelistItems.pipelistScalingFactor
                            Me.ScalingFactor(diaChangeEnum.diaInput) = .ScalingFactor(diaChangeEnum.diaInput)

                        Case Pipe_Cls.pipelistItems.pipelistPartialFull
                            Me.PartialFullPct = .PartialFullPct

                        Case Pipe_Cls.pipelistItems.pipelistReferencePressure
                            Me.ReferencePressureType = .ReferencePressureType
                            Me.ReferencePressure = .ReferencePressure
                            Me.ReferencePressureUnits = .ReferencePressureUnits
                            Me.ReferencePressureLocation = .ReferencePressureLocation

                        ' These twelve fluid and heat-transfer rows share one handler. Checking
                        ' any one of them copies the fluid identity, the temperature and,
                        ' depending on units, the other properties.
                        Case Pipe_Cls.pipelistItems.pipelistSysProps, _
                          Pipe_Cls.pipelistItems.pipelistSysPropPress, _
                          Pipe_Cls.pipelistItems.pipelistSysPropDen, _
                          Pipe_Cls.pipelistItems.pipelistSysPropVisc, _
                          Pipe_Cls.pipelistItems.pipelistSysPropVP, _
                          Pipe_Cls.pipelistItems.pipelistHTModel, _
                          Pipe_Cls.pipelistItems.pipelistSysPropU, _
                          Pipe_Cls.pipelistItems.pipelistSysPropHCoef, _
                          Pipe_Cls.pipelistItems.pipelistAmbTemp, _
                          Pipe_Cls.pipelistItems.pipelistSysPropBulkMod, _
                          Pipe_Cls.pipelistItems.pipelistHeatFlux, _
                          Pipe_Cls.pipelistItems.pipelistHeatTrace

                            ' Fluid data is copied only when SystemData.VariableProperties is 1.
                            ' Values 2 and 3 have an explicit no-op case. Any other value matches
                            ' no case, so it also copies nothing.
                            Select Case ComponentData.SystemData.VariableProperties
                                Case 1          'allowed to vary
                                    Me.FluidType = .FluidType
                                    Me.FluidName = .FluidName
                                    Me.FluidIndex = .FluidIndex
                                    ' Pressure and its units are copied only for fluid types 2 to
                                    ' 4 and 6 to 7. This uses Me.FluidType, which was just set
                                    ' from the source. For example, type 5 keeps Me's own
                                    ' pressure.
                                    Select Case Me.FluidType
                                        Case 2 To 4, 6 To 7
                                            Me.FluidPressure = .FluidPressure
                                            Me.FluidPressureUnits = .FluidPressureUnits
                                    End Select
                                    Me.FluidTemperature = .FluidTemperature
                                    Me.FluidTemperatureUnits = .FluidTemperatureUnits

                                    Dim Temporary As Single
                                    ' Roughness is set to 0 and then back to its saved value, so
                                    ' the Roughness property setter runs again after the fluid
                                    ' fields have changed. The stored number ends up the same as
                                    ' before.
                                    Temporary = Roughness
                                    Roughness = 0
                                    Roughness = Temporary

                                    ' When the source's temperature units do not exist, only the
                                    ' property named by this grid row is copied. For example, a
                                    ' checked density row copies density and its units and leaves
                                    ' viscosity alone. When the units exist, density, viscosity,
                                    ' vapor pressure and bulk modulus are all copied together.
                                    If Not UnitsExist(.FluidTemperatureUnits) Then
                                        Select Case DataGrid.RowData(GridRow)
                                            Case Pipe_Cls.pipelistItems.pipelistSysPropDen
                                                Me.FluidDensity = .FluidDensity
                                                Me.FluidDensityUnits = .FluidDensityUnits
                                            Case Pipe_Cls.pipelistItems.pipelistSysPropVisc
                                                Me.FluidViscosity = .FluidViscosity
                                                Me.FluidViscosityUnits = .FluidViscosityUnits
                                            Case Pipe_Cls.pipelistItems.pipelistSysPropVP
                                                Me.FluidVaporPressure = .FluidVaporPressure
                                                Me.FluidVaporPressureUnits = .FluidVaporPressureUnits
                                            Case Pipe_Cls.pipelistItems.pipelistSysPropBulkMod
                                                Me.FluidBulkModulus = .FluidBulkModulus
                                                Me.FluidBulkModulusUnits = .FluidBulkModulusUnits
                                        End Select
                                    Else
                                        Me.FluidDensity = .FluidDensity
                                        Me.FluidDensityUnits = .FluidDensityUnits

                                        Me.FluidViscosity = .FluidViscosity
                                        Me.FluidViscosityUnits = .FluidViscosityUnits

                                        Me.FluidVaporPressure = .FluidVaporPressure
                                        Me.FluidVaporPressureUnits = .FluidVaporPressureUnits

                                        Me.FluidBulkModulus = .FluidBulkModulus
                                        Me.FluidBulkModulusUnits = .FluidBulkModulusUnits

                                    End If

                                Case 2, 3
                                    'no action do not change
                            End Select


                        ' Checked rows for the insulation items and for HT resistance match a case
                        ' with no statements, so they change nothing on this pipe.
                        Case Pipe_Cls.pipelistItems.pipelistInsulationType, _
                            Pipe_Cls.pipelistItems.pipelistInsulationSource, _
                            Pipe_Cls.pipelistItems.pipelistInsulationThickness

                        Case Pipe_Cls.pipelistItems.pipelistHTResistance


                        Case Pipe_Cls.pipelistItems.pipelistFluidVelocity
                            ' When mvarAmbientConvectionCoef is not -1, resistance slot 6 is
                            ' copied from the source, but Me's own HTAreaRatio for that slot is
                            ' saved and put back. The area ratio therefore stays tied to this
                            ' pipe.
                            If mvarAmbientConvectionCoef <> -1 Then
                                Dim HoldHTAreaRatio As Single
                                HoldHTAreaRatio = mvarHTResistance(6).HTAreaRatio
                                mvarHTResistance(6).CopyMeFrom(.HTResistance(6))
                                mvarHTResistance(6).HTAreaRatio = HoldHTAreaRatio

                                '17728 If zero HTC is specified, then no real convection occurs, independent of velocity
                                'Need to reset library source and identifier to defaults, and type to custom to have solution convection LT defaults
                                'It is not required to do the same for electric or combustion heat flux sources because all fluid velocity does
                                'is contribute to 2 HT resistances through a correlation.  If the velocities are the same, then the resistances
                                'are the same

                                'Do this before copying data !
                                If Me.AmbientFluidType <> ResistanceTypeEnum.RTCustom Then
                                    ' When the ambient fluid type is not custom, the ambient fluid
                                    ' is reset to fixed library values before the velocity is
                                    ' copied. Custom ambient fluids are left as they are.
                                    Me.AmbientFluidDB = 6
                                    Me.AmbientFluidType = ResistanceTypeEnum.RTClassicAmbient
                                    Me.AmbientFluidName = "AIR"
                                    Me.AmbientFluidID = 2810321184
                                    Me.AmbientFluidPhase = ResistanceFluidEnum.ResistGas
                                End If
                            End If

                            ' Velocity and its units are copied whether or not the convection
                            ' branch above ran.
                            Me.AmbientFluidVelocity = .AmbientFluidVelocity
                            Me.AmbientFluidVelocityUnits = .AmbientFluidVelocityUnits

                        Case Pipe_Cls.pipelistItems.pipelisetAmbientFluid
                            ' The five ambient-fluid fields are copied together, so the database,
                            ' type, name, ID and phase stay consistent with each other.
                            Me.AmbientFluidDB = .AmbientFluidDB
                            Me.AmbientFluidType = .AmbientFluidType
                            Me.AmbientFluidName = .AmbientFluidName
                            Me.AmbientFluidID = .AmbientFluidID
                            Me.AmbientFluidPhase = .AmbientFluidPhase

                        Case Pipe_Cls.pipelistItems.pipelistBuriedPipeDepth
                            ' Burial depth is stored as the Thickness of the to-dirt heat-transfer
                            ' resistance. Only that thickness is copied, along with the soil depth
                            ' units; the rest of that resistance is left alone.
                            Me.mvarHTResistance(PipeHTResistanceIndexEnum.HTRtodirt).Thickness = .mvarHTResistance(PipeHTResistanceIndexEnum.HTRtodirt).Thickness
                            PipeSoilDepthUnits = .PipeSoilDepthUnits

                        Case Pipe_Cls.pipelistItems.pipelistInitFlow
                            ' An initial-flow combo value of 0 always copies the type, the value
                            ' and the units. A value of 2 copies them only when Me's
                            ' InitialFlowUnits do not exist, which keeps a target that already has
                            ' a defined initial flow. Other values do nothing.
                            If GetGEPipeGridComboListEnum(gePipeInitialFlowComboText) = 0 Then
                                InitialFlowType = .InitialFlowType
                                InitialFlow = .InitialFlow
                                InitialFlowUnits = .InitialFlowUnits
                            ElseIf GetGEPipeGridComboListEnum(gePipeInitialFlowComboText) = 2 Then
                                If Not UnitsExist(InitialFlowUnits) Then
                                    InitialFlowType = .InitialFlowType
                                    InitialFlow = .InitialFlow
                                    InitialFlowUnits = .InitialFlowUnits
                                End If
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistOptFlag
                            Me.OptimizeFlag = .OptimizeFlag

                        Case Pipe_Cls.pipelistItems.pipelistOptSize

                        Case Pipe_Cls.pipelistItems.pipelistOptZeroInitalCost
                            Me.ZeroCostIfOptIsInitial = .ZeroCostIfOptIsInitial

                        Case Pipe_Cls.pipelistItems.pipelistCostDBsUsed
                            ' With a cost-DB combo value of 0, Me's list is replaced by the
                            ' source's descriptions in source order, indices 1 to NumCostDBsUsed.
                            ' A value of 2 adds only the descriptions Me lacks. A value of 4
                            ' removes the shared ones.
                            If GetGEPipeGridComboListEnum(gePipeCostDBComboText) = 0 Then
                                'If not checked then clear all cost databases and add from grid
                                Call ClearAllCostDBs()
                                For I = 1 To .NumCostDBsUsed
                                    Call AddCostDB(.CostDBDesc(I))
                                Next I
                            ElseIf GetGEPipeGridComboListEnum(gePipeCostDBComboText) = 2 Then
                                'add cost databases from grid (not already connected) to current grid (if in grid)
                                For J = 1 To .NumCostDBsUsed
                                    ' Each source description is searched for linearly in Me's
                                    ' list, so the cost is the product of the two list lengths.
                                    ' Matching uses the = string comparison, so two descriptions
                                    ' that differ only in case or spacing under the active compare
                                    ' mode are handled as the compare decides.
                                    ComponentFound = False
                                    For I = 1 To NumCostDBsUsed
                                        If CostDBDesc(I) = .CostDBDesc(J) Then
                                            ComponentFound = True
                                            Exit For
                                        End If
                                    Next I
                                    If Not ComponentFound Then
                                        Call AddCostDB(.CostDBDesc(J))
                                    End If
                                Next J

                            ElseIf GetGEPipeGridComboListEnum(gePipeCostDBComboText) = 4 Then
                                'remove cost databases in source from me if in me as well
                                For J = 1 To .NumCostDBsUsed
                                    ' After a removal, Exit For restarts the inner scan for the
                                    ' next source entry. That scan uses the NumCostDBsUsed value
                                    ' as it is after the removal.
                                    For I = 1 To NumCostDBsUsed
                                        If CostDBDesc(I) = .CostDBDesc(J) Then
                                            Call RemoveCostDB(.CostDBDesc(J))
                                            Exit For
                                        End If
                                    Next I
                                Next J
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistCostMultMaterial
                            ' When the unit systems differ, every one of Me's multipliers is first
                            ' converted into the source's units through a decimal base. For
                            ' example, if Convert_To_Decimal gives 0.01 for Me's units and
                            ' Convert_From_decimal gives 1 for the source's units, a multiplier of
                            ' 50 becomes 0.5. Only after that is mvarCostMultUnits switched, so
                            ' that all multipliers share one unit.
                            If .CostMultUnits <> mvarCostMultUnits Then
                                Dim CurrentValue As Single

                                For I = 1 To mvarNumCostMults
                                    CurrentValue = Me.GetCostMult(mvarCostMultType(I))
                                    CurrentValue = (CurrentValue * Convert_To_Decimal(mvarCostMultUnits)) * Convert_From_decimal(.CostMultUnits)
                                    Call SetCostMult(mvarCostMultType(I), CurrentValue)
                                Next I

                                mvarCostMultUnits = .CostMultUnits
                            End If

                            ' With the units now matched, only multipliers of the material cost
                            ' type are overwritten by the source's values. Other types keep their
                            ' converted values.
                            For I = 1 To mvarNumCostMults
                                If mvarCostMultType(I) = optobjCostTypeEnum.optobjCostTypeMaterial Then
                                    Call SetCostMult(mvarCostMultType(I), .GetCostMult(mvarCostMultType(I)))
                                End If
                            Next I

                        Case Pipe_Cls.pipelistItems.pipelistCostMultInstall
                            ' This is the same conversion as in the material case. It is needed
                            ' because the installation multiplier being copied must share its
                            ' units with Me's other multipliers.
                            If .CostMultUnits <> mvarCostMultUnits Then
                                Dim CurrentValue As Single

                                For I = 1 To mvarNumCostMults
                                    CurrentValue = Me.GetCostMult(mvarCostMultType(I))
                                    CurrentValue = (CurrentValue * Convert_To_Decimal(mvarCostMultUnits)) * Convert_From_decimal(.CostMultUnits)
                                    Call SetCostMult(mvarCostMultType(I), CurrentValue)
                                Next I

                                mvarCostMultUnits = .CostMultUnits
                            End If

                            For I = 1 To mvarNumCostMults
                                ' Only installation-type multipliers take the source's values; the
                                ' others stay converted.
                                If mvarCostMultType(I) = optobjCostTypeEnum.optobjCostTypeInstallation Then
                                    Call SetCostMult(mvarCostMultType(I), .GetCostMult(mvarCostMultType(I)))
                                End If
                            Next I

                        Case Pipe_Cls.pipelistItems.pipelistCostMultMaint
                            ' Again, all of Me's multipliers are converted to the source's units
                            ' first, and then only the maintenance type is overwritten.
                            If .CostMultUnits <> mvarCostMultUnits Then
                                Dim CurrentValue As Single

                                For I = 1 To mvarNumCostMults
                                    CurrentValue = Me.GetCostMult(mvarCostMultType(I))
                                    CurrentValue = (CurrentValue * Convert_To_Decimal(mvarCostMultUnits)) * Convert_From_decimal(.CostMultUnits)
                                    Call SetCostMult(mvarCostMultType(I), CurrentValue)
                                Next I

                                mvarCostMultUnits = .CostMultUnits
                            End If

                            For I = 1 To mvarNumCostMults
                                If mvarCostMultType(I) = optobjCostTypeEnum.optobjCostTypeMaintenance Then
                                    Call SetCostMult(mvarCostMultType(I), .GetCostMult(mvarCostMultType(I)))
                                End If
                            Next I

                        Case Pipe_Cls.pipelistItems.pipelistCostMultAddLoss

                        Case Pipe_Cls.pipelistItems.pipelistServiceStart
                            ' Start and end share ServiceUnits. When the start is copied in new
                            ' units, Me's existing end is rescaled through seconds so it still
                            ' means the same time. For example, if the old units are 3600 seconds
                            ' each and the new ones 60, an end of 2 becomes 120. An end of -9999
                            ' is kept as it is.
                            If .ServiceUnits <> ServiceUnits Then
                                If ServiceEnd <> -9999 Then ServiceEnd = ServiceEnd * Convert_To_seconds(ServiceUnits) * Convert_From_seconds(.ServiceUnits)
                            End If
                            ServiceUnits = .ServiceUnits
                            ServiceStart = .ServiceStart

                        Case Pipe_Cls.pipelistItems.pipelistServiceEnd
                            ' This mirrors the start case: Me's existing start is rescaled into
                            ' the source's units before ServiceUnits and ServiceEnd are replaced.
                            ' A start of -9999 is not scaled.
                            If .ServiceUnits <> ServiceUnits Then
                                If ServiceStart <> -9999 Then ServiceStart = ServiceStart * Convert_To_seconds(ServiceUnits) * Convert_From_seconds(.ServiceUnits)
                            End If
                            ServiceUnits = .ServiceUnits
                            ServiceEnd = .ServiceEnd

                        Case Pipe_Cls.pipelistItems.pipelistOptConstraint
                            ' A constraints-combo value of 0 replaces Me's constraints with the
                            ' source's list. A value of 2 adds the names that FindConstraint
                            ' cannot find. A value of 4 removes the names it finds. Any other
                            ' value only calls WriteLog. ItemCount is read from the source before
                            ' each loop.
                            If GetGEPipeGridComboListEnum(gePipeConstraintsComboText) = 0 Then
                                Call ClearConstraints()

                                Dim ItemCount As Integer
                                ItemCount = .NumConstraints
                                For I = 1 To ItemCount
                                    Call AddConstraint(.ConstraintName(I))
                                Next I
                            ElseIf GetGEPipeGridComboListEnum(gePipeConstraintsComboText) = 2 Then
                                'add points from grid (not already connected) to current grid (if in grid)
                                Dim ItemCount As Integer
                                ItemCount = .NumConstraints
                                For I = 1 To ItemCount
                                    If Not FindConstraint(.ConstraintName(I), 0) Then
                                        Call AddConstraint(.ConstraintName(I))
                                    End If
                                Next I

                            ElseIf GetGEPipeGridComboListEnum(gePipeConstraintsComboText) = 4 Then
                                Dim ItemCount As Integer
                                Dim PipeIndex As Integer

                                ItemCount = .NumConstraints
                                For I = 1 To ItemCount
                                    ' FindConstraint returns its match position through PipeIndex,
                                    ' and RemoveConstraint uses that position. Names the source
                                    ' has but Me lacks are skipped.
                                    If FindConstraint(.ConstraintName(I), PipeIndex) Then
                                        Call RemoveConstraint(.ConstraintName(I), PipeIndex)
                                    End If
                                Next I
                            Else
                                WriteLog()
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistDesignAlert
                            ' A design-limits combo value of 0 replaces Me's alerts with the
                            ' source's alerts, each with its set ID and version. A value of 2 adds
                            ' only missing set IDs. A value of 3 matches an empty branch and
                            ' changes nothing. A value of 4 removes the set IDs Me has. Other
                            ' values call WriteLog.
                            If GetGEPipeGridComboListEnum(gePipeDesignLimitsComboText) = 0 Then
                                Call ClearAllDesignAlerts()
                                For I = 1 To .NumDesignAlerts
                                    Call AddDesignAlert(.DesignAlertSetID(I), .DesignAlertVersion(I))
                                Next

                            ElseIf GetGEPipeGridComboListEnum(gePipeDesignLimitsComboText) = 2 Then
                                'add design alerts from grid (not already connected) to current grid (if in grid)
                                Dim ItemCount As Integer
                                ItemCount = .NumDesignAlerts
                                For I = 1 To ItemCount
                                    ' GetDesignAlertIndexInObject returns 0 when Me has no alert
                                    ' with that set ID, so only new set IDs are added. Matching is
                                    ' by set ID alone, so a different version of an existing set
                                    ' is not added.
                                    If GetDesignAlertIndexInObject(.DesignAlertSetID(I)) = 0 Then
                                        Call AddDesignAlert(.DesignAlertSetID(I), .DesignAlertVersion(I))
                                    End If
                                Next I
                            ElseIf GetGEPipeGridComboListEnum(gePipeDesignLimitsComboText) = 3 Then
                            ElseIf GetGEPipeGridComboListEnum(gePipeDesignLimitsComboText) = 4 Then
                                Dim ItemCount As Integer
                                ItemCount = .NumDesignAlerts
                                For I = 1 To ItemCount
                                    ' MSTError briefly holds the alert's index in Me here. A value
                                    ' above 0 means the alert is present and can be removed.
                                    MSTError = GetDesignAlertIndexInObject(.DesignAlertSetID(I))
                                    If MSTError > 0 Then
                                        Call RemoveDesignAlert(.DesignAlertSetID(I))
                                    End If
                                Next

                            Else
                                WriteLog()
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistNotes
                            ' A notes-combo value of 0 replaces Me's notes. A value of 2 appends
                            ' the source notes after a blank line, or simply copies them when Me's
                            ' notes are empty. Any other value calls WriteLog and leaves the notes
                            ' unchanged.
                            If GetGEPipeGridComboListEnum(gePipeNotesComboText) = 0 Then
                                Notes = .Notes
                            ElseIf GetGEPipeGridComboListEnum(gePipeNotesComboText) = 2 Then
                                If Not EmptyString(Notes) Then
                                    ' The joined text is passed through RemoveNotesCRLF before it
                                    ' is stored, so repeated appends go through the same
                                    ' processing.
                                    Notes = RemoveNotesCRLF(Notes & vbCrLf & vbCrLf & .Notes, "", True)
                                Else
                                    Notes = .Notes
                                End If
                            Else
                                WriteLog()
                            End If

                        Case Pipe_Cls.pipelistItems.pipelistWallThickness
                            WallThickness = .WallThickness
                            WallThicknessUnits = .WallThicknessUnits

                        Case Pipe_Cls.pipelistItems.pipelistModulusElasticity
                            ModulusElasticity = .ModulusElasticity
                            ModulusElasticityUnits = .ModulusElasticityUnits

                        Case Pipe_Cls.pipelistItems.pipelistPoissonRatio
                            PoissonRatio = .PoissonRatio

                        Case Pipe_Cls.pipelistItems.pipelistRestraintType, Pipe_Cls.pipelistItems.pipelistRestraintValue
                            ' Restraint type and value are always copied as a pair, whichever of
                            ' the two rows was checked, so the value always matches its type.
                            RestraintType = .RestraintType
                            RestraintValue = .RestraintValue

                        Case Pipe_Cls.pipelistItems.pipelistWavespeedSource
                            WavespeedSource = .WavespeedSource

                        Case Pipe_Cls.pipelistItems.pipelistWavespeed
                            Wavespeed = .Wavespeed
                            WavespeedUnits = .WavespeedUnits

                        Case Pipe_Cls.pipelistItems.pipelistRockSoilRigidity
                            RockSoilRigidity = .RockSoilRigidity
                            RockSoilRigidityUnits = .RockSoilRigidityUnits

                        Case Pipe_Cls.pipelistItems.pipelistBuriedPipeWaveSpeedIncrease
                            BuriedPipePercentWavespeedIncreased = .BuriedPipePercentWavespeedIncreased

                        Case Pipe_Cls.pipelistItems.pipelistShowEquivalentLengths
                            ShowEquivalentLengths = .ShowEquivalentLengths

                        Case Pipe_Cls.pipelistItems.pipelistEquivalentLengthUnits
                            EquivLengthUnits = .EquivLengthUnits

                    End Select

                End If
            Next

            ' The triple checked against the library takes the source's value for each flagged
            ' part and Me's current value for each unflagged part. For example, with only Size
            ' checked, the source's Size is paired with Me's Material and MaterialType.
            Dim tempMaterial As String
            Dim tempSize As String
            Dim tempMaterialType As String
            'size was not changed if size not changed and Material was changed
            If MaterialFlag Or SizeFlag Or TypeFlag Then

                If MaterialFlag Then
                    tempMaterial = .Material
                Else
                    tempMaterial = Me.Material
                End If

                If SizeFlag Then
                    tempSize = .Size
                Else
                    tempSize = Me.Size
                End If

                If TypeFlag Then
                    tempMaterialType = .MaterialType
                Else
                    tempMaterialType = Me.MaterialType
                End If

                ' GetPipeMST returns the material, size and type positions through its ByRef
                ' arguments. All three must be above 0 before anything is applied.
                GetPipeMST(tempMaterial, tempSize, tempMaterialType, MaterialIndex, SizeIndex, SizeIDIndex)

                'Check that MST is OK
                If MaterialIndex > 0 And SizeIndex > 0 And SizeIDIndex > 0 Then
                    ' Only the flagged parts are written. The unflagged parts already equal the
                    ' temp values that were looked up.
                    If MaterialFlag Then
                        Me.Material = .Material
                    End If

                    If SizeFlag Then
                        Me.Size = .Size
                        ' The ID units and the dimension units are taken from the source before
                        ' mvarID is computed, because the library ID is converted into
                        ' Me.mvarIDUnits. Reversing this order would convert into the old units.
                        mvarIDUnits = .IDUnits
                        '1-19-16 Case 387818 Can change units to diameter but no actual reduced hydraulic diameter because a dimension ratio (DR) case
                        mvarGeometry = .Geometry
                        mvarNonCylinderDimension1Units = .mvarNonCylinderDimension1Units
                        mvarNonCylinderDimension2Units = .mvarNonCylinderDimension2Units

                        ' mvarID equals the library ID times the factor from the library's units
                        ' to Me's units. For example, a library ID of 2 in one unit converts to 24
                        ' if the factor to Me's units is 12. The private fields are written
                        ' directly, bypassing the property setters.
                        mvarID = ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).ID * GetConversionFactor(UniTypeEnum.unittypeLength, ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).IDUnits, Me.mvarIDUnits) 'perform name conversion
                        ' A Geometry other than 0 also loads the two non-circular dimensions from
                        ' the library in Me's units and calls IDChange. Geometry 0 only sets
                        ' mvarID.
                        If Me.Geometry <> 0 Then
                            'SET NonCylinderDimension1, NonCylinderDimension2 if NOT DR case
                            mvarNonCylinderDimension1 = ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).NonCylinder1 * GetConversionFactor(UniTypeEnum.unittypeLength, ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).NonCylinder1Units, Me.NonCylinderDimension1Units)
                            mvarNonCylinderDimension2 = ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).NonCylinder2 * GetConversionFactor(UniTypeEnum.unittypeLength, ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).NonCylinder2Units, Me.NonCylinderDimension2Units)
                            Call IDChange() 'update reduced hydraulic diameter
                        End If
                    End If

                    ' A type change repeats the size steps, because the type alone can change the
                    ' ID. When both Size and Type are flagged, the same values are simply computed
                    ' twice.
                    If TypeFlag Then
                        Me.MaterialType = .MaterialType
                        Me.mvarIDUnits = .IDUnits
                        '1-19-16 Case 387818 Can change units to diameter but no actual reduced hydraulic diameter because a dimension ratio (DR) case
                        mvarGeometry = .Geometry
                        mvarNonCylinderDimension1Units = .mvarNonCylinderDimension1Units
                        mvarNonCylinderDimension2Units = .mvarNonCylinderDimension2Units

                        mvarID = ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).ID * GetConversionFactor(UniTypeEnum.unittypeLength, ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).IDUnits, Me.mvarIDUnits) 'perform name conversion
                        If Me.Geometry <> 0 Then
                            'SET NonCylinderDimension1, NonCylinderDimension2 if NOT DR case
                            mvarNonCylinderDimension1 = ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).NonCylinder1 * GetConversionFactor(UniTypeEnum.unittypeLength, ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).NonCylinder1Units, Me.NonCylinderDimension1Units)
                            mvarNonCylinderDimension2 = ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).NonCylinder2 * GetConversionFactor(UniTypeEnum.unittypeLength, ComponentData.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(SizeIDIndex).NonCylinder2Units, Me.NonCylinderDimension2Units)
                            Call IDChange() 'update reduced hydraulic diameter
                        End If
                    End If

                    ' When roughness was not copied and Me has none (DB "None", type 0, value 0 or
                    ' less), the source's roughness is used. This gives a pipe that has just
                    ' received a library material a usable roughness.
                    If Not RoughnessFlag Then
                        If (Me.RoughnessDB = "None") And (Me.RoughnessType = 0) And (Me.Roughness <= 0) Then
                            Me.RoughnessDB = .RoughnessDB
                            Me.RoughnessType = .RoughnessType
                            Me.Roughness = .Roughness
                            Me.RoughnessUnits = .RoughnessUnits
                        End If
                    End If
                Else
                    ' When the library has no such combination, the material, size and type stay
                    ' unchanged. The message names the pipe number and the failed triple.
                    mvarErrorString = "Pipe " & ToSTR(mvarNumber) & ", " & tempMaterial & " / " & tempSize & " / " & tempMaterialType & " is not available. MST data not changed."
                    Call AddStringToErrorArray(mvarErrorString)
                    ErrorFlag = True
                End If
            End If

            ' IDChange runs once here, after all flow-area and wetted-perimeter rows are copied,
            ' so it sees both of the final values.
            If WetPerimFlag Then
                IDChange()    'Set NonCylinderDimension1, NonCylinderDimension2
            End If

        End With

        ' When CheckMST is set, a failed consistency check restores Me's material data from the
        ' NewPipe snapshot taken at entry and sets ErrorFlag.
        If CheckMST Then
            MSTError = SourcePipe.PipeIndex
            MSTErrorString = SourcePipe.Geometry
            Call ChkPipeMSTConsistency(MSTError, MSTErrorString, MSTStatus, MSTValue)
            If (MSTStatus) Then
                mvarErrorString = MSTValue & "'. Material and diameter changes not made."
                ErrorFlag = True
                CopyMeFromMST(NewPipe, False)
            End If
        End If

        ' LoadFlag is False only while UpdatePipeOnMSTAndIDChange runs, and is then restored to
        ' the caller's value.
        LoadFlag = False

        Call UpdatePipeOnMSTAndIDChange(False)

        'Number of segments will be set to 1 so any sectioning will need to be redone
        If NearRealNumbers(OldNumberOfSegments, NumLengthSegments, 0.99999) = False Or NearRealNumbers(OldLengthTotalFeet, LengthTotalFeet, 0.99999) = False Then
            ' Sectioning is flagged whenever NearRealNumbers, with a tolerance argument of
            ' 0.99999, finds that either the segment count or the total length differs from the
            ' values captured at entry. Otherwise the flag is cleared.
            SectioningChange = True
        Else
            SectioningChange = False
        End If

        LoadFlag = oldLoadFlag

        ' After the update, internal insulation is checked against the new internal dimensions.
        ' This is skipped when the ID units do not exist. When the insulation is thicker than the
        ' internal dimensions, a message is added and the result becomes True, but the copied data
        ' is kept.
        If UnitsExist(mvarIDUnits) And InternalInsulationExists Then
            ReducedHyd = ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaInput, TooThick)
            If TooThick Then
                mvarErrorString = "Pipe " & ToSTR(mvarNumber) & " internal insulation thickness is greater than the internal pipe dimensions."
                Call AddStringToErrorArray(mvarErrorString)
                ErrorFlag = True
            End If
        End If

        'return error flag so that the gui can tell the change failed and keep the failed data
        CopyDataFromGrid = ErrorFlag

        ' The snapshot is released once the restore check is done.
        NewPipe = Nothing
    End Function
#End Region

End Class
