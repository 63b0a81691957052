Option Strict Off
Option Explicit On

''' <summary>
''' A pipe material of the pipe material library: its name and geometry, its nominal sizes with
''' their types/schedules, and its physical properties (0 density, 1 Poisson ratio, 3 modulus of
''' elasticity), each a polynomial in temperature (a constant where it has one term). Indexing
''' the material with (property, term) gives a curve fit constant.
''' </summary>
Friend Class PipeMaterial

    Public Name As String = ""
    Public Geometry As Integer
    Public MaxTemp As Single
    Public MinTemp As Single
    Public TemperatureUnits As String = ""
    Private Const NumProps As Integer = 5
    Private mvarPropertyUnits(NumProps - 1) As String
    Private mvarCurveFitType(NumProps - 1) As Integer
    Private mvarNumCurveFitConsts(NumProps - 1) As Integer
    Private mvarCurveFitConstants(NumProps - 1, 4) As Single
    Private mvarSizes As New List(Of PipeSize)
    Private mvarRawDataSet As RawDataSet
    Private mvarNumRawDataSets As Integer

    Public ReadOnly Property NumSizes() As Integer
        Get
            Return mvarSizes.Count
        End Get
    End Property

    ''' <summary>
    ''' A nominal size, 1-based.
    ''' </summary>
    Public ReadOnly Property PipeSize(ByVal Index As Integer) As PipeSize
        Get
            Return mvarSizes(Index - 1)
        End Get
    End Property

    ''' <summary>
    ''' The 1-based index of the size of that name, 0 when there is none.
    ''' </summary>
    Public Function GetSizeIndex(ByVal SizeName As String) As Integer
        For I As Integer = 1 To mvarSizes.Count
            If String.Equals(mvarSizes(I - 1).Name, SizeName, StringComparison.OrdinalIgnoreCase) Then Return I
        Next
        Return 0
    End Function

    Public Property PropertyUnits(ByVal Prop As Integer) As String
        Get
            Return mvarPropertyUnits(Prop)
        End Get
        Set(ByVal Value As String)
            mvarPropertyUnits(Prop) = Value
        End Set
    End Property

    Public Property CurveFitType(ByVal Prop As Integer) As Integer
        Get
            Return mvarCurveFitType(Prop)
        End Get
        Set(ByVal Value As Integer)
            mvarCurveFitType(Prop) = Value
        End Set
    End Property

    Public Property NumCurveFitConsts(ByVal Prop As Integer) As Integer
        Get
            Return mvarNumCurveFitConsts(Prop)
        End Get
        Set(ByVal Value As Integer)
            mvarNumCurveFitConsts(Prop) = Value
        End Set
    End Property

    Default Public Property CurveFitConstants(ByVal Prop As Integer, ByVal Term As Integer) As Single
        Get
            Return mvarCurveFitConstants(Prop, Term)
        End Get
        Set(ByVal Value As Single)
            mvarCurveFitConstants(Prop, Term) = Value
        End Set
    End Property

    ''' <summary>
    ''' Density, Poisson ratio and modulus of elasticity are kept.
    ''' </summary>
    Public ReadOnly Property PhysicalPropertyIsUsed(ByVal Prop As Integer) As Boolean
        Get
            Return Prop = 0 Or Prop = 1 Or Prop = 3
        End Get
    End Property

    ''' <summary>
    ''' Only the modulus of elasticity varies with temperature; density and Poisson ratio are
    ''' single values.
    ''' </summary>
    Public ReadOnly Property PhysicalPropertyIsPolynomial(ByVal Prop As Integer) As Boolean
        Get
            Return Prop = 3
        End Get
    End Property

    ''' <summary>
    ''' The property at a temperature, in its own units: the polynomial of its constants, with
    ''' the temperature converted to the material's temperature units and held to its range.
    ''' </summary>
    Public Function GetPhysicalPropertyValue(ByVal PropType As Integer, ByVal Temperature As Single, ByVal TempUnits As String) As Single
        Dim Prop As Integer
        Select Case PropType
            Case pipeMaterialPropertyEnum.pipeMaterialPropertyBulkModulus : Prop = 3
            Case pipeMaterialPropertyEnum.pipeMaterialPropertyPoissonRatio : Prop = 1
            Case Else : Prop = PropType
        End Select
        Dim T As Single = Temperature
        If UnitsExist(TempUnits) And UnitsExist(TemperatureUnits) Then T = ConvertTemperature(Temperature, TempUnits, TemperatureUnits)
        If MaxTemp > MinTemp Then T = Math.Max(MinTemp, Math.Min(MaxTemp, T))
        Dim Value As Double = 0
        For J As Integer = Math.Min(mvarNumCurveFitConsts(Prop), 5) - 1 To 0 Step -1
            Value = Value * T + mvarCurveFitConstants(Prop, J)
        Next
        Return CSng(Value)
    End Function

    Public ReadOnly Property RawDataSet() As RawDataSet
        Get
            Return mvarRawDataSet
        End Get
    End Property

    Public ReadOnly Property NumRawDataSets() As Integer
        Get
            Return mvarNumRawDataSets
        End Get
    End Property

    Public Sub CreateRawDataSet(ByRef LocalRawDataObj As RawDataSet)
        mvarRawDataSet = New RawDataSet
        mvarRawDataSet.CopyMeFrom(LocalRawDataObj)
        mvarNumRawDataSets = 1
    End Sub

    Public Sub DestroyRawDataSet()
        mvarRawDataSet = Nothing
        mvarNumRawDataSets = 0
    End Sub

    ''' <summary>
    ''' Takes the other material's temperature range, properties and raw data (not its name or
    ''' sizes).
    ''' </summary>
    Public Sub CopyMeFromPhysicalProperties(ByVal Other As PipeMaterial)
        MaxTemp = Other.MaxTemp
        MinTemp = Other.MinTemp
        TemperatureUnits = Other.TemperatureUnits
        Geometry = Other.Geometry
        mvarPropertyUnits = CType(Other.mvarPropertyUnits.Clone, String())
        mvarCurveFitType = CType(Other.mvarCurveFitType.Clone, Integer())
        mvarNumCurveFitConsts = CType(Other.mvarNumCurveFitConsts.Clone, Integer())
        mvarCurveFitConstants = CType(Other.mvarCurveFitConstants.Clone, Single(,))
        If Other.mvarRawDataSet Is Nothing Then DestroyRawDataSet() Else CreateRawDataSet(Other.mvarRawDataSet)
    End Sub

End Class

''' <summary>
''' A nominal size of a pipe material and its types/schedules (1-based).
''' </summary>
Friend Class PipeSize

    Public Name As String = ""
    Private mvarTypes As New List(Of PipeTypeSchedule)

    Public ReadOnly Property NumTypes() As Integer
        Get
            Return mvarTypes.Count
        End Get
    End Property

    Public ReadOnly Property PipeType(ByVal Index As Integer) As PipeTypeSchedule
        Get
            Return mvarTypes(Index - 1)
        End Get
    End Property

    Public Function GetTypeIndex(ByVal TypeName As String) As Integer
        For I As Integer = 1 To mvarTypes.Count
            If String.Equals(mvarTypes(I - 1).Name, TypeName, StringComparison.OrdinalIgnoreCase) Then Return I
        Next
        Return 0
    End Function

End Class
