Option Strict Off
Option Explicit On

'The program's tool strip look in the system's colours
Friend Class RENVEVIAToolstripRendererSystem
    Inherits ToolStripProfessionalRenderer
End Class
