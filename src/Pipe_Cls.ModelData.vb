Partial Friend Class Pipe_Cls

    ' Sets the Model Data pipe grid to no rows below its heading, with at least the pipe number
    ' column and a column for each of this pipe's model data parameters (FillMDGrid's order).
    ' It is called on GeneralPipeDataObj, which holds the parameters the pipes take
    ' (TransferMDSettings here would copy its own list onto itself and empty it).
    Friend Sub ResetMDGridSize(ByVal Grid As AFTGrid)
        Grid.Rows = Math.Max(Grid.FixedRows, 1)
        If Grid.Cols < 1 + mvarNumMDParameters Then Grid.Cols = 1 + mvarNumMDParameters
    End Sub

End Class
