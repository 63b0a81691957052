Option Strict Off
Option Explicit On


Imports NationalInstruments.Analysis.Math
Imports MatLibImpulse10V
Imports System.Math
Imports DevExpress.Utils

Partial Friend Class Pipe_Cls


    '****************************************************************
    'descp- Set CostTypeAmount.
    '
    'called by tsp-> Simulation_Menu
    'calls-> GetSpecialOutputFlags
    '****************************************************************

    Friend Property AddLossCostTypeAmount(Index As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next

            ' An out-of-range index returns the Double default of 0, because the function value is
            ' never assigned.
            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then _
                AddLossCostTypeAmount = mvarAddLossCostTypeAmount(Index)
            Exit Property

        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error Resume Next

            ' As with CostTypeAmount, slot 0 holds the total. Only indices 1 through
            ' mvarNumAddLossCostTypeAmounts can be written.
            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then _
                mvarAddLossCostTypeAmount(Index) = Value
            'Recalculate AddLossCostTypeAmount(0)
            mvarAddLossCostTypeAmount(0) = 0.0#
            ' The total is recomputed on every set, even when the index was rejected, and it skips
            ' entries at or below the special output flag.
            For i As Integer = 1 To mvarNumAddLossCostTypeAmounts
                If mvarAddLossCostTypeAmount(i) > GetSpecialOutputFlags(0, True) Then _
                    mvarAddLossCostTypeAmount(0) = mvarAddLossCostTypeAmount(0) + mvarAddLossCostTypeAmount(i)
            Next

        End Set
    End Property
    '****************************************************************
    'descp- Return the constraint index for this pipe
    '       based on the constraint name passed in.
    '****************************************************************
    Friend ReadOnly Property GetConstraintIndexForPipe(ByVal ConstraintName As String) As Integer
        Get
            If EXE_Mode Then On Error Resume Next

            ' Returns 0 when no constraint has this name. Valid indices start at 1.
            GetConstraintIndexForPipe = 0
            For i As Integer = 1 To mvarNumConstraints
                ' The comparison is an exact string match. If names are duplicated, the first
                ' matching index wins.
                If mvarConstraintName(i) = ConstraintName Then
                    GetConstraintIndexForPipe = i
                    Exit For
                End If
            Next i
        End Get
    End Property


    '*********************************************************
    'descp-This routine returns the text point for the 
    '         Vapor Release Label in the workspace,
    '         relative to datum at 0,0.
    '*********************************************************
    Friend ReadOnly Property AbsoluteLabelX_VR As Single

        Get
            'Returns a workspace point for where
            'the pipe label should be drawn
            If VRLabelX > -999990 Then
                ' A VRLabelX at or below -999990 is treated as no offset, so the vapor release
                ' label sits at the pipe center.
                AbsoluteLabelX_VR = VRLabelX + XCenter
            Else
                AbsoluteLabelX_VR = XCenter
            End If
        End Get
    End Property

    Friend ReadOnly Property AbsoluteLabelY_VR As Single
        Get

            'Returns a workspace point for where
            'the pipe label should be drawn
            If VRLabelY > -999990 Then
                ' The same no-offset rule as the X position applies here. Values at or below
                ' -999990 place the label at YCenter.
                AbsoluteLabelY_VR = VRLabelY + YCenter
            Else
                AbsoluteLabelY_VR = YCenter
            End If

        End Get
    End Property

    ''' <summary>
    ''' The offset is added unconditionally. Unlike the vapor release label, no sentinel check is
    ''' made.
    ''' </summary>
    Friend ReadOnly Property AbsoluteLabelX As Single
        Get

            'Returns a workspace point for where
            'the pipe label should be drawn
            AbsoluteLabelX = LabelX + XCenter

        End Get
    End Property

    Friend ReadOnly Property AbsoluteLabelY As Single
        Get

            'Returns a workspace point for where
            'the pipe label should be drawn
            AbsoluteLabelY = LabelY + YCenter

        End Get
    End Property

    Friend Property bulkMod() As Single
        Get
            'Returns the fluid bulkMod used in calculation,
            'could be user default or one calculated by thermo
            bulkMod = mvarbulkMod
        End Get
        Set(ByVal Value As Single)
            ' Wavespeed is recomputed only on an actual change, so assigning the same value twice
            ' costs nothing.
            If mvarbulkMod <> Value Then
                mvarbulkMod = Value
                'Wavespeed has changed, update the wavespeed
                UpdateWavespeed()
            End If
        End Set

    End Property

    '***********************************************************
    'descp- Return the pipe tank geometry type.
    '***********************************************************
    Friend Property Geometry() As Integer
        Get

            'Returns the pipe tank geometry type
            Geometry = mvarGeometry
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next

            'Set property for Element - Geometry type.
            If mvarGeometry <> Value Then
                ' Area depends on geometry, so it is recalculated from the entered (diaInput)
                ' diameter whenever the geometry type changes.
                mvarGeometry = Value
                'Calculate new area for this geometry
                CalcPipeArea(diaChangeEnum.diaInput, False)

            End If
        End Set
    End Property
    '************************************************************
    'descp-Returns the MD parameter index value of the parameter
    '      requested by the index passed in by the routine that
    '      called this routine. The index argument tells the
    '      parameter location in the array mvarMDParameters()
    '************************************************************
    Friend ReadOnly Property MDParam(ByVal Index As Integer) As Integer

        Get
            If EXE_Mode Then On Error Resume Next

            ' Returns 0 for an index outside 1 through mvarNumMDParameters.
            MDParam = 0

            'Make sure the index is pointing to a valid
            'parameter and return the requested value
            If Index > 0 And Index <= mvarNumMDParameters Then _
                MDParam = mvarMDParameters(Index)

        End Get
    End Property

    Friend Property NonCylinderDimension1 As Single
        '****************************************************************************************************
        'descp- This property passes back the requested first dimension associated with non cylinder pipe tanks.
        '****************************************************************************************************
        Get
            Return mvarNonCylinderDimension1

        End Get
        Set(value As Single)
            ' The raw value is compared before clamping, so a repeated non-positive entry still
            ' reruns the recalculation below.
            If mvarNonCylinderDimension1 = value Then Return

            'Check to see if value is negative, if it is 
            'set value to 0.
            If value > 0 Then
                ' Zero and negative dimensions are stored as 0.
                mvarNonCylinderDimension1 = value
            Else
                mvarNonCylinderDimension1 = 0.0#
            End If

            ' Nothing is recalculated until the dimension has known units. Setting the units later
            ' through NonCylinderDimension1Units triggers the recalculation then.
            If CommonStrings.UnitsExist(mvarNonCylinderDimension1Units) Then
                Select Case Geometry
                    ' Geometry 4 goes through DuctSizeChange. Every other geometry only
                    ' recalculates area.
                    Case 4 'Duct

                        DuctSizeChange()
                    Case Else
                        'Calculate the new area with new height
                        CalcPipeArea(diaChangeEnum.diaInput, False)
                End Select
            End If


        End Set
    End Property

    Friend Property NonCylinderDimension2 As Single

        Get
            Return mvarNonCylinderDimension2

        End Get
        Set(value As Single)
            If mvarNonCylinderDimension2 = value Then Return

            'Check to see if value is negative, if it is 
            'set value to 0.
            If value > 0 Then
                ' Zero and negative dimensions are stored as 0.
                mvarNonCylinderDimension2 = value
            Else
                mvarNonCylinderDimension2 = 0.0#
            End If

            ' The recalculation waits until the units exist, as it does for the first dimension.
            If CommonStrings.UnitsExist(mvarNonCylinderDimension2Units) Then
                Select Case Geometry
                    Case 4 'Duct

                        DuctSizeChange()
                    Case Else
                        'Calculate the new area with new height
                        CalcPipeArea(diaChangeEnum.diaInput, False)
                End Select
            End If

        End Set
    End Property

    Friend Property NonCylinderDimension1Units() As String
        Get
            NonCylinderDimension1Units = mvarNonCylinderDimension1Units
        End Get
        Set(ByVal Value As String)
            'Set property for Element -
            If mvarNonCylinderDimension1Units <> Value Then
                mvarNonCylinderDimension1Units = Value
                ' Units are stored even when they are not recognised, but the size recalculation
                ' runs only for existing units.
                If UnitsExist(mvarNonCylinderDimension1Units) Then
                    Select Case Geometry
                        Case 4 'Duct

                            DuctSizeChange()
                        Case Else
                            'Calculate the new area with new height
                            CalcPipeArea(diaChangeEnum.diaInput, False)

                    End Select
                End If
            End If
        End Set
    End Property

    Friend Property NonCylinderDimension2Units() As String
        Get
            NonCylinderDimension2Units = mvarNonCylinderDimension2Units
        End Get
        Set(ByVal Value As String)
            'Set property for Element 
            If mvarNonCylinderDimension2Units <> Value Then
                mvarNonCylinderDimension2Units = Value
                ' Unrecognised units are kept, and no recalculation happens until the units exist.
                If UnitsExist(mvarNonCylinderDimension2Units) Then
                    Select Case Geometry
                        Case 4 'Duct

                            DuctSizeChange()
                        Case Else
                            'Calculate the new area with new height
                            CalcPipeArea(diaChangeEnum.diaInput, False)

                    End Select
                End If
            End If
        End Set
    End Property

    '************************************************************
    'descp- Procedure returns the # of MD parameters in the array
    '       mvarMDParameters
    '************************************************************
    Friend ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property

    Friend Property PipeHeatFlux As Single
        '***********************************************************************************************
        'descp- Property that passes back the average heat flux on the pipe surface.
        '***********************************************************************************************
        Get
            Return mvarPipeHeatFlux

        End Get
        Set(value As Single)
            mvarPipeHeatFlux = value

        End Set
    End Property

    Friend ReadOnly Property PipeHeatFluxWithConvection As Single
        '***********************************************************************************************
        'descp-  This property passes back a modified average heat flux used in 3D thermal analysis
        '       with convection.
        '***********************************************************************************************
        Get
            Return mvarPipeHeatFluxWithConvection
        End Get
    End Property


    Friend Property PipeHeatRate As Single
        '***********************************************************************************************
        'descp- Property that passes back the heat rate from the pipe surface into the ambient atmosphere.
        '***********************************************************************************************
        Get
            Return mvarPipeHeatRate
        End Get
        Set(value As Single)
            mvarPipeHeatRate = value

        End Set
    End Property

    '******************************************************
    'descp - property used to set and get the 
    '        SpecialCondition parameter.
    '******************************************************
    Friend Property SpecialCondition() As Integer
        Get
            SpecialCondition = mvarSpecialCondition

        End Get
        Set(ByVal Value As Integer)
            mvarSpecialCondition = Value
            ' The solver copy is overwritten on every set, so it always follows the user value
            ' after assignment.
            SpecialConditionSolver = mvarSpecialCondition

        End Set
    End Property

    Friend Property ThicknessUnits() As String
        Get
            ThicknessUnits = mvarThicknessUnits

        End Get
        Set(ByVal Value As String)
            mvarThicknessUnits = Value

        End Set
    End Property

    Friend Property TransientOutputSectionsUser(Index As Integer) As Integer
        Get
            TransientOutputSectionsUser = mvarTransientOutputSectionsUser(Index)
        End Get
        Set(value As Integer)
            ' Index is not range-checked here, so it must be a valid index into
            ' mvarTransientOutputSectionsUser.
            mvarTransientOutputSectionsUser(Index) = value

            'The data value stored is the output section to
            'plot for the transient graph. If this section is larger than the
            'NSections, make it the last section(makes code easier) we
            'will adjust down as needed and use -1 as a a signal flag between 
            'code and the user to use the average property value.
            If mvarTransientOutputSectionsUser(Index) > NSections Then _
                mvarTransientOutputSectionsUser(Index) = -1

        End Set

    End Property

    Friend Property BeginElevation() As Single
        '****************************************************************
        'descp- Property returns the pipe's elevation above base
        '       datum as it is currently set in the workspace.
        '       This is just the value associated with this node. The actual
        '       height of the node in the workspace is the base elevation
        '       plus this value.
        '****************************************************************

        Get
            Return mvarBeginElevation

        End Get
        Set(ByVal Value As Single)
            'Set this node's height above datum.

            If Value = mvarBeginElevation Then Exit Property

            ' The elevation is stored even without units. The feet value is refreshed only when
            ' units exist, otherwise it keeps its previous value.
            mvarBeginElevation = Value

            If UnitsExist(mvarElevationUnits) Then

                ' Feet equals the unit factor times the entered value. For example, with a factor
                ' of 3.28 an elevation of 10 gives 32.8 feet.
                mvarBeginElevationFeet = Convert_To_Feet(mvarElevationUnits) _
                                       * mvarBeginElevation

            End If


        End Set
    End Property

    Friend ReadOnly Property BeginElevFeet() As Single

        '****************************************************************
        'descp-Property returns the node's elevation above datum in feet.
        '
        '****************************************************************
        Get
            BeginElevFeet = mvarBeginElevationFeet

        End Get

    End Property

    Friend ReadOnly Property GetNumErrorArray() As Integer

        '****************************************************************
        'descp- Read only property returns number of saved errors
        '****************************************************************
        Get
            GetNumErrorArray = mvarNumErrorArray

            Exit Property


        End Get

    End Property

    Friend ReadOnly Property GetErrorArray(Index As Integer) As String
        Get
            ' An out-of-range index returns Nothing, because the function value is never assigned.
            If (Index > 0 And Index <= mvarNumErrorArray) Then _
                    GetErrorArray = mvarErrorArray(Index)
        End Get

    End Property


    Friend Property ElevationUnits() As String
        Get
            'This property returns the units used for the pipe
            'height and elevation that are directly reflective of the
            'user set values.
            ElevationUnits = mvarElevationUnits

        End Get
        Set(ByVal Value As String)
            'This property sets the units used for the pipe
            'height and elevation.

            If ElevationUnits <> Value Then
                ' An empty unit string is stored as "None" so that later unit checks see a named
                ' value rather than a blank one.
                If Value <> "" Then
                    mvarElevationUnits = Value
                Else
                    mvarElevationUnits = "None"
                End If
                'Set pipe elevations and the base datum if it did not exit
                SetPipeElevs()

            End If

        End Set
    End Property


    Friend ReadOnly Property NumLengthSegments() As Integer
        '****************************************************************
        'descrp-read-only property
        '****************************************************************
        Get
            ' Segment arrays are 1-based, and this count is the upper bound used by every segment
            ' accessor below.
            NumLengthSegments = mvarNumLengthSegments
        End Get
    End Property

    Friend Property LengthSegmentLength(Index As Integer) As Single
        '****************************************************************
        'descp Return the user set length for segment with
        'index Index, only has meaning for pipes with 3D thermal analysis.
        '
        'called by tsp-> Pipe
        '****************************************************************

        Get
            If EXE_Mode Then On Error Resume Next

            LengthSegmentLength = 0

            ' Returns 0 for any index outside 1 through mvarNumLengthSegments.
            If Index > 0 And Index <= mvarNumLengthSegments Then _
                    LengthSegmentLength = mvarLengthSegmentLength(Index)

        End Get
        Set(ByVal value As Single)
            ' Writes to an out-of-range index are silently ignored.
            If Index > 0 And Index <= mvarNumLengthSegments Then _
                    mvarLengthSegmentLength(Index) = value
        End Set
    End Property

    Friend ReadOnly Property LengthSegmentEndElev(Index As Integer) As Single
        '****************************************************************
        'descp- Return the elevation of the end of segment with index
        'passed in
        '
        'called by tsp-> Link_Menu
        '****************************************************************
        Get
            If EXE_Mode Then On Error Resume Next

            LengthSegmentEndElev = 0

            ' Returns 0 for an index outside the segment range, including index 0.
            If Index > 0 And Index <= mvarNumLengthSegments Then _
                    LengthSegmentEndElev = mvarLengthSegmentEndElev(Index)

        End Get

    End Property

    Friend ReadOnly Property LengthSegmentEndElevFeet(Index As Integer) As Single
        '****************************************************************
        'descp- Return the elevation of the end of segment with index
        'passed in for current segment solver. Values are in feet
        'relative to datum.
        '****************************************************************
        Get
            If EXE_Mode Then On Error Resume Next

            LengthSegmentEndElevFeet = 0

            If Index > 0 And Index <= mvarNumLengthSegments Then _
                    LengthSegmentEndElevFeet = mvarLengthSegmentEndElevFeet(Index)

            ' Index 0 maps to the pipe's begin elevation in feet. Callers can therefore walk
            ' indices 0 through NumLengthSegments to get every segment boundary from the inlet
            ' onward.
            If Index = 0 Then LengthSegmentEndElevFeet = BeginElevFeet

        End Get
    End Property

    '*********************************************************
    'descp-Return the length in feet of segment with index passed in
    '
    'called by tsp-> Link_Menu
    '*********************************************************
    Friend Property LengthSegmentLengthFeet(Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            LengthSegmentLengthFeet = 0

            If Index > 0 And Index <= mvarNumLengthSegments Then
                LengthSegmentLengthFeet = mvarLengthSegmentLengthFeet(Index)
            End If

        End Get
        Set(value As Single)
            ' Out-of-range writes are ignored.
            If Index > 0 And Index <= mvarNumLengthSegments Then
                mvarLengthSegmentLengthFeet(Index) = value
            End If

        End Set
    End Property

    '*********************************************************
    'descp- Property that returns the pipe total length in the units
    '       of the project.
    '
    'called by tsp-> Link_Menu
    '*********************************************************
    Friend ReadOnly Property LengthTotal() As Single

        '*********************************************************
        'descp- Property that returns the pipe total length in the units
        '       of the project.
        '*********************************************************
        Get
            If EXE_Mode Then On Error Resume Next
            'Check the length units exist
            If UnitsExist(mvarLengthUnits) Then
                ' When the length units are not recognised, this returns the Single default of 0
                ' instead of the stored total.
                LengthTotal = mvarLengthTotal
            End If

        End Get

    End Property
    '*****************************************************************
    'descp- Property passes back existing converted
    '       data of output temperature.
    '
    'called by tsp->CompOutputMod.RptPipeTransientTable
    '*****************************************************************
    Friend Property OutputTemperatureStag(Location As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next


            'Temperature Property
            If Location = 1 Then
                ' Location 1 is the inlet. Every other value, including 0 and negatives, selects
                ' the outlet.
                OutputTemperatureStag = mvarPipeTempInlet
            Else
                OutputTemperatureStag = mvarPipeTempOutlet
            End If

        End Get
        Set(Value As Double)
            If EXE_Mode Then On Error Resume Next


            'Set property for Element - Temperature property
            If Location = 1 Then
                mvarPipeTempInlet = Value
            Else
                mvarPipeTempOutlet = Value
            End If
        End Set

    End Property

    '***************************************************************
    'descp- Property passes back existing converted
    '       data of output pressure.
    'called by tsp->CompOutputMod.RptPipeTransientTable
    '***************************************************************
    Friend Property OutputPressureStag(Location As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next

            'Pressure Property
            If Location = 1 Then
                OutputPressureStag = mvarPipePressureInlet
            Else
                OutputPressureStag = mvarPipePressureOutlet
            End If

        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error Resume Next

            ' Location 1 writes the inlet. Any other value writes the outlet.
            If Location = 1 Then
                mvarPipePressureInlet = Value
            Else
                mvarPipePressureOutlet = Value
            End If

        End Set
    End Property
    '***************************************************************
    'descp-Property Passes back the number of different constraints
    '       that are user defined for this pipe
    '***************************************************************
    Friend ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints

        End Get
    End Property

    '***************************************************************
    'descp-Property Passes back the requested name of the constraint
    '       index passed in.
    '***************************************************************
    Friend ReadOnly Property ConstraintName(Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next

            ' Returns an empty string for an out-of-range index.
            ConstraintName = ""

            If Index > 0 And Index <= mvarNumConstraints Then _
                 ConstraintName = mvarConstraintName(Index)

        End Get
    End Property

    Friend ReadOnly Property AmbientTemperatureDegR() As Single
        Get
            Return mvarAmbientTemperatureDegR
        End Get
    End Property

    Friend Property AmbientConvectionCoef() As Single
        Get
            AmbientConvectionCoef = mvarAmbientConvectionCoef
        End Get
        Set(ByVal value As Single)
            mvarAmbientConvectionCoef = value

        End Set
    End Property

    Friend ReadOnly Property Coil_D_Ratio() As Single
        Get

            Coil_D_Ratio = mvarCoil_D_Ratio
        End Get
    End Property

    Friend ReadOnly Property eps(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver) As Single

        Get
            ' Input types always return the entered value. Solver types return epsSolver only once
            ' it is positive.
            Select Case diaChangeType

                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    Return mvareps

                Case Else
                    'Diameter change type is diaSolver, if we have not
                    'solved the model yet return the entered value, otherwise
                    'return the solver value
                    If epsSolver > 0.0# Then
                        Return epsSolver
                    Else
                        Return mvareps
                    End If
            End Select

        End Get
    End Property

    Friend ReadOnly Property NumVerticies() As Integer
        '****************************************************************
        'descp-Property returns the number of vertices a pipe has.  Most
        'pipes will have a vertex count of 2 because they are a straight line
        'communicating the HGL between two nodes.  In some cases the pipe
        'will want to show how it bends to connect with the HGL.  In this case
        'the number of vertices in the Northwoods pipe link will be > 2.
        '
        'called by tsp->DataMigration_Mod.AddCostData
        '             ->SimulationInput_Frm.CostBtn_Click
        '             ->SensitivityInput_Frm.CostBtn_Click
        '****************************************************************
        Get
            ' The vertex count comes from the GoDiagram link. Every vertex-indexed property below
            ' uses it as the upper index bound.
            NumVerticies = mGoPipe.RealLink.PointsCount

        End Get
    End Property

    Friend ReadOnly Property Area(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Single
        Get
            'Returns the area of the pipe
            Select Case diaChangeType

                Case diaChangeEnum.diaInput
                    'Entered document value
                    Area = mvarArea

                Case diaChangeEnum.diaInputReduced
                    'Select menu diameter has changed
                    If InternalInsulationExists Then

                        ' With internal insulation, the insulation routine supplies the reduced
                        ' area and the scaling factor is not applied.
                        Area = ReducedAreaForInternalInsulation(diaChangeEnum.diaInput, False)

                    Else

                        If ScalingFactor(diaChangeEnum.diaInput) > 0.0# Then
                            ' ScalingFactor is a percentage reduction of diameter, so area scales
                            ' by its square. For example, a factor of 10 gives 0.9 squared, which
                            ' is 0.81 of the entered area.
                            Area = mvarArea * ((100.0# - ScalingFactor(diaChangeEnum.diaInput)) / 100.0#) ^ 2
                        Else
                            Area = mvarArea
                        End If

                    End If

                Case diaChangeEnum.diaSolver
                    'Actual value used by solver module
                    Area = mvarSolverAreaSqFt

                Case diaChangeEnum.diaSolverReduced
                    'Value used by solver module from diaInputReduced
                    If InternalInsulationExists Then
                        Area = mvarSolverAreaSqFtReduced

                    Else
                        If ScalingFactor(diaChangeType) > 0.0# Then
                            ' This is the same squared percentage reduction, applied to the solver
                            ' area. A factor of 20 gives 0.64 of mvarSolverAreaSqFt.
                            Area = mvarSolverAreaSqFt * ((100.0# - ScalingFactor(diaChangeType)) / 100.0#) ^ 2
                        Else
                            Area = mvarSolverAreaSqFt
                        End If
                    End If

            End Select
            'Multiply by the number of parallel pipes to get total area of
            'all parallel pipes
            Area = Area * mvarNumParallelPipes

        End Get
    End Property

    Friend ReadOnly Property LengthTotalFeet() As Single
        Get
            'Returns the Total length of the pipe in feet.
            LengthTotalFeet = mvarLengthTotalFeet
        End Get
    End Property

    Friend ReadOnly Property IDFeet(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Double

        Get
            'Returns the pipe inside diameter in feet,
            'at various stages during the run.

            Select Case diaChangeType

                Case diaChangeEnum.diaInput
                    'Property value set by the user during model
                    'construction.
                    IDFeet = mvarIDFeet

                Case diaChangeEnum.diaInputReduced
                    'Select menu diameter has changed
                    If InternalInsulationExists Then

                        ' The insulation result is returned directly. Unlike Area, this bypasses
                        ' any later processing, and IDFeet is never multiplied by the parallel
                        ' pipe count.
                        Return ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaInput, False)

                    Else
                        If ScalingFactor(diaChangeEnum.diaInput) > 0.0# Then
                            ' Diameter scales linearly with the percentage. A factor of 10 gives
                            ' 0.9 of mvarIDFeet, while Area for the same factor gives 0.81.
                            IDFeet = mvarIDFeet * (100.0# - ScalingFactor(diaChangeEnum.diaInput)) / 100.0#
                        Else
                            IDFeet = mvarIDFeet
                        End If
                    End If

                Case diaChangeEnum.diaSolver
                    'Value used by solver
                    IDFeet = mvarSolverIDFeet

                Case diaChangeEnum.diaSolverReduced
                    If InternalInsulationExists Then
                        Return mvarSolverIDFeetReduced
                    Else
                        If ScalingFactor(diaChangeType) > 0.0# Then
                            ' The same linear reduction is applied to the solver diameter.
                            IDFeet = mvarSolverIDFeet * (100.0# - ScalingFactor(diaChangeType)) / 100.0#
                        Else
                            IDFeet = mvarSolverIDFeet
                        End If
                    End If

                Case diaChangeEnum.diaANSSized, diaChangeEnum.diaANSSizedReduced

                    ' Any exception while reading optimized output falls back to the entered
                    ' diameter, so this getter does not throw for the sized cases.
                    Try
                        'Optimized value from a steady state run

                        'Open transient output file if not already open
                        Dim wasOpen As Boolean = TransOutFile.FileIsOpen

                        ' The transient output file is opened only when it is not already open,
                        ' because the optimized diameters are read from it.
                        If wasOpen = False Then
                            'Go to the file if it exists
                            TransOutFile.OpenFile(False, -1, False, False)
                        End If
                        'Set up optimized output
                        Dim OptimizedOutput(MaxPipeIndex) As Double
                        ' Only this pipe's slot in PipeNums is filled, so the query returns a
                        ' value for this pipe alone.
                        Dim PipeNums(MaxPipeIndex) As Integer
                        Dim ThisPipeIndex As Integer = PipeIndexFromTag(Number)
                        PipeNums(ThisPipeIndex) = ThisPipeIndex

                        ' The result is compared against GetSpecialOutputFlags(0, True). A value
                        ' at or below that flag means no optimized diameter exists, and the
                        ' entered mvarIDFeet is used.
                        Call GetPipeOptOutputVars(1, PipeNums, OptimizedOutput, 4, "feet", ThisPipeIndex, True, True)

                        'Check that an optimized value was found
                        If OptimizedOutput(ThisPipeIndex) > GetSpecialOutputFlags(0, True) Then
                            'Value found
                            IDFeet = OptimizedOutput(ThisPipeIndex)
                        Else
                            'Optimized value not found, return entered value
                            IDFeet = mvarIDFeet

                        End If
                    Catch ex As Exception
                        'parameter file didn't exist, return entered value
                        IDFeet = mvarIDFeet
                    End Try

            End Select

        End Get
    End Property

    Friend Property ID() As Single

        Get
            'Returns the overall diameter of the pipe document value, not
            'reduced

            'Get property value set by the user during model
            'construction.
            Return mvarID

        End Get
        Set(ByVal Value As Single)
            'Set the pipe diameter chosen by the user. Internally
            'all diameters are set in SI not feet.

            If EXE_Mode Then On Error Resume Next

            ' Dependent values are recomputed only on a real change. A non-positive diameter is
            ' stored as 0.
            If mvarID <> Value Then
                'Diameter of Pipe has changed
                If Value > 0.0# Then
                    mvarID = Value
                Else
                    mvarID = 0.0#
                End If

                'New diameter, insure we update diameter dependent paramters

                IDChange()
            End If
        End Set
    End Property

    Friend Property IDUnits() As String
        Get
            'This property marks the pipe diameter units
            'in project unit format

            IDUnits = mvarIDUnits

        End Get
        Set(ByVal Value As String)
            'This property marks the pipe diameter units
            'in project unit format. The diameter must be entered
            'in feet.

            If EXE_Mode Then On Error Resume Next

            ' The units are stored only when they differ.
            If mvarIDUnits <> Value Then

                mvarIDUnits = Value

            End If

            ' IDChange runs whenever the units are recognised, even when they are unchanged.
            ' Reassigning the same units forces a recalculation.
            If UnitsExist(mvarIDUnits) Then
                IDChange()
            End If

        End Set
    End Property

    Friend Property OptimizeFlag() As Integer
        Get
            'OptimizeFlag denotes the variety of pipe
            'optimization to be performed on this pipe. It is reported using
            'the constants defined in the declaration module

            OptimizeFlag = mvarOptimizeFlag

        End Get
        Set(ByVal Value As Integer)
            'OptimizeFlag denotes the variety of pipe
            'optimization to be performed on this pipe. It is reported using
            'the constants defined in the declaration module

            If EXE_Mode Then On Error Resume Next

            mvarOptimizeFlag = Value

        End Set
    End Property

    Friend Property LengthUnits() As String
        Get

            'This property states what the length units in the for the
            'Pipe are using the constants defined in the declaration module.

            LengthUnits = mvarLengthUnits

        End Get
        Set(ByVal Value As String)
            'This property sets the length units in the for the
            'Pipe are using the constants defined in the declaration module.

            If EXE_Mode Then On Error Resume Next


            ' Units are trimmed before storage, so padded input matches the unit tables.
            mvarLengthUnits = Value.Trim()

            ' If ElevationUnits then length units must be valid also,
            'if ElevationUnits are blank then as bad data then set
            'ElevationUnits to the default of "None"
            If mvarElevationUnits = "" Then mvarElevationUnits = "None"


            ' The pipe length is recomputed only for recognised units. Otherwise the previous
            ' length values remain.
            If UnitsExist(mvarLengthUnits) Then

                SetPipeLength()

            End If
        End Set
    End Property

    Friend Property Roughness() As Single

        Get
            'This property sets the Pipe roughness height value
            'used to calculate the pressure drop within the Pipe.

            'The property value is reflective of the user defined data and units,
            'if the calculation uses a different set of units please use the
            'function version of this property.

            Roughness = mvarRoughness

        End Get
        Set(ByVal Value As Single)
            'This sets the Pipe roughness height value
            'used to calculate the pressure drop within the Pipe.
            'The value and units entered here must be based on the
            'current project choice of units.

            If EXE_Mode Then On Error Resume Next


            If mvarRoughness <> Value Then

                ' The solver roughness is reset to the entered value before RoughnessChange runs,
                ' so the new entry is not overridden by an older solver value.
                mvarRoughness = Value
                'Roughness value has been changed, reset
                'the solver value

                mvarSolverRoughness = mvarRoughness

                'Roughness has been changed and the mvarSolverRoughnessUnits
                'have not yet been set to the entered units so perform a
                'roughness change.

                RoughnessChange()

            End If


        End Set
    End Property

    ''' <summary>
    ''' Input types return the entered roughness, and solver types return the solver copy. Any other
    ''' diaChangeType returns 0.
    ''' </summary>
    Friend ReadOnly Property RoughnessSelect(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver) As Single
        Get
            'This property returns the Pipe roughness height value
            'used to calculate the pressure drop within the Pipe.

            'Depending on where we are in the calculation process
            'the routine may ask for a solver value, otherwise
            'return a value that is reflective of the user defined
            'data and units
            Select Case diaChangeType

                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    'Select menu roughness has changed
                    RoughnessSelect = mvarRoughness

                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    'Roughness value has changed, go get it from the solver
                    RoughnessSelect = mvarSolverRoughness

            End Select
        End Get
    End Property

    Friend Property RoughnessUnits() As String

        Get
            'This property returns the units associated
            'with the property value pipe Roughness
            RoughnessUnits = mvarRoughnessUnits
        End Get
        Set(ByVal Value As String)
            'This sets the units associated
            'with the property value pipe Roughness

            'Roughness units have been changed, reset
            'the solver value

            '199- the Set RoughnessUnits property should not return a value.
            'It should either return empty or the units entered.
            'it should not return a value from the solver.

            If EXE_Mode Then On Error Resume Next


            ' The comparison uses the trimmed value, so whitespace-only differences do not trigger
            ' a change.
            If mvarRoughnessUnits <> Value.Trim() Then

                'New roughness units , insure we update diameter dependent paramters
                If UnitsExist(Value) Then
                    ' Unrecognised units are stored as "None" rather than as the raw text.
                    mvarRoughnessUnits = Value.Trim()
                Else
                    'Units do not exist (Value is empty)
                    mvarRoughnessUnits = "None"
                End If

                RoughnessChange()

            End If

            ' This brings the solver units back in line with the entered units. It can run
            ' RoughnessChange a second time in the same call, once for the entered units and once
            ' for the solver units.
            If mvarSolverRoughnessUnits <> mvarRoughnessUnits Then
                mvarSolverRoughnessUnits = mvarRoughnessUnits
                RoughnessChange()
            End If

        End Set
    End Property

    ''' <summary>
    ''' Input types return the entered units, and solver types return the solver units. Any other
    ''' type returns Nothing.
    ''' </summary>
    Friend ReadOnly Property RoughnessUnitsSelect(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver) As String
        Get
            'Get the pipe roughness units as needed by
            'an inheriting object
            Select Case diaChangeType

                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    'Select menu roughness has changed
                    RoughnessUnitsSelect = mvarRoughnessUnits

                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    'Roughness value has changed, go get it from the solver
                    RoughnessUnitsSelect = mvarSolverRoughnessUnits

            End Select

        End Get
    End Property

    Friend Property RoughnessType() As Integer
        'The constants below denote the types of Pipe roughness currently
        'used within the program. The CUSTOM constant can be used
        'to develop other types of roughness. Once a value is in
        'the program, the roughness units should be used to determine if the
        'Pipe roughness unit type is absolute or relative. If absolute the
        'user defined Pipe roughness value is used directly in the calculation.
        'If relative then the pipe diameter has to divided into the value first
        'and then the result used in calculations. In either case the user
        'enters the units associated with the value. That is not an attribute of
        'the pipe but one needed by the software.

        Get
            'Get the roughness type
            RoughnessType = mvarRoughnessType
        End Get
        Set(ByVal Value As Integer)
            'Set the Pipe roughness type during model
            'construction.

            If EXE_Mode Then On Error Resume Next

            If mvarRoughnessType <> Value Then
                'Roughness Property has changed, reset
                'the solver value
                mvarRoughnessType = Value
                ' The solver type is reset together with the entered type, so both agree until the
                ' solver changes it again.
                mvarSolverRoughnessType = mvarRoughnessType

                RoughnessChange()

            End If

        End Set
    End Property

    ''' <summary>
    ''' Any diaChangeType not listed returns 0.
    ''' </summary>
    Friend ReadOnly Property RoughnessTypeSelect(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver) As Integer
        Get
            'Get the pipe roughness type as needed by
            'an inheriting object
            Select Case diaChangeType

                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    'Select menu roughness has changed
                    RoughnessTypeSelect = mvarRoughnessType

                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    'Roughness value has changed, go get it from the solver
                    RoughnessTypeSelect = mvarSolverRoughnessType

            End Select

        End Get

    End Property


    Friend Property Number() As Integer
        Get
            'This property returns the user defined Number
            'associated with the Pipe element.

            Number = mvarNumber

        End Get
        Set(ByVal Value As Integer)
            'This property sets the user defined Number
            'associated with the Pipe Element.

            If EXE_Mode Then On Error Resume Next

            ' All remapping below uses the old mvarNumber together with the new Value. For this
            ' reason, mvarNumber is overwritten only after every dependent tag has been updated.
            If Value <> mvarNumber Then

                'When loading model after reading file JctMgr.ChangeTag will
                'use the TagRegister tagging mechanism to load all object numbers
                'unique or not. At that time the TagRegister logic doesn't need to work
                'so don't use it.
                If Not LoadFlag Then

                    'Make sure we can use this tag before proceeding
                    Dim TagOK As Boolean = PipeTagRegister.IsTagOKToUse(Value)

                    'Special case when user is renumbering model
                    'and trys to renumber a pipe to the default tag,
                    'allowed only while renumbering
                    If Not TagOK And Value = 100000 And RenumberFlag Then TagOK = True

                    ' A rejected tag shows a message and leaves the number and every dependent
                    ' reference unchanged.
                    If Not TagOK Then
                        'Tag change is rejected
                        Dim strTmp As String = "Pipe P" & ToSTR(mvarNumber) & " cannot be changed to P" _
                             & ToSTR(Value) & "."
                        ShowMessage(strTmp, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing,
                                    HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)
                        Exit Property
                    End If

                    'Reset our tag values starting with the tag registry
                    PipeTagRegister.ChangeTag(mvarNumber, Value, ScenarioMgr.CurrentPathName, PipeIndex, 0)

                    'Get the current scenario or, if no scenario yet, the root
                    With ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber)
                        'Change all the tags in the scenario (root or real)
                        .ChangeScenarioJctPipe(objtypesEnum.objtypePipe, mvarNumber, Value, mvarName, 0)
                    End With

                    'Let the scenario manager know the tags have changed
                    'Do children information first then parent information
                    'Changing the parent tags with ChangeObjTag may delete
                    'the very parents we need to find the children
                    ScenarioMgr.ChangeChildrenTags(2, ScenarioMgr.CurrentPathName, mvarNumber, Value, mvarName, 0)

                    'Make any bookmarks with this tag point to the new tag

                    Bookmarks.ChangeBookmarkTag(mvarNumber, Value, 2)

                    ' Workspace groups and force sets are retagged only outside loading, as with
                    ' the registry and scenarios above.
                    WkspGroups.ChangeObjTag(objtypesEnum.objtypePipe, mvarNumber, Value)
                    ForceSetManager.ChangeObjTag(mvarNumber, Value)
                End If

                ' An old number of 0 has no graph items to update, so the graph retagging is
                ' skipped.
                If mvarNumber <> 0 Then
                    'Change any graph item number
                    GraphItemsUpdatePipeTags(mvarNumber, Value)
                End If

                'Change any design alert object or set with this number
                'to be the new object or set.
                If Me.NumDesignAlerts > 0 Then
                    ' The remapping runs only when this pipe has design alerts, because remapping
                    ' covers all objects and sets.
                    DesignAlertMgr.ReMapAllObjectsAndSets()
                End If

                ' Make sure this change is not interpretted as a change made by the user
                If ThisIsATempObj = False Then GraphicsChange = True

                'Changes the tag of any junction which refers to the
                'tag of this pipe or the reverse and updates the tag registry.
                ChangeJctsOnNumChange(mvarNumber, Value)

                'Change the layer number of any objects with this tag
                LayerRenumberObject(mvarNumber, Value, True)
                ' The new number is committed here. During loading, the method exits before the
                ' label update that follows.
                mvarNumber = Value

                ' Make sure this change is not interpretted as a change made by the user
                If LoadFlag Then Exit Property

                'Update the pipe label
                UpdateLabel(True)

            End If

        End Set
    End Property

    Friend Property Name() As String
        Get
            'This property returns the user defined name
            'of the Pipe element

            Name = mvarName

        End Get
        Set(ByVal Value As String)
            'This property sets the user defined name
            'of the Pipe element

            If EXE_Mode Then On Error Resume Next

            ' The name is cleaned before the comparison. An input that differs only in characters
            ' removed by Clean_String is therefore not treated as a change.
            Dim cleaned As String = Clean_String(Value, Nothing)
            If mvarName <> cleaned Then
                mvarName = cleaned

                ' Make sure this change is not interpretted as a change made by the user
                If ThisIsATempObj = False Then GraphicsChange = True

            End If

        End Set
    End Property

    Friend Property NSections() As Integer
        Get
            'This property returns the user defined parameter
            'NSections associated with the Pipe element. This data
            'item is currently set by the user directly on the 
            'Pipe forms but could be internally set as other
            'methods of setting the value are implemented
            NSections = mvarNSections

        End Get
        Set(ByVal Value As Integer)
            'This property sets the user defined parameter
            'NSections associated with the Pipe element. This data
            'item is currently set by the user directly on the 
            'Pipe forms but could be internally set as other
            'methods of setting the value are implemented.
            mvarNSections = Value

        End Set
    End Property

    Friend ReadOnly Property GetErrorString() As String

        Get
            'This routine returns the saved error string
            'and clears the error message since it has
            'been received.
            GetErrorString = mvarErrorString

            ' Reading this property clears the stored message, so a second read returns "" until a
            ' new error is saved.
            mvarErrorString = ""

        End Get

    End Property

    Friend Property NumParallelPipes() As Integer
        Get
            'This property returns the number of parallel pipes this
            'pipe work represents
            NumParallelPipes = mvarNumParallelPipes

        End Get
        Set(ByVal value As Integer)
            'This property returns the number of parallel pipes this
            'pipe work represents
            mvarNumParallelPipes = value

            ' Counts below 1 are stored as 1. Area multiplies by this count, so a 0 would
            ' otherwise give a zero area.
            If mvarNumParallelPipes < 1 Then mvarNumParallelPipes = 1

        End Set
    End Property

    Friend ReadOnly Property YCenter() As Single
        '****************************************************************
        'descp-This routine returns the center of this object
        '      relative to the defined basedatum, not the projects
        '****************************************************************
        Get
            ' This is the midpoint of the first and last vertex only. Intermediate bends are
            ' ignored. For example, end Y values of 0 and 10 give 5. The arrays are 1-based up to
            ' PointsCount.
            YCenter = 0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount))

        End Get

    End Property

    Friend ReadOnly Property XCenter() As Single
        '****************************************************************
        'descp-This routine returns the center of this object
        '      relative to the defined basedatum, not the projects
        '****************************************************************
        Get
            ' The X center is the midpoint of the first and last vertex in the same way,
            ' independent of any bends.
            XCenter = 0.5 * (mvarX(1) + mvarX(mGoPipe.RealLink.PointsCount))

        End Get
    End Property

    Friend ReadOnly Property CostDBDesc(Index As Integer) As String
        '*************************************************************
        'descp- This property passes back a description of the
        '       cost data stored in the cost database indexed by integer
        '*************************************************************
        Get
            ' An out-of-range index returns Nothing.
            If Index > 0 And Index <= mvarNumCostDBsUsed Then CostDBDesc = mvarCostDBDesc(Index)

        End Get
    End Property

    Friend Property CostMultUnits() As String
        Get
            'Property returns the units of the cost multiplier

            Return mvarCostMultUnits

        End Get
        Set(ByVal Value As String)
            'Property sets the units of the cost multiplier
            If IsUnitsInFamily(22, Value) Then
                ' Units outside family 22 are ignored without notice, and the previous units are
                ' kept.
                mvarCostMultUnits = Value
            End If

        End Set
    End Property

    Friend Property Xwksp(Index As Integer) As Single

        '*******************************************************************
        'descp- Proeprty returns the workspace X location of the Pipe vertex
        '       relative to the model datum.
        '
        'called by tsp-> Link_Menu
        '*******************************************************************
        Get
            If EXE_Mode Then On Error Resume Next

            ' The getter accepts indices 0 through PointsCount and returns 0 outside that range.
            If Index < 0 Or Index > mGoPipe.RealLink.PointsCount Then
                Xwksp = 0
            Else
                Xwksp = mvarX(Index)
            End If

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            ' The setter accepts only indices 1 through PointsCount and ignores other writes.
            If Index > 0 And Index <= mGoPipe.RealLink.PointsCount Then _
                   mvarX(Index) = Value

        End Set
    End Property

    Friend Property XActual(Index As Integer) As Single
        '****************************************************
        'descp- Return workspace location of actual Pipe 
        '       vertex with index. If Pipe length is trimmed
        '       the actual vertex location is the stored
        '       location.
        'called by rts-> Simulation_Menu
        '             ->SolveMod.GetModelWorkspaceScaleAndHP
        '****************************************************
        Get
            If EXE_Mode Then On Error Resume Next

            ' Valid indices run from 1 to PointsCount. Anything else returns 0.
            If Index <= 0 Or Index > mGoPipe.RealLink.PointsCount Then
                XActual = 0
            Else
                XActual = mvarXactual(Index)
            End If

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            ' Writes outside 1 through PointsCount are ignored.
            If Index > 0 And Index <= mGoPipe.RealLink.PointsCount Then _
                   mvarXactual(Index) = Value

        End Set
    End Property

    ''' <summary>
    ''' Valid indices run from 1 to PointsCount. Writes outside that range are ignored with no
    ''' error.
    ''' </summary>
    Friend Property YActual(Index As Integer) As Single
        Get
            'Return workspace Pipe of the vertices
            '       relative to the model base datum.
            '
            'called by tsp-> Graph_Menu.GetGraphWorkspace
            '             ->SolveMod.GetModelWorkspaceScaleAndHP

            If EXE_Mode Then On Error Resume Next

            ' Valid indices run from 1 to PointsCount. Anything else returns 0.
            If Index <= 0 Or Index > mGoPipe.RealLink.PointsCount Then
                YActual = 0
            Else
                YActual = mvarYactual(Index)
            End If

        End Get
        Set(ByVal Value As Single)
            ' When EXE_Mode is set, a runtime error here is skipped instead of raised. Otherwise
            ' it propagates to the caller.
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount Then
                mvarYactual(Index) = Value
            End If
        End Set
    End Property

End Class
