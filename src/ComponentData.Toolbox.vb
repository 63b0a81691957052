Option Strict Off
Option Explicit On

Partial Module ComponentData

    'Icon shapes of the junction types in the toolbox and on the Workspace (GetJunctionIcon draws
    'the even numbers round and the odd ones square)
    Friend Enum ToolboxIcon
        Circlet = 0
        HorizontalPipet = 1
        Circlet_UpBut = 2
        Hexagon = 3
        UpTriangle = 4
        Arrow = 5
        DoubleArrow = 6
        DoubleArrow_UpBut = 7
        LightningBolt = 8
        UpTriangle45Solid = 9
    End Enum

    'Places of the junction types in the toolbox, 1 first; NoPosition keeps a type out of it
    Friend Enum ToolboxPosition
        NoPosition = 0
        AirValve
        AreaChange
        Branch
        CheckValve
        ControlValve
        DeadEnd
        Elbow
        FlowKnown
        GasAccumulator
        GenericComp
        LiquidAccumulator
        Orifice
        Pressure
        Pump
        ReliefValve
        Screen
        Tank
        Spray
        SurgeTank
        Tee
        Valve
        Venturi
        VolumeBalance
        Weir
        Turbine
    End Enum

    'Icon rotation, as RotateFlipType
    Friend Enum ToolboxRotation
        None = RotateFlipType.RotateNoneFlipNone
    End Enum

    'Entries of ParameterData.PreferredUnits holding the preferred flow rate and pressure units of each kind
    Friend Enum ParmUnits
        PreferredFlowRate_Speed = UnitTypeEnum.unitsVelocity
        PreferredFlowRate_Volumetric = UnitTypeEnum.unitsVolumetricFlow
        PreferredFlowRate_Mass = UnitTypeEnum.unitsMassFlow
        PreferredPressure_Gage = UnitTypeEnum.unitsPressure
        PreferredPressure_Differential = UnitTypeEnum.unitsPressureLoss
        PreferredPressure_Absolute = UnitTypeEnum.unitsHead ' the HGL (head) kind, PressureType 0 of the Head/Pressure preference and of a pump
    End Enum

    'Groups of transient control settings; the numbers are those of TransientControlParameterID
    Friend Enum TransCtrlParameterID
        TransCtrlIDTimeSimulation = 1
        TransCtrlIDDuration = 2
        TransCtrlIDCavitation = 4
        TransCtrlIDArtificialTransient = 5
        TransCtrlIDFrictionFactor = 6
        TransCtrlIDMultiThread = 7
        TransCtrlIDAdvanced = 8
        TransCtrlIDCheckpoint = 9
    End Enum

    'Unit system of new models: US customary
    Private Const US As Integer = unitsystemEnum.unitsystemEnglish

    'A scenario's data line of a deleted object starts with this
    Friend Const ConstStr_DeletedText As String = "DELETED,"

    Friend Function EnumVal(ByVal Value As [Enum]) As Integer
        Return Convert.ToInt32(Value)
    End Function

    'Text of a cell of a worksheet (row and column from 1); an empty cell gives ""
    Friend Function GetCellTextFromWorksheet(ByVal Sheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal Row As Integer, ByVal Col As Integer) As String
        Dim Value As Object = Sheet.Cells(Row, Col).Value2
        Return If(Value Is Nothing, "", CStr(Value))
    End Function

End Module
