' Turns one pipe's input data into a single comma-separated record for export, and provides two
' indexed read-only lookups into stored per-section arrays. BuildData appends fields to a
' StringBuilder in a fixed order, and that order is the record layout, so a reader must consume
' the fields in the same sequence. Variable-length groups such as length segments, vertices,
' design alerts and constraints are each preceded by their count. When OutputDependentDataOnly is
' True, workspace layout fields are dropped (vertices, label positions, display flags, colors,
' notes, label font). Elevation data is also dropped in that case unless the pipe has more than
' one length segment.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports NW = Northwoods.Go
Imports System.Text
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports SWMM
Imports System.Math
Imports AFT

Partial Friend Class Pipe_Cls



    Friend Function BuildData(Optional ByVal OutputDependentDataOnly As Boolean = False) As String

        'this function returns a string containing the data fields (properties and variables) suitable for export to file

        Dim StringOut As StringBuilder = New StringBuilder

        Dim i As Integer

        Dim TotalVertices As Integer


        ' When EXE_Mode is set, a runtime error in any step is skipped and building continues with
        ' the next statement, so a field whose expression fails contributes nothing to the record.
        ' In other modes the error reaches the caller.
        If EXE_Mode Then On Error Resume Next

        ' Only the first field has no leading comma, and every later Append starts with ",", so
        ' the record has no trailing comma.
        StringOut.Append(CDecimalWrite(ToSTR(mvarNumber))) 'was Number, is now mvarNumber since it does not need to be sequential

        StringOut.Append("," & mvarName.Trim)
        StringOut.Append("," & mvarLengthUnits.Trim)
        ' Elevation units and begin elevation are left out only when OutputDependentDataOnly is
        ' True and NumLengthSegments is 1 or less. For example, with the flag True and 3 segments,
        ' both fields are still written.
        If OutputDependentDataOnly = False Or (NumLengthSegments > 1) Then
            StringOut.Append("," & mvarElevationUnits.Trim)
            StringOut.Append("," & CDecimalWrite(ToSTR(mvarBeginElevation)))
        End If

        StringOut.Append("," & CDecimalWrite(ToSTR(mvarNumLengthSegments)))
        ' The segment arrays are read from index 1. Each segment writes its length and, under the
        ' same condition as above, its end elevation. With full output and 2 segments, four values
        ' follow the count.
        For i = 1 To mvarNumLengthSegments
            StringOut.Append("," & CDecimalWrite(ToSTR(mvarLengthSegmentLength(i))))
            If OutputDependentDataOnly = False Or (NumLengthSegments > 1) Then
                StringOut.Append("," & CDecimalWrite(ToSTR(mvarLengthSegmentEndElev(i))))
            End If
        Next i

        If OutputDependentDataOnly = False Then
            StringOut.Append("," & CDecimalWrite(ToSTR(VertexType)))
            ' The vertex count comes from the diagram link's point count rather than a stored
            ' field. The mvarX, mvarY and mvarZ arrays must therefore hold at least that many
            ' entries, starting at index 1.
            TotalVertices = mGoPipe.RealLink.PointsCount
            StringOut.Append("," & CDecimalWrite(ToSTR(TotalVertices)))
            For i = 1 To TotalVertices
                StringOut.Append("," & CDecimalWrite(mvarX(i).ToString))
                StringOut.Append("," & CDecimalWrite(mvarY(i).ToString))
                StringOut.Append("," & CDecimalWrite(mvarZ(i).ToString))
                ' With VertexType 1, each vertex also writes the actual XYZ triple, giving six
                ' values per vertex instead of three.
                If VertexType = 1 Then
                    StringOut.Append("," & CDecimalWrite(mvarXactual(i).ToString))
                    StringOut.Append("," & CDecimalWrite(mvarYactual(i).ToString))
                    StringOut.Append("," & CDecimalWrite(mvarZactual(i).ToString))
                End If
            Next i
            StringOut.Append("," & ActualXYZUnits.Trim)
        End If

        StringOut.Append("," & CBooleanWrite(Defined))
        StringOut.Append("," & CBooleanWrite(Locked))
        StringOut.Append("," & CDecimalWrite(ToSTR(UpstreamJctLabel)))
        StringOut.Append("," & CDecimalWrite(ToSTR(DownstreamJctLabel)))
        StringOut.Append("," & CDecimalWrite(ToSTR(mvarID)))
        StringOut.Append("," & mvarIDUnits.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(NonCylinderDimension1)))
        StringOut.Append("," & NonCylinderDimension1Units.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(NonCylinderDimension2)))
        StringOut.Append("," & NonCylinderDimension2Units.Trim)
        StringOut.Append("," & mvarRoughnessDB.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(mvarRoughnessType)))
        StringOut.Append("," & CDecimalWrite(ToSTR(mvarRoughness)))
        StringOut.Append("," & mvarRoughnessUnits.Trim)
        ' The viscosity object's own BuildData output is inserted inline at this position.
        StringOut.Append("," & mvarViscosityData.BuildData)

        StringOut.Append("," & CDecimalWrite(ToSTR(Geometry)))

        StringOut.Append("," & Material.Trim)
        StringOut.Append("," & Size.Trim)
        StringOut.Append("," & MaterialType.Trim)

        StringOut.Append("," & CDecimalWrite(ToSTR(mvarLosses)))
        ' The loss field is always prefixed by AddLossMgr.addLossVer, and an empty loss string is
        ' written as "None", so the slot never holds only the prefix.
        If EmptyString(PipeLossString) Then
            StringOut.Append("," & AddLossMgr.addLossVer & "None")
        Else
            StringOut.Append("," & AddLossMgr.addLossVer & PipeLossString)
        End If
        ' The design and scaling factors are written for the diaInput entry of diaChangeEnum.
        StringOut.Append("," & CDecimalWrite(ToSTR(DesignFactor(diaChangeEnum.diaInput))))
        StringOut.Append("," & CDecimalWrite(ToSTR(DesignFactorLosses)))

        StringOut.Append("," & CDecimalWrite(ToSTR(InitialFlowType)))
        StringOut.Append("," & CDecimalWrite(ToSTR(InitialFlow)))
        StringOut.Append("," & InitialFlowUnits.Trim)

        StringOut.Append("," & CDecimalWrite(ToSTR(FluidType)))
        ' The fluid name is passed through RemoveFluidComma before writing. A null or empty name
        ' still appends an empty field, so the positions of later fields do not shift.
        If Not String.IsNullOrEmpty(FluidName) Then
            StringOut.Append("," & RemoveFluidComma(FluidName.Trim, "", True))
        Else
            StringOut.Append("," & "")

        End If
        ' Fluid pressure and its units are written only for fluid types 2, 3, 4, 6 and 7. For any
        ' other type both fields are absent, so a reader must branch on the FluidType value
        ' written just before.
        Select Case FluidType
            Case 2, 3, 4, 6, 7

                StringOut.Append("," & CDecimalWrite(ToSTR(FluidPressure)))
                If Not String.IsNullOrEmpty(FluidPressureUnits) Then
                    StringOut.Append("," & FluidPressureUnits.Trim)
                Else
                    StringOut.Append("," & "")

                End If


            Case Else
        End Select

        StringOut.Append("," & CDecimalWrite(ToSTR(FluidTemperature)))
        If Not String.IsNullOrEmpty(FluidTemperatureUnits) Then
            StringOut.Append("," & FluidTemperatureUnits.Trim)
        Else
            StringOut.Append("," & "")

        End If

        StringOut.Append("," & CDecimalWrite(ToSTR(FluidDensity)))
        StringOut.Append("," & FluidDensityUnits.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(FluidViscosity)))
        StringOut.Append("," & FluidViscosityUnits.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(FluidVaporPressure)))
        StringOut.Append("," & FluidVaporPressureUnits.Trim)

        StringOut.Append("," & CDecimalWrite(ToSTR(SpecialCondition)))

        StringOut.Append("," & CDecimalWrite(ToSTR(ModelStatus)))
        ' An empty or null PipeClosedBy is written as "None" rather than an empty field.
        If Not String.IsNullOrEmpty(PipeClosedBy) Then
            StringOut.Append("," & PipeClosedBy)
        Else
            StringOut.Append("," & "None")
        End If

        StringOut.Append("," & CDecimalWrite(ToSTR(WorkspaceID)))

        If OutputDependentDataOnly = False Then
            StringOut.Append("," & CDecimalWrite(LabelX.ToString))
            StringOut.Append("," & CDecimalWrite(LabelY.ToString))
            StringOut.Append("," & CDecimalWrite(VRLabelX.ToString))
            StringOut.Append("," & CDecimalWrite(VRLabelY.ToString))

            StringOut.Append("," & CDecimalWrite(ToSTR(ShowNameNum)))
            StringOut.Append("," & CDecimalWrite(ToSTR(ShowOnWorkspace)))
            StringOut.Append("," & CDecimalWrite(ToSTR(ShowInModelData)))
            StringOut.Append("," & CDecimalWrite(ToSTR(ShowInOutput)))
            StringOut.Append("," & CDecimalWrite(ToSTR(ShowOnVR)))

            ' An unset color is written as -1. Any other color is converted by
            ' ColorTranslator.ToOle to its OLE integer form.
            If PipeColor = Color.Empty Then
                StringOut.Append("," & CDecimalWrite(ToSTR(-1))) 'WorkSpaceColor
            Else
                StringOut.Append("," & CDecimalWrite(ToSTR(ColorTranslator.ToOle(PipeColor)))) 'WorkSpaceColor
            End If

            StringOut.Append("," & CDecimalWrite(ToSTR(PipeStyle)))
            StringOut.Append("," & CDecimalWrite(ToSTR(PipeThickness)))
        End If

        StringOut.Append("," & CDecimalWrite(ToSTR(HeatTransferModel)))
        StringOut.Append("," & CDecimalWrite(ToSTR(U)))
        StringOut.Append("," & mvarU_Units.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(Internal_hc)))
        StringOut.Append("," & CDecimalWrite(ToSTR(mvarAmbientTemperature)))
        StringOut.Append("," & mvarAmbientTemperatureUnits.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(HTAreaRatio)))

        StringOut.Append("," & CDecimalWrite(ToSTR(NumDesignAlerts)))
        ' Each design alert writes four fields: set ID, version, a constant 0 and a constant
        ' "None". Three alerts therefore add twelve values after the count.
        For i = 1 To NumDesignAlerts
            StringOut.Append("," & CDecimalWrite(ToSTR(mvarDesignAlertSetID(i))))
            StringOut.Append("," & CDecimalWrite(ToSTR(mvarDesignAlertVersion(i))))
            StringOut.Append(",0")
            StringOut.Append(",None")
        Next i

        If OutputDependentDataOnly = False Then
            ' Notes are written as their trimmed length followed by the trimmed text. Unlike the
            ' names elsewhere in this record, the text is not passed through RemoveFluidComma.
            StringOut.Append("," & CDecimalWrite(ToSTR(Notes.Trim.Length)))
            StringOut.Append("," & Notes.Trim)
        End If

        StringOut.Append("," & CDecimalWrite(ToSTR(DesignFactorHeatTransfer)))
        If OutputDependentDataOnly = False Then
            StringOut.Append("," & CBooleanWrite(WSLabelDefaultLocation))
            StringOut.Append("," & CDecimalWrite(WSLabelFontname))
            StringOut.Append("," & CDecimalWrite(ToSTR(WSLabelFontSize)))
            StringOut.Append("," & CDecimalWrite(WSLabelFontBold))
            StringOut.Append("," & CDecimalWrite(ToSTR(WSLabelFontItalic)))

            StringOut.Append("," & CDecimalWrite(ToSTR(ColorTranslator.ToOle(WSLabelColor))))
        End If

        StringOut.Append("," & CDecimalWrite(ToSTR(mvarOptimizeFlag)))
        ' The size range name and each constraint name are comma-stripped, so each occupies
        ' exactly one field.
        StringOut.Append("," & RemoveFluidComma(PipeSizeRangeName, "", True))
        StringOut.Append("," & CDecimalWrite(ToSTR(mvarLinkData)))

        StringOut.Append("," & CDecimalWrite(ToSTR(mvarNumConstraints)))
        For i = 1 To mvarNumConstraints
            StringOut.Append("," & RemoveFluidComma(mvarConstraintName(i), "", True))
        Next i

        StringOut.Append("," & CDecimalWrite(ToSTR(StaticBoundaryAngle)))
        StringOut.Append("," & ConductivityUnits.Trim)
        StringOut.Append("," & ThicknessUnits.Trim)

        StringOut.Append("," & ToSTR(ResistanceGeometry).Trim)

        ' jTo0 counts how many of the six heat transfer resistance layers have positive thickness,
        ' a nonzero convection coefficient, or conductivity source type 1. For example, with layer
        ' 1 thickness 0.5, layer 2 convection 10 and all other layers zero, the count is 2.
        Dim jTo0 As Integer = 0
        For i = 1 To 6
            If mvarHTResistance(i).Thickness > 0 Or mvarHTResistance(i).ConvectionCoeff <> 0 Or mvarHTResistance(i).ConductivitySourceType = 1 Then jTo0 = jTo0 + 1
        Next i
        StringOut.Append("," & CDecimalWrite(ToSTR(jTo0)))

        ' Only layers meeting the thickness, convection or source-type test write their own
        ' BuildData output here, in layer order.
        For i = 1 To 6
            If mvarHTResistance(i).Thickness <> 0 Or mvarHTResistance(i).ConvectionCoeff <> 0 Or mvarHTResistance(i).ConductivitySourceType = 1 Then
                StringOut.Append("," & Me.HTResistance(i).BuildData)
            End If
        Next i


        ' Four fixed values fill the buried-pipe above-grade slots: a 0 followed by three "NA"
        ' fields.
        StringOut.Append("," & CDecimalWrite(ToSTR(0))) 'BuriedPipeAboveGradeLength
        StringOut.Append("," & "NA") 'BuriedPipeAboveGradeResistance
        StringOut.Append("," & "NA") 'BuriedPipeAboveGradeAirVelocity
        StringOut.Append("," & "NA") 'BuriedPipeAboveGradeIncludeResistance


        StringOut.Append("," & CDecimalWrite(ToSTR(StaticBoundaryAngleDownstream)))
        StringOut.Append("," & CDecimalWrite(ToSTR(MomentumMixingLossUpstream)))

        StringOut.Append("," & CDecimalWrite(ToSTR(ScalingFactor(diaChangeEnum.diaInput))))
        StringOut.Append("," & CDecimalWrite(ToSTR(KbaseComponentType)))
        StringOut.Append("," & CDecimalWrite(ToSTR(NumParallelPipes)))

        'COST DB ARRAYS
        StringOut.Append("," & ToSTR(mvarNumCostDBsUsed))

        ' Each cost database description is comma-stripped. The multipliers that follow are
        ' written as type/value pairs after their count and units.
        For i = 1 To mvarNumCostDBsUsed
            StringOut.Append("," & RemoveFluidComma(mvarCostDBDesc(i), "", True))
        Next i

        StringOut.Append("," & ToSTR(mvarNumCostMults))
        StringOut.Append("," & mvarCostMultUnits)

        For i = 1 To mvarNumCostMults
            StringOut.Append("," & ToSTR(mvarCostMultType(i)))
            StringOut.Append("," & CDecimalWrite(ToSTR(mvarCostMultValue(i))))
        Next i

        StringOut.Append("," & ToSTR(NumService))
        StringOut.Append("," & ServiceUnits)

        StringOut.Append("," & CDecimalWrite(ToSTR(ServiceStart)))
        StringOut.Append("," & CDecimalWrite(ToSTR(ServiceEnd)))
        StringOut.Append("," & ToSTR(ZeroCostIfOptIsInitial))

        ' With VariableProperties 1, FluidIndex is always written. Otherwise it is written only
        ' for a temporary object whose FluidIndex is positive, and in every other case 0 is
        ' written.
        If SystemData.VariableProperties = 1 Then
            StringOut.Append("," & ToSTR(FluidIndex)) 'constant fluid properties
        Else
            If ThisIsATempObj And FluidIndex > 0 Then
                StringOut.Append("," & ToSTR(FluidIndex)) 'variable fluid properties
            Else
                StringOut.Append("," & ToSTR(0)) 'single end fluid properties
            End If
        End If

        StringOut.Append("," & CDecimalWrite(ToSTR(FluidBulkModulus)))
        StringOut.Append("," & FluidBulkModulusUnits.Trim)

        StringOut.Append("," & CDecimalWrite(ToSTR(PartialFullPct)))
        StringOut.Append("," & CDecimalWrite(ToSTR(WallThickness)))
        StringOut.Append("," & WallThicknessUnits.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(ModulusElasticity)))
        StringOut.Append("," & ModulusElasticityUnits.Trim)
        StringOut.Append("," & CDecimalWrite(ToSTR(PoissonRatio)))

        StringOut.Append("," & CDecimalWrite(ToSTR(WavespeedSource)))
        StringOut.Append("," & CDecimalWrite(ToSTR(Wavespeed)))
        StringOut.Append("," & WavespeedUnits.Trim)

        StringOut.Append("," & CDecimalWrite(ToSTR(B)))
        StringOut.Append("," & CDecimalWrite(ToSTR(NSections)))

        StringOut.Append("," & CDecimalWrite(ToSTR(RestraintType)))
        StringOut.Append("," & CDecimalWrite(ToSTR(RestraintValue)))

        StringOut.Append("," & CDecimalWrite(ToSTR(TransientOutputType)))

        StringOut.Append("," & ToSTR(NumTransientOutputSections))
        ' The loop writes one value per entry from index 1 to NumTransientOutputSectionsUser.
        For i = 1 To NumTransientOutputSectionsUser
            StringOut.Append("," & CDecimalWrite(ToSTR(TransientOutputSectionsUser(i))))
        Next i

        StringOut.Append("," & CDecimalWrite(ToSTR(NumThermalPipeSections)))

        StringOut.Append("," & CDecimalWrite(mvarHeatFluxWithConvection))
        StringOut.Append("," & mvarHeatFluxWithConvectionUnits.Trim)
        StringOut.Append("," & CDecimalWrite(ReferencePressureType))
        StringOut.Append("," & CDecimalWrite(ReferencePressure))
        StringOut.Append("," & ReferencePressureUnits.Trim)
        StringOut.Append("," & CDecimalWrite(ReferencePressureLocation))

        StringOut.Append("," & CDecimalWrite(ToSTR(NumberOfEquivLengthTypes)))
        ' Equivalent length types 0 through 7 are scanned, and only those with a positive quantity
        ' are written, as index/quantity pairs. For example, a quantity of 3 at index 2 and 1 at
        ' index 5 writes "2,3,5,1".
        For i = 0 To 7
            If PipeEquivLengthTableQuantities(i) > 0 Then
                StringOut.Append("," & CDecimalWrite(CStr(i)))
                StringOut.Append("," & CDecimalWrite(CStr(PipeEquivLengthTableQuantities(i))))
            End If
        Next i

        StringOut.Append("," & CBooleanWrite(CStr(IncludeInSectioning)))
        ' SegmentLenghtDisplayType is written through ToSTR alone, without CDecimalWrite.
        StringOut.Append("," & ToSTR(SegmentLenghtDisplayType))

        'libAFT_Fluids_GAS (member of the class), or -1 (no fluid-defaults in this case)
        StringOut.Append("," & ToSTR(AmbientFluidDB))
        ' The ambient fluid group writes type, trimmed name and ID, followed by pressure and
        ' velocity each with their units.
        StringOut.Append("," & ToSTR(AmbientFluidType))
        StringOut.Append("," & AmbientFluidName.Trim)
        StringOut.Append("," & ToSTR(AmbientFluidID))

        StringOut.Append("," & CDecimalWrite(AmbientFluidPressure))
        StringOut.Append("," & AmbientFluidPressureUnits.Trim)
        StringOut.Append("," & CDecimalWrite(AmbientFluidVelocity))
        StringOut.Append("," & AmbientFluidVelocityUnits.Trim)
        StringOut.Append("," & PipeSoilDepthUnits.Trim)
        StringOut.Append("," & ToSTR(AmbientFluidPhase))

        StringOut.Append("," & CDecimalWrite(ToSTR(RockSoilRigidity)))
        StringOut.Append("," & RockSoilRigidityUnits.Trim)

        StringOut.Append("," & CDecimalWrite(TraceType))
        StringOut.Append("," & CDecimalWrite(PowerPerLen.ToString))
        StringOut.Append("," & PowerPerLenUnits.Trim)
        StringOut.Append("," & CDecimalWrite(NumTurnsPerLen.ToString))
        StringOut.Append("," & NumTurnsPerLenUnits.Trim)

        ' These two Booleans are concatenated directly, so VB string conversion writes "True" or
        ' "False" rather than the CBooleanWrite form used elsewhere.
        StringOut.Append("," & NoSnap)         'BOOLEAN
        StringOut.Append("," & isJctConnector) 'BOOLEAN

        ''''VERY SPECIAL DATA
        StringOut.Append("," & CBooleanWrite(UseTemperatureOverride))
        ' The temperature override value and units are written whether or not
        ' UseTemperatureOverride is set.
        StringOut.Append("," & CDecimalWrite(TemperatureOverride))
        StringOut.Append("," & TemperatureOverrideUnits.Trim)

        StringOut.Append("," & CBooleanWrite(ShowEquivalentLengths)) 'Boolean

        StringOut.Append("," & EquivLengthUnits.Trim)

        '2020 APRIL New
        StringOut.Append("," & CDecimalWrite(BuriedPipePercentWavespeedIncreased))

        ' The finished record holds no line breaks added by this method, so one pipe maps to one
        ' line when the caller writes it out.
        Return StringOut.ToString

    End Function

    ''' <summary>
    ''' provides Bottom Point in the model workspace
    ''' </summary>
    ''' <param name="nSec">integer vertex number</param>
    ''' <value>Double value containing J coordinate</value>
    ''' <returns>J coordinate for the bottom point</returns>
    Friend Property BM(ByVal nSec As Long) As Double
        Get

            ' The getter reads mvarBM directly at index nSec, so nSec must be within that array's
            ' bounds. The setter stores nothing, so values come only from whatever fills mvarBM.
            BM = mvarBM(nSec)

        End Get
        Set(ByVal Value As Double)


        End Set
    End Property

    ''' <summary>
    ''' provides Top Point in the model workspace
    ''' </summary>
    ''' <param name="nSec">integer vertex number</param>
    ''' <value>Double value containing J coordinate</value>
    ''' <returns>J coordinate for the top point</returns>
    Friend Property BP(ByVal nSec As Long) As Double
        Get

            ' The getter reads mvarBP at index nSec in the same way as BM. Its setter likewise
            ' leaves mvarBP unchanged.
            BP = mvarBP(nSec)

        End Get
        Set(ByVal Value As Double)


        End Set
    End Property


End Class
