' Holds the form's load-time flags and gives a count for each output parameter group array. Every
' count property passes its array to one shared helper, so a group that has not been set counts as
' zero. Each property reads the array again on every call, so the count follows any change to that
' field.
Partial Friend Class WorkspaceLayers_DisplayText_Form

    ' Load-time flags: check boxes are refreshed from the data, changes count as the user's,
    ' and the layer data need no reset.
    Private RefreshCheckBox As Boolean
    Private CheckedByUser As Boolean
    Private ResetDBFlag As Boolean

    ' The number of parameters of an output parameter group (its array runs from 1).
    Private Shared Function ParamCount(ByVal Params() As OutputParameter) As Integer
        ' GetUpperBound(0) is used as the count because slot 0 is unused. For example, an array
        ' declared with bounds 0 to 5 holds parameters 1 to 5, so this returns 5.
        Return If(Params Is Nothing, 0, Params.GetUpperBound(0))
    End Function

    ''' <summary>
    ''' These properties keep no stored value. Code that loops from 1 to one of these counts visits
    ''' every parameter of that group.
    ''' </summary>
    Private ReadOnly Property PipeSpecialParamCount As Integer
        Get
            Return ParamCount(PipeSpecialParams)
        End Get
    End Property
    Private ReadOnly Property PipeTransParamCount As Integer
        Get
            Return ParamCount(PipeTransOutputParams)
        End Get
    End Property
    Private ReadOnly Property ForceSumParamCount As Integer
        Get
            Return ParamCount(ForceSumOutputParams)
        End Get
    End Property
    Private ReadOnly Property PipeParamCount As Integer
        Get
            Return ParamCount(PipeOutputParams)
        End Get
    End Property
    Private ReadOnly Property SlurryParamCount As Integer
        Get
            Return ParamCount(SlurryOutputParams)
        End Get
    End Property
    Private ReadOnly Property JctSpecialParamCount As Integer
        Get
            Return ParamCount(JctSpecialParams)
        End Get
    End Property
    Private ReadOnly Property JctParamCount As Integer
        Get
            Return ParamCount(JctOutputParams)
        End Get
    End Property
    Private ReadOnly Property PumpSumParamCount As Integer
        Get
            Return ParamCount(PumpSumOutputParams)
        End Get
    End Property
    Private ReadOnly Property ValveSumParamCount As Integer
        Get
            Return ParamCount(ValveSumOutputParams)
        End Get
    End Property

End Class
