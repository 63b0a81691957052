Option Strict Off
Option Explicit On

''' <summary>
''' Model numbers of the viscosity (rheology) model, as stored in ViscosityModel.aes and listed by
''' Pipe_Mod.Load_ViscModel_Text. 5, 9 and 10 are the settling slurry models.
''' </summary>
Friend Enum ViscosityModelEnum
    constant = 0
    NewtonianConstant = 0
    BinghamPaste = 1            ' pulp stock (Duffy): pulp type, dryness, correction factor
    BinghamTODCO = 2            ' high consistency pulp stock (Brecht and Heller): pulp type, dryness
    BinghamPlastic = 3          ' power law: K, n
    BinghamLaminarTurbulent = 4 ' Bingham plastic: plastic viscosity, yield stress
    vmmodifiedBinghamPlastic = 4
    BinghamReference = 5
    BinghamReferenceDirect = 6  ' non-Newtonian scale-up data
    HerschelBulkley = 8         ' K, n, yield stress
    OstwaldReference = 9
End Enum

''' <summary>
''' The viscosity model of the fluid (SystemData.ViscosityData) or of a pipe when properties vary:
''' which model (aes, also read as ModelType, Model, ViscType ...), its constants with units
''' (ViscosityConstant, also read as Item, Value, Viscosity), the pulp type of the pulp stock models,
''' the non-Newtonian scale-up data, and the constants in solver units that the solver sets.
''' </summary>
Friend Class ViscosityModel

    Friend Enum ViscosityEnum
        ConstantEntry = 0
        PulpSuspension = 1
        HighConsistency = 2
        Experimental = 3
        MudSlurry = 4
        File = 5
        kFunction = 7
        FoodPolymer = 8
    End Enum

    Friend Enum ViscosityModelEnum
        constant = 0
        NewtonianConstant = 0
        BinghamPaste = 1
        BinghamTODCO = 2
        BinghamPlastic = 3
        BinghamLaminarTurbulent = 4
        vmmodifiedBinghamPlastic = 4
        BinghamReference = 5
        BinghamReferenceDirect = 6
        HerschelBulkley = 8
        OstwaldReference = 9
    End Enum

    Private Const MaxConstants As Integer = 4

    ''' <summary>The model number (ViscosityModelEnum).</summary>
    Friend aes As Integer
    Friend PulpType As Integer
    Friend ZeroShear As Single
    Friend Equation_Selection As Integer
    Friend ViscosityConstant(MaxConstants) As Single
    Friend ViscosityConstantUnits(MaxConstants) As String

    ' non-Newtonian scale-up data (rheological raw data)
    Friend NSLDataUsed As Integer
    Friend NSLData As New RawDataSet
    Friend NSLConstant0 As Single
    Friend NSLConstant1 As Single
    Friend NSLConstant2 As Single
    Friend NSLSlopeConstant As Single
    Friend NSLRawDataType As Integer

    ' constants in solver units, set before a run
    Friend KPowerLawSolver As Single
    Friend nPowerLawSolver As Single
    Friend KHerschelBulkleySolver As Single
    Friend nHerschelBulkleySolver As Single
    Friend SyHerschelBulkleySolver As Single
    Friend SyBinghamSolver As Single
    Friend RcBinghamSolver As Single

    Friend Sub New()
        For i As Integer = 0 To MaxConstants
            ViscosityConstantUnits(i) = "None"
        Next
    End Sub

#Region "The model number under its other names"
    Friend Property ModelType As Integer
        Get
            Return aes
        End Get
        Set(ByVal value As Integer)
            aes = value
        End Set
    End Property
    Friend Property Model As Integer
        Get
            Return aes
        End Get
        Set(ByVal value As Integer)
            aes = value
        End Set
    End Property
    Friend Property ViscosityModel As Integer
        Get
            Return aes
        End Get
        Set(ByVal value As Integer)
            aes = value
        End Set
    End Property
    Friend ReadOnly Property ViscType As Integer
        Get
            Return aes
        End Get
    End Property
    Friend ReadOnly Property ViscosityModelType As Integer
        Get
            Return aes
        End Get
    End Property
    Friend ReadOnly Property Formulation As Integer
        Get
            Return aes
        End Get
    End Property
    ''' <summary>The pulp stock correlation: 1 Duffy, 2 Brecht and Heller, else none.</summary>
    Friend ReadOnly Property CorrelationType As Integer
        Get
            Return aes
        End Get
    End Property
    Friend ReadOnly Property StockModelType As Integer
        Get
            Return aes
        End Get
    End Property
    Friend ReadOnly Property PreviousViscosityModelConstantType As Integer
        Get
            Return aes
        End Get
    End Property
#End Region

#Region "The constants under their other names"
    Default Friend Property Item(ByVal Index As Integer) As Single
        Get
            Return ViscosityConstant(Index)
        End Get
        Set(ByVal value As Single)
            ViscosityConstant(Index) = value
        End Set
    End Property
    Friend ReadOnly Property Value(ByVal Index As Integer) As Single
        Get
            Return ViscosityConstant(Index)
        End Get
    End Property
    Friend ReadOnly Property Viscosity(ByVal Index As Integer) As Single
        Get
            Return ViscosityConstant(Index)
        End Get
    End Property
    Friend ReadOnly Property ViscosityModelString(ByVal Index As Integer) As Single
        Get
            Return ViscosityConstant(Index)
        End Get
    End Property
    ''' <summary>Constant Index (a viscModelConsts constant number); 0 for one the model does not hold.</summary>
    Friend ReadOnly Property ViscModelValue(ByVal Index As Integer) As Single
        Get
            If Index < 0 OrElse Index > MaxConstants Then Return 0
            Return ViscosityConstant(Index)
        End Get
    End Property
    Friend ReadOnly Property K As Single
        Get
            Return ViscosityConstant(1)
        End Get
    End Property
    Friend ReadOnly Property n As Single
        Get
            Return ViscosityConstant(2)
        End Get
    End Property
    ''' <summary>The yield stress: the second constant of the Bingham plastic model, else the third.</summary>
    Friend ReadOnly Property YieldPoint As Single
        Get
            Return If(aes = ViscosityModelEnum.BinghamLaminarTurbulent, ViscosityConstant(2), ViscosityConstant(3))
        End Get
    End Property
    ''' <summary>How many constants the model takes.</summary>
    Friend ReadOnly Property NumViscosityConstants As Integer
        Get
            Select Case aes
                Case 1, 3, 4 : Return 2
                Case 2 : Return 1
                Case 8 : Return 3
                Case Else : Return 0
            End Select
        End Get
    End Property
#End Region

#Region "Texts"
    ''' <summary>The name of model ModelNumber; -1 (or none) for this object's model.</summary>
    Friend Function GetViscText(Optional ByVal ModelNumber As Integer = -1) As String
        If ModelNumber < 0 Then ModelNumber = aes
        Select Case ModelNumber
            Case 0 : Return "Newtonian"
            Case 1 : Return "Pulp Stock (Duffy)"
            Case 2 : Return "High Consistency Pulp Stock (Brecht and Heller)"
            Case 3 : Return "Power Law"
            Case 4 : Return "Bingham Plastic"
            Case 5 : Return "Wilson-Addie-Clift"
            Case 6 : Return "Non-Newtonian Scale-Up Data"
            Case 7 : Return "K Function"
            Case 8 : Return "Herschel-Bulkley"
            Case 9 : Return "SRC Two-Layer"
            Case 10 : Return "Four Component"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>Pulp stock names of the Duffy correlation (Pipe_Mod.GetStockCoeffDuffy), 0 to 20.</summary>
    Friend ReadOnly Property StockTextDuffy(ByVal PulpIndex As Integer) As String
        Get
            Dim Names() As String = {"Bleached Kraft", "Unbleached Kraft", "Chemi Thermo Mechanical", "Kimono Stock", "Alum Precip", "Sheet Stock", "News Print",
                "Pulp (Chlorine Bleached)", "Pulp (Oxygen Bleached)", "Integrated Produce (Chlorine Dioxide Bleached)", "Integrated Produce (Prehydrolyzed Kraft)",
                "Sulfate Aracauria", "Pulp (Bleached Kraft)", "St. Croix Mustachini", "St. Croix Thickner", "Ward Paper Sludge (Thickner)", "Petrox Black Liquor",
                "Mint Hydrosemic Rapids", "70% Bleached Kraft", "80% Bleached Kraft + 20% Ground Wood + Bleached", "Paper Stock - 60% Sheet Stock + 40% Paper Sludge Stock"}
            If PulpIndex < 0 OrElse PulpIndex > Names.GetUpperBound(0) Then Return ""
            Return Names(PulpIndex)
        End Get
    End Property

    ''' <summary>Pulp stock types of the Brecht and Heller correlation (Pipe_Mod.GetStockCoeffBH), 0 to 7.</summary>
    Friend ReadOnly Property StockTextBH(ByVal PulpIndex As Integer) As String
        Get
            If PulpIndex < 0 OrElse PulpIndex > 7 Then Return ""
            Return "Stock Type " & (PulpIndex + 1).ToString
        End Get
    End Property
#End Region

#Region "Copy, compare, file"
    Friend Sub CopyMeFrom(ByVal Other As ViscosityModel)
        If Other Is Nothing Then Exit Sub
        aes = Other.aes : PulpType = Other.PulpType : ZeroShear = Other.ZeroShear : Equation_Selection = Other.Equation_Selection
        ViscosityConstant = CType(Other.ViscosityConstant.Clone, Single())
        ViscosityConstantUnits = CType(Other.ViscosityConstantUnits.Clone, String())
        NSLDataUsed = Other.NSLDataUsed
        NSLData = New RawDataSet
        NSLData.CopyMeFrom(Other.NSLData)
        NSLConstant0 = Other.NSLConstant0 : NSLConstant1 = Other.NSLConstant1 : NSLConstant2 = Other.NSLConstant2
        NSLSlopeConstant = Other.NSLSlopeConstant : NSLRawDataType = Other.NSLRawDataType
        KPowerLawSolver = Other.KPowerLawSolver : nPowerLawSolver = Other.nPowerLawSolver
        KHerschelBulkleySolver = Other.KHerschelBulkleySolver : nHerschelBulkleySolver = Other.nHerschelBulkleySolver
        SyHerschelBulkleySolver = Other.SyHerschelBulkleySolver : SyBinghamSolver = Other.SyBinghamSolver : RcBinghamSolver = Other.RcBinghamSolver
    End Sub

    ''' <summary>Same input data (the solver's constants are not compared).</summary>
    Friend Function IsEquivalentTo(ByVal Other As ViscosityModel) As Boolean
        If Other Is Nothing Then Return False
        Return BuildData() = Other.BuildData()
    End Function

    ''' <summary>
    ''' Comma separated: model, pulp type, zero shear, equation selection, the constants and their
    ''' units, the scale-up flag, constants and data type, then the scale-up data set when used.
    ''' </summary>
    Friend Function BuildData() As String
        Dim Text As New System.Text.StringBuilder
        Text.Append(ToSTR(aes)).Append(",").Append(ToSTR(PulpType)).Append(",").Append(CDecimalWrite(ToSTR(ZeroShear))).Append(",").Append(ToSTR(Equation_Selection))
        For i As Integer = 1 To MaxConstants
            Text.Append(",").Append(CDecimalWrite(ToSTR(ViscosityConstant(i)))).Append(",").Append(RemoveFluidComma(If(ViscosityConstantUnits(i), "None")))
        Next
        Text.Append(",").Append(ToSTR(NSLDataUsed)).Append(",").Append(CDecimalWrite(ToSTR(NSLConstant0))).Append(",").Append(CDecimalWrite(ToSTR(NSLConstant1)))
        Text.Append(",").Append(CDecimalWrite(ToSTR(NSLConstant2))).Append(",").Append(CDecimalWrite(ToSTR(NSLSlopeConstant))).Append(",").Append(ToSTR(NSLRawDataType))
        ' the set's text without its key starts with the comma
        If NSLDataUsed <> 0 Then Text.Append(NSLData.BuildDataSetData(False))
        Return Text.ToString
    End Function

    ''' <summary>Reads what BuildData wrote, from Index on, which it moves past the fields.</summary>
    Friend Sub ParseData(ByRef DataString As String, ByRef Index As Integer)
        Dim SepType As Integer, N As Integer, Units As String = ""
        GetIntegerData(DataString, Index, SepType, aes, N)
        GetIntegerData(DataString, Index, SepType, PulpType, N)
        GetSingleData(DataString, Index, SepType, ZeroShear, N)
        GetIntegerData(DataString, Index, SepType, Equation_Selection, N)
        For i As Integer = 1 To MaxConstants
            GetSingleData(DataString, Index, SepType, ViscosityConstant(i), N)
            GetStringData(DataString, Index, SepType, Units, N, True)
            ViscosityConstantUnits(i) = AddFluidComma(Units)
        Next
        GetIntegerData(DataString, Index, SepType, NSLDataUsed, N)
        GetSingleData(DataString, Index, SepType, NSLConstant0, N)
        GetSingleData(DataString, Index, SepType, NSLConstant1, N)
        GetSingleData(DataString, Index, SepType, NSLConstant2, N)
        GetSingleData(DataString, Index, SepType, NSLSlopeConstant, N)
        GetIntegerData(DataString, Index, SepType, NSLRawDataType, N)
        If NSLDataUsed <> 0 Then NSLData.ParseDataSetData(DataString, Index, False)
    End Sub
#End Region

End Class
