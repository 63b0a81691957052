' Gives the relief valve grid sections names in a private enum whose values come from
' jctreliefvalvelistItems, so a section and the list item read back for it share one integer.
' Option Strict Off allows implicit narrowing conversions in this file, such as from Integer to an
' enum.
Option Strict Off
Option Explicit On

Partial Friend Class ReliefValve

    ''' <summary>
    ''' The rows FillJctTypeGrid adds, by section, as the row data CopyJctTypeDataFromGrid reads back
    ''' (jctreliefvalvelistItems).
    ''' </summary>
    Private Enum SS
        ''' <summary>
        ''' Each member takes the number of its jctreliefvalvelistItems member. The SS values
        ''' therefore follow that enum's numbering rather than counting up from 0.
        ''' </summary>
        ValveType = jctreliefvalvelistItems.jctreliefvalvelistValveType
        OpeningProfileType = jctreliefvalvelistItems.jctreliefvalvelistOpeningType
        ClosingProfileType = jctreliefvalvelistItems.jctreliefvalvelistClosingType
        ExitPressure = jctreliefvalvelistItems.jctreliefvalvelistBackPressure
        ConstantBackpressure = jctreliefvalvelistItems.jctreliefvalvelistBalanced
        OverPressure = jctreliefvalvelistItems.jctreliefvalvelistOverPressure
        CrackPressure = jctreliefvalvelistItems.jctreliefvalvelistCrackPressure
        BlowdownPressure = jctreliefvalvelistItems.jctreliefvalvelistBlowdownPressure
        BalancedSettingsTemplate = jctreliefvalvelistItems.jctreliefvalvelistUseRemoteSensing
        ''' <summary>
        ''' LossModelConstantLoss and LossModelFullOpenLoss both equal jctreliefvalvelistLossValue,
        ''' so they are one value. A Select Case on SS cannot tell them apart, and both rows read
        ''' back the same loss value item.
        ''' </summary>
        LossModelConstantLoss = jctreliefvalvelistItems.jctreliefvalvelistLossValue
        LossModelFullOpenLoss = jctreliefvalvelistItems.jctreliefvalvelistLossValue
        LossModelVariableLoss = jctreliefvalvelistItems.jctreliefvalvelistLossType
        LossModelVariableConstantsOrValues = jctreliefvalvelistItems.jctreliefvalvelistLossConstants
        LossModelVariableCvProfileType = jctreliefvalvelistItems.jctreliefvalvelistVariableDataType
        LossModelEffectiveOrifice = jctreliefvalvelistItems.jctreliefvalvelistFlowArea
        LossModelMultiplier = jctreliefvalvelistItems.jctreliefvalvelistLossMultipliers
        LossModelRates = jctreliefvalvelistItems.jctreliefvalvelistApplyRateLimits
        LossModelBaseArea = jctreliefvalvelistItems.jctreliefvalvelistBaseArea
        TransientsOpening = jctreliefvalvelistItems.jctreliefvalvelistOpenTransientData
        TransientsClosing = jctreliefvalvelistItems.jctreliefvalvelistCloseTransientData
        TransientsSpecialCondition = jctreliefvalvelistItems.jctreliefvalvelistTransientSpecialCondition
        JunctionSpecialCondition = jctreliefvalvelistItems.jctreliefvalvelistSpecialCondition
        CVxTData = jctreliefvalvelistItems.jctreliefvalvelistCvXtData
    End Enum

End Class
