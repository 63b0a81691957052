''' <summary>An object of the Workspace diagram (a pipe, junction or annotation) as the layer code refers to one.</summary>
Friend Class WorkspaceObject
End Class
