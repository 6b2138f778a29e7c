Partial Class frmFindDuplicatesPlus
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFindDuplicatesPlus))
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.NameCheckBox = New System.Windows.Forms.CheckBox()
        Me.chkAddress = New System.Windows.Forms.CheckBox()
        Me.PhoneCheckBox = New System.Windows.Forms.CheckBox()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.chkMAIL = New System.Windows.Forms.CheckBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.lvwView = New System.Windows.Forms.ListView()
        Me.mainCol = New System.Windows.Forms.ColumnHeader()
        Me.col2 = New System.Windows.Forms.ColumnHeader()
        Me.picView = New System.Windows.Forms.PictureBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.backgroundWorkerAnalize = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorkerJoin = New System.ComponentModel.BackgroundWorker()
        Me.btnvCardSource = New System.Windows.Forms.Button()
        Me.btnSelectFolder = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.txtvCardSource = New vCardOrganizer.TextBoxPlus()
        Me.txtWorkingFolder = New vCardOrganizer.TextBoxPlus()
        Me.lblNumberMatches = New System.Windows.Forms.Label()
        CType(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.Location = New System.Drawing.Point(0, 60)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(449, 24)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = "Criteria for equal Contacts"
        Me.lblIntro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NameCheckBox
        '
        Me.NameCheckBox.Location = New System.Drawing.Point(8, 85)
        Me.NameCheckBox.Name = "chkN"
        Me.NameCheckBox.Size = New System.Drawing.Size(64, 24)
        Me.NameCheckBox.TabIndex = 4
        Me.NameCheckBox.Text = "Name"
        '
        'chkAddress
        '
        Me.chkAddress.Location = New System.Drawing.Point(80, 85)
        Me.chkAddress.Name = "chkAddress"
        Me.chkAddress.Size = New System.Drawing.Size(72, 24)
        Me.chkAddress.TabIndex = 5
        Me.chkAddress.Text = "Address"
        '
        'PhoneCheckBox
        '
        Me.PhoneCheckBox.Location = New System.Drawing.Point(160, 85)
        Me.PhoneCheckBox.Name = "chkTEL"
        Me.PhoneCheckBox.Size = New System.Drawing.Size(128, 24)
        Me.PhoneCheckBox.TabIndex = 6
        Me.PhoneCheckBox.Text = "Telephone Number"
        '
        'prgBar
        '
        Me.prgBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.prgBar.Location = New System.Drawing.Point(0, 471)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(449, 24)
        Me.prgBar.TabIndex = 5
        '
        'chkMAIL
        '
        Me.chkMAIL.Location = New System.Drawing.Point(296, 85)
        Me.chkMAIL.Name = "chkMAIL"
        Me.chkMAIL.Size = New System.Drawing.Size(56, 24)
        Me.chkMAIL.TabIndex = 7
        Me.chkMAIL.Text = "eMail"
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(8, 445)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 9
        Me.btnStart.Text = "Start"
        '
        'lvwView
        '
        Me.lvwView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.mainCol, Me.col2})
        Me.lvwView.Location = New System.Drawing.Point(8, 113)
        Me.lvwView.Name = "lvwView"
        Me.lvwView.Size = New System.Drawing.Size(431, 326)
        Me.lvwView.TabIndex = 12
        Me.lvwView.UseCompatibleStateImageBehavior = False
        Me.lvwView.View = System.Windows.Forms.View.Details
        '
        'mainCol
        '
        Me.mainCol.Text = "Folder"
        Me.mainCol.Width = 242
        '
        'col2
        '
        Me.col2.Text = "Value"
        Me.col2.Width = 83
        '
        'picView
        '
        Me.picView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picView.Location = New System.Drawing.Point(8, 113)
        Me.picView.Name = "picView"
        Me.picView.Size = New System.Drawing.Size(431, 326)
        Me.picView.TabIndex = 10
        Me.picView.TabStop = False
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(364, 445)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "Help"
        '
        'backgroundWorkerAnalize
        '
        Me.backgroundWorkerAnalize.WorkerReportsProgress = True
        Me.backgroundWorkerAnalize.WorkerSupportsCancellation = True
        '
        'BackgroundWorkerJoin
        '
        Me.BackgroundWorkerJoin.WorkerReportsProgress = True
        Me.BackgroundWorkerJoin.WorkerSupportsCancellation = True
        '
        'btnvCardSource
        '
        Me.btnvCardSource.Location = New System.Drawing.Point(416, 8)
        Me.btnvCardSource.Name = "btnvCardSource"
        Me.btnvCardSource.Size = New System.Drawing.Size(22, 20)
        Me.btnvCardSource.TabIndex = 1
        Me.btnvCardSource.TabStop = False
        Me.btnvCardSource.Text = "..."
        '
        'btnSelectFolder
        '
        Me.btnSelectFolder.Location = New System.Drawing.Point(416, 36)
        Me.btnSelectFolder.Name = "btnSelectFolder"
        Me.btnSelectFolder.Size = New System.Drawing.Size(22, 20)
        Me.btnSelectFolder.TabIndex = 3
        Me.btnSelectFolder.TabStop = False
        Me.btnSelectFolder.Text = "..."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 23)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Total vCard Source:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 23)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Working folder:"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "vcf"
        Me.OpenFileDialog.Filter = "vCard Files (*.vcf)|*.vcf"
        Me.OpenFileDialog.Title = "vCard File to calculate"
        '
        'txtvCardSource
        '
        Me.txtvCardSource.Location = New System.Drawing.Point(128, 8)
        Me.txtvCardSource.Name = "txtvCardSource"
        Me.txtvCardSource.Size = New System.Drawing.Size(288, 20)
        Me.txtvCardSource.TabIndex = 0
        '
        'txtWorkingFolder
        '
        Me.txtWorkingFolder.Location = New System.Drawing.Point(128, 36)
        Me.txtWorkingFolder.Name = "txtWorkingFolder"
        Me.txtWorkingFolder.Size = New System.Drawing.Size(288, 20)
        Me.txtWorkingFolder.TabIndex = 2
        '
        'lblNumberMatches
        '
        Me.lblNumberMatches.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumberMatches.Location = New System.Drawing.Point(89, 445)
        Me.lblNumberMatches.Name = "lblNumberMatches"
        Me.lblNumberMatches.Size = New System.Drawing.Size(269, 23)
        Me.lblNumberMatches.TabIndex = 15
        Me.lblNumberMatches.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmFindDuplicatesPlus
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(449, 495)
        Me.Controls.Add(Me.lblNumberMatches)
        Me.Controls.Add(Me.btnvCardSource)
        Me.Controls.Add(Me.btnSelectFolder)
        Me.Controls.Add(Me.txtvCardSource)
        Me.Controls.Add(Me.txtWorkingFolder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.lvwView)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.chkMAIL)
        Me.Controls.Add(Me.prgBar)
        Me.Controls.Add(Me.PhoneCheckBox)
        Me.Controls.Add(Me.chkAddress)
        Me.Controls.Add(Me.NameCheckBox)
        Me.Controls.Add(Me.lblIntro)
        Me.Controls.Add(Me.picView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(378, 349)
        Me.Name = "frmFindDuplicatesPlus"
        Me.Text = "Find equal contact"
        CType(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents mainCol As System.Windows.Forms.ColumnHeader
    Friend WithEvents col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents NameCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PhoneCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents chkMAIL As System.Windows.Forms.CheckBox
    Friend WithEvents lvwView As System.Windows.Forms.ListView
    Friend WithEvents chkAddress As System.Windows.Forms.CheckBox
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents picView As System.Windows.Forms.PictureBox
    Private WithEvents backgroundWorkerAnalize As System.ComponentModel.BackgroundWorker
    Private WithEvents BackgroundWorkerJoin As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnvCardSource As System.Windows.Forms.Button
    Friend WithEvents btnSelectFolder As System.Windows.Forms.Button
    Friend WithEvents txtvCardSource As vCardOrganizer.TextBoxPlus
    Friend WithEvents txtWorkingFolder As vCardOrganizer.TextBoxPlus
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblNumberMatches As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button

End Class
