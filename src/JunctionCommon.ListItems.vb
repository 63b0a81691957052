' Gives JunctionCommon a private enumeration that numbers the list items of a junction's common
' data.
Imports EGIS.ShapeFileLib
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.SpectralMeasurements


Partial Class JunctionCommon

    ''' <summary>
    ''' Numbering starts at 1, so no member equals 0, the default value of an unset Integer.
    ''' </summary>
    Private Enum jctcomlistItems As Integer
        jctcomlistType = 1
        ''' <summary>
        ''' Members without a value count on by one, so Name is 2 and DesignAlert is 30.
        ''' </summary>
        jctcomlistName
        jctcomlistCustomName
        jctcomlistShow
        jctcomlistElevation
        jctcomlistInitialPressure
        jctcomlistInitialTemp
        jctcomlistNotes
        jctcomlistDefined
        jctcomlistPipes
        jctcomlistShowOnWksp
        jctcomlistShowInOutput
        jctcomlistShowOnVR
        jctcomlistDesignFactor
        jctcomlistIcon
        jctcomlistElevationOut
        jctcomlistUseInElev
        jctcomlistIconSize
        jctcomlistCostDBsUsed
        jctcomlistEnergyCostDBsUsed
        jctcomlistCostMultMaterial
        jctcomlistCostMultInstallation
        jctcomlistCostMultMaintenance
        jctcomlistCostMultOperation
        jctcomlistMaxGroupMaterial
        jctcomlistMaxGroupInstallation
        jctcomlistMaxGroupMaintenance
        jctcomlistServiceStart
        jctcomlistServiceEnd
        jctcomlistDesignAlert
        ''' <summary>
        ''' Explicit values leave a gap after 30, so inserting members earlier renumbers those down
        ''' to DesignAlert but not these two.
        ''' </summary>
        jctcomlistClosedBy = 99
        jctcomlistSpecialCondition = 101
    End Enum


End Class
