'############################################################################################################
' How a magnitude check (CommonControls.CheckParameterMagnitude) treats each of its bounds. The
' windows name the same four kinds in many ways; each name stands for one kind, and a window that
' passes the plain numbers 0, 1 or 2 means inclusive, exclusive or not checked.
'############################################################################################################

Partial Module GlobalDeclarations

    Friend Enum magnitudeValueTypeEnum
        ' The value may equal the bound.
        magnitudeInclusive = 0
        Inclusive = magnitudeInclusive
        magnitudeValueInclusive = magnitudeInclusive
        GreaterThanOrEqualTo = magnitudeInclusive
        GreaterThanEqualTo = magnitudeInclusive
        GreaterOrEqualTo = magnitudeInclusive
        equalOrBigger = magnitudeInclusive
        ge = magnitudeInclusive
        LessThanEqualTo = magnitudeInclusive
        LessOrEqualTo = magnitudeInclusive
        magValueGreaterThanOrEqualTo = magnitudeInclusive
        ZERO_OR_POSITIVE = magnitudeInclusive
        NonNegative = magnitudeInclusive
        magvaluepositivelargerorequaltozero = magnitudeInclusive
        VI_Zero_Positive = magnitudeInclusive
        type_greaterThan_or_equal_to = magnitudeInclusive
        mvtMin = magnitudeInclusive
        Zero = magnitudeInclusive
        GreaterThanValue = magnitudeInclusive
        TextBoxMIN_ON = magnitudeInclusive
        TextBoxMAX_ON = magnitudeInclusive
        TextBoxMIN_ZERO = magnitudeInclusive
        ' The value must lie beyond the bound.
        magnitudeExclusive = 1
        Exclusive = magnitudeExclusive
        magExclusive = magnitudeExclusive
        Greater_NotEqualTo = magnitudeExclusive
        GreaterThan = magnitudeExclusive
        gt = magnitudeExclusive
        GTvalue = magnitudeExclusive
        StrictPositive = magnitudeExclusive
        StrictlyGreaterThan = magnitudeExclusive
        StrictlyLessThan = magnitudeExclusive
        magValueGreaterThan = magnitudeExclusive
        magValueLessThan = magnitudeExclusive
        POSITIVE_NOT_ZERO = magnitudeExclusive
        magtypeZEROexclusive = magnitudeExclusive
        Less = magnitudeExclusive
        Positive = magnitudeExclusive
        valuetypePositive = magnitudeExclusive
        specifiedOrBetter = magnitudeExclusive
        ' The bound is not checked.
        magnitudeNoLimit = 2
        none = magnitudeNoLimit
        NoBound = magnitudeNoLimit
        NoCheck = magnitudeNoLimit
        NoLimit = magnitudeNoLimit
        Novalue = magnitudeNoLimit
        UNCHECKED = magnitudeNoLimit
        magNotUsed = magnitudeNoLimit
        magnitudeNotChecked = magnitudeNoLimit
        type_blank = magnitudeNoLimit
        valuetypeDontCheck = magnitudeNoLimit
        magtypeINFINITE = magnitudeNoLimit
        VI_InputInEngUnits = magnitudeNoLimit
        TextBoxMIN_OFF = magnitudeNoLimit
        TextBoxMAX_OFF = magnitudeNoLimit
        Greater = magnitudeNoLimit
        AndEqualTo = magnitudeNoLimit
        ' with the dummy maximum 0 or 1 of the surge tank and heat transfer windows
        LessThanOrEqualTo = magnitudeNoLimit
        magvaluepositivelargerthanzero = magnitudeNoLimit
        ' Only a warning when the value is below the bound.
        magnitudeTypical = 3
        TypicallyGreaterThanOrEqualTo = magnitudeTypical
    End Enum

End Module
