Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        _components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        MainMenu = New System.Windows.Forms.MenuStrip()
        FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        BrowseFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        PageSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ZzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        MergeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        SplitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        mnuTitles = New System.Windows.Forms.ToolStripMenuItem()
        mnuIcons = New System.Windows.Forms.ToolStripMenuItem()
        mnuList = New System.Windows.Forms.ToolStripMenuItem()
        mnuDetails = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        ChooseDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FileCol0 = New System.Windows.Forms.ToolStripMenuItem()
        fileCol1 = New System.Windows.Forms.ToolStripMenuItem()
        fileCol2 = New System.Windows.Forms.ToolStripMenuItem()
        fileCol3 = New System.Windows.Forms.ToolStripMenuItem()
        fileCol4 = New System.Windows.Forms.ToolStripMenuItem()
        fileCol5 = New System.Windows.Forms.ToolStripMenuItem()
        fileCol6 = New System.Windows.Forms.ToolStripMenuItem()
        fileCol7 = New System.Windows.Forms.ToolStripMenuItem()
        mnuDirections = New System.Windows.Forms.ToolStripMenuItem()
        mnuSkype = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        mnuImagePreview = New System.Windows.Forms.ToolStripMenuItem()
        mnuPreviewOnTop = New System.Windows.Forms.ToolStripMenuItem()
        mnuPreviewZoom = New System.Windows.Forms.ToolStripMenuItem()
        zoom100 = New System.Windows.Forms.ToolStripMenuItem()
        zoom50 = New System.Windows.Forms.ToolStripMenuItem()
        ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FindAVCardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FindDuplicatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FindDuplicatesPlusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        AddFormattedNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        AddPhonePrefixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        RenameFormattedNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FlatFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        BackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        mnuUpdateREV = New System.Windows.Forms.ToolStripMenuItem()
        HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CustomerSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        AboutVCardOrganizerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        MainStrip = New System.Windows.Forms.ToolStrip()
        ToolStripNew = New System.Windows.Forms.ToolStripButton()
        ToolStripRefresh = New System.Windows.Forms.ToolStripButton()
        ToolStripBrowse = New System.Windows.Forms.ToolStripButton()
        ToolStripFind = New System.Windows.Forms.ToolStripButton()
        ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        txtFilter = New System.Windows.Forms.ToolStripTextBox()
        ToolStripFilter = New System.Windows.Forms.ToolStripButton()
        staBar = New System.Windows.Forms.StatusStrip()
        ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        ToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        SetLargeImageList(New System.Windows.Forms.ImageList(_components))
        SetSmallImageList(New System.Windows.Forms.ImageList(_components))
        SetFileWatcher(New System.IO.FileSystemWatcher())
        picView = New System.Windows.Forms.PictureBox()
        SetListContextMenu(New System.Windows.Forms.ContextMenuStrip(_components))
        OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        lvwView = New vCardOrganizer.ListViewPlus()
        SetFileNameColumn(New System.Windows.Forms.ColumnHeader())
        N = New System.Windows.Forms.ColumnHeader()
        SetPhoneColumn(New System.Windows.Forms.ColumnHeader())
        SetPhonePrefColumn(New System.Windows.Forms.ColumnHeader())
        SetPhoneWorkColumn(New System.Windows.Forms.ColumnHeader())
        SetPhoneHomeColumn(New System.Windows.Forms.ColumnHeader())
        SetPhoneCellColumn(New System.Windows.Forms.ColumnHeader())
        EMAIL = New System.Windows.Forms.ColumnHeader()
        MainMenu.SuspendLayout()
        MainStrip.SuspendLayout()
        staBar.SuspendLayout()
        CType(GetFileWatcher(), System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picView, System.ComponentModel.ISupportInitialize).BeginInit()
        GetListContextMenu().SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {FileToolStripMenuItem, EditToolStripMenuItem, ViewToolStripMenuItem, ToolsToolStripMenuItem, HelpToolStripMenuItem})
        MainMenu.Location = New System.Drawing.Point(0, 0)
        MainMenu.Name = "MainMenu"
        MainMenu.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        MainMenu.Size = New System.Drawing.Size(547, 24)
        MainMenu.TabIndex = 10
        MainMenu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {NewToolStripMenuItem, BrowseFolderToolStripMenuItem, SettingsToolStripMenuItem, ToolStripMenuItem1, ExportToolStripMenuItem, ToolStripMenuItem15, PageSetupToolStripMenuItem, PrintToolStripMenuItem, PrintPreviewToolStripMenuItem, ToolStripMenuItem2, ExitToolStripMenuItem})
        FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        NewToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.page_white
        NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        NewToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        NewToolStripMenuItem.Text = "New..."
        '
        'BrowseFolderToolStripMenuItem
        '
        BrowseFolderToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.folder_explore
        BrowseFolderToolStripMenuItem.Name = "BrowseFolderToolStripMenuItem"
        BrowseFolderToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        BrowseFolderToolStripMenuItem.Text = "Browse Folder"
        '
        'SettingsToolStripMenuItem
        '
        SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        SettingsToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        SettingsToolStripMenuItem.Text = "Settings..."
        '
        'ToolStripMenuItem1
        '
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New System.Drawing.Size(146, 6)
        '
        'ExportToolStripMenuItem
        '
        ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        ExportToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        ExportToolStripMenuItem.Text = "Export..."
        '
        'ToolStripMenuItem15
        '
        ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        ToolStripMenuItem15.Size = New System.Drawing.Size(146, 6)
        '
        'PageSetupToolStripMenuItem
        '
        PageSetupToolStripMenuItem.Name = "PageSetupToolStripMenuItem"
        PageSetupToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        PageSetupToolStripMenuItem.Text = "Page Setup..."
        '
        'PrintToolStripMenuItem
        '
        PrintToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.printer
        PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        PrintToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        PrintToolStripMenuItem.Text = "Print..."
        '
        'PrintPreviewToolStripMenuItem
        '
        PrintPreviewToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.page_white_magnify
        PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        PrintPreviewToolStripMenuItem.Text = "Print Preview..."
        '
        'ToolStripMenuItem2
        '
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New System.Drawing.Size(146, 6)
        '
        'ExitToolStripMenuItem
        '
        ExitToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.door_out
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        ExitToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        ExitToolStripMenuItem.Text = "Exit"
        '
        'EditToolStripMenuItem
        '
        EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {ZzToolStripMenuItem, CopyToolStripMenuItem, mnuPaste, DeleteToolStripMenuItem, MergeToolStripMenuItem1, SplitToolStripMenuItem, ToolStripMenuItem3, SelectAllToolStripMenuItem})
        EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        EditToolStripMenuItem.Text = "Edit"
        '
        'ZzToolStripMenuItem
        '
        ZzToolStripMenuItem.Name = "ZzToolStripMenuItem"
        ZzToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        ZzToolStripMenuItem.Text = "zzz"
        ZzToolStripMenuItem.Visible = False
        '
        'CopyToolStripMenuItem
        '
        CopyToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.page_copy
        CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        CopyToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        CopyToolStripMenuItem.Text = "Copy"
        '
        'mnuPaste
        '
        mnuPaste.Image = Global.vCardOrganizer.My.Resources.Resources.page_paste
        mnuPaste.Name = "mnuPaste"
        mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        mnuPaste.Size = New System.Drawing.Size(164, 22)
        mnuPaste.Text = "Paste"
        '
        'DeleteToolStripMenuItem
        '
        DeleteToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.cross
        DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        DeleteToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        DeleteToolStripMenuItem.Text = "Delete"
        '
        'MergeToolStripMenuItem1
        '
        MergeToolStripMenuItem1.Image = Global.vCardOrganizer.My.Resources.Resources.arrow_join
        MergeToolStripMenuItem1.Name = "MergeToolStripMenuItem1"
        MergeToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        MergeToolStripMenuItem1.Size = New System.Drawing.Size(164, 22)
        MergeToolStripMenuItem1.Text = "Merge"
        '
        'SplitToolStripMenuItem
        '
        SplitToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.arrow_divide
        SplitToolStripMenuItem.Name = "SplitToolStripMenuItem"
        SplitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        SplitToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        SplitToolStripMenuItem.Text = "Split"
        '
        'ToolStripMenuItem3
        '
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New System.Drawing.Size(161, 6)
        '
        'SelectAllToolStripMenuItem
        '
        SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        SelectAllToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        SelectAllToolStripMenuItem.Text = "Select All"
        '
        'ViewToolStripMenuItem
        '
        ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuTitles, mnuIcons, mnuList, mnuDetails, ToolStripMenuItem7, ChooseDetailsToolStripMenuItem, mnuDirections, mnuSkype, ToolStripMenuItem16, mnuImagePreview, mnuPreviewOnTop, mnuPreviewZoom})
        ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        ViewToolStripMenuItem.Text = "View"
        '
        'mnuTitles
        '
        mnuTitles.Name = "mnuTitles"
        mnuTitles.Size = New System.Drawing.Size(154, 22)
        mnuTitles.Text = "Titles View"
        '
        'mnuIcons
        '
        mnuIcons.Name = "mnuIcons"
        mnuIcons.Size = New System.Drawing.Size(154, 22)
        mnuIcons.Text = "Icons View"
        '
        'mnuList
        '
        mnuList.Name = "mnuList"
        mnuList.Size = New System.Drawing.Size(154, 22)
        mnuList.Text = "List View"
        '
        'mnuDetails
        '
        mnuDetails.Checked = True
        mnuDetails.CheckState = System.Windows.Forms.CheckState.Checked
        mnuDetails.Name = "mnuDetails"
        mnuDetails.Size = New System.Drawing.Size(154, 22)
        mnuDetails.Text = "Details View"
        '
        'ToolStripMenuItem7
        '
        ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        ToolStripMenuItem7.Size = New System.Drawing.Size(151, 6)
        '
        'ChooseDetailsToolStripMenuItem
        '
        ChooseDetailsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {FileCol0, fileCol1, fileCol2, fileCol3, fileCol4, fileCol5, fileCol6, fileCol7})
        ChooseDetailsToolStripMenuItem.Name = "ChooseDetailsToolStripMenuItem"
        ChooseDetailsToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        ChooseDetailsToolStripMenuItem.Text = "Choose Details"
        '
        'FileCol0
        '
        FileCol0.Checked = True
        FileCol0.CheckState = System.Windows.Forms.CheckState.Checked
        FileCol0.Enabled = False
        FileCol0.Name = "FileCol0"
        FileCol0.Size = New System.Drawing.Size(144, 22)
        FileCol0.Text = "Full Name"
        '
        'fileCol1
        '
        fileCol1.Checked = True
        fileCol1.CheckState = System.Windows.Forms.CheckState.Checked
        fileCol1.Name = "fileCol1"
        fileCol1.Size = New System.Drawing.Size(144, 22)
        fileCol1.Text = "Phone"
        '
        'fileCol2
        '
        fileCol2.Checked = True
        fileCol2.CheckState = System.Windows.Forms.CheckState.Checked
        fileCol2.Name = "fileCol2"
        fileCol2.Size = New System.Drawing.Size(144, 22)
        fileCol2.Text = "Mobile"
        '
        'fileCol3
        '
        fileCol3.Name = "fileCol3"
        fileCol3.Size = New System.Drawing.Size(144, 22)
        fileCol3.Text = "Fax"
        '
        'fileCol4
        '
        fileCol4.Name = "fileCol4"
        fileCol4.Size = New System.Drawing.Size(144, 22)
        fileCol4.Text = "Call Id"
        '
        'fileCol5
        '
        fileCol5.Name = "fileCol5"
        fileCol5.Size = New System.Drawing.Size(144, 22)
        fileCol5.Text = "Home"
        '
        'fileCol6
        '
        fileCol6.Name = "fileCol6"
        fileCol6.Size = New System.Drawing.Size(144, 22)
        fileCol6.Text = "Work"
        '
        'fileCol7
        '
        fileCol7.Checked = True
        fileCol7.CheckState = System.Windows.Forms.CheckState.Checked
        fileCol7.Name = "fileCol7"
        fileCol7.Size = New System.Drawing.Size(144, 22)
        fileCol7.Text = "Email"
        '
        'mnuDirections
        '
        mnuDirections.Checked = True
        mnuDirections.CheckState = System.Windows.Forms.CheckState.Checked
        mnuDirections.Name = "mnuDirections"
        mnuDirections.Size = New System.Drawing.Size(154, 22)
        mnuDirections.Text = "Directions"
        '
        'mnuSkype
        '
        mnuSkype.Checked = True
        mnuSkype.CheckState = System.Windows.Forms.CheckState.Checked
        mnuSkype.Name = "mnuSkype"
        mnuSkype.Size = New System.Drawing.Size(154, 22)
        mnuSkype.Text = "Skype"
        '
        'ToolStripMenuItem16
        '
        ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        ToolStripMenuItem16.Size = New System.Drawing.Size(151, 6)
        '
        'mnuImagePreview
        '
        mnuImagePreview.Name = "mnuImagePreview"
        mnuImagePreview.Size = New System.Drawing.Size(154, 22)
        mnuImagePreview.Text = "Show image preview"
        '
        'mnuPreviewOnTop
        '
        mnuPreviewOnTop.Name = "mnuPreviewOnTop"
        mnuPreviewOnTop.Size = New System.Drawing.Size(154, 22)
        mnuPreviewOnTop.Text = "Preview under"
        '
        'mnuPreviewZoom
        '
        mnuPreviewZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {zoom100, zoom50})
        mnuPreviewZoom.Name = "mnuPreviewZoom"
        mnuPreviewZoom.Size = New System.Drawing.Size(154, 22)
        mnuPreviewZoom.Text = "Preview Zoom"
        '
        'zoom100
        '
        zoom100.Checked = True
        zoom100.CheckState = System.Windows.Forms.CheckState.Checked
        zoom100.Name = "zoom100"
        zoom100.Size = New System.Drawing.Size(102, 22)
        zoom100.Text = "100%"
        '
        'zoom50
        '
        zoom50.Name = "zoom50"
        zoom50.Size = New System.Drawing.Size(102, 22)
        zoom50.Text = "50%"
        '
        'ToolsToolStripMenuItem
        '
        ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {FindAVCardToolStripMenuItem, FindDuplicatesToolStripMenuItem, FindDuplicatesPlusToolStripMenuItem, AddFormattedNameToolStripMenuItem, AddPhonePrefixToolStripMenuItem, RenameFormattedNameToolStripMenuItem, FlatFieldToolStripMenuItem, ToolStripMenuItem5, BackupToolStripMenuItem, RestoreToolStripMenuItem, ToolStripMenuItem6, OptionsToolStripMenuItem, mnuUpdateREV})
        ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        ToolsToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        ToolsToolStripMenuItem.Text = "Tools"
        '
        'FindAVCardToolStripMenuItem
        '
        FindAVCardToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.zoom
        FindAVCardToolStripMenuItem.Name = "FindAVCardToolStripMenuItem"
        FindAVCardToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        FindAVCardToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        FindAVCardToolStripMenuItem.Text = "Find a vCard"
        '
        'FindDuplicatesToolStripMenuItem
        '
        FindDuplicatesToolStripMenuItem.Name = "FindDuplicatesToolStripMenuItem"
        FindDuplicatesToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        FindDuplicatesToolStripMenuItem.Text = "Find Duplicates"
        '
        'FindDuplicatesPlusToolStripMenuItem
        '
        FindDuplicatesPlusToolStripMenuItem.Name = "FindDuplicatesPlusToolStripMenuItem"
        FindDuplicatesPlusToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        FindDuplicatesPlusToolStripMenuItem.Text = "Find Duplicates Plus"
        FindDuplicatesPlusToolStripMenuItem.Visible = False
        '
        'AddFormattedNameToolStripMenuItem
        '
        AddFormattedNameToolStripMenuItem.Name = "AddFormattedNameToolStripMenuItem"
        AddFormattedNameToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        AddFormattedNameToolStripMenuItem.Text = "Add Formatted Name..."
        '
        'AddPhonePrefixToolStripMenuItem
        '
        AddPhonePrefixToolStripMenuItem.Name = "AddPhonePrefixToolStripMenuItem"
        AddPhonePrefixToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        AddPhonePrefixToolStripMenuItem.Text = "Add Phone Prefix..."
        '
        'RenameFormattedNameToolStripMenuItem
        '
        RenameFormattedNameToolStripMenuItem.Name = "RenameFormattedNameToolStripMenuItem"
        RenameFormattedNameToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        RenameFormattedNameToolStripMenuItem.Text = "Rename Formatted Name..."
        '
        'FlatFieldToolStripMenuItem
        '
        FlatFieldToolStripMenuItem.Name = "FlatFieldToolStripMenuItem"
        FlatFieldToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        FlatFieldToolStripMenuItem.Text = "Flat Email..."
        '
        'ToolStripMenuItem5
        '
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New System.Drawing.Size(195, 6)
        '
        'BackupToolStripMenuItem
        '
        BackupToolStripMenuItem.Name = "BackupToolStripMenuItem"
        BackupToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        BackupToolStripMenuItem.Text = "Backup..."
        '
        'RestoreToolStripMenuItem
        '
        RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        RestoreToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        RestoreToolStripMenuItem.Text = "Restore..."
        '
        'ToolStripMenuItem6
        '
        ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        ToolStripMenuItem6.Size = New System.Drawing.Size(195, 6)
        '
        'OptionsToolStripMenuItem
        '
        OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        OptionsToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        OptionsToolStripMenuItem.Text = "Options..."
        OptionsToolStripMenuItem.Visible = False
        '
        'mnuUpdateREV
        '
        mnuUpdateREV.Name = "mnuUpdateREV"
        mnuUpdateREV.Size = New System.Drawing.Size(198, 22)
        mnuUpdateREV.Text = "Update REV"
        '
        'HelpToolStripMenuItem
        '
        HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {IndexToolStripMenuItem, CustomerSupportToolStripMenuItem, ToolStripMenuItem4, AboutVCardOrganizerToolStripMenuItem})
        HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        HelpToolStripMenuItem.Text = "Help"
        '
        'IndexToolStripMenuItem
        '
        IndexToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.book
        IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        IndexToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        IndexToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        IndexToolStripMenuItem.Text = "Index..."
        '
        'CustomerSupportToolStripMenuItem
        '
        CustomerSupportToolStripMenuItem.Name = "CustomerSupportToolStripMenuItem"
        CustomerSupportToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        CustomerSupportToolStripMenuItem.Text = "Customer Support..."
        '
        'ToolStripMenuItem4
        '
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        ToolStripMenuItem4.Size = New System.Drawing.Size(189, 6)
        '
        'AboutVCardOrganizerToolStripMenuItem
        '
        AboutVCardOrganizerToolStripMenuItem.Image = Global.vCardOrganizer.My.Resources.Resources.information
        AboutVCardOrganizerToolStripMenuItem.Name = "AboutVCardOrganizerToolStripMenuItem"
        AboutVCardOrganizerToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        AboutVCardOrganizerToolStripMenuItem.Text = "About..."
        '
        'MainStrip
        '
        MainStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {ToolStripNew, ToolStripRefresh, ToolStripBrowse, ToolStripFind, ToolStripLabel1, txtFilter, ToolStripFilter})
        MainStrip.Location = New System.Drawing.Point(0, 24)
        MainStrip.Name = "MainStrip"
        MainStrip.Size = New System.Drawing.Size(547, 25)
        MainStrip.TabIndex = 11
        MainStrip.Text = "ToolStrip1"
        '
        'ToolStripNew
        '
        ToolStripNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripNew.Image = Global.vCardOrganizer.My.Resources.Resources.page_white
        ToolStripNew.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripNew.Name = "ToolStripNew"
        ToolStripNew.Size = New System.Drawing.Size(23, 22)
        ToolStripNew.Text = "New"
        '
        'ToolStripRefresh
        '
        ToolStripRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripRefresh.Image = Global.vCardOrganizer.My.Resources.Resources.arrow_refresh
        ToolStripRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripRefresh.Name = "ToolStripRefresh"
        ToolStripRefresh.Size = New System.Drawing.Size(23, 22)
        ToolStripRefresh.Text = "Refresh Folder"
        '
        'ToolStripBrowse
        '
        ToolStripBrowse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripBrowse.Image = Global.vCardOrganizer.My.Resources.Resources.folder_explore
        ToolStripBrowse.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripBrowse.Name = "ToolStripBrowse"
        ToolStripBrowse.Size = New System.Drawing.Size(23, 22)
        ToolStripBrowse.Text = "Browse Folder"
        '
        'ToolStripFind
        '
        ToolStripFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripFind.Image = Global.vCardOrganizer.My.Resources.Resources.zoom
        ToolStripFind.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripFind.Name = "ToolStripFind"
        ToolStripFind.Size = New System.Drawing.Size(23, 22)
        ToolStripFind.Text = "Find a vCard"
        '
        'ToolStripLabel1
        '
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New System.Drawing.Size(36, 22)
        ToolStripLabel1.Text = "Filter:"
        '
        'txtFilter
        '
        txtFilter.Name = "txtFilter"
        txtFilter.Size = New System.Drawing.Size(116, 25)
        '
        'ToolStripFilter
        '
        ToolStripFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripFilter.Image = Global.vCardOrganizer.My.Resources.Resources.filter
        ToolStripFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        ToolStripFilter.Name = "ToolStripFilter"
        ToolStripFilter.Size = New System.Drawing.Size(23, 22)
        ToolStripFilter.Text = "Filter"
        '
        'staBar
        '
        staBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {ToolStripStatusLabel, ToolStripProgressBar})
        staBar.Location = New System.Drawing.Point(0, 383)
        staBar.Name = "staBar"
        staBar.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        staBar.Size = New System.Drawing.Size(547, 22)
        staBar.TabIndex = 12
        '
        'ToolStripStatusLabel
        '
        ToolStripStatusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        ToolStripStatusLabel.Size = New System.Drawing.Size(530, 17)
        ToolStripStatusLabel.Spring = True
        ToolStripStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar
        '
        ToolStripProgressBar.Name = "ToolStripProgressBar"
        ToolStripProgressBar.Size = New System.Drawing.Size(117, 18)
        ToolStripProgressBar.Visible = False
        '
        'LargeImageList
        '
        GetLargeImageList().ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        GetLargeImageList().ImageStream = CType(resources.GetObject("LargeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        GetLargeImageList().TransparentColor = System.Drawing.Color.Transparent
        GetLargeImageList().Images.SetKeyName(0, "")
        GetLargeImageList().Images.SetKeyName(1, "")
        GetLargeImageList().Images.SetKeyName(2, "user.png")
        GetLargeImageList().Images.SetKeyName(3, "owner.png")
        '
        'SmallImageList
        '
        GetSmallImageList().ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        GetSmallImageList().ImageStream = CType(resources.GetObject("SmallImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        GetSmallImageList().TransparentColor = System.Drawing.Color.Transparent
        GetSmallImageList().Images.SetKeyName(0, "")
        GetSmallImageList().Images.SetKeyName(1, "")
        GetSmallImageList().Images.SetKeyName(2, "user.png")
        GetSmallImageList().Images.SetKeyName(3, "owner.png")
        '
        'FileWatcher
        '
        GetFileWatcher().EnableRaisingEvents = True
        GetFileWatcher().Filter = "*.vcf"
        GetFileWatcher().NotifyFilter = CType((System.IO.NotifyFilters.LastWrite Or System.IO.NotifyFilters.FileName), System.IO.NotifyFilters)
        GetFileWatcher().SynchronizingObject = Me
        '
        'picView
        '
        picView.Dock = System.Windows.Forms.DockStyle.Fill
        picView.Location = New System.Drawing.Point(0, 49)
        picView.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        picView.Name = "picView"
        picView.Size = New System.Drawing.Size(547, 334)
        picView.TabIndex = 14
        picView.TabStop = False
        '
        'ListContextMenu
        '
        GetListContextMenu().Items.AddRange(New System.Windows.Forms.ToolStripItem() {OpenToolStripMenuItem, ToolStripMenuItem14, ToolStripMenuItem8, ToolStripMenuItem9, ToolStripMenuItem10, ToolStripMenuItem11, ToolStripMenuItem12, ToolStripSeparator1, ToolStripMenuItem13})
        GetListContextMenu().Name = "ContextMenuStrip1"
        GetListContextMenu().Size = New System.Drawing.Size(165, 170)
        '
        'OpenToolStripMenuItem
        '
        OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        OpenToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripMenuItem14
        '
        ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        ToolStripMenuItem14.Size = New System.Drawing.Size(161, 6)
        '
        'ToolStripMenuItem8
        '
        ToolStripMenuItem8.Image = Global.vCardOrganizer.My.Resources.Resources.page_copy
        ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        ToolStripMenuItem8.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        ToolStripMenuItem8.Size = New System.Drawing.Size(164, 22)
        ToolStripMenuItem8.Text = "Copy"
        '
        'ToolStripMenuItem9
        '
        ToolStripMenuItem9.Image = Global.vCardOrganizer.My.Resources.Resources.page_paste
        ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        ToolStripMenuItem9.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        ToolStripMenuItem9.Size = New System.Drawing.Size(164, 22)
        ToolStripMenuItem9.Text = "Paste"
        '
        'ToolStripMenuItem10
        '
        ToolStripMenuItem10.Image = Global.vCardOrganizer.My.Resources.Resources.cross
        ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        ToolStripMenuItem10.ShortcutKeys = System.Windows.Forms.Keys.Delete
        ToolStripMenuItem10.Size = New System.Drawing.Size(164, 22)
        ToolStripMenuItem10.Text = "Delete"
        '
        'ToolStripMenuItem11
        '
        ToolStripMenuItem11.Image = Global.vCardOrganizer.My.Resources.Resources.arrow_join
        ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        ToolStripMenuItem11.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        ToolStripMenuItem11.Size = New System.Drawing.Size(164, 22)
        ToolStripMenuItem11.Text = "Merge"
        '
        'ToolStripMenuItem12
        '
        ToolStripMenuItem12.Image = Global.vCardOrganizer.My.Resources.Resources.arrow_divide
        ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        ToolStripMenuItem12.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        ToolStripMenuItem12.Size = New System.Drawing.Size(164, 22)
        ToolStripMenuItem12.Text = "Split"
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        '
        'ToolStripMenuItem13
        '
        ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        ToolStripMenuItem13.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        ToolStripMenuItem13.Size = New System.Drawing.Size(164, 22)
        ToolStripMenuItem13.Text = "Select All"
        '
        'lvwView
        '
        lvwView.AllowDrop = True
        lvwView.colorRighe = System.Drawing.Color.Black
        lvwView.colorTitleCol = System.Drawing.Color.Black
        lvwView.colorTitleDoc = System.Drawing.Color.Black
        lvwView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {GetFileNameColumn(), N, GetPhoneColumn(), GetPhonePrefColumn(), GetPhoneWorkColumn(), GetPhoneHomeColumn(), GetPhoneCellColumn(), EMAIL})
        lvwView.ContextMenuStrip = GetListContextMenu()
        lvwView.Dock = System.Windows.Forms.DockStyle.Fill
        lvwView.drawgrid = True
        lvwView.FontRighe = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        lvwView.FontTitleCol = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        lvwView.FontTitleDoc = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        lvwView.HideSelection = False
        lvwView.LargeImageList = GetLargeImageList()
        lvwView.Location = New System.Drawing.Point(0, 49)
        lvwView.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        lvwView.Name = "lvwView"
        lvwView.Size = New System.Drawing.Size(547, 334)
        lvwView.SmallImageList = GetSmallImageList()
        lvwView.TabIndex = 13
        lvwView.Title = ""
        lvwView.UseCompatibleStateImageBehavior = False
        lvwView.View = System.Windows.Forms.View.Details
        '
        'FileNameColumn
        '
        GetFileNameColumn().Text = "Name"
        GetFileNameColumn().Width = 145
        '
        'N
        '
        N.Text = "Fullname"
        N.Width = 100
        '
        'PhoneColumn
        '
        GetPhoneColumn().Text = "Phone"
        GetPhoneColumn().Width = 100
        '
        'PhonePrefColumn
        '
        GetPhonePrefColumn().Text = "Mobile"
        GetPhonePrefColumn().Width = 100
        '
        'PhoneWorkColumn
        '
        GetPhoneWorkColumn().Text = "Fax"
        GetPhoneWorkColumn().Width = 100
        '
        'PhoneHomeColumn
        '
        GetPhoneHomeColumn().Text = "Call Id"
        GetPhoneHomeColumn().Width = 100
        '
        'PhoneCellColumn
        '
        GetPhoneCellColumn().Text = "Home"
        GetPhoneCellColumn().Width = 100
        '
        'EMAIL
        '
        EMAIL.Text = "Email"
        EMAIL.Width = 80
        '
        'frmMain
        '
        AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(547, 405)
        Controls.Add(lvwView)
        Controls.Add(picView)
        Controls.Add(staBar)
        Controls.Add(MainStrip)
        Controls.Add(MainMenu)
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Name = "frmMain"
        Text = "Domus Organizer"
        MainMenu.ResumeLayout(False)
        MainMenu.PerformLayout()
        MainStrip.ResumeLayout(False)
        MainStrip.PerformLayout()
        staBar.ResumeLayout(False)
        staBar.PerformLayout()
        CType(GetFileWatcher(), System.ComponentModel.ISupportInitialize).EndInit()
        CType(picView, System.ComponentModel.ISupportInitialize).EndInit()
        GetListContextMenu().ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
