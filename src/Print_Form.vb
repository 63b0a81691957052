''' <summary>
''' Holds the print settings of the report being printed: which primary window it comes from
''' (PrimaryWindowEnum) and, for the workspace and visual report, how the picture is drawn. The
''' print routines set them on the default instance before Printer_Mod.PrintReport; the Workspace's
''' sets the primary window on a new instance, so that one is kept for all instances.
''' </summary>
Friend Class Print_Form
    Inherits System.Windows.Forms.Form

    Friend Shared PrimaryWindow As Integer
    Friend Monochrome As Boolean
    Friend PrintSelectedObjects As Boolean
    Friend PrintHiddenObjects As Boolean
    Friend PrintBackgroundPicture As Boolean
    Friend PrintGrid As Boolean
End Class
