' Holds a user's options for creating force sets: naming text, pipe-name inclusion, duplicate
' handling, connected pipes and an X/Y/Z unit vector. Assigning the duplicate setting or any
' vector component also updates a matching "defaults changed" flag, so those flags follow the
' assignments rather than being set directly.
Option Strict Off

Friend Class cCreateForceSetUserOptions

    Private Enum Coordinate
        X
        Y
        Z
    End Enum

    ''' <summary>
    ''' All three keys are seeded at 0.0 so the component getters can index without a missing-key
    ''' error. A vector that is zero on every axis counts as the default.
    ''' </summary>
    Private _XYZUnitVectorCoordinateSortedList As _
        New SortedList(Of Coordinate, Double)() From {{Coordinate.X, 0.0},
                                                      {Coordinate.Y, 0.0},
                                                      {Coordinate.Z, 0.0}}
    Private _UserDuplicateSettings As ForceSetManager_Cls.UserDuplicateSettings = ForceSetManager_Cls.UserDuplicateSettings.Prompt

    Friend Property AllowConnectedPipes As Boolean = False

    Friend Property IncludeAppendedText As Boolean = True

    Friend Property AppendedText As String = "Force Set"

    Friend Enum IncludePipeNameSetting
        NoPipeNamesExist
        Yes
        No
    End Enum

    Friend Property IncludePipeName As IncludePipeNameSetting = IncludePipeNameSetting.Yes

    Friend Property NoPipeNamesExist As Boolean = False

    Friend Property UserDuplicateSettings As ForceSetManager_Cls.UserDuplicateSettings
        Get
            Return _UserDuplicateSettings
        End Get
        Set
            ' Any choice other than Prompt marks the duplicate options as changed from the
            ' default.
            SwitchUserDuplicateDefaultOptionsChanged(Value)
            _UserDuplicateSettings = Value
        End Set
    End Property

    Friend Property XUnitVectorValue As Double
        Get
            Return _XYZUnitVectorCoordinateSortedList(Coordinate.X)
        End Get
        Set
            ' This runs before the store, so the check sees the components as they were before
            ' this assignment.
            SwitchUnitVectorsDefaultsChanged(Value <> 0)
            _XYZUnitVectorCoordinateSortedList(Coordinate.X) = Value
        End Set
    End Property

    Friend Property YUnitVectorValue As Double
        Get
            Return _XYZUnitVectorCoordinateSortedList(Coordinate.Y)
        End Get
        Set
            SwitchUnitVectorsDefaultsChanged(Value <> 0)
            _XYZUnitVectorCoordinateSortedList(Coordinate.Y) = Value
        End Set
    End Property

    Friend Property ZUnitVectorValue As Double
        Get
            Return _XYZUnitVectorCoordinateSortedList(Coordinate.Z)
        End Get
        Set
            SwitchUnitVectorsDefaultsChanged(Value <> 0)
            _XYZUnitVectorCoordinateSortedList(Coordinate.Z) = Value
        End Set
    End Property

    Friend Property ShowTransientControl As Boolean = True

    Friend Property UserDuplicateOptionsExpanded As Boolean = False

    Friend Property UnitVectorsExpanded As Boolean = False

    Friend Property UserDuplicateDefaultOptionsChanged As Boolean = False

    Friend Property UnitVectorsDefaultsChanged As Boolean = False

    Friend Property ForceSetNameType As String = ""

    Private Sub SwitchUserDuplicateDefaultOptionsChanged(EnumIn As ForceSetManager_Cls.UserDuplicateSettings)

        If EnumIn = ForceSetManager_Cls.UserDuplicateSettings.Prompt Then
            UserDuplicateDefaultOptionsChanged = False
        Else
            UserDuplicateDefaultOptionsChanged = True
        End If

    End Sub

    ''' <summary>
    ''' Any nonzero component sets the flag true. A zero clears it only if all three stored
    ''' components are already zero; otherwise the flag stays as it was. For example, with X=1,
    ''' setting X to 0 leaves the flag true because the old X is still read as 1. A later zero
    ''' assignment to Y then finds all zeros and clears it.
    ''' </summary>
    Private Sub SwitchUnitVectorsDefaultsChanged(BooleanIn As Boolean)
        If BooleanIn = False AndAlso
           XUnitVectorValue = 0.0 AndAlso
           YUnitVectorValue = 0.0 AndAlso
           ZUnitVectorValue = 0.0 Then
            UnitVectorsDefaultsChanged = BooleanIn
        ElseIf BooleanIn Then
            UnitVectorsDefaultsChanged = BooleanIn
        End If
    End Sub
End Class
