Option Strict Off
Option Explicit On

''' <summary>
''' One heat transfer resistance of a pipe (Pipe_Cls.HTResistance(1 to 6), ResistanceType being
''' its slot): a wall, lining or insulation layer of Thickness and Conductivity, or a convection
''' with ConvectionCoeff (slot 1 inside, slot 6 outside, whose Thickness is the burial depth).
''' SolverThickness, when 0 or more, is the thickness the solver uses instead (sizing).
''' </summary>
Friend Class HeatTransferResistance

    Friend ResistanceType As Integer
    Friend Thickness As Single
    Friend ThicknessUnits As String = "feet"
    Friend Conductivity As Single = -1
    Friend ConductivityUnits As String = ""
    Friend ConductivitySourceType As Integer   ' CondSourceTypeEnum
    Friend ConvectionCoeff As Single
    Friend HTAreaRatio As Single = 1
    Friend SolverThickness As Single = -1
    Friend SolverThicknessUnits As String = "feet"

    ''' <summary>The layer is there: it has a thickness.</summary>
    Friend ReadOnly Property Applied As Boolean
        Get
            Return Thickness > 0
        End Get
    End Property

    ''' <summary>Thickness in feet: for a solver diameter the solver's thickness when one is set.</summary>
    Friend ReadOnly Property ThicknessFeet(ByVal Dia As diaChangeEnum) As Single
        Get
            If (Dia = diaChangeEnum.diaSolver OrElse Dia = diaChangeEnum.diaSolverReduced) AndAlso SolverThickness >= 0 Then
                Return SolverThickness * Convert_To_Feet(SolverThicknessUnits)
            End If
            Return Thickness * Convert_To_Feet(ThicknessUnits)
        End Get
    End Property

    Default Friend ReadOnly Property Item(ByVal Dia As diaChangeEnum) As Single
        Get
            Return ThicknessFeet(Dia)
        End Get
    End Property

    Friend Sub CopyMeFrom(ByVal Other As HeatTransferResistance)
        ResistanceType = Other.ResistanceType
        Thickness = Other.Thickness : ThicknessUnits = Other.ThicknessUnits
        Conductivity = Other.Conductivity : ConductivityUnits = Other.ConductivityUnits
        ConductivitySourceType = Other.ConductivitySourceType
        ConvectionCoeff = Other.ConvectionCoeff
        HTAreaRatio = Other.HTAreaRatio
        SolverThickness = Other.SolverThickness : SolverThicknessUnits = Other.SolverThicknessUnits
    End Sub

    ''' <summary>The fields, comma separated, for the pipe's data line (ParseData reads them back).</summary>
    Friend Function BuildData() As String
        Return String.Join(",", ToSTR(ResistanceType), CDecimalWrite(ToSTR(Thickness)), ThicknessUnits.Trim, CDecimalWrite(ToSTR(Conductivity)), ConductivityUnits.Trim,
                           ToSTR(ConductivitySourceType), CDecimalWrite(ToSTR(ConvectionCoeff)), CDecimalWrite(ToSTR(HTAreaRatio)))
    End Function

    Friend Sub ParseData(ByRef DataString As String, ByRef Index As Integer, ByVal OrigFileAppNum As Integer, ByVal OrigFileVer As Single)
        Dim SepType As Integer, N As Integer
        GetIntegerData(DataString, Index, SepType, ResistanceType, N)
        GetSingleData(DataString, Index, SepType, Thickness, N)
        GetStringData(DataString, Index, SepType, ThicknessUnits, N, True)
        GetSingleData(DataString, Index, SepType, Conductivity, N)
        GetStringData(DataString, Index, SepType, ConductivityUnits, N, True)
        GetIntegerData(DataString, Index, SepType, ConductivitySourceType, N)
        GetSingleData(DataString, Index, SepType, ConvectionCoeff, N)
        GetSingleData(DataString, Index, SepType, HTAreaRatio, N)
    End Sub

End Class
