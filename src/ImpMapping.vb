' The values the EPANET import (Workspace_Form.EPA_PlaceComponents) gives the junctions it makes,
' in the numbers the junction classes keep.
Friend Module ImpMapping

    'Assigned flow: volumetric flow
    Friend Enum EPA_FLOW_TYPE
        ASSIGNED_FLOW = 0
    End Enum

    'A pump of the centrifugal category given by its curve, with flow and head as the curve's
    Friend Enum PumpConfiguration
        PUMPTYPE_STATION = 0
        PUMPTYPE_CENTRIFUGAL = 0
        PUMP_TYPE = 0
    End Enum

    'Tank types: an infinite reservoir (liquid elevation held) and a finite tank
    Friend Enum TANK_TYPE
        GRND_TANK = 0
        ELEV_TANK = 1
    End Enum

    'The liquid surface given as an elevation
    Friend Enum SURFACE_TYPE
        FREE_SURFACE = 0
    End Enum

    'Tank size from its area or from a volume table
    Friend Enum VOL_DATA
        NO_TABLE = 0
        USE_TABLE = 1
    End Enum

    'A constant loss value the user entered (an emitter's flow coefficient, a valve's loss)
    Friend Enum UNIT_FLOW_LOSS_TYPES
        USER_ENTERED = 0
        FROM_X_SQUARED = 0
    End Enum

End Module
