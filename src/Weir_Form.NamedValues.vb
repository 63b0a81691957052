Option Strict Off
Option Explicit On

' The weir window's named values: weir types, unit families and the percent flag of its
' transient data, and the view for reviewing transient data.
Partial Friend Class Weir_Form

    'CMB_WeirType's values, in the order of its list and of the schematics
    Friend Enum JunctionWeirTypes
        Thin_Plate = 0
        V_Plate = 1
        Trapezoidal = 2
    End Enum
    'Unit families (Units_Mod): flow, time, and the angle of a V notch
    Friend Enum Parameters
        ptFLOW = UnitFamilyEnum.Flow
    End Enum
    Friend Enum enumUnitGroup
        Time = 24
    End Enum
    Friend NotInheritable Class UnitsNet
        Friend NotInheritable Class Units
            Friend Enum AngleUnit
                Degree = 37
            End Enum
        End Class
    End Class
    'PctDependentValues
    Friend Enum enumPctFlag
        AbsoluteValues = 0
        PercentValues = 1
    End Enum

    ''' <summary>
    ''' Reviewing transient data: only the data shown may change, so jumping to another junction
    ''' and taking another junction's or a custom component's data are off.
    ''' </summary>
    Private Sub SetupTransientReadOnly()
        BTN_Jump.Enabled = False
        CMB_SameAs.Enabled = False
        LBL_SameAs.Enabled = False
        CMB_CustomList.Enabled = False
        LBL_CustomList.Enabled = False
    End Sub

End Class
