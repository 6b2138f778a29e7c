''' <summary>
''' Extends ToolStripMenuItem with a public RadioCheck flag, False by default.
''' </summary>
Public Class MenuItemPlus
    Inherits ToolStripMenuItem
    Public RadioCheck As Boolean = False

End Class
