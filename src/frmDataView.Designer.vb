Partial Class frmDataView
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(frmDataView))
        FormMenuStrip = New MenuStrip()
        FileToolStripMenuItem = New ToolStripMenuItem()
        mnuNew = New ToolStripMenuItem()
        mnuSave = New ToolStripMenuItem()
        mnuSaveAs = New ToolStripMenuItem()
        mnuSplit = New ToolStripMenuItem()
        mnuDeleteSingle = New ToolStripMenuItem()
        mnuGoTo = New ToolStripMenuItem()
        mnuGoToIndex = New ToolStripMenuItem()
        ToolStripSeparator4 = New ToolStripSeparator()
        mnuGoToFirst = New ToolStripMenuItem()
        mnuGoToPrev = New ToolStripMenuItem()
        mnuGoToNext = New ToolStripMenuItem()
        mnuGoToLast = New ToolStripMenuItem()
        ToolStripMenuItem1 = New ToolStripSeparator()
        mnuPageSetup = New ToolStripMenuItem()
        mnuPrint = New ToolStripMenuItem()
        mnuPrintPreview = New ToolStripMenuItem()
        ToolStripMenuItem2 = New ToolStripSeparator()
        mnuClose = New ToolStripMenuItem()
        EditToolStripMenuItem = New ToolStripMenuItem()
        mnuCut = New ToolStripMenuItem()
        mnuCopy = New ToolStripMenuItem()
        mnuPaste = New ToolStripMenuItem()
        mnuDelete = New ToolStripMenuItem()
        ToolStripMenuItem3 = New ToolStripSeparator()
        mnuSelectAll = New ToolStripMenuItem()
        AddToolStripMenuItem = New ToolStripMenuItem()
        mnuADR = New ToolStripMenuItem()
        mnuLABEL = New ToolStripMenuItem()
        mnuBDAY = New ToolStripMenuItem()
        mnuTEL = New ToolStripMenuItem()
        mnuEMAIL = New ToolStripMenuItem()
        mnuTITLE = New ToolStripMenuItem()
        mnuORG = New ToolStripMenuItem()
        mnuROLE = New ToolStripMenuItem()
        mnuNICKNAME = New ToolStripMenuItem()
        mnuNOTE = New ToolStripMenuItem()
        mnuURL = New ToolStripMenuItem()
        mnuPHOTO = New ToolStripMenuItem()
        mnuLOGO = New ToolStripMenuItem()
        ToolStripMenuItem4 = New ToolStripSeparator()
        mnuCUSTOM = New ToolStripMenuItem()
        ToolsToolStripMenuItem = New ToolStripMenuItem()
        mnuDeleteDuplicatesUIDs = New ToolStripMenuItem()
        mnuEraseEmptyEntries = New ToolStripMenuItem()
        mnuMergeTelephoneNumbers = New ToolStripMenuItem()
        mnuMergeBirthdate = New ToolStripMenuItem()
        mnuDeleteExactDuplicates = New ToolStripMenuItem()
        ToolStripMenuItem5 = New ToolStripSeparator()
        mnuApplyAll = New ToolStripMenuItem()
        FormToolStrip = New ToolStrip()
        ToolStripButtonSave = New ToolStripButton()
        ToolStripButtonRefresh = New ToolStripButton()
        ToolStripButtonDelete = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        ToolStripButtonFirst = New ToolStripButton()
        ToolStripButtonPrev = New ToolStripButton()
        lblPos = New ToolStripLabel()
        ToolStripButtonNext = New ToolStripButton()
        ToolStripButtonLast = New ToolStripButton()
        ToolStripSeparator2 = New ToolStripSeparator()
        ToolStripTextSearch = New ToolStripTextBox()
        ToolStripButtonSearch = New ToolStripButton()
        ToolStripSeparator3 = New ToolStripSeparator()
        ToolStripButtonExit = New ToolStripButton()
        ToolStripButton1 = New ToolStripButton()
        StatusBar = New StatusStrip()
        StatusMsg = New ToolStripStatusLabel()
        Rev = New ToolStripStatusLabel()
        Version = New ToolStripStatusLabel()
        pnlClient = New Panel()
        SetSaveFileDialog(New SaveFileDialog())
        FormMenuStrip.SuspendLayout()
        FormToolStrip.SuspendLayout()
        StatusBar.SuspendLayout()
        SuspendLayout()
        ' FormMenuStrip
        FormMenuStrip.Items.AddRange(New ToolStripItem() {FileToolStripMenuItem, EditToolStripMenuItem, AddToolStripMenuItem, ToolsToolStripMenuItem})
        FormMenuStrip.Location = New Point(0, 0)
        FormMenuStrip.Name = "FormMenuStrip"
        FormMenuStrip.Size = New Size(540, 24)
        FormMenuStrip.TabIndex = 0
        FormMenuStrip.Text = "MenuStrip1"
        ' FileToolStripMenuItem
        FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuNew, mnuSave, mnuSaveAs, mnuSplit, mnuDeleteSingle, mnuGoTo, ToolStripMenuItem1, mnuPageSetup, mnuPrint, mnuPrintPreview, ToolStripMenuItem2, mnuClose})
        FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        FileToolStripMenuItem.Size = New Size(37, 20)
        FileToolStripMenuItem.Text = "File"
        ' mnuNew
        mnuNew.Image = My.Resources.Resources.page_white
        mnuNew.Name = "mnuNew"
        mnuNew.ShortcutKeys = Keys.Control Or Keys.N
        mnuNew.Size = New Size(186, 22)
        mnuNew.Text = "New"
        mnuNew.Visible = False
        ' mnuSave
        mnuSave.Name = "mnuSave"
        mnuSave.ShortcutKeys = Keys.Control Or Keys.S
        mnuSave.Size = New Size(186, 22)
        mnuSave.Text = "Save"
        ' mnuSaveAs
        mnuSaveAs.Name = "mnuSaveAs"
        mnuSaveAs.ShortcutKeys = Keys.Control Or Keys.Shift Or Keys.S
        mnuSaveAs.Size = New Size(186, 22)
        mnuSaveAs.Text = "Save as..."
        ' mnuSplit
        mnuSplit.Name = "mnuSplit"
        mnuSplit.Size = New Size(186, 22)
        mnuSplit.Text = "Split"
        ' mnuDeleteSingle
        mnuDeleteSingle.Name = "mnuDeleteSingle"
        mnuDeleteSingle.Size = New Size(186, 22)
        mnuDeleteSingle.Text = "Delete current contact"
        ' mnuGoTo
        mnuGoTo.DropDownItems.AddRange(New ToolStripItem() {mnuGoToIndex, ToolStripSeparator4, mnuGoToFirst, mnuGoToPrev, mnuGoToNext, mnuGoToLast})
        mnuGoTo.Name = "mnuGoTo"
        mnuGoTo.Size = New Size(186, 22)
        mnuGoTo.Text = "Go to"
        ' mnuGoToIndex
        mnuGoToIndex.Name = "mnuGoToIndex"
        mnuGoToIndex.Size = New Size(169, 22)
        mnuGoToIndex.Text = "Number..."
        ' ToolStripSeparator4
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(166, 6)
        ' mnuGoToFirst
        mnuGoToFirst.Image = My.Resources.Resources.resultset_first
        mnuGoToFirst.Name = "mnuGoToFirst"
        mnuGoToFirst.ShortcutKeys = Keys.Alt Or Keys.Home
        mnuGoToFirst.Size = New Size(169, 22)
        mnuGoToFirst.Text = "First"
        ' mnuGoToPrev
        mnuGoToPrev.Image = My.Resources.Resources.resultset_previous
        mnuGoToPrev.Name = "mnuGoToPrev"
        mnuGoToPrev.ShortcutKeys = Keys.Alt Or Keys.Left
        mnuGoToPrev.Size = New Size(169, 22)
        mnuGoToPrev.Text = "Previous"
        ' mnuGoToNext
        mnuGoToNext.Image = My.Resources.Resources.resultset_next
        mnuGoToNext.Name = "mnuGoToNext"
        mnuGoToNext.ShortcutKeys = Keys.Alt Or Keys.Right
        mnuGoToNext.Size = New Size(169, 22)
        mnuGoToNext.Text = "Next"
        ' mnuGoToLast
        mnuGoToLast.Image = My.Resources.Resources.resultset_last
        mnuGoToLast.Name = "mnuGoToLast"
        mnuGoToLast.ShortcutKeys = Keys.Alt Or Keys.End
        mnuGoToLast.Size = New Size(169, 22)
        mnuGoToLast.Text = "Last"
        ' ToolStripMenuItem1
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(183, 6)
        ' mnuPageSetup
        mnuPageSetup.Name = "mnuPageSetup"
        mnuPageSetup.Size = New Size(186, 22)
        mnuPageSetup.Text = "Page set up"
        ' mnuPrint
        mnuPrint.Image = My.Resources.Resources.printer
        mnuPrint.Name = "mnuPrint"
        mnuPrint.ShortcutKeys = Keys.Control Or Keys.P
        mnuPrint.Size = New Size(186, 22)
        mnuPrint.Text = "Print"
        ' mnuPrintPreview
        mnuPrintPreview.Image = My.Resources.Resources.page_white_magnify
        mnuPrintPreview.Name = "mnuPrintPreview"
        mnuPrintPreview.Size = New Size(186, 22)
        mnuPrintPreview.Text = "Print preview"
        ' ToolStripMenuItem2
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(183, 6)
        ' mnuClose
        mnuClose.Image = My.Resources.Resources.door_out
        mnuClose.Name = "mnuClose"
        mnuClose.Size = New Size(186, 22)
        mnuClose.Text = "Exit"
        ' EditToolStripMenuItem
        EditToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuCut, mnuCopy, mnuPaste, mnuDelete, ToolStripMenuItem3, mnuSelectAll})
        EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        EditToolStripMenuItem.Size = New Size(39, 20)
        EditToolStripMenuItem.Text = "Edit"
        ' mnuCut
        mnuCut.Image = My.Resources.Resources.cut
        mnuCut.Name = "mnuCut"
        mnuCut.ShortcutKeys = Keys.Control Or Keys.X
        mnuCut.Size = New Size(164, 22)
        mnuCut.Text = "Cut"
        ' mnuCopy
        mnuCopy.Image = My.Resources.Resources.page_copy
        mnuCopy.Name = "mnuCopy"
        mnuCopy.ShortcutKeys = Keys.Control Or Keys.C
        mnuCopy.Size = New Size(164, 22)
        mnuCopy.Text = "Copy"
        ' mnuPaste
        mnuPaste.Image = My.Resources.Resources.page_paste
        mnuPaste.Name = "mnuPaste"
        mnuPaste.ShortcutKeys = Keys.Control Or Keys.V
        mnuPaste.Size = New Size(164, 22)
        mnuPaste.Text = "Paste"
        ' mnuDelete
        mnuDelete.Name = "mnuDelete"
        mnuDelete.ShortcutKeys = Keys.Delete
        mnuDelete.Size = New Size(164, 22)
        mnuDelete.Text = "Delete"
        ' ToolStripMenuItem3
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(161, 6)
        ' mnuSelectAll
        mnuSelectAll.Name = "mnuSelectAll"
        mnuSelectAll.ShortcutKeys = Keys.Control Or Keys.A
        mnuSelectAll.Size = New Size(164, 22)
        mnuSelectAll.Text = "Select all"
        ' AddToolStripMenuItem
        AddToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuADR, mnuLABEL, mnuBDAY, mnuTEL, mnuEMAIL, mnuTITLE, mnuORG, mnuROLE, mnuNICKNAME, mnuNOTE, mnuURL, mnuPHOTO, mnuLOGO, ToolStripMenuItem4, mnuCUSTOM})
        AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        AddToolStripMenuItem.Size = New Size(41, 20)
        AddToolStripMenuItem.Text = "Add"
        ' mnuADR
        mnuADR.Name = "mnuADR"
        mnuADR.Size = New Size(177, 22)
        mnuADR.Text = "ADR (Address)"
        ' mnuLABEL
        mnuLABEL.Name = "mnuLABEL"
        mnuLABEL.Size = New Size(177, 22)
        mnuLABEL.Text = "LABEL (Address)"
        ' mnuBDAY
        mnuBDAY.Name = "mnuBDAY"
        mnuBDAY.Size = New Size(177, 22)
        mnuBDAY.Text = "BDAY (Birthdate)"
        ' mnuTEL
        mnuTEL.Name = "mnuTEL"
        mnuTEL.Size = New Size(177, 22)
        mnuTEL.Text = "TEL (Telephone)"
        ' mnuEMAIL
        mnuEMAIL.Name = "mnuEMAIL"
        mnuEMAIL.Size = New Size(177, 22)
        mnuEMAIL.Text = "EMAIL"
        ' mnuTITLE
        mnuTITLE.Name = "mnuTITLE"
        mnuTITLE.Size = New Size(177, 22)
        mnuTITLE.Text = "TITLE (Job Title)"
        ' mnuORG
        mnuORG.Name = "mnuORG"
        mnuORG.Size = New Size(177, 22)
        mnuORG.Text = "ORG (Organisation)"
        ' mnuROLE
        mnuROLE.Name = "mnuROLE"
        mnuROLE.Size = New Size(177, 22)
        mnuROLE.Text = "ROLE (Job Role)"
        ' mnuNICKNAME
        mnuNICKNAME.Name = "mnuNICKNAME"
        mnuNICKNAME.Size = New Size(177, 22)
        mnuNICKNAME.Text = "NICKNAME"
        ' mnuNOTE
        mnuNOTE.Name = "mnuNOTE"
        mnuNOTE.Size = New Size(177, 22)
        mnuNOTE.Text = "NOTE"
        ' mnuURL
        mnuURL.Name = "mnuURL"
        mnuURL.Size = New Size(177, 22)
        mnuURL.Text = "URL"
        ' mnuPHOTO
        mnuPHOTO.Name = "mnuPHOTO"
        mnuPHOTO.Size = New Size(177, 22)
        mnuPHOTO.Text = "PHOTO"
        ' mnuLOGO
        mnuLOGO.Name = "mnuLOGO"
        mnuLOGO.Size = New Size(177, 22)
        mnuLOGO.Text = "LOGO"
        ' ToolStripMenuItem4
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        ToolStripMenuItem4.Size = New Size(174, 6)
        ' mnuCUSTOM
        mnuCUSTOM.Name = "mnuCUSTOM"
        mnuCUSTOM.Size = New Size(177, 22)
        mnuCUSTOM.Text = "Custom field"
        ' ToolsToolStripMenuItem
        ToolsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuDeleteDuplicatesUIDs, mnuEraseEmptyEntries, mnuMergeTelephoneNumbers, mnuMergeBirthdate, mnuDeleteExactDuplicates, ToolStripMenuItem5, mnuApplyAll})
        ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        ToolsToolStripMenuItem.Size = New Size(46, 20)
        ToolsToolStripMenuItem.Text = "Tools"
        ' mnuDeleteDuplicatesUIDs
        mnuDeleteDuplicatesUIDs.Name = "mnuDeleteDuplicatesUIDs"
        mnuDeleteDuplicatesUIDs.Size = New Size(217, 22)
        mnuDeleteDuplicatesUIDs.Text = "Delete duplicates UIDs"
        ' mnuEraseEmptyEntries
        mnuEraseEmptyEntries.Name = "mnuEraseEmptyEntries"
        mnuEraseEmptyEntries.Size = New Size(217, 22)
        mnuEraseEmptyEntries.Text = "Erase empty entries"
        ' mnuMergeTelephoneNumbers
        mnuMergeTelephoneNumbers.Name = "mnuMergeTelephoneNumbers"
        mnuMergeTelephoneNumbers.Size = New Size(217, 22)
        mnuMergeTelephoneNumbers.Text = "Merge telephone numbers"
        ' mnuMergeBirthdate
        mnuMergeBirthdate.Name = "mnuMergeBirthdate"
        mnuMergeBirthdate.Size = New Size(217, 22)
        mnuMergeBirthdate.Text = "Merge Birthdate"
        ' mnuDeleteExactDuplicates
        mnuDeleteExactDuplicates.Name = "mnuDeleteExactDuplicates"
        mnuDeleteExactDuplicates.Size = New Size(217, 22)
        mnuDeleteExactDuplicates.Text = "Delete exact duplicates"
        ' ToolStripMenuItem5
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New Size(214, 6)
        ' mnuApplyAll
        mnuApplyAll.Name = "mnuApplyAll"
        mnuApplyAll.Size = New Size(217, 22)
        mnuApplyAll.Text = "Apply all"
        ' FormToolStrip
        FormToolStrip.Items.AddRange(New ToolStripItem() {ToolStripButtonSave, ToolStripButtonRefresh, ToolStripButtonDelete, ToolStripSeparator1, ToolStripButtonFirst, ToolStripButtonPrev, lblPos, ToolStripButtonNext, ToolStripButtonLast, ToolStripSeparator2, ToolStripTextSearch, ToolStripButtonSearch, ToolStripSeparator3, ToolStripButtonExit, ToolStripButton1})
        FormToolStrip.Location = New Point(0, 24)
        FormToolStrip.Name = "FormToolStrip"
        FormToolStrip.Size = New Size(540, 25)
        FormToolStrip.TabIndex = 1
        FormToolStrip.Text = "ToolStrip1"
        ' ToolStripButtonSave
        ToolStripButtonSave.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonSave.Image = My.Resources.Resources.disk
        ToolStripButtonSave.ImageTransparentColor = Color.Magenta
        ToolStripButtonSave.Name = "ToolStripButtonSave"
        ToolStripButtonSave.Size = New Size(23, 22)
        ToolStripButtonSave.Text = "Save changes"
        ' ToolStripButtonRefresh
        ToolStripButtonRefresh.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonRefresh.Image = My.Resources.Resources.arrow_refresh
        ToolStripButtonRefresh.ImageTransparentColor = Color.Magenta
        ToolStripButtonRefresh.Name = "ToolStripButtonRefresh"
        ToolStripButtonRefresh.Size = New Size(23, 22)
        ToolStripButtonRefresh.Text = "Refresh"
        ' ToolStripButtonDelete
        ToolStripButtonDelete.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonDelete.Image = My.Resources.Resources.cross
        ToolStripButtonDelete.ImageTransparentColor = Color.Magenta
        ToolStripButtonDelete.Name = "ToolStripButtonDelete"
        ToolStripButtonDelete.Size = New Size(23, 22)
        ToolStripButtonDelete.Text = "Delete contact"
        ToolStripButtonDelete.ToolTipText = "Delete contact"
        ' ToolStripSeparator1
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 25)
        ' ToolStripButtonFirst
        ToolStripButtonFirst.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonFirst.Image = My.Resources.Resources.resultset_first
        ToolStripButtonFirst.ImageTransparentColor = Color.Magenta
        ToolStripButtonFirst.Name = "ToolStripButtonFirst"
        ToolStripButtonFirst.Size = New Size(23, 22)
        ToolStripButtonFirst.Text = "First contact"
        ' ToolStripButtonPrev
        ToolStripButtonPrev.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonPrev.Image = My.Resources.Resources.resultset_previous
        ToolStripButtonPrev.ImageTransparentColor = Color.Magenta
        ToolStripButtonPrev.Name = "ToolStripButtonPrev"
        ToolStripButtonPrev.Size = New Size(23, 22)
        ToolStripButtonPrev.Text = "Previous contact"
        ' lblPos
        lblPos.AutoSize = False
        lblPos.DoubleClickEnabled = True
        lblPos.Name = "lblPos"
        lblPos.Size = New Size(32, 22)
        lblPos.Text = "0"
        ' ToolStripButtonNext
        ToolStripButtonNext.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonNext.Image = My.Resources.Resources.resultset_next
        ToolStripButtonNext.ImageTransparentColor = Color.Magenta
        ToolStripButtonNext.Name = "ToolStripButtonNext"
        ToolStripButtonNext.Size = New Size(23, 22)
        ToolStripButtonNext.Text = "Next contact"
        ' ToolStripButtonLast
        ToolStripButtonLast.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonLast.Image = My.Resources.Resources.resultset_last
        ToolStripButtonLast.ImageTransparentColor = Color.Magenta
        ToolStripButtonLast.Name = "ToolStripButtonLast"
        ToolStripButtonLast.Size = New Size(23, 22)
        ToolStripButtonLast.Text = "Last contact"
        ' ToolStripSeparator2
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 25)
        ' ToolStripTextSearch
        ToolStripTextSearch.Name = "ToolStripTextSearch"
        ToolStripTextSearch.Size = New Size(100, 25)
        ToolStripTextSearch.ToolTipText = "Name"
        ' ToolStripButtonSearch
        ToolStripButtonSearch.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonSearch.Image = My.Resources.Resources.zoom
        ToolStripButtonSearch.ImageTransparentColor = Color.Magenta
        ToolStripButtonSearch.Name = "ToolStripButtonSearch"
        ToolStripButtonSearch.Size = New Size(23, 22)
        ToolStripButtonSearch.Text = "Search contact"
        ' ToolStripSeparator3
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 25)
        ' ToolStripButtonExit
        ToolStripButtonExit.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButtonExit.Image = My.Resources.Resources.door_out
        ToolStripButtonExit.ImageTransparentColor = Color.Magenta
        ToolStripButtonExit.Name = "ToolStripButtonExit"
        ToolStripButtonExit.Size = New Size(23, 22)
        ToolStripButtonExit.Text = "Close preview"
        ' ToolStripButton1
        ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), Image)
        ToolStripButton1.ImageTransparentColor = Color.Magenta
        ToolStripButton1.Name = "ToolStripButton1"
        ToolStripButton1.Size = New Size(23, 22)
        ToolStripButton1.Text = "Print preview"
        ToolStripButton1.Visible = False
        ' StatusBar
        StatusBar.Items.AddRange(New ToolStripItem() {StatusMsg, Rev, Version})
        StatusBar.Location = New Point(0, 402)
        StatusBar.Name = "StatusBar"
        StatusBar.Size = New Size(540, 22)
        StatusBar.TabIndex = 2
        StatusBar.Text = "StatusStrip1"
        ' StatusMsg
        StatusMsg.AutoSize = False
        StatusMsg.ImageAlign = ContentAlignment.MiddleLeft
        StatusMsg.Name = "StatusMsg"
        StatusMsg.Overflow = ToolStripItemOverflow.Never
        StatusMsg.Size = New Size(345, 17)
        StatusMsg.Spring = True
        StatusMsg.TextAlign = ContentAlignment.MiddleLeft
        ' Rev
        Rev.AutoSize = False
        Rev.Name = "Rev"
        Rev.Overflow = ToolStripItemOverflow.Never
        Rev.Size = New Size(150, 17)
        ' Version
        Version.AutoSize = False
        Version.DisplayStyle = ToolStripItemDisplayStyle.Text
        Version.Name = "Version"
        Version.Overflow = ToolStripItemOverflow.Never
        Version.Size = New Size(30, 17)
        ' pnlClient
        pnlClient.AutoScroll = True
        pnlClient.BackColor = SystemColors.Control
        pnlClient.Dock = DockStyle.Fill
        pnlClient.Location = New Point(0, 49)
        pnlClient.Name = "pnlClient"
        pnlClient.Size = New Size(540, 353)
        pnlClient.TabIndex = 3
        ' saveFileDialog1
        GetSaveFileDialog().DefaultExt = "csv"
        GetSaveFileDialog().Filter = "CSV files (*.csv)|*.csv"
        GetSaveFileDialog().Title = "Split to..."
        ' frmDataView
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(540, 424)
        Controls.Add(pnlClient)
        Controls.Add(StatusBar)
        Controls.Add(FormToolStrip)
        Controls.Add(FormMenuStrip)
        DoubleBuffered = True
        MainMenuStrip = FormMenuStrip
        Name = "frmDataView"
        FormMenuStrip.ResumeLayout(False)
        FormMenuStrip.PerformLayout()
        FormToolStrip.ResumeLayout(False)
        FormToolStrip.PerformLayout()
        StatusBar.ResumeLayout(False)
        StatusBar.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
