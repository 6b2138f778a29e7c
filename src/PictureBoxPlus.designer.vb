Partial Class PictureBoxPlus
#Region " Windows Form Designer generated code "

    Friend WithEvents cntMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopyClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuErase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuImageSize As System.Windows.Forms.ToolStripMenuItem

#End Region

End Class
