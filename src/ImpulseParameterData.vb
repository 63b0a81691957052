' Only nested enumerations, each with two members valued 0 and 1: averaged or transient flow,
' rigid or elastic pressure, absolute or relative temperature.
Option Strict Off
Option Explicit On

'Kinds of the solution's parameter settings (ParameterData, SolutionData)
Friend NotInheritable Class ImpulseParameterData

    Friend Enum FlowTypeEnum
        flowtypeAverage = 0
        flowtypeTransient = 1
    End Enum

    Friend Enum PressureTypeEnum
        pressuretypeRigid = 0
        pressuretypeElastic = 1
    End Enum

    Friend Enum TemperatureTypeEnum
        temperaturetypeAbsolute = 0
        temperaturetypeRelative = 1
    End Enum

End Class
