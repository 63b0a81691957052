Partial Friend Class CheckValve_Form
    ' Set once the window is disposed.
    Private ed As Boolean
End Class
