' Supplies Pump's supporting types: a structure pairing a pipe tag with a single-precision head
' value, a cylinder-arrangement enumeration with fixed codes 0 to 3, a lazily built lookup of
' special-condition labels, and a private enumeration of numbered list items. The
' special-condition property builds its dictionary on first read and caches it in a class field
' that the rest of Pump shares. The list-item enumeration numbers its members consecutively from
' 101, so declaration order fixes each member's value.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math

Imports CodeBase.Costing
Imports CodeBase.EGIS

Imports ImpControls
Imports DevExpress.XtraEditors
Imports CodeBase.MathFunctions

Partial Friend Class Pump

    ''' <summary>
    ''' Holds one PDAccHead value for the pipe identified by the integer PipeTag; as a structure, it
    ''' is copied by value and both fields default to zero.
    ''' </summary>
    Public Structure PDAccHeadItem
        Public PipeTag As Integer
        Public PDAccHead As Single

    End Structure

    ''' <summary>
    ''' Every member has an explicit code from 0 to 3, so reordering the declarations leaves each
    ''' member's numeric value unchanged.
    ''' </summary>
    Public Enum cylinderArrangement
        SingleCylinder = 0
        Opposed_180degree = 1
        Inline_0degree = 2
        V_90degree = 3

    End Enum

    ''' <summary>
    ''' Builds the dictionary from each SpecCondEnum value to its display text on the first read
    ''' only; every later read returns the same cached instance, so GetAppNumber is consulted just
    ''' once.
    ''' </summary>
    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
        Get
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_NONE, "None")
                ' If GetAppNumber returns 6 or 20, the labels use the word Compressor; otherwise
                ' they use Pump. Both branches add the same three keys, and OrElse calls
                ' GetAppNumber a second time only when the first result is not 6.
                If GetAppNumber("") = 6 OrElse GetAppNumber("") = 20 Then
                    mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_CLOSED, "Compressor Off No Flow")
                    mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_OPEN, "Compressor Off Flow Through")
                Else
                    mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_CLOSED, "Pump Off No Flow")
                    mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_OPEN, "Pump Off Flow Through")
                End If
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property

    ''' <summary>
    ''' Only the first member has an explicit value, and each later member is one more than the one
    ''' before it. So jctpumplistPumpType is 102, and the last member,
    ''' jctpumplistPDRecipCompressorSettings, is 208. Inserting, removing or reordering a member
    ''' changes the value of every member after it.
    ''' </summary>
    Private Enum jctpumplistItems
        jctpumplistSpecialCondition = 101
        jctpumplistPumpType
        jctpumplistCurrentConfig
        jctpumplistAllConfigs
        jctpumplistDesignFlow
        jctpumplistSpeed
        jctpumpListControlType
        jctpumplistViscCorrect
        jctpumplistMaxEfficiency
        jctpumplistThermalPercent
        jctpumplistSealDrag
        jctpumplistShaftSize
        jctpumplistMaxMinImpellerDia
        jctpumplistRefDensity
        jctpumplistOptFlag
        jctpumplistOptPumpList
        jctpumplistOptConstraint
        jctpumplistCurveParams
        jctpumplistPumpConstants
        jctpumplistNPSHConstants
        jctpumplistEffCurveConstants
        jctpumplistNPSHAffinityExp
        jctpumplistRunoutFlow
        jctpumplistPolyConst
        jctpumplistRempoteJct
        jctpumplistOptLink
        jctpumplistNPSHRefElev
        jctpumplistNomEfficiency
        jctpumplistNomNPSH
        jctpumplistCostDBDesc_DEAD
        jctpumplistCostFractionOperation_DEAD
        jctpumplistCostFractionMaterial_DEAD
        jctpumplistCostFractionInstallation_DEAD
        jctpumplistCostFractionMaintenance_DEAD
        jctpumplistCostGroupMaterial_DEAD
        jctpumplistCostGroupInstallation_DEAD
        jctpumplistCostGroupMaintenance_DEAD
        jctpumplistCostGroupOperation_DEAD
        jctpumplistMotorVFDEff
        jctpumplistNumParallelPumps
        jctpumplistImpellerRatio
        jctpumplistFirstTransientData
        jctpumplistSecondTransientData
        jctpumplistPctValues
        jctpumplistTransientSpecialCondition
        jctpumplistRepeatTransient
        jctpumplistAbsoluteTime
        jctpumplistFirstEvent
        jctpumplistSecondEvent
        jctpumplistCheckValve
        jctpumplistStagStaticRise
        jctpumpListControlSetting
        jctpumplistRatedPumpSpeedRPM
        jctpumplistSlurryDeRate
        jctpumplistSlurryEffDeRate
        jctpumplistSubmergedPump
        jctpumplistPeriodic
        jctpumplistChoppedSine
        jctpumplistFrequency
        jctpumplistAmplitude
        jctpumplistInertia
        jctpumplistRatedSpeed
        jctpumplistTransientModel
        jctpumplistFourQuadData
        jctpumplistBackwardsRotation
        jctpumplistUserPumpCH
        jctpumplistUserPumpCQ
        jctpumplistUserPumpCE
        jctpumplistFourQuadRatedConditions
        jctpumplistSubmergedPumpPressure
        jctpumplistSubmergedPumpDepth
        jctpumplistSubmergedPumpTemperature
        jctpumplistPORSource
        jctpumplistPORUpper
        jctpumplistPORLower
        jctpumplistAORSource
        jctpumplistAORLowFull
        jctpumplistAORLowMin
        jctpumplistAORHighFull
        jctpumplistAORHighMin
        jctpumplistAORFlowUnits
        jctpumplistMinSpeed
        jctpumplistPipeGroup
        jctpumplistPumpCategory
        jctpumplistPumpBleedLinking
        jctpumplistPDPumpAccHead
        jctpumplistReverseFlowAllowed
        jctpumplistPerformanceCurveUsed
        jctpumplistTransientType
        jctpumplistPDFlowRateType
        jctpumplistPDNumHeads
        jctpumplistPDSpeedRPM
        jctpumplistPDBore
        jctpumplistPDStroke
        jctpumplistPDRodLength
        jctpumplistPDPeriodicData
        jctpumplistRefInletConditions
        jctpumplistPDCylinderClearance
        jctpumplistPDSuctionValveOpenAngle
        jctpumplistPDSuctionValveCloseAngle
        jctpumplistPDDischargeValveOpenAngle
        jctpumplistPDDischargeValveCloseAngle
        jctpumplistPDCrankAngleOffset
        jctpumplistPDRodDiameter
        jctpumplistPDCrankEndClearanceVolume
        jctpumplistPDCylinderArrangement
        jctpumplistPDIsDoubleActing
        jctpumplistPDRecipCompressorSettings
    End Enum
End Class
