Option Strict Off
Option Explicit On

Partial Module GlobalDeclarations

    'LossType of a valve as the transient solver converts it to a Cv (CvFromParameter): the Cv
    'kinds, the Kv kinds and the K kinds
    Friend Enum ValveLossTypeEnum
        Cv = 0
        K_Fact = 0
        K = 1
        Monitor = 5
        FIREHOSEK = 6
        Kv = 7
        Kv2 = 8
    End Enum

End Module
