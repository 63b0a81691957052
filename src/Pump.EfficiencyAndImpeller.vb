' Stores a pump's nominal efficiency and its units, keeps a decimal form of that efficiency,
' derives impeller ratio and size from ImpellerVariationType and ImpellerData, holds a list name,
' and removes names from the constraint list. Both efficiency setters recompute the decimal form,
' so value and units can be set in either order.
Partial Friend Class Pump
    #Region "   Variable Declarations"



    'Data for use in other efficiency calculations
#End Region

    Public Property NominalEfficiency() As Single
        Get
            NominalEfficiency = mvarNominalEfficiency
        End Get

        Set(ByVal Value As Single)
            mvarNominalEfficiency = Value
            ' The decimal form is refreshed only when the current units are recognized; otherwise
            ' it keeps its previous value.
            If CommonStrings.UnitsExist(mvarNominalEfficiencyUnits) Then mvarNominalEfficiencyDecimal = NominalEfficiency * Units_Mod.Convert_To_Decimal(NominalEfficiencyUnits)
        End Set
    End Property

    Public Property NominalEfficiencyUnits() As String
        Get
            NominalEfficiencyUnits = mvarNominalEfficiencyUnits
        End Get

        Set(ByVal Value As String)
            mvarNominalEfficiencyUnits = Value
            If CommonStrings.UnitsExist(mvarNominalEfficiencyUnits) Then mvarNominalEfficiencyDecimal = NominalEfficiency * Units_Mod.Convert_To_Decimal(NominalEfficiencyUnits)
        End Set
    End Property

#Region "Properties taken from CalcHead"
#Region "Properties with corresponding global variables"
#Region "Read-Only Tab"
    Public ReadOnly Property ImpellerRatio() As Single
        Get
            ' Only type 1 takes ImpellerData as the ratio; types 0 and 2 give 1, and any other
            ' type returns the default 0.
            Select Case ImpellerVariationType
                Case 0
                    ImpellerRatio = 1
                Case 1
                    ImpellerRatio = ImpellerData
                Case 2
                    ImpellerRatio = 1
                Case Else
            End Select
        End Get
    End Property

    Public ReadOnly Property ImpellerSize() As Single
        Get
            ' Only type 2 yields a size, the absolute value of ImpellerData; types 0 and 1 give
            ' -1, and any other type returns 0.
            Select Case ImpellerVariationType
                Case 0
                    ImpellerSize = -1
                Case 1
                    ImpellerSize = -1
                Case 2
                    ImpellerSize = (System.Math.Abs(ImpellerData))
                Case Else
            End Select
        End Get
    End Property

    Public ReadOnly Property ImpellerVariationType() As Integer
        Get
            ImpellerVariationType = mvarImpellerVariationType
        End Get
    End Property

#End Region


#End Region

#End Region

    Public Property PumpListName() As String
        Get
            PumpListName = mvarPumpListName
        End Get

        Set(ByVal Value As String)
            If mvarPumpListName <> Value Then
                mvarPumpListName = Value
            End If
        End Set
    End Property

    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        'Removes the constraint at ConstraintIndex from the constraint list

        Dim i As Integer

        ' In EXE_Mode errors are skipped and reported through the return value instead of being
        ' raised.
        If EXE_Mode Then On Error Resume Next

        If ConstraintIndex < mvarNumConstraints Then
            ' Shifts later names down one slot; with 3 constraints and index 1, slots 1 and 2 take
            ' slots 2 and 3, and the loop leaves i at 3 for clearing.
            For i = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(i) = mvarConstraintName(i + 1)
            Next i
        End If
        mvarConstraintName(i) = ""
        mvarNumConstraints = mvarNumConstraints - 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        ' True unless an error was recorded while running in EXE_Mode.
        RemoveConstraint = (Not EXE_Mode) OrElse (Err.Number = 0)

    End Function
    Public Function GetSpeedRatio() As Single

    End Function
    Public Function GetImpellerDiameterRatio() As Single

    End Function

End Class
