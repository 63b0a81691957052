Option Explicit On
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports MatLibImpulse10V
Imports ImpUnits1012V
Imports System.Numerics.Complex
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ImpulsePiping1017V
Imports DevExpress.Spreadsheet
Imports C1.Win


Partial Friend Class Fluid

    Friend DBSourceNum As Integer
    '.......................................... related to project file data
    Friend FluidReadOnly As Boolean

    '.......................................... General Data
    '.......................................... Standard Fluid Data
    '.......................................... Custom Plugin Interface (CPFluid)
    Friend FileName As String


    Friend FluidVersion As Integer
    Dim StmCalcDataVersion As Integer
    Dim RPDataVersion As Integer

    '.........................................  solids data
    Friend FluidSolidSource As solidsourceEnum
    Friend SolidConcentrationType As conctypeEnum
    Friend SolidConcentration As Single
    Friend SolidConcentrationUnits As String

    Friend OverrideViscosity As Integer
    Friend NewViscosity As Single
    Friend NewViscosityUnits As String
    Friend OverrideSolidDensity As Integer
    Friend NewSolidDensityValue As Single
    Friend NewSolidDensityUnits As String
    Friend OverrideD50 As Integer
    Friend NewD50Value As Single
    Friend NewD50Units As String
    Friend OverrideD85 As Integer
    Friend NewD85Value As Single
    Friend NewD85Units As String
    Friend OverrideD100 As Integer
    Friend NewD100Value As Single
    Friend NewD100Units As String
    Friend OverrideSolidBulkModulus As Integer
    Friend NewSolidBulkModulusValue As Single
    Friend NewSolidBulkModulusUnits As String
    Friend OverrideVoVs As Integer
    Friend NewVoVsValue As Single
    Friend OverrideMExponent As Integer
    Friend NewMExponentValue As Single


    Friend VsmValue As Single
    Friend VsmUnits As String
    Friend Mu_s As Single
    Friend BedCb As Single
    Friend BedCbUnits As String
    Friend Cd50 As Single
    Friend Cd85 As Single
    Friend SolidMassFraction As Single
    Friend SolidVolFraction As Single
    Friend DensityMixture As Single
    Friend Vt50 As Single
    Friend Vt85 As Single
    Friend w50 As Single
    Friend w85 As Single
    Friend SedimentationVelocityModel As WaspSedimentationVelocityModel
    Friend GradientCalcModel As WaspGradientCalcMethod
    Friend ApplyApparentViscosity As Boolean
    Friend ApparentViscosityModel As WaspViscType
    Friend ConstantApparentViscosity As Single
    Friend ConstantApparentViscosityUnits As String
    Friend ApplyHanksFriction As Boolean
    Friend ApparentYieldStress As Single
    Friend ApparentYieldStressUnits As String
    Dim mvarNSLScaleID As Single
    Dim mvarNSLScaleIDUnits As String
    Friend ApparentYieldStress_Pa As Single
    Friend ApparentViscosity_Pa_s As Single
    '.......................................... NSL scale data
    Friend NSLScaleDataUsed As Integer
    Friend NSLScaleData As RawDataSet
    Friend NSLScaleMaterial As String
    Friend NSLScaleSize As String
    Friend NSLScaleMaterialType As String


    ''' <summary>
    ''' Reads a custom plugin fluid (types 2 and 3) from a delimited string. Field order must match
    ''' the writer: name, type, max temp, min temp, temperature units, mixture number, fluid count,
    ''' the mixture entries, then the solids count and block.
    ''' </summary>
    Private Sub ParseCPFluidString(ByRef DataString As String, ByRef IPos As Integer, Optional ByVal ExcludeSolidData As Boolean = False)

        ' In EXE_Mode any failing statement is skipped, so a short or malformed string leaves
        ' later fields at their previous values rather than stopping the load.
        If EXE_Mode Then On Error Resume Next 'Set appropriate on error.

        '................................ Parse out the input data string

        IPos = 1
        ' IPos is reset to 1 above, so parsing always starts at the head of DataString whatever
        ' position the caller passed in. ErrFlag from the Get calls is never checked in this
        ' routine.
        Dim ErrFlag As Integer
        Dim NumMixtureFluids As Integer
        Dim DecimalType As Integer
        Dim CommaSep As Integer
        Dim VarStr As String
        Dim VarSng As Single
        Dim IC As Integer
        Dim INow As Integer
        DecimalType = 0
        CommaSep = 0
        '.......................................  general data
        Call GetStringData(DataString, IPos, DecimalType, VarStr, ErrFlag, True)
        FluidName = AddFluidComma(VarStr, True)
        Call GetIntegerData(DataString, IPos, DecimalType, FluidType, ErrFlag)
        Call GetSingleData(DataString, IPos, DecimalType, MaxTemp, ErrFlag)
        Call GetSingleData(DataString, IPos, DecimalType, MinTemp, ErrFlag)
        Call GetStringData(DataString, IPos, CommaSep, TemperatureUnits, ErrFlag, True)
        '.........................................  find out # of mixture and source IR
        Call GetIntegerData(DataString, IPos, CommaSep, CPMixtureNumber, ErrFlag)
        '.......................................... Fluid might have old style data as to whether it is
        'a new mixture or an old saved fluid.
        '.......................................... Get whether this is a mixture fluid
        Call GetIntegerData(DataString, IPos, CommaSep, NumMixtureFluids, ErrFlag)
        '.......................................... For Version 1.0
        'a mix of 1 implies a simple mixture.  That is, the original fluid has the
        'mixture defined within itself (i.e. no need to go to global Fluid array
        'to reconstruct it).
        If NumMixtureFluids = 1 And CPMixtureNumber = 0 Then
            ' A count of 1 with mixture number 0 is the old single-fluid form. It stores a count
            ' of 0 and keeps the source fluid in FluidNameAlias and CPFluid_IR instead of in
            ' mvarCPMixture.
            mvarCPNumFluidsInMixture = 0
            ' This first name field is read only to move past it; the next read overwrites VarStr.
            Call GetStringData(DataString, IPos, CommaSep, VarStr, ErrFlag, True)
            Call GetStringData(DataString, IPos, CommaSep, VarStr, ErrFlag, True) 'fluidname again
            FluidNameAlias = AddFluidComma(VarStr, True)
            Call GetIntegerData(DataString, IPos, CommaSep, CPFluid_IR, ErrFlag)
            ' The trailing field is the mixture fraction, always written as 1 in this form. It is
            ' read into NumMixtureFluids only to advance IPos.
            Call GetIntegerData(DataString, IPos, CommaSep, NumMixtureFluids, ErrFlag) 'old style, sets mixfrac = 1
        Else
            ' The array is sized to the count, and entries run from 1, so element 0 is never
            ' filled. A count of 0 with a non-zero mixture number gives an array with no entries
            ' loaded.
            mvarCPNumFluidsInMixture = NumMixtureFluids
            '########################### latest style, mixfrac entered as parameter (i.e., not necessarily 1)
            ReDim mvarCPMixture(mvarCPNumFluidsInMixture)
            For INow = 1 To CPNumFluidsInMixture
                mvarCPMixture(INow) = New CCPMixture
                With mvarCPMixture(INow)
                    Call GetStringData(DataString, IPos, CommaSep, VarStr, ErrFlag, True)
                    .Fluidname = AddFluidComma(VarStr, True)
                    Call GetStringData(DataString, IPos, CommaSep, VarStr, ErrFlag, True)
                    .FluidNameAlias = AddFluidComma(VarStr, True)
                    ' NumMixtureFluids is reused as a scratch value for the reference here. The
                    ' fluid count has already been stored in mvarCPNumFluidsInMixture.
                    Call GetIntegerData(DataString, IPos, CommaSep, NumMixtureFluids, ErrFlag)
                    .Fluid_IR = NumMixtureFluids
                    Call GetSingleData(DataString, IPos, CommaSep, VarSng, ErrFlag)
                    .MixtureFraction = VarSng
                End With
            Next INow
        End If

        '.........................................  solids data
        IC = 0
        ' A value of 1 or more means a solids block follows. On write this slot holds the data
        ' version number.
        Call GetIntegerData(DataString, IPos, CommaSep, IC, ErrFlag)
        If IC >= 1 Then
            If ExcludeSolidData = True Then
                ' Excluding solids keeps this fluid's current solids: they are saved to a string
                ' first, the incoming block is parsed only to advance IPos, then the saved string
                ' is parsed back. Position 2 skips the first character of the built string.
                VarStr = BuildSolidInfoString()
                Call ParseSolidInfoString(IC, DataString, IPos)
                NumMixtureFluids = 2
                Call ParseSolidInfoString(IC, VarStr, NumMixtureFluids)
            Else
                Call ParseSolidInfoString(IC, DataString, IPos)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a reservoir pipeline fluid (types 6 and 7) in the layout ParseRPFluidString reads,
    ''' field for field.
    ''' </summary>
    Private Function BuildRPFluidString(ByRef ExcludeSolidData As Boolean) As String

        Dim NewString As New System.Text.StringBuilder
        If EXE_Mode Then On Error Resume Next   'Set appropriate Error handler

        '..........................  Create the output data string

        Dim IMix As Integer
        Dim sep As String

        ' The first five fields use a literal comma and the rest use sep; both must stay the comma
        ' character the parser splits on.
        sep = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)

        ' Names go out through RemoveFluidComma and come back through AddFluidComma; keep the two
        ' paired or names with commas will break the field count.
        NewString.Append(RemoveFluidComma(Me.FluidName, "", True))
        NewString.Append("," & CDecimalWrite(ToSTR(Me.FluidType)))
        NewString.Append("," & CDecimalWrite(ToSTR(Me.MaxTemp)))
        NewString.Append("," & CDecimalWrite(ToSTR(Me.MinTemp)))
        NewString.Append("," & Me.TemperatureUnits)
        NewString.Append(sep & CDecimalWrite(ToSTR(Me.CPMixtureNumber)))   ' this is the mixture number to load
        '............................................  Used to find out if simple mixture
        '                                                 (ie, with  mixture entered as a powerplant
        'VisualStudio based pipelib calls IsSimpleMixture to see if this a mixture with single
        'fluid and 100% conc fraction.  Whereas PiLib uses CPNumFLuids in Mixture.= 0
        'to indicate a simple fraction of 1
        If Me.CPNumFluidsInMixture = 0 Then             'this maybe better as will protect access for libs other than PipeLib
            ' A stored count of 0 is written as the old single-fluid form: count 1, name, alias,
            ' reference, fraction 1. With mixture number 0 the reader turns it back into a count
            ' of 0.
            NewString.Append(sep & CDecimalWrite(ToSTR(1)))
            NewString.Append(sep & RemoveFluidComma(Me.FluidName, "", True))
            NewString.Append(sep & RemoveFluidComma(Me.FluidNameAlias, "", True))
            NewString.Append(sep & CDecimalWrite(ToSTR(Me.CPFluid_IR)))
            NewString.Append(sep & CDecimalWrite(ToSTR(1)))
        Else
            NewString.Append(sep & CDecimalWrite(ToSTR(Me.CPNumFluidsInMixture)))
            With Me
                ' Per entry the order is name, alias, reference, fraction, matching the reader's
                ' loop.
                For IMix = 1 To Me.CPNumFluidsInMixture
                    With mvarCPMixture(IMix)
                        NewString.Append(sep & RemoveFluidComma(.Fluidname, "", True))
                        NewString.Append(sep & RemoveFluidComma(.FluidNameAlias, "", True))
                        NewString.Append(sep & CDecimalWrite(ToSTR(.Fluid_IR)))
                        NewString.Append(sep & CDecimalWrite(ToSTR(.MixtureFraction)))
                    End With
                Next IMix
            End With
        End If

        '........................................  Add Solids Data
        NewString.Append("," & CDecimalWrite(ToSTR(Me.RPDataVersion)))
        ' The version number is written even when solids are excluded. The reader treats it as the
        ' solids count, so a value of 1 or more makes it expect a solids block next; an excluded
        ' block is written as one with no solids.
        If ExcludeSolidData = False Then
            NewString.Append(Me.BuildSolidInfoString)
        Else
            NewString.Append("," & CDecimalWrite(ToSTR(0)))
        End If

        Return NewString.ToString

    End Function

    ''' <summary>
    ''' Same layout as ParseCPFluidString, except the fluid references are read as Long.
    ''' </summary>
    Private Sub ParseRPFluidString(ByRef DataString As String, ByRef IPos As Integer, Optional ByRef ExcludeSolidData As Boolean = False)

        '................................ Parse out the input data string

        If EXE_Mode Then On Error Resume Next   'Set appropriate Error handler

        IPos = 1
        Dim ErrFlag As Integer
        Dim DecimalType As Integer
        Dim CommaType As Integer
        Dim NumMix As Integer
        Dim IRef As Long
        Dim FNameNumber As String
        Dim NumSolids As Integer
        Dim IMix As Integer
        Dim MixFrac As Single

        DecimalType = 0
        CommaType = 0
        '.......................................  general data
        Call GetStringData(DataString, IPos, DecimalType, FNameNumber, ErrFlag, True)
        FluidName = AddFluidComma(FNameNumber, True)
        Call GetIntegerData(DataString, IPos, DecimalType, FluidType, ErrFlag)
        Call GetSingleData(DataString, IPos, DecimalType, MaxTemp, ErrFlag)
        Call GetSingleData(DataString, IPos, DecimalType, MinTemp, ErrFlag)
        Call GetStringData(DataString, IPos, CommaType, TemperatureUnits, ErrFlag, True)
        '.........................................  find out # of mixture and source IR
        Call GetIntegerData(DataString, IPos, CommaType, CPMixtureNumber, ErrFlag)
        '.........................................  find out # of additional fluids need to construct mixture
        Call GetIntegerData(DataString, IPos, CommaType, NumMix, ErrFlag)
        '.......................................... Fluid might have old style data as to whether it is
        'a new mixture or an old saved fluid.
        If NumMix = 1 And CPMixtureNumber = 0 Then
            mvarCPNumFluidsInMixture = 0
            Call GetStringData(DataString, IPos, CommaType, FNameNumber, ErrFlag, True)
            Call GetStringData(DataString, IPos, CommaType, FNameNumber, ErrFlag, True)
            FluidNameAlias = AddFluidComma(FNameNumber, True)
            Call GetLongData(DataString, IPos, CommaType, CPFluid_IR, ErrFlag)
            Call GetIntegerData(DataString, IPos, CommaType, NumMix, ErrFlag)
        Else
            mvarCPNumFluidsInMixture = NumMix
            '########################### latest style, mixfrac entered as parameter (i.e., not necessarily 1)
            ReDim mvarCPMixture(mvarCPNumFluidsInMixture)
            For IMix = 1 To CPNumFluidsInMixture
                mvarCPMixture(IMix) = New CCPMixture
                With mvarCPMixture(IMix)
                    Call GetStringData(DataString, IPos, CommaType, FNameNumber, ErrFlag, True)
                    .Fluidname = AddFluidComma(FNameNumber, True)
                    Call GetStringData(DataString, IPos, CommaType, FNameNumber, ErrFlag, True)
                    .FluidNameAlias = AddFluidComma(FNameNumber, True)
                    Call GetLongData(DataString, IPos, CommaType, IRef, ErrFlag)
                    .Fluid_IR = IRef
                    Call GetSingleData(DataString, IPos, CommaType, MixFrac, ErrFlag)
                    .MixtureFraction = MixFrac
                End With
            Next IMix
        End If

        '.........................................  solids data
        NumSolids = 0
        ' NumSolids receives the value BuildRPFluidString wrote as RPDataVersion.
        Call GetIntegerData(DataString, IPos, CommaType, NumSolids, ErrFlag)
        If NumSolids >= 1 Then
            If ExcludeSolidData = True Then
                ' The current solids are saved, the incoming block is parsed only to move IPos
                ' past it, then the saved data is parsed back from position 2.
                FNameNumber = BuildSolidInfoString()
                Call ParseSolidInfoString(NumSolids, DataString, IPos)
                NumMix = 2
                Call ParseSolidInfoString(NumSolids, FNameNumber, NumMix)
            Else
                Call ParseSolidInfoString(NumSolids, DataString, IPos)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The type-specific block comes first, then the NSL scale block unless it is excluded.
    ''' ParseData must be called with the same ExcludeNSLData value or the field positions will not
    ''' line up.
    ''' </summary>
    Friend Function BuildData(Optional ByRef ExcludeSolidData As Boolean = False, Optional ByVal ExcludeNSLData As Boolean = False) As String
        'To maintain for data version compatibility use the same data
        'format for writing fluid data for custom fluids
        'as when importing from a database

        If EXE_Mode Then On Error Resume Next   'Set appropriate Error handler

        Dim NewString As New System.Text.StringBuilder
        ' Types other than 0 to 4, 6 and 7 write no type block, only the NSL data.
        Select Case Me.FluidType
            ' Simple fluids store only name, type and alias; they are reloaded by name.
            Case 0 'Simple Fluid
                NewString.Append(FluidName)
                NewString.Append("," & CDecimalWrite(ToSTR(FluidType)))
                NewString.Append("," & FluidNameAlias)
            Case Is = 1
                NewString.Append(BuildStandardFluidString(ExcludeSolidData))
            Case Is = 2, 3
                NewString.Append(BuildCPFluidString(ExcludeSolidData))
            Case 4
                NewString.Append(FluidName)
                NewString.Append("," & CDecimalWrite(ToSTR(FluidType)))
                NewString.Append("," & FluidNameAlias)
                ' ParseData reads this steam version slot as the solids count, so a value of 1 or
                ' more means a solids block follows; an excluded block is written as one with no
                ' solids.
                NewString.Append("," & CDecimalWrite(ToSTR(StmCalcDataVersion)))
                If ExcludeSolidData = False Then
                    NewString.Append(BuildSolidInfoString)
                Else
                    NewString.Append("," & CDecimalWrite(ToSTR(0)))
                End If
            Case 6, 7
                NewString.Append(BuildRPFluidString(ExcludeSolidData))
        End Select
        '.........................................  set data for NSL Scale Material
        If Not ExcludeNSLData Then
            ' NSL order: flag, material, size, material type, ID, ID units, then the XY data set.
            ' ParseData reads them in this order.
            NewString.Append("," & CDecimalWrite(ToSTR(Me.NSLScaleDataUsed)))
            If Me.NSLScaleDataUsed <> 0 Then
                NewString.Append("," & Me.NSLScaleMaterial)
                NewString.Append("," & Me.NSLScaleSize)
                NewString.Append("," & Me.NSLScaleMaterialType)
                NewString.Append("," & CDecimalWrite(Me.mvarNSLScaleID))
                NewString.Append("," & Me.mvarNSLScaleIDUnits)
                NewString.Append("," & Me.NSLScaleData.BuildDataSetData(True))
            End If
        End If
        Return NewString.ToString

    End Function

    ''' <summary>
    ''' Mixtures are cleared first, so a type that loads no mixture never keeps one from an earlier
    ''' load.
    ''' </summary>
    Friend Sub ParseData(ByRef DataString As String, Optional ByRef ExcludeSolidData As Boolean = False, Optional ByVal ExcludeNSLData As Boolean = False)

        If EXE_Mode Then On Error Resume Next   'Set appropriate Error handler

        ClearAllMixtures()
        Dim i As Integer = 1 'This is the initial position
        Dim DecimalType As Integer = 0
        '.......................................... Load the Name and fluid type string
        Dim CommaType As Integer = 0
        Dim errFlag As Integer
        Dim FNameNumber As String
        Dim SolidPos As Integer
        Dim NumSolids As Integer
        ' Name and type are read only to choose the branch. Position i is then reset so each
        ' branch parses the whole string from its start.
        Call GetStringData(DataString, i, CommaType, FNameNumber, errFlag, True)
        Call GetIntegerData(DataString, i, DecimalType, Me.FluidType, errFlag)
        i = 1
        Select Case Me.FluidType
            Case 0 ' simple fluids have no fluid data saved in the stream other than name
                Call GetStringData(DataString, i, CommaType, Me.FluidName, errFlag, True)
                Call GetIntegerData(DataString, i, DecimalType, Me.FluidType, errFlag)
                Call GetStringData(DataString, i, CommaType, Me.FluidNameAlias, errFlag, True)
            Case 1   'This call can result in Standard or Vapor Fluid being called
                Call ParseStandardFluidString(DataString, i, ExcludeSolidData, True)
            Case 2, 3
                Call ParseCPFluidString(DataString, i, ExcludeSolidData)
            Case 4 'Steam
                Call GetStringData(DataString, i, CommaType, Me.FluidName, errFlag, True)
                Call GetIntegerData(DataString, i, DecimalType, Me.FluidType, errFlag)
                Call GetStringData(DataString, i, CommaType, Me.FluidNameAlias, errFlag, True)
                ' The steam version written by BuildData is read here as the solids count.
                NumSolids = 0
                Call GetIntegerData(DataString, i, CommaType, NumSolids, errFlag)
                If NumSolids >= 1 Then
                    If ExcludeSolidData = True Then 'This routine involves the steam data entry form.
                        'By excluding the solid data, any solid data data on the server based database or non-steam calcs is maintained.
                        FNameNumber = BuildSolidInfoString()
                        Call ParseSolidInfoString(NumSolids, DataString, i)
                        SolidPos = 2
                        Call ParseSolidInfoString(NumSolids, FNameNumber, SolidPos)
                    Else
                        Call ParseSolidInfoString(NumSolids, DataString, i)
                    End If
                End If
            Case 6, 7 'Reservoir pipeline
                Call ParseRPFluidString(DataString, i, ExcludeSolidData)
            Case -1
                i = 1
                Call GetStringData(DataString, i, CommaType, Me.FluidName, errFlag, True)
                Call GetIntegerData(DataString, i, DecimalType, Me.FluidType, errFlag)
                Call GetStringData(DataString, i, CommaType, Me.FluidNameAlias, errFlag, True)
        End Select
        ' The NSL flag is cleared before the optional read, so loading with ExcludeNSLData set
        ' always leaves NSL scale data marked unused.
        Me.NSLScaleDataUsed = 0
        If ExcludeNSLData = False Then
            'Inserted to protect against error when ParseData called by loadfluid from custom reduced version of reader object
            Call GetIntegerData(DataString, i, CommaType, Me.NSLScaleDataUsed, errFlag)
            If Me.NSLScaleDataUsed <> 0 Then
                Call GetStringData(DataString, i, CommaType, Me.NSLScaleMaterial, errFlag, True)
                Call GetStringData(DataString, i, CommaType, Me.NSLScaleSize, errFlag, True)
                Call GetStringData(DataString, i, CommaType, Me.NSLScaleMaterialType, errFlag, True)
                Call GetSingleData(DataString, i, CommaType, Me.mvarNSLScaleID, errFlag)
                Call GetStringData(DataString, i, CommaType, Me.mvarNSLScaleIDUnits, errFlag, True)
                ' Existing XY points are cleared before loading, so the data set holds only what
                ' the stream contains.
                Me.NSLScaleData.ClearAllXYData()
                Call NSLScaleData.ParseDataSetData(DataString, i, True)
                ' Called only after both the scale ID and its units have been set.
                Call NSLScaleIDChange()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies identity, source and NSL scale data only; mixture and solids data are not copied.
    ''' </summary>
    Friend Sub CopyMeFromBasicData(ByRef OtherFluidObj As Fluid)

        If EXE_Mode Then On Error Resume Next   'Set appropriate Error Handler

        With OtherFluidObj
            Me.FluidName = .FluidName
            Me.FluidType = .FluidType
            Me.FluidVersion = .FluidVersion
            Me.DBSourceNum = .DBSourceNum
            Me.FluidReadOnly = .FluidReadOnly
            '............................................ Copy the NSL scale data over to THIS fluid
            Me.NSLScaleDataUsed = .NSLScaleDataUsed
            ' When the other fluid has no NSL data, only the flag is copied; this fluid's old NSL
            ' values remain but are marked unused.
            If Me.NSLScaleDataUsed Then
                Me.NSLScaleID = .NSLScaleID
                Me.NSLScaleIDUnits = .NSLScaleIDUnits
                Me.NSLScaleMaterial = .NSLScaleMaterial
                Me.NSLScaleSize = .NSLScaleSize
                Me.NSLScaleMaterialType = .NSLScaleMaterialType
                Me.NSLScaleData.CopyMeFrom(.NSLScaleData)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Copies every solids, slurry and pipe-flow setting one by one. A new solids field must be
    ''' added here or copies will silently drop it.
    ''' </summary>
    Private Sub CopyMeFromSolidsData(ByVal OtherFluidObj As Fluid)

        With OtherFluidObj
            Me.FluidSolidSource = .FluidSolidSource
            Me.SolidConcentrationType = .SolidConcentrationType
            Me.SolidConcentration = .SolidConcentration
            Me.SolidConcentrationUnits = .SolidConcentrationUnits

            Me.OverrideViscosity = .OverrideViscosity
            Me.NewViscosity = .NewViscosity
            Me.NewViscosityUnits = .NewViscosityUnits
            Me.OverrideSolidDensity = .OverrideSolidDensity
            Me.NewSolidDensityValue = .NewSolidDensityValue
            Me.NewSolidDensityUnits = .NewSolidDensityUnits
            Me.OverrideD50 = .OverrideD50
            Me.NewD50Value = .NewD50Value
            Me.NewD50Units = .NewD50Units
            Me.OverrideD85 = .OverrideD85
            Me.NewD85Value = .NewD85Value
            Me.NewD85Units = .NewD85Units
            Me.OverrideD100 = .OverrideD100
            Me.NewD100Value = .NewD100Value
            Me.NewD100Units = .NewD100Units
            Me.OverrideSolidBulkModulus = .OverrideSolidBulkModulus
            Me.NewSolidBulkModulusValue = .NewSolidBulkModulusValue
            Me.NewSolidBulkModulusUnits = .NewSolidBulkModulusUnits
            Me.OverrideVoVs = .OverrideVoVs
            Me.NewVoVsValue = .NewVoVsValue
            Me.OverrideMExponent = .OverrideMExponent
            Me.NewMExponentValue = .NewMExponentValue
            '...................................................................................
            Me.VsmValue = .VsmValue
            Me.VsmUnits = .VsmUnits
            Me.Mu_s = .Mu_s
            Me.BedCb = .BedCb
            Me.BedCbUnits = .BedCbUnits
            Me.Cd50 = .Cd50
            Me.Cd85 = .Cd85
            Me.SolidMassFraction = .SolidMassFraction
            Me.SolidVolFraction = .SolidVolFraction
            Me.DensityPureFluid = .DensityPureFluid
            Me.DensitySolids = .DensitySolids
            Me.DensityMixture = .DensityMixture
            Me.ViscosityPureFluid = .ViscosityPureFluid
            Me.Vt50 = .Vt50
            Me.Vt85 = .Vt85
            Me.w50 = .w50
            Me.w85 = .w85
            '........................................... Pipe flow data
            Me.SedimentationVelocityModel = .SedimentationVelocityModel
            Me.GradientCalcModel = .GradientCalcModel
            Me.ApplyApparentViscosity = .ApplyApparentViscosity
            Me.ApparentViscosityModel = .ApparentViscosityModel
            Me.ConstantApparentViscosity = .ConstantApparentViscosity
            Me.ConstantApparentViscosityUnits = .ConstantApparentViscosityUnits
            Me.ApplyHanksFriction = .ApplyHanksFriction
            Me.ApparentYieldStress = .ApparentYieldStress
            Me.ApparentYieldStressUnits = .ApparentYieldStressUnits
            Me.ApparentYieldStress_Pa = .ApparentYieldStress_Pa
            Me.ApparentViscosity_Pa_s = .ApparentViscosity_Pa_s
        End With
    End Sub

    Friend Sub ReDimEnthalpyArrays(ByRef NumCurves As Integer, ByRef NumConsts As Integer)

        If EXE_Mode Then On Error Resume Next   'Set appropriate Error handler

        ' ReDim without Preserve discards existing constants. Bounds run from 0, so 3 curves and 5
        ' constants give a 4 by 6 array.
        ReDim mvarEnthalpyConstant(NumCurves, NumConsts)
        mvarNumEnthalpyCurveFitConstants = NumConsts
        mvarNumPressure_EnthalpyCurves = NumCurves
    End Sub
    Friend Sub ReDimDensityArrays(ByRef NumCurves As Integer, ByRef NumConsts As Integer)

        If EXE_Mode Then On Error Resume Next   'Set appropriate Error handler

        ' Existing density constants are discarded. The counts below are stored only after the
        ' array is rebuilt.
        ReDim mvarDensityTableConstant(NumCurves, NumConsts)
        mvarNumDensityTableCurveFitConstants = NumConsts
        mvarNumPressure_DensityCurves = NumCurves
    End Sub

    ''' <summary>
    ''' Loads the standard data of this fluid from its source database file.
    ''' </summary>
    ''' <param name="ErrFlag">The error flag.</param>
    ''' <param name="CheckVaporLine">if set to <c>true</c> [check vapor line].</param>
    ''' <remarks></remarks>
    Friend Sub SetUpCustomData(ByRef ErrFlag As Integer, Optional ByVal CheckVaporLine As Boolean = True)

        If EXE_Mode Then On Error Resume Next   'Set appropriate Error handler

        ErrFlag = 0
        Dim NItems As Integer
        Dim Line As Integer
        Dim CommaType As Integer
        Dim DBFileName As String
        Dim DBFileNum As Integer
        Dim VarStr As String
        Dim ValStr As String
        Dim SkipRead As Integer

        '....................................... Open fluid values file
        CommaType = 0
        ' The file to read comes from this fluid's DBSourceNum, while the section header text
        ' below comes from DatabaseObj(1).
        DBFileName = DatabaseObj(DBSourceNum).FileName
        DBFileNum = FreeFile()
        ' The file is opened shared for input, so other readers can have it open at the same time.
        FileOpen(DBFileNum, DBFileName, OpenMode.Input, , OpenShare.Shared, -1)

        '.......................................... Find the fluid constants section
        Dim FluidConstantsString = DatabaseObj(1).GetDBSectionHeader(1, False)
        Call FindHeading(DBFileNum, FluidConstantsString, ErrFlag, False, False)
        If ErrFlag Then
            Exit Sub
        End If

        '............................................. Find the number of fluids here
        Call NEWReadNumberOfItems(DBFileNum, "Number", NItems, ErrFlag, False)
        If ErrFlag Then
            Exit Sub
        End If

        '.......................................... Find the appropiate fluid name
        For Line = 1 To NItems
            SkipRead = 1
            VarStr = LineInput(DBFileNum)
            Call GetStringData(VarStr, SkipRead, CommaType, ValStr, ErrFlag, True)
            If ValStr = Me.FluidName Then
                ' The full line is handed on with SkipRead already past the name field.
                Call ParseStandardFluidString(VarStr, SkipRead, False, CheckVaporLine)
                FileClose(DBFileNum)
                Exit Sub
            End If
        Next Line

        FileClose(DBFileNum)
        ' Reaching here means no line matched, and ErrFlag 1 reports that the fluid was not found.
        ErrFlag = 1

    End Sub
End Class
