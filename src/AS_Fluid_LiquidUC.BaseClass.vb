Partial Friend Class AS_Fluid_LiquidUC
    Inherits UserControl

End Class
