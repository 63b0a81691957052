Option Strict Off
Option Explicit On

Partial Module GlobalDeclarations

    'Options of the INI file's control section (LoadINIControlDefaults sets their defaults)
    Friend LogUsersToFile, HideAllAnnotations, UseOldVRDMethods, ShowSolutionsGraph, HideForceSummaryInOutput As Boolean
    Friend DontLPFForcingFunction, ShowPumpSystemCurveExplanation, GroveFlexFlo, AllowSteadyTransientMismatch, ShowUserLogMessages As Boolean
    Friend IsAFT_LansarelSearch, UseOldJalbeliaProps, ShowBrownGarnerelMenu, EnableDalnoliaConstraints As Boolean
    '-1 uses the static pressure at a dead-ended tee, 0 does not
    Friend UseStaticPressureAtDeadTee As Integer
    'How a flow junction under infinite pipe conditions is solved (E_InfinitePipeMethod)
    Friend InfinitePipeMethod As Integer
    'Relative change of mass flow that triggers a resectioning check
    Friend RSecTriggerRelTolerance As Double = 0.01

    'State of the APS module's token, as the other modules' (copyproStateEnum)
    Friend APSTotkenState As copyproStateEnum

    'Complexity level from which heat transfer results are shown
    Friend Const COMPLEXITY_HEATTRANSFER As Integer = CL_NONE

End Module
