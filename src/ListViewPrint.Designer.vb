Partial Class ListViewPrint
    Inherits ListViewSort

    Friend WithEvents cntMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
End Class
