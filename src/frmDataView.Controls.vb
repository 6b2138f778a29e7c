Partial Class frmDataView
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' WithEvents fields stay Nothing until assigned; any method whose Handles clause names one is
  ''' wired to whatever object the field currently holds, and assigning a new object moves those
  ''' handlers to it.
  ''' </summary>
  Friend WithEvents FormMenuStrip As MenuStrip
  Friend WithEvents FormToolStrip As ToolStrip
  Friend WithEvents StatusBar As StatusStrip
  Friend WithEvents pnlClient As Panel
  ''' <summary>
  ''' Being Friend rather than Private, this dialog and the other controls can be reached by any
  ''' code in the same assembly, not only this form.
  ''' </summary>
  Friend WithEvents savFileDialog As SaveFileDialog
  Friend WithEvents ToolStripButtonSave As ToolStripButton
  Friend WithEvents ToolStripButtonRefresh As ToolStripButton
  Friend WithEvents ToolStripButtonDelete As ToolStripButton
  Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
  Friend WithEvents ToolStripButtonPrev As ToolStripButton
  Friend WithEvents ToolStripButtonNext As ToolStripButton
  ''' <summary>
  ''' A ToolStripLabel only displays text; it takes no input.
  ''' </summary>
  Friend WithEvents lblPos As ToolStripLabel
  Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
  Friend WithEvents ToolStripButtonExit As ToolStripButton
  Friend WithEvents StatusMsg As ToolStripStatusLabel
  Friend WithEvents Rev As ToolStripStatusLabel
  Friend WithEvents Version As ToolStripStatusLabel
  Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents AddToolStripMenuItem As ToolStripMenuItem
  ''' <summary>
  ''' Each mnu item is its own field, so a Click handler must list every item it serves in its
  ''' Handles clause.
  ''' </summary>
  Friend WithEvents mnuADR As ToolStripMenuItem
  Friend WithEvents mnuNew As ToolStripMenuItem
  ''' <summary>
  ''' Despite the MenuItem names, ToolStripMenuItem1, ToolStripMenuItem2 and ToolStripMenuItem3 are
  ''' typed as ToolStripSeparator, so they only divide menu groups.
  ''' </summary>
  Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
  Friend WithEvents mnuPageSetup As ToolStripMenuItem
  Friend WithEvents mnuPrint As ToolStripMenuItem
  Friend WithEvents mnuPrintPreview As ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
  Friend WithEvents mnuClose As ToolStripMenuItem
  Friend WithEvents mnuSave As ToolStripMenuItem
  Friend WithEvents mnuSaveAs As ToolStripMenuItem
  Friend WithEvents mnuSplit As ToolStripMenuItem
  Friend WithEvents mnuCut As ToolStripMenuItem
  Friend WithEvents mnuCopy As ToolStripMenuItem
  Friend WithEvents mnuPaste As ToolStripMenuItem
  Friend WithEvents mnuDelete As ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
  Friend WithEvents mnuSelectAll As ToolStripMenuItem
  Friend WithEvents mnuLABEL As ToolStripMenuItem
  Friend WithEvents mnuBDAY As ToolStripMenuItem
  Friend WithEvents mnuTEL As ToolStripMenuItem
  Friend WithEvents mnuEMAIL As ToolStripMenuItem
  Friend WithEvents mnuTITLE As ToolStripMenuItem
  Friend WithEvents mnuORG As ToolStripMenuItem
  Friend WithEvents mnuROLE As ToolStripMenuItem
End Class
