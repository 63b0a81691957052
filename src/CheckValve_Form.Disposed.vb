Partial Friend Class CheckValve_Form
    ' Set once the window is disposed.
    Private fTerminateCalled As Boolean
End Class
