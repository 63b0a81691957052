' Holds one particulate solid's material description: temperature-dependent curve fits for
' density, specific heat, thermal conductivity and bulk modulus, the d50/d85/d100 particle sizes
' with their units, a mesh percentage/size distribution and optional raw data sets.
' BuildSolidsString writes all of this as one comma-separated record, and ParseSolidsString reads
' it back, branching on the version number stored in the record so that older, shorter records
' still load. CopyMeFrom chains these two calls to clone another instance. The Get...Value
' functions evaluate the fits at a temperature given in deg. C, and the size setters keep
' meter-converted copies current through SetD50D85Units and SetD100Units.
Option Strict Off
Option Explicit On

Friend Class Solid

	'Ver 5 file; second level on upgrade
	'Ver 4 file - UPGRADES WERE DONE IN ModelFileRead_Mod; FIRST LEVEL ON UPGRADE
	Friend DBSourceNum As Integer 'Pointer to database solid was imported from, 0 if solid is inputted by user
	Friend SolidsReadOnly As Boolean
	
	''' <summary>
	''' The constructor sets this to 5, and BuildSolidsString writes it as the second field.
	''' ParseSolidsString reads the record's version into a local of the same name and never changes
	''' this field, so a record that is parsed and then rebuilt is always stamped 5 and carries
	''' every field up to version 5.
	''' </summary>
	Private mvarSolidsVersion As Integer
	Friend SolidName As String
	Friend SolidType As Integer
	Friend CurveFitTemperatureUnits As String
	Friend DensityCurveFitType As Integer
	Friend DensityUnits As String
	''' <summary>
	''' Count of constants in use. The matching Num...CurveFitConstants setter sizes the array with
	''' an upper bound equal to this count, so valid constants are 0 to count-1 and one spare slot
	''' remains. The same rule holds for the other three properties.
	''' </summary>
	Private mvarNumDensityCurveFitConstants As Integer
	Private mvarDensityConstant() As Single
	Friend SpecificHeatCurveFitType As Integer
	Friend SpecificHeatUnits As String
	Private mvarNumSpecificHeatCurveFitConstants As Integer
	Private mvarSpecificHeatConstant() As Single
	Friend ThermalConductivityCurveFitType As Integer
	Friend ThermalConductivityUnits As String
	Private mvarNumThermalConductivityCurveFitConstants As Integer
	Private mvarThermalConductivityConstant() As Single
	Friend BulkModulusCurveFitType As Integer
	Friend BulkModulusUnits As String
	Private mvarNumBulkModulusCurveFitConstants As Integer
	Private mvarBulkModulusConstant() As Single
	''' <summary>
	''' d50 and d85 are stored in mvarD50D85Units and d100 in mvarD100Units. The Meters fields below
	''' are derived from them and are only refreshed by SetD50D85Units and SetD100Units.
	''' </summary>
	Private mvarD50 As Single
	Private mvarD85 As Single 'In mvarD50D85Units
	Private mvarD100 As Single
	Private mvarD50Meters As Single 'Used to hold d50 in meters
	Private mvarD85Meters As Single
	Private mvarD100Meters As Single
	Private mvarD50D85Units As String
	Private mvarD100Units As String
	Friend VoVs As Single
	Friend BETA As Single 'The exponent in the Newtonian drag formula (within particle-wall collision formula)
	Friend MeshType As Integer 'Obsolete: -1 (none), 0 (Tyler), or 1 (U.S. Std.)
	Friend NumMeshPoints As Integer
	''' <summary>
	''' Both arrays are used 1-based: SetupMeshData allocates NumPoints+1 slots, and the MeshPct and
	''' MeshSize accessors never touch slot 0.
	''' </summary>
	Private mvarMeshPct() As Single
	Private mvarMeshSize() As Single 'Meshsize(MeshPoint) in micrometers
	Friend MExponent As Single 'Obsolete - used for input purposes only
	Friend MRawDataUsed As Integer 'True if M,MeshPct data has 3 columns formatted as F7.2, F10.4, and F10.4
	''' <summary>
	''' Created on demand by the MRawData getter. BuildSolidsString writes it only when MRawDataUsed
	''' is 1.
	''' </summary>
	Private mvarMRawData As RawDataSet
	''' <summary>
	''' CreateRawDataSet sets this to 1 and DestroyRawDataSet sets it to 0; ParseSolidsString sets
	''' it to the count read from the record. Only one RawDataSet object is held, whatever the
	''' count.
	''' </summary>
	Private mvarNumRawDataSets As Integer
	Private mvarRawDataSet As RawDataSet
	''' <summary>
	''' The override flags are Integers that are tested as conditions, so any nonzero value means
	''' the override is active. None of the Override fields appear in BuildSolidsString, so they are
	''' neither saved nor carried over by CopyMeFrom.
	''' </summary>
	Friend OverrideDensityFlag As Integer
	Friend OverrideDensityValue As Single
	Friend OverrideDensityUnits As String
	Friend OverrideD50 As Integer
	Friend OverrideD50Units As String
	Friend OverrideD85 As Integer
	Friend OverrideD85Units As String
	Friend OverrideD100 As Integer
	Friend OverrideD100Units As String
	Friend OverrideBulkModulusFlag As Integer
	Friend OverrideBulkModulusValue As Single
	Friend OverrideBulkModulusUnits As String
	Friend OverrideVoVs As Integer
	Friend OverrideMExponent As Integer
	Private LoadFlag As Boolean 'True if a datafile is being processed, false if a UI entry is occurring

	''' <summary>
	''' Clones by writing the other solid as a record and parsing it into this object. Only the
	''' fields that BuildSolidsString writes are copied. Override settings, DBSourceNum and
	''' SolidsReadOnly keep this object's own values, and this object's active OverrideD50/D85/D100
	''' flags convert the incoming sizes. In EXE_Mode, errors are ignored, so a failing parse can
	''' leave a partial copy.
	''' </summary>
	Friend Sub CopyMeFrom(ByRef OtherSolidObj As Solid)
		'COPIES SELF FROM RHS
		If EXE_Mode Then On Error Resume Next

		Dim StringOut As String = OtherSolidObj.BuildSolidsString
		Dim IPos As Integer = 1
		ParseSolidsString(StringOut, IPos)
	End Sub

	''' <summary>
	''' Default indexed property that maps a ParticlePropertyEnum value to its units string. Any
	''' other value, including the pcNotUsed entries, reads as Nothing and is ignored on set.
	''' </summary>
	Default Friend Property PropertyUnits(ByVal PropertyType As Integer) As String
		Get
			Select Case PropertyType
				Case ParticlePropertyEnum.pcDensity  : PropertyUnits = DensityUnits
                Case ParticlePropertyEnum.pcSpecificHeat  : PropertyUnits = SpecificHeatUnits
                Case ParticlePropertyEnum.pcThermalConductivity : PropertyUnits = ThermalConductivityUnits
                Case ParticlePropertyEnum.pcBulkModulus  : PropertyUnits = BulkModulusUnits
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case PropertyType
                Case ParticlePropertyEnum.pcDensity : DensityUnits = Value
                Case ParticlePropertyEnum.pcSpecificHeat : SpecificHeatUnits = Value
                Case ParticlePropertyEnum.pcThermalConductivity : ThermalConductivityUnits = Value
                Case ParticlePropertyEnum.pcBulkModulus : BulkModulusUnits = Value
			End Select
		End Set
	End Property


	''' <summary>
	''' Same dispatch for the curve fit type. An unmatched property type reads 0, and writing to one
	''' does nothing.
	''' </summary>
	Friend Property CurveFitType(ByVal PropertyType As Integer) As Integer
		Get
            CurveFitType = 0
            Select Case PropertyType
                Case ParticlePropertyEnum.pcDensity : CurveFitType = DensityCurveFitType
                Case ParticlePropertyEnum.pcSpecificHeat : CurveFitType = SpecificHeatCurveFitType
                Case ParticlePropertyEnum.pcThermalConductivity : CurveFitType = ThermalConductivityCurveFitType
                Case ParticlePropertyEnum.pcBulkModulus : CurveFitType = BulkModulusCurveFitType
            End Select
		End Get
		Set(ByVal Value As Integer)
			Select Case PropertyType
                Case ParticlePropertyEnum.pcDensity : DensityCurveFitType = Value
                Case ParticlePropertyEnum.pcSpecificHeat : SpecificHeatCurveFitType = Value
                Case ParticlePropertyEnum.pcThermalConductivity : ThermalConductivityCurveFitType = Value
                Case ParticlePropertyEnum.pcBulkModulus : BulkModulusCurveFitType = Value
            End Select
		End Set
	End Property

	''' <summary>
	''' The setter goes through the Num...CurveFitConstants properties rather than the backing
	''' fields, so the constant array is resized to the new count. Writing the field alone would
	''' leave the array at its old size.
	''' </summary>
	Friend Property NumCurveFitConsts(ByVal PropertyType As Integer) As Integer
		Get
			
		    NumCurveFitConsts = 0
            Select Case PropertyType
                Case ParticlePropertyEnum.pcDensity : NumCurveFitConsts = mvarNumDensityCurveFitConstants
                Case ParticlePropertyEnum.pcSpecificHeat : NumCurveFitConsts = mvarNumSpecificHeatCurveFitConstants
                Case ParticlePropertyEnum.pcThermalConductivity : NumCurveFitConsts = mvarNumThermalConductivityCurveFitConstants
                Case ParticlePropertyEnum.pcBulkModulus : NumCurveFitConsts = mvarNumBulkModulusCurveFitConstants
            End Select
		End Get
		Set(ByVal Value As Integer)
			Select Case PropertyType
                Case ParticlePropertyEnum.pcDensity : NumDensityCurveFitConstants = Value
                Case ParticlePropertyEnum.pcSpecificHeat : NumSpecificHeatCurveFitConstants = Value
                Case ParticlePropertyEnum.pcThermalConductivity : NumThermalConductivityCurveFitConstants = Value
                Case ParticlePropertyEnum.pcBulkModulus : NumBulkModulusCurveFitConstants = Value
            End Select
		End Set
	End Property

	''' <summary>
	''' The getter returns 0 for an unknown property type or for an index outside 0 to count-1. It
	''' never reads the spare slot at index count.
	''' </summary>
	Friend Property CurveFitConstant(ByVal PropertyType As Integer, ByVal Index As Integer) As Single
		Get
		If EXE_Mode Then On Error Resume Next
		'
            CurveFitConstant = 0.0#
            Select Case PropertyType
                Case ParticlePropertyEnum.pcDensity
                    If Index >= 0 And Index < mvarNumDensityCurveFitConstants Then
                        CurveFitConstant = mvarDensityConstant(Index)
                    End If
                Case ParticlePropertyEnum.pcSpecificHeat
                    If Index >= 0 And Index < mvarNumSpecificHeatCurveFitConstants Then
                        CurveFitConstant = mvarSpecificHeatConstant(Index)
                    End If
                Case ParticlePropertyEnum.pcThermalConductivity
                    If Index >= 0 And Index < mvarNumThermalConductivityCurveFitConstants Then
                        CurveFitConstant = mvarThermalConductivityConstant(Index)
                    End If
                Case ParticlePropertyEnum.pcBulkModulus
                    If Index >= 0 And Index < mvarNumBulkModulusCurveFitConstants Then
                        CurveFitConstant = mvarBulkModulusConstant(Index)
                    End If
            End Select
        End Get

		Set(ByVal Value As Single)
		If EXE_Mode Then On Error Resume Next
		'
            Select Case PropertyType
                Case ParticlePropertyEnum.pcDensity
                    If Index >= 0 And Index < mvarNumDensityCurveFitConstants Then
                        mvarDensityConstant(Index) = Value
                    Else
                        mvarDensityConstant(Index) = 0.0#
                    End If
                Case ParticlePropertyEnum.pcSpecificHeat
                    If Index >= 0 And Index < mvarNumSpecificHeatCurveFitConstants Then
                        mvarSpecificHeatConstant(Index) = Value
                    Else
                        mvarSpecificHeatConstant(Index) = 0.0#
                    End If
                Case ParticlePropertyEnum.pcThermalConductivity
                    If Index >= 0 And Index < mvarNumThermalConductivityCurveFitConstants Then
                        mvarThermalConductivityConstant(Index) = Value
                    Else
                        mvarThermalConductivityConstant(Index) = 0.0#
                    End If
                Case ParticlePropertyEnum.pcBulkModulus
                    If Index >= 0 And Index < mvarNumBulkModulusCurveFitConstants Then
                        mvarBulkModulusConstant(Index) = Value
                    Else
                        mvarBulkModulusConstant(Index) = 0
                    End If
            End Select
		End Set
	End Property

	''' <summary>
	''' The getter creates an empty RawDataSet on first read, so it never returns Nothing. Reading
	''' it does not set MRawDataUsed, and that flag alone decides whether the data is saved.
	''' </summary>
	Friend Property MRawData() As RawDataSet
		Get
			If mvarMRawData Is Nothing Then mvarMRawData = New RawDataSet
			MRawData = mvarMRawData
		End Get
		Set(ByVal Value As RawDataSet)
			mvarMRawData = Value
		End Set
	End Property


	''' <summary>
	''' Acts only when the new value differs from the stored one, so setting the same number again
	''' neither converts it nor refreshes d50Meters. While OverrideD50 is active, the incoming
	''' number is taken to be in OverrideD50Units and is rescaled through feet into d50d85Units. For
	''' example, if one override unit equals 1000 stored units, 0.5 is stored as 500.
	''' </summary>
	Friend Property d50() As Single
		Get
            d50 = mvarD50
        End Get
		Set(ByVal Value As Single)
			If Value <> mvarD50 Then
				mvarD50 = Value
                If OverrideD50 Then
                    ' And does not short-circuit, so both UnitsExist calls run. If either unit is
                    ' unknown, the value is kept unconverted without any error.
                    If UnitsExist(OverrideD50Units) And UnitsExist(d50d85Units) Then
                        mvarD50 = mvarD50 * Convert_To_Feet(OverrideD50Units) * Convert_From_Feet(d50d85Units)
                    End If
                End If
				SetD50D85Units()
			End If
		End Set
	End Property


	''' <summary>
	''' Changing the units does not rescale mvarD100. The same number is reinterpreted in the new
	''' units, and only d100Meters is recomputed.
	''' </summary>
	Friend Property d100Units() As String
		Get

            Return mvarD100Units

        End Get
		Set(ByVal Value As String)
			If mvarD100Units <> Value Then
				mvarD100Units = Value
				SetD100Units()
			End If
		End Set
	End Property


	''' <summary>
	''' As with d100Units, the stored d50 and d85 numbers stay as they are. Only their meter copies
	''' are recomputed for the new units.
	''' </summary>
	Friend Property d50d85Units() As String
		Get

            Return mvarD50D85Units

        End Get
		Set(ByVal Value As String)
			If mvarD50D85Units <> Value Then
				mvarD50D85Units = Value
				SetD50D85Units()
			End If
		End Set
    End Property
	
	''' <summary>
	''' These three read-only caches have no setter. They change only when the size values or units
	''' pass through SetD50D85Units or SetD100Units.
	''' </summary>
	Friend ReadOnly Property d50Meters() As Single
		Get
            Return mvarD50Meters
        End Get
	End Property

	Friend ReadOnly Property d85Meters() As Single
		Get
            Return mvarD85Meters
        End Get
	End Property

	Friend ReadOnly Property d100Meters() As Single
		Get
            Return mvarD100Meters
        End Get
	End Property

	''' <summary>
	''' Mirrors d50, using OverrideD85 and OverrideD85Units, and shares d50d85Units as its stored
	''' unit.
	''' </summary>
	Friend Property d85() As Single
		Get
            d85 = mvarD85
        End Get
		Set(ByVal Value As Single)
			If Value <> mvarD85 Then
				mvarD85 = Value
                If OverrideD85 Then
					If UnitsExist(OverrideD85Units) And UnitsExist(d50d85Units) Then
                        mvarD85 = mvarD85 * Convert_To_Feet(OverrideD85Units) * Convert_From_Feet(d50d85Units)
                    End If
				End If
				SetD50D85Units()
			End If
		End Set
	End Property


    ''' <summary>
    ''' Same logic as d50, but with its own unit, d100Units, and SetD100Units for the meter copy.
    ''' </summary>
    Friend Property d100() As Single
        Get
            d100 = mvarD100
        End Get
        Set(ByVal Value As Single)
            If Value <> mvarD100 Then
                mvarD100 = Value
                If OverrideD100 Then
                    If UnitsExist(OverrideD100Units) And UnitsExist(d100Units) Then
                        mvarD100 = mvarD100 * Convert_To_Feet(OverrideD100Units) * Convert_From_Feet(d100Units)
                    End If
                End If
                SetD100Units()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Valid indices are 1 to NumMeshPoints. Out-of-range reads return 0 and out-of-range writes
    ''' are dropped. Changing NumMeshPoints without SetupMeshData lets these bounds disagree with
    ''' the array size, so set the count through SetupMeshData.
    ''' </summary>
    Friend Property MeshPct(ByVal Index As Integer) As Single
		Get
            MeshPct = 0.0#
            If Index > 0 And Index <= NumMeshPoints Then
				MeshPct = mvarMeshPct(Index)
			End If
		End Get
		Set(ByVal Value As Single)
			If Index > 0 And Index <= NumMeshPoints Then
				mvarMeshPct(Index) = Value
			End If
		End Set
	End Property


	Friend Property MeshSize(ByVal Index As Integer) As Single
		Get
            MeshSize = 0.0#
            If Index > 0 And Index <= NumMeshPoints Then
				MeshSize = mvarMeshSize(Index)
			End If
		End Get
		Set(ByVal value As Single)
			If Index > 0 And Index <= NumMeshPoints Then
				mvarMeshSize(Index) = value
			End If
		End Set
	End Property

	''' <summary>
	''' Builds a table of percentage (x) against size (y) and interpolates it at x = 100 with
	''' RawDataSet.GetInterpolatedValue. When the first size is larger than the second, the points
	''' are added from last to first with x = 100 - pct, and points whose pct is negative are
	''' skipped. For example, sizes 500/250/149 with pct 10/40/80 become (20,149), (60,250),
	''' (90,500). With a single mesh point, MeshSize(2) reads 0, so any positive MeshSize(1) takes
	''' the reversed branch.
	''' </summary>
	Friend ReadOnly Property MeshSizeMax() As Single
		Get
            Dim MeshPctDataSet As New RawDataSet
            Dim i As Integer

            If MeshSize(1) > MeshSize(2) Then
                For i = 1 To NumMeshPoints
                    Dim temp As Integer = NumMeshPoints + 1 - i
                    If MeshPct(temp) >= 0 Then
                        MeshPctDataSet.AddXYData(100.0# - MeshPct(temp), MeshSize(temp))
                    End If
                Next i
            Else
                For i = 1 To NumMeshPoints
                    MeshPctDataSet.AddXYData(MeshPct(i), MeshSize(i))
                Next i
            End If

            Return MeshPctDataSet.GetInterpolatedValue(100)

        End Get
	End Property

    ''' <summary>
    ''' Converts d100 from d100Units through feet to "microns", working from the raw value rather
    ''' than d100Meters. It returns 0 when UnitsExist rejects d100Units.
    ''' </summary>
    Public ReadOnly Property maxParticleDiameter_micrometers() As Single
		Get
            If UnitsExist(d100Units) Then
                Return mvarD100 * Convert_To_Feet(d100Units) * Convert_From_Feet("microns")
            Else
                Return 0
            End If
		End Get
	End Property

    ''' <summary>
    ''' True for the four fitted properties and False for the three pcNotUsed entries. Any other
    ''' value also gives False, the Boolean default.
    ''' </summary>
    Public ReadOnly Property PhysicalPropertyIsPolynomial(ByVal propertyIndex As Integer) As Boolean
		Get
			Select Case propertyIndex
				Case ParticlePropertyEnum.pcDensity : PhysicalPropertyIsPolynomial = True
                Case ParticlePropertyEnum.pcSpecificHeat : PhysicalPropertyIsPolynomial = True
                Case ParticlePropertyEnum.pcThermalConductivity : PhysicalPropertyIsPolynomial = True
				Case ParticlePropertyEnum.pcNotUsed1 : PhysicalPropertyIsPolynomial = False
				Case ParticlePropertyEnum.pcNotUsed2 : PhysicalPropertyIsPolynomial = False
				Case ParticlePropertyEnum.pcNotUsed3 : PhysicalPropertyIsPolynomial = False
                Case ParticlePropertyEnum.pcBulkModulus : PhysicalPropertyIsPolynomial = True
			End Select
		End Get
    End Property

    ''' <summary>
    ''' Every listed value returns True, including the pcNotUsed entries. Only values outside the
    ''' enum's listed members return False.
    ''' </summary>
    Public ReadOnly Property PhysicalPropertyIsUsed(ByVal propertyIndex As Integer) As Boolean
		Get
			Select Case propertyIndex
				Case ParticlePropertyEnum.pcDensity : PhysicalPropertyIsUsed = True
				Case ParticlePropertyEnum.pcSpecificHeat : PhysicalPropertyIsUsed = True
				Case ParticlePropertyEnum.pcThermalConductivity : PhysicalPropertyIsUsed = True
				Case ParticlePropertyEnum.pcNotUsed1 : PhysicalPropertyIsUsed = True
				Case ParticlePropertyEnum.pcNotUsed2 : PhysicalPropertyIsUsed = True
				Case ParticlePropertyEnum.pcNotUsed3 : PhysicalPropertyIsUsed = True
				Case ParticlePropertyEnum.pcBulkModulus : PhysicalPropertyIsUsed = True
			End Select
		End Get
    End Property

    ''' <summary>
    ''' ReDim Preserve keeps the existing constants and sets the upper bound equal to the count; for
    ''' example, a count of 3 gives slots 0 to 3, of which 0 to 2 are used. A zero or negative count
    ''' stores 0 and keeps a two-slot array, so code that reads constant 0 directly still finds a
    ''' slot. The next three properties follow the same rule.
    ''' </summary>
    Friend Property NumDensityCurveFitConstants() As Integer
        Get
            Return mvarNumDensityCurveFitConstants
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then
                mvarNumDensityCurveFitConstants = Value
                ReDim Preserve mvarDensityConstant(mvarNumDensityCurveFitConstants)
            Else
                mvarNumDensityCurveFitConstants = 0
                ReDim Preserve mvarDensityConstant(1)
            End If
        End Set
    End Property

    Friend Property NumSpecificHeatCurveFitConstants() As Integer
        Get
            Return mvarNumSpecificHeatCurveFitConstants
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then
                mvarNumSpecificHeatCurveFitConstants = Value
                ReDim Preserve mvarSpecificHeatConstant(mvarNumSpecificHeatCurveFitConstants)
            Else
                mvarNumSpecificHeatCurveFitConstants = 0
                ReDim Preserve mvarSpecificHeatConstant(1)
            End If
        End Set
    End Property

    Friend Property NumThermalConductivityCurveFitConstants() As Integer
        Get
            Return mvarNumThermalConductivityCurveFitConstants
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then
                mvarNumThermalConductivityCurveFitConstants = Value
                ReDim Preserve mvarThermalConductivityConstant(mvarNumThermalConductivityCurveFitConstants)
            Else
                mvarNumThermalConductivityCurveFitConstants = 0
                ReDim Preserve mvarThermalConductivityConstant(1)
            End If
        End Set
    End Property

    Friend Property NumBulkModulusCurveFitConstants() As Integer
        Get
            Return mvarNumBulkModulusCurveFitConstants
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then
                mvarNumBulkModulusCurveFitConstants = Value
                ReDim Preserve mvarBulkModulusConstant(mvarNumBulkModulusCurveFitConstants)
            Else
                mvarNumBulkModulusCurveFitConstants = 0
                ReDim Preserve mvarBulkModulusConstant(1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Index defaults to 0, the constant term. Reads outside 0 to count-1 return 0, and writes
    ''' outside that range are dropped.
    ''' </summary>
    Friend Property DensityConstant(Optional ByVal Index As Integer = 0) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumDensityCurveFitConstants Then
                DensityConstant = mvarDensityConstant(Index)
            Else
                DensityConstant = 0.0#
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumDensityCurveFitConstants Then
                mvarDensityConstant(Index) = Value
            End If
        End Set
    End Property

    Friend ReadOnly Property NumRawDataSets() As Integer
        Get
            Return mvarNumRawDataSets
        End Get
    End Property

    ''' <summary>
    ''' Assigning here does not change mvarNumRawDataSets. BuildSolidsString writes the set only
    ''' when that count is positive, so use CreateRawDataSet if the data must be saved.
    ''' </summary>
    Friend Property RawDataSet() As RawDataSet
        Get
            If EXE_Mode Then On Error Resume Next
            Return mvarRawDataSet
        End Get
        Set(ByVal Value As RawDataSet)
            If EXE_Mode Then On Error Resume Next
            mvarRawDataSet = Value
        End Set
    End Property

    Friend Property ThermalConductivityConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumThermalConductivityCurveFitConstants Then
                ThermalConductivityConstant = mvarThermalConductivityConstant(Index)
            Else
                ThermalConductivityConstant = 0.0#
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumThermalConductivityCurveFitConstants Then
                mvarThermalConductivityConstant(Index) = Value
            End If
        End Set
    End Property

    Friend Property SpecificHeatConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumSpecificHeatCurveFitConstants Then
                SpecificHeatConstant = mvarSpecificHeatConstant(Index)
            Else
                SpecificHeatConstant = 0.0#
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumSpecificHeatCurveFitConstants Then
                mvarSpecificHeatConstant(Index) = Value
            End If
        End Set
    End Property

    Friend Property BulkModulusConstant(Optional ByVal Index As Integer = 0) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumBulkModulusCurveFitConstants Then
                BulkModulusConstant = mvarBulkModulusConstant(Index)
            Else
                BulkModulusConstant = 0.0#
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumBulkModulusCurveFitConstants Then
                mvarBulkModulusConstant(Index) = Value
            End If
        End Set
    End Property


    Friend ReadOnly Property SolidsVersion() As Integer
        Get

            Return mvarSolidsVersion

        End Get
    End Property
	
	''' <summary>
	''' Returns column 1 to 4 for density, specific heat, thermal conductivity and bulk modulus, and
	''' 0 for any other property.
	''' </summary>
	Friend Function InterpolatedColumn(ByRef propertyIndex As Integer) As Integer
		InterpolatedColumn = 0
		Select Case propertyIndex
			Case ParticlePropertyEnum.pcDensity : InterpolatedColumn = 1
			Case ParticlePropertyEnum.pcSpecificHeat : InterpolatedColumn = 2
			Case ParticlePropertyEnum.pcThermalConductivity : InterpolatedColumn = 3
			Case ParticlePropertyEnum.pcBulkModulus : InterpolatedColumn = 4
		End Select
	End Function

	''' <summary>
	''' Stores a new RawDataSet filled by CopyMeFrom rather than the passed object, so later edits
	''' to the argument do not reach this solid. The count becomes 1 so the set is written by
	''' BuildSolidsString.
	''' </summary>
	Friend Sub CreateRawDataSet(ByRef LocalRawDataObj As RawDataSet)
        
        mvarRawDataSet = Nothing
        mvarRawDataSet = New RawDataSet
        mvarRawDataSet.CopyMeFrom(LocalRawDataObj)
        mvarNumRawDataSets = 1
        
    End Sub

    Friend Sub DestroyRawDataSet()
        
        mvarRawDataSet = Nothing
        mvarNumRawDataSets = 0
        
    End Sub
	''' <summary>
	''' After this call the MRawData getter hands out a fresh empty set. With MRawDataUsed at 0,
	''' nothing is written for it.
	''' </summary>
	Friend Sub ClearMRawData()
		MRawDataUsed = 0
		mvarMRawData = Nothing
	End Sub
	
	''' <summary>
	''' ReDim without Preserve discards all previous percentages and sizes. For a non-positive
	''' count, the arrays get two slots, while NumMeshPoints still takes the value passed in; a
	''' negative count then makes the accessors reject every index.
	''' </summary>
	Friend Sub SetupMeshData(ByRef NumPoints As Integer)
		NumMeshPoints = NumPoints
		If NumPoints > 0 Then
			ReDim mvarMeshPct(NumPoints) : ReDim mvarMeshSize(NumPoints)
		Else
            ReDim mvarMeshPct(1) : ReDim mvarMeshSize(1)
		End If
	End Sub
	
	''' <summary>
	''' Maps a property to its UnitFamilyEnum value. pcNotUsed1 and pcNotUsed2 give 0, pcNotUsed3
	''' gives ufNone, and unmatched values give 0.
	''' </summary>
	Friend Function PhysicalPropertyUnitFamily(ByRef propertyIndex As Integer) As Integer
		PhysicalPropertyUnitFamily = 0
		Select Case propertyIndex
			Case ParticlePropertyEnum.pcDensity : PhysicalPropertyUnitFamily = UnitFamilyEnum.pcDensity
			Case ParticlePropertyEnum.pcSpecificHeat : PhysicalPropertyUnitFamily = UnitFamilyEnum.pcSpecificHeat
			Case ParticlePropertyEnum.pcThermalConductivity : PhysicalPropertyUnitFamily = UnitFamilyEnum.pcThermalConductivity
			Case ParticlePropertyEnum.pcNotUsed1, ParticlePropertyEnum.pcNotUsed2 : PhysicalPropertyUnitFamily = 0
			Case ParticlePropertyEnum.pcNotUsed3 : PhysicalPropertyUnitFamily = UnitFamilyEnum.ufNone
			Case ParticlePropertyEnum.pcBulkModulus : PhysicalPropertyUnitFamily = UnitFamilyEnum.pcBulkModulus
		End Select
	End Function

    ''' <summary>
    ''' Temperature is in deg. C. An active override with a positive value and known units takes
    ''' priority and is converted into DensityUnits. Otherwise a single constant, or unknown
    ''' temperature units, returns constant 0 with no temperature dependence. In all other cases the
    ''' temperature is converted to CurveFitTemperatureUnits and the polynomial c0 + c1*T + c2*T^2 +
    ''' ... is evaluated. A fit type other than 1 returns 0.
    ''' </summary>
    Friend Function GetDensityValue(ByVal Temperature As Single) As Single
        
        Dim athing, x As Single
        
        'If density OverrideFlag,Value and Units are OK, set x to the override and convert units
        'if necessary
        If OverrideDensityFlag And (OverrideDensityValue > 0.0#) And UnitsExist(OverrideDensityUnits) Then
            x = OverrideDensityValue
            If OverrideDensityUnits <> DensityUnits Then
                x = x * Convert_To_lbm_ft3(OverrideDensityUnits) * Convert_From_lbm_ft3(DensityUnits)
            End If
            GetDensityValue = x
        ElseIf (mvarNumDensityCurveFitConstants = 1) Or (Not UnitsExist(CurveFitTemperatureUnits)) Then
            ' Only slot 0 is read here, so this branch works even when the count is 0, because the
            ' array always keeps at least two slots.
            GetDensityValue = mvarDensityConstant(0)
        Else
            'convert temperature to curve fit units
            athing = Temperature
            ' The temperature is passed unchanged when the fit is already in deg. C, which avoids
            ' a needless conversion round trip.
            If CurveFitTemperatureUnits <> "deg. C" Then
                athing = ConvertTemperature(athing, "deg. C", CurveFitTemperatureUnits)
            End If
            
            Dim i As Integer
            Dim Value As Single
            
            Select Case DensityCurveFitType
                Case Is = 1                 'polynomial
                    Value = 0.0#
                    For i = 0 To mvarNumDensityCurveFitConstants - 1
                        ' Each term raises the converted temperature to the power i. For example,
                        ' constants 2000 and -0.5 at 100 give 2000 - 50 = 1950. With a count of 0
                        ' the loop does not run and the result is 0.
                        Value = Value + mvarDensityConstant(i) * athing ^ i
                    Next i
                    GetDensityValue = Value
            End Select
            
        End If
        
    End Function

    ''' <summary>
    ''' Same evaluation order as GetDensityValue, but without an override step. Temperature is
    ''' passed ByRef but is only read.
    ''' </summary>
    Friend Function GetSpecificHeatValue(ByRef Temperature As Single) As Single
        
        Dim athing As Single
        
        If (mvarNumSpecificHeatCurveFitConstants = 1) Or (Not UnitsExist(CurveFitTemperatureUnits)) Then
            GetSpecificHeatValue = mvarSpecificHeatConstant(0)
        Else
            athing = Temperature
            If CurveFitTemperatureUnits <> "deg. C" Then
                athing = ConvertTemperature(athing, "deg. C", CurveFitTemperatureUnits)
            End If
        
            Dim i As Integer
            Dim Value As Single
            
            Select Case SpecificHeatCurveFitType
            Case Is = 1                 'polynomial
                Value = 0.0#
                For i = 0 To mvarNumSpecificHeatCurveFitConstants - 1
                    Value = Value + mvarSpecificHeatConstant(i) * athing ^ i
                Next i
                GetSpecificHeatValue = Value
            End Select
            
        End If
        
    End Function

    ''' <summary>
    ''' Same flow as GetSpecificHeatValue, applied to the thermal conductivity constants and fit
    ''' type.
    ''' </summary>
    Friend Function GetThermalConductivityValue(ByRef Temperature As Single) As Single
        
        Dim athing As Single
        
        If (mvarNumThermalConductivityCurveFitConstants = 1) Or (Not UnitsExist(CurveFitTemperatureUnits)) Then
            GetThermalConductivityValue = mvarThermalConductivityConstant(0)
        Else
            athing = Temperature
            If CurveFitTemperatureUnits <> "deg. C" Then
                athing = ConvertTemperature(athing, "deg. C", CurveFitTemperatureUnits)
            End If
            
            Dim i As Integer
            Dim Value As Single
            
            Select Case ThermalConductivityCurveFitType
            Case Is = 1                 'polynomial
                Value = 0.0#
                For i = 0 To mvarNumThermalConductivityCurveFitConstants - 1
                    Value = Value + mvarThermalConductivityConstant(i) * athing ^ i
                Next i
                GetThermalConductivityValue = Value
            End Select
            
        End If
        
    End Function

    ''' <summary>
    ''' Same priority as GetDensityValue. An active override with a positive value and known units
    ''' is returned first. Otherwise a single constant or unknown temperature units returns constant
    ''' 0, and in all other cases the polynomial is evaluated in the curve fit temperature units.
    ''' </summary>
    Friend Function GetBulkModulusValue(ByRef Temperature As Single) As Single

        Dim athing, x As Single

        'If bulk modulus OverrideFlag, Value and Units are OK, set x to the override and
        'convert units if necessary
        If OverrideBulkModulusFlag And (OverrideBulkModulusValue > 0.0#) And UnitsExist(OverrideBulkModulusUnits) Then
            x = OverrideBulkModulusValue
            If OverrideBulkModulusUnits <> BulkModulusUnits Then
                x = x * Convert_To_lbm_ft3(OverrideBulkModulusUnits) * Convert_From_lbm_ft3(BulkModulusUnits)
            End If
            GetBulkModulusValue = x
        ElseIf (mvarNumBulkModulusCurveFitConstants = 1) Or (Not UnitsExist(CurveFitTemperatureUnits)) Then
            GetBulkModulusValue = mvarBulkModulusConstant(0)
        Else
            'convert temperature to curve fit units
            athing = Temperature
            If CurveFitTemperatureUnits <> "deg. C" Then
                athing = ConvertTemperature(athing, "deg. C", CurveFitTemperatureUnits)
            End If

            Dim i As Integer
            Dim Value As Single

            Select Case BulkModulusCurveFitType
                Case Is = 1                 'polynomial
                    Value = 0.0#
                    For i = 0 To mvarNumBulkModulusCurveFitConstants - 1
                        Value = Value + mvarBulkModulusConstant(i) * athing ^ i
                    Next i
                    GetBulkModulusValue = Value
            End Select

        End If

    End Function
	''' <summary>
	''' Writes the fields in the exact order ParseSolidsString reads them, so both methods must
	''' change together. The order is: name, version, type, temperature units, three fit blocks,
	''' d50/d85 block, VoVs, BETA, mesh percentages, MExponent, MRawData, raw data set, bulk modulus
	''' block, mesh sizes, then d100. Each fit block writes its count and constants only when the
	''' fit type is 1.
	''' </summary>
	Friend Function BuildSolidsString() As String
		
		Dim TempString As New System.Text.StringBuilder
		TempString.Append(SolidName)
		
		Dim i As Integer
		
		TempString.Append("," & CDecimalWrite(ToSTR(mvarSolidsVersion)))
		TempString.Append("," & CDecimalWrite(ToSTR(SolidType)))
		
		TempString.Append("," & CurveFitTemperatureUnits)
		
		TempString.Append("," & CDecimalWrite(ToSTR(DensityCurveFitType)))
		TempString.Append("," & DensityUnits)
		Select Case DensityCurveFitType
			Case Is = 1
				TempString.Append("," & CDecimalWrite(ToSTR(NumDensityCurveFitConstants)))
				For i = 0 To NumDensityCurveFitConstants - 1
					TempString.Append("," & CDecimalWrite(ToSTR(mvarDensityConstant(i))))
				Next i
		End Select

		TempString.Append("," & CDecimalWrite(ToSTR(SpecificHeatCurveFitType)))
		TempString.Append("," & SpecificHeatUnits)
		Select Case SpecificHeatCurveFitType
			Case Is = 1
				TempString.Append("," & CDecimalWrite(ToSTR(NumSpecificHeatCurveFitConstants)))
				For i = 0 To NumSpecificHeatCurveFitConstants - 1
					TempString.Append("," & CDecimalWrite(ToSTR(mvarSpecificHeatConstant(i))))
				Next i
		End Select
		
		TempString.Append("," & CDecimalWrite(ToSTR(ThermalConductivityCurveFitType)))
		TempString.Append("," & ThermalConductivityUnits)
		Select Case ThermalConductivityCurveFitType
			Case Is = 1
				TempString.Append("," & CDecimalWrite(ToSTR(NumThermalConductivityCurveFitConstants)))
				For i = 0 To NumThermalConductivityCurveFitConstants - 1
					TempString.Append("," & CDecimalWrite(ToSTR(mvarThermalConductivityConstant(i))))
				Next i
		End Select
		
		TempString.Append("," & mvarD50D85Units)
		TempString.Append("," & CDecimalWrite(ToSTR(mvarD50)))
		TempString.Append("," & CDecimalWrite(ToSTR(mvarD85)))
		TempString.Append("," & CDecimalWrite(ToSTR(VoVs)))
		TempString.Append("," & CDecimalWrite(ToSTR(BETA)))
		TempString.Append("," & CDecimalWrite(ToSTR(MeshType)))
		
		Select Case MeshType
			Case Is = CInt(MeshTypeEnum.mtTyler), MeshTypeEnum.mtUS, MeshTypeEnum.mtASTM
				TempString.Append("," & CDecimalWrite(ToSTR(NumMeshPoints)))
				For i = 1 To NumMeshPoints
					TempString.Append("," & CDecimalWrite(ToSTR(mvarMeshPct(i))))
				Next i
		End Select
		
		TempString.Append("," & CDecimalWrite(ToSTR(MExponent)))
		' Any MRawDataUsed value other than 1 is normalised to 0 before it is written. A record
		' therefore never claims raw data that is not serialised after it.
		If MRawDataUsed = 1 Then
			TempString.Append("," & CDecimalWrite(ToSTR(MRawDataUsed)))
			TempString.Append("," & mvarMRawData.BuildDataSetData(True))
		Else
			MRawDataUsed = 0
			TempString.Append("," & CDecimalWrite(ToSTR(MRawDataUsed)))
		End If

        ' A missing raw data object forces the count to 0, so a positive count is always followed
        ' by serialised data.
        If mvarRawDataSet Is Nothing Then mvarNumRawDataSets = 0
        TempString.Append("," & CDecimalWrite(ToSTR(mvarNumRawDataSets)))
        If mvarNumRawDataSets > 0 Then
            TempString.Append("," & mvarRawDataSet.BuildDataSetData(True))
        End If
					
		'Write bulk modulus data
		TempString.Append("," & CDecimalWrite(ToSTR(BulkModulusCurveFitType)))
		TempString.Append("," & BulkModulusUnits)
		Select Case BulkModulusCurveFitType
			Case Is = 1
				TempString.Append("," & CDecimalWrite(ToSTR(NumBulkModulusCurveFitConstants)))
				For i = 0 To NumBulkModulusCurveFitConstants - 1
					TempString.Append("," & CDecimalWrite(ToSTR(mvarBulkModulusConstant(i))))
				Next i
		End Select
		
		' Mesh sizes come after the bulk modulus block, not next to the percentages. The parser
		' reads them there only for version 4 and later.
		Select Case MeshType
			Case Is = CInt(MeshTypeEnum.mtTyler), MeshTypeEnum.mtUS, MeshTypeEnum.mtASTM
				For i = 1 To NumMeshPoints
					TempString.Append("," & CDecimalWrite(ToSTR(mvarMeshSize(i))))
				Next i
		End Select
		
		TempString.Append("," & mvarD100Units)
		TempString.Append("," & CDecimalWrite(ToSTR(mvarD100)))
		
		BuildSolidsString = TempString.ToString
		
	End Function
	
	''' <summary>
	''' IPos is passed ByRef and is left just past the last field consumed, so the caller can keep
	''' parsing whatever follows. The record's version decides which blocks are read, and fields
	''' from absent blocks keep this object's current values. readErr is checked only where a count
	''' is read.
	''' </summary>
	Friend Sub ParseSolidsString(ByRef DataString As String, ByRef IPos As Integer)
		Dim itemp, SolidsVersion As Integer
		Dim stemp As Single
		Dim readErr, ivar, ihold, i As Integer
		
        Dim sepGeneral As Short = GlobalDeclarations.sepTypeEnum.General
		
		GetStringData(DataString, IPos, CShort(sepGeneral), SolidName, readErr, True)
		GetIntegerData(DataString, IPos, CShort(sepGeneral), SolidsVersion, readErr)
		GetIntegerData(DataString, IPos, CShort(sepGeneral), SolidType, readErr)
		GetStringData(DataString, IPos, CShort(sepGeneral), CurveFitTemperatureUnits, readErr, True)
        
		'Density data processing
		GetIntegerData(DataString, IPos, CShort(sepGeneral), itemp, readErr)
        DensityCurveFitType = CShort(itemp)
        GetStringData(DataString, IPos, CShort(sepGeneral), DensityUnits, readErr, True)
        Select Case DensityCurveFitType
            Case Is = 1
                GetIntegerData(DataString, IPos, CShort(sepGeneral), itemp, readErr)
                If readErr = 0 And itemp > 0 Then
                    ' The setter sizes the array. The ReDim that follows reallocates it at the
                    ' same size and clears the old constants before they are read.
                    NumDensityCurveFitConstants = itemp
                    ReDim mvarDensityConstant(NumDensityCurveFitConstants)
                    For ihold = 0 To NumDensityCurveFitConstants - 1
                        GetSingleData(DataString, IPos, CShort(sepGeneral), mvarDensityConstant(ihold), readErr)
                    Next ihold
                Else
                    ' A failed or non-positive count reads no constants, and the next field is
                    ' then taken as the specific heat fit type.
                    NumDensityCurveFitConstants = 0
                End If
            Case Else
            
        End Select
		
		'Specific heat data processing
		GetIntegerData(DataString, IPos, CShort(sepGeneral), itemp, readErr)
        SpecificHeatCurveFitType = CShort(itemp)
        GetStringData(DataString, IPos, CShort(sepGeneral), SpecificHeatUnits, readErr, True)
        Select Case SpecificHeatCurveFitType
            Case Is = 1
                GetIntegerData(DataString, IPos, CShort(sepGeneral), itemp, readErr)
                If readErr = 0 And itemp > 0 Then
                    NumSpecificHeatCurveFitConstants = itemp
                    ReDim mvarSpecificHeatConstant(NumSpecificHeatCurveFitConstants)
                    For ihold = 0 To NumSpecificHeatCurveFitConstants - 1
                        GetSingleData(DataString, IPos, CShort(sepGeneral), mvarSpecificHeatConstant(ihold), readErr)
                    Next ihold
                Else
                    NumSpecificHeatCurveFitConstants = 0
                End If
            Case Else
            
        End Select
		
		'Thermal conductivity data processing
		GetIntegerData(DataString, IPos, CShort(sepGeneral), itemp, readErr)
        ThermalConductivityCurveFitType = CShort(itemp)
        GetStringData(DataString, IPos, CShort(sepGeneral), ThermalConductivityUnits, readErr, True)
        Select Case ThermalConductivityCurveFitType
            Case Is = 1
                GetIntegerData(DataString, IPos, CShort(sepGeneral), itemp, readErr)
                If readErr = 0 And itemp > 0 Then
                    NumThermalConductivityCurveFitConstants = itemp
                    ReDim mvarThermalConductivityConstant(NumThermalConductivityCurveFitConstants)
                    For ihold = 0 To NumThermalConductivityCurveFitConstants - 1
                        GetSingleData(DataString, IPos, CShort(sepGeneral), mvarThermalConductivityConstant(ihold), readErr)
                    Next ihold
                Else
                    NumThermalConductivityCurveFitConstants = 0
                End If
            Case Else
            
        End Select
		
        'Version 2 of data file - d50,VoVs,BETA,meshdata post update
        If SolidsVersion >= 2 Then
            ' Assigned to the field directly, bypassing the d50d85Units setter. d50Meters and
            ' d85Meters are recomputed after d50 and d85 are read below.
            GetStringData(DataString, IPos, CShort(sepGeneral), mvarD50D85Units, readErr, True)
            GetSingleData(DataString, IPos, CShort(sepGeneral), stemp, readErr)
            ' Assigning through the property means an active OverrideD50 on this object converts
            ' the parsed value. If the value equals the current one, the setter does nothing at
            ' all.
            d50 = stemp
            GetSingleData(DataString, IPos, CShort(sepGeneral), stemp, readErr)
            d85 = stemp
            ' This explicit refresh is needed because the setters skip their own refresh when the
            ' parsed value matches the stored one. For example, a d50 of 0 on a new object leaves
            ' d50Meters stale after the units change.
            SetD50D85Units()
            GetSingleData(DataString, IPos, CShort(sepGeneral), VoVs, readErr)
        End If
		
        If SolidsVersion >= 2 Then
            GetSingleData(DataString, IPos, CShort(sepGeneral), BETA, readErr)
            GetIntegerData(DataString, IPos, CShort(sepGeneral), MeshType, readErr)
			' For MeshType -1 or any value other than the three listed mesh types, no count or
			' percentages are read, and NumMeshPoints and the arrays stay as they were.
			Select Case MeshType
                Case Is = CInt(MeshTypeEnum.mtTyler), MeshTypeEnum.mtUS, MeshTypeEnum.mtASTM
                    GetIntegerData(DataString, IPos, CShort(sepGeneral), NumMeshPoints, readErr)
                    ' The arrays must be sized before the loop, because the MeshPct accessor drops
                    ' writes outside 1 to NumMeshPoints.
                    SetupMeshData(NumMeshPoints)
					For ihold = 1 To NumMeshPoints	 
						GetSingleData(DataString, IPos, CShort(sepGeneral), stemp, readErr)
						MeshPct(ihold) = stemp
					Next ihold
			End Select

			GetSingleData(DataString, IPos, CShort(sepGeneral), MExponent, readErr)
			GetIntegerData(DataString, IPos, CShort(sepGeneral), MRawDataUsed, readErr)
			If MRawDataUsed = 1 Then
				mvarMRawData = Nothing
				mvarMRawData = New RawDataSet
				mvarMRawData.ParseDataSetData(DataString, IPos, True)
			Else
				' Assigning False to this Integer stores 0, which matches what BuildSolidsString
				' would write.
				MRawDataUsed = False
				mvarMRawData = Nothing
			End If
			' Read number of rawdatasets and the rawdataset if one is present
            GetIntegerData(DataString, IPos, CShort(sepGeneral), ivar, readErr)
            If (readErr = 0) And (ivar > 0) Then
                mvarNumRawDataSets = ivar
                mvarRawDataSet = Nothing
                mvarRawDataSet = New RawDataSet
                mvarRawDataSet.ParseDataSetData(DataString, IPos, True)
            Else
                mvarNumRawDataSets = 0
                mvarRawDataSet = Nothing
            End If
		End If
		
		If SolidsVersion >= 3 Then
            GetIntegerData(DataString, IPos, CShort(sepGeneral), ivar, readErr)
            ' A value of -1 or lower skips the whole bulk modulus block, including its units, and
            ' leaves the current bulk settings in place.
            If ivar > -1 Then
                BulkModulusCurveFitType = ivar
                GetStringData(DataString, IPos, CShort(sepGeneral), BulkModulusUnits, readErr, True)
                Select Case BulkModulusCurveFitType
                    Case Is = 1
                        GetIntegerData(DataString, IPos, CShort(sepGeneral), ivar, readErr)
                        If readErr = 0 And ivar > 0 Then
                            NumBulkModulusCurveFitConstants = ivar
                            ReDim mvarBulkModulusConstant(NumBulkModulusCurveFitConstants)
                            For ihold = 0 To NumBulkModulusCurveFitConstants - 1
                                GetSingleData(DataString, IPos, CShort(sepGeneral), mvarBulkModulusConstant(ihold), readErr)
                            Next
                        Else
                            NumBulkModulusCurveFitConstants = 0
                        End If

                End Select
            End If
        Else
            'discard density at T=0 deg. C since it isn't used anymore
            GetSingleData(DataString, IPos, CShort(sepGeneral), stemp, readErr)
            ' Setting the count to 0 also shrinks the bulk modulus array to two slots through the
            ' property setter.
            NumBulkModulusCurveFitConstants = 0
        End If
			
		If SolidsVersion >= 4 Then
			Select Case MeshType
				Case Is = CInt(MeshTypeEnum.mtTyler), MeshTypeEnum.mtUS, MeshTypeEnum.mtASTM
					For ihold = 1 To NumMeshPoints
						GetSingleData(DataString, IPos, CShort(sepGeneral), stemp, readErr)
						MeshSize(ihold) = stemp
					Next ihold
			End Select
		Else
			' Records older than version 4 carry no mesh sizes, so sizes 1 to NumMeshPoints are
			' copied from this fixed table.
			Dim TempSize(NumMeshPoints) As Single
            TempSize = New Single() {0, 841, 500, 250, 149, 74, 44, 19}
            For ihold = 1 To NumMeshPoints
                MeshSize(ihold) = TempSize(ihold)
            Next ihold
        End If
		
        ' Records older than version 5 carry no d100, so d100 and its units keep their current
        ' values; on a new object those are 0 and "None".
        If (SolidsVersion >= 5) Then
            GetStringData(DataString, IPos, CShort(sepGeneral), mvarD100Units, readErr, True)
            GetSingleData(DataString, IPos, CShort(sepGeneral), stemp, readErr)
            d100 = stemp
            SetD100Units()
        End If

    End Sub
	
	''' <summary>
	''' The factor is conversion to feet times conversion from feet to "meters". For a unit worth
	''' 0.001 m, a d50 of 0.2 becomes 0.0002 m. When the units are unknown the factor is 1, so the
	''' meter copies equal the raw numbers.
	''' </summary>
	Private Sub SetD50D85Units()
		Dim GF As Single
        If UnitsExist(mvarD50D85Units) Then
            GF = Convert_To_Feet(mvarD50D85Units) * Convert_From_Feet("meters")
        Else
            GF = 1.0#
        End If
		
		mvarD50Meters = GF * mvarD50
		mvarD85Meters = GF * mvarD85
	End Sub

	''' <summary>
	''' Uses the same factor rule as SetD50D85Units, applied to d100 and mvarD100Units.
	''' </summary>
	Private Sub SetD100Units()
		Dim GF As Single
        If UnitsExist(mvarD100Units) Then
            GF = Convert_To_Feet(mvarD100Units) * Convert_From_Feet("meters")
        Else
            GF = 1.0#
        End If
		mvarD100Meters = GF * mvarD100
	End Sub

''' <summary>
''' Sets the defaults for a new solid. The size setters here see 0 against 0 and skip, so the meter
''' copies stay at their initial 0. MeshType -1 means no mesh data is written, and SetupMeshData(0)
''' leaves two-slot mesh arrays.
''' </summary>
Private Sub Class_Initialize_Renamed()
		mvarSolidsVersion = 5
		SolidType = SolidTypeEnum.Generic
		CurveFitTemperatureUnits = "None"
		DensityCurveFitType = CurveFitTypeEnum.Polynomial
		DensityUnits = "None"
		SpecificHeatCurveFitType = CurveFitTypeEnum.Polynomial
		SpecificHeatUnits = "None"
		ThermalConductivityCurveFitType = CurveFitTypeEnum.Polynomial
		ThermalConductivityUnits = "None"
		BulkModulusCurveFitType = CurveFitTypeEnum.Polynomial
		BulkModulusUnits = "None"
        mvarD50D85Units = "None" : mvarD100Units = "None"
        d50 = 0.0# : d85 = 0.0# : d100 = 0.0# : VoVs = 1.0#
        OverrideDensityFlag = 0 : OverrideDensityValue = 0.0# : OverrideDensityUnits = "None"
		OverrideD50 = 0 : OverrideD50Units = "None"
		OverrideD85 = 0 : OverrideD85Units = "None"
		OverrideD100 = 0 : OverrideD100Units = "None"
		OverrideBulkModulusFlag = 0 : OverrideBulkModulusValue = 0.0# : OverrideBulkModulusUnits = "None"
		OverrideVoVs = 0
        BETA = -1.0# : MeshType = -1 : NumMeshPoints = 0 : Call SetupMeshData(NumMeshPoints) : MExponent = -1.0#
		MRawDataUsed = 0
	End Sub
	''' <summary>
	''' Every new instance starts from the defaults in Class_Initialize_Renamed.
	''' </summary>
	Friend Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	''' <summary>
	''' Releases both raw data objects and resets the raw data set count to 0.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		mvarMRawData = Nothing
		DestroyRawDataSet()
	End Sub
End Class
