Option Strict Off
Option Explicit On

'The junction's own label parameters (output group paramGroupJctSpecial); 1 is the name.
Friend Enum JctSpecialParameters
    Name = 1
    Number = 2
    OutputParamSpecialJctElevation = 3
End Enum
