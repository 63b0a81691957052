''' <summary>
''' A panel of one transient event's controls on a junction window's event tab; the pump
''' window finds these panels on its event tabs and resizes them.
''' </summary>
Friend Class EventPanel_UC
    Inherits System.Windows.Forms.UserControl
End Class
