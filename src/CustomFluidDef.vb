''' <summary>The definition of a custom (library) fluid, as the fluid set-up refers to one.</summary>
Friend Class CustomFluidDef
End Class
