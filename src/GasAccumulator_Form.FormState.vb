Option Strict Off
Option Explicit On

Partial Friend Class GasAccumulator_Form

    'Set once the list controls are filled
    Friend AFTComboBoxesInitialized As Boolean, AFTListBoxesInitialized As Boolean
    'Set once the window's resources are released
    Private fTerminateCalled As Boolean
    'JunctionCommon.CopyMeFrom levels: the whole junction, or its data without taking its pipes over
    Friend Enum JunctionCopyCode
        JunctionCopyCodeFull = 0
        JunctionCopyCodeFullNoHydData = 1
    End Enum

End Class
