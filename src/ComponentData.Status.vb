Option Strict Off
Option Explicit On

Partial Module ComponentData

    ''' <summary>After objects were changed in bulk: the model's defined status from every object, and the Workspace redrawn.</summary>
    Friend Sub RefreshObjectStatus()
        SetModelDefinedStatus(0, True)
        FORMWorkspace.Refresh()
    End Sub

    ''' <summary>Turns the orthogonal pipe drawing on, or off to straight lines; Redraw repaints the Workspace.</summary>
    Friend Sub SetOrthogonalState(ByVal State As Boolean, ByVal Redraw As Boolean)
        WorkspacePref.PipeDrawMode = If(State, PipeDrawModeEnum.Orthogonal, PipeDrawModeEnum.Line)
        FORMWorkspace.DiagramWS.AFTPipeDrawStyle = If(State, AFTDiagram.AFTPipeDrawStyleEnum.Orthogonal, AFTDiagram.AFTPipeDrawStyleEnum.line)
        If Redraw Then FORMWorkspace.DiagramWS.Invalidate()
    End Sub

End Module
