''' <summary>
''' The professional renderer of the report toolbar and the sync group toolbar. The controls
''' turn off its rounded edges after assigning it.
''' </summary>
Public Class clsMyToolStripRenderer
    Inherits ToolStripProfessionalRenderer
End Class
