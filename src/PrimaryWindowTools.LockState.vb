' Whether the workspace selection holds a locked object.

Partial Module PrimaryWindowTools

    Friend SelectionLocked As Boolean

    ' LockState is CInt of a Boolean: -1 when a selected pipe, junction or annotation is locked
    Friend Sub SetLockState(ByVal LockState As Integer)
        SelectionLocked = LockState <> 0
    End Sub

End Module
