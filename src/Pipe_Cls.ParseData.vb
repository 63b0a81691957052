Partial Friend Class Pipe_Cls

    Friend Sub ParseData(ByRef DataString As String, Optional ByRef OrigFileAppNum As appNumbers = CodeBase.appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0.0!)
        If EXE_Mode Then On Error Resume Next

        Dim Index, N As Integer
        Dim SepType As Integer
        Dim Temp, refLblX, refLblY As Single
        Dim VertexX, VertexY As Single
        Dim TempString As String
        Dim intTemp As Integer
        Dim blTemp As Boolean
        Dim sngTemp, sngTemp2 As Single
        Dim intTemp1, intTemp2, intTemp3, intTemp4 As Integer
        Dim VertexCount, NumConstraints As Integer
        Dim AddLossString As String
        Dim lngColor As Integer
        Dim F5F As Boolean
        Dim TempHeatTransferResistance As HeatTransferResistance
        Dim blRoughnessFound As Boolean
        Dim X, Y As Integer

        ' -- PARSE DATA FROM DATA STRING --

        'Set LoadFlag (used in PROCS_THATSET_DATA) to TRUE
        Dim PrevLoadFlag As Boolean = LoadFlag
        LoadFlag = True
        'Initialize local variables
        Dim AFVer4D5FLG As Boolean = False
        Index = 1 'Index into string
        SepType = 0
        F5F = False
        'Set flag that F5 and F6 files are being loaded
        If (OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 7.0!) Or
           (OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer <= 4.0!) Or
           (OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4.0!) Or
           (OrigFileAppNum = appNumbers.appNumberMercury And OrigFileVer <= 7.0!) Or
           (OrigFileAppNum = appNumbers.appNumberTitan And OrigFileVer <= 4.0!) Then F5F = True

        'BEGIN UPDATES
        'Pipe number
        GetIntegerData(DataString, Index, SepType, mvarNumber, N)

        'Pipe name
        GetStringData(DataString, Index, SepType, mvarName, N, True)

        GetStringData(DataString, Index, SepType, TempString, N, True)
        LengthUnits = TempString

        GetStringData(DataString, Index, SepType, TempString, N, True)
        'If ElevationUnits is missing, Use LengthUnits. (legacy pre-Fathom)
        If EmptyString(TempString) Then TempString = LengthUnits
        ElevationUnits = TempString


        'Initial Elevation
        GetSingleData(DataString, Index, SepType, Temp, N)
        BeginElevation = Temp

        ' ----- LENGTH SEGMENT DATA ------

        'Length Segment count
        GetIntegerData(DataString, Index, SepType, intTemp, N)

        'Clear ALL segments
        ClearAllLengthSegments()

        'Length Segment Data
        For X = 1 To intTemp
            'dX
            GetSingleData(DataString, Index, SepType, sngTemp, N)
            'dY
            GetSingleData(DataString, Index, SepType, sngTemp2, N)
            AddLengthSegment(sngTemp, sngTemp2)
        Next X

        '---- VERTEX DATA ---
        'vertex editing type
        GetIntegerData(DataString, Index, SepType, VertexType, N)

        'vertex count
        GetIntegerData(DataString, Index, SepType, VertexCount, N)

        ReDim mvarXactual(VertexCount)
        ReDim mvarYactual(VertexCount)
        ReDim mvarZactual(VertexCount)

        'vertex data
        For X = 0 To VertexCount - 1
            'dX
            GetSingleData(DataString, Index, SepType, VertexX, N)
            'dY
            GetSingleData(DataString, Index, SepType, VertexY, N)

            If F5F Then
                'Convert file vertices to pixel units
                VertexX = CSng(ConvertTwipsToPixelsX(VertexX))
                VertexY = CSng(ConvertTwipsToPixelsY(VertexY))
            End If

            'Add vertex
            CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).AddPoint(VertexX, VertexY)

            'vertex elevation
            GetSingleData(DataString, Index, SepType, mvarZ(X), N)

            If VertexType = 1 Then
                GetSingleData(DataString, Index, SepType, mvarXactual(X), N)
                GetSingleData(DataString, Index, SepType, mvarYactual(X), N)
                GetSingleData(DataString, Index, SepType, mvarZactual(X), N)
            End If
        Next X
        'vertex units
        GetStringData(DataString, Index, SepType, ActualXYZUnits, N, True)


        'Defined Flag
        GetBooleanData(DataString, Index, SepType, Defined, N)

        'Locked Flag
        GetBooleanData(DataString, Index, SepType, Locked, N)

        '----JUNCTION DATA ----
        GetIntegerData(DataString, Index, SepType, UpstreamJctLabel, N)
        GetIntegerData(DataString, Index, SepType, DownstreamJctLabel, N)

        'BEGIN PIPE DATA --
        'Diameter
        GetSingleData(DataString, Index, SepType, Temp, N)

        ID = Temp
        GetStringData(DataString, Index, SepType, TempString, N, True)
        IDUnits = TempString
        GetSingleData(DataString, Index, SepType, Temp, N)
        NonCylinderDimension1 = Temp
        GetStringData(DataString, Index, SepType, TempString, N, True)
        NonCylinderDimension1Units = TempString
        GetSingleData(DataString, Index, SepType, Temp, N)
        NonCylinderDimension2 = Temp
        GetStringData(DataString, Index, SepType, TempString, N, True)
        NonCylinderDimension2Units = TempString

        'Roughness
        GetStringData(DataString, Index, SepType, TempString, N, True)
        RoughnessDB = TempString

        GetIntegerData(DataString, Index, SepType, intTemp, N)
        RoughnessType = intTemp

        GetSingleData(DataString, Index, SepType, Temp, N)
        Roughness = Temp

        GetStringData(DataString, Index, SepType, TempString, N, True)
        RoughnessUnits = TempString

        mvarViscosityData = Nothing
        mvarViscosityData = New ViscosityModel
        mvarViscosityData.ParseData(DataString, Index)

        'Geometry
        GetIntegerData(DataString, Index, SepType, intTemp, N)

        Geometry = intTemp

        If Geometry <> 0 Then Geometry = 0
        'Material
        GetStringData(DataString, Index, SepType, Material, N, True)

        ' Size
        GetStringData(DataString, Index, SepType, Size, N, True)

        GetStringData(DataString, Index, SepType, MaterialType, N, True)
        'sort out stainless steel mess
        If Material = "Steel" And MaterialType.Length > 1 Then
            If MaterialType.Substring(MaterialType.Length - 1) = "S" And MaterialType.Substring(0, 1) <> "X" Then Material = "Stainless Steel"
        End If

        If F5F Then
            'set material, material type, and size for F5 files
            ConvertOldAFTMaterial(Material, Size, MaterialType)
        Else
            'added a 'S' to material type if old material/size/type is not in database
            'this handles earlier files where s code was not saved
            If Material = "Stainless Steel - ANSI" Then
                If OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer = 8.0! Then
                    If Not ToUpperAFT(MaterialType.Substring(MaterialType.Length - 1)) = "S" Then
                        If Not IsPipeMSTInDatabase(Material, Size, MaterialType) Then
                            MaterialType = MaterialType + "S"
                        End If
                    End If
                ElseIf OrigFileAppNum = appNumbers.appNumberCurrent And GetAppNumber("") = 1 And GetAppVersion("") = 8.0! Then
                    If Not ToUpperAFT(MaterialType.Substring(MaterialType.Length - 1)) = "S" Then
                        If Not IsPipeMSTInDatabase(Material, Size, MaterialType) Then
                            MaterialType = MaterialType + "S"
                        End If
                    End If
                End If
            End If
        End If

        'Roughness Units/Loss type/Roughness
        Dim RoughTextBox As New AFTComboBox
        Load_Roughness_Text(RoughTextBox)
        blRoughnessFound = False 'flag to determine if roughness type is in database.  F6, Therm3, Arrow 2,and earlier does NOT have roughness type match colebrook
        For RoughIdx As Integer = 0 To RoughTextBox.AFTList.Count - 1
            If RoughTextBox.AFTList(RoughIdx).Value = RoughnessType Then blRoughnessFound = True
        Next RoughIdx

        'Loss factor
        GetSingleData(DataString, Index, SepType, mvarLosses, N)

        'Add Loss factors
        GetStringData(DataString, Index, SepType, TempString, N, True)
        If TempString.Length < AddLossMgr.addLossVer.Length Then
            PipeLossString = ""
            GoTo SkipLoadOfAddLossThing
        Else
            AddLossString = TempString.Substring(0, AddLossMgr.addLossVer.Length)
        End If

        If AddLossString = "06 " Then
            'Arrow 2+, Fathom 4, Titan 200, Impulse
            TempString = RightX(TempString, AddLossMgr.addLossVer.Length)
            GoTo DoneConverting
        ElseIf AddLossString = "05 " Then
            TempString = RightX(TempString, AddLossMgr.addLossVer.Length)
            TempString = ConvertF5AddLossString(TempString)
            If mvarLosses > 0 And EmptyString(TempString) Then TempString = ToSTR(800) & ":" & "1" & ":" & CDecimalWrite(ToSTR(mvarLosses)) & ":-1"
            GoTo DoneConverting
        Else
            'Do Conversion
            TempString = ConvertF4AddLossString(TempString)
            TempString = ConvertF5AddLossString(TempString)
            If mvarLosses > 0 And EmptyString(TempString) Then TempString = ToSTR(800) & ":" & "1" & ":" & CDecimalWrite(ToSTR(mvarLosses)) & ":-1"
        End If

DoneConverting:
        If EmptyString(TempString) Then
            'This will handle case of deleted connector
            PipeLossString = ""
        Else
            PipeLossString = TempString
        End If

        'end add loss stuff
SkipLoadOfAddLossThing:

        'Design Factor
        GetSingleData(DataString, Index, SepType, Temp, N)
        Me.DesignFactor(diaChangeEnum.diaInput) = Temp
        GetSingleData(DataString, Index, SepType, DesignFactorLosses, N)
        GetIntegerData(DataString, Index, SepType, InitialFlowType, N)

        GetDoubleData(DataString, Index, SepType, InitialFlow, N)

        GetStringData(DataString, Index, SepType, InitialFlowUnits, N, True)

        'Fluid type, name, pressure, temperature
        GetIntegerData(DataString, Index, SepType, FluidType, N)

        GetStringData(DataString, Index, SepType, FluidName, N, True)
        FluidName = AddFluidComma(FluidName, True) 'Handle the case where the fluid name has comma.
        FluidName = If(FluidName = "None", "", FluidName)

        Select Case FluidType
            Case 2, 3, 4, 6, 7
                GetSingleData(DataString, Index, SepType, FluidPressure, N)

                GetStringData(DataString, Index, SepType, FluidPressureUnits, N, True)
                FluidPressureUnits = If(FluidPressureUnits = "None", "", FluidPressureUnits)
        End Select
        GetSingleData(DataString, Index, SepType, FluidTemperature, N)

        GetStringData(DataString, Index, SepType, FluidTemperatureUnits, N, True)
        FluidTemperatureUnits = If(FluidTemperatureUnits = "None", "", FluidTemperatureUnits)

        GetSingleData(DataString, Index, SepType, FluidDensity, N)

        GetStringData(DataString, Index, SepType, FluidDensityUnits, N, True)

        GetSingleData(DataString, Index, SepType, FluidViscosity, N)

        GetStringData(DataString, Index, SepType, FluidViscosityUnits, N, True)

        GetSingleData(DataString, Index, SepType, FluidVaporPressure, N)

        GetStringData(DataString, Index, SepType, FluidVaporPressureUnits, N, True)

        GetIntegerData(DataString, Index, SepType, intTemp, N)

        SpecialCondition = 0

        GetIntegerData(DataString, Index, SepType, ModelStatus, N)
        GetStringData(DataString, Index, SepType, PipeClosedBy, N, True)
        PipeClosedBy = If(PipeClosedBy = "None", "", PipeClosedBy)

        'unique ID number
        GetIntegerData(DataString, Index, SepType, WorkspaceID, N)

        GetSingleData(DataString, Index, SepType, refLblX, N)

        GetSingleData(DataString, Index, SepType, refLblY, N)

        If F5F Then
            LabelX = XCenter + ConvertTwipsToPixelsX(refLblX)
            LabelY = YCenter + ConvertTwipsToPixelsY(refLblY)
        Else
            LabelX = refLblX
            LabelY = refLblY
        End If

        GetSingleData(DataString, Index, SepType, VRLabelX, N)
        GetSingleData(DataString, Index, SepType, VRLabelY, N)

        If F5F And VRLabelX > -99999.0! Then
            VRLabelX = ConvertTwipsToPixelsX(VRLabelX)
            VRLabelY = ConvertTwipsToPixelsY(VRLabelY)
            'The above 2 lines will result in label coordinates relative to top left of Pipe layer rectangle.
            'The following 2 lines will make them relative to top left of visible drawing.
            VRLabelX = XCenter + VRLabelX
            VRLabelY = YCenter + VRLabelY
        End If

        'Show Name Number
        GetIntegerData(DataString, Index, SepType, ShowNameNum, N)

        'Labels to show
        GetIntegerData(DataString, Index, SepType, intTemp, N)

        GetIntegerData(DataString, Index, SepType, ShowInModelData, N)

        GetIntegerData(DataString, Index, SepType, ShowInOutput, N)

        GetIntegerData(DataString, Index, SepType, ShowOnVR, N)

        ' pipe color/thickness/style  (3 parameters)
        GetIntegerData(DataString, Index, SepType, lngColor, N)

        If lngColor = -1 Then
            PipeColor = System.Drawing.Color.Empty
        Else
            PipeColor = System.Drawing.ColorTranslator.FromOle(lngColor)
        End If

        GetIntegerData(DataString, Index, SepType, PipeStyle, N)

        GetIntegerData(DataString, Index, SepType, PipeThickness, N)

        If OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer = 2.0 Then
            PipeColor = System.Drawing.Color.Empty
            PipeStyle = -1
            PipeThickness = -1
        End If

        'Heat Transfer Model
        GetIntegerData(DataString, Index, SepType, intTemp, N)
        If intTemp = 8 Then
            HeatTransferModel = HT.Adiabatic
        Else
            HeatTransferModel = intTemp
        End If


        'Could be a variety of things, so just read it as a single and handle validity later
        GetSingleData(DataString, Index, SepType, Temp, N)

        U = Temp

        GetStringData(DataString, Index, SepType, TempString, N, True)
        U_Units = TempString

        'Get Internal Convective Heat Transfer Design Model
        GetIntegerData(DataString, Index, SepType, Internal_hc, N)


        GetSingleData(DataString, Index, SepType, Temp, N)

        AmbientTemperature = Temp
        GetStringData(DataString, Index, SepType, TempString, N, True)
        AmbientTemperatureUnits = TempString

        'HTAreaRatio
        GetSingleData(DataString, Index, SepType, HTAreaRatio, N)
        'When initializing HTAreaRatio (happens when loading a file saved in a previous version of Impulse) to 0, instead of setting it to 1, 
        'the value in saved in Thermal3 files is used and heat transfer is never solved.
        If HTAreaRatio <= 0 Then HTAreaRatio = 1.0F

        If OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer = 2.0! Then
            AFVer4D5FLG = True
        Else
            If OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer = 4.0! Then
                'Fathom versions 4.x (F5 and F6)
                AFVer4D5FLG = True
            End If
        End If


        GetIntegerData(DataString, Index, SepType, intTemp, N)
        'ClearDesignAlerts
        ClearAllDesignAlerts()

        For X = 1 To intTemp
            GetIntegerData(DataString, Index, SepType, intTemp2, N)

            GetIntegerData(DataString, Index, SepType, intTemp3, N)

            Select Case OrigFileAppNum
                'HANDLE CASE FOR OLD FATHOM AND MERCURY FILES (pre-8.0)
                Case appNumbers.appNumberFathom, appNumbers.appNumberMercury
                    If OrigFileVer <= 7.0! Then
                        If intTemp3 = 1 Then
                            intTemp3 = 0
                        Else
                            intTemp3 = 1
                        End If
                    End If
                    'HANDLE CASE FOR OLD ARROW AND IMPULSE AND TITAN FILES (pre-5.0)
                Case appNumbers.appNumberArrow, appNumbers.appNumberImpulse, appNumbers.appNumberTitan
                    If OrigFileVer <= 4.0! Then
                        If intTemp3 = 1 Then
                            intTemp3 = 0
                        Else
                            intTemp3 = 1
                        End If
                    End If
            End Select

            GetSingleData(DataString, Index, SepType, Temp, N)
            'Not adding the UserDef Alert IDs here. The values being read in the file are all old Alerts ids. They are retrieved in ConvertAndAddOldDA function.
            GetStringData(DataString, Index, SepType, TempString, N, True)

            If intTemp3 < 2 Then
                intTemp = DesignAlertMgr.ConvertAndAddOldDA(intTemp2, intTemp3, Temp, TempString)
                AddDesignAlert(DesignAlertMgr.DesignAlertSet(intTemp).DASetID, 3)
            Else
                'Old converted alert IDs
                AddDesignAlert(intTemp2, 3)
                If intTemp3 = 2 AndAlso Not ConvertedAlertIDs Is Nothing AndAlso ConvertedAlertIDs.Keys.Count > 0 Then
                    If ConvertedAlertIDs.ContainsKey(intTemp2) Then
                        For AlertIdx As Integer = 0 To ConvertedAlertIDs(intTemp2).Count - 1
                            AddDesignAlert(ConvertedAlertIDs(intTemp2)(AlertIdx), 3)
                        Next
                    End If
                End If
            End If
        Next X

        '****End Handle Converted Alerts

        'Note Size
        GetIntegerData(DataString, Index, SepType, intTemp, N)

        If intTemp > 0 And Index + intTemp - 1 <= DataString.Length Then
            Notes = DataString.Substring(Index - 1, intTemp)
            Index = Index + intTemp + 1
        Else
            'for 5.300.246 files, there are 2 eof markers in line 1 for some unknown reason, adding this else to still read in next line.
            Index = Index + 1
        End If

        'Design Factor for Heat Transfer
        GetSingleData(DataString, Index, SepType, DesignFactorHeatTransfer, N)
        GetBooleanData(DataString, Index, SepType, WSLabelDefaultLocation, N)
        GetStringData(DataString, Index, SepType, WSLabelFontname, N, True)
        GetSingleData(DataString, Index, SepType, WSLabelFontSize, N)
        GetIntegerData(DataString, Index, SepType, WSLabelFontBold, N)
        GetIntegerData(DataString, Index, SepType, WSLabelFontItalic, N)
        If EmptyString(WSLabelFontname) Then WSLabelFont = Nothing

        GetIntegerData(DataString, Index, SepType, intTemp, N)
        WSLabelColor = System.Drawing.Color.Empty

        'Load the Optimize Flag data.
        GetIntegerData(DataString, Index, SepType, mvarOptimizeFlag, N)
        'account for Arrow 2.xxx bug
        If mvarOptimizeFlag = -1 Or mvarOptimizeFlag = 4 Then
            'this will happen for Arrow 2.x files
            'Arrow Beta files SAVED undefined optimize flags as 0 so they will be converted into UNDEFINED_ANY
            mvarOptimizeFlag = 5
        End If
        'mvarIncludeFricHeatInReportedHC is no longer supported.  (F5.1)

        GetStringData(DataString, Index, SepType, TempString, N, True)
        PipeSizeRangeName = AddFluidComma(TempString, True)

        '==== READ IN LINK DATA (and constraints) ====

        GetIntegerData(DataString, Index, SepType, mvarLinkData, N)

        'Get the Constraint Array Size
        GetIntegerData(DataString, Index, SepType, NumConstraints, N)

        'Get Constraint Data (just like for the Node Pressure Constraint List GoMap (see Node object)

        'Get each Node Pressure Constraint that's been selected by the user
        For X = 1 To NumConstraints
            GetStringData(DataString, Index, SepType, TempString, N, True)
            AddConstraint(AddFluidComma(TempString, True))
        Next X

        'Boundary Angle
        GetSingleData(DataString, Index, SepType, StaticBoundaryAngle, N)

        If Not AFVer4D5FLG Then
            GetStringData(DataString, Index, SepType, ConductivityUnits, N, True)
            'no more Thickness variables because they were changed to thickness
            TempString = "None"
            GetStringData(DataString, Index, SepType, TempString, N, True)
            ThicknessUnits = TempString

            'Resist Geom
            GetIntegerData(DataString, Index, SepType, ResistanceGeometry, N)

        End If

        Call ClearHTResistance(0)

        '---BEGIN CLASS DATA (for AFTHeatTranserResistance) ---
        If Not AFVer4D5FLG Then
            If N = 0 Then
                'Number of resistances (2)
                GetIntegerData(DataString, Index, SepType, intTemp, N)

                For X = 1 To intTemp
                    TempHeatTransferResistance = Nothing
                    TempHeatTransferResistance = New HeatTransferResistance
                    TempHeatTransferResistance.ParseData(DataString, Index, OrigFileAppNum, OrigFileVer)
                    intTemp2 = TempHeatTransferResistance.ResistanceType
                    mvarHTResistance(intTemp2) = Nothing
                    mvarHTResistance(intTemp2) = TempHeatTransferResistance
                Next X
                TempHeatTransferResistance = Nothing
            End If
        Else
            'AFVer4D5FLG true
            'set HT boundary conditions to default values
            HTAreaRatio = 1
            U = -1
            Internal_hc = 0
            If Not UnitsExist(ConductivityUnits) Then ConductivityUnits = ParameterData.PreferredUnits(15)
            If Not UnitsExist(ThicknessUnits) Then ThicknessUnits = ParameterData.PreferredUnits(10)
        End If
        '---END CLASS DATA ---
        '---BEGIN DESIGN LOSSFACTOR DATA (if pre LF table version) ---
        If OrigFileAppNum <> appNumbers.appNumberArrow Or OrigFileVer <> 2.0! Then
            'Number of DA
            GetIntegerData(DataString, Index, SepType, intTemp, N)

            'DA
            For X = 1 To intTemp
                'numeric value of DA
                GetStringData(DataString, Index, SepType, TempString, N, True)
                ' add alert
                GetIntegerData(DataString, Index, SepType, intTemp, N)
                TempString = AddFluidComma(TempString, True)

            Next X

            'cost db localized message
            GetStringData(DataString, Index, SepType, TempString, N, True)

            PipeCostDBDesc = AddFluidComma(TempString, True)

            'additional loss correlation
            GetStringData(DataString, Index, SepType, TempString, N, True)
            AddLossCostDBDesc = AddFluidComma(TempString, True)

            'Number of loss correlation for app model
            GetStringData(DataString, Index, SepType, TempString, N, True)

            'END DESIGN LOSSFACTOR DATA
        End If

        'Pipe Results.  Static Boundary Angle (Downstream).
        GetSingleData(DataString, Index, SepType, StaticBoundaryAngleDownstream, N)

        'Momentum Mixing Loss (Upstream)
        GetIntegerData(DataString, Index, SepType, MomentumMixingLossUpstream, N)

        'Scaling Factor
        GetSingleData(DataString, Index, SepType, Temp, N)
        If N = 0 Then ScalingFactor(diaChangeEnum.diaInput) = Temp

        'Get kBase Conversion component type (yes= conversion method used, no = default)
        GetIntegerData(DataString, Index, SepType, KbaseComponentType, N)

        'Get Number of Parallel Pipes (integer)
        GetIntegerData(DataString, Index, SepType, NumParallelPipes, N)
        'Get Cost DB array values (strings)
        ClearAllCostDBs()
        intTemp = 0
        GetIntegerData(DataString, Index, SepType, intTemp, N)        'get number of cost dbs used
        If intTemp > 0 Then
            'add array values in model file to model (as in 'AddCostDB')
            For X = 1 To intTemp
                TempString = ""
                GetStringData(DataString, Index, SepType, TempString, N, True)
                If Not String.IsNullOrEmpty(TempString) Then
                    TempString = AddFluidComma(TempString, True)
                    AddCostDB(TempString)
                End If
            Next
        Else
            'verify model file has low version number
            If N <> 0 Then
                'this happens when user has no CostDBs
                AddCostDB("%ALL%")
            End If
        End If
        If (PipeCostDBDesc = "All Cost Databases" And mvarNumCostDBsUsed = 0) Then
            'add the 'ALL' CostDB array value to array (as in 'AddCostDB')
            AddCostDB("%ALL%")
        ElseIf (Not String.IsNullOrEmpty(PipeCostDBDesc) And mvarNumCostDBsUsed = 0 And PipeCostDBDesc <> "NA") Then
            AddCostDB(PipeCostDBDesc)
        End If

        PipeCostDBDesc = "NA"

        'Get Cost Multiplier array values
        intTemp = 0
        GetIntegerData(DataString, Index, SepType, intTemp, N)        'get number of cost multipliers
        If intTemp > 0 Then

            'set cost in model file to mvarCostMultUnits
            TempString = ""
            GetStringData(DataString, Index, SepType, TempString, N, True)
            If Not String.IsNullOrEmpty(TempString) Then mvarCostMultUnits = TempString.Trim

            For X = 1 To intTemp
                'get multiplier type and value
                GetIntegerData(DataString, Index, SepType, intTemp4, N)
                GetSingleData(DataString, Index, SepType, Temp, N)
                intTemp1 = 0
                'look for array location with same con type
                For Y = 1 To mvarNumCostMults
                    If mvarCostMultType(Y) = intTemp4 Then
                        intTemp1 = Y
                        Exit For
                    End If
                Next Y
                If intTemp1 = 0 Then
                    'Not found - make room for new array member
                    mvarNumCostMults = mvarNumCostMults + 1
                    ReDim Preserve mvarCostMultType(mvarNumCostMults)
                    ReDim Preserve mvarCostMultValue(mvarNumCostMults)
                    intTemp1 = mvarNumCostMults
                End If
                'put con type and multiplier in array
                'add cost multiplier value
                mvarCostMultType(intTemp1) = intTemp4
                mvarCostMultValue(intTemp1) = Temp
            Next X
        End If
        'Number of Service Periods
        GetIntegerData(DataString, Index, SepType, NumService, N)

        'Service Units
        GetStringData(DataString, Index, SepType, ServiceUnits, N, True)

        'Service Start and End time
        GetSingleData(DataString, Index, SepType, ServiceStart, N)

        GetSingleData(DataString, Index, SepType, ServiceEnd, N)

        'Zero Cost if Optimize Flag is set to initial condition
        GetIntegerData(DataString, Index, SepType, ZeroCostIfOptIsInitial, N)

        'Fluid index
        GetIntegerData(DataString, Index, SepType, FluidIndex, N)

        'Fluid bulk modulus
        GetSingleData(DataString, Index, SepType, FluidBulkModulus, N)

        'Fluid bulk modulus units
        GetStringData(DataString, Index, SepType, FluidBulkModulusUnits, N, True)


        'Pipe Results.  % of Pipe that is full at low point.
        GetSingleData(DataString, Index, SepType, Temp, N)

        If N = 0 Then PartialFullPct = Temp

        If N = 0 Then
            GetSingleData(DataString, Index, SepType, Temp, N)
            'HANDLE DATA FOR TRANSIENT METHOD OF CHARACTERISTICS
            If N = 0 Then WallThickness = Temp

            GetStringData(DataString, Index, SepType, TempString, N, True)
            If N = 0 Then WallThicknessUnits = TempString

            GetSingleData(DataString, Index, SepType, Temp, N)
            If N = 0 Then ModulusElasticity = Temp

            GetStringData(DataString, Index, SepType, TempString, N, True)
            If N = 0 Then ModulusElasticityUnits = TempString

            GetSingleData(DataString, Index, SepType, Temp, N)
            If N = 0 Then PoissonRatio = Temp

            'Get speed of sound
            GetIntegerData(DataString, Index, SepType, WavespeedSource, N)

            GetSingleData(DataString, Index, SepType, Temp, N)

            If N = 0 Then Wavespeed = Temp

            GetStringData(DataString, Index, SepType, TempString, N, True)

            If N = 0 Then WavespeedUnits = TempString

            GetSingleData(DataString, Index, SepType, B, N)
            GetIntegerData(DataString, Index, SepType, intTemp, N)
            If N = 0 Then NSections = intTemp

            'Flow Control Option (type and value)
            GetIntegerData(DataString, Index, SepType, intTemp, N)
            If N = 0 Then RestraintType = intTemp

            GetSingleData(DataString, Index, SepType, Temp, N)
            If N = 0 Then RestraintValue = Temp

            'transient output type and sections
            GetIntegerData(DataString, Index, SepType, TransientOutputType, N)

            GetIntegerData(DataString, Index, SepType, intTemp, N)
            If N = 0 Then NumTransientOutputSections = intTemp

            'get each section descriptor
            For X = 1 To NumTransientOutputSectionsUser
                GetIntegerData(DataString, Index, SepType, intTemp, N)
                If N = 0 Then TransientOutputSectionsUser(X) = intTemp
            Next X
        End If

        'Get Number of Pipe Sections (thermal)
        If N = 0 Then GetIntegerData(DataString, Index, SepType, NumThermalPipeSections, N)

        If N = 0 Then
            'Heat Flux with Convection (old version data here - 5.0)
            GetSingleData(DataString, Index, SepType, Temp, N)
            If N = 0 Then HeatFluxWithConvection = Temp
            GetStringData(DataString, Index, SepType, TempString, N, True)
            If N = 0 Then HeatFluxWithConvectionUnits = TempString
        End If
        If N = 0 Then
            'Reference Pressure
            GetIntegerData(DataString, Index, SepType, intTemp, N)
            If N = 0 Then ReferencePressureType = intTemp
            GetSingleData(DataString, Index, SepType, Temp, N)
            If N = 0 Then ReferencePressure = Temp
            GetStringData(DataString, Index, SepType, TempString, N, True)
            If N = 0 Then ReferencePressureUnits = TempString
            GetIntegerData(DataString, Index, SepType, intTemp, N)
            If N = 0 Then ReferencePressureLocation = intTemp

        End If

        If N = 0 Then
            GetIntegerData(DataString, Index, SepType, intTemp, N)
            If N = 0 Then NumberOfEquivLengthTypes = intTemp
            'get equivalent length data
            For X = 1 To NumberOfEquivLengthTypes
                GetIntegerData(DataString, Index, SepType, intTemp, N)
                If N = 0 Then
                    GetSingleData(DataString, Index, SepType, Temp, N)
                    If N = 0 Then PipeEquivLengthTableQuantities(intTemp) = Temp
                End If
            Next X
        End If
        'Get InPhase Inlet strategy value (T = include, F = terminal boundary)
        GetBooleanData(DataString, Index, SepType, blTemp, N)
        If N = 0 Then IncludeInSectioning = blTemp

        'Secondary Article Name tag type
        GetIntegerData(DataString, Index, SepType, SegmentLenghtDisplayType, N)

        'AmbientFluidDatabase
        GetIntegerData(DataString, Index, SepType, AmbientFluidDB, N)

        'AmbientFluidType
        GetIntegerData(DataString, Index, SepType, AmbientFluidType, N)

        'AmbientFluidName
        GetStringData(DataString, Index, SepType, AmbientFluidName, N, True)

        'AmbientFluidID
        GetLongData(DataString, Index, SepType, AmbientFluidID, N)

        'AmbientFluidPressure
        GetSingleData(DataString, Index, SepType, AmbientFluidPressure, N)

        'AmbientFluidPressureUnits
        GetStringData(DataString, Index, SepType, AmbientFluidPressureUnits, N, True)

        'AmbientFluidVelocity
        GetSingleData(DataString, Index, SepType, AmbientFluidVelocity, N)

        'AmbientFluidVelocityUnits
        GetStringData(DataString, Index, SepType, AmbientFluidVelocityUnits, N, True)

        'PipeSoilDepthUnits
        GetStringData(DataString, Index, SepType, PipeSoilDepthUnits, N, True)

        'AmbientFluidPhase
        GetIntegerData(DataString, Index, SepType, AmbientFluidPhase, N)

        'burial Rigidity
        GetSingleData(DataString, Index, SepType, Temp, N)
        If N = 0 Then RockSoilRigidity = Temp
        GetStringData(DataString, Index, SepType, TempString, N, True)
        If N = 0 Then RockSoilRigidityUnits = TempString

        'trace heating
        GetIntegerData(DataString, Index, SepType, TraceType, N)
        GetSingleData(DataString, Index, SepType, PowerPerLen, N)
        GetStringData(DataString, Index, SepType, PowerPerLenUnits, N, True)
        GetSingleData(DataString, Index, SepType, NumTurnsPerLen, N)
        GetStringData(DataString, Index, SepType, NumTurnsPerLenUnits, N, True)
        GetBooleanData(DataString, Index, SepType, NoSnap, N)

        'get isJctConnector bool
        GetBooleanData(DataString, Index, SepType, isJctConnector, N)

        'get Use Profile Optimizer Temperature override bool (version 5.129 or later)
        GetBooleanData(DataString, Index, SepType, UseTemperatureOverride, N)

        'get Use Profile Optimizer Temperature and units (version 5.129 or later)
        GetSingleData(DataString, Index, SepType, TemperatureOverride, N)
        GetStringData(DataString, Index, SepType, TemperatureOverrideUnits, N, True)

        'get ShowEquivalentLengths
        GetBooleanData(DataString, Index, SepType, ShowEquivalentLengths, N)
        GetStringData(DataString, Index, SepType, EquivLengthUnits, N, True)

        GetSingleData(DataString, Index, SepType, BuriedPipePercentWavespeedIncreased, N)

        'XD-1052  this makes old files consistent with new Fathom
        If OriginalFileAppNum = appNumbers.appNumberFathom And OriginalFileVersion < 13.0 Then
            Select Case SystemData.AltLossFactorMethod_DEAD
                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English
                    EquivLengthUnits = "feet"
                    ShowEquivalentLengths = True
                Case alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                    EquivLengthUnits = "meters"
                    ShowEquivalentLengths = True
                Case Else
                    EquivLengthUnits = "None"
                    ShowEquivalentLengths = False
            End Select
        End If

        If GetAppNumber("") = 1 Then
        Else
            'Not Fathom
            If ShowEquivalentLengths Then
                ShowEquivalentLengths = False
                EquivLengthUnits = "None"
            End If
        End If

        'A.	If the parameter has no roughness type, set it to V4 Darcy/Material/Material Type
        'Or if AFT Material has been changed from pre-existing state
        'Or if Show EL is set to T.  Else use database.
        If Not blRoughnessFound Then
            If ShowEquivalentLengths Then
                RoughnessType = 3
            Else
                RoughnessType = ParameterData.LossType
            End If
            RoughnessUnits = "None"
        End If

        UseTemperatureOverride = False
        TemperatureOverride = 0.0!
        TemperatureOverrideUnits = "None"

        ThicknessUnits = mvarThicknessUnits
        U_Units = mvarU_Units

        LoadFlag = False
        If NumThermalPipeSections < 1 Then
            NumThermalPipeSections = SolutionData.NumPipeThermSections
        End If

        If Not ThisIsATempObj Then PipeTagRegister.UpdateTagIndexMap(mvarNumber, PipeIndex)

        ' update area
        CalcPipeArea(diaChangeEnum.diaInput, False)
        RoughnessChange()

        'must do this after MSTs have been converted also
        ResetMSTParamsOnConvert()

        'set total EL variable
        PipeTotalEquivLengthFeet = 0.0!
        If ShowEquivalentLengths Then
            PipeTotalEquivLengthFeet = Update_Pipe_EquivLength_Total()
        End If
        'update the htresistanceorder after checking
        UpdateHTResistanceOrder()
        LoadFlag = PrevLoadFlag

    End Sub


End Class
