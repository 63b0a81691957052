Option Strict Off
Option Explicit On

'The pipe's own label parameters (output group paramGroupPipeSpecial); 1 is the name, which the
'"name at point" parameters of the other groups become.
Friend Enum PipeSpecialParameters
    Name = 1
    Number = 2
    System = 3
    TypeSchedule = 4
    Size = 5
End Enum
