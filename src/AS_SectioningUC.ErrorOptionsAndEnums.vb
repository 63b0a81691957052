Option Strict Off
Option Explicit On

' AS_SectioningUC: the allowable error options, checklist marks and transient settings it uses.
Partial Friend Class AS_SectioningUC

    ' Allowable error options (FRM_AllowableError, in tab order) and their preset percentages, as
    ' the options' CheckedChanged handlers set them.
    Private Const gnLowError As Integer = 0, gnDefaultError As Integer = 1, gnHighError As Integer = 2, gnUserError As Integer = 3
    Private Const gnLowErrorPCT As Single = 5, gnDefaultErrorPCT As Single = 10, gnHighErrorPCT As Single = 15

    ' Checklist marks of the main window that sectioning changes.
    Private Enum enumReset
        Run_Status = ChecklistEnum.analysisActive
        Sect_Status = ChecklistEnum.checkListSectionPipes
        Spec_Status = ChecklistEnum.checkListDefinePipesJcts
    End Enum

    ' TransientControl.Frequency: every time step, or at the user's steps.
    Private Enum OutputFrequency
        Constant = 0
        User = 1
    End Enum
    Private Enum PulseFilteringStatus
        NoFilter = 0
        FilterPulse = 1
    End Enum
    ' The plain transient settings a pulsation run puts on its boundaries.
    Private Enum TransientFlowSpecialCondition
        NoSpecialCondition = 0
    End Enum
    Private Enum TransientPctDependentValuesEnum
        ValuesAreNotPctDependent = 0
    End Enum
    Private Enum TransientAbsoluteTimeEnum
        TimesNotSpecified = 0
    End Enum
    Private Const TransientModelConstantVelocity As Integer = 0

    ''' <summary>The short name of a time unit ("sec" for seconds ...); other text as it is.</summary>
    Private Function ShortTimeUnits(ByVal Units As String) As String
        Select Case If(Units, "").Trim.ToLowerInvariant
            Case "seconds", "second", "sec" : Return "sec"
            Case "milliseconds", "millisecond", "ms" : Return "ms"
            Case "minutes", "minute", "min" : Return "min"
            Case "hours", "hour", "hr" : Return "hr"
        End Select
        Return Units
    End Function

End Class
