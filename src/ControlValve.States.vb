Option Strict Off
Option Explicit On

' The control valve's transient table slots, and the steady ModelStatus codes and transient
' states its transient set-up goes between.
Partial Friend Class ControlValve

    'mvarTransientData / mvarRepeatTransient: the control transient, the failure closing and opening ones
    Friend Enum eTransientIndex
        control = eControlValveTransientType.eTransientControl
        close = 1
        open = 2
    End Enum

    'The starting TransientState, in the states the transient solver runs the valve through
    Friend Enum TransientStateEnum
        TransientActiveInlet = cvStateEnum.cvStateControlling
        TransientActiveOutlet = cvStateEnum.cvStateControlling
        TransientClosed = cvStateEnum.cvStateFailedClosed
        TransientClosedLocked = cvStateEnum.cvStateFailedClosedPermanent
        TransientSpecialConditionAfterOpen = cvStateEnum.cvStateFailedOpenPermanent
    End Enum

    'ModelStatus the steady solver leaves on the valve (SolveMod): 1 set by the special condition,
    '3 and 4 closed by a closed element up or down stream (GetStatusFromClosedBy), 0 controlling
    '(SetModelStatus leaves 0 on a valve that holds its set point), 6 and 7 held at the flow it matches
    Private Const modelstatusSpecialCondition As Integer = 1, modelstatusSpecialConditionOutlet As Integer = 2
    Private Const modelstatusClosed As Integer = 3, modelstatusClosedOutlet As Integer = 4
    Private Const modelstatusActiveInlet As Integer = 0
    Private Const modelstatusFlowMatchInlet As Integer = 6, modelstatusFlowMatchOutlet As Integer = 7

End Class
